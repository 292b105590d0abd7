Public Class T3ABMJSCHEDULE
	Inherits T3ABMJ_Schedule_Fields


    Private Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Private SS As Snapshot

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        TableName = "T3ABMJ" ' must have else means a klutz was created. [database table name]
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3ABMJ_ID"

        FormTitle = "T3abmj Summary"

        AutoAddAtEof = False

        InitFields()

        AssociatedForms.Clear()

        '  Associate Database  : Slips
        'both the slip database and the schedules databases are here now.
        If isDirect Then
            ToBeDisplayed = False
            If (isDirectPersistent) Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP 'this is always taxslip persistent for now
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))


    End Sub

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Calculate what can be calculated in this class, that is, make calculations that deal only with fields
    ''' in this DataEntry class. This routine is usually called by the last executed code within an TextBox 
    ''' Property's Process3() routines, and it is usually executed only when the data that
    ''' affects the fields in this form has been entered/changed.
    ''' Example: What comes in TextBox Process3's must go out (be calculated), so there's not
    ''' much need to do anything that has to be done in other forms' DoCalculations.
    ''' </summary>
    Public Sub InternalCalcuations()

        _Line30c1 = 0D
        _Line30c2 = 0D
        _Line30c3 = 0D
        _Line32c1 = 0D
        _Line32c2 = 0D
        _Line32c3 = 0D
        _Line34c1 = 0D
        _Line34c2 = 0D
        _Line34c3 = 0D
        _Line36c1 = 0D
        _Line36c2 = 0D
        _Line36c3 = 0D

        _Line2 = Common.Globals.RoundCur(_Line1 * 0.1)

        If _Line17S11 <= 200 Then
            _LineB = _Line17S11
            _LineC = 0
        Else
            _LineB = 200
            _LineC = _Line17S11 - 200
        End If

        _Line3 = Common.Globals.RoundCur(_LineB * 0.1)

        If _LineB < _LineD Then
            _LineE = _LineB
        Else
            _LineE = _LineD
        End If

        _LineF = _LineD - _LineE

        _Line4 = Common.Globals.RoundCur(_LineF * 0.1275)

        _LineG = _LineC
        _LineH = _LineF

        _LineI = _LineG - _LineH

        _Line5 = Common.Globals.RoundCur(_LineI * 0.21)

        _Line5A = _Line3 + _Line4 + _Line5

        _Line6 = _Line5A

        _Line7 = Common.Globals.RoundCur(_Line24S8 * 0.322)
        _Line8 = Common.Globals.RoundCur(_Line31S8 * 0.175)
        _Line9 = Common.Globals.RoundCur(_Line30S11 * 0.35)

        _Line10 = _Line6 + _Line7 + _Line8 + _Line9

        If _Line10 < _Line2 Then
            _Line11 = _Line2 - _Line10
        Else
            _Line11 = 0
        End If

        _Line13 = _Line11 + _Line12

        _Line15 = Common.Globals.RoundCur(_Line13 * _Line14 / 100)

        _Line16 = _Line7 + _Line8

        _Line17 = 100 - _Line14
        _Line18 = Common.Globals.RoundCur(_Line16 * _Line17 / 100)

        If _Line18 < _Line15 Then
            _Line19 = _Line15 - _Line18
        Else
            _Line19 = 0
        End If

        If _Line21 <= 200 Then
            _Line30c1 = _Line21
            _Line32c1 = _Line30c1 - 0
            _Line34c1 = Common.Globals.RoundCur(_Line32c1 * 0.75)
            _Line36c1 = _Line34c1 + 0
            _Line22 = _Line36c1
        ElseIf _Line21 <= 1100 Then
            _Line30c2 = _Line21
            _Line32c2 = _Line30c2 - 200
            _Line34c2 = Common.Globals.RoundCur(_Line32c2 * 0.5)
            _Line36c2 = _Line34c2 + 150
            _Line22 = _Line36c2
        ElseIf _Line21 <= 2300 Then
            _Line30c3 = _Line21
            _Line32c3 = _Line30c3 - 1100
            _Line34c3 = Common.Globals.RoundCur(_Line32c3 * 0.3333)
            _Line36c3 = _Line34c3 + 600
            _Line22 = _Line36c3
        Else
            _Line22 = 1000
        End If

        If _Line23 <= 200 Then
            _Line30c1 = _Line23
            _Line32c1 = _Line30c1 - 0
            _Line34c1 = Common.Globals.RoundCur(_Line32c1 * 0.75)
            _Line36c1 = _Line34c1 + 0
            _Line24 = _Line36c1
        ElseIf _Line23 <= 1100 Then
            _Line30c2 = _Line23
            _Line32c2 = _Line30c2 - 200
            _Line34c2 = Common.Globals.RoundCur(_Line32c2 * 0.5)
            _Line36c2 = _Line34c2 + 150
            _Line24 = _Line36c2
        ElseIf _Line23 <= 2300 Then
            _Line30c3 = _Line23
            _Line32c3 = _Line30c3 - 1100
            _Line34c3 = Common.Globals.RoundCur(_Line32c3 * 0.3333)
            _Line36c3 = _Line34c3 + 600
            _Line24 = _Line36c3
        Else
            _Line24 = 1000
        End If

        _Line25 = _Line22 + _Line24


        _Line26 = _Line20 + _Line25

        If _Line26 < _Line19 Then
            _Line27 = _Line19 - _Line26
        Else
            _Line27 = 0
        End If

        _Line28 = _Line37

        If _Line28 < _Line27 Then
            _Line29 = _Line27 - _Line28
        Else
            _Line29 = 0
        End If

        _Line37 = Common.Globals.RoundCur(_Line37x * 0.1)


    End Sub

    ''' <summary>
    ''' Zero the totals. Seldom needed. If any ZeroTotals routine is written
    ''' it is usually for the Summary form, T1Taxslip.
    ''' </summary>
    Public Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Determine if the record for this  is valid for storage, that is, 
    ''' that data is complete for storage. 
    ''' If not, ask maintainer to enter more data. 
    ''' You must add the body and properties to this for each class.
    ''' If the !isValid condition is removed, this can be a different
    ''' test altogether, often just testing some necessary condition.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' set tabStop to desired value "False" or "True" when you create a control. The
    ''' control's name is passed in. Warning this code is executed each time a control
    ''' is created, i.e., each time a slip is loaded. 
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return (New Common.Globals2.CalculationMappings("T3abmj", "payments"))
            Case "SLIPS"
                Return (New Common.Globals2.CalculationMappings("T3abmj", "_SCHEDULECOUNT_", "isactive"))
        End Select
        Return (New Common.Globals2.CalculationMappings("T3abmj", "_INTERNAL_"))
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip()
    End Sub
    Public Sub Reverting()
    End Sub

    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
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
        SS.Enabled = False
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        Dim t As Common.OurTimer
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        t = New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub 'super short circuit
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1)
        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DoCalculationsOnThisDataEntryForm) 'we expect someone else to handle the update call!
        SS.Enabled = False
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + t.ElapsedTimeAsString + ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType) ' This is used by TaxSlip, ...Summary, and possibly others.
        Dim t As Common.OurTimer
        t = New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub 'super short circuit
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' This one is sent to ONE and only one slip.
        DoCalculationsOnThisDataEntryForm("") ' Do generic DataEntryForm calculations. By passing no control we trigger no snap/set dialogs.
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + t.ElapsedTimeAsString + ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        UpdatePositionIndicator()
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")   'make sure is current
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub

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

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not _Overrides.Replace(",", "") = "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay()
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete)
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T3abmj", 1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Fs As FilingStatusUpdateDialog
        Fs = New FilingStatusUpdateDialog
        Fs.Startup(CompanyNumber, "T3ABMJ")
    End Sub

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim LayoutName As String
            Dim JumpToName As String
            Dim Parts As Array
            Dim FormNo As Integer
            Parts = Split(sender.Tag, ".")
            LayoutName = Parts(0).ToString.ToUpper
            JumpToName = Parts(1).ToString.ToUpper
            If Not JumpToName.StartsWith("_") Then
                JumpToName = "_" + JumpToName
            End If

            If Parts.Length = 3 Then FormNo = Parts(2) Else FormNo = 1
            Common.RemoteClass.OpenFormRequest(LayoutName, FormNo)
            T3JumpTo(LayoutName, JumpToName)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class
