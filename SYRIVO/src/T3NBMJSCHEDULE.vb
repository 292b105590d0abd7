' Computes and keeps one schedule record keyed by CompanyNumber, on top of the inherited field
' class. The constructor picks a data connection and, for displayed instances, wires the add
' handlers. Lifecycle hooks and button handlers (Activated, Deactivated, PageChanging,
' CodeBlock11) lead into DoCalculationsOnThisDataEntryForm. That method checks its guards, runs
' InternalCalcuations to derive the computed lines from the entered ones, refreshes the display
' when shown, raises DataChangedEvent and writes the row with UpdateRow. Deactivated and Closing
' then commit the persistent connection.
Imports Common
Imports Common.Globals
Public Class T3NBMJSCHEDULE

    Inherits T3NBMJ_Schedule_Fields

    Private Loading As Boolean

    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' Snapshot flag that is cleared when the company changes, when the form opens and at the end
    ''' of each calculation pass.
    ''' </summary>
    Private SS As Snapshot

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "T3NBMJ"

        KeyCount = 1
        Key1Name = "CompanyNumber"

        Key2Name = "~~~~~~"

        IdentityField = "T3NBMJ_ID"

        FormTitle = "T3nbmj Summary"

        AutoAddAtEof = False

        InitFields()

        AssociatedForms.Clear()

        ' Direct instances stay hidden and use the persistent or the plain connection as asked.
        ' Displayed instances always use the persistent one, update through a background worker
        ' and run BeforeAdd and AfterAdd around each add.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If


        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()

        CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub

    Public Sub Setup2(deDriver As Object, str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()

    End Sub

    'copied from T3NBMJ so Summary and Worksheets were identical
    Public Sub InternalCalcuations()
        ' Every bracket column is zeroed first, so only the column picked below holds values. The
        ' Testamentary sum into _Line10 then equals that one column.
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line2c4 = 0
        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line4c4 = 0
        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line6c4 = 0
        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0
        _Line8c4 = 0

        ' The bracket is picked by _Line1 alone. For example, 50000 exceeds 35707 but not 71415,
        ' so column 2 gets 50000, _Line4c2 = 14293, _Line6c2 = RoundCur(2072.485) and _Line8c2
        ' adds 3446 to that.
        If _Line1 <= 35707 Then

            _Line2c1 = _Line1
            _Line4c1 = _Line2c1 - 0
            _Line6c1 = RoundCur(_Line4c1 * 0.0965)
            _Line8c1 = _Line6c1 + 0
        Else
            If _Line1 <= 71415 Then

                _Line2c2 = _Line1
                _Line4c2 = _Line2c2 - 35707
                _Line6c2 = RoundCur(_Line4c2 * 0.145)
                _Line8c2 = _Line6c2 + 3446
            Else
                If _Line1 <= 116105 Then

                    _Line2c3 = _Line1
                    _Line4c3 = _Line2c3 - 71415
                    _Line6c3 = RoundCur(_Line4c3 * 0.16)
                    _Line8c3 = _Line6c3 + 8623
                Else

                    _Line2c4 = _Line1
                    _Line4c4 = _Line2c4 - 116105
                    _Line6c4 = RoundCur(_Line4c4 * 0.17)
                    _Line8c4 = _Line6c4 + 15774
                End If
            End If
        End If
        ' Flat rate on the whole _Line1, whatever the bracket; only the InterVivos case uses it.
        _Line9 = Globals.RoundCur(_Line1 * 0.17)

        ' TrustType values not listed here leave _Line10 as it was before this call.
        Select Case GetTrustType(getT3ReturnClass)
            Case TrustType.Testamentary

                _Line10 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4

            Case TrustType.InterVivos

                _Line10 = _Line9

            Case TrustType.unknown

                _Line10 = 0.0

        End Select


        ' The first 200 of _Line17AS11 goes to _Line11x and the rest to _Line12x. For example, 350
        ' gives 200 and 150; 120 gives 120 and 0.
        If _Line17AS11 <= 200 Then

            _Line11x = _Line17AS11
            _Line12x = 0
        Else
            _Line11x = 200
            _Line12x = _Line17AS11 - 200
        End If
        _Line11 = RoundCur(_Line11x * 0.0965)

        _Line12 = RoundCur(_Line12x * 0.1795)

        _Line14 = RoundCur(_Line24S8 * 0.3867)

        _Line15 = RoundCur(_Line31S8 * 0.265)

        _Line16 = RoundCur(_Line30S11 * 0.57)

        ' _Line13 is taken as entered; it is not derived in this method.
        _Line17 = _Line13 + _Line14 + _Line15 + _Line16

        _Line20 = _Line18 + _Line19

        _Line22 = RoundCur(_Line20 * _Line21)

        _Line23 = _Line14 + _Line15

        _Line25 = RoundCur(_Line23 * _Line24)

        ' Clamped at zero. For example, _Line22 = 1000 and _Line25 = 400 give 600, but _Line25 =
        ' 1200 gives 0 rather than -200.
        If _Line25 < _Line22 Then
            _Line26 = _Line22 - _Line25
        Else
            _Line26 = 0
        End If

        ' Same zero floor: _Line28 is what remains of _Line26 after _Line27, or 0.
        If _Line27 < _Line26 Then
            _Line28 = _Line26 - _Line27
        Else
            _Line28 = 0
        End If
    End Sub

    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Returns True whatever fixIfInvalid is, so callers never see a failure from this class.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean


        Return True

    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matching is case-insensitive. Any name other than PAYMENTS or SLIPS maps to the internal
    ''' marker.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3nbmj", "payments")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3nbmj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3nbmj", "_INTERNAL_")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    ' utility function to restore previously saved data
    Public Sub Revert()
        RevertSlip()
    End Sub

    Public Sub Reverting()

    End Sub

    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If

    End Sub

    Public Sub Dispose()

        ' additional clear up, besides that done in  DisposeMe()

        Suspended = True

        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()

        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Guards run in order: a pending focus-ignore, then no current company, then suspension of
    ''' this form or the company control. Each one exits before any field changes.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Return

        Dim timer As New OurTimer
        timer.StartTimer()

        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        If AutoAddAtEof Then

        End If

        If PickListOn Then
        End If


        ShowRequiredTip()


        isValid(True) 'really just to reset dataEntered flag.

        CheckCompanyObject(True)

        If ToBeDisplayed Then

            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        End If

        ' Calculated before RefreshDisplay so the controls show the new values rather than the
        ' previous pass.
        InternalCalcuations()

        If ToBeDisplayed Then

            RefreshDisplay(controlInFocus)

        End If


        ' Listeners are told before the row is written, and SS is cleared just ahead of UpdateRow.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.RecordContentChanged)

        SS.Enabled = False

        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timer.ElapsedTimeAsString & ")")


    End Sub

    ''' <summary>
    ''' The recalculation goes through DoCalculationsOnThisDataEntryForm, which applies its own
    ''' guards on top of the suspension check here.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim timer As New OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        DoCalculationsOnThisDataEntryForm("")


        UpdateRow(Me)


        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' A set IgnoreLoseFocus is consumed by exactly one activation: it is cleared and nothing else
    ''' runs, so the next activation refreshes as normal.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        'are we reactivating because something moved the form in front and, presumably, screwed up recalculations ?
        If IgnoreLoseFocus Then

            IgnoreLoseFocus = False

            Exit Sub

        End If


        If CheckForNoCurrentCompany() Then Return


        UpdatePositionIndicator()

        ProgrammersModeStatusMessage()


        ' Reloads only when data is already held, so a first activation does not query the
        ' database.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Calculations run first so the row they write is part of what the commit saves.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP()

    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the commit so any handler reached during the commit can see that
    ''' the form is closing.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub

    Public Sub Opening()

        SS.Enabled = False

    End Sub


    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' Fields are reset before the defaults are applied, so the new record starts with the current
    ''' company number.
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
    ''' _Overrides counts as empty when only commas remain. For example, ",," skips the prompt, and
    ''' "x," asks before clearing. The recalculation and the message run whether or not the user
    ''' confirms.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Globals.Confirm(RatesConstants.TextConfirmClearOverride,
                        RatesConstants.TextClearOveriddenFields) Then _Overrides = ""

        End If


        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then

            RefreshDisplay("")

        End If


        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete)


    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3nbmj", 1)
    End Sub


    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim filingStatusUpdateDialog As New FilingStatusUpdateDialog

        filingStatusUpdateDialog.Startup(CompanyNumber, "T3NBMJ")

    End Sub

#Region "T3 Form jumping - follow link"

    ''' <summary>
    ''' sender.Tag is split on dots as form, field and optional version. For example, "abc.line5"
    ''' opens ABC version 1 and jumps to _LINE5, while "abc._line5.2" opens version 2.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Try

            Dim stringSplit As Array = Split(sender.Tag, ".")

            Dim Form_Name As String = stringSplit(0).ToString.ToUpper
            Dim Field_Name As String = stringSplit(1).ToString.ToUpper

            If Not Field_Name.StartsWith("_") Then Field_Name = "_" & Field_Name

            Dim Form_version As Integer

            ' A version part that is not numeric, or a tag with fewer than two parts, throws. The
            ' Catch then shows the message instead of opening a form.
            If stringSplit.Length = 3 Then Form_version = stringSplit(2) Else Form_version = 1

            RemoteClass.OpenFormRequest(Form_Name, Form_version)

            T3JumpTo(Form_Name, Field_Name)

        Catch ex As Exception

            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")

        End Try

    End Sub


#End Region

    ''' <summary>
    ''' Holds only the Enabled flag, stored in the SS field.
    ''' </summary>
    Private Structure Snapshot

        Public Enabled As Boolean

    End Structure

End Class
