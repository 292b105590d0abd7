' Holds one schedule record keyed by company number and works out its lines from values taken from
' other schedules. The constructor picks a data connection and, when the schedule is displayed,
' hooks the add events. UpdateDependentData takes a changed T3RETSchedule, T3S8SCHEDULE,
' T3S11SCHEDULE or T3S12Schedule object and copies its totals into input lines the user has not
' overridden. When any of those inputs change, it reruns DoCalculationsOnThisDataEntryForm, which
' calls InternalCalcuations, refreshes the display, raises DataChangedEvent and writes the row.
' Form lifecycle handlers such as Activated, Deactivated, Closing and PageChanging either
' recalculate or commit the connection.
Imports Common
Imports Common.Globals2
Imports Common.Globals3
Imports Common.Globals4
Imports DT
Imports DT.DataAccess
Imports DT.DataAccessInterface

Public Class T3NLSCHEDULE
    Inherits T3NL_Schedule_Fields


    'Property: loading used for performance purposes to stop control events to fire while data is being loaded into GUI
    Dim Loading As Boolean = False

    Event DataChangedEvent(tableName As String, e As ActionType)
    Event CloseRequestedEvent(sender As Object)
    Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Dim SS As Snapshot

    'called when a new schedule is created either for an in memory table or actual database table
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()
        'Instatiates the class with default settings for CRUD
        TableName = "T3NL"
        KeyCount = 1            'Specifies number of keys 1-3 currently supported
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NL_ID"
        FormTitle = "T3NL Schedule"
        AutoAddAtEof = False

        InitFields()        'Initialize all the fields in the class to default values (0, blank or false)

        AssociatedForms.Clear()     'Clean up the list that stores any associated forms linked to this schedule
        If isDirect Then
            ToBeDisplayed = False
            If (isDirectPersistent) Then
                CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection()
                DTCrudx = DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)

            'Instantiates a DT object specific to this form to allow for hooking into the CRUD
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        MyDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


    End Sub


    Public Sub Setup()
        'Additional setup work once class has been instantiated
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(deDriver As Object, str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()
    End Sub


    'Perform equations based on fields of this schedule
    Public Sub InternalCalcuations()
        ' Every column output is zeroed first so that only the branch matching the trust type and
        ' income leaves values. Line13 later sums _Line8c1 to _Line8c3, which is correct only
        ' because the two unused columns are zero.
        _Line1x = 0
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0

        Dim CurrentTrustType As Crud.TrustType = GetTrustType(GetT3ReturnClass())
        ' An unknown trust type matches neither Case. The column lines and _Line1x then stay zero,
        ' and _Line13 is set to 0 below.
        Select Case CurrentTrustType
            Case Crud.TrustType.Testamentary
                ' An amount exactly at 31904 still takes the first column because the test is <=.
                ' Example: _Line1 = 40000 takes column 2. _Line4c2 = 8096, and 8096 × 0.125 = 1012
                ' before RoundCur, so _Line8c2 is about 1012 + 2457 = 3469.
                If (_Line1 <= 31904) Then
                    _Line2c1 = _Line1
                    _Line4c1 = (_Line1 - 0)
                    _Line6c1 = RoundCur(_Line4c1 * 0.077)
                    _Line8c1 = (_Line6c1 + 0)
                ElseIf (_Line1 <= 63807) Then
                    _Line2c2 = _Line1
                    _Line4c2 = (_Line1 - 31904)
                    _Line6c2 = RoundCur(_Line4c2 * 0.125)
                    _Line8c2 = (_Line6c2 + 2457)
                Else
                    _Line2c3 = _Line1
                    _Line4c3 = (_Line1 - 63807)
                    _Line6c3 = RoundCur(_Line4c3 * 0.133)
                    _Line8c3 = (_Line6c3 + 6444)

                End If
            Case Crud.TrustType.InterVivos
                ' Only InterVivos fills _Line1x, so for the other types _Line9 below works out to
                ' 0.
                _Line1x = _Line1
        End Select
        _Line9 = RoundCur(_Line1x * 0.133)

        ' _Line17AS1 is split at 200. Example: 500 gives _Line10x = 200 and _Line11x = 300, which
        ' become RoundCur(15.4) and RoundCur(39.9). A negative amount stays whole in _Line10x, and
        ' _Line11x becomes 0.
        _Line10x = Math.Min(200, _Line17AS1)
        _Line11x = Math.Max(0, _Line17AS1 - 200)
        _Line10 = RoundCur(_Line10x * 0.077)
        _Line11 = RoundCur(_Line11x * 0.133)
        _Line12 = (_Line10 + _Line11)
        If CurrentTrustType = Crud.TrustType.Testamentary Then _Line13 = (_Line8c1 + _Line8c2 + _Line8c3)
        If CurrentTrustType = Crud.TrustType.InterVivos Then _Line13 = _Line9
        If CurrentTrustType = Crud.TrustType.unknown Then _Line13 = 0
        _Line14 = _Line12
        _Line15 = RoundCur(_Line24S8B * 0.3142)

        _Line15A = RoundCur(_Line24S8A * 0.3783)
        _Line16 = RoundCur(_Line31S8 * 0.25)
        _Line17 = RoundCur(_Line30S11 * 0.513)
        _Line18 = _Line14 + _Line15 + _Line15A + _Line16 + _Line17
        ' Credits cannot push the result below zero. For example, _Line13 = 3469 with _Line18 =
        ' 4000 gives _Line19 = 0. _Line23 below is floored the same way.
        _Line19 = Math.Max(_Line13 - _Line18, 0)
        _Line21 = _Line19 + _Line20
        _Line23 = Math.Max(_Line21 - _Line22, 0)

    End Sub

    'For this fileover, sets certain fields to zero at the beginning of calculations
    Public Sub ZeroTotals()
    End Sub


    ''' <summary>
    ''' Always returns True, whatever fixIfInvalid is, so the call in
    ''' DoCalculationsOnThisDataEntryForm changes nothing.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function

    Public Function CalculationMappings(fieldName As Object) As CalculationMappings
        ' The name is uppercased before matching, so "payments" and "Payments" both map to the
        ' payments column. Any other name maps to "_INTERNAL_".
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New CalculationMappings("T3nl", "payments", "")
            Case "SLIPS"
                Return New CalculationMappings("T3nl", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New CalculationMappings("T3nl", "_INTERNAL_", "")
        End Select

    End Function

    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    'Reload the slip from disk and display it
    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub


    Public Sub InitFieldsDef()
        ' InitFields has blanked CompanyNumber by the time BeforeAdd calls this. Restoring it
        ' keeps the new record tied to the current company.
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then

        End If

    End Sub


    ''' <summary>
    ''' Suspended is set before DisposeMe so that any recalculation or dependent update fired during
    ''' teardown exits at its suspension check.
    ''' </summary>
    Public Sub Dispose()
        'Close all delegated events here  ex. removehandler DelegatedEventName, AddressOf EventName
        'Dispose must be implemented in all the schedules the way it is in the sample below
        Suspended = True
        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        'Add code here if necessary to execute things prior to companynumbervhanged
    End Sub

    Public Sub CompanyNumberChanged2()

        'Add code to execute whenever setceneforcompany is called
        'Add code here only if it is absolutely necessary as it will cause company change to be slower
        SS.Enabled = False

    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        ' While IgnoreLoseFocus is set, the whole recalculation is skipped. Activated clears the
        ' flag.
        If IgnoreLoseFocus Then
        Else
            If CheckForNoCurrentCompany() Then
                Exit Sub
            End If
            Dim StartTime As New OurTimer
            StartTime.StartTimer()
            StartTime.RestartTimer()
            ' Suspension, either through CompanyNumberControl or on this schedule, skips the
            ' calculation, the event and the row write.
            If CompanyNumberControl.Suspended Or Suspended = True Then
                MyDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Else
                MyDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

                If AutoAddAtEof Then

                End If
                If PickListOn Then

                End If


                ShowRequiredTip()

                Call isValid(True)
                CheckCompanyObject(True)
                If ToBeDisplayed Then

                    'If any labels, textbgoxes or checkboxes display a company field on the main form, set the text and/or visible properties here
                    UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
                End If
                If ToBeDisplayed Then
                    UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
                End If
                ' The calculation runs after the company check and before RefreshDisplay so the
                ' display shows fresh values. DataChangedEvent is raised afterwards so listeners
                ' read the updated totals.
                InternalCalcuations()
                If ToBeDisplayed Then
                    RefreshDisplay(controlInFocus)
                End If

                RaiseEvent DataChangedEvent(TableName, ActionType.DoCalculation)

                SS.Enabled = False
                ' The row is written even when the schedule is hidden, so direct instances persist
                ' their results too.
                UpdateRow(Me)
                MyDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & StartTime.ElapsedTimeAsString & ")")

            End If
        End If

    End Sub

    Public Sub UpdateDependentData(declass As Object, e As ActionType)
        Dim StartTime As New OurTimer
        StartTime.StartTimer()
        StartTime.RestartTimer()
        Dim NewObject As T3RETSchedule
        Dim Schedule8 As T3S8SCHEDULE
        Dim Schedule11 As T3S11SCHEDULE
        Dim Schedule12 As T3S12Schedule
        If CompanyNumberControl.Suspended Or Suspended = True Then
            MyDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            Exit Sub
        Else
            MyDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        SomeThingWasChangedInUDD = False '                         True if one of the PerformChanges successful
        ' Matching uses the uppercased full type name, so only these four exact runtime types are
        ' handled. Any other object changes nothing here but still reaches UpdateRow.
        Select Case declass.GetType.ToString.ToUpper.ToString
            Case GetType(T3RETSchedule).ToString.ToUpper
                NewObject = declass
                ' The trust type check assigns the flag, and the location check ORs into it, so a
                ' change from either one survives. Each later PerformChangeInUDD call receives the
                ' flag so far, and its return value replaces it.
                SomeThingWasChangedInUDD = HasTrustTypeChanged(NewObject)
                SomeThingWasChangedInUDD = HasTrustLocationChanged(NewObject) Or SomeThingWasChangedInUDD
                ' A line the user has overridden keeps its value; the incoming total is ignored
                ' for it.
                If Not (IsOverridden("_Line1")) Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, NewObject._Line56)
            Case GetType(T3S8SCHEDULE).ToString.ToUpper
                Schedule8 = declass
                ' Schedule8._Line24 is split in half between _Line24S8A and _Line24S8B, and both
                ' halves are guarded by the single override key "_Line24S8". Example: 1000 gives
                ' 500 each. InternalCalcuations then applies 0.3783 to A and 0.3142 to B.
                If Not (IsOverridden("_Line24S8")) Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8A, Schedule8._Line24 * 0.5#)
                If Not (IsOverridden("_Line24S8")) Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8B, Schedule8._Line24 * 0.5#)

                If Not (IsOverridden("_Line31S8")) Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, Schedule8._Line31)
            Case GetType(T3S11SCHEDULE).ToString.ToUpper
                Schedule11 = declass
                If Not (IsOverridden("_Line17AS1")) Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, Schedule11._Line17A)
                If Not (IsOverridden("_Line30S11")) Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, Schedule11._Line30)
            Case GetType(T3S12Schedule).ToString.ToUpper
                Schedule12 = declass
                If Not (IsOverridden("_Line20")) Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20, Schedule12._P6LineA)

        End Select

        ' Recalculation happens only when an input actually changed, but the row is written either
        ' way.
        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        MyDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & StartTime.ElapsedTimeAsString & ")")

    End Sub

    Public Sub Activated(declass As Object)
        ' A single activation consumes IgnoreLoseFocus; the refresh runs on the next activation.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
        Else
            If CheckForNoCurrentCompany() Then
                Exit Sub
            End If
            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then RefreshFromDatabase()
        End If
    End Sub

    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()

        ' Recalculating before the commit makes the committed data include the calculated lines.
        ' Closing commits without recalculating.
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

    Public Sub AfterAdd()
    End Sub


    Public Sub BeforeNavigate()

    End Sub


    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()

    End Sub

    Public Sub PageChanging()
        ' Recalculates so that totals are current before another page is shown.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub
    Public Sub CodeBlock11(sender As Object, e As EventArgs)
        ' Commas are removed before the test, so an _Overrides holding only separators, such as
        ' ",,", counts as empty and no prompt appears. The recalculation below runs whether or not
        ' the user confirmed.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        RemoteClass.OpenFormRequest("T3nl", 1, -1)
    End Sub

    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        Dim FS As FilingStatusUpdateDialog
        FS = New FilingStatusUpdateDialog
        FS.Startup(CompanyNumber, "T3NL")
    End Sub

    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        Try
            ' Expects Tag as "Form.Field" or "Form.Field.Seq", and the form part is uppercased.
            ' Example: "abc.line5.2" opens "ABC" at sequence 2, while "abc.line5" uses sequence 1.
            ' A tag with four parts also uses 1. A single part or a non-numeric sequence throws,
            ' and the exception is caught below.
            Dim T As Array = Split(sender.Tag, ".")
            Const i As Integer = 0
            Dim FieldNameWasT As String = T(i).ToString.ToUpper
            Dim FieldName = T(i + 1).ToString.ToUpper
            If Not FieldName.StartsWith("_") Then FieldName = "_" + FieldName
            Dim Seq As Integer
            If T.Length = 3 Then
                Seq = CInt(T(i + 2))
            Else
                Seq = 1
            End If
            RemoteClass.OpenFormRequest(FieldNameWasT, Seq, -1)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", vbInformation, "")
        End Try
    End Sub

End Class
