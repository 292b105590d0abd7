' Fills the R15SBTEMP and R15SDTEMP print tables from the detail tables R15SBGB and R15SDGB, one
' company at a time. For each company, a method first counts that company's detail rows to decide
' how many printed copies are needed. Where it prepares copies, it inserts one blank temp row per
' copy. It then reads the detail rows in LineNumber order, places each one in a copy and a row
' slot from its position, and writes each copy with UPDATE statements built in memory. The shared
' DTMainP connection is closed once, after every company has been processed.
Imports System.Data.OleDb
Imports DT.DataAccessInterface
Imports Common.Contracts
Imports Common
Imports Common.Forms
Imports Common.Forms.MessageBoxHelper
Imports SYRIVO.My.Resources
Imports Common.Globals
Imports Common.DateTimeFunctions
Imports Common.MiscFunctions
Imports Common.Validation
Imports System.Xml.Serialization
Imports Xceed.Zip
Imports Xceed.FileSystem

Partial Public Class BTObjects

#Region "Temp tables"

    ''' <summary>
    ''' Builds the R15SB copies, 18 lines per copy, for each company in the comma-separated list.
    ''' Any existing temp rows for the company are replaced. The last copy also gets the totals, and
    ''' every earlier copy is marked to point to it.
    ''' </summary>
    Private Shared Sub PopulateR15SBTemp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean)
        Dim theTable As String = "R15SBGB"
        Dim linesPerCopy As Integer
        Dim wasPopulated() As Boolean
        Dim selectedCompanyNumbersString As String
        Dim numberOfCopies As Integer = 0
        Dim companyNumbers As Array
        Dim theLineQueries() As String
        Dim theLineQueriesReduced() As String

        Const theTempTable As String = "R15SBTEMP"

        ' Doubles any apostrophes, then wraps each number in quotes. For example "12,34" becomes
        ' "'12','34'", which splits into "'12'" and "'34'". Each piece is then a ready SQL literal
        ' for the WHERE clause and the INSERT values. An empty input gives the single element
        ' "''".
        selectedCompanyNumbersString = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"
        companyNumbers = selectedCompanyNumbersString.Split(",")
        ' Fixed capacity of one printed copy; changing it changes both the copy count and the row
        ' slot each detail row lands in.
        linesPerCopy = 18

        'Loop throughout corporations
        For Each companyNumber As String In companyNumbers
            Dim theWhereString As String = "CompanyNumber = " & companyNumber

            'Clear the temp table
            DTMain.ExecuteDelete("Delete From " & theTempTable & " Where " & theWhereString)

            'Get the number of copies needed
            numberOfCopies = CInt(Math.Ceiling(DCount("*", theTable, theWhereString, "MAIN") / linesPerCopy))
            ' With printNil, a company with no detail rows still gets one blank copy. Without it,
            ' the count is 0, the arrays below are empty, and the later updates match no rows.
            If printNil Then numberOfCopies = Math.Max(1, numberOfCopies)

            'Insert blank copies
            For copy As Integer = 1 To numberOfCopies
                DTMainP.ExecuteInsert("Insert Into " & theTempTable _
                    & " (CompanyNumber,CopyNumber) Values (" & companyNumber & "," & copy.ToString & ")")
            Next

            '2013-12-04
            CloseTaxslipConnectionP()

            ' With zero copies, ReDim to -1 gives empty arrays, so the loops that follow do
            ' nothing.
            ReDim theLineQueries(numberOfCopies - 1)
            ReDim theLineQueriesReduced(numberOfCopies - 1)
            ReDim wasPopulated(numberOfCopies - 1)
            For index = 1 To numberOfCopies
                ' Each copy gets two UPDATE statements against the same row: one for columns 1 to
                ' 6 and one for columns 7 to 13. Assignments are appended to them as detail rows
                ' are read.
                theLineQueries(index - 1) = "Update " & theTempTable & " Set "
                theLineQueriesReduced(index - 1) = "Update " & theTempTable & " Set "
                wasPopulated(index - 1) = False
            Next

            'This code will load on lines
            'and just then update the table
            'Now populate the lines
            Dim ds As New DataSet
            Dim theSQLString As String
            Dim counter As Integer
            Dim lineNumber As Integer
            Dim lineInCopy As Integer

            ' The ORDER BY decides placement: the first 18 rows fill copy 1, the next 18 fill copy
            ' 2, and so on.
            theSQLString = "Select * From " & theTable & " Where CompanyNumber=" & companyNumber & " Order By LineNumber "
            DTMainP.CreateDataSet(ds, theTable, theSQLString, ConnectionAction.None)

            'Skip through the table
            counter = 0
            lineInCopy = 0
            For Each dr As DataRow In ds.Tables(0).Rows
                counter += 1
                'Find the copy number and line number on copy
                lineNumber = CInt(Math.Ceiling(counter / linesPerCopy))
                Dim lineInCopyFloat As Single
                ' Only the remainder from DivRem is used, as the row on the copy. Counter 19 gives
                ' row 1. Counter 36 gives remainder 0, which the next line turns into row 18.
                lineInCopyFloat = Math.DivRem(counter, linesPerCopy, lineInCopy)
                If lineInCopy = 0 Then lineInCopy = linesPerCopy

                ' Records that this copy has at least one assignment, so its UPDATE has something
                ' to set.
                wasPopulated(lineNumber - 1) = True
                With dr
                    ' Column names take a two-digit row suffix, such as Col1Row01. Text values are
                    ' quoted with apostrophes doubled. Numeric values default to 0 when null and
                    ' are appended unquoted.
                    theLineQueries(lineNumber - 1) &= "Col1Row" & lineInCopy.ToString.PadLeft(2, "0") & "='" _
                        & IfNull(.Item("ClassNumber"), "").ToString.Replace("'", "''") & "',"
                    theLineQueries(lineNumber - 1) &= "Col2Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("Undepreciated"), 0) & ","
                    theLineQueries(lineNumber - 1) &= "Col3Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("CostOfAdditions"), 0) & ","
                    theLineQueries(lineNumber - 1) &= "Col4Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("NetAdjustments"), 0) & ","
                    theLineQueries(lineNumber - 1) &= "Col5Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("CostOrProceeds"), 0) & ","
                    theLineQueries(lineNumber - 1) &= "Col6Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("UndepreciatedStart"), 0) & ","

                    ' Columns 7 to 13 go into the second statement for the same copy and row slot.
                    theLineQueriesReduced(lineNumber - 1) &= "Col7Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("Rule50"), 0) & ","
                    theLineQueriesReduced(lineNumber - 1) &= "Col8Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("Reduced"), 0) & ","
                    theLineQueriesReduced(lineNumber - 1) &= "Col9Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("Rate"), 0) & ","
                    theLineQueriesReduced(lineNumber - 1) &= "Col10Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("Recapture"), 0) & ","
                    theLineQueriesReduced(lineNumber - 1) &= "Col11Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("TerminalLoss"), 0) & ","
                    theLineQueriesReduced(lineNumber - 1) &= "Col12Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("CapitalCost"), 0) & ","
                    theLineQueriesReduced(lineNumber - 1) &= "Col13Row" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                        & IfNull(.Item("UndepreciatedEnd"), 0) & ","

                End With
            Next
            For copy As Integer = 1 To numberOfCopies
                Dim index As Integer = copy - 1
                'Remove trailing commas
                If theLineQueries(index).EndsWith(",") Then
                    ' Drops the comma left by the last appended assignment, so the SET list ends
                    ' cleanly before the WHERE clause.
                    theLineQueries(index) = theLineQueries(index).Remove(theLineQueries(index).LastIndexOf(","), 1)
                End If
                'Find the copy
                theLineQueries(index) = theLineQueries(index) & " Where CopyNumber=" & copy.ToString & " And " & theWhereString
                ' A copy with no detail rows is skipped, because its statement would have SET with
                ' no assignments. Such copies exist only through printNil.
                If wasPopulated(index) Then
                    DTMainP.ExecuteSQL(theLineQueries(index), False)
                End If
                'Remove trailing commas
                If theLineQueriesReduced(index).EndsWith(",") Then
                    theLineQueriesReduced(index) = theLineQueriesReduced(index).Remove(theLineQueriesReduced(index).LastIndexOf(","), 1)
                End If
                'Find the copy
                theLineQueriesReduced(index) = theLineQueriesReduced(index) & " Where CopyNumber=" & copy.ToString & " And " & theWhereString
                If wasPopulated(index) Then
                    DTMainP.ExecuteSQL(theLineQueriesReduced(index), False)
                End If
            Next

            '2013-12-04
            CloseTaxslipConnectionP()
            Dim updateString As String
            'Set see last copy
            updateString = "Update " & theTempTable & " Set SeeLastForm = 'See last copy'"
            ' Every copy except the last gets the SeeLastForm text. With a single copy,
            ' CopyNumber<1 matches no row.
            updateString &= " Where CopyNumber<" & numberOfCopies.ToString & " And " & theWhereString
            DTMainP.ExecuteSQL(updateString, False)
            'Set the totals
            updateString = "Update " & theTempTable & " Set "
            ' Totals come from the company's R15SB row, with null read as 0. They are written only
            ' to the last copy.
            updateString &= "Total10=" & IfNull(DLookup("Total10", "R15SB", theWhereString, "MAIN"), 0) & ","
            updateString &= "Total11=" & IfNull(DLookup("Total11", "R15SB", theWhereString, "MAIN"), 0) & ","
            updateString &= "Total12=" & IfNull(DLookup("Total12", "R15SB", theWhereString, "MAIN"), 0)
            updateString &= " Where CopyNumber=" & numberOfCopies.ToString & " And " & theWhereString
            DTMainP.ExecuteSQL(updateString, False)
        Next
        ' Closed once, after all companies, so the per-company work above shares the connection.
        DTMainP.CloseConnection()
    End Sub

    ''' <summary>
    ''' Same copy layout as the R15SB method, with 13 lines per copy, filling one section at a time.
    ''' Only the A1 call deletes and recreates the company's copy rows. An A2 call only updates rows
    ''' that an earlier A1 call inserted, so A1 must run first for the same companies.
    ''' </summary>
    Private Shared Sub PopulateR15SDTemp(ByVal selectedCompanyNumbers As String, ByVal printNil As Boolean, ByVal theSectionCode As String)
        Dim theTable As String = "R15SDGB"
        Dim linesPerCopy As Integer
        Dim wasPopulated() As Boolean
        Dim selectedCompanyNumbersString As String
        Dim numberOfCopies As Integer = 0
        Dim companyNumbers As Array
        Dim theLineQueries() As String
        Dim theLineQueriesReduced() As String

        Const theTempTable As String = "R15SDTEMP"

        selectedCompanyNumbersString = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"
        companyNumbers = selectedCompanyNumbersString.Split(",")
        ' Fixed capacity of one printed copy for this form.
        linesPerCopy = 13

        'Loop throughout corporations
        For Each companyNumber As String In companyNumbers
            ' Each company element is already a quoted literal from the split above.
            Dim theWhereString As String = "CompanyNumber = " & companyNumber

            'Check if we have to erase the existing record
            If theSectionCode = "A1" Then
                'Clear the temp table
                DTMain.ExecuteDelete("Delete From " & theTempTable & " Where " & theWhereString)
            End If

            'Get the number of copies needed
            numberOfCopies = CInt(Math.Ceiling(DCount("*", theTable, theWhereString, "MAIN") / linesPerCopy))
            ' The count is not filtered by section, so it covers all of the company's rows. The
            ' copies A1 creates are therefore enough for any single section's rows.
            If printNil Then numberOfCopies = Math.Max(1, numberOfCopies)

            'Insert blank copies
            If theSectionCode = "A1" Then
                ' Blank copies are inserted only in the A1 pass, using the company-wide copy
                ' count.
                For copy As Integer = 1 To numberOfCopies
                    DTMainP.ExecuteInsert("Insert Into " & theTempTable _
                        & " (CompanyNumber,CopyNumber) Values (" & companyNumber & "," & copy.ToString & ")")
                Next
            End If

            '2013-12-04
            CloseTaxslipConnectionP()

            ReDim theLineQueries(numberOfCopies - 1)
            ReDim theLineQueriesReduced(numberOfCopies - 1)
            ReDim wasPopulated(numberOfCopies - 1)
            For index = 1 To numberOfCopies
                theLineQueries(index - 1) = "Update " & theTempTable & " Set "
                theLineQueriesReduced(index - 1) = "Update " & theTempTable & " Set "
                wasPopulated(index - 1) = False
            Next

            'This code will load on lines
            'and just then update the table
            'Now populate the lines
            Dim ds As New DataSet
            Dim theSQLString As String
            Dim counter As Integer
            Dim lineNumber As Integer
            Dim lineInCopy As Integer

            ' Only this section's rows are read. A Nothing section code is compared as an empty
            ' string.
            theSQLString = "Select * From " & theTable & " Where CompanyNumber=" & companyNumber & " and sectioncode = '" & If(theSectionCode, "").Replace("'", "''") & "' Order By LineNumber "
            DTMainP.CreateDataSet(ds, theTable, theSQLString, ConnectionAction.None)

            'Skip through the table
            counter = 0
            lineInCopy = 0
            For Each dr As DataRow In ds.Tables(0).Rows
                counter += 1
                'Find the copy number and line number on copy
                lineNumber = CInt(Math.Ceiling(counter / linesPerCopy))
                Dim lineInCopyFloat As Single
                ' The row on the copy. Counter 14 gives row 1, and counter 26 gives remainder 0,
                ' which the next line turns into row 13.
                lineInCopyFloat = Math.DivRem(counter, linesPerCopy, lineInCopy)
                If lineInCopy = 0 Then lineInCopy = linesPerCopy

                wasPopulated(lineNumber - 1) = True
                With dr
                    ' A1 fills the property columns. Type and value go into the first statement,
                    ' and the issuer goes into the second.
                    If theSectionCode = "A1" Then
                        theLineQueries(lineNumber - 1) &= "PropertyTypeRow" & lineInCopy.ToString.PadLeft(2, "0") & "='" _
                            & IfNull(.Item("PropertyType"), "").ToString.Replace("'", "''") & "',"
                        theLineQueries(lineNumber - 1) &= "PropertyValueRow" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                            & IfNull(.Item("PropertyValue"), 0) & ","
                        theLineQueriesReduced(lineNumber - 1) &= "PropertyIssuerRow" & lineInCopy.ToString.PadLeft(2, "0") & "='" _
                            & IfNull(.Item("PropertyIssuer"), "").ToString.Replace("'", "''") & "',"
                    End If
                    ' A2 rows are also numbered from row 01 of copy 1. They fill the Corp columns
                    ' of the same temp rows that A1 filled, leaving A1's columns alone.
                    If theSectionCode = "A2" Then
                        theLineQueries(lineNumber - 1) &= "CorpNameRow" & lineInCopy.ToString.PadLeft(2, "0") & "='" _
                            & IfNull(.Item("CorpName"), "").ToString.Replace("'", "''") & "',"
                        theLineQueries(lineNumber - 1) &= "CorpShareRow" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                            & IfNull(.Item("CorpShare"), 0) & ","
                        theLineQueriesReduced(lineNumber - 1) &= "CorpDebtsRow" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                            & IfNull(.Item("CorpDebts"), 0) & ","
                        theLineQueriesReduced(lineNumber - 1) &= "CorpPropertyRow" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                            & IfNull(.Item("CorpProperty"), 0) & ","
                        theLineQueriesReduced(lineNumber - 1) &= "CorpAssetsRow" & lineInCopy.ToString.PadLeft(2, "0") & "=" _
                            & IfNull(.Item("CorpAssets"), 0) & ","
                    End If

                End With
            Next
            ' Finishes each copy's two statements as in the R15SB method, removing the trailing
            ' comma and adding the copy and company filter. Statements are run only for copies
            ' that received rows.
            For copy As Integer = 1 To numberOfCopies
                Dim index As Integer = copy - 1
                'Remove trailing commas
                If theLineQueries(index).EndsWith(",") Then
                    theLineQueries(index) = theLineQueries(index).Remove(theLineQueries(index).LastIndexOf(","), 1)
                End If
                'Find the copy
                theLineQueries(index) = theLineQueries(index) & " Where CopyNumber=" & copy.ToString & " And " & theWhereString
                If wasPopulated(index) Then
                    DTMainP.ExecuteSQL(theLineQueries(index), False)
                End If
                'Remove trailing commas
                If theLineQueriesReduced(index).EndsWith(",") Then
                    theLineQueriesReduced(index) = theLineQueriesReduced(index).Remove(theLineQueriesReduced(index).LastIndexOf(","), 1)
                End If
                'Find the copy
                theLineQueriesReduced(index) = theLineQueriesReduced(index) & " Where CopyNumber=" & copy.ToString & " And " & theWhereString
                If wasPopulated(index) Then
                    DTMainP.ExecuteSQL(theLineQueriesReduced(index), False)
                End If
            Next

            '2013-12-04
            CloseTaxslipConnectionP()

        Next
        ' Closed once, after every company's section has been written.
        DTMainP.CloseConnection()
    End Sub


#End Region

End Class
