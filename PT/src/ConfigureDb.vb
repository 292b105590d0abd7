' A form that lets the user choose which return types the current data file holds, and then
' rebuilds the file to match that choice. Startup and LoadReturnLists fill the AllReturns
' checklist. ShowSelectedReturns runs after every change to the checks; it forces the required
' returns back on and copies the checked items into SelectedReturns. btnConfigure_Click does the
' following in order: confirms with the user, optionally runs BackupDb, takes an exclusive lock
' when multi-user, and saves then disables the parent's menus. It then narrows the global table
' lists with LoadTableNamesSelected, drops the tables of unchecked returns, calls RepairDatabase,
' and seeds schedule records for a newly added T3 or R16. Its Finally block restores the controls
' and menus from the saved flag fields.
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.RemoteClass
Imports Common.ProgrammersModeVariables
Imports DT
Imports SYRIVO
Imports SYRIVO.BTObjects
Imports System.IO
Imports PT_Common
Imports DT.AccessDatabaseSetup

Public Class ConfigureDb

    ''' <summary>
    ''' Raised with this form as the argument when the tab's context menu "close" item is picked;
    ''' the closing itself is left to whatever handles the event.
    ''' </summary>
    Public Event CloseMe(ByVal frm As Form)
    Public Event CloseAllButThis(ByVal frm As Form)

    Private Sub CloseMeX(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent CloseMe(Me)
    End Sub

    Private Sub CloseAllButThisX(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub

    ''' <summary>
    ''' Outcome codes that RepairDatabase stores in RepairStatus next to its Boolean result, so a
    ''' False return can be traced to a reason.
    ''' </summary>
    Public Enum RStatus As Integer
        Noerror = 0
        CannotLockExclusive = 1
        OtherError = 2
        DowngradeProblem = 3
        Cancelled = 4
        BackupError = 5
    End Enum

    ''' <summary>
    ''' RepairDatabase first sets OtherError and resets it to Noerror only at its very end, so any
    ''' early exit or exception leaves a failure code here.
    ''' </summary>
    Private RepairStatus As RStatus = RStatus.Noerror
    Private RepairCancelled As Boolean
    ''' <summary>
    ''' Set by Startup from the object the host passes in. btnConfigure_Click reads and restores the
    ''' menu states through it, so Startup has to run before configuring.
    ''' </summary>
    Private MDIP_ As MDIParent

    ''' <summary>
    ''' Releases everything that holds the data file open, then runs BackupDialog on it. Returns
    ''' True only when BackupResults, upper-cased, contains one of the two success words. For
    ''' example, "Backup successful" becomes "BACKUP SUCCESSFUL", which contains "SUCCESS". The
    ''' teardown is not undone on failure: forms stay closed and the company list stays empty. That
    ''' is why the caller reloads the company list. After an exception the error is shown and the
    ''' function ends with the Boolean default, False.
    ''' </summary>
    Private Function BackupDb() As Boolean
        'do a backup
        Dim RestoreDatabaseName As String = Globals.CurrentDataFile

        Try
            'close all open forms
            My.Forms.MDIParent.CloseAllForms("B", Me)

            'free all file locks
            FileLocking.UnLockFile()

            ' The company lock is released on its own, separate from the file lock released above.
            Company.UnlockCurrentCompany(CurrentCompanyNumber)

            'close all connections
            DataAccessInterface.CloseAllConnections(False)
            ' Both taxslip connections and the spare connection are released one by one after
            ' CloseAllConnections, so none of them keeps a handle on the file while it is copied.
            DataAccessInterface.DisposeTaxslipConnection()
            DataAccessInterface.DisposeTaxslipConnectionP()
            DataAccessInterface.CloseSpareConnection()

            ' The company list is emptied and the menus are reset with an empty argument while the
            ' data is unavailable; btnConfigure_Click calls LoadCompanyList again afterwards.
            My.Forms.MDIParent.CompanyList.Items.Clear()
            My.Forms.MDIParent.SetupMenus("")

            Using bd As New BackupDialog
            bd.FileToBackup = RestoreDatabaseName
            bd.ShowDialog()

            ' The match is case-insensitive because of ToUpper; any other result text, including
            ' an empty one, counts as failure.
            If bd.BackupResults.ToUpper.Contains("SUCCESS") Then
                Return True
            ElseIf bd.BackupResults.ToUpper.Contains("RÉUSSIE") Then
                Return True
            Else
                Return False
            End If
            End Using

        Catch ex As Exception
            ShowErrorMessage(ex, EF(1759, "Error in Backup", "Erreur dans la copie de sauvegarde"))
        End Try
    End Function

    Private SettingsSet As Boolean = False

    Private FileM As Boolean
    Private EditM As Boolean
    Private ViewM As Boolean
    Private CompanyM As Boolean
    Private FormsM As Boolean
    Private SetupM As Boolean
    Private ToolsM As Boolean
    Private ReportsM As Boolean
    Private WindowsM As Boolean
    Private HelpM As Boolean

    ''' <summary>
    ''' Rebuilds the working table lists (SlipTables, DataTables, AllTables and the rest) from their
    ''' "All" master copies, then strips out every slip table not checked in AllReturns. For
    ''' example, an unchecked "T3" is removed from SlipTables, ReturnTypes and MMTypes. "T3" and
    ''' "T3SUM" are removed from DataTables and AllTables, every name in ScheduleTablesT3 is removed
    ''' from AllTables, and ScheduleTablesT3 is emptied. btnConfigure_Click calls this before
    ''' dropping tables and repairing.
    ''' </summary>
    Private Sub LoadTableNamesSelected() 'load tablenames - for all selected returns
        SlipTables.Clear()
        ReturnTypes.Clear()
        DataTables.Clear()
        ScheduleTablesT5013.Clear()
        ScheduleTablesR15.Clear()
        ScheduleTablesT3.Clear()
        ScheduleTablesR16.Clear()
        AllTables.Clear()
        MMTypes.Clear()

        'add everything to the beginning
        SlipTables.AddRange(SlipTablesAll)
        ReturnTypes.AddRange(ReturnTypesAll)
        DataTables.AddRange(DataTablesAll)
        ScheduleTablesT5013.AddRange(ScheduleTablesT5013All)
        ScheduleTablesR15.AddRange(ScheduleTablesR15All)
        ScheduleTablesT3.AddRange(ScheduleTablesT3All)
        ScheduleTablesR16.AddRange(ScheduleTablesR16All)
        AllTables.AddRange(AllTablesAll)
        MMTypes.AddRange(MMTypesAll)

        'take unselected slips out 
        Dim tablename As String
        ' Iterating the master SlipTablesAll rather than SlipTables means the Remove calls inside
        ' the loop never alter the collection being enumerated.
        For Each tablename In SlipTablesAll
            If Not AllReturns.CheckedItems.Contains(tablename) Then
                SlipTables.Remove(tablename)
                ReturnTypes.Remove(tablename)
                DataTables.Remove(tablename)
                DataTables.Remove(tablename & "SUM")
                AllTables.Remove(tablename)
                AllTables.Remove(tablename & "SUM")
                MMTypes.Remove(tablename)

                If tablename = "T5013" Then
                    Dim i As Integer
                    ' ScheduleTablesT5013 was just refilled from ScheduleTablesT5013All, so this
                    ' walks the full schedule list before it is cleared. The same pattern repeats
                    ' for R15, T3 and R16 below.
                    For i = 0 To ScheduleTablesT5013.Count - 1
                        Dim t As String = CStr(ScheduleTablesT5013(i))
                        AllTables.Remove(t)
                    Next
                    ScheduleTablesT5013.Clear()
                End If

                If tablename = "R15" Then
                    Dim i As Integer
                    For i = 0 To ScheduleTablesR15.Count - 1
                        Dim t As String = CStr(ScheduleTablesR15(i))
                        AllTables.Remove(t)
                    Next
                    ScheduleTablesR15.Clear()
                End If

                If tablename = "T3" Then
                    Dim i As Integer
                    For i = 0 To ScheduleTablesT3.Count - 1
                        Dim t As String = CStr(ScheduleTablesT3(i))
                        AllTables.Remove(t)
                    Next
                    ScheduleTablesT3.Clear()
                End If

                If tablename = "R16" Then
                    Dim i As Integer
                    For i = 0 To ScheduleTablesR16.Count - 1
                        Dim t As String = CStr(ScheduleTablesR16(i))
                        AllTables.Remove(t)
                    Next
                    ScheduleTablesR16.Clear()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes everything, waits, compacts the data file, checks its version, fixes nulls and checks
    ''' tables, then ensures the required status codes and summary records exist. Returns True only
    ''' when every step is reached. Each early Exit Function, and the Catch, return False, with
    ''' RepairStatus giving the reason. The Finally clears the status bar on every path.
    ''' btnConfigure_Click calls this after dropping tables, and uses its result to choose the final
    ''' success or failure message.
    ''' </summary>
    Private Function RepairDatabase() As Boolean

        Company.UnlockCurrentCompany(CurrentCompanyNumber)

        'close all open forms
        My.Forms.MDIParent.CloseAllForms("B", Me)

        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()

        'wait for data file to be freed
        System.Threading.Thread.Sleep(2000)

        Try
            RepairStatus = RStatus.OtherError

            RemoteClass.ShowStatusMessage(EF(707, "Compacting database ...", "Compression de la base de données ..."))
            Application.DoEvents()

            DataAccessInterface.CloseAllConnections(False)

            Dim adb As New AccessDatabaseSetup
            Dim iStatus As CompactDatabaseStatus = adb.CompactDatabase(Globals.CurrentDataFile)
            adb = Nothing

            ' A noerror status falls through silently. noExclusiveAccess and OtherCompactError
            ' both stop the repair with False. Any other status shows "Compact complete" and
            ' continues.
            Select Case iStatus
                Case CompactDatabaseStatus.noerror

                Case CompactDatabaseStatus.noExclusiveAccess
                    RepairStatus = RStatus.CannotLockExclusive
                    ' The message names the data file, so the user can tell which file another
                    ' process holds.
                    MsgBox(EF("The repair cannot be started because some other process is using the data file.", "Impossible d'entreprendre la réparation parce que le fichier de données est en cours de traitement.") & vbNewLine & vbNewLine & EF("Database: ", "Base de données : ") & CurrentDataFile, MsgBoxStyle.Information, "")
                    RemoteClass.ShowStatusMessage(EF("Compact error", "Erreur de la compression"))
                    Application.DoEvents()
                    Exit Function

                Case CompactDatabaseStatus.OtherCompactError
                    'prob compacting
                    RepairStatus = RStatus.OtherError
                    RemoteClass.ShowStatusMessage(EF(711, "Compact error", "Erreur de la compression"))
                    Application.DoEvents()
                    Exit Function

                Case Else
                    RemoteClass.ShowStatusMessage(EF(712, "Compact complete.", "La compression est terminée."))
                    Application.DoEvents()
            End Select

            RemoteClass.ShowStatusMessage(EF(713, "Checking database version", "Vérification de la version de la base de données"))
            Application.DoEvents()

            ' The repair stops here only when the version check fails and DowngradeAttemptDetected
            ' is set. A failed check without that flag lets the repair continue. The flag is reset
            ' so it does not carry over into a later check.
            If Not ConvertDB.IsDBVersionOK(CurrentDataFile) Then
                If DowngradeAttemptDetected Then
                    DowngradeAttemptDetected = False
                    ShowMessageBox(EF(714, "The database was compacted but the repair cannot continue because the database has been used with a version of GarneDex eForms newer than the one you are currently running. In order to access this database please open it using the File menu and follow the instructions given.",
                                                        "La base de données a été compressée. Cependant, la réparation de la base de données ne peut se poursuivre parce qu'elle semble avoir été utilisée dans une version de GarneDex eForms plus récente que celle que vous utilisez présentement. Pour accéder à cette base de donnée, l'ouvrir à l'aide du menu Fichier et suivre les instructions fournies par le système."), "")
                    RepairStatus = RStatus.DowngradeProblem
                    Exit Function
                End If
            End If

            DataAccessInterface.CloseAllConnections(False)

            'fix nulls
            ConvertDB.FixNullsInDatabase()

            ConvertDB.CheckAllTables(True, False)

            '------------------------------------------------
            'create summary records

            DT.DataAccessInterface.CreateTaxslipConnection()
            SYRIVO.BTObjects.CheckRequiredStatusTypeCodes(DT.DataAccessInterface.DTMain)

            '------------------------------------------------

            'now add summary tables etc.
            RemoteClass.ShowStatusMessage(EF(715, "Checking for summary records", "Recherche de sommaires"))
            Application.DoEvents()

            Company.CheckAllSummaries(DataAccessInterface.DTMainP, "")

            ' All handles are released again at the end, so btnConfigure_Click can re-take its
            ' normal file lock straight afterwards.
            DataAccessInterface.CloseAllConnections(False)
            DataAccessInterface.DisposeTaxslipConnection()
            DataAccessInterface.DisposeTaxslipConnectionP()

            RepairStatus = RStatus.Noerror
            Return True

        Catch ex As Exception
            ShowErrorMessage(ex, EF(716, "Repair Database Error", "Erreur de réparation de la base de données"))
            RepairStatus = RStatus.OtherError

        Finally
            RemoteClass.ShowStatusMessage("")
        End Try
    End Function

    Public Sub LoadReturnLists()
        DT.DataAccessInterface.CreateTaxslipConnectionP("")

        Dim I As Integer
        Dim sTable As String

        AllReturns.Items.Clear()
        SelectedReturns.Items.Clear()

        For I = 0 To ReturnTypesAllForVersion.Count - 1
            sTable = CStr(ReturnTypesAllForVersion(I))       'get table name
            AllReturns.Items.Add(sTable)

            If Globals.DoesTableExist2(sTable, "", DataAccessInterface.DTMainP) Then
                AllReturns.SetItemChecked(I, True)
            Else
                If SlipTablesRequired.Contains(sTable) Then
                    AllReturns.SetItemChecked(I, True)
                End If
            End If
        Next I

        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Called after every change to the checks. It first re-checks any required return the user
    ''' unchecked, so required returns cannot be deselected. It then rebuilds SelectedReturns from
    ''' CheckedItems, which keeps AllReturns order.
    ''' </summary>
    Public Sub ShowSelectedReturns()

        SelectedReturns.Items.Clear()

        Dim I As Integer
        For I = 0 To AllReturns.Items.Count - 1
            If SlipTablesRequired.Contains(CStr(AllReturns.Items(I))) Then
                AllReturns.SetItemChecked(I, True)
            End If
        Next

        'put all checked items in selected returns
        For I = 0 To AllReturns.CheckedItems.Count - 1
            SelectedReturns.Items.Add(AllReturns.CheckedItems(I))
        Next
    End Sub

    ''' <summary>
    ''' Stores the parent form, clears the trust active flags and loads the checklist when the data
    ''' file exists. If the file is missing, the form is closed and False returned. The code after
    ''' the If runs in both cases.
    ''' </summary>
    Public Function Startup(ByVal MDIP As Object) As Boolean
        MDIP_ = CType(MDIP, PT.MDIParent)

        TrustCode.ClearIsActiveFlags()

        If Not File.Exists(Globals.CurrentDataFile) Then
            Me.Close()
            Startup = False
        Else
            LoadReturnLists()
            Startup = True
        End If

        ' For database version "1.0", T3 and R16 are taken out of the checklist. The remaining
        ' items keep their own check states as they move up.
        If CurrentDbVersion = "1.0" Then
            If AllReturns.Items.Contains("T3") Then
                AllReturns.Items.Remove("T3")
            End If

            If AllReturns.Items.Contains("R16") Then
                AllReturns.Items.Remove("R16")
            End If
        End If

        Dim returns As String = ""
        Dim I As Integer = 0
        Dim returnmarker As String = ""

        ' Builds a readable list of required returns. The first gets no separator, the last gets
        ' the localized " and ", and the others get ", ". For example, A, B, C gives "A, B and C",
        ' and a single return gives just its name.
        For I = 0 To SlipTablesRequired.Count - 1
            Dim tablename As String = CStr(SlipTablesRequired(I))
            ' Substring(1, Length - 1) drops the first character, so an RL return "R1" becomes
            ' "RL-" & "1" = "RL-1".
            If Globals.IsRLReturn(tablename) Then tablename = "RL-" & tablename.Substring(1, tablename.Length - 1)

            returnmarker = ""

            If I = 0 Then
                returnmarker = ""
            Else
                If I = SlipTablesRequired.Count - 1 Then
                    returnmarker = EF(1760, " and ", " et ")
                Else
                    returnmarker = ", "
                End If
            End If

            returns = returns & returnmarker & tablename
        Next I

        ' Replace works on the whole joined string. Any "R1" or "R3" left unprefixed by IsRLReturn
        ' is rewritten too, while an already prefixed "RL-1" has no "R1" in it and is left alone.
        returns = returns.Replace("R1", "RL-1")
        returns = returns.Replace("R3", "RL-3")

        lblDefaultReturns.Text = EF(717, "The following returns are automatically selected: ", "Les déclarations suivantes sont automatiquement sélectionnées: ") & vbNewLine & returns
    End Function

    ''' <summary>
    ''' Unchecks every AllReturns item equal to the double-clicked entry, then rebuilds the list. A
    ''' required return is re-checked by ShowSelectedReturns and so reappears at once.
    ''' </summary>
    Private Sub SelectedReturns_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedReturns.DoubleClick
        Dim I As Integer = SelectedReturns.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected.
        If I < 0 Then Exit Sub

        Dim J As Integer
        For J = 0 To AllReturns.Items.Count - 1
            If AllReturns.Items(J) = SelectedReturns.SelectedItem Then
                AllReturns.SetItemChecked(J, False)
            End If
        Next J

        SelectedReturns.Items.Remove(SelectedReturns.Items(I))
        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Refreshing on key release, after the CheckedListBox has applied a space-bar toggle, keeps
    ''' SelectedReturns in step with the new check state.
    ''' </summary>
    Private Sub AllReturns_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AllReturns.KeyUp
        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Same refresh for clicks; by mouse-up the click's check change has already been applied.
    ''' </summary>
    Private Sub AllReturns_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AllReturns.MouseUp
        ShowSelectedReturns()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Makes the data file hold exactly the checked returns. The order matters: checks and
    ''' confirmations, optional backup, exclusive lock, menu snapshot and disable, list narrowing,
    ''' drops, repair, re-lock, then schedule seeding for new T3 or R16. Finally restores the UI,
    ''' and once success is set it reports the outcome.
    ''' </summary>
    Private Sub btnConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigure.Click
        If CurrentDataFile = "" Then
            Exit Sub
        End If

        TrustCode.ClearIsActiveFlags()

        ' SettingsSet stays False until the menu states are saved and disabled. Finally restores
        ' menus only when it is True, so exits before that point leave the menus as they are.
        SettingsSet = False

        DataAccessInterface.CreateTaxslipConnectionP("")

        Dim bRetult As Boolean
        Dim bStoredBring As Boolean = False
        Dim success As Boolean = False
        Dim deleteCount As Integer = 0
        Try
            '##################################################################################
            '##################################################################################
            'initial stuff
            'check to make sure at least one return type selected
            If AllReturns.CheckedItems.Count = 0 Then
                ShowMessageBox(EF(718, "At least one return type must be included in a database.", "La base de données doit comprendre au moins un type de déclaration."), EF(719, "No Return Types Selected", "Aucun type de déclaration sélectionné"))
                Exit Sub
            End If

            'make sure slips have not been entered for any returns being deleted
            Dim DeletedTables As String = ""
            Dim I As Integer
            ' For each unchecked return whose table exists, rows are counted with criterion
            ' "True", which counts all companies. A line such as "R15 (3 slips)" is added, using
            ' "slip" when the count is 1.
            For I = 0 To AllReturns.Items.Count - 1
                If Not AllReturns.CheckedIndices.Contains(I) Then
                    Dim TName As String = CStr(AllReturns.Items(I))
                    Dim Scount As Long = 0
                    If Globals.DoesTableExist2(TName, "", DataAccessInterface.DTMainP) Then
                        Scount = CLng(DataAccessInterface.DCount("*", TName, "True", "MAINP"))
                    End If

                    If Scount > 0 Then
                        DeletedTables = DeletedTables & TName & " (" & Scount.ToString & IIf(Scount > 1, " slips)", " slip)") & vbNewLine
                    End If
                End If
            Next

            ' A string comparison against "" is true for any non-empty text, so the warning
            ' appears whenever at least one slip would be lost.
            If DeletedTables > "" Then
                Dim sQuestion As String = "There are returns which are about to be removed from the database for which slips have been entered (for one or more companies). If you continue, the slips will be deleted. ARE YOU SURE YOU WANT TO DELETE THESE RETURNS?"
                Dim sQuestionF As String = "Certaines déclarations sur le point d'être retirées de la base de données comportent des feuillets qui ont été saisis (d'au moins une entreprise). Si vous continuez, les feuillets seront supprimés. SOUHAITEZ-VOUS VRAIMENT SUPPRIMER CES DÉCLARATIONS?"

                If Not ConfirmNo(EF(720, sQuestion, sQuestionF) & vbNewLine & vbNewLine & DeletedTables, EF(721, "WARNING: SLIPS WILL BE DELETED!!", "AVERTISSEMENT!!")) Then
                    Exit Sub
                End If
            End If

            'final confirm some more
            If Not Confirm(EF(722, "If you continue, GarneDex eForms will:", "Si vous continuez, GarneDex eForms: ") & vbNewLine & vbNewLine _
                                & IIf(chkSkipBackup.Checked, _
                                    EF(723, "1. NOT backup your current database", "1. Ne fera pas de copie de sauvegarde de votre base de données courante"), _
                                    EF(724, "1. Backup your current database", "1. fera une copie de sauvegarde de votre base de données courante")) & vbNewLine _
                                & EF(725, "2. Add the selected returns to the database", "2. Ajoutera les déclarations sélectionnées à la base de données") & vbNewLine _
                                & EF(726, "3. Remove the unselected returns from the database", "3. Retirera les déclarations non sélectionnées de la base de données") & vbNewLine & vbNewLine _
                                & EF(727, "To continue, select Yes. To make further selections or exit, select No.", "Sélectionner Oui pour continuer ou Non pour faire d'autres sélections ou pour quitter."), _
                           EF(728, "Configure Database?", "Configurer la base de données?")) Then
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor

            'disable all fields
            Dim c As Control
            ' Every top-level control, btnClose included, is disabled so the form cannot be closed
            ' or run again mid-way. Finally re-enables them all.
            For Each c In Me.Controls
                c.Enabled = False
            Next


            lblInProgress.ForeColor = Color.Red
            lblInProgress.Text = EF("Please wait while database is configured ...", "S'il vous plaît patienter pendant que base de données est configurée ...")
            lblInProgress.Visible = True

            ' The menu states are saved before BackupDb or anything else can change them. Finally
            ' writes these values back when SettingsSet is True.
            FileM = MDIP_.FileMenu.Enabled
            ViewM = MDIP_.ViewMenu.Enabled
            EditM = MDIP_.EditMenu.Enabled
            CompanyM = MDIP_.CompanyMenu.Enabled
            FormsM = MDIP_.FormsMenu.Enabled
            SetupM = MDIP_.SetupMenu.Enabled
            ToolsM = MDIP_.ToolsMenu.Enabled
            ReportsM = MDIP_.ReportsMenu.Enabled
            WindowsM = MDIP_.WindowsMenu.Enabled
            HelpM = MDIP_.HelpMenu.Enabled

            'first, do a backup - unless skip selected
            If Not chkSkipBackup.Checked Then
                ' If the backup fails, the company list that BackupDb emptied is reloaded before
                ' leaving. SettingsSet is still False, so the menus are not touched.
                bRetult = BackupDb()
                If Not bRetult Then 'backup failed
                    My.Forms.MDIParent.LoadCompanyList()
                    Exit Sub
                End If
            End If

            ' In multi-user mode the user's own locks are released first, so the exclusive lock
            ' only competes with other users.
            If IsMultiUserAccess() Then
                'do any locked by this user ...
                FileLocking.UnLockFile()

                'lock exclusive
                bRetult = FileLocking.LockFileExclusive(Globals.CurrentDataFile)
                If Not bRetult Then
                    ShowMessageBox(EF("The program is unable to configure the database because it is in use. Please have everyone using the database close the program and try again, or click Close to exit.", "La configuration de la base de données a échoué car elles sont en cours d'utilisation. Demandez à tous les utilisateurs de la base de données de quitter le programme et réessayez, ou cliquez sur Fermer pour quitter."), EF("Database In Use", "Base de données en cours d'utilisation"))

                    ' Before leaving, the failure path re-takes the normal file lock, reloads the
                    ' company list and re-locks the current company.
                    FileLocking.LockFile(Globals.CurrentDataFile)
                    My.Forms.MDIParent.LoadCompanyList()
                    Company.LockCurrentCompany(CurrentCompanyNumber)
                    Exit Sub
                End If
            End If

            ' Set only once the exclusive lock (when needed) has succeeded, just before the menus
            ' are disabled.
            SettingsSet = True

            'turn off menus and tabs
            MDIP_.FileMenu.Enabled = False
            MDIP_.EditMenu.Enabled = False
            MDIP_.ViewMenu.Enabled = False
            MDIP_.CompanyMenu.Enabled = False
            MDIP_.FormsMenu.Enabled = False
            MDIP_.SetupMenu.Enabled = False
            MDIP_.ToolsMenu.Enabled = False
            MDIP_.ReportsMenu.Enabled = False
            MDIP_.WindowsMenu.Enabled = False
            MDIP_.HelpMenu.Enabled = False

            '======================================================
            LoadTableNamesSelected()

            DataAccessInterface.CreateTaxslipConnectionP("")
            DataAccessInterface.OpenTaxslipConnectionP()

            ' From here on, Finally reports a result. If an exception occurs later, bStoredBring
            ' is False and the failure message is shown.
            success = True
            Dim RET_SUM_Added As New ArrayList
            Dim tableName As String
            Dim tableNameSUM As String
            ' For each slip table: a checked return with no table yet is noted in RET_SUM_Added
            ' for seeding later. An unchecked return with an existing table has its schedule
            ' tables dropped, walking the list from last to first, then the table itself and its
            ' "SUM" companion, and deleteCount goes up by one. For example, an unchecked R15 drops
            ' each ScheduleTablesR15All name, then "R15", then "R15SUM".
            For Each tableName In SlipTablesAll
                If AllReturns.CheckedItems.Contains(tableName) Then
                    Dim tableNameTemp As String = tableName
                    If Not Globals.DoesTableExist2(tableNameTemp, "", DataAccessInterface.DTMainP) Then
                        RET_SUM_Added.Add(tableNameTemp)
                    End If
                End If

                If Not AllReturns.CheckedItems.Contains(tableName) Then    'SLIP deleted 
                    tableNameSUM = tableName
                    If Globals.DoesTableExist2(tableNameSUM, "", DataAccessInterface.DTMainP) Then
                        If tableNameSUM = "T5013" Then
                            For I = ScheduleTablesT5013All.Count - 1 To 0 Step -1
                                Dim t As String = CStr(ScheduleTablesT5013All(I))
                                DataAccessInterface.DTMainP.ExecuteSQL("Drop Table " & t, True)
                            Next
                        End If

                        If tableNameSUM = "R15" Then
                            For I = ScheduleTablesR15All.Count - 1 To 0 Step -1
                                Dim t As String = CStr(ScheduleTablesR15All(I))
                                DataAccessInterface.DTMainP.ExecuteSQL("Drop Table " & t, True)
                            Next
                        End If

                        If tableNameSUM = "T3" Then
                            For I = ScheduleTablesT3All.Count - 1 To 0 Step -1
                                Dim t As String = CStr(ScheduleTablesT3All(I))
                                DataAccessInterface.DTMainP.ExecuteSQL("Drop Table " & t, True)
                                ' All connections are closed right after T3SUM is dropped.
                                If t = "T3SUM" Then
                                    DataAccessInterface.CloseAllConnections(False)
                                End If
                            Next

                            ' Trust active flags are cleared after the T3 schedules are removed;
                            ' the same is done for R16 below.
                            TrustCode.ClearIsActiveFlags()
                        End If

                        If tableNameSUM = "R16" Then
                            For I = ScheduleTablesR16All.Count - 1 To 0 Step -1
                                Dim t As String = CStr(ScheduleTablesR16All(I))
                                DataAccessInterface.DTMainP.ExecuteSQL("Drop Table " & t, True)
                            Next

                            TrustCode.ClearIsActiveFlags()
                        End If

                        DataAccessInterface.DTMainP.ExecuteSQL("Drop Table " & tableNameSUM, True)
                        Dim tableNameSUM2 As String = tableNameSUM & "SUM"
                        DataAccessInterface.DTMainP.ExecuteSQL("Drop Table " & tableNameSUM2, True)

                        RemoteClass.ShowStatusMessage(EF("Removing ", "Retirer ") & tableNameSUM)
                        deleteCount = deleteCount + 1
                    End If
                End If
            Next

            RemoteClass.ShowStatusMessage("")

            '*****************************
            'compact and fix database
            If RepairDatabase() Then
                bStoredBring = True
            End If

            ' The exclusive lock is swapped back for the normal lock once the repair is done.
            If IsMultiUserAccess() Then
                'do any locked by this user ...
                FileLocking.UnLockFile()

                FileLocking.LockFile(Globals.CurrentDataFile)
            End If

            DataAccessInterface.CloseAllConnections(False)

            Dim strTableType As String
            Dim dmax As DataSet
            ' Only R16 and T3 need seeding. For every company number in the company table, the
            ' trust setup schedule and the new return's schedule are loaded and positioned on
            ' their first record. Then GetTrustSetupT3 or GetTrustSetupR16 adds records from one
            ' to the other. For example, three companies and a newly added T3 give three
            ' GetTrustSetupT3 calls.
            For Each strTableType In RET_SUM_Added
                Select Case strTableType
                    Case "R16", "T3"
                        dmax = New DataSet
                        DataAccessInterface.CreateTaxslipConnectionP("")
                        Dim intTemp As Integer
                        DataAccessInterface.DTMainP.CreateDataSet(dmax, "company".Trim, "Select companynumber from company", Common.Globals.ConnectionAction.ActionNew_Close)
                        Dim srcbf As TRUSTSETUPSCHEDULE
                        Dim t3cbf As T3RETSchedule
                        Dim r16cbf As R16RETSCHEDULE
                        For intTemp = 0 To dmax.Tables(0).Rows.Count - 1
                            ' Fresh schedule objects are built for each company, so no record
                            ' position carries over between companies.
                            srcbf = New TRUSTSETUPSCHEDULE(True, False)
                            srcbf.CompanyNumber = CStr(dmax.Tables(0).Rows(intTemp).Item("companynumber"))
                            srcbf.RefreshMasterDataSet(False)
                            srcbf.MoveFirst(False)

                            If strTableType = "T3" Then
                                t3cbf = New T3RETSchedule(True, False)
                                t3cbf.CompanyNumber = CStr(dmax.Tables(0).Rows(intTemp).Item("companynumber"))
                                t3cbf.RefreshMasterDataSet(False)
                                t3cbf.MoveFirst(False)

                                TRUSTSETUPSCHEDULE.GetTrustSetupT3(t3cbf, srcbf) 'add records
                            End If

                            If strTableType = "R16" Then
                                r16cbf = New R16RETSCHEDULE(True, False)
                                r16cbf.CompanyNumber = CStr(dmax.Tables(0).Rows(intTemp).Item("companynumber"))
                                r16cbf.RefreshMasterDataSet(False)
                                r16cbf.MoveFirst(False)

                                TRUSTSETUPSCHEDULE.GetTrustSetupR16(r16cbf, srcbf) 'add records
                            End If
                        Next
                End Select
            Next

            DataAccessInterface.CloseAllConnections(False)

            'show correct tabs
            My.Forms.MDIParent.SetupMenus("")

            'load companylist 
            My.Forms.MDIParent.LoadCompanyList()
            '##################################################################################
            '##################################################################################

        Catch ex As Exception
            ' The error is shown and bStoredBring cleared, so Finally reports failure if success
            ' was already set.
            RemoteClass.ShowErrorMessage(ex, "")
            bStoredBring = False
        Finally
            RemoteClass.ShowStatusMessage("")
            Cursor.Current = Cursors.Default

            'enable fields
            Dim c As Control
            For Each c In Me.Controls
                c.Enabled = True
            Next

            lblInProgress.Visible = False

            ' Restores exactly the Enabled states saved before the menus were turned off.
            If SettingsSet Then
                'enable menus and tabs
                MDIP_.FileMenu.Enabled = FileM
                MDIP_.EditMenu.Enabled = EditM
                MDIP_.ViewMenu.Enabled = ViewM
                MDIP_.CompanyMenu.Enabled = CompanyM
                MDIP_.FormsMenu.Enabled = FormsM
                MDIP_.SetupMenu.Enabled = SetupM
                MDIP_.ToolsMenu.Enabled = ToolsM
                MDIP_.ReportsMenu.Enabled = ReportsM
                MDIP_.WindowsMenu.Enabled = WindowsM
                MDIP_.HelpMenu.Enabled = HelpM
            End If

            ' Nothing is reported when an exit happened before success was set. On success the
            ' event log gets the removal count when it is above zero, for example "Database
            ' configured. 2 return type(s) removed."
            If success Then
                If Not bStoredBring Then
                    ShowMessageBox(EF(730, "Configure Database failed.", "La configuration de la base de données a échoué."), "")
                    WriteEvent(LanguageConstants.TextDatabase, "", EF(731, "Database configure failed", "La configuration de la base de données a échoué."))
                Else
                    ShowMessageBox(EF(732, "Configure Database completed successfully.", "La base de données a été configurée avec succès."), "")
                    WriteEvent(LanguageConstants.TextDatabase, "", EF(733, "Database configured. ", "Configuration de la base de données. ") & IIf(deleteCount > 0, deleteCount.ToString & EF(734, " return type(s) removed.", " types de déclaration retirés."), ""))
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unchecks every return that IsRLReturn does not flag. ShowSelectedReturns then re-checks any
    ''' required ones.
    ''' </summary>
    Private Sub btnClearCRA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearCRA.Click
        'CRA clear
        Dim I As Integer
        For I = 0 To AllReturns.Items.Count - 1
            Dim sTable As String = CStr(AllReturns.Items(I))       'get table name

            If Not IsRLReturn(sTable) Then
                AllReturns.SetItemChecked(I, False)
            End If
        Next I

        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Unchecks only the returns IsRLReturn flags; required ones are re-checked by
    ''' ShowSelectedReturns.
    ''' </summary>
    Private Sub btnClearMRQ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearMRQ.Click
        'MRQ clear
        Dim I As Integer
        For I = 0 To AllReturns.Items.Count - 1
            Dim sTable As String = CStr(AllReturns.Items(I))       'get table name

            If IsRLReturn(sTable) Then
                AllReturns.SetItemChecked(I, False)
            End If
        Next I

        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Checks every return that IsRLReturn does not flag; existing checks on the others are kept.
    ''' </summary>
    Private Sub btnSelectCRA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectCRA.Click
        Dim I As Integer

        For I = 0 To AllReturns.Items.Count - 1

            Dim sTable As String = CStr(AllReturns.Items(I))       'get table name

            If Not IsRLReturn(sTable) Then
                AllReturns.SetItemChecked(I, True)
            End If
        Next I

        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Checks every return IsRLReturn flags; existing checks on the others are kept.
    ''' </summary>
    Private Sub btnSelectMRQ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectMRQ.Click
        Dim I As Integer
        For I = 0 To AllReturns.Items.Count - 1

            Dim sTable As String = CStr(AllReturns.Items(I))       'get table name

            If IsRLReturn(sTable) Then
                AllReturns.SetItemChecked(I, True)
            End If
        Next I

        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Checks a return only when its table exists and holds at least one row in any company, and
    ''' unchecks every other return. A required return with no rows is still re-checked by
    ''' ShowSelectedReturns.
    ''' </summary>
    Private Sub btnSelectOnlyWithSlips_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectOnlyWithSlips.Click
        DataAccessInterface.CreateTaxslipConnectionP("")

        Dim I As Integer
        For I = 0 To AllReturns.Items.Count - 1
            Dim sTable As String = CStr(AllReturns.Items(I))       'get table name
            Dim sCount As Long = 0

            If Globals.DoesTableExist2(sTable, "", DataAccessInterface.DTMainP) Then
                sCount = CLng(DataAccessInterface.DCount("*", sTable, "True", "MAINP"))
            End If

            If sCount > 0 Then
                AllReturns.SetItemChecked(I, True)
            Else
                AllReturns.SetItemChecked(I, False)
            End If
        Next I

        ShowSelectedReturns()
    End Sub

    ''' <summary>
    ''' Applies help and appearance, then gives the tab a context menu whose two items raise CloseMe
    ''' and CloseAllButThis.
    ''' </summary>
    Private Sub ConfigureDb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetContextHelp(Me, HelpProvider1, "")

        SetControlsAppearance(Me)

        Dim cm As New ContextMenu
        cm.MenuItems.Add(LanguageConstants.TextClose, AddressOf CloseMeX)
        cm.MenuItems.Add(EF("Close all but this", "Fermer tous sauf l'actif"), AddressOf CloseAllButThisX)

        TabPageContextMenu = cm
    End Sub

    ''' <summary>
    ''' Reloads the return lists 100 times and logs each pass.
    ''' </summary>
    Private Sub btnTestDoesTableExist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestDoesTableExist.Click
        Dim I As Short
        For I = 1 To 100
            myDebugLine("DoesTableExist", "Loop " & I.ToString & " of 100")
            If I / 20 = Int(I / 20) Then DataAccessInterface.CloseAllConnections(False)
            LoadReturnLists()
        Next
    End Sub

End Class
