' Drives the application's main window on its own STA thread to preview reports from the Reports
' menu, and checks the texts each preview shows. PreviewTexts builds a fresh data file and runs a
' per-test setup that adds rows through Sql or the window. It then clicks the named menu item and
' reads the modal preview through a timer that closes every modal window it finds. Every test goes
' through PreviewTexts, so a stray dialog, an exception on the UI thread or a run past two minutes
' fails it. AddSlips is the shared data set for three of the four tests.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common

' Reports menu (JOBS 23): an item of the main window's Reports menu previews its report, laid out
' from its ReportInfo rows in MetaDataR, on a new data file under Xvfb.
Public Class ReportTests

    ''' <summary>
    ''' Clicks a Reports menu item on a new main window holding a new data file, after setup adds its
    ''' data; returns the texts of the pages that the preview window shows (the window is closed as a
    ''' user would). A message or error dialog fails the test with its text; a run that does not end
    ''' within two minutes fails too.
    ''' </summary>
    Private Shared Function PreviewTexts(ByVal item As String, ByVal setup As Action(Of PT.MDIParent), Optional ByVal returnType As String = "") As List(Of String)
        ' texts, messages and failure are written on the UI thread and read by the test thread
        ' only after Join has returned True.
        Dim texts As List(Of String) = Nothing
        Dim messages As New List(Of String)
        Dim failure As Exception = Nothing
        Dim main As PT.MDIParent = Nothing
        PrintTests.DropHandlersOfClosedWindows()
        Dim ui As New Threading.Thread(
            Sub()
                PT.SetupClass.SetupApp()
                RatesConstants.SetDefaultRates()
                Dim bin As String = Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location)
                ' MetadataDir is set through reflection to the DB folder beside the PT assembly,
                ' before the main window is built.
                GetType(Globals).GetField("MetadataDir").SetValue(Nothing, bin & "/DB/")
                ' Reads My.Forms from PT's MyProject and takes its MDIParent property, so main is
                ' the default form instance of PT.MDIParent rather than a separate New one.
                Dim forms As Object = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                main = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms), PT.MDIParent)
                ' WinForms timers tick on the thread that runs the message loop. While a modal
                ' window opened by the click is showing, this handler still runs every 300 ms
                ' inside that window's loop.
                Dim closer As New System.Windows.Forms.Timer With {.Interval = 300}
                AddHandler closer.Tick,
                    Sub()
                        ' ToArray snapshots OpenForms because closing a form removes it from that
                        ' collection during the loop. Modeless windows, main among them, are left
                        ' open.
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            If Not frm.Modal Then Continue For
                            ' A modal window with a private m_report field is taken as the
                            ' preview, and its XtraReport pages are flattened into one list of
                            ' item texts in page order. A later preview in the same run would
                            ' replace texts.
                            Dim report As Object = frm.GetType.GetField("m_report", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(frm)
                            If report IsNot Nothing Then
                                texts = CType(report, DevExpress.XtraReports.UI.XtraReport).Pages.SelectMany(Function(p) p.Items).Select(Function(i) i.Text).ToList
                            Else
                                ' Any other modal window, such as a message box or error dialog,
                                ' is recorded as the texts of its controls joined by spaces.
                                ' Assert.Empty then fails with that text.
                                messages.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                            End If
                            ' Closing the modal window ends its ShowDialog, which lets
                            ' PerformClick return to the Shown handler.
                            frm.Close()
                        Next
                    End Sub
                AddHandler main.Shown,
                    Sub()
                        ' The timer starts before the click, because the click does not return
                        ' until its modal window is closed.
                        closer.Start()
                        Try
                            ' Each run gets its own .mdb in the temp folder. A GUID in "N" form is
                            ' 32 hex digits with no hyphens.
                            main.NewDataFile(Path.Combine(Path.GetTempPath(), "rp" & Guid.NewGuid().ToString("N") & ".mdb"))
                            setup(main)
                            ' The menu item is looked up by name as a property, public or not,
                            ' because VB exposes WithEvents controls as properties. A wrong name
                            ' makes GetProperty return Nothing, and the GetValue call then throws
                            ' into failure.
                            Dim menuItem As ToolStripMenuItem = CType(main.GetType.GetProperty(item, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(main), ToolStripMenuItem)
                            ' A return type picks that item of the menu's submenu.
                            If returnType > "" Then menuItem = menuItem.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) CStr(i.Tag) = returnType)
                            ' The Single above throws unless exactly one submenu entry's Tag
                            ' equals returnType. An empty returnType keeps the top-level item.
                            menuItem.PerformClick()
                        Catch ex As Exception
                            ' An exception here is raised on the UI thread and would not reach the
                            ' test, so it is kept and rethrown after Join.
                            failure = ex
                        End Try
                        ' Stopping the timer and closing main run whether or not the click failed,
                        ' so Application.Run returns and the thread ends.
                        closer.Stop()
                        main.Close()
                    End Sub
                Application.Run(main)
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ' A background thread does not keep the test process alive if it is still running when
        ' Join gives up.
        ui.IsBackground = True
        ui.Start()
        Assert.True(ui.Join(TimeSpan.FromMinutes(2)), "the report did not end")
        ' The UI-thread exception becomes the inner exception, which keeps its stack trace in the
        ' test's report.
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.Empty(messages)
        Assert.NotNull(texts)
        Return texts
    End Function

    ''' <summary>
    ''' Every caller runs inside a setup callback, which runs inside the Shown handler's Try. A
    ''' failing statement is therefore reported as the test's failure.
    ''' </summary>
    Private Shared Sub Sql(ByVal statement As String)
        DT.DataAccessInterface.DTMain.ExecuteSQLNoErrorHandling(statement)
    End Sub

    ''' <summary>
    ''' Two companies: Alpha Ltd with two T4s (52,000 and 45,000) and two T5s, Beta Inc with a Quebec
    ''' T4 and its RL-1.
    ''' </summary>
    Private Shared Sub AddSlips(ByVal main As PT.MDIParent)
        ' AddCompany returns the company number that each row's CompanyNumber takes, quoted into
        ' the SQL as a literal. All six rows share one SIN.
        Dim alpha As String = main.AddCompany("Alpha Ltd")
        Dim beta As String = main.AddCompany("Beta Inc")
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, Tax) Values ('" & alpha & "', 'SMITH', 'JOHN', '046454286', 52000, 9100)")
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, Tax) Values ('" & alpha & "', 'JONES', 'MARY', '046454286', 45000, 8000)")
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, Tax, ProvEmp) Values ('" & beta & "', 'ROY', 'ANNE', '046454286', 61000, 12000, 'QC')")
        Sql("Insert Into R1 (CompanyNumber, LastName, FirstName, SIN, IncomeR1, TaxR1) Values ('" & beta & "', 'ROY', 'ANNE', '046454286', 61000, 7000)")
        Sql("Insert Into T5 (CompanyNumber, LastName1, FirstName1, FirstIndividual, SIN, Interest) Values ('" & alpha & "', 'WHITE', 'ED', True, '046454286', 1200)")
        Sql("Insert Into T5 (CompanyNumber, LastName1, FirstName1, FirstIndividual, SIN, Interest) Values ('" & alpha & "', 'GREEN', 'LIZ', True, '046454286', 800)")
    End Sub

    <Fact>
    Public Sub CompanyStatisticsCountTheSlipsOfEachReturnType()
        Dim texts As List(Of String) = PreviewTexts("ReportsMenuCompanyStatistics", AddressOf AddSlips)
        Assert.Contains("Active Companies in Database: 2", texts)
        ' Return type, companies, slips and slips per company.
        Dim row As Func(Of String, String) = Function(returnType) String.Join(" ", texts.Skip(texts.IndexOf(returnType)).Take(4))
        ' row takes the first text equal to the return type plus the three texts after it. From
        ' AddSlips, T4 has 3 slips at 2 companies, and 3 / 2 = 1.50. T5 has 2 slips at one
        ' company, giving 2.00, and R1 has 1 at one, giving 1.00. A missing type gives IndexOf -1,
        ' which Skip treats as 0, so row returns the first four texts and the assertion fails.
        Assert.Equal("T4 2 3 1.50", row("T4"))
        Assert.Equal("T5 1 2 2.00", row("T5"))
        Assert.Equal("R1 1 1 1.00", row("R1"))
    End Sub

    <Fact>
    Public Sub CompanyFilingStatusShowsEachReturnWithItsActiveSlipsAndStatus()
        ' Empty texts are dropped before joining, so blank cells add no extra spaces. The rows run
        ' by company and then by return type. The first company's T4 has 2 slips, its T5 has 2,
        ' and the second company's R1 and T4 have 1 each.
        Dim texts As List(Of String) = PreviewTexts("ReportsMenuCompanyFilingStatus",
            Sub(main)
                AddSlips(main)
                ' Only the first company's T4 return gets status F and a filing date. The other
                ' three returns keep no status, so only that entry carries a status and a date in
                ' the joined text.
                Sql("Update ReturnStatus Set StatusTypeCode='F', DateFiled=#2025-02-20# Where ReturnType='T4' And CompanyNumber In (Select CompanyNumber From Company Where Name1='Alpha Ltd')")
            End Sub)
        ' Company, return, active slips, status and date filed (no account numbers).
        Assert.Contains("Alpha Ltd T4 2 F 2025-02-20 Alpha Ltd T5 2 Beta Inc R1 1 Beta Inc T4 1 ", String.Join(" ", texts.Where(Function(t) t > "")))
    End Sub

    <Fact>
    Public Sub EditListOfEachReturnTypeListsItsSlipsThatPassItsFilter()
        ' names keeps only trimmed texts shaped as an uppercase surname, a comma, a space and an
        ' uppercase first name, joined by "|" in preview order. Headings and amounts drop out.
        Dim names As Func(Of List(Of String), String) = Function(texts) String.Join("|", texts.Select(Function(t) t.Trim).Where(Function(t) Text.RegularExpressions.Regex.IsMatch(t, "^[A-Z]+, [A-Z]+$")))
        Dim t5 As List(Of String) = PreviewTexts("ReportsMenuEditList", AddressOf AddSlips, "T5")
        Assert.Contains("T5 Edit List", t5)
        Assert.Contains("Alpha Ltd", t5)
        ' The two T5 rows come out in the order they were inserted.
        Assert.Equal("WHITE, ED|GREEN, LIZ", names(t5))
        Assert.Contains("Totals for 2 slips", t5)

        ' The filter that Tools > Edit list filter > T4 saves.
        Globals2.SaveUserIniSetting("T4 Slip Filter", "SqlClause", "Income > 50000")
        Dim t4 As List(Of String)
        ' The filter is cleared in Finally, so a failing preview does not leave it saved for later
        ' runs.
        Try
            t4 = PreviewTexts("ReportsMenuEditList", AddressOf AddSlips, "T4")
        Finally
            Globals2.SaveUserIniSetting("T4 Slip Filter", "SqlClause", "")
        End Try
        ' Income > 50000 keeps the 52,000 and 61,000 T4s and drops the 45,000 one. The rows that
        ' remain come from both companies.
        Assert.Equal("SMITH, JOHN|ROY, ANNE", names(t4))
    End Sub

    <Fact>
    Public Sub EventViewerPreviewShowsTheEventRows()
        Dim texts As List(Of String) = PreviewTexts("ReportsMenuEventViewer",
            Sub(main)
                Dim alpha As String = main.AddCompany("Alpha Ltd")
                ' The single Event row supplies the company, user and description that the preview
                ' must show under its Description column.
                Sql("Insert Into Event (CompanyNumber, CompanyName, Type, SubType, EventDate, Username, Description) Values ('" & alpha & "', 'Alpha Ltd', 'XML', 'Created', #2024-02-15#, 'ANNE', 'T4 return filed')")
            End Sub)
        Assert.Contains("Description", texts)
        Assert.Contains("Alpha Ltd", texts)
        Assert.Contains("ANNE", texts)
        Assert.Contains("T4 return filed", texts)
    End Sub

End Class
