<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicLabel
    Inherits System.Windows.Forms.Label

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AbsLabel As Label

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AbsLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        ' 
        ' Label
        ' 
        Me.AbsLabel.Location = New System.Drawing.Point(17, 17)
        Me.AbsLabel.Name = "AbsLabel"
        Me.AbsLabel.Size = New System.Drawing.Size(100, 20)
        Me.AbsLabel.TabIndex = 0
        Me.AbsLabel.Text = "TextBox1"
        Me.ResumeLayout(False)

    End Sub

End Class
