Imports PT
Namespace Global.TORVOTEC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Floater
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TSP = New System.Windows.Forms.ToolStripPanel()
        Me.SuspendLayout()
        '
        'TSP
        '
        Me.TSP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TSP.Location = New System.Drawing.Point(0, 0)
        Me.TSP.Name = "TSP"
        Me.TSP.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TSP.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TSP.Size = New System.Drawing.Size(186, 33)
        '
        'Floater
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(186, 33)
        Me.Controls.Add(Me.TSP)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Floater"
        Me.Text = "Floater"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TSP As System.Windows.Forms.ToolStripPanel
End Class
End Namespace
