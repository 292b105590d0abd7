<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DockPanel = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileMenuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileMenuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileMenuConfigureDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileMenuConvertLastYearsData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileMenuPrintThisForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileMenuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuOverrideCalculatedField = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuListValidOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuRevert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditMenuCopyEmployeeInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuPasteEmployeeInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuInsertCompanyAddress = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditMenuFirstSlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuPreviousSlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuNextSlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuLastSlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditMenuAddSlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuDeleteSlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuSelectSlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenuStartPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenuCompanyList = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanyMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanyMenuNewCompany = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanyMenuEditCompany = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanyMenuSelectCompany = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElectronicFilingMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuPrintForms = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuT5013Package = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportsMenuEditList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuCompanyFilingStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuCompanyStatistics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuCompanySummary = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuGroupException = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuCompanyGroupList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuEventViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuR1Errors = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenuXmlHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenuCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupMenuUserSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuFindDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuConvertLastYearsData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolsMenuImportFromExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuImportFromCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuImportTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuImportXmlCRA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuImportXmlMRQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolsMenuAdjustments = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuGlobalChangeAdjustmentOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuGlobalChangeOther = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuSetStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuFilingStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuEditListFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuTechnicalSupportOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuDiagnostics = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuVideos = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuSendErrorLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuJim1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuJim2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuJim3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuJim4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuMelsatix1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuMelsatix2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuMelsatix3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuMelsatix4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuStephen1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuStephen2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuStephen3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuStephen4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuTestGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuMelsatixForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuFloater = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuProgrammersMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuHattie1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuHattie2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuHattie3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeveloperMenuHattie4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbMoveFirstSlip = New System.Windows.Forms.ToolStripButton()
        Me.tbMovePreviousSlip = New System.Windows.Forms.ToolStripButton()
        Me.tbPositionIndicator = New System.Windows.Forms.ToolStripLabel()
        Me.tbMoveNextSlip = New System.Windows.Forms.ToolStripButton()
        Me.tbMoveLastSlip = New System.Windows.Forms.ToolStripButton()
        Me.tbNewSlip = New System.Windows.Forms.ToolStripButton()
        Me.tbDeleteSlip = New System.Windows.Forms.ToolStripButton()
        Me.tbFindSlip = New System.Windows.Forms.ToolStripButton()
        Me.tbRevert = New System.Windows.Forms.ToolStripButton()
        Me.tbPrintThisForm = New System.Windows.Forms.ToolStripButton()
        Me.tbSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbSlipSortOrder = New System.Windows.Forms.ToolStripComboBox()
        Me.tbSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompanyList = New System.Windows.Forms.ToolStripComboBox()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Text = "&File"
        Me.FileMenuNew.Name = "FileMenuNew"
        Me.FileMenuNew.Text = "&New data file..."
        Me.FileMenuNew.ShortcutKeys = CType(Keys.Control Or Keys.N, System.Windows.Forms.Keys)
        Me.FileMenuOpen.Name = "FileMenuOpen"
        Me.FileMenuOpen.Text = "&Open data file..."
        Me.FileMenuOpen.ShortcutKeys = CType(Keys.Control Or Keys.O, System.Windows.Forms.Keys)
        Me.FileMenuConfigureDatabase.Name = "FileMenuConfigureDatabase"
        Me.FileMenuConfigureDatabase.Text = "&Configure database..."
        Me.FileMenuConvertLastYearsData.Name = "FileMenuConvertLastYearsData"
        Me.FileMenuConvertLastYearsData.Text = "Con&vert last year's data..."
        Me.FileMenuPrintThisForm.Name = "FileMenuPrintThisForm"
        Me.FileMenuPrintThisForm.Text = "&Print this form"
        Me.FileMenuPrintThisForm.ShortcutKeys = CType(Keys.Control Or Keys.P, System.Windows.Forms.Keys)
        Me.FileMenuPrintThisForm.Enabled = False
        Me.FileMenuExit.Name = "FileMenuExit"
        Me.FileMenuExit.Text = "E&xit"
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuNew, Me.FileMenuOpen, Me.ToolStripSeparator1, Me.FileMenuConfigureDatabase, Me.FileMenuConvertLastYearsData, Me.ToolStripSeparator2, Me.FileMenuPrintThisForm, Me.ToolStripSeparator3, Me.FileMenuExit})
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.Text = "&Edit"
        Me.EditMenuOverrideCalculatedField.Name = "EditMenuOverrideCalculatedField"
        Me.EditMenuOverrideCalculatedField.Text = "&Override calculated field"
        Me.EditMenuOverrideCalculatedField.ShortcutKeyDisplayString = "F4"
        Me.EditMenuOverrideCalculatedField.Enabled = False
        Me.EditMenuListValidOptions.Name = "EditMenuListValidOptions"
        Me.EditMenuListValidOptions.Text = "&List valid options"
        Me.EditMenuListValidOptions.ShortcutKeyDisplayString = "F2"
        Me.EditMenuListValidOptions.Enabled = False
        Me.EditMenuRevert.Name = "EditMenuRevert"
        Me.EditMenuRevert.Text = "&Revert"
        Me.EditMenuRevert.Enabled = False
        Me.EditMenuCopyEmployeeInformation.Name = "EditMenuCopyEmployeeInformation"
        Me.EditMenuCopyEmployeeInformation.Text = "&Copy employee information"
        Me.EditMenuCopyEmployeeInformation.ShortcutKeyDisplayString = "F7"
        Me.EditMenuCopyEmployeeInformation.Enabled = False
        Me.EditMenuPasteEmployeeInformation.Name = "EditMenuPasteEmployeeInformation"
        Me.EditMenuPasteEmployeeInformation.Text = "&Paste employee information"
        Me.EditMenuPasteEmployeeInformation.ShortcutKeyDisplayString = "Shift+F7"
        Me.EditMenuPasteEmployeeInformation.Enabled = False
        Me.EditMenuInsertCompanyAddress.Name = "EditMenuInsertCompanyAddress"
        Me.EditMenuInsertCompanyAddress.Text = "&Insert company address"
        Me.EditMenuInsertCompanyAddress.ShortcutKeyDisplayString = "Shift+F6"
        Me.EditMenuInsertCompanyAddress.Enabled = False
        Me.EditMenuFirstSlip.Name = "EditMenuFirstSlip"
        Me.EditMenuFirstSlip.Text = "&First slip"
        Me.EditMenuFirstSlip.Enabled = False
        Me.EditMenuPreviousSlip.Name = "EditMenuPreviousSlip"
        Me.EditMenuPreviousSlip.Text = "Pre&vious slip"
        Me.EditMenuPreviousSlip.Enabled = False
        Me.EditMenuNextSlip.Name = "EditMenuNextSlip"
        Me.EditMenuNextSlip.Text = "&Next slip"
        Me.EditMenuNextSlip.Enabled = False
        Me.EditMenuLastSlip.Name = "EditMenuLastSlip"
        Me.EditMenuLastSlip.Text = "&Last slip"
        Me.EditMenuLastSlip.Enabled = False
        Me.EditMenuAddSlip.Name = "EditMenuAddSlip"
        Me.EditMenuAddSlip.Text = "&Add slip"
        Me.EditMenuAddSlip.Enabled = False
        Me.EditMenuDeleteSlip.Name = "EditMenuDeleteSlip"
        Me.EditMenuDeleteSlip.Text = "&Delete slip"
        Me.EditMenuDeleteSlip.Enabled = False
        Me.EditMenuSelectSlip.Name = "EditMenuSelectSlip"
        Me.EditMenuSelectSlip.Text = "&Select slip..."
        Me.EditMenuSelectSlip.Enabled = False
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenuOverrideCalculatedField, Me.EditMenuListValidOptions, Me.EditMenuRevert, Me.ToolStripSeparator4, Me.EditMenuCopyEmployeeInformation, Me.EditMenuPasteEmployeeInformation, Me.EditMenuInsertCompanyAddress, Me.ToolStripSeparator5, Me.EditMenuFirstSlip, Me.EditMenuPreviousSlip, Me.EditMenuNextSlip, Me.EditMenuLastSlip, Me.ToolStripSeparator6, Me.EditMenuAddSlip, Me.EditMenuDeleteSlip, Me.EditMenuSelectSlip})
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Text = "&View"
        Me.ViewMenuStartPage.Name = "ViewMenuStartPage"
        Me.ViewMenuStartPage.Text = "&Start page"
        Me.ViewMenuCompanyList.Name = "ViewMenuCompanyList"
        Me.ViewMenuCompanyList.Text = "&Company list"
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewMenuStartPage, Me.ViewMenuCompanyList})
        Me.CompanyMenu.Name = "CompanyMenu"
        Me.CompanyMenu.Text = "&Company"
        Me.CompanyMenuNewCompany.Name = "CompanyMenuNewCompany"
        Me.CompanyMenuNewCompany.Text = "&New company..."
        Me.CompanyMenuEditCompany.Name = "CompanyMenuEditCompany"
        Me.CompanyMenuEditCompany.Text = "&Edit Company Information"
        Me.CompanyMenuSelectCompany.Name = "CompanyMenuSelectCompany"
        Me.CompanyMenuSelectCompany.Text = "&Select company..."
        Me.CompanyMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CompanyMenuNewCompany, Me.CompanyMenuEditCompany, Me.CompanyMenuSelectCompany})
        Me.FormsMenu.Name = "FormsMenu"
        Me.FormsMenu.Text = "F&orms"
        Me.ReportsMenu.Name = "ReportsMenu"
        Me.ReportsMenu.Text = "&Reports"
        Me.ElectronicFilingMenu.Name = "ElectronicFilingMenu"
        Me.ElectronicFilingMenu.Text = "E&lectronic Filing"
        Me.ReportsMenuPrintForms.Name = "ReportsMenuPrintForms"
        Me.ReportsMenuPrintForms.Text = "&Print forms"
        Me.ReportsMenuT5013Package.Name = "ReportsMenuT5013Package"
        Me.ReportsMenuT5013Package.Text = "T5013 return &package..."
        Me.ReportsMenuEditList.Name = "ReportsMenuEditList"
        Me.ReportsMenuEditList.Text = "E&dit list"
        Me.ReportsMenuCompanyFilingStatus.Name = "ReportsMenuCompanyFilingStatus"
        Me.ReportsMenuCompanyFilingStatus.Text = "Company &filing status"
        Me.ReportsMenuCompanyStatistics.Name = "ReportsMenuCompanyStatistics"
        Me.ReportsMenuCompanyStatistics.Text = "Company &statistics"
        Me.ReportsMenuCompanySummary.Name = "ReportsMenuCompanySummary"
        Me.ReportsMenuCompanySummary.Text = "Company s&ummary"
        Me.ReportsMenuGroupException.Name = "ReportsMenuGroupException"
        Me.ReportsMenuGroupException.Text = "&Group exceptions"
        Me.ReportsMenuCompanyGroupList.Name = "ReportsMenuCompanyGroupList"
        Me.ReportsMenuCompanyGroupList.Text = "Company group &list"
        Me.ReportsMenuEventViewer.Name = "ReportsMenuEventViewer"
        Me.ReportsMenuEventViewer.Text = "&Event viewer"
        Me.ReportsMenuR1Errors.Name = "ReportsMenuR1Errors"
        Me.ReportsMenuR1Errors.Text = "&RL-1 errors"
        Me.ReportsMenuXmlHistory.Name = "ReportsMenuXmlHistory"
        Me.ReportsMenuXmlHistory.Text = "&XML history"
        Me.ReportsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportsMenuPrintForms, Me.ReportsMenuT5013Package, Me.ToolStripSeparator7, Me.ReportsMenuEditList, Me.ReportsMenuCompanyFilingStatus, Me.ReportsMenuCompanyStatistics, Me.ReportsMenuCompanySummary, Me.ReportsMenuGroupException, Me.ReportsMenuCompanyGroupList, Me.ReportsMenuEventViewer, Me.ReportsMenuR1Errors, Me.ReportsMenuXmlHistory})
        Me.WindowsMenu.Name = "WindowsMenu"
        Me.WindowsMenu.Text = "&Windows"
        Me.WindowsMenuCloseAll.Name = "WindowsMenuCloseAll"
        Me.WindowsMenuCloseAll.Text = "&Close all"
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WindowsMenuCloseAll})
        Me.SetupMenu.Name = "SetupMenu"
        Me.SetupMenu.Text = "&Setup"
        Me.SetupMenuUserSettings.Name = "SetupMenuUserSettings"
        Me.SetupMenuUserSettings.Text = "&User settings..."
        Me.SetupMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupMenuUserSettings})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Text = "&Tools"
        Me.ToolsMenuFindDatabase.Name = "ToolsMenuFindDatabase"
        Me.ToolsMenuFindDatabase.Text = "&Find database..."
        Me.ToolsMenuConvertLastYearsData.Name = "ToolsMenuConvertLastYearsData"
        Me.ToolsMenuConvertLastYearsData.Text = "&Convert last year's data (several files)..."
        Me.ToolsMenuImportFromExcel.Name = "ToolsMenuImportFromExcel"
        Me.ToolsMenuImportFromExcel.Text = "Import from &Excel..."
        Me.ToolsMenuImportFromCSV.Name = "ToolsMenuImportFromCSV"
        Me.ToolsMenuImportFromCSV.Text = "Import from CS&V..."
        Me.ToolsMenuImportTemplate.Name = "ToolsMenuImportTemplate"
        Me.ToolsMenuImportTemplate.Text = "Import &template"
        Me.ToolsMenuImportXmlCRA.Name = "ToolsMenuImportXmlCRA"
        Me.ToolsMenuImportXmlCRA.Text = "Import XML (&CRA)..."
        Me.ToolsMenuImportXmlMRQ.Name = "ToolsMenuImportXmlMRQ"
        Me.ToolsMenuImportXmlMRQ.Text = "Import XML (&MRQ)..."
        Me.ToolsMenuAdjustments.Name = "ToolsMenuAdjustments"
        Me.ToolsMenuAdjustments.Text = "T4 &adjustments..."
        Me.ToolsMenuGlobalChangeAdjustmentOptions.Name = "ToolsMenuGlobalChangeAdjustmentOptions"
        Me.ToolsMenuGlobalChangeAdjustmentOptions.Text = "&Global change: adjustment options..."
        Me.ToolsMenuGlobalChangeOther.Name = "ToolsMenuGlobalChangeOther"
        Me.ToolsMenuGlobalChangeOther.Text = "Global change: &other..."
        Me.ToolsMenuSetStatus.Name = "ToolsMenuSetStatus"
        Me.ToolsMenuSetStatus.Text = "Set &status..."
        Me.ToolsMenuFilingStatus.Name = "ToolsMenuFilingStatus"
        Me.ToolsMenuFilingStatus.Text = "&Filing status..."
        Me.ToolsMenuEditListFilter.Name = "ToolsMenuEditListFilter"
        Me.ToolsMenuEditListFilter.Text = "Edit list fi&lter"
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsMenuFindDatabase, Me.ToolsMenuConvertLastYearsData, Me.ToolStripSeparator8, Me.ToolsMenuImportFromExcel, Me.ToolsMenuImportFromCSV, Me.ToolsMenuImportTemplate, Me.ToolsMenuImportXmlCRA, Me.ToolsMenuImportXmlMRQ, Me.ToolStripSeparator9, Me.ToolsMenuAdjustments, Me.ToolsMenuGlobalChangeAdjustmentOptions, Me.ToolsMenuGlobalChangeOther, Me.ToolsMenuSetStatus, Me.ToolsMenuFilingStatus, Me.ToolsMenuEditListFilter})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Text = "&Help"
        Me.HelpMenuUserGuide.Name = "HelpMenuUserGuide"
        Me.HelpMenuUserGuide.Text = "&User guide"
        Me.HelpMenuUserGuide.ShortcutKeys = CType(Keys.F1, System.Windows.Forms.Keys)
        Me.HelpMenuTechnicalSupportOptions.Name = "HelpMenuTechnicalSupportOptions"
        Me.HelpMenuTechnicalSupportOptions.Text = "&Technical support"
        Me.HelpMenuDiagnostics.Name = "HelpMenuDiagnostics"
        Me.HelpMenuDiagnostics.Text = "&Diagnostics"
        Me.HelpMenuVideos.Name = "HelpMenuVideos"
        Me.HelpMenuVideos.Text = "&Videos"
        Me.HelpMenuSendErrorLog.Name = "HelpMenuSendErrorLog"
        Me.HelpMenuSendErrorLog.Text = "&Send error log"
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpMenuUserGuide, Me.HelpMenuTechnicalSupportOptions, Me.HelpMenuDiagnostics, Me.HelpMenuVideos, Me.HelpMenuSendErrorLog})
        Me.DeveloperMenu.Name = "DeveloperMenu"
        Me.DeveloperMenu.Text = "&Developer"
        Me.DeveloperMenuJim1.Name = "DeveloperMenuJim1"
        Me.DeveloperMenuJim1.Text = "Jim 1"
        Me.DeveloperMenuJim2.Name = "DeveloperMenuJim2"
        Me.DeveloperMenuJim2.Text = "Jim 2"
        Me.DeveloperMenuJim3.Name = "DeveloperMenuJim3"
        Me.DeveloperMenuJim3.Text = "Jim 3"
        Me.DeveloperMenuJim4.Name = "DeveloperMenuJim4"
        Me.DeveloperMenuJim4.Text = "Jim 4"
        Me.DeveloperMenuMelsatix1.Name = "DeveloperMenuMelsatix1"
        Me.DeveloperMenuMelsatix1.Text = "Melsatix 1"
        Me.DeveloperMenuMelsatix2.Name = "DeveloperMenuMelsatix2"
        Me.DeveloperMenuMelsatix2.Text = "Melsatix 2"
        Me.DeveloperMenuMelsatix3.Name = "DeveloperMenuMelsatix3"
        Me.DeveloperMenuMelsatix3.Text = "Melsatix 3"
        Me.DeveloperMenuMelsatix4.Name = "DeveloperMenuMelsatix4"
        Me.DeveloperMenuMelsatix4.Text = "Melsatix 4"
        Me.DeveloperMenuStephen1.Name = "DeveloperMenuStephen1"
        Me.DeveloperMenuStephen1.Text = "stephen 1"
        Me.DeveloperMenuStephen2.Name = "DeveloperMenuStephen2"
        Me.DeveloperMenuStephen2.Text = "stephen 2"
        Me.DeveloperMenuStephen3.Name = "DeveloperMenuStephen3"
        Me.DeveloperMenuStephen3.Text = "stephen 3"
        Me.DeveloperMenuStephen4.Name = "DeveloperMenuStephen4"
        Me.DeveloperMenuStephen4.Text = "stephen 4"
        Me.DeveloperMenuTestGrid.Name = "DeveloperMenuTestGrid"
        Me.DeveloperMenuTestGrid.Text = "Test grid"
        Me.DeveloperMenuMelsatixForm.Name = "DeveloperMenuMelsatixForm"
        Me.DeveloperMenuMelsatixForm.Text = "Melsatix form"
        Me.DeveloperMenuFloater.Name = "DeveloperMenuFloater"
        Me.DeveloperMenuFloater.Text = "Floater"
        Me.DeveloperMenuProgrammersMode.Name = "DeveloperMenuProgrammersMode"
        Me.DeveloperMenuProgrammersMode.Text = "Programmer's mode"
        Me.DeveloperMenuProgrammersMode.CheckOnClick = True
        Me.DeveloperMenuHattie1.Name = "DeveloperMenuHattie1"
        Me.DeveloperMenuHattie1.Text = "Hattie 1"
        Me.DeveloperMenuHattie2.Name = "DeveloperMenuHattie2"
        Me.DeveloperMenuHattie2.Text = "Hattie 2"
        Me.DeveloperMenuHattie3.Name = "DeveloperMenuHattie3"
        Me.DeveloperMenuHattie3.Text = "Hattie 3"
        Me.DeveloperMenuHattie4.Name = "DeveloperMenuHattie4"
        Me.DeveloperMenuHattie4.Text = "Hattie 4"
        Me.DeveloperMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeveloperMenuJim1, Me.DeveloperMenuJim2, Me.DeveloperMenuJim3, Me.DeveloperMenuJim4, Me.DeveloperMenuMelsatix1, Me.DeveloperMenuMelsatix2, Me.DeveloperMenuMelsatix3, Me.DeveloperMenuMelsatix4, Me.DeveloperMenuStephen1, Me.DeveloperMenuStephen2, Me.DeveloperMenuStephen3, Me.DeveloperMenuStephen4, Me.DeveloperMenuTestGrid, Me.DeveloperMenuMelsatixForm, Me.DeveloperMenuFloater, Me.DeveloperMenuHattie1, Me.DeveloperMenuHattie2, Me.DeveloperMenuHattie3, Me.DeveloperMenuHattie4, Me.DeveloperMenuProgrammersMode})
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.CompanyMenu, Me.FormsMenu, Me.ReportsMenu, Me.ElectronicFilingMenu, Me.WindowsMenu, Me.SetupMenu, Me.ToolsMenu, Me.HelpMenu, Me.DeveloperMenu})
        Me.MenuStrip1.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.tbMoveFirstSlip.Name = "tbMoveFirstSlip"
        Me.tbMoveFirstSlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMoveFirstSlip.ToolTipText = "First slip"
        Me.tbMoveFirstSlip.Enabled = False
        Me.tbMovePreviousSlip.Name = "tbMovePreviousSlip"
        Me.tbMovePreviousSlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMovePreviousSlip.ToolTipText = "Previous slip"
        Me.tbMovePreviousSlip.Enabled = False
        Me.tbPositionIndicator.Name = "tbPositionIndicator"
        Me.tbMoveNextSlip.Name = "tbMoveNextSlip"
        Me.tbMoveNextSlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMoveNextSlip.ToolTipText = "Next slip"
        Me.tbMoveNextSlip.Enabled = False
        Me.tbMoveLastSlip.Name = "tbMoveLastSlip"
        Me.tbMoveLastSlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMoveLastSlip.ToolTipText = "Last slip"
        Me.tbMoveLastSlip.Enabled = False
        Me.tbNewSlip.Name = "tbNewSlip"
        Me.tbNewSlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbNewSlip.ToolTipText = "New slip"
        Me.tbNewSlip.Enabled = False
        Me.tbDeleteSlip.Name = "tbDeleteSlip"
        Me.tbDeleteSlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDeleteSlip.ToolTipText = "Delete slip"
        Me.tbDeleteSlip.Enabled = False
        Me.tbFindSlip.Name = "tbFindSlip"
        Me.tbFindSlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFindSlip.ToolTipText = "Find slip"
        Me.tbFindSlip.Enabled = False
        Me.tbRevert.Name = "tbRevert"
        Me.tbRevert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbRevert.ToolTipText = "Revert"
        Me.tbRevert.Enabled = False
        Me.tbPrintThisForm.Name = "tbPrintThisForm"
        Me.tbPrintThisForm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPrintThisForm.ToolTipText = "Print this form"
        Me.tbPrintThisForm.Enabled = False
        Me.tbSep1.Name = "tbSep1"
        Me.tbSlipSortOrder.Name = "tbSlipSortOrder"
        Me.tbSlipSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tbSlipSortOrder.ToolTipText = "Sort order"
        Me.tbSlipSortOrder.Size = New System.Drawing.Size(180, 23)
        Me.tbSep2.Name = "tbSep2"
        Me.CompanyList.Name = "CompanyList"
        Me.CompanyList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CompanyList.ToolTipText = "Company"
        Me.CompanyList.Size = New System.Drawing.Size(260, 23)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbMoveFirstSlip, Me.tbMovePreviousSlip, Me.tbPositionIndicator, Me.tbMoveNextSlip, Me.tbMoveLastSlip, Me.tbNewSlip, Me.tbDeleteSlip, Me.tbFindSlip, Me.tbRevert, Me.tbPrintThisForm, Me.tbSep1, Me.tbSlipSortOrder, Me.tbSep2, Me.CompanyList})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Spring = True
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DockPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockPanel.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.SystemMdi
        Me.DockPanel.Name = "DockPanel"
        Me.DockPanel.Theme = New MdiDockTheme()
        '
        'MDIParent
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.DockPanel)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDIParent"
        Me.Text = "GarneDex eForms"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileMenuConfigureDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuConvertLastYearsData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileMenuPrintThisForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileMenuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuOverrideCalculatedField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuListValidOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuRevert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditMenuCopyEmployeeInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuPasteEmployeeInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuInsertCompanyAddress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditMenuFirstSlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuPreviousSlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuNextSlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuLastSlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditMenuAddSlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuDeleteSlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuSelectSlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenuStartPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenuCompanyList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyMenuNewCompany As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyMenuEditCompany As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyMenuSelectCompany As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElectronicFilingMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuPrintForms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuT5013Package As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReportsMenuEditList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuCompanyFilingStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuCompanyStatistics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuCompanySummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuGroupException As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuCompanyGroupList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuEventViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuR1Errors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenuXmlHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenuCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupMenuUserSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuFindDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuConvertLastYearsData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolsMenuImportFromExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuImportFromCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuImportTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuImportXmlCRA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuImportXmlMRQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolsMenuAdjustments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuGlobalChangeAdjustmentOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuGlobalChangeOther As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuSetStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuFilingStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuEditListFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuUserGuide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuTechnicalSupportOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuDiagnostics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuVideos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuSendErrorLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuJim1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuJim2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuJim3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuJim4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuMelsatix1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuMelsatix2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuMelsatix3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuMelsatix4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuStephen1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuStephen2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuStephen3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuStephen4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuTestGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuMelsatixForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuFloater As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuProgrammersMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuHattie1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuHattie2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuHattie3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperMenuHattie4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbMoveFirstSlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbMovePreviousSlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbPositionIndicator As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tbMoveNextSlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbMoveLastSlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbNewSlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbDeleteSlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFindSlip As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbRevert As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbPrintThisForm As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbSlipSortOrder As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tbSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CompanyList As System.Windows.Forms.ToolStripComboBox
End Class
