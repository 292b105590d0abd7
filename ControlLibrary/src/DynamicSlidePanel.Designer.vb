Partial Class DynamicSlidePanel
    Inherits System.Windows.Forms.Panel

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 設計工具所需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AbsSlidePanel As System.Windows.Forms.Panel

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AbsSlidePanel = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'AbsSlidePanel
        '
        Me.AbsSlidePanel.Location = New System.Drawing.Point(17, 17)
        Me.AbsSlidePanel.Name = "AbsSlidePanel"
        Me.AbsSlidePanel.Size = New System.Drawing.Size(100, 20)
        Me.AbsSlidePanel.TabIndex = 0
        Me.AbsSlidePanel.Text = "SlidePanel1"
        Me.ResumeLayout(False)

    End Sub

End Class
