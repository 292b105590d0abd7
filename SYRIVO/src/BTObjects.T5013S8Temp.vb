' Fills T5013S8TEMP with one record per printed copy of each selected company's schedule,
' spreading the company's T5013S8GB lines across copies of fifteen row slots each. For each
' company, the old temp rows are deleted and one row per copy is inserted. The source lines are
' then read in LineNumber order and turned into two UPDATE statements per copy, which run against
' those inserted rows, so the inserts must come first. Every copy except the last then gets the
' 'See last copy' note, and only the last copy receives totals read from T5013S8.
Imports SYRIVO.ReportFunctions
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics
Imports DT
Imports Common.Globals
Imports System.Math

Partial Public Class BTObjects

    ''' <summary>
    ''' When printNil is set, a company with no lines still gets one blank copy; otherwise it gets
    ''' no temp rows and every later update for it matches nothing.
    ''' </summary>
    Private Shared Sub PopulateT5013S8Temp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        Const T5013S8TableName As String = "T5013S8GB"
        ' Row slots per copy; both the copy count and each line's slot number are derived from it.
        Const NumberOfRows As Integer = 15
        Const T5013S8TempTable As String = "T5013S8TEMP"
        Dim company As String
        Dim where As String
        Dim numCopies As Integer = 0
        Dim columnUpdateCommand(), rowUpdateCommand() As String
        Dim usingLine As Boolean()
        Dim quotedCompanyNumbers As String
        Dim selectedCompanyNumbersArray() As String
        Dim sqlCommand As String
        Dim copyNumber As Integer
        Dim dataSet As DataSet
        Dim rowNumber As Integer
        Dim rowCount As Integer
        Dim startingRowNumber As Integer
        Dim currentRule50 As Single
        Dim myRowIndex As Integer
        Dim currentRow As DataRow

        Dim i, j, calcLine As Integer
        ' Doubles embedded quotes and wraps each comma-separated number in quotes, e.g. 12,34
        ' becomes '12','34', so each split element can go into SQL as a string literal.
        quotedCompanyNumbers = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"
        selectedCompanyNumbersArray = quotedCompanyNumbers.Split(",")
        For Each company In selectedCompanyNumbersArray
            ' This filter is shared by the delete, the count, every update and the totals lookup,
            ' e.g. CompanyNumber = '12'.
            where = "CompanyNumber = " & company
            ' Clearing first keeps a rerun from leaving duplicate CopyNumber rows for the company.
            DataAccessInterface.DTMain.ExecuteDelete("Delete From " & T5013S8TempTable & " Where " & where)
            ' Copies needed at 15 lines each: 31 lines gives 31/15 = 2.07, rounded up to 3, and
            ' zero lines gives 0.
            numCopies = Ceiling(DataAccessInterface.DCount("*", T5013S8TableName, where, "MAIN") / NumberOfRows)
            If printNil Then numCopies = Max(1, numCopies)
            For i = 1 To numCopies
                DataAccessInterface.DTMainP.ExecuteInsert("Insert Into " & T5013S8TempTable & " (CompanyNumber,CopyNumber) Values (" & company & "," & i.ToString() & ")")
            Next
            DataAccessInterface.CloseTaxslipConnectionP()
            ' Holds one pending statement pair and one used flag per copy, at index copy minus
            ' one; with zero copies these arrays are empty and the loops below do nothing.
            ReDim columnUpdateCommand(numCopies - 1)
            ReDim rowUpdateCommand(numCopies - 1)
            ReDim usingLine(numCopies - 1)
            For i = 1 To numCopies
                columnUpdateCommand(i - 1) = "Update " & T5013S8TempTable & " Set "
                rowUpdateCommand(i - 1) = "Update " & T5013S8TempTable & " Set "
                usingLine(i - 1) = False
            Next
            dataSet = New DataSet
            ' Ordering by LineNumber fixes which copy and which slot each line lands in.
            sqlCommand = "Select * From " & T5013S8TableName & " Where CompanyNumber=" & company & " Order By LineNumber "
            DataAccessInterface.DTMainP.CreateDataSet(dataSet, T5013S8TableName, sqlCommand, Common.Globals.ConnectionAction.None)
            rowCount = 0
            rowNumber = 0
            For Each currentRow In dataSet.Tables(0).Rows
                rowCount = rowCount + 1
                calcLine = Ceiling(rowCount / NumberOfRows)
                currentRule50 = DivRem(rowCount, NumberOfRows, rowNumber)
                If rowNumber = 0 Then rowNumber = NumberOfRows
                ' Marks the copy as having at least one assignment, so a copy with an empty Set
                ' list is never executed.
                usingLine(calcLine - 1) = True
                ' Columns 1 to 6 of a slot go into one statement and columns 7 to 13 into the
                ' other, with slot numbers padded to two digits, e.g. Col1Row03. Only ClassNumber
                ' is quoted as text, and null numeric values become 0.
                columnUpdateCommand(calcLine - 1) = columnUpdateCommand(calcLine - 1) & "Col1Row" & rowNumber.ToString.PadLeft(2, "0"c) & "='" & IfNull(currentRow("ClassNumber"), "").ToString.Replace("'", "''") & "',"
                columnUpdateCommand(calcLine - 1) = columnUpdateCommand(calcLine - 1) & "Col2Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("Undepreciated"), 0) & ","
                columnUpdateCommand(calcLine - 1) = columnUpdateCommand(calcLine - 1) & "Col3Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("CostOfAdditions"), 0) & ","
                columnUpdateCommand(calcLine - 1) = columnUpdateCommand(calcLine - 1) & "Col4Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("NetAdjustments"), 0) & ","
                columnUpdateCommand(calcLine - 1) = columnUpdateCommand(calcLine - 1) & "Col5Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("CostOrProceeds"), 0) & ","
                columnUpdateCommand(calcLine - 1) = columnUpdateCommand(calcLine - 1) & "Col6Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("UndepreciatedStart"), 0) & ","
                rowUpdateCommand(calcLine - 1) = rowUpdateCommand(calcLine - 1) & "Col7Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("Rule50"), 0) & ","
                rowUpdateCommand(calcLine - 1) = rowUpdateCommand(calcLine - 1) & "Col8Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("Reduced"), 0) & ","
                rowUpdateCommand(calcLine - 1) = rowUpdateCommand(calcLine - 1) & "Col9Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("Rate"), 0) & ","
                rowUpdateCommand(calcLine - 1) = rowUpdateCommand(calcLine - 1) & "Col10Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("Recapture"), 0) & ","
                rowUpdateCommand(calcLine - 1) = rowUpdateCommand(calcLine - 1) & "Col11Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("TerminalLoss"), 0) & ","
                rowUpdateCommand(calcLine - 1) = rowUpdateCommand(calcLine - 1) & "Col12Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("CapitalCost"), 0) & ","
                rowUpdateCommand(calcLine - 1) = rowUpdateCommand(calcLine - 1) & "Col13Row" & rowNumber.ToString.PadLeft(2, "0"c) & "=" & IfNull(currentRow("UndepreciatedEnd"), 0) & ","

            Next
            For i = 1 To numCopies
                j = i - 1
                ' Drops the trailing comma left by the last assignment before the copy-specific
                ' Where clause is appended.
                If columnUpdateCommand(j).EndsWith(",") Then columnUpdateCommand(j) = columnUpdateCommand(j).Remove(columnUpdateCommand(j).LastIndexOf(","), 1)
                columnUpdateCommand(j) = columnUpdateCommand(j) & " Where CopyNumber=" & i.ToString() & " And " & where
                If usingLine(j) Then DataAccessInterface.DTMainP.ExecuteSQL(columnUpdateCommand(j), False)
                If rowUpdateCommand(j).EndsWith(",") Then rowUpdateCommand(j) = rowUpdateCommand(j).Remove(rowUpdateCommand(j).LastIndexOf(","), 1)
                rowUpdateCommand(j) = rowUpdateCommand(j) & " Where CopyNumber=" & i.ToString() & " And " & where
                If usingLine(j) Then DataAccessInterface.DTMainP.ExecuteSQL(rowUpdateCommand(j), False)
            Next
            DataAccessInterface.CloseTaxslipConnectionP()
            ' Copies numbered below the last, e.g. 1 and 2 of 3, refer the reader to the final
            ' copy; with a single copy nothing matches.
            sqlCommand = "Update " & T5013S8TempTable & " Set SeeLastForm = 'See last copy'"
            sqlCommand = sqlCommand & " Where CopyNumber<" & numCopies.ToString() & " And " & where
            DataAccessInterface.DTMainP.ExecuteSQL(sqlCommand, False)
            sqlCommand = "Update " & T5013S8TempTable & " Set "
            ' Totals come from the T5013S8 table rather than from the lines written above, and a
            ' missing value becomes 0.
            sqlCommand = sqlCommand & "Total10=" & IfNull(DataAccessInterface.DLookup("Total10", "T5013S8", where, "MAIN"), 0) & ","
            sqlCommand = sqlCommand & "Total11=" & IfNull(DataAccessInterface.DLookup("Total11", "T5013S8", where, "MAIN"), 0) & ","
            sqlCommand = sqlCommand & "Total12=" & IfNull(DataAccessInterface.DLookup("Total12", "T5013S8", where, "MAIN"), 0)
            ' Only the last copy carries the totals.
            sqlCommand = sqlCommand & " Where CopyNumber=" & numCopies.ToString() & " And " & where
            DataAccessInterface.DTMainP.ExecuteSQL(sqlCommand, False)
        Next
        ' Closes the connection once, after every company has been processed.
        DataAccessInterface.DTMainP.CloseConnection()
    End Sub

End Class
