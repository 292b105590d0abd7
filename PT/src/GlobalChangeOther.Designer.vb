<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalChangeOther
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalChangeOther))
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.grpSummaries = New System.Windows.Forms.GroupBox()
        Me.btnSelectAllReturns = New System.Windows.Forms.Button()
        Me.ctlReturns = New System.Windows.Forms.CheckedListBox()
        Me.btnClearAllReturns = New System.Windows.Forms.Button()
        Me.CompanySelection1 = New PT_Common.CompanySelection()
        Me.txtTaxYear = New System.Windows.Forms.TextBox()
        Me.chkChangeTaxYear = New System.Windows.Forms.CheckBox()
        Me.chkInitSlips = New System.Windows.Forms.CheckBox()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.cboSlipType = New System.Windows.Forms.ComboBox()
        Me.chkChangeSlipType = New System.Windows.Forms.CheckBox()
        Me.chkUnoverrideT4Pensionable = New System.Windows.Forms.CheckBox()
        Me.chkUnoverrideT4Insurable = New System.Windows.Forms.CheckBox()
        Me.chkFixR1Pensionable = New System.Windows.Forms.CheckBox()
        Me.chkFixT4Pensionable = New System.Windows.Forms.CheckBox()
        Me.chkFixT4Insurable = New System.Windows.Forms.CheckBox()
        Me.chkChangeProvEmp = New System.Windows.Forms.CheckBox()
        Me.txtProvEmp = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpSummaries.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.HelpProvider1.SetHelpKeyword(Me.btnApply, resources.GetString("btnApply.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnApply, CType(resources.GetObject("btnApply.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnApply, resources.GetString("btnApply.HelpString"))
        Me.btnApply.Name = "btnApply"
        Me.HelpProvider1.SetShowHelp(Me.btnApply, CType(resources.GetObject("btnApply.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnApply, resources.GetString("btnApply.ToolTip"))
        Me.btnApply.UseVisualStyleBackColor = true
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnClose, resources.GetString("btnClose.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnClose, CType(resources.GetObject("btnClose.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnClose, resources.GetString("btnClose.HelpString"))
        Me.btnClose.Name = "btnClose"
        Me.HelpProvider1.SetShowHelp(Me.btnClose, CType(resources.GetObject("btnClose.ShowHelp"), Boolean))
        Me.btnClose.TabStop = false
        Me.ToolTip1.SetToolTip(Me.btnClose, resources.GetString("btnClose.ToolTip"))
        Me.btnClose.UseVisualStyleBackColor = true
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'grpSummaries
        '
        resources.ApplyResources(Me.grpSummaries, "grpSummaries")
        Me.grpSummaries.Controls.Add(Me.btnSelectAllReturns)
        Me.grpSummaries.Controls.Add(Me.ctlReturns)
        Me.grpSummaries.Controls.Add(Me.btnClearAllReturns)
        Me.HelpProvider1.SetHelpKeyword(Me.grpSummaries, resources.GetString("grpSummaries.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.grpSummaries, CType(resources.GetObject("grpSummaries.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.grpSummaries, resources.GetString("grpSummaries.HelpString"))
        Me.grpSummaries.Name = "grpSummaries"
        Me.HelpProvider1.SetShowHelp(Me.grpSummaries, CType(resources.GetObject("grpSummaries.ShowHelp"), Boolean))
        Me.grpSummaries.TabStop = false
        Me.ToolTip1.SetToolTip(Me.grpSummaries, resources.GetString("grpSummaries.ToolTip"))
        '
        'btnSelectAllReturns
        '
        resources.ApplyResources(Me.btnSelectAllReturns, "btnSelectAllReturns")
        Me.btnSelectAllReturns.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnSelectAllReturns, resources.GetString("btnSelectAllReturns.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnSelectAllReturns, CType(resources.GetObject("btnSelectAllReturns.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnSelectAllReturns, resources.GetString("btnSelectAllReturns.HelpString"))
        Me.btnSelectAllReturns.Name = "btnSelectAllReturns"
        Me.HelpProvider1.SetShowHelp(Me.btnSelectAllReturns, CType(resources.GetObject("btnSelectAllReturns.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnSelectAllReturns, resources.GetString("btnSelectAllReturns.ToolTip"))
        Me.btnSelectAllReturns.UseVisualStyleBackColor = true
        '
        'ctlReturns
        '
        resources.ApplyResources(Me.ctlReturns, "ctlReturns")
        Me.ctlReturns.CheckOnClick = true
        Me.ctlReturns.FormattingEnabled = true
        Me.HelpProvider1.SetHelpKeyword(Me.ctlReturns, resources.GetString("ctlReturns.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlReturns, CType(resources.GetObject("ctlReturns.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlReturns, resources.GetString("ctlReturns.HelpString"))
        Me.ctlReturns.MultiColumn = true
        Me.ctlReturns.Name = "ctlReturns"
        Me.HelpProvider1.SetShowHelp(Me.ctlReturns, CType(resources.GetObject("ctlReturns.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlReturns, resources.GetString("ctlReturns.ToolTip"))
        '
        'btnClearAllReturns
        '
        resources.ApplyResources(Me.btnClearAllReturns, "btnClearAllReturns")
        Me.btnClearAllReturns.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnClearAllReturns, resources.GetString("btnClearAllReturns.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnClearAllReturns, CType(resources.GetObject("btnClearAllReturns.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnClearAllReturns, resources.GetString("btnClearAllReturns.HelpString"))
        Me.btnClearAllReturns.Name = "btnClearAllReturns"
        Me.HelpProvider1.SetShowHelp(Me.btnClearAllReturns, CType(resources.GetObject("btnClearAllReturns.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnClearAllReturns, resources.GetString("btnClearAllReturns.ToolTip"))
        Me.btnClearAllReturns.UseVisualStyleBackColor = true
        '
        'CompanySelection1
        '
        resources.ApplyResources(Me.CompanySelection1, "CompanySelection1")
        Me.HelpProvider1.SetHelpKeyword(Me.CompanySelection1, resources.GetString("CompanySelection1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.CompanySelection1, resources.GetString("CompanySelection1.HelpString"))
        Me.CompanySelection1.LockedCompanies = CType(resources.GetObject("CompanySelection1.LockedCompanies"),System.Collections.ArrayList)
        Me.CompanySelection1.MostRecentCompanies = Nothing
        Me.CompanySelection1.Name = "CompanySelection1"
        Me.CompanySelection1.SelectionListChanged = false
        Me.HelpProvider1.SetShowHelp(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.CompanySelection1, resources.GetString("CompanySelection1.ToolTip"))
        '
        'txtTaxYear
        '
        resources.ApplyResources(Me.txtTaxYear, "txtTaxYear")
        Me.txtTaxYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me.txtTaxYear, resources.GetString("txtTaxYear.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.txtTaxYear, CType(resources.GetObject("txtTaxYear.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.txtTaxYear, resources.GetString("txtTaxYear.HelpString"))
        Me.txtTaxYear.Name = "txtTaxYear"
        Me.HelpProvider1.SetShowHelp(Me.txtTaxYear, CType(resources.GetObject("txtTaxYear.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.txtTaxYear, resources.GetString("txtTaxYear.ToolTip"))
        '
        'chkChangeTaxYear
        '
        resources.ApplyResources(Me.chkChangeTaxYear, "chkChangeTaxYear")
        Me.HelpProvider1.SetHelpKeyword(Me.chkChangeTaxYear, resources.GetString("chkChangeTaxYear.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkChangeTaxYear, CType(resources.GetObject("chkChangeTaxYear.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkChangeTaxYear, resources.GetString("chkChangeTaxYear.HelpString"))
        Me.chkChangeTaxYear.Name = "chkChangeTaxYear"
        Me.HelpProvider1.SetShowHelp(Me.chkChangeTaxYear, CType(resources.GetObject("chkChangeTaxYear.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkChangeTaxYear, resources.GetString("chkChangeTaxYear.ToolTip"))
        Me.chkChangeTaxYear.UseVisualStyleBackColor = true
        '
        'chkInitSlips
        '
        resources.ApplyResources(Me.chkInitSlips, "chkInitSlips")
        Me.HelpProvider1.SetHelpKeyword(Me.chkInitSlips, resources.GetString("chkInitSlips.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkInitSlips, CType(resources.GetObject("chkInitSlips.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkInitSlips, resources.GetString("chkInitSlips.HelpString"))
        Me.chkInitSlips.Name = "chkInitSlips"
        Me.HelpProvider1.SetShowHelp(Me.chkInitSlips, CType(resources.GetObject("chkInitSlips.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkInitSlips, resources.GetString("chkInitSlips.ToolTip"))
        Me.chkInitSlips.UseVisualStyleBackColor = true
        '
        'grpOptions
        '
        resources.ApplyResources(Me.grpOptions, "grpOptions")
        Me.grpOptions.Controls.Add(Me.cboSlipType)
        Me.grpOptions.Controls.Add(Me.chkChangeSlipType)
        Me.grpOptions.Controls.Add(Me.chkUnoverrideT4Pensionable)
        Me.grpOptions.Controls.Add(Me.chkUnoverrideT4Insurable)
        Me.grpOptions.Controls.Add(Me.chkFixR1Pensionable)
        Me.grpOptions.Controls.Add(Me.chkFixT4Pensionable)
        Me.grpOptions.Controls.Add(Me.chkFixT4Insurable)
        Me.grpOptions.Controls.Add(Me.chkChangeProvEmp)
        Me.grpOptions.Controls.Add(Me.txtProvEmp)
        Me.grpOptions.Controls.Add(Me.chkInitSlips)
        Me.grpOptions.Controls.Add(Me.chkChangeTaxYear)
        Me.grpOptions.Controls.Add(Me.txtTaxYear)
        Me.HelpProvider1.SetHelpKeyword(Me.grpOptions, resources.GetString("grpOptions.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.grpOptions, CType(resources.GetObject("grpOptions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.grpOptions, resources.GetString("grpOptions.HelpString"))
        Me.grpOptions.Name = "grpOptions"
        Me.HelpProvider1.SetShowHelp(Me.grpOptions, CType(resources.GetObject("grpOptions.ShowHelp"), Boolean))
        Me.grpOptions.TabStop = false
        Me.ToolTip1.SetToolTip(Me.grpOptions, resources.GetString("grpOptions.ToolTip"))
        '
        'cboSlipType
        '
        resources.ApplyResources(Me.cboSlipType, "cboSlipType")
        Me.cboSlipType.FormattingEnabled = true
        Me.HelpProvider1.SetHelpKeyword(Me.cboSlipType, resources.GetString("cboSlipType.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.cboSlipType, CType(resources.GetObject("cboSlipType.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.cboSlipType, resources.GetString("cboSlipType.HelpString"))
        Me.cboSlipType.Items.AddRange(New Object() {resources.GetString("cboSlipType.Items"), resources.GetString("cboSlipType.Items1"), resources.GetString("cboSlipType.Items2")})
        Me.cboSlipType.Name = "cboSlipType"
        Me.HelpProvider1.SetShowHelp(Me.cboSlipType, CType(resources.GetObject("cboSlipType.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cboSlipType, resources.GetString("cboSlipType.ToolTip"))
        '
        'chkChangeSlipType
        '
        resources.ApplyResources(Me.chkChangeSlipType, "chkChangeSlipType")
        Me.HelpProvider1.SetHelpKeyword(Me.chkChangeSlipType, resources.GetString("chkChangeSlipType.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkChangeSlipType, CType(resources.GetObject("chkChangeSlipType.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkChangeSlipType, resources.GetString("chkChangeSlipType.HelpString"))
        Me.chkChangeSlipType.Name = "chkChangeSlipType"
        Me.HelpProvider1.SetShowHelp(Me.chkChangeSlipType, CType(resources.GetObject("chkChangeSlipType.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkChangeSlipType, resources.GetString("chkChangeSlipType.ToolTip"))
        Me.chkChangeSlipType.UseVisualStyleBackColor = true
        '
        'chkUnoverrideT4Pensionable
        '
        resources.ApplyResources(Me.chkUnoverrideT4Pensionable, "chkUnoverrideT4Pensionable")
        Me.HelpProvider1.SetHelpKeyword(Me.chkUnoverrideT4Pensionable, resources.GetString("chkUnoverrideT4Pensionable.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkUnoverrideT4Pensionable, CType(resources.GetObject("chkUnoverrideT4Pensionable.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkUnoverrideT4Pensionable, resources.GetString("chkUnoverrideT4Pensionable.HelpString"))
        Me.chkUnoverrideT4Pensionable.Name = "chkUnoverrideT4Pensionable"
        Me.HelpProvider1.SetShowHelp(Me.chkUnoverrideT4Pensionable, CType(resources.GetObject("chkUnoverrideT4Pensionable.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkUnoverrideT4Pensionable, resources.GetString("chkUnoverrideT4Pensionable.ToolTip"))
        Me.chkUnoverrideT4Pensionable.UseVisualStyleBackColor = true
        '
        'chkUnoverrideT4Insurable
        '
        resources.ApplyResources(Me.chkUnoverrideT4Insurable, "chkUnoverrideT4Insurable")
        Me.HelpProvider1.SetHelpKeyword(Me.chkUnoverrideT4Insurable, resources.GetString("chkUnoverrideT4Insurable.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkUnoverrideT4Insurable, CType(resources.GetObject("chkUnoverrideT4Insurable.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkUnoverrideT4Insurable, resources.GetString("chkUnoverrideT4Insurable.HelpString"))
        Me.chkUnoverrideT4Insurable.Name = "chkUnoverrideT4Insurable"
        Me.HelpProvider1.SetShowHelp(Me.chkUnoverrideT4Insurable, CType(resources.GetObject("chkUnoverrideT4Insurable.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkUnoverrideT4Insurable, resources.GetString("chkUnoverrideT4Insurable.ToolTip"))
        Me.chkUnoverrideT4Insurable.UseVisualStyleBackColor = true
        '
        'chkFixR1Pensionable
        '
        resources.ApplyResources(Me.chkFixR1Pensionable, "chkFixR1Pensionable")
        Me.HelpProvider1.SetHelpKeyword(Me.chkFixR1Pensionable, resources.GetString("chkFixR1Pensionable.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkFixR1Pensionable, CType(resources.GetObject("chkFixR1Pensionable.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkFixR1Pensionable, resources.GetString("chkFixR1Pensionable.HelpString"))
        Me.chkFixR1Pensionable.Name = "chkFixR1Pensionable"
        Me.HelpProvider1.SetShowHelp(Me.chkFixR1Pensionable, CType(resources.GetObject("chkFixR1Pensionable.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkFixR1Pensionable, resources.GetString("chkFixR1Pensionable.ToolTip"))
        Me.chkFixR1Pensionable.UseVisualStyleBackColor = true
        '
        'chkFixT4Pensionable
        '
        resources.ApplyResources(Me.chkFixT4Pensionable, "chkFixT4Pensionable")
        Me.HelpProvider1.SetHelpKeyword(Me.chkFixT4Pensionable, resources.GetString("chkFixT4Pensionable.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkFixT4Pensionable, CType(resources.GetObject("chkFixT4Pensionable.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkFixT4Pensionable, resources.GetString("chkFixT4Pensionable.HelpString"))
        Me.chkFixT4Pensionable.Name = "chkFixT4Pensionable"
        Me.HelpProvider1.SetShowHelp(Me.chkFixT4Pensionable, CType(resources.GetObject("chkFixT4Pensionable.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkFixT4Pensionable, resources.GetString("chkFixT4Pensionable.ToolTip"))
        Me.chkFixT4Pensionable.UseVisualStyleBackColor = true
        '
        'chkFixT4Insurable
        '
        resources.ApplyResources(Me.chkFixT4Insurable, "chkFixT4Insurable")
        Me.HelpProvider1.SetHelpKeyword(Me.chkFixT4Insurable, resources.GetString("chkFixT4Insurable.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkFixT4Insurable, CType(resources.GetObject("chkFixT4Insurable.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkFixT4Insurable, resources.GetString("chkFixT4Insurable.HelpString"))
        Me.chkFixT4Insurable.Name = "chkFixT4Insurable"
        Me.HelpProvider1.SetShowHelp(Me.chkFixT4Insurable, CType(resources.GetObject("chkFixT4Insurable.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkFixT4Insurable, resources.GetString("chkFixT4Insurable.ToolTip"))
        Me.chkFixT4Insurable.UseVisualStyleBackColor = true
        '
        'chkChangeProvEmp
        '
        resources.ApplyResources(Me.chkChangeProvEmp, "chkChangeProvEmp")
        Me.HelpProvider1.SetHelpKeyword(Me.chkChangeProvEmp, resources.GetString("chkChangeProvEmp.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkChangeProvEmp, CType(resources.GetObject("chkChangeProvEmp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkChangeProvEmp, resources.GetString("chkChangeProvEmp.HelpString"))
        Me.chkChangeProvEmp.Name = "chkChangeProvEmp"
        Me.HelpProvider1.SetShowHelp(Me.chkChangeProvEmp, CType(resources.GetObject("chkChangeProvEmp.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkChangeProvEmp, resources.GetString("chkChangeProvEmp.ToolTip"))
        Me.chkChangeProvEmp.UseVisualStyleBackColor = true
        '
        'txtProvEmp
        '
        resources.ApplyResources(Me.txtProvEmp, "txtProvEmp")
        Me.txtProvEmp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me.txtProvEmp, resources.GetString("txtProvEmp.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.txtProvEmp, CType(resources.GetObject("txtProvEmp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.txtProvEmp, resources.GetString("txtProvEmp.HelpString"))
        Me.txtProvEmp.Name = "txtProvEmp"
        Me.HelpProvider1.SetShowHelp(Me.txtProvEmp, CType(resources.GetObject("txtProvEmp.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.txtProvEmp, resources.GetString("txtProvEmp.ToolTip"))
        '
        'GlobalChangeOther
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.CompanySelection1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.grpSummaries)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.KeyPreview = true
        Me.Name = "GlobalChangeOther"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.grpSummaries.ResumeLayout(false)
        Me.grpOptions.ResumeLayout(false)
        Me.grpOptions.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents grpSummaries As System.Windows.Forms.GroupBox
    Friend WithEvents CompanySelection1 As PT_Common.CompanySelection
    Friend WithEvents btnClearAllReturns As System.Windows.Forms.Button
    Friend WithEvents ctlReturns As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnSelectAllReturns As System.Windows.Forms.Button
    Friend WithEvents txtTaxYear As System.Windows.Forms.TextBox
    Friend WithEvents chkChangeTaxYear As System.Windows.Forms.CheckBox
    Friend WithEvents chkInitSlips As System.Windows.Forms.CheckBox
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkChangeProvEmp As System.Windows.Forms.CheckBox
    Friend WithEvents txtProvEmp As System.Windows.Forms.TextBox
    Friend WithEvents chkFixR1Pensionable As System.Windows.Forms.CheckBox
    Friend WithEvents chkFixT4Pensionable As System.Windows.Forms.CheckBox
    Friend WithEvents chkFixT4Insurable As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnoverrideT4Pensionable As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnoverrideT4Insurable As System.Windows.Forms.CheckBox
    Friend WithEvents cboSlipType As System.Windows.Forms.ComboBox
    Friend WithEvents chkChangeSlipType As System.Windows.Forms.CheckBox
End Class
