' Rebuilds the R15SETEMP print table from R15SEGB for each selected company, spreading the
' company's A1, A2 and A3 section lines across as many form copies as needed, four lines per copy.
' For each company it first clears the old rows and inserts one empty row per copy. It then reads
' the source rows in section and line order and builds one UPDATE statement per copy that fills
' numbered column slots. After those updates run, every copy except the last is marked to point at
' the last copy, and the connection is closed once all companies are done.
Option Strict Off
Option Explicit On

Imports Common
Imports DT.DataAccess
Imports DT.DataAccessShared
Imports DT.DataAccessInterface

Partial Public Class BTObjects
#Region "Taxslip data"

#Region "FillTables"

    ''' <summary>
    ''' selectedCompanyNumbers is a comma-separated list, and each entry becomes a quoted SQL
    ''' literal. When printNil is True, a company with no lines still gets one blank copy.
    ''' </summary>
    Private Shared Sub PopulateR15SETemp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        Const tableName As String = "R15SEGB"

        Dim R15SETemp As String = "R15SETEMP"
        Dim maxNumOfLines As Integer = 0

        ' Cicle the printing process for each selectedCompanyNumbers
        Dim selectedCompanyNumbersArray As Array = ("'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'").Split(",")
        ' Example: "10,20" becomes "'10','20'" and splits into "'10'" and "'20'" with the quotes
        ' kept, so the SQL below concatenates selectedCompanyNumber without adding quotes of its
        ' own.
        For Each selectedCompanyNumber As String In selectedCompanyNumbersArray

            Dim selCompanyNumbers As String = "CompanyNumber = " & selectedCompanyNumber

            ' Remove the previous data in the table for that Company Number
            DTMain.ExecuteDelete("Delete From " & R15SETemp & " Where " & selCompanyNumbers)

            ' Fill the R15SETemp table with the data from SEGB
            maxNumOfLines = 0

            ' Cycle to create identical records in R15SETemp for each record
            ' in SEGB for the particular CompanyNumber. Find the company with more
            ' records
            maxNumOfLines = Math.Max(maxNumOfLines, Math.Ceiling(
              DT.DataAccessInterface.DCount("*", tableName, "SectionCode='A1' And LineNumber>0 And " & selCompanyNumbers, "MAIN") / 4))
            ' The copy count is the largest of the three section counts divided by four and
            ' rounded up. For example, 9 A1 rows, 2 A2 rows and no A3 rows give Max(3, 1, 0) = 3
            ' copies. The Double from Math.Ceiling is narrowed to Integer because Option Strict is
            ' Off.
            maxNumOfLines = Math.Max(maxNumOfLines, Math.Ceiling(
                                DT.DataAccessInterface.DCount("*", tableName, "SectionCode='A2' And LineNumber>0 And " & selCompanyNumbers, "MAIN") / 4))
            maxNumOfLines = Math.Max(maxNumOfLines, Math.Ceiling(
                                DT.DataAccessInterface.DCount("*", tableName, "SectionCode='A3' And LineNumber>0 And " & selCompanyNumbers, "MAIN") / 4))

            ' Without printNil, a company with no qualifying lines gets zero copies, so no rows
            ' are inserted and the update loops below do nothing.
            If printNil Then maxNumOfLines = Math.Max(1, maxNumOfLines)

            Dim copyNumber As Integer
            ' These rows must exist before the updates, since each UPDATE only targets an existing
            ' CompanyNumber and CopyNumber pair.
            For copyNumber = 1 To maxNumOfLines
                DTMainP.ExecuteInsert("Insert Into " & R15SETemp & " (CompanyNumber,CopyNumber) Values (" & selectedCompanyNumber & "," & copyNumber.ToString & ")")
            Next copyNumber
            CloseTaxslipConnectionP()

            ' Index copyNumber - 1 holds the SET clause for that copy.
            Dim UpdateStatement(maxNumOfLines - 1) As String

            For copyNumber = 1 To maxNumOfLines
                UpdateStatement(copyNumber - 1) = "Update " & R15SETemp & " Set "
            Next copyNumber

            Dim dataAvailable As Boolean = False

            Dim dataSet As New DataSet
            Dim SQLstring As String

            ' The ordering matters because the renumbering below keeps a running count that resets
            ' whenever the section code changes, so each section's rows must arrive together.
            SQLstring = "Select * From " & tableName & " Where CompanyNumber=" & selectedCompanyNumber & " Order By SectionCode,LineNumber "
            DTMainP.CreateDataSet(dataSet, tableName, SQLstring, ConnectionAction.None)

            ' Fill the R15SE table with the data for ONE particular company number
            Dim lastSection As String = "", sectionCount As Integer = 0
            For Each datarow As DataRow In dataSet.Tables(0).Rows
                Dim lineNumber As Integer = IfNull(datarow("LineNumber"), 0)
                Dim sectionCode As String = IfNull(datarow("SectionCode"), "")
                Dim datacolumns As Integer = 4
                If lineNumber >= 1 And sectionCode >= "A1" And sectionCode <= "A3" Then
                    ' Stored LineNumber values are replaced by a running count within the section,
                    ' so gaps in the source numbering leave no empty slots.
                    If sectionCode <> lastSection Then lastSection = sectionCode : sectionCount = 0
                    sectionCount += 1
                    lineNumber = sectionCount
                    Dim intLineNumberDR As Integer = lineNumber
                    ' The copy and slot come from the running count. For the 6th A2 row, rowNumber
                    ' = Ceiling(6 / 4) = 2 and DivRem leaves remainder 2 in lineNumber, giving
                    ' column A2Identification02 on copy 2. For the 8th row the remainder is 0,
                    ' which the next check turns into slot 4.
                    Dim rowNumber As Integer = Math.Ceiling(lineNumber / datacolumns)
                    Dim intFracDR As Single = Math.DivRem(intLineNumberDR, datacolumns, lineNumber)
                    If lineNumber = 0 Then lineNumber = datacolumns
                    dataAvailable = True
                    Select Case sectionCode
                        Case "A1"
                            ' Column names are the section code, the field and a two-digit slot,
                            ' e.g. A1ExpensesCEE03. Text values have their single quotes doubled,
                            ' and null numbers become 0.
                            UpdateStatement(rowNumber - 1) &= sectionCode & "Identification" & lineNumber.ToString.PadLeft(2, "0") & "='" & IfNull(datarow("Identification"), "").ToString.Replace("'", "''") & "',"
                            ' A null date adds no assignment, so that column is left unchanged.
                            ' Otherwise the value is wrapped in # delimiters as a date literal.
                            If Not IsDBNull(datarow("Date")) Then UpdateStatement(rowNumber - 1) &= sectionCode & "Date" & lineNumber.ToString.PadLeft(2, "0") & "=#" & datarow("Date") & "#,"
                            UpdateStatement(rowNumber - 1) &= sectionCode & "ExpensesCEE" & lineNumber.ToString.PadLeft(2, "0") & "=" & IfNull(datarow("ExpensesCEE"), 0) & ","
                            UpdateStatement(rowNumber - 1) &= sectionCode & "ExpensesCDE" & lineNumber.ToString.PadLeft(2, "0") & "=" & IfNull(datarow("ExpensesCDE"), 0) & ","
                            UpdateStatement(rowNumber - 1) &= sectionCode & "ExpensesShare" & lineNumber.ToString.PadLeft(2, "0") & "=" & IfNull(datarow("ExpensesShare"), 0) & ","
                        Case "A2"
                            UpdateStatement(rowNumber - 1) &= sectionCode & "Identification" & lineNumber.ToString.PadLeft(2, "0") & "='" & IfNull(datarow("Identification"), "").ToString.Replace("'", "''") & "',"
                            If Not IsDBNull(datarow("Date")) Then UpdateStatement(rowNumber - 1) &= sectionCode & "Date" & lineNumber.ToString.PadLeft(2, "0") & "=#" & datarow("Date") & "#,"
                            UpdateStatement(rowNumber - 1) &= sectionCode & "AssistanceCEE" & lineNumber.ToString.PadLeft(2, "0") & "=" & IfNull(datarow("AssistanceCEE"), 0) & ","
                            UpdateStatement(rowNumber - 1) &= sectionCode & "AssistanceCDE" & lineNumber.ToString.PadLeft(2, "0") & "=" & IfNull(datarow("AssistanceCDE"), 0) & ","
                        Case "A3"
                            UpdateStatement(rowNumber - 1) &= sectionCode & "Identification" & lineNumber.ToString.PadLeft(2, "0") & "='" & IfNull(datarow("Identification"), "").ToString.Replace("'", "''") & "',"
                            If Not IsDBNull(datarow("Date")) Then UpdateStatement(rowNumber - 1) &= sectionCode & "Date" & lineNumber.ToString.PadLeft(2, "0") & "=#" & datarow("Date") & "#,"
                            UpdateStatement(rowNumber - 1) &= sectionCode & "AdjustmentsCEE" & lineNumber.ToString.PadLeft(2, "0") & "=" & IfNull(datarow("AdjustmentsCEE"), 0) & ","
                            UpdateStatement(rowNumber - 1) &= sectionCode & "AdjustmentsCDE" & lineNumber.ToString.PadLeft(2, "0") & "=" & IfNull(datarow("AdjustmentsCDE"), 0) & ","
                    End Select
                Else
                    ' Rows with LineNumber below 1, or with a section outside A1 to A3, are
                    ' skipped. The assertion only reports them in debug builds.
                    Debug.Assert(False, "Error in LineNumber or SectionCode in R15SEGB")
                End If
            Next

            For copyNumber = 1 To maxNumOfLines
                Dim arrayIndex As Integer = copyNumber - 1
                ' Each assignment ends with a comma, so the last comma is removed before the WHERE
                ' clause is appended.
                If UpdateStatement(arrayIndex).EndsWith(",") Then UpdateStatement(arrayIndex) = UpdateStatement(arrayIndex).Remove(UpdateStatement(arrayIndex).LastIndexOf(","), 1)
                UpdateStatement(arrayIndex) &= " Where CopyNumber=" & copyNumber.ToString & " And " & selCompanyNumbers
                ' dataAvailable becomes True on any qualifying row for the company. While it stays
                ' False, as for a printNil blank copy, no update runs and the copy keeps only its
                ' key columns.
                If dataAvailable Then DTMainP.ExecuteSQL(UpdateStatement(arrayIndex), False)
            Next copyNumber
            CloseTaxslipConnectionP()

            ' Every copy below the last gets the "See last copy" text. With one copy or none, no
            ' row matches.
            SQLstring = "Update " & R15SETemp & " Set SeeLastForm = 'See last copy'"
            SQLstring &= " Where CopyNumber<" & maxNumOfLines.ToString & " And " & selCompanyNumbers
            DTMainP.ExecuteSQL(SQLstring, False)

        Next selectedCompanyNumber

        ' A single close after all companies releases the connection that the inserts, dataset
        ' loads and updates share.
        DTMainP.CloseConnection()

    End Sub

#End Region

#End Region


End Class
