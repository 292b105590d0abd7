' Backs the T3PE schedule data-entry form: it holds the schedule's line values, recalculates them
' and saves the row. The constructor sets the table keys and chooses a connection; the form's
' lifecycle handlers (Activated, Deactivated, PageChanging) lead into
' DoCalculationsOnThisDataEntryForm. That method validates, runs InternalCalcuations, refreshes
' the display when the form is visible, raises DataChangedEvent and saves through UpdateRow.
' UpdateDependentData copies inputs from the T3RET, T3S8, T3S11 and T3S12 schedule objects into
' this one, skipping fields the user has overridden, and recalculates only when a copied value
' changed. The Snapshot flag SS.Enabled is cleared on opening, on a company change and after each
' calculation pass.
Imports DT
Imports Common
Imports SYRIVO.T3PE_Schedule_Fields
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.Graphics.Shapes
Imports O2S.Components.PDF4NET.Forms

Partial Public Class T3PESCHEDULE
#Region "Code Attributes and fields"
    Dim Loading As Boolean
	''' <summary>
	''' Raised at the end of every calculation pass with ActionType.pageChanging, carrying this
	''' schedule's table name.
	''' </summary>
	Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

#Region "Constructors"
	''' <summary>
	''' With isDirect the object stays hidden, gets no associated forms and no add handlers, and
	''' isDirectPersistent chooses dtMainP over dtMain. Without isDirect it always uses the
	''' persistent connection, updates in the background and hooks BeforeAdd/AfterAdd.
	''' </summary>
	Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.new()
        TableName = "T3PE"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3PE_ID" 'Identity value from sql table


        FormTitle = "T3PE Schedule"
        autoAddAtEof = False

        InitFields()
		AssociatedForms.clear()

		If isDirect Then
            ToBeDisplayed = False
			If isDirectPersistent Then
				dataaccessinterface.createTaxslipConnectionP
				DTCrudx = dataaccessinterface.dtMainP
			Else
				dataaccessinterface.createTaxslipConnection
				DTCrudx = dataaccessinterface.dtMain
			End If
		Else
			UseBackgroundWorkerOnUpdate = True
			SetupAssociatedForms(AssociatedForms, tableName)
			dataaccessinterface.createTaxslipConnectionP
			DTCrudx = dataaccessinterface.dtMainP
			AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
			AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
		End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub
#End Region


    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
	Private SS As Snapshot

	Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String) 'Only used for Slips
		SetupAssociatedForms2(deDriver, str)
    End Sub

    Sub Setup3() 'Only used for non-Slips
    End Sub

''' <summary>
''' Every bracket column is zeroed first, so only the bracket that applies holds values. Otherwise
''' figures left from an earlier bracket would be summed into _line13 and shown on the form.
''' </summary>
Public Sub InternalCalcuations()
 _line1x = 0
 _line2c1 = 0
 _line2c2 = 0
 _line2c3 = 0
 _line4c1 = 0
 _line4c2 = 0
 _line4c3 = 0
 _line6c1 = 0
 _line6c2 = 0
 _line6c3 = 0
 _line8c1 = 0
 _line8c2 = 0
 _line8c3 = 0
 _p2line1c1 = 0
 _p2line1c2 = 0
 _p2line1c3 = 0
 _p2line3c1 = 0
 _p2line3c2 = 0
 _p2line3c3 = 0
 _p2line5c1 = 0
 _p2line5c2 = 0
 _p2line5c3 = 0
 _p2line7c1 = 0
 _p2line7c2 = 0
 _p2line7c3 = 0
Dim currentTrustType = gettrusttype(gett3returnclass)
Select Case currentTrustType
Case TrustType.Testamentary
' Bracket limits are inclusive. Example: _line1 = 50000 falls in column 2, so 50000 - 31984 =
' 18016, and 18016 × 0.138 = 2486.208, which RoundCur rounds before 3134 is added.
If _line1<=31984 Then
 		_line2c1 = _line1
 		_line4c1 = _line1 - 0
 		_line6c1 = RoundCur(_line4c1 * 0.098)
 		_line8c1 = _line6c1 + 0

		Else
If _line1<=63969 Then
 		_line2c2 = _line1
 		_line4c2 = _line1 - 31984
 		_line6c2 = RoundCur(_line4c2 * 0.138)
 		_line8c2 = _line6c2 + 3134

		Else
 		_line2c3 = _line1
 		_line4c3 = _line1 - 63969
 		_line6c3 = RoundCur(_line4c3 * 0.167)
 		_line8c3 = _line6c3 + 7548
		End If
		End If
Case TrustType.InterVivos
   ' Only inter vivos trusts fill _line1x; for any other type it stays 0 from the reset, so _line9
   ' is 0.
   _line1x = _line1
End Select
 _line9 = RoundCur(_line1x * 0.167)
 ' Splits _line17as1 at 200: the first 200 is taxed at 0.098 and the rest at 0.167. Example: 500
 ' gives 200 and 300, so 19.6 + 50.1 = 69.7. A negative input goes wholly into _line10x and leaves
 ' _line11x at 0.
 _line10x = Math.Min(200, _line17as1)
 _line11x = Math.Max(0, _line17as1 - 200)
 _line10 = RoundCur(_line10x * 0.098)
 _line11 = RoundCur(_line11x * 0.167)
 _line12 = _line10 + _line11
if currentTrustType = TrustType.Testamentary then _line13 = _line8c1 + _line8c2 + _line8c3
if currentTrustType = TrustType.InterVivos then _line13 = _line9
if currentTrustType = TrustType.unknown then _line13 = 0
 _line14 = _line12
 _line15 = RoundCur(_line24s8 * 0.3611)
 _line16 = RoundCur(_line31s8 * 0.05)
 _line17 = RoundCur(_line30s11 * 0.575)
 _line18 = _line14 + _line15 + _line16 + _line17
 ' Credits larger than the tax give 0, never a negative amount.
 _line19 = Math.Max(_line13 - _line18, 0)
 _line21 = _line19 + _line20
 ' 10% of the part of _line21 above 12500, never below 0. Example: 20000 gives 750.
 _line22 = Math.Max(RoundCur((_line21 - 12500) * 0.1), 0)
 _line23 = _line21 + _line22
' Second graduated table, applied to _linea: up to 100 at 75%; up to 550, 50% of the excess over
' 100 plus 75; up to 1150, 33.33% of the excess over 550 plus 300. Example: 400 gives 300 × 0.5 +
' 75 = 225.
If _linea<=100 Then
 		_p2line1c1 = _linea
 		_p2line3c1 = _p2line1c1 - 0
 		_p2line5c1 = RoundCur(_p2line3c1 * 0.75)
 		_p2line7c1 = _p2line5c1 + 0
 		_line26 = _p2line7c1

		Else
If _linea<=550 Then
 		_p2line1c2 = _linea
 		_p2line3c2 = _p2line1c2 - 100
 		_p2line5c2 = RoundCur(_p2line3c2 * 0.5)
 		_p2line7c2 = _p2line5c2 + 75
 		_line26 = _p2line7c2

		Else
If _linea<=1150 Then
 		_p2line1c3 = _linea
 		_p2line3c3 = _p2line1c3 - 550
 		_p2line5c3 = RoundCur(_p2line3c3 * 0.3333)
 		_p2line7c3 = _p2line5c3 + 300
 		_line26 = _p2line7c3

		Else
 		' Above 1150 no page-2 column is filled and _line26 is the fixed amount of 500.
 		_line26 = 500

		End If
		End If
		End If
 _line25 = _linea
 _line27 = _line24 + _line26
 ' Computed last because it needs _line23 and _line27, which both depend on earlier results; it is
 ' floored at 0.
 _line28 = Math.Max(_line23 - _line27, 0)
End Sub

    Public Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Returns True whatever the data, and fixIfInvalid has no effect.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True 'indicate not changed
    End Function

    ''' <summary>
    ''' Gives "X" for every property name.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

	''' <summary>
	''' fieldName is untyped, so it goes through ToString before the case-insensitive match. Any
	''' name other than PAYMENTS or SLIPS maps to "_INTERNAL_".
	''' </summary>
	Function CalculationMappings(ByVal fieldName) As Globals2.CalculationMappings
		Select Case fieldName.ToString.ToUpper
			Case "PAYMENTS"
				Return New Globals2.CalculationMappings("T3pe", "payments", "")
			Case "SLIPS"
				Return New Globals2.CalculationMappings("T3pe", "_SCHEDULECOUNT_", "isactive")
			Case Else
				Return New Globals2.CalculationMappings("T3pe", "_INTERNAL_", "")
		End Select
	End Function

	''' <summary>
	''' Clears the combo and adds no sort options, whatever currentSortOrder is.
	''' </summary>
	Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
		combo.Items.Clear()
	End Sub

	Sub PrintThisForm()
		RemoteClass.PrintThisForm(Me)
	End Sub

    Sub Revert()
        Me.RevertSlip(False)
    End Sub
    Sub Reverting() 'Form is reverting back to last saved version
    End Sub


    ''' <summary>
    ''' Runs from BeforeAdd after InitFields, so a new record starts under the current company.
    ''' </summary>
    Sub InitFieldsDef() 'Called from Concrete Schedule object
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        ' Set before disposing, so that DoCalculationsOnThisDataEntryForm and UpdateDependentData,
        ' which both check Suspended, exit early from then on.
        Suspended = True
        DisposeMe()
    End Sub

	Sub BeforeCompanyNumberChanged2()
	End sub
	Sub CompanyNumberChanged2()
        SS.Enabled = False
	End Sub

	''' <summary>
	''' Exits without calculating while IgnoreLoseFocus is set, when there is no current company, or
	''' while this object or the company control is suspended.
	''' </summary>
	Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus = True Then Exit Sub
		If CheckForNoCurrentCompany() Then Exit Sub

        ' The timer only measures the pass for the exit debug line.
        Dim StopWatch As OurTimer = New OurTimer
        StopWatch.StartTimer()
		StopWatch.RestartTimer()
		If CompanyNumberControl.Suspended Or Suspended Then
			Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend " & "DoCalculationsOnThisDataEntryForm" & " " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		Else
			Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter " & "DoCalculationsOnThisDataEntryForm" & " " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
		End If

		If autoAddAtEof Then 'slips do not have fields to enter on the data entry form for the slip itself.
		End If
        If PickListOn Then 'for picklist capabilities
        End If

        ShowRequiredTip()
		isValid(True)     'Find invalid data and possibly fix it.
		CheckCompanyObject(True)
		' The company name is written to both instances (1 and 2) of the CompanyNameH element.
		If ToBeDisplayed Then UControlByElmname("CompanyNameH", "text", CompanyObject._Name1, 1)
		If ToBeDisplayed Then UControlByElmname("CompanyNameH", "text", CompanyObject._Name1, 2)

		' Runs before RefreshDisplay and UpdateRow, so both the display and the saved row carry
		' the new values.
		InternalCalcuations()

		'RefreshDisplay is done after checking to see if form is visible based on the setting of T3PE.ToBeDisplayed
		If ToBeDisplayed Then RefreshDisplay(controlInFocus)
		RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.pageChanging)
        SS.Enabled = False
		' The row is saved even when the form is hidden.
		UpdateRow(Me)

        StopWatch.StopTimer()
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit " & "DoCalculationsOnThisDataEntryForm" & " " & TableName & " ( " & StopWatch.ElapsedTimeAsString & ")")

    End Sub

	''' <summary>
	''' Pulls input values from another schedule into this one. PerformChangeInUDD gets the running
	''' flag and returns the updated one, so one change anywhere sets it, and any copy is skipped
	''' when the user has overridden that field.
	''' </summary>
	Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim StopWatch As OurTimer = New OurTimer
        StopWatch.StartTimer()
        StopWatch.RestartTimer()

		If CompanyNumberControl.Suspended Or Suspended Then
			Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend " & "UpdateDependentData" & " " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
		Else
			Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter " & "UpdateDependentData" & " " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
		End If

		'Reset here so that it is not executed twice.
		SomeThingWasChangedInUDD = False

		' Matches on the full runtime type name, namespace included, in upper case; any other type
		' copies nothing and only saves the row.
		Select Case declass.GetType().ToString.ToUpper
			Case "SYRIVO.T3RETSCHEDULE".ToUpper
				Dim otherClass As T3RETSchedule = declass
				Me.SomeThingWasChangedInUDD = Me.HasTrustTypeChanged(otherClass)
				' Or, not OrElse, so the trust-location check runs even when the trust type has
				' already changed.
				Me.SomeThingWasChangedInUDD = Me.HasTrustLocationChanged(otherClass) Or Me.SomeThingWasChangedInUDD
				If Not Me.IsOverridden("_Line1") Then SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _line1, otherClass._line56)
			Case "SYRIVO.T3S8SCHEDULE".ToUpper
				Dim otherClass As T3S8SCHEDULE = declass
				If Not Me.IsOverridden("_Line24S8") Then SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _line24s8, otherClass._Line24)
				If Not Me.IsOverridden("_Line31S8") Then SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _line31s8, otherClass._Line31)
			Case "SYRIVO.T3S11SCHEDULE".ToUpper
				Dim otherClass As T3S11SCHEDULE = declass
				If Not Me.IsOverridden("_Line17AS1") Then SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _line17as1, otherClass._Line17A)
				If Not Me.IsOverridden("_Line30S11") Then SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _line30s11, otherClass._Line30)
			Case "SYRIVO.T3S12SCHEDULE".ToUpper
				Dim otherClass As T3S12Schedule = declass
				If Not Me.IsOverridden("_Line20") Then SomeThingWasChangedInUDD = Me.PerformChangeInUDD(SomeThingWasChangedInUDD, _line20, otherClass._P6LineD)
		End Select
		' The calculation pass runs only when a value changed. UpdateRow below always runs, so a
		' changed row is saved twice, once inside the calculation.
		If SomeThingWasChangedInUDD Then
			Me.DoCalculationsOnThisDataEntryForm("")
		End If
		UpdateRow(Me)

        StopWatch.StopTimer()
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit " & "UpdateDependentData" & " " & TableName & " ( " & StopWatch.ElapsedTimeAsString & ")")

    End Sub

    Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus suppresses one activation only: it is cleared here, so the next
        ' activation goes ahead.
        If Me.IgnoreLoseFocus = True Then Me.IgnoreLoseFocus = False : Exit Sub
		If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
		ProgrammersModeStatusMessage()

		'for T3ret, if company changes then dataloadedinclass is reset to false and this call is made
		If Me.DataLoadedInClass Then RefreshFromDatabase()

	End Sub

	Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculates and saves before the persistent connection is committed, so the commit
        ' includes this form's last values.
        DoCalculationsOnThisDataEntryForm("")
        'This commit new because during InitFields it calls InitFieldDefs. In the desktop datacommandsdedriver does not have a connection that it can rollback
        'Thus during t3renewdtcrud, InitFieldDefs only created a top level connection and ends it when doing the DTMainp.initfiels because the connection is commited
        'Thus the connection is killed. It was working in t3pes, for some strange reason. Being use as actual top level does not work.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Closing()
        FormIsClosing = True
        ' Marks the form as closing and commits the persistent connection without running a final
        ' calculation.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Opening()
        SS.Enabled = False 'cause company number change processing
    End Sub

    Sub AfterAdd()
        'not called if slip - see AddNewSlip
    End Sub

    Sub BeforeNavigate()
    End Sub

    Sub BeforeAdd()
        ' Resets every field before InitFieldsDef applies the company default.
        InitFields()      'initialize all table values
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()

    End Sub

    Sub AfterDelete()
    End Sub

	Public Sub PageChanging()
		' A page change triggers a full calculation pass, which also saves the row.
		DoCalculationsOnThisDataEntryForm("")
	End Sub

	Sub FlipForm()
	End Sub
End Class
