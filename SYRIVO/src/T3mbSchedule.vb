' Holds one company's row of the T3MB schedule, works out its derived lines from entered and
' linked values, and writes the row back through the inherited CRUD base. Values arrive from other
' schedules through UpdateDependentData: T3RETSchedule, T3S8SCHEDULE, T3S11SCHEDULE and
' T3S12Schedule. Any field not listed as overridden is copied in. If a copied value changed,
' DoCalculationsOnThisDataEntryForm runs InternalCalcuations, refreshes the screen when the form
' is displayed, raises DataChangedEvent and saves with UpdateRow. The constructor chooses between
' a hidden direct instance and a form-backed one, and this choice sets the connection and the
' add-event wiring. Deactivating or closing the form commits the persistent connection.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports DT.DataAccess
Imports DT.DataAccessInterface
Imports System
Imports Common
Imports Common.EnterpriseConversions
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports SYRIVO.CrudFactoryObject
Imports SYRIVO.Crud
Imports Common.RemoteClass
Imports Common.CompanyNumberControl
Imports Common.RatesConstants
Public Class T3MBSCHEDULE
    Inherits T3MB_Schedule_Fields
    Private Loading As Boolean
    Public Event DataChangedEvent(tableName As String, e As ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    Private SS As Snapshot
    '---[ our constructor ]--------------------------------------------------------------------------------------
    Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T3MB"
        KeyCount = 1 ' this table uses 1 key fields to identify each row
        Key1Name = "CompanyNumber" ' CompanyNumber
        Key2Name = "~~~~~~" '   itemName
        IdentityField = "T3MB_ID"

        FormTitle = "T3MB Schedule"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection(ConnectionStateType.Closed)
                DTCrudx = DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True ' this forces the update to be running in a separate thread
            SetupAssociatedForms(AssociatedForms, TableName)
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            ' These handlers exist only in form-backed mode, so BeforeAdd and AfterAdd never run
            ' for a direct instance.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd

        End If
        ' For debugging always setup the debug monitor window to use ours.
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    ''' <summary>
    ''' Binds the row to whichever company is current when called, so call it after the current
    ''' company is set.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(deDriver As Object, str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub
    Public Sub Setup3()

    End Sub
    ''' <summary>
    ''' Every bracket column is cleared first so that only the column picked below holds values.
    ''' Without this, figures from an earlier, different bracket would stay behind and be summed
    ''' into _Line13.
    ''' </summary>
    Sub InternalCalcuations()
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

        ' The trust type picks the bracket branch below. For an unknown type, all bracket columns
        ' and _Line1x stay zero, so _Line13 ends up 0.
        Dim testExemptNew2 As TrustType = GetTrustType(getT3ReturnClass)
        Select Case testExemptNew2
            Case TrustType.Testamentary
                ' Worked example: _Line1 = 50000 falls in the middle bracket. Then _Line4c2 =
                ' 19000, _Line6c2 = RoundCur(19000 * 0.1275) = 2422.50, and _Line8c2 = 5770.50.
                If _Line1 <= 31000 Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0
                    _Line6c1 = RoundCur(_Line4c1 * 0.108)
                    _Line8c1 = _Line6c1 + 0
                ElseIf _Line1 <= 67000 Then
                    _Line2c2 = _Line1
                    _Line4c2 = _Line1 - 31000
                    _Line6c2 = RoundCur(_Line4c2 * 0.1275)
                    _Line8c2 = _Line6c2 + 3348
                Else
                    _Line2c3 = _Line1
                    _Line4c3 = _Line1 - 67000
                    _Line6c3 = RoundCur(_Line4c3 * 0.174)
                    _Line8c3 = _Line6c3 + 7938
                End If
            Case TrustType.InterVivos
                _Line1x = _Line1
        End Select
        ' _Line1x is non-zero only for an inter vivos trust, so _Line9 is zero for the other
        ' types.
        _Line9 = RoundCur(_Line1x * 0.174)
        ' Splits _Line17AS1 at 200. For 500, _Line10x = 200 and _Line11x = 300, giving _Line10 =
        ' 21.60, _Line11 = 52.20 and _Line12 = 73.80.
        _Line10x = Math.Min(200, _Line17AS1)
        _Line11x = Math.Max(0, _Line17AS1 - 200)
        _Line10 = RoundCur(_Line10x * 0.108)
        _Line11 = RoundCur(_Line11x * 0.174)
        _Line12 = _Line10 + _Line11
        If testExemptNew2 = TrustType.Testamentary Then _Line13 = _Line8c1 + _Line8c2 + _Line8c3
        If testExemptNew2 = TrustType.InterVivos Then _Line13 = _Line9
        If testExemptNew2 = TrustType.unknown Then _Line13 = 0
        ' Falls by 0.09 for each unit of _Line50Return and is held at zero once 0.09 *
        ' _Line50Return reaches 2065. For 10000 it gives (2065 - 900) * 0.108 = 125.82.
        _Line14 = Math.Max(2065 - (0.09 * _Line50Return), 0) * 0.108
        _Line15 = Math.Max(_Line13 - _Line14, 0)

        _Line17 = RoundCur(_Line24S8 * 0.3783)
        _Line18 = RoundCur(_Line31S8 * 0.0875)
        _Line19 = RoundCur(_Line30S11 * 0.5)

        ' _Line16 is read as stored; this method never assigns it.
        _Line20 = _Line16 + _Line17 + _Line18 + _Line19
        ' Floored at zero, so credits larger than the tax leave _Line21 at 0 rather than going
        ' negative.
        _Line21 = Math.Max(_Line15 - _Line20, 0)
        _Line23 = _Line21 + _Line22
        ' Second bracket table on _LineA. For 600: _P2Line3c2 = 200, _P2Line5c2 = 100, and _Line25
        ' = 400. Any value above 1275 takes the flat 650.
        If _LineA <= 400 Then
            _P2Line1c1 = _LineA
            _P2Line3c1 = _P2Line1c1 - 0
            _P2Line5c1 = RoundCur(_P2Line3c1 * 0.75)
            _P2Line7c1 = _P2Line5c1 + 0
            _Line25 = _P2Line7c1
        ElseIf _LineA <= 750 Then
            _P2Line1c2 = _LineA
            _P2Line3c2 = _P2Line1c2 - 400
            _P2Line5c2 = RoundCur(_P2Line3c2 * 0.5)
            _P2Line7c2 = _P2Line5c2 + 300
            _Line25 = _P2Line7c2
        ElseIf _LineA <= 1275 Then
            _P2Line1c3 = _LineA
            _P2Line3c3 = _P2Line1c3 - 750
            _P2Line5c3 = RoundCur(_P2Line3c3 * 0.3333)
            _P2Line7c3 = _P2Line5c3 + 475
            _Line25 = _P2Line7c3
        Else
            _Line25 = 650
        End If
        _Line24 = _LineA
        _Line27 = _Line25 + _Line26
        _Line28 = Math.Max(_Line23 - _Line27, 0)

    End Sub
    Sub ZeroTotals()

    End Sub

    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Dim Result = True
        Return Result
    End Function
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' The name is upper-cased before matching, so any casing of "payments" or "slips" maps the
    ''' same. Every other field is treated as internal to the slip.
    ''' </summary>
    Public Function CalculationMappings(fieldName) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New CalculationMappings("T3mb", "payments", "")
            Case "SLIPS"
                Return New CalculationMappings("T3mb", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New CalculationMappings("T3mb", "_INTERNAL_", "")  ' Internal to the slip
        End Select
    End Function
    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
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

    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then

        End If
    End Sub
    ''' <summary>
    ''' Suspended is set before disposing so that calculation or dependency calls arriving during
    ''' teardown take their early exits.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()


        ' Clears the snapshot flag when the company changes.
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns early when focus-loss handling is being ignored, when there is no current company,
    ''' or when either this object or company control is suspended. Otherwise it validates, fills
    ''' the company name, recalculates, refreshes and notifies listeners. It saves the row last, so
    ''' DataChangedEvent fires before the row is written.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return
        Dim timer As New OurTimer
        timer.StartTimer()
        timer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ShowRequiredTip()


        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)


        End If

        If ToBeDisplayed Then

            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)


        End If


        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)

        End If
        RaiseEvent DataChangedEvent(TableName, ActionType.Update)

        SS.Enabled = False
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + timer.ElapsedTimeAsString() + ")")
    End Sub

    ''' <summary>
    ''' The sender's type name, upper-cased, picks which linked lines to copy. Each copy is skipped
    ''' when that target field is in the override list. The change flag from each call is passed
    ''' into the next, so one change anywhere triggers a full recalculation.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As ActionType)
        Dim timer As New OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        SomeThingWasChangedInUDD = False
        Dim TypeChange As String = declass.GetType().ToString.ToUpper
        Dim DEPart1 As T3RETSchedule
        Dim DEPart11 As T3S8SCHEDULE
        Dim DEPart111 As T3S11SCHEDULE
        Dim DEPart12 As T3S12Schedule
        ' Part 1
        If TypeChange = "SYRIVO.T3RETSCHEDULE".ToUpper Then
            DEPart1 = declass
            ' A trust type or location change counts as a change even when no line value moved,
            ' because InternalCalcuations branches on the trust type.
            SomeThingWasChangedInUDD = HasTrustTypeChanged(declass)
            SomeThingWasChangedInUDD = HasTrustLocationChanged(declass) Or SomeThingWasChangedInUDD
            If Not IsOverridden("_Line1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, DEPart1._Line56)
        ElseIf TypeChange = "SYRIVO.T3S8SCHEDULE".ToUpper Then
            DEPart11 = declass
            If Not IsOverridden("_Line24S8") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, DEPart11._Line24)
            If Not IsOverridden("_Line31S8") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, DEPart11._Line31)
        ElseIf TypeChange = "SYRIVO.T3S11SCHEDULE".ToUpper Then
            DEPart111 = declass
            If Not IsOverridden("_Line17AS1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, DEPart111._Line17A)
            If Not IsOverridden("_Line30S11") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, DEPart111._Line30)
        ElseIf TypeChange = "SYRIVO.T3S12SCHEDULE".ToUpper Then
            DEPart12 = declass
            If Not IsOverridden("_Line22") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line22, DEPart12._P6LineG)

        End If

        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If

        ' Runs whether or not anything was copied, so the row is saved on every dependency
        ' notification.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + timer.ElapsedTimeAsString() + ")")
    End Sub
    ''' <summary>
    ''' A pending IgnoreLoseFocus is used up here: the flag is cleared and this activation skips the
    ''' database refresh.
    ''' </summary>
    Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Return
        UpdatePositionIndicator("")  ' normally this is hidden, but it will show if we are in ProgrammersMode
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    ''' <summary>
    ''' Recalculating first means the row is saved before the commit, so the commit includes the
    ''' latest values.
    ''' </summary>
    Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")


        CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
    End Sub

    Sub Opening()
        SS.Enabled = False
    End Sub

    Sub AfterAdd()

    End Sub


    Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' Resets fields and company defaults before a new row is added.
    ''' </summary>
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()

    End Sub
    Sub AfterDelete()

    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()

    End Sub


    ''' <summary>
    ''' _Overrides is a comma-separated list, so removing commas shows whether any name is in it.
    ''' Clearing it only after confirmation lets later dependency updates copy into those fields
    ''' again.
    ''' </summary>
    Sub CodeBlock11(sender As Object, e As EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")

        ShowMessageBox(TextCalculationsComplete, "")

    End Sub
    Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub
    Sub CodeBlock10(sender As Object, e As EventArgs)
        OpenFormRequest("T3mb", 1, -1)
    End Sub

    Sub CodeBlock13(sender As Object, e As EventArgs)
        With New FilingStatusUpdateDialog
            .Startup(CompanyNumber, "T3MB")
        End With
    End Sub

    ''' <summary>
    ''' The sender's Tag is read late-bound as "table.field" or "table.field.instance". For example,
    ''' "t3ret.line56.2" opens T3RET instance 2 and jumps to _LINE56. A missing part or a
    ''' non-numeric instance throws inside the Try, and the user only gets the message box.
    ''' </summary>
    Sub CodeBlock14(sender As Object, e As EventArgs)  ' Jump to...
        Try
            Dim x As Array = Split(sender.Tag, ".")
            Dim tn As String = x(0).ToString.ToUpper
            Dim fn As String = x(1).ToString.ToUpper
            If Not fn.StartsWith("_") Then
                fn = "_" + fn
            End If
            Dim instance As Integer
            If x.Length = 3 Then
                instance = x(2)
            Else
                instance = 1
            End If
            OpenFormRequest(tn, instance, -1)
            T3JumpTo(tn, fn)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub
    ''' <summary>
    ''' A value-type holder, so SS starts with Enabled False until something sets it.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
End Class
