<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.thebutton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'thebutton
        '
        Me.thebutton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.thebutton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.thebutton.Location = New System.Drawing.Point(0, 0)
        Me.thebutton.Name = "thebutton"
        Me.thebutton.Size = New System.Drawing.Size(140, 24)
        Me.thebutton.TabIndex = 0
        Me.thebutton.UseVisualStyleBackColor = False
        '
        'TabButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.thebutton)
        Me.Name = "TabButton"
        Me.Size = New System.Drawing.Size(140, 24)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents thebutton As System.Windows.Forms.Button

End Class
