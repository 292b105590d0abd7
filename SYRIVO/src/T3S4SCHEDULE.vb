' Holds one schedule record per company, derives its totals from entered lines and from lines
' pulled out of other schedule objects, saves the row and tells listeners. The constructor picks
' the connection and whether the instance is displayed; a hidden, direct instance still calculates
' and saves. UpdateDependentData pulls values by the source object's runtime type and, when any
' changed, reruns DoCalculationsOnThisDataEntryForm, which calls InternalCalcuations, raises
' DataChangedEvent and calls UpdateRow. Both paths stop while this instance or
' CompanyNumberControl is suspended. Activated and the calculation pass share IgnoreLoseFocus, and
' deactivating or closing commits the persistent connection.
Imports DT
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.RatesConstants
Imports Common.ProgrammersModeVariables
Imports Common.BusinessActions
Imports Common.CompanyNumberControl

Public Class T3S4SCHEDULE
    Inherits T3S4_Schedule_Fields


    Private Loading As Boolean

#Region "EventDefs"

    ''' <summary>
    ''' Raised once per completed calculation pass, with this table's name and
    ''' ActionType.DataEntered; a pass stopped at any early exit raises nothing.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)

    Public Event CloseRequestedEvent(ByVal sender As Object)

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

    ''' <summary>
    ''' Both modes run InitFields before branching, so every instance starts from the same field
    ''' defaults. A displayed instance always uses the persistent connection, saves through a
    ''' background worker and fills AssociatedForms after the list is cleared.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        TableName = "T3S4"
        ' Only CompanyNumber keys this table.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S4_ID"

        FormTitle = "T3S4 Schedule"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        ' Direct mode stays hidden and registers no associated forms or add handlers.
        ' isDirectPersistent selects which connection is used.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                dtcrudx = dataaccessinterface.dtmainp
            Else
                DataAccessInterface.CreateTaxslipConnection()
                dtcrudx = DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, tableName)
            DataAccessInterface.CreateTaxslipConnectionP("")
            dtcrudx = dataaccessinterface.dtmainp
            ' A new record starts from InitFields, then takes the current company as its default.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
    End Sub


    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()
    End Sub

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure


    ''' <summary>
    ''' SS.Enabled is set False on opening, on a company change and in each calculation pass before
    ''' the row is saved.
    ''' </summary>
    Private SS As Snapshot
#Region "Internal Calculations"
    ''' <summary>
    ''' Statements run top to bottom, and each total reads results set above it: _Line12 reads
    ''' _Line11, and _Line28 reads _Line14 and _Line27. Moving a line up would make it use the
    ''' previous pass's value.
    ''' </summary>
    Sub InternalCalcuations()

        ' Floored at zero: with _Line9 = 500 and _Line10 = 700, _Line11 is 0 rather than -200;
        ' with 700 and 500 it is 200.
        _Line11 = Math.Max(_Line9 - _Line10, 0)
        _Line12 = _Line1 + _Line2 + _Line3 + _Line4 + _Line5 + _Line6 + _Line7 + _Line8 + _Line11
        _Line14 = _Line12 + _Line13
        ' Both inputs are converted with CDbl, scaled and rounded by RoundCur; _Line15x = 100
        ' gives 145 and _Line16x = 100 gives 125.
        _Line15 = RoundCur(CDbl(_Line15x) * 1.45)
        _Line16 = RoundCur(CDbl(_Line16x) * 1.25)
        ' _Line24 holds only the amount by which _Line23 falls short of _Line22; equal values, or
        ' _Line23 above _Line22, give 0.
        If _Line23 < _Line22 Then
            _Line24 = _Line22 - _Line23
        Else
            _Line24 = 0
        End If
        _Line25 = _Line15 + _Line16 + _Line17 + _Line18 + _Line19 + _Line20 + _Line21 + _Line24
        _Line27 = _Line25 + _Line26
        ' With _Line14 = 1000 and _Line27 = 300, _Line28 is 700; if _Line27 is 1000 or more,
        ' _Line28 is 0.
        If _Line27 < _Line14 Then
            _Line28 = _Line14 - _Line27
        Else
            _Line28 = 0
        End If

    End Sub
#End Region


#Region "SupportingProcedures"
    Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Always reports valid, and fixIfInvalid is ignored.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function


    ''' <summary>
    ''' The name is upper-cased before matching, so "slips" and "Slips" both take the SLIPS branch,
    ''' and every unlisted name, an empty one included, gets the _INTERNAL_ mapping. fieldName
    ''' cannot be Nothing, since ToString is called on it.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"

                Return New CalculationMappings("T3s4", "payments", "")
            Case "SLIPS"
                Return New CalculationMappings("T3s4", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New CalculationMappings("T3s4", "_INTERNAL_", "")
        End Select


    End Function


    ''' <summary>
    ''' Only empties the combo; no sort options are added, whatever currentSortOrder holds.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

#End Region

#Region "AdditionalSupportingProcedures"
    Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Sub Revert()
        RevertSlip(False)
    End Sub

    Sub Reverting()

    End Sub

    ''' <summary>
    ''' Called after InitFields in BeforeAdd, so the current company replaces whatever company
    ''' number InitFields left.
    ''' </summary>
    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then

        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe, so calculation passes and dependency updates that arrive
    ''' during disposal exit at their suspension check.
    ''' </summary>
    Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
#End Region



    Sub BeforeCompanyNumberChanged2()

    End Sub

    Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub

#Region "DoCalcs"
#Region "DoCalcs"
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Activated clears this flag, so only the calculation pass that comes after it is skipped.
        If IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        ' The timer only feeds the elapsed time written in the exit debug line.
        Dim st As New OurTimer

        st.StartTimer()
        st.RestartTimer()
        ' While either flag is suspended, nothing is calculated, raised or saved.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ShowRequiredTip()
        isValid(True)
        ' CheckCompanyObject(True) runs before CompanyObject._Name1 is read for the CompanyNameH
        ' header.
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If
        ' Runs before RefreshDisplay, so the form shows freshly derived totals.
        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Listeners are notified after InternalCalcuations and before UpdateRow saves the row.
        RaiseEvent DataChangedEvent(TableName, ActionType.DataEntered)
        SS.Enabled = False
        ' Hidden instances reach this too, so a direct-mode object saves its results without any
        ' form.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & st.ElapsedTimeAsString & ")")
    End Sub
#End Region

#Region "DoCalcsExternal"
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim st As New OurTimer
        st.StartTimer()
        st.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
        ' Reset on entry, so a change found in an earlier call cannot force a recalculation now.
        SomeThingWasChangedInUDD = False
        ' The source is matched on its full runtime type name, compared in upper case. Types whose
        ' Case is empty, or that are not listed, change nothing.
        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3RETSCHEDULE".ToUpper
                ' _Line6 and _Line19 are both paired with the same source field, s4._Line9. The
                ' value given to _Line9 feeds _Line11 in InternalCalcuations.
                Dim s4 As T3RETSchedule = declass
                ' A field listed in _Overrides keeps the user's value and is skipped. Each call's
                ' result is carried into the next call.
                If Not IsOverridden("_Line1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, s4._Line21)
                End If
                If Not IsOverridden("_Line6") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line6, s4._Line9)
                End If
                If Not IsOverridden("_Line9") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line9, s4._Line52)
                End If
                If Not IsOverridden("_Line17") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17, s4._LIne4)
                End If
                If Not IsOverridden("_Line18") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line18, s4._Line5)
                End If
                If Not IsOverridden("_Line19") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line19, s4._Line9)
                End If

            Case "SYRIVO.T3S1SCHEDULE".ToUpper
            Case "SYRIVO.T3S1ASCHEDULE".ToUpper
            Case "SYRIVO.T3S2SCHEDULE".ToUpper
            Case "SYRIVO.T3S3SCHEDULE".ToUpper
                ' The _Line10 and _Line23 values taken here feed _Line11 and _Line24 in
                ' InternalCalcuations.
                Dim s3 As T3S3SCHEDULE = declass
                If Not IsOverridden("_Line10") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line10, s3._Line13)
                End If
                If Not IsOverridden("_Line23") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line23, s3._Line10)
                End If
            Case "SYRIVO.T3S4SCHEDULE".ToUpper
            Case "SYRIVO.T3S5SCHEDULE".ToUpper
            Case "SYRIVO.T3S6SCHEDULE".ToUpper
            Case "SYRIVO.T3S7SCHEDULE".ToUpper
            Case "SYRIVO.T3S8SCHEDULE".ToUpper
                Dim s8 As T3S8SCHEDULE = declass
                If Not IsOverridden("_Line15") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line15, s8._Line2)
                End If
                If Not IsOverridden("_Line16") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line16, s8._Line1)
                End If

            Case "SYRIVO.T3S9SCHEDULE".ToUpper
            Case "SYRIVO.T3S10SCHEDULE".ToUpper
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
            Case "SYRIVO.T3S12SCHEDULE".ToUpper
            Case "SYRIVO.T3S12aSCHEDULE".ToUpper
        End Select
        ' Recalculation runs only when some pulled value changed. The row is saved either way.
        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & st.ElapsedTimeAsString & ")")
    End Sub
#End Region


#End Region


    Sub Activated(ByVal declass As Object)
        ' Activation consumes one pending IgnoreLoseFocus and skips this refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Data is re-read from the database only after this class has loaded some.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Pending edits are recalculated and saved before the persistent connection is committed.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Unlike Deactivated, closing commits without first running a calculation pass.
    ''' </summary>
    Sub Closing()
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Opening()
        SS.Enabled = False
    End Sub

    Sub AfterAdd()

    End Sub

    Sub BeforeNavigate()

    End Sub

    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()

    End Sub

    Sub BeforeDelete()

    End Sub
    Sub AfterDelete()

    End Sub

    ''' <summary>
    ''' Leaving a page runs a full calculation pass, which also saves the row unless one of its
    ''' early exits stops it.
    ''' </summary>
    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Sub FlipForm()

    End Sub

    Sub CodeBlock11(sender As System.Object, e As System.EventArgs)

        ' Commas are stripped, so a list made only of separators counts as empty. Overrides are
        ' cleared only if the user confirms, but the refresh and the message always run.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        ' The completion message appears even when the calculation pass left at one of its early
        ' exits.
        Common.RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        ' Opens this schedule with id 1.
        Common.RemoteClass.OpenFormRequest("T3s4", 1, -1)
    End Sub

    Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        ' Opens the filing status dialog for this instance's company and the T3S4 table name.
        Dim fsu As New FilingStatusUpdateDialog
        fsu.Startup(CompanyNumber, "T3S4")
    End Sub

    Sub CodeBlock14(sender As Object, e As EventArgs)
        Try
            ' The Tag is read as "FORM.CONTROL" or "FORM.CONTROL.ID". Any other number of parts
            ' uses id 1. A Tag with fewer than two parts, or a non-numeric id, ends in the catch.
            Dim ar As Array = Split(sender.Tag, ".")
            ' For a Tag of "T3S3.Line10.2", frm is "T3S3", ctl becomes "_LINE10" and id is 2;
            ' "T3S3.Line10" gives id 1.
            Dim frm As String = ar(0).ToString.ToUpper
            Dim ctl As String = ar(1).ToString.ToUpper
            ' The control name is prefixed with an underscore to match the field naming, as in
            ' _Line1.
            If Not ctl.StartsWith("_") Then ctl = "_" & ctl
            Dim id As Integer
            If ar.Length = 3 Then
                id = ar(2)
            Else
                id = 1
            End If
            ' The target form is requested before T3JumpTo runs.
            Common.RemoteClass.OpenFormRequest(frm, id, -1)
            T3JumpTo(frm, ctl)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub
End Class
