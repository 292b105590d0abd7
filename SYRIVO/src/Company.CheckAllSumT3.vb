' Makes sure every company in the caller's list has a record for each of a fixed set of schedule
' forms, and adds only the records that are absent. For each form code, CheckAllSumGetCompanies
' returns the companies that already hold that form. Each company in the caller's list is looked
' up in that result. When it is missing, a new instance of the matching schedule class is given
' the shared data access object and the company number, and inserts itself through NewSlipDirect.
' The return, summary and trust setup forms are always checked; the provincial and numbered
' schedules run only when Common.Globals.T3SchedulesON is True, and the spare forms only when
' SpareFormsOn is also True.
Imports DevExpress.XtraReports.UI
Imports CAW = Common.AccUtils.Win
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class Company
    Inherits Company_Fields

#Region " Methods "


    ''' <summary>
    ''' Walks the form codes in a fixed order and runs the same fetch-then-fill pass for each, so
    ''' the work grows with the number of forms times the number of companies. companyArrayList is
    ''' only read here; it is never modified or sorted. dtToUse is declared ByRef but this method
    ''' never reassigns it, so the caller's variable still refers to the same object afterwards.
    ''' oneCompanycriteria goes unchanged with every form code, so every lookup uses the same value.
    ''' An empty companyArrayList makes every loop skip, and nothing is inserted.
    ''' </summary>
    Public Shared Sub CheckAllSum_T3Schedules(ByRef dtToUse As DT.DataAccess, ByVal oneCompanycriteria As String, ByVal companyArrayList As ArrayList)
        Dim schedcompanyArrayList As New ArrayList

        ' Create any missing Schedule records for Return form
        schedcompanyArrayList = CheckAllSumGetCompanies("T3RET", dtToUse, oneCompanycriteria)
        ' The loop converts each entry to String as it reads it, so a non-string element raises an
        ' InvalidCastException and stops the whole run. The lookup list is fetched once before the
        ' loop and is not refreshed inside it. If the same company number appears twice in
        ' companyArrayList and has no record, the insert steps run for it twice.
        For Each companyNumber As String In companyArrayList
            ' ArrayList.BinarySearch returns the index when the value is found and a negative
            ' number otherwise, so less than zero means the company has no record for this form.
            ' It only answers correctly when schedcompanyArrayList is sorted in the order the
            ' default comparer uses. Example: the caller's list is 100, 200, 300 and the existing
            ' list is 100, 300. Searching for 200 returns the complement of insertion index 1,
            ' which is -2, so only company 200 gets a new return schedule.
            If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                ' Both constructor arguments are True here and in every other block, so the same
                ' pair is passed to every schedule class.
                Dim crud As New T3RETSchedule(True, True)
                ' The data access object must be set before NewSlipDirect runs; that call is then
                ' handed the value read back from DTCrudx, not dtToUse itself.
                crud.DTCrudx = dtToUse
                ' The company number is the only value this method supplies for the new record.
                crud.CompanyNumber = companyNumber
                crud.NewSlipDirect(crud.DTCrudx)
                ' Each instance is disposed right after its single insert, before the next company
                ' is handled. There is no Try/Finally, so if NewSlipDirect throws, this Dispose is
                ' skipped and the exception leaves the method, and no later form in the sequence
                ' is checked.
                crud.Dispose()
                ' Clearing the local only drops this reference; the next missing company gets a
                ' fresh instance from New.
                crud = Nothing
            End If
        Next

        ' Create any missing Schedule records for Summary form
        schedcompanyArrayList = CheckAllSumGetCompanies("T3SUM", dtToUse, oneCompanycriteria)
        ' The T3SUM lookup runs only after the return pass has finished, and each form is judged
        ' only on its own code, so return schedules just inserted do not change which companies
        ' count as having a summary. The code T3SUM pairs with class T3Summary, so the code string
        ' and the class name do not always share a stem.
        For Each companyNumber As String In companyArrayList
            If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                ' These steps (construct, assign, insert, dispose) are the same in every block, so
                ' a change to that sequence has to be made in each of them.
                Dim crud As New T3Summary(True, True)
                crud.DTCrudx = dtToUse
                crud.CompanyNumber = companyNumber
                crud.NewSlipDirect(crud.DTCrudx)
                crud.Dispose()
                crud = Nothing
            End If
        Next

        ' Create any missing Schedule records for Trust Setup form
        schedcompanyArrayList = CheckAllSumGetCompanies("TRUSTSETUP", dtToUse, oneCompanycriteria)
        ' TRUSTSETUP is the last form handled unconditionally; every later pass sits inside the
        ' global flag check.
        For Each companyNumber As String In companyArrayList
            If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                Dim crud As New TRUSTSETUPSCHEDULE(True, True)
                crud.DTCrudx = dtToUse
                crud.CompanyNumber = companyNumber
                crud.NewSlipDirect(crud.DTCrudx)
                crud.Dispose()
                crud = Nothing
            End If
        Next

        ' Everything from here to the end runs only when this flag is True; otherwise the method
        ' ends after the three passes above. The flag is read once at this point, so it decides
        ' the rest of the run.
        If Common.Globals.T3SchedulesON Then

            ' Create any missing Schedule records for BC form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3BC", dtToUse, oneCompanycriteria)
            ' Each block below repeats the return-pass pattern with a different code and class.
            ' When adding a form, the code string handed to CheckAllSumGetCompanies and the class
            ' created must name the same form. Otherwise companies would be judged by one form's
            ' rows and given another form's record.
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3BCSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for ON form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3ON", dtToUse, oneCompanycriteria)
            ' The ON pass reuses schedcompanyArrayList; its earlier contents are simply replaced
            ' by this new lookup result.
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3ONSchedule(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for SK form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3SK", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3SKSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for YT form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3YT", dtToUse, oneCompanycriteria)
            ' If CheckAllSumGetCompanies returns an empty list for T3YT, every BinarySearch is
            ' negative, and each company in the caller's list gets a new YT record.
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3YTSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for NS form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3NS", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3NSSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for NT form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3NT", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3NTSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for NB form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3NB", dtToUse, oneCompanycriteria)
            ' A company that already has a record for this form is left untouched; the pass never
            ' updates or deletes existing records, it only adds.
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3NBSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for NL form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3NL", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3NLSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for PE form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3PE", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3PESCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for MB form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3MB", dtToUse, oneCompanycriteria)
            ' The default comparer used by BinarySearch compares company numbers as exact strings,
            ' so 0100 and 100 count as different companies. Both lists must therefore format
            ' numbers the same way.
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3MBSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for AB form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3AB", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3ABSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for NU form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3NU", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3NUSCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S1 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S1", dtToUse, oneCompanycriteria)
            ' This method passes nothing from one pass to the next, so each pass's outcome depends
            ' only on its own lookup and the caller's list.
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S1Schedule(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S1A form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S1A", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S1ASCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S2 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S2", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S2SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S3 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S3", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S3SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S4 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S4", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S4SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S5 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S5", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S5SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S6 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S6", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S6SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S7 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S7", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S7SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S8 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S8", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S8SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S9 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S9", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S9SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S10 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S10", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S10SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S11 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S11", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    Dim crud As New T3S11SCHEDULE(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' Create any missing Schedule records for S12 form
            schedcompanyArrayList = CheckAllSumGetCompanies("T3S12", dtToUse, oneCompanycriteria)
            For Each companyNumber As String In companyArrayList
                If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                    ' T3S12Schedule is written in mixed case, unlike most of the S-series classes.
                    ' Visual Basic names are not case-sensitive, so the casing does not change
                    ' which class is used.
                    Dim crud As New T3S12Schedule(True, True)
                    crud.DTCrudx = dtToUse
                    crud.CompanyNumber = companyNumber
                    crud.NewSlipDirect(crud.DTCrudx)
                    crud.Dispose()
                    crud = Nothing
                End If
            Next

            ' This check is nested inside the T3SchedulesON branch, so spare forms are processed
            ' only when both flags are True; setting SpareFormsOn alone has no effect here.
            If Common.Globals.SpareFormsOn Then
                ' Create any missing Spare Schedule records for SPARE form(s)
                schedcompanyArrayList = CheckAllSumGetCompanies("OURSPARESCH001", dtToUse, oneCompanycriteria)
                ' The spare codes go from 001 straight to 005; only the seven codes listed in this
                ' branch are handled, each with its own schedule class.
                For Each companyNumber As String In companyArrayList
                    If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                        Dim crud As New OURSPARESCH001SCHEDULE(True, True)
                        crud.DTCrudx = dtToUse
                        crud.CompanyNumber = companyNumber
                        crud.NewSlipDirect(crud.DTCrudx)
                        crud.Dispose()
                        crud = Nothing
                    End If
                Next

                ' Create any missing Spare Schedule records for SPARE form(s)
                schedcompanyArrayList = CheckAllSumGetCompanies("OURSPARESCH005", dtToUse, oneCompanycriteria)
                ' The spare passes use the same lookup and insert steps as the tax schedules, with
                ' the spare code passed as the form code.
                For Each companyNumber As String In companyArrayList
                    If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                        Dim crud As New OURSPARESCH005SCHEDULE(True, True)
                        crud.DTCrudx = dtToUse
                        crud.CompanyNumber = companyNumber
                        crud.NewSlipDirect(crud.DTCrudx)
                        crud.Dispose()
                        crud = Nothing
                    End If
                Next

                ' Create any missing Spare Schedule records for SPARE form(s)
                schedcompanyArrayList = CheckAllSumGetCompanies("OURSPARESCH006", dtToUse, oneCompanycriteria)
                For Each companyNumber As String In companyArrayList
                    If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                        Dim crud As New OURSPARESCH006SCHEDULE(True, True)
                        crud.DTCrudx = dtToUse
                        crud.CompanyNumber = companyNumber
                        crud.NewSlipDirect(crud.DTCrudx)
                        crud.Dispose()
                        crud = Nothing
                    End If
                Next

                ' Create any missing Spare Schedule records for SPARE form(s)
                schedcompanyArrayList = CheckAllSumGetCompanies("OURSPARESCH007", dtToUse, oneCompanycriteria)
                For Each companyNumber As String In companyArrayList
                    If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                        Dim crud As New OURSPARESCH007SCHEDULE(True, True)
                        crud.DTCrudx = dtToUse
                        crud.CompanyNumber = companyNumber
                        crud.NewSlipDirect(crud.DTCrudx)
                        crud.Dispose()
                        crud = Nothing
                    End If
                Next

                ' Create any missing Spare Schedule records for SPARE form(s)
                schedcompanyArrayList = CheckAllSumGetCompanies("OURSPARESCH008", dtToUse, oneCompanycriteria)
                For Each companyNumber As String In companyArrayList
                    If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                        Dim crud As New OURSPARESCH008SCHEDULE(True, True)
                        crud.DTCrudx = dtToUse
                        crud.CompanyNumber = companyNumber
                        crud.NewSlipDirect(crud.DTCrudx)
                        crud.Dispose()
                        crud = Nothing
                    End If
                Next

                ' Create any missing Spare Schedule records for SPARE form(s)
                schedcompanyArrayList = CheckAllSumGetCompanies("OURSPARESCH009", dtToUse, oneCompanycriteria)
                For Each companyNumber As String In companyArrayList
                    If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                        Dim crud As New OURSPARESCH009SCHEDULE(True, True)
                        crud.DTCrudx = dtToUse
                        crud.CompanyNumber = companyNumber
                        crud.NewSlipDirect(crud.DTCrudx)
                        crud.Dispose()
                        crud = Nothing
                    End If
                Next

                ' Create any missing Spare Schedule records for SPARE form(s)
                schedcompanyArrayList = CheckAllSumGetCompanies("OURSPARESCH010", dtToUse, oneCompanycriteria)
                ' OURSPARESCH010 is the final pass. When it ends, every form code reached under
                ' the current flags has been checked for every company in companyArrayList.
                For Each companyNumber As String In companyArrayList
                    If schedcompanyArrayList.BinarySearch(companyNumber) < 0 Then
                        Dim crud As New OURSPARESCH010SCHEDULE(True, True)
                        crud.DTCrudx = dtToUse
                        crud.CompanyNumber = companyNumber
                        crud.NewSlipDirect(crud.DTCrudx)
                        crud.Dispose()
                        crud = Nothing
                    End If
                Next
            End If
        End If

    End Sub

#End Region

End Class
