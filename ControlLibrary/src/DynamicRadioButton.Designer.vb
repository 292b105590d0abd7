<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicRadioButton
    Inherits System.Windows.Forms.RadioButton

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

    Friend WithEvents AbsRadioButton As RadioButton

	'NOTE: The following procedure is required by the Component Designer
	'It can be modified using the Component Designer.  Do not modify it
	'using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.AbsRadioButton = New System.Windows.Forms.RadioButton
		Me.SuspendLayout()
		'' 
		''RadioButton
		'' 
		Me.AbsRadioButton.Location = New System.Drawing.Point(17, 17)
		Me.AbsRadioButton.Name = "AbsRadioButton"
		Me.AbsRadioButton.Size = New System.Drawing.Size(100, 20)
		Me.AbsRadioButton.TabIndex = 0
		Me.AbsRadioButton.Text = "RadioButton1"
		Me.ResumeLayout(False)

	End Sub

	End Class
