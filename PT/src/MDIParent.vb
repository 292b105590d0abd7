Imports System.IO
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports DT
Imports SYRIVO
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The main window: menus, toolbar and the dock panel that holds the start page, the company list
''' and every form. Documents are MDI children of this form (DocumentStyle SystemMdi), the company
''' list is docked at the left. It answers the shared RemoteClass requests for the other parts.
''' </summary>
Public Class MDIParent

    ''' <summary>
    ''' One entry for a company, as the company list and the pick list show it.
    ''' </summary>
    Public Class CompanyDefinition
        Public CompanyName As String
        Public CompanyNumber As String
        Public CompanyTag As String

        Public Sub New(ByVal name As Object, ByVal number As Object, ByVal tag As Object)
            CompanyName = CStr(IfNull(name, ""))
            CompanyNumber = CStr(IfNull(number, ""))
            CompanyTag = CStr(IfNull(tag, ""))
        End Sub

        Public Overrides Function ToString() As String
            Return CompanyName
        End Function
    End Class

    Public DataEntryScreens As New DataEntryDriver
    Public WithEvents MruFilesList As MruList
    Private WithEvents StartPage As StartPage2
    Private WithEvents CompanyPicker As CompanyPickList
    Private WithEvents ConfigureDbForm As ConfigureDb
    Private LoadingCompanyList As Boolean

#Region "Start"
    Private Sub MDIParent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataEntryScreensPointer = DataEntryScreens
        AddHandler RemoteClass.ShowMessageBoxEventHandler, AddressOf RemoteShowMessageBox
        AddHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf RemoteShowErrorMessage
        AddHandler RemoteClass.ShowStatusMessageEventHandler, AddressOf RemoteShowStatusMessage
        AddHandler RemoteClass.ShowPositionMessageEventHandler, AddressOf RemoteShowPositionMessage
        AddHandler RemoteClass.ShowConfirmBoxEventHandler, AddressOf RemoteShowConfirmBox
        AddHandler RemoteClass.ShowFolderDialogEventHandler, AddressOf Dialogs.SelectFolderSub
        AddHandler RemoteClass.OpenFormRequestEventHandler, AddressOf RemoteOpenFormRequest
        AddHandler RemoteClass.SpecialFunctionEventHandler, AddressOf RemoteSpecialFunction
        AddHandler RemoteClass.ShowPleaseWaitFormEventHandler, AddressOf RemoteShowPleaseWait
        AddHandler RemoteClass.PrintThisFormEventHandler, AddressOf RemotePrintThisForm
        AddHandler Application.Idle, AddressOf ReactivateAfterBox

        If UILanguage = "F" Then RatesConstants.SetTextToFrench() Else RatesConstants.SetTextToEnglish()
        Me.Text = InformalAppName & " " & RatesConstants.ThisYear
        ReadT4NetPaths()
        SetWritableT4NetPaths()
        UserName = Environment.UserName
        ' The edition comes from the stored authorization code; without one the program is the Demo.
        IsValidAuth(GetAuthCode())
        OpenUserSettings()

        MruFilesList = New MruList(ApplicationNameThisYear, FileMenu, 5)
        DeveloperMenu.Visible = IsDeveloper()
        LoadToolBarIcons()
        LoadFormsMenu()
    End Sub

    ''' <summary>
    ''' The tabs are laid out once the window has its size: the start page, the company list and
    ''' the data file.
    ''' </summary>
    Private Sub MDIParent_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ShowStartPage()
        ShowCompanyPickList()

        ' A data file named on the command line, else the one in use when the program last closed.
        Dim fileToOpen As String = GetUserIniSetting("Settings", "CurrentDataFile")
        If My.Application.CommandLineArgs.Count > 0 Then fileToOpen = My.Application.CommandLineArgs(0)
        If fileToOpen > "" AndAlso File.Exists(fileToOpen) Then
            OpenDataFile(fileToOpen)
        Else
            CurrentDataFile = ""
            SetupMenus("")
        End If
    End Sub

    ''' <summary>
    ''' Opens UserSettings.mdb in the user settings folder, making it and this user's row when
    ''' missing, and loads the row into objUser.
    ''' </summary>
    Private Sub OpenUserSettings()
        Dim fileName As String = UserSettingsDir & UserSettingsDB
        If Not File.Exists(fileName) Then
            AccessDatabaseSetup.CreateNewAccessDB(fileName)
            Dim setup As New AccessDatabaseSetup
            setup.Setup(fileName)
            setup.TableSetup("USERSETTINGS", 1, 1)
            setup.Dispose()
        End If
        Dim user As New UserSettings(True)
        user.UserName = UserName
        user.RefreshMasterDataSet()
        If user.RecordCount = 0 Then
            user.InitFieldsDef()
            user.NewSlipDirect(DataAccessInterface.DTUser)
        End If
        DataAccessInterface.CloseUserSettingsConnection()
        BTObjects.RefreshUserClass()
    End Sub

    Private Sub MDIParent_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler Application.Idle, AddressOf ReactivateAfterBox
        SaveUserIniSetting("Settings", "CurrentDataFile", CurrentDataFile)
        SaveUserIniSetting("Settings", "CurrentCompany", CurrentCompanyNumber)
        Try
            Company.UnlockCurrentCompany(CurrentCompanyNumber)
            FileLocking.UnLockFile()
            DataAccessInterface.CloseAllConnections(False)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Dock panel"
    ''' <summary>
    ''' Shows a tab: documents become MDI children of this form, other dock states go to the panel.
    ''' </summary>
    Public Sub ShowContent(ByVal content As DockContent, Optional ByVal state As DockState = DockState.Document)
        If state = DockState.Document Then
            content.MdiParent = Me
            content.Show()
            FitDocument(content)
            content.Activate()
        Else
            content.Show(DockPanel, state)
        End If
        ArrangeDockPanel()
    End Sub

    ''' <summary>
    ''' A document fills the MDI client area, as a tab would.
    ''' </summary>
    Private Sub FitDocument(ByVal content As Form)
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is MdiClient Then content.Bounds = ctl.ClientRectangle
        Next
    End Sub

    ''' <summary>
    ''' The MDI client sits in the panel's document area above the panel, and the auto-hide strip,
    ''' which this theme does not draw, below the docked windows it would otherwise cover.
    ''' </summary>
    Private Sub ArrangeDockPanel()
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is MdiClient Then
                ctl.BringToFront()
                PlaceMdiClient(ctl, EventArgs.Empty)
                RemoveHandler ctl.LocationChanged, AddressOf PlaceMdiClient
                AddHandler ctl.LocationChanged, AddressOf PlaceMdiClient
                RemoveHandler ctl.SizeChanged, AddressOf PlaceMdiClient
                AddHandler ctl.SizeChanged, AddressOf PlaceMdiClient
            End If
        Next
        For Each ctl As Control In DockPanel.Controls
            If TypeOf ctl Is AutoHideStripBase Then ctl.SendToBack()
        Next
    End Sub

    ''' <summary>
    ''' Keeps the MDI client on the panel's document area. The library places it through screen
    ''' coordinates, which Mono can give wrong before the window is mapped.
    ''' </summary>
    Private Sub PlaceMdiClient(ByVal sender As Object, ByVal e As EventArgs)
        Dim area As Rectangle = DockPanel.DocumentWindowBounds
        area.Offset(DockPanel.Location)
        If CType(sender, Control).Bounds <> area Then CType(sender, Control).Bounds = area
        For Each child As Form In Me.MdiChildren
            FitDocument(child)
        Next
    End Sub

    Private Sub MDIParent_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If DockPanel IsNot Nothing Then ArrangeDockPanel()
    End Sub

    Private Sub DockPanel_ContentRemoved(ByVal sender As Object, ByVal e As DockContentEventArgs) Handles DockPanel.ContentRemoved
        ArrangeDockPanel()
    End Sub

    Private Sub Content_CloseMe(ByVal frm As Form)
        frm.Close()
    End Sub

    Private Sub Content_CloseAllButThis(ByVal frm As Form)
        CloseAllForms("B", frm)
    End Sub

    ''' <summary>
    ''' Closes tabs. Mode "A" closes every document, "B" every document but frm, "1" only frm, "H"
    ''' the data-entry classes that have no screen.
    ''' </summary>
    Public Sub CloseAllForms(ByVal mode As String, Optional ByVal frm As Form = Nothing)
        Select Case mode
            Case "1"
                If frm IsNot Nothing Then frm.Close()
            Case "H"
                For Each de As DataEntryDriver.DataEntryScreenInformation In New ArrayList(DataEntryScreens.DECollection)
                    If Not de.TaxSlipClass.ToBeDisplayed AndAlso de.DataEntryVBForm IsNot Nothing Then de.DataEntryVBForm.Close()
                Next
            Case Else
                For Each child As Form In Me.MdiChildren
                    If child IsNot frm AndAlso Not (mode = "B" AndAlso child Is StartPage) Then child.Close()
                Next
        End Select
        ArrangeDockPanel()
    End Sub
#End Region

#Region "Start page and company list"
    Public Sub ShowStartPage()
        If StartPage Is Nothing OrElse StartPage.IsDisposed Then
            StartPage = New StartPage2
            StartPage.Name = "StartPage2"
            StartPage.TabText = EF("Start Page", "Page de démarrage")
            StartPage.Text = StartPage.TabText
        End If
        ShowContent(StartPage)
        StartPage.StartPage_Activated(Nothing, Nothing)
        ViewMenuStartPage.Checked = True
    End Sub

    Private Sub StartPage_CloseMe(ByVal frm As Form) Handles StartPage.CloseMe
        Content_CloseMe(frm)
    End Sub

    Private Sub StartPage_CloseAllButThis(ByVal frm As Form) Handles StartPage.CloseAllButThis
        Content_CloseAllButThis(frm)
    End Sub

    Private Sub StartPage_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles StartPage.Activated
        StartPage.StartPage_Activated(sender, e)
    End Sub

    Public Sub ShowCompanyPickList()
        If CompanyPicker Is Nothing OrElse CompanyPicker.IsDisposed Then
            CompanyPicker = New CompanyPickList
            CompanyPicker.SetParent(Me)
            CompanyPicker.TabText = EF("Companies", "Entreprises")
            CompanyPicker.Text = CompanyPicker.TabText
            CompanyPicker.Width = 250
        End If
        If CurrentDataFile > "" Then ShowContent(CompanyPicker, DockState.DockLeft)
    End Sub

    Private Sub CompanyPicker_ForceChangetoCurrentCompanyEvent(ByVal companyNumber As String) Handles CompanyPicker.ForceChangetoCurrentCompanyEvent
        ChangeCurrentCompany(companyNumber)
    End Sub

    ''' <summary>
    ''' Fills the toolbar's company list from the data file (five companies in the Lite edition)
    ''' and selects the current company.
    ''' </summary>
    Public Sub LoadCompanyList()
        LoadingCompanyList = True
        Try
            CompanyList.Items.Clear()
            If CurrentDataFile = "" Then Exit Sub
            DataAccessInterface.CreateTaxslipConnection()
            Dim companies As New DataSet
            DataAccessInterface.DTMain.CreateDataSet(companies, "Company", "Select " & IIf(IsLite, "Top 5 ", "") & "Name1,CompanyNumber,CompanyTag From Company Order By Name1", Globals.ConnectionAction.None)
            For Each row As DataRow In companies.Tables(0).Rows
                Dim comp As New CompanyDefinition(row("Name1"), row("CompanyNumber"), row("CompanyTag"))
                CompanyList.Items.Add(comp)
                If comp.CompanyNumber = CurrentCompanyNumber Then CompanyList.SelectedItem = comp
            Next
        Finally
            LoadingCompanyList = False
        End Try
        If CompanyPicker IsNot Nothing AndAlso Not CompanyPicker.IsDisposed AndAlso CompanyPicker.Visible Then
            CompanyPicker.Close()
            CompanyPicker = Nothing
            ShowCompanyPickList()
        End If
    End Sub

    ''' <summary>
    ''' The company screen's UpdateCompanyListEvent: the company's entry in the toolbar list takes
    ''' the new name, and the company list re-adds it sorted.
    ''' </summary>
    Private Sub UpdateCompanyList(ByVal mode As String, ByVal companyNumber As String, ByVal companyName As String)
        LoadingCompanyList = True
        For i As Integer = 0 To CompanyList.Items.Count - 1
            Dim comp As CompanyDefinition = CType(CompanyList.Items(i), CompanyDefinition)
            If comp.CompanyNumber <> companyNumber Then Continue For
            comp.CompanyName = companyName
            CompanyList.Items(i) = comp
            If CompanyPicker IsNot Nothing AndAlso Not CompanyPicker.IsDisposed Then CompanyPicker.MaintainCompanyList(mode, companyNumber, companyName, comp.CompanyTag)
        Next
        LoadingCompanyList = False
    End Sub

    Private Sub CompanyList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CompanyList.SelectedIndexChanged
        If LoadingCompanyList OrElse CompanyList.SelectedItem Is Nothing Then Exit Sub
        ChangeCurrentCompany(CType(CompanyList.SelectedItem, CompanyDefinition).CompanyNumber)
    End Sub

    ''' <summary>
    ''' Makes companyNumber the current company: the old one is unlocked, the new one locked and
    ''' loaded, and the open forms are closed so they reopen for the new company.
    ''' </summary>
    Public Function ChangeCurrentCompany(ByVal companyNumber As String) As Boolean
        If companyNumber = CurrentCompanyNumber Then Return True
        ' As the file lock, and its unlock (Company.UnlockCurrentCompany), only in the editions
        ' for several users: a single-user edition would find its own mark from before.
        If IsMultiUserAccess() AndAlso Not Company.LockCurrentCompany(companyNumber, True) Then Return False
        Company.UnlockCurrentCompany(CurrentCompanyNumber)
        CloseAllForms("B", StartPage)
        CurrentCompanyNumber = companyNumber
        SaveUserIniSetting("Settings", "CurrentCompany", companyNumber)
        BTObjects.RefreshCurrentCompanyObject()
        LoadingCompanyList = True
        For Each comp As CompanyDefinition In CompanyList.Items
            If comp.CompanyNumber = companyNumber Then CompanyList.SelectedItem = comp
        Next
        LoadingCompanyList = False
        If CompanyPicker IsNot Nothing AndAlso Not CompanyPicker.IsDisposed Then CompanyPicker.SyncMe("S")
        RemoteShowStatusMessage(EF("Current company: ", "Entreprise courante : ") & CStr(IfNull(CompanyList.Text, "")))
        SetupMenus("")
        Return True
    End Function

    ''' <summary>
    ''' Adds a company named name to the current data file and returns its number.
    ''' </summary>
    Public Function AddCompany(ByVal name As String) As String
        DataAccessInterface.CreateTaxslipConnection()
        Dim comp As New Company(True, False)
        comp.BeforeAdd()
        comp._Name1 = name
        comp.NewSlipDirect(DataAccessInterface.DTMain)
        comp.UpdateRow_Commit()
        comp.AfterAdd()
        BTObjects.WriteEvent(RatesConstants.TextCompany, "", EF("Company added: ", "Entreprise ajoutée : ") & name)
        Return comp.CompanyNumber
    End Function
#End Region

#Region "Data files"
    ''' <summary>
    ''' Makes the Access-format data file fileName with every table, and opens it.
    ''' </summary>
    Public Function NewDataFile(ByVal fileName As String) As Boolean
        CloseDataFile()
        AccessDatabaseSetup.CreateNewAccessDB(fileName)
        CurrentDataFile = fileName
        ReloadTableNames(fileName)
        ConvertDB.CheckAllTables(False, True)
        BTObjects.WriteEvent(RatesConstants.TextDatabase, "", EF("Database created: ", "Base de données créée : ") & fileName)
        Return OpenDataFile(fileName)
    End Function

    ''' <summary>
    ''' Releases the current data file: its forms, locks and connections.
    ''' </summary>
    Private Sub CloseDataFile()
        CloseAllForms("B", StartPage)
        If CurrentDataFile > "" Then
            Company.UnlockCurrentCompany(CurrentCompanyNumber)
            FileLocking.UnLockFile()
        End If
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        CurrentCompanyNumber = ""
        CompanyList.Items.Clear()
    End Sub

    ''' <summary>
    ''' Opens a data file: a file from a newer version is refused, an older one is upgraded. The
    ''' company used last in it, or its first company, becomes current.
    ''' </summary>
    Public Function OpenDataFile(ByVal fileName As String) As Boolean
        If Not File.Exists(fileName) Then
            RemoteShowMessageBox(EF("The data file was not found: ", "Fichier de données introuvable : ") & fileName, "")
            MruFilesList.Remove(fileName)
            RefreshStartPage()
            Return False
        End If
        Dim lastCompany As String = GetUserIniSetting("Settings", "CurrentCompany")
        CloseDataFile()
        CurrentDataFile = fileName
        RemoteShowStatusMessage(EF(713, "Checking database version", "Vérification de la version de la base de données"))
        If Not ConvertDB.IsDBVersionOK(fileName) Then
            If Globals3.DowngradeAttemptDetected Then
                Globals3.DowngradeAttemptDetected = False
                RemoteShowMessageBox(EF("This data file was used with a newer version of the program and cannot be opened.", "Ce fichier de données a été utilisé avec une version plus récente du programme et ne peut être ouvert."), "")
                CurrentDataFile = ""
                If CompanyPicker IsNot Nothing AndAlso Not CompanyPicker.IsDisposed Then CompanyPicker.Close()
                SetupMenus("")
                RefreshStartPage()
                Return False
            End If
            ConvertDB.CheckDBVersion(fileName)
        End If
        ReloadTableNames(fileName)
        CurrentDbVersion = CStr(IfNull(DataAccessInterface.DLookup("DBVersion", "Control", "True", "MAIN"), ""))
        If IsMultiUserAccess() Then FileLocking.LockFile(fileName)
        MruFilesList.Add(fileName)
        SaveUserIniSetting("Settings", "CurrentDataFile", fileName)
        RemoteShowStatusMessage("")

        LoadCompanyList()
        Dim first As String = ""
        For Each comp As CompanyDefinition In CompanyList.Items
            If first = "" Then first = comp.CompanyNumber
            If comp.CompanyNumber = lastCompany Then first = lastCompany
        Next
        If first > "" Then ChangeCurrentCompany(first)
        ShowCompanyPickList()
        SetupMenus("")
        RefreshStartPage()
        Return True
    End Function

    ''' <summary>
    ''' Shows the current data file and the recent files on the start page.
    ''' </summary>
    Private Sub RefreshStartPage()
        If StartPage IsNot Nothing AndAlso Not StartPage.IsDisposed Then StartPage.StartPage_Activated(Nothing, Nothing)
    End Sub

    Private Sub MruFilesList_OpenFile(ByVal fileName As String) Handles MruFilesList.OpenFile
        OpenDataFile(fileName)
    End Sub

    Public Sub FileMenuNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileMenuNew.Click
        Dim fileName As String
        If IsLite Then
            fileName = DefaultDataDir & "LITE." & RatesConstants.DBExt
            If File.Exists(fileName) Then Exit Sub
        Else
            Dim dlg As New SaveFileDialog
            dlg.InitialDirectory = DefaultDataDir
            dlg.DefaultExt = RatesConstants.DBExt
            dlg.Filter = String.Format(EF("GarneDex eForms databases ({0})|{0}", "Base de données de GarneDex eForms ({0})|{0}"), "*." & RatesConstants.DBExt)
            dlg.Title = EF("New Database", "Nouvelle base de données")
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            fileName = dlg.FileName
            If File.Exists(fileName) Then
                If Not Confirm(EF("The file exists. Replace it?", "Le fichier existe. Le remplacer?"), "") Then Exit Sub
                File.Delete(fileName)
            End If
        End If
        NewDataFile(fileName)
    End Sub

    Private Sub FileMenuOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileMenuOpen.Click
        Dim fileName As String = Dialogs.SelectT4Database()
        If fileName > "" Then OpenDataFile(fileName)
    End Sub

    Public Sub FileMenuConfigureDatabase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileMenuConfigureDatabase.Click
        If ConfigureDbForm IsNot Nothing AndAlso Not ConfigureDbForm.IsDisposed Then
            ConfigureDbForm.Activate()
            Exit Sub
        End If
        ConfigureDbForm = New ConfigureDb
        ConfigureDbForm.TabText = EF("Configure Database", "Configurer la base de données")
        ConfigureDbForm.Text = ConfigureDbForm.TabText
        If ConfigureDbForm.Startup(Me) Then ShowContent(ConfigureDbForm)
    End Sub

    Private Sub ConfigureDbForm_CloseMe(ByVal frm As Form) Handles ConfigureDbForm.CloseMe
        Content_CloseMe(frm)
    End Sub

    Private Sub ConfigureDbForm_CloseAllButThis(ByVal frm As Form) Handles ConfigureDbForm.CloseAllButThis
        Content_CloseAllButThis(frm)
    End Sub

    Public Sub FileMenuConvertLastYearsData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileMenuConvertLastYearsData.Click
        Dim source As String = Dialogs.SelectT4Database(EF("Select last year's database", "Sélectionner la base de données de l'an dernier"), True, "", Dialogs.DialogOptions.AllowLastYearOnly)
        If source = "" Then Exit Sub
        ConvertFiles(New String() {source})
    End Sub

    Public Sub ToolsMenuConvertLastYearsData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuConvertLastYearsData.Click
        Dim dlg As New OpenFileDialog
        dlg.Multiselect = True
        dlg.InitialDirectory = DefaultDataDir
        dlg.Filter = String.Format(EF("GarneDex eForms databases ({0})|{0}", "Base de données de GarneDex eForms ({0})|{0}"), "*." & RatesConstants.DBExtLastYear)
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ConvertFiles(dlg.FileNames)
    End Sub

    ''' <summary>
    ''' Converts each of last year's files to this year's extension beside it and opens the last.
    ''' </summary>
    Private Sub ConvertFiles(ByVal sourceFiles As String())
        CloseDataFile()
        Dim converter As New ConvertDB
        Dim target As String = ""
        For i As Integer = 0 To sourceFiles.Length - 1
            converter.SourceFileName = sourceFiles(i)
            converter.SourceFileNames = sourceFiles
            converter.SourceFileType = "T4NET"
            target = Path.ChangeExtension(sourceFiles(i), RatesConstants.DBExt)
            converter.TargetFileName = target
            If Not converter.ConvertDatabase(i + 1) Then Exit Sub
        Next
        If target > "" Then OpenDataFile(target)
    End Sub

    Public Sub ToolsMenuFindDatabase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuFindDatabase.Click
        Dim fileName As String = Dialogs.SelectT4Database(EF("Find database", "Trouver une base de données"), True, DefaultDataDir, Dialogs.DialogOptions.OpenThisYearOnly)
        If fileName > "" Then OpenDataFile(fileName)
    End Sub

    Private Sub FileMenuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileMenuExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Menus"
    ''' <summary>
    ''' Enables the menus that need a data file or a current company. The form name is not used.
    ''' </summary>
    Public Sub SetupMenus(ByVal formName As String)
        Dim hasFile As Boolean = CurrentDataFile > ""
        Dim hasCompany As Boolean = hasFile AndAlso CurrentCompanyNumber > ""
        FileMenuConfigureDatabase.Enabled = hasFile
        CompanyMenu.Enabled = hasFile
        CompanyList.Enabled = hasFile
        FormsMenu.Enabled = hasCompany
        ReportsMenu.Enabled = hasFile
        ElectronicFilingMenu.Enabled = hasFile
        For Each item As ToolStripItem In ToolsMenu.DropDownItems
            item.Enabled = hasFile OrElse item Is ToolsMenuFindDatabase OrElse item Is ToolsMenuConvertLastYearsData
        Next
        IsConfigureDbEnabled = hasFile
        If formName = "" Then LoadFormsMenu()
    End Sub

    ''' <summary>
    ''' One Forms menu item for each return type in the data file; each opens its slips.
    ''' </summary>
    Private Sub LoadFormsMenu()
        FormsMenu.DropDownItems.Clear()
        For Each tableName As String In SlipTables
            Dim caption As String = tableName
            If IsRLReturn(tableName) Then caption = "RL-" & tableName.Substring(1)
            Dim item As New ToolStripMenuItem(caption)
            item.Tag = tableName
            AddHandler item.Click, AddressOf FormsMenuItem_Click
            FormsMenu.DropDownItems.Add(item)
        Next
        ReportsMenuPrintForms.DropDownItems.Clear()
        ReportsMenuEditList.DropDownItems.Clear()
        ToolsMenuEditListFilter.DropDownItems.Clear()
        For Each tableName As String In SlipTables
            Dim item As New ToolStripMenuItem(CStr(IIf(IsRLReturn(tableName), "RL-" & tableName.Substring(1), tableName)))
            item.Tag = tableName
            item.DropDownItems.Add(EF("Slips", "Feuillets"), Nothing, AddressOf ReportsMenuPrintFormsItem_Click).Tag = "SLIP"
            item.DropDownItems.Add(EF("Summary", "Sommaire"), Nothing, AddressOf ReportsMenuPrintFormsItem_Click).Tag = "SUM"
            ReportsMenuPrintForms.DropDownItems.Add(item)
            ReportsMenuEditList.DropDownItems.Add(item.Text, Nothing, AddressOf ReportsMenuReport_Click).Tag = tableName
            ToolsMenuEditListFilter.DropDownItems.Add(item.Text, Nothing, AddressOf ToolsMenuEditListFilterItem_Click).Tag = tableName
        Next
        ElectronicFilingMenu.DropDownItems.Clear()
        For Each tableName As String In SlipTables
            Dim item As New ToolStripMenuItem(CStr(IIf(IsRLReturn(tableName), "RL-" & tableName.Substring(1), tableName)))
            item.Tag = tableName
            item.DropDownItems.Add(EF("Create XML file", "Créer le fichier XML"), Nothing, AddressOf ElectronicFilingItem_Click).Tag = False
            item.DropDownItems.Add(EF("Validate only", "Valider seulement"), Nothing, AddressOf ElectronicFilingItem_Click).Tag = True
            If IsRLReturn(tableName) Then
                item.DropDownItems.Add(EF("Remove serial numbers", "Supprimer les numéros de série"), Nothing, AddressOf ElectronicFilingRemoveSerialNumbers_Click)
                item.DropDownItems.Add(EF("RL transmittal (ED400)", "Sommaire de transmission RL (ED400)"), Nothing, AddressOf ElectronicFilingRLTransmittal_Click)
            End If
            ElectronicFilingMenu.DropDownItems.Add(item)
        Next
        ReportsMenuT5013Package.Visible = SlipTables.Contains("T5013")
        If SlipTables.Contains("T5013") Then
            Dim item As New ToolStripMenuItem(EF("T5013 forms list", "Liste des formulaires T5013"))
            AddHandler item.Click, AddressOf FormsMenuT5013List_Click
            FormsMenu.DropDownItems.Add(item)
        End If
    End Sub

    ''' <summary>The reports of the last filing run, which the next run's WriteToDisk_Cleanup2 deletes.</summary>
    Private LastFilingReports() As String = {"", "", ""}
    ''' <summary>The last RL submission created, whose transmittal the RL transmittal item prints.</summary>
    Private LastRLSubmission As XmlFiling

    ''' <summary>
    ''' Electronic filing of one return type for the companies that have its slips, sent by
    ''' Internet as an original return; "Validate only" checks the data and writes no file. The
    ''' slips' Use amounts, which the XML takes, are filled first; an RL submission numbers its slips.
    ''' The outcome is shown and the critical errors and warnings reports opened.
    ''' </summary>
    Private Sub ElectronicFilingItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = CType(sender, ToolStripItem)
        Dim filing As New XmlFiling
        filing.ReturnTypesSelected = CStr(item.OwnerItem.Tag)
        filing.ValidationOnly = CBool(item.Tag)
        filing.MagDiskType = "I"
        filing.MagDataType = IIf(IsRLReturn(filing.ReturnTypesSelected), "1", "O")
        filing.ProgressControl = New Label
        filing.ProgressControl2 = New Label
        If Not filing.XmlPrepare() Then Exit Sub
        Dim companies As New List(Of String)
        For Each row As DataRow In filing.CreateCompanyDS().Tables("Company").Rows
            companies.Add(CStr(row("CompanyNumber")))
        Next
        If filing.ReturnTypesSelected = "T4" Then T4Slip.UseFieldsForAllSlips(String.Join(",", companies.ToArray))
        If filing.ReturnTypesSelected = "R1" Then R1Slip.UseFieldsForAllSlips(String.Join(",", companies.ToArray))
        filing.IsRLSubmissionMode = filing.IsRLMagMedia AndAlso Not filing.ValidationOnly
        filing.XmlProcess()
        ' A run stopped before its reports has said why.
        If filing.Aborted OrElse filing.CriticalFileName = "" Then Exit Sub
        ' WriteToDisk_Cleanup2 first deletes the reports that its fields name, as those of the last
        ' run: it is given the last run's, so this run's stay for the user. It then copies the final
        ' file out of Temp (a created file without critical errors) and removes the working file.
        Dim reports() As String = {filing.CriticalFileName, filing.WarningFileName, filing.EFileName}
        filing.CriticalFileName = LastFilingReports(0)
        filing.WarningFileName = LastFilingReports(1)
        filing.EFileName = LastFilingReports(2)
        filing.WriteToDisk_Cleanup2()
        LastFilingReports = reports
        Dim written As Boolean = Not filing.ValidationOnly AndAlso Not filing.Aborted
        If written AndAlso filing.IsRLMagMedia Then LastRLSubmission = filing
        Dim outcome As String = CStr(IIf(filing.XmlErrorCount = 0, EF("No critical errors found.", "Aucune erreur critique relevée."),
            String.Format(EF("{0} critical errors found: they must be corrected before filing.", "{0} erreurs critiques relevées : elles doivent être corrigées avant la transmission."), filing.XmlErrorCount)))
        If written Then
            outcome &= vbCrLf & String.Format(EF("The XML file was written: {0}", "Le fichier XML a été créé : {0}"), filing.TargetFileName)
        ElseIf Not filing.ValidationOnly Then
            outcome &= vbCrLf & EF("No XML file was written.", "Aucun fichier XML n'a été créé.")
        End If
        outcome &= vbCrLf & String.Format(EF("The reports are in {0}", "Les rapports se trouvent dans {0}"), filing.XmlOutputDirTemp.TrimEnd("\"c, "/"c))
        RemoteClass.ShowMessageBox(outcome, item.OwnerItem.Text & " - " & item.Text)
        For Each report As String In {reports(0), reports(1)}
            If File.Exists(report) Then Start(report)
        Next
    End Sub

    ''' <summary>Clears the serial numbers of one RL return's slips, once the user agrees.</summary>
    Private Sub ElectronicFilingRemoveSerialNumbers_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = CType(sender, ToolStripItem)
        If Not Confirm(String.Format(EF("Remove the serial numbers of the {0} slips?", "Supprimer les numéros de série des relevés {0}?"), item.OwnerItem.Text), "") Then Exit Sub
        Dim filing As New XmlFiling
        filing.ReturnTypesSelected = CStr(item.OwnerItem.Tag)
        filing.RemoveSerialNumbers()
        RemoteClass.ShowMessageBox(EF("The serial numbers were removed.", "Les numéros de série ont été supprimés."), item.OwnerItem.Text)
    End Sub

    ''' <summary>
    ''' The transmittal (ED400) of the last RL submission created for this return: its transmitter,
    ''' companies and slips.
    ''' </summary>
    Private Sub ElectronicFilingRLTransmittal_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = CType(sender, ToolStripItem)
        If LastRLSubmission Is Nothing OrElse LastRLSubmission.ReturnTypesSelected <> CStr(item.OwnerItem.Tag) Then
            RemoteClass.ShowMessageBox(EF("The transmittal goes with an RL submission: create the XML file first.", "Le sommaire de transmission accompagne une transmission RL : créez d'abord le fichier XML."), item.OwnerItem.Text)
        Else
            LastRLSubmission.PrintRLTransmittal()
        End If
    End Sub

    Private Sub FormsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        RemoteClass.OpenFormRequest(CStr(CType(sender, ToolStripItem).Tag), 1, -1)
    End Sub

    Private Sub FormsMenuT5013List_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim list As New T5013FormsList
        list.MdiParentX = Me
        list.TabText = "T5013"
        list.Text = list.TabText
        ShowContent(list, DockState.DockRight)
    End Sub

    Public Sub ViewMenuStartPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewMenuStartPage.Click
        ShowStartPage()
    End Sub

    Private Sub ViewMenuCompanyList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewMenuCompanyList.Click, CompanyMenuSelectCompany.Click
        ShowCompanyPickList()
    End Sub

    Public Sub CompanyMenuNewCompany_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CompanyMenuNewCompany.Click
        If CurrentDataFile = "" Then Exit Sub
        If IsLite AndAlso CompanyList.Items.Count >= 5 Then
            RemoteShowMessageBox(EF("The Lite version holds at most 5 companies.", "La version Lite permet au plus 5 entreprises."), "")
            Exit Sub
        End If
        Dim name As String = InputBox(EF("Name of the new company:", "Nom de la nouvelle entreprise :"), EF("New Company", "Nouvelle entreprise"))
        If name.Trim = "" Then Exit Sub
        Dim number As String = AddCompany(name.Trim)
        LoadCompanyList()
        ChangeCurrentCompany(number)
        RemoteClass.OpenFormRequest("COMPANY", 1, -1)
    End Sub

    ''' <summary>
    ''' Opens the current company's form, whose edits are saved as a new company's are.
    ''' </summary>
    Private Sub CompanyMenuEditCompany_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CompanyMenuEditCompany.Click
        If CurrentCompanyNumber = "" Then Exit Sub
        RemoteClass.OpenFormRequest("COMPANY", 1, -1)
    End Sub

    Public Sub SetupMenuUserSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetupMenuUserSettings.Click
        RemoteClass.OpenFormRequest("USERSETTINGS", 1, -1)
    End Sub

    Private Sub WindowsMenuCloseAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WindowsMenuCloseAll.Click
        CloseAllForms("A")
    End Sub
#End Region

#Region "Reports"
    ''' <summary>
    ''' The print dialog of one return type's slips (SLIP) or summary (SUM).
    ''' </summary>
    Private Sub ReportsMenuPrintFormsItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = CType(sender, ToolStripItem)
        Dim returnType As String = CStr(item.OwnerItem.Tag)
        Dim frm As New PrintFormsDialog
        AddHandler frm.CloseMe, AddressOf Content_CloseMe
        AddHandler frm.CloseAllButThis, AddressOf Content_CloseAllButThis
        If frm.Startup(returnType, CStr(item.Tag), 0, "") Then
            frm.TabText = item.OwnerItem.Text & " " & item.Text
            ShowContent(frm)
        End If
    End Sub

    Private Sub ReportsMenuT5013Package_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReportsMenuT5013Package.Click
        Dim frm As New PrintT5013FormsDialog
        AddHandler frm.CloseMe, AddressOf Content_CloseMe
        AddHandler frm.CloseAllButThis, AddressOf Content_CloseAllButThis
        If frm.Startup() Then ShowContent(frm)
    End Sub

    ''' <summary>
    ''' Each report item previews its report of the data file, for every company: company
    ''' statistics shows its own preview; the others get their layout (ReportInfo, which must be
    ''' there) and data first. Statistics, summary and filing status count each company's slips
    ''' first. An Edit list item lists the slips of its return type that pass the filter saved by
    ''' Tools > Edit list filter.
    ''' </summary>
    Private Sub ReportsMenuReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReportsMenuCompanyFilingStatus.Click,
        ReportsMenuCompanyStatistics.Click, ReportsMenuCompanySummary.Click, ReportsMenuGroupException.Click, ReportsMenuCompanyGroupList.Click, ReportsMenuEventViewer.Click, ReportsMenuR1Errors.Click, ReportsMenuXmlHistory.Click
        Dim item As ToolStripItem = CType(sender, ToolStripItem)
        Dim report As New PrintReportsDX
        Dim name As String = item.Name
        Dim reportName As String
        If item.OwnerItem Is ReportsMenuEditList Then
            name = ReportsMenuEditList.Name
            report.MainTable = CStr(item.Tag)
            report.ReturnTypeToPrint = item.Text
            reportName = report.MainTable & "Edit"
        Else
            report.MainTable = "T4"
            reportName = name.Substring("ReportsMenu".Length)
        End If
        If name = "ReportsMenuCompanyStatistics" Then
            Company.SetAllIsActive()
            report.CreateCompanyStatistics()
            Exit Sub
        End If
        report.ReturnType = report.MainTable
        report.CompanyOrder = "Company.Name1"
        report.CreateReportInfo(reportName)
        If report.ReportInfo.Tables(0).Rows.Count = 0 Then
            RemoteShowMessageBox("The ReportInfo records for " & reportName & " are missing from MetaDataR.mdb.", "")
            Exit Sub
        End If
        Select Case name
            Case "ReportsMenuEditList"
                Dim filter As String = GetUserIniSetting(report.ReturnType & " Slip Filter", "SqlClause")
                If filter > "" Then report.SlipFilter = filter
                BTObjects.PopulatePrintFields(report.MainTable)
                report.DataToPrint = report.GetEditListData() : report.CreateEditList()
            Case "ReportsMenuCompanyFilingStatus", "ReportsMenuCompanySummary"
                ' The slips are counted, and CompanySummaryTemp, which GetCompanyData joins to each
                ' company, gets a row for each of its returns for the filing status, none for the
                ' summary (one line a company).
                Dim companies As New List(Of String)
                For Each row As DataRow In ReportData("Company", "Select CompanyNumber From Company").Tables(0).Rows
                    companies.Add(CStr(row("CompanyNumber")))
                Next
                Dim filingStatus As Boolean = name = "ReportsMenuCompanyFilingStatus"
                BTObjects.PopulatePrintTables("COMPANYSUMMARYTEMP", String.Join(",", companies), False, "", New With {.CheckedItems = If(filingStatus, ReturnTypes, New ArrayList)})
                If filingStatus Then report.CompanyOrder = "Company.Name1, CST.ReturnType"
                report.DataToPrint = report.GetCompanyData()
                If filingStatus Then report.CreateCompanyFilingStatus() Else report.CreateCompanySummary()
            Case "ReportsMenuGroupException" : report.DataToPrint = ReportData("UserData", "Select * From Company Order By Name1") : report.CreateCompanyGroupExceptionReport()
            Case "ReportsMenuCompanyGroupList" : report.DataToPrint = ReportData("Company", "Select * From Company Order By Name1") : report.CreateCompanyGroupList(EF("All companies", "Toutes les entreprises"))
            Case "ReportsMenuEventViewer" : report.DataToPrint = ReportData("Company", "Select * From Event Order By EventDate") : report.CreateEventViewerReport()
            Case "ReportsMenuR1Errors"
                ' The errors of R1Slip.SlipErrors: no last name, or a Box O amount without its code.
                report.DataToPrint = ReportData("R1", "Select * From R1 Where LastName Is Null Or LastName = '' Or (OtherInc <> 0 And (CodeBoxOR1 Is Null Or CodeBoxOR1 = ''))")
                report.CreateR1ErrorReport()
            Case "ReportsMenuXmlHistory" : report.DataToPrint = report.GetXmlHistoryData() : report.CreateXMLHistoryReport()
        End Select
        If Not report.ReportAborted Then report.Report.ShowPreview()
    End Sub

    Private Function ReportData(ByVal tableName As String, ByVal sql As String) As DataSet
        Dim ds As New DataSet
        DataAccessInterface.CreateTaxslipConnection()
        DataAccessInterface.DTMain.CreateDataSet(ds, tableName, sql, Globals.ConnectionAction.None)
        Return ds
    End Function

    ''' <summary>
    ''' Print this form (File menu, toolbar): the print dialog of the screen's table with its
    ''' current slip checked.
    ''' </summary>
    Private Sub RemotePrintThisForm(ByVal formToPrint As Object)
        Dim table As String = CStr(formToPrint.TableName).ToUpper
        Dim slipId As Double = 0
        Try
            slipId = CDbl(IfNull(CallByName(formToPrint, formToPrint.IdentityField, CallType.Get), 0))
        Catch ex As Exception
        End Try
        Dim frm As New PrintFormsDialog
        AddHandler frm.CloseMe, AddressOf Content_CloseMe
        AddHandler frm.CloseAllButThis, AddressOf Content_CloseAllButThis
        If frm.Startup(table, "SLIP", slipId, "") Then
            frm.TabText = table
            ShowContent(frm)
        End If
    End Sub
#End Region

#Region "Tools"
    Public Sub ToolsMenuImportTemplate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuImportTemplate.Click
        Dim template As String = TemplatesDir & "ImportTemplate.xls"
        If File.Exists(template) Then Start(template) Else RemoteShowMessageBox(EF("The import template was not found: ", "Modèle d'importation introuvable : ") & template, "")
    End Sub

    Public Sub ToolsMenuImportXmlCRA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuImportXmlCRA.Click
        ImportXmlFile(False)
    End Sub

    Public Sub ToolsMenuImportXmlMRQ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuImportXmlMRQ.Click
        ImportXmlFile(True)
    End Sub

    ''' <summary>
    ''' Imports the returns of a CRA or MRQ file into the companies it names (made when missing),
    ''' once the file passes its schema.
    ''' </summary>
    Private Sub ImportXmlFile(ByVal isQuebec As Boolean)
        Dim fileName As String = Dialogs.SelectXmlImportFile()
        If fileName = "" Then Exit Sub
        SaveUserIniSetting("ImportXML", "FileName", fileName)
        Dim importer As New ImportXml
        importer.ImportedReturns = New ArrayList
        importer.Progress = New Label
        importer.IsQuebec = isQuebec
        importer.NewCompany = True
        If Not importer.ValidateXmlFile(fileName) Then
            RemoteShowMessageBox(EF("The file does not pass the filing schema and was not imported: ", "Le fichier n'est pas conforme au schéma et n'a pas été importé : ") & fileName, "")
            Exit Sub
        End If
        importer.ImportData(fileName)
        LoadCompanyList()
    End Sub

    Public Sub ToolsMenuImportFromExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuImportFromExcel.Click
        ImportFile(Dialogs.SelectImportFile(), False)
    End Sub

    Public Sub ToolsMenuImportFromCSV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuImportFromCSV.Click
        ImportFile(Dialogs.SelectImportFile(, "(*.csv)|*.csv"), True)
    End Sub

    ''' <summary>
    ''' Imports the chosen workbook or CSV file through the import class, step by step: the sheet,
    ''' the table named in its first cell, the required fields, the column names, the companies
    ''' and the data, then the rows themselves. Each failed check says why and stops.
    ''' </summary>
    Private Sub ImportFile(ByVal fileName As String, ByVal isCsv As Boolean)
        If fileName = "" Then Exit Sub
        SaveUserIniSetting("Import", "FileName", fileName)
        Dim caption As String = EF(70, "Import Failed", "L'importation a échoué")
        Dim importer As New Import
        importer.IsImportFromExcel = Not isCsv
        If isCsv Then importer.OpenCsv() Else importer.OpenExcel()
        Try
            If Not importer.OpenExcelFile(fileName) Then
                RemoteShowMessageBox(EF("The file could not be opened: ", "Impossible d'ouvrir le fichier : ") & fileName, caption)
                Exit Sub
            End If
            Dim sheets As ArrayList = importer.GetWorksheetNames()
            Dim sheet As Object = If(sheets.Count > 0, sheets(0), Nothing)
            ' A workbook of several sheets (as the import template) imports the sheet the user picks.
            If Not isCsv AndAlso sheets.Count > 1 Then
                Dim choice As New ComboBox
                choice.Items.AddRange(sheets.ToArray)
                Dim pick As New PickList
                pick.Setup(choice)
                pick.ShowDialog(Me)
                sheet = pick.GetResult()
                If sheet Is Nothing Then Exit Sub
            End If
            If sheet Is Nothing OrElse Not importer.GetSelectedSheet(sheet) Then
                RemoteShowMessageBox(EF("The file holds no sheet to import.", "Le fichier ne contient aucune feuille à importer."), caption)
                Exit Sub
            End If
            Dim table As String = IIf(isCsv, importer.ValidateCsv(fileName), importer.ValidateDataTable())
            If table = "" OrElse table.StartsWith("~") Then
                RemoteShowMessageBox(EF("The first cell must name the table to import (COMPANY or a return type in this file): ", "La première cellule doit nommer la table à importer (COMPANY ou un type de déclaration de ce fichier) : ") & table.TrimStart("~"c), caption)
                Exit Sub
            End If
            Dim msg As String = importer.MissingRequiredFields()
            If msg > "" Then
                RemoteShowMessageBox(EF("Required fields are missing: ", "Champs obligatoires manquants : ") & msg, caption)
                Exit Sub
            End If
            If importer.ExportXlsToText(fileName, IIf(isCsv, Path.GetFileName(fileName), CStr(sheet))) = "" Then Exit Sub
            msg = importer.ValidateFieldNames() & importer.ValidateNoDuplicateFieldNames()
            If msg > "" Then
                RemoteShowMessageBox(EF("These columns cannot be imported: ", "Ces colonnes ne peuvent être importées : ") & msg, caption)
                Exit Sub
            End If
            ' Slips go into the companies that a COMPANY.NAME1 column names, else into the current one.
            importer.UseCompanyInSheet = table <> "COMPANY" AndAlso importer.FindColumnInHeaderRow("COMPANY.NAME1") > 0
            Dim cannotImport As Boolean = False
            msg = ""
            If table = "COMPANY" Then
                msg = importer.ValidateCompanies2(cannotImport)
            ElseIf importer.UseCompanyInSheet Then
                msg = importer.ValidateCompanies1(cannotImport)
            End If
            If cannotImport Then
                RemoteShowMessageBox(msg, caption)
                Exit Sub
            ElseIf msg > "" AndAlso Not Confirm(msg & vbCrLf & vbCrLf & EF("Continue the import?", "Poursuivre l'importation?"), "") Then
                Exit Sub
            End If
            msg = importer.ValidateData()
            If msg > "" Then
                RemoteShowMessageBox(msg, caption)
                Exit Sub
            End If
            ' No key field: every row is added as a new slip.
            importer.KeyField = ""
            importer.UpdateAction = ""
            importer.ImportData()
            RemoteShowStatusMessage(String.Format(EF("{0} rows imported.", "{0} rangées importées."), importer.RowsImported))
        Finally
            importer.CloseExcel()
        End Try
        LoadCompanyList()
    End Sub

    Private Sub ToolsMenuAdjustments_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuAdjustments.Click
        Dim frm As New PrintAdjustmentDialog
        AddHandler frm.CloseMe, AddressOf Content_CloseMe
        AddHandler frm.CloseAllButThis, AddressOf Content_CloseAllButThis
        frm.Startup()
        ShowContent(frm)
    End Sub

    Private Sub ToolsMenuGlobalChangeAdjustmentOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuGlobalChangeAdjustmentOptions.Click
        Dim frm As New GlobalChangeAdjustmentOptions
        AddHandler frm.CloseMe, AddressOf Content_CloseMe
        AddHandler frm.CloseAllButThis, AddressOf Content_CloseAllButThis
        frm.Startup()
        ShowContent(frm)
    End Sub

    Private Sub ToolsMenuGlobalChangeOther_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuGlobalChangeOther.Click
        Dim frm As New GlobalChangeOther
        AddHandler frm.CloseMe, AddressOf Content_CloseMe
        AddHandler frm.CloseAllButThis, AddressOf Content_CloseAllButThis
        frm.Startup()
        ShowContent(frm)
    End Sub

    Private Sub ToolsMenuSetStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuSetStatus.Click
        ShowContent(New SetStatus)
    End Sub

    ''' <summary>
    ''' The filing status of the current company's T4 return (the dialog shows itself).
    ''' </summary>
    Private Sub ToolsMenuFilingStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolsMenuFilingStatus.Click
        Dim frm As New FilingStatusUpdateDialog
        frm.Startup(CurrentCompanyNumber, "T4")
    End Sub

    ''' <summary>
    ''' The edit-list filter of one return type (the dialog shows itself), which its Edit list uses.
    ''' </summary>
    Private Sub ToolsMenuEditListFilterItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As New EditListFilterModify
        frm.Startup(CStr(CType(sender, ToolStripItem).Tag))
    End Sub
#End Region

#Region "Help"
    Public Sub HelpMenuUserGuide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpMenuUserGuide.Click
        ShowHelpTopic("")
    End Sub

    Public Sub HelpMenuTechnicalSupportOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpMenuTechnicalSupportOptions.Click
        ShowHelpTopic("Technical_Support.htm")
    End Sub

    ''' <summary>
    ''' Opens the help file (DB\eForms.chm beside the program) at topic, or says that it is missing.
    ''' </summary>
    Private Sub ShowHelpTopic(ByVal topic As String)
        If Not File.Exists(T4NHelpFile) Then
            RemoteShowMessageBox(EF("The help file was not found: ", "Fichier d'aide introuvable : ") & T4NHelpFile, "")
        ElseIf topic = "" Then
            Help.ShowHelp(Me, T4NHelpFile)
        Else
            Help.ShowHelp(Me, T4NHelpFile, HelpNavigator.Topic, topic)
        End If
    End Sub

    Public Sub HelpMenuDiagnostics_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpMenuDiagnostics.Click
        Dim diagnostics As New PT_Common.Diagnostics2
        diagnostics.TabText = EF(1314, "Diagnostics2", "Diagnostic2")
        diagnostics.Text = diagnostics.TabText
        diagnostics.MdiParentForm = Me
        ShowContent(diagnostics)
    End Sub

    Public Sub HelpMenuVideos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpMenuVideos.Click
        Start(EF("http://vendor.example/eForms/Videos/Videos.html", "http://vendor.example/eForms/Videos/Videos-FR.html"))
    End Sub

    Public Sub HelpMenuSendErrorLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpMenuSendErrorLog.Click
        Dim errorLogFtp As New Ftp
        If errorLogFtp.SendErrorLog() Then RemoteShowStatusMessage(EF("Error log sent.", "Journal des erreurs envoyé."))
    End Sub
#End Region

#Region "Developer"
    ''' <summary>Forms opened while programmer's mode is on let their screen metadata be edited.</summary>
    Private Sub DeveloperMenuProgrammersMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeveloperMenuProgrammersMode.Click
        ProgrammersModeVariables.ProgrammersMode = DeveloperMenuProgrammersMode.Checked
    End Sub

    Private Sub DeveloperMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeveloperMenuJim1.Click, DeveloperMenuJim2.Click, DeveloperMenuJim3.Click, DeveloperMenuJim4.Click, DeveloperMenuMelsatix1.Click, DeveloperMenuMelsatix2.Click, DeveloperMenuMelsatix3.Click, DeveloperMenuMelsatix4.Click,
        DeveloperMenuStephen1.Click, DeveloperMenuStephen2.Click, DeveloperMenuStephen3.Click, DeveloperMenuStephen4.Click, DeveloperMenuTestGrid.Click, DeveloperMenuMelsatixForm.Click, DeveloperMenuFloater.Click,
        DeveloperMenuHattie1.Click, DeveloperMenuHattie2.Click, DeveloperMenuHattie3.Click, DeveloperMenuHattie4.Click
        Select Case CType(sender, ToolStripItem).Name
            Case "DeveloperMenuJim1" : Jim.Setup1(Me)
            Case "DeveloperMenuJim2" : Jim.Setup2(Me)
            Case "DeveloperMenuJim3" : Jim.Setup3(Me)
            Case "DeveloperMenuJim4" : Jim.Setup4(Me)
            Case "DeveloperMenuMelsatix1" : Melsatix.Setup1(Me)
            Case "DeveloperMenuMelsatix2" : Melsatix.Setup2(Me)
            Case "DeveloperMenuMelsatix3" : Melsatix.Setup3(Me)
            Case "DeveloperMenuMelsatix4" : Melsatix.Setup4(Me)
            Case "DeveloperMenuStephen1" : stephen.Setup1(Me)
            Case "DeveloperMenuStephen2" : stephen.Setup2(Me)
            Case "DeveloperMenuStephen3" : stephen.Setup3(Me)
            Case "DeveloperMenuStephen4" : stephen.Setup4(Me)
            Case "DeveloperMenuTestGrid" : Call New TestGrid().Show(Me)
            Case "DeveloperMenuMelsatixForm" : Call New MelsatixForm().Show(Me)
            Case "DeveloperMenuFloater" : Call New TORVOTEC.Floater().Show(Me)
            Case "DeveloperMenuHattie1" : Hattie.Setup1(Me)
            Case "DeveloperMenuHattie2" : Hattie.Setup2(Me)
            Case "DeveloperMenuHattie3" : Hattie.Setup3(Me)
            Case "DeveloperMenuHattie4" : Hattie.Setup4(Me)
        End Select
    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' Gives every toolbar button its picture, in its disabled look until a data-entry screen
    ''' turns it on.
    ''' </summary>
    Public Sub LoadToolBarIcons()
        For Each item As ToolStripItem In ToolStrip1.Items
            If TypeOf item Is ToolStripButton Then ConfigureToolBarIcon(item, IIf(item.Enabled, "R", "D"))
        Next
    End Sub

    ''' <summary>
    ''' Mode "R" shows the button ready to use, "D" disabled.
    ''' </summary>
    Public Sub ConfigureToolBarIcon(ByVal item As ToolStripItem, ByVal mode As String)
        Dim image As Image = TryCast(My.Resources.Resources.ResourceManager.GetObject(item.Name), Image)
        If image IsNot Nothing Then item.Image = image
        item.Enabled = (mode = "R")
    End Sub
#End Region

#Region "Remote requests"
    Private Sub RemoteShowMessageBox(ByVal message As Object, ByVal caption As String)
        MessageBox.Show(Me, CStr(message), IIf(caption = "", InformalAppName, caption))
    End Sub

    Private Sub RemoteShowErrorMessage(ByVal ex As Exception, ByVal specialMessage As String)
        WriteToErrorLog(ex.Message, ex.StackTrace, specialMessage)
        Dim dlg As New ErrorDialog
        dlg.Setup(ex, specialMessage)
        ' Quit (Abort) ends the program: the windows close (settings saved, file unlocked), then End
        ' stops it also when the error came from inside another dialog.
        If dlg.ShowDialog(Me) = DialogResult.Abort Then
            Application.Exit()
            End
        End If
    End Sub

    Private Sub RemoteShowStatusMessage(ByVal message As String)
        StatusLabel.Text = message
        StatusStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' The wait message shows in the status bar until the request to close it.
    ''' </summary>
    Private Sub RemoteShowPleaseWait(ByVal message1 As String, ByVal message2 As String, ByVal closeForm As Boolean)
        RemoteShowStatusMessage(IIf(closeForm, "", Trim(message1 & " " & message2)))
        Me.Cursor = IIf(closeForm, Cursors.Default, Cursors.WaitCursor)
    End Sub

    Private Sub RemoteShowPositionMessage(ByVal message As String)
        tbPositionIndicator.Text = message
    End Sub

    Private Sub RemoteShowConfirmBox(ByVal message As Object, ByVal caption As String, ByRef returnValue As Boolean, ByVal defaultButton As MessageBoxDefaultButton)
        returnValue = MessageBox.Show(Me, CStr(message), IIf(caption = "", InformalAppName, caption), MessageBoxButtons.YesNo, MessageBoxIcon.Question, defaultButton) = DialogResult.Yes
    End Sub

    ''' <summary>
    ''' A slip class sets IgnoreLoseFocus before it opens a box, and the screen's Activated after the box clears it. Mono
    ''' gives the screen in front neither Deactivate nor Activated around a modal box, so once no box is open the screen
    ''' whose class still has it set gets that pair here.
    ''' </summary>
    Private Sub ReactivateAfterBox(ByVal sender As Object, ByVal e As EventArgs)
        If ActiveMdiChild Is Nothing Then Exit Sub
        For Each frm As Form In Application.OpenForms
            If frm.Modal Then Exit Sub
        Next
        For Each de As DataEntryDriver.DataEntryScreenInformation In DataEntryScreens.DECollection
            If de.DataEntryVBForm Is ActiveMdiChild AndAlso de.TaxSlipClass.IgnoreLoseFocus Then
                de.DataEntryScreen.Form_Deactivate(ActiveMdiChild, e)
                de.DataEntryScreen.Form_Activated(ActiveMdiChild, e)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' An open screen for formName comes to the front; otherwise the data-entry driver opens it.
    ''' </summary>
    Private Sub RemoteOpenFormRequest(ByVal formName As String, ByVal pageNumber As Integer, ByVal id As Double)
        ' Mono deactivates the form in front before it activates another only while that form has the focus; asked from a docked
        ' list (the T5013 forms list), it would leave after, and take the Edit menu and navigation from the form brought up.
        If ActiveMdiChild IsNot Nothing Then ActiveMdiChild.Activate()
        For Each de As DataEntryDriver.DataEntryScreenInformation In DataEntryScreens.DECollection
            If CStr(de.TaxSlipClass.TableName).ToUpper = formName.ToUpper AndAlso de.DataEntryVBForm IsNot Nothing AndAlso de.DataEntryVBForm.Visible Then
                de.DataEntryVBForm.Activate()
                If pageNumber > 0 Then de.DataEntryScreen.GoToPage(pageNumber, "FORM")
                Exit Sub
            End If
        Next
        If pageNumber = OpenForms.ChangeFocus Then Exit Sub
        DataEntryScreens.OpenForm(formName, pageNumber, id)
    End Sub

    ''' <summary>
    ''' Requests by number (RemoteClass.SpecialFunction_*): "1" redraws the open screens, "4"
    ''' reloads the screens of table param1, "5" reports a lost connection (ErrorDialogQuit), "6"
    ''' asks a question with a check box, "7" makes param1 the current company, "8" opens the print
    ''' layout editor on the report of the print dialog in front, "9" loads the screenless class param2.
    ''' </summary>
    Private Sub RemoteSpecialFunction(ByVal specialFunctionNumber As String, ByVal param1 As Object, ByVal param2 As Object, ByVal param3 As Object)
        Select Case specialFunctionNumber
            Case "1", "4"
                For Each de As DataEntryDriver.DataEntryScreenInformation In New ArrayList(DataEntryScreens.DECollection)
                    If specialFunctionNumber = "1" Then
                        de.TaxSlipClass.RefreshDisplay("")
                    ElseIf CStr(de.TaxSlipClass.TableName).ToUpper = CStr(param1).ToUpper Then
                        de.TaxSlipClass.RefreshMasterDataSet()
                    End If
                Next
            Case "5"
                Dim dlg As New ErrorDialogQuit
                dlg.da = TryCast(param1, DataAccess)
                dlg.ex = param2
                dlg.ShowDialog(Me)
            Case "6"
                Dim question As ArrayList = CType(param1, ArrayList)
                Dim dlg As New PT_Common.MessageWithCheckbox
                dlg.StartPosition = FormStartPosition.CenterParent
                dlg.Message = CStr(question(0))
                dlg.CheckboxQuestion = CStr(question(1))
                dlg.CheckboxAnswer = CBool(question(2))
                dlg.Caption = CStr(question(3))
                dlg.AddYesNo()
                question(4) = (dlg.ShowDialog(Me) = DialogResult.Yes)
                question(2) = dlg.CheckboxAnswer
            Case "7"
                ChangeCurrentCompany(CStr(param1))
            Case "8"
                DataEntryScreens.OpenForm("REPORTINFO", 1, -1, CType(ActiveMdiChild, PrintFormsDialog).LayoutName)
            Case "9"
                DataEntryScreens.Add(param2)
        End Select
    End Sub
#End Region

End Class
