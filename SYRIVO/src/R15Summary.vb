#Region "Imports"

Imports System.Windows.Forms
Imports Common
Imports DT
Imports DT.DataAccess
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDFRender4NET.FontHandling

#End Region

''' <summary>
''' RL-15 summary form. It totals the partners' slips and schedules B and C into the return and
''' keeps the company's slip counts current.
''' </summary>
Public Class R15Summary
	Inherits R15_Summary_Fields

#Region " DataChangedEvent "
	'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	' Event that is generated whenever data in the class changes
	'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)

#End Region

#Region " CloseRequestedEvent "
	Public Event CloseRequestedEvent(sender As Object)

#End Region

#Region " MaintainPicklistEvent "
	''' <summary>
	''' Event that is triggered when the picklist maintenance requests
	''' the parent to change a picklist
	''' </summary>
	Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

#End Region

	Private Loading As Boolean
	Private NeedRefreshOtherInfo As Boolean
	Private UpdateGBFromSlipsToSummary As Boolean
	''' <summary>
	''' used to create and store a snapshot of this object to reload on startup
	''' </summary>
	Private Structure Snapshot
		Dim Enabled As Boolean

	End Structure

	Private SS As Snapshot


#Region "Setups"
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	' Generic Sub to setup the various Class and database constants
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
		MyBase.New() 'REQUIRED BY SHARPDEVELOP
		TableName = "R15SUM"
		KeyCount = 1
		Key1Name = "CompanyNumber"
		Key2Name = "~~~~~~"
		IdentityField = "R15SUM_ID"
		FormTitle = "R15 summary"
		AutoAddAtEof = False

		InitFields()
		AssociatedForms.Clear()
		' A direct instance is never displayed and gets its own connection, persistent or normal.
		' A displayed form always uses the persistent connection.
		If isDirect Then
			ToBeDisplayed = False
			If isDirectPersistent Then
				DataAccessInterface.CreateTaxslipConnectionP("")
				DTCrudx = DataAccessInterface.DTMainP
			Else
				DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.NormalConnection)
				DTCrudx = DataAccessInterface.DTMain
			End If
		Else
			UseBackgroundWorkerOnUpdate = True
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			' Form-specific initializations
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			AssociatedForms.Add("R15")
			DataAccessInterface.CreateTaxslipConnectionP("")
			DTCrudx = DataAccessInterface.DTMainP
			' New records get the company number and the default allocation method through
			' BeforeAdd.
			AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
			AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd
		End If

		ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
	End Sub

	Public Sub Setup()
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' Setup class by assigning default values to fields 
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

		CompanyNumber = Globals.CurrentCompanyNumber


	End Sub

	''' <summary>
	''' A hidden R15 slip class is linked to this summary and to schedule A.
	''' </summary>
	Public Sub Setup2(deDriver As Object, str As String)
		'++++++++++++++++++++++++++++++++++++++++++++++
		' This gets run for each class linked to this one
		'++++++++++++++++++++++++++++++++++++++++++++++
		If str = "R15" Then
			Dim R15 As New R15Slip(True)
			R15.AssociatedForms.Add("R15SUM")
			R15.AssociatedForms.Add("R15SA")
			deDriver.Add(R15)
			deDriver.AddEventHandlersForHiddenClasses(R15)
		End If

	End Sub

	Public Sub Setup3()
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' This gets run for each class AFTER SETUP2 has run, allows you to complete the linkages
		' plus run other startup procedures (e.g. fill dataset)
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	End Sub

#End Region

	' Calculate summary values based on changing inputs from the user.
	Public Sub InternalCalcuations()

		'-----------------------------------------------------------------
		' Round amounts to whole numbers
		'-----------------------------------------------------------------
		_GrossBusiness = Math.Round(_GrossBusiness, 0)
		_GrossProfessional = Math.Round(_GrossProfessional, 0)
		_GrossCommission = Math.Round(_GrossCommission, 0)
		_GrossFarming = Math.Round(_GrossFarming, 0)
		_GrossFishing = Math.Round(_GrossFishing, 0)
		_GrossTotalBusiness = Math.Round(_GrossTotalBusiness, 0)
		_GrossRental = Math.Round(_GrossRental, 0)
		_GrossTotalIncome = Math.Round(_GrossTotalIncome, 0)
		_CapGain = Math.Round(_CapGain, 0)
		_NetBusiness = Math.Round(_NetBusiness, 0)
		_NetProfessional = Math.Round(_NetProfessional, 0)
		_NetCommission = Math.Round(_NetCommission, 0)
		_NetFarming = Math.Round(_NetFarming, 0)
		_NetFishing = Math.Round(_NetFishing, 0)
		_NetTotalBusiness = Math.Round(_NetTotalBusiness, 0)
		_CCA = Math.Round(_CCA, 0)
		_Dividends_E = Math.Round(_Dividends_E, 0)
		_Dividends = Math.Round(_Dividends, 0)
		_Interest = Math.Round(_Interest, 0)
		_FrnDividends = Math.Round(_FrnDividends, 0)
		_CarryingCharges = Math.Round(_CarryingCharges, 0)
		_DividendRental = Math.Round(_DividendRental, 0)
		_CapGainReserve = Math.Round(_CapGainReserve, 0)
		_BusInvestLoss = Math.Round(_BusInvestLoss, 0)
		_GrossProfit = Math.Round(_GrossProfit, 0)
		_Salary = Math.Round(_Salary, 0)
		_Subcontract = Math.Round(_Subcontract, 0)
		_Management = Math.Round(_Management, 0)
		_InterestExpense = Math.Round(_InterestExpense, 0)
		_Repairs = Math.Round(_Repairs, 0)
		_Advertising = Math.Round(_Advertising, 0)

		'-----------------------------------------------------------------
		' Check relational flags
		'-----------------------------------------------------------------
		If ToBeDisplayed Then
			FixRelatedCheckBoxes("_IsOriginal", "_IsAmended")
			FixRelatedCheckBoxes("_IsLimitedNo", "_IsLimited")
			FixRelatedCheckBoxes("_IsAddressSameNo", "_IsAddressSame")
			FixRelatedCheckBoxes("_IsInactiveNo", "_IsInactive")
			FixRelatedCheckBoxes("_IsMemberNo", "_IsMember")
			FixRelatedCheckBoxes("_IsPartnershipNo", "_IsPartnership")
			FixRelatedCheckBoxes("_IsNonresidentNo", "_IsNonresident")
			FixRelatedCheckBoxes("_IsRL1FiledNo", "_IsRL1Filed")
			FixRelatedCheckBoxes("_IsElectionNo", "_IsElection")
			FixRelatedCheckBoxes("_IsRentalResidenceNo", "_IsRentalResidence")
			FixRelatedCheckBoxes("_IsSREDNo", "_IsSRED")
			FixRelatedCheckBoxes("_IsITCNo", "_IsITC")
			FixRelatedCheckBoxes("_IsResourceNo", "_IsResource")
			FixRelatedCheckBoxes("_IsListedNo", "_IsListed")
		End If
		'-----------------------------------------------------------------
		' Check relational totals
		'-----------------------------------------------------------------
		_GrossTotalBusiness = _GrossBusiness + _GrossProfessional + _GrossCommission + _GrossFarming + _GrossFishing
		_GrossTotalIncome = _GrossTotalBusiness + _GrossRental
		' The business net total is recomputed only when neither the summary nor the slip side
		' overrides it. Otherwise the value entered by the user is kept.
		If Not IsOverridden("NETTOTALBUSINESS") And Not IsFlipSideOverridden("_NETTOTALBUSINESS") Then
			_NetTotalBusiness = _NetBusiness + _NetProfessional + _NetCommission + _NetFarming + _NetFishing
		End If
		_NetTotalIncome = _NetTotalBusiness + _NetRental
		' For example, 1000 times 0.25 gives 250, rounded through RoundCur.
		_Box52 = Globals.RoundCur(_Box50 * _Box51)
		' Limited partnerships get code "1" and all others "0".
		_PartnershipCode = IIf(_IsLimited, "1", "0")
		' The outer Trim drops the joining space when a name part is empty, so "" and "Smith" give
		' "Smith".
		_ContactNameToPrint = Trim(Trim(_RepFirstName) & " " & Trim(_RepSurname))
		' Any filing code other than M, P, E or I, including an empty one, becomes "I". This
		' guarantees the next Select always matches a case.
		Select Case _SlipsFiledBy
			Case "M", "P", "E", "I"
			Case Else
				_SlipsFiledBy = "I"
		End Select
		' For P, E and I, the whole active slip count goes to one channel and the others are
		' zeroed. For example, 12 slips filed "E" give paper 0, electronic 12, online 0. For "M"
		' the three counts are left as entered.
		Select Case _SlipsFiledBy
			Case "M"
			Case "P"
				_R15SlipsPaper = _R15Slips
				_R15SlipsElectronic = 0
				_R15SlipsOnline = 0
			Case "E"
				_R15SlipsPaper = 0
				_R15SlipsElectronic = _R15Slips
				_R15SlipsOnline = 0
			Case "I"
				_R15SlipsPaper = 0
				_R15SlipsElectronic = 0
				_R15SlipsOnline = _R15Slips
		End Select
	End Sub
	''' <summary>
	''' Only "SLIP" and "ALL" clear anything. CCA and CapGain are not cleared here, because the
	''' schedules supply them.
	''' </summary>
	Public Sub ZeroTotals(Optional source As String = "ALL")

		If source = "SLIP" Or source = "ALL" Then
			' An overridden slip count is kept as entered.
			If Not IsOverridden("R15SLIPS") Then _R15Slips = 0
			_UnitsOwned = 0
			_PartnersShare = 0
			_IncomeAllocated = 0
			_CapitalStart = 0
			_CapitalContributed = 0
			_OtherAdjustments = 0
			_Drawings = 0
			_CapitalEnd = 0
			_Box50 = 0
		End If

	End Sub

	''' <summary>
	''' This reports whether the slip field mapped to the given summary field is overridden on the
	''' slip. When no slip row exists for the company, the function ends without a Return and yields
	''' the default False.
	''' </summary>
	Public Function IsFlipSideOverridden(ByVal fieldName As String) As Boolean
		Dim R15Summary As R15Slip = Me.GetAssociatedDeClass("R15")

		If R15Summary Is Nothing Then
			R15Summary = New R15Slip(True)
			R15Summary.CompanyNumber = Me.CompanyNumber
			' Single quotes are doubled so that the company number stays inside the SQL string
			' literal.
			Dim dr As IDataReader = R15Summary.DTCrudx.GetDR_("select * from R15 where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'")
			R15Summary.LoadFromDataReader(dr)
			If dr.Read Then
			Else
				R15Summary = Nothing
			End If
			DTCrudx.CloseDR_(dr)
		End If

		If R15Summary IsNot Nothing Then
			Dim x As R15Slip.FieldMapping
			For Each x In R15Summary.FieldMappings
				Dim y As R15Slip.FieldMapping = x
				If y.Sum.ToUpper = fieldName.ToUpper Then
					' The slip's override list is matched as ",NAME,", case-insensitive. An entry
					' is found only when the list wraps it in commas, including the first and last
					' entries. The first mapping whose Sum matches decides the result.
					If R15Summary._Overrides.ToUpper.Contains("," & y.Slip.ToUpper & ",") Then
						Return True
					Else
						Return False
					End If
				End If
			Next
			Return False
		End If


	End Function
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	' Totals all of the various numeric fields from each of the related tables
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	Public Sub TotalReturn(companyNumber As String)
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' Totals all numeric values from the underlying tables
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

		ZeroTotals()
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' Totals the remaining tables
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		TotalReturnSchB(companyNumber)
		TotalReturnSchC(companyNumber)
		' Schedules B and C are applied before the slips are totalled. TotalSummary then calls
		' ZeroTotals("SLIP"), which leaves CCA and CapGain alone, so the schedule values survive
		' the slip pass.
		Dim p As New R15Slip(True)
		p.USEDTMAINP()
		p.CompanyNumber = Me.CompanyNumber
		p.RefreshMasterDataSet()
		p.MoveFirst()
		TotalSummary(p)
	End Sub

	''' <summary>
	''' A schedule passed in by UpdateDependentData is used as is. Otherwise it is loaded for the
	''' company. CCA takes Total12 unless the summary or the slip overrides it.
	''' </summary>
	Public Sub TotalReturnSchB(companyNumber As String, Optional deClass As Object = Nothing)
		'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' Sub that checks for SchB and SchC sums that need to be passed to the r15
		'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		Dim SchB As R15SBSchedule = Nothing

		If deClass Is Nothing Then
			SchB = New R15SBSchedule(True, False)
			SchB.CompanyNumber = companyNumber
			SchB.RefreshMasterDataSet()
			SchB.MoveFirst()
		Else
			SchB = deClass
		End If

		If Not IsOverridden("CCA") And Not IsFlipSideOverridden("_CCA") Then _CCA = SchB._Total12
	End Sub
	''' <summary>
	''' Capital gain takes Line214 unless the summary or the slip overrides it.
	''' </summary>
	Public Sub TotalReturnSchC(companyNumber As String, Optional deClass As Object = Nothing)
		'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' Sub that checks for SchB and SchC sums that need to be passed to the r15
		'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		Dim SchC As R15SCSchedule = Nothing

		If deClass Is Nothing Then
			SchC = New R15SCSchedule(True, False)
			SchC.CompanyNumber = companyNumber
			SchC.RefreshMasterDataSet()
			SchC.MoveFirst()
		Else
			SchC = deClass
		End If

		If Not IsOverridden("CapGain") And Not IsFlipSideOverridden("_CAPGAIN") Then _CapGain = SchC._Line214
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	' Sub to total the slips onto the summary taxslip
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	Public Sub TotalSummary(R15Slip As R15Slip, Optional sqlFilter As String = "True")

		Dim timer1 As New OurTimer
		timer1.StartTimer()
		timer1.RestartTimer()
#If True Then
		ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & TableName)
		Try
			Cursor.Current = Cursors.WaitCursor
			' An empty filter is treated as "True", so the appended " and True" selects every slip
			' of the company.
			If sqlFilter = "" Then sqlFilter = "True"
			ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			' Pending changes are committed before the slips are read back.
			DataAccessInterface.DTMainP_NeedsCommit = True
			If Not DeferCommitt Then DataAccessInterface.CommitTaxSlipConnectionP(False)

			ZeroTotals("SLIP")

			Dim SlipScanning As R15Slip
			SlipScanning = New R15Slip(True)
			SlipScanning.CompanyNumber = CompanyNumber
			SlipScanning.RefreshMasterDataSet()
			SlipScanning.MoveFirst()
			' Before the slips are read, each summary field fed by an overridden slip field is
			' reset to 0, unless the summary overrides it too. This way "A" sums start from zero
			' and are not added to an old total.
			For Each x In SlipScanning.FieldMappings
				Dim y As R15Slip.FieldMapping = x
				Dim sumField = y.Sum.ToUpper
				Dim sumSlipField = IIf(y.Slip = "", sumField, y.Slip.ToUpper)
				If SlipScanning.IsOverridden(sumSlipField) And Not IsOverridden(sumField) Then
					If y.Method = "A" Then
						SetValueByProperty(sumField, 0)
					End If
					If y.Method = "C" Then
						SetValueByProperty(sumField, 0)
					End If
				End If
			Next

			' These two totals are summed over all of the company's slips, whatever sqlFilter is.
			' An empty sum, such as when there are no slips, becomes 0.
			_IncomeAllocated = Globals.IfNull(DataAccessInterface.DSum("IncomeAllocated", "R15", "CompanyNumber='" & Replace(CompanyNumber, "'", "''") & "'", "MAINP"), 0)
			_UnitsOwned = Globals.IfNull(DataAccessInterface.DSum("UnitsOwned", "R15", "CompanyNumber='" & Replace(CompanyNumber, "'", "''") & "'", "MAINP"), 0)
			CheckCompanyObjectDR()
			Dim sqlFilter1 = " and " & sqlFilter
			Dim zeroslips As Long
			Dim countslips As Long
			' A filtered pass covers only some slips, so the totals stay flagged as needed and a
			' full pass still runs later.
			_NeedTotals = (sqlFilter.ToUpper <> "TRUE")
			Dim dr As IDataReader = DTCrudx.GetDR("Select * from R15 where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & sqlFilter1)
			Try
			While dr.Read
				countslips += 1
				ShowCalcStatus(countslips, 25)
				SlipScanning.LoadFromDataReader2(dr, SlipScanning.OrigValues)

				If _InitRecordMethod.Length <> 0 Then
					SlipScanning.InitOneSlip(SlipScanning, _InitRecordMethod)
				Else
					SlipScanning.ScanOneSlip(SlipScanning)
				End If
				SlipScanning.PopulatePrintFieldsOnSlip()

				SlipScanning._IsActive = SlipScanning.IsActiveSlip()


				' The summary is allocated to the slip before the slip's own calculations run, and
				' the slip row is saved before its values are added into the summary.
				SlipScanning.AllocateSumToSlip(Me, True)
				SlipScanning.InternalCalculations(Me)

				SlipScanning.UpdateRow()
				' Active slips raise the slip count unless it is overridden. Inactive ones are
				' counted separately for the company record.
				If SlipScanning.IsActiveSlip() Then
					If Not IsOverridden("R15Slips") Then
						_R15Slips = _R15Slips + 1
					End If
				Else
					zeroslips = zeroslips + 1
				End If

				For Each x In SlipScanning.FieldMappings
					Dim y As R15Slip.FieldMapping = x
					Dim sumField = y.Sum.ToUpper
					Dim sumSlipField = IIf(y.Slip = "", sumField, y.Slip.ToUpper)
					If SlipScanning.IsOverridden(sumSlipField) And Not IsOverridden(sumField) Then
						If y.Method = "A" Then
							' For method "A" the slip's value is added to the running summary
							' total, and for "C" it replaces it, so the last slip read wins. For
							' example, slips holding 100, 200 and 50 give 350 under "A", but 50
							' under "C" when that slip is read last.
							Dim dval As Double = CDbl(GetValueByProperty(sumField)) + CDbl(SlipScanning.GetValueByProperty(sumSlipField))
							SetValueByProperty(sumField, dval)
						ElseIf y.Method = "C" Then
							Dim o = SlipScanning.GetValueByProperty(sumSlipField)
							SetValueByProperty(sumField, o)
						End If
					End If

				Next
				' These totals are added from every slip read, whether or not the slip overrides
				' them.
				_PartnersShare += SlipScanning._PartnersShare
				_CapitalStart += SlipScanning._CapitalStart
				_CapitalContributed += SlipScanning._CapitalContributed
				_OtherAdjustments += SlipScanning._OtherAdjustments
				_Drawings += SlipScanning._Drawings
				_CapitalEnd += SlipScanning._CapitalEnd
				_Box50 += SlipScanning._Box50

			End While
			Finally
				DTCrudx.CloseDR(dr)
			End Try
			' The init method is cleared only after an unfiltered pass. A filtered pass leaves it
			' set, so the remaining slips are still initialized next time.
			If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then
				_InitRecordMethod = ""
			End If


			CompanyObject._R15Slips = _R15Slips
			CompanyObject._R15SlipsInactive = zeroslips
			If Not DeferCommitt Then
				CompanyObject.UpdateRow_Commit()
			Else
				CompanyObject.UpdateRow()
			End If



			' Derived totals and the filing-channel split are run after the slip count is final.
			InternalCalcuations()
			_NeedRecalcForSchA = False
			If Not DeferCommitt Then
				UpdateRow_Commit()
			Else
				UpdateRow()
			End If
			If Not DeferCommitt Then DataAccessInterface.CloseAllConnections(True)
		Catch ex As Exception
			RemoteClass.ShowErrorMessage(ex, "R15Summary.TotalSummary")
		Finally
			' This runs even after an error, so the wait form and the cursor are always reset.
			RemoteClass.ShowPleaseWaitForm("", "", True)
			Cursor.Current = Cursors.Default
		End Try
		ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & timer1.ElapsedTimeAsString & ")")
#End If
	End Sub

	'--------------------------------------------------------------
	' This function checks whether summary totals should be updated 
	' or populated with the summary totals
	' returns true or false indicating whether summary totals are valid
	'--------------------------------------------------------------
	Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
		' This returns True unless the method is invalid and fixIfInvalid is False. With
		' fixIfInvalid, the value is replaced through FixInvalid with "A" passed as the fallback.
		isValid = True

		'----------------------------------------------------------
		' For the following fields check that the value entered is legit, 
		' if the value is not legitimate, set to the object value
		' NOTE: all date fields need to be valid
		' NOTE: use the following call for all picklist fields


		If Not Lists.IsValidListItem(_AllocationMethod, "T5013ALLOCMETHOD") Then
			If fixIfInvalid Then
				_AllocationMethod = FixInvalid("_ALLOCATIONMETHOD", "T5013ALLOCMETHOD", "A")
			Else
				Return False
			End If
		End If
	End Function
	'----------------------------------------------------------
	' Returns tabstop values
	'----------------------------------------------------------
	Public Function GetTabStopSetting(propertyNameToUpper As String) As String
		' Every property gets the same tab stop setting, "X".
		GetTabStopSetting = "X"


	End Function

	''' <summary>
	''' A leading underscore is stripped and the name is compared in upper case. "NETTOTALBUSINESS"
	''' recomputes the net total and then falls through to the "_NOTHING_" mapping.
	''' </summary>
	Public Function CalculationMappings(fieldName As String, Optional xFromSchedule As String = "") As Common.Globals2.CalculationMappings
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' Returns the Summary Mappings for the summary field 
		'----------------------------------------------------------
		Dim fieldName1 As String
		If fieldName.StartsWith("_") Then fieldName = fieldName.Substring(1)

		fieldName1 = fieldName.ToUpper

		Select Case fieldName1
			Case "SLIPS"
				' The slip count is taken from the R15 slips and filtered on isactive.
				Return New Common.Globals2.CalculationMappings("R15", "_SLIPCOUNT_", "isactive")
			Case "CCA"
				Return New Common.Globals2.CalculationMappings("R15SB", "Total12", "")
			Case "CCA2"
				Return New Common.Globals2.CalculationMappings("R15", "Box5", "")
			Case "CAPGAIN"
				Return New Common.Globals2.CalculationMappings("R15SC", "Line214", "")
			Case "NETTOTALBUSINESS"
				If Not IsFlipSideOverridden("_NETTOTALBUSINESS") Then
					_NetTotalBusiness = _NetBusiness + _NetProfessional + _NetCommission + _NetFarming + _NetFishing
				End If
		End Select
		Return New Common.Globals2.CalculationMappings("R15SUM", "_NOTHING_", "")
	End Function

#Region " Populate Combo boxes and Lookup Routines "

	Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
		combo.Items.Clear()
	End Sub

#End Region


	Public Sub PrintThisForm()
		RemoteClass.PrintThisForm(Me)
	End Sub


#Region " Copy / Revert "

	Public Sub Revert()
		RevertSlip(False)
	End Sub
	Public Sub Reverting()

	End Sub

	''' <summary>
	''' New records default to allocation method "A".
	''' </summary>
	Public Sub InitFieldsDef()
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' Re-Initialize relevant fields
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		CompanyNumber = Globals.CurrentCompanyNumber
		_AllocationMethod = "A"
		If SS.Enabled Then
		End If
	End Sub

#End Region

	Public Sub Dispose()
		Suspended = True
		DisposeMe()
	End Sub


	Public Sub BeforeCompanyNumberChanged2()

	End Sub
	''' <summary>
	''' Invoked when the companynumber changes. This implies we need to
	''' discard the snapshot
	''' </summary>
	Public Sub CompanyNumberChanged2()
		' A company change invalidates the snapshot.
		SS.Enabled = False
	End Sub

#Region " Lose focus and calculations "

	Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)

		If IgnoreLoseFocus() Then Exit Sub
		If CheckForNoCurrentCompany() Then Exit Sub
		Dim timer1 As New OurTimer
		timer1.StartTimer()
		timer1.RestartTimer()
		If CompanyNumberControl.Suspended Or Me.Suspended Then
			ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		Else
			ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		End If

		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' The code here gets run on every lose focus as well as opening but
		' (usually) before an update (which occurs on close)
		' There are lots of checks (e.g. if ToBeDisplayed()) to set fields
		' that do not need to be calculated on close
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

		'--------------------------------------------------------------------------
		' Add new record if at EOF
		'--------------------------------------------------------------------------
		If AutoAddAtEof Then
		End If

		'--------------------------------------------------------------------------
		' Initialize the picklist
		'--------------------------------------------------------------------------
		If PickListOn Then
		End If


		'--------------------------------------------------------------------------
		' Check Phase Length and then code Phase and Date fields
		'--------------------------------------------------------------------------
		CheckCompanyObject(True)

		ShowRequiredTip()

		'--------------------------------------------------------------------------
		' Refresh the displayed company and description fields
		'--------------------------------------------------------------------------
		If ToBeDisplayed Then
			UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
			UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
			UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 3)
			' Under method "A" the amount to allocate is taken from income allocated, so it is
			' editable only under the other methods.
			UControl("_TotalIncomeToAllocate", "Enabled", Not (_AllocationMethod = "A"))
			UControlByElmName("Company.NEQ", "text", CompanyObject._NEQ, -1)
			UControlByElmName("Company.Name", "text", CompanyObject._Name1.Trim & " " & CompanyObject._Name2.Trim, -1)
			UControlByElmName("Company.Address", "text", CompanyObject._Address1.Trim & " " & CompanyObject._Address2.Trim, -1)
			UControlByElmName("Company.City", "text", CompanyObject._City, -1)
			UControlByElmName("Company.Prov", "text", CompanyObject._Prov, -1)
			UControlByElmName("Company.Postal", "text", CompanyObject._Postal, -1)
			' "NP" is removed from the transmitter number before it is shown.
			UControlByElmName("UserSettings.MagXmitterNoRL", "text", Globals.IfNull(BTObjects.objUser._MagXmitterNoRL, "").ToString.Replace("NP", ""), -1)
			Dim dsc1 As String = Globals.EF(2048, "On this page you may enter amounts to be allocated to the RL-15 slips. The allocation is based on the partner's share percentage (box 36), which can be entered or calculated, depending on the method you select on the General Information page.", "Vous pouvez saisir sur cette page les montants à allouer aux relevés 15. Cette allocation est basée sur le pourcentage de participation de l'associé (case 36), pouvant être saisi ou calculé, selon la méthode choisie sur la page Renseignement généraux.")
			Dim dsc2 As String = Globals.EF("Note: Boxes that are overridden on the slips are not editable here, but rather display the total of the amounts entered on the slips.", "Note : Les cases substituées sur les relevés ne sont pas modifiables dans cet onglet, mais plutôt elles affichent le total des montants imputés sur les relevés.")
			UControlByElmName("Page3Description", "text", dsc1, -1)
			UControlByElmName("Page3Description2", "text", dsc2, -1)
		End If
		' The tax shelter description is looked up only when the code differs from its saved
		' value.
		If controlInFocus.ToUpper = "_TAXSHELTERCODE" Then
			Dim ts As String = GetValueByProperty(controlInFocus)
			If GetOrigValue(controlInFocus, OrigValues) <> ts Then
				UControlByElmName("TaxShelterDesc", "text", Lists.ListLookup(ts, "R15TAXSHELTERCODES"), -1)
			End If
		End If

		SetFieldPropertiesForParadigmFlip()

		' An invalid allocation method is corrected before the "A"/"U" check below reads it.
		isValid(True)

		' Switching to method "A" or "U" from a different saved value forces a full recount of the
		' slips.
		If (_AllocationMethod = "A" Or _AllocationMethod = "U") Then
			If GetOrigValue("_AllocationMethod", OrigValues) <> _AllocationMethod Then
				_NeedTotals = True
			End If

		End If

		If ToBeDisplayed Then

			If _NeedTotals Then
				Dim p As New R15Slip(True)
				p.USEDTMAINP()
				p.CompanyNumber = CompanyNumber
				RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
				TotalSummary(p)
				RemoteClass.ShowStatusMessage("")
			End If
		End If
		If ToBeDisplayed Then
			' The per-channel slip counts can be typed only when slips are filed by "M". Otherwise
			' InternalCalcuations sets them.
			Dim f As Boolean = (_SlipsFiledBy = "M")
			UControl("_R15SlipsPaper", "enabled", f)
			UControl("_R15SlipsElectronic", "enabled", f)
			UControl("_R15SlipsOnline", "enabled", f)
		End If

		' This runs after any full recount so that derived fields use the new totals.
		InternalCalcuations()
		If ToBeDisplayed() Then RefreshDisplay(controlInFocus)

		RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Modify)

		'--------------------------------------------------------------------------
		' discard the snapshot
		'--------------------------------------------------------------------------
		SS.Enabled = False

		'--------------------------------------------------------------------------
		' Update the record
		'--------------------------------------------------------------------------

		UpdateRow(Me)
		ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timer1.ElapsedTimeAsString & ")")
	End Sub

	''' <summary>
	''' This code assumes the US-style (i.e. non slip-level) flexibility is used. The Summary's value
	''' is only updated from the slip's if the slip's field overriden flat is true.
	''' This form does not use that flexibility, so this routine disables all of the summary fields that
	''' ARE allocatable to the slip (i.e use Method Sum or copy) if the slip level field is not overridden
	''' </summary>
	''' <remarks></remarks>
	Public Sub SetFieldPropertiesForParadigmFlip()
		' A summary field fed by "A" or "C" is disabled when the slip overrides the matching field
		' and the summary does not. In that case it shows the slips' total.
		If Not Me.ToBeDisplayed Then Exit Sub

		Dim p As R15Slip = Nothing
		p = GetAssociatedDeClass("R15")
		If p Is Nothing Then
			p = New R15Slip(True)
			p.CompanyNumber = CompanyNumber
			p.LoadSummaryObjectDR(CompanyNumber)

		End If
		If p IsNot Nothing Then
			Dim summaryOverrides As String = p._Overrides

			Dim x As R15Slip.FieldMapping
			For Each x In p.FieldMappings
				Dim y As R15Slip.FieldMapping = x
				If y.Method = "A" Or y.Method = "C" Then
					If summaryOverrides.ToUpper.Contains("," & y.Slip.ToUpper & ",") Then
						If Not IsOverridden(y.Sum) Then
							UControl(y.Sum, "enabled", False)
						Else
							UControl(y.Sum, "enabled", True)
						End If
					Else
						UControl(y.Sum, "enabled", True)

					End If

				End If

			Next
		End If
	End Sub


	Public Sub FixRelatedCheckBoxes_DEAD(name1 As String, name2 As String)

		Dim value1, value2 As Boolean

		value1 = GetValueByProperty(name1)
		value2 = GetValueByProperty(name2)

		If value1 And value2 Then
			Dim origvalue1 As Boolean = GetOrigValue(name1, OrigValues)
			If origvalue1 = True Then
				GControl(name1).Checked = False
				GControl(name2).Checked = True

			Else
				Dim origvalue2 As Boolean = GetOrigValue(name2, OrigValues)
				If origvalue2 = True Then
					GControl(name1).Checked = True
					GControl(name2).Checked = False
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Update summary who may have been affected.  Should be called only if the the
	''' summary is populated from the slips.
	''' </summary>
	''' <param name="deClass"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Public Sub UpdateDependentData(deClass As Object, e As Common.Globals3.ActionType)
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' This is the event triggered from the dependent class 
		' This is used by schedule B, and schedule C to populate the
		' CCA & CapGain fields of the R15SUMMARY.
		' From the DSum's (provided in the totalsummary procedure) , this procedure
		' updates the value to the Summary
		' If every other then summary and R15 field is linked by DSUM's 
		' then this way is faster
		' There is one note to be taken: R15 field values gets summed, even if it 
		' replaces the summary default value
		' example: a slip with field 18,Q as 1500 but Line 20 as 1204 then 
		' this procedure ADDs 1500+1204 (assuming Line 20 (CCA2) is summarized into box 18,Q)
		'
		' This is because if your using 10 slips, your not going to enter all the data again
		'
		' This should be called only if both summaries interact but also if all slips interact as well,
		' otherwise the total of second-only slips are also added to the total
		'
		' In - deClass: calling deClass
		' In - e: indicator of updated, not updated or deleted
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		Dim timer1 As New OurTimer
		timer1.StartTimer()
		timer1.RestartTimer()
		If CompanyNumberControl.Suspended Or Me.Suspended Then
			ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		Else
			ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		End If
		' Like DoCalculationsOnThisDataEntryForm but limited to Dependents

		Dim classname As String = deClass.GetType.ToString.ToUpper

		'----------------------------------------------------------------------------------
		' CODE TO HANDLE Schedule B:
		' Populate the summary values based on the form entered on Schedule B.
		' The below code is call if R15SBSchedule form calls this form to update the 
		' Sum values to the slip
		'----------------------------------------------------------------------------------

		If classname = "SYRIVO.R15SBSchedule".ToUpper Then
			TotalReturnSchB(CompanyNumber, deClass)
		ElseIf classname = "SYRIVO.R15SCSchedule".ToUpper Then
			TotalReturnSchC(CompanyNumber, deClass)
		ElseIf classname = "SYRIVO.R15SLIP".ToUpper Then
			' A second call arriving while one is already running returns at once. This keeps a
			' nested update from applying the same slip change twice.
			If UpdadeDependStackCount_1 >= 1 Then
				Exit Sub
			End If
			UpdadeDependStackCount_1 += 1
			Dim thisSlip = CType(deClass, R15Slip)


			' Normalize status of the IsActive flag
			Dim oldActive As Boolean = GetOrigValue("_ISACTIVE", thisSlip.OrigValues)
			Dim newActive As Boolean = thisSlip._IsActive

			' Under Modify, the count goes up by one when a slip turns active and down by one when
			' it turns inactive. An added active slip adds one and a deleted active slip takes one off.
			If Not IsOverridden("_R15Slips") Then
				Select Case e
					Case Common.Globals3.ActionType.Add
						If newActive Then
							_R15Slips += 1
						End If

					Case Common.Globals3.ActionType.Modify
						' Here we need to deal with 4 conditions: active/inactive and new/previouslly saved slip
						If oldActive = True And newActive = True Then
							' wasted
						ElseIf oldActive = False And newActive = True Then
							_R15Slips += 1
						ElseIf oldActive = True And newActive = False Then
							_R15Slips -= 1
						ElseIf oldActive = False And newActive = False Then
							' wasted
						End If

					Case Common.Globals3.ActionType.Delete
						If oldActive Then _R15Slips -= 1
				End Select
			End If

			' Summary totals move by a delta instead of being recounted: the slip's new value
			' minus its original value. For Add the original term is 0 and for Delete the new one. For
			' example, a slip whose capital end goes from 500 to 800 raises the summary by 300.
			If e = Common.Globals3.ActionType.Add Or e = Common.Globals3.ActionType.Modify Or e = Common.Globals3.ActionType.Delete Then


				Dim slipScanning As R15Slip
				slipScanning = New R15Slip(True)
				slipScanning.CompanyNumber = CompanyNumber
				slipScanning.LoadSummaryObjectDR(CompanyNumber)

				For Each x In thisSlip.FieldMappings
					Dim y As R15Slip.FieldMapping = x
					Dim sumField = y.Sum
					Dim sumSlipField = IIf(y.Slip = "", sumField, y.Slip)
					If y.Method = "A" Then
						SumThing(Me, thisSlip, sumField, sumSlipField, e)
					ElseIf y.Method = "C" Then ' copy
						' copy slip value to sum value
						' if user has override sum value, then don't replace it; otherwise
						' always get value from slip. hope without any ugly problem!
						' note: once you remove the override flag in sum field, the original getvalue from slip
						' will be pulled in to replace the current sum value. This is a feature, not so ugly.
						If Not IsOverridden(sumField) And thisSlip.IsOverridden(sumSlipField) Then
							Dim oldval = thisSlip.GetValueByProperty(sumSlipField)
							Dim neworigval = thisSlip.GetOrigValue(sumSlipField, thisSlip.OrigValues)
							If oldval <> neworigval Then
								SetValueByProperty(sumField, oldval)
							End If
						End If
					End If

				Next
				_UnitsOwned = _UnitsOwned + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._UnitsOwned) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_UnitsOwned", thisSlip.OrigValues)))
				' Partners' share is adjusted only under allocation method "P" or when the slip
				' overrides it.
				If _AllocationMethod = "P" Or thisSlip.IsOverridden("_PartnersShare") Then
					_PartnersShare = _PartnersShare + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._PartnersShare) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_PartnersShare", thisSlip.OrigValues)))
				End If

				_CapitalStart = _CapitalStart + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._CapitalStart) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_CapitalStart", thisSlip.OrigValues)))
				_CapitalContributed = _CapitalContributed + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._CapitalContributed) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_CapitalContributed", thisSlip.OrigValues)))
				_OtherAdjustments = _OtherAdjustments + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._OtherAdjustments) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_OtherAdjustments", thisSlip.OrigValues)))
				_Drawings = _Drawings + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._Drawings) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_Drawings", thisSlip.OrigValues)))
				_CapitalEnd = _CapitalEnd + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._CapitalEnd) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_CapitalEnd", thisSlip.OrigValues)))
				' Income allocated is adjusted only under method "A" or when the slip overrides
				' it. Under "A", the amount to allocate then follows it.
				If _AllocationMethod = "A" Or thisSlip.IsOverridden("_IncomeAllocated") Then
					_IncomeAllocated = _IncomeAllocated + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._IncomeAllocated) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_IncomeAllocated", thisSlip.OrigValues)))
				End If

				If _AllocationMethod = "A" Then _TotalIncomeToAllocate = _IncomeAllocated

				_Box50 = _Box50 + IIf(e = Common.Globals3.ActionType.Delete, 0, thisSlip._Box50) - IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue("_Box50", thisSlip.OrigValues)))
			End If
			UpdadeDependStackCount_1 = UpdadeDependStackCount_1 - 1
		End If

		' After any dependent change, the full form recalculation runs and the row is saved.
		DoCalculationsOnThisDataEntryForm("")

		UpdateRow(Me)
		ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timer1.ElapsedTimeAsString & ")")
	End Sub
	''' <summary>
	''' Asssumes that summary total fields and slip fields have same name
	''' </summary>
	''' <param name="sumObj">The target object</param>
	''' <param name="slipObj">The source object</param>
	''' <param name="sumField">The name of the Field (Property) in the target</param>
	''' <param name="slipField">The name of the Field (Property) in the source</param>
	Private Sub SumThing(sumObj As R15Summary, slipObj As R15Slip, sumField As String, slipField As String, e As Common.Globals3.ActionType)

		' This applies the same new-minus-original delta to one field. It acts only when the slip
		' overrides the field and the summary does not. For example, a summary of 1000 with a slip
		' changing from 200 to 350 becomes 1150.
		Dim name1 = ""
		If slipObj.IsOverridden(slipField) Then
			If Not sumObj.IsOverridden(sumField) Then
				Dim v1 As Double
				v1 = Globals.IfNull(sumObj.GetValueByProperty(sumField), 0)
				v1 += IIf(e = Common.Globals3.ActionType.Delete, 0, slipObj.GetValueByProperty(slipField))
				v1 -= IIf(e = Common.Globals3.ActionType.Add, 0, CDbl(GetOrigValue(slipField, slipObj.OrigValues)))
				sumObj.SetValueByProperty(sumField, v1)
			End If

		End If


	End Sub
#End Region



	Public Sub Activated(declass As Object)
		' A pending ignore flag is consumed by one activation, which then does nothing else.
		If IgnoreLoseFocus() Then IgnoreLoseFocus = False : Exit Sub
		If CheckForNoCurrentCompany() Then Exit Sub

		RefreshCompanyObjectDR(CompanyNumber)
		UpdatePositionIndicator("")
		ProgrammersModeStatusMessage()


	End Sub
	Public Sub Deactivated(declass As Object)
		ClearPositionIndicator()
		' Pending changes are committed when the form loses activation, and again on closing.
		DataAccessInterface.CommitTaxSlipConnectionP(False)
	End Sub
	Public Sub Closing()
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		' DO form specific close code here
		'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
		FormIsClosing = True
		DataAccessInterface.CommitTaxSlipConnectionP(False)
	End Sub

	Public Sub Opening()
		'----------------------------------------------------------------------------------------------
		' initialize the snapshot
		'----------------------------------------------------------------------------------------------
		SS.Enabled = False

	End Sub

#Region " Add/Copy/Revert/Delete "
	Public Sub AfterAdd()
	End Sub

	Public Sub BeforeNavigate()
	End Sub

	Public Sub BeforeAdd()
		'----------------------------------------------------
		' Add the Company number back to the new record
		'----------------------------------------------------
		InitFields()
		InitFieldsDef()

	End Sub

	Public Sub BeforeDelete()
	End Sub

	Public Sub AfterDelete()
	End Sub

#End Region

	Public Sub PageChanging()
		Me.DoCalculationsOnThisDataEntryForm("")


	End Sub

	Public Sub FlipForm()

	End Sub

	Public Sub CodeBlock3(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RemoteClass.OpenFormRequest("R15SA", 1, -1)
	End Sub

	Public Sub CodeBlock4(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RemoteClass.OpenFormRequest("R15SB", 1, -1)
	End Sub

	Public Sub CodeBlock5(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RemoteClass.OpenFormRequest("R15SC", 1, -1)

	End Sub

	Public Sub CodeBlock6(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RemoteClass.OpenFormRequest("R15SD", 1, -1)

	End Sub

	Public Sub CodeBlock7(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RemoteClass.OpenFormRequest("R15SE", 1, -1)

	End Sub
	Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' An override list holding only commas counts as empty. Clearing needs confirmation, but
		' the return is recalculated either way.
		If _Overrides.Replace(",", "") <> "" Then
			If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
				_Overrides = ""
			End If
		End If
		TotalReturn(CompanyNumber)
		If ToBeDisplayed Then RefreshDisplay("")
		RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

	End Sub

	Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
		VBForm.close()
	End Sub

	Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RemoteClass.OpenFormRequest("R15", 1, -1)

	End Sub

	Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim fs As New FilingStatusUpdateDialog
		fs.Startup(CompanyNumber, "R15")


	End Sub

	Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Try
			' The Tag is read as "FORM.Field[.page]" with the page defaulting to 1, and the field
			' gains a leading "_". For example, "R15SB.Total12.2" opens page 2 of R15SB and
			' focuses _TOTAL12. Any exception while parsing or focusing shows the message instead.
			Dim a As System.Array = Split(sender.Tag, ".")
			Dim f = a(0).ToString.ToUpper
			Dim b = a(1).ToString.ToUpper
			If Not b.StartsWith("_") Then b = "_" & b
			Dim z As Integer

			If a.Length = 3 Then
				z = a(2)
			Else
				z = 1
			End If
			RemoteClass.OpenFormRequest(f, z, -1)

			If f = "R15SB" Then
				Dim myDeClass As New R15SBSchedule(True, False)
				myDeClass = GetAssociatedDeClass(f)

				Dim ctl As System.Windows.Forms.Control = myDeClass.GControl(b)
				ctl.Focus()

			ElseIf f = "R15SC" Then
				Dim myDeClass As New R15SCSchedule(True, False)
				myDeClass = GetAssociatedDeClass(f)

				Dim ctl As System.Windows.Forms.Control = myDeClass.GControl(b)
				ctl.Focus()
			ElseIf f = "USERSETTINGS" Then
				Dim myDeClass As New UserSettings(True)
				myDeClass = GetAssociatedDeClass(f)

				Dim ctl As System.Windows.Forms.Control = myDeClass.GControl(b)
				ctl.Focus()
			ElseIf f = "COMPANY" Then
				Dim myDeClass As New Company(True, False)
				myDeClass = GetAssociatedDeClass(f)

				Dim ctl As System.Windows.Forms.Control = myDeClass.GControl(b)
				ctl.Focus()
			ElseIf f = "R15SUM" Then
				Dim ctl As System.Windows.Forms.Control = GControl(b)
				ctl.Focus()
			End If


		Catch ex As Exception
			MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
		End Try

	End Sub


End Class
