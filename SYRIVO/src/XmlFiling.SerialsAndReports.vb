#Region " Imports "

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports DT
#End Region

Partial Public Class XmlFiling

#Region " Public Fields "





    'Error from the XML parsing.
    'Array to hold parsing errors.
    'Number of parsing errors.

    '5/2011 Used for generating XML

#End Region 'Public Fields

#Region " Public Properties "


#End Region 'Public Properties

#Region " Private and Public Methods "

    ''' <summary>
    ''' Fills the SerialMM field for all records in a given company no matther how many separate programs (session) it is going to be done for.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' History
    ''' 6/26/08 4:31PM 'Fixed the assignment of of the last return to the first Return type in the summary.
    ''' 5/18/07 5:21 PM
    '''   Adjusted for UnityPlus changes.
    ''' 08/17/2006:    Fixed problem of updating only one slip.
    '''        Added Loop to update all slips of previous company.
    ''' 5/19/2006:    Incremented the dbSessionNumber
    ''' </remarks>
    Private Function AssignSerialNumbers() As Boolean

        Dim DS1 As DataSet
        Dim T1 As DataTable
        Dim R1 As DataRow
        Dim S1 As SerialNumbers
        Dim SQL As String  'Sql query
        Dim SQL2 As String  'Update query

		Dim ReturnType As String

        ' Codes 6 and 7 are the ones the MRQ report prints as Cancelled, so a cancelled RL filing
        ' keeps its existing serial numbers and nothing here is updated.
        If BTObjects.objUser._MagDataTypeRL Like "[6-7]" Then
            Return True
        End If

		DS1 = New DataSet
		T1 = New DataTable

		'Loop through the return types for RL magnetic media.  There are a minimum of two.
		'Calibrate the Serial Numbers for each return type.
		For Each ReturnType In ReturnTypeList
			'We know that we won't be here unless the Return Type is Regional.
			S1 = New SerialNumbers("X", ReturnType)
			'Start the next serial number.
			If Not S1.StartProcessXml() Then
				' Only a zero start gets a message; any other failure aborts without one. Aborted
				' also makes both print reports exit without output.
				If S1.NextSerial = 0 Then
					Common.RemoteClass.ShowMessageBox(Common.Globals.EF("Starting serial number cannot be set to zero. Process cancelled.",
					 "Le numéro de série de départ ne peut pas etre 0."), "")
				End If
				Aborted = True
				Return False
			End If

			' CompanyRow is the public field, not a local, so after this loop it still holds the
			' last company processed. Code that reads CompanyRow afterwards sees that row.
			For Each CompanyRow In CompanyIncluded.Tables("Company").Rows

				'Get a dataset to update the records in returns table.
				SQL = ReturnType

				DS1 = SelectData(ReturnType, CompanyRow.Item("CompanyNumber"))
				T1 = DS1.Tables(SQL)

				'Create query to update the MMSerialPrevious and MMSerial column.
				For Each R1 In T1.Rows
					' Within one UPDATE the right-hand SerialMM is the value before the update, so
					' SerialMMPrevious keeps the old serial and SerialMM gets the new one.
					SQL2 = "Update " & SQL & " Set SerialMM = " & S1.NextSerialMod7.ToString & _
					 ",SerialMMPrevious = SerialMM Where " & SQL & "_ID=" & R1.Item(SQL & "_ID").ToString

					DataAccessInterface.DTMainP.ExecuteUpdate(SQL2, 0)
				Next

				'Fill the first
				SQL2 = "Update " & ReturnType & "Sum Set " &                                'table name
					 " SerialFirst = " & S1.FirstSerialNumber.ToString & "," & _
					 " SerialLast = " & CStr(S1.NextSerial - 1) & "," & _
					 ReturnType & "SlipsMM = " & T1.Rows.Count.ToString & " Where CompanyNumber = '" & Replace(CompanyRow.Item("CompanyNumber").ToString, "'", "''") & "'"

				DataAccessInterface.DTMainP.ExecuteUpdate(SQL2, 0)
			Next

			'Do the following so that on the next pass the select of all the companes works correctly.  Some connection issue to be figured out. Datatable must include this too.
			DataAccessInterface.CloseAllConnections()
			S1.EndProcess()
		Next
		DataAccessInterface.CloseAllConnections()
		Return True

    End Function

    Public Sub RemoveSerialNumbers()
        Dim DS1 As New DataSet, T1 As New DataTable
        Dim R1 As DataRow
        Dim sql As String  'Sql query
        Dim sql2 As String  'Update query

		Dim ReturnType As String

		' Sets IsRLMagMedia as a side effect; only lists starting with "R" are cleared.
		IsRLMagMedia = Left(ReturnTypesSelected, 1) = "R"
		If Not IsRLMagMedia Then
			Debug.Assert(False, "Not a RL return!")
			Exit Sub
		End If

		' Items are used unchanged as table and column names, so the list must be comma-separated
		' with no spaces.
		ReturnTypeList = Split(ReturnTypesSelected, ",")

		'Redo tables because they may have changed.
		CompanyIncluded = CreateCompanyDS()

		For Each ReturnType In ReturnTypeList
			For Each CompanyRow In CompanyIncluded.Tables("Company").Rows

				'Get dataset.
				'Update records.
				sql = ReturnType
				DS1 = SelectData(ReturnType, CompanyRow.Item("CompanyNumber"))
				T1 = DS1.Tables(sql)

				For Each R1 In T1.Rows

					' Zeroes both the current and the previous serial, so the earlier serial
					' cannot be taken back from SerialMMPrevious after this.
					sql2 = "Update " & sql & " Set SerialMM = 0, SerialMMPrevious = 0 Where " & sql & "_ID=" & R1.Item(sql & "_ID").ToString

					DataAccessInterface.DTMain.ExecuteUpdate(sql2, 0)
				Next
			Next
		Next
    End Sub



    '''*************************************************************************
    ''' <summary>
    '''     XML Text based File handling routine
    ''' </summary>
    '''
    ''' <param name="path">                  Path and filename of file to close </param>
    '''
    '''*************************************************************************
    Private Sub CloseStreamFile(ByVal path As String)

		Dim i As Integer

        ' Get object index from the string array of file names
        i = Array.IndexOf(StreamFileNames, path)

        ' Relies on StreamFileNames and StreamFileObjects staying parallel, and the path must
        ' match the stored name exactly. The closed writer stays in the array.
        If i >= 0 Then
            ' If file exists, close it.
            StreamFileObjects(i).Close()
        Else
            ' Something is wrong!
            Debug.Assert(False, "CloseStreamFile() trying to close non-existent StreamWriter" & vbCrLf & "Path: " & path)
        End If
    End Sub

    Private Shared Function CreateCurrentUserDS() As DataSet

		Dim DS As New DataSet
		Dim SQL As String

		DataAccessInterface.CreateUserSettingsConnection()
		DataAccessInterface.OpenUserSettingsConnection()
		' Single quotes in the user name are doubled so the literal stays intact.
		SQL = "Select * from [usersettings] where username = '" & Replace(Common.Globals.UserName, "'", "''") & "'"
		DataAccessInterface.DTUser.CreateDataSet(DS, "UserSettings", SQL)
		DataAccessInterface.DisposeUserSettingsConnection()
		Return DS
	End Function

    ''' <summary>
    ''' Returns DataSet
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' History
    ''' 3/19/2009  added sort by CompanyNumber to ensure that last company is processed
    ''' </remarks>
    Public Function CreateCompanyDS() As DataSet
        Dim DS As New DataSet


        ' CompanyFilter is inserted as raw SQL and must be a complete condition. This order
        ' matches the one the filing reports sort by.
        Dim sql = DataAccess.FixSql("Select * from company where " & CompanyFilter & " Order By SortSequence,Name1")
        DataAccessInterface.DTMain.CreateDataSet(DS, "Company", sql)
        Return DS

    End Function

    Private Shared Function CleanError(ByVal toClean As String) As String

        ' The first matching tag wins, so slip tags are tested before summary tags and a text
        ' holding both is labelled as a slip. Text with no known tag comes back unchanged.
        If InStr(toClean, "<T4Slip>") > 0 Then
            Return "T4 SLIP"
        ElseIf InStr(toClean, "<T4A_NRSlip>") > 0 Then
            Return "T4ANR SLIP"
        ElseIf InStr(toClean, "<T4ASlip>") > 0 Then
            Return "T4A SLIP"
        ElseIf InStr(toClean, "<T5Slip>") > 0 Then
            Return "T5 SLIP"
        ElseIf InStr(toClean, "<NR4Slip>") > 0 Then
            Return "NR4 SLIP"
        ElseIf InStr(toClean, "<T1204Slip>") > 0 Then
            Return "T1204 SLIP"
        ElseIf InStr(toClean, "<T5018Slip>") > 0 Then
            Return "T5018 SLIP"
        ElseIf InStr(toClean, "<R2Slip>") > 0 Then
            Return "R2 Slip"
        ElseIf InStr(toClean, "<R25Slip>") > 0 Then
            Return "R25 Slip"
        ElseIf InStr(toClean, "<R1Slip>") > 0 Then
            Return "R1 Slip"
        ElseIf InStr(toClean, "<R3Slip>") > 0 Then
            Return "R3 Slip"
        ElseIf InStr(toClean, "<R8Slip>") > 0 Then
            Return "R8 Slip"
        ElseIf InStr(toClean, "<T4RSPSlip>") > 0 Then
            Return "T4RSP Slip"
        ElseIf InStr(toClean, "<T4RIFSlip>") > 0 Then
            Return "T4RIF Slip"
        ElseIf InStr(toClean, "<T5007Slip>") > 0 Then
            Return "T5007 Slip"
        ElseIf InStr(toClean, "<T3Slip>") > 0 Then
            Return "T3 SLIP"
        ElseIf InStr(toClean, "<R16Slip>") > 0 Then
            Return "R16 SLIP"
        ElseIf InStr(toClean, "<R15Slip>") > 0 Then
            Return "R15 SLIP"
        ElseIf InStr(toClean, "<R18Slip>") > 0 Then
            Return "R18 SLIP"
        ElseIf InStr(toClean, "<T5008Slip>") > 0 Then
            Return "T5008 SLIP"
        ElseIf InStr(toClean, "<RRSP_CNTRB_SLP>") > 0 Then
            Return "RRSP SLIP"
        ElseIf InStr(toClean, "<TFSASlip>") > 0 Then
            Return "TFSA SLIP"
        ElseIf InStr(toClean, "<T4Summary>") > 0 Then
            Return "T4 Summary"
        ElseIf InStr(toClean, "<T4A_NRSummary>") > 0 Then
            Return "T4ANR Summary"
        ElseIf InStr(toClean, "<T4ASummary>") > 0 Then
            Return "T4A Summary"
        ElseIf InStr(toClean, "<T5Summary>") > 0 Then
            Return "T5 Summary"
        ElseIf InStr(toClean, "<NR4Summary>") > 0 Then
            Return "NR4 Summary"
        ElseIf InStr(toClean, "<T1204Summary>") > 0 Then
            Return "T1204 Summary"
        ElseIf InStr(toClean, "<T5018Summary>") > 0 Then
            Return "T5018 Summary"
        ElseIf InStr(toClean, "<R1Summary>") > 0 Then
            Return "R1 Summary"
        ElseIf InStr(toClean, "<R3Summary>") > 0 Then
            Return "R3 Summary"
        ElseIf InStr(toClean, "<R2Summary>") > 0 Then
            Return "R2 Summary"
        ElseIf InStr(toClean, "<R25Summary>") > 0 Then
            Return "R25 Summary"
        ElseIf InStr(toClean, "<R8Summary>") > 0 Then
            Return "R8 Summary"
        ElseIf InStr(toClean, "<T4RSPSummary>") > 0 Then
            Return "T4RSP Summary"
        ElseIf InStr(toClean, "<T4RIFSummary>") > 0 Then
            Return "T4RIF Summary"
        ElseIf InStr(toClean, "<T5007Summary>") > 0 Then
            Return "T5007 Summary"
        ElseIf InStr(toClean, "<T3Summary>") > 0 Then
            Return "T3 Summary"
        ElseIf InStr(toClean, "<R16Summary>") > 0 Then
            Return "R16 Summary"
        ElseIf InStr(toClean, "<R15Summary>") > 0 Then
            Return "R15 Summary"
        ElseIf InStr(toClean, "<R18Summary>") > 0 Then
            Return "R18 Summary"
        ElseIf InStr(toClean, "<T5008Summary>") > 0 Then
            Return "T5008 Summary"
        ElseIf InStr(toClean, "<RRSP_CNTRB_SUMM>") > 0 Then
            Return "RRSP Summary"
        ElseIf InStr(toClean, "<TFSASummary>") > 0 Then
            Return "TFSA Summary"
            'If anything, then must be before the company info because the transmitter might also contain the currently processing company name.  That breaks the RedundantError function.
        ElseIf InStr(toClean, "<T619>") > 0 Then
            Return "Transmitter"
        ElseIf InStr(toClean, "Transmitter") > 0 Then
            Return "Transmitter"
        ElseIf InStr(toClean, "PQC") > 0 Then
            Return "Transmitter"
        Else
            Return toClean
        End If

    End Function

    ''' <summary>
    ''' Count number of times called and reset DoEvents to allow SDM status bar to update.
    ''' </summary>
    ''' <remarks>10/30/2008	reduce the amount that DoEvents is called</remarks>
    Private Sub DoEventsCount()
        ' Static keeps the count between calls, so DoEvents runs once every 10001 calls. Pending
        ' UI events can run during that call.
        Static Count As Integer
        Count += 1
        If Count > 10000 Then
            Count = 0
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub


    ''' <summary>
    ''' Check if an error can be ignored.
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <param name="lineNumber"></param>
    ''' <returns></returns>
    ''' <remarks>Added 6/26/08</remarks>
    Private Function RedundantErrorEarly(ByVal errors As String, ByVal lineNumber As Long) As Boolean
        Dim ErrorTag As String
        Dim ErrorContext As String

		ErrorTag = GetTagFromErrorMessage(errors)

		ErrorContext = ""

		If True Then
            'Get context from TranslateError table.
            Dim ds As New DataSet
            DataAccessInterface.DTMainP.CreateDataSet(ds, "TranslateError", "Select * from TranslateError where sectionStartLine <= " & lineNumber.ToString & " and sectionEndLine >= " & lineNumber.ToString)
            ' Only a single matching section gives a context. With no match, or with overlapping
            ' sections, the context stays empty and CleanError returns it unchanged.
            If ds.Tables(0).Rows.Count = 1 Then
                ErrorContext = "<" + ds.Tables(0).Rows(0)("SectionType") + ">"
            End If
        End If
        ' A True result makes ErrorHandler skip the error.
        If Not RedundantError(ErrorTag, CleanError(ErrorContext)) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Error handler for XML parsing.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' 3/23/2008 6:30 PM
    '''   Added error handler so that process doesn't terminate when editing error is encountered. Added error count global variable.
    ''' Modified 6/29/08
    ''' 9/12/08: Added line and column parameter to error array output.
    ''' </remarks>
    Private Sub ErrorHandler(ByVal sender As Object, ByVal e As ValidationEventArgs)

        XmlErrorMsg = e.Message
        XmlErrorLine = e.Exception.LineNumber
        XmlErrorCol = e.Exception.LinePosition

        ' Counts every validation error, including ones dropped below as redundant or over the
        ' cap.
        AllXMlErrorCount += 1

        ' The count is checked before it is incremented, so up to MaxErrorsToReport + 1 errors are
        ' stored. With 50, the 51st is kept and later ones are dropped. OrElse skips the
        ' TranslateError query once the cap is reached.
        If XmlErrorCount > MaxErrorsToReport OrElse RedundantErrorEarly(XmlErrorMsg, XmlErrorLine) Then
            Exit Sub
        End If

        XmlErrorCount += 1

        ' The three arrays grow together so that index XmlErrorCount - 1 holds the message, line
        ' and column of the same error.
        ReDim Preserve AXmlErrorMsg(XmlErrorCount - 1)
        AXmlErrorMsg(XmlErrorCount - 1) = XmlErrorMsg

        ReDim Preserve AXmlErrorLine(XmlErrorCount - 1)
        AXmlErrorLine(XmlErrorCount - 1) = XmlErrorLine

        ReDim Preserve AXmlErrorCol(XmlErrorCount - 1)
        AXmlErrorCol(XmlErrorCount - 1) = XmlErrorCol

    End Sub

    Private Shared Function FixEncoding(ByVal input As String) As String
        Dim converted As String
		Dim flagCorrupted As String
		' Nothing is treated as an empty string.
		If input Is Nothing Then
			input = ""
		End If
		converted = input

		flagCorrupted = ""

		If UTF8_to_String(input, flagCorrupted) Then
			converted = flagCorrupted
		Else
			converted = input
		End If
        converted = input

        Return converted
    End Function

    ''' <summary>
    ''' Parse CRA XML file and save information.
    ''' </summary>
    ''' <remarks>6/18/2008 added Webcode.</remarks>
    Public Sub PrintXMLFilingReportCRA(ByVal xmlFileName As String)

        If Aborted Then
            Exit Sub
        End If

        Dim rptDirect As New PrintReportsDX
        Dim ReportName As String
        Dim statusString As String

        ReportName = "XMLFilingReportCRA"
        statusString = ""

        ' The CRA report reads MagDataType as a letter. Anything but "C" or "A", including "" and
        ' "O", prints as Original.
        If MagDataType = "C" Then
            statusString = Common.Globals.EF("Cancelled", "Annulés").ToUpper
        Else
            If MagDataType = "A" Then
                statusString = Common.Globals.EF("Amended", "Modifiés").ToUpper
            Else
                statusString = Common.Globals.EF("Original", "Originaux").ToUpper
            End If
        End If

        Dim SQL As String = ""
        Dim i As Int16


        For Each ReturnType As String In ReturnTypeList
            ' The first return type starts the query and each later one is joined with Union, so
            ' every branch must return the same columns in the same order.
            If i >= 1 Then
                SQL &= " Union "
            End If
            'The 'AS Status' does not work if the parameter is used.
            If ReturnType = "T5018" Then
                SQL &= "Select '" & statusString & "'" & " As Status, SortSequence, Name1, AccountNoRZ_T5018 as AccountNo, Webcode, '" & ReturnType & "' as ReturnType," & _
                    ReturnType & "Slips as Slips From Company Where " & CompanyFilter & " And " & ReturnType & "Slips >0"
            ElseIf ReturnType = "T5" Or ReturnType = "T5007" Or ReturnType = "T5008" Or ReturnType = "RRSP" Then
                SQL &= "Select '" & statusString & "'" & " As Status, SortSequence, Name1, AccountNoRZ as AccountNo, Webcode, '" & ReturnType & "' as ReturnType," & _
                    ReturnType & "Slips as Slips From Company Where " & CompanyFilter & " And " & ReturnType & "Slips >0"
            ElseIf ReturnType = "TFSA" Then
                SQL &= "Select '" & statusString & "'" & " As Status, SortSequence, Name1, AccountNoRZ_TFSA as AccountNo, Webcode, '" & ReturnType & "' as ReturnType," & _
                    ReturnType & "Slips as Slips From Company Where " & CompanyFilter & " And " & ReturnType & "Slips >0"
            Else
                SQL &= "Select '" & statusString & "'" & " As Status, SortSequence, Name1, AccountNo, Webcode, '" & ReturnType & "' as ReturnType," & _
                    ReturnType & "Slips as Slips From Company Where " & CompanyFilter & " And " & ReturnType & "Slips >0"
            End If
            i += 1
        Next
        SQL &= " Order By SortSequence,Name1"

        rptDirect.MainTable = "Company"

        rptDirect.DataToPrint = New DataSet
        DataAccessInterface.DTMain.CreateDataSet(rptDirect.DataToPrint, "Company", SQL)

        rptDirect.CreateReportInfo(ReportName, "Detail")
        ' ReturnType comes after the company keys so that a company filing several return types
        ' keeps its rows together.
        rptDirect.CompanyOrder = "SortSequence,Name1,ReturnType"
        rptDirect.SlipFilter = "True"

        rptDirect.CreateXMLFilingReport(xmlFileName, "CRA")
        rptDirect.Report.ShowPreview()
    End Sub

    ''' <summary>
    ''' Print TXN delivery report... searies TXN delivery data records and print report
    ''' </summary>
    ''' <remarks>6/18/2008 added Webcode.</remarks>
    Public Sub PrintXMLFilingReportMRQ(ByVal xmlFileName As String)

        If Aborted Then
            Exit Sub
        End If

        Dim rptDirect As New PrintReportsDX
        Dim ReportName As String
        Dim SQL As String = ""
        Dim statusString As String

        ReportName = "XMLFilingReportMRQ"

        statusString = ""

        ' The MRQ report reads MagDataType as a digit, not the letters the CRA report uses. Any
        ' other value prints as Original.
        If MagDataType Like "[6-7]" Then
            statusString = Common.Globals.EF("Cancelled", "Annulés").ToUpper
        Else
            If MagDataType Like "[4-5]" Then
                statusString = Common.Globals.EF("Amended", "Modifiés").ToUpper
            Else
                statusString = Common.Globals.EF("Original", "Originaux").ToUpper
            End If
        End If

        Dim i As Int16

        For Each ReturnType As String In ReturnTypeList
            If i >= 1 Then
                SQL &= " Union "
            End If
            'The 'AS Status' does not work if the parameter is used.
            SQL &= "Select '" & statusString & "'" & " As Status, SortSequence, Name1, IdNoQ, NEQ, '" & ReturnType & "' as ReturnType," & _
                    ReturnType & "Slips as Slips From Company Where " & CompanyFilter & " And " & ReturnType & "Slips >0"
            i += 1
        Next
        SQL &= " Order By SortSequence,Name1"

        rptDirect.MainTable = "Company"

        rptDirect.DataToPrint = New DataSet
        DataAccessInterface.DTMain.CreateDataSet(rptDirect.DataToPrint, "Company", SQL)

        rptDirect.CreateReportInfo(ReportName, "Detail")
        rptDirect.CompanyOrder = "SortSequence,Name1,ReturnType"
        rptDirect.SlipFilter = "True"

        rptDirect.CreateXMLFilingReport(xmlFileName, "MRQ")
        rptDirect.Report.ShowPreview()

    End Sub

#End Region 'Private and Public Methods

End Class
