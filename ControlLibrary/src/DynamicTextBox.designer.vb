<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicTextBox
    Inherits System.Windows.Forms.TextBox

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AbsTextBox As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AbsTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'AbsTextBox
        '
        Me.AbsTextBox.Location = New System.Drawing.Point(17, 17)
        Me.AbsTextBox.Name = "AbsTextBox"
        Me.AbsTextBox.Size = New System.Drawing.Size(100, 20)
        Me.AbsTextBox.TabIndex = 0
        Me.AbsTextBox.Text = "TextBox1"
        '
        'DynamicTextBox
        '
        Me.ResumeLayout(False)

    End Sub

End Class
