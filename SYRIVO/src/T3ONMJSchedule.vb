' Implements a schedule form class for the T3ONMJ table, built on generated field storage, that
' pulls values from other schedules, computes its lines and saves the row. The constructor chooses
' the connection and whether the form is shown. When a T3MJ, T3RET, T3S8, T3S11 or T3S12 schedule
' changes, UpdateDependentData copies fields that are not overridden and, if any value changed,
' runs DoCalculationsOnThisDataEntryForm. That method runs InternalCalcuations, refreshes the
' display, raises DataChangedEvent and writes the row with UpdateRow. Deactivating or closing the
' form commits the persistent connection.
Imports System.Windows.Forms
Imports Common
Imports Common.Globals
Imports DT.DataAccess.ConnectionStateType
Imports Common.Crud
Imports Common.ProgrammersModeVariables
Public Class T3ONMJSCHEDULE
    Inherits SYRIVO.T3ONMJ_Schedule_Fields


    ''' <summary>
    ''' Declared but never read or written in this class.
    ''' </summary>
    Private Loading As Boolean
    ''' <summary>
    ''' isDirect builds a hidden instance with no add handlers, and isDirectPersistent picks between
    ''' the persistent (P) connection and the default one. A displayed instance always uses the
    ''' persistent connection, updates on a background worker, links to the T3MJ form and hooks
    ''' BeforeAdd and AfterAdd.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T3ONMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3ONMJ_ID"
        FormTitle = "T3onmj Summary"
        AutoAddAtEof = False
        ' InitFields must run before any field is read, and AssociatedForms is cleared so only the
        ' forms added below remain linked.
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Default)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            AssociatedForms.Add("T3MJ")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Sub Setup()

        ' Ties the record to the company that is currently selected.
        CompanyNumber = CurrentCompanyNumber
    End Sub
    'in case we need an actual data object of another class when we need it
    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' Passes both arguments straight to AddFormsExtendedMJ.
        AddFormsExtendedMJ(deDriver, str)
    End Sub
    Sub Setup3()
    End Sub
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
        'Lines 2 through 8 should not be flagged as changed by the udds
        'If the user changes trust location from LC to non-LB
        ' all that is necessary is to change the trust type and then it all should calculate right

        If _Line1 <= 36848 Then
            ' Example: _Line1 = 50000 takes the middle branch, so _Line4c2 = 13152 and _Line6c2 =
            ' RoundCur(1203.408), then 2229 is added. 2229 equals RoundCur(36848 × 0.0605), and
            ' 5601 equals 2229 plus 36850 × 0.0915, rounded.
            _Line2c1 = _Line1
            _Line4c1 = _Line1 - 0
            _Line6c1 = RoundCur(_Line4c1 * 0.0605)
            _Line8c1 = _Line6c1 + 0
        ElseIf _Line1 <= 73698 Then
            _Line2c2 = _Line1
            _Line4c2 = _Line1 - 36848
            _Line6c2 = RoundCur(_Line4c2 * 0.0915)
            _Line8c2 = _Line6c2 + 2229
        Else
            _Line2c3 = _Line1
            _Line4c3 = _Line1 - 73698
            _Line6c3 = RoundCur(_Line4c3 * 0.1116)
            _Line8c3 = _Line6c3 + 5601
        End If
        ' Computed for every trust type, but only an inter vivos trust uses it as _Line10.
        _Line9 = RoundCur(_Line1 * 0.1116)


        '_Line10
        _Line10 = 0
        ' _Line10 comes from the column totals for a testamentary trust and from _Line9 for an
        ' inter vivos trust, and stays 0 otherwise.
        Dim tt As Crud.TrustType = GetTrustType(getT3ReturnClass())
        If tt = TrustType.Testamentary Then
            _Line10 = _Line8c1 + _Line8c2 + _Line8c3
        End If
        If tt = TrustType.InterVivos Then
            _Line10 = _Line9
        End If
        If tt = TrustType.unknown Then
            _Line10 = 0  ' impossible
        End If

        '_Line13 
        _Line11 = RoundCur(_Line11X * 0.0605)
        _Line12 = RoundCur(_Line12x * 0.1116)
        _Line13 = _Line11 + _Line12

        _Line14 = RoundCur(_Line24S8 * 0.2384)
        _Line15 = RoundCur(_Line31S8 * 0.2566)
        _Line16 = RoundCur(_Line30S11 * 0.4033)

        _Line17 = _Line13 + _Line14 + _Line15 + _Line16
        _Line18 = Math.Max(_Line10 - _Line17, 0)


        _Line20 = _Line18 + _Line19
        ' _Line21 is a percentage. For example, _Line21 = 40 and _Line20 = 1000 give _Line22 = 400
        ' and _Line24 = 60.
        _Line22 = _Line21 * _Line20 / 100
        _Line23 = _Line14 + _Line15
        _Line24 = 100 - _Line21

        If True Then
            _Line26 = Math.Max(0, _Line22 - _Line25)
        Else
            _Line26 = _Line22
        End If

        ' Each amount applies only above its own threshold. For example, _Line26 = 6000 gives
        ' _Line27 = 348.6 and _Line28 = 226.8 before rounding, so _Line30 is about 6575.4.
        _Line27 = Math.Max(RoundCur((_Line26 - 4257) * 0.2), 0)
        _Line28 = Math.Max(RoundCur((_Line26 - 5370) * 0.36), 0)
        _Line29 = _Line27 + _Line28
        _Line30 = _Line26 + _Line29

        _Line32 = Math.Max(_Line30 - _Line31, 0)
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
    ''' The field name is matched without regard to case. PAYMENTS and SLIPS map to named sources,
    ''' and any other name maps to _INTERNAL_.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS" : Return New Common.Globals2.CalculationMappings("T3onmj", "payments", "")
            Case "SLIPS" : Return New Common.Globals2.CalculationMappings("T3onmj", "_SCHEDULECOUNT_", "isactive")
            Case Else : Return New Common.Globals2.CalculationMappings("T3onmj", "_INTERNAL_", "")
        End Select

    End Function
    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

    End Sub
    Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)

    End Sub
    Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()
    End Sub
    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        ' SS is a snapshot whose Enabled flag is cleared on open, on company change and after
        ' every calculation.
        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Setting Suspended first makes the calculation and dependent-update methods return early
    ''' while the object is being disposed.
    ''' </summary>
    Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Sub BeforeCompanyNumberChanged2()

    End Sub
    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    ''' <summary>
    ''' Returns early when losing focus is being ignored, when no company is current, or when this
    ''' object or the company-number control is suspended. Otherwise it validates, computes,
    ''' refreshes the display when it is shown, raises DataChangedEvent and saves the row. The
    ''' controlInFocus argument is used only by RefreshDisplay.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany Then Return
        Dim sw As New OurTimer
        sw.StartTimer()
        sw.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            ' Needs CompanyObject, which the CheckCompanyObject call just above loads.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        ' Raised after the values are computed, so listeners see the new values.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.dataChanged)
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

    End Sub

    Private Structure Snapshot
        Dim Enabled As Boolean


    End Structure
    Dim SS As Snapshot
    ''' <summary>
    ''' The type of declass is compared by its full name in upper case. Each source field is copied
    ''' only if the matching field here is not in the override list. The flag is passed into every
    ''' PerformChangeInUDD call, so a change found earlier is carried forward.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim sw As New OurTimer
        sw.StartTimer()
        sw.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        SomeThingWasChangedInUDD = False
        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3MJSCHEDULE".ToUpper
                Dim mj As T3MJSCHEDULE = declass
                If Not IsOverridden("_Line21") Then
                    'Remember to comment out this next line if you set on change check box to set flag for override
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line21, mj._ONCol5)
                End If
            Case "SYRIVO.T3RETSCHEDULE".ToUpper

                Dim RET As T3RETSchedule = declass
                ' A change in trust type or trust location forces a recalculation even when _Line1
                ' is unchanged, because _Line10 depends on the trust type.
                SomeThingWasChangedInUDD = HasTrustTypeChanged(declass)
                SomeThingWasChangedInUDD = HasTrustLocationChanged(declass) Or SomeThingWasChangedInUDD
                If Not IsOverridden("_Line1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, RET._Line56)
                End If

            Case "SYRIVO.T3S8SCHEDULE".ToUpper
                Dim s8 As T3S8SCHEDULE = declass
                If Not IsOverridden("_Line24S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, s8._Line24)
                End If
                If Not IsOverridden("_Line31S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, s8._Line31)
                End If
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
                Dim s11 As T3S11SCHEDULE = declass

                If Not IsOverridden("_Line17AS11") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS11, s11._Line17A)
                End If
                If Not IsOverridden("_Line30S11") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, s11._Line30)
                End If
            Case "SYRIVO.T3S12SCHEDULE".ToUpper
                Dim s12 As T3S12Schedule = declass
                If Not IsOverridden("_Line19") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line19, s12._P4LineE)
                End If
        End Select
        ' The recalculation runs only when a value really changed, but UpdateRow below runs in
        ' every case.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If
        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' If IgnoreLoseFocus is set, it is cleared on the first activation and nothing else happens,
    ''' so the next activation takes the normal path.
    ''' </summary>
    Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
        Else

            If CheckForNoCurrentCompany Then Return
            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then RefreshFromDatabase()
        End If

    End Sub
    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' The form recalculates before the commit, so the committed data includes the latest
        ' computed lines.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Sub Closing()
        FormIsClosing = True

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)


    End Sub
    Sub Opening()
        SS.Enabled = False

    End Sub
    Sub AfterAdd()
    End Sub
    Sub BeforeNavigate()

    End Sub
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
    ''' Clears every override only if the comma-separated override list holds at least one name and
    ''' the user confirms. It then recalculates and reports that the calculations are complete.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If (Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields)) Then

                _Overrides = ""

            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T3onmj", 1, -1)
    End Sub
    Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New FilingStatusUpdateDialog
        frm.Startup(CompanyNumber, "T3ONMJ")

    End Sub
    ''' <summary>
    ''' sender.Tag holds "table.field" or "table.field.page". For example, "T3S8.Line24.2" jumps to
    ''' field _LINE24 on page 2 of T3S8. A missing field part or a page that is not a number lands
    ''' in the Catch block, which shows a message.
    ''' </summary>
    Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim jl As String
        Dim targetTable As String
        Try
            Dim a = Split(sender.Tag, ".")
            targetTable = a(0).ToString.ToUpper
            jl = a(1).ToString.ToUpper
            If Not jl.StartsWith("_") Then
                jl = "_" & jl
            End If
            Dim targetPage As Integer
            If a.Length = 3 Then
                targetPage = a(2)
            Else
                targetPage = 1
            End If
            T3JumpTo(targetTable, jl)

            Common.RemoteClass.OpenFormRequest(targetTable, targetPage, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)

        End Try


    End Sub

End Class
