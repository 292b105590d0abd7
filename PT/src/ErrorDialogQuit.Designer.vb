<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorDialogQuit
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
        Me.components = New System.ComponentModel.Container
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ErrorDialogQuit))
        Me.cmdRetry = New System.Windows.Forms.Button
        Me.cmdQuit = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblError2 = New System.Windows.Forms.Label
        Me.lblError1 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'cmdRetry
        '
        resources.ApplyResources(Me.cmdRetry, "cmdRetry")
        Me.cmdRetry.Name = "cmdRetry"
        Me.cmdRetry.UseVisualStyleBackColor = True
        '
        'cmdQuit
        '
        Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdQuit, "cmdQuit")
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.TabStop = False
        Me.cmdQuit.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'lblError2
        '
        resources.ApplyResources(Me.lblError2, "lblError2")
        Me.lblError2.Name = "lblError2"
        '
        'lblError1
        '
        Me.lblError1.BackColor = System.Drawing.Color.White
        Me.lblError1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblError1, "lblError1")
        Me.lblError1.Name = "lblError1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'ErrorDialogQuit
        '
        Me.AcceptButton = Me.cmdQuit
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdQuit
        Me.Controls.Add(Me.lblError1)
        Me.Controls.Add(Me.lblError2)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdRetry)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ErrorDialogQuit"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdRetry As System.Windows.Forms.Button
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblError2 As System.Windows.Forms.Label
    Friend WithEvents lblError1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
