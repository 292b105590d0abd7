' Builds the T5013 summary rows in two temp tables from each company's T5013GB code rows. For each
' company number in a comma-separated list, it resets that company's row in both tables and reads
' the GB rows in code order. It then makes two passes. The first copies each qualifying code's
' Text1 to Text3 and Amount into columns named after the code. The second moves the remaining A,
' B, F and G amounts into the lowest D slots the first pass left free. The assignments gather into
' up to three UPDATE statements, each run only when it received a column.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports DT
Imports Common.Globals

Partial Public Class BTObjects

    ''' <summary>
    ''' selectedCompanyNumbers is a comma-separated list; each entry is handled as one company
    ''' number, with no trimming of spaces around the commas.
    ''' </summary>
    Private Shared Sub PopulateT5013SumTemp(ByVal selectedCompanyNumbers As String)
        Const GBTableName As String = "T5013GB"
        ' Indexes 0 and 2 hold UPDATE statements for T5013SUMTEMP and index 1 one for
        ' T5013SUMTEMP2; the matching TransmitterJobs flag records whether that statement received
        ' any column.
        Dim TransmitterStrings() As String = {"", "", ""}
        Dim TransmitterJobs() As Boolean = {False, False, False}

        Dim tempTable As String = "T5013SUMTEMP"
        Dim tempTable2 As String = "T5013SUMTEMP2"

        Dim quotedCompanyNumbers As String
        Dim companyNumbers As Array
        Dim companyNumber As String

        Dim Where As String
        Dim dSlotsTaken As Boolean()
        Dim GBDataSet As DataSet
        Dim SQLString As String
        Dim GBCode As String
        Dim GBRow As DataRow
        Dim GBLeft As String
        Dim sCode As String
        Dim iCode As Integer
        Dim statementIndex As Integer
        Dim Found As Integer
        Dim T4Row As DataRow

        ' Doubles embedded quotes, then wraps every entry in quotes by turning each comma into
        ' quote, comma, quote. For example, 12,34 becomes '12','34', which the split below turns
        ' into '12' and '34'.
        quotedCompanyNumbers = "'" + selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") + "'"
        companyNumbers = quotedCompanyNumbers.Split(","c)

        ' Each company's rows in both temp tables are deleted and one row holding only
        ' CompanyNumber is inserted, so the UPDATEs below fill a fresh row and a repeated company
        ' number simply rebuilds it.
        For Each companyNumber In companyNumbers
            Where = "CompanyNumber = " & companyNumber
            DataAccessInterface.DTMain.ExecuteDelete("Delete From " + tempTable + " Where " & Where)
            DataAccessInterface.DTMain.ExecuteDelete("Delete From " + tempTable2 + " Where " & Where)
            DataAccessInterface.DTMainP.ExecuteInsert("Insert Into " & tempTable + " (CompanyNumber) Values (" & companyNumber & ")")
            DataAccessInterface.DTMainP.ExecuteInsert("Insert Into " & tempTable2 + " (CompanyNumber) Values (" & companyNumber & ")")
            DataAccessInterface.CloseTaxslipConnectionP()

            ' Statements restart for every company; columns are appended as Name=value, pairs and
            ' the trailing comma is stripped before execution.
            TransmitterStrings(0) = "Update " & tempTable + " Set "
            TransmitterStrings(1) = "Update " & tempTable2 + " Set "
            TransmitterStrings(2) = "Update " & tempTable + " Set "
            TransmitterJobs(0) = False
            TransmitterJobs(1) = False
            TransmitterJobs(2) = False

            GBDataSet = New DataSet()

            SQLString = "Select * From " & GBTableName & " Where CompanyNumber=" & companyNumber & " Order By GBCode "
            ' Rows come sorted by GBCode, so both passes visit codes in code order, which decides
            ' which row takes which free D slot.
            DataAccessInterface.DTMainP.CreateDataSet(GBDataSet, GBTableName, SQLString, Common.Globals.ConnectionAction.None)

            ' Slots 0 to 25 start False for every company; slot n turns True once column Dnn is
            ' set, either by a D row with a nonzero amount or by a row moved into it below.
            ReDim dSlotsTaken(25)

            For Each GBRow In GBDataSet.Tables(0).Rows
                GBCode = IfNull(GBRow("GBCode"), "")
                GBLeft = Left(GBCode, 1)
                ' Runs for every row, whatever its letter. So every GBCode must have at least
                ' three characters with digits in places two and three, or CInt throws. For
                ' example, "D07" gives 7. Any D code must stay within 0 to 25 to index dSlotsTaken.
                iCode = CInt(GBCode.Substring(1, 2))
                Select Case GBLeft
                    Case "A"
                        ' The comparison is on strings, so A01 and A02 pass and A03 does not; only
                        ' these codes with an empty Text1 go into their own columns, and the rest
                        ' are left for the second pass.
                        If GBCode <= "A02" And IfNull(GBRow("Text1"), "") = "" Then
                            TransmitterStrings(0) &= GBCode & "Text1='" & IfNull(GBRow("Text1"), "").replace("'", "''") & "',"
                            TransmitterStrings(0) &= GBCode & "Text2='" & IfNull(GBRow("Text2"), "").replace("'", "''") & "',"
                            TransmitterStrings(0) &= GBCode & "Text3='" & IfNull(GBRow("Text3"), "").replace("'", "''") & "',"
                            TransmitterStrings(0) &= GBCode & "Amount=" & IfNull(GBRow("Amount"), 0) & ","
                            TransmitterJobs(0) = True
                        End If
                    Case "B"
                        ' A B code keeps its own columns only when Text1 is empty; a B row with
                        ' text is left for the second pass.
                        If IfNull(GBRow("Text1"), "") = "" Then
                            TransmitterStrings(0) &= GBCode & "Text1='" & IfNull(GBRow("Text1"), "").replace("'", "''") & "',"
                            TransmitterStrings(0) &= GBCode & "Text2='" & IfNull(GBRow("Text2"), "").replace("'", "''") & "',"
                            TransmitterStrings(0) &= GBCode & "Text3='" & IfNull(GBRow("Text3"), "").replace("'", "''") & "',"
                            TransmitterStrings(0) &= GBCode & "Amount=" & IfNull(GBRow("Amount"), 0) & ","
                            TransmitterJobs(0) = True
                        End If
                    ' C codes, like E codes below, are always copied into their own columns, with
                    ' no text or amount test.
                    Case "C"
                        TransmitterStrings(0) &= GBCode & "Text1='" & IfNull(GBRow("Text1"), "").replace("'", "''") & "',"
                        TransmitterStrings(0) &= GBCode & "Text2='" & IfNull(GBRow("Text2"), "").replace("'", "''") & "',"
                        TransmitterStrings(0) &= GBCode & "Text3='" & IfNull(GBRow("Text3"), "").replace("'", "''") & "',"
                        TransmitterStrings(0) &= GBCode & "Amount=" & IfNull(GBRow("Amount"), 0) & ","
                        TransmitterJobs(0) = True
                    Case "D"
                        ' Only D rows with a nonzero amount claim their slot; a D row with a zero
                        ' amount leaves it free for a relocated row.
                        If IfNull(GBRow("Amount"), 0) <> 0 Then
                            dSlotsTaken(iCode) = True
                            TransmitterStrings(1) &= GBCode & "Text1='" & IfNull(GBRow("Text1"), "").replace("'", "''") & "',"
                            TransmitterStrings(1) &= GBCode & "Text2='" & IfNull(GBRow("Text2"), "").replace("'", "''") & "',"
                            TransmitterStrings(1) &= GBCode & "Text3='" & IfNull(GBRow("Text3"), "").replace("'", "''") & "',"
                            TransmitterStrings(1) &= GBCode & "Amount=" & IfNull(GBRow("Amount"), 0) & ","
                            TransmitterJobs(1) = True
                        End If
                    ' E codes go into the third statement, which also updates T5013SUMTEMP.
                    Case "E"
                        TransmitterStrings(2) &= GBCode & "Text1='" & IfNull(GBRow("Text1"), "").replace("'", "''") & "',"
                        TransmitterStrings(2) &= GBCode & "Text2='" & IfNull(GBRow("Text2"), "").replace("'", "''") & "',"
                        TransmitterStrings(2) &= GBCode & "Text3='" & IfNull(GBRow("Text3"), "").replace("'", "''") & "',"
                        TransmitterStrings(2) &= GBCode & "Amount=" & IfNull(GBRow("Amount"), 0) & ","
                        TransmitterJobs(2) = True
                    Case "F"
                        ' Only F01 with an empty Text1 is written here; F02, and F01 with text,
                        ' are looked at again in the second pass.
                        If GBCode = "F01" And IfNull(GBRow("Text1"), "") = "" Then
                            TransmitterStrings(2) &= GBCode & "Text1='" & IfNull(GBRow("Text1"), "").replace("'", "''") & "',"
                            TransmitterStrings(2) &= GBCode & "Text2='" & IfNull(GBRow("Text2"), "").replace("'", "''") & "',"
                            TransmitterStrings(2) &= GBCode & "Text3='" & IfNull(GBRow("Text3"), "").replace("'", "''") & "',"
                            TransmitterStrings(2) &= GBCode & "Amount=" & IfNull(GBRow("Amount"), 0) & ","
                            TransmitterJobs(2) = True
                        End If
                    ' G codes get no columns of their own; they can only appear through the D
                    ' slots of the second pass.
                    Case "G"
                End Select
            Next

            ' Runs after every D row has claimed its slot, so a relocated row never overwrites a
            ' column set by a real D code.
            For Each T4Row In GBDataSet.Tables(0).Rows
                GBCode = CStr(IfNull(T4Row("GBCode"), ""))
                GBLeft = Left(GBCode, 1)

                ' The lowest free slot is recomputed for each row, since a row that is not
                ' relocated leaves it free for the next one. Slot 0 is never used. For example, if
                ' D01 and D02 are taken, Found is 3 and sCode is D03.
                Found = 0
                For iCode = 1 To 25
                    If dSlotsTaken(iCode) = False Then Found = iCode : Exit For
                Next
                ' When all 25 slots are taken, Found stays 0 and the row is not written anywhere.
                If Found > 0 Then
                    sCode = "D" & Found.ToString.PadLeft(2, "0"c)
                    Select Case GBLeft
                        Case "A"
                            ' A rows from A03 on, or with a Text1, are moved into a D slot only
                            ' when their amount is nonzero, and only then is the slot marked
                            ' taken.
                            If GBCode >= "A03" Or IfNull(T4Row("Text1"), "") > "" Then
                                If IfNull(T4Row("Amount"), 0) <> 0 Then
                                    TransmitterStrings(1) &= sCode & "Text1='" & IfNull(T4Row("Text1"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Text2='" & IfNull(T4Row("Text2"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Text3='" & IfNull(T4Row("Text3"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Amount=" & IfNull(T4Row("Amount"), 0) & ","
                                    TransmitterJobs(1) = True
                                    dSlotsTaken(Found) = True
                                End If
                            End If

                        Case "B"
                            ' B rows with a Text1 are the ones the first pass skipped; they too
                            ' need a nonzero amount to take a slot.
                            If IfNull(T4Row("Text1"), "") > "" Then
                                If IfNull(T4Row("Amount"), 0) <> 0 Then
                                    TransmitterStrings(1) &= sCode & "Text1='" & IfNull(T4Row("Text1"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Text2='" & IfNull(T4Row("Text2"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Text3='" & IfNull(T4Row("Text3"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Amount=" & IfNull(T4Row("Amount"), 0) & ","
                                    TransmitterJobs(1) = True
                                    dSlotsTaken(Found) = True
                                End If
                            End If

                        Case "F", "G"
                            ' F02 and G01 are relocated even without a Text1, other F and G codes
                            ' only with one; F01 with an empty Text1 fails this test, so it is not
                            ' written twice.
                            If GBCode = "F02" Or GBCode = "G01" Or IfNull(T4Row("Text1"), "") > "" Then
                                If IfNull(T4Row("Amount"), 0) <> 0 Then
                                    TransmitterStrings(1) &= sCode & "Text1='" & IfNull(T4Row("Text1"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Text2='" & IfNull(T4Row("Text2"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Text3='" & IfNull(T4Row("Text3"), "").replace("'", "''") & "',"
                                    TransmitterStrings(1) &= sCode & "Amount=" & IfNull(T4Row("Amount"), 0) & ","
                                    TransmitterJobs(1) = True
                                    dSlotsTaken(Found) = True
                                End If
                            End If
                    End Select
                End If
            Next

            ' Statements with no columns are skipped, since a bare SET followed by the Where
            ' clause would not be valid SQL.
            For statementIndex = 0 To 2
                If TransmitterJobs(statementIndex) = True Then
                    ' Removes the comma left after the last assignment before the Where clause is
                    ' appended.
                    If TransmitterStrings(statementIndex).EndsWith(",") Then
                        TransmitterStrings(statementIndex) = TransmitterStrings(statementIndex).Remove(TransmitterStrings(statementIndex).LastIndexOf(","), 1)
                    End If
                    ' Where still holds the current company's condition, so each statement updates
                    ' only the row inserted for that company.
                    TransmitterStrings(statementIndex) += " Where " + Where

                    DataAccessInterface.DTMainP.ExecuteSQL(TransmitterStrings(statementIndex), False)
                End If
            Next
        Next
        ' The connection is closed once, after every company has been processed.
        DataAccessInterface.DTMainP.CloseConnection()
    End Sub
End Class
