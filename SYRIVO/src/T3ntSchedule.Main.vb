' Computes a schedule form's lines from values copied out of four other schedule classes, then
' saves the row. UpdateDependentData copies source amounts into local fields and, when any of them
' changed, runs DoCalculationsOnThisDataEntryForm. That method validates, calls
' InternalCalcuations, refreshes the display when shown, raises DataChangedEvent and calls
' UpdateRow. The constructor picks a hidden direct mode or a displayed mode that hooks the add
' events. Deactivation, page changes and the recalculate button all lead back into that same
' calculation path. The Suspended flag set by Dispose makes both the calculation and dependency
' entry points exit early.
Imports DT
Imports SYRIVO.DT
Imports Common
Imports Common.Globals2
Imports Common.Globals3
Public Class T3NTSCHEDULE

    Inherits T3NT_Schedule_Fields

#Region " Declarations "

    Private Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)

    Public Event CloseRequestedEvent(ByVal sender As Object)

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#End Region

#Region " VB Form Private Routines "


#End Region

    ''' <summary>
    ''' Holds one flag, Enabled. It is reset to False on opening, on company change and after every
    ''' calculation pass, and is only read in InitFieldsDef.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Dim SS As Snapshot

#Region " Standard methods "


    ''' <summary>
    ''' Direct mode (isDirect) builds a hidden instance on a tax-slip connection. It is persistent
    ''' only when isDirectPersistent is set, and it gets no associated forms, no background-worker
    ''' updates and no add handlers. Otherwise the instance uses the persistent connection and wires
    ''' BeforeAdd and AfterAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T3NT"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NT_ID"

        FormTitle = "T3NT Schedule"
        AutoAddAtEof = False 'to add row EVERY time at eof use a " true " value here
        ' InitFields runs before the connection is chosen, so field defaults never depend on the
        ' mode.
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxSlipConnectionP("")
                dtCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxSlipConnection(DT.DataAccess.ConnectionStateType.Closed)
                dtCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            DT.DataAccessInterface.CreateTaxSlipConnectionP("")
            dtCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#End Region

#Region " Slip Related "

    Public Sub Setup()
        CompanyNumber = Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()

    End Sub

#Region " Internal Calculations etc "

    ''' <summary>
    ''' Every intermediate column is zeroed first, so only the band or branch chosen on this pass
    ''' holds non-zero values. The column sums in _Line13 rely on that.
    ''' </summary>
    Public Sub InternalCalcuations()

        _Line1x = 0
        _Line2c1 = 0 : _Line2c2 = 0 : _Line2c3 = 0 : _Line2c4 = 0
        _Line4c1 = 0 : _Line4c2 = 0 : _Line4c3 = 0 : _Line4c4 = 0
        _Line6c1 = 0 : _Line6c2 = 0 : _Line6c3 = 0 : _Line6c4 = 0
        _Line8c1 = 0 : _Line8c2 = 0 : _Line8c3 = 0 : _Line8c4 = 0

        _P2Line1c1 = 0 : _P2Line1c2 = 0
        _P2Line3c1 = 0 : _P2Line3c2 = 0
        _P2Line5c1 = 0 : _P2Line5c2 = 0
        _P2Line7c1 = 0 : _P2Line7c2 = 0

        ' The trust type read here picks the path for _Line13. Testamentary uses the four-band
        ' table, InterVivos uses a flat rate on _Line1, and Unknown gives zero.
        Dim currentTrustType As TrustType = GetTrustType(getT3ReturnClass)

        Select Case currentTrustType

            Case TrustType.Testamentary
                ' The band constants keep the bands continuous at the edges. At 37626 the first
                ' band gives RoundCur(37626*0.059)=RoundCur(2219.934), next to the second band's
                ' base of 2220. Likewise 37627*0.086+2220 is about 5456 at 75253. Example:
                ' _Line1=50000 falls in band two, so _Line4c2=12374, _Line6c2=RoundCur(1064.164)
                ' and _Line8c2 is that plus 2220.
                If _Line1 <= 37626 Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0
                    _Line6c1 = RoundCur(_Line4c1 * 0.059)
                    _Line8c1 = _Line6c1 + 0

                ElseIf _Line1 <= 75253 Then
                    _Line2c2 = _Line1
                    _Line4c2 = _Line1 - 37626
                    _Line6c2 = RoundCur(_Line4c2 * 0.086)
                    _Line8c2 = _Line6c2 + 2220

                ElseIf _Line1 <= 122345 Then
                    _Line2c3 = _Line1
                    _Line4c3 = _Line1 - 75253
                    _Line6c3 = RoundCur(_Line4c3 * 0.122)
                    _Line8c3 = _Line6c3 + 5456

                Else
                    _Line2c4 = _Line1
                    _Line4c4 = _Line1 - 122345
                    _Line6c4 = RoundCur(_Line4c4 * 0.1405)
                    _Line8c4 = _Line6c4 + 11201

                End If

            Case TrustType.InterVivos
                ' Only in the InterVivos case is _Line1x non-zero, so _Line9 below is zero for
                ' every other type.
                _Line1x = _Line1

            Case Else


        End Select

        _Line9 = RoundCur(_Line1x * 0.1405)
        ' The first 200 of _Line17AS1 takes the lower rate and the rest takes the higher one. For
        ' example, 500 splits into 200 and 300, giving RoundCur(11.8)+RoundCur(42.15). A negative
        ' input passes whole into _Line10x, because Math.Min keeps it, while _Line11x is clamped
        ' to 0.
        _Line10x = Math.Min(200, _Line17AS1)
        _Line11x = Math.Max(0, _Line17AS1 - 200)
        _Line10 = RoundCur(_Line10x * 0.059)
        _Line11 = RoundCur(_Line11x * 0.1405)
        _Line12 = _Line10 + _Line11

        If currentTrustType = TrustType.Testamentary Then
            _Line13 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4
        End If
        If currentTrustType = TrustType.InterVivos Then
            _Line13 = _Line9
        End If
        If currentTrustType = TrustType.Unknown Then
            _Line13 = 0
        End If

        _Line14 = _Line12
        _Line15 = RoundCur(_Line24S8 * 0.395488)
        _Line16 = RoundCur(_Line31S8 * 0.3)
        _Line17 = RoundCur(_Line30S11 * 0.45)

        _Line18 = _Line14 + _Line15 + _Line16 + _Line17
        ' Credits above the computed amount are floored to zero rather than carried as a negative.
        _Line19 = Math.Max(_Line13 - _Line18, 0)

        _Line21 = _Line19 + _Line20

        _Line23 = _LineA

        ' Three tiers for _LineA. Up to 100 it passes through unchanged. From 100 to 900 half the
        ' excess is added to 100, so 500 gives 100+200=300. Above 900 it is fixed at 500, which
        ' equals the middle tier's value at exactly 900 (800*0.5+100).
        If _LineA <= 100 Then

            _P2Line1c1 = _LineA
            _P2Line3c1 = _P2Line1c1 - 0
            _P2Line5c1 = RoundCur(_P2Line3c1 * 1)
            _P2Line7c1 = _P2Line5c1 + 0

            _Line24 = _P2Line7c1

        ElseIf _LineA <= 900 Then

            _P2Line1c2 = _LineA
            _P2Line3c2 = _P2Line1c2 - 100
            _P2Line5c2 = RoundCur(_P2Line3c2 * 0.5)
            _P2Line7c2 = _P2Line5c2 + 100

            _Line24 = _P2Line7c2

        Else

            _Line24 = 500

        End If


        ' _P2Line25c1 is capped at 30000, with the remainder kept in _P2Line25c3. For example,
        ' 45000 becomes 30000 used and 15000 left over.
        _P2Line25c2 = Math.Min(_P2Line25c1, 30000)
        _Line25 = _P2Line25c2

        _P2Line25c3 = Math.Max(_P2Line25c1 - _P2Line25c2, 0)

        _Line26 = _Line22 + _Line24 + _Line25
        ' The final result is also floored at zero when the credits in _Line26 exceed _Line21.
        _Line27 = Math.Max(_Line21 - _Line26, 0)

    End Sub
    Public Sub ZeroTotals()

    End Sub
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"
    End Function

    ''' <summary>
    ''' The incoming name is uppercased, so matching ignores case. Any name other than PAYMENTS or
    ''' SLIPS maps to the _INTERNAL_ mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

        Dim fieldNameToUpper As String

        fieldNameToUpper = fieldName.ToString.ToUpper()

        Select Case fieldNameToUpper

            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3nt", "payments", "")

            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3nt", "_SCHEDULECOUNT_", "isactive")

            Case Else
                Return New Common.Globals2.CalculationMappings("T3nt", "_INTERNAL_", "")

        End Select

    End Function

#End Region

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)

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
    ''' Also called from BeforeAdd after InitFields, so each new row starts with the current company
    ''' number.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = Globals.CurrentCompanyNumber


        If SS.Enabled Then
        Else

        End If


    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe so that any calculation or dependency call arriving during
    ''' teardown exits at its suspension check.
    ''' </summary>
    Public Sub Dispose()

        Suspended = True
        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub

    ''' <summary>
    ''' Exits without doing anything while IgnoreLoseFocus is set, when no company is current, or
    ''' while the company control or this instance is suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim sw As Common.ourtimer = New Common.OurTimer() : sw.StartTimer() : sw.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()
        isValid(True)
        ' The True argument lets the company check run its full pass. Per the existing note,
        ' passing False is what stops the recursion.
        CheckCompanyObject(True) '  pass it false stops recursive loop  ' determine whether company object data matches with the file data
        If ToBeDisplayed Then
            ' The company name is written to two instances of the same control, indexes 1 and 2,
            ' only when the form is shown.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If

        ' Calculation runs after validation and the company check, and before RefreshDisplay, so
        ' the screen shows the freshly derived lines.
        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Listeners are told of the change before the row is written by UpdateRow.
        RaiseEvent DataChangedEvent(TableName, ActionType.ChangeEvent)

        SS.Enabled = False '  Snapshot

        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Called with another schedule instance. Its runtime type name, uppercased, selects which of
    ''' its fields are copied into this one.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim sw As Common.OurTimer = New Common.OurTimer() : sw.StartTimer() : sw.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' The flag is threaded through each PerformChangeInUDD call, and each call's result
        ' replaces it. A single changed source value therefore triggers recalculation.
        SomeThingWasChangedInUDD = False

        'WE ARE A DEPENDENCY
        'INCOMING DECLASS IS OF THE CLASS THAT WE ARE DEPENDENT ON


        Select Case declass.GetType().ToString.ToUpper

            Case "SYRIVO.T3RETSCHEDULE".ToUpper
                Dim typed_ As T3RETSchedule
                typed_ = CType(declass, T3RETSchedule)
                'OWNER OF DATA NOT US
                SomeThingWasChangedInUDD = HasTrustTypeChanged(CType(declass, T3RETSchedule))
                ' Or keeps a trust-type change from being lost when the location check returns
                ' False.
                SomeThingWasChangedInUDD = HasTrustLocationChanged(CType(declass, T3RETSchedule)) Or SomeThingWasChangedInUDD

                ' Fields listed as overridden keep their manually entered value and are never
                ' overwritten from the source schedule.
                If Not IsOverridden("_Line1") Then _
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, typed_._Line56)

            Case "SYRIVO.T3S8SCHEDULE".ToUpper
                Dim typed_ As T3S8SCHEDULE
                typed_ = CType(declass, T3S8SCHEDULE)
                If Not IsOverridden("_Line24S8") Then _
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, typed_._Line24)

                If Not IsOverridden("_Line31S8") Then _
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, typed_._Line31)

            Case "SYRIVO.T3S11SCHEDULE".ToUpper
                Dim typed_ As T3S11SCHEDULE
                typed_ = CType(declass, T3S11SCHEDULE)
                If Not IsOverridden("_Line17AS1") Then _
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, typed_._Line17A)

                If Not IsOverridden("_Line30S11") Then _
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, typed_._Line30)

            Case "SYRIVO.T3S12SCHEDULE".ToUpper
                Dim typed_ As T3S12Schedule
                typed_ = CType(declass, T3S12Schedule)
                If Not IsOverridden("_Line20") Then _
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20, typed_._P6LineL)

        End Select

        ' Recalculation runs only when something changed, but UpdateRow below runs on every call,
        ' including for unmatched types.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If

        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' A set IgnoreLoseFocus swallows exactly one activation and clears itself, so the next
    ''' activation proceeds normally.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reload from the database happens only after data has been loaded once.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
        'REFRESH FROM DATABASE IF NEEDED

    End Sub

    ''' <summary>
    ''' Lines are recalculated before the persistent connection is committed, so the committed row
    ''' holds current results.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        'CLEANUP YOUR CLOSED OBJECTS HERE
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()

        SS.Enabled = False '  Snapshot

    End Sub

    Public Sub AfterAdd()


    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' InitFields clears all fields, then InitFieldsDef restores the company number.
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
    ''' Overrides count as present only if _Overrides holds something besides commas. They are
    ''' cleared only on confirmation, and recalculation runs either way.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'OUR CLEAR IN CASE WE ARE ON A SCREEN DIRECTLY ATTACHED TO A FILE
        VBForm.close()

    End Sub
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'OPEN CURRENT SLIP FILING STATUS   

        RemoteClass.OpenFormRequest("T3nt", 1, -1)

    End Sub
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'OPEN FILING STATUS CHANGE
        Dim f As New FilingStatusUpdateDialog
        f.Startup(CompanyNumber, "T3NT")

    End Sub
    ''' <summary>
    ''' The sender's Tag is split on dots as form, control and an optional row. Because of the
    ''' ToUpper calls, the underscore prefix and the default row, "T3NT.Line1.2" gives form T3NT,
    ''' control _LINE1 and row 2, while "T3NT.Line1" gives row 1.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'GoTo Link Code Here.
        'THE SENDER CARRIES THE VARIABLE INFORMATION THAT WE
        'WANT TO EXAMINE OR USE IN THIS CASE THE TAG PROPERTY
        'Form to Open.Control Name
        'HERE WE JUMP (GOTO) ANOTHER FORM AND CONTROL IF REQUIRED
        'T3NT.T3_45_5_ADDRESS
        'MAKE THE FIRST PART OF THE TAG ".No VB or cs file"
        'MAKE THE SECOND PART THE CONTROL NAME TO FOCUS ON.
        Try


            Dim linkCommand As Array, toForm As String, toControl As String, toRow As Integer
            linkCommand = Split(sender.Tag, ".")
            toForm = linkCommand(0).ToString.ToUpper
            toControl = linkCommand(1).ToString.ToUpper
            If toControl.StartsWith("_") = False Then toControl = "_" & toControl
            ' The third part is converted to Integer implicitly. A non-numeric row, a Tag with no
            ' dot, or a missing Tag throws and ends in the message box below.
            If linkCommand.Length = 3 Then toRow = linkCommand(2) Else toRow = 1
            RemoteClass.OpenFormRequest(toForm, toRow, -1)
            T3JumpTo(toForm, toControl)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

End Class
