' Builds the per-copy print rows of T5013S100TEMP from the line items in T5013S100GB, one company
' at a time. For each company it clears the old rows, works out how many copies the fullest
' section needs, and inserts an empty row per copy. It then fills each copy's numbered FieldCode
' and Amount columns through batched UPDATE statements. Copies before the last are marked to refer
' to the last copy, and the last copy also gets the form totals read from T5013S100. The inserts
' must run before the updates, because every UPDATE targets an existing CopyNumber row.
#Region "Imports"

Imports SYRIVO.BTObjects
Imports System.Data.SqlClient
Imports System.text.RegularExpressions
Imports System.Drawing.Printing
Imports DT.DataAccessInterface
Imports Common.Library
Imports Common.Globals
Imports Common.Common

#End Region 'Imports

#Region "BTObjects Class"

Partial Public Class BTObjects

#Region "BTObjects Private Methods"

#Region "T5013 Data Loading"
    ''' <summary>
    ''' selectedCompanyNumbers is a comma-separated list; printNil forces one copy even for a
    ''' company with no qualifying lines.
    ''' </summary>
    Private Shared Sub PopulateT5013S100Temp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        Dim BoxNumber As Integer
        Dim CurrentLine As Integer
        Dim a36LineCounter As Integer
        Dim l36LineCounter As Integer
        Dim m36LineCounter As Integer
        Dim r36LineCounter As Integer
        Dim RecordNumber As Integer
        Dim SectionLineNumber As Integer
        Dim SectionBoxNumber As Integer
        Dim SectionQuotient As Single
        Const SourceTable = "T5013S100GB"
        Const TargetTable = "T5013S100TEMP"
        ' One UPDATE string per copy for each column group; M and R lines share the M36 array, so
        ' their columns land in the same statement.
        Dim A36Update(), L36Update(), M36Update() As String
        ' Flags which copies received at least one column, so no UPDATE with an empty Set list is
        ' ever sent.
        Dim A36RecordAdded(), L36RecordAdded(), M36RecordAdded() As Boolean
        Dim BuildSQL As String
        Dim DS As DataSet
        Dim SectionCode As String
        Dim SelectSQL As String
        Dim SourceWhereClause As String
        Dim TargetWhereClause As String
        Dim SectionLines As Integer
        Dim CompanyNumberArray As Array

        BoxNumber = 0
        ' Doubles embedded quotes, then quotes each entry: input 12,15 becomes '12','15', and
        ' splitting on commas yields the already-quoted literals '12' and '15' used in every WHERE
        ' clause.
        SourceWhereClause = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"

        CompanyNumberArray = SourceWhereClause.Split(","c)
        For Each Found In CompanyNumberArray
            Dim CompanyNumber As String
            CompanyNumber = CType(Found, String)
            TargetWhereClause = "CompanyNumber = " & CompanyNumber


            'do delete of existing records in table.
            DTMain.ExecuteDelete("Delete From " & TargetTable & " Where " & TargetWhereClause)

            BoxNumber = 0
            ' Copy count is the largest ceil(lines / capacity) over the sections, with 37 lines
            ' per copy for A and L and 13 for M and R. Example: 40 A lines and 14 M lines give
            ' max(ceil(40/37)=2, ceil(14/13)=2) = 2 copies. These counts include every line with
            ' LineNumber>0, group codes too.
            BoxNumber = System.Math.Max(BoxNumber, System.Math.Ceiling(DCount("*", SourceTable, "SectionCode='A' And LineNumber>0 And " & TargetWhereClause, "MAIN") / 37))
            BoxNumber = System.Math.Max(BoxNumber, System.Math.Ceiling(DCount("*", SourceTable, "SectionCode='L' And LineNumber>0 And " & TargetWhereClause, "MAIN") / 37))
            BoxNumber = System.Math.Max(BoxNumber, System.Math.Ceiling(DCount("*", SourceTable, "SectionCode='M' And LineNumber>0 And " & TargetWhereClause, "MAIN") / 13))
            BoxNumber = System.Math.Max(BoxNumber, System.Math.Ceiling(DCount("*", SourceTable, "SectionCode='R' And LineNumber>0 And " & TargetWhereClause, "MAIN") / 13))
            ' Without printNil, a company with no lines keeps BoxNumber 0, so no rows are inserted
            ' and every later per-copy loop and update touches nothing.
            If printNil Then
                BoxNumber = System.Math.Max(1, BoxNumber)
            End If

            'Create skeleton records.
            For RecordNumber = 1 To BoxNumber
                ' CopyNumber runs from 1 to BoxNumber; all later UPDATEs key on it together with
                ' the company number.
                DTMainP.ExecuteInsert("Insert Into " & TargetTable & " (CompanyNumber,CopyNumber) Values (" & CompanyNumber & "," & RecordNumber.ToString & ")")
            Next
            CloseTaxslipConnectionP()

            'Set up arrays for updates. Note - will not handle group codes without adding more arrays.
            ReDim A36Update(BoxNumber - 1)
            ' Arrays are zero-based, so copy N lives at index N-1; with BoxNumber 0 they are
            ' empty.
            ReDim L36Update(BoxNumber - 1)
            ReDim M36Update(BoxNumber - 1)
            ReDim A36RecordAdded(BoxNumber - 1)
            ReDim L36RecordAdded(BoxNumber - 1)
            ReDim M36RecordAdded(BoxNumber - 1)
            ' Counters restart for each company so slot positions never carry over between
            ' companies.
            r36LineCounter = 0
            l36LineCounter = 0
            m36LineCounter = 0
            a36LineCounter = 0
            For CurrentLine = 1 To BoxNumber
                A36Update(CurrentLine - 1) = "Update " & TargetTable & " Set "
                L36Update(CurrentLine - 1) = "Update " & TargetTable & " Set "
                M36Update(CurrentLine - 1) = "Update " & TargetTable & " Set "
                A36RecordAdded(CurrentLine - 1) = False
                L36RecordAdded(CurrentLine - 1) = False
                M36RecordAdded(CurrentLine - 1) = False
            Next

            'Read source records into a dataset.
            DS = New DataSet
            ' Ordering by SectionCode then LineNumber makes each section's counter follow line
            ' order, so slots are filled in source line sequence regardless of gaps in LineNumber.
            SelectSQL = "Select * From " & SourceTable & " Where CompanyNumber=" & CompanyNumber & " Order By SectionCode,LineNumber "
            DTMainP.CreateDataSet(DS, SourceTable, SelectSQL, Common.Globals.ConnectionAction.Nothing)
            ' Lines with these field codes are kept out of the slots; their amounts reach the last
            ' copy through the Amt3580 and Amt3600 totals.
            Dim GroupCodes As New ArrayList
            GroupCodes.Add("3580")
            GroupCodes.Add("3600")

            'Fill the arrays of update statements.
            For Each MyRowX As DataRow In DS.Tables(0).Rows
                SectionCode = CType(IfNull(MyRowX("SectionCode"), ""), String)
                ' Capacity per section; 0 only for codes outside A, L, M and R, which fall to the
                ' assert branch before any division uses it.
                SectionLines = CInt(IIf(SectionCode = "A" Or SectionCode = "L", 37, IIf(SectionCode = "M" Or SectionCode = "R", 13, 0)))
                ' Rows whose LineNumber is null, zero or negative are skipped.
                If Not GroupCodes.Contains(IfNull(MyRowX("FieldCode"), "")) AndAlso CDbl(IfNull(MyRowX("LineNumber"), 0)) > 0 Then
                    If SectionCode = "A" Or SectionCode = "L" Or SectionCode = "M" Or SectionCode = "R" Then
                        Select Case SectionCode
                            Case "A"
                                ' Running position within the section, independent of the stored
                                ' LineNumber.
                                a36LineCounter += 1
                                CurrentLine = a36LineCounter
                            Case "L"
                                l36LineCounter += 1
                                CurrentLine = l36LineCounter
                            Case "M"
                                m36LineCounter += 1
                                CurrentLine = m36LineCounter
                            Case "R"
                                r36LineCounter += 1
                                CurrentLine = r36LineCounter
                        End Select
                        SectionLineNumber = CurrentLine
                        ' Maps the running position to a copy and a slot: with 37 per copy,
                        ' position 38 gives copy ceil(38/37)=2 and remainder 1, so slot 01;
                        ' position 37 gives copy 1 and remainder 0, which the next step turns into
                        ' slot 37.
                        SectionBoxNumber = System.Math.Ceiling(CurrentLine / SectionLines)
                        ' DivRem writes the remainder into CurrentLine by reference.
                        SectionQuotient = System.Math.DivRem(SectionLineNumber, SectionLines, CurrentLine)
                        If CurrentLine = 0 Then CurrentLine = SectionLines
                        Select Case SectionCode
                            Case "A"
                                ' Column names are the section letter plus a two-digit slot, such
                                ' as AFieldCode05 and AAmount05; the field code is quoted with
                                ' embedded quotes doubled, and the amount is written unquoted,
                                ' with null becoming 0.
                                A36Update(SectionBoxNumber - 1) &= SectionCode & "FieldCode" & CurrentLine.ToString.PadLeft(2, "0"c) & "='" & IfNull(MyRowX("FieldCode"), "").ToString.Replace("'", "''") & "',"
                                A36Update(SectionBoxNumber - 1) &= SectionCode & "Amount" & CurrentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(MyRowX("Amount"), 0) & ","
                                A36RecordAdded(SectionBoxNumber - 1) = True
                            Case "L"
                                L36Update(SectionBoxNumber - 1) &= SectionCode & "FieldCode" & CurrentLine.ToString.PadLeft(2, "0"c) & "='" & IfNull(MyRowX("FieldCode"), "").ToString.Replace("'", "''") & "',"
                                L36Update(SectionBoxNumber - 1) &= SectionCode & "Amount" & CurrentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(MyRowX("Amount"), 0) & ","
                                L36RecordAdded(SectionBoxNumber - 1) = True
                            ' M and R share one statement per copy but keep their own column
                            ' prefixes, such as MFieldCode03 and RFieldCode03.
                            Case "M", "R"
                                M36Update(SectionBoxNumber - 1) &= SectionCode & "FieldCode" & CurrentLine.ToString.PadLeft(2, "0"c) & "='" & IfNull(MyRowX("FieldCode"), "").ToString.Replace("'", "''") & "',"
                                M36Update(SectionBoxNumber - 1) &= SectionCode & "Amount" & CurrentLine.ToString.PadLeft(2, "0"c) & "=" & IfNull(MyRowX("Amount"), 0) & ","
                                M36RecordAdded(SectionBoxNumber - 1) = True
                        End Select
                    Else
                        ' A positive line in an unknown section only trips a debug assertion; the
                        ' row is otherwise ignored.
                        Debug.Assert(False, "Error in LineNumber or SectionCode in T5013S100GB")
                    End If
                End If
            Next

            'Perform the updates.
            For CurrentLine = 1 To BoxNumber
                RecordNumber = CurrentLine - 1
                ' Drops the trailing comma of the Set list before the WHERE clause is appended.
                If A36Update(RecordNumber).EndsWith(",") Then A36Update(RecordNumber) = A36Update(RecordNumber).Remove(A36Update(RecordNumber).LastIndexOf(","), 1)
                If L36Update(RecordNumber).EndsWith(",") Then L36Update(RecordNumber) = L36Update(RecordNumber).Remove(L36Update(RecordNumber).LastIndexOf(","), 1)
                If M36Update(RecordNumber).EndsWith(",") Then M36Update(RecordNumber) = M36Update(RecordNumber).Remove(M36Update(RecordNumber).LastIndexOf(","), 1)
                A36Update(RecordNumber) &= " Where CopyNumber=" & CurrentLine.ToString & " And " & TargetWhereClause
                L36Update(RecordNumber) &= " Where CopyNumber=" & CurrentLine.ToString & " And " & TargetWhereClause
                M36Update(RecordNumber) &= " Where CopyNumber=" & CurrentLine.ToString & " And " & TargetWhereClause
                ' Only statements for copies that received columns are run.
                If A36RecordAdded(RecordNumber) Then DTMainP.ExecuteSQL(A36Update(RecordNumber), False)
                If L36RecordAdded(RecordNumber) Then DTMainP.ExecuteSQL(L36Update(RecordNumber), False)
                If M36RecordAdded(RecordNumber) Then DTMainP.ExecuteSQL(M36Update(RecordNumber), False)
            Next
            CloseTaxslipConnectionP()

            'Update SeeLastForm.
            BuildSQL = "Update " & TargetTable & " Set SeeLastForm = 'See last copy'"
            ' Every copy but the last gets the note; with 3 copies, copies 1 and 2 are marked.
            BuildSQL &= " Where CopyNumber<" & BoxNumber.ToString & " And " & TargetWhereClause
            DTMainP.ExecuteSQL(BuildSQL, False)

            'Update Last Form Always boxes related to form totals.
            BuildSQL = "Update " & TargetTable & " Set "
            ' Totals come from T5013S100 for the same company, with null becoming 0, and are
            ' written only to the highest copy.
            BuildSQL &= "Amt3580=" & IfNull(DLookup("Amt3580", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt3600=" & IfNull(DLookup("Amt3600", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt1300=" & IfNull(DLookup("Amt1300", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt2180=" & IfNull(DLookup("Amt2180", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt2780=" & IfNull(DLookup("Amt2780", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt3260=" & IfNull(DLookup("Amt3260", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt2599=" & IfNull(DLookup("Amt2599", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt3499=" & IfNull(DLookup("Amt3499", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt3620=" & IfNull(DLookup("Amt3620", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt3640=" & IfNull(DLookup("Amt3640", "T5013S100", TargetWhereClause, "MAIN"), 0) & ","
            BuildSQL &= "Amt3849=" & IfNull(DLookup("Amt3849", "T5013S100", TargetWhereClause, "MAIN"), 0)
            BuildSQL &= " Where CopyNumber=" & BoxNumber.ToString & " And " & TargetWhereClause
            DTMainP.ExecuteSQL(BuildSQL, False)

        Next
        ' The main connection is closed once, after all companies are processed.
        DTMainP.CloseConnection()
    End Sub
#End Region 'T5013 Data Loading

#End Region

End Class 'BTObjects

#End Region
