' Holds and calculates the T3NB schedule for the current company, as a data-entry class built on
' T3NB_Schedule_Fields. Other schedule classes feed it through UpdateDependentData, which copies
' their lines into this record unless the field is overridden, and reruns the calculations when
' anything changed. DoCalculationsOnThisDataEntryForm is the central path: it checks suspension
' and company state, runs InternalCalcuations, refreshes a visible form, raises DataChangedEvent
' and writes the row back. The constructor picks either a hidden direct mode or a displayed mode
' with add handlers. Form lifecycle handlers recalculate and commit the shared connection on
' deactivate and close.
Imports Common
Imports DT
Imports S = Common.Globals
Imports K = Common.Globals2
Imports Q = Common.Globals3
Imports DevExpress.XtraReports.UI

Public Class T3NBSCHEDULE
    Inherits T3NB_Schedule_Fields
#Region "DeclarationsAndSetupAndCollectionMaintenance"
    Private Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Q.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Its Enabled flag is cleared on opening, on company change and after every calculation pass.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    ''' <summary>
    ''' A direct instance stays hidden and picks a persistent or long-lived connection from
    ''' isDirectPersistent. Otherwise it uses the persistent connection, updates in the background
    ''' and wires the before and after add events. InitFields runs before AssociatedForms is
    ''' cleared, so both modes start from freshly initialised fields.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T3NB"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NB_ID"
        FormTitle = "T3NB Schedule"
        AutoAddAtEof = False


        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.LongLived)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = S.CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Hands the driver and string through to SetupAssociatedForms2 unchanged.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub
    Public Sub Setup3()
    End Sub
    Public Sub InternalCalcuations()

        _Line1x = 0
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

        Dim trusttypeX As TrustType = GetTrustType(getT3ReturnClass)
        Select Case trusttypeX
            ' Only one of the four columns is filled, chosen by _Line1. For example, _Line1 =
            ' 50000 falls in the second branch: 50000 - 37150 = 12850, times 0.121 is about
            ' 1554.85 before RoundCur, and 3381 is added to give _Line8c2.
            Case TrustType.Testamentary
                If _Line1 <= 37150 Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0
                    _Line6c1 = RoundCur(_Line4c1 * 0.091)
                    _Line8c1 = _Line6c1 + 0
                ElseIf _Line1 <= 74300 Then
                    _Line2c2 = _Line1
                    _Line4c2 = _Line1 - 37150
                    _Line6c2 = RoundCur(_Line4c2 * 0.121)
                    _Line8c2 = _Line6c2 + 3381
                ElseIf _Line1 <= 120796 Then
                    _Line2c3 = _Line1
                    _Line4c3 = _Line1 - 74300
                    _Line6c3 = RoundCur(_Line4c3 * 0.124)
                    _Line8c3 = _Line6c3 + 7876
                Else
                    _Line2c4 = _Line1
                    _Line4c4 = _Line1 - 120796
                    _Line6c4 = RoundCur(_Line4c4 * 0.143)
                    _Line8c4 = _Line6c4 + 13641
                End If
            ' Only _Line1x is set here, so _Line9 becomes non-zero only for this trust type.
            Case TrustType.InterVivos
                _Line1x = _Line1
            Case TrustType.unknown
                'nothing
        End Select

        _Line9 = RoundCur(_Line1x * 0.143)

        ' Splits _Line17AS1 at 200. For example, 500 gives 200 taxed at 0.091 and 300 at 0.1795. A
        ' negative amount, such as -50, stays whole in _Line10x and leaves _Line11x at 0.
        _Line10x = Math.Min(200, _Line17AS1)
        _Line11x = Math.Max(0, _Line17AS1 - 200)
        _Line10 = RoundCur(_Line10x * 0.091)
        _Line11 = RoundCur(_Line11x * 0.1795)
        _Line12 = _Line10 + _Line11

        If trusttypeX = TrustType.Testamentary Then
            ' Only one of the four column totals is non-zero, so the sum equals that column.
            _Line13 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4
        End If
        If trusttypeX = TrustType.InterVivos Then
            _Line13 = _Line9
        End If
        If trusttypeX = TrustType.unknown Then
            _Line13 = 0
        End If

        _Line14 = _Line12
        _Line15 = RoundCur(_Line24S8 * 0.4127)
        _Line16 = RoundCur(_Line31S8 * 0.265)
        _Line17 = RoundCur(_Line30S11 * 0.57)

        _Line18 = _Line14 + _Line15 + _Line16 + _Line17
        _Line19 = Math.Max(_Line13 - _Line18, 0)
        _Line21 = _Line19 + _Line20
        _Line23 = Math.Max(_Line21 - _Line22, 0)

    End Sub
    Public Sub ZeroTotals()
    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
#Region "jumptolinksupport"
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
#End Region
    ''' <summary>
    ''' Matching ignores case. Any name other than PAYMENTS or SLIPS maps to the internal entry.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As K.CalculationMappings
        Debug.Assert(fieldName IsNot Nothing)
        Dim n As String = fieldName.ToString.ToUpper
        If n = "PAYMENTS" Then
            Return New K.CalculationMappings("T3nb", "payments", "")
        ElseIf n = "SLIPS" Then
            Return New K.CalculationMappings("T3nb", "_SCHEDULECOUNT_", "isactive")
        Else
            Return New K.CalculationMappings("T3nb", "_INTERNAL_", "")
        End If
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
        'nothing
    End Sub
    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so a new record takes the current company number.
    ''' </summary>
    Public Sub InitFieldsDef()
        'While calculating we will use the passed global CurrentCompanyNumber
        CompanyNumber = S.CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set first, so any calculation or dependent update reached during disposal
    ''' returns early.
    ''' </summary>
    Public Overloads Sub Dispose()
        Suspended = True
        Me.DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
#Region "calculations"
    ''' <summary>
    ''' Returns early when focus changes are being ignored, when there is no current company or when
    ''' either this class or the company control is suspended. Otherwise the order matters:
    ''' validation and the company object come before the calculation, and the display refresh and
    ''' DataChangedEvent follow it, so listeners see the new totals before UpdateRow saves them.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return
        Dim T As OurTimer = New OurTimer
        T.StartTimer()
        T.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)
        ' The company name is written to two instances of the same element, numbered 1 and 2.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        InternalCalcuations()


        If ToBeDisplayed Then Me.RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(Me.TableName, Q.ActionType.TaxCalculated)
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T.ElapsedTimeAsString & ")")
    End Sub
#End Region
#Region "maintenance"
    ''' <summary>
    ''' Callers pass the schedule class that changed. The type name is compared in upper case to
    ''' pick which of its lines to copy in. Each line is copied only when the matching field is not
    ''' overridden, and the change flag is carried through every PerformChangeInUDD call. A
    ''' recalculation runs only if something changed, but the row is written back in every
    ''' non-suspended case.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Q.ActionType)
        Dim t As OurTimer = New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim T3RET As T3RETSchedule
        Dim T3S8 As T3S8SCHEDULE
        Dim t3s11 As T3S11SCHEDULE
        Dim t3s12 As T3S12Schedule

        ' Reset here so a change seen in an earlier call does not trigger a recalculation now.
        SomeThingWasChangedInUDD = False
        Select Case declass.GetType().ToString.ToUpper
            Case CType(GetType(T3RETSchedule), Type).ToString.ToUpper
                T3RET = CType(declass, T3RETSchedule)
                SomeThingWasChangedInUDD = Me.HasTrustTypeChanged(CType(declass, T3RETSchedule))
                ' Or keeps a trust type change found on the line above when the location has not
                ' changed.
                SomeThingWasChangedInUDD = Me.HasTrustLocationChanged(CType(declass, T3RETSchedule)) Or SomeThingWasChangedInUDD
                If Not IsOverridden("_Line1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, T3RET._Line56)
                End If
            Case CType(GetType(T3S8SCHEDULE), Type).ToString.ToUpper
                T3S8 = CType(declass, T3S8SCHEDULE)
                If Not IsOverridden("_Line24S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, T3S8._Line24)
                End If
                If Not IsOverridden("_Line31S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, T3S8._Line31)
                End If

            Case CType(GetType(T3S11SCHEDULE), Type).ToString.ToUpper
                t3s11 = CType(declass, T3S11SCHEDULE)
                If Not IsOverridden("_Line17AS1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, t3s11._Line17A)
                End If

                If Not IsOverridden("_Line30S11") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, t3s11._Line30)
                End If

            Case CType(GetType(T3S12Schedule), Type).ToString.ToUpper
                t3s12 = CType(declass, T3S12Schedule)
                If Not IsOverridden("_Line20") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20, t3s12._P6LineC)
                End If

        End Select
        If SomeThingWasChangedInUDD Then Me.DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub
#End Region
#Region "ScreenMaintenance"
    Public Sub Activated(ByVal declass As Object)
        ' A set IgnoreLoseFocus is consumed by one activation, which then skips the position
        ' update and the reload.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany() Then Return
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            Me.RefreshFromDatabase()
        End If
    End Sub
    ''' <summary>
    ''' Recalculates before committing, so the totals from the last edit are saved with the commit.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        Me.DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
        'do nothing
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        'For visuals only
    End Sub
    Public Sub AfterDelete()
        'For visuals only
    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()

    End Sub
    ''' <summary>
    ''' The prompt appears only if _Overrides holds something besides commas, so a value such as
    ''' ",," counts as no overrides. The completion message is shown whether or not anything was
    ''' cleared.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'reset all overrides

        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride,
                 RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
                Me.DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        If ToBeDisplayed Then
            Me.RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3nb", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim x As New FilingStatusUpdateDialog
        x.Startup(Me.CompanyNumber, "T3NB")
    End Sub

    ''' <summary>
    ''' The sender's Tag is split on dots. For example, "T3S8.Line24.2" opens T3S8 in session 2 and
    ''' jumps to _LINE24, while a two-part tag uses session 1. A missing part or a session that is
    ''' not an integer lands in the Catch and shows the message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim tagElmts As Array = Split(CType(sender, Object).Tag, ".")
            Dim myName As String = tagElmts(0).ToString.ToUpper
            Dim myElm As String = tagElmts(1).ToString.ToUpper
            If Not myElm.StartsWith("_") Then myElm = "_" & myElm
            Dim sessionNumberX As Integer
            If tagElmts.Length = 3 Then
                sessionNumberX = CType(tagElmts(2), Integer)
            Else
                sessionNumberX = 1
            End If
            RemoteClass.OpenFormRequest(myName, sessionNumberX, -1)
            T3JumpTo(myName, myElm)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub
#End Region

End Class
