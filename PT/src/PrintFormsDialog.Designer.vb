Partial Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintFormsDialog))
        Me.ctlGroupBoxCopies = New System.Windows.Forms.GroupBox()
        Me.PaperSource = New System.Windows.Forms.ComboBox()
        Me.Printer = New System.Windows.Forms.ComboBox()
        Me.PaperType = New System.Windows.Forms.ComboBox()
        Me.lblPaperSource = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblPaperType = New System.Windows.Forms.Label()
        Me.chkCopy3 = New System.Windows.Forms.CheckBox()
        Me.chkCopy2 = New System.Windows.Forms.CheckBox()
        Me.chkCopy1 = New System.Windows.Forms.CheckBox()
        Me.lblPaperSize = New System.Windows.Forms.Label()
        Me.ctlGroupBoxOptions = New System.Windows.Forms.GroupBox()
        Me.chkIncludeCountry = New System.Windows.Forms.CheckBox()
        Me.chkPrintFieldNames = New System.Windows.Forms.CheckBox()
        Me.chkPausePrinting = New System.Windows.Forms.CheckBox()
        Me.chkSuppressCalculations = New System.Windows.Forms.CheckBox()
        Me.chkNameAddressPreprinted = New System.Windows.Forms.CheckBox()
        Me.chkFrenchVersion = New System.Windows.Forms.CheckBox()
        Me.chkPrintTestPattern = New System.Windows.Forms.CheckBox()
        Me.ctlDateToPrint = New System.Windows.Forms.DateTimePicker()
        Me.chkPrintDate = New System.Windows.Forms.CheckBox()
        Me.cboGroupReturns = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ctlGroupBoxSlips = New System.Windows.Forms.GroupBox()
        Me.txtSlipTag = New System.Windows.Forms.TextBox()
        Me.lblSlipTag = New System.Windows.Forms.Label()
        Me.lblToSelectRecipients = New System.Windows.Forms.Label()
        Me.chkPrintInactive = New System.Windows.Forms.CheckBox()
        Me.lblSlipsOrderBy = New System.Windows.Forms.Label()
        Me.cboSlipsOrderBy = New System.Windows.Forms.ComboBox()
        Me.lblSlipFilter = New System.Windows.Forms.Label()
        Me.cboSlipFilter = New System.Windows.Forms.ComboBox()
        Me.lblSlipsSelected = New System.Windows.Forms.Label()
        Me.lstSelectedSlips = New System.Windows.Forms.ListBox()
        Me.btnClearSlips = New System.Windows.Forms.Button()
        Me.ctlAllSlips = New System.Windows.Forms.CheckedListBox()
        Me.AdjustMarginsBox = New System.Windows.Forms.GroupBox()
        Me.btnAdjustClose = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AdjustX = New System.Windows.Forms.DomainUpDown()
        Me.lblVertical = New System.Windows.Forms.Label()
        Me.AdjustY = New System.Windows.Forms.DomainUpDown()
        Me.lblAdjustMarginsPlainPaper = New System.Windows.Forms.Label()
        Me.lblAdjustMarginsPreprinted = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ButtonsPanel = New System.Windows.Forms.Panel()
        Me.cmdEditor = New System.Windows.Forms.Button()
        Me.ctlGroupPDFOptions = New System.Windows.Forms.GroupBox()
        Me.btnRecipientPdfOptions = New System.Windows.Forms.Button()
        Me.chkSeparateRecipientPdfs = New System.Windows.Forms.CheckBox()
        Me.chkPromptOutputFolder = New System.Windows.Forms.CheckBox()
        Me.chkSeparatePDFs = New System.Windows.Forms.CheckBox()
        Me.chkPDFsInClientFolders = New System.Windows.Forms.CheckBox()
        Me.chkSavePDFs = New System.Windows.Forms.CheckBox()
        Me.chkPrintEnvelopeT4 = New System.Windows.Forms.CheckBox()
        Me.chkPrintEnvelope10 = New System.Windows.Forms.CheckBox()
        Me.ctlGroupRecipientPdfs = New System.Windows.Forms.GroupBox()
        Me.RecipientPdfPasswordAction = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.RecipientPdfPasswordField = New System.Windows.Forms.ComboBox()
        Me.RecipientPdfAction = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RecipientPdfFilenameField = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RecipientPdfSuffix = New System.Windows.Forms.TextBox()
        Me.RecipientPdfPrefix = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnRecipientPdfClose = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnAdvanced = New System.Windows.Forms.Button()
        Me.btnAdjustMargins = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnRefreshData = New System.Windows.Forms.Button()
        Me.btnGotoOutputFolder = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.CompanySelection1 = New PT_Common.CompanySelection()
        Me.chkPreprintedTest = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlGroupBoxCopies.SuspendLayout()
        Me.ctlGroupBoxOptions.SuspendLayout()
        Me.ctlGroupBoxSlips.SuspendLayout()
        Me.AdjustMarginsBox.SuspendLayout()
        Me.ButtonsPanel.SuspendLayout()
        Me.ctlGroupPDFOptions.SuspendLayout()
        Me.ctlGroupRecipientPdfs.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlGroupBoxCopies
        '
        resources.ApplyResources(Me.ctlGroupBoxCopies, "ctlGroupBoxCopies")
        Me.ctlGroupBoxCopies.Controls.Add(Me.PaperSource)
        Me.ctlGroupBoxCopies.Controls.Add(Me.Printer)
        Me.ctlGroupBoxCopies.Controls.Add(Me.PaperType)
        Me.ctlGroupBoxCopies.Controls.Add(Me.lblPaperSource)
        Me.ctlGroupBoxCopies.Controls.Add(Me.lblPrinter)
        Me.ctlGroupBoxCopies.Controls.Add(Me.lblPaperType)
        Me.ctlGroupBoxCopies.Controls.Add(Me.chkCopy3)
        Me.ctlGroupBoxCopies.Controls.Add(Me.chkCopy2)
        Me.ctlGroupBoxCopies.Controls.Add(Me.chkCopy1)
        Me.ctlGroupBoxCopies.Controls.Add(Me.lblPaperSize)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupBoxCopies, resources.GetString("ctlGroupBoxCopies.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupBoxCopies, CType(resources.GetObject("ctlGroupBoxCopies.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupBoxCopies, resources.GetString("ctlGroupBoxCopies.HelpString"))
        Me.ctlGroupBoxCopies.Name = "ctlGroupBoxCopies"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupBoxCopies, CType(resources.GetObject("ctlGroupBoxCopies.ShowHelp"), Boolean))
        Me.ctlGroupBoxCopies.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupBoxCopies, resources.GetString("ctlGroupBoxCopies.ToolTip"))
        '
        'PaperSource
        '
        resources.ApplyResources(Me.PaperSource, "PaperSource")
        Me.PaperSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperSource.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.PaperSource, resources.GetString("PaperSource.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PaperSource, CType(resources.GetObject("PaperSource.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PaperSource, resources.GetString("PaperSource.HelpString"))
        Me.PaperSource.Name = "PaperSource"
        Me.HelpProvider1.SetShowHelp(Me.PaperSource, CType(resources.GetObject("PaperSource.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.PaperSource, resources.GetString("PaperSource.ToolTip"))
        '
        'Printer
        '
        resources.ApplyResources(Me.Printer, "Printer")
        Me.Printer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Printer.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.Printer, resources.GetString("Printer.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Printer, CType(resources.GetObject("Printer.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Printer, resources.GetString("Printer.HelpString"))
        Me.Printer.Name = "Printer"
        Me.HelpProvider1.SetShowHelp(Me.Printer, CType(resources.GetObject("Printer.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Printer, resources.GetString("Printer.ToolTip"))
        '
        'PaperType
        '
        resources.ApplyResources(Me.PaperType, "PaperType")
        Me.PaperType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperType.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.PaperType, resources.GetString("PaperType.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PaperType, CType(resources.GetObject("PaperType.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PaperType, resources.GetString("PaperType.HelpString"))
        Me.PaperType.Items.AddRange(New Object() {resources.GetString("PaperType.Items"), resources.GetString("PaperType.Items1")})
        Me.PaperType.Name = "PaperType"
        Me.HelpProvider1.SetShowHelp(Me.PaperType, CType(resources.GetObject("PaperType.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.PaperType, resources.GetString("PaperType.ToolTip"))
        '
        'lblPaperSource
        '
        resources.ApplyResources(Me.lblPaperSource, "lblPaperSource")
        Me.HelpProvider1.SetHelpKeyword(Me.lblPaperSource, resources.GetString("lblPaperSource.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblPaperSource, CType(resources.GetObject("lblPaperSource.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblPaperSource, resources.GetString("lblPaperSource.HelpString"))
        Me.lblPaperSource.Name = "lblPaperSource"
        Me.HelpProvider1.SetShowHelp(Me.lblPaperSource, CType(resources.GetObject("lblPaperSource.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblPaperSource, resources.GetString("lblPaperSource.ToolTip"))
        '
        'lblPrinter
        '
        resources.ApplyResources(Me.lblPrinter, "lblPrinter")
        Me.HelpProvider1.SetHelpKeyword(Me.lblPrinter, resources.GetString("lblPrinter.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblPrinter, CType(resources.GetObject("lblPrinter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblPrinter, resources.GetString("lblPrinter.HelpString"))
        Me.lblPrinter.Name = "lblPrinter"
        Me.HelpProvider1.SetShowHelp(Me.lblPrinter, CType(resources.GetObject("lblPrinter.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblPrinter, resources.GetString("lblPrinter.ToolTip"))
        '
        'lblPaperType
        '
        resources.ApplyResources(Me.lblPaperType, "lblPaperType")
        Me.HelpProvider1.SetHelpKeyword(Me.lblPaperType, resources.GetString("lblPaperType.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblPaperType, CType(resources.GetObject("lblPaperType.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblPaperType, resources.GetString("lblPaperType.HelpString"))
        Me.lblPaperType.Name = "lblPaperType"
        Me.HelpProvider1.SetShowHelp(Me.lblPaperType, CType(resources.GetObject("lblPaperType.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblPaperType, resources.GetString("lblPaperType.ToolTip"))
        '
        'chkCopy3
        '
        resources.ApplyResources(Me.chkCopy3, "chkCopy3")
        Me.HelpProvider1.SetHelpKeyword(Me.chkCopy3, resources.GetString("chkCopy3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkCopy3, CType(resources.GetObject("chkCopy3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkCopy3, resources.GetString("chkCopy3.HelpString"))
        Me.chkCopy3.Name = "chkCopy3"
        Me.HelpProvider1.SetShowHelp(Me.chkCopy3, CType(resources.GetObject("chkCopy3.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkCopy3, resources.GetString("chkCopy3.ToolTip"))
        Me.chkCopy3.UseVisualStyleBackColor = True
        '
        'chkCopy2
        '
        resources.ApplyResources(Me.chkCopy2, "chkCopy2")
        Me.HelpProvider1.SetHelpKeyword(Me.chkCopy2, resources.GetString("chkCopy2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkCopy2, CType(resources.GetObject("chkCopy2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkCopy2, resources.GetString("chkCopy2.HelpString"))
        Me.chkCopy2.Name = "chkCopy2"
        Me.HelpProvider1.SetShowHelp(Me.chkCopy2, CType(resources.GetObject("chkCopy2.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkCopy2, resources.GetString("chkCopy2.ToolTip"))
        Me.chkCopy2.UseVisualStyleBackColor = True
        '
        'chkCopy1
        '
        resources.ApplyResources(Me.chkCopy1, "chkCopy1")
        Me.HelpProvider1.SetHelpKeyword(Me.chkCopy1, resources.GetString("chkCopy1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkCopy1, CType(resources.GetObject("chkCopy1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkCopy1, resources.GetString("chkCopy1.HelpString"))
        Me.chkCopy1.Name = "chkCopy1"
        Me.HelpProvider1.SetShowHelp(Me.chkCopy1, CType(resources.GetObject("chkCopy1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkCopy1, resources.GetString("chkCopy1.ToolTip"))
        Me.chkCopy1.UseVisualStyleBackColor = True
        '
        'lblPaperSize
        '
        resources.ApplyResources(Me.lblPaperSize, "lblPaperSize")
        Me.HelpProvider1.SetHelpKeyword(Me.lblPaperSize, resources.GetString("lblPaperSize.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblPaperSize, CType(resources.GetObject("lblPaperSize.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblPaperSize, resources.GetString("lblPaperSize.HelpString"))
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.HelpProvider1.SetShowHelp(Me.lblPaperSize, CType(resources.GetObject("lblPaperSize.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblPaperSize, resources.GetString("lblPaperSize.ToolTip"))
        '
        'ctlGroupBoxOptions
        '
        resources.ApplyResources(Me.ctlGroupBoxOptions, "ctlGroupBoxOptions")
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkIncludeCountry)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkPrintFieldNames)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkPausePrinting)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkSuppressCalculations)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkNameAddressPreprinted)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkFrenchVersion)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkPrintTestPattern)
        Me.ctlGroupBoxOptions.Controls.Add(Me.ctlDateToPrint)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkPrintDate)
        Me.ctlGroupBoxOptions.Controls.Add(Me.cboGroupReturns)
        Me.ctlGroupBoxOptions.Controls.Add(Me.Label4)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupBoxOptions, resources.GetString("ctlGroupBoxOptions.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupBoxOptions, CType(resources.GetObject("ctlGroupBoxOptions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupBoxOptions, resources.GetString("ctlGroupBoxOptions.HelpString"))
        Me.ctlGroupBoxOptions.Name = "ctlGroupBoxOptions"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupBoxOptions, CType(resources.GetObject("ctlGroupBoxOptions.ShowHelp"), Boolean))
        Me.ctlGroupBoxOptions.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupBoxOptions, resources.GetString("ctlGroupBoxOptions.ToolTip"))
        '
        'chkIncludeCountry
        '
        resources.ApplyResources(Me.chkIncludeCountry, "chkIncludeCountry")
        Me.HelpProvider1.SetHelpKeyword(Me.chkIncludeCountry, resources.GetString("chkIncludeCountry.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkIncludeCountry, CType(resources.GetObject("chkIncludeCountry.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkIncludeCountry, resources.GetString("chkIncludeCountry.HelpString"))
        Me.chkIncludeCountry.Name = "chkIncludeCountry"
        Me.HelpProvider1.SetShowHelp(Me.chkIncludeCountry, CType(resources.GetObject("chkIncludeCountry.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkIncludeCountry, resources.GetString("chkIncludeCountry.ToolTip"))
        Me.chkIncludeCountry.UseVisualStyleBackColor = True
        '
        'chkPrintFieldNames
        '
        resources.ApplyResources(Me.chkPrintFieldNames, "chkPrintFieldNames")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintFieldNames, resources.GetString("chkPrintFieldNames.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintFieldNames, CType(resources.GetObject("chkPrintFieldNames.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintFieldNames, resources.GetString("chkPrintFieldNames.HelpString"))
        Me.chkPrintFieldNames.Name = "chkPrintFieldNames"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintFieldNames, CType(resources.GetObject("chkPrintFieldNames.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintFieldNames, resources.GetString("chkPrintFieldNames.ToolTip"))
        Me.chkPrintFieldNames.UseVisualStyleBackColor = True
        '
        'chkPausePrinting
        '
        resources.ApplyResources(Me.chkPausePrinting, "chkPausePrinting")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPausePrinting, resources.GetString("chkPausePrinting.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPausePrinting, CType(resources.GetObject("chkPausePrinting.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPausePrinting, resources.GetString("chkPausePrinting.HelpString"))
        Me.chkPausePrinting.Name = "chkPausePrinting"
        Me.HelpProvider1.SetShowHelp(Me.chkPausePrinting, CType(resources.GetObject("chkPausePrinting.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPausePrinting, resources.GetString("chkPausePrinting.ToolTip"))
        Me.chkPausePrinting.UseVisualStyleBackColor = True
        '
        'chkSuppressCalculations
        '
        resources.ApplyResources(Me.chkSuppressCalculations, "chkSuppressCalculations")
        Me.HelpProvider1.SetHelpKeyword(Me.chkSuppressCalculations, resources.GetString("chkSuppressCalculations.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkSuppressCalculations, CType(resources.GetObject("chkSuppressCalculations.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkSuppressCalculations, resources.GetString("chkSuppressCalculations.HelpString"))
        Me.chkSuppressCalculations.Name = "chkSuppressCalculations"
        Me.HelpProvider1.SetShowHelp(Me.chkSuppressCalculations, CType(resources.GetObject("chkSuppressCalculations.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkSuppressCalculations, resources.GetString("chkSuppressCalculations.ToolTip"))
        Me.chkSuppressCalculations.UseVisualStyleBackColor = True
        '
        'chkNameAddressPreprinted
        '
        resources.ApplyResources(Me.chkNameAddressPreprinted, "chkNameAddressPreprinted")
        Me.HelpProvider1.SetHelpKeyword(Me.chkNameAddressPreprinted, resources.GetString("chkNameAddressPreprinted.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkNameAddressPreprinted, CType(resources.GetObject("chkNameAddressPreprinted.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkNameAddressPreprinted, resources.GetString("chkNameAddressPreprinted.HelpString"))
        Me.chkNameAddressPreprinted.Name = "chkNameAddressPreprinted"
        Me.HelpProvider1.SetShowHelp(Me.chkNameAddressPreprinted, CType(resources.GetObject("chkNameAddressPreprinted.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkNameAddressPreprinted, resources.GetString("chkNameAddressPreprinted.ToolTip"))
        Me.chkNameAddressPreprinted.UseVisualStyleBackColor = True
        '
        'chkFrenchVersion
        '
        resources.ApplyResources(Me.chkFrenchVersion, "chkFrenchVersion")
        Me.HelpProvider1.SetHelpKeyword(Me.chkFrenchVersion, resources.GetString("chkFrenchVersion.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkFrenchVersion, CType(resources.GetObject("chkFrenchVersion.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkFrenchVersion, resources.GetString("chkFrenchVersion.HelpString"))
        Me.chkFrenchVersion.Name = "chkFrenchVersion"
        Me.HelpProvider1.SetShowHelp(Me.chkFrenchVersion, CType(resources.GetObject("chkFrenchVersion.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkFrenchVersion, resources.GetString("chkFrenchVersion.ToolTip"))
        Me.chkFrenchVersion.UseVisualStyleBackColor = True
        '
        'chkPrintTestPattern
        '
        resources.ApplyResources(Me.chkPrintTestPattern, "chkPrintTestPattern")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintTestPattern, resources.GetString("chkPrintTestPattern.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintTestPattern, CType(resources.GetObject("chkPrintTestPattern.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintTestPattern, resources.GetString("chkPrintTestPattern.HelpString"))
        Me.chkPrintTestPattern.Name = "chkPrintTestPattern"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintTestPattern, CType(resources.GetObject("chkPrintTestPattern.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintTestPattern, resources.GetString("chkPrintTestPattern.ToolTip"))
        Me.chkPrintTestPattern.UseVisualStyleBackColor = True
        '
        'ctlDateToPrint
        '
        resources.ApplyResources(Me.ctlDateToPrint, "ctlDateToPrint")
        Me.ctlDateToPrint.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.HelpProvider1.SetHelpKeyword(Me.ctlDateToPrint, resources.GetString("ctlDateToPrint.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlDateToPrint, CType(resources.GetObject("ctlDateToPrint.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlDateToPrint, resources.GetString("ctlDateToPrint.HelpString"))
        Me.ctlDateToPrint.Name = "ctlDateToPrint"
        Me.HelpProvider1.SetShowHelp(Me.ctlDateToPrint, CType(resources.GetObject("ctlDateToPrint.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlDateToPrint, resources.GetString("ctlDateToPrint.ToolTip"))
        '
        'chkPrintDate
        '
        resources.ApplyResources(Me.chkPrintDate, "chkPrintDate")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintDate, resources.GetString("chkPrintDate.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintDate, CType(resources.GetObject("chkPrintDate.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintDate, resources.GetString("chkPrintDate.HelpString"))
        Me.chkPrintDate.Name = "chkPrintDate"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintDate, CType(resources.GetObject("chkPrintDate.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintDate, resources.GetString("chkPrintDate.ToolTip"))
        Me.chkPrintDate.UseVisualStyleBackColor = True
        '
        'cboGroupReturns
        '
        resources.ApplyResources(Me.cboGroupReturns, "cboGroupReturns")
        Me.cboGroupReturns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupReturns.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.cboGroupReturns, resources.GetString("cboGroupReturns.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.cboGroupReturns, CType(resources.GetObject("cboGroupReturns.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.cboGroupReturns, resources.GetString("cboGroupReturns.HelpString"))
        Me.cboGroupReturns.Items.AddRange(New Object() {resources.GetString("cboGroupReturns.Items"), resources.GetString("cboGroupReturns.Items1")})
        Me.cboGroupReturns.Name = "cboGroupReturns"
        Me.HelpProvider1.SetShowHelp(Me.cboGroupReturns, CType(resources.GetObject("cboGroupReturns.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cboGroupReturns, resources.GetString("cboGroupReturns.ToolTip"))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.HelpProvider1.SetHelpKeyword(Me.Label4, resources.GetString("Label4.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label4, CType(resources.GetObject("Label4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label4, resources.GetString("Label4.HelpString"))
        Me.Label4.Name = "Label4"
        Me.HelpProvider1.SetShowHelp(Me.Label4, CType(resources.GetObject("Label4.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'ctlGroupBoxSlips
        '
        resources.ApplyResources(Me.ctlGroupBoxSlips, "ctlGroupBoxSlips")
        Me.ctlGroupBoxSlips.Controls.Add(Me.txtSlipTag)
        Me.ctlGroupBoxSlips.Controls.Add(Me.lblSlipTag)
        Me.ctlGroupBoxSlips.Controls.Add(Me.lblToSelectRecipients)
        Me.ctlGroupBoxSlips.Controls.Add(Me.chkPrintInactive)
        Me.ctlGroupBoxSlips.Controls.Add(Me.lblSlipsOrderBy)
        Me.ctlGroupBoxSlips.Controls.Add(Me.cboSlipsOrderBy)
        Me.ctlGroupBoxSlips.Controls.Add(Me.lblSlipFilter)
        Me.ctlGroupBoxSlips.Controls.Add(Me.cboSlipFilter)
        Me.ctlGroupBoxSlips.Controls.Add(Me.lblSlipsSelected)
        Me.ctlGroupBoxSlips.Controls.Add(Me.lstSelectedSlips)
        Me.ctlGroupBoxSlips.Controls.Add(Me.btnClearSlips)
        Me.ctlGroupBoxSlips.Controls.Add(Me.ctlAllSlips)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupBoxSlips, resources.GetString("ctlGroupBoxSlips.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupBoxSlips, CType(resources.GetObject("ctlGroupBoxSlips.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupBoxSlips, resources.GetString("ctlGroupBoxSlips.HelpString"))
        Me.ctlGroupBoxSlips.Name = "ctlGroupBoxSlips"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupBoxSlips, CType(resources.GetObject("ctlGroupBoxSlips.ShowHelp"), Boolean))
        Me.ctlGroupBoxSlips.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupBoxSlips, resources.GetString("ctlGroupBoxSlips.ToolTip"))
        '
        'txtSlipTag
        '
        resources.ApplyResources(Me.txtSlipTag, "txtSlipTag")
        Me.HelpProvider1.SetHelpKeyword(Me.txtSlipTag, resources.GetString("txtSlipTag.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.txtSlipTag, CType(resources.GetObject("txtSlipTag.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.txtSlipTag, resources.GetString("txtSlipTag.HelpString"))
        Me.txtSlipTag.Name = "txtSlipTag"
        Me.HelpProvider1.SetShowHelp(Me.txtSlipTag, CType(resources.GetObject("txtSlipTag.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.txtSlipTag, resources.GetString("txtSlipTag.ToolTip"))
        '
        'lblSlipTag
        '
        resources.ApplyResources(Me.lblSlipTag, "lblSlipTag")
        Me.HelpProvider1.SetHelpKeyword(Me.lblSlipTag, resources.GetString("lblSlipTag.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSlipTag, CType(resources.GetObject("lblSlipTag.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSlipTag, resources.GetString("lblSlipTag.HelpString"))
        Me.lblSlipTag.Name = "lblSlipTag"
        Me.HelpProvider1.SetShowHelp(Me.lblSlipTag, CType(resources.GetObject("lblSlipTag.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSlipTag, resources.GetString("lblSlipTag.ToolTip"))
        '
        'lblToSelectRecipients
        '
        resources.ApplyResources(Me.lblToSelectRecipients, "lblToSelectRecipients")
        Me.lblToSelectRecipients.BackColor = System.Drawing.SystemColors.Window
        Me.lblToSelectRecipients.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.HelpProvider1.SetHelpKeyword(Me.lblToSelectRecipients, resources.GetString("lblToSelectRecipients.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblToSelectRecipients, CType(resources.GetObject("lblToSelectRecipients.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblToSelectRecipients, resources.GetString("lblToSelectRecipients.HelpString"))
        Me.lblToSelectRecipients.Name = "lblToSelectRecipients"
        Me.HelpProvider1.SetShowHelp(Me.lblToSelectRecipients, CType(resources.GetObject("lblToSelectRecipients.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblToSelectRecipients, resources.GetString("lblToSelectRecipients.ToolTip"))
        '
        'chkPrintInactive
        '
        resources.ApplyResources(Me.chkPrintInactive, "chkPrintInactive")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintInactive, resources.GetString("chkPrintInactive.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintInactive, CType(resources.GetObject("chkPrintInactive.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintInactive, resources.GetString("chkPrintInactive.HelpString"))
        Me.chkPrintInactive.Name = "chkPrintInactive"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintInactive, CType(resources.GetObject("chkPrintInactive.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintInactive, resources.GetString("chkPrintInactive.ToolTip"))
        Me.chkPrintInactive.UseVisualStyleBackColor = True
        '
        'lblSlipsOrderBy
        '
        resources.ApplyResources(Me.lblSlipsOrderBy, "lblSlipsOrderBy")
        Me.HelpProvider1.SetHelpKeyword(Me.lblSlipsOrderBy, resources.GetString("lblSlipsOrderBy.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSlipsOrderBy, CType(resources.GetObject("lblSlipsOrderBy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSlipsOrderBy, resources.GetString("lblSlipsOrderBy.HelpString"))
        Me.lblSlipsOrderBy.Name = "lblSlipsOrderBy"
        Me.HelpProvider1.SetShowHelp(Me.lblSlipsOrderBy, CType(resources.GetObject("lblSlipsOrderBy.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSlipsOrderBy, resources.GetString("lblSlipsOrderBy.ToolTip"))
        '
        'cboSlipsOrderBy
        '
        resources.ApplyResources(Me.cboSlipsOrderBy, "cboSlipsOrderBy")
        Me.cboSlipsOrderBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSlipsOrderBy.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.cboSlipsOrderBy, resources.GetString("cboSlipsOrderBy.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.cboSlipsOrderBy, CType(resources.GetObject("cboSlipsOrderBy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.cboSlipsOrderBy, resources.GetString("cboSlipsOrderBy.HelpString"))
        Me.cboSlipsOrderBy.Name = "cboSlipsOrderBy"
        Me.HelpProvider1.SetShowHelp(Me.cboSlipsOrderBy, CType(resources.GetObject("cboSlipsOrderBy.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cboSlipsOrderBy, resources.GetString("cboSlipsOrderBy.ToolTip"))
        '
        'lblSlipFilter
        '
        resources.ApplyResources(Me.lblSlipFilter, "lblSlipFilter")
        Me.HelpProvider1.SetHelpKeyword(Me.lblSlipFilter, resources.GetString("lblSlipFilter.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSlipFilter, CType(resources.GetObject("lblSlipFilter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSlipFilter, resources.GetString("lblSlipFilter.HelpString"))
        Me.lblSlipFilter.Name = "lblSlipFilter"
        Me.HelpProvider1.SetShowHelp(Me.lblSlipFilter, CType(resources.GetObject("lblSlipFilter.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSlipFilter, resources.GetString("lblSlipFilter.ToolTip"))
        '
        'cboSlipFilter
        '
        resources.ApplyResources(Me.cboSlipFilter, "cboSlipFilter")
        Me.cboSlipFilter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboSlipFilter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSlipFilter.DisplayMember = "(Collection)"
        Me.cboSlipFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSlipFilter.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.cboSlipFilter, resources.GetString("cboSlipFilter.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.cboSlipFilter, CType(resources.GetObject("cboSlipFilter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.cboSlipFilter, resources.GetString("cboSlipFilter.HelpString"))
        Me.cboSlipFilter.Items.AddRange(New Object() {resources.GetString("cboSlipFilter.Items"), resources.GetString("cboSlipFilter.Items1"), resources.GetString("cboSlipFilter.Items2"), resources.GetString("cboSlipFilter.Items3"), resources.GetString("cboSlipFilter.Items4")})
        Me.cboSlipFilter.Name = "cboSlipFilter"
        Me.HelpProvider1.SetShowHelp(Me.cboSlipFilter, CType(resources.GetObject("cboSlipFilter.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cboSlipFilter, resources.GetString("cboSlipFilter.ToolTip"))
        '
        'lblSlipsSelected
        '
        resources.ApplyResources(Me.lblSlipsSelected, "lblSlipsSelected")
        Me.HelpProvider1.SetHelpKeyword(Me.lblSlipsSelected, resources.GetString("lblSlipsSelected.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSlipsSelected, CType(resources.GetObject("lblSlipsSelected.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSlipsSelected, resources.GetString("lblSlipsSelected.HelpString"))
        Me.lblSlipsSelected.Name = "lblSlipsSelected"
        Me.HelpProvider1.SetShowHelp(Me.lblSlipsSelected, CType(resources.GetObject("lblSlipsSelected.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSlipsSelected, resources.GetString("lblSlipsSelected.ToolTip"))
        '
        'lstSelectedSlips
        '
        resources.ApplyResources(Me.lstSelectedSlips, "lstSelectedSlips")
        Me.lstSelectedSlips.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.lstSelectedSlips, resources.GetString("lstSelectedSlips.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lstSelectedSlips, CType(resources.GetObject("lstSelectedSlips.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lstSelectedSlips, resources.GetString("lstSelectedSlips.HelpString"))
        Me.lstSelectedSlips.Name = "lstSelectedSlips"
        Me.HelpProvider1.SetShowHelp(Me.lstSelectedSlips, CType(resources.GetObject("lstSelectedSlips.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lstSelectedSlips, resources.GetString("lstSelectedSlips.ToolTip"))
        '
        'btnClearSlips
        '
        resources.ApplyResources(Me.btnClearSlips, "btnClearSlips")
        Me.HelpProvider1.SetHelpKeyword(Me.btnClearSlips, resources.GetString("btnClearSlips.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnClearSlips, CType(resources.GetObject("btnClearSlips.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnClearSlips, resources.GetString("btnClearSlips.HelpString"))
        Me.btnClearSlips.Name = "btnClearSlips"
        Me.HelpProvider1.SetShowHelp(Me.btnClearSlips, CType(resources.GetObject("btnClearSlips.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnClearSlips, resources.GetString("btnClearSlips.ToolTip"))
        Me.btnClearSlips.UseVisualStyleBackColor = True
        '
        'ctlAllSlips
        '
        resources.ApplyResources(Me.ctlAllSlips, "ctlAllSlips")
        Me.ctlAllSlips.CheckOnClick = True
        Me.ctlAllSlips.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ctlAllSlips, resources.GetString("ctlAllSlips.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlAllSlips, CType(resources.GetObject("ctlAllSlips.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlAllSlips, resources.GetString("ctlAllSlips.HelpString"))
        Me.ctlAllSlips.Name = "ctlAllSlips"
        Me.HelpProvider1.SetShowHelp(Me.ctlAllSlips, CType(resources.GetObject("ctlAllSlips.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlAllSlips, resources.GetString("ctlAllSlips.ToolTip"))
        Me.ctlAllSlips.UseTabStops = False
        '
        'AdjustMarginsBox
        '
        resources.ApplyResources(Me.AdjustMarginsBox, "AdjustMarginsBox")
        Me.AdjustMarginsBox.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.AdjustMarginsBox.Controls.Add(Me.btnAdjustClose)
        Me.AdjustMarginsBox.Controls.Add(Me.Label5)
        Me.AdjustMarginsBox.Controls.Add(Me.Label3)
        Me.AdjustMarginsBox.Controls.Add(Me.Label2)
        Me.AdjustMarginsBox.Controls.Add(Me.Label1)
        Me.AdjustMarginsBox.Controls.Add(Me.AdjustX)
        Me.AdjustMarginsBox.Controls.Add(Me.lblVertical)
        Me.AdjustMarginsBox.Controls.Add(Me.AdjustY)
        Me.AdjustMarginsBox.Controls.Add(Me.lblAdjustMarginsPlainPaper)
        Me.AdjustMarginsBox.Controls.Add(Me.lblAdjustMarginsPreprinted)
        Me.HelpProvider1.SetHelpKeyword(Me.AdjustMarginsBox, resources.GetString("AdjustMarginsBox.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.AdjustMarginsBox, CType(resources.GetObject("AdjustMarginsBox.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.AdjustMarginsBox, resources.GetString("AdjustMarginsBox.HelpString"))
        Me.AdjustMarginsBox.Name = "AdjustMarginsBox"
        Me.HelpProvider1.SetShowHelp(Me.AdjustMarginsBox, CType(resources.GetObject("AdjustMarginsBox.ShowHelp"), Boolean))
        Me.AdjustMarginsBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.AdjustMarginsBox, resources.GetString("AdjustMarginsBox.ToolTip"))
        '
        'btnAdjustClose
        '
        resources.ApplyResources(Me.btnAdjustClose, "btnAdjustClose")
        Me.HelpProvider1.SetHelpKeyword(Me.btnAdjustClose, resources.GetString("btnAdjustClose.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnAdjustClose, CType(resources.GetObject("btnAdjustClose.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnAdjustClose, resources.GetString("btnAdjustClose.HelpString"))
        Me.btnAdjustClose.Name = "btnAdjustClose"
        Me.HelpProvider1.SetShowHelp(Me.btnAdjustClose, CType(resources.GetObject("btnAdjustClose.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnAdjustClose, resources.GetString("btnAdjustClose.ToolTip"))
        Me.btnAdjustClose.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.HelpProvider1.SetHelpKeyword(Me.Label5, resources.GetString("Label5.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label5, CType(resources.GetObject("Label5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label5, resources.GetString("Label5.HelpString"))
        Me.Label5.Name = "Label5"
        Me.HelpProvider1.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.HelpProvider1.SetHelpKeyword(Me.Label3, resources.GetString("Label3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label3, CType(resources.GetObject("Label3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label3, resources.GetString("Label3.HelpString"))
        Me.Label3.Name = "Label3"
        Me.HelpProvider1.SetShowHelp(Me.Label3, CType(resources.GetObject("Label3.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.HelpProvider1.SetHelpKeyword(Me.Label2, resources.GetString("Label2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label2, CType(resources.GetObject("Label2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label2, resources.GetString("Label2.HelpString"))
        Me.Label2.Name = "Label2"
        Me.HelpProvider1.SetShowHelp(Me.Label2, CType(resources.GetObject("Label2.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.HelpProvider1.SetHelpKeyword(Me.Label1, resources.GetString("Label1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label1, CType(resources.GetObject("Label1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label1, resources.GetString("Label1.HelpString"))
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'AdjustX
        '
        resources.ApplyResources(Me.AdjustX, "AdjustX")
        Me.HelpProvider1.SetHelpKeyword(Me.AdjustX, resources.GetString("AdjustX.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.AdjustX, CType(resources.GetObject("AdjustX.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.AdjustX, resources.GetString("AdjustX.HelpString"))
        Me.AdjustX.Name = "AdjustX"
        Me.HelpProvider1.SetShowHelp(Me.AdjustX, CType(resources.GetObject("AdjustX.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.AdjustX, resources.GetString("AdjustX.ToolTip"))
        '
        'lblVertical
        '
        resources.ApplyResources(Me.lblVertical, "lblVertical")
        Me.HelpProvider1.SetHelpKeyword(Me.lblVertical, resources.GetString("lblVertical.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblVertical, CType(resources.GetObject("lblVertical.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblVertical, resources.GetString("lblVertical.HelpString"))
        Me.lblVertical.Name = "lblVertical"
        Me.HelpProvider1.SetShowHelp(Me.lblVertical, CType(resources.GetObject("lblVertical.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblVertical, resources.GetString("lblVertical.ToolTip"))
        '
        'AdjustY
        '
        resources.ApplyResources(Me.AdjustY, "AdjustY")
        Me.HelpProvider1.SetHelpKeyword(Me.AdjustY, resources.GetString("AdjustY.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.AdjustY, CType(resources.GetObject("AdjustY.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.AdjustY, resources.GetString("AdjustY.HelpString"))
        Me.AdjustY.Name = "AdjustY"
        Me.HelpProvider1.SetShowHelp(Me.AdjustY, CType(resources.GetObject("AdjustY.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.AdjustY, resources.GetString("AdjustY.ToolTip"))
        '
        'lblAdjustMarginsPlainPaper
        '
        resources.ApplyResources(Me.lblAdjustMarginsPlainPaper, "lblAdjustMarginsPlainPaper")
        Me.HelpProvider1.SetHelpKeyword(Me.lblAdjustMarginsPlainPaper, resources.GetString("lblAdjustMarginsPlainPaper.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblAdjustMarginsPlainPaper, CType(resources.GetObject("lblAdjustMarginsPlainPaper.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblAdjustMarginsPlainPaper, resources.GetString("lblAdjustMarginsPlainPaper.HelpString"))
        Me.lblAdjustMarginsPlainPaper.Name = "lblAdjustMarginsPlainPaper"
        Me.HelpProvider1.SetShowHelp(Me.lblAdjustMarginsPlainPaper, CType(resources.GetObject("lblAdjustMarginsPlainPaper.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblAdjustMarginsPlainPaper, resources.GetString("lblAdjustMarginsPlainPaper.ToolTip"))
        '
        'lblAdjustMarginsPreprinted
        '
        resources.ApplyResources(Me.lblAdjustMarginsPreprinted, "lblAdjustMarginsPreprinted")
        Me.HelpProvider1.SetHelpKeyword(Me.lblAdjustMarginsPreprinted, resources.GetString("lblAdjustMarginsPreprinted.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblAdjustMarginsPreprinted, CType(resources.GetObject("lblAdjustMarginsPreprinted.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblAdjustMarginsPreprinted, resources.GetString("lblAdjustMarginsPreprinted.HelpString"))
        Me.lblAdjustMarginsPreprinted.Name = "lblAdjustMarginsPreprinted"
        Me.HelpProvider1.SetShowHelp(Me.lblAdjustMarginsPreprinted, CType(resources.GetObject("lblAdjustMarginsPreprinted.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblAdjustMarginsPreprinted, resources.GetString("lblAdjustMarginsPreprinted.ToolTip"))
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.HelpProvider1.SetHelpKeyword(Me.lblProgress, resources.GetString("lblProgress.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblProgress, CType(resources.GetObject("lblProgress.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblProgress, resources.GetString("lblProgress.HelpString"))
        Me.lblProgress.Name = "lblProgress"
        Me.HelpProvider1.SetShowHelp(Me.lblProgress, CType(resources.GetObject("lblProgress.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblProgress, resources.GetString("lblProgress.ToolTip"))
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnCancel, resources.GetString("btnCancel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnCancel, CType(resources.GetObject("btnCancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnCancel, resources.GetString("btnCancel.HelpString"))
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ButtonsPanel
        '
        resources.ApplyResources(Me.ButtonsPanel, "ButtonsPanel")
        Me.ButtonsPanel.Controls.Add(Me.cmdEditor)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupPDFOptions)
        Me.ButtonsPanel.Controls.Add(Me.chkPrintEnvelopeT4)
        Me.ButtonsPanel.Controls.Add(Me.chkPrintEnvelope10)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupRecipientPdfs)
        Me.ButtonsPanel.Controls.Add(Me.AdjustMarginsBox)
        Me.ButtonsPanel.Controls.Add(Me.Panel1)
        Me.ButtonsPanel.Controls.Add(Me.CompanySelection1)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupBoxSlips)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupBoxCopies)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupBoxOptions)
        Me.ButtonsPanel.Controls.Add(Me.lblProgress)
        Me.ButtonsPanel.Controls.Add(Me.chkPreprintedTest)
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonsPanel, resources.GetString("ButtonsPanel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonsPanel, CType(resources.GetObject("ButtonsPanel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonsPanel, resources.GetString("ButtonsPanel.HelpString"))
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.HelpProvider1.SetShowHelp(Me.ButtonsPanel, CType(resources.GetObject("ButtonsPanel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ButtonsPanel, resources.GetString("ButtonsPanel.ToolTip"))
        '
        'cmdEditor
        '
        resources.ApplyResources(Me.cmdEditor, "cmdEditor")
        Me.HelpProvider1.SetHelpKeyword(Me.cmdEditor, resources.GetString("cmdEditor.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.cmdEditor, CType(resources.GetObject("cmdEditor.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.cmdEditor, resources.GetString("cmdEditor.HelpString"))
        Me.cmdEditor.Name = "cmdEditor"
        Me.HelpProvider1.SetShowHelp(Me.cmdEditor, CType(resources.GetObject("cmdEditor.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cmdEditor, resources.GetString("cmdEditor.ToolTip"))
        Me.cmdEditor.UseVisualStyleBackColor = True
        '
        'ctlGroupPDFOptions
        '
        resources.ApplyResources(Me.ctlGroupPDFOptions, "ctlGroupPDFOptions")
        Me.ctlGroupPDFOptions.Controls.Add(Me.btnRecipientPdfOptions)
        Me.ctlGroupPDFOptions.Controls.Add(Me.chkSeparateRecipientPdfs)
        Me.ctlGroupPDFOptions.Controls.Add(Me.chkPromptOutputFolder)
        Me.ctlGroupPDFOptions.Controls.Add(Me.chkSeparatePDFs)
        Me.ctlGroupPDFOptions.Controls.Add(Me.chkPDFsInClientFolders)
        Me.ctlGroupPDFOptions.Controls.Add(Me.chkSavePDFs)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupPDFOptions, resources.GetString("ctlGroupPDFOptions.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupPDFOptions, CType(resources.GetObject("ctlGroupPDFOptions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupPDFOptions, resources.GetString("ctlGroupPDFOptions.HelpString"))
        Me.ctlGroupPDFOptions.Name = "ctlGroupPDFOptions"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupPDFOptions, CType(resources.GetObject("ctlGroupPDFOptions.ShowHelp"), Boolean))
        Me.ctlGroupPDFOptions.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupPDFOptions, resources.GetString("ctlGroupPDFOptions.ToolTip"))
        '
        'btnRecipientPdfOptions
        '
        resources.ApplyResources(Me.btnRecipientPdfOptions, "btnRecipientPdfOptions")
        Me.btnRecipientPdfOptions.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnRecipientPdfOptions, resources.GetString("btnRecipientPdfOptions.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnRecipientPdfOptions, CType(resources.GetObject("btnRecipientPdfOptions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnRecipientPdfOptions, resources.GetString("btnRecipientPdfOptions.HelpString"))
        Me.btnRecipientPdfOptions.Name = "btnRecipientPdfOptions"
        Me.HelpProvider1.SetShowHelp(Me.btnRecipientPdfOptions, CType(resources.GetObject("btnRecipientPdfOptions.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnRecipientPdfOptions, resources.GetString("btnRecipientPdfOptions.ToolTip"))
        Me.btnRecipientPdfOptions.UseVisualStyleBackColor = True
        '
        'chkSeparateRecipientPdfs
        '
        resources.ApplyResources(Me.chkSeparateRecipientPdfs, "chkSeparateRecipientPdfs")
        Me.HelpProvider1.SetHelpKeyword(Me.chkSeparateRecipientPdfs, resources.GetString("chkSeparateRecipientPdfs.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkSeparateRecipientPdfs, CType(resources.GetObject("chkSeparateRecipientPdfs.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkSeparateRecipientPdfs, resources.GetString("chkSeparateRecipientPdfs.HelpString"))
        Me.chkSeparateRecipientPdfs.Name = "chkSeparateRecipientPdfs"
        Me.HelpProvider1.SetShowHelp(Me.chkSeparateRecipientPdfs, CType(resources.GetObject("chkSeparateRecipientPdfs.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkSeparateRecipientPdfs, resources.GetString("chkSeparateRecipientPdfs.ToolTip"))
        Me.chkSeparateRecipientPdfs.UseVisualStyleBackColor = True
        '
        'chkPromptOutputFolder
        '
        resources.ApplyResources(Me.chkPromptOutputFolder, "chkPromptOutputFolder")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPromptOutputFolder, resources.GetString("chkPromptOutputFolder.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPromptOutputFolder, CType(resources.GetObject("chkPromptOutputFolder.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPromptOutputFolder, resources.GetString("chkPromptOutputFolder.HelpString"))
        Me.chkPromptOutputFolder.Name = "chkPromptOutputFolder"
        Me.HelpProvider1.SetShowHelp(Me.chkPromptOutputFolder, CType(resources.GetObject("chkPromptOutputFolder.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPromptOutputFolder, resources.GetString("chkPromptOutputFolder.ToolTip"))
        Me.chkPromptOutputFolder.UseVisualStyleBackColor = True
        '
        'chkSeparatePDFs
        '
        resources.ApplyResources(Me.chkSeparatePDFs, "chkSeparatePDFs")
        Me.HelpProvider1.SetHelpKeyword(Me.chkSeparatePDFs, resources.GetString("chkSeparatePDFs.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkSeparatePDFs, CType(resources.GetObject("chkSeparatePDFs.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkSeparatePDFs, resources.GetString("chkSeparatePDFs.HelpString"))
        Me.chkSeparatePDFs.Name = "chkSeparatePDFs"
        Me.HelpProvider1.SetShowHelp(Me.chkSeparatePDFs, CType(resources.GetObject("chkSeparatePDFs.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkSeparatePDFs, resources.GetString("chkSeparatePDFs.ToolTip"))
        Me.chkSeparatePDFs.UseVisualStyleBackColor = True
        '
        'chkPDFsInClientFolders
        '
        resources.ApplyResources(Me.chkPDFsInClientFolders, "chkPDFsInClientFolders")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPDFsInClientFolders, resources.GetString("chkPDFsInClientFolders.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPDFsInClientFolders, CType(resources.GetObject("chkPDFsInClientFolders.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPDFsInClientFolders, resources.GetString("chkPDFsInClientFolders.HelpString"))
        Me.chkPDFsInClientFolders.Name = "chkPDFsInClientFolders"
        Me.HelpProvider1.SetShowHelp(Me.chkPDFsInClientFolders, CType(resources.GetObject("chkPDFsInClientFolders.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPDFsInClientFolders, resources.GetString("chkPDFsInClientFolders.ToolTip"))
        Me.chkPDFsInClientFolders.UseVisualStyleBackColor = True
        '
        'chkSavePDFs
        '
        resources.ApplyResources(Me.chkSavePDFs, "chkSavePDFs")
        Me.HelpProvider1.SetHelpKeyword(Me.chkSavePDFs, resources.GetString("chkSavePDFs.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkSavePDFs, CType(resources.GetObject("chkSavePDFs.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkSavePDFs, resources.GetString("chkSavePDFs.HelpString"))
        Me.chkSavePDFs.Name = "chkSavePDFs"
        Me.HelpProvider1.SetShowHelp(Me.chkSavePDFs, CType(resources.GetObject("chkSavePDFs.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkSavePDFs, resources.GetString("chkSavePDFs.ToolTip"))
        Me.chkSavePDFs.UseVisualStyleBackColor = True
        '
        'chkPrintEnvelopeT4
        '
        resources.ApplyResources(Me.chkPrintEnvelopeT4, "chkPrintEnvelopeT4")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintEnvelopeT4, resources.GetString("chkPrintEnvelopeT4.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintEnvelopeT4, CType(resources.GetObject("chkPrintEnvelopeT4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintEnvelopeT4, resources.GetString("chkPrintEnvelopeT4.HelpString"))
        Me.chkPrintEnvelopeT4.Name = "chkPrintEnvelopeT4"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintEnvelopeT4, CType(resources.GetObject("chkPrintEnvelopeT4.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintEnvelopeT4, resources.GetString("chkPrintEnvelopeT4.ToolTip"))
        Me.chkPrintEnvelopeT4.UseVisualStyleBackColor = True
        '
        'chkPrintEnvelope10
        '
        resources.ApplyResources(Me.chkPrintEnvelope10, "chkPrintEnvelope10")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintEnvelope10, resources.GetString("chkPrintEnvelope10.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintEnvelope10, CType(resources.GetObject("chkPrintEnvelope10.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintEnvelope10, resources.GetString("chkPrintEnvelope10.HelpString"))
        Me.chkPrintEnvelope10.Name = "chkPrintEnvelope10"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintEnvelope10, CType(resources.GetObject("chkPrintEnvelope10.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintEnvelope10, resources.GetString("chkPrintEnvelope10.ToolTip"))
        Me.chkPrintEnvelope10.UseVisualStyleBackColor = True
        '
        'ctlGroupRecipientPdfs
        '
        resources.ApplyResources(Me.ctlGroupRecipientPdfs, "ctlGroupRecipientPdfs")
        Me.ctlGroupRecipientPdfs.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.RecipientPdfPasswordAction)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label14)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label13)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.RecipientPdfPasswordField)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.RecipientPdfAction)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label10)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label9)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.RecipientPdfFilenameField)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label12)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label11)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.RecipientPdfSuffix)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.RecipientPdfPrefix)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label7)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label6)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.btnRecipientPdfClose)
        Me.ctlGroupRecipientPdfs.Controls.Add(Me.Label8)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupRecipientPdfs, resources.GetString("ctlGroupRecipientPdfs.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupRecipientPdfs, CType(resources.GetObject("ctlGroupRecipientPdfs.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupRecipientPdfs, resources.GetString("ctlGroupRecipientPdfs.HelpString"))
        Me.ctlGroupRecipientPdfs.Name = "ctlGroupRecipientPdfs"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupRecipientPdfs, CType(resources.GetObject("ctlGroupRecipientPdfs.ShowHelp"), Boolean))
        Me.ctlGroupRecipientPdfs.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupRecipientPdfs, resources.GetString("ctlGroupRecipientPdfs.ToolTip"))
        '
        'RecipientPdfPasswordAction
        '
        resources.ApplyResources(Me.RecipientPdfPasswordAction, "RecipientPdfPasswordAction")
        Me.RecipientPdfPasswordAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider1.SetHelpKeyword(Me.RecipientPdfPasswordAction, resources.GetString("RecipientPdfPasswordAction.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.RecipientPdfPasswordAction, CType(resources.GetObject("RecipientPdfPasswordAction.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.RecipientPdfPasswordAction, resources.GetString("RecipientPdfPasswordAction.HelpString"))
        Me.RecipientPdfPasswordAction.Items.AddRange(New Object() {resources.GetString("RecipientPdfPasswordAction.Items"), resources.GetString("RecipientPdfPasswordAction.Items1")})
        Me.RecipientPdfPasswordAction.Name = "RecipientPdfPasswordAction"
        Me.HelpProvider1.SetShowHelp(Me.RecipientPdfPasswordAction, CType(resources.GetObject("RecipientPdfPasswordAction.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.RecipientPdfPasswordAction, resources.GetString("RecipientPdfPasswordAction.ToolTip"))
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.HelpProvider1.SetHelpKeyword(Me.Label14, resources.GetString("Label14.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label14, CType(resources.GetObject("Label14.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label14, resources.GetString("Label14.HelpString"))
        Me.Label14.Name = "Label14"
        Me.HelpProvider1.SetShowHelp(Me.Label14, CType(resources.GetObject("Label14.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label14, resources.GetString("Label14.ToolTip"))
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.HelpProvider1.SetHelpKeyword(Me.Label13, resources.GetString("Label13.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label13, CType(resources.GetObject("Label13.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label13, resources.GetString("Label13.HelpString"))
        Me.Label13.Name = "Label13"
        Me.HelpProvider1.SetShowHelp(Me.Label13, CType(resources.GetObject("Label13.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label13, resources.GetString("Label13.ToolTip"))
        '
        'RecipientPdfPasswordField
        '
        resources.ApplyResources(Me.RecipientPdfPasswordField, "RecipientPdfPasswordField")
        Me.RecipientPdfPasswordField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider1.SetHelpKeyword(Me.RecipientPdfPasswordField, resources.GetString("RecipientPdfPasswordField.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.RecipientPdfPasswordField, CType(resources.GetObject("RecipientPdfPasswordField.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.RecipientPdfPasswordField, resources.GetString("RecipientPdfPasswordField.HelpString"))
        Me.RecipientPdfPasswordField.Name = "RecipientPdfPasswordField"
        Me.HelpProvider1.SetShowHelp(Me.RecipientPdfPasswordField, CType(resources.GetObject("RecipientPdfPasswordField.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.RecipientPdfPasswordField, resources.GetString("RecipientPdfPasswordField.ToolTip"))
        '
        'RecipientPdfAction
        '
        resources.ApplyResources(Me.RecipientPdfAction, "RecipientPdfAction")
        Me.RecipientPdfAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider1.SetHelpKeyword(Me.RecipientPdfAction, resources.GetString("RecipientPdfAction.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.RecipientPdfAction, CType(resources.GetObject("RecipientPdfAction.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.RecipientPdfAction, resources.GetString("RecipientPdfAction.HelpString"))
        Me.RecipientPdfAction.Items.AddRange(New Object() {resources.GetString("RecipientPdfAction.Items"), resources.GetString("RecipientPdfAction.Items1")})
        Me.RecipientPdfAction.Name = "RecipientPdfAction"
        Me.HelpProvider1.SetShowHelp(Me.RecipientPdfAction, CType(resources.GetObject("RecipientPdfAction.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.RecipientPdfAction, resources.GetString("RecipientPdfAction.ToolTip"))
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.HelpProvider1.SetHelpKeyword(Me.Label10, resources.GetString("Label10.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label10, CType(resources.GetObject("Label10.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label10, resources.GetString("Label10.HelpString"))
        Me.Label10.Name = "Label10"
        Me.HelpProvider1.SetShowHelp(Me.Label10, CType(resources.GetObject("Label10.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label10, resources.GetString("Label10.ToolTip"))
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.HelpProvider1.SetHelpKeyword(Me.Label9, resources.GetString("Label9.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label9, CType(resources.GetObject("Label9.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label9, resources.GetString("Label9.HelpString"))
        Me.Label9.Name = "Label9"
        Me.HelpProvider1.SetShowHelp(Me.Label9, CType(resources.GetObject("Label9.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip"))
        '
        'RecipientPdfFilenameField
        '
        resources.ApplyResources(Me.RecipientPdfFilenameField, "RecipientPdfFilenameField")
        Me.RecipientPdfFilenameField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider1.SetHelpKeyword(Me.RecipientPdfFilenameField, resources.GetString("RecipientPdfFilenameField.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.RecipientPdfFilenameField, CType(resources.GetObject("RecipientPdfFilenameField.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.RecipientPdfFilenameField, resources.GetString("RecipientPdfFilenameField.HelpString"))
        Me.RecipientPdfFilenameField.Name = "RecipientPdfFilenameField"
        Me.HelpProvider1.SetShowHelp(Me.RecipientPdfFilenameField, CType(resources.GetObject("RecipientPdfFilenameField.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.RecipientPdfFilenameField, resources.GetString("RecipientPdfFilenameField.ToolTip"))
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.HelpProvider1.SetHelpKeyword(Me.Label12, resources.GetString("Label12.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label12, CType(resources.GetObject("Label12.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label12, resources.GetString("Label12.HelpString"))
        Me.Label12.Name = "Label12"
        Me.HelpProvider1.SetShowHelp(Me.Label12, CType(resources.GetObject("Label12.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label12, resources.GetString("Label12.ToolTip"))
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.HelpProvider1.SetHelpKeyword(Me.Label11, resources.GetString("Label11.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label11, CType(resources.GetObject("Label11.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label11, resources.GetString("Label11.HelpString"))
        Me.Label11.Name = "Label11"
        Me.HelpProvider1.SetShowHelp(Me.Label11, CType(resources.GetObject("Label11.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip"))
        '
        'RecipientPdfSuffix
        '
        resources.ApplyResources(Me.RecipientPdfSuffix, "RecipientPdfSuffix")
        Me.HelpProvider1.SetHelpKeyword(Me.RecipientPdfSuffix, resources.GetString("RecipientPdfSuffix.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.RecipientPdfSuffix, CType(resources.GetObject("RecipientPdfSuffix.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.RecipientPdfSuffix, resources.GetString("RecipientPdfSuffix.HelpString"))
        Me.RecipientPdfSuffix.Name = "RecipientPdfSuffix"
        Me.HelpProvider1.SetShowHelp(Me.RecipientPdfSuffix, CType(resources.GetObject("RecipientPdfSuffix.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.RecipientPdfSuffix, resources.GetString("RecipientPdfSuffix.ToolTip"))
        '
        'RecipientPdfPrefix
        '
        resources.ApplyResources(Me.RecipientPdfPrefix, "RecipientPdfPrefix")
        Me.HelpProvider1.SetHelpKeyword(Me.RecipientPdfPrefix, resources.GetString("RecipientPdfPrefix.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.RecipientPdfPrefix, CType(resources.GetObject("RecipientPdfPrefix.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.RecipientPdfPrefix, resources.GetString("RecipientPdfPrefix.HelpString"))
        Me.RecipientPdfPrefix.Name = "RecipientPdfPrefix"
        Me.HelpProvider1.SetShowHelp(Me.RecipientPdfPrefix, CType(resources.GetObject("RecipientPdfPrefix.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.RecipientPdfPrefix, resources.GetString("RecipientPdfPrefix.ToolTip"))
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.HelpProvider1.SetHelpKeyword(Me.Label7, resources.GetString("Label7.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label7, CType(resources.GetObject("Label7.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label7, resources.GetString("Label7.HelpString"))
        Me.Label7.Name = "Label7"
        Me.HelpProvider1.SetShowHelp(Me.Label7, CType(resources.GetObject("Label7.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.HelpProvider1.SetHelpKeyword(Me.Label6, resources.GetString("Label6.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label6, CType(resources.GetObject("Label6.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label6, resources.GetString("Label6.HelpString"))
        Me.Label6.Name = "Label6"
        Me.HelpProvider1.SetShowHelp(Me.Label6, CType(resources.GetObject("Label6.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        '
        'btnRecipientPdfClose
        '
        resources.ApplyResources(Me.btnRecipientPdfClose, "btnRecipientPdfClose")
        Me.HelpProvider1.SetHelpKeyword(Me.btnRecipientPdfClose, resources.GetString("btnRecipientPdfClose.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnRecipientPdfClose, CType(resources.GetObject("btnRecipientPdfClose.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnRecipientPdfClose, resources.GetString("btnRecipientPdfClose.HelpString"))
        Me.btnRecipientPdfClose.Name = "btnRecipientPdfClose"
        Me.HelpProvider1.SetShowHelp(Me.btnRecipientPdfClose, CType(resources.GetObject("btnRecipientPdfClose.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnRecipientPdfClose, resources.GetString("btnRecipientPdfClose.ToolTip"))
        Me.btnRecipientPdfClose.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.HelpProvider1.SetHelpKeyword(Me.Label8, resources.GetString("Label8.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label8, CType(resources.GetObject("Label8.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label8, resources.GetString("Label8.HelpString"))
        Me.Label8.Name = "Label8"
        Me.HelpProvider1.SetShowHelp(Me.Label8, CType(resources.GetObject("Label8.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.btnAdvanced)
        Me.Panel1.Controls.Add(Me.btnAdjustMargins)
        Me.Panel1.Controls.Add(Me.btnPrint)
        Me.Panel1.Controls.Add(Me.btnRefreshData)
        Me.Panel1.Controls.Add(Me.btnGotoOutputFolder)
        Me.Panel1.Controls.Add(Me.btnPreview)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel1, resources.GetString("Panel1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel1, CType(resources.GetObject("Panel1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel1, resources.GetString("Panel1.HelpString"))
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, CType(resources.GetObject("Panel1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'btnAdvanced
        '
        resources.ApplyResources(Me.btnAdvanced, "btnAdvanced")
        Me.HelpProvider1.SetHelpKeyword(Me.btnAdvanced, resources.GetString("btnAdvanced.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnAdvanced, CType(resources.GetObject("btnAdvanced.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnAdvanced, resources.GetString("btnAdvanced.HelpString"))
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.HelpProvider1.SetShowHelp(Me.btnAdvanced, CType(resources.GetObject("btnAdvanced.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnAdvanced, resources.GetString("btnAdvanced.ToolTip"))
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'btnAdjustMargins
        '
        resources.ApplyResources(Me.btnAdjustMargins, "btnAdjustMargins")
        Me.HelpProvider1.SetHelpKeyword(Me.btnAdjustMargins, resources.GetString("btnAdjustMargins.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnAdjustMargins, CType(resources.GetObject("btnAdjustMargins.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnAdjustMargins, resources.GetString("btnAdjustMargins.HelpString"))
        Me.btnAdjustMargins.Name = "btnAdjustMargins"
        Me.HelpProvider1.SetShowHelp(Me.btnAdjustMargins, CType(resources.GetObject("btnAdjustMargins.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnAdjustMargins, resources.GetString("btnAdjustMargins.ToolTip"))
        Me.btnAdjustMargins.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.HelpProvider1.SetHelpKeyword(Me.btnPrint, resources.GetString("btnPrint.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnPrint, CType(resources.GetObject("btnPrint.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnPrint, resources.GetString("btnPrint.HelpString"))
        Me.btnPrint.Name = "btnPrint"
        Me.HelpProvider1.SetShowHelp(Me.btnPrint, CType(resources.GetObject("btnPrint.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnPrint, resources.GetString("btnPrint.ToolTip"))
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnRefreshData
        '
        resources.ApplyResources(Me.btnRefreshData, "btnRefreshData")
        Me.HelpProvider1.SetHelpKeyword(Me.btnRefreshData, resources.GetString("btnRefreshData.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnRefreshData, CType(resources.GetObject("btnRefreshData.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnRefreshData, resources.GetString("btnRefreshData.HelpString"))
        Me.btnRefreshData.Name = "btnRefreshData"
        Me.HelpProvider1.SetShowHelp(Me.btnRefreshData, CType(resources.GetObject("btnRefreshData.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnRefreshData, resources.GetString("btnRefreshData.ToolTip"))
        Me.btnRefreshData.UseVisualStyleBackColor = True
        '
        'btnGotoOutputFolder
        '
        resources.ApplyResources(Me.btnGotoOutputFolder, "btnGotoOutputFolder")
        Me.HelpProvider1.SetHelpKeyword(Me.btnGotoOutputFolder, resources.GetString("btnGotoOutputFolder.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnGotoOutputFolder, CType(resources.GetObject("btnGotoOutputFolder.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnGotoOutputFolder, resources.GetString("btnGotoOutputFolder.HelpString"))
        Me.btnGotoOutputFolder.Name = "btnGotoOutputFolder"
        Me.HelpProvider1.SetShowHelp(Me.btnGotoOutputFolder, CType(resources.GetObject("btnGotoOutputFolder.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnGotoOutputFolder, resources.GetString("btnGotoOutputFolder.ToolTip"))
        Me.btnGotoOutputFolder.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.HelpProvider1.SetHelpKeyword(Me.btnPreview, resources.GetString("btnPreview.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnPreview, CType(resources.GetObject("btnPreview.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnPreview, resources.GetString("btnPreview.HelpString"))
        Me.btnPreview.Name = "btnPreview"
        Me.HelpProvider1.SetShowHelp(Me.btnPreview, CType(resources.GetObject("btnPreview.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnPreview, resources.GetString("btnPreview.ToolTip"))
        Me.btnPreview.UseVisualStyleBackColor = True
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
        Me.ToolTip1.SetToolTip(Me.btnClose, resources.GetString("btnClose.ToolTip"))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CompanySelection1
        '
        resources.ApplyResources(Me.CompanySelection1, "CompanySelection1")
        Me.HelpProvider1.SetHelpKeyword(Me.CompanySelection1, resources.GetString("CompanySelection1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.CompanySelection1, resources.GetString("CompanySelection1.HelpString"))
        Me.CompanySelection1.LockedCompanies = CType(resources.GetObject("CompanySelection1.LockedCompanies"), System.Collections.ArrayList)
        Me.CompanySelection1.MostRecentCompanies = Nothing
        Me.CompanySelection1.Name = "CompanySelection1"
        Me.CompanySelection1.SelectionListChanged = False
        Me.HelpProvider1.SetShowHelp(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.CompanySelection1, resources.GetString("CompanySelection1.ToolTip"))
        '
        'chkPreprintedTest
        '
        resources.ApplyResources(Me.chkPreprintedTest, "chkPreprintedTest")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPreprintedTest, resources.GetString("chkPreprintedTest.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPreprintedTest, CType(resources.GetObject("chkPreprintedTest.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPreprintedTest, resources.GetString("chkPreprintedTest.HelpString"))
        Me.chkPreprintedTest.Name = "chkPreprintedTest"
        Me.HelpProvider1.SetShowHelp(Me.chkPreprintedTest, CType(resources.GetObject("chkPreprintedTest.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPreprintedTest, resources.GetString("chkPreprintedTest.ToolTip"))
        Me.chkPreprintedTest.UseVisualStyleBackColor = True
        '
        'PrintFormsDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.ButtonsPanel)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "PrintFormsDialog"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ctlGroupBoxCopies.ResumeLayout(False)
        Me.ctlGroupBoxCopies.PerformLayout()
        Me.ctlGroupBoxOptions.ResumeLayout(False)
        Me.ctlGroupBoxOptions.PerformLayout()
        Me.ctlGroupBoxSlips.ResumeLayout(False)
        Me.ctlGroupBoxSlips.PerformLayout()
        Me.AdjustMarginsBox.ResumeLayout(False)
        Me.AdjustMarginsBox.PerformLayout()
        Me.ButtonsPanel.ResumeLayout(False)
        Me.ButtonsPanel.PerformLayout()
        Me.ctlGroupPDFOptions.ResumeLayout(False)
        Me.ctlGroupPDFOptions.PerformLayout()
        Me.ctlGroupRecipientPdfs.ResumeLayout(False)
        Me.ctlGroupRecipientPdfs.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
