<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicPictureBox
    Inherits System.Windows.Forms.PictureBox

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

    Friend WithEvents Abspicturebox As PictureBox

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Abspicturebox = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        ' 
        ' PictureBox
        ' 
        Me.Abspicturebox.Location = New System.Drawing.Point(17, 17)
        Me.Abspicturebox.Name = "AbspictureBox"
        Me.Abspicturebox.Size = New System.Drawing.Size(100, 20)
        Me.Abspicturebox.TabIndex = 0
        Me.Abspicturebox.Text = "pictureBox1"
        Me.ResumeLayout(False)

    End Sub

End Class
