' Maintains the RL-1 summary record for one company. It totals that company's R1 slips, pulls tax
' totals from the R2 and R25 tables, and derives contribution, payroll-tax and balance figures
' from them. TotalSummary is the full recount: it zeroes the accumulators, walks the matching R1
' rows, rescans and saves each slip, and then passes the sums to InternalCalcuations, which
' computes the derived fields. UpdateDependentData is the incremental path: it moves the same
' accumulators by the difference between a changed slip's new and original values, then
' recalculates. Fields the user has overridden keep their entered values, so most writes first
' check IsOverridden.
Imports Common
Imports Common.Globals
Imports Common.Forms
Imports Common.RemoteClass
Imports Common.ProgrammersModeVariables


Public Class R1Summary
    Inherits Global.SYRIVO.R1_Summary_Fields
    ''' <summary>
    ''' Raised only at the end of DoCalculationsOnThisDataEntryForm, with ActionType.Update, so
    ''' listeners can refresh after every recalculation pass, including those started by
    ''' UpdateDependentData, Deactivated and PageChanging.
    ''' </summary>
    Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Holds a single Enabled flag that InitFieldsDef reads; CompanyNumberChanged2, Opening and the
    ''' display branch of DoCalculationsOnThisDataEntryForm all set it to False.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Dim SS As Snapshot

    ''' <summary>
    ''' Configures the record as table R1SUM with one key, CompanyNumber, and identity column
    ''' R1SUM_ID, and turns off auto-add at end of file. It then picks a data connection based on
    ''' how the instance will be used.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "R1SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R1SUM_ID"
        AutoAddAtEof = False
        InitFields()
        FormTitle = "RL-1 summary"
        AssociatedForms.Clear()

        ' A direct instance is never displayed and uses the persistent connection only when
        ' isDirectPersistent is set. A form-backed instance always uses the persistent connection
        ' and runs updates on a background worker.
        If isDirect Then
            Me.ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                Me.DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            Me.DTCrudx = DT.DataAccessInterface.DTMainP

            ' Only form-backed instances hook the add events, so only they reset fields through
            ' BeforeAdd before a new record.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub

    Public Sub InternalCalcuations()

        ' Employer QPP is set equal to the rounded employee QPP. Employer PPIP is the employee
        ' amount scaled by the ratio PPIPRateER / PPIPRate, unless the user overrode it.
        _R1EmprQPP = RoundCur(_R1EmpeQPP)
        If Not IsOverridden("R1EmprPPIP") Then _R1EmprPPIP = RoundCur(_R1EmpePPIP * RatesConstants.PPIPRateER / RatesConstants.PPIPRate)

        _R1TotalQPP = _R1EmpeQPP + _R1EmprQPP
        _R1TotalPPIP = _R1EmpePPIP + _R1EmprPPIP

        ' Personal tax totals
        _R1TaxR1_R25 = _R1TaxR1 + _R1TaxR25
        _R1TotalTAX = _R1TaxR1_R25 + _R1TaxR2

        ' Compensation tax
        If _R1CompExempt Then
            _R1CompWagesSubjectCalculated = 0
        Else
            ' Compensation tax is 1.5% of wages subject. For example, 200,000 gives 3,000. An
            ' exempt company gets zero regardless of wages.
            _R1CompWagesSubjectCalculated = CDbl(_R1CompWagesSubject) * 0.015
        End If
        ' The subtotal adds the QPP, PPIP, personal tax and compensation tax totals. Remitted tax
        ' is then subtracted from it to give _R1DeductionsTotal.
        _R1CompSubTotal = _R1TotalQPP + _R1TotalPPIP + _R1TotalTAX + _R1CompWagesSubjectCalculated

        ' Total remitted
        _R1DeductionsTotal = _R1CompSubTotal - _R1TaxRemitted

        ' Fs tax
        If Not IsOverridden("R1TOTALPAY") Then _R1TotalPay = _R1BoxesAQ + _R1FSSAdjustments
        ' FSS earnings default to total pay, which itself defaults to _R1BoxesAQ plus
        ' _R1FSSAdjustments. Either field can be overridden on its own, and overriding total pay
        ' still flows into FSS earnings.
        If Not IsOverridden("R1FSSEarn") Then _R1FSSEarn = _R1TotalPay
        _R1FSSSubjectSubtotal = _R1FSSEarn - _R1FSSExempt

        ' The FSS rate has three tiers: 0.027 up to and including 1,000,000, 0.0426 above
        ' 5,000,000, and a linear rate in between. R1FSSRate uses the same tiers.
        If _R1TotalPay <= 1000000 Then
            If Not IsOverridden("R1FSSFactor") Then _R1FSSFactor = 0.027
        ElseIf _R1TotalPay > 5000000 Then
            If Not IsOverridden("R1FSSFactor") Then _R1FSSFactor = 0.0426
        Else
            ' The middle tier is built in Single arithmetic. For example, pay of 3,000,000 gives
            ' 0.0231 + 0.0039 * 3 = 0.0348.
            If Not IsOverridden("R1FSSFactor") Then _R1FSSFactor = 0.0231F + CSng(0.0039 * CDbl(_R1TotalPay) / 1000000)
        End If
        ' The percentage scaling is skipped for an overridden factor, so a user-entered factor
        ' must already be a percentage. Continuing the example, 0.0348 becomes 3.48, and a subject
        ' subtotal of 100,000 yields 3,480.
        If Not IsOverridden("R1FSSFactor") Then _R1FSSFactor *= 100
        _R1FSSSubject = RoundCur(_R1FSSSubjectSubtotal * _R1FSSFactor / 100)

        ' Fs tax total
        _R1FSSOwing = _R1FSSSubject - _R1FSSRemit

        ' Cnt tax owing
        _R1CNTSubjectCalculated = RoundCur(CDbl(_R1CNTSubject) * 0.0008)

        ' FNF
        If _R1FNFPayroll > 1000000 Then
        Else
            ' A payroll of 1,000,000 or less is forced to zero unless overridden, so the 1% FNF
            ' charge only applies above that level. For example, 2,000,000 gives 20,000 before the
            ' training reduction.
            If Not IsOverridden("R1FNFPayroll") Then _R1FNFPayroll = 0
        End If
        _R1FNFCalculated = CDbl(_R1FNFPayroll) * 0.01
        _R1FNFTraining = _R1WorkReduced
        _R1FNFSubTotal = _R1FNFCalculated - _R1FNFTraining
        ' The FNF amount is floored at zero. If _R1WorkReduced exceeds the calculated charge,
        ' nothing is owed instead of a credit.
        If _R1FNFSubTotal < 0 Then
            _R1FNF = 0
        Else
            _R1FNF = _R1FNFSubTotal
        End If

        ' Compile totals
        _R1Balance = _R1DeductionsTotal + _R1FSSOwing + _R1CNTSubjectCalculated + _R1FNF
        ' A negative balance is reported as a positive refund with nothing due. For example, -150
        ' gives a refund of 150 and a balance due of 0.
        If _R1Balance < 0 Then
            _R1Refund = _R1Balance * (-1)
            _R1BalanceDue = 0
        Else
            _R1Refund = 0
            _R1BalanceDue = _R1Balance
        End If

        ' Working companies
        _R1WorkSubTotal = _R1WorkTrainingPrev + _R1WorkTraining
        _R1WorkTotal = _R1WorkSubTotal - _R1WorkReduced

        ' Total remittance table
        If Not IsOverridden("R1RemitFSSPAYROLL") Then _R1RemitFSSPAYROLL = _R1TotalPay
        _R1RemitTAX = _R1DeductionsTotal
        _R1RemitFSS = _R1FSSOwing
        _R1RemitCNT = _R1CNTSubjectCalculated
        _R1RemitFNF = _R1FNF

		_R1RemitPAYABLE = _R1RemitTAX + _R1RemitFSS + _R1RemitCNT + _R1RemitFNF
		' Total duties
		If Not IsOverridden("R1TotalDuties") Then _R1TotalDuties = _R1Amount01 + _R1Amount02 + _R1Amount03 + _R1Amount04 + _R1Amount05 + _R1Amount06 + _R1Amount07 + _R1Amount08 + _R1Amount09 + _R1Amount10 + _R1Amount11 + _R1Amount12

        ' Filling Method
		Select Case _SlipsFiledBy
			Case "M", "P" 'Paper
			Case "E" 'Magnetic
			Case "I" 'Internet
			Case Else
				_SlipsFiledBy = "I"
		End Select

		Select Case _SlipsFiledBy
			' With code M the three per-method counts are left as the user entered them;
			' DoCalculationsOnThisDataEntryForm enables those fields only for M. Every other code
			' moves the whole active slip count into one bucket and zeroes the other two.
			Case "M"
			Case "P"
				_R1SlipsPaper = _R1Slips
				_R1SlipsMM = 0
				_R1SlipsInternet = 0
			Case "E"
				_R1SlipsPaper = 0
				_R1SlipsMM = _R1Slips
				_R1SlipsInternet = 0
			Case "I"
				_R1SlipsPaper = 0
				_R1SlipsMM = 0
				_R1SlipsInternet = _R1Slips
		End Select
		' The transmitter number is always refreshed from the current user object, so a value
		' stored on this record is overwritten on each pass.
		_MagXmitterNoRL = BTObjects.objUser._MagXmitterNoRL
	End Sub

	''' <summary>
	''' Builds or refreshes a linked T4 slip for each R1 row of this summary's company. With
	''' CreationMode "UPD", each R1 row is matched to its existing T4 through _T4SlipGuid. In any
	''' other mode, only R1 rows without a _SlipGuid get a new T4, so a second run does not
	''' duplicate links.
	''' </summary>
	Public Sub PostImport(ByVal R1 As R1Slip, ByVal CreationMode As String)
		Dim count As Long = 0
		Dim dr As System.Data.IDataReader = Nothing
		Dim t4 As T4Slip
		Dim tslipCount As Long
		Try
			CheckCompanyObjectDR()

			R1.RefreshCompanyObjectDR(R1.CompanyNumber)

			' The reader is filtered by this summary's CompanyNumber, not by R1.CompanyNumber, so
			' the two are expected to match.
			dr = DTCrudx.GetDR("Select * from  R1 where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'")

			' The T4 is a direct instance on the persistent connection. In update mode, its
			' company's rows are loaded once so FindFirst can search them for each R1 row.
			t4 = New T4Slip(True)
			t4.DTCrudx = DT.DataAccessInterface.DTMainP
			If CreationMode = "UPD" Then
				t4.CompanyNumber = R1.CompanyNumber
				t4.RefreshMasterDataSet(False)
				t4.MoveFirst(False)
			End If

			Do While dr.Read
				R1.LoadFromDataReader2(dr, R1.OrigValues)

				' Only rows with no slip GUID are processed (every row in update mode), so linked rows are skipped on add.
				If CreationMode = "UPD" Or R1._SlipGuid = "" Then
					count += 1
					If CreationMode = "UPD" Then
						tslipCount = t4.FindFirst("SlipGuid='" & R1._T4SlipGuid & "'")
						' When no T4 carries the R1's GUID, the row is skipped entirely, including
						' the R1 save, but it has already been counted.
						If tslipCount = -1 Then GoTo NextR1
					Else
						t4.InitFields()
						' New rows get fresh GUIDs on both sides, and each slip stores the other's
						' GUID. Later UPD runs use these links to match the pair, and the add-mode
						' filter uses them to skip rows already linked.
						R1._SlipGuid = Guid.NewGuid.ToString
						t4._SlipGuid = Guid.NewGuid.ToString
						t4._R1SlipGuid = R1._SlipGuid
						R1._T4SlipGuid = t4._SlipGuid
						t4.CompanyObject = R1.CompanyObject
						t4.InitFieldsDef()
						t4.CompanyNumber = R1.CompanyNumber
					End If

					t4._ProvEmp = "QC"
					' CurrentlyAdding is true only while MoveData copies R1 values into a new T4,
					' and is cleared straight after for both modes.
					If CreationMode <> "UPD" Then t4.CurrentlyAdding = True
					T4Slip.MoveData("R1_2_T4", t4, R1, False)
					t4.CurrentlyAdding = False

					t4._LastName = t4._LastName.ToUpper

					' Validation, scanning and UseFields run before IsActiveSlip so the active
					' flag reflects the freshly derived values.
					t4.isValid(False)
					t4.ScanOneSlip(t4)
					t4.UseFields(False)

					t4._IsActive = t4.IsActiveSlip()

					If CreationMode = "UPD" Then
						' Updates are written without committing, while new T4s go through AddRow;
						' the R1 row is then saved with its new GUIDs.
						t4.UpdateRow_NoCommit()
					Else
						t4.DTCrudx.AddRow(t4)
					End If
					R1.UpdateRow()

				End If
NextR1:
			Loop
			DTCrudx.CloseDR(dr)
		Catch ex As Exception
			ShowErrorMessage(ex, "R1Summary.PostImport")
		Finally
			' Closes the reader if an exception left it open; on the normal path it was already
			' closed above.
			If dr IsNot Nothing AndAlso Not dr.IsClosed Then DTCrudx.CloseDR(dr)
		End Try
	End Sub

	''' <summary>
	''' Resets all accumulators before a full recount. Input totals the user overrode keep their
	''' values, so a recount leaves entered totals in place. The computed QPP, PPIP and tax totals
	''' are always cleared.
	''' </summary>
	Public Sub ZeroTotals()
		If Not IsOverridden("R1EmpeQPP") Then _R1EmpeQPP = 0
		_R1EmprQPP = 0
		_R1TotalQPP = 0
		If Not IsOverridden("R1EmpePPIP") Then _R1EmpePPIP = 0
		If Not IsOverridden("R1EmprPPIP") Then _R1EmprPPIP = 0
		_R1TotalPPIP = 0
		If Not IsOverridden("R1TaxR1") Then _R1TaxR1 = 0
		If Not IsOverridden("R1TaxR2") Then _R1TaxR2 = 0
		If Not IsOverridden("R1TaxR25") Then _R1TaxR25 = 0
		_R1TotalTAX = 0

		_R1TaxR1_R25 = 0

		If Not IsOverridden("R1Slips") Then _R1Slips = 0

		If Not IsOverridden("R1BOXESAQ") Then _R1BoxesAQ = 0
		If Not IsOverridden("R1FNFPayroll") Then _R1FNFPayroll = 0
		If Not IsOverridden("R1CompWagesSubject") Then _R1CompWagesSubject = 0

		' The original, adjusted and MM_ sets have no override check and are always cleared, since
		' TotalSummary rebuilds them from scratch.
		_R1SlipsAdjustedCode = ""
		_R1SlipsAdjusted = 0
		_SlipCount = 0
		_R1FNFPayrollORIG = 0
		_R1CompWagesSubjectOrig = 0
		_R1BoxesAQOrig = 0
		_R1TaxR1Orig = 0
		_R1PPIPOrig = 0
		_R1QPPOrig = 0
		_R1FNFPayrollAdjusted = 0
		_R1CompWagesSubjectAdjusted = 0
		_R1BoxesAQAdjusted = 0
		_R1TAXAdjusted = 0
		_R1PPIPAdjusted = 0
		_R1QPPAdjusted = 0

		_MM_IncomeR1 = 0
		_MM_QPP = 0
		_MM_EI = 0
		_MM_RPP = 0
		_MM_TaxR1 = 0
		_MM_UnionR1 = 0
		_MM_QPPEarn = 0
		_MM_Housing = 0
		_MM_AutoR1 = 0
		_MM_HealthR1 = 0
		_MM_TravelR1 = 0
		_MM_OtherTBR1 = 0
		_MM_Commissions = 0
		_MM_Charitable = 0
		_MM_OtherInc = 0
		_MM_Insurance = 0
		_MM_Deferred = 0
		_MM_IndianInc = 0
		_MM_Tips = 0
		_MM_TipsAllocated = 0
		_MM_PhasedRetire = 0
		_MM_PPIP = 0
		_MM_PPIPEarn = 0
		_MM_IncomeR1Adj = 0
		_MM_QPPAdj = 0
		_MM_EIAdj = 0
		_MM_TaxR1Adj = 0
		_MM_PPIPAdj = 0
		_MM_PPIPEarnAdj = 0
	End Sub

	''' <summary>
	''' Uses the same three tiers as InternalCalcuations but returns a fraction, not a percentage. A
	''' null payroll counts as zero and so gets 0.027. The parameter is untyped, so the comparisons
	''' are late-bound.
	''' </summary>
	Shared Function R1FSSRate(ByVal totalPayroll) As Decimal
		totalPayroll = IfNull(totalPayroll, 0)
		If totalPayroll <= 1000000 Then
			Return 0.027
		ElseIf totalPayroll > 5000000 Then
			Return 0.0426
		Else
			Return 0.0231F + CSng(0.0039 * totalPayroll / 1000000)
		End If
	End Function

	''' <summary>
	''' Sums R2 Tax and R25 QuebecTax for this company over the MAINP connection. A table not listed
	''' in SlipTables, or an overridden field, leaves the current value untouched.
	''' </summary>
	Public Sub R1Rollup()
		If Not IsOverridden("R1TaxR2") Then
			If SlipTables.Contains("R2") Then
				_R1TaxR2 = DT.DataAccessInterface.DSum("Tax", "R2", "CompanyNumber='" & Replace(CompanyNumber, "'", "''") & "'", "MAINP")
			End If
		End If
		If Not IsOverridden("R1TaxR25") Then
			If SlipTables.Contains("R25") Then
				_R1TaxR25 = DT.DataAccessInterface.DSum("QuebecTax", "R25", "CompanyNumber='" & Replace(CompanyNumber, "'", "''") & "'", "MAINP")
			End If
		End If
	End Sub

	''' <summary>
	''' Full recount of the summary from the company's R1 slips. sqlFilter narrows which rows are
	''' read and defaults to "true", which means all rows. The steps must run in order: commit the
	''' persistent connection, zero the totals, roll up R2/R25, rescan and save each slip while
	''' summing, store the counts on the company, then run InternalCalcuations and save.
	''' </summary>
	Public Sub TotalSummary(ByVal r1Slip As R1Slip, Optional ByVal sqlFilter As String = "true")
		Dim t4NonActiveCount As Long
		Dim slipCount As Long
		Dim swhere As String
        Dim adjusted As Boolean
        Dim dr As System.Data.IDataReader = Nothing
		Dim ourTimer As New OurTimer
		ourTimer.StartTimer()
		ourTimer.RestartTimer()
		myDebugLine("TotalSummaries", "Total Summary Start" + TableName)

		Try
			Cursor.Current = Cursors.WaitCursor
			' An empty filter is turned back into "true", so the query below always gets a valid "
			' and true" clause.
			If sqlFilter = "" Then sqlFilter = "true"

			DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False) ' need this here so that primary and persistent dont try to edit same row at same time

            ZeroTotals()

            CheckCompanyObjectDR()
            R1Rollup()

			' adjusted is True when the company has no active slip still unadjusted, which
			' includes having no active slips. Each slip then reports its adjusted values through
			' UseFields.
			adjusted = IfNull(DT.DataAccessInterface.DCount("*", "R1", "CompanyNumber='" & Replace(r1Slip.CompanyNumber, "'", "''") & "' And Not Adjusted And IsActive", "MAIN"), 0) = 0
			swhere = " and " & sqlFilter

			' Any narrower filter marks the totals as partial, so
			' DoCalculationsOnThisDataEntryForm will run an unfiltered recount later, which clears
			' the flag again.
			_NeedTotals = sqlFilter.ToUpper <> "TRUE"
			r1Slip.RefreshCompanyObjectDR(r1Slip.CompanyNumber)

			dr = DTCrudx.GetDR("Select * from  R1 where CompanyNumber = '" & Replace(CompanyNumber, "'", "''") & "' " & swhere)

			Do While dr.Read
				slipCount += 1
				ShowCalcStatus(slipCount, 25)

				r1Slip.LoadFromDataReader2(dr, r1Slip.OrigValues)
                ' When an init method is pending, each slip is re-initialised with it instead of
                ' being scanned. The method is cleared only after an unfiltered run, so a filtered
                ' run applies it without consuming it.
                If _InitRecordMethod.Length <> 0 Then
                    r1Slip.InitOneSlip(r1Slip, _InitRecordMethod)
                Else
                    r1Slip.ScanOneSlip(r1Slip)
                End If

                r1Slip.PopulatePrintFieldsOnSlip()

                r1Slip._IsActive = r1Slip.IsActiveSlip()
                r1Slip.UseFields(adjusted)
                r1Slip.UpdateRow()

                ' Only active slips add to _R1Slips and _R1SlipsAdjusted; inactive slips are
                ' counted separately for the company record.
                If r1Slip.IsActiveSlip Then
                    If Not IsOverridden("R1Slips") Then _R1Slips = _R1Slips + 1
                    If r1Slip._Adjusted Then _R1SlipsAdjusted += 1
                Else
                    t4NonActiveCount += 1
                End If

				' Compile totals
                If Not IsOverridden("R1EmpeQPP") Then _R1EmpeQPP = _R1EmpeQPP + r1Slip._QPPUse
                If Not IsOverridden("R1TaxR1") Then _R1TaxR1 = _R1TaxR1 + r1Slip._TaxR1Use
                If Not IsOverridden("R1EmpePPIP") Then _R1EmpePPIP = _R1EmpePPIP + r1Slip._PPIPUse

                ' Compile reconciliation
                If Not IsOverridden("R1BOXESAQ") Then _R1BoxesAQ = _R1BoxesAQ + r1Slip._IncomeR1Use + r1Slip._Deferred
                If Not IsOverridden("R1FNFPayroll") Then _R1FNFPayroll = _R1FNFPayroll + r1Slip._IncomeR1Use + r1Slip._Deferred
                If Not IsOverridden("R1CompWagesSubject") Then _R1CompWagesSubject = _R1CompWagesSubject + r1Slip._IncomeR1Use + r1Slip._Deferred

                ' The original and adjusted sums have no override check, so UpdateDependentData
                ' can later choose between them. _Deferred is added to every income-based total.
                _R1QPPOrig = _R1QPPOrig + r1Slip._QPP
                _R1TaxR1Orig = _R1TaxR1Orig + r1Slip._TaxR1
                _R1PPIPOrig = _R1PPIPOrig + r1Slip._PPIP

                _R1BoxesAQOrig = _R1BoxesAQOrig + r1Slip._IncomeR1 + r1Slip._Deferred
                _R1FNFPayrollORIG = _R1FNFPayrollORIG + r1Slip._IncomeR1 + r1Slip._Deferred
                _R1CompWagesSubjectOrig = _R1CompWagesSubjectOrig + r1Slip._IncomeR1 + r1Slip._Deferred

                _R1QPPAdjusted = _R1QPPAdjusted + r1Slip._QPPAdj
                _R1TAXAdjusted = _R1TAXAdjusted + r1Slip._TaxR1Adj
                _R1PPIPAdjusted = _R1PPIPAdjusted + r1Slip._PPIPAdj

                _R1BoxesAQAdjusted = _R1BoxesAQAdjusted + r1Slip._IncomeR1Adj + r1Slip._Deferred
                _R1FNFPayrollAdjusted = _R1FNFPayrollAdjusted + r1Slip._IncomeR1Adj + r1Slip._Deferred
                _R1CompWagesSubjectAdjusted = _R1CompWagesSubjectAdjusted + r1Slip._IncomeR1Adj + r1Slip._Deferred

                _MM_IncomeR1 = _MM_IncomeR1 + r1Slip._IncomeR1Use
                _MM_QPP = _MM_QPP + r1Slip._QPPUse
                _MM_EI = _MM_EI + r1Slip._EIUse
                _MM_RPP = _MM_RPP + r1Slip._RPPR1
                _MM_TaxR1 = _MM_TaxR1 + r1Slip._TaxR1Use
                _MM_UnionR1 = _MM_UnionR1 + r1Slip._UnionR1
                _MM_QPPEarn = _MM_QPPEarn + r1Slip._QPPEarn
                _MM_Housing = _MM_Housing + r1Slip._Housing
                _MM_AutoR1 = _MM_AutoR1 + r1Slip._AutoR1
                _MM_HealthR1 = _MM_HealthR1 + r1Slip._HealthR1
                _MM_TravelR1 = _MM_TravelR1 + r1Slip._TravelR1
                _MM_OtherTBR1 = _MM_OtherTBR1 + r1Slip._OtherTBR1
                _MM_Commissions = _MM_Commissions + r1Slip._Commissions
                _MM_Charitable = _MM_Charitable + r1Slip._CharitableR1
                _MM_OtherInc = _MM_OtherInc + r1Slip._OtherInc
                _MM_Insurance = _MM_Insurance + r1Slip._Insurance
                _MM_Deferred = _MM_Deferred + r1Slip._Deferred
                _MM_IndianInc = _MM_IndianInc + r1Slip._IndianInc
                _MM_Tips = _MM_Tips + r1Slip._Tips
                _MM_TipsAllocated = _MM_TipsAllocated + r1Slip._TipsAllocated
                _MM_PhasedRetire = _MM_PhasedRetire + r1Slip._PhasedRetire
                _MM_PPIP = _MM_PPIP + r1Slip._PPIPUse
                _MM_PPIPEarn = _MM_PPIPEarn + r1Slip._PPIPEarnUse
            Loop
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then
                _InitRecordMethod = ""
            End If
            DTCrudx.CloseDR(dr)
			' The active and inactive counts are saved to the company record, with a commit unless
			' commits are deferred.
			CompanyObject._R1Slips = _R1Slips
            CompanyObject._R1SlipsInactive = t4NonActiveCount
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If
            _SlipCount = slipCount
            ' Code A means every active slip is adjusted. S means some are adjusted, and empty
            ' means none; this is the code shown in the form message.
            If adjusted Then
                _R1SlipsAdjustedCode = "A"
            Else
                If _R1SlipsAdjusted = 0 Then
                    _R1SlipsAdjustedCode = ""
                Else
                    _R1SlipsAdjustedCode = "S"
                End If
            End If
			' The derived fields are computed from the fresh totals before the summary row is
			' saved.
			InternalCalcuations()

			If Not DeferCommitt Then
				UpdateRow_Commit()
			Else
				UpdateRow()
			End If
			' With deferred commits, the connections stay open for the caller to commit later.
			If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

		Catch ex As Exception
			ShowErrorMessage(ex, "R1_Summary.TotalSummary")
		Finally
			If dr IsNot Nothing AndAlso Not dr.IsClosed Then DTCrudx.CloseDR(dr)
			' The cleanup restores the cursor and hides the wait form even when the recount
			' failed.
			Cursor.Current = Cursors.Default
			Common.RemoteClass.ShowPleaseWaitForm("", "", True)
			Application.DoEvents()
		End Try

		myDebugLine("TotalSummaries", "Total Summary End" + TableName + " ( " + ourTimer.ElapsedTimeAsString + ")")

	End Sub

    ''' <summary>
    ''' Moves excess QPP/PPIP contributions onto one employee's slip as extra tax when the company
    ''' names a transfer SIN. _R1TaxR1Xfr records the amount moved, or 0. It returns True only when
    ''' that slip was found and updated. The summary row is committed in every case.
    ''' </summary>
    Function TransferOverRemittance(ByVal r1Slip As R1_Slip_Fields) As Boolean
        Dim tablesFound As Boolean
        Dim slipCompany As Company
        Dim netContrib As Decimal
        Dim find As Long
        slipCompany = r1Slip.CompanyObject
        _R1TaxR1Xfr = 0
        If slipCompany._AdjXfrSIN <> "" Then
            ' Net contribution is the original employee QPP plus the original PPIP scaled by
            ' PPIPRateER / PPIPRate, minus the current employer QPP and PPIP. A transfer happens
            ' only when this exceeds the company's _AdjMin.
            netContrib = _R1QPPOrig + RoundCur(_R1PPIPOrig * RatesConstants.PPIPRateER / RatesConstants.PPIPRate) - (_R1EmprQPP + _R1EmprPPIP)

            If netContrib > slipCompany._AdjMin Then
                ' Dashes are stripped from the stored SIN before comparing, but the company's
                ' _AdjXfrSIN is compared as entered. FindFirst returns -1 when no slip matches.
                find = r1Slip.FindFirst("replace(SIN,'-','') = '" & Replace(slipCompany._AdjXfrSIN, "'", "''") & "' and companynumber = '" & Replace(slipCompany.CompanyNumber, "'", "''") & "'")
                If find <> -1 Then
                    r1Slip._TaxR1Adj = r1Slip._TaxR1Adj + netContrib
                    r1Slip._TaxR1Diff = r1Slip._TaxR1Adj - r1Slip._TaxR1
                    ' When _AdjXfrIncr is set, adjusted income is rebuilt from the unadjusted
                    ' income plus the transfer, replacing any earlier adjustment.
                    If slipCompany._AdjXfrIncr Then r1Slip._IncomeR1Adj = r1Slip._IncomeR1 + netContrib
                    r1Slip.UpdateRow_Commit()
                    tablesFound = True
                    _R1TaxR1Xfr = netContrib
                End If
            End If
        End If

        UpdateRow_Commit()
        Return tablesFound
    End Function

#Region " Scanning "
    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

#End Region

    Public Shared Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        propertyNameToUpper = ""
        Return "X"
    End Function

    ''' <summary>
    ''' Tells the calculation framework where each summary field's value comes from: a table, plus a
    ''' column or a pseudo-source such as _SLIPCOUNT_ or _TOTALSUMMARY_. Fields that are not listed
    ''' map to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "R1SLIPS"
                Return New Common.Globals2.CalculationMappings("R1", "_SLIPCOUNT_", "isactive")
            Case "R1EMPEQPP"
                ' The adjusted column is used only when every counted slip is adjusted and there
                ' is at least one slip. For example, 10 slips with 10 adjusted maps to QPPADJ,
                ' while 10 with 9 adjusted maps to QPP.
                If _R1SlipsAdjusted = _R1Slips And _R1Slips <> 0 Then
                    Return New Common.Globals2.CalculationMappings("R1", "QPPADJ", "")
                Else
                    Return New Common.Globals2.CalculationMappings("R1", "QPP", "")
                End If
            Case "R1EMPEPPIP"
                If _R1SlipsAdjusted = _R1Slips And _R1Slips <> 0 Then
                    Return New Common.Globals2.CalculationMappings("R1", "PPIPADJ", "")
                Else
                    Return New Common.Globals2.CalculationMappings("R1", "PPIP", "")
                End If
            Case "R1TAXR1"
                If _R1SlipsAdjusted = _R1Slips And _R1Slips <> 0 Then
                    Return New Common.Globals2.CalculationMappings("R1", "TAXR1ADJ", "")
                Else
                    Return New Common.Globals2.CalculationMappings("R1", "TAXR1", "")
                End If
            Case "R1TAXR2"
                Return New Common.Globals2.CalculationMappings("R2", "TAX", "")
            Case "R1TAXR25"
                Return New Common.Globals2.CalculationMappings("R25", "QUEBECTAX", "")
            Case "R1FNFPAYROLL", "R1BOXESAQ", "R1COMPWAGESSUBJECT"
                Return New Common.Globals2.CalculationMappings("R1", "_TOTALSUMMARY_", "")
            Case Else
                Return New Common.Globals2.CalculationMappings("R1", "_INTERNAL_", "")
        End Select
    End Function

    Shared Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    ''' <summary>
    ''' Suspended is set first so calculation and dependency handlers that check it exit during
    ''' disposal.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
            ' Put non null defaults in here
        End If
    End Sub
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()
    End Sub
    Sub BeforeCompanyNumberChanged2()
    End Sub
    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    ''' <summary>
    ''' Recalculates and refreshes the summary after any change. Display-only work, such as
    ''' recounting, labels, field enabling and messages, runs only when the form is shown.
    ''' InternalCalcuations, the DataChangedEvent and the row save always run.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlINFocus As String)
        ' Exits when a lose-focus pass is being ignored, when there is no current company, or when
        ' the company control or this record is suspended, so recalculation cannot re-enter during
        ' those states.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ourTimer As New OurTimer
        ourTimer.StartTimer()
        ourTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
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
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        If _R1Year = 0 Then _R1Year = 2012

        If ToBeDisplayed Then
            Dim adjusted As Boolean = False


            ' The local adjusted flag is False here, so only a pending _NeedTotals from a filtered
            ' TotalSummary starts this full recount.
            If _NeedTotals = True Or adjusted Then
                ' A fresh R1Slip on the persistent connection acts as the row cursor for the
                ' recount and is disposed right after.
                Dim t4 As New R1Slip(True)

                t4.USEDTMAINP()

                t4.CompanyNumber = CompanyNumber

                RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)

                TotalSummary(t4)

                RemoteClass.ShowStatusMessage("")
                t4.Dispose()
                t4 = Nothing
            End If
        End If

        If ToBeDisplayed Then
            ' 1/1/1900 is treated as no certification date; the label then stays blank, or shows a
            ' placeholder in programmers mode.
            If CDate(_R1CertDate) = #1/1/1900# Then
                UControlByElmName("DATEFILED", "text", IIf(ProgrammersMode, "<date>", ""), -1)
            Else
                UControlByElmName("DATEFILED", "text", CDate(_R1CertDate).ToLongDateString, -1)
            End If
        End If

        If ToBeDisplayed Then
            Dim helper As Boolean
            ' The per-method slip counts can be edited only for filing code M, matching
            ' InternalCalcuations, which leaves them alone only for M.
            helper = _SlipsFiledBy = "M"
            UControl("_R1SlipsPaper", "enabled", helper)
            UControl("_R1SlipsMM", "enabled", helper)
            UControl("_R1SlipsInternet", "enabled", helper)
        End If

        If _R1Year = 0 Then _R1Year = 2012
        InternalCalcuations()
        If ToBeDisplayed Then
            Dim s As String

            s = EF(2034, "Number of RL-1 slips includes active slips only.", "Le nombre de relevés RL-1 ne comprend que des relevés actifs.") & vbCrLf & vbCrLf
            ' The adjusted/unadjusted breakdown is shown only for the partially adjusted code S.
            ' Unadjusted slips are counted as _R1Slips minus _R1SlipsAdjusted.
            If _R1SlipsAdjustedCode = "S" Then
                s = s & EF(2035, "Totals are user-entered values. User-entered values will be reported unless all slips are adjusted.", "Les totaux sont des valeurs saisies par l'utilisateur. Celles-ci seront reportées à moins que tous les feuilles soient ajustés.") & vbCrLf & vbCrLf _
                 & EF(2036, "Adjusted slips: ", "Feuillets ajustés: ") & CStr(_R1SlipsAdjusted) & ", " _
                 & EF(2037, "unadjusted slips: ", "feuillets non ajustés: ") & CStr(_R1Slips - _R1SlipsAdjusted)
            End If
            GControlByElmName("T4Messages1", False, -1).text = s
        End If

        If ToBeDisplayed Then SS.Enabled = False
        RefreshDisplay(controlINFocus)

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)

        ' The row is saved without a commit; Deactivated and Closing commit the persistent
        ' connection later.
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ourTimer.ElapsedTimeAsString + ")")


    End Sub
    ''' <summary>
    ''' Applies one dependent slip's change to the summary without a full recount, then
    ''' recalculates. For R2 and R25 slips, the tax total moves by the new value minus the original;
    ''' a delete uses 0 as the new value. R1 slips also adjust the slip counts and the original and
    ''' adjusted money totals. Other types only trigger the recalculation.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal deClass As Object, ByVal e As Common.Globals3.ActionType)
        Dim ourTimer As New OurTimer
        ourTimer.StartTimer()
        ourTimer.RestartTimer()
        Dim dependantR2 As R2Slip
        Dim dependantR25 As R25Slip
        Dim changed As String
        Dim before As Boolean
        Dim after As Boolean
        Dim unAdjustedChange As Boolean
        Dim r1 As R1Slip
        Dim beforeNotActive As Boolean
        Dim afterNotActive As Boolean
        Dim beforeAdjusted As Boolean
        Dim afterAdjusted As Boolean
        Dim WasAdjustedWhenWasActive As Boolean

        Dim declassString As String

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "   Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "   Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        declassString = deClass.GetType.ToString.ToUpper

        If declassString = "SYRIVO.R2SLIP" Then
            dependantR2 = deClass
            ' For example, an R2 tax changed from 100 to 150 adds 50, and deleting that slip
            ' subtracts its original 100.
            If Not IsOverridden("_R1TaxR2") Then _R1TaxR2 = _R1TaxR2 + IIf(e = Common.Globals3.ActionType.Delete, 0, dependantR2._Tax) - CDbl(GetOrigValue("_Tax", dependantR2.OrigValues))
        ElseIf declassString = "SYRIVO.R25SLIP" Then
            dependantR25 = deClass
            If Not IsOverridden("_R1TaxR25") Then _R1TaxR25 = _R1TaxR25 + IIf(e = Common.Globals3.ActionType.Delete, 0, dependantR25._QuebecTax) - CDbl(GetOrigValue("_QuebecTax", dependantR25.OrigValues))
        ElseIf declassString = "SYRIVO.R1SLIP" Then
            r1 = deClass
            ' beforeNotActive holds the slip's original _IsActive value and afterNotActive its
            ' current one, so True means active in both.
            beforeNotActive = GetOrigValue("_IsActive", r1.OrigValues)
            afterNotActive = r1._IsActive
            afterAdjusted = True
            beforeAdjusted = True
            ' With both adjusted flags set to True just above, before and after both evaluate to
            ' False. The slip count is therefore decided by the Select on e further down.
            before = afterAdjusted And Not beforeAdjusted And beforeNotActive
            after = beforeAdjusted And Not afterAdjusted And afterNotActive
            unAdjustedChange = r1._Adjusted And beforeAdjusted And afterNotActive
            WasAdjustedWhenWasActive = GetOrigValue("_Adjusted", r1.OrigValues) And afterAdjusted And beforeNotActive
            changed = ""
            ' The code classifies the change. IA means the slip is now adjusted and active. WA
            ' means it was adjusted while active. INA and WNA are the negated cases.
            If unAdjustedChange And WasAdjustedWhenWasActive Then
                changed = "IA_WA"
            ElseIf Not unAdjustedChange And WasAdjustedWhenWasActive Then
                changed = "INA_WA"
            ElseIf Not unAdjustedChange And Not WasAdjustedWhenWasActive Then
                changed = "INA_WNA"
            Else
                changed = "IA_WNA"
            End If
            If after Then
                _R1Slips = _R1Slips + 1
            ElseIf before Then
                _R1Slips = _R1Slips - 1
            Else
                ' Deleting an active slip removes it from the count. An update changes the count
                ' only when activity flips. An add leaves the count as it is.
                Select Case e
                    Case Common.Globals3.ActionType.Delete
                        If beforeNotActive Then _R1Slips = _R1Slips - 1
                    Case Common.Globals3.ActionType.Update
                        If beforeNotActive And afterNotActive Then
                        ElseIf Not beforeNotActive And afterNotActive Then
                            _R1Slips = _R1Slips + 1
                        ElseIf beforeNotActive And Not afterNotActive Then
                            _R1Slips = _R1Slips - 1
                        ElseIf Not beforeNotActive And Not afterNotActive Then
                        End If

                    Case Common.Globals3.ActionType.Add
                End Select
            End If

            ' Adds are excluded here, so a new R1 slip changes neither the adjusted count nor the
            ' money totals through this method.
            If e = Common.Globals3.ActionType.Delete Or e = Common.Globals3.ActionType.Update Then
                If after Then
                    Select Case changed
                        Case "IA_WA", "IA_WNA"
                            _R1SlipsAdjusted = _R1SlipsAdjusted + 1
                    End Select
                ElseIf before Then
                    Select Case changed
                        Case "IA_WA"
                            If beforeNotActive Then _R1SlipsAdjusted = _R1SlipsAdjusted - 1
                    End Select
                ElseIf e = Common.Globals3.ActionType.Delete Then
                    Select Case changed
                        Case "IA_WA"
                            If beforeNotActive Then _R1SlipsAdjusted = _R1SlipsAdjusted - 1
                    End Select

                Else
                    Select Case changed
                        Case "IA_WA"
                            _R1SlipsAdjusted += 0
                        Case "INA_WA"
                            If beforeNotActive Then _R1SlipsAdjusted = _R1SlipsAdjusted - 1
                        Case "INA_WNA"
                            _R1SlipsAdjusted += 0
                        Case "IA_WNA"
                            _R1SlipsAdjusted = _R1SlipsAdjusted + 1
                    End Select

                End If

                ' Each total moves by the new value minus the original; a delete, or the before
                ' case, uses 0 as the new value. _R1BoxesAQ and _R1CompWagesSubject always copy
                ' the FNF payroll total, which includes _Deferred.
                Select Case changed
                    Case "IA_WA", "INA_WA", "IA_WNA"
                        _R1QPPOrig = _R1QPPOrig + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._QPP) - IIf(after, 0, CDbl(GetOrigValue("_QPP", r1.OrigValues)))
                        _R1PPIPOrig = _R1PPIPOrig + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._PPIP) - IIf(after, 0, CDbl(GetOrigValue("_ppip", r1.OrigValues)))
                        _R1TaxR1Orig = _R1TaxR1Orig + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._TaxR1) - IIf(after, 0, CDbl(GetOrigValue("_TaxR1", r1.OrigValues)))
                        _R1FNFPayrollORIG = _R1FNFPayrollORIG + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._IncomeR1) - IIf(after, 0, CDbl(GetOrigValue("_IncomeR1", r1.OrigValues))) + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._Deferred) - IIf(after, 0, CDbl(GetOrigValue("_Deferred", r1.OrigValues)))
                        _R1BoxesAQOrig = _R1FNFPayrollORIG
                        _R1CompWagesSubjectOrig = _R1FNFPayrollORIG

                        _R1QPPAdjusted = _R1QPPAdjusted + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._QPPAdj) - IIf(after, 0, CDbl(GetOrigValue("_QPPADJ", r1.OrigValues)))
                        _R1PPIPAdjusted = _R1PPIPAdjusted + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._PPIPAdj) - IIf(after, 0, CDbl(GetOrigValue("_ppipadj", r1.OrigValues)))
                        _R1TAXAdjusted = _R1TAXAdjusted + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._TaxR1Adj) - IIf(after, 0, CDbl(GetOrigValue("_TaxR1ADJ", r1.OrigValues)))
                        _R1FNFPayrollAdjusted = _R1FNFPayrollAdjusted + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._IncomeR1Adj) - IIf(after, 0, CDbl(GetOrigValue("_IncomeR1Adj", r1.OrigValues))) + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._Deferred) - IIf(after, 0, CDbl(GetOrigValue("_Deferred", r1.OrigValues)))
                        _R1BoxesAQAdjusted = _R1FNFPayrollAdjusted
                        _R1CompWagesSubjectAdjusted = _R1FNFPayrollAdjusted

                    Case "INA_WNA"
                        _R1QPPOrig = _R1QPPOrig + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._QPP) - IIf(after, 0, CDbl(GetOrigValue("_QPP", r1.OrigValues)))
                        _R1QPPOrig = RoundCur(_R1QPPOrig)
                        _R1PPIPOrig = _R1PPIPOrig + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._PPIP) - IIf(after, 0, CDbl(GetOrigValue("_ppip", r1.OrigValues)))
                        _R1TaxR1Orig = _R1TaxR1Orig + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._TaxR1) - IIf(after, 0, CDbl(GetOrigValue("_TaxR1", r1.OrigValues)))
                        _R1FNFPayrollORIG = _R1FNFPayrollORIG + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._IncomeR1) - IIf(after, 0, CDbl(GetOrigValue("_IncomeR1", r1.OrigValues))) + IIf(e = Common.Globals3.ActionType.Delete Or before, 0, r1._Deferred) - IIf(after, 0, CDbl(GetOrigValue("_Deferred", r1.OrigValues)))
                        _R1BoxesAQOrig = _R1FNFPayrollORIG
                        _R1CompWagesSubjectOrig = _R1FNFPayrollORIG

                End Select

                ' The adjusted code is recomputed from the updated counts. Unlike TotalSummary,
                ' zero slips with zero adjusted gives code A here.
                If _R1Slips = _R1SlipsAdjusted Then
                    _R1SlipsAdjustedCode = "A"
                ElseIf _R1SlipsAdjusted = 0 Then
                    _R1SlipsAdjustedCode = ""
                Else
                    _R1SlipsAdjustedCode = "S"
                End If
                ' When every slip is adjusted and there is at least one slip, the input totals
                ' take the adjusted sums; otherwise they take the original sums. Overridden fields
                ' keep their entered values.
                If _R1Slips <> 0 And _R1SlipsAdjustedCode = "A" Then
                    If Not IsOverridden("_R1EMPEQPP") Then _R1EmpeQPP = _R1QPPAdjusted
                    If Not IsOverridden("_R1EMPEppip") Then _R1EmpePPIP = _R1PPIPAdjusted

                    If Not IsOverridden("_R1TaxR1") Then _R1TaxR1 = _R1TAXAdjusted

                    If Not IsOverridden("_R1FNFPayroll") Then _R1FNFPayroll = _R1FNFPayrollAdjusted
                    If Not IsOverridden("_R1BoxesAQ") Then _R1BoxesAQ = _R1BoxesAQAdjusted
                    If Not IsOverridden("_R1CompWagesSubject") Then _R1CompWagesSubject = _R1CompWagesSubjectAdjusted
                Else
                    If Not IsOverridden("_R1EMPEQPP") Then _R1EmpeQPP = _R1QPPOrig
                    If Not IsOverridden("_R1EMPEPPIP") Then _R1EmpePPIP = _R1PPIPOrig
                    If Not IsOverridden("_R1TaxR1") Then _R1TaxR1 = _R1TaxR1Orig
                    If Not IsOverridden("_R1FNFPayroll") Then _R1FNFPayroll = _R1FNFPayrollORIG
                    If Not IsOverridden("_R1BoxesAQ") Then _R1BoxesAQ = _R1BoxesAQOrig
                    If Not IsOverridden("_R1CompWagesSubject") Then _R1CompWagesSubject = _R1CompWagesSubjectOrig
                End If

            End If

        Else
        End If

        ' Derived fields depend on the totals just changed, so the full form calculation runs
        ' after every dependent update.
        DoCalculationsOnThisDataEntryForm("")

        myDebugLine("UpDepend", "   Exit UpdateDependentData " & TableName & " ( " & ourTimer.ElapsedTimeAsString + ")")


    End Sub
    ''' <summary>
    ''' The first activation after IgnoreLoseFocus was set only clears that flag. Later activations
    ''' refresh the position indicator and, once data is loaded, reload from the database.
    ''' </summary>
    Public Sub Activated(ByVal declass)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
        Else
            If CheckForNoCurrentCompany() Then Exit Sub

            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass)
        ClearPositionIndicator()
        ' Recalculates before committing so the values last shown on the form are what gets
        ' written.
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

    Sub AfterAdd()
    End Sub
    Shared Sub BeforeNavigate()
    End Sub

    ''' <summary>
    ''' New records start from cleared fields and then take the current company number from
    ''' InitFieldsDef.
    ''' </summary>
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Sub BeforeDelete()
    End Sub
    Sub AfterDelete()
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Sub FlipForm()
    End Sub

    ''' <summary>
    ''' Optionally clears all overrides after confirmation, then runs a full unfiltered recount.
    ''' With overrides cleared, every total is rebuilt from the slips. The override list counts as
    ''' empty when only commas remain.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        If _OverRides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _OverRides = ""
            End If
        End If
        Dim r1 As New R1Slip(True)

        r1.USEDTMAINP()

        r1.CompanyNumber = CompanyNumber
        TotalSummary(r1)
        r1.Dispose()
        r1 = Nothing
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub
    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenFormRequest("R1", 1, -1)
    End Sub
    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dtEmployee As FilingStatusUpdateDialog

        dtEmployee = New FilingStatusUpdateDialog

        ' Opens the filing-status dialog for this company's R1 slips.
        dtEmployee.Startup(CompanyNumber, "R1")


    End Sub
    ''' <summary>
    ''' The sender's Tag has the form FORM.FIELD or FORM.FIELD.N. It opens that form, using instance
    ''' N or 1, and for USERSETTINGS also focuses the named field. Any failure, including a Tag with
    ''' too few parts, shows a single message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fname, toFound As String
        Dim unique As Integer
        Try
            Dim tagParts As Array = Split(sender.Tag, ".")
            fname = tagParts(0).ToString.ToUpper

            toFound = tagParts(1).ToString.ToUpper
            ' Field control names carry a leading underscore, so one is added when the Tag omits
            ' it.
            If Not toFound.StartsWith("_") Then toFound = "_" & toFound

            If tagParts.Length = 3 Then
                unique = CInt(tagParts(2))
            Else
                unique = 1
            End If
            OpenFormRequest(fname, unique)

            ' Special code to set focus to a particular field
            If fname = "USERSETTINGS" Then
                Dim settingsClass As SYRIVO.UserSettings
                Dim targetControl As Control
                settingsClass = New SYRIVO.UserSettings(True)
                ' The settings instance is taken from the forms associated with this one, so the
                ' focus lands on the form that OpenFormRequest just opened.
                settingsClass = GetAssociatedDeClass(fname)
                targetControl = settingsClass.GControl(toFound)
                targetControl.Focus()
            End If
        Catch ex As Exception
            MsgBox(EF(2038, "Unable to jump to linked form", "Impossible de sauter au formulaire associé"), MsgBoxStyle.Information, "")
        End Try
    End Sub
End Class
