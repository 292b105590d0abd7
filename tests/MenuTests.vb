' Drives the CSV import of the real main window from a test. The window runs on its own STA
' thread, started once for the class, and each step is marshalled onto that thread with Invoke.
' The class fixture closes the window after the last test. While the import runs, a timer on the
' window's thread records and answers any modal form, and the test fails if any appeared.
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Jobs that the main window's menus join: the import from a CSV file through the Tools menu's
''' steps. Needs an X display (DISPLAY).
''' </summary>
Public Class MenuTests
    Implements IClassFixture(Of MenuTests.MainWindowClosing)

    ''' <summary>
    ''' Started once when the class is first used, and shared by its tests.
    ''' </summary>
    Private Shared ReadOnly Main As PT.MDIParent = StartMainWindow()

    Public Class MainWindowClosing
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Close must run on the window's own thread, so it is invoked there, which lets
            ' Application.Run end.
            Main.Invoke(New Action(AddressOf Main.Close))
        End Sub
    End Class

    ''' <summary>
    ''' The main window on a thread of its own, made as the start makes it (see PTTests).
    ''' </summary>
    Private Shared Function StartMainWindow() As PT.MDIParent
        ' Set from the Shown handler; the calling thread blocks on it until the window is on
        ' screen.
        Dim shown As New Threading.ManualResetEvent(False)
        Dim window As PT.MDIParent = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                Dim bin As String = Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location) & "/"
                Dim home As String = Common.Globals.AppHomeDir
                ' Each public static string of Globals that starts with AppHomeDir is rebased onto
                ' the assembly's folder, keeping the rest of its path.
                For Each dir As Reflection.FieldInfo In GetType(Common.Globals).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                    Dim value As String = TryCast(dir.GetValue(Nothing), String)
                    If dir.FieldType Is GetType(String) AndAlso value IsNot Nothing AndAlso value.StartsWith(home) Then dir.SetValue(Nothing, bin & value.Substring(home.Length))
                Next
                PT.SetupClass.SetupApp()
                Common.Globals.ReadT4NetPaths()
                Common.Globals.UserName = Environment.UserName
                ' An empty CurrentDataFile setting makes the window start with no data file.
                Common.Globals2.SaveUserIniSetting("Settings", "CurrentDataFile", "")
                Dim myProject As Type = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject")
                Dim forms As Object = myProject.GetProperty("Forms", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Nothing, Nothing)
                ' The window is the My.Forms default instance, reached through reflection.
                window = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms, Nothing), PT.MDIParent)
                AddHandler window.Shown, Sub() shown.Set()
                Application.Run(window)
            End Sub)
        ' Windows Forms needs an STA thread, and a background thread does not keep the test
        ' process alive.
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        shown.WaitOne()
        Return window
    End Function

    <Fact>
    Public Sub ImportFromCsvRunsTheChecksAndAddsTheRowsToTheCurrentCompany()
        Dim shownMessages As New List(Of String)
        Main.Invoke(New Action(
            Sub()
                ' Any message box is noted and answered, so a refused step fails the test, not hangs it.
                Dim answer As New Timer With {.Interval = 200}
                ' The handler runs on the window thread, and it keeps ticking while a modal form
                ' runs its own message loop. Each such form's control texts are recorded and the
                ' form is closed with Yes.
                AddHandler answer.Tick,
                    Sub()
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            If frm.Modal Then
                                shownMessages.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                frm.DialogResult = DialogResult.Yes
                            End If
                        Next
                    End Sub
                answer.Start()
                Try
                    Dim dir As String = Path.Combine(Path.GetTempPath(), "menutests-" & Guid.NewGuid.ToString("N"))
                    Directory.CreateDirectory(dir)
                    Main.NewDataFile(Path.Combine(dir, "Test." & Common.RatesConstants.DBExt))
                    Dim company As String = Main.AddCompany("Import Co")
                    Main.LoadCompanyList()
                    Main.ChangeCurrentCompany(company)
                    Dim csv As String = Path.Combine(dir, "slips.csv")
                    ' A header and two slip rows follow. The first income is quoted because of its
                    ' thousands comma, and it must be stored as 52000.5.
                    File.WriteAllText(csv, "T4,LASTNAME,FIRSTNAME,INCOME,PROVEMP" & vbCrLf & "T4,Tremblay,Marc,""52,000.50"",ON" & vbCrLf & "T4,Gagnon,Julie,48000,ON" & vbCrLf)
                    ' ImportFile is not public, so it is reached through reflection, with True as
                    ' its second argument.
                    GetType(PT.MDIParent).GetMethod("ImportFile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main, New Object() {csv, True})
                    ' Both rows must land under the current company.
                    Assert.Equal(2, CInt(DT.DataAccessInterface.DCount("*", "T4", "CompanyNumber='" & company & "'", "MAIN")))
                    Assert.Equal(52000.5D, CDec(DT.DataAccessInterface.DLookup("Income", "T4", "LastName='Tremblay'", "MAIN")))
                Finally
                    answer.Stop()
                End Try
            End Sub))
        Assert.Empty(shownMessages)
    End Sub

End Class
