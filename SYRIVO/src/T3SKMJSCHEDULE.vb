' Holds the entry logic for a single-record "T3skmj" schedule, keyed by company number, with the
' fields inherited from T3SKMJ_Schedule_Fields. The constructor picks the database connection, and
' the form's lifecycle handlers (Activated, Deactivated, PageChanging, Closing) all route into
' DoCalculationsOnThisDataEntryForm. That method runs InternalCalcuations to derive the line
' values, refreshes the display, raises DataChangedEvent and writes the row through UpdateRow. The
' Snapshot flag SS is forced off on open, on company change and after each calculation pass.
Imports System.windows.forms
Imports CustomControls
Imports Common

Public Class T3SKMJSCHEDULE
    Inherits T3SKMJ_Schedule_Fields


    Private Loading As Boolean
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' A direct instance is hidden and uses the persistent connection (DTMainP) only when
    ''' isDirectPersistent is set, otherwise the normal DTMain. A form-backed instance always uses
    ''' DTMainP, allows background updates and hooks BeforeAdd/AfterAdd to the base class add
    ''' events.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        'Constuctor
        TableName = "T3SKMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3SKMJ_ID"
        FormTitle = "T3skmj Summary"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' OK to use background worker.
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub


    Public Sub Setup()
        ' This method will setup starting information within a slip.
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(deDriver As Object, str As String) ' SetUp must be called to allow recalcs, etc.
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Every column and bracket field is zeroed first, so only the bracket selected below holds
    ''' non-zero values. The rest of the chain feeds each line into the next in order, so the
    ''' statements must not be reordered.
    ''' </summary>
    Public Sub InternalCalcuations()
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

        _Line37c1 = 0
        _Line37c2 = 0
        _Line37c3 = 0

        _Line39c1 = 0
        _Line39c2 = 0
        _Line39c3 = 0

        _Line41c1 = 0
        _Line41c2 = 0
        _Line41c3 = 0

        _Line43c1 = 0
        _Line43c2 = 0
        _Line43c3 = 0

        ' Only one of the three columns is filled. For example, with _Line1 = 50000 the second
        ' column is used: 50000 - 40113 = 9887, times 0.13 is 1285.31, plus 4412 gives about
        ' 5697.31. The added 4412 is 40113 × 0.11 rounded, so results meet at the boundary.
        If _Line1 <= 40113 Then
            _Line2c1 = _Line1

            _Line4c1 = _Line2c1 - 0
            _Line6c1 = RoundCur(_Line4c1 * 0.11)
            _Line8c1 = _Line6c1 + 0
        ElseIf _Line1 <= 114610 Then
            _Line2c2 = _Line1
            _Line4c2 = _Line2c2 - 40113
            _Line6c2 = RoundCur(_Line4c2 * 0.13)
            _Line8c2 = _Line6c2 + 4412
        Else
            _Line2c3 = _Line1
            _Line4c3 = _Line2c3 - 114610
            _Line6c3 = RoundCur(_Line4c3 * 0.15)
            _Line8c3 = _Line6c3 + 14097
        End If

        _Line9 = RoundCur(_Line1 * 0.15)
        ' Only these three trust types assign _Line10; any other value leaves its previous
        ' contents in place.
        Select Case (GetTrustType(Me.getT3ReturnClass()))
            Case Crud.TrustType.Testamentary
                _Line10 = _Line8c1 + _Line8c2 + _Line8c3
            Case Crud.TrustType.InterVivos
                _Line10 = _Line9
            Case Crud.TrustType.unknown
                _Line10 = 0
        End Select

        If _Line11 < _Line10 Then
            _Line12 = _Line10 - _Line11
        Else
            _Line12 = 0
        End If

        ' The amount is split at 200. For example, 500 gives 200 at 0.11 (22) and 300 at 0.15
        ' (45), so _Line15 is 67.
        If _Line17AS11 <= 200 Then
            _Line13x = _Line17AS11
            _Line14x = 0
        Else
            _Line13x = 200
            _Line14x = _Line17AS11 - 200
        End If

        _Line13 = RoundCur(_Line13x * 0.11)
        _Line14 = RoundCur(_Line14x * 0.15)
        _Line15 = _Line13 + _Line14
        _Line16 = RoundCur(_Line24S8 * 0.3544)
        _Line17 = RoundCur(_Line31S8 * 0.3)
        _Line18 = RoundCur(_Line30S11 * 0.5)

        _Line19 = _Line15 + _Line16 + _Line17 + _Line18

        If _Line19 < _Line12 Then
            _Line20 = _Line12 - _Line19
        Else
            _Line20 = 0
        End If

        _Line22 = _Line20 + _Line21
        ' _Line23 and _Line26 are used directly as multipliers, so they are expected to be entered
        ' as fractions rather than percentages.
        _Line24 = RoundCur(_Line22 * _Line23)

        _Line25 = _Line16 + _Line17

        _Line27 = RoundCur(_Line25 * _Line26)

        If _Line27 < _Line24 Then
            _Line28 = _Line24 - _Line27
        Else
            _Line28 = 0
        End If

        _Line32 = _Line29 + _Line30

        If _Line32 < _Line28 Then
            _Line33 = _Line28 - _Line32
        Else
            _Line33 = 0
        End If

        If _Line34 < _Line33 Then
            _Line35 = _Line33 - _Line34
        Else
            _Line35 = 0
        End If

        ' _Line31 is a stepped amount capped at 650. For example, 600 gives (600 - 400) × 0.5 +
        ' 300 = 400. The top of each step meets the next: 400 → 300, 750 → 475, 1275 → about 650.
        ' _Line31 is computed after _Line17 has already used _Line31S8, so it does not feed back
        ' into this pass.
        If _Line36 <= 400 Then
            _Line37c1 = _Line36
            _Line39c1 = _Line37c1 - 0
            _Line41c1 = RoundCur(_Line39c1 * 0.75)
            _Line43c1 = _Line41c1 + 0
            _Line31 = _Line43c1
        ElseIf _Line36 <= 750 Then
            _Line37c2 = _Line36
            _Line39c2 = _Line37c2 - 400
            _Line41c2 = RoundCur(_Line39c2 * 0.5)
            _Line43c2 = _Line41c2 + 300
            _Line31 = _Line43c2
        ElseIf _Line36 <= 1275 Then
            _Line37c3 = _Line36
            _Line39c3 = _Line37c3 - 750
            _Line41c3 = RoundCur(_Line39c3 * 0.3333)
            _Line43c3 = _Line41c3 + 475
            _Line31 = _Line43c3
        Else
            _Line31 = 650

        End If

    End Sub

    Public Sub ZeroTotals()

    End Sub

    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Field names are matched without regard to case. Any name other than PAYMENTS or SLIPS maps
    ''' to the "_INTERNAL_" marker.
    ''' </summary>
    Public Function CalculationMappings(fieldName) As Global.Common.Globals2.CalculationMappings
        Select Case (fieldName.ToString.ToUpper)
            Case "PAYMENTS" : Return New Common.Globals2.CalculationMappings("T3skmj", "payments", "")
            Case "SLIPS" : Return New Common.Globals2.CalculationMappings("T3skmj", "_SCHEDULECOUNT_", "isactive")
            Case Else : Return New Common.Globals2.CalculationMappings("T3skmj", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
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

    Public Sub InitFieldsDef() ' Initialize the record 
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        Me.Suspended = True
        Me.DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False ' No snapshot logic needed
    End Sub

    ''' <summary>
    ''' The pass stops early while focus events are ignored, when no company is selected, or while
    ''' either this form or the company control is suspended. Otherwise it recalculates, raises
    ''' DataChangedEvent with notSpecified, and only then writes the row with UpdateRow.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Do calculations that will be recorded in the table.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim myTimer = New OurTimer()
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then ' Just update data, if required.
        End If
        If PickListOn Then
        End If
        ShowRequiredTip()
        isValid(True) ' So that all of the red tip-ofss appear

        ' Update the Name/Company field.
        CheckCompanyObject(True)

        If (ToBeDisplayed) Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        End If

        ' Implement the calculations
        InternalCalcuations()

        If (ToBeDisplayed) Then
            Me.RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.notSpecified)

        SS.Enabled = False

        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
    End Sub

    ''' <summary>
    ''' Other tables trigger this when their data changes. It repeats the full calculation pass,
    ''' then writes the row once more.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim myTimer = New OurTimer()
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
    End Sub

    ''' <summary>
    ''' If focus events are being ignored, the first activation only clears that flag and skips the
    ''' refresh. Data is reloaded from the database only once the class has loaded data.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then ' Temporary solution to bad form behavior
            IgnoreLoseFocus = False
            Return
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Refresh the form from the database.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Values are recalculated before the persistent connection is committed, so the commit
    ''' includes the latest derived lines.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' This commits the persistent connection; the direct non-persistent connection from the
    ''' constructor is not committed here.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False ' No snapshot logic needed
    End Sub

    Public Sub AfterAdd()
    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' Runs before each new record is added. It resets the fields and then restores the current
    ''' company number as the key.
    ''' </summary>
    Public Sub BeforeAdd()

        ' This code is added just once in all of the Screens shared code.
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

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' An overrides string made only of commas counts as empty, so the prompt appears only when
        ' at least one field name is listed. Calculations run whether or not the user agrees to
        ' clear the overrides.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If (ToBeDisplayed) Then
            Me.RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3skmj", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As New FilingStatusUpdateDialog
        i.Startup(CompanyNumber, "T3SKMJ")

    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim FieldNameToGoTo As String
            Dim FormToJumpTo As String
            Dim formIndex As Integer
            ' The sender's Tag has the form FORM.FIELD with an optional .INDEX. For example,
            ' "FORMX.amount.2" opens FORMX at index 2 and jumps to "_AMOUNT". A tag with no dot,
            ' or a non-numeric index, throws and ends in the message below.
            Dim x As Array = Split(sender.Tag, ".")
            FormToJumpTo = x(0).ToString.ToUpper
            FieldNameToGoTo = x(1).ToString.ToUpper
            If Not FieldNameToGoTo.StartsWith("_") Then FieldNameToGoTo = "_" & FieldNameToGoTo
            If x.Length = 3 Then
                formIndex = x(2)
            Else
                formIndex = 1
            End If
            RemoteClass.OpenFormRequest(FormToJumpTo, formIndex, -1)
            T3JumpTo(FormToJumpTo, FieldNameToGoTo)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

    ''' <summary>
    ''' Its only member is Enabled, which this class sets to False on open, on company change and
    ''' after each calculation pass.
    ''' </summary>
    Private SS As Snapshot
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

End Class
