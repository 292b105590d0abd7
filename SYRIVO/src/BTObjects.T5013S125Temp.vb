' Lays out each selected company's T5013 schedule lines onto fixed-capacity copies by filling two
' temp tables. For each company it clears old temp rows, works out how many copies the busiest
' section needs, and inserts one row per copy into each table. It then walks the source lines in
' section and line order, giving each line a copy and a numbered column slot. The SET clauses for
' each copy are built in memory and run only after every line is placed. The last copy also gets
' the control amounts, and every earlier copy gets a note pointing to the last one.
Imports System.Data.SqlClient
Imports Common.Strings
Imports Common.Numbers
Imports Common.Forms
Imports Common.DateAndTime
Imports Common.Globals
Imports SYRIVO.AppGlobals
Imports DT.DataAccessInterface
Imports Common.Printing
Imports DevExpress.XtraReports.UI


Partial Public Class BTObjects


#Region "PopulateT5013S125Temp"
    ''' <summary>
    ''' Populates the temp tables used to print the T5013 schedules.
    ''' </summary>
    ''' <param name="selectedCompanyNumbers">Company numbers to populate with.</param>
    Private Shared Sub PopulateT5013S125Temp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        ' Lines that fit on one copy, per section: 1 is NI, 2 NC, 3 NO, 4 FI and 5 FE, while 6 is
        ' shared by EX and OI. The same values give both the copy count and the slot placement, so
        ' a change here moves both together.
        Const MaxNumSchedules1 As Integer = 30
        Const MaxNumSchedules2 As Integer = 29
        Const MaxNumSchedules3 As Integer = 28
        Const MaxNumSchedules4 As Integer = 9
        Const MaxNumSchedules5 As Integer = 25
        Const MaxNumSchedules6 As Integer = 8
        Dim i, MaxNumSchedules, LineNumber As Integer
        Dim NumCopies As Integer
        Dim SectionCode As String
        Dim ConditionStr As String
        Dim strSQL0, strSQL1 As String
        Dim UpdateStr1(), UpdateStr2(), UpdateStr3(), UpdateStr4() As String
        Dim UpdateFlag1(), UpdateFlag2(), UpdateFlag3(), UpdateFlag4() As Boolean
        Dim LoopRS As DataSet
        ' Holds the line-level source rows. The control amounts near the end are read from a
        ' different table, T5013S125.
        Dim TableT5013S125 As String = "T5013S125GB"
        Const TableT5013S125Temp1 As String = "T5013S125TEMP1"
        Const TableT5013S125Temp2 As String = "T5013S125TEMP2"

        NumCopies = 0

        ' Turns the comma list into quoted SQL literals with embedded quotes doubled, so A,B
        ' becomes 'A','B'. Each Split item below is then already a quoted value that can go
        ' straight into a WHERE clause.
        selectedCompanyNumbers = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"

        'populate company information
        For Each CompanyNumInStr As String In selectedCompanyNumbers.Split(","c)
            ConditionStr = "CompanyNumber = " & CompanyNumInStr
            ' Clears both temp tables for this company first, so a rerun starts with no rows.
            ' Without this, the inserts below would add duplicate CopyNumber rows.
            strSQL0 = "Delete From " & TableT5013S125Temp1 & " Where " & ConditionStr
            DTMain.ExecuteDelete(strSQL0)
            strSQL0 = "Delete From " & TableT5013S125Temp2 & " Where " & ConditionStr
            DTMain.ExecuteDelete(strSQL0)

            'determine the number of copies from the number of lines in each section
            NumCopies = 0
            ' Each section needs ceiling(lines / capacity) copies, and the company gets the
            ' largest of these counts. For example, 31 NI lines need ceiling(31/30) = 2 copies and
            ' 9 FI lines need 1, so NumCopies is 2. These counts include rows with FieldCode 9998,
            ' which the placement loop skips.
            NumCopies = Math.Max(NumCopies, Math.Ceiling(DCount("*", TableT5013S125, "SectionCode='NI' And LineNumber>0 And " & ConditionStr, "MAIN") / MaxNumSchedules1))
            NumCopies = Math.Max(NumCopies, Math.Ceiling(DCount("*", TableT5013S125, "SectionCode='NC' And LineNumber>0 And " & ConditionStr, "MAIN") / MaxNumSchedules2))
            NumCopies = Math.Max(NumCopies, Math.Ceiling(DCount("*", TableT5013S125, "SectionCode='NO' And LineNumber>0 And " & ConditionStr, "MAIN") / MaxNumSchedules3))
            NumCopies = Math.Max(NumCopies, Math.Ceiling(DCount("*", TableT5013S125, "SectionCode='FI' And LineNumber>0 And " & ConditionStr, "MAIN") / MaxNumSchedules4))
            NumCopies = Math.Max(NumCopies, Math.Ceiling(DCount("*", TableT5013S125, "SectionCode='FE' And LineNumber>0 And " & ConditionStr, "MAIN") / MaxNumSchedules5))
            NumCopies = Math.Max(NumCopies, Math.Ceiling(DCount("*", TableT5013S125, "SectionCode='EX' And LineNumber>0 And " & ConditionStr, "MAIN") / MaxNumSchedules6))
            NumCopies = Math.Max(NumCopies, Math.Ceiling(DCount("*", TableT5013S125, "SectionCode='OI' And LineNumber>0 And " & ConditionStr, "MAIN") / MaxNumSchedules6))
            ' With no lines at all, NumCopies is 0 and no copy rows are inserted. printNil forces
            ' one empty copy so the control amounts still have a row to go to.
            If printNil Then
                NumCopies = Math.Max(1, NumCopies)
            End If

            'have enough rows for each company number
            For i = 1 To NumCopies
                ' Temp1 and Temp2 get identical copy rows because the NI and NC updates target
                ' Temp1 while NO and the remaining sections target Temp2. Every later UPDATE
                ' depends on these rows already existing.
                strSQL0 = "Insert Into " & TableT5013S125Temp1 & " (CompanyNumber,CopyNumber) Values (" & CompanyNumInStr & "," & i.ToString & ")"
                'have two temp tables
                DTMainP.ExecuteInsert(strSQL0)
                DTMainP.ExecuteInsert(strSQL0.Replace(TableT5013S125Temp1, TableT5013S125Temp2))
            Next
            CloseTaxslipConnectionP()

            ' The arrays are indexed by copy number minus one. When NumCopies is 0 they are empty,
            ' and the loops that use them do nothing.
            ReDim UpdateStr1(NumCopies - 1), UpdateStr2(NumCopies - 1), UpdateStr3(NumCopies - 1), UpdateStr4(NumCopies - 1)
            ReDim UpdateFlag1(NumCopies - 1), UpdateFlag2(NumCopies - 1), UpdateFlag3(NumCopies - 1), UpdateFlag4(NumCopies - 1)

            'initialize the UpdateStr1-4
            For i = 1 To NumCopies
                ' Builders 1 and 2 hold the NI and NC columns of Temp1, builder 3 holds NO in
                ' Temp2, and builder 4 gathers FI, FE, EX and OI in Temp2. The matching flags
                ' record whether any column was added, so a statement with an empty SET list is
                ' never run.
                UpdateStr1(i - 1) = "Update " & TableT5013S125Temp1 & " Set "
                UpdateStr2(i - 1) = "Update " & TableT5013S125Temp1 & " Set "
                UpdateStr3(i - 1) = "Update " & TableT5013S125Temp2 & " Set "
                UpdateStr4(i - 1) = "Update " & TableT5013S125Temp2 & " Set "
                UpdateFlag1(i - 1) = False
                UpdateFlag2(i - 1) = False
                UpdateFlag3(i - 1) = False
                UpdateFlag4(i - 1) = False
            Next

            LoopRS = New DataSet
            ' Ordering by SectionCode then LineNumber is required. The renumbering below counts
            ' lines within a section and resets only when the section changes.
            strSQL1 = "Select * From " & TableT5013S125 & " Where CompanyNumber=" & CompanyNumInStr & " Order By SectionCode,LineNumber"
            DTMainP.CreateDataSet(LoopRS, TableT5013S125, strSQL1, ConnectionAction.None)

            ' Rows whose FieldCode is in this list are not placed on any copy.
            Dim SkipCodes As New ArrayList From {"9998"}
            Dim LastSection As String = "", SectionCount As Integer = 0
            For Each DR As DataRow In LoopRS.Tables(0).Rows
                If Not SkipCodes.Contains(IfNull(DR("FieldCode"), "")) Then
                    LineNumber = IfNull(DR("LineNumber"), 0)
                    SectionCode = IfNull(DR("SectionCode"), "")
                    ' Picks this section's capacity. It must match the divisor used for the same
                    ' section when NumCopies was computed, or a line could map past the last copy.
                    Select Case SectionCode
                        Case "NI"
                            MaxNumSchedules = MaxNumSchedules1
                        Case "NC"
                            MaxNumSchedules = MaxNumSchedules2
                        Case "NO"
                            MaxNumSchedules = MaxNumSchedules3
                        Case "FI"
                            MaxNumSchedules = MaxNumSchedules4
                        Case "EX"
                            MaxNumSchedules = MaxNumSchedules6
                        Case "FE"
                            MaxNumSchedules = MaxNumSchedules5
                        Case "OI" 'Other incomes
                            MaxNumSchedules = MaxNumSchedules6
                        Case Else
                            Debug.Assert(False, "Invalid SectionCode: [" & SectionCode & "]")
                    End Select

                    If LineNumber >= 1 Then
                        ' Replaces the stored LineNumber with a 1-based running count within the
                        ' section, so gaps in the source numbering do not leave blank slots.
                        If SectionCode <> LastSection Then LastSection = SectionCode : SectionCount = 0
                        SectionCount += 1
                        LineNumber = SectionCount
                        Dim CP As Integer
                        CP = LineNumber
                        ' The copy index is ceiling(count / capacity), and the slot is count mod
                        ' capacity with 0 mapped to capacity. For NI with capacity 30, count 30
                        ' gives copy 1 slot 30 and count 31 gives copy 2 slot 1.
                        i = CInt(Math.Ceiling(LineNumber / MaxNumSchedules))
                        Math.DivRem(CP, MaxNumSchedules, LineNumber)
                        If LineNumber = 0 Then
                            LineNumber = MaxNumSchedules
                        End If

                        ' The slot is zero-padded to two digits to form column names such as
                        ' NIFieldCode01 and NIAmount01. The section prefix keeps FI, FE, EX and OI
                        ' separate inside the shared builder 4. Field codes are quote-escaped, and
                        ' amounts are written without quotes.
                        Dim LN As String = LineNumber.ToString.PadLeft(2, "0"c)
                        Dim PartStr As String = ""
                        PartStr += SectionCode & "FieldCode" & LN & "='" & (IfNull(DR("FieldCode"), "").ToString.Replace("'", "''")) & "',"
                        PartStr &= SectionCode & "Amount" & LN & "=" & IfNull(DR("Amount"), 0) & ","
                        Select Case SectionCode
                            Case "NI"
                                UpdateFlag1(i - 1) = True
                                UpdateStr1(i - 1) += PartStr
                            Case "NC"
                                UpdateFlag2(i - 1) = True
                                UpdateStr2(i - 1) += PartStr
                            Case "NO"
                                UpdateFlag3(i - 1) = True
                                UpdateStr3(i - 1) += PartStr
                            Case "FI", "FE", "EX", "OI" 'Other incomes
                                UpdateFlag4(i - 1) = True
                                UpdateStr4(i - 1) += PartStr
                        End Select
                    Else
                        ' Rows with LineNumber below 1 are not placed on any copy. This assert
                        ' fires only in debug builds.
                        Debug.Assert(False, "Error in LineNumber or SectionCode in T5013S2GB")
                    End If
                End If
            Next

            For i = 1 To NumCopies
                Dim i1 As Integer = i - 1
                'remove the last comma
                If UpdateStr1(i1).EndsWith(",") Then UpdateStr1(i1) = UpdateStr1(i1).Remove(UpdateStr1(i1).LastIndexOf(","), 1)
                If UpdateStr2(i1).EndsWith(",") Then UpdateStr2(i1) = UpdateStr2(i1).Remove(UpdateStr2(i1).LastIndexOf(","), 1)
                If UpdateStr3(i1).EndsWith(",") Then UpdateStr3(i1) = UpdateStr3(i1).Remove(UpdateStr3(i1).LastIndexOf(","), 1)
                If UpdateStr4(i1).EndsWith(",") Then UpdateStr4(i1) = UpdateStr4(i1).Remove(UpdateStr4(i1).LastIndexOf(","), 1)
                UpdateStr1(i1) &= " Where CopyNumber=" & i.ToString & " And " & ConditionStr
                UpdateStr2(i1) &= " Where CopyNumber=" & i.ToString & " And " & ConditionStr
                UpdateStr3(i1) &= " Where CopyNumber=" & i.ToString & " And " & ConditionStr
                UpdateStr4(i1) &= " Where CopyNumber=" & i.ToString & " And " & ConditionStr
                ' The WHERE clause matches exactly one copy row of this company, namely the one
                ' inserted earlier for this copy number.
                If UpdateFlag1(i1) Then DTMainP.ExecuteSQL(UpdateStr1(i1), False)
                If UpdateFlag2(i1) Then DTMainP.ExecuteSQL(UpdateStr2(i1), False)
                If UpdateFlag3(i1) Then DTMainP.ExecuteSQL(UpdateStr3(i1), False)
                If UpdateFlag4(i1) Then DTMainP.ExecuteSQL(UpdateStr4(i1), False)
            Next


            'Mark every copy but the last one
            strSQL1 = "Update " & TableT5013S125Temp1 & " Set SeeLastForm = 'See last copy of schedule'"
            ' Copies numbered below NumCopies get the note in both temp tables, and the last copy
            ' gets none. With a single copy, no row is marked.
            strSQL1 &= " Where CopyNumber<" & NumCopies.ToString & " And " & ConditionStr

            DTMainP.ExecuteSQL(strSQL1, False)
            DTMainP.ExecuteSQL(strSQL1.Replace(TableT5013S125Temp1, TableT5013S125Temp2), False)

            'Update Control Information
            strSQL1 = "Update " & TableT5013S125Temp1 & " Set "
            ' Each control amount comes from its own lookup on T5013S125 for this company and
            ' defaults to 0 when null. The amounts are written only to the last copy in Temp1.
            strSQL1 &= "Amt9998=" & IfNull(DLookup("Amt9998", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt8299=" & IfNull(DLookup("Amt8299", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt8518=" & IfNull(DLookup("Amt8518", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt8519=" & IfNull(DLookup("Amt8519", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt9367=" & IfNull(DLookup("Amt9367", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt9368=" & IfNull(DLookup("Amt9368", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt9369=" & IfNull(DLookup("Amt9369", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt9659=" & IfNull(DLookup("Amt9659", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt9898=" & IfNull(DLookup("Amt9898", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt9899=" & IfNull(DLookup("Amt9899", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt7000=" & IfNull(DLookup("Amt7000", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt7002=" & IfNull(DLookup("Amt7002", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt7004=" & IfNull(DLookup("Amt7004", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt7006=" & IfNull(DLookup("Amt7006", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt7008=" & IfNull(DLookup("Amt7008", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt7010=" & IfNull(DLookup("Amt7010", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt7020=" & IfNull(DLookup("Amt7020", "T5013S125", ConditionStr, "MAIN"), 0) & ","
            strSQL1 &= "Amt9999=" & IfNull(DLookup("Amt9999", "T5013S125", ConditionStr, "MAIN"), 0)
            ' When NumCopies is 0 (no lines and printNil false), this matches no row, so the
            ' control amounts are not stored.
            strSQL1 &= " Where CopyNumber=" & NumCopies.ToString & " And " & ConditionStr
            DTMainP.ExecuteSQL(strSQL1, False)
        Next
        ' The connection is closed once, after every company has been processed.
        DTMainP.CloseConnection()
    End Sub
#End Region


End Class
