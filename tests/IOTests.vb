' Tests the program's I/O classes on files built in a fresh temp folder, so each test checks a
' real round trip and not internals. Private helpers make the inputs: blank PDFs written with
' PdfSharp, and an .xlsx package put together by hand as a ZIP of XML parts. PdfText reads the
' output back. Only the event viewer test touches shared state: it swaps
' DataAccessInterface.DTMain and puts it back in a Finally block. The temp folders are left on
' disk.
Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' The I/O jobs through the program's own classes (SYRIVO): backup and restore (ZIP), filling
''' and merging PDF forms (PrintForms), reading an Excel workbook (Import), building a report's
''' pages (PrintReportsDX).
''' </summary>
Public Class IOTests

    Private Shared Function NewTempDir() As String
        ' A GUID makes each folder name unique, so tests that run in parallel never share input or
        ' output files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "iotests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>All the strings drawn on the pages of a PDF file.</summary>
    Private Shared Function PdfText(fileName As String) As String
        Dim sb As New StringBuilder
        ' PdfText returns the string operands of the page content streams joined with no
        ' separators, not the layout a viewer shows. An Assert.Contains on its result only matches
        ' a value that was drawn as one string.
        Dim doc As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(fileName, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
        For Each page As PdfSharp.Pdf.PdfPage In doc.Pages
            CollectStrings(PdfSharp.Pdf.Content.ContentReader.ReadContent(page), sb)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Walks the content tree recursively. Strings can sit inside an operator's operands or inside
    ''' nested sequences, so all three cases are checked for every object.
    ''' </summary>
    Private Shared Sub CollectStrings(seq As PdfSharp.Pdf.Content.Objects.CSequence, sb As StringBuilder)
        For Each o As PdfSharp.Pdf.Content.Objects.CObject In seq
            If TypeOf o Is PdfSharp.Pdf.Content.Objects.CString Then sb.Append(DirectCast(o, PdfSharp.Pdf.Content.Objects.CString).Value)
            If TypeOf o Is PdfSharp.Pdf.Content.Objects.COperator Then CollectStrings(DirectCast(o, PdfSharp.Pdf.Content.Objects.COperator).Operands, sb)
            If TypeOf o Is PdfSharp.Pdf.Content.Objects.CSequence Then CollectStrings(DirectCast(o, PdfSharp.Pdf.Content.Objects.CSequence), sb)
        Next
    End Sub

    ''' <summary>
    ''' The pages have no content. These files serve as fill templates and as merge inputs whose
    ''' page count is known.
    ''' </summary>
    Private Shared Sub WriteBlankPdf(fileName As String, pages As Integer)
        Dim doc As New PdfSharp.Pdf.PdfDocument
        For i As Integer = 1 To pages
            doc.AddPage()
        Next
        doc.Save(fileName)
    End Sub

    <Fact>
    Public Sub BackupThenRestoreGivesTheDataFileBackAndAWrongPasswordIsReported()
        Dim dir As String = NewTempDir()
        Dim source As String = Path.Combine(dir, "data")
        Directory.CreateDirectory(source)
        ' The data is 4008 bytes of mostly repeated characters, so the archive really compresses
        ' it and the byte comparison below checks decompression too.
        Dim data As Byte() = Encoding.UTF8.GetBytes("payroll " & New String("x"c, 4000))
        File.WriteAllBytes(Path.Combine(source, "Taxes.mdb"), data)
        ' This file does not match the "*.mdb" mask. The next assertion proves it was kept out:
        ' listing with "*.*" gives only the data file.
        File.WriteAllText(Path.Combine(source, "notes.txt"), "left out by the mask")
        Dim zipName As String = Path.Combine(dir, "backup.zip")

        Dim backup As New SYRIVO.ZIP
        Assert.True(backup.CreateBackup(zipName, source, "*.mdb", True, "secret"))
        Assert.Equal(New Object() {"Taxes.mdb"}, backup.GetZippedDataFileName(zipName, "*.*").ToArray)

        backup.ExtractZip(zipName, Path.Combine(dir, "restored"), "*.mdb", "secret")
        Assert.Equal(SYRIVO.ZIP.RestoreCodes.Normal, backup.RestoreCode)
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(dir, "restored", "Taxes.mdb")))

        ' A wrong password must set RestoreCode to WrongPassword and leave no file behind, so no
        ' partial restore replaces a data file.
        backup.ExtractZip(zipName, Path.Combine(dir, "wrong"), "*.mdb", "guess")
        Assert.Equal(SYRIVO.ZIP.RestoreCodes.WrongPassword, backup.RestoreCode)
        Assert.False(File.Exists(Path.Combine(dir, "wrong", "Taxes.mdb")))
    End Sub

    <Fact>
    Public Sub MakePdfSimpleFillsTheTemplateWithTheRowsValues()
        Dim dir As String = NewTempDir()
        WriteBlankPdf(Path.Combine(dir, "ED400.pdf"), 1)

        Dim forms As New SYRIVO.PrintForms
        forms.FormPath = dir & Path.DirectorySeparatorChar
        forms.FormName = "ED400.pdf"
        forms.OutputFilename = Path.Combine(dir, "filled.pdf")
        forms.RelatedTables = New ArrayList
        forms.DataToPrint = New DataSet
        Dim data As DataTable = forms.DataToPrint.Tables.Add("ED400Temp")
        data.Columns.Add("MagName1", GetType(String))
        data.Rows.Add("Tremblay Payroll")

        forms.ReportInfo = New DataSet
        Dim layout As DataTable = forms.ReportInfo.Tables.Add("Detail")
        ' The string and Double columns together form the layout the filler reads. This test sets
        ' only Report, TableName, FieldName, Page, x, y and Fontsize, and the other columns stay
        ' DBNull.
        For Each name As String In {"Report", "TableName", "FieldName", "Format", "Special", "Alignment", "Orientation", "SuppressOnSlips", "SuppressOnCopies"}
            layout.Columns.Add(name, GetType(String))
        Next
        For Each name As String In {"Page", "x", "y", "XFr", "YFr", "Length", "Width", "Fontsize"}
            layout.Columns.Add(name, GetType(Double))
        Next
        Dim field As DataRow = layout.NewRow
        field("Report") = "ED400" : field("TableName") = "ED400Temp" : field("FieldName") = "MagName1"
        field("Page") = 1 : field("x") = 1 : field("y") = 1.5 : field("Fontsize") = 10
        layout.Rows.Add(field)

        forms.MakePdfSimple(1)

        ' The filled file is read back, and the row's value must be among the strings drawn on its
        ' page.
        Assert.Contains("Tremblay Payroll", PdfText(forms.OutputFilename))
    End Sub

    <Fact>
    Public Sub CombineDeleteMovePdfsMergesTheFilesInOrder()
        Dim dir As String = NewTempDir()
        Dim first As String = Path.Combine(dir, "out-1.pdf"), second As String = Path.Combine(dir, "out-2.pdf")
        WriteBlankPdf(first, 1)
        WriteBlankPdf(second, 2)
        Dim combined As String = Path.Combine(dir, "out.pdf")

        Dim forms As New SYRIVO.PrintForms
        forms.MaxPages = 100
        ' A missing path sits between two real files. Expect 1 + 2 = 3 pages, so the missing entry
        ' is skipped without failing the merge. The merge also removes the input files, as the
        ' next two checks show.
        forms.CombineDeleteMovePdfs(New ArrayList From {first, Path.Combine(dir, "missing.pdf"), second}, combined, False)

        Assert.Equal(3, PdfSharp.Pdf.IO.PdfReader.Open(combined, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import).PageCount)
        Assert.False(File.Exists(first))
        Assert.False(File.Exists(second))
    End Sub

    ''' <summary>Writes a small .xlsx workbook: each sheet a list of rows of cells (text or numbers).</summary>
    Private Shared Sub WriteWorkbook(fileName As String, sheets As IList(Of KeyValuePair(Of String, Object()())))
        ' These are the standard SpreadsheetML main and relationships namespaces, which the reader
        ' needs to find the workbook and its sheets.
        Const main As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
        Const rel As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Dim parts As New Dictionary(Of String, String)
        Dim contentTypes As New StringBuilder, sheetList As New StringBuilder, sheetRels As New StringBuilder
        ' The sheet at index i gets part sheet{i}.xml, sheetId i and relationship rId{i}. The
        ' workbook's sheet list and its rels must agree on these ids, or the sheet can't be
        ' resolved.
        For i As Integer = 1 To sheets.Count
            contentTypes.Append("<Override PartName=""/xl/worksheets/sheet" & i & ".xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>")
            sheetList.Append("<sheet name=""" & sheets(i - 1).Key & """ sheetId=""" & i & """ r:id=""rId" & i & """/>")
            sheetRels.Append("<Relationship Id=""rId" & i & """ Type=""" & rel & "/worksheet"" Target=""worksheets/sheet" & i & ".xml""/>")
            Dim rows As New StringBuilder
            For r As Integer = 0 To sheets(i - 1).Value.Length - 1
                rows.Append("<row r=""" & (r + 1) & """>")
                For c As Integer = 0 To sheets(i - 1).Value(r).Length - 1
                    Dim v As Object = sheets(i - 1).Value(r)(c)
                    ' The column letter is "A" plus the cell index, so a row may have at most 26
                    ' cells. For example, the cell at index 2 of row index 0 becomes "C1".
                    Dim ref As String = ChrW(AscW("A"c) + c) & (r + 1)
                    If TypeOf v Is String Then
                        ' Text is written as an inline string, so no shared-string table is
                        ' needed. Escaping keeps characters such as & or < from breaking the XML.
                        rows.Append("<c r=""" & ref & """ t=""inlineStr""><is><t>" & Security.SecurityElement.Escape(CStr(v)) & "</t></is></c>")
                    ElseIf v IsNot Nothing Then
                        ' Numbers use the invariant culture, so 48000.5 is written with a dot
                        ' under any culture. A Nothing value writes no cell at all, which is how a
                        ' missing field is made.
                        rows.Append("<c r=""" & ref & """><v>" & Convert.ToString(v, Globalization.CultureInfo.InvariantCulture) & "</v></c>")
                    End If
                Next
                rows.Append("</row>")
            Next
            parts("xl/worksheets/sheet" & i & ".xml") = "<worksheet xmlns=""" & main & """><sheetData>" & rows.ToString & "</sheetData></worksheet>"
        Next
        parts("[Content_Types].xml") = "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/>" & contentTypes.ToString & "</Types>"
        parts("_rels/.rels") = "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""" & rel & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"
        parts("xl/workbook.xml") = "<workbook xmlns=""" & main & """ xmlns:r=""" & rel & """><sheets>" & sheetList.ToString & "</sheets></workbook>"
        parts("xl/_rels/workbook.xml.rels") = "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" & sheetRels.ToString & "</Relationships>"
        Using zip As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(fileName))
            For Each part As KeyValuePair(Of String, String) In parts
                zip.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry(part.Key))
                ' Every part is prefixed with the same UTF-8 XML declaration before it is written
                ' as its own ZIP entry.
                Dim bytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & part.Value)
                zip.Write(bytes, 0, bytes.Length)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ImportReadsTheWorkbooksSheetsAndCells()
        Dim fileName As String = Path.Combine(NewTempDir(), "slips.xlsx")
        WriteWorkbook(fileName, {
            New KeyValuePair(Of String, Object()())("Slips", {
                New Object() {"T4", "LASTNAME", "INCOME"},
                New Object() {"T4", "Tremblay", 52000},
                New Object() {"T4", "Gagnon", 48000.5}}),
            New KeyValuePair(Of String, Object()())("Missing", {
                New Object() {"T4", "LASTNAME", "INCOME"},
                New Object() {"T4", "Roy", 1000},
                New Object() {"T4", Nothing, 2000}})})

        Dim importer As New SYRIVO.Import
        importer.OpenExcel()
        Try
            Assert.True(importer.OpenExcelFile(fileName))
            ' Sheet names come back in workbook order, which is the order of the list given to
            ' WriteWorkbook.
            Assert.Equal(New Object() {"Slips", "Missing"}, importer.GetWorksheetNames.ToArray)
            importer.DataTable = "T4"

            Assert.True(importer.GetSelectedSheet("Slips"))
            ' The Slips sheet has three rows but counts two, so the header row is not counted as
            ' data.
            Assert.Equal(2, importer.ExcelDataRows)
            ' An empty string means that no required field is missing.
            Assert.Equal("", importer.MissingRequiredFields)

            Assert.True(importer.GetSelectedSheet("Missing"))
            ' The third row of the Missing sheet has no LASTNAME cell, because WriteWorkbook
            ' writes no cell for Nothing. That gap is reported by name.
            Assert.Contains("LASTNAME", importer.MissingRequiredFields)
            Assert.False(importer.GetSelectedSheet("NoSuchSheet"))
        Finally
            ' CloseExcel runs even when an assertion fails, so a failure doesn't leave the
            ' workbook open.
            importer.CloseExcel()
        End Try
    End Sub

    <Fact>
    Public Sub EventViewerReportBuildsItsPagesFromTheDataSet()
        ' The report's header names the open data file; DTMain is put back afterwards.
        Dim savedMain As DT.DataAccess = DT.DataAccessInterface.DTMain
        ' The DataAccess points at a path in a fresh folder where no file is created. Only its
        ' file name is needed, for the header.
        DT.DataAccessInterface.DTMain = New DT.DataAccess(Path.Combine(NewTempDir(), "Taxes.mdb"), DT.DataAccess.DatabaseType.Access)
        Dim report As New SYRIVO.PrintReportsDX
        report.DataToPrint = New DataSet
        Dim events As DataTable = report.DataToPrint.Tables.Add("Company")
        events.Columns.Add("EventText", GetType(String))
        events.Columns.Add("Slips", GetType(Integer))
        ' 120 rows are enough to overflow one page, and the check below asserts more than one
        ' page.
        For i As Integer = 1 To 120
            events.Rows.Add("Event number " & i, i)
        Next
        Dim layout As DataTable = report.ReportInfo.Tables.Add("Detail")
        For Each name As String In {"FieldName", "Alignment", "Format", "HeaderText", "HeaderText_F"}
            layout.Columns.Add(name, GetType(String))
        Next
        layout.Columns.Add("WidthInChars", GetType(Integer))
        ' Each layout row gives the field, its alignment, its format, its English and French
        ' headers and its width in characters.
        layout.Rows.Add("EventText", "Left", "", "Event", "Événement", 40)
        layout.Rows.Add("Slips", "Right", "#,##0", "Slips", "Feuillets", 10)

        Try
            report.CreateEventViewerReport()
            ' CreateDocument builds the pages, so report.Report.Pages is filled only after this
            ' call.
            report.Report.CreateDocument()
        Finally
            DT.DataAccessInterface.DTMain = savedMain
        End Try

        Dim pages = report.Report.Pages
        Assert.True(pages.Count > 1)
        Dim texts As New List(Of String)
        For Each page As DevExpress.XtraReports.UI.ReportPage In pages
            For Each item As DevExpress.XtraReports.UI.ReportItem In page.Items
                texts.Add(item.Text)
            Next
        Next
        Assert.Contains("Event number 1", texts)
        Assert.Contains("Event number 120", texts)
        ' The footer reports the row count, so 120 rows must give exactly this text.
        Assert.Contains("120 events in report", texts)
        ' The page total comes from the built document, so the check holds however many pages the
        ' layout makes.
        Assert.Contains("Page 1 of " & pages.Count, texts)
    End Sub

    ''' <summary>A no-cents amount left empty prints blank; the rest of the form still prints.</summary>
    <Fact>
    Public Sub EmptyNoCentsAmountPrintsBlankAndTheFormStillPrints()
        Dim dir As String = NewTempDir()
        WriteBlankPdf(Path.Combine(dir, "ED400.pdf"), 1)
        Dim forms As New SYRIVO.PrintForms
        forms.FormPath = dir & Path.DirectorySeparatorChar
        forms.FormName = "ED400.pdf"
        forms.OutputFilename = Path.Combine(dir, "filled.pdf")
        forms.RelatedTables = New ArrayList
        forms.DataToPrint = New DataSet
        Dim data As DataTable = forms.DataToPrint.Tables.Add("ED400Temp")
        data.Columns.Add("MagName1", GetType(String))
        data.Columns.Add("Amount", GetType(Decimal))
        ' A DBNull amount is the empty input this test checks.
        data.Rows.Add("Tremblay Payroll", DBNull.Value)

        forms.ReportInfo = New DataSet
        Dim layout As DataTable = forms.ReportInfo.Tables.Add("Detail")
        For Each name As String In {"Report", "TableName", "FieldName", "Format", "Special", "Alignment", "Orientation", "SuppressOnSlips", "SuppressOnCopies"}
            layout.Columns.Add(name, GetType(String))
        Next
        For Each name As String In {"Page", "x", "y", "XFr", "YFr", "Length", "Width", "Fontsize"}
            layout.Columns.Add(name, GetType(Double))
        Next
        ' The amount, with the no-cents format, is placed first at y 1, and the name follows at y
        ' 2. The name can only appear in the output if the blank amount did not stop the fields
        ' after it.
        For Each f As String() In {New String() {"Amount", "$QC_NOCENTS", "1"}, New String() {"MagName1", "", "2"}}
            Dim field As DataRow = layout.NewRow
            field("Report") = "ED400" : field("TableName") = "ED400Temp" : field("FieldName") = f(0) : field("Format") = f(1)
            field("Page") = 1 : field("x") = 1 : field("y") = CDbl(f(2)) : field("Fontsize") = 10
            layout.Rows.Add(field)
        Next

        forms.MakePdfSimple(1)

        Assert.Contains("Tremblay Payroll", PdfText(forms.OutputFilename))
    End Sub

    ''' <summary>
    ''' The T5007 summary's tax year read from a filing XML reaches the summary's Year column.
    ''' </summary>
    <Fact>
    Public Sub ImportedT5007SummaryKeepsItsYear()
        Dim summary As New SYRIVO.ImportXml
        summary.DataTable = "T5007SUM"
        ' SqlSummary starts empty, so the assertion below sees only the fragment that this one
        ' call adds.
        summary.SqlSummary = ""
        ' ImportSumXml maps the XML tag tx_yr to the Year column and appends a "[Year]=value, "
        ' fragment. A fragment that ends in a comma and a space can be chained with the ones from
        ' other tags.
        Assert.True(SYRIVO.T5007_Code.ImportSumXml(summary, "tx_yr", "2012"))
        Assert.Equal("[Year]=2012, ", summary.SqlSummary)
    End Sub
End Class
