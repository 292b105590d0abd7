' XmlProcess writes one XML filing. It first checks that there are companies to file, can assign
' serial numbers for RL submissions, and fills T4A fields for every included company. Then it
' opens the output and writes a federal or RL transmitter record, followed by the slips and
' summary for each company and return type, and the closing root tag. SelectData and SelectDataRL
' build the detail and Sum queries, and each replaces the shared DataForXml with a new dataset.
' Every failure jumps to AbortCheck, which reports only when Aborted is set.
Imports System.Text
Imports Common
Imports Common.Globals


Partial Public Class XmlFiling

    ''' <summary>
    ''' The VB file number that is closed directly when a company write aborts or the run ends
    ''' aborted.
    ''' </summary>
    Private Const FileNoMM As Integer = 254

    Public Sub XmlProcess()
        Dim mydataset As New DataSet
        Dim MyDataTable As DataTable = New DataTable
        Dim sumTable As DataTable = New DataTable
        Dim companyName As String
        Dim companyNumber As String
        Dim slipType As String

        ' These counters and lists are reset on each run, because CompaniesProcessed is read right
        ' after the scan fills it.
        CompaniesProcessed = 0
        TotalSlipsInXmit = 0
        ReturnInfoList = New ArrayList
        InvalidSinsFound = 0

        ' A failed scan leaves at once and skips the AbortCheck message.
        If Not MMScanCompaniesForXml() Then
            Exit Sub
        End If
        ' Aborted is not set on this path, so AbortCheck shows no second message unless Aborted
        ' was already true.
        If CompaniesProcessed = 0 Then
            RemoteClass.ShowMessageBox(EF(584, "There is no data to process.", "Il n'y a pas de données à traiter."), RatesConstants.TextProcessingAborted)
            SuppressFilingQuestion = True
            GoTo AbortCheck
        End If

        ' Select a different Filer ID if necessary
        If IsRLMagMedia And Not ValidationOnly And IsRLSubmissionMode Then
            If AssignSerialNumbers() = False Then
                Exit Sub
            End If
        End If

        ' This first pass finishes the T4A work for every company before WriteToDisk_Initialize
        ' runs, so a failure here jumps out before the output is initialized.
        For Each CompanyRow In CompanyIncluded.Tables("Company").Rows

            companyNumber = CompanyRow("CompanyNumber")
            companyName = CompanyRow("Name1")

            For Each slipType In ReturnTypeList
                If slipType = "T4A" Then
                    If BTObjects.PopulateT4AOtherFields(companyNumber, companyName, "True") = False Then
                        Aborted = True
                        SuppressFilingQuestion = True
                        GoTo AbortCheck
                    End If
                End If
            Next

        Next

        WriteToDisk_Initialize()
        If Not IsMagInitOK Then
            GoTo AbortCheck
        End If

        ' The transmitter record comes before any company data, and the closing tag written later
        ' matches this choice: Submission for federal, Transmission for RL.
        If Not IsRLMagMedia Then
            WriteFederalTransmitterRecord(CompaniesProcessed)
        Else
            WriteRLTransmitterRecord()
        End If

        For Each CompanyRow In CompanyIncluded.Tables("Company").Rows
            companyNumber = CompanyRow("CompanyNumber")
            companyName = CompanyRow("Name1")
            CurrentCompanyName = companyName
            ProgressControl.Text = EF(589, "Processing ", "En traitement ") & companyName

            For Each slipType In ReturnTypeList

                ' The dataset holds two tables, named slipType and slipType & "Sum", so both
                ' lookups below depend on SelectData using those names.
                mydataset = SelectData(slipType, companyNumber)
                MyDataTable = mydataset.Tables(slipType) ' the respective slip is contained in MyDataTable
                sumTable = mydataset.Tables(slipType & "Sum") ' the respective sum table is contained here

                ' A slip type with no detail rows is skipped entirely, and its Sum table is not
                ' written either.
                If MyDataTable.Rows.Count > 0 Then
                    If IsRLMagMedia Then
                        WriteMMCompanyXmlRL(slipType, MyDataTable, sumTable)
                    Else
                        WriteMMCompanyXml(slipType, MyDataTable, sumTable)
                    End If
                    ' AbortCheck closes no file, so the output must be closed here before jumping.
                    If Aborted Then
                        FileClose(FileNoMM) ' we still need to close this one
                        GoTo AbortCheck
                    End If
                End If

            Next

        Next

        ProgressControl.Text = ""
        ProgressControl2.Text = ""
        Application.DoEvents()

        If Not IsRLMagMedia Then
            WriteToDisk("</Submission>")
        Else
            WriteToDisk("</Transmission>")
        End If

        ' If Aborted was set somewhere else, the file is only closed and WriteToDisk_Cleanup is
        ' skipped.
        If Not Aborted Then
            WriteToDisk_Cleanup()
        Else
            FileClose(FileNoMM)
        End If

AbortCheck:
        ' Normal completion also falls through to this label, and it has no effect unless Aborted
        ' is true.
        If Aborted Then
            If Not ValidationOnly Then
                RemoteClass.ShowMessageBox(RatesConstants.TextProcessingAborted, "")
            End If
            Exit Sub
        End If


    End Sub

    Private Function SelectData(ByVal tableX As String, ByVal companyNumber As String) As DataSet

        If IsRLMagMedia Then
            Return SelectDataRL(tableX:=tableX, companyNumber:=companyNumber)
        End If

        Dim sql As String
        Dim wherex As String
        Dim orderbyx As String

        Dim sqlSum As String
        Dim SQLArray As String()
        Dim tbls As String()

        DataForXml = New DataSet

        ' The clause starts with " And " because it is appended after the CompanyNumber condition.
        wherex = " And " & GetIsActiveWhereClause(tableX)

        ' Only O, A and C add a status filter, each passing the same letter, and any other
        ' MagDataType selects slips of every status.
        If MagDataType = "O" Then
            wherex &= " And " & GetSlipStatusWhereClause(tableX, "O")
        ElseIf MagDataType = "A" Then
            wherex &= " And " & GetSlipStatusWhereClause(tableX, "A")
        ElseIf MagDataType = "C" Then
            wherex &= " And " & GetSlipStatusWhereClause(tableX, "C")
        End If

        If ProcessSelectedSlipsOnly Then
            wherex &= " AND IsSelected "
        End If

        orderbyx = ""
        ' spouse and recipient have same sin, so order by recipient flag
        ' For TFSA we have different numbers for spouse and recipient (ContractNumber)
        If tableX = "T5008" Then
            orderbyx = " order by SIN,RecipientAccountNumber,RecipientFlag Desc,T5008_ID"
        ElseIf tableX = "TFSA" Then
            orderbyx = " order by ContractNumber,RecipientFlag Desc, TFSA_ID"
        Else
            ' Every other table is ordered by its own key column, for example T4 by T4_ID.
            orderbyx = " order by " & tableX & "_ID"
        End If

        ' Each single quote is doubled, so O'Neil becomes O''Neil and the quoted literal stays
        ' closed.
        Dim safeCompanyNumber As String = Replace(companyNumber, "'", "''")

        'select details
        sql = "SELECT * FROM " & tableX & " WHERE CompanyNumber = '" & safeCompanyNumber & "'" & wherex & orderbyx
        sqlSum = "SELECT * FROM " & tableX & "Sum  WHERE CompanyNumber = '" & safeCompanyNumber & "'"

        tbls = New String() {tableX, tableX & "Sum"}
        SQLArray = New String() {sql, sqlSum}

        ' The table names in tbls are paired by index with the queries in SQLArray.
        DT.DataAccessInterface.DTMain.CreateDataSet(DataForXml, tbls, SQLArray, Common.Globals.ConnectionAction.OpenConnection)

        Return DataForXml

    End Function

    ''' <summary>
    ''' Unlike SelectData, this builds no ORDER BY, so rows arrive in the order the database returns
    ''' them.
    ''' </summary>
    Private Function SelectDataRL(ByVal tableX As String, ByVal companyNumber As String) As DataSet

        Dim sql As String
        Dim wherex As String

        Dim sqlSum As String
        Dim tableXSum As String

        Dim SQLArray As String()
        Dim tbls As String()

        tableXSum = tableX & "Sum" ' this table holds the totals
        DataForXml = New DataSet

        wherex = " And " & GetIsActiveWhereClause(tableX)

        ' The numeric RL codes map to statuses: 1 to 3 become O, 4 and 5 become A, 6 and 7 become
        ' C, and any other code adds no status filter.
        Select Case MagDataType
            Case "1", "2", "3"
                wherex &= " And " & GetSlipStatusWhereClause(tableX, "O")
            Case "4", "5"
                wherex &= " And " & GetSlipStatusWhereClause(tableX, "A")
            Case "6", "7"
                wherex &= " And " & GetSlipStatusWhereClause(tableX, "C")
        End Select

        If ProcessSelectedSlipsOnly Then
            wherex &= " AND IsSelected "
        End If

        Dim safeCompanyNumber As String = Replace(companyNumber, "'", "''")

        'select details
        sql = "SELECT * FROM " & tableX & " WHERE CompanyNumber = '" & safeCompanyNumber & "'" & wherex
        sqlSum = "SELECT * FROM " & tableXSum & " WHERE CompanyNumber = '" & safeCompanyNumber & "'"

        tbls = New String() {tableX, tableXSum}
        SQLArray = New String() {sql, sqlSum}

        DT.DataAccessInterface.DTMain.CreateDataSet(DataForXml, tbls, SQLArray, Common.Globals.ConnectionAction.OpenConnection)

        Return DataForXml

    End Function

    ''' <summary>
    ''' GetBytes returns the UTF-8 bytes of the string with no byte-order mark.
    ''' </summary>
    Private Shared Function StringToByteArray(ByVal str As String) As Byte()
        Dim enc As New UTF8Encoding
        Return enc.GetBytes(str)
    End Function

    ''' <summary>
    ''' Returns the first single-quoted word in a validation message. For "The element 'Foo' is
    ''' invalid", Right keeps "Foo' is invalid", Left cuts that to "Foo'", and Replace leaves "Foo".
    ''' A message with only one quote gives "".
    ''' </summary>
    Private Function GetTagFromErrorMessage(ByVal errors As String) As String
        Dim tag As String = ""

        errors = Replace(errors, "doesn't", "doesn`t")    ' later I look for strings within quotes; so we cannot have internal quotes that do not start or end with a quote

        ' if the message has no quoted tag, I cannot get the tag from the message, so ignore it; I'll be listing missing items later
        If InStr(1, errors, "'") > 0 Then
            tag = Right(errors, Len(errors) - InStr(1, errors, "'"))
            If InStr(1, tag, "'") > 0 Then
                tag = Left(tag, InStr(1, tag, "'"))
                tag = Replace(tag, "'", "")
            Else
                tag = ""
            End If
        End If

        ' strip the namespace; I want the tag
        tag = Replace(tag, "{http://www.mrq.gouv.qc.ca/T5}", "")
        tag = Replace(tag, "{http://www.mrq.gouv.qc.ca/T5:}", "")
        tag = Replace(tag, "http://www.mrq.gouv.qc.ca/T5:", "")
        tag = Replace(tag, "http://www.mrq.gouv.qc.ca/T5", "")

        Return tag

    End Function

End Class
