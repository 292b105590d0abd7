Option Strict Off
Imports System.Windows.Forms
Imports DT
Imports DT.DataAccess
Imports Common
Imports Common.Globals
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Public Class T3NSSCHEDULE
    Inherits SYRIVO.T3NS_Schedule_Fields
#Region "Declarations to make this class the Controller in the MVC pattern"
    Dim Loading As Boolean 'set to true if you don't want the form to do calculations and screen updates on lost focus (etc...) because you are loading the values into the form... and don't want the "updates" to fire
    Public Event DataChangedEvent(tableName As String, e As ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
#End Region

#Region "Constructors, Destructors"
    Dim SS As Snapshot
    Private Structure Snapshot
        'hold the values that could be changed in the UI only ncessary for the dependent fields.... when we close the UI we will save them, but this process restores them so we dont have to save them...
        Public Enabled As Boolean
    End Structure
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False) 'this is the instructor
        MyBase.New()
        TableName = "T3NS"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NS_ID"
        FormTitle = "T3NS Schedule"
        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()
        If isDirect = True Then
            ToBeDisplayed = False
            If isDirectPersistent = True Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.UseExistingConnection)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
    End Sub

    Public Sub Setup() 'this is called after the contructorhas finished.
        'nothing to do here... used for this tables in general post constructor issues
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String) 'so we can make changes before the constructor is finished
        SetupAssociatedForms2(deDriver, str)
        'nothing to do here... used for this tables in general pre constructor issues
    End Sub
    Public Sub Setup3()
    End Sub
#End Region

#Region "Table Specific Code"
    Public Sub InternalCalcuations()
        _Line1x = 0
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line2c4 = 0
        _Line2c5 = 0
        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line4c4 = 0
        _Line4c5 = 0
        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line6c4 = 0
        _Line6c5 = 0
        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0
        _Line8c4 = 0
        _Line8c5 = 0

        Dim trustKind As TrustType = GetTrustType(getT3ReturnClass)
        Select Case trustKind
            Case TrustType.Testamentary
                If _Line1 <= 29590 Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0
                    '%FR TP[+2;3,000]; BP[+1;153; 000]; SP[+1;207; 000]%
                    _Line6c1 = RoundCur(Convert.ToDouble(_Line4c1) * 0.0879)
                    '%FR TE[+2;3,000]%
                    _Line8c1 = _Line6c1 + 0
                ElseIf _Line1 <= 59180 Then
                    _Line2c2 = _Line1
                    '%FR CY; BP[+1;153]; SP[+1;321]%
                    _Line4c2 = _Line1 - 29590
                    '%FR TP[+2;4,000]; BP[+1;153; 001]%
                    _Line6c2 = RoundCur(Convert.ToDouble(_Line4c2) * 0.1495)
                    '%FR TE[+2;4,000]%
                    _Line8c2 = _Line6c2 + 2601
                ElseIf _Line1 <= 93000 Then
                    _Line2c3 = _Line1
                    '%FR CY; BP[+1;153; 001]; SP[+1;322]%
                    _Line4c3 = _Line1 - 59180
                    '%FR TP[+2;5,000]; BP[+1;153; 002]%
                    _Line6c3 = RoundCur(Convert.ToDouble(_Line4c3) * 0.1667)
                    '%FR TE[+2;5,000]%
                    _Line8c3 = _Line6c3 + 7025
                ElseIf _Line1 <= 150000 Then
                    _Line2c4 = _Line1
                    _Line4c4 = _Line1 - 93000
                    _Line6c4 = RoundCur(Convert.ToDouble(_Line4c4) * 0.175)
                    _Line8c4 = _Line6c4 + 12662
                Else
                    _Line2c5 = _Line1
                    _Line4c5 = _Line1 - 150000
                    _Line6c5 = RoundCur(Convert.ToDouble(_Line4c5) * 0.21)
                    _Line8c5 = _Line6c5 + 22637
                End If
            Case TrustType.InterVivos
                '%FR TP[+2;6,000]; BP[+1;154]; SP[1;212]%
                _Line1x = _Line1
            Case Else
        End Select
        '%FR TP[+2;6,000]; BP[+1;154]; SP[1;212]%
        _Line9 = RoundCur(Convert.ToDouble(_Line1x) * 0.21)

        '%FR TP[+2;7,000]%
        _Line10x = Math.Min(200, _Line17AS1)
        '%FR TP[+2;7,000]%
        _Line11x = Math.Max(0, (_Line17AS1 - 200))
        '%FR TP[+2;7,000]%
        _Line10 = RoundCur(Convert.ToDouble(_Line10x) * 0.0879)
        '%FR TP[+2;7,000]%
        _Line11 = RoundCur(Convert.ToDouble(_Line11x) * 0.21)
        '%FR TP[+2;7,000]%
        _Line12 = _Line10 + _Line11
        If trustKind = TrustType.Testamentary Then _Line13 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4 + _Line8c5
        If trustKind = TrustType.InterVivos Then _Line13 = _Line9
        If trustKind = TrustType.unknown Then _Line13 = 0
        _Line14 = _Line12
        _Line15 = RoundCur(Convert.ToDouble(_Line24S8) * 0.3044)
        _Line16 = RoundCur(Convert.ToDouble(_Line31S8) * 0.385)
        _Line17 = RoundCur(Convert.ToDouble(_Line30S11) * 0.575)
        _Line18 = _Line14 + _Line15 + _Line16 + _Line17
        _Line19 = Math.Max(_Line13 - _Line18, 0)
        '%FR TP[+2;7,000]%
        _Line21 = _Line19 + _Line20
        _Line24 = Math.Min(RoundCur(Convert.ToDouble(_Line23) * 0.75), 750)
        '%FR TP[+2;7,000]%
        _Line25 = _Line22 + _Line24
        '%FR TP[+2;7,000]%
        _Line26 = Math.Max(_Line21 - _Line25, 0)
        '%FR TP[+2;7,000]%
    End Sub
    Public Sub ZeroTotals()
    End Sub
    Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        'place code to verify the data in the class contains no logical errors and correct it if possible.
        'be aware of Me.DTcrudx as DataAccessInterface, noting that it can be directly manipulated to go get or store information about other rows
        'return true for isValid if the class no longer contains errors

        Return True
    End Function
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String

        Return "X"
    End Function
    Public Function CalculationMappings(fieldName) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3ns", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3ns", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3ns", "_INTERNAL_", "")
        End Select
    End Function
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
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled = True Then
        End If


    End Sub
    Public Sub Dispose() 'this was added the SUSPEND, so we don't get into a loop when the payments object is being dispossed and the payments try to dispose of us.
        Suspended = True '
        DisposeMe()
    End Sub
    Sub BeforeCompanyNumberChanged2() 'this is called from within the indivdual wrapper for the property that corresponds to the key value.
    End Sub
    Sub CompanyNumberChanged2() 'this is called from within the indivdual wrapper for the property that corresponds to the key value.
        SS.Enabled = False
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() = True Then Exit Sub
        Dim ot As New OurTimer : ot.StartTimer()
        ot.RestartTimer()

        If CompanyNumberControl.Suspended = True OrElse Suspended = True Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
        End If
        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        InternalCalcuations()

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        'now the fields have all the values....

        RaiseEvent DataChangedEvent(TableName, ActionType.Add)

        SS.Enabled = False

        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")



    End Sub
    Public Sub UpdateDependentData(declass As Object, e As ActionType)
        Dim ot As New OurTimer : ot.StartTimer()
        ot.RestartTimer()

        If CompanyNumberControl.Suspended = True OrElse Suspended = True Then
            'note we no longer suspend Me.Sub update and Lookup controls... just the changes to other classes.
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
        End If

        SomeThingWasChangedInUDD = False

        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3RETSCHEDULE".ToUpper
                Dim t3RetClass = CType(declass, T3RETSchedule)
                SomeThingWasChangedInUDD = HasTrustTypeChanged(CType(declass, T3RETSchedule))
                SomeThingWasChangedInUDD = HasTrustLocationChanged(CType(declass, T3RETSchedule)) Or SomeThingWasChangedInUDD
                If Not IsOverridden("_Line1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, t3RetClass._Line56)
                End If
            Case "SYRIVO.T3S8SCHEDULE".ToUpper
                Dim t3S8Class = CType(declass, T3S8SCHEDULE)
                If Not IsOverridden("_Line24S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, t3S8Class._Line24)
                End If
                If Not IsOverridden("_Line31S8") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, t3S8Class._Line31)
                End If
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
                Dim t3S11Class = CType(declass, T3S11SCHEDULE)
                If Not IsOverridden("_Line17AS1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, t3S11Class._Line17A)
                End If
                If Not IsOverridden("_Line30S11") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, t3S11Class._Line30)
                End If
            Case "SYRIVO.T3S12SCHEDULE".ToUpper
                Dim t3S12Class = CType(declass, T3S12Schedule)
                If Not IsOverridden("_Line20") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20, t3S12Class._P6LineB)
                End If
        End Select

        If SomeThingWasChangedInUDD = True Then DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    Public Sub Activated(declass)
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Return
        If CheckForNoCurrentCompany() = True Then Exit Sub



        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()


        If DataLoadedInClass Then RefreshFromDatabase()


    End Sub
    Public Sub Deactivated(declass)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
        'not used 
    End Sub
    Public Sub BeforeNavigate()
        'not used
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        'not used
    End Sub
    Public Sub AfterDelete()
        'not used 
    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
        'nothing for this form
    End Sub
#End Region
#Region "UI Control Code Blocks"

    Sub CodeBlock11(sender As Object, e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Sub CodeBlock9(sender As Object, e As System.EventArgs)
        VBForm.close()
    End Sub
    Sub CodeBlock10(sender As Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3ns", 1, -1)
    End Sub


    Sub CodeBlock13(sender As Object, e As System.EventArgs)

        Dim newForm As New FilingStatusUpdateDialog
        newForm.Startup(CompanyNumber, "T3NS")

    End Sub

    Sub CodeBlock14(sender As Object, e As System.EventArgs)
        Dim nf As String, newfield As String, index As Integer
        Try
            Dim tagParts() As String = Split(sender.Tag, ".")
            nf = tagParts(0).ToString.ToUpper
            newfield = tagParts(1).ToString.ToUpper
            If Not newfield.StartsWith("_") Then newfield = "_" & newfield
            If tagParts.Length = 3 Then
                index = CInt(tagParts(2))
            Else
                index = 1
            End If
            RemoteClass.OpenFormRequest(nf, index, -1)
            T3JumpTo(nf, newfield)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub


#End Region
End Class
