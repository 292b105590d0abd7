' Drives data entry and calculation for the T3AB schedule record, which is keyed by company
' number. It builds on the T3AB_Schedule_Fields base class. Form events (Activated, Deactivated,
' PageChanging, the recalculate button) funnel into DoCalculationsOnThisDataEntryForm, which
' validates, runs InternalCalcuations, refreshes the display when shown, raises DataChangedEvent
' and saves the row through UpdateRow. UpdateDependentData takes another schedule object, copies
' its totals into the matching fields of this record unless the user has overridden them, and
' reruns the calculations only when a value changed. Constructor arguments decide whether the
' instance is shown and which tax-slip connection it holds; leaving or closing the form commits
' the persistent connection.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports DT.DataAccess
Imports DT

Public Class T3ABSCHEDULE
    Inherits T3AB_Schedule_Fields


    Private Loading As Boolean

    ''' <summary>
    ''' Snapshot holding only an Enabled flag; it is cleared on opening, on company change and after
    ''' every calculation pass.
    ''' </summary>
    Dim SS As Snapshot

    ''' <summary>
    ''' Raised after each calculation pass with this table's name and DataChanged, once the derived
    ''' fields hold their new values.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' With isDirect the instance is never displayed and is used for plain data access, with
    ''' isDirectPersistent choosing DTMainP over DTMain; otherwise it is a displayed form with a
    ''' background-worker update, associated forms and the persistent connection.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        TableName = "T3AB"
        ' A single key column, CompanyNumber, identifies a record, so only Key1Name is meaningful
        ' with KeyCount = 1.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3AB_ID"

        FormTitle = "T3AB Schedule"
        AutoAddAtEof = False

        Me.InitFields()

        Me.AssociatedForms.Clear()

        If isDirect Then 'from crud class constructor for direct access
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.TaxSlip)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else

            UseBackgroundWorkerOnUpdate = True

            Me.SetupAssociatedForms(Me.AssociatedForms, TableName)

            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP

            ' The add hooks are wired only for displayed forms, so a direct-access instance never
            ' resets its fields on add.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName _
                                 + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    Public Sub Setup()

        ' Binds the record to the company currently selected in the application.
        CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        Me.SetupAssociatedForms2(deDriver, str)

    End Sub
    Public Sub Setup3()

    End Sub

    ''' <summary>
    ''' Recomputes every derived line from the input lines; it reads only fields and writes only
    ''' fields, with each percentage product passed through RoundCur.
    ''' </summary>
    Public Sub InternalCalcuations()

        'Page 1 Calcs

        Dim Page1C1 As Double = 0

        Dim aLine1c1 As Double = 0
        Dim aLine1c2 As Double = 0
        Dim aLine1c3 As Double = 0

        Dim aLine3c1 As Double = 0
        Dim aLine3c2 As Double = 0
        Dim aLine3c3 As Double = 0

        Dim aLine5c1 As Double = 0
        Dim aLine5c2 As Double = 0
        Dim aLine5c3 As Double = 0

        Dim aLine7c1 As Double = 0
        Dim aLine7c2 As Double = 0
        Dim aLine7c3 As Double = 0

        Dim aOver As Double = 0

        Dim bLine1c1 As Double = 0
        Dim bLine1c2 As Double = 0
        Dim bLine1c3 As Double = 0

        Dim bLine3c1 As Double = 0
        Dim bLine3c2 As Double = 0
        Dim bLine3c3 As Double = 0

        Dim bLine5c1 As Double = 0
        Dim bLine5c2 As Double = 0
        Dim bLine5c3 As Double = 0

        Dim bLine7c1 As Double = 0
        Dim bLine7c2 As Double = 0
        Dim bLine7c3 As Double = 0

        Dim bOver As Double = 0

        _Line2 = Common.Globals.RoundCur(CDbl(_Line1) * 0.1)
        ' LineB caps the imported amount at 200 and LineC keeps the rest; e.g. Line17S11 = 500
        ' gives LineB = 200, Line3 = 20, LineC = 300.
        _LineB = Math.Min(_Line17S11, 200)

        _Line3 = Common.Globals.RoundCur(CDbl(_LineB) * 0.1)

        _LineC = _Line17S11 - _LineB

        ' LineE is the part of LineD covered by LineB and LineF the excess; with LineD = 300 and
        ' LineB = 200, LineE = 200, LineF = 100, Line4 = 12.75.
        _LineE = Math.Min(_LineB, _LineD)

        _LineF = _LineD - _LineE

        _Line4 = Common.Globals.RoundCur(CDbl(_LineF) * 0.1275)
        _LineG = _LineC
        _LineH = _LineF
        ' LineI is not clamped, so it goes negative when LineF exceeds LineC; with the numbers
        ' above LineI = 300 - 100 = 200, Line5 = 42 and Line6 = 20 + 12.75 + 42 = 74.75.
        _LineI = _LineG - _LineH
        _Line5 = Common.Globals.RoundCur(CDbl(_LineI) * 0.21)
        _Line6 = _Line3 + _Line4 + _Line5
        _Line7 = _Line2
        _Line7A = _Line6
        _Line8 = Common.Globals.RoundCur(CDbl(_Line24S8) * 0.3439)
        _Line9 = Common.Globals.RoundCur(CDbl(_Line31S8) * 0.175)
        _Line10 = Common.Globals.RoundCur(CDbl(_Line30S11) * 0.35)
        _Line11 = _Line7A + _Line8 + _Line9 + _Line10

        ' Line12 never drops below zero even when the credits in Line11 exceed Line7.
        _Line12 = Math.Max(_Line7 - _Line11, 0)

        _Line14 = _Line12 + _Line13

        ' Brackets for amount A: up to 200 gives 75 percent; up to 1100 gives 150 plus half of the
        ' excess over 200; up to 2300 gives 600 plus 33.33 percent of the excess over 1100; above
        ' that a flat 1000. E.g. 700 gives Line3 = 500, Line5 = 250, Line7 = 400. Zero or negative
        ' amounts land in the first bracket.
        If _P2LineA <= 200 Then
            aLine1c1 = _P2LineA
            aLine3c1 = aLine1c1 - 0
            aLine5c1 = Common.Globals.RoundCur(aLine3c1 * 0.75)
            aLine7c1 = aLine5c1 + 0
        ElseIf _P2LineA <= 1100 Then
            aLine1c2 = _P2LineA
            aLine3c2 = aLine1c2 - 200
            aLine5c2 = Common.Globals.RoundCur(aLine3c2 * 0.5)
            aLine7c2 = aLine5c2 + 150
        ElseIf _P2LineA <= 2300 Then
            aLine1c3 = _P2LineA
            aLine3c3 = aLine1c3 - 1100
            aLine5c3 = Common.Globals.RoundCur(aLine3c3 * 0.3333)
            aLine7c3 = aLine5c3 + 600
        Else
            aOver = 1000
        End If
        ' Amount B uses the same brackets as A, independently.
        If _P2LineB <= 200 Then
            bLine1c1 = _P2LineB
            bLine3c1 = bLine1c1 - 0
            bLine5c1 = Common.Globals.RoundCur(bLine3c1 * 0.75)
            bLine7c1 = bLine5c1 + 0
        ElseIf _P2LineB <= 1100 Then
            bLine1c2 = _P2LineB
            bLine3c2 = bLine1c2 - 200
            bLine5c2 = Common.Globals.RoundCur(bLine3c2 * 0.5)
            bLine7c2 = bLine5c2 + 150
        ElseIf _P2LineB <= 2300 Then
            bLine1c3 = _P2LineB
            bLine3c3 = bLine1c3 - 1100
            bLine5c3 = Common.Globals.RoundCur(bLine3c3 * 0.3333)
            bLine7c3 = bLine5c3 + 600
        Else
            bOver = 1000
        End If

        ' Page 2 columns add the A and B figures per bracket, so a column holds both only when A
        ' and B fall in the same bracket; the other columns stay zero.
        _P2Line1c1 = aLine1c1 + bLine1c1
        _P2Line1c2 = aLine1c2 + bLine1c2
        _P2Line1c3 = aLine1c3 + bLine1c3

        _P2Line3c1 = aLine3c1 + bLine3c1
        _P2Line3c2 = aLine3c2 + bLine3c2
        _P2Line3c3 = aLine3c3 + bLine3c3

        _P2Line5c1 = aLine5c1 + bLine5c1
        _P2Line5c2 = aLine5c2 + bLine5c2
        _P2Line5c3 = aLine5c3 + bLine5c3

        _P2Line7c1 = aLine7c1 + bLine7c1
        _P2Line7c2 = aLine7c2 + bLine7c2
        _P2Line7c3 = aLine7c3 + bLine7c3

        _P2LineC = Common.Globals.RoundCur(CDbl(_P2LineCx) * 0.1)
        _Line16 = _P2LineA
        ' Only one of the A locals is nonzero, so Line17 is simply A's bracket result or the flat
        ' 1000.
        _Line17 = aLine7c1 + aLine7c2 + aLine7c3 + aOver
        _Line18 = _P2LineB
        _Line19 = bLine7c1 + bLine7c2 + bLine7c3 + bOver
        _Line20 = _Line17 + _Line19
        _Line21 = _P2LineC
        _Line22 = _Line15 + _Line20 + _Line21
        ' Line23 is floored at zero when the deductions in Line22 exceed Line14.
        _Line23 = Math.Max(_Line14 - _Line22, 0)

    End Sub
    Public Sub ZeroTotals()

    End Sub
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        ' Reports every record as valid, so the isValid(True) call in the calculation pass has no
        ' effect.
        Return True
    End Function
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Maps a field name, compared in upper case, to a T3ab calculation source: PAYMENTS to the
    ''' payments column, SLIPS to the _SCHEDULECOUNT_ marker with "isactive", anything else to
    ''' _INTERNAL_.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper

            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings( _
                                 "T3ab", "payments", "")

            Case "SLIPS"

                Return New Common.Globals2.CalculationMappings( _
                                 "T3ab", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings( _
                          "T3ab", "_INTERNAL_", "")

        End Select

    End Function
    ''' <summary>
    ''' Leaves the sort combo empty, so this schedule offers no sort choices; currentSortOrder is
    ''' ignored.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox _
                          , ByVal currentSortOrder As String)

        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()

        Common.RemoteClass.PrintThisForm(Me)

    End Sub
    Public Sub Revert()

        Me.RevertSlip(False)

    End Sub
    Public Sub Reverting()

    End Sub
    ''' <summary>
    ''' Called from BeforeAdd after InitFields, so a new record starts with the base defaults and
    ''' then belongs to the current company.
    ''' </summary>
    Public Sub InitFieldsDef()

        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then

        End If

    End Sub
    ''' <summary>
    ''' Suspended is set before disposal so any calculation or dependency update arriving during
    ''' teardown exits at its Suspended check.
    ''' </summary>
    Overloads Sub Dispose()

        Me.Suspended = True

        Me.DisposeMe()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    Public Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub
    ''' <summary>
    ''' The early exits (focus flag, no company, suspended) come before any work, so nothing is
    ''' recalculated, raised or saved in those states.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then Exit Sub

        If Me.CheckForNoCurrentCompany() Then Exit Sub

        Dim TotalTimer As New Common.OurTimer
        TotalTimer.StartTimer() : TotalTimer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", ("Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", ("Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden")))
        End If

        If Me.AutoAddAtEof Then

        End If

        If Me.PickListOn Then

        End If

        ShowRequiredTip()


        isValid(True)

        ' CheckCompanyObject(True) must run before CompanyObject._Name1 is read for the
        ' company-name headers, written for instances 1 and 2.
        Me.CheckCompanyObject(True)

        If ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        If ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        InternalCalcuations()

        If ToBeDisplayed Then

            Me.RefreshDisplay(controlInFocus)

        End If

        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.DataChanged)

        SS.Enabled = False

        ' Saves the recalculated row every pass, whether or not the form is displayed.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", ("Exit DoCalculationsOnThisDataEntryForm " + Me.TableName _
                            + " ( " + TotalTimer.ElapsedTimeAsString() + ")"))

        Exit Sub

    End Sub
    ''' <summary>
    ''' Dispatches on the upper-cased runtime type name of declass; a type not listed changes
    ''' nothing here and only saves the row.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim TotalTimer As New Common.OurTimer
        TotalTimer.StartTimer() : TotalTimer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", ("Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", ("Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden")))
        End If

        SomeThingWasChangedInUDD = False

        Select Case (declass.GetType().ToString.ToUpper)
            Case "SYRIVO.T3RETSCHEDULE".ToUpper

                With CType(declass, T3RETSchedule)

                    ' Trust type and trust location changes are OR-ed, so either one marks the
                    ' record as changed.
                    SomeThingWasChangedInUDD = HasTrustTypeChanged(CType(declass, T3RETSchedule))
                    SomeThingWasChangedInUDD = HasTrustLocationChanged(CType(declass, T3RETSchedule)) Or SomeThingWasChangedInUDD
                    If Not IsOverridden("_Line1") Then
                        ' Each PerformChangeInUDD call receives the running flag and its result
                        ' replaces it; fields named as overridden are skipped so user-entered
                        ' values survive.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, ._Line56)
                    End If
                End With

            Case "SYRIVO.T3S8SCHEDULE".ToUpper

                With CType(declass, T3S8SCHEDULE)
                    If Not IsOverridden("_Line24S8") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, ._Line24)
                    End If
                    If Not IsOverridden("_Line31S8") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, ._Line31)
                    End If
                End With

            Case "SYRIVO.T3S11SCHEDULE".ToUpper

                With CType(declass, T3S11SCHEDULE)
                    If Not IsOverridden("_Line17S11") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17S11, ._Line17A)
                    End If
                    If Not IsOverridden("_Line30S11") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, ._Line30)
                    End If
                End With

            Case "SYRIVO.T3S12SCHEDULE".ToUpper

                With CType(declass, T3S12Schedule)
                    If Not IsOverridden("_Line13") Then
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line13, ._P6LineI)
                    End If
                End With

        End Select

        ' Recalculation runs only when an imported value changed, but the row is saved either way.
        If SomeThingWasChangedInUDD Then Me.DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", ("Exit UpdateDependentData " + TableName + " ( " + TotalTimer.ElapsedTimeAsString() + ")"))

    End Sub
    Public Sub Activated(ByVal declass As Object)

        ' A set IgnoreLoseFocus flag is consumed by one activation, which then does nothing else.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub

        If Me.CheckForNoCurrentCompany() Then Exit Sub

        Me.UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        'refresh only when necessary

        If DataLoadedInClass Then RefreshFromDatabase()


    End Sub
    ''' <summary>
    ''' Recalculating and saving before the commit means switching away from the form persists its
    ''' latest values.
    ''' </summary>
    Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        Me.DoCalculationsOnThisDataEntryForm("")

        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()

        ' FormIsClosing is set before the commit so the closing state is recorded first.
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)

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

        DoCalculationsOnThisDataEntryForm("")

    End Sub
    Public Sub FlipForm()

    End Sub


    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    ''' <summary>
    ''' Recalculate handler: _Overrides is a comma-separated list, so text left after removing
    ''' commas means fields are overridden; on confirmation the whole list is dropped, letting later
    ''' dependent-data updates overwrite those fields again.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        Me.DoCalculationsOnThisDataEntryForm("")

        If ToBeDisplayed Then
            RefreshDisplay("")
        End If


        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub
    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Closes the hosting form.
        VBForm.close()

    End Sub
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Requests the T3ab form, instance 1.
        Common.RemoteClass.OpenFormRequest("T3ab", 1, -1)

    End Sub


    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim statusDialog As New FilingStatusUpdateDialog


        ' Opens the filing-status dialog for this company and the T3AB table.
        statusDialog.Startup(CompanyNumber, "T3AB")

    End Sub
    ''' <summary>
    ''' Jump handler: sender.Tag holds "FORM.FIELD" or "FORM.FIELD.INSTANCE"; e.g. "T3S8.Line24.2"
    ''' opens instance 2 of T3S8 and jumps to _LINE24, with the underscore added when missing. A tag
    ''' with fewer than two parts or a non-numeric instance ends in the information message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)

        'from sender get the form and field to jump to

        Dim declass As String
        Dim field As String
        Dim instance As Integer

        Try
            Dim parts As Array

            parts = Split(CStr(sender.Tag), ".")

            declass = parts(0).ToString.ToUpper
            field = parts(1).ToString.ToUpper
            If Not field.StartsWith("_") Then field = "_" & field

            If (parts.Length = 3) Then
                instance = CInt(parts(2))
            Else
                instance = 1
            End If

            Common.RemoteClass.OpenFormRequest(declass, instance, -1)

            T3JumpTo(declass, field)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub



End Class
