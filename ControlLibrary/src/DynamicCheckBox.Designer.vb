<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicCheckBox
    Inherits System.Windows.Forms.CheckBox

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

    Friend WithEvents AbsCheckbox As CheckBox

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AbsCheckbox = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        ' 
        ' CheckBox
        ' 
        Me.AbsCheckbox.Location = New System.Drawing.Point(17, 17)
        Me.AbsCheckbox.Name = "AbsCheckBox"
        Me.AbsCheckbox.Size = New System.Drawing.Size(100, 20)
        Me.AbsCheckbox.TabIndex = 0
        Me.AbsCheckbox.Text = "CheckBox1"
        Me.ResumeLayout(False)

    End Sub

End Class
