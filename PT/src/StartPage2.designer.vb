Partial Class StartPage2
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartPage2))
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.cmdNoFocus = New System.Windows.Forms.Button()
        Me.LinkLabelXMLImportCRA = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelXMLImportMRQ = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelXMLDescription = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanelGettingStarted = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableLayoutPanelGettingStarted = New System.Windows.Forms.TableLayoutPanel()
        Me.lblGettingStarted = New System.Windows.Forms.Label()
        Me.PicBoxVideoGettingStarted = New System.Windows.Forms.PictureBox()
        Me.LinkLabelNewDatabase = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelConfigureDb2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelUserSettings = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelAddCompany = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelEnterData = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelFileReturn = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanelProgramUpdates = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelCheck = New System.Windows.Forms.Label()
        Me.lblProgramUpdateText = New System.Windows.Forms.Label()
        Me.LinkLabelProgramUpdateCheckNow = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelToggleAutoChecking = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelProgramUpdateViewNotes = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelProgramUpdateGotoDownloads = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanelCurrentDatabase = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanelRecentDatabases = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblRecentDb = New System.Windows.Forms.Label()
        Me.LinkLabelDb1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelDb2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelDb3 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelDb4 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelDb5 = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanelDatabaseActivities = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblDbActivities = New System.Windows.Forms.Label()
        Me.LinkLabelCurrentDatabase = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelConfigureDb = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelNewDatabase2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelFindDatabases = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelConvertDatabase = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelConvertMultipleDatabases = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanelRight = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblMyHistory = New System.Windows.Forms.Label()
        Me.LinkLabelLookupHistory = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanelImporting = New System.Windows.Forms.TableLayoutPanel()
        Me.PicBoxVideoImporting = New System.Windows.Forms.PictureBox()
        Me.lblImportingDataFiles = New System.Windows.Forms.Label()
        Me.TableLayoutPanelExcel = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanelImportExcel = New System.Windows.Forms.FlowLayoutPanel()
        Me.LinkLabelExcelImport = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelOpenExcelTemplate = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelExcelDescription = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanelCSV = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanelImportCSV = New System.Windows.Forms.FlowLayoutPanel()
        Me.LinkLabelCSVImport = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelCSVDescription = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanelXML = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanelImportXML = New System.Windows.Forms.FlowLayoutPanel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanelLeft = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanelCenter = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.TableLayoutPanelHowCanWeHelp = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSpacer3 = New System.Windows.Forms.Label()
        Me.lblSpacer2 = New System.Windows.Forms.Label()
        Me.lblSpacer1 = New System.Windows.Forms.Label()
        Me.lblHowCanWeHelp = New System.Windows.Forms.Label()
        Me.LinkLabelUserGuide = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelVideos = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabelDiagnostics = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelTechSupport = New System.Windows.Forms.LinkLabel()
        Me.lblSpacer4 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FlowLayoutPanelGettingStarted.SuspendLayout()
        Me.TableLayoutPanelGettingStarted.SuspendLayout()
        CType(Me.PicBoxVideoGettingStarted, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanelProgramUpdates.SuspendLayout()
        Me.FlowLayoutPanelRecentDatabases.SuspendLayout()
        Me.FlowLayoutPanelDatabaseActivities.SuspendLayout()
        Me.FlowLayoutPanelRight.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanelImporting.SuspendLayout()
        CType(Me.PicBoxVideoImporting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelExcel.SuspendLayout()
        Me.FlowLayoutPanelImportExcel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelCSV.SuspendLayout()
        Me.FlowLayoutPanelImportCSV.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelXML.SuspendLayout()
        Me.FlowLayoutPanelImportXML.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel.SuspendLayout()
        Me.FlowLayoutPanelLeft.SuspendLayout()
        Me.FlowLayoutPanelCenter.SuspendLayout()
        Me.TableLayoutPanelHowCanWeHelp.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'cmdNoFocus
        '
        resources.ApplyResources(Me.cmdNoFocus, "cmdNoFocus")
        Me.cmdNoFocus.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider1.SetHelpKeyword(Me.cmdNoFocus, resources.GetString("cmdNoFocus.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.cmdNoFocus, CType(resources.GetObject("cmdNoFocus.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.cmdNoFocus, resources.GetString("cmdNoFocus.HelpString"))
        Me.cmdNoFocus.Name = "cmdNoFocus"
        Me.HelpProvider1.SetShowHelp(Me.cmdNoFocus, CType(resources.GetObject("cmdNoFocus.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cmdNoFocus, resources.GetString("cmdNoFocus.ToolTip"))
        Me.cmdNoFocus.UseVisualStyleBackColor = False
        '
        'LinkLabelXMLImportCRA
        '
        resources.ApplyResources(Me.LinkLabelXMLImportCRA, "LinkLabelXMLImportCRA")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelXMLImportCRA, resources.GetString("LinkLabelXMLImportCRA.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelXMLImportCRA, CType(resources.GetObject("LinkLabelXMLImportCRA.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelXMLImportCRA, resources.GetString("LinkLabelXMLImportCRA.HelpString"))
        Me.LinkLabelXMLImportCRA.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelXMLImportCRA.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelXMLImportCRA.Name = "LinkLabelXMLImportCRA"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelXMLImportCRA, CType(resources.GetObject("LinkLabelXMLImportCRA.ShowHelp"), Boolean))
        Me.LinkLabelXMLImportCRA.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelXMLImportCRA, resources.GetString("LinkLabelXMLImportCRA.ToolTip"))
        '
        'LinkLabelXMLImportMRQ
        '
        resources.ApplyResources(Me.LinkLabelXMLImportMRQ, "LinkLabelXMLImportMRQ")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelXMLImportMRQ, resources.GetString("LinkLabelXMLImportMRQ.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelXMLImportMRQ, CType(resources.GetObject("LinkLabelXMLImportMRQ.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelXMLImportMRQ, resources.GetString("LinkLabelXMLImportMRQ.HelpString"))
        Me.LinkLabelXMLImportMRQ.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelXMLImportMRQ.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelXMLImportMRQ.Name = "LinkLabelXMLImportMRQ"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelXMLImportMRQ, CType(resources.GetObject("LinkLabelXMLImportMRQ.ShowHelp"), Boolean))
        Me.LinkLabelXMLImportMRQ.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelXMLImportMRQ, resources.GetString("LinkLabelXMLImportMRQ.ToolTip"))
        '
        'LinkLabelXMLDescription
        '
        resources.ApplyResources(Me.LinkLabelXMLDescription, "LinkLabelXMLDescription")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelXMLDescription, resources.GetString("LinkLabelXMLDescription.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelXMLDescription, CType(resources.GetObject("LinkLabelXMLDescription.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelXMLDescription, resources.GetString("LinkLabelXMLDescription.HelpString"))
        Me.LinkLabelXMLDescription.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelXMLDescription.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelXMLDescription.Name = "LinkLabelXMLDescription"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelXMLDescription, CType(resources.GetObject("LinkLabelXMLDescription.ShowHelp"), Boolean))
        Me.LinkLabelXMLDescription.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelXMLDescription, resources.GetString("LinkLabelXMLDescription.ToolTip"))
        '
        'FlowLayoutPanelGettingStarted
        '
        resources.ApplyResources(Me.FlowLayoutPanelGettingStarted, "FlowLayoutPanelGettingStarted")
        Me.FlowLayoutPanelGettingStarted.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelGettingStarted.Controls.Add(Me.TableLayoutPanelGettingStarted)
        Me.FlowLayoutPanelGettingStarted.Controls.Add(Me.LinkLabelNewDatabase)
        Me.FlowLayoutPanelGettingStarted.Controls.Add(Me.LinkLabelConfigureDb2)
        Me.FlowLayoutPanelGettingStarted.Controls.Add(Me.LinkLabelUserSettings)
        Me.FlowLayoutPanelGettingStarted.Controls.Add(Me.LinkLabelAddCompany)
        Me.FlowLayoutPanelGettingStarted.Controls.Add(Me.LinkLabelEnterData)
        Me.FlowLayoutPanelGettingStarted.Controls.Add(Me.LinkLabelFileReturn)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelGettingStarted, resources.GetString("FlowLayoutPanelGettingStarted.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelGettingStarted, CType(resources.GetObject("FlowLayoutPanelGettingStarted.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelGettingStarted, resources.GetString("FlowLayoutPanelGettingStarted.HelpString"))
        Me.FlowLayoutPanelGettingStarted.Name = "FlowLayoutPanelGettingStarted"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelGettingStarted, CType(resources.GetObject("FlowLayoutPanelGettingStarted.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelGettingStarted, resources.GetString("FlowLayoutPanelGettingStarted.ToolTip"))
        '
        'TableLayoutPanelGettingStarted
        '
        resources.ApplyResources(Me.TableLayoutPanelGettingStarted, "TableLayoutPanelGettingStarted")
        Me.TableLayoutPanelGettingStarted.Controls.Add(Me.lblGettingStarted, 1, 0)
        Me.TableLayoutPanelGettingStarted.Controls.Add(Me.PicBoxVideoGettingStarted, 0, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.TableLayoutPanelGettingStarted, resources.GetString("TableLayoutPanelGettingStarted.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TableLayoutPanelGettingStarted, CType(resources.GetObject("TableLayoutPanelGettingStarted.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TableLayoutPanelGettingStarted, resources.GetString("TableLayoutPanelGettingStarted.HelpString"))
        Me.TableLayoutPanelGettingStarted.Name = "TableLayoutPanelGettingStarted"
        Me.HelpProvider1.SetShowHelp(Me.TableLayoutPanelGettingStarted, CType(resources.GetObject("TableLayoutPanelGettingStarted.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanelGettingStarted, resources.GetString("TableLayoutPanelGettingStarted.ToolTip"))
        '
        'lblGettingStarted
        '
        resources.ApplyResources(Me.lblGettingStarted, "lblGettingStarted")
        Me.lblGettingStarted.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.lblGettingStarted, resources.GetString("lblGettingStarted.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblGettingStarted, CType(resources.GetObject("lblGettingStarted.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblGettingStarted, resources.GetString("lblGettingStarted.HelpString"))
        Me.lblGettingStarted.Name = "lblGettingStarted"
        Me.HelpProvider1.SetShowHelp(Me.lblGettingStarted, CType(resources.GetObject("lblGettingStarted.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblGettingStarted, resources.GetString("lblGettingStarted.ToolTip"))
        '
        'PicBoxVideoGettingStarted
        '
        resources.ApplyResources(Me.PicBoxVideoGettingStarted, "PicBoxVideoGettingStarted")
        Me.HelpProvider1.SetHelpKeyword(Me.PicBoxVideoGettingStarted, resources.GetString("PicBoxVideoGettingStarted.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PicBoxVideoGettingStarted, CType(resources.GetObject("PicBoxVideoGettingStarted.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PicBoxVideoGettingStarted, resources.GetString("PicBoxVideoGettingStarted.HelpString"))
        Me.PicBoxVideoGettingStarted.Name = "PicBoxVideoGettingStarted"
        Me.HelpProvider1.SetShowHelp(Me.PicBoxVideoGettingStarted, CType(resources.GetObject("PicBoxVideoGettingStarted.ShowHelp"), Boolean))
        Me.PicBoxVideoGettingStarted.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PicBoxVideoGettingStarted, resources.GetString("PicBoxVideoGettingStarted.ToolTip"))
        '
        'LinkLabelNewDatabase
        '
        resources.ApplyResources(Me.LinkLabelNewDatabase, "LinkLabelNewDatabase")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelNewDatabase, resources.GetString("LinkLabelNewDatabase.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelNewDatabase, CType(resources.GetObject("LinkLabelNewDatabase.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelNewDatabase, resources.GetString("LinkLabelNewDatabase.HelpString"))
        Me.LinkLabelNewDatabase.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelNewDatabase.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelNewDatabase.Name = "LinkLabelNewDatabase"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelNewDatabase, CType(resources.GetObject("LinkLabelNewDatabase.ShowHelp"), Boolean))
        Me.LinkLabelNewDatabase.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelNewDatabase, resources.GetString("LinkLabelNewDatabase.ToolTip"))
        '
        'LinkLabelConfigureDb2
        '
        resources.ApplyResources(Me.LinkLabelConfigureDb2, "LinkLabelConfigureDb2")
        Me.LinkLabelConfigureDb2.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelConfigureDb2, resources.GetString("LinkLabelConfigureDb2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelConfigureDb2, CType(resources.GetObject("LinkLabelConfigureDb2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelConfigureDb2, resources.GetString("LinkLabelConfigureDb2.HelpString"))
        Me.LinkLabelConfigureDb2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelConfigureDb2.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelConfigureDb2.Name = "LinkLabelConfigureDb2"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelConfigureDb2, CType(resources.GetObject("LinkLabelConfigureDb2.ShowHelp"), Boolean))
        Me.LinkLabelConfigureDb2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelConfigureDb2, resources.GetString("LinkLabelConfigureDb2.ToolTip"))
        '
        'LinkLabelUserSettings
        '
        resources.ApplyResources(Me.LinkLabelUserSettings, "LinkLabelUserSettings")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelUserSettings, resources.GetString("LinkLabelUserSettings.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelUserSettings, CType(resources.GetObject("LinkLabelUserSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelUserSettings, resources.GetString("LinkLabelUserSettings.HelpString"))
        Me.LinkLabelUserSettings.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelUserSettings.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelUserSettings.Name = "LinkLabelUserSettings"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelUserSettings, CType(resources.GetObject("LinkLabelUserSettings.ShowHelp"), Boolean))
        Me.LinkLabelUserSettings.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelUserSettings, resources.GetString("LinkLabelUserSettings.ToolTip"))
        '
        'LinkLabelAddCompany
        '
        resources.ApplyResources(Me.LinkLabelAddCompany, "LinkLabelAddCompany")
        Me.LinkLabelAddCompany.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelAddCompany, resources.GetString("LinkLabelAddCompany.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelAddCompany, CType(resources.GetObject("LinkLabelAddCompany.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelAddCompany, resources.GetString("LinkLabelAddCompany.HelpString"))
        Me.LinkLabelAddCompany.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelAddCompany.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelAddCompany.Name = "LinkLabelAddCompany"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelAddCompany, CType(resources.GetObject("LinkLabelAddCompany.ShowHelp"), Boolean))
        Me.LinkLabelAddCompany.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelAddCompany, resources.GetString("LinkLabelAddCompany.ToolTip"))
        '
        'LinkLabelEnterData
        '
        resources.ApplyResources(Me.LinkLabelEnterData, "LinkLabelEnterData")
        Me.LinkLabelEnterData.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelEnterData, resources.GetString("LinkLabelEnterData.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelEnterData, CType(resources.GetObject("LinkLabelEnterData.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelEnterData, resources.GetString("LinkLabelEnterData.HelpString"))
        Me.LinkLabelEnterData.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelEnterData.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelEnterData.Name = "LinkLabelEnterData"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelEnterData, CType(resources.GetObject("LinkLabelEnterData.ShowHelp"), Boolean))
        Me.LinkLabelEnterData.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelEnterData, resources.GetString("LinkLabelEnterData.ToolTip"))
        '
        'LinkLabelFileReturn
        '
        resources.ApplyResources(Me.LinkLabelFileReturn, "LinkLabelFileReturn")
        Me.LinkLabelFileReturn.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelFileReturn, resources.GetString("LinkLabelFileReturn.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelFileReturn, CType(resources.GetObject("LinkLabelFileReturn.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelFileReturn, resources.GetString("LinkLabelFileReturn.HelpString"))
        Me.LinkLabelFileReturn.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelFileReturn.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelFileReturn.Name = "LinkLabelFileReturn"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelFileReturn, CType(resources.GetObject("LinkLabelFileReturn.ShowHelp"), Boolean))
        Me.LinkLabelFileReturn.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelFileReturn, resources.GetString("LinkLabelFileReturn.ToolTip"))
        '
        'FlowLayoutPanelProgramUpdates
        '
        resources.ApplyResources(Me.FlowLayoutPanelProgramUpdates, "FlowLayoutPanelProgramUpdates")
        Me.FlowLayoutPanelProgramUpdates.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelProgramUpdates.Controls.Add(Me.LabelCheck)
        Me.FlowLayoutPanelProgramUpdates.Controls.Add(Me.lblProgramUpdateText)
        Me.FlowLayoutPanelProgramUpdates.Controls.Add(Me.LinkLabelProgramUpdateCheckNow)
        Me.FlowLayoutPanelProgramUpdates.Controls.Add(Me.LinkLabelToggleAutoChecking)
        Me.FlowLayoutPanelProgramUpdates.Controls.Add(Me.LinkLabelProgramUpdateViewNotes)
        Me.FlowLayoutPanelProgramUpdates.Controls.Add(Me.LinkLabelProgramUpdateGotoDownloads)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelProgramUpdates, resources.GetString("FlowLayoutPanelProgramUpdates.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelProgramUpdates, CType(resources.GetObject("FlowLayoutPanelProgramUpdates.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelProgramUpdates, resources.GetString("FlowLayoutPanelProgramUpdates.HelpString"))
        Me.FlowLayoutPanelProgramUpdates.Name = "FlowLayoutPanelProgramUpdates"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelProgramUpdates, CType(resources.GetObject("FlowLayoutPanelProgramUpdates.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelProgramUpdates, resources.GetString("FlowLayoutPanelProgramUpdates.ToolTip"))
        '
        'LabelCheck
        '
        resources.ApplyResources(Me.LabelCheck, "LabelCheck")
        Me.LabelCheck.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.LabelCheck, resources.GetString("LabelCheck.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelCheck, CType(resources.GetObject("LabelCheck.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelCheck, resources.GetString("LabelCheck.HelpString"))
        Me.LabelCheck.Name = "LabelCheck"
        Me.HelpProvider1.SetShowHelp(Me.LabelCheck, CType(resources.GetObject("LabelCheck.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.LabelCheck, resources.GetString("LabelCheck.ToolTip"))
        '
        'lblProgramUpdateText
        '
        resources.ApplyResources(Me.lblProgramUpdateText, "lblProgramUpdateText")
        Me.lblProgramUpdateText.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.lblProgramUpdateText, resources.GetString("lblProgramUpdateText.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblProgramUpdateText, CType(resources.GetObject("lblProgramUpdateText.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblProgramUpdateText, resources.GetString("lblProgramUpdateText.HelpString"))
        Me.lblProgramUpdateText.Name = "lblProgramUpdateText"
        Me.HelpProvider1.SetShowHelp(Me.lblProgramUpdateText, CType(resources.GetObject("lblProgramUpdateText.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblProgramUpdateText, resources.GetString("lblProgramUpdateText.ToolTip"))
        '
        'LinkLabelProgramUpdateCheckNow
        '
        resources.ApplyResources(Me.LinkLabelProgramUpdateCheckNow, "LinkLabelProgramUpdateCheckNow")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelProgramUpdateCheckNow, resources.GetString("LinkLabelProgramUpdateCheckNow.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelProgramUpdateCheckNow, CType(resources.GetObject("LinkLabelProgramUpdateCheckNow.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelProgramUpdateCheckNow, resources.GetString("LinkLabelProgramUpdateCheckNow.HelpString"))
        Me.LinkLabelProgramUpdateCheckNow.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelProgramUpdateCheckNow.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelProgramUpdateCheckNow.Name = "LinkLabelProgramUpdateCheckNow"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelProgramUpdateCheckNow, CType(resources.GetObject("LinkLabelProgramUpdateCheckNow.ShowHelp"), Boolean))
        Me.LinkLabelProgramUpdateCheckNow.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelProgramUpdateCheckNow, resources.GetString("LinkLabelProgramUpdateCheckNow.ToolTip"))
        '
        'LinkLabelToggleAutoChecking
        '
        resources.ApplyResources(Me.LinkLabelToggleAutoChecking, "LinkLabelToggleAutoChecking")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelToggleAutoChecking, resources.GetString("LinkLabelToggleAutoChecking.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelToggleAutoChecking, CType(resources.GetObject("LinkLabelToggleAutoChecking.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelToggleAutoChecking, resources.GetString("LinkLabelToggleAutoChecking.HelpString"))
        Me.LinkLabelToggleAutoChecking.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelToggleAutoChecking.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelToggleAutoChecking.Name = "LinkLabelToggleAutoChecking"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelToggleAutoChecking, CType(resources.GetObject("LinkLabelToggleAutoChecking.ShowHelp"), Boolean))
        Me.LinkLabelToggleAutoChecking.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelToggleAutoChecking, resources.GetString("LinkLabelToggleAutoChecking.ToolTip"))
        '
        'LinkLabelProgramUpdateViewNotes
        '
        resources.ApplyResources(Me.LinkLabelProgramUpdateViewNotes, "LinkLabelProgramUpdateViewNotes")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelProgramUpdateViewNotes, resources.GetString("LinkLabelProgramUpdateViewNotes.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelProgramUpdateViewNotes, CType(resources.GetObject("LinkLabelProgramUpdateViewNotes.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelProgramUpdateViewNotes, resources.GetString("LinkLabelProgramUpdateViewNotes.HelpString"))
        Me.LinkLabelProgramUpdateViewNotes.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelProgramUpdateViewNotes.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelProgramUpdateViewNotes.Name = "LinkLabelProgramUpdateViewNotes"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelProgramUpdateViewNotes, CType(resources.GetObject("LinkLabelProgramUpdateViewNotes.ShowHelp"), Boolean))
        Me.LinkLabelProgramUpdateViewNotes.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelProgramUpdateViewNotes, resources.GetString("LinkLabelProgramUpdateViewNotes.ToolTip"))
        '
        'LinkLabelProgramUpdateGotoDownloads
        '
        resources.ApplyResources(Me.LinkLabelProgramUpdateGotoDownloads, "LinkLabelProgramUpdateGotoDownloads")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelProgramUpdateGotoDownloads, resources.GetString("LinkLabelProgramUpdateGotoDownloads.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelProgramUpdateGotoDownloads, CType(resources.GetObject("LinkLabelProgramUpdateGotoDownloads.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelProgramUpdateGotoDownloads, resources.GetString("LinkLabelProgramUpdateGotoDownloads.HelpString"))
        Me.LinkLabelProgramUpdateGotoDownloads.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelProgramUpdateGotoDownloads.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelProgramUpdateGotoDownloads.Name = "LinkLabelProgramUpdateGotoDownloads"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelProgramUpdateGotoDownloads, CType(resources.GetObject("LinkLabelProgramUpdateGotoDownloads.ShowHelp"), Boolean))
        Me.LinkLabelProgramUpdateGotoDownloads.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelProgramUpdateGotoDownloads, resources.GetString("LinkLabelProgramUpdateGotoDownloads.ToolTip"))
        '
        'FlowLayoutPanelCurrentDatabase
        '
        resources.ApplyResources(Me.FlowLayoutPanelCurrentDatabase, "FlowLayoutPanelCurrentDatabase")
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelCurrentDatabase, resources.GetString("FlowLayoutPanelCurrentDatabase.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelCurrentDatabase, CType(resources.GetObject("FlowLayoutPanelCurrentDatabase.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelCurrentDatabase, resources.GetString("FlowLayoutPanelCurrentDatabase.HelpString"))
        Me.FlowLayoutPanelCurrentDatabase.Name = "FlowLayoutPanelCurrentDatabase"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelCurrentDatabase, CType(resources.GetObject("FlowLayoutPanelCurrentDatabase.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelCurrentDatabase, resources.GetString("FlowLayoutPanelCurrentDatabase.ToolTip"))
        '
        'FlowLayoutPanelRecentDatabases
        '
        resources.ApplyResources(Me.FlowLayoutPanelRecentDatabases, "FlowLayoutPanelRecentDatabases")
        Me.FlowLayoutPanelRecentDatabases.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelRecentDatabases.Controls.Add(Me.lblRecentDb)
        Me.FlowLayoutPanelRecentDatabases.Controls.Add(Me.LinkLabelDb1)
        Me.FlowLayoutPanelRecentDatabases.Controls.Add(Me.LinkLabelDb2)
        Me.FlowLayoutPanelRecentDatabases.Controls.Add(Me.LinkLabelDb3)
        Me.FlowLayoutPanelRecentDatabases.Controls.Add(Me.LinkLabelDb4)
        Me.FlowLayoutPanelRecentDatabases.Controls.Add(Me.LinkLabelDb5)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelRecentDatabases, resources.GetString("FlowLayoutPanelRecentDatabases.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelRecentDatabases, CType(resources.GetObject("FlowLayoutPanelRecentDatabases.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelRecentDatabases, resources.GetString("FlowLayoutPanelRecentDatabases.HelpString"))
        Me.FlowLayoutPanelRecentDatabases.Name = "FlowLayoutPanelRecentDatabases"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelRecentDatabases, CType(resources.GetObject("FlowLayoutPanelRecentDatabases.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelRecentDatabases, resources.GetString("FlowLayoutPanelRecentDatabases.ToolTip"))
        '
        'lblRecentDb
        '
        resources.ApplyResources(Me.lblRecentDb, "lblRecentDb")
        Me.lblRecentDb.BackColor = System.Drawing.Color.Transparent
        Me.lblRecentDb.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.lblRecentDb, resources.GetString("lblRecentDb.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblRecentDb, CType(resources.GetObject("lblRecentDb.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblRecentDb, resources.GetString("lblRecentDb.HelpString"))
        Me.lblRecentDb.Name = "lblRecentDb"
        Me.HelpProvider1.SetShowHelp(Me.lblRecentDb, CType(resources.GetObject("lblRecentDb.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblRecentDb, resources.GetString("lblRecentDb.ToolTip"))
        '
        'LinkLabelDb1
        '
        resources.ApplyResources(Me.LinkLabelDb1, "LinkLabelDb1")
        Me.LinkLabelDb1.AutoEllipsis = True
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelDb1, resources.GetString("LinkLabelDb1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelDb1, CType(resources.GetObject("LinkLabelDb1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelDb1, resources.GetString("LinkLabelDb1.HelpString"))
        Me.LinkLabelDb1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelDb1.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelDb1.Name = "LinkLabelDb1"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelDb1, CType(resources.GetObject("LinkLabelDb1.ShowHelp"), Boolean))
        Me.LinkLabelDb1.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelDb1, resources.GetString("LinkLabelDb1.ToolTip"))
        '
        'LinkLabelDb2
        '
        resources.ApplyResources(Me.LinkLabelDb2, "LinkLabelDb2")
        Me.LinkLabelDb2.AutoEllipsis = True
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelDb2, resources.GetString("LinkLabelDb2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelDb2, CType(resources.GetObject("LinkLabelDb2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelDb2, resources.GetString("LinkLabelDb2.HelpString"))
        Me.LinkLabelDb2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelDb2.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelDb2.Name = "LinkLabelDb2"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelDb2, CType(resources.GetObject("LinkLabelDb2.ShowHelp"), Boolean))
        Me.LinkLabelDb2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelDb2, resources.GetString("LinkLabelDb2.ToolTip"))
        '
        'LinkLabelDb3
        '
        resources.ApplyResources(Me.LinkLabelDb3, "LinkLabelDb3")
        Me.LinkLabelDb3.AutoEllipsis = True
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelDb3, resources.GetString("LinkLabelDb3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelDb3, CType(resources.GetObject("LinkLabelDb3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelDb3, resources.GetString("LinkLabelDb3.HelpString"))
        Me.LinkLabelDb3.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelDb3.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelDb3.Name = "LinkLabelDb3"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelDb3, CType(resources.GetObject("LinkLabelDb3.ShowHelp"), Boolean))
        Me.LinkLabelDb3.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelDb3, resources.GetString("LinkLabelDb3.ToolTip"))
        '
        'LinkLabelDb4
        '
        resources.ApplyResources(Me.LinkLabelDb4, "LinkLabelDb4")
        Me.LinkLabelDb4.AutoEllipsis = True
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelDb4, resources.GetString("LinkLabelDb4.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelDb4, CType(resources.GetObject("LinkLabelDb4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelDb4, resources.GetString("LinkLabelDb4.HelpString"))
        Me.LinkLabelDb4.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelDb4.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelDb4.Name = "LinkLabelDb4"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelDb4, CType(resources.GetObject("LinkLabelDb4.ShowHelp"), Boolean))
        Me.LinkLabelDb4.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelDb4, resources.GetString("LinkLabelDb4.ToolTip"))
        '
        'LinkLabelDb5
        '
        resources.ApplyResources(Me.LinkLabelDb5, "LinkLabelDb5")
        Me.LinkLabelDb5.AutoEllipsis = True
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelDb5, resources.GetString("LinkLabelDb5.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelDb5, CType(resources.GetObject("LinkLabelDb5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelDb5, resources.GetString("LinkLabelDb5.HelpString"))
        Me.LinkLabelDb5.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelDb5.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelDb5.Name = "LinkLabelDb5"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelDb5, CType(resources.GetObject("LinkLabelDb5.ShowHelp"), Boolean))
        Me.LinkLabelDb5.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelDb5, resources.GetString("LinkLabelDb5.ToolTip"))
        '
        'FlowLayoutPanelDatabaseActivities
        '
        resources.ApplyResources(Me.FlowLayoutPanelDatabaseActivities, "FlowLayoutPanelDatabaseActivities")
        Me.FlowLayoutPanelDatabaseActivities.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelDatabaseActivities.Controls.Add(Me.lblDbActivities)
        Me.FlowLayoutPanelDatabaseActivities.Controls.Add(Me.LinkLabelCurrentDatabase)
        Me.FlowLayoutPanelDatabaseActivities.Controls.Add(Me.LinkLabelConfigureDb)
        Me.FlowLayoutPanelDatabaseActivities.Controls.Add(Me.LinkLabelNewDatabase2)
        Me.FlowLayoutPanelDatabaseActivities.Controls.Add(Me.LinkLabelFindDatabases)
        Me.FlowLayoutPanelDatabaseActivities.Controls.Add(Me.LinkLabelConvertDatabase)
        Me.FlowLayoutPanelDatabaseActivities.Controls.Add(Me.LinkLabelConvertMultipleDatabases)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelDatabaseActivities, resources.GetString("FlowLayoutPanelDatabaseActivities.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelDatabaseActivities, CType(resources.GetObject("FlowLayoutPanelDatabaseActivities.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelDatabaseActivities, resources.GetString("FlowLayoutPanelDatabaseActivities.HelpString"))
        Me.FlowLayoutPanelDatabaseActivities.Name = "FlowLayoutPanelDatabaseActivities"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelDatabaseActivities, CType(resources.GetObject("FlowLayoutPanelDatabaseActivities.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelDatabaseActivities, resources.GetString("FlowLayoutPanelDatabaseActivities.ToolTip"))
        '
        'lblDbActivities
        '
        resources.ApplyResources(Me.lblDbActivities, "lblDbActivities")
        Me.lblDbActivities.BackColor = System.Drawing.Color.Transparent
        Me.lblDbActivities.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.lblDbActivities, resources.GetString("lblDbActivities.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblDbActivities, CType(resources.GetObject("lblDbActivities.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblDbActivities, resources.GetString("lblDbActivities.HelpString"))
        Me.lblDbActivities.Name = "lblDbActivities"
        Me.HelpProvider1.SetShowHelp(Me.lblDbActivities, CType(resources.GetObject("lblDbActivities.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblDbActivities, resources.GetString("lblDbActivities.ToolTip"))
        '
        'LinkLabelCurrentDatabase
        '
        resources.ApplyResources(Me.LinkLabelCurrentDatabase, "LinkLabelCurrentDatabase")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelCurrentDatabase, resources.GetString("LinkLabelCurrentDatabase.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelCurrentDatabase, CType(resources.GetObject("LinkLabelCurrentDatabase.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelCurrentDatabase, resources.GetString("LinkLabelCurrentDatabase.HelpString"))
        Me.LinkLabelCurrentDatabase.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelCurrentDatabase.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelCurrentDatabase.Name = "LinkLabelCurrentDatabase"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelCurrentDatabase, CType(resources.GetObject("LinkLabelCurrentDatabase.ShowHelp"), Boolean))
        Me.LinkLabelCurrentDatabase.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelCurrentDatabase, resources.GetString("LinkLabelCurrentDatabase.ToolTip"))
        '
        'LinkLabelConfigureDb
        '
        resources.ApplyResources(Me.LinkLabelConfigureDb, "LinkLabelConfigureDb")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelConfigureDb, resources.GetString("LinkLabelConfigureDb.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelConfigureDb, CType(resources.GetObject("LinkLabelConfigureDb.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelConfigureDb, resources.GetString("LinkLabelConfigureDb.HelpString"))
        Me.LinkLabelConfigureDb.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelConfigureDb.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelConfigureDb.Name = "LinkLabelConfigureDb"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelConfigureDb, CType(resources.GetObject("LinkLabelConfigureDb.ShowHelp"), Boolean))
        Me.LinkLabelConfigureDb.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelConfigureDb, resources.GetString("LinkLabelConfigureDb.ToolTip"))
        '
        'LinkLabelNewDatabase2
        '
        resources.ApplyResources(Me.LinkLabelNewDatabase2, "LinkLabelNewDatabase2")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelNewDatabase2, resources.GetString("LinkLabelNewDatabase2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelNewDatabase2, CType(resources.GetObject("LinkLabelNewDatabase2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelNewDatabase2, resources.GetString("LinkLabelNewDatabase2.HelpString"))
        Me.LinkLabelNewDatabase2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelNewDatabase2.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelNewDatabase2.Name = "LinkLabelNewDatabase2"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelNewDatabase2, CType(resources.GetObject("LinkLabelNewDatabase2.ShowHelp"), Boolean))
        Me.LinkLabelNewDatabase2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelNewDatabase2, resources.GetString("LinkLabelNewDatabase2.ToolTip"))
        '
        'LinkLabelFindDatabases
        '
        resources.ApplyResources(Me.LinkLabelFindDatabases, "LinkLabelFindDatabases")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelFindDatabases, resources.GetString("LinkLabelFindDatabases.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelFindDatabases, CType(resources.GetObject("LinkLabelFindDatabases.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelFindDatabases, resources.GetString("LinkLabelFindDatabases.HelpString"))
        Me.LinkLabelFindDatabases.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelFindDatabases.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelFindDatabases.Name = "LinkLabelFindDatabases"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelFindDatabases, CType(resources.GetObject("LinkLabelFindDatabases.ShowHelp"), Boolean))
        Me.LinkLabelFindDatabases.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelFindDatabases, resources.GetString("LinkLabelFindDatabases.ToolTip"))
        '
        'LinkLabelConvertDatabase
        '
        resources.ApplyResources(Me.LinkLabelConvertDatabase, "LinkLabelConvertDatabase")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelConvertDatabase, resources.GetString("LinkLabelConvertDatabase.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelConvertDatabase, CType(resources.GetObject("LinkLabelConvertDatabase.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelConvertDatabase, resources.GetString("LinkLabelConvertDatabase.HelpString"))
        Me.LinkLabelConvertDatabase.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelConvertDatabase.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelConvertDatabase.Name = "LinkLabelConvertDatabase"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelConvertDatabase, CType(resources.GetObject("LinkLabelConvertDatabase.ShowHelp"), Boolean))
        Me.LinkLabelConvertDatabase.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelConvertDatabase, resources.GetString("LinkLabelConvertDatabase.ToolTip"))
        '
        'LinkLabelConvertMultipleDatabases
        '
        resources.ApplyResources(Me.LinkLabelConvertMultipleDatabases, "LinkLabelConvertMultipleDatabases")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelConvertMultipleDatabases, resources.GetString("LinkLabelConvertMultipleDatabases.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelConvertMultipleDatabases, CType(resources.GetObject("LinkLabelConvertMultipleDatabases.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelConvertMultipleDatabases, resources.GetString("LinkLabelConvertMultipleDatabases.HelpString"))
        Me.LinkLabelConvertMultipleDatabases.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelConvertMultipleDatabases.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelConvertMultipleDatabases.Name = "LinkLabelConvertMultipleDatabases"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelConvertMultipleDatabases, CType(resources.GetObject("LinkLabelConvertMultipleDatabases.ShowHelp"), Boolean))
        Me.LinkLabelConvertMultipleDatabases.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelConvertMultipleDatabases, resources.GetString("LinkLabelConvertMultipleDatabases.ToolTip"))
        '
        'FlowLayoutPanelRight
        '
        resources.ApplyResources(Me.FlowLayoutPanelRight, "FlowLayoutPanelRight")
        Me.FlowLayoutPanelRight.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelRight.Controls.Add(Me.FlowLayoutPanel1)
        Me.FlowLayoutPanelRight.Controls.Add(Me.TableLayoutPanelImporting)
        Me.FlowLayoutPanelRight.Controls.Add(Me.TableLayoutPanelExcel)
        Me.FlowLayoutPanelRight.Controls.Add(Me.TableLayoutPanelCSV)
        Me.FlowLayoutPanelRight.Controls.Add(Me.TableLayoutPanelXML)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelRight, resources.GetString("FlowLayoutPanelRight.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelRight, CType(resources.GetObject("FlowLayoutPanelRight.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelRight, resources.GetString("FlowLayoutPanelRight.HelpString"))
        Me.FlowLayoutPanelRight.Name = "FlowLayoutPanelRight"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelRight, CType(resources.GetObject("FlowLayoutPanelRight.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelRight, resources.GetString("FlowLayoutPanelRight.ToolTip"))
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel1.Controls.Add(Me.lblMyHistory)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelLookupHistory)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanel1, resources.GetString("FlowLayoutPanel1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanel1, CType(resources.GetObject("FlowLayoutPanel1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanel1, resources.GetString("FlowLayoutPanel1.HelpString"))
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanel1, CType(resources.GetObject("FlowLayoutPanel1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanel1, resources.GetString("FlowLayoutPanel1.ToolTip"))
        '
        'lblMyHistory
        '
        resources.ApplyResources(Me.lblMyHistory, "lblMyHistory")
        Me.lblMyHistory.BackColor = System.Drawing.Color.Transparent
        Me.lblMyHistory.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.lblMyHistory, resources.GetString("lblMyHistory.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblMyHistory, CType(resources.GetObject("lblMyHistory.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblMyHistory, resources.GetString("lblMyHistory.HelpString"))
        Me.lblMyHistory.Name = "lblMyHistory"
        Me.HelpProvider1.SetShowHelp(Me.lblMyHistory, CType(resources.GetObject("lblMyHistory.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblMyHistory, resources.GetString("lblMyHistory.ToolTip"))
        '
        'LinkLabelLookupHistory
        '
        resources.ApplyResources(Me.LinkLabelLookupHistory, "LinkLabelLookupHistory")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelLookupHistory, resources.GetString("LinkLabelLookupHistory.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelLookupHistory, CType(resources.GetObject("LinkLabelLookupHistory.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelLookupHistory, resources.GetString("LinkLabelLookupHistory.HelpString"))
        Me.LinkLabelLookupHistory.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelLookupHistory.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelLookupHistory.Name = "LinkLabelLookupHistory"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelLookupHistory, CType(resources.GetObject("LinkLabelLookupHistory.ShowHelp"), Boolean))
        Me.LinkLabelLookupHistory.TabStop = True
        Me.LinkLabelLookupHistory.Tag = ""
        Me.ToolTip1.SetToolTip(Me.LinkLabelLookupHistory, resources.GetString("LinkLabelLookupHistory.ToolTip"))
        '
        'TableLayoutPanelImporting
        '
        resources.ApplyResources(Me.TableLayoutPanelImporting, "TableLayoutPanelImporting")
        Me.TableLayoutPanelImporting.Controls.Add(Me.PicBoxVideoImporting, 0, 0)
        Me.TableLayoutPanelImporting.Controls.Add(Me.lblImportingDataFiles, 1, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.TableLayoutPanelImporting, resources.GetString("TableLayoutPanelImporting.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TableLayoutPanelImporting, CType(resources.GetObject("TableLayoutPanelImporting.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TableLayoutPanelImporting, resources.GetString("TableLayoutPanelImporting.HelpString"))
        Me.TableLayoutPanelImporting.Name = "TableLayoutPanelImporting"
        Me.HelpProvider1.SetShowHelp(Me.TableLayoutPanelImporting, CType(resources.GetObject("TableLayoutPanelImporting.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanelImporting, resources.GetString("TableLayoutPanelImporting.ToolTip"))
        '
        'PicBoxVideoImporting
        '
        resources.ApplyResources(Me.PicBoxVideoImporting, "PicBoxVideoImporting")
        Me.HelpProvider1.SetHelpKeyword(Me.PicBoxVideoImporting, resources.GetString("PicBoxVideoImporting.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PicBoxVideoImporting, CType(resources.GetObject("PicBoxVideoImporting.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PicBoxVideoImporting, resources.GetString("PicBoxVideoImporting.HelpString"))
        Me.PicBoxVideoImporting.Name = "PicBoxVideoImporting"
        Me.HelpProvider1.SetShowHelp(Me.PicBoxVideoImporting, CType(resources.GetObject("PicBoxVideoImporting.ShowHelp"), Boolean))
        Me.PicBoxVideoImporting.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PicBoxVideoImporting, resources.GetString("PicBoxVideoImporting.ToolTip"))
        '
        'lblImportingDataFiles
        '
        resources.ApplyResources(Me.lblImportingDataFiles, "lblImportingDataFiles")
        Me.lblImportingDataFiles.BackColor = System.Drawing.Color.Transparent
        Me.lblImportingDataFiles.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.lblImportingDataFiles, resources.GetString("lblImportingDataFiles.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblImportingDataFiles, CType(resources.GetObject("lblImportingDataFiles.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblImportingDataFiles, resources.GetString("lblImportingDataFiles.HelpString"))
        Me.lblImportingDataFiles.Name = "lblImportingDataFiles"
        Me.HelpProvider1.SetShowHelp(Me.lblImportingDataFiles, CType(resources.GetObject("lblImportingDataFiles.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblImportingDataFiles, resources.GetString("lblImportingDataFiles.ToolTip"))
        '
        'TableLayoutPanelExcel
        '
        resources.ApplyResources(Me.TableLayoutPanelExcel, "TableLayoutPanelExcel")
        Me.TableLayoutPanelExcel.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanelExcel.Controls.Add(Me.FlowLayoutPanelImportExcel, 0, 0)
        Me.TableLayoutPanelExcel.Controls.Add(Me.PictureBox1, 0, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.TableLayoutPanelExcel, resources.GetString("TableLayoutPanelExcel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TableLayoutPanelExcel, CType(resources.GetObject("TableLayoutPanelExcel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TableLayoutPanelExcel, resources.GetString("TableLayoutPanelExcel.HelpString"))
        Me.TableLayoutPanelExcel.Name = "TableLayoutPanelExcel"
        Me.HelpProvider1.SetShowHelp(Me.TableLayoutPanelExcel, CType(resources.GetObject("TableLayoutPanelExcel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanelExcel, resources.GetString("TableLayoutPanelExcel.ToolTip"))
        '
        'FlowLayoutPanelImportExcel
        '
        resources.ApplyResources(Me.FlowLayoutPanelImportExcel, "FlowLayoutPanelImportExcel")
        Me.FlowLayoutPanelImportExcel.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelImportExcel.Controls.Add(Me.LinkLabelExcelImport)
        Me.FlowLayoutPanelImportExcel.Controls.Add(Me.LinkLabelOpenExcelTemplate)
        Me.FlowLayoutPanelImportExcel.Controls.Add(Me.LinkLabelExcelDescription)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelImportExcel, resources.GetString("FlowLayoutPanelImportExcel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelImportExcel, CType(resources.GetObject("FlowLayoutPanelImportExcel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelImportExcel, resources.GetString("FlowLayoutPanelImportExcel.HelpString"))
        Me.FlowLayoutPanelImportExcel.Name = "FlowLayoutPanelImportExcel"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelImportExcel, CType(resources.GetObject("FlowLayoutPanelImportExcel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelImportExcel, resources.GetString("FlowLayoutPanelImportExcel.ToolTip"))
        '
        'LinkLabelExcelImport
        '
        resources.ApplyResources(Me.LinkLabelExcelImport, "LinkLabelExcelImport")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelExcelImport, resources.GetString("LinkLabelExcelImport.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelExcelImport, CType(resources.GetObject("LinkLabelExcelImport.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelExcelImport, resources.GetString("LinkLabelExcelImport.HelpString"))
        Me.LinkLabelExcelImport.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelExcelImport.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelExcelImport.Name = "LinkLabelExcelImport"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelExcelImport, CType(resources.GetObject("LinkLabelExcelImport.ShowHelp"), Boolean))
        Me.LinkLabelExcelImport.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelExcelImport, resources.GetString("LinkLabelExcelImport.ToolTip"))
        '
        'LinkLabelOpenExcelTemplate
        '
        resources.ApplyResources(Me.LinkLabelOpenExcelTemplate, "LinkLabelOpenExcelTemplate")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelOpenExcelTemplate, resources.GetString("LinkLabelOpenExcelTemplate.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelOpenExcelTemplate, CType(resources.GetObject("LinkLabelOpenExcelTemplate.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelOpenExcelTemplate, resources.GetString("LinkLabelOpenExcelTemplate.HelpString"))
        Me.LinkLabelOpenExcelTemplate.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelOpenExcelTemplate.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelOpenExcelTemplate.Name = "LinkLabelOpenExcelTemplate"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelOpenExcelTemplate, CType(resources.GetObject("LinkLabelOpenExcelTemplate.ShowHelp"), Boolean))
        Me.LinkLabelOpenExcelTemplate.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelOpenExcelTemplate, resources.GetString("LinkLabelOpenExcelTemplate.ToolTip"))
        '
        'LinkLabelExcelDescription
        '
        resources.ApplyResources(Me.LinkLabelExcelDescription, "LinkLabelExcelDescription")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelExcelDescription, resources.GetString("LinkLabelExcelDescription.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelExcelDescription, CType(resources.GetObject("LinkLabelExcelDescription.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelExcelDescription, resources.GetString("LinkLabelExcelDescription.HelpString"))
        Me.LinkLabelExcelDescription.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelExcelDescription.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelExcelDescription.Name = "LinkLabelExcelDescription"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelExcelDescription, CType(resources.GetObject("LinkLabelExcelDescription.ShowHelp"), Boolean))
        Me.LinkLabelExcelDescription.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelExcelDescription, resources.GetString("LinkLabelExcelDescription.ToolTip"))
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider1.SetHelpKeyword(Me.PictureBox1, resources.GetString("PictureBox1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PictureBox1, CType(resources.GetObject("PictureBox1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PictureBox1, resources.GetString("PictureBox1.HelpString"))
        Me.PictureBox1.Name = "PictureBox1"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox1, CType(resources.GetObject("PictureBox1.ShowHelp"), Boolean))
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, resources.GetString("PictureBox1.ToolTip"))
        '
        'TableLayoutPanelCSV
        '
        resources.ApplyResources(Me.TableLayoutPanelCSV, "TableLayoutPanelCSV")
        Me.TableLayoutPanelCSV.Controls.Add(Me.FlowLayoutPanelImportCSV, 0, 0)
        Me.TableLayoutPanelCSV.Controls.Add(Me.PictureBox2, 0, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.TableLayoutPanelCSV, resources.GetString("TableLayoutPanelCSV.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TableLayoutPanelCSV, CType(resources.GetObject("TableLayoutPanelCSV.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TableLayoutPanelCSV, resources.GetString("TableLayoutPanelCSV.HelpString"))
        Me.TableLayoutPanelCSV.Name = "TableLayoutPanelCSV"
        Me.HelpProvider1.SetShowHelp(Me.TableLayoutPanelCSV, CType(resources.GetObject("TableLayoutPanelCSV.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanelCSV, resources.GetString("TableLayoutPanelCSV.ToolTip"))
        '
        'FlowLayoutPanelImportCSV
        '
        resources.ApplyResources(Me.FlowLayoutPanelImportCSV, "FlowLayoutPanelImportCSV")
        Me.FlowLayoutPanelImportCSV.Controls.Add(Me.LinkLabelCSVImport)
        Me.FlowLayoutPanelImportCSV.Controls.Add(Me.LinkLabelCSVDescription)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelImportCSV, resources.GetString("FlowLayoutPanelImportCSV.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelImportCSV, CType(resources.GetObject("FlowLayoutPanelImportCSV.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelImportCSV, resources.GetString("FlowLayoutPanelImportCSV.HelpString"))
        Me.FlowLayoutPanelImportCSV.Name = "FlowLayoutPanelImportCSV"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelImportCSV, CType(resources.GetObject("FlowLayoutPanelImportCSV.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelImportCSV, resources.GetString("FlowLayoutPanelImportCSV.ToolTip"))
        '
        'LinkLabelCSVImport
        '
        resources.ApplyResources(Me.LinkLabelCSVImport, "LinkLabelCSVImport")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelCSVImport, resources.GetString("LinkLabelCSVImport.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelCSVImport, CType(resources.GetObject("LinkLabelCSVImport.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelCSVImport, resources.GetString("LinkLabelCSVImport.HelpString"))
        Me.LinkLabelCSVImport.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelCSVImport.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelCSVImport.Name = "LinkLabelCSVImport"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelCSVImport, CType(resources.GetObject("LinkLabelCSVImport.ShowHelp"), Boolean))
        Me.LinkLabelCSVImport.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelCSVImport, resources.GetString("LinkLabelCSVImport.ToolTip"))
        '
        'LinkLabelCSVDescription
        '
        resources.ApplyResources(Me.LinkLabelCSVDescription, "LinkLabelCSVDescription")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelCSVDescription, resources.GetString("LinkLabelCSVDescription.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelCSVDescription, CType(resources.GetObject("LinkLabelCSVDescription.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelCSVDescription, resources.GetString("LinkLabelCSVDescription.HelpString"))
        Me.LinkLabelCSVDescription.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelCSVDescription.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabelCSVDescription.Name = "LinkLabelCSVDescription"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelCSVDescription, CType(resources.GetObject("LinkLabelCSVDescription.ShowHelp"), Boolean))
        Me.LinkLabelCSVDescription.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelCSVDescription, resources.GetString("LinkLabelCSVDescription.ToolTip"))
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.HelpProvider1.SetHelpKeyword(Me.PictureBox2, resources.GetString("PictureBox2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PictureBox2, CType(resources.GetObject("PictureBox2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PictureBox2, resources.GetString("PictureBox2.HelpString"))
        Me.PictureBox2.Name = "PictureBox2"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox2, CType(resources.GetObject("PictureBox2.ShowHelp"), Boolean))
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, resources.GetString("PictureBox2.ToolTip"))
        '
        'TableLayoutPanelXML
        '
        resources.ApplyResources(Me.TableLayoutPanelXML, "TableLayoutPanelXML")
        Me.TableLayoutPanelXML.Controls.Add(Me.FlowLayoutPanelImportXML, 0, 0)
        Me.TableLayoutPanelXML.Controls.Add(Me.PictureBox3, 0, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.TableLayoutPanelXML, resources.GetString("TableLayoutPanelXML.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TableLayoutPanelXML, CType(resources.GetObject("TableLayoutPanelXML.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TableLayoutPanelXML, resources.GetString("TableLayoutPanelXML.HelpString"))
        Me.TableLayoutPanelXML.Name = "TableLayoutPanelXML"
        Me.HelpProvider1.SetShowHelp(Me.TableLayoutPanelXML, CType(resources.GetObject("TableLayoutPanelXML.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanelXML, resources.GetString("TableLayoutPanelXML.ToolTip"))
        '
        'FlowLayoutPanelImportXML
        '
        resources.ApplyResources(Me.FlowLayoutPanelImportXML, "FlowLayoutPanelImportXML")
        Me.FlowLayoutPanelImportXML.Controls.Add(Me.LinkLabelXMLImportCRA)
        Me.FlowLayoutPanelImportXML.Controls.Add(Me.LinkLabelXMLImportMRQ)
        Me.FlowLayoutPanelImportXML.Controls.Add(Me.LinkLabelXMLDescription)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelImportXML, resources.GetString("FlowLayoutPanelImportXML.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelImportXML, CType(resources.GetObject("FlowLayoutPanelImportXML.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelImportXML, resources.GetString("FlowLayoutPanelImportXML.HelpString"))
        Me.FlowLayoutPanelImportXML.Name = "FlowLayoutPanelImportXML"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelImportXML, CType(resources.GetObject("FlowLayoutPanelImportXML.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelImportXML, resources.GetString("FlowLayoutPanelImportXML.ToolTip"))
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.HelpProvider1.SetHelpKeyword(Me.PictureBox3, resources.GetString("PictureBox3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PictureBox3, CType(resources.GetObject("PictureBox3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PictureBox3, resources.GetString("PictureBox3.HelpString"))
        Me.PictureBox3.Name = "PictureBox3"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox3, CType(resources.GetObject("PictureBox3.ShowHelp"), Boolean))
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, resources.GetString("PictureBox3.ToolTip"))
        '
        'TableLayoutPanel
        '
        resources.ApplyResources(Me.TableLayoutPanel, "TableLayoutPanel")
        Me.TableLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel.Controls.Add(Me.FlowLayoutPanelLeft, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.FlowLayoutPanelCenter, 1, 0)
        Me.TableLayoutPanel.Controls.Add(Me.FlowLayoutPanelRight, 2, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.TableLayoutPanel, resources.GetString("TableLayoutPanel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TableLayoutPanel, CType(resources.GetObject("TableLayoutPanel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TableLayoutPanel, resources.GetString("TableLayoutPanel.HelpString"))
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.HelpProvider1.SetShowHelp(Me.TableLayoutPanel, CType(resources.GetObject("TableLayoutPanel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel, resources.GetString("TableLayoutPanel.ToolTip"))
        '
        'FlowLayoutPanelLeft
        '
        resources.ApplyResources(Me.FlowLayoutPanelLeft, "FlowLayoutPanelLeft")
        Me.FlowLayoutPanelLeft.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelLeft.Controls.Add(Me.FlowLayoutPanelGettingStarted)
        Me.FlowLayoutPanelLeft.Controls.Add(Me.FlowLayoutPanelProgramUpdates)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelLeft, resources.GetString("FlowLayoutPanelLeft.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelLeft, CType(resources.GetObject("FlowLayoutPanelLeft.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelLeft, resources.GetString("FlowLayoutPanelLeft.HelpString"))
        Me.FlowLayoutPanelLeft.Name = "FlowLayoutPanelLeft"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelLeft, CType(resources.GetObject("FlowLayoutPanelLeft.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelLeft, resources.GetString("FlowLayoutPanelLeft.ToolTip"))
        '
        'FlowLayoutPanelCenter
        '
        resources.ApplyResources(Me.FlowLayoutPanelCenter, "FlowLayoutPanelCenter")
        Me.FlowLayoutPanelCenter.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelCenter.Controls.Add(Me.FlowLayoutPanelDatabaseActivities)
        Me.FlowLayoutPanelCenter.Controls.Add(Me.FlowLayoutPanelRecentDatabases)
        Me.FlowLayoutPanelCenter.Controls.Add(Me.FlowLayoutPanelCurrentDatabase)
        Me.HelpProvider1.SetHelpKeyword(Me.FlowLayoutPanelCenter, resources.GetString("FlowLayoutPanelCenter.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FlowLayoutPanelCenter, CType(resources.GetObject("FlowLayoutPanelCenter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FlowLayoutPanelCenter, resources.GetString("FlowLayoutPanelCenter.HelpString"))
        Me.FlowLayoutPanelCenter.Name = "FlowLayoutPanelCenter"
        Me.HelpProvider1.SetShowHelp(Me.FlowLayoutPanelCenter, CType(resources.GetObject("FlowLayoutPanelCenter.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanelCenter, resources.GetString("FlowLayoutPanelCenter.ToolTip"))
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.lblVersion, resources.GetString("lblVersion.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblVersion, CType(resources.GetObject("lblVersion.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblVersion, resources.GetString("lblVersion.HelpString"))
        Me.lblVersion.Name = "lblVersion"
        Me.HelpProvider1.SetShowHelp(Me.lblVersion, CType(resources.GetObject("lblVersion.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblVersion, resources.GetString("lblVersion.ToolTip"))
        '
        'TableLayoutPanelHowCanWeHelp
        '
        resources.ApplyResources(Me.TableLayoutPanelHowCanWeHelp, "TableLayoutPanelHowCanWeHelp")
        Me.TableLayoutPanelHowCanWeHelp.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.lblSpacer3, 5, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.lblSpacer2, 3, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.lblSpacer1, 1, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.lblHowCanWeHelp, 0, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.LinkLabelUserGuide, 4, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.LinkLabelVideos, 2, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.Label1, 7, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.LinkLabelDiagnostics, 8, 0)
        Me.TableLayoutPanelHowCanWeHelp.Controls.Add(Me.LinkLabelTechSupport, 6, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.TableLayoutPanelHowCanWeHelp, resources.GetString("TableLayoutPanelHowCanWeHelp.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TableLayoutPanelHowCanWeHelp, CType(resources.GetObject("TableLayoutPanelHowCanWeHelp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TableLayoutPanelHowCanWeHelp, resources.GetString("TableLayoutPanelHowCanWeHelp.HelpString"))
        Me.TableLayoutPanelHowCanWeHelp.Name = "TableLayoutPanelHowCanWeHelp"
        Me.HelpProvider1.SetShowHelp(Me.TableLayoutPanelHowCanWeHelp, CType(resources.GetObject("TableLayoutPanelHowCanWeHelp.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanelHowCanWeHelp, resources.GetString("TableLayoutPanelHowCanWeHelp.ToolTip"))
        '
        'lblSpacer3
        '
        resources.ApplyResources(Me.lblSpacer3, "lblSpacer3")
        Me.lblSpacer3.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.lblSpacer3, resources.GetString("lblSpacer3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSpacer3, CType(resources.GetObject("lblSpacer3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSpacer3, resources.GetString("lblSpacer3.HelpString"))
        Me.lblSpacer3.Name = "lblSpacer3"
        Me.HelpProvider1.SetShowHelp(Me.lblSpacer3, CType(resources.GetObject("lblSpacer3.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSpacer3, resources.GetString("lblSpacer3.ToolTip"))
        '
        'lblSpacer2
        '
        resources.ApplyResources(Me.lblSpacer2, "lblSpacer2")
        Me.lblSpacer2.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.lblSpacer2, resources.GetString("lblSpacer2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSpacer2, CType(resources.GetObject("lblSpacer2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSpacer2, resources.GetString("lblSpacer2.HelpString"))
        Me.lblSpacer2.Name = "lblSpacer2"
        Me.HelpProvider1.SetShowHelp(Me.lblSpacer2, CType(resources.GetObject("lblSpacer2.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSpacer2, resources.GetString("lblSpacer2.ToolTip"))
        '
        'lblSpacer1
        '
        resources.ApplyResources(Me.lblSpacer1, "lblSpacer1")
        Me.lblSpacer1.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.lblSpacer1, resources.GetString("lblSpacer1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSpacer1, CType(resources.GetObject("lblSpacer1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSpacer1, resources.GetString("lblSpacer1.HelpString"))
        Me.lblSpacer1.Name = "lblSpacer1"
        Me.HelpProvider1.SetShowHelp(Me.lblSpacer1, CType(resources.GetObject("lblSpacer1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSpacer1, resources.GetString("lblSpacer1.ToolTip"))
        '
        'lblHowCanWeHelp
        '
        resources.ApplyResources(Me.lblHowCanWeHelp, "lblHowCanWeHelp")
        Me.lblHowCanWeHelp.ForeColor = System.Drawing.Color.DimGray
        Me.HelpProvider1.SetHelpKeyword(Me.lblHowCanWeHelp, resources.GetString("lblHowCanWeHelp.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblHowCanWeHelp, CType(resources.GetObject("lblHowCanWeHelp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblHowCanWeHelp, resources.GetString("lblHowCanWeHelp.HelpString"))
        Me.lblHowCanWeHelp.Name = "lblHowCanWeHelp"
        Me.HelpProvider1.SetShowHelp(Me.lblHowCanWeHelp, CType(resources.GetObject("lblHowCanWeHelp.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblHowCanWeHelp, resources.GetString("lblHowCanWeHelp.ToolTip"))
        '
        'LinkLabelUserGuide
        '
        resources.ApplyResources(Me.LinkLabelUserGuide, "LinkLabelUserGuide")
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelUserGuide, resources.GetString("LinkLabelUserGuide.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelUserGuide, CType(resources.GetObject("LinkLabelUserGuide.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelUserGuide, resources.GetString("LinkLabelUserGuide.HelpString"))
        Me.LinkLabelUserGuide.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelUserGuide.LinkColor = System.Drawing.Color.White
        Me.LinkLabelUserGuide.Name = "LinkLabelUserGuide"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelUserGuide, CType(resources.GetObject("LinkLabelUserGuide.ShowHelp"), Boolean))
        Me.LinkLabelUserGuide.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelUserGuide, resources.GetString("LinkLabelUserGuide.ToolTip"))
        '
        'LinkLabelVideos
        '
        resources.ApplyResources(Me.LinkLabelVideos, "LinkLabelVideos")
        Me.LinkLabelVideos.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelVideos, resources.GetString("LinkLabelVideos.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelVideos, CType(resources.GetObject("LinkLabelVideos.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelVideos, resources.GetString("LinkLabelVideos.HelpString"))
        Me.LinkLabelVideos.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelVideos.LinkColor = System.Drawing.Color.White
        Me.LinkLabelVideos.Name = "LinkLabelVideos"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelVideos, CType(resources.GetObject("LinkLabelVideos.ShowHelp"), Boolean))
        Me.LinkLabelVideos.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelVideos, resources.GetString("LinkLabelVideos.ToolTip"))
        Me.LinkLabelVideos.UseCompatibleTextRendering = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.Label1, resources.GetString("Label1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label1, CType(resources.GetObject("Label1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label1, resources.GetString("Label1.HelpString"))
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'LinkLabelDiagnostics
        '
        resources.ApplyResources(Me.LinkLabelDiagnostics, "LinkLabelDiagnostics")
        Me.LinkLabelDiagnostics.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelDiagnostics, resources.GetString("LinkLabelDiagnostics.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelDiagnostics, CType(resources.GetObject("LinkLabelDiagnostics.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelDiagnostics, resources.GetString("LinkLabelDiagnostics.HelpString"))
        Me.LinkLabelDiagnostics.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelDiagnostics.LinkColor = System.Drawing.Color.White
        Me.LinkLabelDiagnostics.Name = "LinkLabelDiagnostics"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelDiagnostics, CType(resources.GetObject("LinkLabelDiagnostics.ShowHelp"), Boolean))
        Me.LinkLabelDiagnostics.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelDiagnostics, resources.GetString("LinkLabelDiagnostics.ToolTip"))
        '
        'LinkLabelTechSupport
        '
        resources.ApplyResources(Me.LinkLabelTechSupport, "LinkLabelTechSupport")
        Me.LinkLabelTechSupport.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelTechSupport, resources.GetString("LinkLabelTechSupport.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelTechSupport, CType(resources.GetObject("LinkLabelTechSupport.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LinkLabelTechSupport, resources.GetString("LinkLabelTechSupport.HelpString"))
        Me.LinkLabelTechSupport.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelTechSupport.LinkColor = System.Drawing.Color.White
        Me.LinkLabelTechSupport.Name = "LinkLabelTechSupport"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelTechSupport, CType(resources.GetObject("LinkLabelTechSupport.ShowHelp"), Boolean))
        Me.LinkLabelTechSupport.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabelTechSupport, resources.GetString("LinkLabelTechSupport.ToolTip"))
        '
        'lblSpacer4
        '
        resources.ApplyResources(Me.lblSpacer4, "lblSpacer4")
        Me.lblSpacer4.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpKeyword(Me.lblSpacer4, resources.GetString("lblSpacer4.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSpacer4, CType(resources.GetObject("lblSpacer4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSpacer4, resources.GetString("lblSpacer4.HelpString"))
        Me.lblSpacer4.Name = "lblSpacer4"
        Me.HelpProvider1.SetShowHelp(Me.lblSpacer4, CType(resources.GetObject("lblSpacer4.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblSpacer4, resources.GetString("lblSpacer4.ToolTip"))
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider1.SetHelpKeyword(Me.PictureBox4, resources.GetString("PictureBox4.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PictureBox4, CType(resources.GetObject("PictureBox4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PictureBox4, resources.GetString("PictureBox4.HelpString"))
        Me.PictureBox4.Image = My.Resources.Resources.StartPage_bkg_upper_2013
        Me.PictureBox4.Name = "PictureBox4"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox4, CType(resources.GetObject("PictureBox4.ShowHelp"), Boolean))
        Me.PictureBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox4, resources.GetString("PictureBox4.ToolTip"))
        '
        'StartPage2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = My.Resources.Resources.StartPage_bkg_lower_2013
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.TableLayoutPanelHowCanWeHelp)
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Controls.Add(Me.cmdNoFocus)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "StartPage2"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.FlowLayoutPanelGettingStarted.ResumeLayout(False)
        Me.FlowLayoutPanelGettingStarted.PerformLayout()
        Me.TableLayoutPanelGettingStarted.ResumeLayout(False)
        Me.TableLayoutPanelGettingStarted.PerformLayout()
        CType(Me.PicBoxVideoGettingStarted, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanelProgramUpdates.ResumeLayout(False)
        Me.FlowLayoutPanelProgramUpdates.PerformLayout()
        Me.FlowLayoutPanelRecentDatabases.ResumeLayout(False)
        Me.FlowLayoutPanelRecentDatabases.PerformLayout()
        Me.FlowLayoutPanelDatabaseActivities.ResumeLayout(False)
        Me.FlowLayoutPanelDatabaseActivities.PerformLayout()
        Me.FlowLayoutPanelRight.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.TableLayoutPanelImporting.ResumeLayout(False)
        Me.TableLayoutPanelImporting.PerformLayout()
        CType(Me.PicBoxVideoImporting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelExcel.ResumeLayout(False)
        Me.FlowLayoutPanelImportExcel.ResumeLayout(False)
        Me.FlowLayoutPanelImportExcel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelCSV.ResumeLayout(False)
        Me.FlowLayoutPanelImportCSV.ResumeLayout(False)
        Me.FlowLayoutPanelImportCSV.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelXML.ResumeLayout(False)
        Me.FlowLayoutPanelImportXML.ResumeLayout(False)
        Me.FlowLayoutPanelImportXML.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.FlowLayoutPanelLeft.ResumeLayout(False)
        Me.FlowLayoutPanelCenter.ResumeLayout(False)
        Me.FlowLayoutPanelCenter.PerformLayout()
        Me.TableLayoutPanelHowCanWeHelp.ResumeLayout(False)
        Me.TableLayoutPanelHowCanWeHelp.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
