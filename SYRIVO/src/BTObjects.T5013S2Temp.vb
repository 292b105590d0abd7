' Fills the T5013S2TEMP table with one row per printed copy of each selected company's slip,
' spreading the detail lines from T5013S2GB across those copies. For each company, the copy count
' comes from the fullest section, at four lines per copy for A and B and three for C to F. Blank
' copy rows are inserted, then one UPDATE per copy is built while walking the detail rows in
' section and line order. Every copy but the last gets a see-last-copy note, and the last copy
' gets the section totals read from T5013S2.
#Region " Imports "

#Region " Imports "

Imports Common.Globals
Imports DT
Imports DT.BRConfiguration
Imports DT.DataAccessInterface
Imports DT.Utilities
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFRender4NET
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

#End Region 'Imports

#End Region 'Imports

Partial Public Class BTObjects


#Region " Methods "

#Region " Class methods "

    ''' <summary>
    ''' Company numbers arrive as one comma-separated string; printNil forces at least one copy even
    ''' when a company has no detail lines.
    ''' </summary>
    Private Shared Sub PopulateT5013S2Temp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        Const TableS2 As String = "T5013S2GB"
        Const TableT5013S2Temp As String = "T5013S2TEMP"
        Dim st As Integer = 0
        ' Quotes each number so it can be compared as text, doubling embedded quotes; "1,2"
        ' becomes "'1','2'", and the split below yields "'1'" and "'2'".
        selectedCompanyNumbers = "'" + selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") + "'"
        For Each selectedCompany As String In selectedCompanyNumbers.Split(CChar(","))
            Dim where As String = "CompanyNumber = " & selectedCompany
            ' Clears earlier copies so rerunning for a company does not duplicate rows.
            DTMain.ExecuteDelete("Delete From " & TableT5013S2Temp & " Where " & where)
            st = 0
            ' Copies needed is the largest per-section ceiling; for example, 5 A lines need 2
            ' copies and 7 C lines need 3, so st is 3.
            st = Math.Max(st, Math.Ceiling(DCount("*", TableS2, "SectionCode='A' And LineNumber>0 And " & where, "MAIN") / 4))
            st = Math.Max(st, Math.Ceiling(DCount("*", TableS2, "SectionCode='B' And LineNumber>0 And " & where, "MAIN") / 4))
            st = Math.Max(st, Math.Ceiling(DCount("*", TableS2, "SectionCode='C' And LineNumber>0 And " & where, "MAIN") / 3))
            st = Math.Max(st, Math.Ceiling(DCount("*", TableS2, "SectionCode='D' And LineNumber>0 And " & where, "MAIN") / 3))
            st = Math.Max(st, Math.Ceiling(DCount("*", TableS2, "SectionCode='E' And LineNumber>0 And " & where, "MAIN") / 3))
            st = Math.Max(st, Math.Ceiling(DCount("*", TableS2, "SectionCode='F' And LineNumber>0 And " & where, "MAIN") / 3))

            ' Without this, a company with no lines would get no rows at all.
            If printNil Then st = Math.Max(1, st)

            For CopyNumber As Integer = 1 To st
                DTMainP.ExecuteInsert("Insert Into " & TableT5013S2Temp & " (CompanyNumber,CopyNumber) Values (" & selectedCompany & "," & CopyNumber.ToString & ")")
            Next
            CloseTaxslipConnectionP()

            ' One statement per copy, indexed CopyNumber - 1; when st is 0 the array is empty and
            ' the loops below do nothing.
            Dim S2Insert(st - 1) As String
            For CopyNumber As Integer = 1 To st
                S2Insert(CopyNumber - 1) = "Update " & TableT5013S2Temp & " Set "
            Next

            Dim OK As Boolean = False
            Dim S2 As New DataSet
            Dim SQLSelect As String = "Select * From " & TableS2 & " Where CompanyNumber=" & selectedCompany & " Order By SectionCode,LineNumber "

            DTMainP.CreateDataSet(S2, TableS2, SQLSelect, ConnectionAction.None)

            Dim LineNbr As Integer
            Dim LinesPerPage As Integer
            Dim SectionCode As String
            Dim LastSection As String = "", SectionCount As Integer = 0
            ' Rows must come in SectionCode, LineNumber order, because the per-section counter
            ' below restarts only when the section changes.
            For Each row As DataRow In S2.Tables(0).Rows
                LineNbr = CInt(IfNull(row.Item("LineNumber"), 0))
                SectionCode = CStr(IfNull(row.Item("SectionCode"), ""))
                LinesPerPage = CInt(IIf(SectionCode = "A" Or SectionCode = "B", 4, 3))
                If LineNbr >= 1 And SectionCode >= "A" And SectionCode <= "F" Then
                    ' Stored line numbers are replaced by their position within the section, so
                    ' gaps in numbering do not leave empty slots.
                    If SectionCode <> LastSection Then LastSection = SectionCode : SectionCount = 0
                    SectionCount += 1
                    LineNbr = SectionCount
                    Dim LineNumberX As Integer = LineNbr
                    ' Picks the copy this line lands on; the 5th C line goes to copy ceil(5/3) =
                    ' 2.
                    Dim [CopyNumber] As Integer = CInt(Math.Ceiling(LineNbr / LinesPerPage))
                    ' DivRem writes the remainder into LineNbr, giving the slot on that copy: 5
                    ' mod 3 = 2, so the line fills slot 2.
                    Dim PagesBreakNumber As Single = Math.DivRem(LineNumberX, LinesPerPage, LineNbr)
                    ' A remainder of 0 means the last slot; the 6th C line is slot 3 of copy 2.
                    If LineNbr = 0 Then LineNbr = LinesPerPage

                    OK = True
                    Select Case SectionCode
                        ' A and B lines still count toward copies and set OK, but add no column
                        ' values.
                        Case "A", "B"
                            'No Columns used
                        Case "C", "D"
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col0Line" & LineNbr.ToString & "=" & IfNull(row.Item("COL0_Currency"), 0) & ","
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col1Line" & LineNbr.ToString & "=" & IfNull(row.Item("COL1_Currency"), 0) & ","
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col2Line" & LineNbr.ToString & "='" & IfNull(row.Item("COL2_Text"), "").ToString.Replace("'", "''") & "',"
                            ' Dates are written only when present, between # delimiters; a null
                            ' date leaves that column untouched.
                            If Not IsDBNull(row.Item("COL3_Date")) Then S2Insert([CopyNumber] - 1) &= SectionCode & "Col3Line" & LineNbr.ToString & "=#" & row.Item("COL3_Date") & "#,"
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col4Line" & LineNbr.ToString & "='" & IfNull(row.Item("COL4_Text"), "").ToString.Replace("'", "''") & "',"
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col5Line" & LineNbr.ToString & "='" & IfNull(row.Item("COL5_Text"), "").ToString.Replace("'", "''") & "',"
                        Case "E", "F"
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col0Line" & LineNbr.ToString & "=" & IfNull(row.Item("COL0_Currency"), 0) & ","
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col1Line" & LineNbr.ToString & "='" & IfNull(row.Item("COL1_Text"), "").ToString.Replace("'", "''") & "',"
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col2Line" & LineNbr.ToString & "='" & IfNull(row.Item("COL2_Text"), "").ToString.Replace("'", "''") & "',"
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col3Line" & LineNbr.ToString & "='" & IfNull(row.Item("COL3_Text"), "").ToString.Replace("'", "''") & "',"
                            If Not IsDBNull(row.Item("COL4_Date")) Then S2Insert([CopyNumber] - 1) &= SectionCode & "Col4Line" & LineNbr.ToString & "=#" & row.Item("COL4_Date") & "#,"
                            S2Insert([CopyNumber] - 1) &= SectionCode & "Col5Line" & LineNbr.ToString & "='" & IfNull(row.Item("COL5_Text"), "").ToString.Replace("'", "''") & "',"
                    End Select
                Else
                    Debug.Assert(False, "Error in LineNumber or SectionCode in T5013S2GB")
                End If
            Next

            For CopyNumber As Integer = 1 To st
                Dim idx As Integer = CopyNumber - 1
                ' Removes the comma left after the last assignment so the SET list is well formed.
                If S2Insert(idx).EndsWith(",") Then S2Insert(idx) = S2Insert(idx).Remove(S2Insert(idx).LastIndexOf(","), 1)

                ' The copy number plus the company filter targets exactly the row inserted for
                ' this copy.
                S2Insert(idx) &= " Where CopyNumber=" & CopyNumber.ToString & " And " & where

                If OK Then DTMainP.ExecuteSQL(S2Insert(idx), False)
            Next
            CloseTaxslipConnectionP()

            'Add "see last form"
            Dim SQLUpdate As String = "Update " & TableT5013S2Temp & " Set SeeLastForm = 'See last copy'"
            ' With st = 3, copies 1 and 2 get the note and copy 3 does not.
            SQLUpdate &= " Where CopyNumber<" & st.ToString & " And " & where
            DTMainP.ExecuteSQL(SQLUpdate, False)

            'Add totals on last copy (St)
            SQLUpdate = "Update " & TableT5013S2Temp & " Set "
            ' A missing total in T5013S2 is written as 0.
            SQLUpdate &= "ATotal=" & IfNull(DLookup("Total_A", "T5013S2", where, "MAIN"), 0) & ","
            SQLUpdate &= "BTotal=" & IfNull(DLookup("Total_B", "T5013S2", where, "MAIN"), 0) & ","
            SQLUpdate &= "CTotal=" & IfNull(DLookup("Total_C", "T5013S2", where, "MAIN"), 0) & ","
            SQLUpdate &= "DTotal=" & IfNull(DLookup("Total_D", "T5013S2", where, "MAIN"), 0) & ","
            SQLUpdate &= "ETotal=" & IfNull(DLookup("Total_E", "T5013S2", where, "MAIN"), 0) & ","
            SQLUpdate &= "FTotal=" & IfNull(DLookup("Total_F", "T5013S2", where, "MAIN"), 0)
            ' Totals go only on the last copy, matching the note on the earlier ones.
            SQLUpdate &= " Where CopyNumber=" & st.ToString & " And " & where
            DTMainP.ExecuteSQL(SQLUpdate, False)

        Next
        ' Closed once, after all companies are processed.
        DTMainP.CloseConnection()
    End Sub

#End Region 'Class methods

#End Region 'Methods

End Class
