Option Explicit On
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.RemoteClass
Imports Common.RatesConstants
Imports Common.ProgrammersModeVariables
Imports DT.DataAccessInterface

Public Class T3S3SCHEDULE
    Inherits T3S3_Schedule_Fields

#Region "Event Definitions"
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

#Region "CODE"
    Dim Loading As Boolean
#Region "Sub New"
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.TableName = "T3S3" 'This is the primary table that this form addresses
        KeyCount = 1 'This is the number of fields that comprise the key. (usually only 1)
        Key1Name = "CompanyNumber"
        ' With KeyCount set to 1, only CompanyNumber identifies the row.
        Key2Name = "~~~~~~" 'In theory if this equals CheckBoxFieldName then that variable will be used instead of the legal numbers array on the form.
        IdentityField = "T3S3_ID" 'This is the name of the identity column or the stored procedure that generates the next number. i.e. SLIPS_ID
        FormTitle = "T3S3 Schedule" 'Used on the Tabbed Forms surrounding any items that cannot be bound like calculated fields.

        'This is the key design concept...These associated forms are children of "the form" that has form associations and they should not be added to the tab control
        'like the parent form that adds them. They DO need to be added to the tab control that is on the tab control.

        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()

        ' A direct instance stays hidden. It gets no associated forms and no add handlers, and it
        ' uses either the persistent or the open-only connection.
        If isDirect Then 'Used by doCalcsOnform
            ToBeDisplayed = False
            If isDirectPersistent Then
                Global.DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                Global.DT.DataAccessInterface.CreateTaxslipConnection(Global.DT.DataAccess.ConnectionStateType.OpenOnly)
                DTCrudx = DTMain
            End If
        Else
            ' Only the displayed form sets up associated forms, updates in the background, and
            ' hooks the add events.
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName) 'Add a new form
            Global.DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            AddHandler RequestedBeforeAddEvent, New RequestedBeforeAddEventEventHandler(AddressOf BeforeAdd)
            AddHandler RequestedAfterAddEvent, New RequestedAfterAddEventEventHandler(AddressOf AfterAdd)
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub


    Public Sub Setup()
        'This is where you can designate which field or fields make up the take in forms list.
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(deDriver As Object, str As String) 'DeDriver = Parent de, STR = TableName to be instantiated
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3() 'This is where you add all of the things that happen after the instantiation
    End Sub

#End Region 'Sub New
#Region "Individual Field Events"


#End Region
#Region "Custom Subs"

    Public Sub InternalCalcuations()  'ON THE CURRENT SCREEN

        _Line3 = _Line1 + _Line2
        ' Half of Line3 is taken and rounded. For example, Line1 1200 plus Line2 300 gives Line3
        ' 1500 and Line4 750.
        _Line4 = RoundCur(_Line3 * 0.5)
        _Line6 = _Line4 + _Line5
        _Line8 = _Line5

        _Line9 = _Line7 + _Line8
        ' Line9 is floored at zero. Because Line10 is the lesser of Line6 and Line9, Line12 below
        ' can never be negative.
        If _Line9 < 0 Then _Line9 = 0

        If _Line6 < _Line9 Then
            _Line10 = _Line6
        Else
            _Line10 = _Line9
        End If

        _Line12 = _Line9 - _Line10

        ' Line13 is the shortfall of Line12 below Line11 and is never negative. For example,
        ' Line11 500 and Line12 200 give 300.
        If _Line12 < _Line11 Then
            _Line13 = _Line11 - _Line12
        Else
            _Line13 = 0
        End If

        _Line15 = _Line13 + _Line14

        ' Line16 is the amount by which Line10 exceeds Line15, floored at zero.
        If _Line15 < _Line10 Then
            _Line16 = _Line10 - _Line15
        Else
            _Line16 = 0
        End If


        _Line18 = _Line10
        _Line19 = _Line17 + _Line18

        ' Each year's reserve is scaled by its own fraction: one half for 1985 to 1987, two thirds
        ' for 1988 and 1989, three quarters for 1990 and 1991. For example, a 1988 reserve of 900
        ' gives 600, and a 1990 reserve of 1000 gives 750.
        _TaxableReservesOf1985 = RoundCur(_ReservesOf1985 * 0.5)
        _TaxableReservesOf1986 = RoundCur(_ReservesOf1986 * 0.5)
        _TaxableReservesOf1987 = RoundCur(_ReservesOf1987 * 0.5)

        _TaxableReservesOf1988 = RoundCur(_ReservesOf1988 * 2 / 3)
        _TaxableReservesOf1989 = RoundCur(_ReservesOf1989 * 2 / 3)
        _TaxableReservesOf1990 = RoundCur(_ReservesOf1990 * 0.75)
        _TaxableReservesOf1991 = RoundCur(_ReservesOf1991 * 0.75)

        ' Each year keeps the lesser of its taxable reserve and its net capital losses. The years
        ' are independent, and a tie takes the losses value, which is the same amount.
        If _TaxableReservesOf1985 < _NetCapitalLossesOf1985 Then
            _LesserAmountOf1985 = _TaxableReservesOf1985
        Else
            _LesserAmountOf1985 = _NetCapitalLossesOf1985
        End If

        If _TaxableReservesOf1986 < _NetCapitalLossesOf1986 Then
            _LesserAmountOf1986 = _TaxableReservesOf1986
        Else
            _LesserAmountOf1986 = _NetCapitalLossesOf1986
        End If

        If _TaxableReservesOf1987 < _NetCapitalLossesOf1987 Then
            _LesserAmountOf1987 = _TaxableReservesOf1987
        Else
            _LesserAmountOf1987 = _NetCapitalLossesOf1987
        End If

        If _TaxableReservesOf1988 < _NetCapitalLossesOf1988 Then
            _LesserAmountOf1988 = _TaxableReservesOf1988
        Else
            _LesserAmountOf1988 = _NetCapitalLossesOf1988
        End If

        If _TaxableReservesOf1989 < _NetCapitalLossesOf1989 Then
            _LesserAmountOf1989 = _TaxableReservesOf1989
        Else
            _LesserAmountOf1989 = _NetCapitalLossesOf1989
        End If

        If _TaxableReservesOf1990 < _NetCapitalLossesOf1990 Then
            _LesserAmountOf1990 = _TaxableReservesOf1990
        Else
            _LesserAmountOf1990 = _NetCapitalLossesOf1990
        End If

        If _TaxableReservesOf1991 < _NetCapitalLossesOf1991 Then
            _LesserAmountOf1991 = _TaxableReservesOf1991
        Else
            _LesserAmountOf1991 = _NetCapitalLossesOf1991
        End If

        ' This sums the lesser amounts. Line21 reads this value, so it is computed before Line21.
        _Total = _LesserAmountOf1985 + _LesserAmountOf1986 + _
       _LesserAmountOf1987 + _LesserAmountOf1988 + _LesserAmountOf1989 + _LesserAmountOf1990 + _LesserAmountOf1991

        ' Line21 takes the total computed above in this same run.
        _Line21 = _Total
        _Line22 = _Line20 - _Line21
        _Line23 = _Line15
        _Line24 = _Line22 + _Line23
        _Line26 = _Line24 + _Line25

        ' Line27 is the amount by which Line19 exceeds Line26, floored at zero.
        If _Line26 < _Line19 Then
            _Line27 = _Line19 - _Line26
        Else
            _Line27 = 0
        End If

        _Line28 = _Line16
        _Line29 = _Line27

        _Line32 = _Line30 + _Line31
        If _Line32 < _Line29 Then
            _Line33 = _Line29 - _Line32
        Else
            _Line33 = 0
        End If

        ' Line34 is the lesser of Line28 and Line33. For example, 400 and 250 give 250.
        If _Line28 < _Line33 Then
            _Line34 = _Line28
        Else
            _Line34 = _Line33
        End If

    End Sub
#End Region
#End Region

#Region "Slip Specific Subroutines"

    Public Sub ZeroTotals()
    End Sub

#End Region

#Region "Validity"
    Public Overloads Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
#End Region

#Region "Calculation Mappings"
    Public Function CalculationMappings(fieldName As Object) As Globals2.CalculationMappings

        Select Case fieldName.ToString().ToUpper
            Case "PAYMENTS"
                Return New Globals2.CalculationMappings("T3s3", "payments", "")
            Case "SLIPS"
                Return New Globals2.CalculationMappings("T3s3", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Globals2.CalculationMappings("T3s3", "_INTERNAL_", "")
        End Select


    End Function

#End Region

#Region "Sort Order"
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub
#End Region

#Region "Reporting"
    Public Sub PrintThisForm() 'Printing
        RemoteClass.PrintThisForm(Me)
    End Sub
#End Region

#Region "Revert Subs"
    Public Sub Revert() 'This runs before the form is broadcast.
        RevertSlip(False)
    End Sub

    Public Sub Reverting() 'This runs a second time, after the form is broadcast.
        'Do stuff here that can only be done ONCE per form revert
    End Sub
#End Region

#Region "Custom Variables"

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    Dim SS As Snapshot

#End Region

#Region "Initialization Routines"

#Region "Form type definition Subs"

    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then 'If this is the last in the series and if the snapshot is enabled, take one.
        End If
    End Sub


#End Region

#End Region

#Region "Form Initialization and disposal"

    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub


#End Region

#Region "Company Number Processing"

    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' Changing the company turns the snapshot off.
        SS.Enabled = False
    End Sub

#End Region

#Region "DoCalculations"

    Public Overloads Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)

        ' A pending lose-focus ignore, no current company, or a suspended form or company control
        ' stops the calculation before anything is changed or saved.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Return

        Dim PT1 As New OurTimer
        PT1.StartTimer()
        PT1.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        If AutoAddAtEof Then 'if this is true and if we are at EOF then 
            'Save the property setting as a temporary
            'Exit any subroutines if we are at EOF 
            'At the end of the routine change the property AutoAddAtEof back to the original and then AddNew(False)
        End If

        If PickListOn Then 'if the picklist is active then store it somewhere and delete the picklist from the form
            'At the end of the routine re-draw the picklist
        End If

        ShowRequiredTip()

        isValid(True) 'fix all valid values

        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        ' Lines are computed before the display refresh, the change event and the save, so all
        ' three see the new values.
        InternalCalcuations()

        'If this form is being directly displayed then
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        'Raise the Event - DataChanged - when data is saved so that 
        'The other forms get refreshed
        RaiseEvent DataChangedEvent(TableName, ActionType.Edit)
        ' A change made by calculation turns the snapshot off.
        SS.Enabled = False

        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & PT1.ElapsedTimeAsString() & ")")
    End Sub

#End Region

#Region "Update Dependent Data"

    Public Sub UpdateDependentData(declass As Object, e As Globals3.ActionType)
        Dim PT1 As New OurTimer
        PT1.StartTimer()
        PT1.RestartTimer()

        'If this form is not visible then it can be flagged to be calculated when it is visible if the variable is defined here 
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        SomeThingWasChangedInUDD = False
        ' Dispatch matches on the full type name in upper case. Renaming a schedule class or the
        ' namespace makes its case stop matching, and an unmatched type simply pulls nothing.
        Select Case declass.GetType.ToString().ToUpper
            Case "SYRIVO.T3RETSCHEDULE".ToUpper
                With DirectCast(declass, T3RETSchedule)
                    ' A field the user has overridden is left alone. Only fields that are not
                    ' overridden take the value pulled from the other schedule.
                    If Not IsOverridden("_Line11") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line11, ._Line52)
                    If Not IsOverridden("_Line14") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line14, ._Line25)
                End With
            Case "SYRIVO.T3S1SCHEDULE".ToUpper
                With DirectCast(declass, T3S1Schedule)
                    If Not IsOverridden("_Line1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, ._Line1 + ._Line2)
                    If Not IsOverridden("_Line7") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line7, ._Line21 + ._Line10)
                End With
            Case "SYRIVO.T3S1ASCHEDULE".ToUpper
            Case "SYRIVO.T3S2SCHEDULE".ToUpper
                With DirectCast(declass, T3S2SCHEDULE)
                    If Not IsOverridden("_Line2") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line2, ._Line1c3 + ._Line2c3 + ._Line3c3 + ._Line4c3 + ._Line5c3 + ._Line6c3)
                End With
            ' Changes raised by this schedule's own type pull nothing, so its own edits do not
            ' feed back into it.
            Case "SYRIVO.T3S3SCHEDULE".ToUpper
            Case "SYRIVO.T3S4SCHEDULE".ToUpper
                With DirectCast(declass, T3S4SCHEDULE)
                    If Not IsOverridden("_Line25") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line25, ._Line28)
                End With
            Case "SYRIVO.T3S5SCHEDULE".ToUpper
            Case "SYRIVO.T3S6SCHEDULE".ToUpper
            Case "SYRIVO.T3S7SCHEDULE".ToUpper
            Case "SYRIVO.T3S8SCHEDULE".ToUpper
            Case "SYRIVO.T3S9SCHEDULE".ToUpper
            Case "SYRIVO.T3S10SCHEDULE".ToUpper
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
            Case "SYRIVO.T3S12SCHEDULE".ToUpper
            Case "SYRIVO.T3S12aSCHEDULE".ToUpper
        End Select
        ' Recalculation runs only when a pulled value changed, but the row is saved either way.
        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & PT1.ElapsedTimeAsString() & ")")

    End Sub

#End Region '**** ONLY TOUCH THIS IF YOU UNDERSTAND WHAT YOU ARE DOING ****
#Region "Slip Form Is Activated/Deactivated/Closing "

    Public Sub Activated(declass As Object)

        ' The ignore flag is consumed by a single activation: it is cleared and that activation is
        ' skipped.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Return

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' The form reloads from the database only if the data was already loaded in the class.
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub

    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' Calculations run and the row is updated before the commit, so the commit includes the
        ' latest computed lines.
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub
#End Region
#Region "Before and After events"
    Public Sub AfterAdd()

    End Sub
    Public Sub BeforeNavigate()

    End Sub
    Public Sub BeforeAdd()
        ' Fields are reset first, then the company number is set, so a new row always belongs to
        ' the current client.
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub
#End Region
#Region "Change tab order and other functions specific to this data entry form that are initiated by a button or combination of buttons"

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm() 'This will flip the value in the variable FORM AND if the CloseOnFlip property is set it will close the form.
    End Sub

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Commas are removed before the check, so an overrides list made only of commas counts as
        ' empty and no prompt is shown.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenFormRequest("T3s3", 1, -1)
    End Sub


    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyDialog As New FilingStatusUpdateDialog
        MyDialog.Startup(CompanyNumber, "T3S3")
    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The sender's tag is expected as "Table.Field" or "Table.Field.Index". For example,
            ' "T3S1.Line10.2" opens T3S1 at index 2 and jumps to _LINE10. Any malformed tag ends
            ' in the catch message.
            Dim TmpType As Array = Split(sender.Tag, ".")
            Dim TableName As String = TmpType(0).ToString.ToUpper
            Dim FieldName As String = TmpType(1).ToString.ToUpper
            ' The field name gets a leading underscore so it matches the backing field names.
            If Not FieldName.StartsWith("_") Then FieldName = "_" & FieldName
            Dim Index As Integer
            If TmpType.Length = 3 Then
                Index = CType(TmpType(2), Integer)
            Else
                Index = 1
            End If
            OpenFormRequest(TableName, Index, -1)
            T3JumpTo(TableName, FieldName)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub
#End Region

End Class
