' Holds one T3MBMJ schedule record and computes its derived line amounts from the entered lines.
' The constructor picks the data connection: a direct instance is hidden and may use either
' connection, while a form-backed instance uses the persistent connection and hooks the add
' events. Form activity (focus loss, page change, deactivation, dependent updates) funnels into
' DoCalculationsOnThisDataEntryForm. That method runs InternalCalcuations, refreshes the display,
' raises DataChangedEvent and writes the row through UpdateRow. Deactivation and closing then
' commit the persistent connection.
Imports Common

Public Class T3MBMJSCHEDULE : Inherits T3MBMJ_Schedule_Fields

    ''' <summary>
    ''' Raised by DoCalculationsOnThisDataEntryForm with ValidateEvent after every completed
    ''' recalculation.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#Region "Snapshot Code"
    ''' <summary>
    ''' Snapshot flag that is cleared on recalculation, company change and opening, and tested in
    ''' InitFieldsDef.
    ''' </summary>
    Private SS As Snapshot
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
#End Region
    Private Loading As Boolean

    ''' <summary>
    ''' A direct instance stays hidden and uses the persistent or non-persistent connection as
    ''' asked. Otherwise it always uses the persistent connection, updates on a background worker,
    ''' and reinitialises fields before an add through BeforeAdd.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)


        TableName = "T3MBMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"

        Key2Name = "~~~~~~"
        IdentityField = "T3MBMJ_ID"

        FormTitle = "T3mbmj Summary"

        AutoAddAtEof = False

        InitFields()
        Me.AssociatedForms.Clear()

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
            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Sub Setup()

        Me.CompanyNumber = CurrentCompanyNumber

    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & Me.TableName & " not setup correctly.")
    End Sub
    Sub Setup3()

    End Sub
    ''' <summary>
    ''' All twelve bracket cells of each bracket table are zeroed first, so after a run only the
    ''' chosen bracket's column holds values. Without this, a column from an earlier run would leak
    ''' into the _Line10 sum.
    ''' </summary>
    Sub InternalCalcuations()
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


        _Line33c1 = 0
        _Line33c2 = 0
        _Line33c3 = 0
        _Line35c1 = 0
        _Line35c2 = 0
        _Line35c3 = 0
        _Line37c1 = 0
        _Line37c2 = 0
        _Line37c3 = 0
        _Line39c1 = 0
        _Line39c2 = 0
        _Line39c3 = 0

        ' Exactly one column gets _Line1. For example, 50000 falls in the second bracket: 50000 -
        ' 31000 = 19000, then RoundCur(19000 * 0.1275) = RoundCur(2422.5), plus 3348, goes to
        ' _Line8c2.
        If _Line1 <= 31000 Then
            _Line2c1 = _Line1
            _Line4c1 = (_Line2c1 - 0)
            _Line6c1 = RoundCur((_Line4c1 * 0.108))
            _Line8c1 = (_Line6c1 - 0)
        ElseIf _Line1 <= 67000 Then
            _Line2c2 = _Line1
            _Line4c2 = (_Line2c2 - 31000)
            _Line6c2 = RoundCur((_Line4c2 * 0.1275))
            _Line8c2 = (_Line6c2 + 3348)
        Else
            _Line2c3 = _Line1
            _Line4c3 = (_Line2c3 - 67000)
            _Line6c3 = RoundCur((_Line4c3 * 0.174))
            _Line8c3 = (_Line6c3 + 7938)
        End If

        ' Flat rate on the whole of _Line1, used instead of the brackets only for inter vivos
        ' trusts.
        _Line9 = RoundCur((_Line1 * 0.174))
        ' Any TrustType value not listed here leaves _Line10 at its previous value.
        Select Case GetTrustType(getT3ReturnClass())

            Case Crud.TrustType.Testamentary
                _Line10 = _Line8c1 + _Line8c2 + _Line8c3

            Case Crud.TrustType.InterVivos
                _Line10 = _Line9

            Case Crud.TrustType.unknown
                _Line10 = 0

        End Select

        ' Splits _Line17AS11 at 200 so that the two parts take different rates. For example, 350
        ' gives _Line11x = 200 and _Line12x = 150, while 150 gives 150 and 0.
        If _Line17AS11 <= 200 Then
            _Line11x = _Line17AS11
            _Line12x = 0
        Else
            _Line11x = 200
            _Line12x = _Line17AS11 - 200
        End If

        _Line11 = RoundCur((_Line11x * 0.108))
        _Line12 = RoundCur((_Line12x * 0.174))
        _Line13 = _Line11 + _Line12
        _Line14 = RoundCur((_line50Return * 0.108))
        _Line15 = RoundCur((_Line24S8 * 0.35))
        _Line16 = RoundCur((_Line31S8 * 0.125))
        _Line17 = RoundCur((_Line30S11 * 0.5))

        _Line18 = _Line13 + _Line14 + _Line15 + _Line16 + _Line17
        ' _Line19 is the shortfall of _Line10 over _Line18 and never goes below zero.
        If _Line18 < _Line10 Then
            _Line19 = _Line10 - _Line18
        Else
            _Line19 = 0
        End If
        _Line21 = _Line19 + _Line20
        ' _Line22 is used as a percentage, and _Line25 is its complement. For example, 60 gives
        ' _Line23 = 60% of _Line21, and _Line26 = 40% of _Line24.
        _Line23 = RoundCur(_Line21 * _Line22 / 100)
        _Line24 = _Line15 + _Line16
        _Line25 = 100 - _Line22
        _Line26 = RoundCur(_Line24 * _Line25 / 100)
        If _Line26 < _Line23 Then
            _Line27 = _Line23 - _Line26
        Else
            _Line27 = 0
        End If

        ' Second bracket table on _Line32. Each base equals the previous bracket's top value: 400
        ' * 0.75 = 300, and 350 * 0.5 + 300 = 475. So 600 gives RoundCur(200 * 0.5) + 300 = 400.
        ' Above 1275 the result is fixed at 650.
        If _Line32 <= 400 Then
            _Line33c1 = _Line32
            _Line35c1 = (_Line33c1 - 0)
            _Line37c1 = RoundCur((_Line35c1 * 0.75))
            _Line39c1 = _Line37c1 + 0
            _Line28 = _Line39c1
        ElseIf _Line32 <= 750 Then
            _Line33c2 = _Line32
            _Line35c2 = (_Line33c2 - 400)
            _Line37c2 = RoundCur((_Line35c2 * 0.5))
            _Line39c2 = _Line37c2 + 300
            _Line28 = _Line39c2
        ElseIf _Line32 <= 1275 Then
            _Line33c3 = _Line32
            _Line35c3 = (_Line33c3 - 750)
            _Line37c3 = RoundCur((_Line35c3 * 0.3333))
            _Line39c3 = _Line37c3 + 475
            _Line28 = _Line39c3
        Else
            _Line28 = 650
        End If

        _Line30 = _Line28 + _Line29
        ' _Line31 is what remains of _Line27 after _Line30, floored at zero.
        If _Line30 < _Line27 Then
            _Line31 = _Line27 - _Line30
        Else
            _Line31 = 0
        End If

    End Sub
    Sub ZeroTotals()


    End Sub
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function


    ''' <summary>
    ''' Matches fieldName case-insensitively through ToString.ToUpper. Any name other than PAYMENTS
    ''' or SLIPS maps to the "_INTERNAL_" entry.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                CalculationMappings = New Common.Globals2.CalculationMappings("T3mbmj", "payments", "")
                Exit Function
            Case "SLIPS"
                CalculationMappings = New Common.Globals2.CalculationMappings("T3mbmj", "_SCHEDULECOUNT_", "isactive")
                Exit Function
        End Select

        CalculationMappings = New Common.Globals2.CalculationMappings("T3mbmj", "_INTERNAL_", "")
    End Function

    Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        With combo
            .Items.Clear()
        End With
    End Sub

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()

    End Sub

    ''' <summary>
    ''' Sets default values after InitFields, so a new record starts under the current company.
    ''' </summary>
    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled = True Then

        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe, so any recalculation or dependent update triggered during
    ''' disposal exits at its Suspended check.
    ''' </summary>
    Sub Dispose()

        Me.Suspended = True

        Me.DisposeMe()

    End Sub
    Sub BeforeCompanyNumberChanged2()

    End Sub
    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Central recalculation path, reached from focus loss, page changes, deactivation, CodeBlock11
    ''' and UpdateDependentData. It stops early when focus events are being ignored, when no company
    ''' is selected, or when the record or company control is suspended.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t1 As New OurTimer
        t1.StartTimer()
        t1.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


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
        ' Must run before RefreshDisplay and UpdateRow, so that the shown and saved values include
        ' the new totals.
        InternalCalcuations()

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.ValidateEvent)
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & t1.ElapsedTimeAsString & ")")


    End Sub

    ''' <summary>
    ''' Called when another record changes. It recalculates this record, which already writes the
    ''' row, and then calls UpdateRow again.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t1 As New OurTimer
        t1.StartTimer()
        t1.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & t1.ElapsedTimeAsString & ")")


    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus is cleared here, so only one activation is skipped. After that, the position
    ''' indicator is updated and data is reloaded when already loaded.
    ''' </summary>
    Sub Activated(ByVal declass)

        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        If Me.DataLoadedInClass Then
            Me.RefreshFromDatabase()
        End If


    End Sub

    ''' <summary>
    ''' Recalculates before committing, so the committed data includes the latest derived lines.
    ''' </summary>
    Sub Deactivated(ByVal declass)

        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub


    ''' <summary>
    ''' FormIsClosing is set before the commit.
    ''' </summary>
    Sub Closing()
        Me.FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Opening()
        SS.Enabled = False
    End Sub

    Sub AfterAdd()


    End Sub

    Sub BeforeNavigate()


    End Sub

    ''' <summary>
    ''' Runs before an add only for form-backed instances, which are the ones that register this
    ''' handler.
    ''' </summary>
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()

    End Sub

    Sub BeforeDelete()

    End Sub

    Sub AfterDelete()

    End Sub

    Sub PageChanging()

        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Sub FlipForm()

    End Sub

    ''' <summary>
    ''' An overrides string made only of commas, such as ",,", counts as empty and skips the
    ''' confirmation. Overrides are cleared only when the user confirms. A recalculation follows
    ''' either way.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed = True Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub


    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.VBForm.close()

    End Sub
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Opens the T3mbmj form in group 1, passing -1.
        RemoteClass.OpenFormRequest("T3mbmj", 1, -1)

    End Sub
    Public Sub CodeBlock13(sender As System.Object, e As System.EventArgs)

        Dim x As New FilingStatusUpdateDialog

        x.Startup(CompanyNumber, "T3MBMJ")

    End Sub
    ''' <summary>
    ''' sender.Tag is read as "FORM.table" or "FORM.table.group". For example, "ABC.def.2" opens
    ''' form ABC in group 2 and jumps to "_DEF". Without a third part the group is 1. Anything that
    ''' fails, such as a Tag without a dot or a non-numeric group, ends in the same message box.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Try
            Dim formName As String
            Dim linkedTableName As String
            Dim parts As Array = Split(sender.Tag, ".")
            formName = parts(0).ToString.ToUpper
            linkedTableName = parts(1).ToString.ToUpper
            If Not linkedTableName.StartsWith("_") Then
                linkedTableName = "_" & linkedTableName
            End If
            Dim formGroup As Integer
            If parts.Length = 3 Then
                formGroup = parts(2)
            Else
                formGroup = 1
            End If

            RemoteClass.OpenFormRequest(formName, formGroup, -1)

            Me.T3JumpTo(formName, linkedTableName)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub
End Class
