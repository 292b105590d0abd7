Option Strict Off
Option Explicit On

Imports System
Imports System.Windows
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports Common

Public Class TFSASummary
    Inherits TFSA_Summary_Fields
    Private Loading As Boolean
    Private SS As Snapshot
#Region "Events"
    Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType) ' Tell the system of changes that may need updates

    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region
#Region "Initialization - NEW"
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        '================ The following should be automatically updated by PRO-AMP =================


        TableName = "TFSASUM"

        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "TFSASUM_ID"
        FormTitle = "TFSA Summary"
        AutoAddAtEof = False ' Not Implemented - Goes into AddMode when at EOF and another record is requested
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            '  Intialize the database connection here
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd '  Need to initialize defaults before add

            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd '  Take proper action after the new record is written

        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
#End Region
#Region " Methods to Summarize multiple TFSAs into TfsaSummary "

    ''' <summary>
    '''   Standard routines to always implement in a table
    ''' </summary>
    ''' <remarks>   </remarks>
#Region "  Setup & Initialization "

    Public Sub Setup()
        ' This setups up a new record

        CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        ' This method works with an input object to setup a new record
        ' If eof is set then we add a new record, otherwise just display data
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
        ' Is used to call setup for a record that already exists
        ' Add called directly in form use to process one object to create another
    End Sub

    Public Sub InternalCalcuations()
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub

    ''' <summary>   Cannot do Totals from TFSASlips until all the TFSAs in a company are updated for the
    '''             holder.External CONTRIBUTIONS, WITHDRAWALS, MARRIAGEBREAKUPIN, MARRIAGEBREAKUPOUT,
    '''             TRANSACTIONCOUNT   OTHER TOTALS OK    </summary>
    ''' <remarks>   </remarks>
    Public Sub CalculateRecipientTotalsAll(Optional ByVal MyCompanyNumber As String = "", _
                                        Optional ByVal SlipStatusWhere As String = "TRUE", _
                                        Optional ByVal specialFiling As Boolean = False)
        Dim myWhere As String
        Dim MyDataSet As New DataSet
        Dim MySqlCmd As String
        Dim DTEngine As DT.DataAccess = Nothing
        Dim NumRecs As Long
        Dim DR, DRx As DataRow

        Common.Globals.SetCultureToEnglishUS()

        If MyCompanyNumber = "" Then MyCompanyNumber = CompanyNumber
        DTEngine = Nothing

        ' Set the recipient flags that represent the filers sums
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DTEngine = DT.DataAccessInterface.DTMainP
        MySqlCmd = "Update TFSA SET RecipientFlag=False WHERE CompanyNumber='" & Replace(MyCompanyNumber, "'", "''") & "'"
        DTEngine.ExecuteUpdate(MySqlCmd)
        DTEngine.CloseConnection()

        myWhere = "IsActive=True AND CompanyNumber='" & Replace(MyCompanyNumber, "'", "''") & "'"
        If Not SlipStatusWhere = "TRUE" Then
            If SlipStatusWhere.Contains("'A'") Then myWhere = myWhere & " AND SlipStatus='A'" Else _
            If SlipStatusWhere.Contains("'C'") Then myWhere = myWhere & " AND SlipStatus='C'" Else _
            myWhere = myWhere & " AND SlipStatus='O'"
        End If
        myWhere = myWhere + IIf(specialFiling, " AND IsSelected=True", "")

        MySqlCmd = "UPDATE TFSA SET RecipientFlag=True WHERE " & myWhere _
             & " AND TFSA_Id in (SELECT MAX(TFSA_Id) FROM TFSA WHERE " _
             & myWhere & " GROUP BY ContractNumber)"

        DTEngine.ExecuteUpdate(MySqlCmd, NumRecs)
        DTEngine.CloseConnection()
        DTEngine.CreateDataSet(MyDataSet, "TFSA", "SELECT SUM(ContributionAmount) AS CTotal, SUM(WithdrawalAmount) AS WTotal, SUM(MarriageBreakdownTransferOut) AS OutTotal, SUM(MarriageBreakdownTransferIn) AS InTotal, COUNT(*) AS TransTotal, ContractNumber FROM TFSA WHERE " & myWhere & " GROUP BY ContractNumber", Common.Globals.ConnectionAction.None)
        For Each DR In MyDataSet.Tables(0).Rows
            MySqlCmd = "UPDATE TFSA SET TotalHolderContributions=0.00,TotalHolderWithdrawals=0.00,TotalHolderTransferOut=0.00,TotalHolderTransferIn=0.00,TotalNumberOfTransaction=0 WHERE " & myWhere & " AND " _
             & " ContractNumber='" & Replace(DR("ContractNumber").ToString, "'", "''") & "'"
            DTEngine.ExecuteUpdate(MySqlCmd)
        Next
        DTEngine.CloseConnection()

        For Each DRx In MyDataSet.Tables(0).Rows
            MySqlCmd = "UPDATE TFSA SET TotalHolderContributions=" & DRx("CTotal") & "," _
                & "TotalHolderWithdrawals=" & DRx("WTotal") & "," _
                & "TotalHolderTransferOut=" & DRx("OutTotal") & "," _
                & "TotalHolderTransferIn=" & DRx("InTotal") & "," _
                & "TotalNumberOfTransaction=" & DRx("TransTotal") & " WHERE " & myWhere _
                & " AND " _
                & " IdentInactive=False AND " _
                & " ContractNumber='" & Replace(DRx("ContractNumber").ToString, "'", "''") & "'"
            DTEngine.ExecuteUpdate(MySqlCmd)
        Next
        DTEngine.CloseConnection()

        Common.Globals.SetCultureToUser()

        If Not IsOverridden("SLIPIDENTIFICATIONRECORDS") Then _SlipIdentificationRecords = NumRecs

        UpdateRow(Me)
        UControlByElmName("NEED_TOTALS", "visible", False, -1)
    End Sub

    ''' <summary>   zeros out the totals. </summary>
    ''' <remarks>   </remarks>
    Public Sub ZeroTotals()


        If Not IsOverridden("SLIPIDENTIFICATIONRECORDS") Then _SlipIdentificationRecords = 0
        If Not IsOverridden("SLIPS") Then _Slips = 0
        If Not IsOverridden("TOTALCONTRIBUTIONS") Then _TotalContributions = 0.0
        If Not IsOverridden("TOTALWITHDRAWALS") Then _TotalWithdrawals = 0.0
        If Not IsOverridden("TOTALCALENDARYEAR") Then _TotalCalendarYear = 0.0
        If Not IsOverridden("TOTALTRANSFERSOUT") Then _TotalTransfersOut = 0.0
        If Not IsOverridden("TOTALTRANSFERSIN") Then _TotalTransfersIn = 0.0

    End Sub

#End Region

    ''' <summary>   Total summary. </summary>
    ''' <remarks>   Need to initialize the ZeroTotals </remarks>
    ''' <param name="TfsaSlip">     The TFSA slip used to load each record. </param>
    ''' <param name="sqlFilter">    Optional filter for which slips to total. </param>
    Public Sub TotalSummary(ByVal TfsaSlip As TFSASlip, _
                            Optional ByVal sqlFilter As String = "true")
        Dim TotalDR As IDataReader = Nothing
        Dim MySqlCmd As String
        Dim Contractno As String
        Dim MyTimer As New OurTimer
        Dim Slipsx As Long
        Dim i As Long

        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            If sqlFilter = "" Then sqlFilter = "true"
            ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " + TableName + " (SqlFilter='" + sqlFilter + "')  " + IIf(ToBeDisplayed, "Visible", "Hidden"))


            DT.DataAccessInterface.DTMainP_NeedsCommit = True       ' Make sure that there is no rows locked from some previous processing

            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

            ZeroTotals()
            CheckCompanyObjectDR()
            MySqlCmd = " and " & sqlFilter
            TotalDR = DTCrudx.GetDR("Select * from  Tfsa  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & MySqlCmd & " order by contractnumber")
            _NeedTotals = Not (sqlFilter.ToUpper = "TRUE")

            Contractno = "i390jdfmnfoasijr$#$%ofo"

            While TotalDR.Read

                i = i + 1
                ShowCalcStatus(i, 25)
                TfsaSlip.LoadFromDataReader2(TotalDR, TfsaSlip.OrigValues)
                If Not _InitRecordMethod.Length = 0 Then
                    TfsaSlip.InitOneSlip(TfsaSlip, _InitRecordMethod)
                Else

                    TfsaSlip.ScanOneSlip(TfsaSlip)
                End If

                TfsaSlip._FormerSpouseLastName = TfsaSlip._FormerSpouseLastName.ToUpper
                TfsaSlip._DeceasedLastName = TfsaSlip._DeceasedLastName.ToUpper
                TfsaSlip.PopulatePrintFieldsOnSlip()
                If TfsaSlip._IsActive <> TfsaSlip.IsActiveSlip Then TfsaSlip._IsActive = TfsaSlip.IsActiveSlip
                TfsaSlip.UpdateRow()


                If TfsaSlip.IsActiveSlip Then

                    If Not IsOverridden("Slips") Then _Slips += 1

                Else
                    Slipsx += 1
                End If

                If Not TfsaSlip._ContractNumber = Contractno Then

                    If Not IsOverridden("TotalCalendarYear") Then _TotalCalendarYear += TfsaSlip._CalendarYearEndFairMarketValue
                    Contractno = TfsaSlip._ContractNumber
                End If

                If Not TfsaSlip._IdentInactive Then
                    If Not IsOverridden("TotalContributions") Then _TotalContributions += TfsaSlip._ContributionAmount
                    If Not IsOverridden("TotalWithdrawals") Then _TotalWithdrawals += TfsaSlip._WithdrawalAmount
                    If Not IsOverridden("TotalTransfersOut") Then _TotalTransfersOut += TfsaSlip._MarriageBreakdownTransferOut
                    If Not IsOverridden("TotalTransfersIn") Then _TotalTransfersIn += TfsaSlip._MarriageBreakdownTransferIn
                End If

            End While

            If sqlFilter.ToUpper = "TRUE" And Not _InitRecordMethod.Length = 0 Then _InitRecordMethod = ""

            DTCrudx.CloseDR(TotalDR)  ' Closing the datareader

            CompanyObject._TFSASlips = _Slips
            CompanyObject._TFSASlipsInactive = Slipsx
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()  ' Will be handeled in a transaction by the caller
            End If


            InternalCalcuations()

            CalculateRecipientTotalsAll("", "TRUE", False)

            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()  ' Will be handeled in a transaction by the caller
            End If

            If Not DeferCommitt Then
                DT.DataAccessInterface.CloseAllConnections(True)    '  This one needs to be a transaction to ensure
                ' that the pk index is correct for parent child
                ' transactions, like TFSASUM.
            End If

        Catch ex As Exception
            If TotalDR IsNot Nothing AndAlso Not TotalDR.IsClosed Then DTCrudx.CloseDR(TotalDR)
            _NeedTotals = True
            RemoteClass.ShowErrorMessage(ex, "TfsaSummary.TotalSummary")
        Finally
            RemoteClass.ShowPleaseWaitForm("", "", True)
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")

    End Sub
#End Region

    ''' <summary>
    '''   Standard routines to always implement in a table
    ''' </summary>
    ''' <remarks>   </remarks>
#Region " Utility Methods "
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean


        Return True
    End Function

    ''' <summary>   return which value to put in elem.TabStop (Z=Always, Y=Visible&Enable, X=Never) </summary>
    ''' <remarks>   </remarks>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        '  This is used to Calculate fields that don't come directly from the DeDriver
        Dim x As String
        x = fieldName.ToString.ToUpper
        If x = "TOTALCONTRIBUTIONS" Then Return New Common.Globals2.CalculationMappings("TFSA", "ContributionAmount", "")
        If x = "TOTALWITHDRAWALS" Then Return New Common.Globals2.CalculationMappings("TFSA", "WithdrawalAmount", "")
        If x = "TOTALCALENDARYEAR" Then
            _NeedTotals = True
            Return New Common.Globals2.CalculationMappings("TFSA", "_INTERNAL_", "")
        End If
        If x = "TOTALTRANSFERSOUT" Then Return New Common.Globals2.CalculationMappings("TFSA", "MarriageBreakdownTransferOut", "")
        If x = "TOTALTRANSFERSIN" Then Return New Common.Globals2.CalculationMappings("TFSA", "MarriageBreakdownTransferIn", "")
        If x = "SLIPS" Then Return New Common.Globals2.CalculationMappings("TFSA", "_SLIPCOUNT_", "isactive")
        If x = "SLIPIDENTIFICATIONRECORDS" Then
            _NeedTotals = True
            Return New Common.Globals2.CalculationMappings("TFSA", "_INTERNAL_", "")
        End If
        Return New Common.Globals2.CalculationMappings("TFSA", "_INTERNAL_", "")
    End Function


    ''' <summary>   Load sort options. </summary>
    ''' <remarks>   sorting is not implemented yet until v2</remarks>
    ''' <param name="combo">            The toolstrip comboxbox</param>
    ''' <param name="currentSortOrder"> The current sort order. </param>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        ' Sorting methods to be used later
        combo.Items.Clear()

    End Sub

    ''' <summary>   Prints this form. </summary>
    ''' <remarks>   must be overridden if no override in parent </remarks>
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)

    End Sub

#End Region

    ''' <summary>
    '''   Special purpose methods and events - Not implemented in a skeleton table
    ''' </summary>
    ''' <remarks>   </remarks>
#Region " Special Methods or Events "

    ''' <summary>   this forces an Revert Slip </summary>
    ''' <remarks>   App specific code should use a literal and not allow revert from a summary form</remarks>
    Public Sub Revert()

        RevertSlip(False)

    End Sub

    Public Sub Reverting()
        ' This is a special purpose method Used By FSASlips only
    End Sub

#End Region 'Literal code segments - user editable


    ''' <summary>
    '''   Required Methods
    ''' </summary>
    ''' <remarks>   </remarks>
#Region " Required Methods"


    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If



    End Sub

    Public Sub Dispose()
        Suspended = True
        DisposeMe()

    End Sub


    Public Sub BeforeCompanyNumberChanged2()
        ' called before the subform is hidden
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        ' called after the subform is updated
    End Sub


    ''' <summary>   do calculations on this data entry form </summary>
    ''' <remarks>   Very inefficient - Much better way of doing this can be developed using the 
    ''' ControlInFocus as a starting point.  All that said it works. <br/>
    ''' Adding code here to summarize the slips into this record. If a slip is loaded
    ''' in the totalsummary routine then if the UpdateDependentData is called it will 
    ''' correctly set the totals here without rereading the database.</remarks>
    ''' 
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        Dim MyTimer As OurTimer


        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        MyTimer = New OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
            '   Not required
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        isValid(True)

        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        '*** Custom code follows


        If _Year = 0 Then _Year = CInt("2012")


        If ToBeDisplayed Then
            If _NeedTotals Then
                Dim slipx As New TFSASlip(True)
                slipx.USEDTMAINP()
                slipx.CompanyNumber = CompanyNumber
                RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                TotalSummary(slipx, "true")
                RemoteClass.ShowStatusMessage("")
                slipx.Dispose()
                slipx = Nothing
            End If
        End If
        InternalCalcuations()

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Changed)  ' Tells other forms to up update

        SS.Enabled = False  '* Disable snapshot
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & MyTimer.ElapsedTimeAsString() & ")")


    End Sub

    Private Sub AddSubtractSlipTotals(ByVal Condition As String, ByVal x As TFSASlip)

        If Not Me.IsOverridden("_TotalContributions") Then If Condition = "Add" Then Me._TotalContributions += x._ContributionAmount _
        Else Me._TotalContributions = Me._TotalContributions - CDbl(Me.GetOrigValue("_ContributionAmount", x.OrigValues))

        If Not Me.IsOverridden("_TotalWithdrawals") Then If Condition = "Add" Then Me._TotalWithdrawals += x._WithdrawalAmount _
        Else Me._TotalWithdrawals = Me._TotalWithdrawals - CDbl(Me.GetOrigValue("_WithdrawalAmount", x.OrigValues))

        If Not Me.IsOverridden("_TotalTransfersOut") Then If Condition = "Add" Then Me._TotalTransfersOut += x._MarriageBreakdownTransferOut _
        Else Me._TotalTransfersOut = Me._TotalTransfersOut - CDbl(Me.GetOrigValue("_MarriageBreakdownTransferOut", x.OrigValues))

        If Not Me.IsOverridden("_TotalTransfersIn") Then If Condition = "Add" Then Me._TotalTransfersIn += x._MarriageBreakdownTransferIn _
        Else Me._TotalTransfersIn = Me._TotalTransfersIn - CDbl(Me.GetOrigValue("_MarriageBreakdownTransferIn", x.OrigValues))

    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        '  The original values of the slip is kept in an array.  Contained in the Slip OrigValues Array is a value named
        ' IdentInactive that we will be comparing to the current value We will call it _IdentInactiveOrig.

        Dim MyTimer As New OurTimer
        Dim _IsActiveOrig As Boolean
        Dim _IdentInactiveOrig As Boolean
        Dim slipx As TFSASlip         ' x is the current version on the _Slip Record


        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        slipx = declass

        _IsActiveOrig = CBool(Me.GetOrigValue("_ISACTIVE", declass.OrigValues))
        _IdentInactiveOrig = CBool(Me.GetOrigValue("_IDENTINACTIVE", declass.OrigValues))

        If Not Me.IsOverridden("_Slips") Then
            Select Case e
                Case Common.Globals3.ActionType.Add
                Case Common.Globals3.ActionType.Delete
                    If _IsActiveOrig Then Me._Slips -= 1
                Case Common.Globals3.ActionType.Changed
                    If _IsActiveOrig And declass._isactive Then
                    ElseIf Not _IsActiveOrig And declass._isactive Then
                        Me._Slips += 1
                    ElseIf _IsActiveOrig And Not declass._isactive Then
                        Me._Slips -= 1
                    ElseIf Not _IsActiveOrig And Not declass._isactive Then
                    End If
            End Select
        End If

        If e = Common.Globals3.ActionType.Delete Or e = Common.Globals3.ActionType.Changed Or (_IdentInactiveOrig And Not slipx._IdentInactive) Or (Not _IdentInactiveOrig And slipx._IdentInactive) Then

            If _IdentInactiveOrig And Not slipx._IdentInactive Then
                AddSubtractSlipTotals("Add", slipx)
            ElseIf Not _IdentInactiveOrig And slipx._IdentInactive Then
                AddSubtractSlipTotals("Subtract", slipx)
            Else

                If Not _IdentInactiveOrig AndAlso Not Me.IsOverridden("_TotalContributions") Then Me._TotalContributions += IIf(e = Common.Globals3.ActionType.Delete, 0, slipx._ContributionAmount) _
                - CDbl(Me.GetOrigValue("_ContributionAmount", slipx.OrigValues))
                If Not _IdentInactiveOrig AndAlso Not Me.IsOverridden("_TotalWithdrawals") Then Me._TotalWithdrawals += IIf(e = Common.Globals3.ActionType.Delete, 0, slipx._WithdrawalAmount) _
                - CDbl(Me.GetOrigValue("_WithdrawalAmount", slipx.OrigValues))
                If Not Me.IsOverridden("_TotalCalendarYear") Then Me._TotalCalendarYear += IIf(e = Common.Globals3.ActionType.Delete, 0, slipx._CalendarYearEndFairMarketValue) _
                - CDbl(Me.GetOrigValue("_CalendarYearEndFairMarketValue", slipx.OrigValues))
                If Not _IdentInactiveOrig AndAlso Not Me.IsOverridden("_TotalTransfersOut") Then _TotalTransfersOut += IIf(e = Common.Globals3.ActionType.Delete, 0, slipx._MarriageBreakdownTransferOut) _
                - CDbl(Me.GetOrigValue("_MarriageBreakdownTransferOut", slipx.OrigValues))
                If Not _IdentInactiveOrig AndAlso Not Me.IsOverridden("_TotalTransfersIn") Then _TotalTransfersIn += IIf(e = Common.Globals3.ActionType.Delete, 0, slipx._MarriageBreakdownTransferIn) _
                - CDbl(Me.GetOrigValue("_MarriageBreakdownTransferIn", slipx.OrigValues))
            End If

        End If
        If slipx._SIN <> GetOrigValue("SIN", slipx.OrigValues) Or _
           slipx._ContractNumber <> GetOrigValue("CONTRACTNUMBER", slipx.OrigValues) Or _
           (_IsActiveOrig And Not declass._ISACTIVE) Or _
           (Not _IsActiveOrig And declass._ISACTIVE) Or _
           e = Common.Globals3.ActionType.Delete Or _
           (_IdentInactiveOrig And Not slipx._IdentInactive) Or _
           (Not _IdentInactiveOrig And slipx._IdentInactive) Then

            UControlByElmName("NEED_TOTALS", "visible", True, -1)
        End If
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")


    End Sub

    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub



    Public Sub Opening()
        SS.Enabled = False  '* Disable snapshot

    End Sub

    Public Sub AfterAdd()
        ' Make adjustments here if necessary when a record is added

    End Sub


    Public Sub BeforeNavigate()
        ' Called when user presses the Navigation buttons

    End Sub

    Public Sub BeforeAdd()

        InitFields()
        InitFieldsDef()

    End Sub


    Public Sub BeforeDelete()
        ' called before a delete is performed

    End Sub

    Public Sub AfterDelete()
        ' called after a delete is completed

    End Sub


    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub


#End Region



#Region " Event routines"
    ' These are copied from the subs in the form module.


    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim x As TFSASlip
        '* Code in this block is executed automatically
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        x = New TFSASlip(True)
        x.USEDTMAINP()
        x.CompanyNumber = CompanyNumber
        TotalSummary(x, "true")
        x.Dispose()

        If ToBeDisplayed Then RefreshDisplay("")

        Common.RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")


    End Sub
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '* Code in this block is executed automatically
        VBForm.close()

    End Sub


    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Common.RemoteClass.OpenFormRequest("Tfsa", 1, -1)

    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim x As New SYRIVO.FilingStatusUpdateDialog


        x.Startup(CompanyNumber, "TFSA")

    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '* This allows jump to other forms where the code is executed from a look up button
        '* Purpose: Used to jump to coding form by clicking on linked code
        Try
            Dim tName As String
            Dim cName As String
            Dim temp As Array
            Dim slot As Integer

            temp = Split(sender.Tag, ".")  ' TableName.ControlName.Slot(or destination tab)

            tName = temp(0).ToString.ToUpper
            cName = temp(1).ToString.ToUpper
            If Not cName.StartsWith("_") Then cName = "_" & cName
            slot = 1
            If temp.Length = 3 Then slot = CInt(temp(2))
            RemoteClass.OpenFormRequest(tName, slot, -1)
            If tName = "TFSA" Then
                Dim s As New TFSASlip(True)
                s = GetAssociatedDeClass(tName)
                Dim ctl As Control = s.GControl(cName)
                ctl.Focus()
            ElseIf tName = "COMPANY" Then
                Dim s As New Company(True, False)
                s = GetAssociatedDeClass(tName)
                Dim ctl As Control = s.GControl(cName)
                ctl.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub
#End Region

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

End Class
