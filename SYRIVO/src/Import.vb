Imports VB = Microsoft.VisualBasic
Imports Common
Imports Common.CommonSpace
Imports Common.Globals
Imports DT
Imports DT.DataAccessInterface
Imports System.IO


Public Class Import
    ''' <summary>
    ''' Polled by the row loops that read the text file or write it. When True they stop early, and
    ''' ExportXlsToText then returns an empty path.
    ''' </summary>
    Public Aborted As Boolean
    ''' <summary>
    ''' Index in the text file of the company-name column: COMPANY.NAME1, or NAME1 when importing
    ''' into COMPANY. Zero means not found, since column 0 never holds data. ValidateFieldNames and
    ''' ImportData's heading pass set it; CheckLinkingFieldValues and ValidateCompanies1 read it.
    ''' </summary>
    Private CompanyName1Col As Integer
    ''' <summary>
    ''' Each distinct company number ImportData handled, in first-seen order. Nothing in this class
    ''' ever clears it.
    ''' </summary>
    Public CompanyNumbers As New ArrayList
    ''' <summary>
    ''' Path of the tab-delimited copy written by ExportXlsToText. Every TextFieldParser in this
    ''' class opens it, so ExportXlsToText must run before any of them.
    ''' </summary>
    Private ExportedFile As String
    Private FieldDefs As New ArrayList
    ''' <summary>
    ''' Linking field spec whose parts are joined by "+", e.g. "LastName+FirstName+Initial", turned
    ''' into a Jet concatenation for WHERE clauses. When it is empty, ImportData inserts rows
    ''' instead of updating them.
    ''' </summary>
    Public KeyField As String
    Public KeyField1 As String
    ''' <summary>
    ''' Text-file column indexes of the up to three key parts, set by FindSetKeyFieldColumns. Zero
    ''' means that part is absent.
    ''' </summary>
    Public KeyField1Col As Integer
    Public KeyField2 As String
    Public KeyField2Col As Integer
    Public KeyField3 As String
    Public KeyField3Col As Integer
    Public KeyFieldDescription As String
    ''' <summary>
    ''' Column count. GetSelectedSheet first takes it from Excel's last used cell, and
    ''' ExportXlsToText then replaces it with the DataSet column count. The text-file loops read
    ''' indexes 1 to LastColX - 1.
    ''' </summary>
    Private LastColX As Integer
    ''' <summary>
    ''' Last used sheet row, heading row included. It is used for progress totals and by
    ''' ExcelDataRows.
    ''' </summary>
    Private LastRowX As Integer
    Private m_DataTable As String
    ''' <summary>
    ''' Hand-off from SetupTargetCompany to ImportData: the number of the company just created.
    ''' </summary>
    Private NewCompanyNumber As String
    Private NewCulture As System.Globalization.CultureInfo
    Public RowsImported As Integer
    Public RowsMultiple As Integer
    Public RowsSkipped As Integer
    Public RowsValidated As Integer
    Private XLApp As My.Excel8.Interop.Application
    Private XLWBook As My.Excel8.Interop.Workbook
    Private XLWSheet As My.Excel8.Interop.Worksheet
    ''' <summary>
    ''' Text containing SKIP, or SAUTER, makes CheckLinkingFieldValues pass without looking at any
    ''' keys.
    ''' </summary>
    Public UpdateAction As String
    ''' <summary>
    ''' True means each row names its company in a COMPANY.NAME1 column. False sends every row to
    ''' the current company.
    ''' </summary>
    Public UseCompanyInSheet As Boolean
    ''' <summary>
    ''' For CSV input only: True means sheetName lacks the .CSV extension, so ExportXlsToText
    ''' appends it in both schema.ini and the query.
    ''' </summary>
    Public IsImportFromExcel As Boolean
#Region "Public Functions"
    ''' <summary>
    ''' Setting this clears FieldDefs and passes the cleared list to LoadTable. GetFieldDef, SQLData
    ''' and the validators read whatever that call puts there, so DataTable must be set before them.
    ''' The three extra lists filled by the call are discarded.
    ''' </summary>
    Public Property DataTable() As String
        Get
            Return m_DataTable
        End Get

        Set(ByVal Value As String)
            m_DataTable = Value
            Me.FieldDefs.Clear()
            Dim extraList1 As New ArrayList
            Dim extraList2 As New ArrayList
            Dim extraList3 As New ArrayList
            DT.Tables.LoadTable(m_DataTable, FieldDefs, extraList1, extraList2, extraList3)
        End Set
    End Property
    ''' <summary>
    ''' Starts an Excel instance through COM interop. Every failure is swallowed and leaves XLApp
    ''' Nothing, which OpenExcelFile later meets in its general catch.
    ''' </summary>
    Public Sub OpenExcel()
        Try
            XLApp = New My.Excel8.Interop.Application
        Catch excomerr As System.Runtime.InteropServices.COMException
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same body as OpenExcel, so CSV input also gets an Excel instance.
    ''' </summary>
    Public Sub OpenCsv()
        Try
            XLApp = New My.Excel8.Interop.Application
        Catch excomerr As System.Runtime.InteropServices.COMException
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Confirms that each data row's key value already exists for its company in DataTable, which
    ''' an update import needs. Key parts are trimmed, uppercased and joined: "Smith ", "john" and
    ''' "A" give "SMITHJOHNA". That value is compared with ucase of the Jet concatenation of the key
    ''' columns. Rows with an empty key are reported separately. Returns True only when nothing is
    ''' missing; after a caught error it falls through to return False.
    ''' </summary>
    Public Function CheckLinkingFieldValues() As Boolean
        Dim statusMsg As String
        Dim valueClause As String

        ' Skip-style actions leave existing rows alone, so missing keys don't matter and no file
        ' is read.
        If UpdateAction.ToUpper.Contains("SKIP") Or UpdateAction.ToUpper.Contains("SAUTER") Then
            Return True
        Else
            ' FindSetKeyFieldColumns must have run first. Column 0 is never a data column, so 0
            ' here means the first key part has no heading.
            If KeyField1Col = 0 Then
                Debug.Assert(1 = 0, "KeyField column not found.")
                Return False
            End If

            ' Example: "LastName+FirstName+Initial" becomes "[LastName] & [FirstName] &
            ' [Initial]", Jet's string concatenation of the three columns.
            Dim qualifiedKeyField As String = String.Concat("[", KeyField.Replace("+", "] & ["), "]")
            Dim noMatchingValues As New ArrayList
            Dim noMatchingValueHd As New ArrayList
            Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(ControlChars.Tab)

            Dim currentRow As String()
            ' ReadFields replaces this array on every line. Each exported line ends in a tab, so
            ' ReadFields returns LastColX + 1 fields, the last one empty.
            ReDim currentRow(LastColX - 1)

            Dim rowCount As Integer
            Try
                While Not parser.EndOfData
                    ' True only on multiples of 10. For 20, 20 / 10 = 2 equals CInt(2). For 25,
                    ' 2.5 differs from CInt(2.5) = 2. So the wait form refreshes on every tenth
                    ' line, and also at 0.
                    If CInt(rowCount / 10) = rowCount / 10 Then
                        RemoteClass.ShowPleaseWaitForm(EF(41, _
                                        "Please wait while linking fields are checked...", _
                                        "Veuillez patienter pendant la vérification des champs de liaison..."), _
                                                           String.Format(EF(42, "Row {0} of {1}", "Rangée {0} de {1}"), rowCount.ToString, ExcelDataRows.ToString), False)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    ' Exit Try leaves the loop without a Return, so the function yields False
                    ' while Finally still closes the form and the file.
                    If Me.Aborted Then Exit Try

                    currentRow = parser.ReadFields
                    rowCount += 1
                    If rowCount > 1 Then
                        'make key value

                        valueClause = currentRow(KeyField1Col).Trim.ToUpper
                        valueClause &= IIf(KeyField2Col > 0, currentRow(KeyField2Col).Trim.ToUpper, "")
                        valueClause &= IIf(KeyField3Col > 0, currentRow(KeyField3Col).Trim.ToUpper, "")

                        ' Rows whose key cells are all blank can't be matched. Their line numbers
                        ' are collected and reported as missing values.
                        If valueClause = "" Then
                            noMatchingValueHd.Add(rowCount.ToString)
                        Else
                            Dim companyName1 As String
                            Dim c1Value As String
                            ' The company is found by Name1, trimmed and uppercased, with quotes
                            ' in the sheet value doubled. An unknown name yields an empty company
                            ' number, so the count below finds nothing and the key is listed as
                            ' unmatched.
                            If UseCompanyInSheet Then
                                companyName1 = currentRow(CompanyName1Col).Trim
                                c1Value = Globals.IfNull(DataAccessInterface.DLookup("CompanyNumber", "COMPANY", "UCase(Trim(Name1))='" & companyName1.ToUpper.Replace("'", "''") & "'", "MAINP"), "")
                            Else
                                ' The current company's name is read only for the report text; its
                                ' number comes from Globals.
                                BTObjects.RefreshCurrentCompanyObject()
                                companyName1 = BTObjects.objCurrentCompany._Name1
                                c1Value = Globals.CurrentCompanyNumber
                            End If

                            ' Example: ucase([LastName] & [FirstName] & [Initial])='SMITHJOHNA'
                            ' AND CompanyNumber='0007'.
                            Dim wClause As String = "ucase(" & qualifiedKeyField & ")='" & valueClause.Replace("'", "''") _
                            & "' AND CompanyNumber='" & c1Value & "'"

                            ' A count of zero means this key has no row to update in that company.
                            Dim n As Integer = DataAccessInterface.DCount("*", DataTable, wClause, "MAINP")
                            If n = 0 Then
                                noMatchingValues.Add(valueClause & " (" & companyName1 & ")")
                            End If
                        End If
                    End If

                    ' Reading stops after 31 unmatched keys, which keeps the report to a bounded
                    ' length.
                    If noMatchingValues.Count > 30 Then
                        Exit While
                    End If
                End While
                RemoteClass.ShowPleaseWaitForm("", "", True)

                ' Both kinds of problem can be shown, one message box each, and either one makes
                ' the function return False.
                Dim c1matchCount As Long = noMatchingValues.Count
                Dim hdMatchCount As Long = noMatchingValueHd.Count
                If c1matchCount + hdMatchCount > 0 Then
                    If c1matchCount > 0 Then
                        statusMsg = EF(43, "There are values in the linking field [" & KeyField & "] which cannot be found in the company in the COMPANY.NAME1 column.", "Valeur dans le champ de liaison [" & KeyField & "] est introuvable dans la colonne COMPANY.NAME1.") & ControlChars.NewLine & ControlChars.NewLine
                        For Each itm As String In noMatchingValues
                            statusMsg = statusMsg & itm & ControlChars.NewLine
                        Next
                        RemoteClass.ShowMessageBox(statusMsg, EF(44, "Unable to Import", "Importation impossible"))
                    End If
                    If hdMatchCount > 0 Then
                        statusMsg = EF(45, "One or more values missing from the linking field [" & KeyField & "].", "Valeur manquante dans le champ de liaison [" & KeyField & "].") & ControlChars.NewLine & ControlChars.NewLine
                        RemoteClass.ShowMessageBox(statusMsg, EF(46, "Unable to Import", "Importation impossible"))
                    End If
                    Return False
                Else
                    Return True
                End If


            Catch ex As Exception
                RemoteClass.ShowErrorMessage(ex, "Error in CheckLinkingFieldValues")
            Finally
                ' Runs on every exit, the early returns included, so the wait form closes and the
                ' text file is released.
                RemoteClass.ShowPleaseWaitForm("", "", True)
                parser.Close()
                parser = Nothing
            End Try
        End If


    End Function
    ''' <summary>
    ''' Creates and then at once closes the taxslip connection, so it ends closed. ImportData calls
    ''' this before its loop, and SetupTargetCompany calls it after adding a company.
    ''' </summary>
    Private Sub CloseAndOpenConnection()
        DataAccessInterface.CreateTaxslipConnectionP("")
        DataAccessInterface.CloseTaxslipConnectionP()
    End Sub
    ''' <summary>
    ''' Closes the workbook without saving and quits Excel. It then releases each COM object with
    ''' FinalReleaseComObject and forces a collection, so no runtime wrapper keeps the Excel process
    ''' alive. All errors are ignored.
    ''' </summary>
    Public Sub CloseExcel()
        Try
            ' The workbook is closed before Excel quits, and the COM references are released only
            ' after both calls.
            If Not XLWBook Is Nothing Then
                XLWBook.Close(False)
            End If

            If Not XLApp Is Nothing Then
                XLApp.Quit()
            End If

            If Not XLWSheet Is Nothing Then
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(XLWSheet)
            End If
            If Not XLWBook Is Nothing Then
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(XLWBook)
            End If
            If Not XLApp Is Nothing Then
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(XLApp)
            End If

            GC.Collect()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Counts data rows only, because LastRowX includes the heading row: a last used row of 51
    ''' gives 50.
    ''' </summary>
    Public Function ExcelDataRows() As Integer
        Return Me.LastRowX - 1
    End Function
    Public Function ExportXlsToText(ByVal excelFileName As String, ByVal sheetName As String, _
    Optional ByVal headerRowOnly As Boolean = False) As String
        Dim txtFileName As String = ""


        ' Example: C:\data\slips.xls gives C:\data\slips.txt, while slips.xlsx or slips.csv get
        ' ".txt" appended, e.g. slips.csv.txt.
        If excelFileName.ToLower.EndsWith(".xls") Then
            txtFileName = excelFileName.Substring(0, excelFileName.Length - 4) & ".txt"
        Else
            txtFileName = excelFileName & ".txt"
        End If

        ExportedFile = txtFileName

        ' A leftover copy is deleted so the new file starts empty.
        If File.Exists(txtFileName) Then
            File.Delete(txtFileName)
        End If

        Dim FS As FileStream
        Dim SW As StreamWriter = Nothing
        Dim MyDS As DataSet = Nothing
        Dim DA As OleDb.OleDbDataAdapter = Nothing
        Dim ExcelConnection As OleDb.OleDbConnection
        Try

            FS = New FileStream(txtFileName, FileMode.Create, FileAccess.Write)
            SW = New StreamWriter(FS)


            ' Excel source: Jet reads the sheet as the table [name$], and IMEX=1 returns
            ' mixed-type columns as text.
            If Not excelFileName.ToUpper.EndsWith(".CSV") Then
                ExcelConnection = New OleDb.OleDbConnection( _
             "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & excelFileName & ";" & _
             "Extended Properties=""Excel 8.0;HDR=NO;IMEX=1;""")
                DA = New OleDb.OleDbDataAdapter( _
             "Select * from [" & sheetName & "$]", ExcelConnection)
                MyDS = New DataSet("ExcelFile")
            Else
                ' CSV source: the Jet text driver takes per-file settings from schema.ini in the
                ' file's folder, under a section named for the file. That section name must
                ' therefore match the table name queried below.
                Dim sqlString As String
                If IsImportFromExcel Then
                    ' ColNameHeader = False keeps the heading line as a data row, as HDR=NO does
                    ' on the Excel path. MaxScanRows = 0 makes the driver scan all rows when it
                    ' guesses column types.
                    sqlString = "[" & sheetName & ".CSV]" & ControlChars.CrLf &
                    "ColNameHeader = False" & ControlChars.CrLf &
                    "MaxScanRows = 0" & ControlChars.CrLf &
                    "Format = CSVDelimited " & ControlChars.CrLf

                Else
                    sqlString = "[" & sheetName & "]" & ControlChars.CrLf &
                    "ColNameHeader = False" & ControlChars.CrLf &
                    "MaxScanRows = 0" & ControlChars.CrLf &
                    "Format = CSVDelimited " & ControlChars.CrLf
                End If

                ' Any schema.ini already in that folder is overwritten.
                Dim schemaIniFilename As String = Path.GetDirectoryName(excelFileName) & "\schema.ini"
                Dim SW2 As New StreamWriter(schemaIniFilename)
                SW2.Write(sqlString)
                SW2.Close()
                SW2.Dispose()
                SW2 = Nothing
                ' The data source is the folder itself, and each file in it is a table.
                ExcelConnection = New OleDb.OleDbConnection( _
                 "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                 "Data Source=" & Path.GetDirectoryName(excelFileName) & ";" & _
                 "Extended Properties=""text;HDR=YES;""")

                If IsImportFromExcel Then
                    DA = New OleDb.OleDbDataAdapter( _
                                    "Select * from [" & sheetName & ".CSV]", ExcelConnection)
                Else
                    DA = New OleDb.OleDbDataAdapter( _
                                    "Select * from [" & sheetName & "]", ExcelConnection)
                End If

                MyDS = New DataSet("ExcelFile")
            End If

            'load schema only
            If headerRowOnly Then
                ' Fill with start record 0 and at most 1 record reads only the heading row.
                If Not excelFileName.ToUpper.EndsWith(".CSV") Then
                    DA.Fill(MyDS, 0, 1, "[" & sheetName & "$]")
                Else
                    If IsImportFromExcel Then
                        DA.Fill(MyDS, 0, 1, "[" & sheetName & ".CSV]")
                    Else
                        DA.Fill(MyDS, 0, 1, "[" & sheetName & "]")
                    End If

                End If


            Else
                DA.Fill(MyDS)
                ' Unless the Plus or Enterprise flag is set, sheets with more than 3 data rows are
                ' refused. The heading is not counted: 5 rows give 4, which is over 3, while 4
                ' rows give 3 and pass.
                If Not IsPlus And Not IsEnterprise Then
                    Dim dot As Integer = MyDS.Tables(0).Rows.Count - 1
                    If dot > 3 Then
                        RemoteClass.ShowMessageBox(EF(47, "The Lite, Basic and Demo versions of GarneDex eForms permit import of a few slips for demo purposes. To try this feature, select a sheet with no more than 3 slips. Visit www.eforms-vendor.example for more information about unlocking this limitation by upgrading to the Plus or Enterprise version.", "Les versions Lite, Basic et de démonstration de GarneDex eForms permettent d'importer quelques feuillets aux fins de démonstration. Pour essayer cette caractéristique, choisir une feuille ne comprenant pas plus de 3 feuillets. Visitez le www.eforms-vendor.example pour savoir comment résoudre cette contrainte en adoptant une version Plus ou Entreprise."), EF(48, "Trial Import Aborted", "Tentative d'importation interrompue"))
                        Return ""
                    End If
                End If
                ' Shown once before writing starts; the loop below refreshes it on every tenth
                ' row.
                RemoteClass.ShowPleaseWaitForm(EF(49, "Creating temporary file. This may take a few minutes.", "Création d'un fichier temporaire. Cela peut prendre quelques minutes."), "", False)
                System.Windows.Forms.Application.DoEvents()
            End If

            ' From here on LastColX is the DataSet's column count, which every text-file reader
            ' uses as its column range.
            Me.LastColX = MyDS.Tables(0).Columns.Count

            ' The file was just created, so seeking to its end leaves the position at 0.
            SW.BaseStream.Seek(0, SeekOrigin.End)
            Dim rowCount As Integer
            For Each myRow As DataRow In MyDS.Tables(0).Rows
                rowCount += 1
                If CInt(rowCount / 10) = rowCount / 10 Then
                    RemoteClass.ShowPleaseWaitForm(EF(50, "Creating temporary file. This may take a few minutes.", "Création d'un fichier temporaire. Cela peut prendre quelques minutes."), String.Format(EF(51, "Writing row {0} of {1}", "Écriture de la rangée {0} de {1}"), rowCount.ToString, Me.LastRowX.ToString), False)
                    System.Windows.Forms.Application.DoEvents()
                End If
                ' Returning here still runs Finally, which closes the partly written file.
                If Me.Aborted Then Return ""
                For Each myColumn As DataColumn In MyDS.Tables(0).Columns
                    ' Empty cells come from the DataSet as DBNull, whose ToString is "", so they
                    ' are written as an empty field followed by its tab.
                    If myRow(myColumn) Is Nothing Then
                        SW.Write(vbTab)
                    Else
                        SW.Write(String.Concat(myRow(myColumn).ToString, vbTab))
                    End If

                Next
                SW.WriteLine()
            Next
            Return txtFileName

        Catch ex As Exception
            ' Any failure shows the exception text plus a hint to close the source file in Excel,
            ' and returns an empty path.
            RemoteClass.ShowMessageBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                                       EF(53, "If the Excel import file is open, close it and try the import again.", _
                                        "Si le fichier d'importation Excel est ouvert, fermez-le et essayez de l'importer de nouveau."), _
                                        EF(54, "Error creating temporary text file", "La création d'un fichier texte temporaire a causé une erreur"))
            Return ""
        Finally
            RemoteClass.ShowPleaseWaitForm("", "", True)
            If Not MyDS Is Nothing Then MyDS.Dispose()
            MyDS = Nothing
            If Not DA Is Nothing Then DA.Dispose()
            DA = Nothing
            If Not SW Is Nothing Then
                SW.Close()
                SW.Dispose()
            End If
            SW = Nothing
        End Try

    End Function
    Public Function FindColumnInHeaderRow(ByVal textToFind As String) As Integer
        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(ControlChars.Tab)
        Dim currentRow As String()
        ReDim currentRow(LastColX - 1)

        Try
            While Not parser.EndOfData
                ' Only the first line is examined; the Exit While below stops after it.
                currentRow = parser.ReadFields
                Dim I As Integer
                For I = 1 To LastColX - 1
                    If currentRow(I).Trim.ToUpper = textToFind.Trim.ToUpper Then
                        FindColumnInHeaderRow = I
                        Exit For
                    End If
                Next
                Exit While
            End While
        Finally
            parser.Close()
            parser = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Splits keyFields on "+" into at most three parts and finds each part in the heading row,
    ''' filling KeyFieldN and KeyFieldNCol in order. All six are reset first, so no part of an
    ''' earlier spec survives. Returns False if any part is not a heading, though the parts that
    ''' were found stay set. Because of the limit of 3, "A+B+C+D" gives "C+D" as the third part.
    ''' Each lookup reopens ExportedFile.
    ''' </summary>
    Public Function FindSetKeyFieldColumns(ByVal keyFields As String) As Boolean
        FindSetKeyFieldColumns = True
        Dim keyfieldCollection() As String = keyFields.Split("+".ToCharArray, 3)
        KeyField1 = ""
        KeyField2 = ""
        KeyField3 = ""

        KeyField1Col = 0
        KeyField2Col = 0
        KeyField3Col = 0
        Dim s As Integer
        Dim i As Integer
        For i = 0 To keyfieldCollection.Length - 1
            s = Me.FindColumnInHeaderRow(keyfieldCollection(i))
            If s > 0 Then
                If i = 0 Then
                    KeyField1 = keyfieldCollection(i)
                    KeyField1Col = s
                ElseIf i = 1 Then
                    KeyField2 = keyfieldCollection(i)
                    KeyField2Col = s
                ElseIf i = 2 Then
                    KeyField3 = keyfieldCollection(i)
                    KeyField3Col = s
                End If
            Else
                FindSetKeyFieldColumns = False
            End If
        Next
    End Function
    ''' <summary>
    ''' Runs the post-import fixes for the three tables that need one; every other table gets none.
    ''' </summary>
    Private Sub FixupsAfterImport()
        If Me.DataTable = "T5013" Then
            FixupT5013()
        ElseIf Me.DataTable = "R15" Then
            FixupR15()
        ElseIf Me.DataTable = "T2202A" Then
            FixupT2202A()
        End If
    End Sub
    ''' <summary>
    ''' Caps the From and To year columns 1 to 4 of T2202A at one more than the year literal below,
    ''' for all companies, since no company filter is applied. The SELECT on each column only sets
    ''' the updated flag; the UPDATE then changes every row over the cap. Years are compared as
    ''' strings, which orders four-digit years correctly. The user is told if anything was capped.
    ''' </summary>
    Private Sub FixupT2202A()
        CloseAllConnections(False)
        CreateTaxslipConnectionP("")
        ' Built from a string literal, so the cap is one year past that literal.
        Dim maxYear As String = CStr(CInt("2012") + 1)
        Dim updated As Boolean = False

        'From Year 1
        Dim ds As New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where FromYear1 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set FromYear1 = '" & maxYear & "' where FromYear1 > '" & maxYear & "'", False)
        End If

        'To year 1
        ds = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where ToYear1 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set ToYear1 = '" & maxYear & "' where ToYear1 > '" & maxYear & "'", False)
        End If

        'From Year 2
        ds = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where FromYear2 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set FromYear2 = '" & maxYear & "' where FromYear2 > '" & maxYear & "'", False)
        End If

        'To year 2
        ds = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where ToYear2 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set ToYear2 = '" & maxYear & "' where ToYear2 > '" & maxYear & "'", False)
        End If

        'From Year 3
        ds = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where FromYear3 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set FromYear3 = '" & maxYear & "' where FromYear3 > '" & maxYear & "'", False)
        End If

        'To year 3
        ds = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where ToYear3 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set ToYear3 = '" & maxYear & "' where ToYear3 > '" & maxYear & "'", False)
        End If

        'From Year 4
        ds = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where FromYear4 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set FromYear4 = '" & maxYear & "' where FromYear4 > '" & maxYear & "'", False)
        End If

        'To year 4
        ds = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T2202A", "Select * from T2202A where ToYear4 > '" & maxYear & "'", Globals.ConnectionAction.None)
        If ds.Tables(0).Rows.Count >= 1 Then
            updated = True
            DT.DataAccessInterface.DTMainP.ExecuteSQL("update T2202A set ToYear4 = '" & maxYear & "' where ToYear4 > '" & maxYear & "'", False)
        End If

        If updated Then
            RemoteClass.ShowMessageBox(String.Format(EF(55, "This version of GarneDex eForms cannot process T2202A slips for years after {0}. " & _
                             "You must purchase an updated version of GarneDex eForms before filing these T2202A slips. " & _
                              "Any slips with years after {0} have been adjusted.", _
                              "Cette version de GarneDex eForms ne peut traiter les feuillets T2202A l'année est postérieure à {0}. " & _
                              "Vous devez vous procurer une mise à jour de GarneDex eForms avant de déclarer ces feuillets. " & _
                              "Les feuillets relatifs à des années postérieurs à {0} ont été ajustés."), maxYear), "")
        End If
        CloseAllConnections(False)
    End Sub
    ''' <summary>
    ''' Rebuilds R15 state for one company after an import: the overrides list, the allocation
    ''' method, the summary totals and TotalIncomeToAllocate. It is Shared with an optional company
    ''' number, so it can run without an Import instance; a blank number means the current company.
    ''' </summary>
    Public Shared Sub FixupR15(Optional ByVal companyNumber As String = "")
        Dim companyNumber1 As String = IIf(companyNumber = "", Globals.CurrentCompanyNumber, companyNumber)
        Dim ds As New DataSet
        CreateMetadataDConnection("R15", DT.DataAccess.ConnectionStateType.Closed)
        ' Field names come from metadata: active R15 elements with a data field that are
        ' overridable, or whose element name starts with OVERRIDEGROUP, which is 13 characters
        ' long.
        DT.DataAccessInterface.DTMetadataD.CreateDataSet(ds, "R15", "Select DataField from DEElements " & _
                                        " Where formname = 'R15' And Active and DataField > '' And (CanOverRide Or Left(ELMName,13)='OVERRIDEGROUP')", Globals.ConnectionAction.None)
        ' The list opens and closes with a comma, as in ",A,B,". Each name is therefore followed
        ' by a comma, and the Replace below targets the "_PARTNERSSHARE," entry with its comma.
        Dim cols As String = ","
        For Each rowx As DataRow In ds.Tables(0).Rows
            cols &= IfNull(rowx("DataField"), "").ToString().ToUpper & ","
        Next

        ' PartnersShare becomes unenterable when greater than 0.
        If IfNull(DCount("*", "R15", "PartnersShare>0 AND CompanyNumber='" & companyNumber1 & "'", "MAIN"), 0) = 0 Then
            cols = cols.Replace("_PARTNERSSHARE,", "")
        End If

        ' Every R15 row of the company gets the same overrides list, and the company's summary row
        ' then gets AllocationMethod 'U'.
        Dim sqlx As String = "Update R15 Set overrides = '" & cols & "' Where CompanyNumber='" & companyNumber1 & "'"
        DataAccessInterface.DTMainP.ExecuteSQL(sqlx, True)
        sqlx = "Update R15SUM set AllocationMethod = 'U' Where CompanyNumber='" & companyNumber1 & "'"
        DataAccessInterface.DTMainP.ExecuteSQL(sqlx, True)

        ' The summary is refreshed and TotalReturn is run for the company before the allocated
        ' income is summed.
        Dim summ As New R15Summary(True, False)
        summ.CompanyNumber = companyNumber1
        summ.RefreshMasterDataSet(False)
        summ.MoveFirst(False)
        summ.TotalReturn(companyNumber1)

        ' The sum is turned into SQL text under en-US, so the decimal point is "." and 1234.5
        ' doesn't become 1234,5 under a French culture, which would break the statement. The user
        ' culture is restored before the statement runs.
        Globals.SetCultureToEnglishUS()
        Dim inc As Decimal
        inc = IfNull(DSum("IncomeAllocated", "R15", "CompanyNumber='" & companyNumber1 & "'", "MAIN"), 0)
        sqlx = "Update R15SUM set TotalIncomeToAllocate=" & inc.ToString & " Where CompanyNumber='" & companyNumber1 & "'"
        Globals.SetCultureToUser()
        DataAccessInterface.DTMainP.ExecuteSQL(sqlx, True)
        DataAccessInterface.CloseAllConnections(False)
    End Sub
    ''' <summary>
    ''' Same steps as FixupR15 for T5013 and T5013SUM, always on the current company.
    ''' </summary>
    Private Sub FixupT5013()
        Dim ds As New DataSet
        CreateMetadataDConnection("T5013", DT.DataAccess.ConnectionStateType.Closed)
        DT.DataAccessInterface.DTMetadataD.CreateDataSet(ds, "T5013", "Select DataField from DEElements " & _
                                        " Where formname = 'T5013' And Active and DataField > '' And (CanOverRide Or Left(ELMName,13)='OVERRIDEGROUP')", Globals.ConnectionAction.None)
        Dim cols As String = ","
        For Each rowx As DataRow In ds.Tables(0).Rows
            cols &= IfNull(rowx("DataField"), "").ToString().ToUpper & ","
        Next
        If IfNull(DCount("*", "T5013", "PartnersShare>0 AND CompanyNumber='" & Globals.CurrentCompanyNumber & "'", "MAIN"), 0) = 0 Then
            cols = cols.Replace("_PARTNERSSHARE,", "")
        End If
        Dim sqlx As String = "Update T5013 Set overrides = '" & cols & "' Where CompanyNumber='" & Globals.CurrentCompanyNumber & "'"
        DataAccessInterface.DTMainP.ExecuteSQL(sqlx, True)
        sqlx = "Update T5013SUM set AllocationMethod = 'U' Where CompanyNumber='" & Globals.CurrentCompanyNumber & "'"
        DataAccessInterface.DTMainP.ExecuteSQL(sqlx, True)

        Dim summ As New T5013Summary(True, False)
        summ.CompanyNumber = Globals.CurrentCompanyNumber
        summ.RefreshMasterDataSet(False)
        summ.MoveFirst(False)
        summ.TotalReturn(Globals.CurrentCompanyNumber)

        Globals.SetCultureToEnglishUS()
        Dim inc As Decimal
        inc = IfNull(DSum("IncomeAllocated", "T5013", "CompanyNumber='" & Globals.CurrentCompanyNumber & "'", "MAIN"), 0)
        sqlx = "Update T5013SUM set TotalIncomeToAllocate=" & inc.ToString & " Where CompanyNumber='" & Globals.CurrentCompanyNumber & "'"
        Globals.SetCultureToUser()
        DataAccessInterface.DTMainP.ExecuteSQL(sqlx, True)
        DataAccessInterface.CloseAllConnections(False)
    End Sub
    ''' <summary>
    ''' Returns why dataIn can't be stored in the field, or "" if it can. A non-empty errorMsg is
    ''' passed through unchanged. Blank numbers count as 0, so a blank never fails a numeric check.
    ''' </summary>
    Private Function GetErrorDesc(ByVal fieldDef As FieldDefinition, ByVal dataIn As Object, ByVal errorMsg As String) As String
        Dim response As String
        If errorMsg > "" Then
            response = errorMsg
        Else
            response = ""
            Dim s As String = dataIn.ToString.Trim
            Select Case fieldDef.DataType
                Case EFT.at_ELMNotation_YorNblank
                    ' Accepts anything starting with Y or N (YES, NO, NOPE), -1, 0 or blank.
                    ' ValidateData passes values already uppercased.
                    If Not (s.ToUpper.StartsWith("Y") Or s = "-1" Or s.ToUpper.StartsWith("N") Or s = "0" Or s = "") Then
                        response = EF(56, "Must be Y, YES, -1, N, NO, 0 or blank", "Les données doivent être Y, YES, -1, N, NO, 0 ou vide")
                    End If
                Case EFT.at_Decimal
                    ' A lone "-" also counts as 0.
                    If s = "" Then s = "0"
                    If s = "-" Then s = "0"
                    ' Accounting negatives are turned into signed numbers: "(1,250.00)" becomes
                    ' "-1,250.00" before the numeric test.
                    If s.StartsWith("(") And s.EndsWith(")") Then
                        s = s.Substring(1)
                        s = s.Substring(0, s.Length - 1)
                        s = "-" & s
                    End If
                    If Not IsNumeric(s) Then
                        response = EF(57, "Must be numeric", "Les données doivent être numériques")
                        Exit Select
                    End If
                    Try
                        Decimal.Parse(s)
                    Catch ex As Exception
                        response = EF(58, "Conversion to Decimal data type failed", "La conversion en données décimales a échoué")
                    End Try
                    ' Decimal values must also lie within ±9,999,999,999.99, so 12000000000 fails
                    ' with the range message. AndAlso keeps CDec from running on a value that
                    ' already failed Decimal.Parse.
                    If response = "" AndAlso (CDec(s) > 9999999999.99D Or CDec(s) < -9999999999.99D) Then
                        response = String.Format(EF(59, "Dollar value outside the range of ", "Le montant dépasse ") & "{0:$#,###.##} " & EF(60, "to", "à") & " {1:$#,###.##}", -9999999999.99D, 9999999999.99D)
                        Exit Select
                    End If
                Case EFT.at_Double
                    ' Double, Short and Int also treat blank as 0, then rely on the Parse call to
                    ' reject values outside their type.
                    If s = "" Then s = "0"
                    If Not IsNumeric(s) Then
                        response = EF(61, "Must be numeric", "Les données doivent être numériques")
                        Exit Select
                    End If
                    Try
                        Double.Parse(s)
                    Catch ex As Exception
                        response = EF(62, "Conversion to Double data type failed", "La conversion en données Double a échoué")
                    End Try
                Case EFT.at_Short
                    If s = "" Then s = "0"
                    If Not IsNumeric(s) Then
                        response = EF(63, "Must be numeric", "Les données doivent être numériques")
                        Exit Select
                    End If
                    Try
                        ' Short.Parse fails above 32767 or below -32768, e.g. on 40000, and on a
                        ' fraction such as 1.5.
                        Short.Parse(s)
                    Catch ex As Exception
                        response = EF(64, "Conversion to Int16 data type failed", "La conversion en données Int16 a échoué")
                    End Try
                Case EFT.at_Int
                    If s = "" Then s = "0"
                    If Not IsNumeric(s) Then
                        response = EF(65, "Must be numeric", "Les données doivent être numériques")
                        Exit Select
                    End If
                    Try
                        Integer.Parse(s)
                    Catch ex As Exception
                        response = EF(66, "Conversion to Int32 data type failed", "La conversion en données Int32 a échoué")
                    End Try
                ' IsDate parses with the current culture, so the accepted date forms follow the
                ' user's settings.
                Case EFT.at_Date
                    If Not IsDate(s) Then
                        response = EF(67, "Must be a valid date", "La date n'est pas valide")
                        Exit Select
                    End If
                ' Scalar text gets no length check here.
                Case EFT.at_TextScalar
                Case EFT.at_Text, EFT.at_NText
                    ' Text longer than fieldDef.Size is reported here, where SQLData alone would
                    ' silently cut it to Size.
                    If s.Length > fieldDef.Size Then
                        response = String.Format(EF(68, "Max. length {0} characters", "Pas plus de {0} charactères"), fieldDef.Size.ToString)
                    End If
            End Select

        End If

        Return response
    End Function
    ''' <summary>
    ''' Looks a field up in FieldDefs by name, ignoring case; setting DataTable loads that list.
    ''' With no match there is no explicit Return, so the caller gets the function's default value.
    ''' ValidateFieldNames treats an empty FieldName as an unknown heading.
    ''' </summary>
    Private Function GetFieldDef(ByVal fieldName As String) As FieldDefinition
        Dim FieldDef As New FieldDefinition
        For Each FieldDef In Me.FieldDefs
            If FieldDef.FieldName.ToUpper = fieldName.ToUpper Then
                Return FieldDef
            End If
        Next
    End Function
    ''' <summary>
    ''' Makes sheetName the current sheet and records its size from Excel's last used cell. Both
    ''' sizes are zeroed first, so a failure leaves them at 0. Returns False on any error, such as
    ''' an unknown sheet name.
    ''' </summary>
    Public Function GetSelectedSheet(ByVal sheetName) As Boolean

        Try
            LastColX = 0
            LastRowX = 0
            XLWSheet = XLWBook.Worksheets.Item(sheetName)
            LastColX = XLWSheet.Rows(1).SpecialCells(My.Excel8.Interop.XlCellType.xlCellTypeLastCell).Column
            LastRowX = XLWSheet.Columns(2).SpecialCells(My.Excel8.Interop.XlCellType.xlCellTypeLastCell).Row
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Names of the workbook's sheets in the order Worksheets gives them, or an empty list when no
    ''' workbook is open.
    ''' </summary>
    Public Function GetWorksheetNames() As ArrayList
        Dim SheetList As New ArrayList
        Dim MyWorksheet As My.Excel8.Interop.Worksheet
        If Not Me.XLWBook Is Nothing Then
            For Each MyWorksheet In XLWBook.Worksheets
                SheetList.Add(MyWorksheet.Name)
            Next
        End If


        Return SheetList

    End Function
    Public Sub TestImportData()

    End Sub
    ''' <summary>
    ''' Example: a Decimal cell "1,234.56" becomes "1234.56" and a blank one "0.00". Only the
    ''' LASTNAME, LASTNAME1 and LASTNAME2 columns are uppercased; other text passes unchanged.
    ''' </summary>
    Private Function FixDataForImport(ByVal fieldName As String, ByVal data As String) As String
        'removes commas from numbers
        Dim fieldDef As Common.CommonSpace.FieldDefinition = Me.GetFieldDef(fieldName)
        Select Case fieldDef.DataType
            Case EFT.at_Short, EFT.at_Int, EFT.at_Double, EFT.at_Decimal
                'remove commas from numbers
                data = data.Replace(",", "")

                If Trim(data) = "" Then data = "0.00"
        End Select

        Dim fieldNameUC As String = fieldName.ToUpper()
        If fieldNameUC = "LASTNAME" OrElse fieldNameUC = "LASTNAME1" OrElse fieldNameUC = "LASTNAME2" Then
            'uppercase any names
            data = data.ToUpper()
        End If

        Return data
    End Function
    Public Sub ImportData()

        Dim myFieldName As String = ""
        Dim myFields As New ArrayList
        RowsSkipped = 0
        RowsMultiple = 0
        If File.Exists(ExportedFile) = False Then
            RemoteClass.ShowMessageBox(EF(69, "Unable to create text file during import.", "Impossible de créer un fichier texte durant l'importation."), EF(70, "Import Failed", "L'importation a échoué"))
            Exit Sub
        End If
        ' Same Jet concatenation of the key columns as in CheckLinkingFieldValues.
        Dim qualifiedKeyField As String = String.Concat("[", KeyField.Replace("+", "] & ["), "]")

        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(ControlChars.Tab)

        Try
            ' Resets the taxslip connection before any row is written.
            Me.CloseAndOpenConnection()
            Dim newFields As String
            Dim newValues As String
            Dim companyNumber As String = ""
            Dim companyName1 As String = ""
            Dim rowCount As Integer = 0
            Dim whereClause As String
            Dim I As Integer
            Dim updateStatement As String
            Dim retVal As Long
            Dim valueClause As String
            Dim currentRow As String()
            ReDim currentRow(LastColX - 1)

            While Not parser.EndOfData

                ' Progress counts imported rows, so it refreshes when RowsImported is a multiple
                ' of 10, 0 included, and shows RowsValidated as the total.
                If CInt(RowsImported / 10) = RowsImported / 10 Then
                    RemoteClass.ShowPleaseWaitForm(EF(71, "Importing data...", "Importation des données..."), String.Format(EF(72, "Row {0} of {1}", "Rangée {0} de {1}"), RowsImported.ToString, RowsValidated.ToString), False)
                    System.Windows.Forms.Application.DoEvents()
                End If
                ' Exit Sub still runs Finally, so the parser and the connection are closed.
                If Me.Aborted Then Exit Sub
                currentRow = parser.ReadFields()

                rowCount += 1
                ' myFields gets an empty entry at index 0 so that its indexes line up with the
                ' row's columns.
                If rowCount = 1 Then
                    myFields.Clear()
                    myFields.Add("")
                    CompanyName1Col = 0
                    For I = 1 To LastColX - 1
                        myFields.Add(currentRow(I).Trim.ToUpper)
                        ' A COMPANY import names the company by NAME1. Otherwise, when rows carry
                        ' their company, COMPANY.NAME1 names it.
                        If DataTable = "COMPANY" And currentRow(I).Trim.ToUpper = "NAME1" Then
                            CompanyName1Col = I
                        ElseIf UseCompanyInSheet And currentRow(I).Trim.ToUpper = "COMPANY.NAME1" Then
                            CompanyName1Col = I
                        End If
                    Next

                    ' Without the company column no row could be placed, so the import stops
                    ' before anything is written.
                    If (UseCompanyInSheet Or DataTable = "COMPANY") And CompanyName1Col = 0 Then
                        'need to have a company.name1 column
                        RemoteClass.ShowMessageBox(String.Format(EF(74, "The Company name column ({0}) is required for this type of import.", "La colonne réservée au nom de l'entreprise ({0}  est requise pour ce type d'importation."), IIf(DataTable = "COMPANY", "NAME1", "COMPANY.NAME1")), EF(75, "Unable to Import Data", "Impossible d'importer les données"))
                        Exit Sub
                    End If
                Else
                    newValues = ""
                    newFields = ""
                    updateStatement = ""
                    companyName1 = ""
                    companyNumber = ""

                    If UseCompanyInSheet Or DataTable = "COMPANY" Then
                        ' Names are cut to 35 characters before the lookup, and that same cut name
                        ' is used if the company has to be created.
                        companyName1 = currentRow(CompanyName1Col).Substring(0, Math.Min(35, currentRow(CompanyName1Col).Length)).Trim
                        companyNumber = Globals.IfNull(DataAccessInterface.DLookup("CompanyNumber", "COMPANY", "UCase(Trim(Name1))='" & companyName1.ToUpper.Replace("'", "''") & "'", "MAINP"), "")
                    Else
                        companyNumber = Globals.CurrentCompanyNumber
                    End If

                    If DataTable = "COMPANY" Then
                        If companyNumber = "" Then
                            'if Name1 is unique then add a company and goto that company
                            Me.SetupTargetCompany(companyName1)
                            companyNumber = Me.NewCompanyNumber
                        End If
                        ' Example: headings NAME1 and ACCOUNTNO give Update Company Set
                        ' [NAME1]='ACME',[ACCOUNTNO]='123' Where CompanyNumber='…'. The Substring
                        ' drops the trailing comma. Every COMPANY line counts as imported.
                        updateStatement = "Update Company Set "
                        For I = 1 To LastColX - 1
                            myFieldName = CStr(myFields(I))
                            If myFieldName <> "" And myFieldName <> "NULL" Then
                                currentRow(I) = FixDataForImport(myFieldName, currentRow(I))
                                updateStatement &= "[" & myFieldName & "]=" & Me.SQLData(myFieldName, currentRow(I)) & ","
                            End If
                        Next
                        updateStatement = updateStatement.Substring(0, updateStatement.Length - 1)
                        updateStatement = updateStatement & " Where CompanyNumber='" & companyNumber & "'"

                        ' The COMPANY row is updated even when it was just created, so the sheet's
                        ' values fill in the new company.
                        DataAccessInterface.DTMainP.ExecuteUpdate(updateStatement, 0)
                        RowsImported += 1
                    Else
                        If UseCompanyInSheet Then
                            If companyNumber = "" Then
                                ' A row naming an unknown company creates it before its slips are
                                ' updated or inserted.
                                Me.SetupTargetCompany(companyName1)
                                companyNumber = Me.NewCompanyNumber
                            End If
                        Else
                            companyNumber = Globals.CurrentCompanyNumber
                        End If

                        ' With a linking field, rows only update existing slips; nothing is
                        ' inserted.
                        If KeyField > "" Then
                            valueClause = currentRow(KeyField1Col).Trim.ToUpper
                            valueClause &= IIf(KeyField2Col > 0, currentRow(KeyField2Col).Trim.ToUpper, "")
                            valueClause &= IIf(KeyField3Col > 0, currentRow(KeyField3Col).Trim.ToUpper, "")

                            ' Example: ucase(trim([LastName] & [FirstName] &
                            ' [Initial]))='SMITHJOHNA' AND CompanyNumber='…'.
                            whereClause = "ucase(trim(" & qualifiedKeyField & "))='" & valueClause.Replace("'", "''") & "' AND CompanyNumber='" & companyNumber & "'"

                            updateStatement = "Update " & Me.DataTable & " Set "
                            For I = 1 To LastColX - 1
                                myFieldName = CStr(myFields(I))
                                ' COMPANY.NAME1 only picks the company, so it is never written as
                                ' a slip column. Blank or NULL headings mark columns to ignore.
                                If myFieldName <> "" And myFieldName <> "NULL" And myFieldName <> "COMPANY.NAME1" Then
                                    currentRow(I) = FixDataForImport(myFieldName, currentRow(I))
                                    updateStatement &= "[" & myFieldName & "]="
                                    updateStatement &= Me.SQLData(myFieldName, currentRow(I)) & ","
                                End If
                            Next


                            updateStatement = updateStatement.Substring(0, updateStatement.Length - 1)

                            updateStatement = updateStatement & " Where " & whereClause
                            retVal = 0

                            ' A row with an empty key runs no update, so retVal stays 0 and the
                            ' row counts as skipped.
                            If Not valueClause = "" Then
                                DataAccessInterface.DTMainP.ExecuteUpdate(updateStatement, retVal)
                            End If
                            ' The counters read retVal as the number of rows touched. Zero counts
                            ' as skipped, 1 as imported, and a value such as 3 as both imported
                            ' and multiple.
                            Me.RowsSkipped += IIf(retVal = 0, 1, 0)
                            Me.RowsMultiple += IIf(retVal > 1, 1, 0)
                            Me.RowsImported += IIf(retVal > 0, 1, 0)
                        Else
                            ' Inserts always carry the row's company number first, then each
                            ' usable column in heading order.
                            newFields = "CompanyNumber,"
                            newValues = "'" & companyNumber & "',"

                            For I = 1 To LastColX - 1
                                myFieldName = CStr(myFields(I))
                                If myFieldName <> "" And myFieldName <> "NULL" And myFieldName <> "COMPANY.NAME1" Then
                                    newFields &= "[" & myFieldName & "],"
                                    newValues &= Me.SQLData(myFieldName, currentRow(I)) & ","
                                End If
                            Next

                            ' Cutting the last character removes the trailing comma from both
                            ' lists.
                            newFields = newFields.Substring(0, newFields.Length - 1)
                            newValues = newValues.Substring(0, newValues.Length - 1)
                            Dim sqlx As String = "INSERT INTO " & Me.DataTable & " (" & newFields & ") VALUES (" & newValues & ")"

                            DataAccessInterface.DTMainP.ExecuteUpdate(sqlx, 0)
                            RowsImported += 1
                        End If
                    End If
                    ' Every data line that gets this far adds its company once, skipped update
                    ' rows included.
                    If CompanyNumbers.Contains(companyNumber) = False Then
                        CompanyNumbers.Add(companyNumber)
                    End If
                End If
            End While

            ' Connections are closed before the fixups run.
            DataAccessInterface.CloseAllConnections(False)
            RemoteClass.ShowPleaseWaitForm("", "", True)
            RemoteClass.ShowStatusMessage(Me.RowsImported.ToString & EF(" rows imported.", " rangées ont été importée."))
            System.Windows.Forms.Application.DoEvents()

            If Me.RowsImported > 0 Then
                RemoteClass.ShowStatusMessage(EF("Running post import procedure 1/2 ...", "Exécution de la procédure terminant l'importation 1/2 ..."))
                Me.FixupsAfterImport()
            End If
            parser.Close()

        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "")
        Finally
            RemoteClass.ShowPleaseWaitForm("", "", True)
            If Not DataAccessInterface.DTMainP Is Nothing Then
                DataAccessInterface.DTMainP.CloseConnection()
            End If
            parser.Close()
            parser = Nothing
        End Try


    End Sub
    ''' <summary>
    ''' Headings refused for a table whatever its field definitions say: NAME, AMENDED and VOID for
    ''' T4, and NAME for T4A. Every other case falls through to return False. Callers pass the names
    ''' uppercased.
    ''' </summary>
    Private Function IsBadField(ByVal fieldName As String) As Boolean
        Select Case DataTable
            Case "T4"
                If fieldName = "NAME" Or fieldName = "AMENDED" Or fieldName = "VOID" Then
                    Return True
                End If
            Case "T4A"
                If fieldName = "NAME" Then
                    Return True
                End If
            Case "T5"

        End Select
    End Function
    ''' <summary>
    ''' Lists, comma-separated, the linking fields a table can be matched on. Mode "N" returns the
    ''' raw field specs; any other mode returns labelled text. A spec may join parts with "+", the
    ''' form FindSetKeyFieldColumns splits, e.g. T4 gives "LastName+FirstName+Initial,SIN,EmpNum".
    ''' TFSA offers only ContractNumber. An unlisted table asserts in debug builds and returns "".
    ''' </summary>
    Public Shared Function LinkingField(ByVal tableName As String, ByVal mode As String)
        Dim nfield As String = ""
        Dim sfield As String = ""
        Dim rfield As String = ""
        Select Case tableName

            Case "COMPANY"
                Dim retVal1 As String = "Name1,AccountNo"
                Dim retVal2 As String = EF(78, _
                                "Company name (Name1),Business number (AccountNo)", _
                                "Nom d'entreprise (Name1),Numéro d'entreprise (AccountNo)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If

            Case "NR4", "R17", "R25", "R18"
                Dim retVal1 As String = "LastName1+FirstName1+Initial1,SIN"
                Dim retVal2 As String = EF(79, _
                                          "Name (LastName1+FirstName1+Initial1),S.I.N.(SIN)", _
                                          "Nom (LastName1+FirstName1+Initial1),N.A.S.(SIN)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If

            Case "R2", "T4ARCA", "T4PS", "T5018", "T4RSP", "T4RIF", "T5007", "RRSP"
                Dim retVal1 As String = "LastName+FirstName+Initial,SIN"
                Dim retVal2 As String = EF(80, _
                                           "Name (LastName+FirstName+Initial),S.I.N.(SIN)", _
                                           "Nom (LastName+FirstName+Initial),N.A.S.(SIN)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If
            Case "R15", "T5013"
                Dim retVal1 As String = "Name1,PartnerId"
                Dim retVal2 As String = EF(81, _
                                           "Name (Name1),Partner's Id # (PartnerId)", _
                                           "Nom (Name1),Numéro d'associé")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If

            Case "T4", "T2200"
                Dim retVal1 As String = "LastName+FirstName+Initial,SIN,EmpNum"
                Dim retVal2 As String = EF(82, _
                                           "Name (LastName+FirstName+Initial),S.I.N. (SIN),Employee # (EmpNum)", _
                                            "Nom (LastName+FirstName+Initial),N.A.S. (SIN),Numéro de l'employé (EmpNum)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If

            Case "T4A"
                Dim retVal1 As String = "LastName+FirstName+Initial,SIN,RecipientNo,RecBN"
                Dim retVal2 As String = EF(83, _
                                           "Name (LastName+FirstName+Initial),S.I.N. (SIN),Recipient number (RecipientNo),Recipient BN (RecBN)", _
                                            "Nom (LastName+FirstName+Initial),N.A.S. (SIN),Numéro du bénéficiaire (RecipientNo),NE du bénéficiaire (RecBN)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If
            Case "T4ANR"
                Dim retVal1 As String = "LastName+FirstName+Initial,SIN,BN,ForeignSIN"
                Dim retVal2 As String = EF(84, _
                                           "Name (LastName+FirstName+Initial),S.I.N. (SIN),Business number (BN),Foreign tax id. (ForeignSIN)", _
                                            "Nom (LastName+FirstName+Initial),N.A.S. (SIN),Numéro de l'entreprise (BN),Numéro d'identification étranger aux fins de l'impôt (ForeignSIN)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If
            Case "T5"
                Dim retVal1 As String = "LastName1+FirstName1+Initial1,SIN,AccountNo"
                Dim retVal2 As String = EF(85, _
                                          "Name (LastName1+FirstName1+Initial1),Recipient id # (SIN),Recipient account (AccountNo)", _
                                          "Nom (LastName1+FirstName1+Initial1),Numéro d'identification du bénéficiaire (SIN),Numéro de compte du bénéficiaire (AccountNo)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If

            Case "T1204"
                Dim retVal1 As String = "Name1,SIN,BN"
                Dim retVal2 As String = EF(86, _
                                           "Name (Name1),S.I.N. (SIN),Business number (BN)", _
                                           "Nom (Name1),N.A.S. (SIN),Numéro d'entreprise (BN)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If

            Case "T2202A"
                Dim retVal1 As String = "LastName+FirstName+Initial,StudentNumber"
                Dim retVal2 As String = EF(87, _
                                       "Name (LastName+FirstName+Initial),Student number", _
                                       "Nom (LastName+FirstName+Initial),Numéro d'étudiant")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If

            Case "R8"
                Dim retVal1 As String = "LastName+FirstName+Initial,StudentNumber,SIN"
                Dim retVal2 As String = EF(88, _
                                          "Name (LastName+FirstName+Initial),Student number (StudentNumber),S.I.N. (SIN)", _
                                          "Name (LastName+FirstName+Initial),Numéro d'étudiant (StudentNumber),N.A.S. (SIN)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If
            Case "T3", "R16"
                Dim retVal1 As String = "LastName1+FirstName1+Initial1,SIN"
                Dim retVal2 As String = EF(88, _
                                          "Name (LastName+FirstName+Initial),S.I.N. (SIN)", _
                                          "Name (LastName+FirstName+Initial),N.A.S. (SIN)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If
            Case "T5008"
                Dim retVal1 As String = "RecipientAccountNumber"
                Dim retVal2 As String = EF("Recipient account number (RecipientAccountNumber)", "Numéro de compte du bénéficiaire (RecipientAccountNumber)")
                If mode = "N" Then
                    Return retVal1
                Else
                    Return retVal2
                End If
            Case "TFSA"
                nfield = "LastName+FirstName+Initial"
                sfield = "SIN"
                rfield = "ContractNumber"
                If mode = "N" Then
                    Return rfield
                Else
                    Return EF("Contract number (" & rfield & ")", "Numéro de contrat (" & rfield & ")")
                End If
            Case Else
                Debug.Assert(False, "Need to add " & tableName & " to Import.LinkingField function")
                Return ""

        End Select
    End Function
    ''' <summary>
    ''' Checks the live Excel sheet rather than the text copy. Every required heading for DataTable
    ''' must appear in row 1 from column B on, and be filled in on every row up to LastRowX. Only
    ''' COMPANY (NAME1), T4 and T4A (LASTNAME) have required fields. Returns "" when nothing is
    ''' missing.
    ''' </summary>
    Public Function MissingRequiredFields() As String
        Dim rng1 As My.Excel8.Interop.Range
        ' Column A is left out because it holds the table name that ValidateDataTable reads.
        rng1 = Me.XLWSheet.Range(XLWSheet.Cells(1, 2), XLWSheet.Cells(1, LastColX))
        Dim ErrorMsg As String = ""
        Dim requiredFields As New ArrayList
        Select Case Me.DataTable
            Case "COMPANY"
                requiredFields.Add("NAME1")
            Case "T4"
                requiredFields.Add("LASTNAME")
            Case "T4A"
                requiredFields.Add("LASTNAME")
            Case "T5"
            Case "NR4"
            Case "T4ARCA"
            Case "T4PS"
            Case "T1204"
            Case "T5018"
            Case "R2"
            Case "R17"
            Case "R25"
            Case Else

        End Select

        Dim rng2 As My.Excel8.Interop.Range
        Dim rowCount As Integer
        ' Each required heading found is checked once and then removed from the list, so whatever
        ' is left at the end was absent from the sheet.
        For Each rng2 In rng1
            Dim fn As String = CStr(rng2.Text).ToUpper.Trim
            Dim I As Integer = requiredFields.IndexOf(fn)
            If I >= 0 Then
                Dim rng3 As My.Excel8.Interop.Range
                rng3 = XLWSheet.Range(XLWSheet.Cells(2, rng2.Column), XLWSheet.Cells(Me.LastRowX, rng2.Column))

                For Each rng4 As My.Excel8.Interop.Range In rng3
                    Dim missingField As Boolean
                    rowCount += 1
                    ' rowCount keeps running across columns, and the status line updates on every
                    ' fifth cell.
                    If CInt(rowCount / 5) = rowCount / 5 Then
                        RemoteClass.ShowStatusMessage(Globals.EF(89, "Checking required fields: row ", "Vérification des champs requis: rangée ") & rowCount.ToString & RatesConstants.TextOf & Me.LastRowX.ToString)
                        System.Windows.Forms.Application.DoEvents()

                    End If

                    ' A cell counts as missing when it has no value or only spaces. The first such
                    ' cell ends the scan of that column.
                    If CObj(rng4.Value) Is Nothing OrElse rng4.Value.ToString.Trim = "" Then
                        missingField = True
                    End If
                    If missingField Then
                        ErrorMsg = Globals.EF(91, "One or more rows are missing the required field: ", "Au moins une rangée ne présente pas le champ requis.") & fn & "."
                        Exit For
                    End If
                Next
                requiredFields.RemoveAt(I)
            End If
        Next

        ' This message replaces any blank-cell message above. A leftover NAME1, for instance,
        ' gives the heading text followed by "NAME1".
        If requiredFields.Count > 0 Then
            ErrorMsg = Globals.EF(92, "The following required field(s) are missing from the selected sheet:", "Le ou les champs requis suivants n'apparaissent pas dans la feuille sélectionnée:") & ControlChars.NewLine & ControlChars.NewLine
            For Each Itm As String In requiredFields
                ErrorMsg = ErrorMsg & Itm & ","
            Next
            ErrorMsg = ErrorMsg.Substring(0, ErrorMsg.Length - 1)
        End If
        Return ErrorMsg
    End Function
    ''' <summary>
    ''' Opens myFileName in the Excel instance from OpenExcel, first closing any earlier workbook
    ''' without saving. Returns True on success and False if the file doesn't exist. After a caught
    ''' error it shows a message and falls through to return False.
    ''' </summary>
    Public Function OpenExcelFile(ByVal myFileName As String) As Boolean
        Try
            If Not File.Exists(myFileName) Then
                Return False
            End If

            If Not XLWBook Is Nothing Then
                XLWBook.Close(False)
            End If

            ' The third argument, ReadOnly True, opens the workbook for reading only.
            XLWBook = XLApp.Workbooks.Open(myFileName, , True)
            Return True

        Catch excomerr As System.Runtime.InteropServices.COMException
            ' This COM error text gets a longer message about mismatches between the language
            ' settings of Excel and Windows.
            If excomerr.Message.Contains("TYPE_E_INVDATAREAD") Then
                RemoteClass.ShowMessageBox(EF(93, "There was an error attempting to open an Excel workbook. Possible reasons:" & ControlChars.NewLine & ControlChars.NewLine & _
                            "1. The file is not a valid Excel workbook, or the workbook is corrupted. Solution: Start Excel and try to open the file. If it fails to open, it is not a valid Excel file." & ControlChars.NewLine & ControlChars.NewLine & _
                            "2. You have an English language version of Excel, but your Windows language setting is for a different language (French, for example). Solution: You can either install the language version of Excel to match your preferred language setting, or you can change your Windows language setting temporarily to English (Control Panel/Regional and Language Settings)." & ControlChars.NewLine & ControlChars.NewLine & _
                            "3. You have the correct version of Excel installed to match your Windows language setting, but you have a different language version of Excel selected as the display language. Solution: Open the Office Language Settings program and change the Display Language to match your Windows language setting.", _
                        "Une erreur s'est produite au moment de l'ouverture d'un classeur Excel. Ce peut-être parce que:" & ControlChars.NewLine & ControlChars.NewLine & _
                            "1. Le fichier n'est pas un classeur Excel valide ou parce que le classeur est corrompu." & ControlChars.NewLine & ControlChars.NewLine & _
                            "2. Vous travaillez avec la version anglaise d'Excel, mais vos paramètres linguistiques Windows sont réglés pour une autre langue (le français, par exemple). Solution: installez une version d'Excel correspondant à vos paramètres linguistiques, ou modifiez les paramètres linguistiques de Windows temporairement (Panneau de configuration/Options régionales et linguistiques)." & ControlChars.NewLine & ControlChars.NewLine & _
                            "3. La version d'Excel installée correspond aux paramètres linguistiques de Windows, mais la langue d'affichage sélectionnée dans Excel n'est pas la même. "), EF(94, "Error Attempting to Open Workbook", "L'ouverture du classeur a provoqué une erreur"))
            Else
                RemoteClass.ShowMessageBox(excomerr.ToString, EF(95, "Error Attempting to Open Workbook", "L'ouverture du classeur a provoqué une erreur"))
            End If
        Catch ex As Exception
            RemoteClass.ShowMessageBox(ex.ToString, "")
        End Try

    End Function
    ''' <summary>
    ''' Creates a company named name1 through the Company object's add sequence and stores its
    ''' number in NewCompanyNumber for ImportData. The three CompanyFlags are cleared only around
    ''' AfterAdd and set back right after it. The connection is reset last.
    ''' </summary>
    Private Sub SetupTargetCompany(ByVal name1 As String)
        Dim comp As New Company(True, False)
        comp.BeforeAdd()
        comp._Name1 = name1
        comp.NewSlipDirect(DT.DataAccessInterface.DTMain)
        comp.UpdateRow_Commit()
        CompanyFlags.CheckT5013GBTable = False
        CompanyFlags.CheckFieldsCode = False
        CompanyFlags.InitSummaryDefaults = False
        comp.AfterAdd()
        CompanyFlags.CheckT5013GBTable = True
        CompanyFlags.CheckFieldsCode = True
        CompanyFlags.InitSummaryDefaults = True
        Me.NewCompanyNumber = comp.CompanyNumber
        Me.CloseAndOpenConnection()

    End Sub

    ''' <summary>
    ''' Renders a cell as a Jet SQL literal for fieldName's type. Yes/no becomes -1 or 0, numbers
    ''' stay bare, dates become #MM/dd/yyyy HH:mm:ss# in invariant culture, and text is quoted with
    ''' inner quotes doubled. Returns "" on any exception or for a type not listed below.
    ''' </summary>
    Public Function SQLData(ByVal fieldName As String, ByVal myData As String) As String
        Dim myTmp As String
        Dim fieldDef As Common.CommonSpace.FieldDefinition
        Dim i As Integer
        Try
            ' A Nothing cell is treated as blank.
            If myData Is Nothing Then myData = ""
            myData = myData.Trim

            ' COMPANY.NAME1 is formatted here, before any field definition is looked up. It is cut
            ' to 35 characters first, then "O'Brien Ltd" becomes 'O''Brien Ltd'.
            If fieldName.ToUpper = "COMPANY.NAME1" Then
                Return "'" & myData.Substring(0, Math.Min(35, myData.Length)).Replace("'", "''") & "'"
            End If

            fieldDef = Me.GetFieldDef(fieldName)

            ' Blank cells take the field's DefaultValue, except yes/no fields, which take 0.
            If myData = "" Then
                If fieldDef.DataType = EFT.at_ELMNotation_YorNblank Then
                    myData = "0"
                Else
                    myData = fieldDef.DefaultValue
                End If
            End If

            myTmp = ""
            Select Case fieldDef.DataType

                Case EFT.at_ELMNotation_YorNblank
                    ' Values starting with Y, and 1 or -1, become -1, Jet's True. Anything else,
                    ' "N" and "0" included, becomes 0.
                    If (myData.ToUpper.StartsWith("Y") Or myData = "1" Or myData = "-1") Then
                        myTmp = "-1"
                    Else
                        myTmp = "0"
                    End If

                Case EFT.at_Decimal, EFT.at_Double, EFT.at_Short, EFT.at_Int
                    ' Non-numeric text silently becomes 0 here; GetErrorDesc is what reports it.
                    If IsNumeric(myData) Then
                        myTmp = myData
                    Else
                        myTmp = "0"
                    End If
                    myTmp = myTmp.Replace(",", "")

                Case EFT.at_Date
                    If IsDate(myData) Then
                        ' Month-first invariant format is what Jet's #…# literals read, whatever
                        ' the user's culture. A value that isn't a date becomes a fixed fallback
                        ' date instead of being rejected.
                        myTmp = "#" & CDate(myData).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
                    Else
                        myTmp = "#" & #1/1/1900#.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
                    End If

                Case EFT.at_TextScalar
                    myTmp = "'" & myData.Replace("'", "''") & "'"

                Case EFT.at_Text, EFT.at_NText
                    ' Control characters 0 to 31, such as tab, CR and LF, are removed so a
                    ' multi-line cell stays one value: "Unit 5" & vbCrLf & "Main St" becomes "Unit
                    ' 5Main St".
                    For i = 0 To 31
                        myData = myData.Replace(Chr(i), "")
                    Next
                    ' Truncation to Size happens before quotes are doubled, so the stored text
                    ' fits Size even though the literal itself may be longer.
                    myTmp = "'" & myData.Substring(0, Math.Min(fieldDef.Size, myData.Length)).Replace("'", "''") & "'"

            End Select

            Return myTmp
        Catch ex As Exception
            Debug.Assert(False, "Error in ConvertData" & ControlChars.CrLf & ex.ToString)
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Pre-import check for rows that name their company in COMPANY.NAME1. It reports names missing
    ''' from the database, which ImportData would create, blank names, and names matching more than
    ''' one company. Returns the message, or "" if all is well. Blocking problems set cannotImport
    ''' True; it is never set False, so the caller must start it False. CompanyName1Col must already
    ''' be set, as ValidateFieldNames does.
    ''' </summary>
    Public Function ValidateCompanies1(ByRef cannotImport As Boolean) As String
        Dim valMsg As String = ""
        Dim newCompanyList As String = ""
        Dim duplicates As String = ""
        Dim toManyNewCompanies As Integer
        Dim prevCo1 As String = ""
        Dim Missing_Name1_field As Boolean

        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(ControlChars.Tab)
        Dim currentRow As String()
        ReDim currentRow(LastColX - 1)

        Try
            Dim c As Integer = 0
            While Not parser.EndOfData
                c += 1
                ' The wait form updates on every line here, not every tenth.
                RemoteClass.ShowPleaseWaitForm(Globals.EF(96, "Checking companies...", "Consultation des entreprises..."), Globals.EF(97, "Row ", "Rangée ") & c.ToString & RatesConstants.TextOf & LastRowX.ToString, False)
                If Me.Aborted Then Exit Try
                currentRow = parser.ReadFields()
                If c = 1 Then
                    ' The heading row isn't searched here, so CompanyName1Col must come from an
                    ' earlier call.
                    If CompanyName1Col = 0 Then

                        valMsg = EF(99, "The 'Import into companies in the Company.Name1 column' option was selected but the column is missing from the worksheet. Data cannot be imported.", "Vous avez choisi d'importer les données dans la colonne COMPANY.NAME1, mais celle-ci ne figure pas dans la feuille de calcul. Les données ne peuvent être importées.") & ControlChars.NewLine & ControlChars.NewLine & _
                            EF(100, "Please insert the column into the worksheet and fill in the company names, or select a different option under 'Company'.", "Veuillez insérer la colonne dans la feuille de calcul et indiquer le nom des entreprises, ou sélectionne une autre option sous « Entreprise ».")
                        cannotImport = True
                        Exit Try
                    End If


                Else
                    ' Uses the same 35-character cut as ImportData. Only a change from the
                    ' previous row triggers a lookup, so a run of rows for one company costs one
                    ' query. A name that returns later, not next to its earlier rows, is looked up
                    ' again and may be listed twice.
                    Dim co1 As String = currentRow(CompanyName1Col).Substring(0, Math.Min(35, currentRow(CompanyName1Col).Length)).Trim
                    If co1 = "" Then
                        Missing_Name1_field = True
                    ElseIf co1 <> prevCo1 Then
                        ' Counts companies whose trimmed Name1 matches, ignoring case: 0 means
                        ' new, and 2 or more means ambiguous.
                        Dim companyCount As Integer = DataAccessInterface.DCount("*", "COMPANY", "UCase(Trim(Name1))='" & co1.ToUpper.Replace("'", "''") & "'", "MAINP")
                        If companyCount = 0 Then
                            newCompanyList &= co1 & ControlChars.NewLine
                            toManyNewCompanies += 1
                        ElseIf companyCount > 1 Then
                            duplicates &= co1 & ControlChars.NewLine
                        End If
                    End If
                    prevCo1 = co1
                End If


            End While
            ' More than 10 new companies gives a count instead of a list of names.
            If toManyNewCompanies > 10 Then
                valMsg = String.Format(Globals.EF(101, "There are {0} companies in the worksheet but not in the database. If you continue, new companies will be created.", "Il y a {0} entreprises dans la feuille de calcul, mais pas dans la base de données. Si vous poursuivez, de nouvelles entreprises seront créées."), toManyNewCompanies.ToString)
            ElseIf toManyNewCompanies > 0 Then
                valMsg = Globals.EF(103, "The following companies are in the worksheet but not in the database. If you continue, new companies will be created.", "Les entreprises suivantes apparaissent dans la feuille de calcul,  mais pas dans la base de données. Si vous poursuivez, de nouvelles entreprises seront créées.") & ControlChars.NewLine & ControlChars.NewLine & newCompanyList
            End If

            ' Later assignments replace earlier text: duplicate names outrank blank names, which
            ' outrank the new-company notice.
            If Missing_Name1_field Then
                valMsg = EF(104, "One or more rows are missing a value in the COMPANY.NAME1 column. Data cannot be imported.", "Il manque une valeur dans au moins une rangée de la colonne COMPANY.NAME1. Les données ne peuvent être importées.")
                cannotImport = True
            End If
            If duplicates.Length > 0 Then
                valMsg = EF(105, "The following companies in the worksheet have two or more occurences in the database. Data cannot be imported.", "Les entreprises suivantes apparaissent plus d'une fois dans la base de données. Les données ne peuvent être importées.") & ControlChars.NewLine & ControlChars.NewLine & duplicates
                cannotImport = True
            End If
        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "Error In ValidateCompanies1")
        Finally
            RemoteClass.ShowPleaseWaitForm("", "", True)
            parser.Close()
            parser = Nothing
        End Try

        Return valMsg
    End Function
    ''' <summary>
    ''' Pre-import check for a COMPANY import. It finds NAME1 in the heading row and lists the names
    ''' missing from the database, which ImportData would create. Only a missing NAME1 column sets
    ''' cannotImport; new companies are only reported.
    ''' </summary>
    Public Function ValidateCompanies2(ByRef cannotImport As Boolean) As String
        Dim valMsg As String = ""
        Dim c1Col As Integer
        Dim c1Value As String
        Dim prevCo1 As String = ""
        Dim newCompanies As New ArrayList
        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(ControlChars.Tab)
        Dim currentRow As String()
        ReDim currentRow(LastColX - 1)

        Try
            Dim I As Integer
            Dim c As Integer = 0
            'First look for NAME1 fields in first row 
            While Not parser.EndOfData
                c += 1
                RemoteClass.ShowPleaseWaitForm(Globals.EF(106, "Checking companies...", "Vérification des entreprises..."), Globals.EF(107, "Row ", "Rangée ") & c.ToString & RatesConstants.TextOf & LastRowX.ToString, False)
                If Me.Aborted Then Exit Try
                currentRow = parser.ReadFields()
                If c = 1 Then
                    For I = 1 To LastColX - 1
                        c1Value = currentRow(I).ToUpper.Trim
                        If c1Value = "NAME1" Then
                            c1Col = I
                            Exit For
                        End If
                    Next
                    If c1Col = 0 Then
                        valMsg = EF(109, "The required Company name field (NAME1) is missing from the worksheet. Data cannot be imported.", "Le champ requis pour le nom d'entreprise (NAME1) n'apparaît pas dans la feuille de calcul. Les données ne peuvent être importées.")
                        cannotImport = True
                        Exit Try
                    End If

                Else
                    ' Names are trimmed and uppercased. As in ValidateCompanies1, a lookup runs
                    ' only when the name differs from the previous row's.
                    Dim co1 As String = currentRow(c1Col).Trim.ToUpper
                    If co1 <> prevCo1 Then
                        Dim companyCount As Integer = DataAccessInterface.DCount("*", "COMPANY", "UCase(Trim(Name1))='" & co1.Replace("'", "''") & "'", "MAINP")
                        If companyCount = 0 Then
                            newCompanies.Add(co1)

                        End If
                    End If
                    prevCo1 = co1


                End If
            End While
            If newCompanies.Count > 10 Then
                valMsg = Globals.EF(110, "There are {0} companies in the worksheet that are not in the database. ", "Le système a repéré {0} entreprises apparaissant dans la feuille de calcul, mais pas dans la base de données. ") & Globals.EF(111, "If you continue, new companies will be created.", "Si vous poursuivez, de nouvelles entreprises seront créées.")
                valMsg = String.Format(valMsg, newCompanies.Count.ToString)
            ElseIf newCompanies.Count > 0 Then
                valMsg = Globals.EF(112, "The following companies are in the worksheet but not in the database. ", "Les entreprises suivantes apparaissent dans la feuille de calcul, mais pas dans la base de données.") & Globals.EF(113, "If you continue, new companies will be created.", "Si vous poursuivez, de nouvelles entreprises seront créées.") & ControlChars.NewLine & ControlChars.NewLine
                For Each Itm As String In newCompanies
                    valMsg = valMsg & Itm & ControlChars.NewLine
                Next
            End If

        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "Error In ValidateCompanies2")
        Finally
            RemoteClass.ShowPleaseWaitForm("", "", True)
            parser.Close()
            parser = Nothing
        End Try


        Return valMsg

    End Function
    ''' <summary>
    ''' Checks each cell under a heading that isn't blank or NULL against its field type with
    ''' GetErrorDesc. Returns a report, or "" when nothing failed. It collects up to 30 cell
    ''' messages plus the distinct column letters with errors. RowsValidated ends as the number of
    ''' data lines read, which ImportData shows as its progress total. A T4 sheet with any PROVEMP
    ''' of QC sets a flag that shows a note in Finally, even after an error.
    ''' </summary>
    Public Function ValidateData() As String
        Dim msg As String = ""
        Dim colHeadings As New ArrayList
        Dim errMsgList As New ArrayList
        Dim errorColumns As New ArrayList
        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(ControlChars.Tab)
        Dim currentRow As String()
        ReDim currentRow(LastColX - 1)

        Dim I As Integer
        Dim rCount As Integer = 0
        Dim B As Integer
        Dim fieldName As FieldDefinition
        Dim currentFieldName As String
        Dim prov As Object
        Dim errorTxt As String
        Dim makeCompany As Boolean
        Try

            While Not parser.EndOfData
                rCount += 1
                If CInt(rCount / 10) = rCount / 10 Then
                    RemoteClass.ShowPleaseWaitForm(Globals.EF(114, "Checking validity of data...", "Vérification de la validité des données..."), Globals.EF(115, "Row ", "Rangée ") & rCount.ToString & RatesConstants.TextOf & LastRowX.ToString, False)
                    System.Windows.Forms.Application.DoEvents()
                End If
                If Me.Aborted Then Exit Try
                currentRow = parser.ReadFields()
                If rCount = 1 Then
                    'read the column headers
                    colHeadings.Clear()
                    colHeadings.Add("")
                    For I = 1 To LastColX - 1
                        ' Headings keep their case here; GetFieldDef matches them ignoring case.
                        colHeadings.Add(currentRow(I))
                    Next

                    ' Reset at the heading so each run counts afresh.
                    RowsValidated = 0
                Else
                    RowsValidated += 1
                    For B = 1 To LastColX - 1
                        If colHeadings.Count = 0 Then
                            Exit For
                        End If
                        currentFieldName = CStr(colHeadings(B))
                        fieldName = Me.GetFieldDef(currentFieldName)

                        If currentFieldName <> "" And currentFieldName <> "NULL" Then

                            prov = currentRow(B).Trim.ToUpper
                            errorTxt = ""

                            ' Values are trimmed and uppercased, and a value equal to the field's
                            ' default isn't checked at all.
                            If Not prov Is Nothing AndAlso prov.ToString <> fieldName.DefaultValue Then
                                errorTxt = Me.GetErrorDesc(fieldName, prov, errorTxt)

                                If errorTxt > "" Then
                                    Dim cellReference As String = ""
                                    ' Converts the text-file index to a sheet column letter, with
                                    ' index 0 as column A. So 1 gives B, 26 gives AA, 51 gives AZ
                                    ' and 52 gives BA; with rCount 7, index 26 yields "AA7".
                                    If Math.Floor(B / 26) > 0 Then
                                        cellReference = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(Math.Floor(B / 26) - 1, 1) & "ABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(B Mod 26, 1)
                                    Else
                                        cellReference = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(B, 1)

                                    End If
                                    cellReference &= rCount.ToString
                                    If errMsgList.Count < 30 Then
                                        errMsgList.Add("Cell " & cellReference & " - " & errorTxt)
                                    End If
                                    ' The letters before the first digit, e.g. "AA" from "AA7",
                                    ' list each column with errors once.
                                    Dim errorColumn As String = cellReference.Substring(0, cellReference.IndexOfAny("0123456789".ToCharArray))
                                    If Not errorColumns.Contains(errorColumn) Then
                                        errorColumns.Add(errorColumn)
                                    End If
                                End If

                            End If
                            ' prov holds the uppercased value, so "qc" matches too.
                            If DataTable = "T4" And currentFieldName = "PROVEMP" And prov = "QC" Then
                                makeCompany = True
                            End If
                        End If
                    Next
                End If

                ' Reading stops once 30 messages are collected.
                If errMsgList.Count >= 30 Then
                    Exit While
                End If
            End While

            System.Windows.Forms.Application.DoEvents()

            If errMsgList.Count > 0 Then
                msg = EF(117, "Column(s) with errors: ", "Les colonnes contenant des erreurs :")
                For Each itm As String In errorColumns
                    msg &= itm & " "
                Next
                If errMsgList.Count > 30 Then
                    msg &= ControlChars.NewLine & String.Format(EF(118, "Here are the first {0} errors:", "Voici les premières {0} erreurs :"), errMsgList.Count.ToString) & ControlChars.NewLine & ControlChars.NewLine
                Else
                    msg &= ControlChars.NewLine & ControlChars.NewLine
                End If

                For Each itm As String In errMsgList
                    msg &= itm & ControlChars.NewLine
                Next
            End If

        Catch ex As Exception
            ' currentRow(0) is column A of the line being read when the error occurred.
            RemoteClass.ShowErrorMessage(ex, "Error In Pre-Import Validation." & ControlChars.NewLine & "Error occured in Row: " & currentRow(0) & ControlChars.NewLine & "Column: " & B.ToString)
        Finally
            RemoteClass.ShowPleaseWaitForm("", "", True)
            parser.Close()
            parser = Nothing
            If makeCompany Then
                RemoteClass.ShowMessageBox(Globals.EF(120, _
                            "The RL-1 slips created by the import will have the values for certain fields " & _
                            "transferred automatically from the equivalent T4 fields, as they would if you entered them manually. " & _
                            "This will only occur if the RL-1 value is zero (or not entered) and the equivalent T4 value is non-zero. " & ControlChars.NewLine & ControlChars.NewLine & _
                            "The following are the equivalent columns: income (INCOME and INCOMER1), union dues (UNION and UNIONR1), " & _
                            "charitable donations (CHARITABLE and CHARITABLER1), CPP/QPP earnings (CPPEARN and QPPEARN) and RPP contributions (RPP and RPPR1). " & ControlChars.NewLine & ControlChars.NewLine & _
                            "If importing into an existing company with RL-1 slips already entered, the EXISTING SLIPS WILL ALSO BE AFFECTED.", _
                            "Cette importation créera des relevés 1 dont les valeurs pour certains champs seront automatiquement prises " & _
                            "des champs de T4 équivalents, comme si elles avaient été saisies manuellement. Ceci ne se produira que si la " & _
                            "valeur du relevé 1 indique zéro (ou n'a pas été saisie) et que le champ équivalent du T4 n'indique pas zéro. " & ControlChars.NewLine & ControlChars.NewLine & _
                            "Les colonnes correspondantes sont les colonnes: income (INCOME and INCOMER1), cotisations syndicales (UNION et UNIONR1), " & _
                            "dons de bienfaisance (CHARITABLE et CHARITABLER1), Gains ouvrant droit à pension RPC/RRQ (CPPEARN et QPPEARN) et cotisations au " & _
                            "(RPP et RPPR1)." & ControlChars.NewLine & ControlChars.NewLine & _
                            "L'importation dans une entreprise existante pour laquelle des relevés 1 ont déjà été saisis AFFECTERA AUSSI CES DERNIERS."), _
                            Globals.EF(121, "About Importing RL-1 and T4 Slips", "À propos de l'importation de relevés 1 et de feuillets T4"))
            End If
        End Try
        Return msg
    End Function
    ''' <summary>
    ''' Reads the target table from cell A1, trimmed and uppercased with "!" removed, so "t4!" gives
    ''' "T4". COMPANY or a slip table sets DataTable and returns the name. A name in
    ''' ReturnTypesAllForVersion returns "~" plus the name and leaves DataTable empty, and anything
    ''' else returns "". DataTable is cleared first, which also clears FieldDefs.
    ''' </summary>
    Public Function ValidateDataTable() As String
        Dim errMsg As String = ""
        Me.DataTable = ""
        Dim sheetName1 As String = XLWSheet.Cells(1, 1).Text.ToString.Trim.ToUpper.Replace("!", "")
        If sheetName1 = "COMPANY" Or Globals.SlipTables.Contains(sheetName1) Then
            errMsg = sheetName1
            Me.DataTable = sheetName1
        ElseIf Common.Globals.ReturnTypesAllForVersion.Contains(sheetName1) Then
            errMsg = "~" & sheetName1

        End If
        Return errMsg
    End Function
    Public Function ValidateCsv(ByVal myFileName As String) As String
        Dim valMsg As String = ""
        Dim colHeadings As String()
        If Not Path.GetExtension(myFileName).ToString.ToUpper = ".CSV" Then
            Return valMsg
        End If
        Dim sr As StreamReader
        Dim strcode As String
        Dim cd As Char() = {","c}
        Me.DataTable = ""
        If myFileName <> "" Then
            sr = New StreamReader(myFileName)
            Try
                strcode = sr.ReadLine
                If Not strcode Is Nothing Then
                    colHeadings = strcode.Split(cd)
                    If colHeadings(0) = "COMPANY" Or Common.Globals.SlipTables.Contains(colHeadings(0)) Then
                        valMsg = colHeadings(0)
                        Me.DataTable = colHeadings(0)
                    End If
                End If
            Finally
                sr.Close()
            End Try
        End If

        Return valMsg
    End Function
    ''' <summary>
    ''' Returns the headings that can't be imported, joined by ", ", or "" if all are usable.
    ''' COMPANYNUMBER, PAYER_ID and an unknown FOO give "COMPANYNUMBER, PAYER_ID, FOO". Blank, NULL
    ''' and COMPANY.NAME1 headings pass, and COMPANY.NAME1 also sets CompanyName1Col. DataTable must
    ''' be set so GetFieldDef can find the known fields.
    ''' </summary>
    Public Function ValidateFieldNames() As String
        Dim valMsg As String = ""
        Dim badFields As String = ""
        Me.CompanyName1Col = 0

        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(ControlChars.Tab)
        Dim currentRow As String()
        ReDim currentRow(LastColX - 1)

        Try
            ' Only the heading line is read.
            currentRow = parser.ReadFields()
            For I As Integer = 1 To LastColX - 1
                Dim s As String = currentRow(I).Trim.ToUpper
                If s = "COMPANY.NAME1" Then
                    Me.CompanyName1Col = I
                End If

                If s <> "" And s <> "NULL" And s <> "COMPANY.NAME1" Then
                    ' The company number and any *_ID column are always refused, whatever the
                    ' field definitions contain.
                    If s = "COMPANYNUMBER" Or s.EndsWith("_ID") Then
                        badFields &= s & ", "
                    ElseIf Me.IsBadField(s) Then
                        badFields &= s & ", "
                    Else
                        Dim fieldDef As FieldDefinition = Me.GetFieldDef(s)
                        If fieldDef.FieldName = "" Then
                            badFields &= s & ", "
                        End If

                    End If
                End If
            Next I


            If badFields > "" Then
                ' Cuts the final ", " from the list.
                badFields = badFields.Substring(0, badFields.Length - 2)
            End If
            valMsg = badFields


        Catch ex As Exception
            RemoteClass.ShowMessageBox(ex.Message, "ValidateFieldNames")
        Finally
            parser.Close()
            parser = Nothing
        End Try

        Return valMsg
    End Function
    ''' <summary>
    ''' Lists headings that repeat, ignoring case, blanks and NULL. Each extra copy adds one entry,
    ''' so a name given three times appears twice, e.g. "SIN, SIN".
    ''' </summary>
    Public Function ValidateNoDuplicateFieldNames() As String
        Dim valMsg As String = ""
        Dim badFields As String = ""
        Dim checkList As New ArrayList

        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(ExportedFile)
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(ControlChars.Tab)
        Dim currentRow As String()
        ReDim currentRow(LastColX - 1)

        Try
            currentRow = parser.ReadFields()
            checkList.Clear()
            For I As Integer = 1 To LastColX - 1
                Dim s As String = currentRow(I).Trim.ToUpper
                If s <> "" And s <> "NULL" Then
                    If checkList.Contains(s) Then
                        badFields &= s & ", "
                    Else
                        checkList.Add(s)
                    End If
                End If
            Next I
            If badFields > "" Then badFields = badFields.Substring(0, badFields.Length - 2)
            valMsg = badFields
        Catch ex As Exception
            RemoteClass.ShowMessageBox(ex.Message, "ValidateFieldNames")
        Finally
            parser.Close()
            parser = Nothing
        End Try

        Return valMsg
    End Function
#End Region

End Class
