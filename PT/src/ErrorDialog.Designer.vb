<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorDialog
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
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ErrorDialog))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnQuit = New System.Windows.Forms.Button
        Me.btnShowDetails = New System.Windows.Forms.Button
        Me.txtMain = New System.Windows.Forms.TextBox
        Me.txtDetails = New System.Windows.Forms.TextBox
        Me.btnSendErrorReport = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnQuit
        '
        resources.ApplyResources(Me.btnQuit, "btnQuit")
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.TabStop = False
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'btnShowDetails
        '
        resources.ApplyResources(Me.btnShowDetails, "btnShowDetails")
        Me.btnShowDetails.Name = "btnShowDetails"
        Me.btnShowDetails.TabStop = False
        Me.btnShowDetails.UseVisualStyleBackColor = True
        '
        'txtMain
        '
        resources.ApplyResources(Me.txtMain, "txtMain")
        Me.txtMain.Name = "txtMain"
        Me.txtMain.TabStop = False
        '
        'txtDetails
        '
        resources.ApplyResources(Me.txtDetails, "txtDetails")
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.TabStop = False
        '
        'btnSendErrorReport
        '
        resources.ApplyResources(Me.btnSendErrorReport, "btnSendErrorReport")
        Me.btnSendErrorReport.Name = "btnSendErrorReport"
        Me.btnSendErrorReport.UseVisualStyleBackColor = True
        '
        'ErrorDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnSendErrorReport)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.txtMain)
        Me.Controls.Add(Me.btnShowDetails)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "ErrorDialog"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnShowDetails As System.Windows.Forms.Button
    Friend WithEvents txtMain As System.Windows.Forms.TextBox
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents btnSendErrorReport As System.Windows.Forms.Button
Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
