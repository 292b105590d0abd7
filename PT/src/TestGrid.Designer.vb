<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestGrid
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnS9 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnS9
        '
        Me.btnS9.Location = New System.Drawing.Point(33, 47)
        Me.btnS9.Name = "btnS9"
        Me.btnS9.Size = New System.Drawing.Size(75, 23)
        Me.btnS9.TabIndex = 0
        Me.btnS9.Text = "Sch 9"
        Me.btnS9.UseVisualStyleBackColor = True
        '
        'TestGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(747, 386)
        Me.Controls.Add(Me.btnS9)
        Me.Name = "TestGrid"
        Me.Text = "TestGrid"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnS9 As System.Windows.Forms.Button
End Class
