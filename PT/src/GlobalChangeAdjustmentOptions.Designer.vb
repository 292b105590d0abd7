<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalChangeAdjustmentOptions
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalChangeAdjustmentOptions))
        Me.grpEI = New System.Windows.Forms.GroupBox()
        Me.chkAdjEIEarn = New System.Windows.Forms.CheckBox()
        Me.chkAdjEIOnEarn = New System.Windows.Forms.CheckBox()
        Me.chkAdjEIOverMax = New System.Windows.Forms.CheckBox()
        Me.chkChangeEI = New System.Windows.Forms.CheckBox()
        Me.grpOtherOptions = New System.Windows.Forms.GroupBox()
        Me.txtAdjMin = New System.Windows.Forms.TextBox()
        Me.chkAdjBdo = New System.Windows.Forms.CheckBox()
        Me.chkChangeOtherOptions = New System.Windows.Forms.CheckBox()
        Me.lblAdjMin = New System.Windows.Forms.Label()
        Me.txtAdjBdoMax = New System.Windows.Forms.TextBox()
        Me.lblAdjBdoMax = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.grpTransfer = New System.Windows.Forms.GroupBox()
        Me.chkAdjXfrIncr = New System.Windows.Forms.CheckBox()
        Me.chkChangeOverRemit = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.grpCPPQPP = New System.Windows.Forms.GroupBox()
        Me.txtAdjMaxPenWks = New System.Windows.Forms.TextBox()
        Me.lblAdjMaxPenWks = New System.Windows.Forms.Label()
        Me.chkAdjCppWks = New System.Windows.Forms.CheckBox()
        Me.chkAdjCppOverUnder = New System.Windows.Forms.CheckBox()
        Me.chkChangeCPPQPP = New System.Windows.Forms.CheckBox()
        Me.grpPPIP = New System.Windows.Forms.GroupBox()
        Me.chkAdjPPIPEarn = New System.Windows.Forms.CheckBox()
        Me.chkAdjPPIPOnEarn = New System.Windows.Forms.CheckBox()
        Me.chkAdjPPIPOverMax = New System.Windows.Forms.CheckBox()
        Me.chkChangePPIP = New System.Windows.Forms.CheckBox()
        Me.CompanySelection1 = New PT_Common.CompanySelection()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpEI.SuspendLayout()
        Me.grpOtherOptions.SuspendLayout()
        Me.grpTransfer.SuspendLayout()
        Me.grpCPPQPP.SuspendLayout()
        Me.grpPPIP.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpEI
        '
        Me.grpEI.Controls.Add(Me.chkAdjEIEarn)
        Me.grpEI.Controls.Add(Me.chkAdjEIOnEarn)
        Me.grpEI.Controls.Add(Me.chkAdjEIOverMax)
        Me.grpEI.Controls.Add(Me.chkChangeEI)
        resources.ApplyResources(Me.grpEI, "grpEI")
        Me.grpEI.Name = "grpEI"
        Me.HelpProvider1.SetShowHelp(Me.grpEI, CType(resources.GetObject("grpEI.ShowHelp"), Boolean))
        Me.grpEI.TabStop = False
        '
        'chkAdjEIEarn
        '
        resources.ApplyResources(Me.chkAdjEIEarn, "chkAdjEIEarn")
        Me.chkAdjEIEarn.Name = "chkAdjEIEarn"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjEIEarn, CType(resources.GetObject("chkAdjEIEarn.ShowHelp"), Boolean))
        Me.chkAdjEIEarn.UseVisualStyleBackColor = True
        '
        'chkAdjEIOnEarn
        '
        resources.ApplyResources(Me.chkAdjEIOnEarn, "chkAdjEIOnEarn")
        Me.chkAdjEIOnEarn.Name = "chkAdjEIOnEarn"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjEIOnEarn, CType(resources.GetObject("chkAdjEIOnEarn.ShowHelp"), Boolean))
        Me.chkAdjEIOnEarn.UseVisualStyleBackColor = True
        '
        'chkAdjEIOverMax
        '
        resources.ApplyResources(Me.chkAdjEIOverMax, "chkAdjEIOverMax")
        Me.chkAdjEIOverMax.Name = "chkAdjEIOverMax"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjEIOverMax, CType(resources.GetObject("chkAdjEIOverMax.ShowHelp"), Boolean))
        Me.chkAdjEIOverMax.UseVisualStyleBackColor = True
        '
        'chkChangeEI
        '
        resources.ApplyResources(Me.chkChangeEI, "chkChangeEI")
        Me.chkChangeEI.Name = "chkChangeEI"
        Me.HelpProvider1.SetShowHelp(Me.chkChangeEI, CType(resources.GetObject("chkChangeEI.ShowHelp"), Boolean))
        Me.chkChangeEI.UseVisualStyleBackColor = True
        '
        'grpOtherOptions
        '
        Me.grpOtherOptions.Controls.Add(Me.txtAdjMin)
        Me.grpOtherOptions.Controls.Add(Me.chkAdjBdo)
        Me.grpOtherOptions.Controls.Add(Me.chkChangeOtherOptions)
        Me.grpOtherOptions.Controls.Add(Me.lblAdjMin)
        Me.grpOtherOptions.Controls.Add(Me.txtAdjBdoMax)
        Me.grpOtherOptions.Controls.Add(Me.lblAdjBdoMax)
        resources.ApplyResources(Me.grpOtherOptions, "grpOtherOptions")
        Me.grpOtherOptions.Name = "grpOtherOptions"
        Me.HelpProvider1.SetShowHelp(Me.grpOtherOptions, CType(resources.GetObject("grpOtherOptions.ShowHelp"), Boolean))
        Me.grpOtherOptions.TabStop = False
        '
        'txtAdjMin
        '
        Me.txtAdjMin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtAdjMin, "txtAdjMin")
        Me.txtAdjMin.Name = "txtAdjMin"
        Me.HelpProvider1.SetShowHelp(Me.txtAdjMin, CType(resources.GetObject("txtAdjMin.ShowHelp"), Boolean))
        '
        'chkAdjBdo
        '
        resources.ApplyResources(Me.chkAdjBdo, "chkAdjBdo")
        Me.chkAdjBdo.Name = "chkAdjBdo"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjBdo, CType(resources.GetObject("chkAdjBdo.ShowHelp"), Boolean))
        Me.chkAdjBdo.UseVisualStyleBackColor = True
        '
        'chkChangeOtherOptions
        '
        resources.ApplyResources(Me.chkChangeOtherOptions, "chkChangeOtherOptions")
        Me.chkChangeOtherOptions.Name = "chkChangeOtherOptions"
        Me.HelpProvider1.SetShowHelp(Me.chkChangeOtherOptions, CType(resources.GetObject("chkChangeOtherOptions.ShowHelp"), Boolean))
        Me.chkChangeOtherOptions.UseVisualStyleBackColor = True
        '
        'lblAdjMin
        '
        resources.ApplyResources(Me.lblAdjMin, "lblAdjMin")
        Me.lblAdjMin.Name = "lblAdjMin"
        Me.HelpProvider1.SetShowHelp(Me.lblAdjMin, CType(resources.GetObject("lblAdjMin.ShowHelp"), Boolean))
        '
        'txtAdjBdoMax
        '
        Me.txtAdjBdoMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtAdjBdoMax, "txtAdjBdoMax")
        Me.txtAdjBdoMax.Name = "txtAdjBdoMax"
        Me.HelpProvider1.SetShowHelp(Me.txtAdjBdoMax, CType(resources.GetObject("txtAdjBdoMax.ShowHelp"), Boolean))
        '
        'lblAdjBdoMax
        '
        resources.ApplyResources(Me.lblAdjBdoMax, "lblAdjBdoMax")
        Me.lblAdjBdoMax.Name = "lblAdjBdoMax"
        Me.HelpProvider1.SetShowHelp(Me.lblAdjBdoMax, CType(resources.GetObject("lblAdjBdoMax.ShowHelp"), Boolean))
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.HelpProvider1.SetShowHelp(Me.btnApply, CType(resources.GetObject("btnApply.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnApply, resources.GetString("btnApply.ToolTip"))
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.HelpProvider1.SetShowHelp(Me.btnClose, CType(resources.GetObject("btnClose.ShowHelp"), Boolean))
        Me.btnClose.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnClose, resources.GetString("btnClose.ToolTip"))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnDefaults
        '
        resources.ApplyResources(Me.btnDefaults, "btnDefaults")
        Me.btnDefaults.Name = "btnDefaults"
        Me.HelpProvider1.SetShowHelp(Me.btnDefaults, CType(resources.GetObject("btnDefaults.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnDefaults, resources.GetString("btnDefaults.ToolTip"))
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'grpTransfer
        '
        Me.grpTransfer.Controls.Add(Me.chkAdjXfrIncr)
        Me.grpTransfer.Controls.Add(Me.chkChangeOverRemit)
        Me.grpTransfer.Controls.Add(Me.Label37)
        resources.ApplyResources(Me.grpTransfer, "grpTransfer")
        Me.grpTransfer.Name = "grpTransfer"
        Me.HelpProvider1.SetShowHelp(Me.grpTransfer, CType(resources.GetObject("grpTransfer.ShowHelp"), Boolean))
        Me.grpTransfer.TabStop = False
        '
        'chkAdjXfrIncr
        '
        resources.ApplyResources(Me.chkAdjXfrIncr, "chkAdjXfrIncr")
        Me.chkAdjXfrIncr.Name = "chkAdjXfrIncr"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjXfrIncr, CType(resources.GetObject("chkAdjXfrIncr.ShowHelp"), Boolean))
        Me.chkAdjXfrIncr.UseVisualStyleBackColor = True
        '
        'chkChangeOverRemit
        '
        resources.ApplyResources(Me.chkChangeOverRemit, "chkChangeOverRemit")
        Me.chkChangeOverRemit.Name = "chkChangeOverRemit"
        Me.HelpProvider1.SetShowHelp(Me.chkChangeOverRemit, CType(resources.GetObject("chkChangeOverRemit.ShowHelp"), Boolean))
        Me.chkChangeOverRemit.UseVisualStyleBackColor = True
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        Me.HelpProvider1.SetShowHelp(Me.Label37, CType(resources.GetObject("Label37.ShowHelp"), Boolean))
        '
        'grpCPPQPP
        '
        Me.grpCPPQPP.Controls.Add(Me.txtAdjMaxPenWks)
        Me.grpCPPQPP.Controls.Add(Me.lblAdjMaxPenWks)
        Me.grpCPPQPP.Controls.Add(Me.chkAdjCppWks)
        Me.grpCPPQPP.Controls.Add(Me.chkAdjCppOverUnder)
        Me.grpCPPQPP.Controls.Add(Me.chkChangeCPPQPP)
        resources.ApplyResources(Me.grpCPPQPP, "grpCPPQPP")
        Me.grpCPPQPP.Name = "grpCPPQPP"
        Me.HelpProvider1.SetShowHelp(Me.grpCPPQPP, CType(resources.GetObject("grpCPPQPP.ShowHelp"), Boolean))
        Me.grpCPPQPP.TabStop = False
        '
        'txtAdjMaxPenWks
        '
        Me.txtAdjMaxPenWks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtAdjMaxPenWks, "txtAdjMaxPenWks")
        Me.txtAdjMaxPenWks.Name = "txtAdjMaxPenWks"
        Me.HelpProvider1.SetShowHelp(Me.txtAdjMaxPenWks, CType(resources.GetObject("txtAdjMaxPenWks.ShowHelp"), Boolean))
        '
        'lblAdjMaxPenWks
        '
        resources.ApplyResources(Me.lblAdjMaxPenWks, "lblAdjMaxPenWks")
        Me.lblAdjMaxPenWks.Name = "lblAdjMaxPenWks"
        Me.HelpProvider1.SetShowHelp(Me.lblAdjMaxPenWks, CType(resources.GetObject("lblAdjMaxPenWks.ShowHelp"), Boolean))
        '
        'chkAdjCppWks
        '
        resources.ApplyResources(Me.chkAdjCppWks, "chkAdjCppWks")
        Me.chkAdjCppWks.Name = "chkAdjCppWks"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjCppWks, CType(resources.GetObject("chkAdjCppWks.ShowHelp"), Boolean))
        Me.chkAdjCppWks.UseVisualStyleBackColor = True
        '
        'chkAdjCppOverUnder
        '
        resources.ApplyResources(Me.chkAdjCppOverUnder, "chkAdjCppOverUnder")
        Me.chkAdjCppOverUnder.Name = "chkAdjCppOverUnder"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjCppOverUnder, CType(resources.GetObject("chkAdjCppOverUnder.ShowHelp"), Boolean))
        Me.chkAdjCppOverUnder.UseVisualStyleBackColor = True
        '
        'chkChangeCPPQPP
        '
        resources.ApplyResources(Me.chkChangeCPPQPP, "chkChangeCPPQPP")
        Me.chkChangeCPPQPP.Name = "chkChangeCPPQPP"
        Me.HelpProvider1.SetShowHelp(Me.chkChangeCPPQPP, CType(resources.GetObject("chkChangeCPPQPP.ShowHelp"), Boolean))
        Me.chkChangeCPPQPP.UseVisualStyleBackColor = True
        '
        'grpPPIP
        '
        Me.grpPPIP.Controls.Add(Me.chkAdjPPIPEarn)
        Me.grpPPIP.Controls.Add(Me.chkAdjPPIPOnEarn)
        Me.grpPPIP.Controls.Add(Me.chkAdjPPIPOverMax)
        Me.grpPPIP.Controls.Add(Me.chkChangePPIP)
        resources.ApplyResources(Me.grpPPIP, "grpPPIP")
        Me.grpPPIP.Name = "grpPPIP"
        Me.HelpProvider1.SetShowHelp(Me.grpPPIP, CType(resources.GetObject("grpPPIP.ShowHelp"), Boolean))
        Me.grpPPIP.TabStop = False
        '
        'chkAdjPPIPEarn
        '
        resources.ApplyResources(Me.chkAdjPPIPEarn, "chkAdjPPIPEarn")
        Me.chkAdjPPIPEarn.Name = "chkAdjPPIPEarn"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjPPIPEarn, CType(resources.GetObject("chkAdjPPIPEarn.ShowHelp"), Boolean))
        Me.chkAdjPPIPEarn.UseVisualStyleBackColor = True
        '
        'chkAdjPPIPOnEarn
        '
        resources.ApplyResources(Me.chkAdjPPIPOnEarn, "chkAdjPPIPOnEarn")
        Me.chkAdjPPIPOnEarn.Name = "chkAdjPPIPOnEarn"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjPPIPOnEarn, CType(resources.GetObject("chkAdjPPIPOnEarn.ShowHelp"), Boolean))
        Me.chkAdjPPIPOnEarn.UseVisualStyleBackColor = True
        '
        'chkAdjPPIPOverMax
        '
        resources.ApplyResources(Me.chkAdjPPIPOverMax, "chkAdjPPIPOverMax")
        Me.chkAdjPPIPOverMax.Name = "chkAdjPPIPOverMax"
        Me.HelpProvider1.SetShowHelp(Me.chkAdjPPIPOverMax, CType(resources.GetObject("chkAdjPPIPOverMax.ShowHelp"), Boolean))
        Me.chkAdjPPIPOverMax.UseVisualStyleBackColor = True
        '
        'chkChangePPIP
        '
        resources.ApplyResources(Me.chkChangePPIP, "chkChangePPIP")
        Me.chkChangePPIP.Name = "chkChangePPIP"
        Me.HelpProvider1.SetShowHelp(Me.chkChangePPIP, CType(resources.GetObject("chkChangePPIP.ShowHelp"), Boolean))
        Me.chkChangePPIP.UseVisualStyleBackColor = True
        '
        'CompanySelection1
        '
        resources.ApplyResources(Me.CompanySelection1, "CompanySelection1")
        Me.CompanySelection1.LockedCompanies = CType(resources.GetObject("CompanySelection1.LockedCompanies"), System.Collections.ArrayList)
        Me.CompanySelection1.MostRecentCompanies = CType(resources.GetObject("CompanySelection1.MostRecentCompanies"), Microsoft.VisualBasic.Collection)
        Me.CompanySelection1.Name = "CompanySelection1"
        Me.CompanySelection1.SelectionListChanged = False
        Me.HelpProvider1.SetShowHelp(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.ShowHelp"), Boolean))
        '
        'GlobalChangeAdjustmentOptions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.CompanySelection1)
        Me.Controls.Add(Me.grpPPIP)
        Me.Controls.Add(Me.grpTransfer)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.grpOtherOptions)
        Me.Controls.Add(Me.grpEI)
        Me.Controls.Add(Me.grpCPPQPP)
        Me.KeyPreview = True
        Me.Name = "GlobalChangeAdjustmentOptions"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.grpEI.ResumeLayout(False)
        Me.grpEI.PerformLayout()
        Me.grpOtherOptions.ResumeLayout(False)
        Me.grpOtherOptions.PerformLayout()
        Me.grpTransfer.ResumeLayout(False)
        Me.grpTransfer.PerformLayout()
        Me.grpCPPQPP.ResumeLayout(False)
        Me.grpCPPQPP.PerformLayout()
        Me.grpPPIP.ResumeLayout(False)
        Me.grpPPIP.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpEI As System.Windows.Forms.GroupBox
    Friend WithEvents grpOtherOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents lblAdjMin As System.Windows.Forms.Label
    Friend WithEvents txtAdjMin As System.Windows.Forms.TextBox
    Friend WithEvents txtAdjBdoMax As System.Windows.Forms.TextBox
    Friend WithEvents lblAdjBdoMax As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents grpTransfer As System.Windows.Forms.GroupBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents grpCPPQPP As System.Windows.Forms.GroupBox
    Friend WithEvents chkChangeCPPQPP As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjCppOverUnder As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjCppWks As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjEIOnEarn As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjEIOverMax As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangeEI As System.Windows.Forms.CheckBox
    Friend WithEvents txtAdjMaxPenWks As System.Windows.Forms.TextBox
    Friend WithEvents lblAdjMaxPenWks As System.Windows.Forms.Label
    Friend WithEvents chkAdjEIEarn As System.Windows.Forms.CheckBox
    Friend WithEvents grpPPIP As System.Windows.Forms.GroupBox
    Friend WithEvents chkAdjPPIPEarn As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjPPIPOnEarn As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjPPIPOverMax As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangePPIP As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangeOverRemit As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjXfrIncr As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangeOtherOptions As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjBdo As System.Windows.Forms.CheckBox
    Friend WithEvents CompanySelection1 As PT_Common.CompanySelection
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
