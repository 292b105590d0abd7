' Drives the program's print dialogs and report classes end to end. Each test hands its steps to
' OnMainWindow, which starts a fresh main window on its own STA thread with a new data file and
' points PDF output at OutDir. The tests then check the PDFs (read back through PdfText) or the
' print tables and lookups left in the database. AddCompany and Sql put companies, summaries and
' slips straight into the data file before a dialog opens. DropHandlersOfClosedWindows runs before
' each new window so that shared events no longer reach forms disposed by earlier runs, and the
' one test that redirects MetadataDir restores it in a Finally.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

' Printing and reports (006 PT print dialogs, SYRIVO PrintForms and PrintReportsDX), from the main
' window on a new data file, under Xvfb. The PDFs are read back with pdftotext (poppler-utils).
Public Class PrintTests

    ''' <summary>
    ''' One folder for the whole process, made unique by a GUID. It ends in "/" because callers
    ''' build paths by concatenation, as in OutDir &amp; "DB/". Every test writes here, so lookups
    ''' in it match on file-name patterns.
    ''' </summary>
    Private Shared ReadOnly OutDir As String = Path.Combine(Path.GetTempPath(), "print" & Guid.NewGuid().ToString("N")) & "/"

    ''' <summary>
    ''' Runs steps on a new main window's thread (My.Forms.MDIParent of that thread) with a new data
    ''' file, closing each modal window they open (message box, report preview) as a user would; an
    ''' error dialog fails the test with its text.
    ''' </summary>
    Private Shared Sub OnMainWindow(ByVal steps As Action(Of PT.MDIParent))
        ' Filled by the closer timer on the UI thread and read only after Join, once that thread
        ' has ended.
        Dim errors As New List(Of String)
        Dim failure As Exception = Nothing
        ' Must run before the new window is built, or a shared event could still call into a form
        ' disposed by an earlier test.
        DropHandlersOfClosedWindows()
        ' Application.Run gets its own thread, set to STA below as Windows Forms needs. Join
        ' blocks the calling test until the main window closes and the message loop ends.
        Dim ui As New Threading.Thread(
            Sub()
                PT.SetupClass.SetupApp()
                RatesConstants.SetDefaultRates()
                Dim bin As String = Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location)
                ' MetadataDir and PDFFormsDir are set by reflection on the Globals fields, before
                ' MakeMetadataFiles runs. They point at the DB folder beside the PT assembly.
                GetType(Globals).GetField("MetadataDir").SetValue(Nothing, bin & "/DB/")
                GetType(Globals).GetField("PDFFormsDir").SetValue(Nothing, bin & "/DB/PDFForms/")
                PT.DataEntryDriver.MakeMetadataFiles()
                Directory.CreateDirectory(OutDir)
                ' My.Forms is not public in the PT assembly, so it is reached through the
                ' non-public static Forms property of PT.My.MyProject. Its MDIParent property
                ' returns the default instance, so program code that uses My.Forms.MDIParent finds
                ' this same window.
                Dim forms As Object = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                Dim main As PT.MDIParent = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms), PT.MDIParent)
                ' The timer ticks on the UI thread, including inside the message loop of a modal
                ' dialog or preview. That lets it close windows that a blocked step opened and is
                ' waiting on.
                Dim closer As New System.Windows.Forms.Timer With {.Interval = 300}
                AddHandler closer.Tick,
                    Sub()
                        ' ToArray takes a snapshot, because closing a form changes
                        ' Application.OpenForms during the loop.
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            If Not frm.Modal Then Continue For
                            ' The error text is the Text of the dialog's direct child controls
                            ' joined with spaces. It is kept before the dialog is closed.
                            If TypeOf frm Is PT.ErrorDialog Then errors.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                            frm.Close()
                        Next
                    End Sub
                ' Steps run from Shown, so the window exists and its message loop is running; the
                ' timer can then dismiss modal windows the steps open.
                AddHandler main.Shown,
                    Sub()
                        closer.Start()
                        Try
                            ' Each run gets a new .mdb file under the temp folder, named with a
                            ' GUID, so no data carries over between tests.
                            main.NewDataFile(Path.Combine(Path.GetTempPath(), "pr" & Guid.NewGuid().ToString("N") & ".mdb"))
                            ' Set after the data file is made, so every dialog that the steps open
                            ' writes its PDFs into OutDir.
                            PDFOutputDir = OutDir
                            steps(main)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        ' Reached on success and on failure alike. Closing the main window ends
                        ' Application.Run, which lets Join return.
                        closer.Stop()
                        main.Close()
                    End Sub
                Application.Run(main)
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        ' The step's exception is rethrown on the test thread, with the original as inner
        ' exception, so xUnit reports it. It takes precedence over any collected error dialogs.
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.Empty(errors)
    End Sub

    ''' <summary>
    ''' The main windows of earlier tests are closed; as when the program ends, their handlers of
    ''' the shared RemoteClass events go with them.
    ''' </summary>
    Friend Shared Sub DropHandlersOfClosedWindows()
        ' The backing fields of shared VB events are non-public static delegate fields, so each
        ' such field of RemoteClass is visited. Fields holding something other than a delegate are
        ' skipped.
        For Each field As FieldInfo In GetType(RemoteClass).GetFields(BindingFlags.NonPublic Or BindingFlags.Static)
            Dim handlers As [Delegate] = TryCast(field.GetValue(Nothing), [Delegate])
            If handlers Is Nothing Then Continue For
            ' GetInvocationList returns a fixed array, so Delegate.Remove on handlers does not
            ' disturb the loop. For example, with handlers from two disposed forms and one live
            ' form, only the live one is stored back. If every handler is removed, Remove yields
            ' Nothing and the event is cleared.
            For Each handler As [Delegate] In handlers.GetInvocationList()
                If TypeOf handler.Target Is Form AndAlso CType(handler.Target, Form).IsDisposed Then handlers = [Delegate].Remove(handlers, handler)
            Next
            field.SetValue(Nothing, handlers)
        Next
    End Sub

    Private Shared Function Member(ByVal obj As Object, ByVal name As String) As Object
        ' Controls are read as properties because VB exposes WithEvents fields that way; public
        ' and non-public members are both searched. An unknown name makes GetProperty return
        ' Nothing, and GetValue then throws.
        Return obj.GetType.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    Private Shared Function PdfText(ByVal file As String) As String
        ' The argument "-" sends the text to standard output. pdftotext separates pages with a
        ' form feed, ChrW(12), which the tests split on.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Output is read to the end before WaitForExit, so a full output pipe cannot block
        ' pdftotext while this thread waits.
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

    Private Shared Function AddCompany(ByVal main As PT.MDIParent, ByVal name As String) As String
        ' Returns the new company's number, which callers use in every SQL filter and insert.
        Dim number As String = main.AddCompany(name)
        ' Each company has its summaries, which its slips belong to.
        For Each summary As String In {"T4SUM", "T5013SUM"}
            ' A summary row is inserted only when none exists for the company, so a call never
            ' leaves two summary rows for one company.
            If DT.DataAccessInterface.DCount("*", summary, "CompanyNumber='" & number & "'", "MAIN") = 0 Then Sql("Insert Into " & summary & " (CompanyNumber) Values ('" & number & "')")
        Next
        Return number
    End Function

    Private Shared Sub Sql(ByVal statement As String)
        DT.DataAccessInterface.DTMain.ExecuteSQLNoErrorHandling(statement)
    End Sub

    <Fact>
    Public Sub PrintFormsPreviewMakesOnePdfOfTheSlipsOfTwoCompanies()
        OnMainWindow(AddressOf PrintFormsPreview)
    End Sub

    Private Shared Sub PrintFormsPreview(ByVal main As PT.MDIParent)
        ' Two companies: Alpha gets two T4 slips and is made current, Beta gets one slip that also
        ' fills QPP, PPIP and ProvEmp.
        Dim alpha As String = AddCompany(main, "Alpha Ltd")
        Dim beta As String = AddCompany(main, "Beta Inc")
        main.ChangeCurrentCompany(alpha)
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, Tax, IsActive, TaxYear) Values ('" & alpha & "', 'SMITH', 'JOHN', '046454286', 52000, 9100.25, True, 2024)")
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, Tax, IsActive, TaxYear) Values ('" & alpha & "', 'JONES', 'MARY', '046454286', 48500.5, 8000, True, 2024)")
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, Tax, QPP, PPIP, ProvEmp, IsActive, TaxYear) Values ('" & beta & "', 'BROWN', 'PAUL', '046454286', 61000, 12000, 2356.2, 290, 'QC', True, 2024)")

        Dim dialog As New PT.PrintFormsDialog
        Assert.True(dialog.Startup("T4", "SLIP", 0, ""))
        main.ShowContent(dialog)
        Application.DoEvents()
        Dim companies As Object = Member(dialog, "CompanySelection1")
        ' With GroupAll both added companies must appear in the selected list, which the count of
        ' 2 checks.
        CType(Member(companies, "cboGroupList"), ComboBox).SelectedIndex = PT_Common.CompanySelection.GroupAll
        Assert.Equal(2, CType(Member(companies, "lstSelectedCompanies"), ListBox).Items.Count)

        ' The preview's modal window is closed by the timer; LastPdf names the file it wrote.
        CType(Member(dialog, "btnPreview"), Button).PerformClick()
        Assert.True(File.Exists(dialog.LastPdf), "no PDF made")
        Dim text As String = PdfText(dialog.LastPdf)
        ' Amounts must print with thousands separators and two decimals; for example 48500.5
        ' appears as "48,500.50".
        For Each expected As String In {"Alpha Ltd", "Beta Inc", "SMITH", "JONES", "BROWN", "52,000.00", "48,500.50", "61,000.00", "9,100.25", "2,356.20", "290.00"}
            Assert.Contains(expected, text)
        Next
        ' Two slips a page, one company a page: two pages for each of the three copies.
        Assert.Equal(6, text.Split(ChrW(12)).Count(Function(page) page.Contains("Statement of Remuneration Paid")))

        ' One company: each copy again makes one page of its two slips.
        CType(Member(companies, "cboGroupList"), ComboBox).SelectedIndex = PT_Common.CompanySelection.GroupCurrent
        CType(Member(dialog, "btnPreview"), Button).PerformClick()
        ' GroupCurrent leaves only Alpha. Its two slips share one page on each of the three
        ' copies, so 3 pages hold both names and none holds BROWN.
        Dim pages() As String = PdfText(dialog.LastPdf).Split(ChrW(12))
        Assert.Equal(3, pages.Count(Function(page) page.Contains("SMITH") And page.Contains("JONES")))
        Assert.DoesNotContain(pages, Function(page) page.Contains("BROWN"))
        dialog.Close()
    End Sub

    <Fact>
    Public Sub UntickedSlipIsNotPrintedAndSummariesSkipCompaniesWithoutSlips()
        OnMainWindow(AddressOf UntickedSlip)
    End Sub

    Private Shared Sub UntickedSlip(ByVal main As PT.MDIParent)
        Dim alpha As String = AddCompany(main, "Alpha Ltd")
        Dim beta As String = AddCompany(main, "Beta Inc")
        main.ChangeCurrentCompany(alpha)
        ' Alpha has two T4 slips and Beta has only an NR4 slip. That gives one company without NR4
        ' slips for the summary check below.
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, Name1ToPrint, SIN, Income, IsActive, TaxYear) Values ('" & alpha & "', 'SMITH', 'JOHN', 'SMITH, JOHN', '046454286', 52000, True, 2024)")
        Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, Name1ToPrint, SIN, Income, IsActive, TaxYear) Values ('" & alpha & "', 'JONES', 'MARY', 'JONES, MARY', '046454286', 48500.5, True, 2024)")
        Sql("Insert Into NR4 (CompanyNumber, LastName1, FirstName1, IncomeCode1, Income1, Tax1, IsActive, TaxYear) Values ('" & beta & "', 'MULLER', 'HANS', '02', 1000, 250, True, 2024)")

        Dim dialog As New PT.PrintFormsDialog
        Assert.True(dialog.Startup("T4", "SLIP", 0, ""))
        main.ShowContent(dialog)
        Application.DoEvents()
        Dim slips As CheckedListBox = CType(Member(dialog, "ctlAllSlips"), CheckedListBox)
        ' All active slips ticked (the filter the dialog last used is kept in the user's settings).
        CType(Member(dialog, "cboSlipFilter"), ComboBox).SelectedIndex = 0
        ' FindIndex looks for the first item starting with JONES; if none matched it would return
        ' -1 and SetItemChecked would throw.
        slips.SetItemChecked(slips.Items.Cast(Of Object).ToList.FindIndex(Function(item) item.ToString.StartsWith("JONES")), False)
        CType(Member(dialog, "btnPreview"), Button).PerformClick()
        Dim text As String = PdfText(dialog.LastPdf)
        Assert.Contains("SMITH", text)
        Assert.DoesNotContain("JONES", text)
        ' Unticking chose "Selected slips", which the dialog would keep for the other tests.
        CType(Member(dialog, "cboSlipFilter"), ComboBox).SelectedIndex = 0
        dialog.Close()

        ' An NR4 summary for both companies: Alpha, which has no NR4 slips, is unticked.
        dialog = New PT.PrintFormsDialog
        ' The NR4 summary for every company. Beta, the only company with NR4 slips, is the only
        ' one expected in the PDF.
        Assert.True(dialog.Startup("NR4", "SUM", 0, ""))
        main.ShowContent(dialog)
        Application.DoEvents()
        Dim companies As Object = Member(dialog, "CompanySelection1")
        CType(Member(companies, "cboGroupList"), ComboBox).SelectedIndex = PT_Common.CompanySelection.GroupAll
        CType(Member(dialog, "btnPreview"), Button).PerformClick()
        text = PdfText(dialog.LastPdf)
        Assert.Contains("Beta Inc", text)
        Assert.DoesNotContain("Alpha Ltd", text)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub RL1SlipsPrintWithTheirReleveNumbers()
        OnMainWindow(AddressOf RL1Slips)
    End Sub

    Private Shared Sub RL1Slips(ByVal main As PT.MDIParent)
        Dim alpha As String = AddCompany(main, "Alpha Ltd")
        main.ChangeCurrentCompany(alpha)
        ' One R1 slip, with no Serial given, so any releve number found later was assigned during
        ' the print.
        Sql("Insert Into R1 (CompanyNumber, LastName, FirstName, SIN, IncomeR1, QPP, PPIP, TaxR1, IsActive, TaxYear) Values ('" & alpha & "', 'TREMBLAY', 'LUC', '046454286', 52000, 2356.2, 290, 6100.5, True, 2024)")

        Dim dialog As New PT.PrintFormsDialog
        Assert.True(dialog.Startup("R1", "SLIP", 0, ""))
        main.ShowContent(dialog)
        Application.DoEvents()
        CType(Member(dialog, "btnPreview"), Button).PerformClick()
        Assert.True(File.Exists(dialog.LastPdf), "no PDF made")
        ' The slip got its releve number when it was printed, and prints it.
        Dim serial As Integer = CInt(DT.DataAccessInterface.DLookup("Serial", "R1", "CompanyNumber='" & alpha & "'", "MAIN"))
        Assert.True(serial > 0)
        Dim text As String = PdfText(dialog.LastPdf)
        ' FormatSerial gives the printed form of the stored number, which must appear in the PDF
        ' text.
        For Each expected As String In {"RL-1", "Alpha Ltd", "TREMBLAY, LUC", "52,000.00", "2,356.20", "290.00", "6,100.50", FormatSerial(serial)}
            Assert.Contains(expected, text)
        Next
        dialog.Close()
    End Sub

    <Fact>
    Public Sub CompanyStatisticsPreviewPagesHoldItsRows()
        OnMainWindow(AddressOf CompanyStatistics)
    End Sub

    Private Shared Sub CompanyStatistics(ByVal main As PT.MDIParent)
        Dim alpha As String = AddCompany(main, "Alpha Ltd")
        AddCompany(main, "Beta Inc")
        ' Alpha's T4 slip count is set to 3 directly on its Company row, and Beta stays without
        ' one.
        Sql("Update Company Set T4Slips=3 Where CompanyNumber='" & alpha & "'")
        ' ReturnTypes is a shared list, so T4 is added only when absent and never appears twice in
        ' one process.
        If Not ReturnTypes.Contains("T4") Then ReturnTypes.Add("T4")
        Dim report As New SYRIVO.PrintReportsDX
        report.CreateCompanyStatistics()
        ' Item texts from every page are flattened into one list. Assert.Contains on a list needs
        ' an exact item, so "3" must be the whole text of an item.
        Dim texts As List(Of String) = report.Report.Pages.SelectMany(Function(p) p.Items).Select(Function(i) i.Text).ToList
        Assert.Contains("Company Statistics", texts)
        Assert.Contains("T4", texts)
        Assert.Contains("3", texts)
    End Sub

    <Fact>
    Public Sub T5013PackageWithAllFormsCombinesThemIntoOnePdf()
        OnMainWindow(AddressOf T5013Package)
    End Sub

    Private Shared Sub T5013Package(ByVal main As PT.MDIParent)
        Dim alpha As String = AddCompany(main, "Alpha Partners")
        main.ChangeCurrentCompany(alpha)
        ' The ID goes on the T5013SUM row that AddCompany made.
        Sql("Update T5013SUM Set PartnershipID='123456789RZ0001' Where CompanyNumber='" & alpha & "'")
        ' An Update on a missing row changes nothing, so the Schedule 1 row is inserted first when
        ' none exists.
        If DT.DataAccessInterface.DCount("*", "T5013S1", "CompanyNumber='" & alpha & "'", "MAIN") = 0 Then Sql("Insert Into T5013S1 (CompanyNumber) Values ('" & alpha & "')")
        Sql("Update T5013S1 Set PartnershipName='Alpha Partners' Where CompanyNumber='" & alpha & "'")

        Dim dialog As New PT.PrintT5013FormsDialog
        Assert.True(dialog.Startup())
        main.ShowContent(dialog)
        Application.DoEvents()
        CType(Member(dialog, "btnSelectAllForms"), Button).PerformClick()
        ' The PDFs are kept in the output folder, which lies under the temp folder here.
        CType(Member(dialog, "chkSavePDFs"), CheckBox).Checked = True
        CType(Member(dialog, "btnPreview"), Button).PerformClick()

        ' One combined PDF and one per-partnership PDF are expected, matched by name patterns
        ' within the shared OutDir, and no subfolders are expected.
        Dim made() As String = Directory.GetFiles(OutDir, "T5013 Forms - *.pdf")
        Assert.Single(made)
        Assert.Single(Directory.GetFiles(OutDir, "T5013 - Alpha Partners-*.pdf"))
        Assert.Empty(Directory.GetDirectories(OutDir))
        Dim pages() As String = PdfText(made(0)).Split(ChrW(12))
        ' The financial return, the summary and Schedule 5 with the partnership's identification; the
        ' schedules (Schedules 9 and 50 have no rows: nothing fills their print tables).
        For Each title As String In {"Partnership Financial Return", "T5013 Summary of Partnership Income", "Schedule 5 - Allocation"}
            Assert.Contains(pages, Function(p) p.Contains(title) And p.Contains("Alpha Partners") And p.Contains("123456789RZ0001"))
        Next
        For Each title As String In {"Schedule 1 - Net Income", "Schedule 2", "Schedule 6", "Schedule 8", "Schedule 10", "Schedule 12", "Schedule 52", "Schedule 100", "Schedule 125", "Schedule 141"}
            Assert.Contains(pages, Function(p) p.Contains(title))
        Next
        dialog.Close()
    End Sub

    <Fact>
    Public Sub PrintFormsEditorEditsTheChosenReportsLayoutAndItsPrintFollows()
        OnMainWindow(AddressOf PrintFormsEditor)
    End Sub

    ''' <summary>The REPORTINFO screen that the dialog's Editor (the developers' button) opens.</summary>
    Private Shared Function OpenEditor(ByVal main As PT.MDIParent, ByVal dialog As PT.PrintFormsDialog) As Object
        main.ShowContent(dialog)
        Application.DoEvents()
        Dim editor As Button = CType(Member(dialog, "cmdEditor"), Button)
        ' PerformClick raises Click only when the button can be selected, which needs it to be
        ' visible; the Editor button is hidden by default.
        editor.Visible = True
        editor.PerformClick()
        ' The editor screen is taken as the last entry of DECollection, the one the click just
        ' added.
        Dim layout As Object = main.DataEntryScreens.DECollection.Cast(Of PT.DataEntryDriver.DataEntryScreenInformation).Last.TaxSlipClass
        Assert.Equal("REPORTINFO", layout.TableName)
        Return layout
    End Function

    Private Shared Sub PrintFormsEditor(ByVal main As PT.MDIParent)
        ' The layout is edited in copies of the metadata files.
        Dim shipped As String = MetadataDir
        ' The metadata databases are copied into OutDir, so edits made here never reach the
        ' shipped files.
        Dim copies As String = OutDir & "DB/"
        Directory.CreateDirectory(copies)
        For Each mdb As String In Directory.GetFiles(shipped, "MetaData*.mdb")
            File.Copy(mdb, copies & Path.GetFileName(mdb))
        Next
        GetType(Globals).GetField("MetadataDir").SetValue(Nothing, copies)
        ' The open metadata connection is dropped, so the next read opens the copies in the new
        ' MetadataDir.
        DT.DataAccessInterface.DisposeMetadataRConnection()
        Try
            Dim alpha As String = AddCompany(main, "Alpha Ltd")
            main.ChangeCurrentCompany(alpha)
            Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, IsActive, TaxYear) Values ('" & alpha & "', 'SMITH', 'JOHN', '046454286', 52000, True, 2024)")

            ' T3 slips: the rows of T3SLIP, from MetaDataRTrust.
            Dim dialog As New PT.PrintFormsDialog
            Assert.True(dialog.Startup("T3", "SLIP", 0, ""))
            Dim layout As Object = OpenEditor(main, dialog)
            ' T3 layouts come from the trust metadata database; the row count must match the
            ' ReportInfo rows for T3SLIP.
            Assert.EndsWith("MetaDataRTrust.mdb", CStr(layout.DTCrudx.CurrentDatabasePath))
            Assert.Equal("T3SLIP", layout.Report)
            Assert.Equal(CInt(DT.DataAccessInterface.DCount("*", "ReportInfo", "Report='T3SLIP'", "METADATAR")), CInt(layout.RecordCount))
            layout.VBForm.Close()
            dialog.Close()

            ' T4 slips: the second row is the title; a long text, X and a Single (Fontsize) are saved whole.
            dialog = New PT.PrintFormsDialog
            Assert.True(dialog.Startup("T4", "SLIP", 0, ""))
            layout = OpenEditor(main, dialog)
            Dim rows As Integer = CInt(DT.DataAccessInterface.DCount("*", "ReportInfo", "Report='T4SLIP'", "METADATAR"))
            Assert.Equal(rows, CInt(layout.RecordCount))
            ' The screen starts on the first row; MoveNext reaches the second, the title row.
            layout.MoveNext()
            Assert.Contains("Statement of Remuneration Paid", CStr(layout._Format))
            Dim title As String = """T4 - Statement of Remuneration Paid - edited layout"""
            DataEntryKeysTests.Enter(layout, "_Format", title)
            DataEntryKeysTests.Enter(layout, "_x", "2.5")
            DataEntryKeysTests.Enter(layout, "_Fontsize", "14.5")
            ' Reloading from the database shows the values were saved, not just left on the
            ' screen. 14.5 is exact as a Single, so the equality holds without rounding.
            layout.RefreshFromDatabase()
            Assert.Equal(title, CStr(layout._Format))
            Assert.Equal(14.5F, CSng(layout._Fontsize))
            ' Edit > Add: a row under T4SLIP.
            layout.NewSlip()
            Assert.Equal(rows + 1, CInt(DT.DataAccessInterface.DCount("*", "ReportInfo", "Report='T4SLIP'", "METADATAR")))
            layout.VBForm.Close()

            ' The print follows: the title starts at 2.5 inches (180 points).
            CType(Member(dialog, "btnPreview"), Button).PerformClick()
            ' -bbox writes each word with its box coordinates. The regex takes the integer part of
            ' xMin for the word T4: 2.5 inches × 72 points = 180.
            Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-bbox """ & dialog.LastPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim words As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Assert.Contains(">edited<", words)
            Assert.Equal("180", Text.RegularExpressions.Regex.Match(words, "xMin=""(\d+)[.\d]*""[^>]*>T4<").Groups(1).Value)
            dialog.Close()
        Finally
            ' Runs even if a step fails: the copies' connection is dropped and the shipped folder
            ' is restored for the tests that follow.
            DT.DataAccessInterface.DisposeMetadataRConnection()
            GetType(Globals).GetField("MetadataDir").SetValue(Nothing, shipped)
        End Try
    End Sub

    ''' <summary>
    ''' A line deleted from a schedule leaves a gap in the stored line numbers: the lines after it
    ''' still go one after another on the copies counted for them.
    ''' </summary>
    <Fact>
    Public Sub SchedulesPrintTheirLinesAfterADeletedLine()
        OnMainWindow(
            Sub(main)
                Dim alpha As String = AddCompany(main, "Alpha Partners")
                Dim c As String = "'" & alpha & "'"
                ' Two lines numbered 1 and 5 (or 1 and 10, or 1 and 4). After population the
                ' second line must sit in slot 02 of copy 1, not in the slot of its line number.
                Sql("Insert Into T5013S52GB (CompanyNumber, SectionCode, LineNumber, Identification) Values (" & c & ", 'A1', 1, 'FIRST'), (" & c & ", 'A1', 5, 'SECOND')")
                Sql("Insert Into T5013S125GB (CompanyNumber, SectionCode, LineNumber, FieldCode, Amount) Values (" & c & ", 'FI', 1, '8230', 10), (" & c & ", 'FI', 10, '8231', 20)")
                Sql("Insert Into R15SEGB (CompanyNumber, SectionCode, LineNumber, Identification) Values (" & c & ", 'A1', 1, 'FIRST'), (" & c & ", 'A1', 5, 'SECOND')")
                Sql("Insert Into T5013S2GB (CompanyNumber, SectionCode, LineNumber, COL2_Text) Values (" & c & ", 'C', 1, 'FIRST'), (" & c & ", 'C', 4, 'SECOND')")
                For Each table As String In {"T5013S52TEMP", "T5013S125TEMP1", "R15SETEMP", "T5013S2TEMP"}
                    ' Each table is filled for Alpha alone. The Schedule 125 lines are then read
                    ' from T5013S125TEMP2, though T5013S125TEMP1 is the table passed.
                    SYRIVO.BTObjects.PopulatePrintTables(table, alpha, False)
                Next
                ' Copy 1 is where the first slots of every schedule land.
                Dim where As String = "CompanyNumber=" & c & " And CopyNumber=1"
                Assert.Equal("SECOND", CStr(DT.DataAccessInterface.DLookup("A1Identification02", "T5013S52TEMP", where, "MAIN")))
                Assert.Equal("8231", CStr(DT.DataAccessInterface.DLookup("FIFieldCode02", "T5013S125TEMP2", where, "MAIN")))
                Assert.Equal("SECOND", CStr(DT.DataAccessInterface.DLookup("A1Identification02", "R15SETEMP", where, "MAIN")))
                Assert.Equal("SECOND", CStr(DT.DataAccessInterface.DLookup("CCol2Line2", "T5013S2TEMP", where, "MAIN")))
            End Sub)
    End Sub

    ''' <summary>
    ''' Rows that the copy count leaves out (a line number 0, or a section it does not count) take
    ''' no slot on the copies: the first line fills the first slot.
    ''' </summary>
    <Fact>
    Public Sub SchedulesPlaceOnlyTheLinesTheyCount()
        OnMainWindow(
            Sub(main)
                Dim alpha As String = AddCompany(main, "Alpha Partners")
                Dim c As String = "'" & alpha & "'"
                Sql("Insert Into T5013S6GB (CompanyNumber, SectionCode, LineNumber, TextA) Values (" & c & ", 'A', 0, 'ZERO'), (" & c & ", 'A', 1, 'FIRST')")
                Sql("Insert Into T5013S100GB (CompanyNumber, SectionCode, LineNumber, FieldCode, Amount) Values (" & c & ", 'A', 0, '1000', 5), (" & c & ", 'A', 1, '1001', 7)")
                ' A single Schedule 125 line in section OI lands in slot 01 of that section.
                Sql("Insert Into T5013S125GB (CompanyNumber, SectionCode, LineNumber, FieldCode, Amount) Values (" & c & ", 'OI', 1, '8299', 30)")
                For Each table As String In {"T5013S6TEMP1", "T5013S100TEMP", "T5013S125TEMP1"}
                    SYRIVO.BTObjects.PopulatePrintTables(table, alpha, False)
                Next
                Dim where As String = "CompanyNumber=" & c & " And CopyNumber=1"
                Assert.Equal("FIRST", CStr(DT.DataAccessInterface.DLookup("ATextA1", "T5013S6TEMP1", where, "MAIN")))
                Assert.Equal("1001", CStr(DT.DataAccessInterface.DLookup("AFieldCode01", "T5013S100TEMP", where, "MAIN")))
                Assert.Equal("8299", CStr(DT.DataAccessInterface.DLookup("OIFieldCode01", "T5013S125TEMP2", where, "MAIN")))
            End Sub)
    End Sub

    ''' <summary>The print names of an R-16 individual and of a T3 joint beneficiary are built from their name parts.</summary>
    <Fact>
    Public Sub R16AndT3JointSlipsGetTheirFirstPrintName()
        OnMainWindow(
            Sub(main)
                Dim alpha As String = AddCompany(main, "Alpha Trust")
                Dim c As String = "'" & alpha & "'"
                ' R16 and T3 slips need summary rows for their company, which AddCompany does not
                ' create for these two returns.
                For Each summary As String In {"R16SUM", "T3SUM"}
                    If DT.DataAccessInterface.DCount("*", summary, "CompanyNumber=" & c, "MAIN") = 0 Then Sql("Insert Into " & summary & " (CompanyNumber) Values (" & c & ")")
                Next
                Sql("Insert Into R16 (CompanyNumber, RecType, FirstIndividual, LastName1, FirstName1, Initial1, IsActive) Values (" & c & ", '1', True, 'SMITH', 'ANN', 'B', True)")
                Sql("Insert Into T3 (CompanyNumber, RecType, LastName1, FirstName1, Initial1, LastName2, FirstName2, Initial2, IsActive) Values (" & c & ", '2', 'JONES', 'MARY', 'C', 'JONES', 'PAUL', 'D', True)")
                SYRIVO.BTObjects.PopulatePrintFields("R16", "CompanyNumber=" & c)
                SYRIVO.BTObjects.PopulatePrintFields("T3", "CompanyNumber=" & c)
                ' The print name is "LAST, FIRST I"; for example SMITH, ANN and B give "SMITH, ANN
                ' B". For the joint T3 slip the first name set is used.
                Assert.Equal("SMITH, ANN B", CStr(DT.DataAccessInterface.DLookup("Name1ToPrint", "R16", "CompanyNumber=" & c, "MAIN")))
                Assert.Equal("JONES, MARY C", CStr(DT.DataAccessInterface.DLookup("Name1ToPrint", "T3", "CompanyNumber=" & c, "MAIN")))
            End Sub)
    End Sub

    ''' <summary>The print dialog's slip list reads a company's slips when no sort order is chosen.</summary>
    <Fact>
    Public Sub SlipListWithNoSortOrderReadsTheCompanysSlips()
        OnMainWindow(
            Sub(main)
                Dim alpha As String = AddCompany(main, "Alpha Ltd")
                Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, IsActive, TaxYear) Values ('" & alpha & "', 'SMITH', 'JOHN', '046454286', 52000, True, 2024)")
                ' SlipFilter "True" lets every row through, and an empty SlipOrder is the case
                ' under test.
                Dim forms As New SYRIVO.PrintForms With {.MainTable = "T4", .SlipFilter = "True", .SlipOrder = ""}
                Assert.Equal(1, forms.SetDataToPrintSimple(alpha).Tables(0).Rows.Count)
                ' The data-reader path is checked too; the reader is closed before the window
                ' closes.
                Dim reader As IDataReader = forms.SetDataToPrintSimpleDR(alpha)
                Assert.True(reader.Read())
                reader.Close()
            End Sub)
    End Sub

    ''' <summary>A cancelled run leaves the dialog's abort flag set: the next summary preview still totals the slips.</summary>
    <Fact>
    Public Sub SummaryPreviewAfterACancelledRunTotalsTheSlips()
        OnMainWindow(
            Sub(main)
                Dim alpha As String = AddCompany(main, "Alpha Ltd")
                main.ChangeCurrentCompany(alpha)
                Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, SIN, Income, Tax, IsActive, TaxYear) Values ('" & alpha & "', 'SMITH', 'JOHN', '046454286', 52000, 9100.25, True, 2024)")
                Dim dialog As New PT.PrintFormsDialog
                Assert.True(dialog.Startup("T4", "SUM", 0, ""))
                main.ShowContent(dialog)
                Application.DoEvents()
                ' As the Cancel button leaves it after the run it stopped.
                GetType(PT.PrintFormsDialog).GetField("MyPrintForms", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog).ReportAborted = True
                CType(Member(dialog, "btnPreview"), Button).PerformClick()
                Assert.True(File.Exists(dialog.LastPdf), "no PDF made")
                Assert.Contains("9,100.25", PdfText(dialog.LastPdf))
                dialog.Close()
            End Sub)
    End Sub

    ''' <summary>Backspace as the first key in the print dialog's slip list, then a letter: the type-ahead finds the slip.</summary>
    <Fact>
    Public Sub SlipListTakesBackspaceAsTheFirstKey()
        OnMainWindow(
            Sub(main)
                Dim alpha As String = AddCompany(main, "Alpha Ltd")
                main.ChangeCurrentCompany(alpha)
                Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, Name1ToPrint, SIN, Income, IsActive, TaxYear) Values ('" & alpha & "', 'SMITH', 'JOHN', 'SMITH, JOHN', '046454286', 52000, True, 2024)")
                Sql("Insert Into T4 (CompanyNumber, LastName, FirstName, Name1ToPrint, SIN, Income, IsActive, TaxYear) Values ('" & alpha & "', 'JONES', 'MARY', 'JONES, MARY', '046454286', 48500.5, True, 2024)")
                Dim dialog As New PT.PrintFormsDialog
                Assert.True(dialog.Startup("T4", "SLIP", 0, ""))
                main.ShowContent(dialog)
                Application.DoEvents()
                Dim slips As CheckedListBox = CType(Member(dialog, "ctlAllSlips"), CheckedListBox)
                CType(Member(dialog, "cboSlipFilter"), ComboBox).SelectedIndex = 0
                Assert.Equal(2, slips.Items.Count)
                ' OnKeyPress is protected, so it is invoked by reflection to feed Backspace,
                ' ChrW(8), then "J" straight to the list.
                Dim press As MethodInfo = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
                press.Invoke(slips, {New KeyPressEventArgs(ChrW(8))})
                press.Invoke(slips, {New KeyPressEventArgs("J"c)})
                Assert.StartsWith("JONES", slips.SelectedItem.ToString)
                dialog.Close()
            End Sub)
    End Sub

    ''' <summary>A layout field formatted MID,start,length prints its part of a text just long enough to hold it.</summary>
    <Fact>
    Public Sub MidFormatPrintsItsPartOfATextThatJustHoldsIt()
        Dim spacing, width, height, size As Single
        Dim wrap, shrink As Boolean
        ' FormatTextToPrint takes the layout settings ByRef. "MID,2,3" takes 3 characters from
        ' position 2 of "ABCD", counting from 1, giving "BCD".
        Assert.Equal("BCD", New SYRIVO.PrintForms().FormatTextToPrint("ABCD", "MID,2,3", spacing, wrap, width, height, shrink, size))
    End Sub

    ''' <summary>Advanced settings: the maximum page count can be cleared and typed anew.</summary>
    <Fact>
    Public Sub MaxPagesBoxCanBeClearedToTypeANewCount()
        OnMainWindow(
            Sub(main)
                ' The dialog is built but never shown; it is created inside OnMainWindow so it
                ' lives on the UI thread.
                Dim advanced As New PT.PrintFormsDialogAdvanced With {.ReportName = "T4SLIP", .ReportTitle = "T4"}
                Dim box As TextBox = CType(Member(advanced, "txtMaxPages"), TextBox)
                box.Text = "1000"
                ' The box is filled and then emptied, so the new count is typed into an empty box.
                box.Text = ""
                ' Typed at the caret.
                box.SelectedText = "5"
                ' SelectedText inserts at the caret; in the empty box that is position 0, so the
                ' text becomes "5".
                Assert.Equal("5", box.Text)
                advanced.Dispose()
            End Sub)
    End Sub
End Class
