Imports SYRIVO.Crud
Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Common.Globals
Imports SYRIVO.Crud.TrustType
Imports Common
Imports Common.Globals2
Imports Common.Globals3

Public Class T3SKSCHEDULE
    Inherits T3SK_Schedule_Fields

    'This declaration is needed by IHandlesOnThisDataentryForm
    Dim Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Dim SS As Snapshot

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "T3SK"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3SK_ID"
        FormTitle = "T3SK Schedule"
        AutoAddAtEof = False

        InitFields()

        AssociatedForms.Clear()

        If isDirect Then

            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.PersistentTypeCreateOnCalled)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()

    End Sub

    Public Sub InternalCalcuations()
        'calculate results

        _Line1x = 0
        _Line2c1 = 0 : _Line2c2 = 0 : _Line2c3 = 0
        _Line4c1 = 0 : _Line4c2 = 0 : _Line4c3 = 0
        _Line6c1 = 0 : _Line6c2 = 0 : _Line6c3 = 0
        _Line8c1 = 0 : _Line8c2 = 0 : _Line8c3 = 0
        _P2Line1c1 = 0 : _P2Line1c2 = 0 : _P2Line1c3 = 0
        _P2Line3c1 = 0 : _P2Line3c2 = 0 : _P2Line3c3 = 0
        _P2Line5c1 = 0 : _P2Line5c2 = 0 : _P2Line5c3 = 0
        _P2Line7c1 = 0 : _P2Line7c2 = 0 : _P2Line7c3 = 0

        Dim currentTrustType As TrustType = GetTrustType(getT3ReturnClass())

        Select Case currentTrustType
            Case TrustType.Testamentary
                'Special Page 2
                'Line 1: taxable income carried forward from return - always in trillium
                'Line 2 calculations...(always applies)
                If _Line1 <= 40919 Then  'first
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0
                    _Line6c1 = RoundCur(_Line4c1 * 0.11)
                    _Line8c1 = _Line6c1 + 0
                ElseIf _Line1 <= 116911 Then 'second
                    _Line2c2 = _Line1
                    _Line4c2 = _Line1 - 40919
                    _Line6c2 = RoundCur(_Line4c2 * 0.13)
                    _Line8c2 = _Line6c2 + 4501
                Else
                    _Line2c3 = _Line1
                    _Line4c3 = _Line1 - 116911
                    _Line6c3 = RoundCur(_Line4c3 * 0.15)
                    _Line8c3 = _Line6c3 + 14380
                End If

            Case TrustType.InterVivos
                'Special Page 2
                'NOT CALCULATED: *special income tax subsequent to death of settlor
                'Line 1: taxable income carried forward from return - always in trillium
                _Line1x = _Line1

        End Select

        'Line 9
        _Line9 = RoundCur(_Line1x * 0.15)

        _Line10x = Min(200, _Line17AS1)
        _Line11x = Max(0, _Line17AS1 - 200)
        _Line10 = RoundCur(_Line10x * 0.11)
        _Line11 = RoundCur(_Line11x * 0.15)

        'Page 1
        _Line12 = _Line10 + _Line11
        If currentTrustType = TrustType.Testamentary Then
            _Line13 = _Line8c1 + _Line8c2 + _Line8c3
        End If
        If currentTrustType = TrustType.InterVivos Then
            _Line13 = _Line9
        End If
        If currentTrustType = TrustType.unknown Then
            _Line13 = 0
        End If
        _Line15 = Max(_Line13 - _Line14, 0)
        _Line16 = _Line12
        _Line17 = RoundCur(_Line24S8 * 0.3783)
        _Line18 = RoundCur(_Line31S8 * 0.25)
        _Line19 = RoundCur(_Line30S11 * 0.50)
        _Line20 = _Line16 + _Line17 + _Line18 + _Line19
        _Line21 = Max(_Line15 - _Line20, 0)
        _Line23 = _Line21 + _Line22

        If _LineA <= 400 Then  'first
            'A.   minimum tax payable
            _P2Line1c1 = _LineA
            _P2Line3c1 = _P2Line1c1 - 0
            _P2Line5c1 = RoundCur(_P2Line3c1 * 0.75)
            _P2Line7c1 = _P2Line5c1 + 0
            _Line27 = _P2Line7c1
        ElseIf _LineA <= 750 Then 'second
            'A.   minimum tax payable
            _P2Line1c2 = _LineA
            _P2Line3c2 = _P2Line1c2 - 400
            _P2Line5c2 = RoundCur(_P2Line3c2 * 0.5)
            _P2Line7c2 = _P2Line5c2 + 300
            _Line27 = _P2Line7c2
        ElseIf _LineA <= 1275 Then 'third
            'A.   minimum tax payable
            _P2Line1c3 = _LineA
            _P2Line3c3 = _P2Line1c3 - 750
            _P2Line5c3 = RoundCur(_P2Line3c3 * 0.3333)
            _P2Line7c3 = _P2Line5c3 + 475
            _Line27 = _P2Line7c3
        Else 'remainder
            _Line27 = 650
        End If

        _Line26 = _LineA

        _Line29 = _Line24 + _Line25 + _Line27 + _Line28
        _Line30 = Max(_Line23 - _Line29, 0)

    End Sub

    Public Sub ZeroTotals()

    End Sub

    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        isValid = True

    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        GetTabStopSetting = "X"

    End Function
    Public Function CalculationMappings(fieldName) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper()
            Case "PAYMENTS"
                CalculationMappings = New Common.Globals2.CalculationMappings("T3sk", "payments", "")
            Case "SLIPS"
                CalculationMappings = New Common.Globals2.CalculationMappings("T3sk", "_SCHEDULECOUNT_", "isactive")
            Case Else
                CalculationMappings = New Common.Globals2.CalculationMappings("T3sk", "_INTERNAL_", "")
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

    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If

    End Sub
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()


    End Sub

    Public Sub CompanyNumberChanged2()

        'T3 has already handled the deletion of old data
        'need to set the snapshot enabled flag to false to prevent the data from T3 to be overwritten

        SS.Enabled = False

    End Sub


    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        'This method redoes all calsulations within the DT data entry form
        'based on the override fields
        'the controlInFocus is used to determine which field is to be given the focus 
        'after the  screen is refreshed.
        Dim t As OurTimer

        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        t = New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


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

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.UpdateAction)

        SS.Enabled = False

        Me.UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")


    End Sub

    Public Sub UpdateDependentData(
                ByVal declass As Object,
                ByVal e As Common.Globals3.ActionType)
        Dim t As OurTimer

        t = New OurTimer

        t.StartTimer()
        t.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        SomeThingWasChangedInUDD = False


        Select Case declass.GetType.ToString.ToUpper

            Case "SYRIVO.T3RETSCHEDULE".ToUpper
                Dim t3Driver As T3RETSchedule
                t3Driver = declass

                SomeThingWasChangedInUDD = HasTrustTypeChanged(declass)
                SomeThingWasChangedInUDD = HasTrustLocationChanged(declass) Or SomeThingWasChangedInUDD
                'page 2
                If Not IsOverridden("_Line1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, t3Driver._Line56)
                End If

            Case "SYRIVO.T3S8SCHEDULE".ToUpper
                Dim t3Driver As T3S8SCHEDULE
                t3Driver = declass
                'page 8 line 24
                If Not IsOverridden("_Line24S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, t3Driver._Line24)
                End If
                'page 8 line 31
                If Not IsOverridden("_Line31S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, t3Driver._Line31)
                End If
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
                Dim t3Driver As T3S11SCHEDULE
                t3Driver = declass

                'page 11 line 17 column A
                If Not IsOverridden("_Line17AS1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, t3Driver._Line17A)
                End If
                'page 11 line 30
                If Not IsOverridden("_Line30S11") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, t3Driver._Line30)
                End If

            Case "SYRIVO.T3S12SCHEDULE".ToUpper
                Dim t3Driver As T3S12Schedule
                t3Driver = declass

                'page 7 line 22
                If Not IsOverridden("_Line22") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line22, t3Driver._P6LineH)
                End If
        End Select

        If SomeThingWasChangedInUDD Then

            DoCalculationsOnThisDataEntryForm("")
        End If

        Me.UpdateRow(Me)


        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub


    Public Sub Activated(ByVal declass As Object)


        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")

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

    Public Sub CodeBlock11(sender As Object, e As EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        RemoteClass.OpenFormRequest("T3sk", 1, -1.0)
    End Sub

    Public Sub CodeBlock13(sender As Object, e As EventArgs)

        Dim d As New FilingStatusUpdateDialog
        d.Startup(CompanyNumber, "T3SK")

    End Sub

    Public Sub CodeBlock14(sender As Object, e As EventArgs)

        Dim w As String
        Dim f As String

        Dim parts() As String

        Dim ctl As Integer

        Try

            parts = Split(sender.Tag, ".")
            f = parts(0).ToString.ToUpper
            w = parts(1).ToString.ToUpper
            If Not w.StartsWith("_") Then
                w = "_" & w
            End If
            If parts.Length = 3 Then
                ctl = CInt(parts(2))
            Else
                ctl = 1
            End If

            RemoteClass.OpenFormRequest(f, ctl, -1.0)


            T3JumpTo(f, w)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

End Class
