' Adds a default summary record to each summary table for any company that has none, for all
' companies or for one chosen company. CheckAllSummaries reads the company list once. It then
' walks SlipTables and, for each table named after a slip type plus "SUM" that exists, reads the
' companies already in that table and binary-searches that list for each company. A missing
' company gets a new summary object that uses the caller's DataAccess. The object may be filled
' from objUser's contact and certifier fields, and NewSlipDirect writes it. Some types then run
' schedule or side-table checks, and the run ends by restoring the caller's connection mode and
' closing connections.
Imports Common

Partial Public Class Company
    Inherits Company_Fields


#Region "Check All Summaries"
    ''' <summary>
    ''' Pass an empty oneCompanyNumber (the default) to process every row of COMPANY, or a company
    ''' number to limit every query in the run to that one company. The caller's dtToUse is used for
    ''' every read and insert. On a normal return its connection type is put back and its connection
    ''' is closed, so callers should not expect it to stay open.
    ''' </summary>
    Public Shared Sub CheckAllSummaries(ByRef dtToUse As DT.DataAccess, Optional ByVal oneCompanyNumber As String = "")

        ' CheckAllFieldsCode only runs when CompanyFlags.CheckFieldsCode is set, because AndAlso
        ' short-circuits. A False result stops the whole run here, before the connection type is
        ' saved or changed, so nothing has to be restored on this path.
        If CompanyFlags.CheckFieldsCode AndAlso CheckAllFieldsCode(True) = False Then
            Exit Sub
        End If

        '@ T3-109 Fix.
        Dim wClause As String = ""
        ' The same filter text goes to every CheckAllSumGetCompanies call and to the schedule
        ' checks, so the company list and each summary table's list cover the same companies.
        ' Single quotes are doubled for the SQL literal: a company number A'1 gives " where
        ' companynumber = 'A''1'". An empty number leaves wClause empty, so no filter is applied.
        If oneCompanyNumber <> "" Then wClause = " where companynumber = '" & oneCompanyNumber.Replace("'", "''") & "'"

        'Need to set this after the return above.
        Dim CurrentConnectionState As DT.DataAccess.ConnectionStateType
        ' The caller's connection type is saved here so it can be put back after the loop.
        CurrentConnectionState = dtToUse.ConnectionType()
        ' The type stays HighLevelOpen for the whole run. Every summary object below is given this
        ' same dtToUse as DTCrudx, so all reads and inserts go through one DataAccess in this
        ' mode.
        dtToUse.ConnectionType = DT.DataAccess.ConnectionStateType.HighLevelOpen

        Dim listOfAllCompanies As New ArrayList
        ' This is the master list of company numbers that each summary table is checked against.
        ' If it comes back empty, no summary objects are created, but the closing steps still run.
        listOfAllCompanies = CheckAllSumGetCompanies("COMPANY", dtToUse, wClause)

        ' The counter is set to zero here, before the first CheckAllSumShowProgress call of this
        ' run.
        CheckAllSumCounter = 0

        ' SlipTables decides which summary tables are visited and in what order. A name such as T4
        ' becomes T4SUM below.
        For mVar As Integer = 0 To SlipTables.Count - 1
            ' The Select Case below only matches the exact uppercase names it lists. A SlipTables
            ' entry whose name plus "SUM" differs in spelling or case falls to Case Else.
            Dim tableName As String = SlipTables(mVar) & "SUM"
            Dim listOfCompaniesFromCurrentSUMTable As ArrayList = Nothing

            ' A table missing from the database at dtToUse.CurrentDatabasePath is skipped without
            ' any message, and no Case branch runs for it.
            If DoesTableExist(tableName, dtToUse.CurrentDatabasePath) = True Then
                ' Every branch follows the same steps. It reads the companies already in that
                ' table, then loops over listOfAllCompanies. It creates, fills and writes a
                ' summary object for each company not found, then disposes it. Branches differ
                ' only in the class, the fields copied from objUser, the year field set, and any
                ' follow-up schedule check.
                Select Case tableName
                    Case "NR4SUM"
                        ' The per-table list is filtered with the same wClause as the master list,
                        ' so in single-company mode both lists hold at most that company.
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            ' Progress is reported for every company in the master list, whether
                            ' or not a record ends up being created for it.
                            CheckAllSumShowProgress(listOfAllCompanies)
                            ' ArrayList.BinarySearch only gives a correct answer when the list is
                            ' sorted under the default comparer. This test therefore relies on
                            ' CheckAllSumGetCompanies returning its lists in that order. A
                            ' negative result is the bitwise complement of the insertion point and
                            ' means "not present". For example, searching {"100","200"} for "150"
                            ' returns -2, so a record is created for company 150.
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                ' A new object is built for each missing company and disposed
                                ' right after its insert, so no summary instance is carried over
                                ' to the next company.
                                Dim nr4Summary As New NR4Summary(True, True)
                                ' Setting DTCrudx to the shared dtToUse before NewSlipDirect means
                                ' the insert runs on the connection that was switched to
                                ' HighLevelOpen above.
                                nr4Summary.DTCrudx = dtToUse  '2014! was missing
                                nr4Summary.CompanyNumber = companyNumber
                                ' The defaults are only copied when the flag is set. Otherwise
                                ' only CompanyNumber and the year field are assigned here before
                                ' the insert.
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    nr4Summary._CertPosn = objUser._CertPosn
                                    nr4Summary._ContactFirst = objUser._T4ContactFirst
                                    nr4Summary._ContactLast = objUser._T4ContactLast
                                    nr4Summary._ContactPhone = objUser._T4ContactPhone
                                    nr4Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    nr4Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                    ' The year-end date is only set inside the defaults block,
                                    ' while _Year below is set either way.
                                    nr4Summary._YearEnd = DateSerial("2012", 12, 31)
                                End If
                                ' The year field is a fixed string, set for every inserted record
                                ' of this type whether or not defaults are copied.
                                nr4Summary._Year = "2012"
                                ' NewSlipDirect gets the same DataAccess that was just assigned to
                                ' DTCrudx, so the write goes through the caller's connection.
                                nr4Summary.NewSlipDirect(nr4Summary.DTCrudx)
                                ' The object is disposed and released straight after its insert,
                                ' before the next company is checked.
                                nr4Summary.Dispose()
                                nr4Summary = Nothing
                            End If
                        Next
                    ' This branch copies only the contact name and phone fields from objUser; no
                    ' certifier field is set.
                    Case "RRSPSUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim rrspSummary As New RRSPSummary(True, True)
                                rrspSummary.DTCrudx = dtToUse  '2014! was missing
                                rrspSummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    rrspSummary._ContactFirst = objUser._T4ContactFirst
                                    rrspSummary._ContactLast = objUser._T4ContactLast
                                    rrspSummary._ContactPhone = objUser._T4ContactPhone
                                    rrspSummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    rrspSummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                rrspSummary._Year = "2012"
                                rrspSummary.NewSlipDirect(rrspSummary.DTCrudx)
                                rrspSummary.Dispose()
                                rrspSummary = Nothing
                            End If
                        Next
                    ' Besides the contact fields, the defaults set the distribution flags so that
                    ' only _TotalSummaryFromSlips is True and all three distribute options are
                    ' False.
                    Case "T3SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t3Summary As New T3Summary(True, True)
                                t3Summary.DTCrudx = dtToUse
                                t3Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t3Summary._CertPosn = objUser._CertPosn
                                    t3Summary._ContactFirst = objUser._T4ContactFirst
                                    t3Summary._ContactLast = objUser._T4ContactLast
                                    t3Summary._ContactPhone = objUser._T4ContactPhone
                                    t3Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t3Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                    t3Summary._TotalSummaryFromSlips = True
                                    t3Summary._DistributeToSlips = False
                                    t3Summary._DistributeByPercentage = False
                                    t3Summary._DistributeEqually = False
                                End If
                                t3Summary._Year = "2012"
                                t3Summary.NewSlipDirect(t3Summary.DTCrudx)
                                t3Summary.Dispose()
                                t3Summary = Nothing
                            End If
                        Next

                        ' The T3 schedule check runs once after the whole summary loop, with the
                        ' same filter and company list, so any T3 summary records created above
                        ' already exist when it starts.
                        CheckAllSum_T3Schedules(dtToUse, wClause, listOfAllCompanies)

                    ' This branch sets its year through _T4Year rather than _Year.
                    Case "T4SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                ' Besides the contact fields, the defaults for this type also copy
                                ' both certifier fields, _CertName and _CertPosn.
                                Dim t4Summary As New T4Summary(True, True)
                                t4Summary.DTCrudx = dtToUse  '2014! was missing
                                t4Summary.CompanyNumber = companyNumber

                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t4Summary._CertName = objUser._CertName
                                    t4Summary._CertPosn = objUser._CertPosn
                                    t4Summary._ContactFirst = objUser._T4ContactFirst
                                    t4Summary._ContactLast = objUser._T4ContactLast
                                    t4Summary._ContactPhone = objUser._T4ContactPhone
                                    t4Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t4Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t4Summary._T4Year = "2012"
                                t4Summary.NewSlipDirect(t4Summary.DTCrudx)
                                t4Summary.Dispose()
                                t4Summary = Nothing
                            End If
                        Next
                    ' The T4A branch copies the same objUser fields as the T4 branch but sets its
                    ' year through _Year.
                    Case "T4ASUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t4aSummary As New T4ASummary(True, True)
                                t4aSummary.DTCrudx = dtToUse  '2014! was missing
                                t4aSummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t4aSummary._CertName = objUser._CertName
                                    t4aSummary._CertPosn = objUser._CertPosn
                                    t4aSummary._ContactFirst = objUser._T4ContactFirst
                                    t4aSummary._ContactLast = objUser._T4ContactLast
                                    t4aSummary._ContactPhone = objUser._T4ContactPhone
                                    t4aSummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t4aSummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t4aSummary._Year = "2012"
                                t4aSummary.NewSlipDirect(t4aSummary.DTCrudx)
                                t4aSummary.Dispose()
                                t4aSummary = Nothing
                            End If
                        Next
                    ' The defaults for this branch copy _CertPosn but not _CertName.
                    Case "T4ANRSUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t4aNRSummary As New T4ANRSummary(True, True)
                                t4aNRSummary.DTCrudx = dtToUse  '2014! was missing
                                t4aNRSummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t4aNRSummary._CertPosn = objUser._CertPosn
                                    t4aNRSummary._ContactFirst = objUser._T4ContactFirst
                                    t4aNRSummary._ContactLast = objUser._T4ContactLast
                                    t4aNRSummary._ContactPhone = objUser._T4ContactPhone
                                    t4aNRSummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t4aNRSummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t4aNRSummary._Year = "2012"
                                t4aNRSummary.NewSlipDirect(t4aNRSummary.DTCrudx)
                                t4aNRSummary.Dispose()
                                t4aNRSummary = Nothing
                            End If
                        Next
                    ' Same pattern as the branch above: the certifier position and the contact
                    ' fields are copied, but not the certifier name.
                    Case "T4ARCASUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t4aRCASummary As New T4ARCASummary(True, True)
                                t4aRCASummary.DTCrudx = dtToUse  '2014! was missing
                                t4aRCASummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t4aRCASummary._CertPosn = objUser._CertPosn
                                    t4aRCASummary._ContactFirst = objUser._T4ContactFirst
                                    t4aRCASummary._ContactLast = objUser._T4ContactLast
                                    t4aRCASummary._ContactPhone = objUser._T4ContactPhone
                                    t4aRCASummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t4aRCASummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t4aRCASummary._Year = "2012"
                                t4aRCASummary.NewSlipDirect(t4aRCASummary.DTCrudx)
                                t4aRCASummary.Dispose()
                                t4aRCASummary = Nothing
                            End If
                        Next
                    ' This branch copies both certifier fields and all contact fields when
                    ' defaults are enabled.
                    Case "T4PSSUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t4PSSummary As New T4PSSummary(True, True)
                                t4PSSummary.DTCrudx = dtToUse  '2014! was missing
                                t4PSSummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t4PSSummary._CertName = objUser._CertName
                                    t4PSSummary._CertPosn = objUser._CertPosn
                                    t4PSSummary._ContactFirst = objUser._T4ContactFirst
                                    t4PSSummary._ContactLast = objUser._T4ContactLast
                                    t4PSSummary._ContactPhone = objUser._T4ContactPhone
                                    t4PSSummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t4PSSummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t4PSSummary._Year = "2012"
                                t4PSSummary.NewSlipDirect(t4PSSummary.DTCrudx)
                                t4PSSummary.Dispose()
                                t4PSSummary = Nothing
                            End If
                        Next
                    ' This branch copies the same set of objUser fields as the T4PS branch.
                    Case "T4RIFSUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t4rifSummary As New T4RIFSummary(True, True)
                                t4rifSummary.DTCrudx = dtToUse  '2014! was missing
                                t4rifSummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t4rifSummary._CertName = objUser._CertName
                                    t4rifSummary._CertPosn = objUser._CertPosn
                                    t4rifSummary._ContactFirst = objUser._T4ContactFirst
                                    t4rifSummary._ContactLast = objUser._T4ContactLast
                                    t4rifSummary._ContactPhone = objUser._T4ContactPhone
                                    t4rifSummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t4rifSummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t4rifSummary._Year = "2012"
                                t4rifSummary.NewSlipDirect(t4rifSummary.DTCrudx)
                                t4rifSummary.Dispose()
                                t4rifSummary = Nothing
                            End If
                        Next
                    ' This branch copies the same set of objUser fields as the T4RIF branch.
                    Case "T4RSPSUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t4rspSummary As New T4RSPSummary(True, True)
                                t4rspSummary.DTCrudx = dtToUse  '2014! was missing
                                t4rspSummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t4rspSummary._CertName = objUser._CertName
                                    t4rspSummary._CertPosn = objUser._CertPosn
                                    t4rspSummary._ContactFirst = objUser._T4ContactFirst
                                    t4rspSummary._ContactLast = objUser._T4ContactLast
                                    t4rspSummary._ContactPhone = objUser._T4ContactPhone
                                    t4rspSummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t4rspSummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t4rspSummary._Year = "2012"
                                t4rspSummary.NewSlipDirect(t4rspSummary.DTCrudx)
                                t4rspSummary.Dispose()
                                t4rspSummary = Nothing
                            End If
                        Next
                    ' The T5 class uses T5-prefixed names for its certifier and phone fields and
                    ' _T5Year for the year. The contact name fields keep the plain names.
                    Case "T5SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t5Summary As New T5Summary(True, True)
                                t5Summary.DTCrudx = dtToUse
                                t5Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    ' objUser's plain certifier and T4 contact values are mapped
                                    ' onto the T5-prefixed fields here, so each record's values
                                    ' come from the same user settings as the other types.
                                    t5Summary._T5CertName = objUser._CertName
                                    t5Summary._T5CertPosn = objUser._CertPosn
                                    t5Summary._ContactFirst = objUser._T4ContactFirst
                                    t5Summary._ContactLast = objUser._T4ContactLast
                                    t5Summary._T5ContactPhone = objUser._T4ContactPhone
                                    t5Summary._T5ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t5Summary._T5ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                ' The year is written to _T5Year, the year field this class has,
                                ' rather than _Year.
                                t5Summary._T5Year = "2012"
                                t5Summary.NewSlipDirect(t5Summary.DTCrudx)
                                t5Summary.Dispose()
                                t5Summary = Nothing
                            End If
                        Next
                    ' This branch copies the full certifier and contact set when defaults are
                    ' enabled.
                    Case "T1204SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t1204Summary As New T1204Summary(True, True)
                                t1204Summary.DTCrudx = dtToUse  '2014! was missing
                                t1204Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t1204Summary._CertName = objUser._CertName
                                    t1204Summary._CertPosn = objUser._CertPosn
                                    t1204Summary._ContactFirst = objUser._T4ContactFirst
                                    t1204Summary._ContactLast = objUser._T4ContactLast
                                    t1204Summary._ContactPhone = objUser._T4ContactPhone
                                    t1204Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t1204Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t1204Summary._Year = "2012"
                                t1204Summary.NewSlipDirect(t1204Summary.DTCrudx)
                                t1204Summary.Dispose()
                                t1204Summary = Nothing
                            End If
                        Next
                    ' When a record is created here, only CompanyNumber and _Year are set on it.
                    Case "T2200SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t2200Summary As New T2200Summary(True, True)
                                t2200Summary.DTCrudx = dtToUse
                                t2200Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                End If
                                t2200Summary._Year = "2012"
                                t2200Summary.NewSlipDirect(t2200Summary.DTCrudx)
                                t2200Summary.Dispose()
                                t2200Summary = Nothing
                            End If
                        Next
                    ' As in the branch above, a created record gets only CompanyNumber and _Year
                    ' before the insert.
                    Case "T2202ASUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t2202ASummary As New T2202ASummary(True, True)
                                t2202ASummary.DTCrudx = dtToUse
                                t2202ASummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                End If
                                t2202ASummary._Year = "2012"
                                t2202ASummary.NewSlipDirect(t2202ASummary.DTCrudx)
                                t2202ASummary.Dispose()
                                t2202ASummary = Nothing
                            End If
                        Next
                    ' This branch copies both certifier fields and all contact fields.
                    Case "T5007SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t5007Summary As New T5007Summary(True, True)
                                t5007Summary.DTCrudx = dtToUse
                                t5007Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t5007Summary._CertName = objUser._CertName
                                    t5007Summary._CertPosn = objUser._CertPosn
                                    t5007Summary._ContactFirst = objUser._T4ContactFirst
                                    t5007Summary._ContactLast = objUser._T4ContactLast
                                    t5007Summary._ContactPhone = objUser._T4ContactPhone
                                    t5007Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t5007Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t5007Summary._Year = "2012"
                                t5007Summary.NewSlipDirect(t5007Summary.DTCrudx)
                                t5007Summary.Dispose()
                                t5007Summary = Nothing
                            End If
                        Next
                    ' This branch copies the same objUser fields as the T5007 branch.
                    Case "T5008SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t5008Summary As New T5008Summary(True, True)
                                t5008Summary.DTCrudx = dtToUse
                                t5008Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t5008Summary._CertName = objUser._CertName
                                    t5008Summary._CertPosn = objUser._CertPosn
                                    t5008Summary._ContactFirst = objUser._T4ContactFirst
                                    t5008Summary._ContactLast = objUser._T4ContactLast
                                    t5008Summary._ContactPhone = objUser._T4ContactPhone
                                    t5008Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t5008Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                t5008Summary._Year = "2012"
                                t5008Summary.NewSlipDirect(t5008Summary.DTCrudx)
                                t5008Summary.Dispose()
                                t5008Summary = Nothing
                            End If
                        Next
                    ' This branch has more steps than the others: it resets shared global field
                    ' lists, may check side tables for every company, runs a schedule check, and
                    ' resets the globals again at the end.
                    Case "T5013SUM"
                        ' Both global lists are replaced with empty lists before any T5013 work in
                        ' this run, so nothing collected earlier carries into it.
                        Globals.T5013GBFieldList = New ArrayList
                        Globals.T5013GBFieldList2 = New ArrayList
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t5013Summary As New T5013Summary(True, True)
                                t5013Summary.DTCrudx = dtToUse
                                t5013Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t5013Summary._CertName = objUser._CertName
                                    t5013Summary._CertPosn = objUser._CertPosn
                                    t5013Summary._ContactPhone = objUser._T4ContactPhone
                                    t5013Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    ' _AllocationMethod is set to "A" only when defaults are
                                    ' enabled. Contact names use _ContactFirstName and
                                    ' _ContactSurname instead of _ContactFirst and _ContactLast,
                                    ' and no phone extension is copied.
                                    t5013Summary._AllocationMethod = "A"
                                    t5013Summary._ContactFirstName = objUser._T4ContactFirst
                                    t5013Summary._ContactSurname = objUser._T4ContactLast
                                End If
                                ' No year field is assigned in this branch before the insert.
                                t5013Summary.NewSlipDirect(t5013Summary.DTCrudx)

                                t5013Summary.Dispose()
                                t5013Summary = Nothing
                            End If
                            ' This call sits outside the "not found" test, so when the flag is set
                            ' it runs for every company in the list, including those that already
                            ' had a T5013 summary.
                            If CompanyFlags.CheckT5013GBTable = True Then CheckT5013GBTables(companyNumber, dtToUse)
                        Next
                        ' The schedule check runs after the loop has finished, so it sees every
                        ' T5013 summary created above.
                        CheckAllSum_T5013Schedules(dtToUse, wClause, listOfAllCompanies)

                        ' The global lists are replaced with empty ones once T5013 processing
                        ' ends, so what they collected during this branch is not left behind for
                        ' later code.
                        Globals.T5013GBFieldList = New ArrayList
                        Globals.T5013GBFieldList2 = New ArrayList

                    ' As in the T5013 branch, no year field is assigned here before the insert.
                    Case "T5018SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim t5018Summary As New T5018Summary(True, True)
                                t5018Summary.DTCrudx = dtToUse
                                t5018Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    t5018Summary._CertName = objUser._CertName
                                    t5018Summary._CertPosn = objUser._CertPosn
                                    t5018Summary._ContactFirst = objUser._T4ContactFirst
                                    t5018Summary._ContactLast = objUser._T4ContactLast
                                    t5018Summary._ContactPhone = objUser._T4ContactPhone
                                    t5018Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    t5018Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                ' The record is written with only CompanyNumber and, when enabled,
                                ' the copied defaults.
                                t5018Summary.NewSlipDirect(t5018Summary.DTCrudx)
                                t5018Summary.Dispose()
                                t5018Summary = Nothing
                            End If
                        Next
                    ' This branch copies only the contact name and phone fields, and no year field
                    ' is assigned.
                    Case "TFSASUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim tFSASummary As New TFSASummary(True, True)
                                tFSASummary.DTCrudx = dtToUse
                                tFSASummary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    tFSASummary._ContactFirst = objUser._T4ContactFirst
                                    tFSASummary._ContactLast = objUser._T4ContactLast
                                    tFSASummary._ContactPhone = objUser._T4ContactPhone
                                    tFSASummary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    tFSASummary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                End If
                                ' The insert runs with the company number and, when the flag is
                                ' set, the contact fields copied above.
                                tFSASummary.NewSlipDirect(tFSASummary.DTCrudx)
                                tFSASummary.Dispose()
                                tFSASummary = Nothing
                            End If
                        Next
                    ' This class uses R1-prefixed fields for the certifier phone and year. Its
                    ' defaults copy only the phone number and area code.
                    Case "R1SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r1Summary As New R1Summary(True, True)
                                r1Summary.DTCrudx = dtToUse  '2014! was missing
                                r1Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    r1Summary._R1CertPhone = objUser._T4ContactPhone
                                    r1Summary._R1CertPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    ' _R1CompExempt is only set to True when defaults are enabled;
                                    ' otherwise this code leaves it unassigned.
                                    r1Summary._R1CompExempt = True 'added NOV 1, 2014
                                End If
                                r1Summary._R1Year = "2012"
                                r1Summary.NewSlipDirect(r1Summary.DTCrudx)
                                r1Summary.Dispose()
                                r1Summary = Nothing
                            End If
                        Next
                    ' The defaults for this branch map objUser's T4 contact phone onto the
                    ' certifier phone fields, and the certifier position onto _CertTitle.
                    Case "R2SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r2Summary As New R2Summary(True, True)
                                r2Summary.DTCrudx = dtToUse  '2014! was missing
                                r2Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    r2Summary._CertPhone = objUser._T4ContactPhone
                                    r2Summary._CertPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    ' _CertPosn from objUser is stored in this class's _CertTitle
                                    ' field.
                                    r2Summary._CertTitle = objUser._CertPosn
                                End If
                                r2Summary._Year = "2012"
                                r2Summary.NewSlipDirect(r2Summary.DTCrudx)
                                r2Summary.Dispose()
                                r2Summary = Nothing
                            End If
                        Next
                    ' Like R1, this class uses R3-prefixed fields. Its defaults copy phone, area
                    ' code, extension and the certifier position as the title.
                    Case "R3SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r3Summary As New R3Summary(True, True)
                                r3Summary.DTCrudx = dtToUse  '2014! was missing
                                r3Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    r3Summary._R3CertPhone = objUser._T4ContactPhone
                                    r3Summary._R3CertPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    r3Summary._R3CertPhoneExt = objUser._T4ContactPhoneExt
                                    r3Summary._R3CertTitle = objUser._CertPosn
                                End If
                                r3Summary._R3Year = "2012"
                                r3Summary.NewSlipDirect(r3Summary.DTCrudx)
                                r3Summary.Dispose()
                                r3Summary = Nothing
                            End If
                        Next
                    ' This branch fills the same four certifier fields as R3, but under the
                    ' unprefixed names.
                    Case "R8SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r8Summary As New R8Summary(True, True)
                                r8Summary.DTCrudx = dtToUse  '2014! was missing
                                r8Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    r8Summary._CertPhone = objUser._T4ContactPhone
                                    r8Summary._CertPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    r8Summary._CertPhoneExt = objUser._T4ContactPhoneExt
                                    r8Summary._CertTitle = objUser._CertPosn
                                End If
                                r8Summary._Year = "2012"
                                r8Summary.NewSlipDirect(r8Summary.DTCrudx)
                                r8Summary.Dispose()
                                r8Summary = Nothing
                            End If
                        Next
                    ' A record created here gets only CompanyNumber and _Year.
                    Case "R11SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r11Summary As New R11Summary(True, True)
                                r11Summary.DTCrudx = dtToUse
                                r11Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                End If
                                r11Summary._Year = "2012"
                                r11Summary.NewSlipDirect(r11Summary.DTCrudx)
                                r11Summary.Dispose()
                                r11Summary = Nothing
                            End If
                        Next
                    ' No year field is assigned in this branch, and only CompanyNumber is set
                    ' before the insert.
                    Case "R15SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r15Summary As New R15Summary(True, True)
                                r15Summary.DTCrudx = dtToUse
                                r15Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                End If
                                ' The insert runs before the schedule check below, so the schedule
                                ' step can find this company's new summary.
                                r15Summary.NewSlipDirect(r15Summary.DTCrudx)
                                r15Summary.Dispose()
                                r15Summary = Nothing
                            End If
                        Next
                        ' The R15 schedule check runs once after the loop, using the same filter
                        ' and master list as the summary pass.
                        CheckAllSum_R15Schedules(dtToUse, wClause, listOfAllCompanies)
                    ' Like R15, this branch is followed by its own schedule check; it also sets
                    ' _Year on created records.
                    Case "R16SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r16Summary As New R16Summary(True, True)
                                r16Summary.DTCrudx = dtToUse
                                r16Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                End If
                                r16Summary._Year = "2012"
                                r16Summary.NewSlipDirect(r16Summary.DTCrudx)
                                r16Summary.Dispose()
                                r16Summary = Nothing
                            End If
                        Next
                        ' The R16 schedule check runs after every missing R16 summary has been
                        ' inserted.
                        CheckAllSum_R16Schedules(dtToUse, wClause, listOfAllCompanies)
                    ' A record created here gets only CompanyNumber and _Year before the insert.
                    Case "R17SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r17Summary As New R17Summary(True, True)
                                r17Summary.DTCrudx = dtToUse
                                r17Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                End If
                                r17Summary._Year = "2012"
                                r17Summary.NewSlipDirect(r17Summary.DTCrudx)
                                r17Summary.Dispose()
                                r17Summary = Nothing
                            End If
                        Next
                    ' The defaults fill the contact fields and the certifier phone fields from the
                    ' same objUser phone values, plus the certifier position.
                    Case "R18SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r18Summary As New R18Summary(True, True)
                                r18Summary.DTCrudx = dtToUse
                                r18Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    r18Summary._ContactFirst = objUser._T4ContactFirst
                                    r18Summary._ContactLast = objUser._T4ContactLast
                                    r18Summary._ContactPhone = objUser._T4ContactPhone
                                    r18Summary._ContactPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    r18Summary._ContactPhoneExt = objUser._T4ContactPhoneExt
                                    ' The contact phone number and area code are copied a second
                                    ' time into the R18-specific certifier phone fields, so both
                                    ' sets start out equal.
                                    r18Summary._R18CERTPHONE = objUser._T4ContactPhone
                                    r18Summary._R18CERTPHONEAREACODE = objUser._T4ContactPhoneAreaCode
                                    r18Summary._CertPosn = objUser._CertPosn
                                End If
                                r18Summary._Year = "2012"
                                r18Summary.NewSlipDirect(r18Summary.DTCrudx)
                                r18Summary.Dispose()
                                r18Summary = Nothing
                            End If
                        Next
                    ' This branch fills the certifier phone, extension and title the same way as
                    ' the R8 branch.
                    Case "R25SUM"
                        listOfCompaniesFromCurrentSUMTable = CheckAllSumGetCompanies(tableName, dtToUse, wClause)
                        For Each companyNumber As String In listOfAllCompanies
                            CheckAllSumShowProgress(listOfAllCompanies)
                            If listOfCompaniesFromCurrentSUMTable.BinarySearch(companyNumber) < 0 Then
                                Dim r25Summary As New R25Summary(True, True)
                                r25Summary.DTCrudx = dtToUse
                                r25Summary.CompanyNumber = companyNumber
                                If CompanyFlags.InitSummaryDefaults = True Then
                                    r25Summary._CertPhone = objUser._T4ContactPhone
                                    r25Summary._CertPhoneAreaCode = objUser._T4ContactPhoneAreaCode
                                    r25Summary._CertPhoneExt = objUser._T4ContactPhoneExt
                                    r25Summary._CertTitle = objUser._CertPosn
                                End If
                                r25Summary._Year = "2012"
                                r25Summary.NewSlipDirect(r25Summary.DTCrudx)
                                r25Summary.Dispose()
                                r25Summary = Nothing
                            End If
                        Next
                    ' A summary table that exists but has no branch here is not processed. The
                    ' assert only reports it in debug builds; in release builds the loop just
                    ' moves on to the next table.
                    Case Else
                        Debug.Assert(False, "Table " & tableName & " not found in Company.CheckAllSummaries_Faster.")
                End Select
            End If
        Next

        ' The return-status check gets the same master list, after every summary table has been
        ' processed.
        If CompanyFlags.CheckReturnStatusTable = True Then CheckReturnStatusTable(listOfAllCompanies, dtToUse)

        ' An empty message clears the status text that was showing during the run.
        RemoteClass.ShowStatusMessage("")

        ' The saved connection type is restored first, so the caller's mode is in effect when
        ' CloseConnection runs.
        dtToUse.ConnectionType = CurrentConnectionState
        ' The connection is closed even if the caller had it open on entry, so callers must reopen
        ' it if they need it again.
        dtToUse.CloseConnection()
        ' The shared spare connection is closed last, after the caller's own connection has been
        ' dealt with.
        DT.DataAccessInterface.CloseSpareConnection()
    End Sub
#End Region

End Class
