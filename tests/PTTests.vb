' Runs the real main window on its own STA thread, shared by every test of the class, and drives
' its start-up jobs: new data file, companies, database configuration and the data file
' information form. Each test passes its steps to OnWindowThread, which runs them on the window's
' thread while a timer closes error dialogs and answers message boxes. OnWindowThread then fails
' the test with any error text it saw. Each test makes its data file in a fresh temporary folder,
' and TableExists checks the result through the main connection.
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The main program's start jobs through its main window, made as the start makes it: new data
''' file, new company, switching companies, configuring the data file and its information. Needs an
''' X display (DISPLAY).
''' </summary>
Public Class PTTests
    Implements IClassFixture(Of PTTests.MainWindowClosing)

    ''' <summary>
    ''' Made on first use of the class; the fixture's Dispose closes it after the last test.
    ''' </summary>
    Private Shared ReadOnly Main As PT.MDIParent = StartMainWindow()

    ''' <summary>
    ''' Closes the main window after the last test, which ends its thread.
    ''' </summary>
    Public Class MainWindowClosing
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            Main.Invoke(New Action(AddressOf Main.Close))
        End Sub
    End Class

    ''' <summary>
    ''' Runs the main window on a thread of its own, made the way the start makes it: SetupApp,
    ''' then the default instance My.Forms.MDIParent.
    ''' </summary>
    Private Shared Function StartMainWindow() As PT.MDIParent
        ' The caller waits on this until Shown fires, so the window exists before any test uses
        ' Main.
        Dim shown As New Threading.ManualResetEvent(False)
        Dim window As PT.MDIParent = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                ' The program's folder is bin/ (where DB\ lies), not the test runner's.
                Dim bin As String = Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location) & "/"
                Dim home As String = Common.Globals.AppHomeDir
                ' Each public static string of Globals that lies under AppHomeDir is moved onto
                ' bin, keeping its relative part.
                For Each dir As Reflection.FieldInfo In GetType(Common.Globals).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                    Dim value As String = TryCast(dir.GetValue(Nothing), String)
                    If dir.FieldType Is GetType(String) AndAlso value IsNot Nothing AndAlso value.StartsWith(home) Then dir.SetValue(Nothing, bin & value.Substring(home.Length))
                Next
                PT.SetupClass.SetupApp()
                ' The window starts with no data file, whatever an earlier run left in the settings.
                Common.Globals.ReadT4NetPaths()
                Common.Globals.UserName = Environment.UserName
                Common.Globals2.SaveUserIniSetting("Settings", "CurrentDataFile", "")
                Dim myProject As Type = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject")
                Dim forms As Object = myProject.GetProperty("Forms", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Nothing, Nothing)
                ' The Forms property is found with the NonPublic flag included, and its MDIParent
                ' property gives the window.
                window = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms, Nothing), PT.MDIParent)
                AddHandler window.Shown, Sub() shown.Set()
                Application.Run(window)
            End Sub)
        ' Windows Forms needs an STA thread, and a background thread lets the process end even if
        ' the window is never closed.
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        shown.WaitOne()
        Return window
    End Function

    ''' <summary>
    ''' Runs a test's steps on the main window's thread, answering Yes to each message box they show.
    ''' An error dialog is closed and fails the test with its text.
    ''' </summary>
    Private Shared Sub OnWindowThread(ByVal steps As Action)
        Dim errors As New List(Of String)
        Main.Invoke(New Action(
            Sub()
                ' Ticks every 200 ms on the window thread, even while a modal dialog runs its own
                ' loop.
                Dim answer As New Timer With {.Interval = 200}
                AddHandler answer.Tick,
                    Sub()
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            ' Only modal forms are handled. An ErrorDialog is recorded and closed,
                            ' a message box is answered Yes, and any other modal form is left as
                            ' it is.
                            If Not frm.Modal Then Continue For
                            If TypeOf frm Is PT.ErrorDialog Then
                                errors.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                frm.Close()
                            ElseIf frm.GetType.Name.Contains("MessageBox") Then
                                frm.DialogResult = DialogResult.Yes
                            End If
                        Next
                    End Sub
                answer.Start()
                Try
                    steps()
                Finally
                    answer.Stop()
                End Try
            End Sub))
        ' Checked after Invoke returns, when all the steps have run.
        Assert.Empty(errors)
    End Sub

    Private Shared Function NewDataFileName() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "pttests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, "Test." & Common.RatesConstants.DBExt)
    End Function

    Private Shared Function TableExists(ByVal table As String) As Boolean
        ' Opens the main connection for the current data file before asking whether the table
        ' exists there.
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        Return Common.Globals.DoesTableExist2(table, "", DT.DataAccessInterface.DTMainP)
    End Function

    Private Shared Function FindControl(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        ' Find also searches nested controls; with no match, taking element 0 throws and fails the
        ' test.
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub NewDataFileHoldsEveryTableAndIsOpened()
        OnWindowThread(
            Sub()
                Dim fileName As String = NewDataFileName()
                Assert.True(Main.NewDataFile(fileName))
                Assert.Equal(fileName, Common.Globals.CurrentDataFile)
                For Each table As String In New String() {"Company", "Control", "T4", "T4SUM", "R1", "T3", "T5013"}
                    Assert.True(TableExists(table), table)
                Next
                ' The new file must also be listed among the recently used files.
                Assert.Contains(fileName, Main.MruFilesList.GetMruListFiles().Cast(Of String))
            End Sub)
    End Sub

    <Fact>
    Public Sub NewCompanyIsListedAndSwitchingMakesItCurrent()
        OnWindowThread(
            Sub()
                Main.NewDataFile(NewDataFileName())
                Dim first As String = Main.AddCompany("Alpha Ltd")
                Dim second As String = Main.AddCompany("Beta Inc")
                Main.LoadCompanyList()
                ' CompanyList is a non-public property and is read through reflection.
                Dim companyList = CType(GetType(PT.MDIParent).GetProperty("CompanyList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Main, Nothing), ToolStripComboBox)
                Dim names = companyList.Items.Cast(Of PT.MDIParent.CompanyDefinition).Select(Function(c) c.CompanyName).ToList()
                ' The combo box must hold the companies in the order they were added.
                Assert.Equal(New String() {"Alpha Ltd", "Beta Inc"}, names)
                Assert.NotEqual(first, second)

                ' Switching must set both the current company number and the current company
                ' object.
                Assert.True(Main.ChangeCurrentCompany(second))
                Assert.Equal(second, Common.Globals.CurrentCompanyNumber)
                Assert.Equal("Beta Inc", SYRIVO.BTObjects.objCurrentCompany._Name1)
            End Sub)
    End Sub

    <Fact>
    Public Sub ConfigureDatabaseDropsTheTablesOfAnUncheckedReturn()
        OnWindowThread(
            Sub()
                Dim fileName As String = NewDataFileName()
                Main.NewDataFile(fileName)
                Assert.True(TableExists("T5013"))
                Main.FileMenuConfigureDatabase_Click(Nothing, Nothing)
                ' Single throws unless exactly one ConfigureDb is open.
                Dim configure As PT.ConfigureDb = Application.OpenForms.OfType(Of PT.ConfigureDb)().Single()
                Dim returns As CheckedListBox = FindControl(Of CheckedListBox)(configure, "AllReturns")
                returns.SetItemChecked(returns.Items.IndexOf("T5013"), False)
                FindControl(Of CheckBox)(configure, "chkSkipBackup").Checked = True
                FindControl(Of Button)(configure, "btnConfigure").PerformClick()

                ' With T5013 unchecked, Configure must drop T5013 and T5013SUM and keep T4.
                Assert.False(TableExists("T5013"))
                Assert.False(TableExists("T5013SUM"))
                Assert.True(TableExists("T4"))
                configure.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub CurrentDataFileInformationCountsTheCompanies()
        OnWindowThread(
            Sub()
                Dim fileName As String = NewDataFileName()
                Main.NewDataFile(fileName)
                Main.AddCompany("Gamma Co")
                Main.AddCompany("Delta Co")
                Dim info As New PT.CurrentDbInformation
                info.Show()
                Try
                    ' Two companies were added, so the count label must end in 2, and the name
                    ' label must contain the file name.
                    Assert.EndsWith("2", FindControl(Of Label)(info, "lblCompanies").Text.Trim)
                    Assert.Contains(Path.GetFileName(fileName), FindControl(Of Label)(info, "lblDatabaseName").Text)
                Finally
                    info.Close()
                End Try
            End Sub)
    End Sub
End Class
