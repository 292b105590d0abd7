Imports DT   '  This IMPORTS statement is needed if you declare the data table

Public Class T1204Summary
    Inherits T1204_Summary_Fields

    Private Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#Region "Code for Creating new DECLASS"
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        Me.TableName = "T1204SUM"                       '  (Required)
        KeyCount = 1                    '  Number of data keys identifying a row. (required)
        Key1Name = "CompanyNumber"   '  Foreign key to other tables (required when linking)
        Key2Name = "~~~~~~"
        IdentityField = "T1204SUM_ID"
        FormTitle = "T1204 summary"     '  Used on Browse form
        AutoAddAtEof = False
        InitFields()

        AssociatedForms.Clear()

        If isDirect Then
            '  A direct table is saved without a data entry form, so it is never displayed.
            ToBeDisplayed = False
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
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
#End Region

#Region "Code for SetupThisInstance"
    Public Sub Setup()

        '  Event when this instance is defined, anything NOT part of defaulting process for a new instance should go in here.

        CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub
#End Region

#Region "Code for SetupThisInstanceWithParameters2"
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        MsgBox("Setup2 in " & TableName & " not setup correctly.")

    End Sub

    Public Sub Setup3()

    End Sub
#End Region

#Region "Code for InternalCalculations"
    Public Sub InternalCalcuations()

        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub
#End Region

#Region "Code for ZeroTotals"
    Public Sub ZeroTotals()

        If Not IsOverridden("SLIPS") Then
            _Slips = 0
        End If

        If Not IsOverridden("SERVICEPAYMENTS") Then
            _ServicePayments = 0
        End If

        If Not IsOverridden("MIXEDPAYMENTS") Then
            _MixedPayments = 0
        End If
    End Sub
#End Region

#Region "Code for TotalSummary"
    Public Sub TotalSummary(ByVal T1204Slip As T1204Slip, Optional ByVal sqlFilter As String = "true")

        Dim myTime As New Common.OurTimer
        myTime.StartTimer()
        myTime.RestartTimer()
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" + TableName)
        Dim mydr As IDataReader = Nothing

        Try

            Cursor.Current = Cursors.WaitCursor

            If sqlFilter = "" Then
                sqlFilter = "true"
            End If

            Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            '  We need to "commit" so that the data
            '  acquired in the ReadNext doesn't start to change if this table is also being updated during this loop.

            DT.DataAccessInterface.DTMainP_NeedsCommit = True  ' This allows us to commit
            If Not DeferCommitt Then
                DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
            End If

            ZeroTotals()

            CheckCompanyObjectDR()

            Dim mySqlFilter = " and " & sqlFilter

            mydr = DTCrudx.GetDR("Select * from  T1204  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & mySqlFilter)
            _NeedTotals = sqlFilter.ToUpper <> "TRUE"

            Dim SlipCount As Long
            Dim SlipCountInactive As Long
            While mydr.Read
                SlipCount = SlipCount + 1
                ShowCalcStatus(CInt(SlipCount), 25)
                T1204Slip.LoadFromDataReader2(mydr, T1204Slip.OrigValues)
                If _InitRecordMethod.Length = 0 Then
                    T1204Slip.scanoneslip(T1204Slip)
                Else
                    T1204Slip.InitOneSlip(T1204Slip, _InitRecordMethod)
                End If

                '  This command brings the current slip into the active workspace variables.
                T1204Slip.PopulatePrintFieldsOnSlip()

                If T1204Slip._IsActive <> T1204Slip.IsActiveSlip() Then
                    T1204Slip._IsActive = T1204Slip.IsActiveSlip()
                End If

                T1204Slip.UpdateRow()

                If T1204Slip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then
                        _Slips = _Slips + 1
                    End If
                Else
                    SlipCountInactive = SlipCountInactive + 1
                End If
                '  Call Added by sumFieldsGenRowTotals
                If Not IsOverridden("ServicePayments") Then
                    _ServicePayments += T1204Slip._ServicePayments
                End If
                If Not IsOverridden("MIXEDPayments") Then
                    _MixedPayments += T1204Slip._MixedPayments
                End If

            End While


            If sqlFilter.ToUpper = "TRUE" And Not _InitRecordMethod.Length = 0 Then
                _InitRecordMethod = ""
            End If

            DTCrudx.CloseDR(mydr)

            CompanyObject._T1204Slips = _Slips
            CompanyObject._T1204SlipsInactive = SlipCountInactive
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If

            InternalCalcuations()

            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If

            If Not DeferCommitt Then
                DT.DataAccessInterface.CloseAllConnections(True)   ' commits then closes
            End If


        Catch ex As Exception
            If mydr IsNot Nothing AndAlso Not mydr.IsClosed Then DTCrudx.CloseDR(mydr)
            _NeedTotals = True
            Common.RemoteClass.ShowErrorMessage(ex, "T1204Summary.TotalSummary")
        Finally
            Common.RemoteClass.ShowPleaseWaitForm("", "", True)

            Cursor.Current = Cursors.Default

        End Try

        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" + TableName + " ( " + myTime.ElapsedTimeAsString + ")")

    End Sub
#End Region

#Region "Code for IsValid"
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        '  This edit routine makes sure that all field values make sense.
        '  If FixIfInvalid is true the user should not be left with an invalid field.
        '  Turn off all error messages if this is True.
        '  Validity constraints that apply to the data model fields in a combined sense should be checked here.
        '  This includes things like:  Start dates before end dates.

        Return True

    End Function
#End Region

#Region "Code for GetTabStopSetting"
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        'Put "X" if tabstop is default to no
        'Put "W" if there is no specified setting

        Return "X"

    End Function
#End Region

#Region "Code for the Calculation Mappings for Autosum"
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper

            Case "SERVICEPAYMENTS"
                Return New Common.Globals2.CalculationMappings("T1204", "SERVICEpayments", "")
            Case "MIXEDPAYMENTS"
                Return New Common.Globals2.CalculationMappings("T1204", "MIXEDpayments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T1204", "_SLIPCOUNT_", "isactive")

            Case Else 'The mapping carries the other table name, so this is only called for mappings whose tables are available
                Return New Common.Globals2.CalculationMappings("T1204", "_INTERNAL_", "")
        End Select
    End Function
#End Region

#Region "Code for LoadPrintSortOptions Function (see DataTableCode\Printsort)"
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()

    End Sub
#End Region

#Region "Code for PrintThisForm"
    Public Sub PrintThisForm()

        Common.RemoteClass.PrintThisForm(Me)

    End Sub
#End Region

#Region "Code for Revert"
    Public Sub Revert()

        RevertSlip(False)

    End Sub
#End Region

#Region "Code for Reverting"
    Public Sub Reverting()

    End Sub
#End Region

#Region "Code for InitFields"
    Public Sub InitFieldsDef()
        ' This code allows you to pre-default any fields when a record is added when InitFields is called.
        ' This is called before data is filled into the fields when a record is being added or a foreign key is changed.

        CompanyNumber = Common.Globals.CurrentCompanyNumber  ' SHOULD BE OK since we only apply the Year, CompanyRelated to a particular company
        If SS.Enabled Then

        End If

    End Sub
#End Region

#Region "Code for Dispose"
    Public Sub Dispose()
        Suspended = True

        DisposeMe()

    End Sub
#End Region

#Region "Code for Class CommandStart.vb"
    Private SS As Snapshot
#End Region

#Region "Code for the CompanyNumberChanged2"
    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False

    End Sub
#End Region

#Region "Code for DoCalculationsOnThisDataEntryForm"
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim myTime As New Common.OurTimer
        myTime.StartTimer()
        myTime.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If


        If AutoAddAtEof Then
        End If


        If PickListOn Then
        End If


        ShowRequiredTip()

        isValid(True)
        CheckCompanyObject(True) ' No need to do this if CompanyObject not used


        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)


        If _Year = 0 Then
            _Year = "2012"
        End If

        '  Autocalculate the Slip fields for this table if needed
        If ToBeDisplayed Then
            If _NeedTotals Then

                Dim myT1204Slip As New T1204Slip(True)
                myT1204Slip.USEDTMAINP()
                myT1204Slip.CompanyNumber = CompanyNumber

                Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
                TotalSummary(myT1204Slip)  '  slip_appyear is always passed here.
                Common.RemoteClass.ShowStatusMessage("")
                myT1204Slip.Dispose()
                myT1204Slip = Nothing
            End If
        End If


        If ToBeDisplayed Then
            If _CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = _CertDate.ToLongDateString
            End If
        End If


        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Changed)

        SS.Enabled = False
        UpdateRow(Me)


        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTime.ElapsedTimeAsString & ")")

    End Sub
#End Region

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim myTime As New Common.OurTimer
        myTime.StartTimer()
        myTime.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        Dim drDependent As T1204Slip = CType(declass, T1204Slip)

        Dim isActiveOld As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case Common.Globals3.ActionType.Deleted
                    If isActiveOld Then
                        _Slips = _Slips - 1
                    End If
                Case Common.Globals3.ActionType.Changed
                    If isActiveOld And declass._isactive Then
                        ' NO CHANGE
                    ElseIf Not isActiveOld And declass._isactive Then
                        _Slips = _Slips + 1
                    ElseIf isActiveOld And Not declass._isactive Then
                        _Slips = _Slips - 1
                    ElseIf Not isActiveOld And Not declass._isactive Then
                        'NO CHANGE
                    End If
                Case Common.Globals3.ActionType.Refreshed
                    'Nothing changed so don't do anything

            End Select ' e
        End If  ' If overridden

        If e = Common.Globals3.ActionType.Deleted Or e = Common.Globals3.ActionType.Changed Then
            If Not IsOverridden("_ServicePayments") Then
                _ServicePayments = _ServicePayments + IIf(
                e = Common.Globals3.ActionType.Deleted, 0, drDependent._ServicePayments) -
                CDbl(GetOrigValue("_ServicePayments", drDependent.OrigValues))
            End If
            If Not IsOverridden("_MixedPayments") Then
                _MixedPayments = _MixedPayments + IIf(
                e = Common.Globals3.ActionType.Deleted, 0, drDependent._MixedPayments) -
                CDbl(GetOrigValue("_MixedPayments", drDependent.OrigValues))
            End If

        End If  ' if Changed or Deleted
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)


        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTime.ElapsedTimeAsString & ")")

    End Sub

#Region "Code for Activation code for window activating and deactivating event"
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()


        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub
#End Region

#Region "Code for Deactivate"
    Public Sub Deactivated(ByVal declass As Object)

        '  Need to update calculations for other forms when tabbing between forms.

        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
#End Region

#Region "Code to track if form is closing or closed"
    Public Sub Closing()
        FormIsClosing = True


        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)


    End Sub
#End Region

#Region "Code for LoadFormSetup2, LoadFormSetup, FormLoad"
    Public Sub Opening()

        SS.Enabled = False

    End Sub
#End Region

#Region "Code for AfterAdd"
    Public Sub AfterAdd()
        'Utility Code to do anything needed after a new window is available
        'and a record added (add button clicked)

    End Sub
#End Region

#Region "Begin and End code for add, change, delete, navigate"
    Public Sub BeforeNavigate()
    End Sub

#Region "Code for BeforeAdd"
    Public Sub BeforeAdd()
        InitFields()  ' <------ This allows you to set the defaults for a field when it is added before events are recreated
        InitFieldsDef()
    End Sub
#End Region

#Region "Code for BeforeDelete"
    Public Sub BeforeDelete()

    End Sub
#End Region

#Region "Code for AfterDelete"
    Public Sub AfterDelete()

    End Sub
#End Region

#End Region

#Region "Code for PageChanging"
    Public Sub PageChanging()

        '  tab line clicked, changes pages in pagetabs

        DoCalculationsOnThisDataEntryForm("")

    End Sub
#End Region

#Region "Code for FlipForm"
    Public Sub FlipForm()

    End Sub
#End Region

#Region "Code to clear an Overridden Amount"
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not _Overrides.Replace(",", "") = "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        Dim myT1204Slip As New T1204Slip(True)
        myT1204Slip.USEDTMAINP()
        myT1204Slip.CompanyNumber = CompanyNumber

        TotalSummary(myT1204Slip)  '  slip_appyear is always passed here.
        myT1204Slip.Dispose()
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub
#End Region

#Region "Close Form"
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
#End Region

#Region "Browse form"
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T1204", 1, -1)
    End Sub
#End Region

#Region "Update Status"
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myF As New FilingStatusUpdateDialog()
        myF.Startup(CompanyNumber, "T1204")
    End Sub
#End Region


    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
End Class
