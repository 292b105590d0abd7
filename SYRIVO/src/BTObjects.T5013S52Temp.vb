' Builds print rows in T5013S52TEMP for each selected company from its detail lines in T5013S52GB,
' laying them out four lines per section on each form copy. For each company, old rows are
' deleted, the number of copies is worked out from the largest of sections A1 to A4, and one blank
' row is inserted for each copy. The ordered detail rows are then turned into one UPDATE statement
' per copy, which fills numbered slot columns. Earlier copies are marked to point at the last one,
' and the totals from T5013S52 are written only onto the last copy.
Imports Common.Globals
Imports DT.DataAccessInterface

Partial Public Class BTObjects


    ''' <summary>
    ''' selectedCompanyNumbers is a comma-separated list; printNil forces one form even when a
    ''' company has no detail lines. Each company is processed fully, from delete through totals,
    ''' before the next one starts.
    ''' </summary>
    Private Shared Sub PopulateT5013S52Temp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        Dim lookIn As String = "T5013S52GB"
        Dim table As String = "T5013S52TEMP"
        Dim recAdded As Integer
        Dim copyCount As Integer = 0

        Dim testcompaniesArray As Array
        Dim testcondition, CompanyNumbers As String
        ' Doubles any embedded quotes and wraps every list item in quotes, so "12,34" becomes
        ' "'12','34'" and splits into "'12'" and "'34'". These are ready to paste into the SQL
        ' conditions below.
        CompanyNumbers = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"
        testcompaniesArray = CompanyNumbers.Split(","c)

        '===== SPESHL CASE FOR EACH COMPANY NS INCLUDED '=====================================================
        For Each selectedCompany_Nr As String In testcompaniesArray
            testcondition = "CompanyNumber = " & selectedCompany_Nr
            '' reikia islieti visus ankstesnius irasus.
            DTMain.ExecuteDelete("Delete From " & table & " Where " & testcondition)

            ' Resets the count per company; each section needs ceiling(lines/4) copies and the
            ' largest wins. For example, A1 with 9 lines gives 3 and A2 with 4 gives 1, so
            ' copyCount is 3. Only LineNumber>0 is counted, matching the rows the loop below
            ' accepts.
            copyCount = 0

            copyCount = Math.Max(copyCount, Math.Ceiling(DCount("*", lookIn, "SectionCode='A1' And LineNumber>0 And " & testcondition, "MAIN") / 4))

            copyCount = Math.Max(copyCount, Math.Ceiling(DCount("*", lookIn, "SectionCode='A2' And LineNumber>0 And " & testcondition, "MAIN") / 4))

            copyCount = Math.Max(copyCount, Math.Ceiling(DCount("*", lookIn, "SectionCode='A3' And LineNumber>0 And " & testcondition, "MAIN") / 4))

            copyCount = Math.Max(copyCount, Math.Ceiling(DCount("*", lookIn, "SectionCode='A4' And LineNumber>0 And " & testcondition, "MAIN") / 4))


            'If zero needed then prints one form with zeroes
            If printNil = True Then copyCount = Math.Max(1, copyCount)

            '' irasom tiek, kiek reikia.
            For recAdded = 1 To copyCount
                ' Creates the empty rows that the per-copy UPDATE statements below fill in; one
                ' row per copy, numbered 1 to copyCount.
                DTMainP.ExecuteInsert("Insert Into " & table & " (CompanyNumber,CopyNumber) Values (" & selectedCompany_Nr & "," & recAdded.ToString & ")")
            Next
            CloseTaxslipConnectionP()


            ' One statement per copy, indexed CopyNumber-1. When copyCount is 0 the array is empty
            ' and the loops below do nothing.
            Dim strSQL(copyCount - 1) As String
            For recAdded = 1 To copyCount
                strSQL(recAdded - 1) = "Update " & table & " Set "
            Next

            Dim ds As DataSet
            Dim strInitSQL As String
            Dim blnData As Boolean
            Dim currentLine As Integer
            Dim calcCopyNumb As Integer
            Dim intNumbPerForm As Integer
            Dim curRecord As DataRow
            Dim newCode As String
            Dim lastCode As String = ""
            Dim sectionLine As Integer = 0
            blnData = False
            ds = New DataSet
            ' The sort by SectionCode and then LineNumber is required: sectionLine is reset only
            ' when the code changes, so unsorted rows would restart the numbering and overwrite
            ' slots.
            strInitSQL = "Select * From " & lookIn & " Where CompanyNumber=" & selectedCompany_Nr & " Order By SectionCode,LineNumber "
            DTMainP.CreateDataSet(ds, lookIn, strInitSQL, ConnectionAction.DontOpenCloseConnection)

            For Each curRecord In ds.Tables(0).Rows

                ' For all the lines there are when its one form only.
                With curRecord
                    currentLine = CInt(IfNull(.Item("LineNumber"), 0))
                    newCode = CStr(IfNull(.Item("SectionCode"), ""))
                End With
                intNumbPerForm = 4

                ' String comparison on SectionCode; rows that fail this check are only asserted in
                ' debug builds and otherwise skipped.
                If currentLine >= 1 And newCode >= "A1" And newCode <= "A4" Then
                    If newCode <> lastCode Then
                        lastCode = newCode
                        sectionLine = 0
                    End If
                    ' sectionLine is the row's position within its section, not its stored
                    ' LineNumber, so gaps in LineNumber do not leave empty slots. The 6th A2 row
                    ' goes to copy ceiling(6/4)=2.
                    sectionLine += 1
                    Dim line = sectionLine
                    calcCopyNumb = Math.Ceiling(sectionLine / intNumbPerForm)

                    ' DivRem returns the remainder through its third argument, overwriting
                    ' currentLine with the slot on the form; the quotient is not used. Position 6
                    ' gives remainder 2 (slot 2), and position 8 gives 0, which the next line
                    ' turns into slot 4.
                    Dim quotient As Single = Math.DivRem(line, intNumbPerForm, currentLine)

                    If currentLine = 0 Then currentLine = intNumbPerForm
                    ' Marks that at least one slot was appended. Without data, each statement is
                    ' still just "Update ... Set " and must not be run.
                    blnData = True
                    Select Case newCode
                        Case "A1"
                            ' Column names are the section code, the field name and a two-digit
                            ' slot, for example A2Identification02. Text values are quoted with
                            ' embedded quotes doubled.
                            strSQL(calcCopyNumb - 1) &= String.Concat(New String() {newCode, "Identification", currentLine.ToString.PadLeft(2, "0"c), "='",
                                                          IfNull(curRecord.Item("Identification"), "").ToString.Replace("'", "''"), "',"})
                            ' A null date adds nothing, so that slot's date column keeps whatever
                            ' the inserted row holds. Non-null dates are wrapped in # delimiters.
                            If Not IsDBNull(curRecord.Item("Date")) Then
                                strSQL(calcCopyNumb - 1) &= newCode & "Date" & currentLine.ToString.PadLeft(2, "0"c) & "=#" & curRecord.Item("Date") & "#,"
                            End If
                            ' Numeric fields are written unquoted, with null replaced by 0.
                            strSQL(calcCopyNumb - 1) &= newCode & "RenouncedCEE" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("RenouncedCEE"), 0) & ","
                            strSQL(calcCopyNumb - 1) &= newCode & "RenouncedCDE" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("RenouncedCDE"), 0) & ","
                            strSQL(calcCopyNumb - 1) &= newCode & "PortionIntFreeCEE" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("PortionIntFreeCEE"), 0) & ","

                        Case "A2"
                            strSQL(calcCopyNumb - 1) &= String.Concat(New String() {newCode, "Identification", currentLine.ToString.PadLeft(2, "0"c), "='",
                                                          IfNull(curRecord.Item("Identification"), "").ToString.Replace("'", "''"), "',"})
                            If Not IsDBNull(curRecord.Item("Date")) Then
                                strSQL(calcCopyNumb - 1) &= newCode & "Date" & currentLine.ToString.PadLeft(2, "0"c) & "=#" & curRecord.Item("Date") & "#,"
                            End If
                            strSQL(calcCopyNumb - 1) &= newCode & "AssistanceCEE" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("AssistanceCEE"), 0) & ","
                            strSQL(calcCopyNumb - 1) &= newCode & "AssistanceCDE" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("AssistanceCDE"), 0) & ","

                        Case "A3"
                            strSQL(calcCopyNumb - 1) &= String.Concat(New String() {newCode, "Identification", currentLine.ToString.PadLeft(2, "0"c), "='",
                                                           IfNull(curRecord.Item("Identification"), "").ToString.Replace("'", "''"), "',"})
                            If Not IsDBNull(curRecord.Item("Date")) Then
                                strSQL(calcCopyNumb - 1) &= newCode & "Date" & currentLine.ToString.PadLeft(2, "0"c) & "=#" & curRecord.Item("Date") & "#,"
                            End If
                            strSQL(calcCopyNumb - 1) &= newCode & "ExpensesITC" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("ExpensesITC"), 0) & ","
                            strSQL(calcCopyNumb - 1) &= newCode & "PortionIntFreeITC" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("PortionIntFreeITC"), 0) & ","

                        Case "A4"
                            strSQL(calcCopyNumb - 1) &= String.Concat(New String() {newCode, "Identification", currentLine.ToString.PadLeft(2, "0"c), "='",
                                                           IfNull(curRecord.Item("Identification"), "").ToString.Replace("'", "''"), "',"})
                            ' Section A4 has no Date column, only the four provincial credit
                            ' amounts.
                            strSQL(calcCopyNumb - 1) &= newCode & "ExpensesBCtaxCredit" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("ExpensesBCtaxCredit"), 0) & ","
                            strSQL(calcCopyNumb - 1) &= newCode & "ExpensesSKtaxCredit" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("ExpensesSKtaxCredit"), 0) & ","
                            strSQL(calcCopyNumb - 1) &= newCode & "ExpensesMBtaxCredit" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("ExpensesMBtaxCredit"), 0) & ","
                            strSQL(calcCopyNumb - 1) &= newCode & "ExpensesONtaxCredit" & currentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(curRecord.Item("ExpensesONtaxCredit"), 0) & ","

                    End Select
                Else
                    Debug.Assert(False, "Error in LineNumber or SectionCode in T5013S52GB")
                End If
            Next

            For recAdded = 1 To copyCount
                Dim cnt As Integer = recAdded - 1
                ' Every appended fragment ends with a comma, so only the final one is stripped
                ' before the WHERE clause is added.
                If strSQL(cnt).EndsWith(",") Then strSQL(cnt) = strSQL(cnt).Remove(strSQL(cnt).LastIndexOf(","), 1)

                strSQL(cnt) &= " Where CopyNumber=" & recAdded.ToString & " And " & testcondition
                ' Each statement is limited to its own copy row and company.
                If blnData Then DTMainP.ExecuteSQL(strSQL(cnt), False)
            Next
            CloseTaxslipConnectionP()

            'For the rest of the forms only totals are printed
            strInitSQL = "Update " & table & " Set SeeLastForm = 'See last copy'"
            ' Every copy before the last is marked; with a single copy, no row matches.
            strInitSQL &= " Where CopyNumber<" & copyCount.ToString & " And " & testcondition
            DTMainP.ExecuteSQL(strInitSQL, False)

            strInitSQL = "Update " & table & " Set "
            ' The totals come from T5013S52 for the same company, with null replaced by 0, and are
            ' written only onto the last copy. If copyCount is 0, no rows exist and nothing is
            ' updated.
            strInitSQL &= "Total_120_121=" & IfNull(DLookup("Total_120_121", "T5013S52", testcondition, "MAIN"), 0) & ","
            strInitSQL &= "Total_124_125=" & IfNull(DLookup("Total_124_125", "T5013S52", testcondition, "MAIN"), 0) & ","
            strInitSQL &= "Calc_120_121=" & IfNull(DLookup("Calc_120_121", "T5013S52", testcondition, "MAIN"), 0) & ","
            strInitSQL &= "Calc_124_125=" & IfNull(DLookup("Calc_124_125", "T5013S52", testcondition, "MAIN"), 0) & ","
            strInitSQL &= "Penalty_120_121=" & IfNull(DLookup("Penalty_120_121", "T5013S52", testcondition, "MAIN"), 0) & ","
            strInitSQL &= "Penalty_124_125=" & IfNull(DLookup("Penalty_124_125", "T5013S52", testcondition, "MAIN"), 0) & ","
            'TotalPenalty
            strInitSQL &= "TotalPenalty=" & IfNull(DLookup("TotalPenalty", "T5013S52", testcondition, "MAIN"), 0)
            strInitSQL &= " Where CopyNumber=" & copyCount.ToString & " And " & testcondition
            DTMainP.ExecuteSQL(strInitSQL, False)
        Next
        ' Closed once, after all companies have been processed.
        DTMainP.CloseConnection()
    End Sub
End Class
