' Fills three per-company print tables from the detail lines of one schedule and the totals stored
' for it, laying the lines out as numbered copies of a form with five line slots per section on
' each copy. For each company, the three tables are emptied and then given one blank row per copy,
' and those rows are filled in afterwards by UPDATE statements. The detail rows are read in
' section and line order and built into one UPDATE per copy for each group of sections (A-C, D-E,
' F-H, I-J, K1, K2, K3). Each group's UPDATE runs only when it has something to set. Every copy
' except the last is marked to refer to the last one, and the stored totals are written only to
' the last copy. The row inserts must come before every UPDATE, because the updates match rows by
' CopyNumber and company.
Imports Common.Globals
Imports DT.DataAccessInterface

Partial Public Class BTObjects

#Region "Populate Temp table"

    ''' <summary>
    ''' Runs once for each entry in the comma-separated company list. printNil decides whether a
    ''' company with no detail lines still gets one empty copy, or gets no rows at all. The data
    ''' connection is closed once at the end, after all companies are done.
    ''' </summary>
    Private Shared Sub PopulateT5013S6Temp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        Dim bBoxAC As Boolean() 'True: sections A to C have lines on the copy
        Dim bBoxDE As Boolean() 'True: sections D and E have lines on the copy
        Dim bBoxFH As Boolean() 'True: sections F to H have lines on the copy
        Dim bBoxIJ As Boolean() 'True: sections I and J have lines on the copy
        Dim bBoxK1 As Boolean() 'True: section K1 has lines on the copy
        Dim bBoxK2 As Boolean() 'True: section K2 has lines on the copy
        Dim bBoxK3 As Boolean() 'True: section K3 has lines on the copy
        '
        Dim MaxCopyCount As Integer = 0
        ' Wraps each company number in quotes and doubles any embedded quote so each value can be
        ' used as a SQL string literal. For example, "12,34" becomes "'12','34'", so splitting on
        ' commas gives the values '12' and '34' with their quotes kept.
        Dim sCompanyNumbers As String = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"
        '
        Dim sqlTempAC As String()
        Dim sqlTempDE As String()
        Dim sqlTempFH As String()
        Dim sqlTempIJ As String()
        Dim sqlTempK1 As String()
        Dim sqlTempK2 As String()
        Dim sqlTempK3 As String()
        '
        Dim ds As DataSet
        Dim iA As Integer, iB As Integer, iC As Integer, iD As Integer, iE As Integer, [iF] As Integer, iG As Integer, iH As Integer, iI As Integer
        Dim iJ As Integer, iK1 As Integer, iK2 As Integer, iK3 As Integer
        Dim CopyIndex As Integer
        Dim sql As String
        Dim SectionCode As String
        Dim MaxIndex As Integer
        Dim sRow As DataRow
        Dim iLineNumber As Integer
        Dim iIndex As Integer
        Dim S3 As String, S4 As String
        Dim iCopy As Integer
        Dim sTemp As String
        '
        Const SubTotalPerPage As Integer = 5

        ' Each element keeps its surrounding quotes. sWhereCompany and the INSERT values use it as
        ' a quoted literal, as in CompanyNumber = '12'.
        Dim arrCompanyNumbers As Array = sCompanyNumbers.Split(CChar(","))
        For Each selectedCompanyNumber As String In arrCompanyNumbers
            Dim sWhereCompany As String = "CompanyNumber = " + selectedCompanyNumber
            ' Clearing the company's old rows first lets the routine be run again for the same
            ' company without leaving duplicate CopyNumber rows behind. Later updates would
            ' otherwise match those duplicates.
            DTMain.ExecuteDelete("Delete From T5013S6TEMP1 Where " & sWhereCompany)
            DTMain.ExecuteDelete("Delete From T5013S6TEMP2 Where " & sWhereCompany)
            DTMain.ExecuteDelete("Delete From T5013S6TEMP3 Where " & sWhereCompany)

            '1. Get number of copies
            MaxCopyCount = 0
            '
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='A' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            ' Like the A count just above, each section's rows with LineNumber>0 are counted and
            ' divided by the five slots a copy holds, rounded up. The largest result over all
            ' thirteen sections becomes the number of copies. For example, 7 A lines give
            ' ceiling(1.4)=2 and 3 B lines give 1, so the company gets two copies.
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='B' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='C' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='D' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='E' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='F' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='G' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='H' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='I' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='J' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='K1' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='K2' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            MaxCopyCount = Math.Max(MaxCopyCount, Math.Ceiling(DCount("*", "T5013S6GB", "SectionCode='K3' And LineNumber>0 And " & sWhereCompany, "MAIN") / SubTotalPerPage))
            '
            If printNil Then
                ' With no detail lines, every count is 0 and no copy would be produced. printNil
                ' forces one copy so that an empty form with totals still prints.
                MaxCopyCount = Math.Max(1, MaxCopyCount)
            End If

            '2. Add a row for each copy
            For CopyIndex = 1 To MaxCopyCount
                ' Each of the three tables gets a row for every copy number from 1 to
                ' MaxCopyCount. All later writes are UPDATEs keyed on CopyNumber and company, so a
                ' copy without this row would stay empty.
                sql = "Insert Into T5013S6TEMP1 (CompanyNumber,CopyNumber) Values (" _
                        & selectedCompanyNumber & "," & CopyIndex.ToString & ")"
                DTMainP.ExecuteInsert(sql)
                DTMainP.ExecuteInsert(sql.Replace("T5013S6TEMP1", "T5013S6TEMP2"))
                DTMainP.ExecuteInsert(sql.Replace("T5013S6TEMP1", "T5013S6TEMP3"))
            Next
            CloseTaxslipConnectionP()
            '
            ReDim sqlTempAC(0 To MaxCopyCount - 1)
            ' There is one pending statement and one flag per copy for each section group, indexed
            ' by copy number minus one. When MaxCopyCount is 0, these arrays are empty and the
            ' loops over copies below do nothing.
            ReDim sqlTempDE(0 To MaxCopyCount - 1)
            ReDim sqlTempFH(0 To MaxCopyCount - 1)
            ReDim sqlTempIJ(0 To MaxCopyCount - 1)
            ReDim sqlTempK1(0 To MaxCopyCount - 1)
            ReDim sqlTempK2(0 To MaxCopyCount - 1)
            ReDim sqlTempK3(0 To MaxCopyCount - 1)
            '
            ReDim bBoxAC(0 To MaxCopyCount - 1)
            ReDim bBoxDE(0 To MaxCopyCount - 1)
            ReDim bBoxFH(0 To MaxCopyCount - 1)
            ReDim bBoxIJ(0 To MaxCopyCount - 1)
            ReDim bBoxK1(0 To MaxCopyCount - 1)
            ReDim bBoxK2(0 To MaxCopyCount - 1)
            ReDim bBoxK3(0 To MaxCopyCount - 1)
            '
            For CopyIndex = 1 To MaxCopyCount
                ' Sets which table each group writes to: A-C and D-E write to TEMP1, F-H and I-J
                ' to TEMP2, and K1, K2 and K3 to TEMP3. Each statement starts with only "Set ",
                ' and column assignments are appended to it as rows are read.
                sqlTempAC(CopyIndex - 1) = "Update T5013S6TEMP1 Set "
                sqlTempDE(CopyIndex - 1) = "Update T5013S6TEMP1 Set "
                sqlTempFH(CopyIndex - 1) = "Update T5013S6TEMP2 Set "
                sqlTempIJ(CopyIndex - 1) = "Update T5013S6TEMP2 Set "
                sqlTempK1(CopyIndex - 1) = "Update T5013S6TEMP3 Set "
                sqlTempK2(CopyIndex - 1) = "Update T5013S6TEMP3 Set "
                sqlTempK3(CopyIndex - 1) = "Update T5013S6TEMP3 Set "

                ' A flag becomes True only when at least one line is appended to that group for
                ' that copy. The run loop below uses the flag to decide whether to execute the
                ' statement.
                bBoxAC(CopyIndex - 1) = False
                bBoxDE(CopyIndex - 1) = False
                bBoxFH(CopyIndex - 1) = False
                bBoxIJ(CopyIndex - 1) = False
                bBoxK1(CopyIndex - 1) = False
                bBoxK2(CopyIndex - 1) = False
                bBoxK3(CopyIndex - 1) = False
            Next
            '
            '3. Populate table
            CopyIndex = 0
            ds = New DataSet
            ' Ordering by SectionCode and then LineNumber matters, because a row's position within
            ' its section, not its stored LineNumber, decides which copy and slot it goes to.
            sql = "Select * From T5013S6GB Where CompanyNumber=" + selectedCompanyNumber + " And LineNumber>0 Order By SectionCode,LineNumber"
            DTMainP.CreateDataSet(ds, "T5013S6GB", sql, ConnectionAction.None)
            ' Each counter holds the running count of rows seen so far in one section. The
            ' counters are reset for each company, so numbering restarts at 1.
            iA = 0 : iB = 0 : iC = 0 : iD = 0 : iE = 0 : [iF] = 0 : iG = 0 : iH = 0 : iI = 0 : iJ = 0 : iK1 = 0 : iK2 = 0 : iK3 = 0
            For Each sRow In ds.Tables(0).Rows
                SectionCode = IfNull(sRow("SectionCode"), "")
                ' MaxIndex is the number of slots per copy. It matches SubTotalPerPage, which was
                ' used to size the copy count, so every computed CopyIndex falls within the
                ' arrays.
                MaxIndex = 5
                Select Case SectionCode
                    ' This is a string range test, so it accepts any code that sorts between "A"
                    ' and "K3". The nested Select then assigns a counter only to the thirteen
                    ' known codes.
                    Case "A" To "K3"
                        Select Case SectionCode
                            Case "A"
                                iA += 1 : iLineNumber = iA
                            Case "B"
                                iB += 1 : iLineNumber = iB
                            Case "C"
                                iC += 1 : iLineNumber = iC
                            Case "D"
                                iD += 1 : iLineNumber = iD
                            Case "E"
                                iE += 1 : iLineNumber = iE
                            Case "F"
                                [iF] += 1 : iLineNumber = [iF]
                            Case "G"
                                iG += 1 : iLineNumber = iG
                            Case "H"
                                iH += 1 : iLineNumber = iH
                            Case "I"
                                iI += 1 : iLineNumber = iI
                            Case "J"
                                iJ += 1 : iLineNumber = iJ
                            Case "K1"
                                iK1 += 1 : iLineNumber = iK1
                            Case "K2"
                                iK2 += 1 : iLineNumber = iK2
                            Case "K3"
                                iK3 += 1 : iLineNumber = iK3
                            Case Else
                                iLineNumber = 0
                        End Select

                        ' iIndex keeps the row's position within its section. CopyIndex is that
                        ' position divided by five and rounded up, and the slot is the remainder.
                        ' For example, the 7th A row gets CopyIndex = ceiling(7/5) = 2 and
                        ' remainder 2, so it lands in slot 2 of copy 2.
                        iIndex = iLineNumber
                        CopyIndex = Math.Ceiling(iLineNumber / MaxIndex)
                        ' The quotient that DivRem returns is discarded. Only the remainder,
                        ' written into iLineNumber through the ByRef third argument, is used here.
                        Math.DivRem(iIndex, MaxIndex, iLineNumber)
                        ' A remainder of 0 means the row is the fifth on its copy. For example,
                        ' the 10th row gives CopyIndex 2 and remainder 0, which becomes slot 5.
                        If iLineNumber = 0 Then iLineNumber = MaxIndex
                        S3 = iLineNumber.ToString
                        S4 = ""
                        ' Column names are built as section code + field + slot number, such as
                        ' ATextA2 or K1Gain503. The temp tables therefore need one column per
                        ' field for each of the five slots in every section. Text values have
                        ' their quotes doubled so they stay inside the SQL literal.
                        S4 += "" & SectionCode & "TextA" & S3 & "='" & IfNull(sRow("TextA"), "").ToString.Replace("'", "''") & "',"
                        ' The date is written between # delimiters as a date literal. When the
                        ' date is null the assignment is left out entirely, so the column keeps
                        ' whatever value it already holds.
                        If Not IsDBNull(sRow("DateAcq")) Then S4 &= SectionCode & "DateAcq" & S3 & "=#" & sRow("DateAcq") & "#,"
                        S4 &= SectionCode & "Proceeds" & S3 & "=" & IfNull(sRow("Proceeds"), 0) & ","
                        S4 &= SectionCode & "ACB" & S3 & "=" & IfNull(sRow("ACB"), 0) & ","
                        S4 &= SectionCode & "Outlays" & S3 & "=" & IfNull(sRow("Outlays"), 0) & ","
                        ' The gain is worked out here rather than read from the row. For example,
                        ' Proceeds 1000, ACB 600 and Outlays 50 give a Gain of 350.
                        Dim Gain As Decimal = IfNull(sRow("Proceeds"), 0) - IfNull(sRow("ACB"), 0) - IfNull(sRow("Outlays"), 0)
                        S4 &= SectionCode & "Gain" & S3 & "=" & Gain.ToString & ","
                        ' Adds the fields that only some sections carry. A, D and J add share
                        ' count and class. C adds a second text. F adds face value and maturity
                        ' date. K1 and K2 add shares plus the eligible amount and the three gain
                        ' columns. K3 adds only the eligible amount and the three gains.
                        Select Case SectionCode
                            Case "A", "D", "J"
                                S4 &= SectionCode & "NumberShares" & S3 & "='" & IfNull(sRow("NumberShares"), "").ToString.Replace("'", "''") & "',"
                                S4 &= SectionCode & "ClassShares" & S3 & "='" & IfNull(sRow("ClassShares"), "").ToString.Replace("'", "''") & "',"
                            Case "C"
                                S4 &= SectionCode & "TextB" & S3 & "='" & IfNull(sRow("TextB"), "").ToString.Replace("'", "''") & "',"
                            Case "F"
                                S4 &= SectionCode & "FaceValue" & S3 & "=" & IfNull(sRow("FaceValue"), 0) & ","
                                If Not IsDBNull(sRow("DateMaturity")) Then S4 &= SectionCode & "DateMaturity" & S3 & "=#" & sRow("DateMaturity") & "#,"
                            Case "K1", "K2"
                                S4 &= SectionCode & "NumberShares" & S3 & "='" & IfNull(sRow("NumberShares"), "").ToString.Replace("'", "''") & "',"
                                S4 &= SectionCode & "ClassShares" & S3 & "='" & IfNull(sRow("ClassShares"), "").ToString.Replace("'", "''") & "',"

                                S4 &= SectionCode & "Eligible" & S3 & "=" & IfNull(sRow("Eligible"), 0) & ","
                                S4 &= SectionCode & "Gain0" & S3 & "=" & IfNull(sRow("Gain0"), 0) & ","
                                S4 &= SectionCode & "Gain25" & S3 & "=" & IfNull(sRow("Gain25"), 0) & ","
                                S4 &= SectionCode & "Gain50" & S3 & "=" & IfNull(sRow("Gain50"), 0) & ","
                            Case "K3"
                                S4 &= SectionCode & "Eligible" & S3 & "=" & IfNull(sRow("Eligible"), 0) & ","
                                S4 &= SectionCode & "Gain0" & S3 & "=" & IfNull(sRow("Gain0"), 0) & ","
                                S4 &= SectionCode & "Gain25" & S3 & "=" & IfNull(sRow("Gain25"), 0) & ","
                                S4 &= SectionCode & "Gain50" & S3 & "=" & IfNull(sRow("Gain50"), 0) & ","
                        End Select

                        ' Sections that share a table group add to the same statement for a copy.
                        ' So A, B and C lines on copy 2 are all set by one UPDATE of T5013S6TEMP1
                        ' for copy 2.
                        Select Case SectionCode
                            Case "A" To "C"
                                bBoxAC(CopyIndex - 1) = True
                                sqlTempAC(CopyIndex - 1) &= S4
                            Case "D" To "E"
                                bBoxDE(CopyIndex - 1) = True
                                sqlTempDE(CopyIndex - 1) &= S4
                            Case "F" To "H"
                                bBoxFH(CopyIndex - 1) = True
                                sqlTempFH(CopyIndex - 1) &= S4
                            Case "I" To "J"
                                bBoxIJ(CopyIndex - 1) = True
                                sqlTempIJ(CopyIndex - 1) &= S4
                            Case "K1"
                                bBoxK1(CopyIndex - 1) = True
                                sqlTempK1(CopyIndex - 1) &= S4
                            Case "K2"
                                bBoxK2(CopyIndex - 1) = True
                                sqlTempK2(CopyIndex - 1) &= S4
                            Case "K3"
                                bBoxK3(CopyIndex - 1) = True
                                sqlTempK3(CopyIndex - 1) &= S4
                        End Select
                    Case Else
                        ' Debug.Assert only stops debug builds. In other builds, a row whose code
                        ' falls outside the range is skipped and nothing is written for it.
                        Debug.Assert(False, "Error in SectionCode in T5013S2GB")
                End Select
            Next

            ' Finishes each pending statement for each copy and runs it. The finished statements
            ' must run after the INSERTs above, which created the rows they target.
            For CopyIndex = 1 To MaxCopyCount
                iCopy = CopyIndex - 1
                ' Every appended assignment ends with a comma. Removing the last one leaves a
                ' valid SET list. A statement with no assignments ends in "Set " and is left
                ' unchanged.
                If sqlTempAC(iCopy).EndsWith(",") Then sqlTempAC(iCopy) = sqlTempAC(iCopy).Remove(sqlTempAC(iCopy).LastIndexOf(","), 1)
                If sqlTempDE(iCopy).EndsWith(",") Then sqlTempDE(iCopy) = sqlTempDE(iCopy).Remove(sqlTempDE(iCopy).LastIndexOf(","), 1)
                If sqlTempFH(iCopy).EndsWith(",") Then sqlTempFH(iCopy) = sqlTempFH(iCopy).Remove(sqlTempFH(iCopy).LastIndexOf(","), 1)
                If sqlTempIJ(iCopy).EndsWith(",") Then sqlTempIJ(iCopy) = sqlTempIJ(iCopy).Remove(sqlTempIJ(iCopy).LastIndexOf(","), 1)
                If sqlTempK1(iCopy).EndsWith(",") Then sqlTempK1(iCopy) = sqlTempK1(iCopy).Remove(sqlTempK1(iCopy).LastIndexOf(","), 1)
                If sqlTempK2(iCopy).EndsWith(",") Then sqlTempK2(iCopy) = sqlTempK2(iCopy).Remove(sqlTempK2(iCopy).LastIndexOf(","), 1)
                If sqlTempK3(iCopy).EndsWith(",") Then sqlTempK3(iCopy) = sqlTempK3(iCopy).Remove(sqlTempK3(iCopy).LastIndexOf(","), 1)

                ' Adds a WHERE clause to each statement that limits it to this copy's row for the
                ' current company.
                sqlTempAC(iCopy) &= " Where CopyNumber=" & CopyIndex.ToString & " And " & sWhereCompany
                sqlTempDE(iCopy) &= " Where CopyNumber=" & CopyIndex.ToString & " And " & sWhereCompany
                sqlTempFH(iCopy) &= " Where CopyNumber=" & CopyIndex.ToString & " And " & sWhereCompany
                sqlTempIJ(iCopy) &= " Where CopyNumber=" & CopyIndex.ToString & " And " & sWhereCompany
                sqlTempK1(iCopy) &= " Where CopyNumber=" & CopyIndex.ToString & " And " & sWhereCompany
                sqlTempK2(iCopy) &= " Where CopyNumber=" & CopyIndex.ToString & " And " & sWhereCompany
                sqlTempK3(iCopy) &= " Where CopyNumber=" & CopyIndex.ToString & " And " & sWhereCompany

                ' Only groups that received lines are executed. An unflagged statement would read
                ' "Set  Where ..." with nothing to set.
                If bBoxAC(iCopy) Then DTMainP.ExecuteSQL(sqlTempAC(iCopy), False)
                If bBoxDE(iCopy) Then DTMainP.ExecuteSQL(sqlTempDE(iCopy), False)
                If bBoxFH(iCopy) Then DTMainP.ExecuteSQL(sqlTempFH(iCopy), False)
                If bBoxIJ(iCopy) Then DTMainP.ExecuteSQL(sqlTempIJ(iCopy), False)
                If bBoxK1(iCopy) Then DTMainP.ExecuteSQL(sqlTempK1(iCopy), False)
                If bBoxK2(iCopy) Then DTMainP.ExecuteSQL(sqlTempK2(iCopy), False)
                If bBoxK3(iCopy) Then DTMainP.ExecuteSQL(sqlTempK3(iCopy), False)
            Next

            Dim exemption As String
            'SeeLastForm on all copies but the last
            exemption = "Update T5013S6TEMP1 Set SeeLastForm = 'See last copy of schedule'"
            ' Uses "less than" so the last copy is left unmarked. With three copies, copies 1 and
            ' 2 get the text; with a single copy, no row matches.
            exemption &= " Where CopyNumber<" & MaxCopyCount.ToString & " And " & sWhereCompany
            DTMainP.ExecuteSQL(exemption, False)
            ' The same text is written to the matching copies in the other two tables, so every
            ' printed page of an earlier copy carries it.
            DTMainP.ExecuteSQL(exemption.Replace("T5013S6TEMP1", "T5013S6TEMP2"), False)
            DTMainP.ExecuteSQL(exemption.Replace("T5013S6TEMP1", "T5013S6TEMP3"), False)

            'Set Totals on the last copy
            sTemp = "Update T5013S6TEMP1 Set "
            ' The totals are read from the company's stored T5013S6 record, not summed from the
            ' detail lines above. Each lookup is passed through IfNull with 0 as its fallback
            ' before it is put into the statement.
            sTemp &= "ATotalProceeds=" & IfNull(DLookup("ATotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ATotalACB=" & IfNull(DLookup("ATotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ATotalOutlays=" & IfNull(DLookup("ATotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ATotalGain=" & IfNull(DLookup("ATotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "BTotalProceeds=" & IfNull(DLookup("BTotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "BTotalACB=" & IfNull(DLookup("BTotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "BTotalOutlays=" & IfNull(DLookup("BTotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "BTotalGain=" & IfNull(DLookup("BTotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "CTotalProceeds=" & IfNull(DLookup("CTotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "CTotalACB=" & IfNull(DLookup("CTotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "CTotalOutlays=" & IfNull(DLookup("CTotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "CTotalGain=" & IfNull(DLookup("CTotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "DTotalProceeds=" & IfNull(DLookup("DTotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "DTotalACB=" & IfNull(DLookup("DTotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "DTotalOutlays=" & IfNull(DLookup("DTotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "DTotalGain=" & IfNull(DLookup("DTotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "ETotalProceeds=" & IfNull(DLookup("ETotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ETotalACB=" & IfNull(DLookup("ETotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ETotalOutlays=" & IfNull(DLookup("ETotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            ' This is the last assignment, so no trailing comma is added.
            sTemp &= "ETotalGain=" & IfNull(DLookup("ETotalGain", "T5013S6", sWhereCompany, "MAIN"), 0)
            '
            sTemp &= " Where CopyNumber=" & MaxCopyCount.ToString & " And " & sWhereCompany
            ' Only the row whose CopyNumber equals MaxCopyCount is updated. When there are zero
            ' copies, no row has CopyNumber 0, so nothing is written.
            DTMainP.ExecuteSQL(sTemp, False)
            '
            sTemp = "Update T5013S6TEMP2 Set "
            ' The F to J totals go to T5013S6TEMP2, the same table that holds the F-H and I-J line
            ' slots.
            sTemp &= "FTotalProceeds=" & IfNull(DLookup("FTotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "FTotalACB=" & IfNull(DLookup("FTotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "FTotalOutlays=" & IfNull(DLookup("FTotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "FTotalGain=" & IfNull(DLookup("FTotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "GTotalProceeds=" & IfNull(DLookup("GTotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "GTotalACB=" & IfNull(DLookup("GTotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "GTotalOutlays=" & IfNull(DLookup("GTotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "GTotalGain=" & IfNull(DLookup("GTotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "HTotalProceeds=" & IfNull(DLookup("HTotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "HTotalACB=" & IfNull(DLookup("HTotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "HTotalOutlays=" & IfNull(DLookup("HTotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "HTotalGain=" & IfNull(DLookup("HTotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "ITotalProceeds=" & IfNull(DLookup("ITotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ITotalACB=" & IfNull(DLookup("ITotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ITotalOutlays=" & IfNull(DLookup("ITotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "ITotalGain=" & IfNull(DLookup("ITotalGain", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "JTotalProceeds=" & IfNull(DLookup("JTotalProceeds", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "JTotalACB=" & IfNull(DLookup("JTotalACB", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "JTotalOutlays=" & IfNull(DLookup("JTotalOutlays", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "JTotalGain=" & IfNull(DLookup("JTotalGain", "T5013S6", sWhereCompany, "MAIN"), 0)
            '
            sTemp &= " Where CopyNumber=" & MaxCopyCount.ToString & " And " & sWhereCompany
            DTMainP.ExecuteSQL(sTemp, False)
            '
            sTemp = "Update T5013S6TEMP3 Set "
            ' The K section totals go to T5013S6TEMP3. Along with the per-section gains, they
            ' include the combined KAll totals and the KAdjust values, all read from T5013S6.
            sTemp &= "K1TotalGain0=" & IfNull(DLookup("K1TotalGain0", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "K1TotalGain25=" & IfNull(DLookup("K1TotalGain25", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "K1TotalGain50=" & IfNull(DLookup("K1TotalGain50", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "K2TotalGain0=" & IfNull(DLookup("K2TotalGain0", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "K2TotalGain25=" & IfNull(DLookup("K2TotalGain25", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "K2TotalGain50=" & IfNull(DLookup("K2TotalGain50", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "K3TotalGain0=" & IfNull(DLookup("K3TotalGain0", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "K3TotalGain25=" & IfNull(DLookup("K3TotalGain25", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "K3TotalGain50=" & IfNull(DLookup("K3TotalGain50", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "KAllTotalGain0=" & IfNull(DLookup("KAllTotalGain0", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "KAllTotalGain25=" & IfNull(DLookup("KAllTotalGain25", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "KAllTotalGain50=" & IfNull(DLookup("KAllTotalGain50", "T5013S6", sWhereCompany, "MAIN"), 0) & ","

            sTemp &= "KAdjustGain0=" & IfNull(DLookup("KAdjustGain0", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "KAdjustGain25=" & IfNull(DLookup("KAdjustGain25", "T5013S6", sWhereCompany, "MAIN"), 0) & ","
            sTemp &= "KAdjustTotal=" & IfNull(DLookup("KAdjustTotal", "T5013S6", sWhereCompany, "MAIN"), 0)
            '
            sTemp &= " Where CopyNumber=" & MaxCopyCount.ToString & " And " & sWhereCompany
            DTMainP.ExecuteSQL(sTemp, False)

        Next
        ' The connection is closed once, after all companies have been processed, not for each
        ' company.
        DTMainP.CloseConnection()
    End Sub
#End Region

End Class
