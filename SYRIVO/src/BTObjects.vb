Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.IO
Imports Common
Imports Common.Globals
Imports Common.ProgrammersModeVariables
Imports Common.DateAndTimeFunctions


Partial Public Class BTObjects
    'this file has no functions you call on a BTObject (Slip, Company, etc)
    'This class is static - has no instance instead this class has the variables and functions shared by all BT Classes

#Region "Shared Variables"
    'These very specific objects are made shared so every object in the class 
    'can always find the current user and company. There should be only one of each.
    'At every login the objUser variable is instantiated with the current user.
    'When the user logs back in the objUser should be reinstantiated.
    'If Company changes objCurrentCompany variable is re-instantiated.
    'IT IS GLOBALLY SHARED SO IT CAN BE USED BY ANY OTHER CLASS OR SUBROUTINE
    'Never use "new" when you instantiate these - they point to the ONE AND ONLY ONE user or company being used by the program
    ''' <summary>is the current UserSettings object and contains the Current User.
    ''' </summary>
    ''' <remarks>Contains the Current User from the UserSettings class which is in the UserSettingsTable.
    '''   UserSettings are separate from User which represents the Employee who should be able to login to this application.
    '''   Some users may not be able to login (no pc, part-time...) 
    '''   Companies which contain BTObjects contain the the UserSettings for the particular company 
    '''   (some user information varies by company - most importantly the online Username and Password.</remarks>
    Public Shared objUser As UserSettings
    ''' <summary>is the current Company object. 
    ''' </summary>
    ''' <remarks>Very important variable which enables everyone everywhere to operate on the Current Company. 
    ''' Company contains all variables that should be shared by all the forms/classes in the current company
    ''' and most other variables needed throughout the Application.</remarks>
    Public Shared objCurrentCompany As Company
    Public Shared objPleaseWaitObject As Object
#End Region

    ''' <summary>
    ''' Private so no instance can be made. Everything here is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Makes sure the five status codes '', N, E, C and F exist. Each is checked separately and
    ''' only missing ones are inserted, so repeated calls add no duplicates.
    ''' </summary>
    Public Shared Sub CheckRequiredStatusTypeCodes(ByVal useDT As DT.DataAccess)
        Dim myDataSet As New DataSet
        Dim myCount As Integer
        useDT.CreateDataSet(myDataSet, "StatusType", "Select Count(*) From StatusType where StatusTypeCode=''", ConnectionAction.CloseConnection)
        ' A null count is taken as 0, which triggers the insert.
        myCount = CInt(IfNull(myDataSet.Tables(0).Rows(0)(0), 0))
        If myCount = 0 Then
            ' The empty code stands for "Not required" and must exist like the others.
            useDT.ExecuteInsert("Insert into StatusType (StatusTypeCode,Description) Values ('','Not required')")
        End If
        myDataSet = New DataSet
        useDT.CreateDataSet(myDataSet, "StatusType", "Select Count(*) From StatusType where StatusTypeCode='N'", ConnectionAction.CloseConnection)
        myCount = CInt(IfNull(myDataSet.Tables(0).Rows(0)(0), 0))
        If myCount = 0 Then
            useDT.ExecuteInsert("Insert into StatusType (StatusTypeCode,Description) Values ('N','Not started')")
        End If
        myDataSet = New DataSet
        useDT.CreateDataSet(myDataSet, "StatusType", "Select Count(*) From StatusType where StatusTypeCode='E'", ConnectionAction.CloseConnection)
        myCount = CInt(IfNull(myDataSet.Tables(0).Rows(0)(0), 0))
        If myCount = 0 Then
            useDT.ExecuteInsert("Insert into StatusType (StatusTypeCode,Description) Values ('E','Entered')")
        End If
        myDataSet = New DataSet
        useDT.CreateDataSet(myDataSet, "StatusType", "Select Count(*) From StatusType where StatusTypeCode='C'", ConnectionAction.CloseConnection)
        myCount = CInt(IfNull(myDataSet.Tables(0).Rows(0)(0), 0))
        If myCount = 0 Then
            useDT.ExecuteInsert("Insert into StatusType (StatusTypeCode,Description) Values ('C','Checked')")
        End If
        myDataSet = New DataSet
        useDT.CreateDataSet(myDataSet, "StatusType", "Select Count(*) From StatusType where StatusTypeCode='F'", ConnectionAction.CloseConnection)
        myCount = CInt(IfNull(myDataSet.Tables(0).Rows(0)(0), 0))
        If myCount = 0 Then
            useDT.ExecuteInsert("Insert into StatusType (StatusTypeCode,Description) Values ('F','Filed')")
        End If
    End Sub

    ''' <summary>
    ''' Returns a stored "always" answer if this messageName has one. Otherwise it asks, and
    ''' stores the answer only when the user ticks the checkbox. The match ignores case.
    ''' </summary>
    Public Shared Function ConfirmWithDoThisAlwaysCheckbox(ByVal question As String, ByVal caption As String, ByVal messageName As String, ByVal checkBoxText As String) As Boolean
        'When the confirm window is used setup to also have a "Do this always" checkbox, use this function to set the return value false or true.
        'Each confirm window should have a "messageName" (often the name of the form).
        '1. If it is set in the MessagesOff string then use the same confirmation result defined there.
        '2. If not set, then call ConfirmWithOption and if the user checks "Do this always" then record it in the string.

        If ("," & objUser._MessagesOff.ToUpper).Contains("," & messageName.ToUpper & "-YES,") Then
            ' A stored YES is checked first and wins over a stored NO.
            Return True
        ElseIf ("," & objUser._MessagesOff.ToUpper).Contains("," & messageName.ToUpper & "-NO,") Then
            Return False
        Else
            Dim returnValue As Boolean
            Dim HideQuestionForever As Boolean
            returnValue = ConfirmWithOption(question, checkBoxText, HideQuestionForever, caption)
            If HideQuestionForever Then
                'Note: if you change the format make sure to change above (messageName & ...
                objUser._MessagesOff &= (messageName & IIf(returnValue, "-YES", "-NO") & ",")
                ' Committed at once so the choice is kept beyond this session.
                objUser.UpdateRow_Commit()
            End If
            Return returnValue
        End If
    End Function

#Region "Print/Reports Specific functions"

    ''' <summary>
    ''' Returns the distinct CompanyNumber values in row order. Nulls become "", so all rows
    ''' without a number count as one entry "". The table must have a CompanyNumber column.
    ''' </summary>
    Public Shared Function CompaniesInDataTable(ByVal tbl As DataTable) As ArrayList
        Dim CompaniesInThisDataSet As ArrayList = New ArrayList

        For Each row As DataRow In tbl.Rows
            'in some cases there would be no CompanyNumber (a company having no slips of given type)
            If Not CompaniesInThisDataSet.Contains(IfNull(row("CompanyNumber"), "")) Then CompaniesInThisDataSet.Add(IfNull(row("CompanyNumber"), ""))
        Next row
        Return CompaniesInThisDataSet
    End Function

    ''' <summary>
    ''' Fills COMPANYSUMMARYTEMP with one row per selected company and checked return type that
    ''' has slips. selectedCompanyNumbers is a comma-separated list. ctlReturns supplies the
    ''' return types.
    ''' </summary>
    Private Shared Sub PopulateCompanySummaryTemp(ByVal selectedCompanyNumbers As String, Optional ByVal ctlReturns As Object = Nothing)
        Dim strMsg As String = ""

        Company.SetAllIsActive()

        Dim tblNm As String = "COMPANYSUMMARYTEMP"

        'quote each selected company number
        Dim quotedCompanyNumbers As String = "'" & selectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"

        ' Each element is already quoted, so "A1,B'2" becomes "'A1'" and "'B''2'". Commas only
        ' separate company numbers and cannot appear inside one.
        Dim arrKeyedField As Array = quotedCompanyNumbers.Split(",")
        Dim myCompanyNumber As String
        Dim myCriteria As String
        Dim myReturnType As String
        Dim myArraylist As ArrayList
        Dim myActiveSlips As Integer
        Dim myInactiveSlips As Integer
        Dim myCompanySummaryTempID As Long
        Dim myRecords As DataSet
        Dim myDateEntered As Object
        Dim myDateChecked As Object
        Dim myDateFiled As Object
        Dim myDateSlipsPrinted As Object
        Dim myDateSumPrinted As Object
        Dim myDateXmlCreated As Object
        Dim myEFileInfo As Object
        Dim myEFileName As Object
        Dim myEFileNameNoPath As Object
        Dim myStatusTypeCode As Object
        Dim myFileSeparatorPosition As Integer
        Dim myRow As DataRow


        'PREPARE CompanySummaryTemp FOR STUFFING - SET ALL RECORDS IN THE
        '   COMPANYSUMMARYTEMP TABLE TO BLANK/ZERO SO THEY CAN BE REUSED
        strMsg = "Update " & tblNm & " Set CompanyNumber='???', ReturnType='', ActiveSlips=0, InactiveSlips=0, StatusTypeCode='', DateEntered=Null, DateChecked=Null, DateFiled=Null, " & _
            "DateSlipsPrinted=Null, DateSumPrinted=Null, DateXmlCreated=Null,  " & _
            "EFileInfo='', EFileName='', EFileNameNoPath=''"
        ' Every row is blanked and marked '???' instead of deleted, so rows are reused as free
        ' slots. Rows not reused keep '???' and zero counts after the run.
        DT.DataAccessInterface.DTMainP.ExecuteSQL(strMsg, False)
        DT.DataAccessInterface.DTMainP.CloseConnection()

        For Each myCompanyNumber In arrKeyedField
            ' myCompanyNumber already carries its quotes, giving e.g. CompanyNumber = 'A1'.
            myCriteria = "CompanyNumber = " & myCompanyNumber

            'collect each checked return_type
            myArraylist = New ArrayList
            ' Late-bound call: ctlReturns must expose CheckedItems whose items convert to
            ' String.
            For Each myY As String In ctlReturns.checkeditems
                myArraylist.Add(myY)
            Next myY
            For Each myReturnType In myArraylist
                'if NO RETURNS FOR THIS COMPANY/RETURN_TYPE THEN SKIP THE REST

                'get # of active and inactive slips by company/return_type
                myActiveSlips = CInt(IfNull(DT.DataAccessInterface.DLookup(myReturnType & "Slips", "Company", myCriteria, "MAINP"), 0))
                myInactiveSlips = CInt(IfNull(DT.DataAccessInterface.DLookup(myReturnType & "SlipsInactive", "Company", myCriteria, "MAINP"), 0))
                ' Company/return type pairs with no active and no inactive slips get no
                ' summary row.
                If myActiveSlips + myInactiveSlips > 0 Then
                    ' Takes any row still marked '???'. Each one filled below gets a real
                    ' CompanyNumber, so the next lookup finds a different slot.
                    myCompanySummaryTempID = CLng(IfNull(DT.DataAccessInterface.DLookup("CompanySummaryTemp_ID", tblNm, "CompanyNumber='???'", "MAINP"), 0))
                    If myCompanySummaryTempID = 0 Then
                        ' No free slot is left, so one is added and looked up again to get its
                        ' ID.
                        DT.DataAccessInterface.DTMainP.ExecuteInsert("Insert Into " & tblNm & " (CompanyNumber) VALUES ('???')")
                        DT.DataAccessInterface.DTMainP.CloseConnection()
                        myCompanySummaryTempID = CLng(IfNull(DT.DataAccessInterface.DLookup("CompanySummaryTemp_ID", tblNm, "CompanyNumber='???'", "MAINP"), 0))
                        Debug.Assert(myCompanySummaryTempID > 0, "Insert of CompanySummaryTemp record failed.")
                    End If

                    Try
                        myRecords = New DataSet
                        strMsg = "Select * From ReturnStatus Where " & myCriteria & " And ReturnType='" & myReturnType.Replace("'", "''") & "'"
                        DT.DataAccessInterface.DTMainP.CreateDataSet(myRecords, "ReturnStatus", strMsg, ConnectionAction.CloseConnection)

                        myDateEntered = Nothing
                        myDateChecked = Nothing
                        myDateFiled = Nothing
                        myDateSlipsPrinted = Nothing
                        myDateSumPrinted = Nothing
                        myDateXmlCreated = Nothing
                        myEFileInfo = Nothing
                        myEFileName = Nothing
                        myEFileNameNoPath = Nothing
                        myStatusTypeCode = Nothing
                        'get other stuff if any
                        SetCultureToEnglishUS() 'prevent reversal of dates if user setting is dd/mm/yyyy

                        ' Only the first ReturnStatus row is used. With no row, every date is
                        ' written as Null and every text field as ''.
                        If myRecords.Tables(0).Rows.Count > 0 Then
                            myRow = myRecords.Tables(0).Rows(0)
                            myDateEntered = myRow.Item("DateEntered")
                            myDateChecked = myRow.Item("DateChecked")
                            myDateFiled = myRow.Item("DateFiled")
                            myDateSlipsPrinted = myRow.Item("DateSlipsPrinted")
                            myDateSumPrinted = myRow.Item("DateSumPrinted")
                            myDateXmlCreated = myRow.Item("DateXmlCreated")
                            ' Quotes are doubled here because these values go straight into
                            ' SQL literals below. Don't double them again.
                            myEFileInfo = myRow.Item("EFileInfo").ToString.Replace("'", "''")
                            myEFileName = myRow.Item("EFileName").ToString.Replace("'", "''")
                            ' LastIndexOf gives -1 when there is no backslash, and then the
                            ' whole name is kept. E.g. "C:\out\f.xml" gives "f.xml", and a
                            ' name ending in "\" gives "".
                            myFileSeparatorPosition = myEFileName.ToString.LastIndexOf("\")
                            If myFileSeparatorPosition >= 0 And myFileSeparatorPosition < myEFileName.ToString.Length Then
                                myEFileNameNoPath = myEFileName.ToString.Substring(myFileSeparatorPosition + 1)
                            Else
                                myEFileNameNoPath = myEFileName
                            End If
                            myStatusTypeCode = myRow.Item("StatusTypeCode")
                        End If
                        ' CompanyNumber is written already quoted. Anything IsDate rejects,
                        ' including DBNull, is written as Null, and valid dates go in #...#
                        ' literals.
                        strMsg = "Update " & tblNm & " Set CompanyNumber=" & myCompanyNumber & "," & _
                        " ReturnType='" & myReturnType.Replace("'", "''") & "'," & _
                        " ActiveSlips=" & myActiveSlips.ToString & ", InactiveSlips=" & myInactiveSlips.ToString & "," & _
                        " DateEntered=" & IIf(Not IsDate(myDateEntered), "Null", "#" & myDateEntered & "#") & "," & _
                        " DateChecked=" & IIf(Not IsDate(myDateChecked), "Null", "#" & myDateChecked & "#") & "," & _
                        " DateFiled=" & IIf(Not IsDate(myDateFiled), "Null", "#" & myDateFiled & "#") & "," & _
                        " DateSlipsPrinted=" & IIf(Not IsDate(myDateSlipsPrinted), "Null", "#" & myDateSlipsPrinted & "#") & "," & _
                        " DateSumPrinted=" & IIf(Not IsDate(myDateSumPrinted), "Null", "#" & myDateSumPrinted & "#") & "," & _
                        " DateXmlCreated=" & IIf(Not IsDate(myDateXmlCreated), "Null", "#" & myDateXmlCreated & "#") & "," & _
                        " EFileInfo=" & IIf(IfNull(myEFileInfo, "") = "", "''", "'" & myEFileInfo & "'") & "," & _
                        " EFileName=" & IIf(IfNull(myEFileName, "") = "", "''", "'" & myEFileName & "'") & "," & _
                        " EFileNameNoPath=" & IIf(IfNull(myEFileNameNoPath, "") = "", "''", "'" & myEFileNameNoPath & "'") & "," & _
                        " StatusTypeCode=" & IIf(IfNull(myStatusTypeCode, "") = "", "''", "'" & IfNull(myStatusTypeCode, "").ToString.Replace("'", "''") & "'") & _
                        " Where CompanySummaryTemp_ID=" & myCompanySummaryTempID.ToString
                        ' The dates become text while the Update string above is built, so the
                        ' US culture has to stay set until that string is complete.
                        SetCultureToUser() 'restore the user's culture
                        DT.DataAccessInterface.DTMainP.ExecuteSQL(strMsg, False)
                        DT.DataAccessInterface.DTMainP.CloseConnection()
                    Catch ex As Exception
                        ' An error only skips this company/return type. The loop goes on with
                        ' the rest.
                        RemoteClass.ShowMessageBox(ex.Message, "Error in Populating CompanySummaryTemp")
                    End Try
                End If
            Next myReturnType
        Next myCompanyNumber
        ' Closes the connection again after the loop, including when no company or return type
        ' was processed.
        DT.DataAccessInterface.DTMainP.CloseConnection()

    End Sub

    ''' <summary>
    ''' Runs the chosen steps in a fixed order: slip status, initialize names, names, then other
    ''' fields. Each step is skipped when its flag is False, and an empty criteria is passed
    ''' through unchanged.
    ''' </summary>
    Public Shared Sub PopulatePrintFields(ByVal tableName As String, Optional ByVal criteria As String = "", _
            Optional ByVal DoSlipStatus As Boolean = True, _
            Optional ByVal DoSlipInitializeNames As Boolean = True, _
            Optional ByVal DoSlipPrintFieldNames As Boolean = True, _
            Optional ByVal DoSlipFieldsOther As Boolean = True)
        'Runs the selected steps that fill the print fields for the given table.
        'Params: tableName provides which field(s) to print.
        '        criteria provides which rows to include - e.g., for what company number or what extensions or what submission or some combination of criteria
        'Each step is timed and written to the debug log.

        If DoSlipStatus Then
            Dim starttimer As New OurTimer
            starttimer.StartTimer()
            ' The timer is restarted so the logged time covers only this step.
            starttimer.RestartTimer()
            myDebugLine("PopulatePrintFields", "Start PopulatePrintFields PopulatePrintFieldsSlipStatus: " & tableName & " " & criteria)
            PopulatePrintFieldsSlipStatus(tableName, criteria)
            myDebugLine("PopulatePrintFields", "End PopulatePrintFields PopulatePrintFieldsSlipStatus: ( " & starttimer.ElapsedTimeAsString() & ")")
        End If
        If DoSlipInitializeNames Then
            Dim starttimer As New OurTimer
            starttimer.StartTimer()
            starttimer.RestartTimer()
            myDebugLine("PopulatePrintFields", "Start PopulatePrintFields PopulatePrintFieldsInitializeNames: " & tableName & " " & criteria)
            PopulatePrintFieldsInitializeNames(tableName, criteria)
            myDebugLine("PopulatePrintFields", "End PopulatePrintFields PopulatePrintFieldsInitializeNames: ( " & starttimer.ElapsedTimeAsString() & ")")
        End If
        If DoSlipPrintFieldNames Then
            Dim starttimer As New OurTimer
            starttimer.StartTimer()
            starttimer.RestartTimer()
            myDebugLine("PopulatePrintFields", "Start PopulatePrintFields PopulatePrintFieldsNames: " & tableName & " " & criteria)
            PopulatePrintFieldsNames(tableName, criteria)
            myDebugLine("PopulatePrintFields", "End PopulatePrintFields PopulatePrintFieldsNames: ( " & starttimer.ElapsedTimeAsString() & ")")
        End If
        If DoSlipFieldsOther Then
            Dim starttimer As New OurTimer
            starttimer.StartTimer()
            starttimer.RestartTimer()
            myDebugLine("PopulatePrintFields", "Start PopulatePrintFields PopulatePrintFieldsOther: " & tableName & " " & criteria)
            PopulatePrintFieldsOther(tableName, criteria)
            myDebugLine("PopulatePrintFields", "End PopulatePrintFields PopulatePrintFieldsOther: ( " & starttimer.ElapsedTimeAsString() & ")")
        End If
    End Sub
#End Region
End Class
