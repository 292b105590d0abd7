' Keeps one summary row per company holding T4RSP slip totals, and drives the summary data-entry
' form. TotalSummary rebuilds the totals from scratch: it reads every matching slip row, re-scans
' and saves each slip, sums the amounts that are not overridden, and writes active and inactive
' slip counts to the company object. UpdateDependentData instead adjusts the totals from one
' changed slip by comparing its current values with its original values. Both paths end in
' InternalCalcuations, which derives the difference, overpayment and balance.
' DoCalculationsOnThisDataEntryForm runs a full rebuild when the form is displayed and _NeedTotals
' is set. DeferCommitt decides whether each save is committed and the connections closed.
Imports System.Windows.Forms
Imports Common
Imports Common.Globals
Imports Common.RatesConstants
Imports Common.Globals3
Imports DT
Imports DT.DataAccessInterface

Public Class T4RSPSummary

Inherits T4RSP_Summary_Fields

Private Loading As Boolean

Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)

Public Event CloseRequestedEvent(sender As Object)

Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

''' <summary>
''' Cleared on company change, on opening and after each calculation pass; InitFieldsDef reads it.
''' </summary>
Private SS As Snapshot
Private Structure Snapshot

Public Enabled As Boolean

End Structure

''' <summary>
''' Summary rows are keyed by company number alone, since KeyCount is 1. Rows are not added
''' automatically at end of file.
''' </summary>
Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)

TableName = "T4RSPSUM"
KeyCount = 1
Key1Name = "CompanyNumber"
Key2Name = "~~~~~~"
IdentityField = "T4RSPSUM_ID"
FormTitle = "T4RSP Summary"
AutoAddAtEof = False

InitFields()

AssociatedForms.Clear()

' Direct instances are never shown; isDirectPersistent chooses between the persistent connection
' and the plain one.
If isDirect Then
ToBeDisplayed = False
If isDirectPersistent Then
	DataAccessInterface.CreateTaxslipConnectionP("")
	DTCrudx = DataAccessInterface.DTMainP
Else
	DataAccessInterface.CreateTaxslipConnection()
	DTCrudx = DataAccessInterface.DTMain
End If


Else
	' Displayed instances always use the persistent connection and hook the add events, so a new
	' record is reset and given defaults before it is added.
	UseBackgroundWorkerOnUpdate = True
	DataAccessInterface.CreateTaxslipConnectionP("")
	DTCrudx = DataAccessInterface.DTMainP

	AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
    AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
End If


 ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))

End Sub

Public Sub Setup()

CompanyNumber = CurrentCompanyNumber

End Sub

Public Sub Setup2(deDriver As Object, str As String)

MsgBox("Setup2 in " & TableName & " not setup correctly.")

End Sub


Public Sub Setup3()

End Sub

''' <summary>
''' Example: IncomeTax 500 and Remittances 650 give Difference -150, so Overpayment is 150 and
''' Balance is 0. IncomeTax 800 gives Difference 150, so Balance is 150 and Overpayment is 0. The
''' outer Trim drops the separating space when either name part is empty.
''' </summary>
Public Sub InternalCalcuations()
_Difference = _IncomeTax - _Remittances
If _Difference < 0 Then
	_Overpayment = Math.Abs(_Difference)
	_Balance = 0
Else
	_Overpayment = 0
	_Balance = Math.Abs(_Difference)
End If
_ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
End Sub

''' <summary>
''' Only fields not overridden are reset, so overridden values survive a rebuild.
''' </summary>
Public Sub ZeroTotals()
	If Not isOverridden("SLIPS") Then _Slips = 0
	If Not isOverridden("Annuity") Then _Annuity = 0
	If Not isOverridden("RefundPremiums") Then _RefundPremiums = 0
	If Not isOverridden("RefundExcess") Then _RefundExcess = 0
	If Not isOverridden("Commutation") Then _Commutation = 0
	If Not isOverridden("LLPWithdrawal") Then _LLPWithdrawal = 0
	If Not isOverridden("Deregistration") Then _Deregistration = 0
	If Not isOverridden("HBPWithdrawal") Then _HBPWithdrawal = 0
	If Not isOverridden("OtherIncome") Then _OtherIncome = 0
	If Not isOverridden("Death") Then _Death = 0
	If Not isOverridden("Transfers") Then _Transfers = 0
	If Not isOverridden("IncomeTax") Then _IncomeTax = 0
	If Not isOverridden("TaxPaid") Then _TaxPaid = 0
End Sub

''' <summary>
''' sqlFilter is appended with " and " to the company-number condition, so the default "true"
''' selects every slip of the company.
''' </summary>
Public Sub TotalSummary(T4RSPSlip As T4RSPSlip, Optional ByVal sqlFilter As String = "true")
Dim filingStatusCount As Long
Dim numberOfSlips As Long
Dim sTotalSQL As String
Dim drCalc As IDataReader = Nothing
Dim MyTimer As New ourTimer
MyTimer.StartTimer()
MyTimer.RestartTimer()
ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & TableName)
Try
	Cursor.Current = Cursors.WaitCursor
	' An empty filter would leave a dangling " and " in the WHERE clause, so it is turned into
	' "true".
	If sqlFilter = "" Then sqlFilter = "true"
	ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
	' Unless commits are deferred, the persistent connection is committed before the slips are
	' read.
	DTMainP_NeedsCommit = True
    If Not DeferCommitt Then CommitTaxSlipConnectionP(False)
	'Zero the totals
	ZeroTotals()

	'Reset company totals
	CheckCompanyObjectDR()

	sTotalSQL = " and " & sqlFilter
	' Single quotes in the company number are doubled so the value stays inside the SQL literal.
	drCalc = DTCrudx.GetDR("Select * from " &
		" T4RSP " &
		" where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & sTotalSQL)
	 ' A filtered pass covers only some slips, so _NeedTotals stays True and the next displayed
	 ' calculation pass does a full rebuild. A "true" pass clears the flag.
	 _NeedTotals = (sqlFilter.ToUpper <> "TRUE")
Do While drCalc.Read
	numberOfSlips = numberOfSlips + 1
	ShowCalcStatus(numberOfSlips, 25)
	 ' Loads the slip from the current row and also fills OrigValues, which UpdateDependentData
	 ' later compares against.
	 T4RSPSlip.LoadFromDataReader2(drCalc, T4RSPSlip.OrigValues)

	 ' When _InitRecordMethod is set, each slip is initialised with that method instead of being
	 ' scanned.
	 If _InitRecordMethod.Length <> 0 Then
		 T4RSPSlip.InitOneSlip(T4RSPSlip, _InitRecordMethod)
	 Else
		T4RSPSlip.ScanOneSlip(T4RSPSlip)
	 End If

    	T4RSPSlip.PopulatePrintFieldsOnSlip()
' Syncs the stored active flag with the slip's own rule before the row is saved.
If T4RSPSlip._IsActive <> T4RSPSlip.IsActiveSlip() Then T4RSPSlip._IsActive = T4RSPSlip.IsActiveSlip()
	T4RSPSlip.UpdateRow()

	' Only active slips count toward _Slips; inactive ones go into filingStatusCount. Amounts are
	' summed for every slip. Example: three slips with two active give _Slips 2 and inactive 1.
	If T4RSPSlip.IsActiveSlip() Then
		If Not isOverridden("Slips") Then _Slips = _Slips + 1
	Else
		filingStatusCount = filingStatusCount + 1
	End If
	If Not isOverridden("Annuity") Then _Annuity = _Annuity + T4RSPSlip._Annuity
	If Not isOverridden("RefundPremiums") Then _RefundPremiums = _RefundPremiums + T4RSPSlip._RefundPremiums
	If Not isOverridden("RefundExcess") Then _RefundExcess = _RefundExcess + T4RSPSlip._RefundExcess
	If Not isOverridden("Commutation") Then _Commutation = _Commutation + T4RSPSlip._Commutation
	If Not isOverridden("LLPWithdrawal") Then _LLPWithdrawal = _LLPWithdrawal + T4RSPSlip._LLPWithdrawal
	If Not isOverridden("Deregistration") Then _Deregistration = _Deregistration + T4RSPSlip._Deregistration
	If Not isOverridden("HBPWithdrawal") Then _HBPWithdrawal = _HBPWithdrawal + T4RSPSlip._HBPWithdrawal
	If Not isOverridden("OtherIncome") Then _OtherIncome = _OtherIncome + T4RSPSlip._OtherIncome
	If Not isOverridden("Death") Then _Death = _Death + T4RSPSlip._Death
	If Not isOverridden("Transfers") Then _Transfers = _Transfers + T4RSPSlip._Transfers
	If Not isOverridden("IncomeTax") Then _IncomeTax = _IncomeTax + T4RSPSlip._IncomeTax
	If Not isOverridden("TaxPaid") Then _TaxPaid = _TaxPaid + T4RSPSlip._TaxPaid
Loop

' The init method is cleared only after an unfiltered pass, so filtered passes keep applying it.
If sqlFilter.ToUpper = "TRUE"  And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""

DTCrudx.CloseDR(drCalc)
drCalc = Nothing

' The company object stores both counts so they can be read there without recounting.
CompanyObject._T4RSPSlips = _Slips
CompanyObject._T4RSPSlipsInactive = filingStatusCount
If Not DeferCommitt Then
	CompanyObject.UpdateRow_Commit()
Else
	CompanyObject.UpdateRow()
End If


' Derived fields are computed after all sums are final.
InternalCalcuations()
If Not DeferCommitt Then
	UpdateRow_Commit()
Else
    UpdateRow()
End If
If NOT DeferCommitt Then CloseAllConnections(True)

Catch Ex As Exception
	    ' On failure the reader is closed and _NeedTotals is set, so a later displayed pass
	    ' retries the full rebuild.
	    If drCalc IsNot Nothing Then DTCrudx.CloseDR(drCalc)
	    _NeedTotals = True
	    RemoteClass.ShowErrorMessage(ex, "T4RSPSummary.TotalSummary")
Finally
	' The please-wait form is hidden and the cursor restored on both success and failure.
	RemoteClass.ShowPleaseWaitForm("", "", True)
	Cursor.Current = Cursors.Default
End Try
ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
End Sub

''' <summary>
''' Returns True for every input; fixIfInvalid has no effect.
''' </summary>
Function isValid(Optional ByVal fixIfInvalid As Boolean = false) As Boolean
isValid = True
End Function

''' <summary>
''' Returns "X" for every property name.
''' </summary>
Function GetTabStopSetting(propertyNameToUpper As String) As String
GetTabStopSetting = "X"
End Function
''' <summary>
''' Each amount field maps to the T4RSP column of the same upper-cased name. SLIPS maps to
''' _SLIPCOUNT_ with the "isactive" condition, matching the active-only count in TotalSummary. Any
''' other name maps to _INTERNAL_.
''' </summary>
Function CalculationMappings(ByVal FieldName) As Globals2.CalculationMappings
Select Case fieldName.ToString.ToUpper
    Case "ANNUITY"
		return New Globals2.CalculationMappings("T4RSP", "ANNUITY", "")
    Case "REFUNDPREMIUMS"
		return New Globals2.CalculationMappings("T4RSP", "REFUNDPREMIUMS", "")
    Case "REFUNDEXCESS"
		return New Globals2.CalculationMappings("T4RSP", "REFUNDEXCESS", "")
    Case "COMMUTATION"
		return New Globals2.CalculationMappings("T4RSP", "COMMUTATION", "")
    Case "LLPWITHDRAWAL"
		return New Globals2.CalculationMappings("T4RSP", "LLPWITHDRAWAL", "")
    Case "DEREGISTRATION"
		return New Globals2.CalculationMappings("T4RSP", "DEREGISTRATION", "")
    Case "HBPWITHDRAWAL"
		return New Globals2.CalculationMappings("T4RSP", "HBPWITHDRAWAL", "")
    Case "OTHERINCOME"
		return New Globals2.CalculationMappings("T4RSP", "OTHERINCOME", "")
    Case "DEATH"
		return New Globals2.CalculationMappings("T4RSP", "DEATH", "")
    Case "TRANSFERS"
		return New Globals2.CalculationMappings("T4RSP", "TRANSFERS", "")
    Case "INCOMETAX"
		return New Globals2.CalculationMappings("T4RSP", "INCOMETAX", "")
    Case "TAXPAID"
		return New Globals2.CalculationMappings("T4RSP", "TAXPAID", "")
    Case "SLIPS"
		return New Globals2.CalculationMappings("T4RSP", "_SLIPCOUNT_", "isactive")
    End Select
	Return New Globals2.CalculationMappings("T4RSP", "_INTERNAL_", "")
End Function

''' <summary>
''' Only empties the combo; no sort options are added.
''' </summary>
Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
Combo.Items.Clear()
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

CompanyNumber=currentCompanyNumber

If SS.Enabled = True Then
End If

End Sub

''' <summary>
''' Setting suspended first makes the calculation and dependent-update handlers exit early during
''' teardown.
''' </summary>
Public Sub Dispose()

   suspended = True

   Disposeme()

End Sub

Public Sub BeforeCompanyNumberChanged2()

End Sub


Public Sub CompanyNumberChanged2()

SS.Enabled = False

End Sub

''' <summary>
''' Returns without work when focus loss is being ignored, when there is no current company, or when
''' this instance or the company control is suspended.
''' </summary>
Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
   If IgnoreLoseFocus = True Then Exit Sub
   If CheckForNoCurrentCompany() = True Then Exit Sub
    Dim MyTimer As New ourTimer
    Dim tempslip As T4RSPSlip

    MyTimer.StartTimer()

    MyTimer.RestartTimer()

    If CompanyNumberControl.Suspended Or suspended Then
       ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " &
       (IIf(ToBeDisplayed, "Visible", "Hidden")))
       Exit Sub
    End If

    ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))

    If AutoAddAtEof Then
    End If

    If PickListOn Then
    End If

	ShowRequiredTip()


    isValid(True)
    ' Loads the company object so its name can be shown in CompanyNameH.
    CheckCompanyObject(True)

    If ToBeDisplayed Then
		UControlByElmName("CompanyNameH", "text",CompanyObject._Name1, 1)
    End If

    ' A year of 0 means unset and defaults to 2012.
    If _Year = 0 Then _Year = 2012

	If ToBeDisplayed Then
	' The full rebuild runs only for displayed forms with stale totals. It uses a temporary slip
	' on the persistent connection, which is disposed afterwards.
	If _NeedTotals Then
		TempSlip = New T4RSPSlip(True)
		TempSlip.USEDTMAINP()
		TempSlip.CompanyNumber = CompanyNumber
		RemoteClass.ShowStatusMessage(TextCalculatingTotals)
		totalsummary(Tempslip, "true")
		RemoteClass.ShowStatusMessage("")
		TempSlip.Dispose()
		Tempslip = Nothing
		  End If
	End If

If ToBeDisplayed Then
	' 1/1/1900 stands for no filing date. The field is left blank, or shows a placeholder in
	' programmer's mode.
	If _CertDate = #1/1/1900# Then
		GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersModeVariables.ProgrammersMode, "<date>", "")
	Else
		GControlByElmName("DATEFILED", False, -1).text = _CertDate.toLongDateString
	End If
End If

InternalCalcuations()
If ToBeDisplayed Then RefreshDisplay(controlInFocus)
    ' Listeners are told the summary table changed before the row is saved.
    RaiseEvent DataChangedEvent(TableName, ActionType.Update)

    SS.Enabled = False
    UpdateRow(Me)

    ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")

End Sub

''' <summary>
''' Applies one slip change to the totals incrementally. The slip's OrigValues must hold its values
''' from before the change. Insert leaves both the count and the amounts unchanged here.
''' </summary>
Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
    Dim mytimer As New ourTimer
    myTimer.StartTimer()
    myTimer.RestartTimer()

    If CompanyNumberControl.Suspended Or suspended Then
       ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " &
       (IIf(ToBeDisplayed, "Visible", "Hidden")))
       Exit Sub
    End If

    ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))

	Dim tempSlip As T4RSPSlip
	Dim WasActive as boolean

	TempSlip = declass
	' The original active flag decides the count change. Active to inactive subtracts 1, inactive
	' to active adds 1, and deleting an active slip subtracts 1.
	WasActive = GetOrigValue("_ISACTIVE", declass.OrigValues)

If Not IsOverridden("_Slips") Then
	Select Case e
		Case ActionType.Delete
            If WasActive Then _Slips = _Slips - 1
		Case ActionType.Update

			If WasActive And declass._isactive then
				'do nothing
			ElseIf NOT WasActive And declass._isactive then
				_Slips = _Slips + 1
			ElseIf WasActive And NOT declass._isactive Then
				_Slips = _Slips - 1
			elseIf NOT WasActive And NOT declass._isactive Then
				'do nothing
			End If
		Case ActionType.Insert
	End Select
End If

If e = ActionType.Delete Or e = ActionType.Update Then
	' Each total gains the new value minus the original. Example: Annuity changed from 200 to 300
	' adds 100; deleting a slip whose original Annuity was 200 subtracts 200.
	If Not IsOverridden("_Annuity") Then _Annuity = _Annuity + IIf(e = ActionType.Delete, 0, TempSlip._Annuity) - CDbl(GetOrigValue("_Annuity", TempSlip.OrigValues))
	If Not IsOverridden("_RefundPremiums") Then _RefundPremiums = _RefundPremiums + IIf(e = ActionType.Delete, 0, TempSlip._RefundPremiums) - CDbl(GetOrigValue("_RefundPremiums", TempSlip.OrigValues))
	If Not IsOverridden("_RefundExcess") Then _RefundExcess = _RefundExcess + IIf(e = ActionType.Delete, 0, TempSlip._RefundExcess) - CDbl(GetOrigValue("_RefundExcess", TempSlip.OrigValues))
	If Not IsOverridden("_Commutation") Then _Commutation = _Commutation + IIf(e = ActionType.Delete, 0, TempSlip._Commutation) - CDbl(GetOrigValue("_Commutation", TempSlip.OrigValues))
	If Not IsOverridden("_LLPWithdrawal") Then _LLPWithdrawal = _LLPWithdrawal + IIf(e = ActionType.Delete, 0, TempSlip._LLPWithdrawal) - CDbl(GetOrigValue("_LLPWithdrawal", TempSlip.OrigValues))
	If Not IsOverridden("_Deregistration") Then _Deregistration = _Deregistration + IIf(e = ActionType.Delete, 0, TempSlip._Deregistration) - CDbl(GetOrigValue("_Deregistration", TempSlip.OrigValues))
	If Not IsOverridden("_HBPWithdrawal") Then _HBPWithdrawal = _HBPWithdrawal + IIf(e = ActionType.Delete, 0, TempSlip._HBPWithdrawal) - CDbl(GetOrigValue("_HBPWithdrawal", TempSlip.OrigValues))
	If Not IsOverridden("_OtherIncome") Then _OtherIncome = _OtherIncome + IIf(e = ActionType.Delete, 0, TempSlip._OtherIncome) - CDbl(GetOrigValue("_OtherIncome", TempSlip.OrigValues))
	If Not IsOverridden("_Death") Then _Death = _Death + IIf(e = ActionType.Delete, 0, TempSlip._Death) - CDbl(GetOrigValue("_Death", TempSlip.OrigValues))
	If Not IsOverridden("_Transfers") Then _Transfers = _Transfers + IIf(e = ActionType.Delete, 0, TempSlip._Transfers) - CDbl(GetOrigValue("_Transfers", TempSlip.OrigValues))
	If Not IsOverridden("_IncomeTax") Then _IncomeTax = _IncomeTax + IIf(e = ActionType.Delete, 0, TempSlip._IncomeTax) - CDbl(GetOrigValue("_IncomeTax", TempSlip.OrigValues))
	If Not IsOverridden("_Taxpaid") Then _TaxPaid = _TaxPaid + IIf(e = ActionType.Delete, 0, TempSlip._TaxPaid) - CDbl(GetOrigValue("_Taxpaid", TempSlip.OrigValues))
End If
    ' Recomputes the derived fields, refreshes the display and saves. A full rebuild can happen
    ' here if _NeedTotals is set.
    DoCalculationsOnThisDataEntryForm("")
    UpdateRow(Me)
    ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
End Sub


''' <summary>
''' A pending IgnoreLoseFocus is used up by exactly one activation, which then does nothing.
''' Otherwise the record is reloaded when data was already loaded.
''' </summary>
Public Sub Activated(ByVal declass As Object)
   If IgnoreLoseFocus = True Then
      IgnoreLoseFocus = False
      Exit Sub
   End If

   If CheckForNoCurrentCompany() = True Then Exit Sub

   UpdatePositionIndicator("")
   ProgrammersModeStatusMessage()

   If DataLoadedInClass Then RefreshFromDatabase()

End Sub


''' <summary>
''' Leaving the form recalculates and then commits, so other forms read current totals.
''' </summary>
Public Sub Deactivated(ByVal declass As Object)

   ClearPositionIndicator()
   DoCalculationsOnThisDataEntryForm("")
    CommitTaxSlipConnectionP(False)

End Sub

''' <summary>
''' The closing flag is set before the final commit.
''' </summary>
Public Sub Closing()
FormIsClosing = True
CommitTaxSlipConnectionP(False)
End Sub

Public Sub Opening()
SS.Enabled = False

End Sub

Public Sub AfterAdd()
    End Sub

Public Sub BeforeNavigate()
End Sub

''' <summary>
''' Runs on displayed instances only: it clears all fields, then sets defaults such as the current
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

''' <summary>
''' Recalculates before the page switches so totals shown on the new page are current.
''' </summary>
Public Sub PageChanging()
DoCalculationsOnThisDataEntryForm("")
End Sub


Public Sub FlipForm()
End Sub


''' <summary>
''' A value of _Overrides made only of commas counts as no overrides; for example ",," skips the
''' prompt. If the user declines, overridden fields stay and TotalSummary leaves them untouched.
''' </summary>
Public Sub CodeBlock11(sender As Object, e As System.EventArgs)
'Click On Total Schedule
Dim TempSlip As T4RSPSlip
If _Overrides.Replace(",", "") <> "" Then
    If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
        _Overrides = ""
    End If
End If


' Always rebuilds all slips, then refreshes the display if it is shown.
TempSlip = New T4RSPSlip(True)
TempSlip.USEDTMAINP()
TempSlip.CompanyNumber = CompanyNumber
TotalSummary(TempSlip, "true")
TempSlip.Dispose()
TempSlip = Nothing
If ToBeDisplayed Then RefreshDisplay("")
RemoteClass.ShowMessageBox(TextCalculationsComplete, "")

End Sub
Public Sub CodeBlock9(sender As Object, e As System.EventArgs)
VBForm.close

End Sub
''' <summary>
''' Opens instance 1 of the T4RSP slip form.
''' </summary>
Public Sub CodeBlock10(sender As Object, e As System.EventArgs)
'On Click

RemoteClass.OpenFormRequest("T4RSP", 1, -1)

End Sub
''' <summary>
''' Opens the filing status dialog for this company's T4RSP slips.
''' </summary>
Public Sub CodeBlock13(sender As Object, e As System.EventArgs)
'On Click
                Dim Y as FilingStatusUpdateDialog
               Y = New FilingStatusUpdateDialog
                y.Startup(CompanyNumber, "T4RSP")

End Sub
''' <summary>
''' The button's Tag reads "TABLE.FIELD" or "TABLE.FIELD.INSTANCE". For example, "company.name1"
''' opens COMPANY instance 1 with field _NAME1, and "T4RSP.Annuity.2" opens instance 2. Any failure,
''' such as a Tag without a dot, shows a message instead.
''' </summary>
Public Sub CodeBlock14(sender As Object, e As System.EventArgs)
'OnClick

                Dim fieldName As String
                Dim linkedTableName As String
                Dim y As Array
                Dim instanceNumber As Integer
                Dim cont As System.Windows.Forms.Control
                Dim X As Company

                Try
                    y = Split(sender.Tag, ".")
                    linkedTableName = y(0).ToString.ToUpper
                    fieldName = y(1).ToString.ToUpper
                    If Not fieldName.StartsWith("_") Then
                        fieldName = "_" & fieldName
                    End If

                    If y.Length = 3 Then
                        instanceNumber = y(2)
                    Else
                        instanceNumber = 1
                    End If
                    RemoteClass.OpenFormRequest(linkedTableName, instanceNumber, -1)
                    ' Only for COMPANY is the target control focused, on the associated company
                    ' form.
                    If linkedTableName = "COMPANY" Then
                        x = New Company(True, False)
                        X = GetAssociatedDeClass(linkedTableName)
                        cont = X.GControl(fieldName)
                        cont.focus
                    End If
                Catch ex As Exception
                    MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
                End Try

End Sub
End Class
