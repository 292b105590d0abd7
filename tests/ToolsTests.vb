' Tests the program's Tools and Help jobs by driving its own classes against Access data files
' built fresh in temporary folders. The constructor points every Globals path under the program's
' home at bin/ before each test. NewDataFile, NewCompany and AddT4 then build a current data file,
' company and slips, and Stored reads values back. Answering swaps the RemoteClass event backing
' fields so questions are answered yes and messages are collected, while a WinForms timer closes
' message boxes. Globals, BTObjects and the thread culture are shared static state, so each test
' builds its own data file before it touches data.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports DT
Imports SYRIVO

' The Tools and Help jobs through the program's own classes: T4 adjustments, global
' changes, import, electronic filing, converting a data file and sending the error log.
Public Class ToolsTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. The culture is
    ''' set with user overrides off, so amounts format with a point whatever the machine's regional
    ''' settings.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
        ' The program's folder is bin/, not the test runner's.
        Dim bin As String = Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location) & "/"
        ' The prefix is read once, before the loop, so it stays fixed even if the loop rewrites a
        ' field that holds it.
        Dim home As String = Globals.AppHomeDir
        ' Every public static string field that starts with the home folder gets that prefix
        ' replaced by bin/; for example, home "H/" and a field "H/Data/" become bin & "Data/".
        For Each dir As Reflection.FieldInfo In GetType(Globals).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            ' TryCast gives Nothing for fields that are not strings, so the type check and the
            ' Nothing check skip those fields and any string that is unset.
            Dim value As String = TryCast(dir.GetValue(Nothing), String)
            If dir.FieldType Is GetType(String) AndAlso value IsNot Nothing AndAlso value.StartsWith(home) Then dir.SetValue(Nothing, bin & value.Substring(home.Length))
        Next
        ' This runs after the paths are redirected, so any Globals path it reads already points
        ' into bin/.
        PT.DataEntryDriver.MakeMetadataFiles()
    End Sub

    ''' <summary>
    ''' A GUID in "N" format has 32 hex digits and no hyphens, so each call gets a fresh, unique
    ''' folder and tests never share files.
    ''' </summary>
    Private Shared Function NewTempDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "tools-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>The user's settings file with this user's row (BTObjects.objUser), made once.</summary>
    Private Shared Sub OpenUserSettings()
        ' Runs once per process: once the user object is loaded and its settings file exists,
        ' later calls return at once, because Globals and BTObjects are static.
        If BTObjects.objUser IsNot Nothing AndAlso Globals.UserSettingsDir <> "" AndAlso IO.File.Exists(Globals.UserSettingsDir & Globals.UserSettingsDB) Then Return
        Globals.UserSettingsDir = NewTempDir() & "/"
        Globals.UserName = "TEST"
        Dim file As String = Globals.UserSettingsDir & Globals.UserSettingsDB
        ' The empty Access file gets only the USERSETTINGS table, and its setup connection is
        ' released before UserSettings opens its own.
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        setup.TableSetup("USERSETTINGS")
        setup.DisposeConnection()
        ' BeforeAdd fills the defaults first, so the province set after it is the one written
        ' through DTUser.
        Dim user As New UserSettings(True)
        user.UserName = Globals.UserName
        user.RefreshMasterDataSet()
        user.BeforeAdd()
        user._DefProvEmp = "ON"
        user.NewSlipDirect(DataAccessInterface.DTUser)
        ' Reloads BTObjects.objUser from the new row, so the transmitter fields that later tests
        ' set land on this user.
        BTObjects.RefreshUserClass()
    End Sub

    ''' <summary>A new data file with the given tables, made current.</summary>
    Private Shared Function NewDataFile(ParamArray tables As String()) As String
        ' Connections to the previous data file are closed first; otherwise the program would keep
        ' working on the old file after the switch.
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        ' Each call makes its own folder, so the file name can stay Taxes.mdb.
        Dim file As String = Path.Combine(NewTempDir(), "Taxes.mdb")
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        ' In the program's order (Globals.AllTablesAll): Company, then the summary tables, then the
        ' rest, since each table's constraints refer to the tables before it.
        For Each t As String In {"COMPANY"}.Concat(tables.OrderBy(Function(x) If(x.EndsWith("SUM"), 0, 1))).Concat({"RETURNSTATUS", "TRANSLATEERROR"})
            setup.TableSetup(t)
        Next
        ' The setup connection is released, and the current file and its table names are set,
        ' before the program's own connections are created on that file.
        setup.DisposeConnection()
        Globals.CurrentDataFile = file
        Globals.ReloadTableNames(file)
        DataAccessInterface.CreateTaxslipConnection()
        DataAccessInterface.CreateTaxslipConnectionP("")
        ' The first data file a test makes may come before any user settings exist, so they are
        ' ensured here.
        OpenUserSettings()
        Return file
    End Function

    ''' <summary>A new company in the current data file, made current.</summary>
    Private Shared Function NewCompany(ByVal name As String, Optional ByVal setFields As Action(Of Company) = Nothing) As Company
        Dim comp As New Company(True, False)
        ' BeforeAdd runs before the name and the caller's fields are set, so the caller's values
        ' override its defaults; the row is then written and committed.
        comp.BeforeAdd()
        comp._Name1 = name
        If setFields IsNot Nothing Then setFields(comp)
        comp.NewSlipDirect(DataAccessInterface.DTMain)
        comp.UpdateRow_Commit()
        ' The summaries, as the import makes them for a new company.
        CompanyFlags.CheckFieldsCode = False
        comp.AfterAdd()
        CompanyFlags.CheckFieldsCode = True
        ' The new company becomes current, so forms and objects that read the current company use
        ' it.
        Globals.CurrentCompanyNumber = comp.CompanyNumber
        BTObjects.RefreshCurrentCompanyObject()
        Return comp
    End Function

    ''' <summary>
    ''' The company number is set before RefreshMasterDataSet, so the slip loads that company's
    ''' data. The calculations run after the caller's fields are set and before the save, so the
    ''' derived amounts are stored with the row.
    ''' </summary>
    Private Shared Function AddT4(ByVal companyNumber As String, ByVal lastName As String, ByVal setFields As Action(Of T4Slip)) As T4Slip
        Dim slip As New T4Slip(True)
        slip.CompanyNumber = companyNumber
        slip.RefreshMasterDataSet(False)
        slip.BeforeAdd()
        slip._LastName = lastName
        setFields(slip)
        slip.DoCalculationsOnThisDataEntryForm("")
        slip.NewSlipDirect(DataAccessInterface.DTMain)
        DataAccessInterface.DTMain.CloseConnection()
        Return slip
    End Function

    ''' <summary>
    ''' Reads one value through the MAIN connection; criteria is a raw SQL condition that the tests
    ''' build by concatenation.
    ''' </summary>
    Private Shared Function Stored(ByVal field As String, ByVal table As String, ByVal criteria As String) As Object
        Return DataAccessInterface.DLookup(field, table, criteria, "MAIN")
    End Function

    ''' <summary>
    ''' Runs action with the program's questions (Confirm) answered yes and its questions and
    ''' messages kept in messages instead of shown; the handlers the main window may have joined are put back after.
    ''' </summary>
    Private Shared Sub Answering(ByVal action As Action, Optional ByVal messages As List(Of String) = Nothing)
        ' A VB event keeps its delegate in a private static field named after the event plus
        ' "Event"; reading and clearing these fields removes any handlers already joined, so only
        ' the test's handlers run.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim confirmField As Reflection.FieldInfo = GetType(RemoteClass).GetField("ShowConfirmBoxEventHandlerEvent", flags)
        Dim messageField As Reflection.FieldInfo = GetType(RemoteClass).GetField("ShowMessageBoxEventHandlerEvent", flags)
        Dim errorField As Reflection.FieldInfo = GetType(RemoteClass).GetField("ShowErrorMessageEventHandlerEvent", flags)
        ' Restoring these saved delegates in the Finally also discards the handlers added below,
        ' so no RemoveHandler is needed.
        Dim savedConfirm As Object = confirmField.GetValue(Nothing), savedMessage As Object = messageField.GetValue(Nothing), savedError As Object = errorField.GetValue(Nothing)
        confirmField.SetValue(Nothing, Nothing)
        messageField.SetValue(Nothing, Nothing)
        errorField.SetValue(Nothing, Nothing)
        ' The question's ByRef result is set to True, which is the "yes" answer, and its text is
        ' kept when a list was given.
        Dim yes As RemoteShowConfirmBoxEventHandler = Sub(message As Object, caption As String, ByRef returnValue As Boolean, button As MessageBoxDefaultButton)
                                                          returnValue = True
                                                          If messages IsNot Nothing Then messages.Add(CStr(message))
                                                      End Sub
        Dim keep As RemoteShowMessageBoxEventHandler = Sub(message As Object, caption As String) If messages IsNot Nothing Then messages.Add(CStr(message))
        AddHandler RemoteClass.ShowConfirmBoxEventHandler, yes
        AddHandler RemoteClass.ShowMessageBoxEventHandler, keep
        ' Errors are recorded as their full ex.ToString(), with the stack trace, so a failing
        ' assertion that prints the messages shows where the error came from.
        AddHandler RemoteClass.ShowErrorMessageEventHandler, Sub(ex As Exception, special As String) If messages IsNot Nothing Then messages.Add(ex.ToString)
        ' A message box the code shows itself (MsgBox) is answered OK.
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler closer.Tick, Sub()
                                    ' OpenForms is copied with ToArray because closing a form
                                    ' changes the collection during the loop.
                                    For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If frm.Modal AndAlso frm.GetType.Name.Contains("MessageBox") Then
                                            ' The box's title and the text of its controls are
                                            ' kept, so the box's wording is in messages.
                                            If messages IsNot Nothing Then messages.Add(frm.Text & ": " & String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                            ' Setting DialogResult on a modal form closes it and
                                            ' returns OK to the code that showed it.
                                            frm.DialogResult = DialogResult.OK
                                        End If
                                    Next
                                End Sub
        ' The timer starts before the action, so boxes shown during the action are closed too.
        closer.Start()
        Try
            action()
        Finally
            ' The timer is stopped and the original handlers are put back even when the action or
            ' an assertion throws.
            closer.Stop()
            confirmField.SetValue(Nothing, savedConfirm)
            messageField.SetValue(Nothing, savedMessage)
            errorField.SetValue(Nothing, savedError)
        End Try
    End Sub

    ''' <summary>
    ''' Searches all descendants and takes the first match; it throws when no control has the name
    ''' (index 0 of an empty array) or when the control is of another type.
    ''' </summary>
    Private Shared Function FindControl(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub AdjustThenUnadjustT4sRestoresTheSlip()
        ' Default rates are loaded first, so RatesConstants.CPPMax holds a value to compare
        ' against. The company enables the CPP and EI adjustments, and the one slip starts with
        ' CPP 2000.
        RatesConstants.SetDefaultRates()
        NewDataFile("T4", "T4SUM", "R1", "R1SUM", "ADJUSTMENT_TOTALS")
        Dim comp As Company = NewCompany("Adjust Co", Sub(c)
                                                           c._DefProvEmp = "ON"
                                                           c._AdjCppOU = True
                                                           c._AdjEIOnEarn = True
                                                       End Sub)
        AddT4(comp.CompanyNumber, "Tremblay", Sub(s)
                                                  s._ProvEmp = "ON"
                                                  s._Income = 60000D
                                                  s._CPPEarn = 50100D
                                                  s._EIEarn = 45900D
                                                  s._CPP = 2000D
                                                  s._EI = 800D
                                                  s._Tax = 9000D
                                              End Sub)
        ' The company has exactly one T4, so each DLookup with this condition reads that slip.
        Dim where As String = "CompanyNumber='" & comp.CompanyNumber & "'"

        ' Adjusting must set Adjusted, raise CPPAdj to the maximum and leave a non-zero CPPDiff.
        ' Unadjusting must clear all three and leave the original CPP of 2000 untouched.
        Adjustments.AdjustT4s(comp.CompanyNumber)
        Assert.True(CBool(Stored("Adjusted", "T4", where)))
        Assert.Equal(RatesConstants.CPPMax, CDec(Stored("CPPAdj", "T4", where)))
        Assert.NotEqual(0D, CDec(Stored("CPPDiff", "T4", where)))

        Adjustments.UnadjustT4s(comp.CompanyNumber)
        Assert.False(CBool(Stored("Adjusted", "T4", where)))
        Assert.Equal(0D, CDec(Stored("CPPAdj", "T4", where)))
        Assert.Equal(0D, CDec(Stored("CPPDiff", "T4", where)))
        Assert.Equal(2000D, CDec(Stored("CPP", "T4", where)))
    End Sub

    <Fact>
    Public Sub CompanyLockedByAnotherUserIsTakenOnlyAfterAsking()
        ' No slip tables are needed, so the file holds only COMPANY, RETURNSTATUS and
        ' TRANSLATEERROR.
        NewDataFile()
        Dim comp As Company = NewCompany("Locked Co")
        Dim user As String = Globals.UserName
        ' Another user's session opened the company a moment ago.
        Globals.UserName = "OTHER"
        Assert.True(Company.LockCurrentCompany(comp.CompanyNumber))
        Globals.UserName = user
        Globals.CurrentCompanyLockedWhen = New DateTime(1900, 1, 1)

        Dim messages As New List(Of String)
        Dim taken As Boolean
        ' The second call passes True. Answering says yes to its question, so the lock is taken,
        ' the question names OTHER, and LockedBy then holds this user.
        Answering(Sub() taken = Company.LockCurrentCompany(comp.CompanyNumber, True), messages)
        Assert.True(taken)
        Assert.Contains(messages, Function(m) m.Contains("'In Use' by user [OTHER]"))
        Assert.Equal(user, CStr(Stored("LockedBy", "Company", "CompanyNumber='" & comp.CompanyNumber & "'")))
    End Sub

    <Fact>
    Public Sub GlobalChangeOfProvinceChangesTheT4sOfBothSelectedCompanies()
        NewDataFile("T4", "T4SUM", "R1", "R1SUM")
        ' Each NewCompany makes its company current, so the slips are given their company number
        ' explicitly. The data then holds one T4 in the first company and two in the second, three
        ' in all, all in ON.
        Dim first As Company = NewCompany("First Co", Sub(c) c._DefProvEmp = "ON")
        AddT4(first.CompanyNumber, "Roy", Sub(s) s._ProvEmp = "ON")
        Dim second As Company = NewCompany("Second Co", Sub(c) c._DefProvEmp = "ON")
        AddT4(second.CompanyNumber, "Gagnon", Sub(s) s._ProvEmp = "ON")
        AddT4(second.CompanyNumber, "Cote", Sub(s) s._ProvEmp = "ON")

        Dim frm As New PT.GlobalChangeOther
        ' Startup, Show and DoEvents let the form build its controls and handle pending messages
        ' before the test searches them.
        frm.Startup()
        frm.Show()
        Application.DoEvents()
        Dim selection As Control = FindControl(Of Control)(frm, "CompanySelection1")
        ' GroupAll in the selection's first combo box takes in every company, so both companies
        ' are changed.
        selection.Controls.OfType(Of ComboBox).First.SelectedIndex = PT_Common.CompanySelection.GroupAll
        Dim returns As CheckedListBox = FindControl(Of CheckedListBox)(frm, "ctlReturns")
        ' IndexOf gives -1 when "T4" is not listed, and SetItemChecked then throws, which fails
        ' the test.
        returns.SetItemChecked(returns.Items.IndexOf("T4"), True)
        FindControl(Of CheckBox)(frm, "chkChangeProvEmp").Checked = True
        FindControl(Of TextBox)(frm, "txtProvEmp").Text = "AB"
        Dim messages As New List(Of String)
        ' The click handler is private, so it is invoked through reflection with no sender; inside
        ' Answering its confirmation is answered yes and its closing message is captured.
        Answering(Sub() GetType(PT.GlobalChangeOther).GetMethod("btnApply_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty}), messages)
        frm.Close()

        Assert.Contains("Update complete.", messages)
        ' All three slips across both companies must now be AB, with none left in ON.
        Assert.Equal(3, CInt(DataAccessInterface.DCount("*", "T4", "ProvEmp='AB'", "MAIN")))
        Assert.Equal(0, CInt(DataAccessInterface.DCount("*", "T4", "ProvEmp='ON'", "MAIN")))
    End Sub

    ''' <summary>The import steps in the order the import job takes them, up to the required fields.</summary>
    Private Shared Function OpenCsvForImport(ByVal csv As String) As SYRIVO.Import
        ' OpenCsv and OpenExcelFile must run before ValidateCsv, which must name the return type
        ' T4 from the file's first column. The first sheet name is then selected, and after that
        ' the required fields can be checked.
        Dim importer As New SYRIVO.Import
        importer.IsImportFromExcel = False
        importer.OpenCsv()
        Assert.True(importer.OpenExcelFile(csv))
        Assert.Equal("T4", importer.ValidateCsv(csv))
        Assert.True(importer.GetSelectedSheet(importer.GetWorksheetNames(0)))
        Return importer
    End Function

    <Fact>
    Public Sub ImportFromCsvAddsTheSlipsAndRefusesAMissingRequiredField()
        NewDataFile("T4", "T4SUM", "R1", "R1SUM")
        Dim comp As Company = NewCompany("Import Co", Sub(c) c._DefProvEmp = "ON")
        Dim dir As String = NewTempDir()
        Dim good As String = Path.Combine(dir, "slips.csv")
        ' The header and every row start with T4. The income "52,000.50" is quoted because of its
        ' comma, and under the en-US culture the comma is a thousands separator, so 52000.5 must
        ' be stored.
        File.WriteAllText(good, "T4,LASTNAME,FIRSTNAME,INCOME,PROVEMP" & vbCrLf & "T4,Tremblay,Marc,""52,000.50"",ON" & vbCrLf & "T4,Gagnon,Julie,48000,ON" & vbCrLf)

        Dim importer As SYRIVO.Import = OpenCsvForImport(good)
        Try
            Assert.Equal("", importer.MissingRequiredFields)
            Dim messages As New List(Of String)
            Dim exported As String = ""
            ' The export's result must be non-empty; any messages it showed are put into the
            ' failure text.
            Answering(Sub() exported = importer.ExportXlsToText(good, Path.GetFileName(good)), messages)
            Assert.True(exported <> "", String.Join(" | ", messages))
            ' Each validation returns an empty string when it finds no problem.
            Assert.Equal("", importer.ValidateFieldNames)
            Assert.Equal("", importer.ValidateNoDuplicateFieldNames)
            Assert.Equal("", importer.ValidateData)
            ' With no key field and no update action, both rows must be added as new slips.
            importer.KeyField = ""
            importer.UpdateAction = ""
            importer.ImportData()
        Finally
            ' CloseExcel runs in the Finally, so the file is released even when an assertion
            ' fails.
            importer.CloseExcel()
        End Try
        Assert.Equal(2, importer.RowsImported)
        Assert.Equal(52000.5D, CDec(Stored("Income", "T4", "LastName='TREMBLAY' And CompanyNumber='" & comp.CompanyNumber & "'")))
        Assert.Equal(2, CInt(DataAccessInterface.DCount("*", "T4", "CompanyNumber='" & comp.CompanyNumber & "'", "MAIN")))

        Dim missing As String = Path.Combine(NewTempDir(), "missing.csv")
        ' This file lacks FIRSTNAME and PROVEMP, and its third row has an empty last name; the
        ' missing-fields report must name LASTNAME.
        File.WriteAllText(missing, "T4,LASTNAME,INCOME" & vbCrLf & "T4,Roy,1000" & vbCrLf & "T4,,2000" & vbCrLf)
        importer = OpenCsvForImport(missing)
        Try
            Assert.Contains("LASTNAME", importer.MissingRequiredFields)
        Finally
            importer.CloseExcel()
        End Try
    End Sub

    ''' <summary>A company with two T4 slips (and their summary) in a new data file, with BN bn.</summary>
    Private Shared Function T4FilingCompany(ByVal bn As String) As Company
        ' Each call starts a new data file, so a test that calls this twice works on the second
        ' file only. The transmitter name goes on the shared user object.
        NewDataFile("T4", "T4SUM", "R1", "R1SUM", "ADJUSTMENT_TOTALS")
        BTObjects.objUser._MagName1 = "Transmitter Inc"
        Dim comp As Company = NewCompany("Filing Co", Sub(c)
                                                          c._DefProvEmp = "ON"
                                                          c._AccountNo = bn
                                                      End Sub)
        AddT4(comp.CompanyNumber, "Tremblay", Sub(s)
                                                  s._FirstName = "Marc"
                                                  s._SIN = "046454286"
                                                  s._ProvEmp = "ON"
                                                  s._Income = 52000D
                                                  s._Tax = 9000D
                                              End Sub)
        AddT4(comp.CompanyNumber, "Gagnon", Sub(s)
                                                s._FirstName = "Julie"
                                                s._SIN = "193456787"
                                                s._ProvEmp = "ON"
                                                s._Income = 48000D
                                                s._Tax = 8000D
                                            End Sub)
        Return comp
    End Function

    ''' <summary>Writes and validates the CRA XML of the current company's T4s (validation only, as the demo allows).</summary>
    Private Shared Function FileXml(ByVal comp As Company, ByVal messages As List(Of String)) As SYRIVO.XmlFiling
        ' Each call writes to a fresh output folder, and the Temp subfolder is created first
        ' because the filing writes its working XML there. The labels only receive progress text.
        Globals.XmlOutputDir = NewTempDir() & "/"
        Directory.CreateDirectory(Globals.XmlOutputDir & "Temp")
        Dim filing As New SYRIVO.XmlFiling
        filing.ProgressControl = New Label
        filing.ProgressControl2 = New Label
        filing.CompanyFilter = "CompanyNumber='" & comp.CompanyNumber & "'"
        filing.ReturnTypesSelected = "T4"
        filing.MagDiskType = "I"
        filing.MagDataType = "O"
        filing.ValidationOnly = True
        ' XmlPrepare is asserted inside Answering, so messages gathered so far appear in the
        ' failure text. The caller's list keeps growing across calls.
        Answering(Sub()
                      Assert.True(filing.XmlPrepare(), String.Join(" | ", messages))
                      filing.XmlProcess()
                  End Sub, messages)
        Return filing
    End Function

    <Fact>
    Public Sub XmlAmountLineThatCannotBeFormattedIsReportedNotDroppedSilently()
        Dim filing As New SYRIVO.XmlFiling
        Dim messages As New List(Of String)
        ' The same list is used for both calls, so Empty after the first and Single after the
        ' second mean the first call reported nothing and the second reported exactly once.
        Answering(Sub() filing.AddLine("", "", "", True, "Amt", "A", 9, 12.5D), messages)
        Assert.Empty(messages)
        ' An amount length below 3 leaves no room for "0.00": the line cannot be written.
        Answering(Sub() filing.AddLine("", "", "", True, "Amt", "A", 2, 12.5D), messages)
        Assert.Single(messages)
    End Sub

    <Fact>
    Public Sub CraXmlOfTwoT4sValidatesAgainstTheShippedSchema()
        Dim comp As Company = T4FilingCompany("123456782RP0001")
        Dim messages As New List(Of String)
        Dim filing As SYRIVO.XmlFiling = FileXml(comp, messages)
        ' An empty file name means no XML was written; the messages explain why.
        Assert.True(filing.MMUserFileName <> "", String.Join(" | ", messages))
        ' The program's paths may use backslashes, so they are turned into "/" before reading.
        Dim xml As String = File.ReadAllText(filing.XmlOutputDirTemp.Replace("\", "/") & filing.MMUserFileName)
        ' Exactly two slip elements are expected, one for each AddT4 call in T4FilingCompany.
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(xml, "<T4Slip>").Count)
        Assert.Contains("No critical errors found.", File.ReadAllText(filing.CriticalFileName.Replace("\", "/")))

        ' A business number of another program account passes the company check but not the schema.
        comp = T4FilingCompany("123456782RC0001")
        filing = FileXml(comp, messages)
        Dim critical As String = File.ReadAllText(filing.CriticalFileName.Replace("\", "/"))
        ' The critical-errors report must not claim success and must quote the rejected number.
        Assert.DoesNotContain("No critical errors found.", critical)
        Assert.Contains("123456782RC0001", critical)
    End Sub

    ''' <summary>
    ''' A transmitter phone extension typed with its letter ("x204") fails the schema, a critical
    ''' error of the transmitter: the warnings report lists it among the transmitter information as
    ''' critical.
    ''' </summary>
    <Fact>
    Public Sub CraXmlWithALetterInTheTransmitterExtensionListsItAsCriticalInTheWarnings()
        Dim comp As Company = T4FilingCompany("123456782RP0001")
        Dim messages As New List(Of String)
        ' The run saves the transmitter settings, which the other tests share: put back after.
        Dim extension As String = BTObjects.objUser._MagTechExt
        ' The extension is set on the shared user object before the filing run reads it.
        BTObjects.objUser._MagTechExt = "x204"
        Try
            Dim filing As SYRIVO.XmlFiling = FileXml(comp, messages)
            Assert.Contains("Check the technical contact phone extension in the transmitter information", File.ReadAllText(filing.CriticalFileName.Replace("\", "/")))
            Assert.Contains("Critical: technical contact phone extension", File.ReadAllText(filing.WarningFileName.Replace("\", "/")))
        Finally
            BTObjects.objUser._MagTechExt = extension
            ' The restored extension is written back with UpdateRow_Commit, because the run has
            ' already saved "x204" to the settings row.
            BTObjects.objUser.UpdateRow_Commit()
        End Try
    End Sub

    ''' <summary>
    ''' In French, an error of the summary that belongs to the company (a business number of
    ''' another program account) links to the company information screen, as it does in English.
    ''' </summary>
    <Fact>
    Public Sub CraXmlInFrenchLinksACompanyErrorOfTheSummaryToTheCompanyScreen()
        Dim comp As Company = T4FilingCompany("123456782RC0001")
        Dim messages As New List(Of String)
        Dim language As String = Globals.UILanguage
        ' "F" makes the filing write French text; the language is restored in the Finally even
        ' when an assertion fails.
        Globals.UILanguage = "F"
        Try
            Dim filing As SYRIVO.XmlFiling = FileXml(comp, messages)
            Dim critical As String = File.ReadAllText(filing.CriticalFileName.Replace("\", "/"))
            ' The company error must link with the company-information wording and not the summary
            ' wording.
            Assert.Contains("'>Modifier les renseignements de l'entreprise</A>]", critical)
            Assert.DoesNotContain("Modifier la sommaire", critical)
            ' Its French text keeps its accents.
            Assert.Contains("V" & ChrW(233) & "rifier ", critical)
        Finally
            Globals.UILanguage = language
        End Try
    End Sub

    ''' <summary>
    ''' Electronic Filing > T4 > Validate only, as the user clicks it: the XML that it validates (a
    ''' working file in XML Output/Temp, held open here while it exists, since the run removes it)
    ''' carries each slip's income, tax and insurable earnings, and the outcome is shown.
    ''' </summary>
    <Fact>
    Public Sub T4ValidateOnlyFromTheMenuFilesEachSlipsAmounts()
        Dim xml As String = "", shown As New List(Of String)
        ' Runs inside the main window set up by DataEntryFamiliesTests.OnMainWindow. The current
        ' company is given a business number and a province, and the transmitter a name, before
        ' any slip is typed.
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                BTObjects.RefreshCurrentCompanyObject()
                BTObjects.objCurrentCompany._AccountNo = "123456782RP0001"
                BTObjects.objCurrentCompany._DefProvEmp = "ON"
                BTObjects.objCurrentCompany.UpdateRow_Commit()
                BTObjects.objUser._MagName1 = "Transmitter Inc"
                ' The slips typed on the T4 screen, as the user enters them: it works out the insurable earnings.
                Dim t4slip As Object = DataEntryFamiliesTests.Open(main, "T4")
                main.DataEntryScreens.ConfigureNavigationToolBar("T4")
                Dim fields As String() = {"_LastName", "_SIN", "_Income", "_Tax"}
                For Each slip As String() In {New String() {"ROY", "046454286", "45000", "7000"}, New String() {"GAGNON", "193456787", "60000", "11000"}}
                    ' The first slip goes into the screen as it opens; each later slip starts with
                    ' a click on the new-slip button.
                    If slip(0) <> "ROY" Then DataEntryTests.Click(main, "tbNewSlip")
                    For i As Integer = 0 To fields.Length - 1
                        DataEntryFamiliesTests.Enter(t4slip, fields(i), slip(i))
                    Next
                Next
                CType(t4slip.VBForm, Form).Close()
                Application.DoEvents()
                Globals.XmlOutputDir = NewTempDir() & "/"
                Dim temp As String = Globals.XmlOutputDir & "Temp"
                Directory.CreateDirectory(temp)
                ' A background thread polls the Temp folder every 2 ms for the MMUSER working file
                ' and opens it with ReadWrite and Delete sharing. This lets the program keep
                ' writing and then delete the file while the open handle can still read it.
                Dim held As FileStream = Nothing, watching As Boolean = True
                Dim watcher As New Thread(Sub()
                                              While watching AndAlso held Is Nothing
                                                  Dim f As String = Directory.GetFiles(temp, "MMUSER*").FirstOrDefault
                                                  Try
                                                      If f IsNot Nothing Then held = New FileStream(f, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                                                  Catch ex As IOException
                                                  End Try
                                                  Thread.Sleep(2)
                                              End While
                                          End Sub)
                watcher.Start()
                ' Finds the Electronic Filing menu by name, then its item tagged "T4".
                Dim t4 As ToolStripMenuItem = main.Controls.OfType(Of MenuStrip).First.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Name = "ElectronicFilingMenu").DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) CStr(m.Tag) = "T4")
                ' The validate-only entry is the first sub-item whose Tag converts to True;
                ' CBool(Nothing) is False, so untagged items are skipped.
                Answering(Sub() t4.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) CBool(m.Tag)).PerformClick(), shown)
                ' The click has returned by now, so the loop is stopped and joined before the
                ' handle is checked. A null handle means the working file was never caught.
                watching = False
                watcher.Join()
                Assert.NotNull(held)
                xml = New StreamReader(held).ReadToEnd()
                held.Dispose()
            End Sub)
        ' Splitting on the opening tag and skipping the text before the first one leaves one piece
        ' per slip.
        Dim slips As String() = xml.Split({"<T4Slip>"}, StringSplitOptions.None).Skip(1).ToArray()
        Assert.Equal(2, slips.Length)
        ' Each triple is income, tax and insurable earnings, all with two decimals. For the 60000
        ' slip the XML must carry 45900.00 rather than the income, so that value comes from the
        ' screen's calculation.
        For Each expected As String() In {New String() {"45000.00", "7000.00", "45000.00"}, New String() {"60000.00", "11000.00", "45900.00"}}
            ' Single requires exactly one slip to match each triple, so two matches or none both
            ' fail the test.
            Assert.Single(slips, Function(s) s.Contains("<empt_incamt>" & expected(0) & "</empt_incamt>") AndAlso s.Contains("<itx_ddct_amt>" & expected(1) & "</itx_ddct_amt>") AndAlso s.Contains("<ei_insu_ern_amt>" & expected(2) & "</ei_insu_ern_amt>"))
        Next
        Assert.Contains(shown, Function(m) m.Contains("No critical errors found."))
    End Sub

    <Fact>
    Public Sub CraXmlImportsBackIntoANewDataFile()
        Dim comp As Company = T4FilingCompany("123456782RP0001")
        Dim messages As New List(Of String)
        Dim filing As SYRIVO.XmlFiling = FileXml(comp, messages)
        Dim xml As String = Path.Combine(NewTempDir(), "T4.xml")
        ' The XML is copied out of the filing folder before the next data file is made.
        File.Copy(filing.XmlOutputDirTemp.Replace("\", "/") & filing.MMUserFileName, xml)

        NewDataFile("T4", "T4SUM", "R1", "R1SUM")
        Dim importer As New SYRIVO.ImportXml
        importer.ImportedReturns = New ArrayList
        importer.Progress = New Label
        importer.IsQuebec = False
        ' NewCompany is True, so the import creates the company from the XML; it is then found by
        ' its name.
        importer.NewCompany = True
        Answering(Sub()
                      Assert.True(importer.ValidateXmlFile(xml))
                      importer.ImportData(xml)
                  End Sub, messages)

        Dim number As String = CStr(Stored("CompanyNumber", "Company", "Name1='Filing Co'"))
        Assert.Equal("123456782RP0001", CStr(Stored("AccountNo", "Company", "Name1='Filing Co'")))
        Assert.Equal(2, CInt(DataAccessInterface.DCount("*", "T4", "CompanyNumber='" & number & "'", "MAIN")))
        ' Either case of the last name is accepted, so the test does not depend on how the import
        ' stores it.
        Assert.Equal("046454286", CStr(Stored("SIN", "T4", "LastName='Tremblay' Or LastName='TREMBLAY'")))
    End Sub

    <Fact>
    Public Sub ConvertingLastYearsFileCopiesItsCompaniesAndSlips()
        ' The rates are loaded first because RatesConstants.DBExt names the target file. The
        ' source includes the Control table, whose inserted row gives the file a version.
        RatesConstants.SetDefaultRates()
        Dim source As String = NewDataFile("CONTROL", "T4", "T4SUM", "R1", "R1SUM")
        DataAccessInterface.DTMain.ExecuteUpdate("Insert Into Control (DBVersion) Values ('2011.1.0')", 0)
        Dim comp As Company = NewCompany("Convert Co", Sub(c) c._DefProvEmp = "ON")
        AddT4(comp.CompanyNumber, "Roy", Sub(s)
                                             s._ProvEmp = "ON"
                                             s._Income = 30000D
                                         End Sub)
        ' All connections are closed, so the converter can open the source file itself.
        DataAccessInterface.CloseAllConnections(False)
        Dim target As String = Path.Combine(NewTempDir(), "Taxes." & RatesConstants.DBExt)

        Dim converter As New ConvertDB
        converter.SourceFileName = source
        converter.SourceFileNames = {source}
        converter.SourceFileType = "T4NET"
        converter.TargetFileName = target
        Dim messages As New List(Of String)
        Answering(Sub() converter.ConvertDatabase(1), messages)

        Assert.False(converter.ConversionFailed, String.Join(" | ", messages))
        ' The target is opened through its own DataAccess, and the join requires each copied slip
        ' to still match a copied company.
        Dim copy As New DataAccess(target, DataAccess.DatabaseType.Access)
        Dim ds As New DataSet
        copy.CreateDataSet(ds, "T4", "Select T4.LastName, T4.Income, Company.Name1 From T4 Inner Join Company On T4.CompanyNumber = Company.CompanyNumber")
        copy.CloseConnection()
        Assert.True(ds.Tables(0).Rows.Count = 1, String.Join(" | ", messages))
        Assert.Equal("Convert Co", CStr(ds.Tables(0).Rows(0)("Name1")))
        Assert.Equal(30000D, CDec(ds.Tables(0).Rows(0)("Income")))
    End Sub

    ''' <summary>
    ''' A one-session FTP server on this machine: answers the login, passive mode and one STOR,
    ''' whose name and bytes it hands back.
    ''' </summary>
    Private Shared Function ServeOneUpload(ByVal listener As Net.Sockets.TcpListener) As Tasks.Task(Of KeyValuePair(Of String, Byte()))
        ' The server runs on a pool thread through Task.Run, so the FTP client can run on the test
        ' thread at the same time. Only one control connection is accepted.
        Return Tasks.Task.Run(
            Function()
                Dim stored As New KeyValuePair(Of String, Byte())("", Nothing)
                Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient(), stream As Net.Sockets.NetworkStream = client.GetStream()
                    Dim reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                    Dim data As Net.Sockets.TcpListener = Nothing
                    writer.WriteLine("220 ready")
                    Do
                        Dim line As String = reader.ReadLine()
                        ' ReadLine returns Nothing when the client closes the connection. The loop
                        ' then ends and returns what was stored, an empty name with no bytes if no
                        ' STOR came.
                        If line Is Nothing Then Exit Do
                        Dim verb As String = line.Split(" "c)(0).ToUpperInvariant
                        Select Case verb
                            Case "USER" : writer.WriteLine("331 password")
                            Case "PASS" : writer.WriteLine("230 logged in")
                            Case "PWD" : writer.WriteLine("257 ""/""")
                            Case "PASV"
                                ' Port 0 lets the system choose a free port. The reply encodes it
                                ' as two numbers, port \ 256 and port Mod 256; for example, port
                                ' 50001 becomes 195,81, because 195 × 256 + 81 = 50001.
                                data = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                                data.Start()
                                Dim port As Integer = CType(data.LocalEndpoint, Net.IPEndPoint).Port
                                writer.WriteLine("227 Entering Passive Mode (127,0,0,1," & (port \ 256) & "," & (port Mod 256) & ")")
                            Case "STOR"
                                writer.WriteLine("150 sending")
                                ' The upload ends when the client closes the data connection, so
                                ' CopyTo reads everything sent. The file name is the text after
                                ' "STOR ", which is 5 characters.
                                Using conn As Net.Sockets.TcpClient = data.AcceptTcpClient(), body As New MemoryStream
                                    conn.GetStream().CopyTo(body)
                                    stored = New KeyValuePair(Of String, Byte())(line.Substring(5).Trim, body.ToArray)
                                End Using
                                data.Stop()
                                writer.WriteLine("226 done")
                            Case "QUIT"
                                writer.WriteLine("221 bye")
                                Exit Do
                            ' Commands that are not handled above, such as TYPE, get a plain
                            ' success reply, so the client goes on.
                            Case Else : writer.WriteLine("200 ok")
                        End Select
                    Loop
                End Using
                Return stored
            End Function)
    End Function

    <Fact>
    Public Sub SendErrorLogUploadsTheEncryptedLogToTheSiteOfTheSettings()
        OpenUserSettings()
        ' System settings go to a fresh folder, so the FTP settings saved below do not leak into
        ' other tests.
        Globals.SystemSettingsDir = NewTempDir() & "/"
        Directory.CreateDirectory(Globals.ErrorLogDir.Replace("\", "/"))
        File.WriteAllText(Globals.ErrorLogPathName.Replace("\", "/"), "Error log: something failed")
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        ' The FTP site points at the listener's port on this machine, so the upload goes to
        ' ServeOneUpload.
        Globals2.SaveSystemSettingsIniSetting("Support", "Ftp Site", "ftp://127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port & "/")
        Globals2.SaveSystemSettingsIniSetting("Support", "Ftp User", "support")
        Globals2.SaveSystemSettingsIniSetting("Support", "Ftp Password", "secret")
        ' The server starts before SendErrorLog, so the client's connection is accepted.
        Dim server As Tasks.Task(Of KeyValuePair(Of String, Byte())) = ServeOneUpload(listener)

        Dim messages As New List(Of String)
        Dim sent As Boolean
        Answering(Sub() sent = New Ftp().SendErrorLog(), messages)
        Assert.True(sent, String.Join(" | ", messages))
        ' The test waits up to 20 seconds for the server to finish the session.
        Assert.True(server.Wait(20000))
        listener.Stop()

        ' The uploaded name must be "Error-Demo-", an eight-digit and a six-digit group, then
        ' ".enc".
        Assert.Matches("^Error-Demo-\d{8}-\d{6}\.enc$", server.Result.Key)
        ' Salt and IV, then at least one block of cipher text; the plain text is not in it.
        Assert.True(server.Result.Value.Length >= 48)
        Assert.DoesNotContain("something failed", Text.Encoding.UTF8.GetString(server.Result.Value))
        ' The local log must be gone after a successful send.
        Assert.False(File.Exists(Globals.ErrorLogPathName.Replace("\", "/")))
    End Sub

    ''' <summary>An XML file cut off part way is refused by the import's check, not taken as valid.</summary>
    <Fact>
    Public Sub CraXmlImportRefusesAFileCutOffPartWay()
        Dim comp As Company = T4FilingCompany("123456782RP0001")
        Dim messages As New List(Of String)
        Dim filing As SYRIVO.XmlFiling = FileXml(comp, messages)
        Dim whole As String = File.ReadAllText(filing.XmlOutputDirTemp.Replace("\", "/") & filing.MMUserFileName)
        Dim xml As String = Path.Combine(NewTempDir(), "T4.xml")
        ' The text is cut just before the first closing slip tag, so the first slip element is
        ' never closed.
        File.WriteAllText(xml, whole.Substring(0, whole.IndexOf("</T4Slip>")))

        NewDataFile("T4", "T4SUM", "R1", "R1SUM")
        Dim importer As New SYRIVO.ImportXml
        importer.ImportedReturns = New ArrayList
        importer.Progress = New Label
        importer.IsQuebec = False
        importer.NewCompany = True
        ' valid starts True, so the assertion fails if the validation never runs and never assigns
        ' it.
        Dim valid As Boolean = True
        Answering(Sub() valid = importer.ValidateXmlFile(xml), messages)
        Assert.False(valid)
    End Sub

    ''' <summary>A conversion that stops on an error reports itself as failed.</summary>
    <Fact>
    Public Sub ConvertingAFileThatIsNotADataFileReportsAFailure()
        RatesConstants.SetDefaultRates()
        ' A data file is made and then closed only to put the program in a known state; the source
        ' for the conversion is a separate text file with a database name.
        NewDataFile("T4", "T4SUM")
        DataAccessInterface.CloseAllConnections(False)
        Dim source As String = Path.Combine(NewTempDir(), "Taxes.mdb")
        File.WriteAllText(source, "not a data file")
        Dim converter As New ConvertDB
        converter.SourceFileName = source
        converter.SourceFileNames = {source}
        converter.SourceFileType = "T4NET"
        converter.TargetFileName = Path.Combine(NewTempDir(), "Taxes." & RatesConstants.DBExt)
        Dim messages As New List(Of String)
        Answering(Sub() converter.ConvertDatabase(1), messages)
        Assert.True(converter.ConversionFailed, String.Join(" | ", messages))
    End Sub

    ''' <summary>
    ''' An NR4 return written to CRA XML and imported back into a new data file keeps the
    ''' summary's total gross income.
    ''' </summary>
    <Fact>
    Public Sub CraXmlOfAnNr4ImportsBackItsTotalGrossIncome()
        NewDataFile("NR4", "NR4SUM", "ADJUSTMENT_TOTALS")
        BTObjects.objUser._MagName1 = "Transmitter Inc"
        ' The NR4 account number is set on the company, since the slips are filed under it.
        Dim comp As Company = NewCompany("Payer Co", Sub(c)
                                                         c._DefProvEmp = "ON"
                                                         c._AccountNoNR = "NRA123456"
                                                     End Sub)
        Dim slip As New NR4Slip(True)
        slip.CompanyNumber = comp.CompanyNumber
        slip.RefreshMasterDataSet(False)
        slip.BeforeAdd()
        slip._LastName1 = "Smith"
        slip._FirstName1 = "John"
        slip._Country = "USA"
        slip._CountryCode = "USA"
        slip._IncomeCode1 = "02"
        slip._CurrencyCode1 = "CAD"
        slip._Income1 = 1234.5D
        slip._Tax1 = 308.63D
        slip.DoCalculationsOnThisDataEntryForm("")
        slip.NewSlipDirect(DataAccessInterface.DTMain)
        ' The summary totals are written directly with SQL to match the one slip, income 1234.5
        ' and tax 308.63.
        DataAccessInterface.DTMain.ExecuteUpdate("Update NR4SUM Set Income1Total=1234.5, Tax1Total=308.63 Where CompanyNumber='" & comp.CompanyNumber & "'", 0)
        DataAccessInterface.DTMain.CloseConnection()

        Globals.XmlOutputDir = NewTempDir() & "/"
        Directory.CreateDirectory(Globals.XmlOutputDir & "Temp")
        Dim filing As New SYRIVO.XmlFiling
        filing.ProgressControl = New Label
        filing.ProgressControl2 = New Label
        filing.CompanyFilter = "CompanyNumber='" & comp.CompanyNumber & "'"
        filing.ReturnTypesSelected = "NR4"
        filing.MagDiskType = "I"
        filing.MagDataType = "O"
        filing.ValidationOnly = True
        Dim messages As New List(Of String)
        Answering(Sub()
                      Assert.True(filing.XmlPrepare(), String.Join(" | ", messages))
                      filing.XmlProcess()
                  End Sub, messages)
        Assert.True(filing.MMUserFileName <> "", String.Join(" | ", messages))
        Dim xml As String = Path.Combine(NewTempDir(), "NR4.xml")
        File.Copy(filing.XmlOutputDirTemp.Replace("\", "/") & filing.MMUserFileName, xml)

        ' The import goes into a new file holding only the NR4 tables, and the summary's total
        ' income must come back as 1234.5.
        NewDataFile("NR4", "NR4SUM")
        Dim importer As New SYRIVO.ImportXml
        importer.ImportedReturns = New ArrayList
        importer.Progress = New Label
        importer.IsQuebec = False
        importer.NewCompany = True
        Answering(Sub()
                      Assert.True(importer.ValidateXmlFile(xml), String.Join(" | ", messages))
                      importer.ImportData(xml)
                  End Sub, messages)
        Dim number As String = CStr(Stored("CompanyNumber", "Company", "Name1='Payer Co'"))
        Assert.Equal(1234.5D, CDec(Stored("Income1Total", "NR4SUM", "CompanyNumber='" & number & "'")))
    End Sub

    <Fact>
    Public Sub EditListFilterWritesAnAmountTypedInFrenchWithAPoint()
        NewDataFile("T4", "T4SUM")
        ' The form runs under French Canadian settings, where the comma is the decimal separator.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-CA", False)
        Dim frm As New PT.EditListFilterModify
        Dim clause As String = Nothing
        ' The timer waits until the form is visible, fills it, reads the built clause and closes
        ' it. The form is shown from Startup, which returns only after the timer closes it.
        Dim fill As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler fill.Tick, Sub()
                                  If Not frm.Visible Then Return
                                  fill.Stop()
                                  Dim field As ComboBox = FindControl(Of ComboBox)(frm, "cboField")
                                  field.SelectedIndex = field.FindStringExact("Employment income")
                                  FindControl(Of ComboBox)(frm, "cboCondition").SelectedItem = "equals"
                                  ' "1234,5" means 1234.5 in fr-CA. The built condition must use a
                                  ' point and two decimals whatever the culture.
                                  FindControl(Of TextBox)(frm, "txtValue").Text = "1234,5"
                                  clause = FindControl(Of TextBox)(frm, "txtSQL").Text
                                  frm.Close()
                              End Sub
        fill.Start()
        Try
            frm.Startup("T4")
        Finally
            ' en-US is put back on the thread even when Startup throws, so the tests after this
            ' one format numbers as before.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
        End Try
        Assert.Equal("Income = 1234.50", clause)
    End Sub

End Class
