' Fills PDF tax-slip forms with data rows, then writes, merges or prints the results.
' SetDataToPrint loads three kinds of table into DataToPrint: the slip table, the Company table
' and any related tables. GetReportInfoDataset loads the field layout into ReportInfo's Header and
' Detail tables. MakePdfs walks the rows copy by copy and company by company: it opens a form,
' lets PrintHeader draw the header fields once and PrintDataRow draw each slip at its position,
' and saves each filled form to a numbered file. FormatTextToPrint turns a value and a layout
' format into text plus spacing, wrap or shrink settings, while SlipsPrintedOnThisPage and YOffset
' carry the shared position state between these methods.
Imports Common.Globals
Imports Common.Globals2
Imports DT
Imports System.IO
Imports System.Math
Imports System.Text
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Shapes

Public Class PrintForms

    ''' <summary>
    ''' When set, PrintDataRow draws a coloured outline of the #10 envelope window on the first page
    ''' for each slip position; PrintEnvelopeT4 does the same for the T4 window.
    ''' </summary>
    Public PrintEnvelope10 As Boolean
    Public PrintEnvelopeT4 As Boolean
    ''' <summary>
    ''' Makes MakePdfs use the '_ORIG' form and copy its pages even when Preprinted is set, instead
    ''' of starting from blank pages.
    ''' </summary>
    Public PreprintedTest As Boolean
    ''' <summary>
    ''' Name of the DataToPrint column whose value, as UTF-8 bytes, becomes the user password of
    ''' each recipient PDF; empty means no password is set.
    ''' </summary>
    Public RecipientPdfPasswordField As String
    Dim TextNone As String = EF("<None>", "<Aucun>")
    Public AmendedSlips As Boolean
    ''' <summary>
    ''' Number of T5 rows holding more than three non-zero other amounts, as returned by
    ''' PopulatePrintFields_T5 during MakePdfs.
    ''' </summary>
    Public DataErrors As Long
    ''' <summary>
    ''' Form file used for copy 2; MakePdfs replaces it with FormName when it is empty or the file
    ''' is missing under FormPath.
    ''' </summary>
    Public FormNameCopy2 As String
    Public FormNameCopy2Fr As String
    ''' <summary>
    ''' Page limit checked against FormsPrinted by CombineDeleteMovePdfs: above it the files are
    ''' neither merged nor deleted.
    ''' </summary>
    Public MaxPages As Integer
    ''' <summary>
    ''' Printing on preprinted stock: the output pages are blank pages of the form's size, so only
    ''' data is drawn, and the PreprintedOffset settings are read instead of the PlainPaperOffset
    ''' ones.
    ''' </summary>
    Public Preprinted As Boolean
    ''' <summary>
    ''' Copy number (1 to 3) that gets a separate PDF per recipient when RecipientPdfs is set.
    ''' </summary>
    Public RecipientCopy As Integer
    ''' <summary>
    ''' Turns on the per-recipient PDFs written by MakePdfs for the copy named by RecipientCopy.
    ''' </summary>
    Public RecipientPdfs As Boolean
    ''' <summary>
    ''' Column whose value names each recipient PDF; MakeUniqueFieldValues cleans and de-duplicates
    ''' it.
    ''' </summary>
    Public RecipientPdfFieldName As String
    ''' <summary>
    ''' RecipientPdfPrefix and RecipientPdfSuffix are placed around UniqueFieldValue to form
    ''' recipient file names in PDFOutputDir.
    ''' </summary>
    Public RecipientPdfPrefix As String
    Public RecipientPdfSuffix As String
    ''' <summary>
    ''' SQL condition placed as is into the Where clauses; the default "True" lets every company
    ''' through. Its "Company." prefixes are stripped for tables queried without the Company join.
    ''' </summary>
    Public CompanyFilter As String = "True"
    ''' <summary>
    ''' Table 0 holds the slips (MainTable), followed by "Company" and one table per RelatedTables
    ''' name, as built by SetDataToPrint.
    ''' </summary>
    Public DataToPrint As DataSet
    ''' <summary>
    ''' Sends each numbered form file to PrinterName instead of combining them into one PDF.
    ''' </summary>
    Public DirectPrinting As Boolean
    Public DocumentsSent As Integer
    ''' <summary>
    ''' Folder prefix joined to form names with no separator added.
    ''' </summary>
    Public FormPath As String = Common.Globals.PDFFormsDir
    Public FormName As String
    Public FormNameFrench As String
    ''' <summary>
    ''' Pages written so far, raised by the page count of each saved form; it also stops
    ''' test-pattern printing after the first form.
    ''' </summary>
    Public FormsPrinted As Long
    Public MainTable As String
    ''' <summary>
    ''' Base path: MakePdfs adds "-n.pdf" for each form and ".pdf" for the combined file, while
    ''' MakePdfSimple uses it as the full file name.
    ''' </summary>
    Public OutputFilename As String
    Public OutputFilenames As New ArrayList
    ''' <summary>
    ''' Counts the combined outputs written by MakePdfs, one per run that does not print directly.
    ''' </summary>
    Public PdfFilesCreated As Long
    ''' <summary>
    ''' Holds a System.Drawing.Printing.PaperSource; MakePdfs casts it when passing it to
    ''' DirectPrint.
    ''' </summary>
    Public PaperSource As Object
    Public PrinterName As String
    ''' <summary>
    ''' With PrintTestPattern, draws each field's name instead of its value.
    ''' </summary>
    Public PrintFieldNames As Boolean
    ''' <summary>
    ''' Fills a single form with data from MakeTestPatternData; MakePdfs stops after the first form.
    ''' </summary>
    Public PrintTestPattern As Boolean
    ''' <summary>
    ''' Printer offsets in inches, read from user settings in MakePdfs. Every drawn x and y gets the
    ''' offset times 72 points added, and plain-paper forms are redrawn shifted by the same amount.
    ''' </summary>
    Public PPAdjustY, PPAdjustX As Single
    ''' <summary>
    ''' Names of extra tables holding one row per company; a slip's matching rows are kept in
    ''' relatedRows at the same index as their name here.
    ''' </summary>
    Public RelatedTables As New ArrayList
    ''' <summary>
    ''' Optional second key column for choosing a related row; it is used only when both the slip
    ''' table and the related table have that column.
    ''' </summary>
    Public RelatedTableKey2 As String
    ''' <summary>
    ''' Set by PrintDataRow or PrintHeader on a bad Page value; MakePdfs leaves its row loop and its
    ''' print loop when it is True.
    ''' </summary>
    Public ReportAborted As Boolean
    ''' <summary>
    ''' Layout rows, filled by GetReportInfoDataset: table "Header" holds fields printed once per
    ''' form and table "Detail" holds fields printed at each slip position.
    ''' </summary>
    Public ReportInfo As New DataSet
    Public ReportName As String
    ''' <summary>
    ''' Return type code; it picks the slip status column and the certification date column.
    ''' </summary>
    Public ReturnType As String
    ''' <summary>
    ''' Rows handled in the current copy pass; it is reset for each copy, so it equals the table's
    ''' row count only on the last row of that pass.
    ''' </summary>
    Public RowsProcessed As Integer
    ''' <summary>
    ''' Slip positions on one form; each position sits YOffset inches below the one before.
    ''' </summary>
    Public RowsPerForm As Short = 1
    ''' <summary>
    ''' Current 1-based position being drawn; PrintDataRow multiplies YOffset by one less than this
    ''' value. 0 means no form is open.
    ''' </summary>
    Public SlipsPrintedOnThisPage As Short
    Public SlipFilter As String = "True"
    ''' <summary>
    ''' Column name appended to the Order By after the company sort; empty adds nothing.
    ''' </summary>
    Public SlipOrder As String
    ''' <summary>
    ''' Counts every data position drawn, across all copies; constant-only positions are not
    ''' counted.
    ''' </summary>
    Public SlipsPrinted As Long
    ''' <summary>
    ''' Vertical distance in inches between slip positions; envelope windows, shading and the demo
    ''' watermark also use it.
    ''' </summary>
    Public YOffset As Single

    ''' <summary>
    ''' Counts every row of the slip table with the given company number, wherever it sits. MakePdfs
    ''' compares its per-company slip count with this value to close the last form of a company.
    ''' </summary>
    Public Function CountRowsForThisCompany(ByVal companyNumber As String) As Long
        Dim rowCount As Long = 0
        Dim row As DataRow
        For Each row In DataToPrint.Tables(0).Rows
            If row("CompanyNumber") = companyNumber Then
                rowCount += 1
            End If
        Next
        Return rowCount
    End Function

    ''' <summary>
    ''' Loads the ReportInfo rows for one report and section, in Sequence order, into a ReportInfo
    ''' table named after the section; DetailSpecial rows go into "Detail". Quotes in both names are
    ''' doubled for the SQL literals. Each call loads one section.
    ''' </summary>
    Sub GetReportInfoDataset(ByVal reportName As String, ByVal section As String)
        Dim daReportInfo As DataAccess
        Dim strTable As String
        Dim strSQL As String
        daReportInfo = DataAccessInterface.CreateMetadataRConnection(reportName, DataAccess.ConnectionStateType.Closed)
        DataAccessInterface.OpenMetadataRConnection(daReportInfo)
        strSQL = DataAccess.FixSql("Select * From ReportInfo Where Report='" & reportName.Replace("'", "''") & "' and [Section]='" & section.Replace("'", "''") & "' Order By Sequence", "")
        strTable = CStr(IIf(section.ToUpper = "DETAILSPECIAL", "Detail", section))
        daReportInfo.CreateDataSet(ReportInfo, strTable, strSQL, ConnectionAction.None)
    End Sub

    ''' <summary>
    ''' Predicts how many form files MakePdfs writes, so that it can size its file array. Rows are
    ''' grouped by runs of equal CompanyNumber, and each run of i rows counts ceil(i × slips /
    ''' RowsPerForm) forms per copy. Example: RowsPerForm 3 with counts 1, 2 and 0 and a company of
    ''' 4 rows gives ceil(4/3) = 2, plus ceil(4×3/3) = 4, plus 0, for 6 files.
    ''' </summary>
    Private Function CalcNumberOfFiles(ByVal slipsCopy1 As Short, ByVal slipsCopy2 As Short, ByVal slipsCopy3 As Short) As Long
        Dim count As Long = 0
        Dim i As Long
        Dim lastCompany As String = ""
        Dim row As DataRow

        ' A count of 0 or 1 stays as it is; any larger count becomes RowsPerForm, which makes
        ' ceil(i × RowsPerForm / RowsPerForm) equal to i, one form per row.
        slipsCopy1 = CShort(IIf(slipsCopy1 > 1, RowsPerForm, slipsCopy1))
        slipsCopy2 = CShort(IIf(slipsCopy2 > 1, RowsPerForm, slipsCopy2))
        slipsCopy3 = CShort(IIf(slipsCopy3 > 1, RowsPerForm, slipsCopy3))

        For Each row In DataToPrint.Tables(0).Rows
            ' The first row compares against "" while i is still 0, so it adds nothing and only
            ' starts the first run.
            If lastCompany <> row("CompanyNumber") Then
                count += CLng(Ceiling((i * slipsCopy1 / RowsPerForm)))
                count += CLng(Ceiling((i * slipsCopy2 / RowsPerForm)))
                count += CLng(Ceiling((i * slipsCopy3 / RowsPerForm)))
                i = 0
                lastCompany = CStr(row("CompanyNumber"))
            End If
            i += 1
        Next
        ' The last run is never followed by a company change, so its forms are added here.
        count += CLng(Ceiling((i * slipsCopy1 / RowsPerForm)))
        count += CLng(Ceiling((i * slipsCopy2 / RowsPerForm)))
        count += CLng(Ceiling((i * slipsCopy3 / RowsPerForm)))
        Return count
    End Function

    ''' <summary>
    ''' Sends one PDF to the named printer and tray at actual size, with the paper size taken from
    ''' the document's first page.
    ''' </summary>
    Public Sub DirectPrint(ByVal fileName As String, ByVal myPrinterName As String, ByVal myPaperSource As System.Drawing.Printing.PaperSource)
        ' Print the PDF file using the O2S.Components.PDFRender4NET printing API.
        Dim renderFile As O2S.Components.PDFRender4NET.PDFFile = O2S.Components.PDFRender4NET.PDFFile.Open(fileName)
        Try
        renderFile.SerialNumber = "YOUR-PDFRENDER4NET-SERIAL-NUMBER"
        Dim myPaperSize As New System.Drawing.Printing.PaperSize
        ' PDF sizes are in points (72 per inch) and PaperSize expects hundredths of an inch: a 612
        ' × 792 point page becomes 850 × 1100.
        myPaperSize.Height = CInt(renderFile.GetPageSize(0).Height / 72 * 100)
        myPaperSize.Width = CInt(renderFile.GetPageSize(0).Width / 72 * 100)
        Dim printerSettings As New System.Drawing.Printing.PrinterSettings
        printerSettings.PrinterName = myPrinterName
        Dim aPDFPrintSettings As New O2S.Components.PDFRender4NET.Printing.PDFPrintSettings(printerSettings)
        aPDFPrintSettings.PaperSize = myPaperSize
        ' ActualSize keeps the page unscaled, so fields placed in inches print at those distances.
        aPDFPrintSettings.PageScaling = O2S.Components.PDFRender4NET.Printing.PageScaling.ActualSize
        aPDFPrintSettings.PaperSource = myPaperSource
        renderFile.Print(aPDFPrintSettings)
        Finally
        ' Disposed in Finally, so the file is released even when printing throws.
        renderFile.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Joins the listed PDFs that exist, in list order, into combinedFileName. It then deletes
    ''' them, or keeps them and moves the ones sitting directly in the temp folder to the output
    ''' folder.
    ''' </summary>
    Public Sub CombineDeleteMovePdfs(ByVal filesToCombine As ArrayList, ByVal combinedFileName As String, ByVal keepIndividualFiles As Boolean)
        ' Combine the exact list of pdfFiles into one pdf.

        Dim filesExist() As String = Nothing
        ' Missing files are skipped; filesExist grows by one slot for each existing file and keeps
        ' the order of the list.
        For Each fileName As String In filesToCombine
            If File.Exists(fileName) = True Then
                If filesExist Is Nothing Then
                    ReDim filesExist(0)
                Else
                    ' ReDim Preserve to the current length adds one slot at the end.
                    ReDim Preserve filesExist(filesExist.Length)
                End If
                filesExist(filesExist.Length - 1) = fileName
            End If
        Next
        ' An empty array lets the checks below see no existing files as length 0.
        If filesExist Is Nothing Then filesExist = New String() {}

        ' Combine the files in one pdf.
        If filesExist.Length > 1 And FormsPrinted <= MaxPages Then
            ' Merging needs two or more files and FormsPrinted within MaxPages. A single file is
            ' copied over the target instead, and with more files beyond that limit no combined
            ' file is written.
            O2S.Components.PDF4NET.PDFFile.PDFFile.MergeFiles(combinedFileName, filesExist)
        Else
            If filesExist.Length = 1 Then
                My.Computer.FileSystem.CopyFile(filesExist(0), combinedFileName, True)
            Else
                ' The message appears only when the list itself was empty; a list whose files are
                ' all missing ends with nothing combined and nothing shown.
                If filesToCombine.Count = 0 Then
                    Common.RemoteClass.ShowMessageBox("Unexpected error: No output file created", "CombinePdfs")
                    Exit Sub
                End If
            End If
        End If

        ' Delete all the files in the temp directory or move them to the output subdir
        ' depending on the value of KeepIndividualFiles.
        If Not keepIndividualFiles And FormsPrinted <= MaxPages Then
            ' Deletion also needs FormsPrinted within MaxPages; over the limit the files are kept,
            ' as if keepIndividualFiles were set.
            For Each myFile2 As String In filesExist
                If File.Exists(myFile2) Then My.Computer.FileSystem.DeleteFile(myFile2)
            Next
        Else
            For Each myFile2 As String In filesExist
                ' When files are kept, those in the temp folder itself move to the output folder
                ' under their own names; the others (an output folder may lie under the temp
                ' folder) stay where they are.
                Dim fileName As String = myFile2.Substring(Math.Min(myFile2.Length, Path.GetTempPath.Length))
                ' Example with a temp path of C:\Temp\: C:\Temp\T4-1.pdf yields T4-1.pdf and moves
                ' to PDFOutputDir & "T4-1.pdf", so PDFOutputDir needs its trailing separator.
                ' C:\Temp\Out\T4-1.pdf yields Out\T4-1.pdf and stays where it is.
                If myFile2.StartsWith(Path.GetTempPath) And fileName.IndexOfAny(New Char() {"\"c, "/"c}) < 0 Then
                    My.Computer.FileSystem.MoveFile(myFile2, Common.Globals.PDFOutputDir & fileName)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' slipsCopy1 to slipsCopy3 give how many positions each row fills in that copy, and 0 skips
    ''' the copy. The form choice is settled first: a preprinted test may switch to the _ORIG form,
    ''' a French form then replaces FormName, and copy 2 falls back to whichever main form is now
    ''' chosen. ctlProgressIndicator only receives progress text.
    ''' </summary>
    Public Sub MakePdfs(ByVal slipsCopy1 As Short, ByVal slipsCopy2 As Short, ByVal slipsCopy3 As Short, ByVal ctlProgressIndicator As Control)

        ' For copy 1, 2 and 3, loop through the rows to print, company by company.
        ' Each form is filled with RowsPerForm slips and saved to its own pdf file.
        ' At the end the files are printed directly or combined into one pdf.
        Dim numberOfPdfsCreated As Integer
        Dim rowsForThisCompany As Long
        Dim companySlipCount As Long
        ' Sizes filesToCombine below, so the loop can write no more files than CalcNumberOfFiles
        ' predicts.
        Dim totalFiles As Long = CalcNumberOfFiles(slipsCopy1, slipsCopy2, slipsCopy3)
        Dim pagesPerForm As Integer
        Dim myPdfDocOut As PDFDocument
        Dim relatedRows As ArrayList
        Dim rowCompany As DataRow = Nothing
        Dim mingleSpecial As Short
        Dim offsetValue As String
        Dim origFormName As String
        Dim row As DataRow
        Dim thisCompanyNumber As String = ""

        ' Check that if printing a single test pattern that it has not already been printed.
        If PrintTestPattern Then
            ' A test pattern is a single form: once one has been printed nothing more runs, and
            ' only one file slot is made.
            If FormsPrinted >= 1 Then Exit Sub
            totalFiles = 1
        End If

        ' If printing the preprinted test form, then use the unaltered form.
        If PreprintedTest Then
            ' Example: T4PREPRINTED.PDF becomes _ORIGT4.PDF; the switch happens only if that file
            ' exists under FormPath.
            origFormName = "_ORIG" & FormName.ToUpper.Replace("PREPRINTED", "")
            If File.Exists(FormPath & origFormName) Then
                FormName = origFormName
                ' Copy 2 also uses the original form in this test.
                FormNameCopy2 = origFormName
            End If
        End If

        ' If a French form exists, use it for everything.
        If FormNameFrench <> "" Then FormName = FormNameFrench

        ' If the form for copy 2 doesn't exist, use the main form.
        If FormNameCopy2 = "" OrElse Not File.Exists(FormPath & FormNameCopy2) Then FormNameCopy2 = FormName

        ' totalFiles is 0 when the slip table has no rows or every copy count is 0.
        If totalFiles = 0 Then
            ' No rows so exit with no file created
        Else
            ' Offsets are read per report from the user settings, with separate keys for
            ' preprinted and plain paper. An empty setting reads as 0, and a non-numeric one
            ' leaves the current offset unchanged.
            offsetValue = FixDecimal(IfZLS(GetUserIniSetting(ReportName & " Options", CStr(IIf(Preprinted, "PreprintedOffsetX", "PlainPaperOffsetX"))), "0"))
            If IsNumeric(offsetValue) Then PPAdjustX = CSng(offsetValue)
            offsetValue = FixDecimal(IfZLS(GetUserIniSetting(ReportName & " Options", CStr(IIf(Preprinted, "PreprintedOffsetY", "PlainPaperOffsetY"))), "0"))
            If IsNumeric(offsetValue) Then PPAdjustY = CSng(offsetValue)

            ' For a T5 slip table this rewrites the other-code columns and reloads DataToPrint, so
            ' it runs before any row is read.
            DataErrors = PopulatePrintFields_T5()

            ' Create the array of output files to combine at the end.
            Dim filesToCombine(totalFiles - 1) As String
            myPdfDocOut = New PDFDocument()
            RowsProcessed = 0
            SlipsPrintedOnThisPage = 0
            thisCompanyNumber = ""
            rowCompany = Nothing
            relatedRows = New ArrayList

            pagesPerForm = 1

            For copyNumber As Short = 1 To 3
                ' Positions per row for this copy: 1 gives one position per row, a larger count
                ' repeats the row on that many positions of one form, and 0 skips the copy.
                mingleSpecial = CShort(IIf(copyNumber = 1, slipsCopy1, IIf(copyNumber = 2, slipsCopy2, slipsCopy3)))

                If mingleSpecial >= 1 Then
                    RowsProcessed = 0
                    ' Each copy starts again at the first company, so its slip count starts again too.
                    thisCompanyNumber = ""

                    ' The UniqueFieldValue column is added once, for the recipient copy only. It
                    ' is filled before that copy's rows print because the recipient file names are
                    ' built from it.
                    If RecipientPdfs And copyNumber = RecipientCopy Then
                        DataToPrint.Tables(0).Columns.Add("UniqueFieldValue", GetType(String))
                        MakeUniqueFieldValues(DataToPrint.Tables(0).Rows)
                    End If

                    ' Loop through all the rows printing them. When the form is full, or the company
                    ' or the data is finished, the output file is written.
                    For Each row In DataToPrint.Tables(0).Rows
                        If PrintTestPattern And FormsPrinted >= 1 Then Exit For
                        If ReportAborted Then Exit For

                        ' If the company number has changed, then look up the company row.
                        If row("CompanyNumber") <> thisCompanyNumber Then
                            ' The first company row with the same number becomes rowCompany for
                            ' this row and the following rows of that company.
                            For Each rowCompany In DataToPrint.Tables("Company").Rows
                                If rowCompany("CompanyNumber") = row("CompanyNumber") Then Exit For
                            Next
                            If rowCompany Is Nothing Then
                                Common.RemoteClass.ShowMessageBox("Unexpected error: Company record not found.", "")
                            End If
                            thisCompanyNumber = CStr(row("CompanyNumber"))
                            ' Counting the company's rows lets the form close at the company's
                            ' last row, so a form does not carry on into the next company.
                            rowsForThisCompany = CountRowsForThisCompany(thisCompanyNumber)
                            companySlipCount = 0
                        End If

                        ' Builds one row per related table, in RelatedTables order. Each is the
                        ' first row of the same company that also matches RelatedTableKey2, when
                        ' that key is set and present in both tables. With no match an unattached
                        ' blank row from NewRow is used, so PrintDataRow still finds a row at
                        ' every index.
                        If relatedRows IsNot Nothing Then relatedRows.Clear()
                        For Each rt As String In RelatedTables
                            Dim relatedRow As DataRow = Nothing
                            Dim matchedRow As DataRow = DataToPrint.Tables(rt).NewRow()
                            For Each relatedRow In DataToPrint.Tables(rt).Rows
                                If relatedRow("CompanyNumber") = row("CompanyNumber") Then
                                    If RelatedTableKey2 = "" Then matchedRow = relatedRow : Exit For
                                    If relatedRow.Table.Columns.Contains(RelatedTableKey2) And row.Table.Columns.Contains(RelatedTableKey2) Then
                                        If IfNull(relatedRow(RelatedTableKey2), "") = IfNull(row(RelatedTableKey2), "") Then matchedRow = relatedRow : Exit For
                                    Else
                                        matchedRow = relatedRow : Exit For
                                    End If
                                End If
                            Next
                            relatedRows.Add(matchedRow)
                        Next
                        ' Both counters rise once per row, not per position, so a mingled row
                        ' counts once toward the company total and the copy total.
                        RowsProcessed += 1
                        companySlipCount += 1

                        ' If this is the first slip on the page then open a new pdfDocOut and add the pages.
                        If SlipsPrintedOnThisPage = 0 Then
                            ' Copy 2 uses FormNameCopy2 and copies 1 and 3 use FormName.
                            ' pagesPerForm comes from the form opened here and is later added to
                            ' FormsPrinted. PrintHeader then draws the header fields once, from
                            ' the row that opens the form.
                            Dim formSlip As String = CStr(FormPath & IIf(copyNumber = 2, FormNameCopy2, FormName))
                            Dim pdfDocIn As New PDFDocument(formSlip)
                            pagesPerForm = pdfDocIn.Pages.Count
                            myPdfDocOut = New PDFDocument

                            ' The output starts in one of three ways: blank pages for preprinted
                            ' stock, blank pages with the form content redrawn at the printer
                            ' offset, or the form pages copied as they are.
                            If Preprinted And Not PreprintedTest Then
                                ' If preprinted then set the PdfDocOut size to the input form size
                                ' and add blank pages.
                                myPdfDocOut.PageHeight = pdfDocIn.Pages(0).Height
                                myPdfDocOut.PageWidth = pdfDocIn.Pages(0).Width
                                For Each pageIn As PDFPage In pdfDocIn.Pages
                                    myPdfDocOut.AddPage()
                                Next
                            Else
                                If PPAdjustX <> 0 Or PPAdjustY <> 0 Then
                                    ' If the page has been adjusted, then add blank pages of the input form size
                                    ' and draw the form content shifted by the offsets.
                                    myPdfDocOut.PageHeight = pdfDocIn.Pages(0).Height
                                    myPdfDocOut.PageWidth = pdfDocIn.Pages(0).Width
                                    For Each pageIn As PDFPage In pdfDocIn.Pages
                                        myPdfDocOut.AddPage()
                                    Next
                                    Dim pdfFileOrig As O2S.Components.PDF4NET.PDFFile.PDFFile = O2S.Components.PDF4NET.PDFFile.PDFFile.FromFile(formSlip)
                                    Dim pagesContent As O2S.Components.PDF4NET.PDFFile.PDFImportedContent() = pdfFileOrig.ExtractPagesContent()
                                    For i As Integer = 0 To pdfDocIn.Pages.Count - 1
                                        ' Offsets are in inches, so × 72 gives points; every page
                                        ' is shifted by the same amount, matching the offset
                                        ' PrintDataRow adds to each field.
                                        myPdfDocOut.Pages(i).Canvas.DrawImportedContent(pagesContent(i), PPAdjustX * 72, PPAdjustY * 72, myPdfDocOut.PageWidth, myPdfDocOut.PageHeight)
                                    Next
                                    pdfFileOrig.Close()
                                Else
                                    ' Add the original pages.
                                    For Each pageIn As PDFPage In pdfDocIn.Pages
                                        myPdfDocOut.AddPage(pageIn)
                                    Next pageIn
                                End If
                            End If

                            ' Print the header data.
                            PrintHeader(myPdfDocOut, row, rowCompany, relatedRows, copyNumber)
                        End If

                        ' Print the body data.
                        For k As Short = 1 To mingleSpecial
                            ' Each pass draws the same row at the next position, because
                            ' PrintDataRow places fields YOffset × (SlipsPrintedOnThisPage − 1)
                            ' inches further down. Example: a count of 2 on an empty form fills
                            ' positions 1 and 2 with the same slip.
                            SlipsPrintedOnThisPage += 1

                            PrintDataRow(myPdfDocOut, row, rowCompany, relatedRows, copyNumber, False)
                            SlipsPrinted += 1
                            ' Shows the 1-based number of the page being built; DoEvents lets the
                            ' label repaint during the long loop.
                            ctlProgressIndicator.Text = EF("Processing page ", "Page en traitement ") & (FormsPrinted + 1).ToString
                            Application.DoEvents()
                        Next k

                        ' And binds tighter than Or, so the form is saved when any of these holds:
                        ' it is full, a mingled row has used more than one position, this is the
                        ' company's last row, or this is the copy pass's last row. Example:
                        ' RowsPerForm 3, one slip per row and a company of 4 rows give forms
                        ' holding 3 slips and 1 slip.
                        If SlipsPrintedOnThisPage = RowsPerForm Or SlipsPrintedOnThisPage > 1 And mingleSpecial > 1 Or companySlipCount = rowsForThisCompany Or RowsProcessed = DataToPrint.Tables(0).Rows.Count Then
                            ' Print the constants on the remaining empty slips.
                            Dim slipsOnPage As Integer = SlipsPrintedOnThisPage
                            ' Positions after the last one used, up to RowsPerForm (2 when a
                            ' three-position form holds two copies), get only the constant
                            ' text, lines and shading. A part-filled form therefore still
                            ' shows its fixed content. Example: one slip on a three-position
                            ' form leaves positions 2 and 3 with constants only.
                            Dim blankSlipCount As Short = RowsPerForm
                            If RowsPerForm = 3 And mingleSpecial = 1 Then blankSlipCount = 3
                            If RowsPerForm = 3 And mingleSpecial = 2 Then blankSlipCount = 2

                            ' Runs from the first free position up to blankSlipCount; on a full
                            ' form it runs zero times.
                            For j As Short = CShort(SlipsPrintedOnThisPage + 1) To blankSlipCount
                                ' Each constant-only pass is drawn at position j, so its constants
                                ' land in that slip's place.
                                SlipsPrintedOnThisPage = j
                                PrintDataRow(myPdfDocOut, row, rowCompany, relatedRows, copyNumber, True)
                            Next

                            SlipsPrintedOnThisPage = CShort(slipsOnPage)
                            ' Example: the first file for OutputFilename C:\Temp\T4 is
                            ' C:\Temp\T4-1.pdf; numbering runs on across companies and copies.
                            filesToCombine(numberOfPdfsCreated) = OutputFilename & "-" & CStr(CDbl(numberOfPdfsCreated.ToString.Trim) + 1) & ".pdf"
                            myPdfDocOut.SaveToFile(filesToCombine(numberOfPdfsCreated))
                            ' The form is saved to the working file before any password is set, so
                            ' only the recipient file is encrypted. The recipient name uses the
                            ' same prefix, UniqueFieldValue and suffix that MakeUniqueFieldValues
                            ' stored in PdfFilename.
                            If RecipientPdfs And RecipientCopy = copyNumber Then
                                If RecipientPdfPasswordField <> "" Then
                                    Dim utf As New UTF8Encoding()
                                    Dim userPassword As Byte() = utf.GetBytes(IfNull(row(RecipientPdfPasswordField).ToString, ""))
                                    myPdfDocOut.SecurityManager = New O2S.Components.PDF4NET.Security.PDFSecurityManager
                                    myPdfDocOut.SecurityManager.UserPassword = userPassword
                                End If
                                myPdfDocOut.SaveToFile(PDFOutputDir & RecipientPdfPrefix & IfNull(row("UniqueFieldValue"), "") & RecipientPdfSuffix & ".pdf")
                            End If

                            numberOfPdfsCreated += 1
                            ' FormsPrinted counts pages, not forms: a two-page form adds 2.
                            FormsPrinted += pagesPerForm
                            ' 0 marks that no form is open, so the next row opens a new one.
                            SlipsPrintedOnThisPage = 0

                        End If
                    Next row
                End If
            Next copyNumber

            ' Save the last form if it has slips on it.
            If SlipsPrintedOnThisPage > 0 Then
                ' Saves a form still open when a loop ended early, such as on ReportAborted in the
                ' middle of a form.
                filesToCombine(numberOfPdfsCreated) = OutputFilename & "-" & CStr(CDbl(numberOfPdfsCreated.ToString.Trim) + 1) & ".pdf"
                myPdfDocOut.SaveToFile(filesToCombine(numberOfPdfsCreated))
                numberOfPdfsCreated += 1
                FormsPrinted += pagesPerForm
            End If

            If DirectPrinting Then
                ' Each file is sent as its own print job, in creation order; an abort stops after
                ' the current file.
                For Each myFile As String In filesToCombine
                    If ReportAborted Then Exit For

                    DirectPrint(myFile, PrinterName, CType(PaperSource, System.Drawing.Printing.PaperSource))

                    DocumentsSent += 1
                    ' Shows the running count of documents sent to the printer.
                    ctlProgressIndicator.Text = EF(2129, "Sending documents to printer...", "Envoi des documents à l'imprimante...") & DocumentsSent.ToString
                    Application.DoEvents()
                Next
            Else
                ' Combine all the files.
                If numberOfPdfsCreated >= 2 Then
                    ctlProgressIndicator.Text = EF(2130, "Adding pages to Pdf...", "Ajout de pages au document Pdf...")
                    Application.DoEvents()
                    ' Two or more files are merged in order into OutputFilename.pdf; a single file
                    ' is instead copied over that name, replacing any existing file.
                    O2S.Components.PDF4NET.PDFFile.PDFFile.MergeFiles(OutputFilename & ".pdf", filesToCombine)
                Else
                    ' If only 1 then copy it to the final output file name
                    If numberOfPdfsCreated = 1 Then
                        My.Computer.FileSystem.CopyFile(filesToCombine(0), OutputFilename & ".pdf", True)
                    Else
                        If numberOfPdfsCreated = 0 Then
                            Common.RemoteClass.ShowMessageBox("Unexpected error: No output file created", "")
                            Exit Sub
                        End If
                    End If
                End If
                PdfFilesCreated += 1
            End If

            ' Delete the individual files.
            For Each tempFile As String In filesToCombine
                ' The numbered files are deleted after printing or combining; Nothing entries are
                ' slots counted by CalcNumberOfFiles that no form filled.
                If tempFile IsNot Nothing Then My.Computer.FileSystem.DeleteFile(tempFile)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the form once with the first slip row, passing no company or related rows, and saves
    ''' it under OutputFilename exactly as given, with no extension added. Because rowCompany is
    ''' Nothing, PrintDataRow skips ConcatenateFields and CompressAddress.
    ''' </summary>
    Public Sub MakePdfSimple(Optional ByVal Copies As Integer = 1)

        Dim row As DataRow = Nothing
        Dim relatedRows As New ArrayList
        Dim rowD As DataRow = DataToPrint.Tables(0).Rows(0)
        Dim pdfDocIn As PDFDocument
        pdfDocIn = New PDFDocument(FormPath & FormName)
        Dim pdfDocOut As New PDFDocument

        For Each page As PDFPage In pdfDocIn.Pages
            pdfDocOut.AddPage(page)
        Next page

        PrintDataRow(pdfDocOut, rowD, row, relatedRows, 1, False)
        pdfDocOut.SaveToFile(OutputFilename)

    End Sub

    ''' <summary>
    ''' Gives each row a UniqueFieldValue that names its recipient PDF and stores that file name in
    ''' the row's PdfFilename column. The RecipientPdfFieldName value is trimmed and each invalid
    ''' file-name character becomes "_". A name seen for the first time is kept in upper case; an
    ''' empty or repeated name gets "-" and the slip's Guid appended. Example: two rows named Smith
    ''' give SMITH and Smith-&lt;guid&gt;.
    ''' </summary>
    Private Sub MakeUniqueFieldValues(ByVal dataRows As DataRowCollection)
        Dim usedNames As New ArrayList
        Dim invalidChars() As Char = Path.GetInvalidFileNameChars
        ' The taxslip connection stays open for all the row updates and is closed after the loop.
        DataAccessInterface.OpenTaxslipConnectionP()
        Dim pdfFileName As String
        Dim testPdfFileName As String
        For Each rowD As DataRow In dataRows
            Dim uniqueFieldValue As String = ""

            ' Make a unique field value
            testPdfFileName = IfNull(rowD(RecipientPdfFieldName), "").ToString.Trim
            For Each invalidChar As Char In invalidChars
                testPdfFileName = testPdfFileName.Replace(CStr(invalidChar), "_")
            Next

            ' Upper-casing for the check makes Smith and SMITH count as the same name.
            If testPdfFileName = "" Or usedNames.Contains(testPdfFileName.ToUpper) Then
                ' Empty or duplicate value: append the slip's Guid, creating one if needed.
                Try
                    ' A new Guid is written back to SlipGuid, so the slip finds the same one on
                    ' later runs. If reading or saving fails, a fresh Guid is used without being
                    ' stored.
                    uniqueFieldValue = CStr(IfNull(rowD("SlipGuid"), ""))
                    If uniqueFieldValue = "" Then
                        uniqueFieldValue = Guid.NewGuid.ToString
                        DataAccessInterface.DTMainP.ExecuteSQL("Update " & MainTable & " Set SlipGuid='" & uniqueFieldValue & "' Where " & MainTable & "_ID=" & rowD(MainTable & "_ID"), False)
                    End If
                Catch ex As Exception
                    uniqueFieldValue = Guid.NewGuid.ToString
                End Try
                rowD("UniqueFieldValue") = testPdfFileName & "-" & uniqueFieldValue
            Else
                rowD("UniqueFieldValue") = testPdfFileName.ToUpper
                usedNames.Add(testPdfFileName.ToUpper)
            End If

            ' Save the unique pdf file name
            pdfFileName = RecipientPdfPrefix & IfNull(rowD("UniqueFieldValue"), "") & RecipientPdfSuffix & ".pdf"
            ' Each row is updated by its MainTable_ID key; quotes in the file name are doubled for
            ' the SQL literal.
            DataAccessInterface.DTMainP.ExecuteSQL("Update " & MainTable & " Set PdfFilename='" & pdfFileName.Replace("'", "''") & "' Where " & MainTable & "_ID=" & rowD(MainTable & "_ID"), False)

        Next rowD
        DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

    ''' <summary>
    ''' Works on a T5 slip table only. It moves up to three non-zero amounts from Other, ForInc,
    ''' ForTax, Royalties, Accrued and Resource, in that order, into the OtherCode1–3 and
    ''' OtherAmt1–3 slots, then reloads DataToPrint. Other, ForInc and ForTax always find a slot;
    ''' the later three take one only while a slot is free. Returns the number of rows with more
    ''' than three such amounts.
    ''' </summary>
    Private Function PopulatePrintFields_T5() As Integer
        Dim errorCount As Integer = 0
        Dim row As DataRow
        Dim sql As String

        If DataToPrint.Tables(0).TableName <> "T5" Then Return 0

        ' Erase all the other codes so they will not accumulate from one print to the next.
        sql = "Update T5 Set OtherCode1='',OtherCode2='',OtherCode3='',OtherAmt1=0,OtherAmt2=0,OtherAmt3=0"
        ' The reset covers the whole T5 table, not only the rows being printed.
        DataAccessInterface.DTMain.ExecuteSQL(sql, False)
        DataAccessInterface.DTMain.CloseConnection()

        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
        ' en-US culture makes the amounts convert with a "." decimal point in the SQL text;
        ' SetCultureToUser restores the user's culture after the loop.
        SetCultureToEnglishUS()

        For Each row In DataToPrint.Tables(0).Rows
            sql = "Update T5 Set "

            Dim counterError As Integer = 0
            Dim counterOther As Integer = 0

            If IfNull(row("Other"), 0) <> 0 Then
                counterError += 1
                counterOther += 1
                sql &= "OtherCode" & counterOther.ToString & "='14', OtherAmt" & counterOther.ToString & "=" & row("Other").ToString & ","
            End If

            If IfNull(row("ForInc"), 0) <> 0 Then
                counterError += 1
                counterOther += 1
                sql &= "OtherCode" & counterOther.ToString & "='15', OtherAmt" & counterOther.ToString & "=" & row("ForInc").ToString & ","
            End If

            If IfNull(row("ForTax"), 0) <> 0 Then
                counterError += 1
                counterOther += 1
                sql &= "OtherCode" & counterOther.ToString & "='16', OtherAmt" & counterOther.ToString & "=" & row("ForTax").ToString & ","
            End If

            If IfNull(row("Royalties"), 0) <> 0 Then
                counterError += 1
                ' Example: Other 5, ForTax 7, Royalties 2 and Accrued 1 fill slot 1 with code 14,
                ' slot 2 with 16 and slot 3 with 17. Accrued finds no free slot, counterError
                ' reaches 4, and the row is counted as an error.
                If counterOther < 3 Then
                    counterOther += 1
                    sql &= "OtherCode" & counterOther.ToString & "='17', OtherAmt" & counterOther.ToString & "=" & row("Royalties").ToString & ","
                End If
            End If

            If IfNull(row("Accrued"), 0) <> 0 Then
                counterError += 1
                If counterOther < 3 Then
                    counterOther += 1
                    sql &= "OtherCode" & counterOther.ToString & "='19', OtherAmt" & counterOther.ToString & "=" & row("Accrued").ToString & ","
                End If
            End If

            If IfNull(row("Resource"), 0) <> 0 Then
                counterError += 1
                If counterOther < 3 Then
                    counterOther += 1
                    sql &= "OtherCode" & counterOther.ToString & "='20', OtherAmt" & counterOther.ToString & "=" & row("Resource").ToString & ","
                End If
            End If

            If counterError > 0 Then
                ' Removes the comma left after the last assignment before the Where clause is
                ' added. A row with no amounts is not updated and keeps the cleared values.
                If sql.EndsWith(",") Then sql = sql.Remove(sql.LastIndexOf(","), 1)
                sql &= " Where T5_ID=" & row("T5_ID")
                DataAccessInterface.DTMain.ExecuteSQL(sql, False)
                DataAccessInterface.DTMain.CloseConnection()
            End If
            ' More than three amounts means at least one could not be placed, so the row counts as
            ' an error.
            If counterError > 3 Then errorCount += 1
        Next
        SetCultureToUser()
        ' Reloads the data so the printed rows carry the new OtherCode and OtherAmt values.
        SetDataToPrint()
        Return errorCount
    End Function

    ''' <summary>
    ''' Replaces DataToPrint with the slip rows plus the company name, the matching Company rows,
    ''' and one table per RelatedTables name, with MainTable as table 0. Slips are ordered by
    ''' SortSequence, then company name, then SlipOrder; MakePdfs walks them company by company in
    ''' this order. The related tables use CompanyFilter with "Company." removed, since they are
    ''' queried without the join.
    ''' </summary>
    Public Function SetDataToPrint() As DataSet
        ' Create the DataSet to print.
        DataToPrint = New DataSet
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
        ' CompanyFilter and SlipFilter are SQL text placed as is; with their default "True" every
        ' row passes.
        Dim sql As String = "Select " & MainTable & ".*, Company.Name1 From " & MainTable & _
            " Inner Join Company On " & MainTable & ".CompanyNumber=Company.CompanyNumber" _
            & " Where " & CompanyFilter & " And " & SlipFilter & " Order By SortSequence, Company.Name1" _
            & IIf(SlipOrder > "", "," & MainTable & "." & SlipOrder, "")
        Dim sqlComp As String = "Select * From Company Where " & CompanyFilter & " Order By SortSequence, Name1"
        Dim tables() As String = {MainTable, "Company"}
        Dim mySql() As String = {sql, sqlComp}
        For Each rt As String In RelatedTables
            Array.Resize(tables, tables.Length + 1)
            Array.Resize(mySql, mySql.Length + 1)
            tables(tables.Length - 1) = rt
            mySql(mySql.Length - 1) = "Select * From " & rt & " Where " & CompanyFilter.Replace("Company.", "")
        Next
        DataAccessInterface.DTMain.CreateDataSet(DataToPrint, tables, mySql, ConnectionAction.None)
        Return DataToPrint
    End Function

    ''' <summary>
    ''' Loads a reduced column set of one company's slips into DataToPrint, without the Company
    ''' join; SlipOrder still orders the rows when it is set.
    ''' </summary>
    Public Function SetDataToPrintSimple(ByVal myCompanyNumber As String) As DataSet
        'special version no join, no sort
        Dim columns As String = ""
        Dim slipnumbers As String
        Dim sql As String
        ' "$" in the list stands for MainTable, which gives the key column MainTable_ID.
        Dim columnList As String = "$_ID, Name1ToPrint, SlipStatus, IsActive".Replace("$", MainTable)
        slipnumbers = ""
        columns = columnList & slipnumbers
        sql = "Select " & columns & " From " & MainTable _
            & " Where CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "' And " & SlipFilter _
            & IIf(SlipOrder > "", " Order By " & MainTable & "." & SlipOrder, "")
        DataToPrint = New DataSet
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
        DataAccessInterface.DTMain.CreateDataSet(DataToPrint, MainTable, sql, ConnectionAction.None)
        Return DataToPrint
    End Function

    ''' <summary>
    ''' Same query as SetDataToPrintSimple plus OkToEmailSlip, returned as a reader instead of
    ''' filling DataToPrint.
    ''' </summary>
    Public Function SetDataToPrintSimpleDR(ByVal myCompanyNumber As String) As IDataReader
        'special version no join, no sort
        Dim columns As String = ""
        Dim slipnumbers As String
        Dim sql As String
        Dim columnList As String = "$_ID, Name1ToPrint, SlipStatus, IsActive, OkToEmailSlip".Replace("$", MainTable)
        slipnumbers = ""
        columns = columnList & slipnumbers
        sql = "Select " & columns & " From " & MainTable _
            & " Where CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "' And " & SlipFilter _
            & IIf(SlipOrder > "", " Order By " & MainTable & "." & SlipOrder, "")
        SetDataToPrintSimpleDR = DataAccessInterface.DTMain.GetDR_(sql)
    End Function

    ''' <summary>
    ''' Runs the SetDataToPrint slip query and returns it as a reader; the Company and related
    ''' tables are not loaded.
    ''' </summary>
    Public Function CreateDataToPrintDR() As IDataReader
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
        Dim sql As String = "Select " & MainTable & ".*, Company.Name1 From " & MainTable & _
                " Inner Join Company On " & MainTable & ".CompanyNumber=Company.CompanyNumber" _
                & " Where " & CompanyFilter & " And " & SlipFilter & " Order By SortSequence, Company.Name1" _
                & IIf(SlipOrder > "", "," & MainTable & "." & SlipOrder, "")
        Return DataAccessInterface.DTMain.GetDR(sql)
    End Function

    ''' <summary>
    ''' Writes the certification date into the MainTable rows allowed by CompanyFilter. The column
    ''' is ReturnType &amp; "CertDate" when ReturnType appears in "T4~T5~R1~R3", otherwise CertDate.
    ''' Unless printThisDate is set, 1900-01-01 is written, which FormatTextToPrint prints as blank.
    ''' </summary>
    Public Sub UpdateSummaries(ByVal printThisDate As Boolean, ByVal datePrinted As Date)
        Dim dateField As String
        dateField = CStr(IIf("T4~T5~R1~R3".Contains(ReturnType), ReturnType & "CertDate", "CertDate"))
        ' The date is written as a #MM/dd/yyyy# literal, and the filter drops "Company." because
        ' this update has no Company join.
        DataAccessInterface.DTMain.ExecuteUpdate("Update " & MainTable & " Set " & dateField & "=#" & IIf(printThisDate, Format(datePrinted, "MM/dd/yyyy"), Format(#1/1/1900#, "MM/dd/yyyy")) & "#" & _
                        " Where " & CompanyFilter.Replace("Company.", ""), Nothing)
    End Sub

    Public Shared Sub CompressAddress(ByVal rowD As DataRow, ByVal tabFI As DataTable)
        Dim addressLines(6) As String
        Dim yPos(6) As Double
        Dim blankLines As Integer
        Dim lineNumber As Integer
        Dim targetLine As Integer
        Dim yRow As Double
        For Each rowFI As DataRow In tabFI.Rows
            If rowFI("TableName").ToString.ToUpper = rowD.Table.TableName.ToUpper Then
                lineNumber = CInt(IfNull(rowFI("AddressLineNumber"), 0))
                If lineNumber > 0 And lineNumber <= 6 Then
                    ' Line numbers outside 1 to 6 are ignored, and index 0 of both arrays is never
                    ' used.
                    addressLines(lineNumber) &= IfNull(rowD.Item(rowFI("FieldName")), "")
                    yPos(lineNumber) = CDbl(IfNull(rowFI("y"), 0))
                End If
            End If
        Next

        ' Move the lines that follow blank address lines up.
        For k As Integer = 1 To 6
            If addressLines(k) = "" Then
                blankLines += 1
            Else
                If blankLines > 0 Then
                    targetLine = k - blankLines
                    yRow = yPos(targetLine)
                    ' A target line with no y in the layout (0) leaves the line where it is.
                    If yRow > 0 Then
                        For Each rowFI As DataRow In tabFI.Rows
                            If rowFI("TableName").ToString.ToUpper = rowD.Table.TableName.ToUpper AndAlso IfNull(rowFI("AddressLineNumber"), 0) = k Then
                                rowFI("y") = yRow
                            End If
                        Next
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Joins fields for layout rows whose Format lists parts separated by "+", reading the part
    ''' after "|" when one is present. Parts naming a column add that column's value; other parts
    ''' are literal text. The result, with leading and trailing spaces and commas trimmed, goes into
    ''' the first column part. Example: "City+, +Prov" with Ottawa and ON gives "Ottawa, ON" in
    ''' City; with Prov empty it gives "Ottawa". The data row itself is changed.
    ''' </summary>
    Public Shared Sub ConcatenateFields(ByRef rowD As DataRow, ByVal tabFI As DataTable)
        For Each rowFI As DataRow In tabFI.Rows
            If rowFI("TableName").ToString.ToUpper = rowD.Table.TableName.ToUpper Then
                Dim columns() As String
                Dim format As String = IfNull(rowFI("Format"), "").ToString
                ' A format such as "LEFT,10|Addr1+ +Addr2" is joined here from the part after "|",
                ' and FormatTextToPrint applies the part before it.
                If format.Contains("|") Then
                    columns = format.Split(New Char() {"|"c})(1).Split(New Char() {"+"c})
                Else
                    columns = format.Split(New Char() {"+"c})
                End If
                If columns.Length >= 2 Then
                    Dim concatString As String = ""
                    Dim firstColumn As String = ""
                    For Each column As String In columns
                        If rowD.Table.Columns.Contains(column) Then
                            concatString &= rowD(column)
                            ' Blanking each source column makes its own layout row print empty, so
                            ' the value appears only in the joined text.
                            rowD(column) = ""
                            If firstColumn = "" Then firstColumn = column
                        Else
                            concatString &= column
                        End If
                    Next
                    While concatString.EndsWith(",") Or concatString.EndsWith(" ") Or concatString.StartsWith(",") Or concatString.StartsWith(" ")
                        concatString = concatString.Trim(New Char() {" "c, ","c})
                    End While
                    ' firstColumn is the first part that names a column, which need not be the
                    ' first part.
                    rowD(firstColumn) = concatString
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the text to draw for one value under the layout format. Through the ByRef arguments
    ''' it also returns the per-character spacing in points, whether to wrap inside a width × height
    ''' box in points, and whether to shrink to a width in inches, with the fitted font size. Exact
    ''' formats are tested before the prefix and Like patterns, so the order of branches matters. In
    ''' Like patterns, # matches one digit and * matches any text.
    ''' </summary>
    Public Function FormatTextToPrint(ByVal objData As Object, ByVal formatString As String, ByRef spacing As Single, ByRef wrap As Boolean, ByRef width As Single, ByRef height As Single, ByRef shrink As Boolean, ByRef fontSize As Single) As String

        spacing = 0 ' Set the defaults before the format is parsed
        wrap = False
        width = 0
        height = 0
        shrink = False
        Dim textToPrint As String = ""

        ' The empty date 1900-01-01 is printed as blank.
        If IsDate(objData) Then
            Dim dateValue As Date = CDate(objData)
            If dateValue.Year = #1/1/1900#.Year And dateValue.Day = #1/1/1900#.Day And dateValue.Month = #1/1/1900#.Month Then
                objData = ""
            End If
        End If

        If formatString = "$BLANK" Then
            textToPrint = FormatCur(objData, True)

        ElseIf formatString = "$BLANK_SP" Then
            ' Same as $BLANK with the decimal point replaced by a space.
            textToPrint = FormatCur(objData, True)
            textToPrint = textToPrint.Replace(".", " ")

        ElseIf formatString = "$BLANK_T4A_036" Then
            ' T4A: if OtherCode1 is "036" print the pension number, else print OtherAmt1.
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
            ' objData holds the T4A_ID here; MakeTestPatternData leaves *_ID columns unchanged, so
            ' this lookup also works for test patterns.
            Dim otherCode As String = CStr(DataAccessInterface.DLookup("OtherCode1", "T4A", "T4A_ID=" & objData.ToString, "MAIN"))
            If otherCode = "036" Then
                textToPrint = DataAccessInterface.DLookup("PensionNo", "T4A", "T4A_ID=" & objData.ToString, "MAIN") & Space(6)
            Else
                objData = DataAccessInterface.DLookup("OtherAmt1", "T4A", "T4A_ID=" & objData.ToString, "MAIN")
                textToPrint = FormatCur(objData, True)
                textToPrint = textToPrint.Replace(".", " ")
            End If

        ElseIf formatString = "$BLANK_T4_PPIPEARN" Then
            ' PPIPEarn is blank if it equals Income or is greater than the maximum earnings.
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
            Dim decIncome As Decimal = CDec(IfNull(DataAccessInterface.DLookup("IncomeUse", "T4", "T4_ID=" & objData.ToString, "MAIN"), 0))
            Dim decPPIPEarn As Decimal = CDec(IfNull(DataAccessInterface.DLookup("PPIPEarnUse", "T4", "T4_ID=" & objData.ToString, "MAIN"), 0))
            If decPPIPEarn = decIncome Or decPPIPEarn > Common.RatesConstants.PPIPEarnMax Then
                decPPIPEarn = 0
            End If
            textToPrint = FormatCur(decPPIPEarn, True).Replace(".", " ")

        ElseIf formatString = "#BLANK" Then
            ' Zero is printed as blank.
            If objData.ToString = "0" Then textToPrint = "" Else textToPrint = objData.ToString

        ElseIf formatString = "$" Then
            ' Currency including commas and always printing cents.
            textToPrint = FormatCur(objData, False)

        ElseIf formatString Like "$QC*,*#*" Then
            ' A format such as "$QC,0.15" gives full currency text plus per-box spacing in inches;
            ' 0.15 × 72 = 10.8 points. PrintDataRow then draws the digits box by box.
            textToPrint = FormatCur(objData, False)
            textToPrint = textToPrint.Replace(Chr(160), "")
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            ' en-US makes a number such as "0.15" parse with its dot whatever the user's decimal
            ' separator is, and the user culture is restored right after; each branch below that
            ' reads a number from the format does the same.
            SetCultureToEnglishUS()
            spacing = CSng(IIf(IsNumeric(splitString(1)), splitString(1) * 72, 0))
            SetCultureToUser()

        ElseIf formatString = "SERIAL" Then
            textToPrint = FormatSerial(objData)

        ElseIf formatString = "SIN" Then
            textToPrint = FormatSin(objData)

        ElseIf formatString = "FIDorRZNo" Then
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
            ' objData is the company number here; quotes in it are doubled for the SQL literal.
            Dim accountNumberRZ As String = CStr(DataAccessInterface.DLookup("AccountNORZ", "Company", "companynumber='" & objData.ToString.Replace("'", "''") & "'", "MAIN"))
            textToPrint = accountNumberRZ
            If PrintTestPattern Then textToPrint = "XXXXXXXXXXXXXXx"
            spacing = 14.4 ' 0.2 * 72

        ElseIf formatString.ToUpper.StartsWith("USER,") Then
            ' Format: USER,MagXmitterNoRL[,spacing in inches]
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            If splitString(1).ToUpper = "MAGXMITTERNORL" Then textToPrint = BTObjects.objUser._MagXmitterNoRL
            If splitString.Length = 3 Then
                SetCultureToEnglishUS()
                spacing = CSng(IIf(IsNumeric(splitString(2)), splitString(2) * 72, 0))
                SetCultureToUser()
            End If

        ElseIf formatString = "SINBNTRUST" Then
            textToPrint = FormatSinBNTrust(objData)

        ElseIf formatString Like "SIN_SPACED,*#*" Then
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            ' A non-numeric count defaults to 1 space.
            Dim numberOfSpaces As Short = CInt(IIf(IsNumeric(splitString(1)), splitString(1), 1))
            textToPrint = FormatSinSpaces(objData, numberOfSpaces)

        ElseIf formatString Like "SINR3_SPACED,*#*" Then
            ' Print the SIN depending on the R3 record type.
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Closed)
            Dim recordTypeR3 As String = CStr(DataAccessInterface.DLookup("RecTypeR3", "R3", "R3_ID= " & objData.ToString & "", "MAIN"))
            ' Record type 7 prints the SIN only for the first individual; otherwise it falls to
            ' Case Else and prints blank. Types 1, 2, 6 and 7 print the SIN, and test patterns
            ' print 999999999 instead.
            If recordTypeR3 = "7" Then
                If DataAccessInterface.DLookup("firstindividual", "R3", "R3_ID= " & objData.ToString & "", "MAIN") = False Then
                    recordTypeR3 = "Not.7"
                End If
            End If
            Select Case recordTypeR3
                Case "1", "2", "6", "7"
                    Dim sinNumber As String = CStr(DataAccessInterface.DLookup("Sin", "R3", "R3_ID= " & objData.ToString & "", "MAIN"))
                    If PrintTestPattern Then sinNumber = "999999999"
                    Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
                    Dim numberOfSpaces As Short = CInt(IIf(IsNumeric(splitString(1)), splitString(1), 1))
                    textToPrint = FormatSinSpaces(sinNumber, numberOfSpaces)
                Case Else
                    textToPrint = ""
            End Select

        ElseIf formatString = "BN" Then
            textToPrint = FormatBN(objData)
        ElseIf formatString Like """RC[-]##[-]444""" Then
            ' Matches a quoted RC-nn-444 constant, where [-] is a literal hyphen and ## is two
            ' digits. It prints only when Preprinted is off, and must come before the general
            ' quoted-constant branch.
            textToPrint = CStr(IIf(Preprinted, "", formatString.Replace("""", "")))
        ElseIf formatString.StartsWith("""") Then     ' Constant text printed on the form
            textToPrint = formatString.Replace("""", "")
        ElseIf formatString = "X" Then                ' For check boxes
            textToPrint = FormatBitToX(objData)
        ElseIf formatString = "!X" Then               ' For check boxes not selected
            textToPrint = FormatBitToNotX(objData)
        ElseIf formatString = "1or0" Then
            textToPrint = FormatBitTo1or0(objData)
        ElseIf formatString = "YESNO" Then
            ' Null or 0 prints "no"; any other value prints "yes".
            textToPrint = CStr(IIf(IfNull(objData, 0) = 0, "no", "yes"))
        ElseIf formatString = "COUNTRY" Then
            textToPrint = FormatCountry(objData)
        ElseIf formatString = "PHONE8" Then
            textToPrint = FormatPhone8(objData)
        ElseIf formatString Like "DIGITS*,*#*" Then
            objData = StrDigits(objData)
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            ' Keeps the first n characters after StrDigits; an optional third part sets the
            ' spacing.
            If IsNumeric(splitString(1)) Then textToPrint = Left(objData.ToString, CInt(splitString(1))) Else textToPrint = objData.ToString
            If splitString.Length = 3 Then
                SetCultureToEnglishUS()
                spacing = CSng(IIf(IsNumeric(splitString(2)), splitString(2) * 72, 0))
                SetCultureToUser()
            End If

        ElseIf formatString Like "LEFT*,*#*" Then
            Dim splitString As String()
            If formatString.Contains("|") Then
                ' Only the part before "|" is read here; the part after it belongs to
                ' ConcatenateFields.
                splitString = formatString.Split(New Char() {"|"c})(0).Split(New Char() {","c})
            Else
                splitString = formatString.Split(New Char() {","c})
            End If
            If IsNumeric(splitString(1)) Then textToPrint = Left(objData.ToString, CInt(splitString(1))) Else textToPrint = objData.ToString
            If splitString.Length = 3 Then
                SetCultureToEnglishUS()
                spacing = CSng(IIf(IsNumeric(splitString(2)), splitString(2) * 72, 0))
                SetCultureToUser()
            End If

        ElseIf formatString Like "RIGHT*,*#*" Then
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            If IsNumeric(splitString(1)) Then textToPrint = Right(objData.ToString, CInt(splitString(1))) Else textToPrint = objData.ToString
            If splitString.Length = 3 Then
                SetCultureToEnglishUS()
                spacing = CSng(IIf(IsNumeric(splitString(2)), splitString(2) * 72, 0))
                SetCultureToUser()
            End If

        ElseIf formatString Like "MID*,*#*" Then
            ' Format: MID,start,length[,spacing in inches]
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            If IsNumeric(splitString(1)) And IsNumeric(splitString(2)) Then
                ' start is 1-based. The substring is taken when the text reaches start plus
                ' length minus 1; otherwise the whole text prints. Example: MID,2,3 gives
                ' "BCD" from "ABCD" but "ABC" from "ABC".
                If objData.ToString.Length >= CInt(splitString(1)) + CInt(splitString(2)) - 1 Then textToPrint = objData.ToString.Substring(CInt(splitString(1) - 1), CInt(splitString(2))) Else textToPrint = objData.ToString
            Else
                textToPrint = objData.ToString
            End If
            If splitString.Length = 4 Then
                SetCultureToEnglishUS()
                spacing = CSng(IIf(IsNumeric(splitString(3)), splitString(3) * 72, 0))
                SetCultureToUser()
            End If

        ElseIf formatString Like "SPACED*,*#*" Then
            Dim splitString As String()
            If formatString.Contains("|") Then
                splitString = formatString.Split(New Char() {"|"c})(0).Split(New Char() {","c})
            Else
                splitString = formatString.Split(New Char() {","c})
            End If
            SetCultureToEnglishUS()
            ' SPACED,spacing[,mask]: the second part is the per-character spacing in inches.
            spacing = CSng(IIf(IsNumeric(splitString(1)), splitString(1) * 72, 0))
            SetCultureToUser()
            If splitString.Length = 3 Then
                ' Example: mask "!!!-!!!" with ABCDEF gives ABC-DEF. When the data runs out,
                ' Substring throws; the exception is ignored and that position is skipped.
                If splitString(2).Contains("!") Then
                    ' Each ! in the mask is replaced by the next character of the data.
                    Dim charIndex As Integer = 0
                    For Each maskChar As Char In splitString(2)
                        If maskChar = "!" Then
                            Try
                                textToPrint &= objData.ToString.Substring(charIndex, 1)
                            Catch ex As Exception
                            End Try
                            charIndex += 1
                        Else
                            textToPrint &= maskChar
                        End If
                    Next
                Else
                    If Not splitString(2) = "BLANKSOK" Then
                        ' Without "!" the mask is a VB Format pattern, and spaces are removed from
                        ' the result; BLANKSOK prints the data unchanged. A result equal to the
                        ' mask, ignoring case, prints nothing.
                        textToPrint = Format(objData, splitString(2)).Replace(" ", "")
                    Else
                        textToPrint = CStr(objData)
                    End If
                    If textToPrint.ToUpper = splitString(2).ToUpper Then textToPrint = ""
                End If
            Else
                ' With no mask, the data prints with all spaces removed.
                textToPrint = objData.ToString.Replace(" ", "")
            End If

        ElseIf formatString Like "WRAP*,*#*,*#*" Then
            ' Format: WRAP,width in inches,height in inches
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            ' WRAP needs exactly three parts; with any other count nothing prints.
            If splitString.Length = 3 Then
                textToPrint = objData.ToString
                wrap = True
                SetCultureToEnglishUS()
                width = CSng(IIf(IsNumeric(splitString(1)), splitString(1) * 72, 0))
                height = CSng(IIf(IsNumeric(splitString(2)), splitString(2) * 72, 0))
                SetCultureToUser()
            End If

        ElseIf formatString Like "SHRINK*,*#*,*#*" Then
            ' Scales the font size down until the text fits in the width.
            ' Format: SHRINK,width in inches,font size
            Dim splitString As String() = Split(formatString, ",", , CompareMethod.Binary)
            If splitString.Length = 3 Then
                textToPrint = objData.ToString
                shrink = True
                SetCultureToEnglishUS()
                ' The width stays in inches here, to match the MeasureString result divided by 72
                ' in the loop below.
                width = CSng(IIf(IsNumeric(splitString(1)), splitString(1), 0))
                Dim baseFontSize As Single = CSng(IIf(IsNumeric(splitString(2)), splitString(2), 10))
                SetCultureToUser()

                ' Shrink the font
                fontSize = baseFontSize
                Dim font As PDFFont
                ' The size drops in 0.5-point steps from the base until the text fits. Example: if
                ' the text measures 84 points at size 10 and its width scales with size, sizes 9.5
                ' and 9 measure 79.8 and 75.6 points, too wide for 1 inch (72). Size 8.5 measures
                ' 71.4 and fits. If nothing fits down to size 1, fontSize ends at 0.5 and
                ' PrintDataRow draws nothing.
                Do While fontSize >= 1
                    font = New PDFFont(FontFace.Courier, fontSize)
                    If (font.MeasureString(textToPrint) / 72) <= width Then Exit Do
                    fontSize -= 0.5F
                Loop
            End If

        ElseIf formatString Like "*LINE" Then
            ' Lines are drawn in PrintDataRow.
            textToPrint = ""

        ElseIf formatString Like "SHADE" Then
            ' Shading is drawn in PrintDataRow.
            textToPrint = ""

        Else
            ' ConcatenateFields has already put the joined text into the first column, and that
            ' value arrives here as objData.
            If formatString.Contains("+") Then ' Concatenated fields
                textToPrint = CStr(objData)

            ElseIf formatString Like "*FRENCH" Then
                ' FRENCH fields print only on forms whose name ends in FR.PDF, and NOTFRENCH
                ' fields only on the other forms.
                Dim isFrench As Boolean = FormName.ToUpper.EndsWith("FR.PDF")
                If isFrench And formatString = "NOTFRENCH" _
                Or Not isFrench And formatString = "FRENCH" Then
                    textToPrint = ""
                Else
                    textToPrint = CStr(objData)
                End If

            ElseIf formatString <> "" Then
                ' Any other non-empty format is a VB Format pattern; the 1900-01-01 empty date and
                ' empty values print nothing.
                If objData.ToString = #1/1/1900#.ToString Then
                    textToPrint = ""
                Else
                    If Not objData.ToString = "" Then textToPrint = Format(objData, formatString)
                End If
            Else
                textToPrint = objData.ToString
            End If
        End If
        Return textToPrint
    End Function

    ''' <summary>
    ''' Replaces a value with fixed test data of the column's type for test-pattern forms.
    ''' CompanyNumber and *_ID columns keep their real values, so company lookups and ID-based
    ''' formats still find their rows. Strings are cut from a ruler of X characters with a digit
    ''' every tenth place, with the cut sized from the original text length.
    ''' </summary>
    Public Shared Function MakeTestPatternData(ByVal col As DataColumn, ByVal objData As Object) As Object
        Dim length As Integer
        If col.ColumnName.ToString.ToUpper = "COMPANYNUMBER" Or col.ColumnName.ToString.ToUpper.EndsWith("_ID") Then
            Return objData
        End If

        objData = IfNull(objData, "")
        Select Case col.DataType.ToString
            Case "System.String"
                length = Math.Max(1, objData.ToString.Length)
                Return "XXXXXXXXX1XXXXXXXXX2XXXXXXXXX3XXXXXXXXX4XXXXXXXXX5XXXXXXXXX6XXXXXXXXX7XXXXXXXXX8XXXXXXXXX9XXXXXXXXX0XXXXXXXXX1".Substring(0, length - 1)
            Case "System.Decimal"
                Return 9999.99
            Case "System.Double"
                Return 99.99999999
            Case "System.Int32"
                Return 9999
            Case "System.Boolean"
                Return True
            Case "System.Int16"
                Return 999
            Case "System.DateTime"
                Return DateSerial(2008, 12, 31)
            Case Else
                Debug.Assert(False, "Data type not handled in MakeTestPatternData: " & col.DataType.ToString)
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Draws every Detail layout field of one slip at position SlipsPrintedOnThisPage. Values come
    ''' from the slip, company or related row, are formatted by FormatTextToPrint, pass the
    ''' suppression rules, and are drawn as text, spaced boxes, lines, shading or rotated text. With
    ''' constantsOnly, only quoted constants, lines and shading are drawn, for the unused positions.
    ''' A bad Page value shows a message, sets ReportAborted and stops.
    ''' </summary>
    Private Sub PrintDataRow(ByVal myPdfDocOut As PDFDocument, ByVal rowD As DataRow, ByVal rowCompany As DataRow, ByVal relatedRows As ArrayList, ByVal copyNumber As Short, Optional ByVal constantsOnly As Boolean = False)

        Dim pdfPen As New PDFPen(New PDFColor(Color.Black), 0)
        Dim pdfBrush As PDFBrush
        Dim pdfFont As PDFFont
        Dim pdfFontSafe As PDFFont
        pdfBrush = New PDFBrush(New PDFColor(Color.Black))
        pdfFontSafe = New PDFFont(FontFace.Courier, 10)
        ' CompressAddress moves y values inside ReportInfo; this copy is put back at the end so
        ' each slip starts from the stored layout.
        Dim reportInfoCopy As DataSet = ReportInfo.Copy
        Dim relatedRow As DataRow
        Dim alignment As String
        Dim align As TextAlign
        Dim dbFont As Single
        Dim format As String
        Dim textToPrint As String
        Dim pageNumber As Integer
        Dim tableName As String
        Dim col As DataColumn
        Dim orientation As String
        Dim isRotated As Boolean
        Dim newY As Single
        Dim newX As Single
        Dim spacing As Single
        Dim wrapStatus As Boolean
        Dim metaDataLength As Single
        Dim metaDataWidth As Single
        Dim shrinkStatus As Boolean
        Dim special As String
        Dim objData As Object
        Dim lineLength As Single
        Dim lineWidth As Single
        Dim linePen As PDFPen
        Dim isHLine As Boolean
        Dim isVLine As Boolean
        Dim isShade As Boolean
        Dim suppress As Boolean
        Dim shadeX, shadeY, shadeH, shadeL As Double
        Dim myPdfCanvas As PDFCanvas

        ' Joining happens only when a company row is given, and MakePdfSimple passes none. Each
        ' related row is taken by position, matching RelatedTables.
        If rowCompany IsNot Nothing Then
            ConcatenateFields(rowD, ReportInfo.Tables("Detail"))
            ConcatenateFields(rowCompany, ReportInfo.Tables("Detail"))
            For i As Integer = 0 To RelatedTables.Count - 1
                Dim concatRow As DataRow = CType(relatedRows(i), DataRow)
                ConcatenateFields(concatRow, ReportInfo.Tables("Detail"))
            Next
        End If
        If rowCompany IsNot Nothing Then
            ' Forms named with SLIP compress both the slip's and the company's addresses; other
            ' forms compress only the company's.
            If FormName.Contains("SLIP") Then
                CompressAddress(rowD, ReportInfo.Tables("Detail"))
                CompressAddress(rowCompany, ReportInfo.Tables("Detail"))
            Else
                CompressAddress(rowCompany, ReportInfo.Tables("Detail"))
            End If
        End If

        If PrintEnvelope10 Then
            ' Draw the outline of the #10 envelope window on the first page.
            Dim boxPenEnv10 As New PDFPen(New PDFColor(Color.Tomato), 3)
            Dim boxX As Single = 45
            ' Example: YOffset 3.5 at position 2 gives (3.5 − 0.75 + 3.5) × 72 = 450 points; the
            ' box is 324 × 81 points (4.5 × 1.125 inches).
            Dim boxY As Single = CSng((YOffset - 0.75 + (YOffset * (SlipsPrintedOnThisPage - 1))) * 72)
            Dim boxL As Single = 324
            Dim boxH As Single = 81
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnv10, boxX, boxY, boxX + boxL, boxY)
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnv10, boxX, boxY, boxX, boxY - boxH)
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnv10, boxX, boxY - boxH, boxX + boxL, boxY - boxH)
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnv10, boxX + boxL, boxY, boxX + boxL, boxY - boxH)
        End If

        If PrintEnvelopeT4 Then
            ' Draw the outline of the T4 envelope window on the first page.
            Dim boxPenEnvT4 As New PDFPen(New PDFColor(Color.Tomato), 3)
            Dim boxX As Single = 45
            Dim boxY As Single = CSng((YOffset - 1.25 + (YOffset * (SlipsPrintedOnThisPage - 1))) * 72)
            Dim boxL As Single = 298.8 ' 4.15"
            Dim boxH As Single = 136.8 ' 1.9"
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnvT4, boxX, boxY, boxX + boxL, boxY)
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnvT4, boxX, boxY, boxX, boxY - boxH)
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnvT4, boxX, boxY - boxH, boxX + boxL, boxY - boxH)
            myPdfDocOut.Pages(0).Canvas.DrawLine(boxPenEnvT4, boxX + boxL, boxY, boxX + boxL, boxY - boxH)
        End If

        For Each rowD1 As DataRow In ReportInfo.Tables("Detail").Rows
            ' Unused positions keep only the rows whose Format is a quoted constant, HLINE or
            ' VLINE, or whose Special contains SHADE.
            If constantsOnly AndAlso Not (IfNull(rowD1("Format"), "").ToString.Trim.StartsWith("""") _
                                          Or IfNull(rowD1("Format"), "").ToString.Trim = "HLINE" _
                                          Or IfNull(rowD1("Format"), "").ToString.Trim = "VLINE" _
                                          Or IfNull(rowD1("Special"), "").ToString.ToUpper.Contains("SHADE")) Then
                Continue For
            End If
            ' Layout pages are 1-based, and a missing Page means page 1.
            pageNumber = CInt(IfNull(rowD1("Page"), 1) - 1)
            ' A page past the form's end is skipped quietly for IF_FRENCH rows on French forms and
            ' IF_ENGLISH rows on other forms, the same rows that would be suppressed anyway. Any
            ' other page out of range aborts the report.
            If pageNumber > myPdfDocOut.Pages.Count - 1 Then
                If IfNull(rowD1("SuppressOnSlips"), "").ToString = "IF_FRENCH" And FormName.ToUpper.EndsWith("FR.PDF") Then Continue For
                If IfNull(rowD1("SuppressOnSlips"), "").ToString = "IF_ENGLISH" And Not FormName.ToUpper.EndsWith("FR.PDF") Then Continue For
            End If
            If pageNumber > myPdfDocOut.Pages.Count - 1 Or pageNumber < 0 Then
                Common.RemoteClass.ShowMessageBox("There is a problem with the Page value in MetaDataR.mdb for the FieldName [" & rowD1("FieldName") & "].", "")
                ReportAborted = True
                Exit Sub
            End If
            myPdfCanvas = myPdfDocOut.Pages.Item(pageNumber).Canvas

            ' Initialize variables
            newX = 0
            newY = 0
            spacing = 0
            wrapStatus = False
            shrinkStatus = False
            metaDataWidth = 0
            metaDataLength = 0
            lineLength = 0
            lineWidth = 0

            ' Set the position
            newX = CSng(IfNull(XorXFr(rowD1), 0) * 72)
            ' Example: y 1.5 inches at position 3 with YOffset 3.5 gives (1.5 + 7) × 72 = 612
            ' points, before the printer offset is added.
            newY = CSng((IfNull(YorYFr(rowD1), 0) + YOffset * (SlipsPrintedOnThisPage - 1)) * 72)
            newX += PPAdjustX * 72
            newY += PPAdjustY * 72
            format = CStr(IfNull(rowD1("Format"), ""))
            ' A single-space format is treated as no format.
            If format = " " Then format = ""
            special = CStr(IfNull(rowD1("Special"), ""))

            ' Lines and shading
            isVLine = format.ToUpper = "VLINE"
            isHLine = format.ToUpper = "HLINE"
            isShade = special.ToUpper.Contains("SHADE")
            lineLength = CSng(IfNull(rowD1("Length"), 0) * 72)
            lineWidth = CSng(IfNull(rowD1("Width"), 1))
            linePen = New PDFPen(New PDFColor(Color.Black), lineWidth)

            ' Set alignment
            alignment = CStr(IfNull(rowD1("Alignment"), "Left"))
            ' Every alignment is bottom-anchored; any value other than Center or Right means left.
            align = CInt(IIf(alignment = "Center", TextAlign.BottomCenter, IIf(alignment = "Right", TextAlign.BottomRight, TextAlign.BottomLeft)))

            ' Set orientation
            orientation = CStr(IfNull(rowD1("Orientation"), ""))
            ' Compared as numbers; an empty Orientation is not rotated.
            isRotated = IsNumeric(orientation) AndAlso CDbl(orientation) >= 0 AndAlso CDbl(orientation) <= 360

            ' Set font size
            dbFont = CSng(IfNull(rowD1("Fontsize"), 0))
            ' A size outside 0 to 96 points falls back to Courier 10.
            If dbFont > 0 And dbFont <= 96 Then
                pdfFont = New PDFFont(FontFace.Courier, dbFont)
            Else
                pdfFont = pdfFontSafe
            End If

            ' Get the data from the table column
            objData = Nothing
            textToPrint = ""
            tableName = rowD1("TableName").ToString.ToUpper
            col = New DataColumn
            ' A row with no FieldName draws only constants, lines or shading; objData stays
            ' Nothing and col is an empty column.
            If IfNull(rowD1("FieldName"), "") > "" Then
                If tableName = "COMPANY" Then
                    ' Company fields are read from rowCompany, so a Detail row for COMPANY needs a
                    ' company row to be passed in.
                    col = rowCompany.Table.Columns.Item(rowD1("FieldName"))
                    objData = IfNull(rowCompany.Item(rowD1("FieldName")), "")
                Else
                    ' tableName is upper-cased, so RelatedTables names must be stored in upper
                    ' case to match; any other table is read from the slip row.
                    If RelatedTables.Contains(tableName) Then
                        relatedRow = CType(relatedRows(RelatedTables.IndexOf(tableName)), DataRow)
                        col = relatedRow.Table.Columns.Item(rowD1("FieldName"))
                        objData = IfNull(relatedRow.Item(rowD1("FieldName")), "")
                    Else
                        ' If not a related table then the field is in the detail row
                        col = rowD.Table.Columns.Item(rowD1("FieldName"))
                        objData = IfNull(rowD.Item(rowD1("FieldName")), "")
                    End If
                End If
            End If
            If PrintTestPattern Then
                objData = MakeTestPatternData(col, objData)
            End If

            ' dbFont is passed ByRef, so a SHRINK format returns the fitted size in it.
            textToPrint = FormatTextToPrint(objData, format, spacing, wrapStatus, metaDataWidth, metaDataLength, shrinkStatus, dbFont)

            ' Suppress fields depending on the slip status.
            suppress = False
            ' Status rules apply only to layout rows of reports whose name contains SLIP, and the
            ' status column comes from GetSlipStatusField. Status C suppresses rows tagged NOT
            ' ORIGINAL, NOT AMENDED or IS CANCELLED. Status A suppresses rows tagged NOT ORIGINAL,
            ' IS AMENDED or NOT CANCELLED. Any other status suppresses rows tagged IS ORIGINAL,
            ' NOT AMENDED or NOT CANCELLED.
            If IfNull(rowD1("Report").ToString, "").ToUpper.Contains("SLIP") Then
                Select Case IfNull(rowD(GetSlipStatusField(ReturnType)).ToString, "")
                    Case "C"
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("NOT ORIGINAL") Then suppress = True
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("NOT AMENDED") Then suppress = True
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("IS CANCELLED") Then suppress = True
                    Case "A"
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("NOT ORIGINAL") Then suppress = True
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("IS AMENDED") Then suppress = True
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("NOT CANCELLED") Then suppress = True
                    Case Else
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("IS ORIGINAL") Then suppress = True
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("NOT AMENDED") Then suppress = True
                        If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("NOT CANCELLED") Then suppress = True
                End Select
            End If
            If Not suppress Then
                ' LEN>9 hides text of 9 characters or fewer, and LEN<15 hides text of 15
                ' characters or more.
                If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("LEN>9") And textToPrint.Length <= 9 Then suppress = True
                If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains("LEN<15") And textToPrint.Length >= 15 Then suppress = True
            End If
            ' SuppressOnCopies lists the copy numbers on which the text is blanked; lines and
            ' shading still draw.
            If CStr(IfNull(rowD1("SuppressOnCopies"), "")).Contains(copyNumber.ToString) Then textToPrint = ""
            ' SuppressOnSlips can list positions to blank, matched as digits in the string. The
            ' check is skipped when LEN rules are present, since the digits in 9 and 15 would
            ' otherwise read as positions.
            If Not CStr(IfNull(rowD1("SuppressOnSlips"), "")).ToUpper.Contains("LEN") Then
                If CStr(IfNull(rowD1("SuppressOnSlips"), "")).Contains(SlipsPrintedOnThisPage.ToString) Then textToPrint = ""
            End If
            ' IF_ENGLISH hides the field on forms not named ...FR.PDF, and IF_FRENCH hides it on
            ' forms that are.
            If CStr(IfNull(rowD1("SuppressOnSlips"), "")) = "IF_ENGLISH" Then
                If Not FormName.ToUpper.EndsWith("FR.PDF") Then suppress = True
            End If
            If CStr(IfNull(rowD1("SuppressOnSlips"), "")) = "IF_FRENCH" Then
                If FormName.ToUpper.EndsWith("FR.PDF") Then suppress = True
            End If

            ' Align amounts on the decimal point.
            If format.EndsWith("0.00") Or format.StartsWith("$") And Not format.Contains("NOCENTS") Then
                newX += 0.5 * pdfFont.MeasureString(".")
                newX += pdfFont.MeasureString(Right(textToPrint, 2))
                If objData.ToString.StartsWith("-") Then newX += pdfFont.MeasureString("))")
            End If

            ' Draw the field
            If Not suppress Then
                ' In a field-name test pattern the field's name replaces its value in 6-point
                ' text. Check boxes use 4-point right-aligned text moved 0.05 inch left and 0.1
                ' inch in y.
                If PrintTestPattern And PrintFieldNames Then
                    textToPrint = CStr(IfNull(rowD1("FieldName"), ""))
                    spacing = 0
                    pdfFont = New PDFFont(FontFace.Courier, 6)
                    If format = "X" Then
                        ' Correct for center being under the left corner of the checkbox.
                        newX -= 3.6
                        newY -= 7.2
                        align = TextAlign.BottomRight
                        pdfFont = New PDFFont(FontFace.Courier, 4)
                    End If
                End If

                If wrapStatus Then
                    Dim wrapText As Boolean = True
                    myPdfCanvas.DrawTextBox(textToPrint, pdfFont, Nothing, pdfBrush, newX, newY, metaDataWidth, metaDataLength, 0, TextAlign.BottomLeft, wrapText)
                ElseIf shrinkStatus Then
                    ' Drawn only when the fitted size is above 1, so text that fits at no size is
                    ' left out.
                    If dbFont > 1 And dbFont <= 96 Then
                        pdfFont = New PDFFont(FontFace.Courier, dbFont)
                        myPdfCanvas.DrawText(textToPrint, pdfFont, Nothing, pdfBrush, newX, newY, 0, align)
                    End If
                ElseIf format.ToUpper.StartsWith("$QC_NOCENTS") Then
                    ' $QC_NOCENTS turns brackets into a leading minus, removes separators, drops
                    ' the last two digits (the cents), and prints nothing for a lone 0. Characters
                    ' are then placed right to left, the last at newX − spacing + 5. Example:
                    ' "1,234.56" becomes 1234 in four boxes ending there. The decimal-point shift
                    ' above is not applied here.
                    Dim negative As Boolean = textToPrint.Contains("(") And textToPrint.Contains(")")
                    textToPrint = textToPrint.Replace("(", "").Replace(")", "")
                    textToPrint = textToPrint.Replace(".", "")
                    textToPrint = textToPrint.Replace(",", "")
                    textToPrint = textToPrint.Replace(" ", "")
                    If negative Then textToPrint = "-" & textToPrint
                    If textToPrint.Length >= 2 Then textToPrint = textToPrint.Substring(0, textToPrint.Length - 2)
                    If textToPrint = "0" Then textToPrint = ""
                    Dim charOffset As Single = 5
                    For i As Short = 0 To CShort(textToPrint.Length - 1)
                        Dim charX As Single = newX - spacing * (textToPrint.Length - i) + charOffset
                        myPdfCanvas.DrawText(textToPrint.Substring(i, 1), pdfFont, Nothing, pdfBrush, charX, newY, 0, align)
                    Next i
                ElseIf format.ToUpper.StartsWith("$QC2") Then
                    ' $QC2 works like $QC below, but starts 5 points further left and opens a
                    ' 10-point gap before the cents instead of 5.
                    Dim horizontalOffset As Single = 0
                    Dim locationOfDollarSign As Short = 9
                    newX -= 5
                    textToPrint = textToPrint.ToString.Replace(".", "")
                    textToPrint = textToPrint.ToString.Replace(",", "")
                    textToPrint = textToPrint.ToString.Replace(" ", "")
                    textToPrint = Right("              " & textToPrint, 11)
                    If textToPrint.Contains("(") Then
                        horizontalOffset = 5
                        locationOfDollarSign = 8
                    End If
                    For i As Short = 0 To CShort(textToPrint.Length - 1)
                        If i = locationOfDollarSign Then horizontalOffset += 10
                        myPdfCanvas.DrawText(textToPrint.Substring(i, 1), pdfFont, Nothing, pdfBrush, horizontalOffset + newX + spacing * i, newY, 0, align)
                    Next i
                ElseIf format.ToUpper.StartsWith("$QC") Then
                    ' Digits are right-justified in 11 boxes, spaced by spacing, with 5 extra
                    ' points before box 9 to set the two cents boxes apart. Example: "1,234.56"
                    ' becomes "123456" in boxes 5 to 10, with 56 after the gap. A bracketed amount
                    ' moves everything 5 points right and opens the gap one box earlier, since ")"
                    ' takes the last box; the ")" is then pulled back 3 points.
                    Dim horizontalOffset As Single = 0
                    Dim locationOfDollarSign As Short = 9
                    textToPrint = textToPrint.ToString.Replace(".", "")
                    textToPrint = textToPrint.ToString.Replace(",", "")
                    textToPrint = textToPrint.ToString.Replace(" ", "")
                    textToPrint = Right("              " & textToPrint, 11)
                    If textToPrint.Contains("(") Then
                        horizontalOffset = 5
                        locationOfDollarSign = 8
                    End If
                    For i As Short = 0 To CShort(textToPrint.Length - 1)
                        If i = locationOfDollarSign Then horizontalOffset += 5
                        If textToPrint.Substring(i, 1) = ")" Then horizontalOffset -= 3
                        myPdfCanvas.DrawText(textToPrint.Substring(i, 1), pdfFont, Nothing, pdfBrush, horizontalOffset + newX + spacing * i, newY, 0, align)
                    Next i
                ElseIf spacing > 0 Then
                    ' Spaced text: character i is drawn at newX + spacing × i, one character per
                    ' box.
                    For i As Short = 0 To CShort(textToPrint.Length - 1)
                        myPdfCanvas.DrawText(textToPrint.Substring(i, 1), pdfFont, Nothing, pdfBrush, newX + spacing * i, newY, 0, align)
                    Next i
                ElseIf isHLine Then
                    If Not suppress Then
                        myPdfCanvas.DrawLine(linePen, newX, newY, newX + lineLength, newY)
                    End If
                ElseIf isVLine Then
                    If Not suppress Then
                        ' A vertical line runs from newY to newY minus the length.
                        myPdfCanvas.DrawLine(linePen, newX, newY, newX, newY - lineLength)
                    End If
                ElseIf isShade Then
                    ' Shade areas on the pdf.
                    If Not suppress Then
                        SetCultureToEnglishUS()
                        ' Special holds four "~"-separated values after its first part, in
                        ' inches, read with en-US culture. The rectangle's x is the second
                        ' value plus one YOffset per earlier position, minus the fourth. Its y
                        ' is the first value, its width the third and its height the fourth.
                        ' The printer offsets are then added to x and y.
                        Dim shadeInfo As String() = special.Split(New Char() {"~"c})
                        shadeY = CDbl(shadeInfo(1)) * 72 + PPAdjustY * 72
                        Dim ysum As Double = YOffset * (SlipsPrintedOnThisPage - 1)
                        shadeX = (CDbl(shadeInfo(2)) + ysum) * 72 + PPAdjustX * 72
                        shadeL = CDbl(shadeInfo(3)) * 72
                        shadeH = CDbl(shadeInfo(4)) * 72
                        SetCultureToUser()
                        Dim r As Byte = 232
                        Dim g As Byte = 232
                        Dim b As Byte = 232

                        Dim brushColor As New PDFColor(r, g, b)
                        Dim brush As New PDFBrush(brushColor)

                        myPdfCanvas.DrawRectangle(brush, CSng(shadeX - shadeH), CSng(shadeY), CSng(shadeL), CSng(shadeH))
                        ' A filled position also draws the field's text, on a layer added after
                        ' the fill; an unused position gets the fill only.
                        If Not constantsOnly Then
                            Dim textLayer As PDFLayer = myPdfCanvas.Layers.Add("TextLayer")
                            textLayer.Canvas.DrawText(textToPrint, pdfFont, Nothing, pdfBrush, newX, newY, 0, align)
                        End If
                    End If
                ElseIf isRotated Then
                    Dim rotatedFont As New PDFFont(FontFace.Courier, dbFont)
                    Dim redPen As New PDFPen(New PDFColor(Color.Red), 1)
                    Dim transparentBrush As New PDFBrush(New PDFColor(Color.Transparent))
                    ' Above 24 points, rotated text is drawn bold as a red outline with a
                    ' transparent fill at transparency 40, which is then reset. Smaller rotated
                    ' text is drawn normally at the given angle.
                    If dbFont > 24 Then
                        ' Large text is drawn as a transparent outline.
                        rotatedFont.Bold = True
                        myPdfCanvas.SetTransparency(40)
                        myPdfCanvas.DrawText(textToPrint, rotatedFont, redPen, transparentBrush, newX, newY, CIntX(orientation), align)
                        myPdfCanvas.SetTransparency(0)
                    Else
                        myPdfCanvas.DrawText(textToPrint, pdfFont, Nothing, pdfBrush, newX, newY, CIntX(orientation), align)
                    End If
                Else
                    myPdfCanvas.DrawText(textToPrint, pdfFont, Nothing, pdfBrush, newX, newY, 0, align)
                End If
            End If

            myPdfCanvas = Nothing
        Next rowD1
        If IsDemo Then
            ' The watermark sits halfway down the current position: YOffset 3.5 at position 2
            ' gives 252 + 126 = 378 points. With YOffset 0 it falls back to the middle of the
            ' page.
            Dim watermarkY As Integer = CInt(YOffset * 72 * (SlipsPrintedOnThisPage - 1) + YOffset * 72 / 2)
            If watermarkY = 0 Then
                watermarkY = CInt(myPdfDocOut.PageHeight / 2)
            End If
            ' Draw a centered watermark
            pdfFont = New PDFFont(FontFace.Courier, 30)
            pdfPen = New PDFPen(New PDFColor(Color.Black), 0)
            pdfBrush = New PDFBrush(New PDFColor(Color.Gray))
            myPdfDocOut.Pages(0).Canvas.DrawText(EF(446, "VOID - AvanTax eForms Demo ", "Version de démonstration ") & My.Application.Info.Version.ToString, pdfFont, pdfPen, pdfBrush, myPdfDocOut.Pages(0).Width / 2, watermarkY, 0, TextAlign.MiddleCenter)
        End If
        ReportInfo = reportInfoCopy.Copy
    End Sub

    ''' <summary>
    ''' Draws the Header layout fields once per output form, from the row that opened it. Positions
    ''' are not shifted by YOffset, and there are no status, position, wrap or shrink rules; only
    ''' SuppressOnCopies and per-character spacing apply.
    ''' </summary>
    Private Sub PrintHeader(ByVal pdfDocOut As PDFDocument, _
        ByVal rowD As DataRow, _
        ByVal rowCompany As DataRow, _
        ByVal relatedRows As ArrayList, _
        ByVal copyNumber As Short)

        Dim pdfPen As New PDFPen(New PDFColor(Color.Black), 0)
        Dim pdfBrush As PDFBrush
        Dim pdfFont As PDFFont
        Dim pdfFontSafe As PDFFont
        pdfBrush = New PDFBrush(New PDFColor(Color.Black))
        pdfFontSafe = New PDFFont(FontFace.Courier, 10)

        Dim pageNumber As Integer
        Dim alignment As String
        Dim align As TextAlign
        Dim dbFont As Single
        Dim format As String
        Dim objData As Object
        Dim spacing As Single
        Dim tableName As String
        Dim textToPrint As String
        Dim newX As Single
        Dim newY As Single
        Dim relatedRow As DataRow
        Dim myPdfCanvas As PDFCanvas
        For Each rowFI As DataRow In ReportInfo.Tables("Header").Rows

            pageNumber = CInt(IfNull(rowFI("Page"), 1) - 1)
            ' Same Page check as in PrintDataRow: pages are 1-based, and a value out of range
            ' aborts the report.
            If pageNumber > pdfDocOut.Pages.Count - 1 Or pageNumber < 0 Then
                Common.RemoteClass.ShowMessageBox("There is a problem with the Page value in MetaDataR.mdb for the FieldName [" & rowFI("FieldName") & "].", "Error in MetaDataR")
                ReportAborted = True
                Exit Sub
            End If
            myPdfCanvas = pdfDocOut.Pages.Item(pageNumber).Canvas

            spacing = 0
            ' Header positions get the printer offsets but no slip-position shift.
            newX = CSng(IfNull(XorXFr(rowFI), 0) * 72)
            newY = CSng(IfNull(YorYFr(rowFI), 0) * 72)
            newX += PPAdjustX * 72
            newY += PPAdjustY * 72
            format = CStr(IfNull(rowFI("Format"), ""))

            alignment = CStr(IfNull(rowFI("Alignment"), "Left"))
            align = CInt(IIf(alignment = "Center", TextAlign.BottomCenter, IIf(alignment = "Right", TextAlign.BottomRight, TextAlign.BottomLeft)))

            dbFont = CSng(IfNull(rowFI("Fontsize"), 0))
            If dbFont > 0 And dbFont <= 96 Then
                pdfFont = New PDFFont(FontFace.Courier, dbFont)
            Else
                pdfFont = pdfFontSafe
            End If

            textToPrint = ""
            tableName = rowFI("TableName").ToString.ToUpper
            If tableName = "COMPANY" Then
                objData = IfNull(rowCompany.Item(rowFI("FieldName")), "")
            Else
                If RelatedTables.Contains(tableName) Then
                    relatedRow = CType(relatedRows(RelatedTables.IndexOf(tableName)), DataRow)
                    objData = IfNull(relatedRow.Item(rowFI("FieldName")), "")
                Else
                    objData = IfNull(rowD.Item(rowFI("FieldName")), "")
                End If
            End If
            ' Literals fill the ByRef wrap, size and shrink arguments, so whatever
            ' FormatTextToPrint returns in them is dropped; only spacing is used.
            textToPrint = Me.FormatTextToPrint(objData, format, spacing, False, 0, 0, False, 10)

            If IfNull(rowFI("SuppressOnCopies"), "").ToString.Contains(copyNumber.ToString) Then textToPrint = ""

            ' Align amounts on the decimal point.
            If format.EndsWith("0.00") Or format.StartsWith("$") Then
                newX += 0.5 * pdfFont.MeasureString(".")
                newX += pdfFont.MeasureString(Right(textToPrint, 2))
                If objData.ToString.StartsWith("-") Then newX += pdfFont.MeasureString("))")
            End If

            ' Spaced header text: character i is drawn at newX + spacing × i.
            If spacing > 0 Then
                For iChar As Short = 0 To CShort(textToPrint.Length - 1)
                    myPdfCanvas.DrawText(textToPrint.Substring(iChar, 1), pdfFont, Nothing, pdfBrush, newX + spacing * iChar, newY, 0, align)
                Next iChar
            Else
                myPdfCanvas.DrawText(textToPrint, pdfFont, Nothing, pdfBrush, newX, newY, 0, align)
            End If
            myPdfCanvas = Nothing
        Next rowFI

    End Sub

    ''' <summary>
    ''' On forms named ...FR.PDF, the French x is used when it is non-zero; 0 or empty falls back to
    ''' x. Other forms always use x.
    ''' </summary>
    Private Function XorXFr(ByVal row As DataRow) As Single
        If FormName.ToUpper.EndsWith("FR.PDF") Then
            If IfNull(row("XFr"), 0) <> 0 Then
                Return CSng(IfNull(row("xFr"), 0))
            Else
                Return CSng(IfNull(row("x"), 0))
            End If
        Else
            Return CSng(IfNull(row("x"), 0))
        End If
    End Function

    ''' <summary>
    ''' Same rule as XorXFr, applied to the y position.
    ''' </summary>
    Private Function YorYFr(ByVal row As DataRow) As Single
        If FormName.ToUpper.EndsWith("FR.PDF") Then
            If IfNull(row("YFr"), 0) <> 0 Then
                Return CSng(IfNull(row("yFr"), 0))
            Else
                Return CSng(IfNull(row("y"), 0))
            End If
        Else
            Return CSng(IfNull(row("y"), 0))
        End If
    End Function

End Class
