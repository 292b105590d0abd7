Option Strict Off
Option Explicit On
Imports Common
Public Class T3S8SCHEDULE
	Inherits T3S8_Schedule_Fields
	
	'UPGRADE_NOTE: DataChangedEvent was upgraded to DataChangedEventEvent. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
	
	Public Event CloseRequestedEvent(ByVal sender As Object)
	Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
	
	Private Loading As Boolean 'will test and this will keep properties from doing stuff until the setup button is pushed in.
	
	Private Structure Snapshot
		Dim Enabled As Boolean
	End Structure
	
	Private SS As New Snapshot
	
	Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
		
		
		'this constructor is for OnLine Tax Slips - only
		
		MyBase.New()
		
		'since this is only an idea please match code to FixedTables - Right click to open that form
		TableName = "T3S8"
		' Records are keyed by CompanyNumber alone, so Key2Name is not used as a key.
		KeyCount = 1
		Key1Name = "CompanyNumber"
		Key2Name = "~~~~~~"
		
		IdentityField = "T3S8_ID"
		
		FormTitle = "T3S8 Schedule"
		
		AutoAddAtEof = False
		
		'compliment all the controls on your form(s)
		'List all properties in the base Class that you need - i.e. _Employee
		'CheckDefinitions can help make this list - see the Watch Window
		
		InitFields()
		
		AssociatedForms.Clear()
		' A direct instance stays hidden and gets no linked forms and no add handlers. Its
		' persistent flag chooses the persistent (P) or the plain tax slip connection.
		If isDirect Then
			ToBeDisplayed = False
			If isDirectPersistent Then
				DT.DataAccessInterface.CreateTaxslipConnectionP("")
				
				DTCrudx = DT.DataAccessInterface.DTMainP
			Else
				DT.DataAccessInterface.CreateTaxslipConnection()
				DTCrudx = DT.DataAccessInterface.DTMain
			End If
		Else
			' A schedule shown on screen always uses the persistent connection. It saves in the
			' background.
			UseBackgroundWorkerOnUpdate = True ' Save will run in Background
			SetupAssociatedForms(AssociatedForms, TableName)
			DT.DataAccessInterface.CreateTaxslipConnectionP("")
			DTCrudx = DT.DataAccessInterface.DTMainP
			AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
			AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
		End If
		
		ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		
	End Sub
	
	'a hook for passing additional info
	Public Sub Setup()
		CompanyNumber = Common.Globals.CurrentCompanyNumber
	End Sub
	'a hook for passing additional info
	Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
		
		SetupAssociatedForms2(deDriver, str)
		
	End Sub
	'a hook for passing additional info
	Public Sub Setup3()
	End Sub
	
	'called in DoCalsOnThisDataEntryForm and on AfterValidcate
	Public Sub InternalCalcuations()
		
		'add YourBase.Methods
		'add pure calculations here.
		
		'this allows this to be called without overRwiting user modified values
		If IsOverridden("LINE1") = False Then _Line1 = _Line1FromSlips
		If IsOverridden("LINE2") = False Then _Line2 = _Line2FromSlips
		
		'put the calculations here:
		_Line3 = _Line1 + _Line2
		_Line6 = _Line4 + _Line5
		_Line12 = _Line7 + _Line8 + _Line9 + _Line10 + _Line11
		_Line17 = _Line13 + _Line14 + _Line15 + _Line16
		_Line18 = _Line2
		_Line20 = _Line18 - _Line19
		_Line22 = _Line20 - _Line21
		_Line24 = RoundCur(_Line22 * 0.41)
		_Line25 = _Line1
		_Line27 = _Line25 - _Line26
		_Line29 = _Line27 - _Line28
		_Line31 = RoundCur(_Line29 * 0.25)
		_Line32 = _Line24 + _Line31
		
	End Sub
	
	'called in DoCalculationsOnThisDataEntryForm
	Public Sub ZeroTotals()
		'if you have totaling queries - zero the totals here
		'start by looking at forms that use this form
	End Sub
	
	'Validation code here
	'called on SetDirty, DoCalcs and SaveThis to fix data as much as possible and to verify that it is correct
	Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
		
		'Return False if you can't fix it into a valid condition
		
		Return True
	End Function
	
	''' <summary>
	''' Every property gets the same tab stop setting.
	''' </summary>
	Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
		'performance enhancement - cache the results of an enumPropertiesOfTypeFromAny
		'so that the file does not have to be read and evaluated every time
		
		'spCode gen-er-al Html:
		
		Return "X"
	End Function
	
	Public Function CalculationMappings(ByVal fieldName) As Globals2.CalculationMappings
		' The match ignores case. Any name other than payments or slips maps to internal
		' calculations.
		Select Case fieldName.ToString.ToUpper
			Case "PAYMENTS" 'balance of debts paid during year
				CalculationMappings = New Globals2.CalculationMappings("T3s8", "payments", "")
			Case "SLIPS"
				'if you call the calculation with "slips" it means that you are doing all
				CalculationMappings = New Globals2.CalculationMappings("T3s8", "_SCHEDULECOUNT_", "isactive")
			Case Else
				CalculationMappings = New Globals2.CalculationMappings("T3s8", "_INTERNAL_", "")
		End Select
	End Function
	
	Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
		
		' This schedule offers no sort options, so the list is left empty.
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
	
	'add code here to initialize defaults for new slip [SCHEDULE]
	Public Sub InitFieldsDef()
		CompanyNumber = Common.Globals.CurrentCompanyNumber
		
		If SS.Enabled Then
		End If
		
	End Sub
	
	'add code here to dispose of what is needed in your class
	Public Sub Dispose()
		' Suspended is set before disposing so that any late calculation call exits early.
		Suspended = True
		DisposeMe()
	End Sub
	
	'called when the CompanyNumber has been changed
	Public Sub BeforeCompanyNumberChanged2()
	End Sub
	
	'called when the CompanyNumber has been changed
	Public Sub CompanyNumberChanged2()
		SS.Enabled = False
	End Sub
	
	
	
	'Calculations are consolidated into this one place:
	Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
		
		' This flag only skips the recalculation here. Activated is what resets it.
		If IgnoreLoseFocus Then
			Exit Sub
		End If
		
		If CheckForNoCurrentCompany() Then Exit Sub
		
		Dim myTimer As New OurTimer
		myTimer.StartTimer()
		myTimer.RestartTimer()
		' While either the company control or this schedule is suspended, nothing is calculated or
		' saved.
		If CompanyNumberControl.Suspended Or Suspended Then
			ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		End If
		
		ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & _
			IIf(ToBeDisplayed, "Visible", "Hidden"))
		
		If AutoAddAtEof Then
			'does nothing at this time, but could be in the future
		End If
		
		If PickListOn Then
			'does nothing at this time, but could be in the future
		End If
		
		ShowRequiredTip()
		
		' isValid here returns True and changes nothing.
		isValid(True)
		CheckCompanyObject(True)
		If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
		'==============================================================
		
		InternalCalcuations()
		
		If ToBeDisplayed Then RefreshDisplay(controlInFocus)
		
		RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DataRecalc)
		
		SS.Enabled = False
		'if dirty - save -- what happens if two forms are active onscreen at the same time - bug
		UpdateRow(Me)
		
		ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
		
	End Sub
	
	Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
		
		Dim myTimer As New OurTimer
		myTimer.StartTimer()
		myTimer.RestartTimer()
		
		If CompanyNumberControl.Suspended Or Suspended Then
			ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		End If
		
		ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		
		SomeThingWasChangedInUDD = False
		
		'-------------------------------------------------------
		' Does this form have any use for the "type" (OURSPARESCH???) of form calling me.
		'
		
		Select Case declass.GetType.ToString.ToUpper
			Case "SYRIVO.T3RETSCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S1SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S1ASCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S2SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S3SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S4SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S5SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S6SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S7SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S8SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S9SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				Dim x As T3S9SCHEDULE
				x = declass
				If Not IsOverridden("_Line19") Then
					SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line19, x._Line949c4)
				End If
				If Not IsOverridden("_Line21") Then
					SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line21, x._Line926c2)
				End If
				If Not IsOverridden("_Line26") Then
					SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line26, x._Line923c4)
				End If
			Case "SYRIVO.T3S10SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S11SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.T3S12SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				
			Case "SYRIVO.OURSPARESCH002SCHEDULE".ToUpper 'T3S8 is linked to T3s8
				Dim x As OURSPARESCH002SCHEDULE
				x = declass
				' Only delete and recalc events change the slip totals. Every other action type
				' from this schedule leaves them as they are.
				If e = Common.Globals3.ActionType.DataDeleted Or e = Common.Globals3.ActionType.DataRecalc Then
					If Not IsOverridden("_Line1FromSlips") Then
						' The slip total is adjusted by the difference, not recomputed: the new
						' amount is added and the amount recorded before the edit is taken off.
						' With 1000 in the total, an original _Actual of 200 and a new one of 250,
						' the result is 1050. On a delete the new amount counts as 0, so the
						' result is 800.
						Dim val As Double = _Line1FromSlips + IIf(e = Common.Globals3.ActionType.DataDeleted, 0, x._Actual) - CDbl(GetOrigValue("_Actual", x.OrigValues))
						If val <> _Line1FromSlips Then
							_Line1FromSlips = val
							SomeThingWasChangedInUDD = True
						End If
					End If
					
					If Not IsOverridden("_Line2FromSlips") Then
						Dim val As Double = _Line2FromSlips + IIf(e = Common.Globals3.ActionType.DataDeleted, 0, x._Actual_E) - CDbl(GetOrigValue("_Actual_E", x.OrigValues))
						If val <> _Line2FromSlips Then
							_Line2FromSlips = val
							SomeThingWasChangedInUDD = True
						End If
					End If
				End If
			Case "SYRIVO.OURSPARESCH003".ToUpper 'T3S8 is linked to T3s8
			Case "SYRIVO.OURSPARESCH004".ToUpper 'T3S8 is linked to T3s8
		End Select
		
		'this one must be left in
		If SomeThingWasChangedInUDD Then
			DoCalculationsOnThisDataEntryForm("")
		End If
		'======end======= add code above =======end===========
		
		UpdateRow(Me)
		
		ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
		'==============================================================
	End Sub
	
	'called from Activated - when form is brought to the front empty of data or after a refresh from the database (remote calls only)
	Public Sub Activated(ByVal declass As Object)
		'used to refresh data if needed.
		'used to Restore data if UserCancelled
		'To use, code this:
		'     SaveState() -- in override of [userCanceled] and [Completed] methods
		'     Dirty -- as True if you need to refresh, restore or reload data
		'such as in linked form calls or with multiple forms open
		'and/or in
		'with remote class or multi-company
		
		If IgnoreLoseFocus Then
			' The flag is consumed by one activation, and that activation skips the refresh.
			IgnoreLoseFocus = False
			Exit Sub
		End If
		
		If CheckForNoCurrentCompany() Then Exit Sub
		
		UpdatePositionIndicator("")
		
		ProgrammersModeStatusMessage()
		
		If DataLoadedInClass Then RefreshFromDatabase()
		
	End Sub
	
	'Deactivated
	Public Sub Deactivated(ByVal declass As Object)
		ClearPositionIndicator()
		DoCalculationsOnThisDataEntryForm("")
		' Changes are committed on the persistent connection each time the form loses focus, after
		' the final recalculation.
		DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
	End Sub
	
	'when the form is closing for final time - release resources here
	Public Sub Closing()
		FormIsClosing = True
		' Changes are committed once more when the form closes for the last time.
		DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
	End Sub
	
	'after a form is added it needs to be initialized so here is where you do this.
	Public Sub Opening()
		
		'gets called from memoryNewOrThisFile and also from within AddNewMEMORYrecord
		'is NOT called from VBFormCreated - therefore it is not called each time the
		' form is reloaded in the EnsureLoaded routine in cBaseclass. It is called the
		' first time the form is created though.
		
		'call the setup function here - it is called when many thinks have occured
		'and needs to be called to complete the initialization of the form
		
		SS.Enabled = False
	End Sub
	
	'called from AddNewMemoryOrThisFile right before AddNewDatabaserecord which is called
	' before memoryNewOrThisFile
	'use this to perform any actions needed to complete the form before adding it to the screen.
	Public Sub AfterAdd()
	End Sub
	
	Public Sub BeforeNavigate()
	End Sub
	
	'this is called before a new record is added to the database (from a blank window)
	' it gets called after the window is opened and serves to initialize the window for a new record
	Public Sub BeforeAdd()
		' The fields are cleared first, then the defaults are set. The reverse order would wipe
		' out the defaults.
		InitFields() ' Make it like a new one
		InitFieldsDef() ' initialize only default elements
	End Sub
	
	Public Sub BeforeDelete()
	End Sub
	
	'this is called after the record has been deleted from the database. If your window "stays" open
	' then you may need to add code here to init the form
	Public Sub AfterDelete()
	End Sub
	
	
	'on change of "page" on the interface (tab control) this function is called.
	Public Sub PageChanging()
		DoCalculationsOnThisDataEntryForm("")
	End Sub
	
	'flip the form
	Public Sub FlipForm()
	End Sub
	
	
	Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' _Overrides is a comma-separated list. A string of commas only counts as no overrides, so
		' the user is not asked.
		If _Overrides.Replace(",", "") <> "" Then
			If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
				_Overrides = ""
			End If
		End If
		
		DoCalculationsOnThisDataEntryForm("")
		If ToBeDisplayed Then
			RefreshDisplay("")
		End If
		
		' This message is shown even when the overrides were kept.
		RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
	End Sub
	
	Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
		VBForm.close()
	End Sub
	
	Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RemoteClass.OpenFormRequest("T3s8", 1, -1)
	End Sub
	
	Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim myT3s8 As New FilingStatusUpdateDialog()
		myT3s8.Startup(CompanyNumber, "T3S8")
	End Sub
	
	Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Try
			' The sender's Tag is read as FORM.PROPERTY or FORM.PROPERTY.SEQUENCE.
			Dim obytes As Array = Split(sender.Tag, ".")
			Dim formname As String = obytes(0).ToString.ToUpper
			Dim propName As String = obytes(1).ToString.ToUpper
			' Property names are looked up with a leading underscore, so one is added when it is
			' missing.
			If propName.StartsWith("_") = False Then propName = "_" & propName
			Dim sequence As Integer
			' The sequence is used only when there are exactly three parts. Any other count opens
			' sequence 1.
			If obytes.Length = 3 Then
				sequence = obytes(2)
			Else
				sequence = 1
			End If
			RemoteClass.OpenFormRequest(formname, sequence, -1)
			T3JumpTo(formname, propName)
		Catch ex As Exception
			MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
		End Try
	End Sub
	
End Class
