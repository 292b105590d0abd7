' Drives one company's schedule record: the constructor sets the table metadata and picks a data
' connection, and every recalculation funnels through DoCalculationsOnThisDataEntryForm. That
' method runs the guards, derives the computed fields in InternalCalcuations, refreshes the
' display, raises DataChangedEvent and writes the row with UpdateRow. Deactivated, PageChanging
' and the recalculate button all call it, and Deactivated and Closing then commit the persistent
' connection. The Suspended flag, set by Dispose, makes recalculation and dependent updates exit
' early.
Imports Common
Imports DT

Public Class T3S1ASCHEDULE
  Inherits T3S1A_Schedule_Fields

#Region "Instance Variables"

    Private Loading As Boolean
    ''' <summary>
    ''' Raised after each recalculation with this table's name and ActionType.Account, before the
    ''' row is written.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

#End Region

#Region "Instance Structures"

    ''' <summary>
    ''' Enabled is cleared on opening, on company change and after every recalculation.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Private SS As Snapshot

#End Region

#Region "New"

    ''' <summary>
    ''' isDirect builds a hidden instance that picks its connection from isDirectPersistent; a
    ''' displayed instance always uses the persistent connection and hooks the add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        TableName = "T3S1A"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S1A_ID"
        FormTitle = "T3S1A Schedule"
        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False

            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DataAccessInterface.DTMain
            End If

        Else
            ' Only displayed instances update through a background worker and get associated
            ' forms.
            UseBackgroundWorkerOnUpdate = True

            SetupAssociatedForms(AssociatedForms, TableName)

            DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DataAccessInterface.DTMainP

            ' Before a new row, BeforeAdd resets the fields and re-applies the current company
            ' number.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#End Region

#Region "Setup"

    ''' <summary>
    ''' Binds the record to the currently selected company.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()
    End Sub

#End Region

#Region "Declass Sub"

#Region "Fields"

#End Region

    ''' <summary>
    ''' Each of the four lines in both groups works the same way: c5 = c2 - (c3 + c4), c7 = c5 * c6
    ''' / c2, and c8 = c5 - c7. For example, c2=1000, c3=100, c4=200 and c6=400 give c5=700,
    ''' c7=700*400/1000=280 and c8=420.
    ''' </summary>
    Public Sub InternalCalcuations()

        _Line1MFUOc5 = _Line1MFUOc2 - (_Line1MFUOc3 + _Line1MFUOc4)
        _Line2MFUOc5 = _Line2MFUOc2 - (_Line2MFUOc3 + _Line2MFUOc4)
        _Line3MFUOc5 = _Line3MFUOc2 - (_Line3MFUOc3 + _Line3MFUOc4)
        _Line4MFUOc5 = _Line4MFUOc2 - (_Line4MFUOc3 + _Line4MFUOc4)

        ' c7 is zeroed first, so a line whose c2 is zero gets 0 instead of a stale value or a
        ' division by zero.
        _Line1MFUOc7 = 0
        _Line2MFUOc7 = 0
        _Line3MFUOc7 = 0
        _Line4MFUOc7 = 0

        If _Line1MFUOc2 <> 0 Then
            _Line1MFUOc7 = (_Line1MFUOc5 * _Line1MFUOc6) / _Line1MFUOc2
        End If
        If _Line2MFUOc2 <> 0 Then
            _Line2MFUOc7 = (_Line2MFUOc5 * _Line2MFUOc6) / _Line2MFUOc2
        End If
        If _Line3MFUOc2 <> 0 Then
            _Line3MFUOc7 = (_Line3MFUOc5 * _Line3MFUOc6) / _Line3MFUOc2
        End If
        If _Line4MFUOc2 <> 0 Then
            _Line4MFUOc7 = (_Line4MFUOc5 * _Line4MFUOc6) / _Line4MFUOc2
        End If

        _Line1MFUOc8 = _Line1MFUOc5 - _Line1MFUOc7
        _Line2MFUOc8 = _Line2MFUOc5 - _Line2MFUOc7
        _Line3MFUOc8 = _Line3MFUOc5 - _Line3MFUOc7
        _Line4MFUOc8 = _Line4MFUOc5 - _Line4MFUOc7

        _Line1BDPOc5 = _Line1BDPOc2 - (_Line1BDPOc3 + _Line1BDPOc4)
        _Line2BDPOc5 = _Line2BDPOc2 - (_Line2BDPOc3 + _Line2BDPOc4)
        _Line3BDPOc5 = _Line3BDPOc2 - (_Line3BDPOc3 + _Line3BDPOc4)
        _Line4BDPOc5 = _Line4BDPOc2 - (_Line4BDPOc3 + _Line4BDPOc4)

        _Line1BDPOc7 = 0
        _Line2BDPOc7 = 0
        _Line3BDPOc7 = 0
        _Line4BDPOc7 = 0

        If _Line1BDPOc2 <> 0 Then
            _Line1BDPOc7 = (_Line1BDPOc5 * _Line1BDPOc6) / _Line1BDPOc2
        End If
        If _Line2BDPOc2 <> 0 Then
            _Line2BDPOc7 = (_Line2BDPOc5 * _Line2BDPOc6) / _Line2BDPOc2
        End If
        If _Line3BDPOc2 <> 0 Then
            _Line3BDPOc7 = (_Line3BDPOc5 * _Line3BDPOc6) / _Line3BDPOc2
        End If
        If _Line4BDPOc2 <> 0 Then
            _Line4BDPOc7 = (_Line4BDPOc5 * _Line4BDPOc6) / _Line4BDPOc2
        End If

        _Line1BDPOc8 = _Line1BDPOc5 - _Line1BDPOc7
        _Line2BDPOc8 = _Line2BDPOc5 - _Line2BDPOc7
        _Line3BDPOc8 = _Line3BDPOc5 - _Line3BDPOc7
        _Line4BDPOc8 = _Line4BDPOc5 - _Line4BDPOc7

        ' The totals add the four lines of each group; they must follow the per-line steps above,
        ' which fill the c2, c7 and c8 values they add.
        _Line1511 = _Line1MFUOc2 + _Line2MFUOc2 + _Line3MFUOc2 + _Line4MFUOc2 '15(1)(1)
        _Line1512 = _Line1MFUOc7 + _Line2MFUOc7 + _Line3MFUOc7 + _Line4MFUOc7 '15(1)(2)
        _Line1 = _Line1MFUOc8 + _Line2MFUOc8 + _Line3MFUOc8 + _Line4MFUOc8 '15(1)
        _Line1521 = _Line1BDPOc2 + _Line2BDPOc2 + _Line3BDPOc2 + _Line4BDPOc2 '15(2)(1)
        _Line1522 = _Line1BDPOc7 + _Line2BDPOc7 + _Line3BDPOc7 + _Line4BDPOc7 '15(2)(2)
        _Line2 = _Line1BDPOc8 + _Line2BDPOc8 + _Line3BDPOc8 + _Line4BDPOc8 '15(2)
        _Line3 = _Line1512 + _Line1522 '15(3)

    End Sub

    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Returns True whatever the argument.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        Return True
    End Function

#Region "Calculation Subs"

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Maps a field name, case-insensitively, to its calculation source; for example "slips" counts
    ''' active schedule rows, and any unlisted name maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings

        ' fieldName must not be Nothing, since ToString on Nothing throws.
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Globals2.CalculationMappings("T3s1a", "payments", "")
            Case "SLIPS"
                Return New Globals2.CalculationMappings("T3s1a", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Globals2.CalculationMappings("T3s1a", "_INTERNAL_", "")
        End Select
    End Function

#End Region

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub InitFieldsDef()

        CompanyNumber = Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before disposal so the recalculation and dependent-update paths exit early
    ''' during teardown.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

#Region "Command Subs"

    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' The steps run in this order: guards, validity and company checks, computation, display
    ''' refresh, change event, then saving the row. Moving UpdateRow earlier would persist values
    ''' that have not been recalculated yet.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        'Don't do anything in here if you want to suspend
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()

        ' Either suspension, on the company control or on this instance, skips the whole
        ' recalculation, including the save.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        'Don't do anything in here if we are adding
        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            ' The company name label is only updated when a form is displayed.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        ' Recomputation happens even for hidden instances, so direct callers still get current
        ' derived values.
        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Account)

        SS.Enabled = False

        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Called when another schedule changes; it matches the sender's full type name
    ''' case-insensitively. A recalculation runs only if a branch sets SomeThingWasChangedInUDD, but
    ''' the row is written either way.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)

        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' Cleared first so that only changes made during this call trigger a recalculation.
        SomeThingWasChangedInUDD = False
        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3RETSCHEDULE".ToUpper

            Case "SYRIVO.T3S1SCHEDULE".ToUpper
            Case "SYRIVO.T3S1ASCHEDULE".ToUpper
            Case "SYRIVO.T3S2SCHEDULE".ToUpper
            Case "SYRIVO.T3S3SCHEDULE".ToUpper
            Case "SYRIVO.T3S4SCHEDULE".ToUpper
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

        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
        Return
    End Sub

    Public Sub Activated(ByVal declass As Object)


        ' IgnoreLoseFocus is consumed once: one activation is skipped and the flag is reset for
        ' later ones.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads from the database only if data has already been loaded, so a first activation
        ' does no extra read.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    ''' <summary>
    ''' Recalculating before the commit makes pending edits get computed and written, then
    ''' committed.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")

        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' Closing commits the persistent connection without recalculating first.
    ''' </summary>
    Public Sub Closing()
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

    ''' <summary>
    ''' InitFields must run before InitFieldsDef so the defaults are not wiped out by the reset.
    ''' </summary>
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

    ''' <summary>
    ''' The Overrides list counts as empty when only commas remain, e.g. ",,", and then no prompt
    ''' appears. The recalculation runs whether or not the user agrees to clear it.
    ''' </summary>
    Public Sub CodeBlock11(sender As System.Object, e As System.EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")

        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)

        VBForm.close()

    End Sub

    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3s1a", 1, -1)
    End Sub

    Public Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        Dim FC As New FilingStatusUpdateDialog
        FC.Startup(CompanyNumber, "T3S1A")
    End Sub

    ''' <summary>
    ''' The sender's Tag is "FORM.CONTROL" or "FORM.CONTROL.ROW". For example, "T3S2.Line5.3" opens
    ''' T3S2 at row 3 and jumps to _LINE5.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)

        Try
            Dim tmp() As String = Split(sender.Tag, ".")
            Dim frmName As String = tmp(0).ToString.ToUpper
            Dim ctlName As String = tmp(1).ToString.ToUpper
            ' Control names are matched with a leading underscore, which is added if the tag lacks
            ' one.
            If Not ctlName.StartsWith("_") Then ctlName = "_" & ctlName
            Dim rowNumber As Integer
            If tmp.Length = 3 Then
                ' A non-numeric row fails the conversion and, like a missing control part, ends in
                ' the catch message.
                rowNumber = tmp(2)
            Else
                rowNumber = 1
            End If

            RemoteClass.OpenFormRequest(frmName, rowNumber, -1)

            T3JumpTo(frmName, ctlName)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try


    End Sub

#End Region

#End Region

End Class
