' Handles the start page's help and import links, video thumbnails, recent-database labels,
' update-check toggle and first-load setup. Each link or thumbnail click first records usage
' through CollectUsageInfo with the current method. It then either forwards to a menu handler on
' MDIParent, opens a topic in T4NHelpFile, or passes a web address to Start. StartPage_Load builds
' the tab context menu, shows the update-check status, checks for updates when the user setting
' asks for it, and colours the links. StartPage_Activated hides the five database labels, reloads
' the recent list and refreshes database state, controls and links every time it runs.
Imports Nini.Config
Imports SYRIVO.UsageInformation
Imports ControlLibrary.Check
Imports Common.Language
Imports Common.Constants
Imports Common

Partial Public Class StartPage2
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region "events"
    ''' <summary>
    ''' Delegate signatures that take the form to close, or the form to keep while others close.
    ''' </summary>
    Public Delegate Sub CloseAllButThisEventHandler(frm As Form)
    Public Delegate Sub CloseMeEventHandler(frm As Form)
#End Region


#Region "Links"


    ''' <summary>
    ''' Nothing is passed for both sender and event args, so the MDIParent menu handler has to work
    ''' without either.
    ''' </summary>
    Private Sub LinkLabelExcelImport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelExcelImport.LinkClicked
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        My.Forms.MDIParent.ToolsMenuImportFromExcel_Click(Nothing, Nothing)
    End Sub

    Private Sub LinkLabelCSVImport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelCSVImport.LinkClicked
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        My.Forms.MDIParent.ToolsMenuImportFromCSV_Click(Nothing, Nothing)
    End Sub

    Private Sub LinkLabelXMLDescription_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelXMLDescription.LinkClicked
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        Dim TopicFile As String = "Import_From_Payroll.htm"
        Help.ShowHelp(Me, T4NHelpFile, HelpNavigator.Topic, TopicFile)
    End Sub

    Private Sub LinkLabelExcelDescription_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelExcelDescription.LinkClicked
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        ' The help topic is whichever of the two file names EF returns.
        Dim TopicFile As String = EF("Import_From_Excel.htm", "Import_From_CSV.htm")
        Help.ShowHelp(Me, T4NHelpFile, HelpNavigator.Topic, TopicFile)
    End Sub

    Private Sub LinkLabelCSVDescription_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelCSVDescription.LinkClicked
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        Dim TopicFile As String = "Import_From_CSV.htm"
        Help.ShowHelp(Me, T4NHelpFile, HelpNavigator.Topic, TopicFile)
    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub LinkLabelLookupHistory_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelLookupHistory.LinkClicked
#Enable Warning IDE0060 ' Remove unused parameter
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        ' The profile address is the one EF picks from the two candidates.
        Start(EF("https://www.vendor.example/store/profile.aspx", "https://www.vendor.example/store/profile-fr.aspx"))
    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub LinkLabelVideos_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelVideos.LinkClicked
#Enable Warning IDE0060 ' Remove unused parameter
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        My.Forms.MDIParent.HelpMenuVideos_Click(Nothing, Nothing)
    End Sub


#End Region


#Region "Most Recently Used Databases"


    Private Sub InitializeMRUList()
        LinkLabelDb1.Visible = False
        LinkLabelDb2.Visible = False
        LinkLabelDb3.Visible = False
        LinkLabelDb4.Visible = False
        LinkLabelDb5.Visible = False
    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub LinkLabelToggleAutoChecking_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelToggleAutoChecking.LinkClicked
#Enable Warning IDE0060 ' Remove unused parameter
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        ' With the setting missing or empty, v is "N" and "Y" is saved. With "Y", "N" is saved.
        ' Any other stored value, such as "x", also saves "N", because only an exact "N" flips to
        ' "Y".
        Dim v = IfZLS(GetUserIniSetting("Settings", "AutoCheckProgramUpdate"), "N")
        SaveUserIniSetting("Settings", "AutoCheckProgramUpdate", CStr(IIf(v = "N", "Y", "N")))
        ' The status display is refreshed right after saving, so it shows the value just written.
        DisplayProgramCheckingOnOffStatus()
    End Sub

#End Region


#Region "Video Picture Boxes"

    Private Sub PicBoxVideoGettingStarted_Click(sender As Object, e As EventArgs) Handles PicBoxVideoGettingStarted.Click
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        ' Both thumbnails share the same second address; only the first address differs between
        ' them.
        Dim URL As String = "http://vendor.example/eForms/Videos/Video-02.html"
        Dim URLFR As String = "http://vendor.example/eForms/Videos/Videos-FR.html"
        Start(EF(URL, URLFR))
    End Sub

    Private Sub PicBoxVideoGettingStarted_MouseHover(sender As Object, e As EventArgs) Handles PicBoxVideoGettingStarted.MouseHover
        ' The border appears on hover and is cleared on MouseLeave, giving a visual cue that the
        ' picture is clickable.
        PicBoxVideoGettingStarted.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub PicBoxVideoGettingStarted_MouseLeave(sender As Object, e As EventArgs) Handles PicBoxVideoGettingStarted.MouseLeave
        PicBoxVideoGettingStarted.BorderStyle = BorderStyle.None
    End Sub

    Private Sub PicBoxVideoImporting_Click(sender As Object, e As EventArgs) Handles PicBoxVideoImporting.Click
        CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod())
        Dim URL As String = "http://vendor.example/eForms/Videos/Video-03.html"
        Dim URLFR As String = "http://vendor.example/eForms/Videos/Videos-FR.html"
        Start(EF(URL, URLFR))
    End Sub

    Private Sub PicBoxVideoImporting_MouseHover(sender As Object, e As EventArgs) Handles PicBoxVideoImporting.MouseHover
        PicBoxVideoImporting.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub PicBoxVideoImporting_MouseLeave(sender As Object, e As EventArgs) Handles PicBoxVideoImporting.MouseLeave
        PicBoxVideoImporting.BorderStyle = BorderStyle.None
    End Sub


#End Region


#Disable Warning IDE0060 ' Remove unused parameter
    Public Sub StartPage_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs)
#Enable Warning IDE0060 ' Remove unused parameter
        ' All five database labels are hidden first, on each activation, before the recent list is
        ' loaded onto the page.
        InitializeMRUList()

        My.Forms.MDIParent.MruFilesList.LoadMRUListOnStartPage2(Me)

        ' An empty CurrentDataFile is treated as no database being open.
        If CurrentDataFile = "" Then
            UpdateCurrentDatabaseSetOff()
        Else
            UpdateCurrentDatabaseSetOn()
        End If

        ConfigureControls()
        ConfigureLinks()

    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub StartPage_FormClosed(sender As Object, e As FormClosedEventArgs)
#Enable Warning IDE0060 ' Remove unused parameter
        My.Forms.MDIParent.ViewMenuStartPage.Checked = False
    End Sub


    ''' <summary>
    ''' Called from both StartPage_Load and StartPage_Activated, so the new-database link follows
    ''' IsLite every time the page loads or activates.
    ''' </summary>
    Private Sub ConfigureLinks()
        If IsLite Then
            LinkLabelNewDatabase.Visible = False
        Else
            LinkLabelNewDatabase.Visible = True
        End If
    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub StartPage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
#Enable Warning IDE0060 ' Remove unused parameter
        SetContextHelp(Me, HelpProvider1, "")
        ConfigureLinks()

        'Context menu ---------------------------------------------------------------------------
        Dim myContextMenu As New System.Windows.Forms.ContextMenu
        ' Each menu item is bound to its handler through AddressOf. The first item's text comes
        ' from LanguageConstants, and the second item's text is chosen by EF.
        myContextMenu.MenuItems.Add(LanguageConstants.TextClose, AddressOf CloseMeX)
        myContextMenu.MenuItems.Add(EF("Close all but this", "Fermer tous sauf l'actif"), AddressOf CloseAllButThisX)

        ' The menu becomes the page's tab context menu.
        TabPageContextMenu = myContextMenu

        'program updates
        lblProgramUpdateText.Visible = True
        ' This placeholder text is set before any update check runs, so it stays unless
        ' CheckForProgramUpdate changes it.
        lblProgramUpdateText.Text = EF("Not checked since startup", "Pas vérifié depuis le démarrage")

        'show current checking status
        DisplayProgramCheckingOnOffStatus()

        'automatically check for updates if requested
        Dim v = IfZLS(GetUserIniSetting("Settings", "AutoCheckProgramUpdate"), "N")
        ' Only an exact "Y" triggers the check; a missing or empty setting falls back to "N" and
        ' skips it.
        If v = "Y" Then
            CheckForProgramUpdate()
        End If

        ' Add the version label with our picks from the assembly info
        lblVersion.Text = "Version: " & Globals2.VersionName() & "     Release: " & My.Application.Info.Version.ToString()
        '---- Changes to make it look like the new T1 Start page


        'We are going to cycle through all of the controls and set the color to something for the colors of the links.

        SetControlColor(Me)

        'Now we specifically set the labels for the others so that they match

        Me.BackColor = ColorTranslator.FromHtml("#e2e9ec")
        ' These explicit colours are applied after SetControlColor, so they replace whatever the
        ' recursive pass set.
        lblHowCanWeHelp.ForeColor = ColorTranslator.FromHtml("#455560")

        ' These four links are set to white after the recursive pass. If they were set before
        ' SetControlColor, that pass would reset them to the shared link colour.
        LinkLabelUserGuide.LinkColor = ColorTranslator.FromHtml("#ffffff")
        LinkLabelTechSupport.LinkColor = ColorTranslator.FromHtml("#ffffff")
        LinkLabelVideos.LinkColor = ColorTranslator.FromHtml("#ffffff")
        LinkLabelDiagnostics.LinkColor = ColorTranslator.FromHtml("#ffffff")

        lblVersion.ForeColor = ColorTranslator.FromHtml("#6ca5c0")

        ' Moves cmdNoFocus off-screen to -100, -100, where it can still receive focus without
        ' being seen; NOFOCUS relies on this.
        cmdNoFocus.Top = -100
        cmdNoFocus.Left = -100

    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first from MyCtl and gives every LinkLabel it reaches the same
    ''' link colour. Containers are searched recursively, so links nested in panels or group boxes
    ''' are recoloured too.
    ''' </summary>
    Private Sub SetControlColor(ByVal MyCtl As Control)

        Dim sHexColorCode As String = "#688fa4"
        For Each CurrentControl As Control In MyCtl.Controls

            ' Because the recursion sits in the ElseIf, a LinkLabel's own child controls are never
            ' visited.
            If TypeOf CurrentControl Is LinkLabel Then

                Dim MyControl As LinkLabel = CType(CurrentControl, LinkLabel)
                MyControl.LinkColor = ColorTranslator.FromHtml(sHexColorCode)


            ElseIf CurrentControl.HasChildren Then

                SetControlColor(CurrentControl)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the off-screen button, so no visible control on the page holds it.
    ''' </summary>
    Public Sub NOFOCUS()
        Me.cmdNoFocus.Focus()
    End Sub

End Class
