''' <summary>
''' Holds one T3BC schedule record keyed by company number and derives its calculated lines from
''' entered amounts and from amounts copied out of other schedules. The constructor sets the table
''' metadata and the data connection. UpdateDependentData copies the source values from
''' T3RETSchedule, T3S8SCHEDULE, T3S11SCHEDULE and T3S12Schedule into local fields, skipping any
''' field the user has overridden, and reruns the calculations only when one of those values
''' changed. DoCalculationsOnThisDataEntryForm is the shared recalculation path: it runs
''' InternalCalcuations, refreshes the form when it is displayed, raises DataChangedEvent and saves
''' the row. Form lifecycle hooks (Activated, Deactivated, Closing) recalculate, reload or commit
''' the persistent connection.
''' </summary>
Public Class T3BCSCHEDULE
    Inherits SYRIVO.T3BC_Schedule_Fields
    Private Loading As Boolean
    ''' <summary>
    ''' Raised at the end of every completed recalculation, with this record's table name and the
    ''' Changed action.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T3BC"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        ' KeyCount is 1, so only CompanyNumber is declared as a key; Key2Name just gets a filler
        ' value.
        Key2Name = "~~~~~~"
        IdentityField = "T3BC_ID"
        FormTitle = "T3BC Schedule"
        AutoAddAtEof = False
        InitFields() ' <<<<<<<<<<<<<<<<< DO NOT CHANGE THIS

        'DO NOT DELETE OR ALTER THIS LINE OF CODE
        AssociatedForms.Clear()

        ' A direct instance is never shown and has no add handlers. isDirectPersistent picks the
        ' shared persistent connection; otherwise a separate connection is opened.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Open)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' The form-backed path always uses the persistent connection, so the commits in
            ' Deactivated and Closing apply to it.
            UseBackgroundWorkerOnUpdate = True
            'standard stuff that CHANGES!
            SetupAssociatedForms(AssociatedForms, TableName)
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' New records are initialised through BeforeAdd; direct instances skip this wiring.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        ' Stamps the record with whichever company is current at call time.
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub
    Public Sub Setup3()
    End Sub
    ''' <summary>
    ''' Every derived line is zeroed first, so bands and branches not chosen on this pass read as
    ''' zero. The column sums in Line13 depend on that.
    ''' </summary>
    Public Sub InternalCalcuations()
        '-----------------------------------------------------------------------------
        'Pre-clear calculated fields always in case values were deleted
        _Line1x = 0
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line2c4 = 0
        _Line2c5 = 0
        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line4c4 = 0
        _Line4c5 = 0
        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line6c4 = 0
        _Line6c5 = 0
        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0
        _Line8c4 = 0
        _Line8c5 = 0

        _P2Line1c1 = 0
        _P2Line1c2 = 0
        _P2Line1c3 = 0
        _P2Line3c1 = 0
        _P2Line3c2 = 0
        _P2Line3c3 = 0
        _P2Line5c1 = 0
        _P2Line5c2 = 0
        _P2Line5c3 = 0
        _P2Line7c1 = 0
        _P2Line7c2 = 0
        _P2Line7c3 = 0


        '---------------------------------------------------------------------------
        'Always perform calculations
        Dim currentTrustType As Crud.TrustType = GetTrustType(getT3ReturnClass())
        ' The trust type comes from the linked return. InterVivos fills exactly one of the five
        ' band columns, Testamentary feeds Line1x, and unknown leaves every derived amount at
        ' zero.
        Select Case currentTrustType
            Case Crud.TrustType.InterVivos
                ' Upper bounds are inclusive, so an amount equal to a bound stays in the lower
                ' band. Each band subtracts its lower bound, applies its own rate and then adds a
                ' fixed amount.
                If _Line1 <= 36146 Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0
                    _Line6c1 = Common.Globals.RoundCur(_Line4c1 * 0.0506)
                    _Line8c1 = _Line6c1 + 0
                ElseIf _Line1 <= 72293 Then
                    _Line2c2 = _Line1
                    _Line4c2 = _Line1 - 36146
                    _Line6c2 = Common.Globals.RoundCur(_Line4c2 * 0.077)
                    _Line8c2 = _Line6c2 + 1829
                ElseIf _Line1 <= 83001 Then
                    _Line2c3 = _Line1
                    _Line4c3 = _Line1 - 72293
                    _Line6c3 = Common.Globals.RoundCur(_Line4c3 * 0.105)
                    _Line8c3 = _Line6c3 + 4612
                ElseIf _Line1 <= 100787 Then
                    _Line2c4 = _Line1
                    _Line4c4 = _Line1 - 83001
                    _Line6c4 = Common.Globals.RoundCur(_Line4c4 * 0.1229)
                    _Line8c4 = _Line6c4 + 5736
                Else
                    _Line2c5 = _Line1
                    _Line4c5 = _Line1 - 100787
                    _Line6c5 = Common.Globals.RoundCur(_Line4c5 * 0.147)
                    _Line8c5 = _Line6c5 + 7922
                End If
            Case Crud.TrustType.Testamentary
                ' Only this branch sets _Line1x, so for InterVivos and unknown trusts _Line9 below
                ' works out to zero.
                _Line1x = _Line1
            Case Crud.TrustType.unknown
        End Select


        _Line9 = Common.Globals.RoundCur(_Line1x * 0.147)


        'Line 17A - 200 on both schedules, 200 was missing, this and testamentary corrections - BUG___432
        _Line10x = Math.Min(200, _Line17AS1)
        'page 1 line 17 from schedule 11 column A
        _Line11x = Math.Max(0, _Line17AS1 - 200)
        ' The first 200 of _Line17AS1 is taxed at 0.0506 and the rest at 0.147. Example: 500
        ' splits into 200 and 300, giving 10.12 + 44.1 = 54.22 in _Line12.
        _Line10 = Common.Globals.RoundCur(_Line10x * 0.0506)
        _Line11 = Common.Globals.RoundCur(_Line11x * 0.147)
        _Line12 = _Line10 + _Line11
        Select Case currentTrustType
            Case Crud.TrustType.InterVivos
                ' Because of the pre-clear, only the band column chosen above is non-zero, so this
                ' sum equals that column's _Line8 value.
                _Line13 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4 + _Line8c5
            Case Crud.TrustType.Testamentary
                _Line13 = _Line9
            Case Crud.TrustType.unknown
                _Line13 = 0
        End Select

        ' _Line14 simply carries _Line12; the band results reach the final amount only through
        ' _Line13.
        _Line14 = _Line12
        '2013 changes made the 8c1-8c5 retired


        _Line15 = Common.Globals.RoundCur(_Line24S8 * 0.3544)
        _Line16 = Common.Globals.RoundCur(_Line31S8 * 0.17)
        _Line17 = Common.Globals.RoundCur(_Line30S11 * 0.337)
        _Line18 = _Line14 + _Line15 + _Line16 + _Line17
        ' Floored at zero, so credits larger than the tax give no negative amount.
        _Line19 = Math.Max(_Line13 - _Line18, 0)
        _Line21 = _Line19 + _Line20
        ' Also floored at zero after _Line22 is subtracted.
        _Line23 = Math.Max(_Line21 - _Line22, 0)

        ' Second band table on _LineA, again with inclusive bounds. Example: 400 falls in column
        ' 2, giving (400 - 100) × 0.5 = 150, plus 75 = 225. Above 1150 the result is a flat 500,
        ' and no P2 column is filled.
        If _LineA <= 100 Then
            _P2Line1c1 = _LineA
            _P2Line3c1 = _P2Line1c1 - 0
            _P2Line5c1 = Common.Globals.RoundCur(_P2Line3c1 * 0.75)
            _P2Line7c1 = _P2Line5c1 + 0
            _Line26 = _P2Line7c1
        ElseIf _LineA <= 550 Then
            _P2Line1c2 = _LineA
            _P2Line3c2 = _P2Line1c2 - 100
            _P2Line5c2 = Common.Globals.RoundCur(_P2Line3c2 * 0.5)
            _P2Line7c2 = _P2Line5c2 + 75
            _Line26 = _P2Line7c2
        ElseIf _LineA <= 1150 Then
            _P2Line1c3 = _LineA
            _P2Line3c3 = _P2Line1c3 - 550
            ' At the upper bound 1150: 600 × 0.3333 = 199.98, plus 300 = 499.98, just below the
            ' flat 500 used past the bound.
            _P2Line5c3 = Common.Globals.RoundCur(_P2Line3c3 * 0.3333)
            _P2Line7c3 = _P2Line5c3 + 300
            _Line26 = _P2Line7c3
        Else
            _Line26 = 500
        End If


        _Line25 = _LineA
        _Line27 = _Line24 + _Line26
        ' The final amount is floored at zero after _Line24 and the band result are subtracted.
        _Line28 = Math.Max(_Line23 - _Line27, 0)

    End Sub
    Public Sub ZeroTotals()
    End Sub
    ''' <summary>
    ''' Always returns True whatever fixIfInvalid is, so the isValid(True) call in the recalculation
    ''' changes nothing.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True 'No invalid state
    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Matching ignores case because of ToUpper. fieldName must not be Nothing, since ToString is
    ''' called on it. Any other name maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3bc", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3bc", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3bc", "_INTERNAL_", "")
        End Select
    End Function
    ''' <summary>
    ''' Leaves the combo empty; no sort options are offered for this schedule.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so this company number is the one a new record keeps.
    ''' </summary>
    Sub InitFieldsDef()

        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set before disposal so that DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData exit early while the object is torn down.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
        'Code here for when Slip is CHANGED BEFORE save
        'only companynumber can be changed here

    End Sub
    Public Sub CompanyNumberChanged2()

        'Code here for when Slip is CHANGED
        'only companynumber can be changed here

        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' The guards run in this order: a pending IgnoreLoseFocus, then no current company, then
    ''' suspension. Any of them ends the call before anything is calculated or saved.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return

        Dim t As New Common.OurTimer : t.StartTimer() : t.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If

        If PickListOn Then
            'Maintain picklist (e.g. firstname for a client)
        End If

        ShowRequiredTip()

        isValid(True)

        CheckCompanyObject(True)

        If ToBeDisplayed Then
            ' The company name is written to both instances, indices 1 and 2, of the CompanyNameH
            ' control.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If
        ' Calculations run before RefreshDisplay so the form shows fresh values. The row is saved
        ' only after listeners have been told of the change.
        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Changed)
        SS.Enabled = False
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + t.ElapsedTimeAsString + ")")
    End Sub
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t As New Common.OurTimer : t.StartTimer() : t.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        SomeThingWasChangedInUDD = False
        ' The match uses the full type name in upper case, so only these four schedule types are
        ' recognised; any other sender just causes a save.
        Dim classname As String = declass.GetType().ToString.ToUpper
        If classname = "SYRIVO.T3RETSchedule".ToUpper Then
            Dim t3r As T3RETSchedule : t3r = declass
            ' A change of trust type or location forces a recalculation even when no copied amount
            ' differs.
            If HasTrustTypeChanged(declass) Then SomeThingWasChangedInUDD = True
            If HasTrustLocationChanged(declass) Then SomeThingWasChangedInUDD = True
            If Not IsOverridden("_Line1") Then
                ' PerformChangeInUDD takes the running flag and returns it, so one change anywhere
                ' in the chain keeps the recalculation requested. Fields named in IsOverridden
                ' keep the user's value.
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, t3r._Line56)
            End If
        ElseIf classname = "SYRIVO.T3S8Schedule".ToUpper Then
            Dim t3s08 As T3S8SCHEDULE : t3s08 = declass
            If Not IsOverridden("_Line24S8") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, t3s08._Line24)
            End If
            If Not IsOverridden("_Line31S8") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, t3s08._Line31)
            End If
        ElseIf classname = "SYRIVO.T3S11Schedule".ToUpper Then
            Dim t3s11 As T3S11SCHEDULE : t3s11 = declass
            If Not IsOverridden("_Line17AS1") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, t3s11._Line17A)
            End If
            If Not IsOverridden("_Line30S11") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, t3s11._Line30)
            End If
        ElseIf classname = "SYRIVO.T3S12Schedule".ToUpper Then
            Dim t3s12 As T3S12Schedule : t3s12 = declass
            If Not IsOverridden("_Line20") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20, t3s12._P6LineJ)
            End If
        End If
        ' Recalculation runs only when something changed, but the row is saved either way.
        If SomeThingWasChangedInUDD = True Then
            DoCalculationsOnThisDataEntryForm("")
        End If
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + t.ElapsedTimeAsString + ")")
    End Sub
    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is consumed here: the first activation after it is set clears it and
        ' does nothing else.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany() Then
            Return
        End If
        UpdatePositionIndicator("")
        'check for possible Data Entry assitant mode and set color of forms
        ProgrammersModeStatusMessage()
        ' Reloads from the database only once data has been loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculates and saves before the commit, so the committed state includes the latest
        ' derived lines.
        DoCalculationsOnThisDataEntryForm("")

        'in case one is open before we close all transactions!!!!
        '4-4-2011 added so we do not get ResumeNext with the T3sorgsched form and other forms
        'they are all alike in that they exec on Deactivates/closes and the database engine is closing at the same time

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' FormIsClosing is set before the commit, so code running during close can see the form is
        ' closing.
        FormIsClosing = True

        'BT-608- 1) If the Taxslip is set to Active status -and- 2) modifications are made --and-- 3) it is saved 
        'prior to closure --and-- 4) the modifications are DECLINED upon closure everything gets set to ZERO

        'reversion is done in CRUD class's Dispose sub

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False

    End Sub
    Public Sub AfterAdd()

    End Sub
    Sub BeforeNavigate()

    End Sub
    Sub BeforeAdd()
        ' Base field initialisation runs first, then InitFieldsDef applies this schedule's default
        ' company number.
        InitFields()
        InitFieldsDef()

    End Sub
    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()
    End Sub
    ' IMPORTANT: ToBeDisplayed must be set before this is called
    ' =========================================================
    Public Sub PageChanging()
        'Code here when changing to another page
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()

    End Sub

    Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        ' _Overrides is a comma-separated list. Stripping the commas tests whether any field name
        ' remains. Clearing happens only when the user confirms; the recalculation runs either
        ' way.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub
    Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes the form that hosts this record.
        VBForm.close()
    End Sub
    Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the T3bc form on page 1.
        Common.RemoteClass.OpenFormRequest("T3bc", 1, -1.0)
    End Sub

    Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        'Request for filing status dialogue for this company number
        Dim f As New FilingStatusUpdateDialog
        ' Shows the filing status dialog for this company and the T3BC table.
        f.Startup(CompanyNumber, "T3BC")
    End Sub

    ''' <summary>
    ''' The sender's Tag holds TABLE.FIELD or TABLE.FIELD.PAGE. Example: "T3S8.Line24.2" opens table
    ''' T3S8 on page 2 and jumps to _LINE24. A tag with fewer than two parts or a non-numeric page
    ''' ends in the catch and its message.
    ''' </summary>
    Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        'jump to the fields that are linked in the property "tag", do overrides here

        Dim tag, table As String
        Dim whichPageOn As Integer
        Try
            Dim parts As System.Array = (Split(CType(sender.Tag, String), "."))
            table = parts(0).ToString.ToUpper
            tag = parts(1).ToString.ToUpper
            'In case some are legacy, prepend the underscore
            If Not tag.StartsWith("_") Then
                tag = "_" + tag
            End If
            If parts.Length = 3 Then
                whichPageOn = parts(2)
            Else
                whichPageOn = 1
            End If
            Common.RemoteClass.OpenFormRequest(table, whichPageOn, -1.0)
            T3JumpTo(table, tag)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub
    ''' <summary>
    ''' Holds only the Enabled flag. Opening, CompanyNumberChanged2 and each recalculation set it to
    ''' False.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot
End Class
