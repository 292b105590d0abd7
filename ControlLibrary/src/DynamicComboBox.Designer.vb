<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicComboBox
    Inherits System.Windows.Forms.ComboBox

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

    Friend WithEvents Abscombobox As ComboBox

	'NOTE: The following procedure is required by the Component Designer
	'It can be modified using the Component Designer.  Do not modify it
	'using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.Abscombobox = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'ComboBox
        '
        Me.Abscombobox.Location = New System.Drawing.Point(17, 17)
        Me.Abscombobox.Name = "AbscomboBox"
        Me.Abscombobox.Size = New System.Drawing.Size(100, 20)
        Me.Abscombobox.TabIndex = 0
        Me.Abscombobox.Text = "comboBox1"
        Me.ResumeLayout(False)

    End Sub

    End Class
