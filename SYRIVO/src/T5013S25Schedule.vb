' Backs the data-entry form for a single schedule record per company, keyed by CompanyNumber, on
' top of the field class it inherits. The constructor picks the data connection: a direct caller
' gets a hidden instance on either the persistent or the normal tax-slip connection, while a
' form-backed instance always uses the persistent one, updates on a background worker and wires
' the add events so BeforeAdd resets the fields. Focus changes, page changes and the recalculation
' button all lead into DoCalculationsOnThisDataEntryForm. That method checks suspension, pushes
' company and summary values to the display, raises DataChangedEvent and then writes the row.
' Deactivation and closing commit the persistent connection.
Option Strict Off
Option Explicit On


Public Class T5013S25Schedule
	Inherits SYRIVO.T5013S25_Schedule_Fields
	
	Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
	Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
	
	
	
	Private Loading As Boolean
	
	Private Structure Snapshot
		Dim Enabled As Boolean
	End Structure
	''' <summary>
	''' The snapshot flag is only ever cleared (on company change, on opening and after
	''' calculations), and InitFieldsDef only reads it.
	''' </summary>
	Private SS As Snapshot
	
	''' <summary>
	''' isDirect builds an instance that is never displayed, and isDirectPersistent then picks the
	''' persistent connection over a normal one; without isDirect the instance serves a form and
	''' always uses the persistent connection.
	''' </summary>
	Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
		MyBase.New()
		
		TableName = "T5013S25"


        ' Only one key field is in use, so Key1Name alone identifies the row.
        KeyCount = 1
        Key1Name = "CompanyNumber"
		Key2Name = "~~~~~~"
		
		IdentityField = "T5013S25_ID"
		
		FormTitle = "T5013 Schedule 25"
		AutoAddAtEof = False
		
		' Fields are reset before the connection is chosen, so every new instance starts with a
		' blank CompanyNumber and overrides.
		InitFields()
		AssociatedForms.Clear()
		
		If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxSlipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If

        Else

            UseBackgroundWorkerOnUpdate = True
            AssociatedSummaryName = "T5013Sum"

            DT.DataAccessInterface.CreateTaxSlipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' Only form-backed instances hook the add events, so adding a record from the form
            ' runs BeforeAdd to clear and re-default the fields.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
		End If
		

		Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		
	End Sub
	
	'******************************************************************************************
	'PUBLIC SUBS AND FUNCTIONS
	'******************************************************************************************
	Public Sub Setup()
	    ' Binds the record to whichever company is current at the moment of the call.
	    CompanyNumber = Common.Globals.CurrentCompanyNumber
	End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    Public Sub InternalCalcuations()
	End Sub
	
	Public Sub ZeroTotals()
	End Sub
	
	''' <summary>
	''' Returns True whatever FixIfInvalid is.
	''' </summary>
	Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
		
		isValid = True
		Exit Function
		
	End Function
	
	Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
		
		GetTabStopSetting = "X"
		Exit Function
		
	End Function
	
	Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
		'takes a formName, fieldName and source (key), and maps the result to other forms
		
		Dim uFieldName As String = fieldName.ToString.ToUpper
		' Every field name yields the same mapping to this table's internal target, and the
		' uppercased name does not change the result.
		CalculationMappings = New Common.Globals2.CalculationMappings("T5013S25", "_INTERNAL_", "")
		
	End Function
	
	Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
		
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
	
	'******************************************************************************************
	'INIT ROUTINES
	'******************************************************************************************
	
	'called by the constructor, and NEW button.
	Public Sub InitFieldsDef()
		
		' BeforeAdd calls this after InitFields, so a new record gets the current company number
		' instead of the blank that InitFields left.
		CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then

        End If

    End Sub
	
	'******************************************************************************************
	'CLEANUP ROUTINES
	'******************************************************************************************

	Public Sub Dispose()
        ' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' exit early if they are called during teardown.
        Suspended = True
        DisposeMe()
    End Sub
	
	'******************************************************************************************
	'LOGIC TO RUN ON A COMPNAYNUMBER CHANGE
	'******************************************************************************************
	Public Sub BeforeCompanyNumberChanged2() 
	End Sub
	Public Sub CompanyNumberChanged2() 
        ' Clears the snapshot flag after a company switch.
        SS.Enabled = False
    End Sub
	
	'******************************************************************************************
	'CALCULATION AND SNAPSHOT LOGIC
	'******************************************************************************************
	
	Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
		
		' Skips the work while focus loss is being ignored or no company is selected; Activated
		' clears IgnoreLoseFocus after one activation.
		If IgnoreLoseFocus Then Exit Sub
		If CheckForNoCurrentCompany Then Exit Sub
		
		Dim myT As New Common.OurTimer
		myT.StartTimer()
		myT.RestartTimer()
		
		' Either the global company-change suspension or this instance's own suspension stops the
		' recalculation before anything is displayed, raised or saved.
		If Common.CompanyNumberControl.Suspended Or Suspended Then
			Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		End If
		Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		
		
		
		If AutoAddAtEof Then
			
		End If
		
		If PickListOn Then
			
		End If
		
		isValid(True)
		' CheckCompanyObject runs before CompanyObject is read for the header fields below.
		CheckCompanyObject(True)
		
		If ToBeDisplayed Then
            ' The new summary object only serves as the argument, and the object returned by
            ' GetAssociatedSummaryObject replaces it; that object's YearEnd is formatted as a date
            ' box for the header.
            Dim myS As New T5013Summary(True, False)
			myS = GetAssociatedSummaryObject(myS)
			UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, -1)
			UControlByElmName("Company.Name1", "text", CompanyObject._Name1, -1)
			UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, -1)
            UControlByElmName("T5013Sum.YearEnd", "text", Common.ValidationAndFormatting.FormatMaster(myS._YearEnd, Common.Globals.BoxType.txtDateBox, "DE"), -1)
        End If
		
		InternalCalcuations()
		
		If ToBeDisplayed Then RefreshDisplay(controlInFocus)
		
		' Listeners hear of the change before UpdateRow writes the row.
		RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.UpdateEvent)
		
		
		SS.Enabled = False
		
		' The row is written last, after display and event, so it stores the state left by
		' InternalCalcuations.
		UpdateRow(Me)
		
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myT.ElapsedTimeAsString & ")")
    End Sub
	
	Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
		'Updates dependent data on demand.
		
		Dim myT As New Common.OurTimer
		myT.StartTimer()
		myT.RestartTimer()
		
		If Common.CompanyNumberControl.Suspended Or Suspended Then
			Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		End If
		Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		
		
		' The full recalculation already ends with UpdateRow, so the row is written twice on this
		' path.
		DoCalculationsOnThisDataEntryForm("")
		UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myT.ElapsedTimeAsString & ")")
    End Sub
	
	'******************************************************************************************
	'ACTIVATION AND CODE ENTRY LOGIC
	'******************************************************************************************
	Public Sub Activated(ByVal declass As Object) 
		
		' A set IgnoreLoseFocus suppresses exactly one activation and is then cleared, so the next
		' activation runs normally.
		If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
		If CheckForNoCurrentCompany Then Exit Sub
		
		UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads only when this instance already holds loaded data.
        If DataLoadedInClass Then RefreshFromDatabase()


    End Sub
	
	Public Sub Deactivated(ByVal declass As Object) 
        ClearPositionIndicator()
        ' Recalculating before the commit means leaving the form saves its latest values on the
        ' persistent connection.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
	
	Public Sub Closing() 
		
		' Marks the form as closing before the final commit of the persistent connection.
		FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
	
	
	Public Sub Opening() 
		
		SS.Enabled = False
		
	End Sub
	
	'******************************************************************************************
	'FORM ORDER LOGIC
	'******************************************************************************************
	
	Public Sub AfterAdd() 
	End Sub
	
	Public Sub BeforeNavigate() 
	End Sub
	
	Public Sub BeforeAdd() 
		'called before add and insert - not edit
		
		'This should be first!
		InitFields()
		
		
		' Must follow InitFields, which blanks CompanyNumber, so the default company is applied
		' last.
		InitFieldsDef()
		
	End Sub
	
	Public Sub BeforeDelete() 
	End Sub
	
	Public Sub AfterDelete() 
	End Sub
	
	Public Sub PageChanging() 
        ' Leaving a page saves the current values through the recalculation path.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
	
	Public Sub FlipForm()
		
	End Sub
	
	Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		' Commas are removed before the test, so an overrides string such as ",,," counts as empty
		' and prompts nothing; otherwise the overrides are cleared only if the user confirms.
		If _Overrides.Replace(",", "") <> "" Then If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub
	
	
	
	
	Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
	
	''' <summary>
	''' Opens the summary form at the page where the associated summary record sits.
	''' </summary>
	Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myPG As Integer
        Dim myS As New T5013Summary(True, False)
        myS = GetAssociatedSummaryObject(myS)
        myPG = myS.PageNumber
        Common.RemoteClass.OpenFormRequest("T5013SUM", myPG, -1)
    End Sub
End Class
