' Shared helpers for the tax-slip program. They list companies whose active slips of one return
' type include no adjusted slip, append audit rows to the Event table, reload the current company
' and user objects from their tables, and look up a company name. They also recalculate a return
' type's summary from its slips and build a column list for a table. Most routines open the main
' taxslip connection through DataAccessInterface before querying. The shorter WriteEvent overloads
' fill in defaults from the current company, the clock and objUser, then pass everything to the
' eight-argument overload, so RefreshUserClass must have loaded objUser before any of them runs.
Option Strict Off
Option Explicit On
Imports DT
Imports Common
Imports Common.Languages.LanguageConversionRoutines
Imports System.Windows.Forms
Imports Common.Languages.Adjusting

Partial Public Class BTObjects


    ''' <summary>
    ''' Returns the Name1 of each listed company that has active slips in the ReturnType table but
    ''' none of them marked Adjusted, one name per line, each followed by vbCrLf. For example, with
    ''' "100,200", if company 100 has 3 active slips and 0 adjusted and company 200 has 3 active and
    ''' 1 adjusted, the result is company 100's name and a line break. A company with no active
    ''' slips is never listed. An empty result means no listed company met the test.
    ''' </summary>
    Public Shared Function UnAdjustedCompanies(ByVal selectedCompanyNumbers As String, ByVal ReturnType As String) As String
        Dim retStr As String
        Dim CompanyNumbers() As String
        Dim CompNum As String
        Dim CompCriteria As String
        Dim CountUnAdj As Integer
        Dim CountAll As Integer
        ' Entries are used exactly as split, with no trimming, so "100, 200" looks up the company
        ' number " 200" with its leading space.
        CompanyNumbers = Split(selectedCompanyNumbers, ",")
        retStr = ""
        DataAccessInterface.CreateTaxslipConnectionP("")
        For Each CompNum In CompanyNumbers
            ' Doubling single quotes keeps a company number that contains a quote inside the SQL
            ' string literal. This criteria string is reused by all three lookups below.
            CompCriteria = " CompanyNumber='" & Replace(CompNum, "'", "''") & "'"
            ' Counts active slips that are also flagged Adjusted. IfNull turns a null count into 0
            ' so CInt does not fail.
            CountUnAdj = CInt(IfNull(DataAccessInterface.DCount("*", ReturnType, CompCriteria & " And Adjusted And IsActive", "MAINP"), 0))
            ' Counts every active slip for the company, adjusted or not, so the test below can
            ' tell "no slips at all" from "slips but none adjusted".
            CountAll = CInt(IfNull(DataAccessInterface.DCount("*", ReturnType, CompCriteria & " And IsActive", "MAINP"), 0))
            ' Both conditions are needed: CountAll > 0 excludes companies with nothing to file,
            ' and CountUnAdj = 0 picks those whose active slips are all unadjusted.
            If CountUnAdj = 0 And CountAll > 0 Then
                ' A company with no Company row contributes an empty name, but still adds a line
                ' break.
                retStr = retStr & IfNull(DataAccessInterface.DLookup("Name1", "Company", CompCriteria, "MAINP"), "") & vbCrLf
            End If
        Next
        ' Closes the connection opened at the start. Callers get the accumulated string only after
        ' every company has been checked.
        DataAccessInterface.CloseTaxslipConnectionP()
        Return retStr
    End Function
    ''' <summary>
    ''' Warning: The connection must be already opened.
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="subType"></param>
    ''' <param name="description"></param>
    ''' <remarks></remarks>
    Public Shared Sub WriteEvent(ByVal type As String, ByVal subType As String, ByVal description As String)

        ' Uses the globally selected company. Its name is looked up below, so each call to this
        ' overload also reads the Company table.
        Dim companyNumber As String = Common.Globals.CurrentCompanyNumber
        Dim moreInfo As String = ""

        Dim eventDate As Date = Now
        ' objUser must already be loaded by RefreshUserClass; this overload reads its UserName
        ' with no fallback.
        Dim userName As String = objUser.UserName
        ' GetCompanyName builds and reads a separate Company object instead of reusing
        ' objCurrentCompany.
        Dim companyName As String = BTObjects.GetCompanyName(companyNumber)

        ' Timestamp, user and company name are captured here, so the logged EventDate is the time
        ' of this call.
        WriteEvent(type, subType, description, companyNumber, moreInfo, eventDate, userName, companyName)
    End Sub
    ''' <summary>
    ''' Warning: The connection must be already opened.
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="subType"></param>
    ''' <param name="description"></param>
    ''' <remarks></remarks>
    Public Shared Sub WriteEvent(ByVal type As String, ByVal subType As String, ByVal description As String, ByVal companyNumber As String)

        ' Identical to the three-argument overload except that the caller chooses the company; the
        ' name is still looked up from that number.
        Dim moreInfo As String = ""
        Dim eventDate As Date = Now
        Dim userName As String = objUser.UserName
        Dim companyName As String = BTObjects.GetCompanyName(companyNumber)

        WriteEvent(type, subType, description, companyNumber, moreInfo, eventDate, userName, companyName)
    End Sub
    ''' <summary>
    ''' This overload takes companyName before moreInfo, but the full overload expects moreInfo
    ''' before companyName. The call below passes them in the target's order, so keep that order if
    ''' either signature changes.
    ''' </summary>
    Public Shared Sub WriteEvent(ByVal type As String, ByVal subType As String, ByVal description As String, ByVal companyNumber As String, ByVal companyName As String, ByVal moreInfo As String)
        Dim eventDate As Date = Now
        Dim userName As String = objUser.UserName
        WriteEvent(type, subType, description, companyNumber, moreInfo, eventDate, userName, companyName)
    End Sub
    ''' <summary>
    ''' Warning: The connection must be already opened.
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="subType"></param>
    ''' <param name="description"></param>
    ''' <param name="companyNumber"></param>
    ''' <param name="moreInfo"></param>
    ''' <param name="eventDate"></param>
    ''' <param name="userName"></param>
    ''' <remarks></remarks>
    Public Shared Sub WriteEvent(ByVal type As String, ByVal subType As String, _
                                 ByVal description As String, ByVal companyNumber As String, _
                                 ByVal moreInfo As String, ByVal eventDate As Date, _
                                 ByVal userName As String, ByVal companyName As String)
        ' Any failure here is caught and only raises a Debug.Assert, so in a release build an
        ' event that cannot be written is dropped and the caller carries on.
        Try
            ' The date is concatenated into a #...# Access literal, which the database reads in US
            ' month/day/year form. Switching to English US makes the Date-to-string conversion
            ' produce that form, so a day-first user culture cannot swap day and month.
            Globals.SetCultureToEnglishUS()

            ' Unlike the overload summaries state, this method opens the main taxslip connection
            ' itself before inserting.
            DataAccessInterface.CreateTaxslipConnectionP("")
            ' String comparison with "": true for any non-empty data file name. With no data file
            ' selected, nothing is inserted and no error is raised.
            If CurrentDataFile > "" Then
                ' Every text value has single quotes doubled before it is put between quotes. Only
                ' the date goes in unquoted, inside # delimiters. A null string argument would
                ' throw on .Replace and land in the Catch.
                DataAccessInterface.DTMainP.ExecuteInsert( _
                "INSERT INTO Event " & _
                "(CompanyNumber, CompanyName, Type, SubType, EventDate, Username, Description, MoreInfo) " & _
                "VALUES ('" & Replace(companyNumber, "'", "''") & "','" & companyName.Replace("'", "''") & _
                 "','" & type.Replace("'", "''") & "','" & subType.Replace("'", "''") & _
                      "',#" & eventDate & "#,'" & userName.Replace("'", "''") & "','" & _
                         description.Replace("'", "''") & "','" & moreInfo.Replace("'", "''") & "')")
            End If
        Catch ex As Exception
            ' examples of type and subtype: user and pwdChange
            Debug.Assert(False, "Unable to write the event to the Event table.")

        Finally
            ' In Finally so the user's culture comes back even when the insert throws; otherwise
            ' later formatting in the UI would stay in English US.
            Globals.SetCultureToUser()
        End Try
    End Sub
    ''' <summary>
    ''' Reloads objCurrentCompany from the company row matching CurrentCompanyNumber. It does
    ''' nothing when no company is selected.
    ''' </summary>
    Public Shared Sub RefreshCurrentCompanyObject()
        If CurrentCompanyNumber = "" Then Exit Sub
        myDebugLine("Refresh_U_C_Class", "Refresh Current Company Class: " + CurrentCompanyNumber)
        Dim sql As String
        ' The global object is replaced before the query runs. If no row matches,
        ' objCurrentCompany is left as a new, unloaded Company rather than the previous one.
        objCurrentCompany = New Company(True, False)
        'Open  connections
        DT.DataAccessInterface.CreateTaxslipConnectionP("")

        ' The company number is quoted with single quotes doubled, the same escaping used
        ' throughout this class.
        sql = DataAccess.FixSql("Select * from [company] where companynumber = '" & _
                                                       Replace(CurrentCompanyNumber, "'", "''") & "'", "")

        ' The reader comes from the new object's own DTCrudx, which uses the connection opened
        ' just above.
        Dim dr As IDataReader = objCurrentCompany.DTCrudx.GetDR(sql)
        ' Only the first matching row is loaded; further rows with the same company number are
        ' ignored.
        If dr.Read() Then
            objCurrentCompany.LoadFromDataReader(dr)
        End If
        ' The reader is closed through the same DTCrudx that opened it, whether or not a row was
        ' found.
        objCurrentCompany.DTCrudx.CloseDR(dr)


    End Sub
    ''' <summary>
    ''' After this, code that reads objCurrentCompany needs RefreshCurrentCompanyObject to run again
    ''' first.
    ''' </summary>
    Public Shared Sub DisposeCurrentCompanyClass()
        myDebugLine("Refresh_U_C_Class", "Dispose Current Company Class.")
        objCurrentCompany = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds objUser from the usersettings row of the global UserName. The WriteEvent overloads
    ''' depend on this having run.
    ''' </summary>
    Public Shared Sub RefreshUserClass()
        Dim sql As String
        myDebugLine("Refresh_U_C_Class", "Refresh Current User Class: " & UserName)
        objUser = New UserSettings(True)

        ' User settings live in their own database, so this opens that connection rather than the
        ' main taxslip one.
        DT.DataAccessInterface.CreateUserSettingsConnection(DataAccess.ConnectionStateType.cstOpen)

        ' The user name is quoted with single quotes doubled before it goes into the query.
        sql = DataAccess.FixSql("Select * from [usersettings] where userName = '" & Replace(UserName, "'", "''") & "'", "")
        Dim dr As IDataReader = objUser.DTCrudx.GetDR(sql)
        ' The result of Read is not tested here; LoadFromDataReader is called either way.
        dr.Read()
        objUser.LoadFromDataReader(dr)
        objUser.DTCrudx.CloseDR(dr)
    End Sub

    '------------------------------------------------------------------------------------
    ' Return company name based on company number
    '------------------------------------------------------------------------------------
    Public Shared Function GetCompanyName(ByVal companynumber As String) As String

        ' A fresh Company object is used, so looking up another company's name does not disturb
        ' objCurrentCompany.
        Dim objCompany As New Company(True, False)

        objCompany.CompanyNumber = companynumber
        ' Setting CompanyNumber before RefreshMasterDataSet scopes the reload to that company.
        ' MoveFirst then positions on its first row, whose _Name1 is returned.
        objCompany.RefreshMasterDataSet(False)
        objCompany.MoveFirst(False)
        Return objCompany._Name1

    End Function

    'See Also TotalAllEachSlipToItsSummary
    ''' <summary>
    ''' Given a Summary name, recalculate the values
    ''' </summary>
    ''' <param name="returnType"></param>
    ''' <param name="companyNumber"></param>
    ''' <param name="dataType">
    ''' data type is A for adjusted, 
    ''' O for original, C for current, ALL for all slips etc.
    ''' Normally the return files are A and should be updated,
    ''' C is used in Reports or Electronic filing T619 or soon OLF NB NOT USED?
    ''' O used in Audit to check taxslips.
    ''' </param>
    ''' <remarks></remarks>
    Public Shared Sub TotalSlipsToSummary(ByVal returnType As String, ByVal companyNumber As String, _
                                 ByVal dataType As String, Optional ByVal ProgressControl As Object = Nothing, _
                                 Optional ByVal isCRAXml As Boolean = False, Optional ByVal additionalFilter As String = "")

        ' Contains is a substring test on the tilde list, so single codes such as "A" or "7" pass,
        ' and so does an empty string.
        Debug.Assert("A~O~C~1~2~3~4~5~6~7".Contains(dataType), "Invalid dataType argument: " & dataType)
        Dim filter As String

        ' Several codes share one status: "O", "1" and "2" map to the original-slip status, "A",
        ' "4" and "5" to adjusted, and "C", "6" and "7" to current. For example, dataType "5"
        ' gives GetSlipStatusWhereClause(returnType, "A").
        If dataType = "O" Or dataType = "1" Or dataType = "2" Then 'Manually Updated returns.
            filter = GetSlipStatusWhereClause(returnType, "O")
        ElseIf dataType = "A" Or dataType = "4" Or dataType = "5" Then 'Manually Updated returns.
            filter = GetSlipStatusWhereClause(returnType, "A")
        ElseIf dataType = "C" Or dataType = "6" Or dataType = "7" Then 'Automatic filing or T619
            filter = GetSlipStatusWhereClause(returnType, "C")
        ElseIf dataType = "ALL" Or dataType = "" Then 'Automatic filing or T619
            filter = "True"
        Else
            ' Any other code, "3" for example, leaves the filter empty, so only additionalFilter,
            ' if any, restricts the slips.
            filter = ""
        End If
        ' Filters are joined with AND. For example, status clause X and additional filter Y give
        ' "X AND Y". An empty status clause gives just Y. With both empty, an empty filter reaches
        ' TotalSummary.
        If additionalFilter.Length > 0 Then
            If filter.Length > 0 Then
                filter = filter & " AND " & additionalFilter
            Else
                filter = additionalFilter
            End If
        End If
        ' Each return type repeats one pattern with its own Slip and Summary classes. The slip
        ' reads through the main connection for the company, the summary loads that company's
        ' summary record, DeferCommitt is set, and then TotalSummary totals the slips that match
        ' the filter into the summary. A new return type needs its own case with the same steps in
        ' the same order.
        Select Case returnType
            Case "NR4"
                ' The slip object passed to TotalSummary only carries the connection and company
                ' scope; TotalSummary uses it together with the filter to select the slips to
                ' total.
                Dim myobjSlip As New NR4Slip(True)
                ' Points the slip at the main taxslip connection, so the slips are read from the
                ' same data file as the summary.
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New NR4Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                ' The summary record must be loaded before totalling so the recalculated values go
                ' into that company's existing summary.
                objectSummary.LoadSummaryObjectDR(companyNumber)
                ' Set before TotalSummary in every case; the summary class reads it while
                ' totalling.
                objectSummary.DeferCommitt = True
                ' The combined filter from above decides which of the company's slips, such as
                ' adjusted only or all, go into the totals.
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T4"
                Dim myobjSlip As New T4Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T4Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T4A"
                Dim myobjSlip As New T4ASlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T4ASummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T4ANR"
                Dim myobjSlip As New T4ANRSlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T4ANRSummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T4PS"
                Dim myobjSlip As New T4PSSlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T4PSSummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T4ARCA"
                Dim myobjSlip As New T4ARCASlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T4ARCASummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T5"
                Dim myobjSlip As New T5Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T5Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T1204"
                Dim myobjSlip As New T1204Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T1204Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T2200"
                Dim myobjSlip As New T2200Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T2200Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T2202A"
                Dim myobjSlip As New T2202ASlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T2202ASummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T5013"
                Dim myobjSlip As New T5013Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T5013Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T5018"
                Dim myobjSlip As New T5018Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T5018Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R1"
                Dim myobjSlip As New R1Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R1Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R2"
                Dim myobjSlip As New R2Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R2Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R3"
                Dim myobjSlip As New R3Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R3Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R8"
                Dim myobjSlip As New R8Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R8Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R15"
                Dim myobjSlip As New R15Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R15Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R17"
                Dim myobjSlip As New R17Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R17Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R25"
                Dim myobjSlip As New R25Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R25Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T4RSP"
                Dim myobjSlip As New T4RSPSlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T4RSPSummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T4RIF"
                Dim myobjSlip As New T4RIFSlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T4RIFSummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T5007"
                Dim myobjSlip As New T5007Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T5007Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T3"
                Dim myobjSlip As New T3Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T3Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R16"
                Dim myobjSlip As New R16Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R16Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "T5008"
                Dim myobjSlip As New T5008Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New T5008Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "R18"
                Dim myobjSlip As New R18Slip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New R18Summary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "TFSA"
                Dim myobjSlip As New TFSASlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New TFSASummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case "RRSP"
                Dim myobjSlip As New RRSPSlip(True)
                myobjSlip.USEDTMAINP()
                myobjSlip.CompanyNumber = companyNumber
                Dim objectSummary As New RRSPSummary(True, False)
                objectSummary.CompanyNumber = companyNumber
                objectSummary.LoadSummaryObjectDR(companyNumber)
                objectSummary.DeferCommitt = True
                objectSummary.TotalSummary(myobjSlip, filter)
            Case Else
                ' An unrecognised return type shows a message box and leaves every summary
                ' unchanged; no exception reaches the caller.
                MsgBox("Unknown slip type in TotalSlipsToSummary routine")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the table's column names as a comma-separated list, without the column named table
    ''' name plus "_ID". For example, a table Company with columns Company_ID, CompanyNumber and
    ''' Name1 gives "CompanyNumber,Name1". A table whose only column is its _ID column gives an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetFieldList(ByVal sTableName As String, Optional ByVal dt_ As DataAccess = Nothing) As String
        Dim ds As New DataSet
        Dim dt As DataAccess = Nothing
        Dim s As String = ""
        Dim pre As String = ""

        ' The table name, compared in upper case, selects the database file. Tables not named here
        ' are read from the T4.T07N file in MyDataDir.
        Select Case sTableName.ToUpper
            Case "USERSETTINGS"
                dt = New DataAccess(UserSettingsDir & "UserSettings.mdb", DataAccess.DatabaseType.Access)
                ' Each branch opens its own exclusive connection, separate from the shared
                ' connections used elsewhere in this class.
                dt.ConnectionType = DataAccess.ConnectionStateType.cstExclusive
                dt.OpenConnection()
            Case "DEFORMS", "DEPANELS", "DEELEMENTS", "DEEDIT"
                dt = New DataAccess(MetadataDir & "metadatad.mdb", DataAccess.DatabaseType.Access)
                dt.ConnectionType = DataAccess.ConnectionStateType.cstExclusive
                dt.OpenConnection()
            Case "REPORTINFO", "XMLMESSAGEINDEX"
                dt = New DataAccess(MetadataDir & "metadatar.mdb", DataAccess.DatabaseType.Access)
                dt.ConnectionType = DataAccess.ConnectionStateType.cstExclusive
                dt.OpenConnection()

            Case Else
                dt = New DataAccess(MyDataDir & "T4.T07N", DataAccess.DatabaseType.Access)
                dt.ConnectionType = DataAccess.ConnectionStateType.cstExclusive
                dt.OpenConnection()
        End Select

        ' The WHERE 1=0 condition returns no rows but still gives the DataSet the table's column
        ' schema. The table name is inserted as given, without brackets or escaping.
        dt.CreateDataSet(ds, sTableName, "Select * from " & sTableName & " where 1=0")
        ' The DataSet is disconnected, so the columns can still be read after the connection is
        ' closed and disposed here.
        dt.CloseConnection()
        dt.Dispose()

        Dim table As DataTable = ds.Tables(0)
        For Each col As DataColumn In table.Columns
            ' Matching is case-insensitive, so a key column named company_id is also skipped for
            ' table "Company".
            If col.ColumnName.ToUpper <> sTableName.ToUpper & "_ID" Then
                s = s & pre & col.ColumnName
                ' The separator starts empty and becomes a comma after the first included column,
                ' so the list has no leading or trailing comma.
                pre = ","
            End If
        Next
        Return s
    End Function


End Class
