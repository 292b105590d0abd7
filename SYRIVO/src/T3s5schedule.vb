' Holds one schedule row and recomputes its derived lines from entered values and from values
' copied out of other schedule objects. UpdateDependentData pulls selected lines from a T3S1,
' T3S2, T3S3 or T3S9 schedule into this row, skipping overridden fields, and reruns the
' calculations only when something changed. DoCalculationsOnThisDataEntryForm is the central path:
' it checks state, runs InternalCalcuations, refreshes the display when the form is shown, raises
' DataChangedEvent and writes the row with UpdateRow. Deactivation, page changes and the
' recalculate button all pass through it, and either Suspended flag makes it return early.
Option Strict Off
Option Explicit On

Imports DT.DataTable
Imports DT.DataAccess
Imports DT.DataAccessInterface
Imports DT
Imports Common
Imports Common.Globals
Imports Common.RemoteClass
Imports Common.ProgrammersModeVariables

Public Class T3S5SCHEDULE
    Inherits T3S5_Schedule_Fields

    ''' <summary>
    ''' Declared but not read or written anywhere in this class.
    ''' </summary>
    Dim Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' isDirect builds a hidden instance with no add handlers and no associated forms.
    ''' isDirectPersistent then picks the persistent or the plain connection. Without isDirect the
    ''' object is a displayed form that always uses the persistent connection and updates through a
    ''' background worker.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T3S5"
        ' Only Key1Name takes part in the key because KeyCount is 1.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S5_ID"
        FormTitle = "T3S5 Schedule"
        AutoAddAtEof = False

        InitFields()

        ' Cleared first so that SetupAssociatedForms, on the displayed path, fills a fresh list
        ' and a direct instance is left with none.
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                CreateTaxslipConnectionP()
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection()
                DTCrudx = DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            CreateTaxslipConnectionP()
            DTCrudx = DTMainP

            ' Only displayed instances reset their fields before a new row is added. On the direct
            ' path BeforeAdd is never hooked, so InitFields runs only once, in this constructor.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If


        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        ' Ties the row to the company currently selected globally, with the same assignment that
        ' InitFieldsDef makes on add.
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)

    End Sub

    Public Sub Setup3()
    End Sub

    '- (t@1) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT68B37C40)
    '- Line3 = Line1 - Line2
    '- (t@2) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (LHS2D76DF5CB)
    '- Line4 = Line16
    '- (t@3) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DTC7C66A38)
    '- Line5 = Line25
    '- (t@4) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT87DF95EE)
    '- Line6 = Line4 - Line5
    '- (t@5) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT103EECF6)
    '- Line7 = Line3 - Line6
    '- (t@6) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT4FBB8E15)
    '- Line9 = min(Line33,Line40)
    '- (t@7) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT46E20344)
    '- Line10 = min(Line7,Line8,Line9)
    '- (t@8) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT17AD0003)
    '- Line14 = Line12 - Line13
    '- (t@9) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (Line13s1)
    '- Line13 = Line25

    '- (t@9) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT4A39334C)
    '- Line16 = Line11 + Line14 + Line15
    '- (t@10) - (Calcs) - (T3S5) - (T3S5 - Schedule) - (DT5972771E)
    '- Line25 = Line17 + Line18 + Line19 + Line20 + Line21 + Line22 + Line23 + Line24


    '###########################################
    ' End of T3S5 Schedule code
    '###########################################


    Public Sub InternalCalcuations()

        ' Fields read here before they are assigned later in this method (Line16, Line25, Line33,
        ' Line40) hold the values stored from the previous pass or from the loaded row. A change
        ' to Line11 or Line17 therefore reaches Line4, Line5 and Line9 only on the next
        ' recalculation.
        _Line3 = _Line1 - _Line2
        _Line4 = _Line16
        _Line5 = _Line25

        ' Line6 is floored at zero. With Line4 = 800 and Line5 = 300 it is 500, and with Line5 =
        ' 900 it is 0.
        If _Line5 < _Line4 Then
            _Line6 = _Line4 - _Line5
        Else
            _Line6 = 0
        End If

        ' Line7 is also floored at zero. With Line3 = 1,200 and Line6 = 500 it is 700.
        If _Line6 < _Line3 Then
            _Line7 = _Line3 - _Line6
        Else
            _Line7 = 0
        End If

        If _Line33 < _Line40 Then
            _Line9 = _Line33
        Else
            _Line9 = _Line40
        End If

        ' Line10 is the smallest of Line7, Line8 and Line9. The <= comparisons settle ties in
        ' favour of the earlier line. With Line7 = 5, Line8 = 5 and Line9 = 9 the first branch is
        ' taken and Line10 = 5.
        If (_Line7 <= _Line8) And (_Line7 <= _Line9) Then
            _Line10 = _Line7
        ElseIf (_Line8 <= _Line7) And (_Line8 <= _Line9) Then
            _Line10 = _Line8
        Else
            _Line10 = _Line9
        End If

        _Line13 = _Line25

        ' Line14 is Line12 less Line13, floored at zero. Line13 was just set from the stored
        ' Line25, not from the total computed below.
        If _Line13 < _Line12 Then
            _Line14 = _Line12 - _Line13
        Else
            _Line14 = 0
        End If

        _Line16 = _Line11 + _Line14 + _Line15

        ' Line25 is summed after its copies into Line5 and Line13, so those copies lag by one
        ' pass.
        _Line25 = _Line17 + _Line18 + _Line19 + _Line20 + _Line21 + _Line22 + _Line23 + _Line24

' Person A
        _LineC = CDec((RoundCur(_LineB * 0.25)))
        ' The quarter and thirds are rounded separately before Line K is summed. With Line B =
        ' 1,000 Line C is 250, and with Line D = 300 Line E is 100.
        _LineE = CDec((RoundCur(_LineD / 3)))
        _LineG = CDec((RoundCur(_LineF / 3)))
        _LineK = _LineA + _LineB + _LineC + _LineD + _LineE + _LineF + _LineG + _LineH + _LineI + _LineJ

        ' With Line27 = 100,000, Line28 = 150,000. Any Line27 of 250,000 or more gives 0.
        _Line27 = _LineK 'Copy K to 27
        If _Line27 < 250000 Then
            _Line28 = 250000 - _Line27 'Step 1
        Else
            _Line28 = 0
        End If

        _Line29x = (_Line1c3S2 + _Line3c3S2 + _Line5c3S2)
        ' Half of the three column-3 values copied in from the T3S2 schedule. With a sum of
        ' 40,000, Line29 = 20,000, and Line30 is then the smaller of Line28 and Line29.
        _Line29 = CDec(RoundCur(_Line29x * 0.5)) 'step 2

        If _Line28 < _Line29 Then 'Step 3
            _Line30 = _Line28
        Else
            _Line30 = _Line29
        End If

'Person B
        _Line32 = _LineK
        If _Line32 < 375000 Then
            ' The same Line K total is measured against 375,000. Line K = 100,000 gives Line33 =
            ' 275,000.
            _Line33 = CDec(CDec(375000 - _Line32))
        Else
            _Line33 = 0
        End If

        ' Adds the two lines copied from the T3S1 schedule, the three other T3S2 column-3 values
        ' and two T1055 fields, then halves the sum. Line35 comes from the T3S3 schedule.
        _Line34x = (_Line1S1 + _Line2S1 + _Line2c3S2 + _Line4c3S2 + _Line6c3S2 + _Line1T1055 + _Line2T1055)
        _Line34 = CDec(RoundCur(_Line34x * 0.5)) 'step 2
        _Line36 = _Line34 + _Line35

        ' Line37 is the smaller of Line33 and Line36. Together with Line30 it forms Line40, which
        ' feeds Line9 on the next pass.
        If _Line33 < _Line36 Then
            _Line37 = _Line33
        Else
            _Line37 = _Line36
        End If

        _Line38 = _Line30
        _Line39 = _Line37

        _Line40 = _Line38 + _Line39

    End Sub
    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Returns True whatever the argument, so the IsValid(True) call during calculations has no
    ''' effect on the data.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        ' Returns the same value for every property name.
        Return "X"

    End Function
    ''' <summary>
    ''' Only PAYMENTS and SLIPS (in any letter case) get their own mapping, with SLIPS filtered on
    ''' isactive. Every other name maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3s5", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3s5", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3s5", "_INTERNAL_", "")
        End Select
    End Function
    ''' <summary>
    ''' The combo is emptied and left with no sort options.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()

        RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub Revert()

        RevertSlip()

    End Sub
    Public Sub Reverting()

    End Sub
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber

        ' Reads the snapshot flag, but nothing is done in either branch.
        With SS
            If .Enabled Then

            End If
        End With

    End Sub
    Public Sub Dispose()
        ' Suspended is set before disposal so that calculation and dependency handlers still
        ' raised during teardown return at their guard.
        Suspended = True
        DisposeMe()

    End Sub

#Region "DOCALCS"

    '###########################################
    ' End of T3S5 Schedule code
    '###########################################

    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    Public Sub CompanyNumberChanged2()
        ' Company changes and Opening both reset the snapshot flag, and so does every full
        ' calculation pass.
        With SS
            .Enabled = False

        End With

    End Sub

    Dim SS As Snapshot

    ''' <summary>
    ''' Holds only an Enabled flag. Within this class it is only ever set to False or tested.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    '- (cc@1) - (DT30443E3F) - Company Object is (Other)
    '- (cc@8) - (LHS159559b3) - DONE-LoadTheControls
    '- (cc@9) - (LHS184976b3) - DONE-RefreshTotals
    '- (cc@12) - (DT561010E3) - (SUB-: Call Internal Calcuations) - (DT1121936)
    '- (cc@13) - (DT561102E3) - (SUB-: Refresh the Display) - (DT423B6BBD)
    '- (cc@14) - (DT26937121) - (ACTION-: Update Dependent Fields) - (DT27336EDD)

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' IgnoreLoseFocus suppresses calculation entirely. Activated clears it, so it skips
        ' exactly one activation.
        If IgnoreLoseFocus Then
            Exit Sub
        End If

        ' Nothing is calculated or saved without a current company.
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim CalcsOT As New OurTimer
        CalcsOT.StartTimer()
        CalcsOT.RestartTimer()

        ' Either the company control or this object being suspended stops the pass before any
        ' field is touched or saved.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ' Validation and the company object come first, so the heading text written next uses the
        ' current company name.
        ShowRequiredTip()
        IsValid(True)
        CheckCompanyObject(True)
        ' The company name is written into all four CompanyNameH elements, indexed 1 to 4.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 3)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 4)
        ' The display is refreshed only after the calculations, and only when this instance is
        ' shown. Direct instances still recalculate and save.
        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        ' Listeners hear of the change before UpdateRow writes the row, so they see the new values
        ' already held in this object.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Calculated)
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit " & "DoCalculationsOnThisDataEntryForm " & TableName & " ( " & CalcsOT.ElapsedTimeAsString & ")")


    End Sub

    ''' <summary>
    ''' declass is the object whose data changed. Its full type name, uppercased, picks which of its
    ''' fields to copy. Types with an empty case, including this class's own type, copy nothing but
    ''' still reach UpdateRow.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim UpDepOT As New OurTimer
        UpDepOT.StartTimer()
        UpDepOT.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        'This calculates fields INSIDE of THIS DECLASS based on changes to fields in ANOTHER DECLASS
        'This is ONLY for DEFAULTS based on previous year data.
        'This can be a balky routine so Programming Rockstars pay special attention to this code
        'This is where one datatable AUTOMATICALLY updates a field in another datatable.
        '
        ' You should not be changing fields IN THIS DATATABLE FILE in here !!!!!
        ' unless it is written in the process of creating this datatable in UPDATEME

        '#######################
        ' IMPORTANT
        ' set the dependent field to itself so we see which dependent field is effected by which declass
        '#######################

        SomeThingWasChangedInUDD = False

        ' The comparison ignores letter case because both sides are uppercased. The case label
        ' strings must include the SYRIVO namespace prefix to match.
        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3RETSCHEDULE".ToUpper

            Case "SYRIVO.T3S1SCHEDULE".ToUpper

                With CType(declass, T3S1Schedule)

                    If Not IsOverridden("_Line1S1") Then
                        ' Each copy is skipped when the user has overridden the target field. The
                        ' result of PerformChangeInUDD becomes the new change flag, which the end
                        ' of this method tests.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1S1, ._Line1)
                    End If

                    If Not IsOverridden("_Line2S1") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line2S1, ._Line2)
                    End If

                End With

            Case "SYRIVO.T3S1ASCHEDULE".ToUpper

            Case "SYRIVO.T3S2SCHEDULE".ToUpper

                With CType(declass, T3S2SCHEDULE)
                    If Not IsOverridden("_Line1c3s2") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1c3S2, ._Line1c3)
                    End If

                    If Not IsOverridden("_Line3c3s2") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line3c3S2, ._Line3c3)
                    End If

                    If Not IsOverridden("_Line5c3s2") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line5c3S2, ._Line5c3)
                    End If

                    If Not IsOverridden("_Line2c3s2") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line2c3S2, ._Line2c3)
                    End If

                    If Not IsOverridden("_Line4c3s2") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line4c3S2, ._Line4c3)
                    End If

                    If Not IsOverridden("_Line6c3s2") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line6c3S2, ._Line6c3)
                    End If

                End With

            Case "SYRIVO.T3S3SCHEDULE".ToUpper

                With CType(declass, T3S3SCHEDULE)

                    If Not IsOverridden("_Line1") Then
                        ' Field numbers differ between the two schedules: this row's Line1, Line8
                        ' and Line35 take the other schedule's Line34, Line6 and Line5.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, ._Line34)
                    End If

                    If Not IsOverridden("_Line8") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line8, ._Line6)
                    End If

                    If Not IsOverridden("_Line35") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line35, ._Line5)
                    End If

                End With

            Case "SYRIVO.T3S4SCHEDULE".ToUpper

            Case "SYRIVO.T3S5SCHEDULE".ToUpper

            Case "SYRIVO.T3S6SCHEDULE".ToUpper

            Case "SYRIVO.T3S7SCHEDULE".ToUpper

            Case "SYRIVO.T3S8SCHEDULE".ToUpper

            Case "SYRIVO.T3S9SCHEDULE".ToUpper

                With CType(declass, T3S9SCHEDULE)

                    If Not IsOverridden("_Line2") Then
                        ' Line2 here is the sum of two column-4 lines from the T3S9 schedule.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line2,
                                                                      ._Line929c4 + ._Line930c4)
                    End If

                End With

            Case "SYRIVO.T3S10SCHEDULE".ToUpper

            Case "SYRIVO.T3S11SCHEDULE".ToUpper

            Case "SYRIVO.T3S12SCHEDULE".ToUpper

            Case "SYRIVO.T3S12aSCHEDULE".ToUpper


        End Select

        ' A full calculation pass runs only when a copy reported a change. UpdateRow below still
        ' writes the row in every non-suspended call.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If

        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit " & "UpdateDependentData " & TableName & " ( " & UpDepOT.ElapsedTimeAsString & ")")

    End Sub

#End Region

    Public Sub Activated(ByVal declass As Object)
        ' One activation is swallowed after a focus-ignoring step, and the flag is cleared so the
        ' next activation runs normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator()
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when data has already been loaded into this object.
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Leaving the form recalculates and saves the row before the persistent connection is
        ' committed.
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP()
    End Sub
    Public Sub Closing()
        FormIsClosing = True
        ' FormIsClosing is set before the commit, which happens without a final recalculation.
        CommitTaxSlipConnectionP()
    End Sub
    Public Sub Opening()
        With SS
            .Enabled = False

        End With

    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    Public Sub BeforeAdd()
        ' InitFields resets every field, then InitFieldsDef restores the current company number
        ' for the new row.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub
    Public Sub PageChanging()

        ' Recalculates before a page switch so the next page shows current totals.
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    '###########################################
    ' T3S5 Schedule code
    '###########################################

    Public Sub FlipForm()

    End Sub
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As EventArgs)
        ' Overrides is a comma-separated list. It counts as empty when nothing but commas remains.
        ' The values are then recalculated.
        If _Overrides.Replace(",", "") <> "" Then
            ' The overrides are cleared only if the user confirms. Either way a full recalculation
            ' follows, so overrides that are kept still block their copies.
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")

        ' A second refresh, with no control in focus, runs after the one inside the calculation
        ' pass.
        If ToBeDisplayed Then RefreshDisplay()

        ShowMessageBox(RatesConstants.TextCalculationsComplete)
    End Sub
    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As EventArgs)
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As EventArgs)

        ' Asks for the T3s5 form with 1 as the second argument to OpenFormRequest.
        OpenFormRequest("T3s5", 1)

    End Sub
    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As EventArgs)

        Dim fsud As New FilingStatusUpdateDialog
        ' Opens the filing status dialog for this row's company and the T3S5 table.
        fsud.Startup(Me.CompanyNumber, "T3S5")

    End Sub
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim asd As Array
            Dim toFormName As String
            Dim toEditFld As String
            Dim z As Integer

            ' sender.Tag is split into a form, a field and an optional number. A tag of
            ' T3S1.Line2.3 opens T3S1 with 3 and jumps to _LINE2. A two-part tag uses 1.
            asd = Split(CStr(sender.Tag), ".")
            toFormName = asd(0).ToString.ToUpper
            toEditFld = asd(1).ToString.ToUpper
            ' The leading underscore is added so the field name matches the underscored field
            ' names used in this class.
            If Not toEditFld.StartsWith("_") Then
                toEditFld = "_" & toEditFld
            End If

            If asd.Length = 3 Then
                ' Option Strict Off lets the string convert to Integer implicitly. A non-numeric
                ' third part throws and ends in the message below.
                z = asd(2)
            Else
                z = 1
            End If

            OpenFormRequest(toFormName, z)

            T3JumpTo(toFormName, toEditFld)

        Catch ex As Exception
            ' Every failure, including a tag with fewer than two parts, is reported with this one
            ' generic message.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try


    End Sub

    '###########################################
    ' End of T3S5 Schedule code
    '###########################################

End Class
