' Makes sure every listed company has a row in each summary table, creating a record for any
' company that lacks one. Each public routine handles one family of tables. For each table it asks
' CheckAllSumGetCompanies for a sorted list of the company numbers already present, optionally
' narrowed by a criteria clause. It then walks the caller's company list and binary-searches that
' sorted list for each company. A company that is not found gets a new schedule object, which is
' given the caller's DataAccess and company number, asked to create its record through
' NewSlipDirect, and then disposed.
Imports Common

Partial Public Class Company
    Inherits Company_Fields

#Region "CheckAllSums"

    ''' <summary>
    ''' Check R16 summaries
    ''' </summary> 
    Public Shared Sub CheckAllSum_R16Schedules(ByRef dtToUse As DT.DataAccess, ByVal oneCompanycriteria As String, ByVal companyArrayList As ArrayList)
        Dim companyNumber As String
        Dim companyArrayListForSummary As New ArrayList

        ' Fetch the company numbers already stored in R16RET, already sorted. oneCompanycriteria
        ' is appended straight after the table name, so an empty string checks every row.
        companyArrayListForSummary = CheckAllSumGetCompanies("R16RET", dtToUse, oneCompanycriteria)
        ' companyArrayList holds the companies that must end up with a summary row. Each entry is
        ' converted with CStr so it compares as a String against the fetched list.
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            ' BinarySearch gives a negative result when the value is absent. It is only reliable
            ' because CheckAllSumGetCompanies sorts the list with the same default comparer. For
            ' example, in the sorted list {"100","205"}, searching "150" returns a negative index,
            ' so a record is created for company 150.
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                ' The two True arguments are passed unchanged to the schedule constructor. The
                ' object lives only inside this With block.
                With New SYRIVO.R16RETSCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    ' NewSlipDirect receives the same DataAccess that was just assigned. The
                    ' insert therefore goes through the caller's data access, not a separate one.
                    .NewSlipDirect(.DTCrudx)
                    ' Dispose runs right after the insert, so one schedule object is created and
                    ' released for each missing company.
                    .Dispose()
                End With
            End If
        Next

    End Sub

    ''' <summary>
    ''' Check R15 summaries
    ''' </summary> 
    Public Shared Sub CheckAllSum_R15Schedules(ByRef dtToUse As DT.DataAccess, ByVal oneCompanycriteria As String, ByVal companyArrayList As ArrayList)
        Dim companyNumber As String
        Dim companyArrayListForSummary As New ArrayList

        ' The five R15 tables are checked one after another, SA through SE. Each uses the same
        ' company list but its own fetched list of existing rows.
        companyArrayListForSummary = CheckAllSumGetCompanies("R15SA", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.R15SASCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        ' The existing-rows list is fetched again for each table. A company present in R15SA may
        ' still be missing from R15SB, so reusing the previous list would skip needed inserts.
        companyArrayListForSummary = CheckAllSumGetCompanies("R15SB", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.R15SBSCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("R15SC", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.R15SCSCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("R15SD", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.R15SDSCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("R15SE", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.R15SESCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

    End Sub

    ''' <summary>
    ''' Check T5013 summaries
    ''' </summary> 
    Public Shared Sub CheckAllSum_T5013Schedules(ByRef dtToUse As DT.DataAccess, ByVal oneCompanycriteria As String, ByVal companyArrayList As ArrayList)
        Dim companyNumber As String
        Dim companyArrayListForSummary As New ArrayList

        ' Thirteen T5013 tables are processed in the same query, search and create pattern. Each
        ' block pairs a table name with the schedule class built for it.
        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S1", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.T5013S1SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S2", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.T5013S2SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S6", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.T5013S6SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S8", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                ' The lowercase class name resolves to the same type whatever its casing, because
                ' Visual Basic identifiers are not case-sensitive.
                With New SYRIVO.t5013S8SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S10", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.T5013S10SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S12", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.t5013S12SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S19", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.t5013S19SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S25", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.t5013S25SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        ' Block order only affects the order of the inserts. Every block reads its own table, so
        ' no block depends on an earlier one.
        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S50", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.T5013S50SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S52", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.t5013S52SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S100", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.t5013S100SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S125", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.T5013S125SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

        ' T5013S141 is the last table checked. After this block every company in companyArrayList
        ' has a row in each T5013 table listed here.
        companyArrayListForSummary = CheckAllSumGetCompanies("T5013S141", dtToUse, oneCompanycriteria)
        For Each companyNumberObj In companyArrayList
            companyNumber = CStr(companyNumberObj)
            If companyArrayListForSummary.BinarySearch(companyNumber) < 0 Then
                With New SYRIVO.T5013S141SCHEDULE(True, True)
                    .DTCrudx = dtToUse
                    .CompanyNumber = companyNumber
                    .NewSlipDirect(.DTCrudx)
                    .Dispose()
                End With
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reports progress across a run that covers every company in every slip table. The status line
    ''' only changes when the whole-number percentage is even.
    ''' </summary>
    Private Shared Sub CheckAllSumShowProgress(ByVal companyArrayList As ArrayList)
        Dim percent As Integer

        ' The shared counter persists between calls. Each call counts one more unit of work out of
        ' companies times slip tables.
        CheckAllSumCounter = CheckAllSumCounter + 1
        ' The divisor is the company count multiplied by Globals.SlipTables.Count. Int then drops
        ' the fraction. With 3 companies and 7 tables the divisor is 21, and a counter of 4 gives
        ' 400 over 21, about 19.05, which becomes 19.
        percent = CInt(Int(Globals.DivZ(100 * CheckAllSumCounter, (companyArrayList.Count * Globals.SlipTables.Count))))
        ' The test is true only for even percentages. 19 is skipped while 20 is shown, which
        ' halves the number of status updates.
        If percent / 2 = Int(percent / 2) Then
            ' Globals.EF is given a message number plus an English and a French text. The
            ' percentage and a percent sign are appended to whichever text it returns.
            RemoteClass.ShowStatusMessage(Globals.EF(147, "Checking summaries: ", "Vérification des sommaires : ") & percent.ToString & "%")
        End If

    End Sub

    ''' <summary>
    ''' Returns the company numbers present in one summary table, sorted so that callers can
    ''' binary-search them. oneCompanyCriteria defaults to empty, which selects every row.
    ''' </summary>
    Private Shared Function CheckAllSumGetCompanies(ByVal sumTable As String, ByRef dtToUse As DT.DataAccess, _
                Optional ByVal oneCompanyCriteria As String = "") As ArrayList
        Dim reader1 As IDataReader
        Dim summaryArrayList As New ArrayList

        ' The query is built by plain concatenation. Any criteria text must therefore begin with
        ' its own leading space and keyword to form valid SQL after the table name.
        reader1 = dtToUse.GetDR_("Select companynumber from " & sumTable & oneCompanyCriteria)
        Do While reader1.Read()
            ' Values are added as the reader returns them, without conversion. Duplicate company
            ' numbers stay in the list, and BinarySearch still finds one of them.
            summaryArrayList.Add(reader1("companynumber"))
        Loop
        ' The reader is closed through the same DataAccess that opened it, before sorting. Only
        ' the in-memory list is needed from here on.
        dtToUse.CloseDR_(reader1)
        ' Sorting is required for the BinarySearch calls in the CheckAllSum routines. An unsorted
        ' list could report existing companies as missing and cause duplicate records.
        summaryArrayList.Sort()

        Return summaryArrayList

    End Function

#End Region

End Class
