<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetStatus
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Me.Label1 = New System.Windows.Forms.Label
        Me.optOriginal = New System.Windows.Forms.RadioButton
        Me.optAmended = New System.Windows.Forms.RadioButton
        Me.optCancelled = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSlipType = New System.Windows.Forms.TextBox
        Me.cmdGo = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(283, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Change Status of RL Slips in Current Database / Company"
        '
        'optOriginal
        '
        Me.optOriginal.AutoSize = True
        Me.optOriginal.Location = New System.Drawing.Point(53, 84)
        Me.optOriginal.Name = "optOriginal"
        Me.optOriginal.Size = New System.Drawing.Size(60, 17)
        Me.optOriginal.TabIndex = 1
        Me.optOriginal.TabStop = True
        Me.optOriginal.Text = "Original"
        Me.optOriginal.UseVisualStyleBackColor = True
        '
        'optAmended
        '
        Me.optAmended.AutoSize = True
        Me.optAmended.Location = New System.Drawing.Point(53, 107)
        Me.optAmended.Name = "optAmended"
        Me.optAmended.Size = New System.Drawing.Size(70, 17)
        Me.optAmended.TabIndex = 2
        Me.optAmended.TabStop = True
        Me.optAmended.Text = "Amended"
        Me.optAmended.UseVisualStyleBackColor = True
        '
        'optCancelled
        '
        Me.optCancelled.AutoSize = True
        Me.optCancelled.Location = New System.Drawing.Point(53, 130)
        Me.optCancelled.Name = "optCancelled"
        Me.optCancelled.Size = New System.Drawing.Size(72, 17)
        Me.optCancelled.TabIndex = 3
        Me.optCancelled.TabStop = True
        Me.optCancelled.Text = "Cancelled"
        Me.optCancelled.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(163, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Slip type"
        '
        'txtSlipType
        '
        Me.txtSlipType.Location = New System.Drawing.Point(164, 108)
        Me.txtSlipType.Name = "txtSlipType"
        Me.txtSlipType.Size = New System.Drawing.Size(119, 20)
        Me.txtSlipType.TabIndex = 5
        '
        'cmdGo
        '
        Me.cmdGo.Location = New System.Drawing.Point(166, 145)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(74, 36)
        Me.cmdGo.TabIndex = 6
        Me.cmdGo.Text = "Go"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'SetStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 363)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.txtSlipType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.optCancelled)
        Me.Controls.Add(Me.optAmended)
        Me.Controls.Add(Me.optOriginal)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SetStatus"
        Me.Text = "SetStatus"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents optAmended As System.Windows.Forms.RadioButton
    Friend WithEvents optCancelled As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSlipType As System.Windows.Forms.TextBox
    Friend WithEvents cmdGo As System.Windows.Forms.Button
End Class
