' Builds a docked start page whose link labels open the application's common tasks: help, database
' setup, company setup, data import, filing guidance and program update checks. Most link handlers
' first record usage through UsageInformation and then call the matching menu handler on
' My.Forms.MDIParent with Nothing arguments, so a link behaves like choosing that menu command.
' Paired SetOn/SetOff methods enable or disable groups of links together, and some handlers
' disable their own links while a long step runs. The update check runs on the UI thread and
' reports its result in lblProgramUpdateText. The CloseMe and CloseAllButThis events let the page
' ask its host to close it or the other documents.
Imports SYRIVO
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.RemoteClass
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class StartPage2
    Inherits DockContent

    ''' <summary>
    ''' These controls are declared WithEvents so that Handles clauses can attach handlers to them,
    ''' and InitializeComponent creates them.
    ''' </summary>
    Friend WithEvents TableLayoutPanelHowCanWeHelp As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblHowCanWeHelp As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents FlowLayoutPanelLeft As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblMyHistory As System.Windows.Forms.Label
    Friend WithEvents LinkLabelLookupHistory As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelTechSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelVideos As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSpacer3 As System.Windows.Forms.Label
    Friend WithEvents lblSpacer2 As System.Windows.Forms.Label
    Friend WithEvents lblSpacer1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelGettingStarted As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblGettingStarted As System.Windows.Forms.Label
    Friend WithEvents PicBoxVideoGettingStarted As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanelImporting As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PicBoxVideoImporting As System.Windows.Forms.PictureBox
    Friend WithEvents lblImportingDataFiles As System.Windows.Forms.Label
    Friend WithEvents LabelCheck As System.Windows.Forms.Label
    Friend WithEvents LinkLabelToggleAutoChecking As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelCurrentDatabase As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelFindDatabases As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelConvertMultipleDatabases As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelDiagnostics As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSpacer4 As System.Windows.Forms.Label

    ''' <summary>
    ''' Container for the components created by InitializeComponent.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls must exist before the page can be shown, so InitializeComponent runs first and the
    ''' Load and FormClosed handlers are attached afterwards with AddHandler instead of Handles
    ''' clauses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf StartPage_Load
        AddHandler Me.FormClosed, AddressOf StartPage_FormClosed
    End Sub

    ''' <summary>
    ''' Raised with this page as its argument when the page asks its host to close it.
    ''' </summary>
    Public Event CloseMe As CloseMeEventHandler
    ''' <summary>
    ''' Has the standard (Object, EventArgs) handler shape, so it can be attached to an ordinary
    ''' control event; it ignores sender and e and raises CloseMe for this page.
    ''' </summary>
    Private Sub CloseMeX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseMe(Me)
    End Sub

    ''' <summary>
    ''' Raised with this page as its argument when the host should close every document except this
    ''' one.
    ''' </summary>
    Public Event CloseAllButThis As CloseAllButThisEventHandler
    ''' <summary>
    ''' Same adapter pattern as CloseMeX: it ignores the incoming arguments and passes Me.
    ''' </summary>
    Private Sub CloseAllButThisX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub

    Sub ConfigureControls()
    End Sub

#Region "Program Update section"
#Region "check for program update (startup)"
    ''' <summary>
    ''' Disables the check-now link while the check runs so it cannot be clicked again, and makes
    ''' the status label visible before the result text is written into it.
    ''' </summary>
    Sub CheckForProgramUpdate()
        LinkLabelProgramUpdateCheckNow.Enabled = False
        lblProgramUpdateText.Visible = True
        ' Starts empty and is passed to CheckProgramUpdateType; its text is shown only in the
        ' ERROR case.
        Dim ErrorMessage As String = ""
        Select Case BTObjects.CheckProgramUpdateType(ErrorMessage)
            Case NewVersionStatus.NEWER
                lblProgramUpdateText.Text = EF("New version available", "Nouvelle version disponible")
                ' The download page opens only when a newer version is found and the user
                ' confirms. Otherwise only the label changes.
                If Confirm(EF("New version available. Go to download page?", "Nouvelle version disponible. Aller à la page de téléchargement?"), EF("Update", "Mise à jour")) Then
                    Process.Start(EF("http://www.taxforms.example/eForms/eForms_Downloads.html", "http://www.taxforms.example/eForms/eForms_Downloads-FR.html"))
                End If
            Case NewVersionStatus.EQUAL
                lblProgramUpdateText.Text = EF("Current version is up-to-date", "La version installée est à jour")
            Case NewVersionStatus.ERROR
                lblProgramUpdateText.Text = ErrorMessage
            ' Covers any status other than NEWER, EQUAL or ERROR, so the label always gets some
            ' text.
            Case Else
                lblProgramUpdateText.Text = EF("Unknown error", "Erreur inconnue")
        End Select
        ' Re-enables the link only after the label is set. The click handler then re-enables the
        ' whole update group as well.
        LinkLabelProgramUpdateCheckNow.Enabled = True
    End Sub
#End Region

    ''' <summary>
    ''' Shows the current auto-check setting from the user INI file. Only the exact value "Y" shows
    ''' ON. Any other value, including the "N" passed to IfZLS, shows OFF.
    ''' </summary>
    Private Sub DisplayProgramCheckingOnOffStatus()
        Dim autoUpdateChecking As String = IfZLS(GetUserIniSetting("Settings", "AutoCheckProgramUpdate"), "N")
        If autoUpdateChecking = "Y" Then
            LinkLabelToggleAutoChecking.Text = EF("Update checking is ON", "La vérification automatique est ACTIVÉE")
        Else
            LinkLabelToggleAutoChecking.Text = EF("Update checking is OFF", "La vérification automatique est DÉSACTIVÉE")
        End If
    End Sub

#End Region

#Region "turn off and on various links and buttons"
    ''' <summary>
    ''' Both new-database links share one click handler, so they are always enabled and disabled
    ''' together.
    ''' </summary>
    Sub FileLinkSetOn()
        LinkLabelNewDatabase.Enabled = True
        LinkLabelNewDatabase2.Enabled = True
    End Sub
    Sub FileLinkSetOff()
        LinkLabelNewDatabase.Enabled = False
        LinkLabelNewDatabase2.Enabled = False
    End Sub

    ''' <summary>
    ''' Reads the file one line at a time and returns True at the first line that contains "VIDEO"
    ''' in any letter case, for example "Show Video=1". An empty file, or one without that word,
    ''' returns False. The Using block closes the reader even on the early return. A file that does
    ''' not exist makes the StreamReader constructor throw.
    ''' </summary>
    Private Function IsVideoEnabled(ByVal fileName As String) As Boolean
        Using sr = New System.IO.StreamReader(fileName)
            While Not sr.EndOfStream
                Dim Line As String = sr.ReadLine
                If Line.ToUpper.Contains("VIDEO") Then Return True
            End While
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Enables the four update links as a group. Any link added to this group must also go into
    ''' UpdateLinkSetOff.
    ''' </summary>
    Sub UpdateLinkSetOn()
        LinkLabelProgramUpdateCheckNow.Enabled = True
        LinkLabelProgramUpdateGotoDownloads.Enabled = True
        LinkLabelToggleAutoChecking.Enabled = True
        LinkLabelProgramUpdateViewNotes.Enabled = True
    End Sub
    Sub UpdateLinkSetOff()
        LinkLabelProgramUpdateCheckNow.Enabled = False
        LinkLabelProgramUpdateGotoDownloads.Enabled = False
        LinkLabelToggleAutoChecking.Enabled = False
        LinkLabelProgramUpdateViewNotes.Enabled = False
    End Sub
    ''' <summary>
    ''' Enables every link that works on the current database. This list must match
    ''' UpdateCurrentDatabaseSetOff link for link, or a link will be left in the wrong state.
    ''' </summary>
    Sub UpdateCurrentDatabaseSetOn()
        LinkLabelConfigureDb.Enabled = True
        LinkLabelConfigureDb2.Enabled = True
        LinkLabelAddCompany.Enabled = True
        LinkLabelExcelImport.Enabled = True
        LinkLabelXMLImportCRA.Enabled = True
        LinkLabelXMLImportMRQ.Enabled = True
        LinkLabelCSVImport.Enabled = True
        LinkLabelEnterData.Enabled = True
        LinkLabelFileReturn.Enabled = True
    End Sub
    Sub UpdateCurrentDatabaseSetOff()
        LinkLabelConfigureDb.Enabled = False
        LinkLabelConfigureDb2.Enabled = False
        LinkLabelAddCompany.Enabled = False
        LinkLabelExcelImport.Enabled = False
        LinkLabelXMLImportCRA.Enabled = False
        LinkLabelXMLImportMRQ.Enabled = False
        LinkLabelCSVImport.Enabled = False
        LinkLabelEnterData.Enabled = False
        LinkLabelFileReturn.Enabled = False
    End Sub
#End Region

#Region "link labels"
#Region "user guide"
    ''' <summary>
    ''' Each handler in this region logs the clicked method through CollectUsageInfo before it acts,
    ''' so usage is recorded per link.
    ''' </summary>
    Private Sub LinkLabelUserGuide_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelUserGuide.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        ' Calls the parent's menu handler directly with Nothing arguments, so the link does
        ' exactly what the Help menu's user guide command does.
        My.Forms.MDIParent.HelpMenuUserGuide_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only if it is attached somewhere with AddHandler. It opens
    ''' the named topic in the help file given by T4NHelpFile.
    ''' </summary>
    Private Sub LinkLabelCommonIssues_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        Help.ShowHelp(Me, T4NHelpFile, HelpNavigator.Topic, "Common_Problems.htm")
    End Sub
    Private Sub LinkLabelContactInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelTechSupport.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.HelpMenuTechnicalSupportOptions_Click(Nothing, Nothing)
    End Sub

    Private Sub LinkLabelDiagnostics_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelDiagnostics.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.HelpMenuDiagnostics_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Like the common-issues handler, it has no Handles clause and opens a topic in T4NHelpFile.
    ''' It makes no usage-logging call.
    ''' </summary>
    Private Sub LinkLabelQuickStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Help.ShowHelp(Me, T4NHelpFile, HelpNavigator.Topic, "garnedex_eforms_start_to_finish.htm")
    End Sub
#End Region

#Region "file links"

    ''' <summary>
    ''' Handles both new-database links. The Lite check comes first, so a Lite user gets only the
    ''' explanation and the links are never disabled.
    ''' </summary>
    Private Sub LinkLabelNewDatabase_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelNewDatabase.LinkClicked, LinkLabelNewDatabase2.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        If IsLite Then
            ' The database extension from RatesConstants.DBExt fills the {0} placeholder in the
            ' second sentence of the message.
            MsgBox(String.Format(EF("The Lite version of GarneDex eForms does not allow the creation of databases. ", "La version Lite de GarneDex eForms ne permet pas de créer des bases de données. ") + EF("Your data will be stored in a database called 'LITE.{0}", "Vos données seront stockées dans une base de données intitulée « LITE.{0} »."), RatesConstants.DBExt))
            Exit Sub
        End If

        ' Disables both links while the new-database command runs, then calls StartPage_Activated
        ' so the page reflects the new database before the links are enabled again.
        FileLinkSetOff()
        My.Forms.MDIParent.FileMenuNew_Click(Nothing, Nothing)
        StartPage_Activated(Nothing, Nothing)
        FileLinkSetOn()
    End Sub
#End Region

#Region "company links"
    Private Sub LinkLabelAddCompany_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelAddCompany.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.CompanyMenuNewCompany_Click(Nothing, Nothing)
    End Sub
#End Region

#Region "setup links"
    Private Sub LinkLabelUserSettings_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelUserSettings.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.SetupMenuUserSettings_Click(Nothing, Nothing)
    End Sub
#End Region

#Region "filing links"
    ''' <summary>
    ''' Shows instructions only. Entering and importing slips are done from the Forms menu and the
    ''' Tools menu, not from this link.
    ''' </summary>
    Private Sub LinkLabelEnterData_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelEnterData.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        ShowMessageBox(EF("To ENTER slips, select the return type from the Forms menu. " & vbCrLf & vbCrLf _
                          & "To IMPORT slips from XML, Excel or CSV files, select Tools > Import Data. (The import tools are available only in Standard and Enterprise versions.)", "Pour saisir des relevés, sélectionnez le type de déclaration dans le menu Formulaires." & vbCrLf & vbCrLf _
                          & "Pour importer des données de relevés de fichiers XML, Excel ou CSV, sélectionnez Outils > Importer des données. (Les outils d'importation ne sont offerts qu'avec les version Standard et Entreprise.)"), EF("Step 5: Enter or Import Data", "Étape 5 : Saisir ou importer des données"))
    End Sub
    ''' <summary>
    ''' Also only shows guidance. It points to the Electronic Filing menu and, for 50 slips or
    ''' fewer, to paper filing through the Reports menu.
    ''' </summary>
    Private Sub LinkLabelFileReturn_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelFileReturn.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        ShowMessageBox(EF("To create and file a return electronically in XML format, select the Electronic Filing menu and follow the steps listed on the screen. " & vbCrLf & vbCrLf _
                               & "If you are filing 50 slips or less, you may also file your returns on paper. Select the Reports menu to print your slips and summaries.", "Pour créer et transmettre des déclarations en format XML,  sélectionnez le type de déclaration dans le menu Trans. électronique." & vbCrLf & vbCrLf _
                               & "Si vous produisez de 1 à 50 feuillets, vous pouvez les produire sur papier. Sélectionnez le type de déclaration dans le menu Rapports pour imprimer les feuillets et sommaires."), EF("Step 6: Create and File Returns", "Étape 6 : Créer et transmettre des déclarations"))
    End Sub
#End Region

#Region "program update links"
    ''' <summary>
    ''' Disables the whole update group around the check so that no other update link can be used
    ''' while the check blocks the UI thread. Afterwards the whole group is enabled again.
    ''' </summary>
    Private Sub LinkLabelProgramUpdateCheckNow_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelProgramUpdateCheckNow.LinkClicked
        UpdateLinkSetOff()
        CheckForProgramUpdate()
        UpdateLinkSetOn()
    End Sub
    Private Sub LinkLabelProgramUpdateGotoDownloads_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelProgramUpdateGotoDownloads.LinkClicked
        ' Opens the downloads page without checking versions and without logging usage.
        Process.Start(EF("http://www.taxforms.example/eForms/eForms_Downloads.html", "http://www.taxforms.example/eForms/eForms_Downloads-FR.html"))
    End Sub
    Private Sub LinkLabelProgramUpdateViewNotes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelProgramUpdateViewNotes.LinkClicked
        ' RatesConstants.ThisYear becomes a folder segment in the path, so the notes shown depend
        ' on the program's year constant. The address has no scheme prefix and is handed to Start
        ' as built.
        Dim En As String = "www.taxforms.example/eForms/" & RatesConstants.ThisYear & "/eFormsReadme.htm"
        Dim Fr As String = "www.taxforms.example/eForms/" & RatesConstants.ThisYear & "/eFormsReadme-FR.htm"
        Start(EF(En, Fr))
    End Sub
#End Region

#Region "current database links"

    ''' <summary>
    ''' Handles both configure-database links and forwards to the File menu's configure command.
    ''' </summary>
    Private Sub LinkLabelConfigureDb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelConfigureDb2.LinkClicked, LinkLabelConfigureDb.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.FileMenuConfigureDatabase_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Converts one database through the File menu command. The multiple-database link below uses
    ''' the Tools menu version instead.
    ''' </summary>
    Private Sub LinkLabelConvertDatabase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelConvertDatabase.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.FileMenuConvertLastYearsData_Click(Nothing, Nothing)
    End Sub
    Private Sub LinkLabelConvertMultipleDatabases_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelConvertMultipleDatabases.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.ToolsMenuConvertLastYearsData_Click(Nothing, Nothing)
    End Sub
    Private Sub LinkLabelCurrentDatabase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelCurrentDatabase.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        ' Creates a new information dialog on each click and shows it modally, so the start page
        ' waits until it is closed.
        Dim CurrentDB As New CurrentDbInformation
        CurrentDB.ShowDialog()
    End Sub
    Private Sub LinkLabelFindDatabases_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelFindDatabases.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.ToolsMenuFindDatabase_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "import data links"
    ''' <summary>
    ''' Like the other import links, it forwards to the matching Tools menu handler on the parent
    ''' form after logging usage.
    ''' </summary>
    Private Sub LinkLabelOpenExcelTemplate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelOpenExcelTemplate.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.ToolsMenuImportTemplate_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Together with the MRQ link below, this link is enabled and disabled as part of the
    ''' current-database group.
    ''' </summary>
    Private Sub LinkLabelXMLImportCRA_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelXMLImportCRA.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.ToolsMenuImportXmlCRA_Click(Nothing, Nothing)
    End Sub
    Private Sub LinkLabelXMLImportMRQ_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelXMLImportMRQ.LinkClicked
        UsageInformation.CollectUsageInfo(Reflection.MethodInfo.GetCurrentMethod)
        My.Forms.MDIParent.ToolsMenuImportXmlMRQ_Click(Nothing, Nothing)
    End Sub
#End Region

#End Region

End Class
