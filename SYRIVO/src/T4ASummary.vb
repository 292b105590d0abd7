' Keeps one T4A summary record per company whose totals are sums over that company's T4A slips.
' TotalSummary rebuilds every total from the database, and UpdateDependentData adjusts the totals
' by the difference between a slip's saved and current values whenever a slip is edited or
' deleted. DoCalculationsOnThisDataEntryForm is the common refresh path: it reruns TotalSummary
' when _NeedTotals is set, derives the remittance overpayment or underpayment, and saves the row.
' A total named in the override list is never zeroed or accumulated, so a typed-in value survives
' recalculation. The DeferCommitt flag decides whether each save commits and closes connections
' immediately or leaves the commit to Deactivated and Closing.
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common
Imports Common.ProgrammersModeVariables

Public Class T4ASummary
	Inherits SYRIVO.T4A_Summary_Fields

	''' <summary>
	''' Raised by DoCalculationsOnThisDataEntryForm after every completed recalculation, with the
	''' edit action and this record's table name.
	''' </summary>
	Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
	Public Event CloseRequestedEvent(ByVal sender As Object)
	Public Event MaintainPicklistEvent(ByVal mode As String, slipId As Double, itemName As String)

	''' <summary>
	''' Holds one flag; every assignment shown sets it to False, and InitFieldsDef tests it with an
	''' empty block.
	''' </summary>
	Private Structure Snapshot
		Dim Enabled As Boolean
	End Structure
	Private SS As Snapshot

	''' <summary>
	'''  sets up custom fields in the dataaccesslayer
	''' </summary>
	''' <param name="isDirect">use of the dataaccesslayer directly (not through b/g thread) OR</param>
	''' <param name="isDirectPersistent">if not directly then use a persitent connection. basically takes state from b/g thread</param>
    ''' <remarks></remarks>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
		' The base fields must exist before the table, key and identity settings are assigned, and
		' InitFields runs after them so field setup sees those settings.
		MyBase.New
		TableName = "T4ASUM"
		KeyCount = 1
		Key1Name = "CompanyNumber"
		' KeyCount is 1, so only Key1Name takes part in the record key and this second name is a
		' filler.
		Key2Name = "~~~~~~"

		IdentityField = "T4ASUM_ID"
		FormTitle = "T4A summary" '10/21/2011 was T-4 Federal Summary
		' Navigating past the last summary record does not create a new one, which fits a single
		' summary per company.
		AutoAddAtEof = False

		InitFields()
		AssociatedForms.Clear()

		' There are three connection modes: direct with a persistent connection, direct with a
		' closed-state connection, or the default, which uses the persistent connection plus
		' background updates and the add-event handlers. Both direct modes hide the class from
		' display.
		If (isDirect) Then
			Me.ToBeDisplayed = False
			If (isDirectPersistent) Then
				DT.DataAccessInterface.CreateTaxslipConnectionP("")
				DTCrudx = DT.DataAccessInterface.DTMainP
			Else
				DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
				DTCrudx = DT.DataAccessInterface.DTMain
			End If
		Else
			UseBackgroundWorkerOnUpdate = True
			DT.DataAccessInterface.CreateTaxslipConnectionP("")
			DTCrudx = DT.DataAccessInterface.DTMainP
			' Only the non-direct mode wires BeforeAdd and AfterAdd, so a direct instance never
			' resets its fields through these handlers when a row is added.
			AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
			AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
		End If

		myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
	End Sub
	''' <summary>
	''' standard setup routine
	''' </summary>
	''' <remarks></remarks>
	Public Sub Setup()
		' The summary is keyed by company, so it must be pointed at the current company before
		' anything loads or totals it.
		CompanyNumber = CurrentCompanyNumber
	End Sub


	''' <summary>
	''' T-4 Federal Summary setup based on slip for context
	''' </summary>
	''' <param name="deDriver"></param>
	''' <param name="str"></param>
	''' <remarks></remarks>
	Public Sub Setup2(deDriver As Object, str As String)
		' Shows a message naming this table instead of doing any setup from the slip context.
		MsgBox("Setup2 in " & TableName & " not setup correctly.")
	End Sub
	Public Sub Setup3()
	End Sub

	''' <summary>
	'''  Calculations done for the internal calculation fields
	''' </summary>
    ''' <remarks></remarks>
    Public Sub InternalCalcuations()

		' The outer Trim removes the joining space when one part is blank. For example, a first
		' name with an empty last name gives just the first name with no trailing space.
		_ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))

    End Sub


	''' <summary>
	''' reset totals so that summation can occur
	''' </summary>
	''' <remarks></remarks>
	Public Sub ZeroTotals()
		' Each total is cleared only when its field is absent from the override list, so
		' user-entered overrides are kept through a full recalculation.
		If Not IsOverridden("T4ASUPER") Then _T4ASuper = 0
		If Not IsOverridden("T4ALUMPSUM") Then _T4ALumpSum = 0
		If Not IsOverridden("T4ASELF") Then _T4ASelf = 0
		If Not IsOverridden("T4AANNUITIES") Then _T4AAnnuities = 0
		If Not IsOverridden("T4ARetiring") Then _T4ARetiring = 0
		If Not IsOverridden("T4ARetiringNon") Then _T4ARetiringNon = 0
		If Not IsOverridden("T4AOTHER") Then _T4AOther = 0
		If Not IsOverridden("T4APatronage") Then _T4APatronage = 0
		If Not IsOverridden("T4APAST") Then _T4APast = 0
		If Not IsOverridden("T4APENSION") Then _T4APension = 0
		If Not IsOverridden("T4ATax") Then _T4ATax = 0
		If Not IsOverridden("T4ARESPACCUM") Then _T4ARESPAccum = 0
		If Not IsOverridden("T4ARESPED") Then _T4ARESPEd = 0
		If Not IsOverridden("T4AFEES") Then _T4AFees = 0
		If Not IsOverridden("T4AALLOTHER") Then _T4AAllOther = 0
		If Not IsOverridden("T4ASLIPS") Then _T4ASlips = 0
	End Sub
    ''' <summary>
    ''' Totals all fields in the master and stores totals in the master
    ''' </summary>
    ''' <param name="t4AslipSample"></param>
    ''' <remarks></remarks>
    Public Sub TotalSummary(ByVal t4AslipSample As T4ASlip, Optional ByVal sqlFilter As String = "true")
        ' The timer only feeds the elapsed-time debug line at the end of the method.
        Dim MyTimer2 As New OurTimer
        Dim numberOfSlipsInactive As Long
        Dim numberOfRecs As Long

        MyTimer2.StartTimer()
        MyTimer2.RestartTimer()
        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Dim DR As IDataReader = Nothing
        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty filter is replaced by "true" so the appended " and ..." clause still forms
            ' valid SQL; "true" also marks a full, unfiltered pass further down.
            If sqlFilter = "" Then sqlFilter = "true"

            ' Pending slip edits are flagged and, unless commits are deferred, committed first so
            ' that the reader below sees saved slip values.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True

            If Not Me.DeferCommitt Then
                DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
            End If

            ' Totals are zeroed before the loop because the loop only adds to them.
            ZeroTotals() 'reset the totals to zero

            CheckCompanyObjectDR()
            Dim extraSqlFilter As String = " and " & sqlFilter

            ' Single quotes in the company number are doubled so it stays a valid SQL string
            ' literal, and the caller's filter is appended unchanged.
            DR = DTCrudx.GetDR("Select * from  T4A " _
                             & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" _
                             & extraSqlFilter)

            ' A filtered pass covers only some slips, so the totals are marked as still needed and
            ' the next displayed recalculation runs a full pass.
            _NeedTotals = (sqlFilter.ToUpper <> "TRUE")
            While DR.Read
                numberOfRecs += 1
                ' Progress is reported per slip, using the running count as the position.
                ShowCalcStatus(numberOfRecs, 1)
                ' One T4ASlip object is reused for every row. Loading also fills its OrigValues,
                ' so each slip starts with its current and original values equal.
                t4AslipSample.LoadFromDataReader2(DR, t4AslipSample.OrigValues)
                ' When an init method name is pending, each slip is initialised with it; otherwise
                ' each slip is only rescanned.
                If _InitRecordMethod.Length <> 0 Then t4AslipSample.initoneslip(t4AslipSample, _InitRecordMethod) Else t4AslipSample.scanoneslip(t4AslipSample)


                t4AslipSample.PopulatePrintFieldsOnSlip()

                ' The stored active flag is brought into line with the slip's computed activity
                ' before the slip row is saved.
                If (t4AslipSample._IsActive <> t4AslipSample.IsActiveSlip) Then
                    t4AslipSample._IsActive = t4AslipSample.IsActiveSlip
                End If

                'Run the detail t4aslip initializations and recalculations prior to updating
                'the summary t4asummary records.
                t4AslipSample.UpdateRow()
                ' Only active slips add to the slip count. Inactive ones are counted separately
                ' for the company record, but their amounts are still summed below.
                If t4AslipSample.IsActiveSlip Then
                    If Not IsOverridden("T4ASlips") Then _T4ASlips = _T4ASlips + 1
                Else
                    numberOfSlipsInactive = numberOfSlipsInactive + 1
                End If
                If Not IsOverridden("T4ASUPER") Then _T4ASuper += t4AslipSample._Super
                If Not IsOverridden("T4ALUMPSUM") Then _T4ALumpSum += t4AslipSample._LumpSum
                If Not IsOverridden("T4ASELF") Then _T4ASelf += t4AslipSample._Self
                If Not IsOverridden("T4AANNUITIES") Then _T4AAnnuities += t4AslipSample._Annuities
                If Not IsOverridden("T4ARetiring") Then _T4ARetiring += t4AslipSample._Retiring
                If Not IsOverridden("T4ARetiringNon") Then _T4ARetiringNon += t4AslipSample._RetiringNon
                If Not IsOverridden("T4AOTHER") Then _T4AOther += t4AslipSample._Other
                If Not IsOverridden("T4APatronage") Then _T4APatronage += t4AslipSample._Patronage
                If Not IsOverridden("T4APAST") Then _T4APast += t4AslipSample._Past
                If Not IsOverridden("T4APENSION") Then _T4APension += t4AslipSample._Pension
                If Not IsOverridden("T4ATax") Then _T4ATax += t4AslipSample._Tax
                If Not IsOverridden("T4ARESPACCUM") Then _T4ARESPAccum += t4AslipSample._RESPAccum
                If Not IsOverridden("T4ARESPED") Then _T4ARESPEd += t4AslipSample._RESPEd
                If Not IsOverridden("T4AFEES") Then _T4AFees += t4AslipSample._Fees
                ' This total includes Retiring and RetiringNon, which are also summed into their
                ' own totals above, together with the remaining boxes listed. The same list
                ' appears in CalculationMappings and UpdateDependentData and must be kept in step
                ' with them.
                If Not IsOverridden("T4AALLOTHER") Then _T4AAllOther = _T4AAllOther +
                                                  t4AslipSample._Retiring +
                                                  t4AslipSample._RetiringNon +
                                                  t4AslipSample._Charitable +
                                                  t4AslipSample._LumpSumNonRes +
                                                  t4AslipSample._Research +
                                                  t4AslipSample._Scholarship +
                                                  t4AslipSample._DeathBenefit +
                                                  t4AslipSample._WageLoss +
                                                  t4AslipSample._LumpSumRPP +
                                                  t4AslipSample._UnregPen +
                                                  t4AslipSample._LumpSumAcc +
                                                  t4AslipSample._IAACAnnuity +
                                                  t4AslipSample._DPSPAnnuity +
                                                  t4AslipSample._MedTravel +
                                                  t4AslipSample._LoanBenefit +
                                                  t4AslipSample._MedBenefit +
                                                  t4AslipSample._GroupTermLife +
                                                  t4AslipSample._RESPPaymentsOther +
                                                  t4AslipSample._OtherDPSP +
                                                  t4AslipSample._BoardSite +
                                                  t4AslipSample._Disability +
                                                  t4AslipSample._RPPPre1990 +
                                                  t4AslipSample._VeteransBenefit +
                                                  t4AslipSample._TaxDefPatDividends +
                                                  t4AslipSample._ApprenticeshipIncentive +
                                                  t4AslipSample._RegisteredDisability +
                                                  t4AslipSample._WageEarnerProtection +
                                                  t4AslipSample._VariablePension +
                                                  t4AslipSample._TFSATaxAmount +
                                                  t4AslipSample._RecipientPaidHealthPlans +
                                                  t4AslipSample._RetiringSI +
                                                  t4AslipSample._RetiringNonSI +
                                                  t4AslipSample._OtherSI +
                                                  t4AslipSample._SIPension +
                                                  t4AslipSample._LumpSumSI +
                                                  t4AslipSample._LabourAdjustmentBenefits +
                                                  t4AslipSample._SUBPQualified +
                                                  t4AslipSample._CashAward +
                                                  t4AslipSample._Bankruptcy +
                                                  t4AslipSample._LumpSumNoTrans +
                                                  t4AslipSample._LumpSumDPSP +
                                                  t4AslipSample._LumpSumUnreg
            End While
            ' A pending init method is cleared only after a full pass, so a filtered pass leaves
            ' it to run again on the next full recalculation.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""
            DTCrudx.CloseDR(DR)

            ' The company record keeps the active and inactive slip counts from this pass. It is
            ' committed now or later to match how this summary is saved.
            CompanyObject._T4ASlips = _T4ASlips
            CompanyObject._T4ASlipsInactive = numberOfSlipsInactive
            If Not Me.DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If

            InternalCalcuations()
            ' Remittance minus tax decides the balance. For example, remit 500 and tax 650 give a
            ' difference of -150, which sets OverPay to 0 and UnderPay to 150; remit 700 gives a
            ' difference of 50, which sets OverPay to 50 and UnderPay to 0.
            _T4ADifference = _T4ARemit - _T4ATax
            If _T4ADifference < 0 Then _T4AOverPay = 0.0 : _T4AUnderPay = -_T4ADifference Else _T4AOverPay = _T4ADifference : _T4AUnderPay = 0.0

            If Not Me.DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If
            ' Connections are closed only when commits are not deferred, so a deferred caller
            ' keeps its open connection for a later commit.
            If Not Me.DeferCommitt Then
                DT.DataAccessInterface.CloseAllConnections(True)
            End If
        Catch exc As Exception
            ' The reader may already be closed if the failure happened after the loop, so it is
            ' closed here only if still open.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DTCrudx.CloseDR(DR)
            ' A failed pass leaves partial totals, so _NeedTotals is set to force a full
            ' recalculation the next time the form is displayed and recalculated.
            _NeedTotals = True
            RemoteClass.ShowErrorMessage(exc, "T4ASummary.TotalSummary")
        Finally

			' The Finally block runs whether or not totalling failed, so the please-wait call and
			' the cursor reset always happen.
			RemoteClass.ShowPleaseWaitForm("", "", True)

			System.Windows.Forms.Cursor.Current = Cursors.Default
		End Try

		myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & MyTimer2.ElapsedTimeAsString & ")")

	End Sub


	''' <summary>
	''' T4ASummary.isValid obviously checks for internal consistency and validity
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
		' Returns True for any input, whatever FixIfInvalid is set to.
		Return True
	End Function


	''' <summary>
	'''  is it important to draw or not draw the tab
	''' </summary>
	''' <param name="propertyNameToUpper"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetTabStopSetting(propertyNameToUpper As String) As String
		' Returns the same value for every property name.
		Return "X"
	End Function

	' Jan/20/2013 - Apparently this is not used
	''' <summary>
	''' the normal definition of how to get from the slip to the Summary/master using calculation.xml file
	''' </summary>
	''' <param name="fieldName"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overloads Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings

		' Each summary field maps to the T4A table, a slip column or an expression, and a filter.
		' Slip count uses the _SLIPCOUNT_ marker filtered on isactive, and any other name maps to
		' _INTERNAL_.
		Dim FieldNameUpperCase As String = fieldName.ToString.ToUpper

		If FieldNameUpperCase = "T4ASUPER" Then
			Return New CalculationMappings("T4A", "SUPER", "")
		ElseIf FieldNameUpperCase = "T4ALUMPSUM" Then
			Return New CalculationMappings("T4A", "LUMPSUM", "")
		ElseIf FieldNameUpperCase = "T4ASELF" Then
			Return New CalculationMappings("T4A", "SELF", "")
		ElseIf FieldNameUpperCase = "T4AANNUITIES" Then
			Return New CalculationMappings("T4A", "ANNUITIES", "")
		ElseIf FieldNameUpperCase = "T4ARETIRING" Then
			Return New CalculationMappings("T4A", "RETIRING", "")
		ElseIf FieldNameUpperCase = "T4ARETIRINGNON" Then
			Return New CalculationMappings("T4A", "RETIRINGNON", "")
		ElseIf FieldNameUpperCase = "T4AOTHER" Then
			Return New CalculationMappings("T4A", "OTHER", "")
		ElseIf FieldNameUpperCase = "T4APATRONAGE" Then
			Return New CalculationMappings("T4A", "PATRONAGE", "")
		ElseIf FieldNameUpperCase = "T4APAST" Then
			Return New CalculationMappings("T4A", "PAST", "")
		ElseIf FieldNameUpperCase = "T4APENSION" Then
			Return New CalculationMappings("T4A", "PENSION", "")
		ElseIf FieldNameUpperCase = "T4ATAX" Then
			Return New CalculationMappings("T4A", "TAX", "")
		ElseIf FieldNameUpperCase = "T4ARESPACCUM" Then
			Return New CalculationMappings("T4A", "RESPACCUM", "")
		ElseIf FieldNameUpperCase = "T4ARESPED" Then
			Return New CalculationMappings("T4A", "RESPED", "")
		ElseIf FieldNameUpperCase = "T4AFEES" Then
			Return New CalculationMappings("T4A", "FEES", "")
		ElseIf FieldNameUpperCase = "T4AALLOTHER" Then
			' This expression lists the same boxes that TotalSummary and UpdateDependentData add
			' into T4AAllOther.
			Return New CalculationMappings("T4A", "Retiring+RetiringNON+charitable+LumpSumNonRes+Research+Scholarship+DeathBenefit+wageloss+LumpSumRPP+UnregPen+LumpSumAcc+IAACAnnuity+DPSPAnnuity+MedTravel+LoanBenefit+MedBenefit+GroupTermLife+RESPPaymentsOther+OtherDPSP+Boardsite+disability+RPPPre1990+VeteransBenefit+TaxDefPatDividends+ApprenticeshipIncentive+RegisteredDisability+WageEarnerProtection+VariablePension+TFSATaxAmount+RecipientPaidHealthPlans+RetiringSI+RetiringNonSI+OtherSI+SIPension+LumpSumSI+LabourAdjustmentBenefits+SUBPQualified+CashAward+Bankruptcy+LumpSumNoTrans+LumpSumDPSP+LumpSumUnreg", "")
		ElseIf FieldNameUpperCase = "T4ASLIPS" Then
			Return New CalculationMappings("T4A", "_SLIPCOUNT_", "isactive")
		Else
			Return New CalculationMappings("T4A", "_INTERNAL_", "")
		End If


	End Function


	''' <summary>
	''' enumeration of sort criteria
	''' </summary>
	''' <param name="combo"></param>
	''' <param name="currentSortOrder"></param>
	''' <remarks></remarks>
	Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
		' The combo is emptied and no sort options are added back.
		combo.Items().Clear()

	End Sub
	''' <summary>
	''' standard print processing
	''' </summary>
	''' <remarks></remarks>
	Public Sub PrintThisForm()
		RemoteClass.PrintThisForm(Me)
	End Sub
	''' <summary>
	''' standard revert processing
	''' </summary>
	''' <remarks></remarks>
	Public Sub Revert()
		' Revert passes False to RevertSlip; Reverting itself has an empty body.
		RevertSlip(False)
	End Sub
	''' <summary>
	''' standard revert processing 2
	''' </summary>
	''' <remarks></remarks>
	Public Sub Reverting()
	End Sub
	''' <summary>
	''' special field initialization
	''' </summary>
    ''' <remarks></remarks>
    Public Sub InitFieldsDef()

		' New summary rows take the current company number, the same as Setup.
		CompanyNumber = CurrentCompanyNumber

		If SS.Enabled Then

		End If

  End Sub
    ''' <summary>
    ''' dereference object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose()
		' Suspended is set before teardown so that DoCalculationsOnThisDataEntryForm and
		' UpdateDependentData, which both test it, exit at once if they fire during disposal.
		Suspended = True
		DisposeMe()

	End Sub

	''' <summary>
	''' SYRIVO.CompanyNumberControl.BeforeCompanyNumberChanged calls this
	''' </summary>
	''' <remarks></remarks>
	Public Sub BeforeCompanyNumberChanged2()

	End Sub
	''' <summary>
	''' CompanyNumberControl.companynumberchanged calls this
	''' </summary>
    ''' <remarks></remarks>
    Public Sub CompanyNumberChanged2()

		' A company change clears the snapshot flag.
		SS.Enabled = False

	End Sub

	''' <summary>
	''' DoCalculationsOnThisDataEntryForm does internal calcs and totals stuff
	''' </summary>
	''' <param name="controlInFocus">this routine used to reset the focus, but maybe not a good idea</param>
    ''' <remarks></remarks>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

		' Returns before any work while focus changes are being ignored, and when no company is
		' selected.
		If IgnoreLoseFocus Then Return

		If CheckForNoCurrentCompany() Then Return

		Dim mytimer2 As New OurTimer
		mytimer2.StartTimer()
		mytimer2.RestartTimer()

		' Recalculation is skipped while either the company control or this class is suspended,
		' such as during a company change or disposal.
		If CompanyNumberControl.Suspended Or Suspended Then
			myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
			Exit Sub
		Else
			myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
		End If


		If AutoAddAtEof Then
		End If

		If PickListOn Then
		End If

		ShowRequiredTip()

		' isValid is called with FixIfInvalid set to True, and its result is not used.
		Me.isValid(True)

		' Ensures CompanyObject is loaded, because its name is shown next and TotalSummary writes
		' slip counts to it.
		CheckCompanyObject(True)

		If ToBeDisplayed Then
			' Puts the company name into two places on the form, with 1 and 2 as the last
			' argument.
			UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
			UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
		End If
		' A zero year is replaced with a fixed year, so reports that check the summary's year find
		' a value.
		If (_Year = 0) Then 'certain reports require that a check for verification date of summary be present
			_Year = "2012"
		End If
		If ToBeDisplayed Then
			' A full total runs only for a displayed form that is flagged as needing totals. It
			' uses a temporary slip object on the same persistent connection, which is disposed
			' afterwards.
			If _NeedTotals Then

				Dim TS As New T4ASlip(True)
				TS.USEDTMAINP()
				TS.CompanyNumber = CompanyNumber
				RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
				TotalSummary(TS, "true")
				RemoteClass.ShowStatusMessage("")
				TS.Dispose()
				TS = Nothing
			End If
		End If
		If ToBeDisplayed Then
			Dim filed As Boolean
			' The flag is True when the certification date still holds its default literal. The
			' date box then shows blank, or a placeholder in programmers mode; otherwise it shows
			' the long date.
			filed = _CertDate = #1/1/1900#
			If filed Then
				GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersMode, "<date>", "")
			Else
				GControlByElmName("DATEFILED", False, -1).text = _CertDate.ToLongDateString
			End If
		End If
        ' The balance is recomputed here as well because a total may have changed without
        ' TotalSummary running, for example an edited remittance or an incremental update.
        _T4ADifference = _T4ARemit - _T4ATax               'Perform final calculations
        If _T4ADifference < 0 Then _T4AOverPay = 0.0 : _T4AUnderPay = -_T4ADifference Else _T4AOverPay = _T4ADifference : _T4AUnderPay = 0.0
		InternalCalcuations()

		If ToBeDisplayed Then RefreshDisplay(controlInFocus)

		' Listeners are told about the edit before the row is saved, and the snapshot flag is
		' cleared before UpdateRow(Me).
		RaiseEvent DataChangedEvent(TableName, ActionType.edit)
		SS.Enabled = False
		UpdateRow(Me)

		myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & mytimer2.ElapsedTimeAsString & ")")
	End Sub

    ''' <summary>
    ''' Pairs an original-value key with a slip's current amount so UpdateDependentData can loop
    ''' over the all-other boxes. The description must match the key used in OrigValues, which
    ''' GetOrigValue looks up.
    ''' </summary>
    Public Structure T4AStructure
        Public description As String
        Public Amount As Double
        Public Sub New(ByVal description_ As String, ByVal Amount_ As Double)
            description = description_
            Amount = Amount_
        End Sub
    End Structure
    ''' <summary>
    ''' event (typically from master) to update this summary record based on activity based on the master
    ''' </summary>
    ''' <param name="declass">reference to the calling class</param>
    ''' <param name="e">add, edit, or delete action</param>
    ''' <remarks></remarks>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)


        Dim MyTimer2 As New OurTimer
        MyTimer2.StartTimer()
        MyTimer2.RestartTimer()

        ' Uses the same suspension guard as DoCalculationsOnThisDataEntryForm, so no deltas are
        ' applied during a company change or disposal.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        With CType(declass, T4ASlip)
            ' wasActive is the slip's active flag as it was loaded, before the change being
            ' reported.
            Dim wasActive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)

            If Not IsOverridden("_T4ASlips") Then
                ' Count rules: an add changes nothing here; an edit adds 1 on inactive-to-active
                ' and subtracts 1 on active-to-inactive; a delete subtracts 1 only if the slip was
                ' active.
                Select Case e
                    Case ActionType.add
                    Case ActionType.edit
                        If wasActive And declass._isactive Then
                        ElseIf Not wasActive And declass._isactive Then
                            _T4ASlips = _T4ASlips + 1
                        ElseIf wasActive And Not declass._isactive Then
                            _T4ASlips = _T4ASlips - 1
                        ElseIf Not wasActive And Not declass._isactive Then
                        End If
                    Case ActionType.delete
                        If wasActive Then
                            _T4ASlips = _T4ASlips - 1
                        End If
                End Select
            End If

			' Each total moves by new minus original, and a delete uses 0 as the new value. For
			' example, Super saved as 100 and edited to 150 adds 50, while deleting it subtracts
			' 100. An add is not applied here.
			If e = ActionType.delete Or e = ActionType.edit Then
                If Not IsOverridden("_T4ASUPER") Then _
                 _T4ASuper = _T4ASuper + IIf(e = ActionType.delete, 0, ._Super) - GetOrigValue("_SUPER", .OrigValues)
                If Not IsOverridden("_T4ALUMPSUM") Then _
                 _T4ALumpSum = _T4ALumpSum + IIf(e = ActionType.delete, 0, ._LumpSum) - GetOrigValue("_LUMPSUM", .OrigValues)
                If Not IsOverridden("_T4ASELF") Then _
                 _T4ASelf = _T4ASelf + IIf(e = ActionType.delete, 0, ._Self) - GetOrigValue("_SELF", .OrigValues)
                If Not IsOverridden("_T4AANNUITIES") Then _
                 _T4AAnnuities = _T4AAnnuities + IIf(e = ActionType.delete, 0, ._Annuities) - GetOrigValue("_ANNUITIES", .OrigValues)
                If Not IsOverridden("_T4ARETIRING") Then _
                 _T4ARetiring = _T4ARetiring + IIf(e = ActionType.delete, 0, ._Retiring) - GetOrigValue("_RETIRING", .OrigValues)
                If Not IsOverridden("_T4ARETIRINGNON") Then _
                 _T4ARetiringNon = _T4ARetiringNon + IIf(e = ActionType.delete, 0, ._RetiringNon) - GetOrigValue("_RETIRINGNON", .OrigValues)
                If Not IsOverridden("_T4AOTHER") Then _
                 _T4AOther = _T4AOther + IIf(e = ActionType.delete, 0, ._Other) - GetOrigValue("_OTHER", .OrigValues)
                If Not IsOverridden("_T4APATRONAGE") Then _
                 _T4APatronage = _T4APatronage + IIf(e = ActionType.delete, 0, ._Patronage) - GetOrigValue("_PATRONAGE", .OrigValues)
                If Not IsOverridden("_T4APAST") Then _
                 _T4APast = _T4APast + IIf(e = ActionType.delete, 0, ._Past) - GetOrigValue("_PAST", .OrigValues)
                If Not IsOverridden("_T4APENSION") Then _
                 _T4APension = _T4APension + IIf(e = ActionType.delete, 0, ._Pension) - GetOrigValue("_pension", .OrigValues)
                If Not IsOverridden("_T4ATAX") Then _
                 _T4ATax = _T4ATax + IIf(e = ActionType.delete, 0, ._Tax) - GetOrigValue("_Tax", .OrigValues)
                If Not IsOverridden("_T4ARESPACCUM") Then _
                 _T4ARESPAccum = _T4ARESPAccum + IIf(e = ActionType.delete, 0, ._RESPAccum) - GetOrigValue("_RESPACCUM", .OrigValues)
                If Not IsOverridden("_T4ARESPED") Then _
                 _T4ARESPEd = _T4ARESPEd + IIf(e = ActionType.delete, 0, ._RESPEd) - GetOrigValue("_RESPED", .OrigValues)
                If Not IsOverridden("_T4AFEES") Then _
                 _T4AFees = _T4AFees + IIf(e = ActionType.delete, 0, ._Fees) - GetOrigValue("_Fees", .OrigValues)

                ' The all-other total gets the same per-box delta, summed over every listed box.
                If Not IsOverridden("_T4AALLOTHER") Then
                    Dim allOtherList As ArrayList = New ArrayList
                    allOtherList.Add(New T4AStructure("_Retiring", CDbl(._Retiring)))
                    allOtherList.Add(New T4AStructure("_RetiringNON", CDbl(._RetiringNon)))
                    allOtherList.Add(New T4AStructure("_charitable", CDbl(._Charitable)))
                    allOtherList.Add(New T4AStructure("_LumpSumNonRes", CDbl(._LumpSumNonRes)))
                    allOtherList.Add(New T4AStructure("_Research", CDbl(._Research)))
                    allOtherList.Add(New T4AStructure("_Scholarship", CDbl(._Scholarship)))
                    allOtherList.Add(New T4AStructure("_DeathBenefit", CDbl(._DeathBenefit)))
                    allOtherList.Add(New T4AStructure("_wageloss", CDbl(._WageLoss)))
                    allOtherList.Add(New T4AStructure("_LumpSumRPP", CDbl(._LumpSumRPP)))
                    allOtherList.Add(New T4AStructure("_UnregPen", CDbl(._UnregPen)))
                    allOtherList.Add(New T4AStructure("_LumpSumAcc", CDbl(._LumpSumAcc)))
                    allOtherList.Add(New T4AStructure("_IAACAnnuity", CDbl(._IAACAnnuity)))
                    allOtherList.Add(New T4AStructure("_DPSPAnnuity", CDbl(._DPSPAnnuity)))
                    allOtherList.Add(New T4AStructure("_MedTravel", CDbl(._MedTravel)))
                    allOtherList.Add(New T4AStructure("_LoanBenefit", CDbl(._LoanBenefit)))
                    allOtherList.Add(New T4AStructure("_MedBenefit", CDbl(._MedBenefit)))
                    allOtherList.Add(New T4AStructure("_GroupTermLife", CDbl(._GroupTermLife)))
                    allOtherList.Add(New T4AStructure("_RESPPaymentsOther", CDbl(._RESPPaymentsOther)))
                    allOtherList.Add(New T4AStructure("_OtherDPSP", CDbl(._OtherDPSP)))
                    allOtherList.Add(New T4AStructure("_Boardsite", CDbl(._BoardSite)))
                    allOtherList.Add(New T4AStructure("_disability", CDbl(._Disability)))
                    allOtherList.Add(New T4AStructure("_RPPPre1990", CDbl(._RPPPre1990)))
                    allOtherList.Add(New T4AStructure("_VeteransBenefit", CDbl(._VeteransBenefit)))
                    allOtherList.Add(New T4AStructure("_TaxDefPatDividends", CDbl(._TaxDefPatDividends)))
                    allOtherList.Add(New T4AStructure("_ApprenticeshipIncentive", CDbl(._ApprenticeshipIncentive)))
                    allOtherList.Add(New T4AStructure("_RegisteredDisability", CDbl(._RegisteredDisability)))
                    allOtherList.Add(New T4AStructure("_WageEarnerProtection", CDbl(._WageEarnerProtection)))
                    allOtherList.Add(New T4AStructure("_VariablePension", CDbl(._VariablePension)))
                    allOtherList.Add(New T4AStructure("_TFSATaxAmount", CDbl(._TFSATaxAmount)))
                    allOtherList.Add(New T4AStructure("_RecipientPaidHealthPlans", CDbl(._RecipientPaidHealthPlans)))
                    allOtherList.Add(New T4AStructure("_RetiringSI", CDbl(._RetiringSI)))
                    allOtherList.Add(New T4AStructure("_RetiringNonSI", CDbl(._RetiringNonSI)))
                    allOtherList.Add(New T4AStructure("_OtherSI", CDbl(._OtherSI)))
                    allOtherList.Add(New T4AStructure("_SIPension", CDbl(._SIPension)))
                    allOtherList.Add(New T4AStructure("_LumpSumSI", CDbl(._LumpSumSI)))
                    allOtherList.Add(New T4AStructure("_LabourAdjustmentBenefits", CDbl(._LabourAdjustmentBenefits)))
                    allOtherList.Add(New T4AStructure("_SUBPQualified", CDbl(._SUBPQualified)))
                    allOtherList.Add(New T4AStructure("_CashAward", CDbl(._CashAward)))
                    allOtherList.Add(New T4AStructure("_Bankruptcy", CDbl(._Bankruptcy)))
                    allOtherList.Add(New T4AStructure("_LumpSumNoTrans", CDbl(._LumpSumNoTrans)))
                    allOtherList.Add(New T4AStructure("_LumpSumDPSP", CDbl(._LumpSumDPSP)))
                    allOtherList.Add(New T4AStructure("_LumpSumUnreg", CDbl(._LumpSumUnreg)))
                    Dim t4aItem As T4AStructure
                    For i As Integer = 0 To allOtherList.Count - 1
                        t4aItem = CType(allOtherList(i), T4AStructure)
						' The delta follows the same rule as the named totals: current amount, or
						' 0 on delete, minus the saved value under the item's key.
						_T4AAllOther = _T4AAllOther + _
						 IIf(e = ActionType.delete, 0, t4aItem.Amount) - _
						 GetOrigValue(t4aItem.description, .OrigValues)
					Next
				End If
            End If

        End With

        ' Recalculation derives the balance, refreshes the display and saves the row, and the row
        ' is then saved once more.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & MyTimer2.ElapsedTimeAsString & ")")


    End Sub


    ''' <summary>
    ''' when tabs turn into focus - record exit in modetimer and update statusbar
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Activated(ByVal declass As Object)
        ' One activation is swallowed while focus changes are ignored, and the flag is reset so
        ' the next activation proceeds normally.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' The summary is reloaded from the database only when data is already loaded, picking up
        ' changes made while the tab was in the background.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    ''' <summary>
    ''' when tabs lose focus ( turn to background ) - record exit in modetimer and stop statusbar update 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' The final recalculation and save happen before the deferred commit, so the commit
        ' includes them.
        DoCalculationsOnThisDataEntryForm("")

        Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)  'deferring the commitment

    End Sub
    ''' <summary>
    ''' form is closing, and the summary class also begins the termination process
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Closing()
		' The closing flag is set before the deferred commit so that work which checks it during
		' the commit sees the form as closing.
		FormIsClosing = True

		Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)  'deferring the commitment

    End Sub


	''' <summary>
	'''  form is opening
	''' </summary>
	''' <remarks></remarks>
	Public Sub Opening()
		SS.Enabled = False	'used to have facility for roll back & roll forwar, & snapshots
	End Sub


	Public Sub AfterAdd()

	End Sub


    ''' <summary>
    ''' event from SYRIVO.Crud code
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()

		' InitFields resets the fields first, then InitFieldsDef sets the company number on the
		' blank row.
		InitFields()
		InitFieldsDef()

	End Sub


    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()

    End Sub

    Public Sub PageChanging()

		' Recalculating here saves and refreshes the current record before the page changes.
		DoCalculationsOnThisDataEntryForm("")	'refresh data display so current data is on screen

    End Sub

    Public Sub FlipForm()

	End Sub

    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)

		' Commas are removed before the test, so a list holding only separators counts as empty
		' and no confirmation is shown. For example, ",," becomes "".
		If _OverRides.Replace(",", "") <> "" Then
			If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
				' Clearing the overrides lets the full total below recompute every field,
				' including those that were typed in.
				_OverRides = ""
			End If
		End If

		' Runs the same unfiltered full total as DoCalculationsOnThisDataEntryForm, on a temporary
		' slip sharing the persistent connection.
		Dim TS As New T4ASlip(True)
		TS.USEDTMAINP()
		TS.CompanyNumber = CompanyNumber
        TotalSummary(TS, "true")
        TS.Dispose()
        TS = Nothing

        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)

		' Closes the hosting form, which leads to Closing and its commit.
		VBForm.Close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Asks for the T4A slip form to be opened, passing 1 and -1.
        RemoteClass.OpenFormRequest("T4A", 1, -1)

    End Sub


    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MessageForm2 As New FilingStatusUpdateDialog()
        ' Opens the filing-status dialog for this company and the T4A slip type.
        MessageForm2.Startup(Me.CompanyNumber, "T4A")
    End Sub
End Class
