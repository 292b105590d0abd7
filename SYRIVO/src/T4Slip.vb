' Keeps one T4 slip for data entry on top of the T4_Slip_Fields base, with the table keys set up
' in the constructor and derived fields refreshed by DoCalculationsOnThisDataEntryForm after each
' edit. AdjustSlip compares the CPP, QPP, EI and PPIP amounts with what the earnings and company
' options imply, and shifts each difference into the Adj, Diff and Msg fields and into tax. When
' the province of employment is "QC", a partner R1Slip is found or created by GetLinkedSlip
' through matching GUIDs, and MoveData copies values between the two slips in either direction.
' Shared methods run company-wide SQL over the T4 and R1 tables for active flags, net pay,
' unadjusting and the choice of Use columns. The form event handlers commit the P connection on
' deactivation, navigation and closing, and keep a Snapshot of the last displayed slip so a new
' slip starts from its province, country and year.
#Region "usings"
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math
Imports Common
Imports Common.Globals
Imports Common.RatesConstants
Imports Common.ProgrammersModeVariables
Imports DT
#End Region

Public Class T4Slip
    Inherits T4_Slip_Fields

    ''' <summary>
    ''' Remembers the province, province of employment, country and tax year of the last displayed
    ''' slip. InitFieldsDef copies them into a newly added slip, but only while Enabled is True.
    ''' Enabled is set by each displayed recalculation and cleared by Opening and
    ''' CompanyNumberChanged2, so values are never carried from a previous session or from another
    ''' company.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Prov As String
        Dim _ProvEmp As String
        Dim _TaxYear As Integer
        Dim _Country As String
    End Structure

    Private SS As New Snapshot

    ''' <summary>
    ''' Set to True when an adjusted slip's inputs no longer match their loaded values, and also
    ''' from the EIEARN calculation mapping. Code in this class only ever sets it to True.
    ''' </summary>
    Public ReAdjustPending As Boolean
    ''' <summary>
    ''' Cache of the partner R1 slip. GetLinkedSlip clears it before each lookup and sets it again
    ''' once a partner is found or created. The adjust button clears it before AdjustSlip or
    ''' UnAdjustSlip so that the partner is resolved again.
    ''' </summary>
    Public LinkedR1Slip As R1Slip
    ''' <summary>
    ''' Gates the confirmation prompt shown when the province of employment moves away from "QC". It
    ''' becomes False once the user agrees to drop the RL-1, so the prompt is not asked again on the
    ''' following recalculations. Every other path sets it back to True.
    ''' </summary>
    Public VerifyNeedR1 As Boolean = True

    ''' <summary>
    ''' Negative marker values: -2 at construction and -3 after BeforeNavigate. GetLinkedSlip sets
    ''' the partner R1's copy to -4 when it finds an existing link.
    ''' </summary>
    Public LastIDAdded As Integer = -2

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

#Region "init"
    ''' <summary>
    ''' With isDirect True the instance is a hidden worker. It is never displayed, does not auto-add
    ''' at the end of the records, and works on the main connection DTMain. Otherwise it backs the
    ''' visible form: it uses the P connection, can have a pick list, refreshes through a background
    ''' worker and registers T4SUM and R1 as associated forms.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()

        ' The composite key is CompanyNumber plus T4_ID, and T4_ID is also the identity column.
        ' GetPickListSql falls back to that identity field when no sort order is set.
        TableName = "T4"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T4_ID"

        IdentityField = "T4_ID"
        FormTitle = "T4 Slip"

        ' Cleared first so the direct variant has no associated forms. The form variant adds T4SUM
        ' and R1 below, and Setup2 later builds a hidden companion class for each of those names.
        AssociatedForms.Clear()

        If isDirect = True Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            Call DataAccessInterface.CreateTaxslipConnection()
            Me.DTCrudx = DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add("T4SUM")
            AssociatedForms.Add("R1")

            Call DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DataAccessInterface.DTMainP
            InitFields()

            ' BeforeAdd resets every field to its defaults before a new record is created.
            ' AfterAdd announces the new record through DataChangedEvent with ActionType.AddSlip.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed = True, "Visible", "Hidden"))

    End Sub
    ''' <summary>
    ''' Binds the slip to the globally selected company.
    ''' </summary>
    Public Sub Setup()
        Me.CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Builds the hidden companion class for one associated form name and hands it to the driver.
    ''' For "R1", an R1Slip is built in direct mode with R1SUM associated, and its handlers are
    ''' attached so the hidden R1 receives events. Any other name adds nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal relatedFormName As String)
        If relatedFormName = "T4SUM" Then
            deDriver.Add(New T4Summary(True, False))
        End If

        If relatedFormName = "R1" Then
            Dim R1 As New R1Slip(True)

            R1.AssociatedForms.Add("R1SUM")

            deDriver.Add(R1)
            deDriver.AddEventHandlersForHiddenClasses(R1)
        End If
    End Sub
    Public Sub Setup3(ByVal x As String)

    End Sub
    ''' <summary>
    ''' Builds the printable name as "LAST, FIRST I", for example "SMITH", "ANN" and "B" give
    ''' "SMITH, ANN B". The trimmed text is a lone comma only when the last name, first name and
    ''' initial are all blank, and then the field is cleared.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
        If _Name1ToPrint.Trim = "," Then
            _Name1ToPrint = ""
        End If
    End Sub

    ''' <summary>
    ''' Marks slips active in bulk with a filter on the sum of the amount columns, the same sum that
    ''' IsActiveSlip uses, so the two lists must stay in step. Amounts that cancel out, such as 100
    ''' and -100, leave a slip inactive. The P connection stays open only when the caller asks for
    ''' it, so a caller can chain further statements.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")

        Dim filterCode As String = "Income + CPP + QPP + EI + RPP + Tax + EIEarn + CPPEarn + Union + Charitable + Pension + " &
                                    "OtherAmt1 + OtherAmt2 + OtherAmt3 + OtherAmt4 + OtherAmt5 + OtherAmt6 <> 0"

        SetIsActiveForAllSlips_Code("T4", companyNumber, filterCode, initMode, "IsActive", "")

        If leaveConnectionOpen = False Then
            DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub
    ''' <summary>
    ''' Gives the same test as the bulk filter in SetIsActiveForAllSlips, but for this slip in
    ''' memory. For example, Income 0 with Union 25 gives True. DoCalculationsOnThisDataEntryForm
    ''' treats an inactive slip as one still being added, and BlankForm treats it as empty when the
    ''' name and address fields are also empty.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        If _Income + _CPP + _QPP + _EI + _RPP + _Tax + _EIEarn + _CPPEarn + _Union +
            _Charitable + _Pension + _OtherAmt1 + _OtherAmt2 + _OtherAmt3 + _OtherAmt4 +
            _OtherAmt5 + _OtherAmt6 <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Set-based version of CalcNetPay for one company, built from up to four UPDATE statements
    ''' that must run in this order. The first assigns a base income, the next adds other earnings,
    ''' the third subtracts deductions, and the last subtracts taxable benefits when the company's
    ''' net method is "T". Each later step reads the NetPayCalc left by the one before, so only the
    ''' first statement may assign instead of add. RefreshCompanyObject runs first because AdjXfrSIN
    ''' and AdjNetMethod choose the statements.
    ''' </summary>
    Public Sub CalcNetPayForAllSlips(ByVal companyNumber As String)
        Dim sql As String

        RefreshCompanyObject(companyNumber, False)

        Call DataAccessInterface.CreateTaxslipConnectionP("")

        ' Quotes are doubled so the company number can be embedded in the SQL text literals.
        Dim safeCompanyNumber As String = Replace(companyNumber, "'", "''")

        ' An empty AdjXfrSIN means no employee's income is swapped for the adjusted income, so
        ' every row starts from plain income.
        If CompanyObject._AdjXfrSIN = "" Then ' not using the adjusted income
            sql = "update t4 set NetPayCalc = income where CompanyNumber = '" & safeCompanyNumber & "'"
            Call DataAccessInterface.DTMainP.ExecuteSQL(sql, False)

            Call DataAccessInterface.CloseTaxslipConnectionP()
        Else
            ' Only the slip whose SIN, dashes removed, equals AdjXfrSIN takes IncomeAdj; every other
            ' slip uses income.
            sql = "update t4 set NetPayCalc = " &
                  "iif(replace(sin,'-','') = '" & Replace(CompanyObject._AdjXfrSIN, "'", "''") & "',incomeadj,income) " &
                  "where CompanyNumber = '" & safeCompanyNumber & "'"
            Call DataAccessInterface.DTMainP.ExecuteSQL(sql, False)

            Call DataAccessInterface.CloseTaxslipConnectionP()
        End If

        ' other earnings
        If True Then
            Dim other_LCBO_Voyageur As String
            other_LCBO_Voyageur = " ('71' , '79' , '80' , '81' , '82' , '83' )"

            ' For each of the six code and amount pairs, the amount is added when its code is in
            ' the listed set. For example, OtherCode2 '80' with OtherAmt2 300 adds 300, and a pair
            ' whose code is outside the set adds 0. CalcOtherEarnings uses the same code set.
            sql = "update t4 set NetPayCalc = NetPayCalc  " &
                  " + iif(OtherCode1 in " & other_LCBO_Voyageur & ",OtherAmt1,0) " &
                  " + iif(OtherCode2 in " & other_LCBO_Voyageur & ",OtherAmt2,0) " &
                  " + iif(OtherCode3 in " & other_LCBO_Voyageur & ",OtherAmt3,0) " &
                  " + iif(OtherCode4 in " & other_LCBO_Voyageur & ",OtherAmt4,0) " &
                  " + iif(OtherCode5 in " & other_LCBO_Voyageur & ",OtherAmt5,0) " &
                  " + iif(OtherCode6 in " & other_LCBO_Voyageur & ",OtherAmt6,0) " &
                  " where CompanyNumber = '" & safeCompanyNumber & "'"
            Call DataAccessInterface.DTMainP.ExecuteSQL(sql, False)

            Call DataAccessInterface.CloseTaxslipConnectionP()
        End If

        ' deductions, adjusted or not
        If True Then
            Dim standardDeductions As String
            Dim standardAdjDeductions As String

            ' Adjusted rows subtract the Adj columns and other rows the original columns. RPP,
            ' Charitable, Union and NetPayOther have no adjusted form and appear in both lists.
            ' For example, an adjusted row with CPPAdj 1,825 and TaxAdj 4,000 subtracts those in
            ' place of CPP and Tax.
            standardDeductions = "CPP + QPP + EI + PPIP + RPP + Tax + Charitable + Union + TaxR1 " &
                                 "      + NetPayOther"
            standardAdjDeductions = "CPPAdj + QPPAdj + EIAdj + PPIPAdj + RPP + TaxAdj + Charitable + Union + TaxR1Adj " &
                                    "    + NetPayOther"
            sql = "update t4 set NetPayCalc = NetPayCalc -( " &
                  "iif(adjusted," & standardAdjDeductions & "," & standardDeductions & ")" &
                  ") where CompanyNumber = '" & safeCompanyNumber & "'"
            Call DataAccessInterface.DTMainP.ExecuteSQL(sql, False)

            Call DataAccessInterface.CloseTaxslipConnectionP()
        End If

        ' taxable benefits
        If (((CompanyObject._AdjNetMethod = "T") And (True))) Then
            ' The same six codes that IsBenefit recognises for the single-slip calculation.
            Dim CMD30s As String = " ('30' , '32' , '34' , '36' , '38' , '40' )"
            sql = "update t4 set NetPayCalc = NetPayCalc    " &
                  "- iif(OtherCode1 in " & CMD30s & ",OtherAmt1,0) " &
                  " - iif(OtherCode2 in " & CMD30s & ",OtherAmt2,0) " &
                  " - iif(OtherCode3 in " & CMD30s & ",OtherAmt3,0) " &
                  " - iif(OtherCode4 in " & CMD30s & ",OtherAmt4,0) " &
                  " - iif(OtherCode5 in " & CMD30s & ",OtherAmt5,0) " &
                  " - iif(OtherCode6 in " & CMD30s & ",OtherAmt6,0) " &
                  " where CompanyNumber = '" & safeCompanyNumber & "'"
            Call DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
            Call DataAccessInterface.CloseTaxslipConnectionP()

        End If

    End Sub

#End Region

#Region "adjustments"
    ''' <summary>
    ''' Adjusts against an R1 that the caller already holds. The caller's R1 is moved to the row
    ''' whose T4SlipGuid equals this slip's GUID, and AdjustSlip runs with it, so GetLinkedSlip is
    ''' never asked to look up or create a partner.
    ''' </summary>
    Public Function AdjustSlipNoHealing(ByVal R1Slip As R1Slip) As R1Slip

        Dim id As Long
        id = R1Slip.FindFirst("T4SlipGuid='" & _SlipGuid & "'")

        R1Slip.MoveToSelectedSlipDirect(id)

        R1Slip = AdjustSlip(R1Slip)
        Return R1Slip

    End Function
    ''' <summary>
    ''' Recomputes every adjustment from scratch. The Adj fields start as copies of the originals,
    ''' Diff is cleared to 0 and Msg to empty, and then each company option that is switched on may
    ''' move one Adj toward what the earnings imply. Each such check is followed by the exemption
    ''' zeroing, a step that pushes the net change into Tax or TaxR1 within limits, and a
    ''' recalculation of EI and PPIP earnings. Diff always ends as Adj minus the original, and each
    ''' Msg collects bullet text for the message panel. For "QC" slips the results are copied onto
    ''' the partner R1, which is returned.
    ''' </summary>
    Public Function AdjustSlip(Optional ByVal R1 As R1Slip = Nothing) As R1Slip

        Dim CPPEarn As Decimal
        Dim QPPEarn As Decimal
        Dim CPPDiffT4 As Decimal
        Dim QPPDiffT4 As Decimal
        Dim PPIPDiffT4 As Decimal
        Dim EIDiffT4 As Decimal

        ' QC slips need the linked RL-1 for provincial income and tax. It is created when the
        ' slip has none yet.
        If _ProvEmp = "QC" Then
            If R1 Is Nothing Then
                R1 = GetLinkedSlip(True)
            End If
        End If

        ' The provincial income and tax are pulled from the partner R1 before use, so the TaxR1
        ' pool used later in the tax step is current.
        If _ProvEmp = "QC" Then
            If _IncomeR1 <> R1._IncomeR1 Then
                _IncomeR1 = R1._IncomeR1
            End If

            If _TaxR1 <> R1._TaxR1 Then
                _TaxR1 = R1._TaxR1
            End If
        End If

        ' "QC" slips use the Quebec EI rate and maximum. Every other province uses the general
        ' ones, and every EI check below reads these two values.
        Dim eiRate As Decimal = IIf(_ProvEmp = "QC", EIQCRate, RatesConstants.EIRate)
        Dim eiMax As Decimal = IIf(_ProvEmp = "QC", EIQCMax, RatesConstants.EIMax)

        ' Differences whose absolute value is at most this threshold are ignored, because every
        ' test below is a strict greater-than. For example, with AdjMin 1.00 a difference of 0.75
        ' leaves the amount alone.
        Dim AdjMin As Decimal = CompanyObject._AdjMin

        _Adjusted = True

        ' Starting point: with every option switched off, each Adj equals its original and every
        ' Diff stays 0. CPPEarn and QPPEarn are local copies, so capping them does not change the
        ' stored earnings.
        _CPPAdj = _CPP
        _QPPAdj = _QPP
        _EIAdj = _EI
        _PPIPAdj = _PPIP
        _TaxAdj = _Tax
        _TaxR1Adj = _TaxR1
        _IncomeAdj = _Income
        _IncomeR1Adj = _IncomeR1
        _EIEarnAdj = _EIEarn
        _PPIPEarnAdj = _PPIPEarn
        CPPEarn = _CPPEarn
        QPPEarn = _QPPEarn

        _CPPDiff = 0
        _EIDiff = 0
        _PPIPDiff = 0
        _QPPDiff = 0
        _TaxDiff = 0
        _TaxR1Diff = 0

        _CPPMsg = ""
        _EIMsg = ""
        _QPPMsg = ""
        _TaxMsg = ""
        _TaxR1Msg = ""
        _EIEarnMsg = ""
        _PPIPMsg = ""
        _PPIPEarnMsg = ""
        _SINMsg = ""

        ' Holds the formatted SIN followed by an invalid suffix, or a missing-SIN note when the
        ' SIN is empty. DoCalculationsOnThisDataEntryForm shows this text only when it contains
        ' "SIN".
        _SINMsg = FormatSin(_SIN) & IIf(IsValidSIN(_SIN), "", EF(2056, " (Invalid SIN)", " (NAS invalide)"))
        If _SIN = "" Then _SINMsg = EF(2057, "• Missing SIN", "• NAS manquant")

        Dim adjOtherEarnings As String
        ' Codes are joined with tildes and matched with String.Contains. Every call also requires
        ' a non-blank code, because Contains("") is True for any string and an empty code would
        ' otherwise add its amount.
        adjOtherEarnings = "71~79~80~81~82~83"
        Dim otherEarnings As Decimal

        ' calc other earnings
        otherEarnings = otherEarnings + IIf(adjOtherEarnings.Contains(_OtherCode1) And _OtherCode1.Trim <> "",
                                            _OtherAmt1, 0)
        otherEarnings = otherEarnings + IIf(adjOtherEarnings.Contains(_OtherCode2) And _OtherCode2.Trim <> "",
                                            _OtherAmt2, 0)
        otherEarnings = otherEarnings + IIf(adjOtherEarnings.Contains(_OtherCode3) And _OtherCode3.Trim <> "",
                                            _OtherAmt3, 0)
        otherEarnings = otherEarnings + IIf(adjOtherEarnings.Contains(_OtherCode4) And _OtherCode4.Trim <> "",
                                            _OtherAmt4, 0)
        otherEarnings = otherEarnings + IIf(adjOtherEarnings.Contains(_OtherCode5) And _OtherCode5.Trim <> "",
                                            _OtherAmt5, 0)
        otherEarnings = otherEarnings + IIf(adjOtherEarnings.Contains(_OtherCode6) And _OtherCode6.Trim <> "",
                                            _OtherAmt6, 0)

        ' cap earnings at max
        If _ProvEmp = "QC" Then
            ' Only the plan that applies to this province has its earnings capped at CPPEarnMax,
            ' and the cap is applied before the rate is used in any check below.
            QPPEarn = Min(QPPEarn, CPPEarnMax)
        Else
            CPPEarn = Min(CPPEarn, CPPEarnMax)
        End If

        ' CPP / QPP under minimum and over maximum
        If CompanyObject._AdjCppOU Then
            ' Checks for under-minimum and over-maximum contributions. They run only when the
            ' pensionable-weeks method is off and the slip is neither exempt nor flagged to skip
            ' CPP adjustment.
            If CompanyObject._AdjCppWks = False And _CPPExempt = False And _NoCPPAdjust = False Then

                If _ProvEmp = "QC" Then
                    ' The expected QPP is (earnings - CPPExempt) * QPPRate / 100, and Min(0, ...)
                    ' keeps only a shortfall. For example, earnings 40,000, an exemption of 3,500
                    ' and a rate of 5 give an expected 1,825. Paying 1,700 then gives a difference
                    ' of -125, so QPPAdj becomes 1,825 and QPPDiff becomes 125.
                    QPPDiffT4 = RoundCur(Min(0,
                                          _QPP -
                                          (((QPPEarn - RatesConstants.CPPExempt) * QPPRate) / 100)))

                    If Abs(QPPDiffT4) > AdjMin Then

                        _QPPMsg = _QPPMsg & EF(1711, "• QPP under minimum. ", "• Cotisations au RRQ inférieures au minimum. ")
                        _QPPAdj = _QPP - QPPDiffT4
                        _QPPDiff = QPPDiffT4 * -1

                    End If

                    ' if qpp is over max
                    QPPDiffT4 = RoundCur(
                        Math.Max(0,
                                 _QPP - (Min(((QPPEarn * QPPRate) / 100), QPPMax))))

                    ' The over-maximum difference is the amount paid above the smaller of earnings
                    ' * rate / 100 and QPPMax, and is never below 0. For example, 3,000 paid
                    ' against a limit of 2,800 gives 200, so QPPAdj becomes 2,800 and QPPDiff
                    ' becomes -200. This check runs after the under-minimum one and overwrites its
                    ' Adj when it fires.
                    If QPPDiffT4 > AdjMin Then

                        _QPPMsg = _QPPMsg & EF(1712, "• QPP over maximum. ", "• Cotisations au RRQ supérieures au maximum. ")
                        _QPPAdj = _QPP - QPPDiffT4
                        _QPPDiff = QPPDiffT4 * -1
                    End If

                Else

                    ' Same under-minimum test as the QPP branch, but with CPPRate and the capped
                    ' CPP earnings. A negative result means the employee paid too little, and
                    ' subtracting it raises CPPAdj up to the expected amount.
                    CPPDiffT4 = RoundCur(Min(0,
                                          _CPP - (((CPPEarn - RatesConstants.CPPExempt) * CPPRate) / 100)))

                    If Abs(CPPDiffT4) > AdjMin Then ' underpaid
                        _CPPMsg = _CPPMsg & EF(1713, "• CPP under minimum. ", "• Cotisations au RPC inférieures au minimum. ")
                        _CPPAdj = _CPP - CPPDiffT4

                        _CPPDiff = CPPDiffT4 * -1

                    End If

                    ' CPP OVER MAX
                    CPPDiffT4 = RoundCur(Math.Max(0, _CPP - (Min(((CPPEarn * CPPRate) / 100), CPPMax))))
                    ' Same over-maximum test as for QPP, checked against CPPMax. A positive result
                    ' lowers CPPAdj by the excess, and CPPDiff records the reduction as a negative
                    ' amount.
                    If CPPDiffT4 > AdjMin Then
                        _CPPMsg = _CPPMsg & EF(1714, "• CPP over maximum. ", "• Cotisations au RPC supérieures au maximum.")
                        _CPPAdj = _CPP - CPPDiffT4
                        _CPPDiff = CPPDiffT4 * -1

                    End If

                End If
            End If
        End If

        ' pensionable weeks
        If CompanyObject._AdjCppWks = True Then

            ' In the weeks method the basic exemption is prorated by CPPWeeks / AdjMaxPenWks. Both
            ' values must be above zero, which also keeps the division away from zero.
            If _CPPExempt = False And _CPPWeeks > 0 And CompanyObject._AdjMaxPenWks > 0 And
                _NoCPPAdjust = False Then
                If _ProvEmp = "QC" Then
                    ' For example, 26 weeks out of 52 halve an exemption of 3,500 to 1,750. With
                    ' earnings 20,000 and a rate of 5, the expected amount is 912.50, so 1,000
                    ' paid gives a difference of +87.50, which is overpaid.
                    QPPDiffT4 = RoundCur((_QPP -
                                          (((QPPEarn -
                                             ((_CPPWeeks * RatesConstants.CPPExempt) / CompanyObject._AdjMaxPenWks)) * QPPRate) /
                                           100)))

                    ' stop it from going over or under
                    QPPDiffT4 = IIf(_QPP - QPPDiffT4 < 0, _QPP, QPPDiffT4)
                    ' Clamps the result so the adjusted amount stays between 0 and the maximum. If
                    ' QPP - diff would be negative, the difference becomes the whole QPP and
                    ' QPPAdj ends at 0. If it would exceed QPPMax, the difference becomes QPP -
                    ' QPPMax and QPPAdj ends at QPPMax.
                    QPPDiffT4 = IIf(_QPP - QPPDiffT4 > QPPMax, _QPP - QPPMax, QPPDiffT4)

                    If Abs(QPPDiffT4) > AdjMin Then
                        ' A positive difference is reported as overpaid and a negative one as
                        ' underpaid, with the number of weeks shown in the text.
                        _QPPMsg = _QPPMsg & String.Format(EF(1715, "• QPP {0} based on {1} weeks. ", "• Cotisations au RRQ {0} selon {1} semaines. "), IIf(QPPDiffT4 > 0, EF(1716, "overpaid", "payées en trop"), EF(1717, "underpaid", "insuffisantes")), LTrim(FormatCur(_CPPWeeks, False)))
                        _QPPAdj = _QPP - QPPDiffT4
                        _QPPDiff = QPPDiffT4 * -1
                    End If

                Else
                    ' The CPP counterpart of the prorated QPP calculation, with the same clamping
                    ' to 0 and to CPPMax on the lines that follow.
                    CPPDiffT4 = RoundCur(_CPP -
                                         (((CPPEarn -
                                            ((_CPPWeeks * RatesConstants.CPPExempt) / CompanyObject._AdjMaxPenWks)) * CPPRate) /
                                          100))

                    ' stop it from going over or under
                    CPPDiffT4 = IIf(_CPP - CPPDiffT4 < 0, _CPP, CPPDiffT4)
                    CPPDiffT4 = IIf(_CPP - CPPDiffT4 > CPPMax, _CPP - CPPMax, CPPDiffT4)

                    If Abs(CPPDiffT4) > AdjMin Then
                        _CPPMsg = _CPPMsg & String.Format(EF(1718, "• CPP {0} based on {1} weeks. ", "• Cotisations au RPC {0} selon {1} semaines. "), IIf(CPPDiffT4 > 0, EF(1716, "overpaid", "payées en trop"), EF(1717, "underpaid", "insuffisantes")), LTrim(FormatCur(_CPPWeeks, False)))
                        _CPPAdj = _CPP - CPPDiffT4
                        _CPPDiff = CPPDiffT4 * -1
                    End If

                End If

            End If
        End If

        'PPIP
        If CompanyObject._AdjPPIPOnEarn = True And _ProvEmp = "QC" Then
            ' PPIP on earnings applies only to "QC" slips and works in both directions: the
            ' premium is set to the capped earnings times PPIPRate / 100. For example, earnings
            ' 50,000 at a rate of 0.5 give 250, so 270 paid gives a difference of +20 and a
            ' PPIPAdj of 250.
            If _PPIPExempt = False And _NoPPIPAdjust = False Then
                PPIPDiffT4 = RoundCur(_PPIP - (Min(_PPIPEarn, PPIPEarnMax) * PPIPRate / 100))

                If Abs(PPIPDiffT4) > AdjMin Then
                    _PPIPMsg = String.Format(EF(1719, "• PPIP {0} based on insurable earnings. ", "• Cotisations au RPAP {0} selon les gains assurables. "), IIf(PPIPDiffT4 > 0, EF(1716, "overpaid", "payées en trop"), EF(1717, "underpaid", "insuffisantes")))
                    _PPIPAdj = _PPIP - PPIPDiffT4

                    _PPIPDiff = PPIPDiffT4 * -1

                End If
            End If
        End If

        ' PPIP CHECK FOR OVER MAX
        If CompanyObject._AdjPPIPOverMax = True And _ProvEmp = "QC" Then
            ' The annual-maximum check runs only when the earnings-based check is off, so the two
            ' never both apply. PPIP above PPIPMax is cut back to PPIPMax.
            If CompanyObject._AdjPPIPOnEarn = False And _PPIPExempt = False And _NoPPIPAdjust = False Then
                PPIPDiffT4 = Math.Max(0, _PPIP - PPIPMax)
                If Abs(PPIPDiffT4) > AdjMin Then
                    _PPIPMsg = EF(1720, "• PPIP over annual maximum of ", "• Les cotisations au RPAP dépassent le maximum annuel de ") & String.Format("{0:#,##0.00;(#,##0.00);0.00;0.00}", PPIPMax) & ". "
                    _PPIPAdj = _PPIP - PPIPDiffT4
                    _PPIPDiff = PPIPDiffT4 * -1
                End If
            End If
        End If

        ' EI based on insurable earnings
        If CompanyObject._AdjEIOnEarn = True Then
            ' Works like the PPIP earnings check, but uses the province-chosen EI rate and
            ' EIEarnMax. Any difference above the threshold in either direction sets EIAdj to the
            ' capped earnings times the rate.
            If _EIExempt = False And _NoEIAdjust = False Then
                EIDiffT4 = RoundCur(_EI - (Min(_EIEarn, EIEarnMax) * eiRate / 100))

                If Abs(EIDiffT4) > AdjMin Then
                    _EIMsg = _EIMsg & String.Format(EF(1721, "• EI {0} based on insurable earnings. ", "• Cotisations à l'AE {0} selon les gains assurables. "), IIf(EIDiffT4 > 0, EF(1716, "overpaid", "payées en trop"), EF(1717, "underpaid", "insuffisantes")))
                    _EIAdj = _EI - EIDiffT4

                    _EIDiff = EIDiffT4 * -1

                End If
            End If

        End If

        ' EI OVER MAX
        If CompanyObject._AdjEIOverMax = True Then
            If CompanyObject._AdjEIOnEarn = False And _EIExempt = False And _NoEIAdjust = False Then
                ' Only an excess over the province-chosen EI maximum is removed, and the maximum
                ' is quoted in the message with two decimals.
                EIDiffT4 = Math.Max(0, _EI - eiMax)

                If Abs(EIDiffT4) > AdjMin Then
                    _EIMsg = _EIMsg & EF(1722, "• EI over annual maximum of ", "• L'AE dépassent le maximum annuel de ") & String.Format("{0:#,##0.00;(#,##0.00);0.00;0.00}", eiMax) & ". "
                    _EIAdj = _EI - EIDiffT4
                    _EIDiff = EIDiffT4 * -1
                End If
            End If
        End If

        ' zero amounts if exempt

        ' CPP
        If _CPPExempt = True And _CPP > 0 Then
            ' The exemption rules run after every check above, so an exempt slip always ends with
            ' that Adj at 0 and a Diff equal to minus the amount paid. One CPPExempt flag zeroes
            ' both CPP and QPP. The PPIP exemption message replaces any earlier PPIP text instead
            ' of adding to it.
            _CPPMsg = _CPPMsg & EF(1723, "• CPP reduced to 0 - CPP exempt. ", "• RPC réduit à 0 - Exemption au RPC. ")
            _CPPAdj = 0
            _CPPDiff = _CPP * -1
        End If

        If _CPPExempt = True And _QPP > 0 Then
            _QPPMsg = _QPPMsg & EF(1724, "• QPP reduced to 0 - QPP exempt. ", "• RRQ réduit à 0 - Exemption au RRQ. ")
            _QPPAdj = 0
            _QPPDiff = _QPP * -1
        End If

        ' EI
        If _EIExempt = True And _EI > 0 Then
            _EIMsg = _EIMsg & EF(1725, "• EI reduced to 0 - EI exempt. ", "• AE réduite à 0 - Exemption à l'AE. ")
            _EIAdj = 0
            _EIDiff = _EI * -1
        End If

        ' PPIP
        If _PPIPExempt = True And _PPIP > 0 Then
            _PPIPMsg = EF(1726, "• PPIP reduced to 0 - PPIP exempt. ", "• RPAP réduit à 0 - Exemption au RPAP. ")
            _PPIPAdj = 0
            _PPIPDiff = _PPIP * -1
        End If

        ' ROUND so we don't adjust for pennies
        _CPPAdj = RoundCur(_CPPAdj)
        _QPPAdj = RoundCur(_QPPAdj)
        _EIAdj = RoundCur(_EIAdj)
        _PPIPAdj = RoundCur(_PPIPAdj)

        ' The Calc fields take the contribution changes out of tax before any limit is applied.
        ' For example, Tax 2,000 with CPP raised by 125 and EI lowered by 20 gives a TaxCalc of
        ' 1,895. The limited results appear only in TaxAdj and TaxR1Adj below.
        _CPPCalc = _CPPAdj
        _QPPCalc = _QPPAdj
        _EICalc = _EIAdj
        _TaxCalc = _Tax - (_CPPAdj - _CPP) - (_EIAdj - _EI)
        _TaxR1Calc = _TaxR1 - (_QPPAdj - _QPP) - (_PPIPAdj - _PPIP)
        _PPIPCalc = _PPIPAdj

        ' For "QC" slips the QPP and PPIP changes come out of RL-1 tax, while the EI change comes
        ' out of T4 tax. Each pool is limited separately.
        If _ProvEmp = "QC" Then

            Dim totalR1Deductions As Decimal
            ' A positive total means the contributions went up and tax must go down by that
            ' amount. A negative total, from overpayment, raises the tax.
            totalR1Deductions = (_QPPAdj - _QPP) + (_PPIPAdj - _PPIP)

            If CompanyObject._AdjBdo Then
                ' When the company caps the reduction (AdjBdo), TaxR1Adj falls by at most the
                ' smaller of TaxR1 and AdjBdoMax, with a null maximum treated as 0. For example, a
                ' total of 300 with AdjBdoMax 250 and TaxR1 1,000 gives a TaxR1Adj of 750. In that
                ' case QPPAdj and PPIPAdj keep their full values.
                If (totalR1Deductions > IfNull(CompanyObject._AdjBdoMax, 0) Or totalR1Deductions > _TaxR1) Then
                    _TaxR1Msg = EF(1727, "• RL-1 tax reduction limited to $", "• La réduction d'impôt retenu sur le Relevé 1 limitée à $") & String.Format("{0:#,##0.00;(#,##0.00);0.00;0.00}", Min(_TaxR1, IfNull(CompanyObject._AdjBdoMax, 0)))
                    _TaxR1Adj = _TaxR1 - Min(_TaxR1, IfNull(CompanyObject._AdjBdoMax, 0))
                Else
                    _TaxR1Adj = _TaxR1 - totalR1Deductions
                End If
            Else
                ' Without the cap, the QPP increase is paid first out of TaxR1 and whatever tax is
                ' left goes to PPIP, leaving TaxR1Adj at 0. For example, TaxR1 200 with QPP +150
                ' and PPIP +100 gives QPP +150 and PPIP +50.
                If totalR1Deductions > _TaxR1 Then
                    _TaxR1Msg = EF(1728, "• Insufficient RL-1 tax to complete adjustments.", "• Impôt retenu sur le Relevé 1 insuffisant pour compléter les ajustements.")

                    Dim shortfall As Decimal = Min(_QPPAdj - _QPP, _TaxR1)
                    _QPPAdj = _QPP + shortfall
                    _TaxR1Adj = _TaxR1 - shortfall

                    shortfall = Min(_PPIPAdj - _PPIP, _TaxR1Adj)
                    _PPIPAdj = _PPIP + _TaxR1Adj
                    _TaxR1Adj = 0

                Else
                    _TaxR1Adj = _TaxR1 - totalR1Deductions
                End If
            End If

            ' The Diffs are rebuilt from the final Adj values so they include any limits just
            ' applied.
            _TaxR1Diff = -1 * (_TaxR1 - _TaxR1Adj)
            _QPPDiff = -1 * (_QPP - _QPPAdj)
            _PPIPDiff = -1 * (_PPIP - _PPIPAdj)

            ' EI
            Dim totalT4Deduction As Decimal = _EIAdj - _EI

            ' Applies the same cap-or-shortfall rule to the EI change against T4 tax. In the
            ' shortfall case EI rises only by the tax available, and TaxAdj becomes 0.
            If CompanyObject._AdjBdo Then
                If (totalT4Deduction > IfNull(CompanyObject._AdjBdoMax, 0) Or totalT4Deduction > _Tax) Then
                    _TaxMsg = EF(1729, "• T4 tax reduction limited to $", "• La réduction d'impôt retenu sur le feuillet T4 limitée à $") & String.Format("{0:#,##0.00;(#,##0.00);0.00;0.00}", Min(_Tax, IfNull(CompanyObject._AdjBdoMax, 0)))
                    _TaxAdj = _Tax - Min(_Tax, IfNull(CompanyObject._AdjBdoMax, 0))
                Else
                    _TaxAdj = _Tax - totalT4Deduction
                End If

            Else
                If totalT4Deduction > _Tax Then
                    _TaxMsg = EF(1730, "• Insufficient T4 tax to complete adjustments.", "• Impôt retenu sur le feuillet T4 insuffisant pour compléter les ajustements.")
                    _EIAdj = _EI + _Tax
                    _TaxAdj = 0
                Else
                    _TaxAdj = _Tax - totalT4Deduction
                End If
            End If
            _TaxDiff = -1 * (_Tax - _TaxAdj)

            _CPPDiff = -1 * (_CPP - _CPPAdj)
            _EIDiff = -1 * (_EI - _EIAdj)

        Else

            ' Outside "QC" the CPP and EI changes share T4 tax. For example, Tax 100 with CPP +80
            ' and EI +50 and no cap gives CPP +80 first, then EI +20 from the remaining tax, and a
            ' TaxAdj of 0.
            Dim totalT4Deduction As Decimal = _CPPAdj - _CPP + (_EIAdj - _EI)

            If CompanyObject._AdjBdo Then
                If (totalT4Deduction > IfNull(CompanyObject._AdjBdoMax, 0) Or totalT4Deduction > _Tax) Then
                    _TaxMsg = EF(1731, "• Tax reduction limited to $", "• La réduction d'impôt retenu limitée à $") & String.Format("{0:#,##0.00;(#,##0.00);0.00;0.00}", Min(_Tax, IfNull(CompanyObject._AdjBdoMax, 0)))
                    _TaxAdj = _Tax - Min(_Tax, IfNull(CompanyObject._AdjBdoMax, 0))
                Else
                    _TaxAdj = _Tax - totalT4Deduction
                End If
            Else
                If totalT4Deduction > _Tax Then
                    _TaxMsg = EF(1732, "• Insufficient tax to complete adjustments.", "• Impôt retenu insuffisant pour compléter les ajustements.")
                    Dim cppShortfallAdj As Decimal = Min(_CPPAdj - _CPP, _Tax)
                    _CPPAdj = _CPP + cppShortfallAdj
                    _TaxAdj = _Tax - cppShortfallAdj

                    Dim eiShortfall As Decimal = Min(_EIAdj - _EI, _TaxAdj)
                    _EIAdj = _EI + _TaxAdj
                    _TaxAdj = 0
                Else
                    _TaxAdj = _Tax - totalT4Deduction
                End If
            End If
            _TaxDiff = -1 * (_Tax - _TaxAdj)
            _CPPDiff = -1 * (_CPP - _CPPAdj)
            _EIDiff = -1 * (_EI - _EIAdj)

        End If

        ' EI earnings after the adjustments are known
        If CompanyObject._AdjEIEarn = True And _NoEIAdjust = False And Me.IsOverridden("EIEarn") = False Then
            ' EI insurable earnings are derived back from the final EI premium, and this is
            ' skipped when the user has overridden EIEarn. The zero-rate guard avoids a division
            ' by zero and leaves an error message instead.
            If eiRate = 0 Then
                _EIEarnMsg = EF(1733, "*** ERROR: EI RATE IS 0 !! ***", "ERREUR : LA TAUX DE L'AE EST 0!")
            Else
                ' For example, an EIAdj of 800 at a rate of 1.6 gives 800 / 0.016 = 50,000 before
                ' the cap below.
                _EIEarnAdj = RoundCur(_EIAdj / (eiRate / 100))

                ' The result is capped at the smaller of EIEarnMax and income plus other earnings,
                ' and the message names whichever limit applied.
                If _EIEarnAdj > Min(EIEarnMax, _Income + otherEarnings) Then

                    If EIEarnMax < _Income + otherEarnings Then
                        _EIEarnMsg = EF(1734, "• EI insurable earnings limited to annual maximum.", "• Les gains assurables de l'AE ne peut dépasser le maximum annuel.")
                        _EIEarnAdj = EIEarnMax
                    Else
                        _EIEarnMsg = EF(1735, "• EI insurable earnings limited to income.", "• Le gains assurables de l'AE ne peut excéder le revenu. ")
                        _EIEarnAdj = _Income + otherEarnings
                    End If

                End If

            End If

        End If

        ' PPIP earnings after the adjustments are known
        If CompanyObject._AdjPPIPEarn = True And _NoPPIPAdjust = False And _ProvEmp = "QC" Then
            ' The PPIP earnings counterpart of the EI step: PPIPAdj divided by the rate, capped at
            ' PPIPEarnMax, for "QC" slips only.
            If PPIPRate = 0 Then
                _PPIPMsg = EF(1736, "*** ERROR: PPIP RATE IS 0 !! ***", "ERREUR : LA TAUX DU RPAP EST 0!")
            Else
                _PPIPEarnAdj = RoundCur(_PPIPAdj / (PPIPRate / 100))

                If _PPIPEarnAdj > PPIPEarnMax Then
                    _PPIPMsg = EF(1737, "• PPIP insurable earnings limited to annual maximum.", "• Les gains assurables du RPAP ne peut dépasser le maximum annuel.")
                    _PPIPEarnAdj = PPIPEarnMax
                End If

            End If
        End If

        ' transfer the adjusted values to the RL-1 slip
        If _ProvEmp = "QC" Then
            ' Copies the adjustment results field by field onto the partner R1. This is the same
            ' list as the final block of MoveData "T4_2_R1", so both must change together. R1 also
            ' receives the original Tax.
            R1._IncomeR1Adj = _IncomeR1Adj
            R1._SINMsg = _SINMsg
            R1._QPPMsg = _QPPMsg
            R1._QPPAdj = _QPPAdj
            R1._QPPDiff = _QPPDiff
            R1._PPIPMsg = _PPIPMsg
            R1._PPIPAdj = _PPIPAdj
            R1._PPIPDiff = _PPIPDiff
            R1._PPIPEarnMsg = _PPIPEarnMsg
            R1._PPIPEarnAdj = _PPIPEarnAdj
            R1._EIMsg = _EIMsg
            R1._EIAdj = _EIAdj
            R1._EIDiff = _EIDiff
            R1._EIEarnAdj = _EIEarnAdj
            R1._QPPCalc = _QPPCalc
            R1._EICalc = _EICalc
            R1._TaxCalc = _TaxCalc
            R1._TaxR1Calc = _TaxR1Calc
            R1._PPIPCalc = _PPIPCalc
            R1._TaxR1Msg = _TaxR1Msg
            R1._TaxR1Adj = _TaxR1Adj
            R1._TaxR1Diff = _TaxR1Diff
            R1._TaxMsg = _TaxMsg
            R1._TaxAdj = _TaxAdj
            R1._Adjusted = _Adjusted

            R1._Tax = _Tax
        End If

        Return R1

    End Function

    ''' <summary>
    ''' Clears every adjustment column for one company with two UPDATE statements on the main
    ''' connection, one on T4 and one on R1. The R1 list has no CPP columns. The affected-row count
    ''' is received but not used.
    ''' </summary>
    Public Shared Sub UnAdjustAllSlipsForCompany(ByVal companyNumber As String)
        Dim theFilter As String
        Dim updateSql As String
        Dim affectedrecords As Long

        ' T4 AND R1
        If True Then

            theFilter = " CompanyNumber='" & Replace(companyNumber, "'", "''") & "'"

            updateSql = "Adjusted=False, CPPAdj=0, QPPAdj=0, EIAdj=0, PPIPAdj=0, TaxAdj=0, TaxR1Adj=0, " &
"IncomeAdj=0, IncomeR1Adj=0, EIEarnAdj=0, PPIPEarnAdj=0" _
                        & ", CPPDiff=0, EIDiff=0, PPIPDiff=0, QPPDiff=0, TaxDiff=0, TaxR1Diff=0" _
                            & ", CPPMsg='', EIMsg='', PPIPMsg='', QPPMsg='',TaxMsg='', TaxR1Msg='', " _
                            & "EIEarnMsg='', PPIPEarnMsg='', SINMsg=''"

            Call DataAccessInterface.DTMain.ExecuteUpdate("Update T4 Set " & updateSql & " Where " & theFilter,
                                                          affectedrecords)

        End If

        If True Then

            theFilter = " CompanyNumber='" & Replace(companyNumber, "'", "''") & "'"

            updateSql = "Adjusted=False, QPPAdj=0, EIAdj=0, PPIPAdj=0, TaxAdj=0, TaxR1Adj=0, " &
"IncomeAdj=0, IncomeR1Adj=0, EIEarnAdj=0, PPIPEarnAdj=0 " _
                        & ", EIDiff=0, PPIPDiff=0, QPPDiff=0, TaxDiff=0, TaxR1Diff=0 " _
                            & ", EIMsg='', PPIPMsg='', QPPMsg='',TaxMsg='', TaxR1Msg='', " _
                            & "EIEarnMsg='', PPIPEarnMsg='', SINMsg=''"

            Call DataAccessInterface.DTMain.ExecuteUpdate("Update R1 Set " & updateSql & " Where " & theFilter,
                                                          affectedrecords)

        End If

    End Sub

    ''' <summary>
    ''' The in-memory counterpart of UnAdjustAllSlipsForCompany for one slip. For "QC" slips it also
    ''' clears the partner R1, which is looked up, or created, when the caller passes none. It
    ''' returns that R1, or Nothing for other provinces when none was passed.
    ''' </summary>
    Public Function UnAdjustSlip(Optional ByVal R1 As R1Slip = Nothing) As R1Slip

        _Adjusted = False
        _CPPAdj = 0
        _QPPAdj = 0
        _EIAdj = 0
        _PPIPAdj = 0
        _TaxAdj = 0
        _TaxR1Adj = 0
        _IncomeAdj = 0
        _IncomeR1Adj = 0
        _EIEarnAdj = 0
        _PPIPEarnAdj = 0

        _CPPDiff = 0
        _EIDiff = 0
        _PPIPDiff = 0
        _QPPDiff = 0
        _TaxDiff = 0
        _TaxR1Diff = 0

        _CPPMsg = ""
        _EIMsg = ""
        _PPIPMsg = ""
        _QPPMsg = ""
        _TaxMsg = ""
        _TaxR1Msg = ""
        _EIEarnMsg = ""
        _PPIPEarnMsg = ""

        _SINMsg = ""

        If _ProvEmp = "QC" Then
            If R1 Is Nothing Then
                R1 = GetLinkedSlip(True)
            End If

            R1._Adjusted = False
            R1._QPPAdj = 0
            R1._EIAdj = 0
            R1._PPIPAdj = 0
            R1._TaxAdj = 0
            R1._TaxR1Adj = 0
            R1._IncomeAdj = 0
            R1._IncomeR1Adj = 0
            R1._EIEarnAdj = 0
            R1._PPIPEarnAdj = 0

            R1._EIDiff = 0
            R1._PPIPDiff = 0
            R1._QPPDiff = 0
            R1._TaxDiff = 0
            R1._TaxR1Diff = 0

            R1._EIMsg = ""
            R1._PPIPMsg = ""
            R1._QPPMsg = ""
            R1._TaxMsg = ""
            R1._TaxR1Msg = ""
            R1._EIEarnMsg = ""
            R1._PPIPEarnMsg = ""

            R1._SINMsg = ""

        End If

        Return R1

    End Function

    ''' <summary>
    ''' Fills the Use fields, which hold the values actually reported, from either the Adj fields or
    ''' the originals. The choice is made for every field at once.
    ''' </summary>
    Public Sub UseFields(ByVal allAdjusted As Boolean)

        If allAdjusted = True Then
            _CPPUse = _CPPAdj
            _QPPUse = _QPPAdj
            _EIUse = _EIAdj
            _PPIPUse = _PPIPAdj
            _TaxUse = _TaxAdj
            _TaxR1Use = _TaxR1Adj
            _IncomeUse = _IncomeAdj
            _IncomeR1Use = _IncomeR1Adj
            _EIEarnUse = _EIEarnAdj
            _PPIPEarnUse = _PPIPEarnAdj
        Else
            _CPPUse = _CPP
            _QPPUse = _QPP
            _EIUse = _EI
            _PPIPUse = _PPIP
            _TaxUse = _Tax
            _TaxR1Use = _TaxR1
            _IncomeUse = _Income
            _IncomeR1Use = _IncomeR1
            _EIEarnUse = _EIEarn
            _PPIPEarnUse = _PPIPEarn
        End If
    End Sub

    ''' <summary>
    ''' Works on a comma-separated list of companies, one company at a time. A company reports its
    ''' Adj values only when it has no active slip that is unadjusted, so one unadjusted active slip
    ''' switches all of its slips back to the original values. Inactive slips are not counted.
    ''' </summary>
    Public Shared Sub UseFieldsForAllSlips(ByVal selectedCompanyNumbers As String)
        Dim selectedCompanyNumbersX As String() = Split(selectedCompanyNumbers, ",")

        Call DataAccessInterface.CreateTaxslipConnectionP("")

        For Each thisCompany As String In selectedCompanyNumbersX
            Dim theFilter As String
            Dim nonAdjusted As Integer

            theFilter = " CompanyNumber='" & Replace(thisCompany, "'", "''") & "'"

            nonAdjusted = CInt(IfNull(DataAccessInterface.DCount("*", "T4", theFilter & " And Not Adjusted And IsActive", "MAINP"), 0))

            If nonAdjusted = 0 Then
                DataAccessInterface.DTMainP.ExecuteSQL("Update T4 Set CPPUse=CPPAdj, QPPUse=QPPAdj, EIUse=EIAdj, PPIPUse=PPIPAdj, TaxUse=TaxAdj, TaxR1Use=TaxR1Adj,IncomeUse=IncomeAdj, IncomeR1Use=IncomeR1Adj, EIEarnUse=EIEarnAdj, PPIPEarnUse=PPIPEarnAdj Where " & theFilter, False)
            Else
                DataAccessInterface.DTMainP.ExecuteSQL("Update T4 Set CPPUse=CPP, QPPUse=QPP, EIUse=EI, PPIPUse=PPIP, TaxUse=Tax, TaxR1Use=TaxR1,IncomeUse=Income, IncomeR1Use=IncomeR1, EIEarnUse=EIEarn, PPIPEarnUse=PPIPEarn Where " & theFilter, False)
            End If
        Next

        Call DataAccessInterface.CloseTaxslipConnectionP()

    End Sub

    ''' <summary>
    ''' Returns the Name1 of each listed company that has both adjusted and unadjusted active slips,
    ''' one name per CRLF-terminated line. The result is empty when no company is mixed, and a
    ''' missing name adds an empty line.
    ''' </summary>
    Public Shared Function MixedAdjustCompanies(ByVal selectedCompanyNumbers As String) As String
        ' list names of companies with both adjusted and unadjusted slips
        Dim selectedCompanyNumbersX As String() = Split(selectedCompanyNumbers, ",")
        Dim coNames As String = ""

        Call DataAccessInterface.CreateTaxslipConnectionP("")

        For Each thisCompany As String In selectedCompanyNumbersX
            Dim theFilter As String
            Dim Adjusted As Integer
            Dim nonAdjusted As Integer

            theFilter = " CompanyNumber='" & Replace(thisCompany, "'", "''") & "'"

            Adjusted = CInt(IfNull(DataAccessInterface.DCount("*", "T4", theFilter & " And Adjusted And IsActive", "MAINP"), 0))
            nonAdjusted = CInt(IfNull(DataAccessInterface.DCount("*", "T4", theFilter & " And Not Adjusted And IsActive", "MAINP"), 0))

            If Adjusted > 0 And nonAdjusted > 0 Then
                coNames = coNames & IfNull(DataAccessInterface.DLookup("Name1", "Company", theFilter, "MAINP"), "") & vbCrLf
            End If

        Next
        Call DataAccessInterface.CloseTaxslipConnectionP()

        Return coNames

    End Function

    ''' <summary>
    ''' Copies values between a T4 and its R1; the direction is matched without regard to case, and
    ''' an unknown direction copies nothing. The identity fields are always copied, and IDFieldsOnly
    ''' stops there. After that come the contribution amounts, and while the target is being added
    ''' its zero income, union and charitable fields are filled from the other slip. T4 RPP maps to
    ''' R1 RPPR1.
    ''' </summary>
    Public Shared Sub MoveData(ByVal direction As String, ByVal T4Slip As T4Slip, ByVal R1Slip As R1Slip,
                               Optional ByVal IDFieldsOnly As Boolean = False)

        myDebugLine("MoveData", "Movedata: " & direction & "   T4:" & T4Slip.T4_ID.ToString & "      R1:" & R1Slip.R1_ID.ToString)

        Select Case direction.ToUpper
            Case "T4_2_R1"
                R1Slip._CPPWeeks = T4Slip._CPPWeeks
                R1Slip._FirstName = T4Slip._FirstName
                R1Slip._LastName = T4Slip._LastName
                R1Slip._Initial = T4Slip._Initial
                R1Slip._Address1 = T4Slip._Address1
                R1Slip._Address2 = T4Slip._Address2
                R1Slip._City = T4Slip._City
                R1Slip._Country = T4Slip._Country
                R1Slip._Postal = T4Slip._Postal
                R1Slip._SIN = T4Slip._SIN
                R1Slip._TaxYear = T4Slip._TaxYear
                R1Slip._SlipStatus = T4Slip._SlipStatus
                R1Slip._Prov = T4Slip._Prov
                R1Slip._OkToEmailSlip = T4Slip._OkToEmailSlip
                R1Slip._EmailAddress = T4Slip._EmailAddress
                R1Slip._PPIPExempt = T4Slip._PPIPExempt
                R1Slip._NoPPIPAdjust = T4Slip._NoPPIPAdjust

                If IDFieldsOnly = True Then
                    Exit Sub
                End If

                R1Slip._RPPR1 = T4Slip._RPP
                R1Slip._QPP = T4Slip._QPP
                R1Slip._EI = T4Slip._EI
                R1Slip._QPPEarn = T4Slip._QPPEarn
                R1Slip._PPIP = T4Slip._PPIP
                R1Slip._PPIPEarn = T4Slip._PPIPEarn

                ' Filling only while adding keeps a later edit on one slip from overwriting values
                ' the user keyed on the other. The QPP earnings and income are written to both
                ' slips so they start equal.
                If R1Slip.CurrentlyAdding = True Then
                    If R1Slip._QPPEarn = 0 Then
                        R1Slip._QPPEarn = T4Slip._CPPEarn
                        T4Slip._QPPEarn = T4Slip._CPPEarn
                    End If

                    If R1Slip._IncomeR1 = 0 Then
                        R1Slip._IncomeR1 = T4Slip._Income
                        T4Slip._IncomeR1 = T4Slip._Income
                    End If

                    If R1Slip._UnionR1 = 0 Then
                        R1Slip._UnionR1 = T4Slip._Union
                    End If

                    If R1Slip._CharitableR1 = 0 Then
                        R1Slip._CharitableR1 = T4Slip._Charitable
                    End If

                End If

                ' Carries the adjustment results so both slips show the same Adj, Diff and Msg
                ' values. This is the same list as the copy at the end of AdjustSlip.
                If True Then
                    R1Slip._IncomeR1Adj = T4Slip._IncomeR1Adj
                    R1Slip._SINMsg = T4Slip._SINMsg
                    R1Slip._QPPMsg = T4Slip._QPPMsg
                    R1Slip._QPPAdj = T4Slip._QPPAdj
                    R1Slip._QPPDiff = T4Slip._QPPDiff
                    R1Slip._PPIPMsg = T4Slip._PPIPMsg
                    R1Slip._PPIPAdj = T4Slip._PPIPAdj
                    R1Slip._PPIPDiff = T4Slip._PPIPDiff
                    R1Slip._PPIPEarnMsg = T4Slip._PPIPEarnMsg
                    R1Slip._PPIPEarnAdj = T4Slip._PPIPEarnAdj
                    R1Slip._EIMsg = T4Slip._EIMsg
                    R1Slip._EIAdj = T4Slip._EIAdj
                    R1Slip._EIDiff = T4Slip._EIDiff
                    R1Slip._EIEarnAdj = T4Slip._EIEarnAdj
                    R1Slip._QPPCalc = T4Slip._QPPCalc
                    R1Slip._EICalc = T4Slip._EICalc
                    R1Slip._TaxCalc = T4Slip._TaxCalc
                    R1Slip._TaxR1Calc = T4Slip._TaxR1Calc
                    R1Slip._PPIPCalc = T4Slip._PPIPCalc
                    R1Slip._TaxR1Msg = T4Slip._TaxR1Msg
                    R1Slip._TaxR1Adj = T4Slip._TaxR1Adj
                    R1Slip._TaxR1Diff = T4Slip._TaxR1Diff
                    R1Slip._TaxMsg = T4Slip._TaxMsg
                    R1Slip._TaxAdj = T4Slip._TaxAdj
                    R1Slip._Adjusted = T4Slip._Adjusted

                    R1Slip._Tax = T4Slip._Tax
                    R1Slip._CPPExempt = T4Slip._CPPExempt
                End If

            Case "R1_2_T4"

                T4Slip._CPPWeeks = R1Slip._CPPWeeks

                T4Slip._FirstName = R1Slip._FirstName
                T4Slip._LastName = R1Slip._LastName
                T4Slip._Initial = R1Slip._Initial
                T4Slip._Address1 = R1Slip._Address1
                T4Slip._Address2 = R1Slip._Address2
                T4Slip._City = R1Slip._City
                T4Slip._Country = R1Slip._Country
                T4Slip._Postal = R1Slip._Postal
                T4Slip._SIN = R1Slip._SIN
                T4Slip._TaxYear = R1Slip._TaxYear
                T4Slip._SlipStatus = R1Slip._SlipStatus
                T4Slip._Prov = R1Slip._Prov
                T4Slip._PPIPExempt = R1Slip._PPIPExempt
                T4Slip._NoPPIPAdjust = R1Slip._NoPPIPAdjust
                T4Slip._OkToEmailSlip = R1Slip._OkToEmailSlip
                T4Slip._EmailAddress = R1Slip._EmailAddress

                If IDFieldsOnly = True Then
                    Exit Sub
                End If

                ' In this direction TaxR1 and IncomeR1 are always copied back after the amounts,
                ' so the T4's provincial figures follow the R1 even when the slip is not being
                ' added.
                T4Slip._RPP = R1Slip._RPPR1
                T4Slip._QPP = R1Slip._QPP
                T4Slip._EI = R1Slip._EI
                T4Slip._QPPEarn = R1Slip._QPPEarn
                T4Slip._PPIP = R1Slip._PPIP
                T4Slip._PPIPEarn = R1Slip._PPIPEarn

                If T4Slip.CurrentlyAdding = True Then
                    If T4Slip._Income = 0 Then
                        T4Slip._Income = R1Slip._IncomeR1
                    End If

                    If T4Slip._Union = 0 Then
                        T4Slip._Union = R1Slip._UnionR1
                    End If

                    If T4Slip._Charitable = 0 Then
                        T4Slip._Charitable = R1Slip._CharitableR1
                    End If

                End If
                T4Slip._TaxR1 = R1Slip._TaxR1
                T4Slip._IncomeR1 = R1Slip._IncomeR1

        End Select
    End Sub
#End Region

#Region "other methods"
    ''' <summary>
    ''' Returns False only when the slip status is not a valid SLIPSTATUS list item and fixIfInvalid
    ''' is False. With fixing on, the status is replaced through FixInvalid with "O" as the
    ''' fallback, and the method goes on to set the status text and return True.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Select Case True

            Case Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS")

                If fixIfInvalid = True Then
                    _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
                Else
                    Return False
                End If

        End Select
        ' Only "C" and "A" get printable text; any other status prints nothing.
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = Globals.EF(1739, "CANCELLED", "ANNULÉ")
            Case "A"
                _SlipStatusText = Globals.EF(1740, "AMENDED", "MODIFIÉ")
            Case Else
                _SlipStatusText = ""
        End Select

        Return True

    End Function
    ''' <summary>
    ''' Public wrapper that exposes the base-class reader load.
    ''' </summary>
    Public Sub LoadFromDataReader2_(ByVal dr As IDataReader, ByVal ov As ArrayList)
        LoadFromDataReader2(dr, ov)
    End Sub
    ''' <summary>
    ''' Net pay for one slip, written into xMe's NetPayCalc. It is the same formula as
    ''' CalcNetPayForAllSlips: income (the adjusted income for the transfer-SIN employee), plus
    ''' other earnings, minus deductions, minus benefits when the method is "T", minus NetPayOther.
    ''' For example, 50,000 - 15,000 - 1,000 - 500 = 33,500. Other earnings come from this instance,
    ''' so callers in this class pass the instance itself as xMe.
    ''' </summary>
    Public Sub CalcNetPay(ByVal objCompany As Company, ByVal xMe As T4Slip)

        Dim otherEarnings As Decimal

        otherEarnings = Me.CalcOtherEarnings()

        Dim Deductions As Decimal
        Dim otherDeductions As Decimal

        If xMe._Adjusted = False Then
            Deductions = xMe._CPP + xMe._QPP + xMe._EI + xMe._PPIP + xMe._RPP + xMe._Tax + xMe._Charitable + xMe._Union + xMe._TaxR1
        Else
            Deductions = xMe._CPPAdj + xMe._QPPAdj + xMe._EIAdj + xMe._PPIPAdj + xMe._RPP + xMe._TaxAdj + xMe._Charitable + xMe._Union + xMe._TaxR1Adj
        End If

        If objCompany._AdjNetMethod = "T" Then
            ' taxable benefits
            otherDeductions = otherDeductions + IIf(IsBenefit(xMe._OtherCode1), xMe._OtherAmt1, 0)
            otherDeductions = otherDeductions + IIf(IsBenefit(xMe._OtherCode2), xMe._OtherAmt2, 0)
            otherDeductions = otherDeductions + IIf(IsBenefit(xMe._OtherCode3), xMe._OtherAmt3, 0)
            otherDeductions = otherDeductions + IIf(IsBenefit(xMe._OtherCode4), xMe._OtherAmt4, 0)
            otherDeductions = otherDeductions + IIf(IsBenefit(xMe._OtherCode5), xMe._OtherAmt5, 0)
            otherDeductions = otherDeductions + IIf(IsBenefit(xMe._OtherCode6), xMe._OtherAmt6, 0)
        End If

        ' Dashes are removed from the slip's SIN before it is compared with the company's transfer
        ' SIN. An empty transfer SIN never matches.
        Dim EmployeeIsXfrSIN As Boolean = objCompany._AdjXfrSIN <> "" And Replace(xMe._SIN, "-", "") = objCompany._AdjXfrSIN
        Dim adjustedIncome As Decimal = IIf(xMe._Adjusted = True And EmployeeIsXfrSIN, xMe._IncomeAdj, xMe._Income) + otherEarnings
        xMe._NetPayCalc = adjustedIncome - Deductions - otherDeductions - xMe._NetPayOther

        Dim netPayLabels As String
        Dim netPayValues As String

        ' The breakdown text is written only on a displayed form. The label lines and value lines
        ' are built in the same order so they line up side by side.
        If xMe.ToBeDisplayed = True Then

            netPayLabels = EF(2058, "   NET PAY" & vbCrLf & vbCrLf & "   Employment income" & vbCrLf & "   - Standard deductions" & vbCrLf & "   - Taxable benefits" & vbCrLf & "   - Other deductions" & vbCrLf & "   = Net pay",
                                    "   PAIE NETTE" & vbCrLf & vbCrLf & "   Revenus d'emploi" & vbCrLf & "   - Déductions standard" & vbCrLf & "   - Avantages imposables" & vbCrLf & "   - Autres déductions" & vbCrLf & "   = Paie nette")

            netPayValues = vbCrLf &
                            Format(adjustedIncome, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf &
                            Format(Deductions, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf &
                            Format(otherDeductions, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf &
                            Format(xMe._NetPayOther, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf &
                            Format(xMe._NetPayCalc, "#,##0.00;(#,##0.00);0.00;0.00")

            xMe.GControlByElmName("NETPAY_LABELS", False, -1).text = netPayLabels
            xMe.GControlByElmName("NETPAY_VALUES", False, -1).text = netPayValues

        End If

    End Sub
    ''' <summary>
    ''' Recognises the same six benefit codes as the SQL list in CalcNetPayForAllSlips. Any other
    ''' code, including an empty one, gives False.
    ''' </summary>
    Private Function IsBenefit(ByVal sBox As String) As Boolean
        If sBox = "30" Or sBox = "32" Or sBox = "34" Or sBox = "36" Or sBox = "38" Or sBox = "40" Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Finds or creates the partner R1. A slip without a GUID gets one and is saved first, so an R1
    ''' can point back to it. If the open R1 form's class already carries this slip's R1SlipGuid it
    ''' is returned at once. Otherwise a hidden R1 on the P connection is searched by T4SlipGuid.
    ''' When nothing is found, a new R1 is created only if createIfMissing is True and the GUID is
    ''' not "NIL"; if not, the result is Nothing.
    ''' </summary>
    Public Function GetLinkedSlip(Optional ByVal createIfMissing As Boolean = True) As R1Slip
        Dim id As Long

        ' first time put a guid on the T4 slip
        If _SlipGuid = "" Then
            ' The GUID is saved at once so that a search or a new R1 later in this call can use
            ' it.
            _SlipGuid = Guid.NewGuid.ToString()
            Call UpdateRow()

            Me.LinkedR1Slip = Nothing
            GetLinkedSlip = Nothing

        End If

        Me.LinkedR1Slip = Nothing

        ' Uses the R1 class of the open form when there is one. Otherwise it builds a hidden R1
        ' for this company, loads its records, and moves to the first one so the search below has
        ' data.
        Dim R1 As R1Slip = CType(GetAssociatedDeClass("R1"), R1Slip)
        If R1 Is Nothing Then
            R1 = New R1Slip(True)
            R1.USEDTMAINP()

            R1.CompanyNumber = Me.CompanyNumber
            R1.RefreshMasterDataSet(False)

            R1.RefreshCompanyObject(Me.CompanyNumber, True)
            R1.MoveFirst(False)

        Else
            ' the form is open and linked
            If _R1SlipGuid = R1._SlipGuid And R1._SlipGuid <> "" Then
                ' The stored R1SlipGuid matches, so the open form already shows this slip's
                ' partner and no search is needed.
                Me.LinkedR1Slip = R1
                Return R1
            End If

        End If

        id = R1.FindFirst("T4SlipGuid='" & _SlipGuid & "'")

        ' create the R1 if not linked
        If id = -1 Then

            ' "NIL" is written by UpdateDependentData after a linked pair is deleted. It stops a
            ' new partner from being made for a slip that is being removed.
            If createIfMissing = True And _SlipGuid <> "NIL" Then

                Call DataAccessInterface.CreateTaxslipConnection()
                R1.PotentialCancelAdd = False
                R1.InitFields()
                R1.InitFieldsDef()
                R1.NewSlip()
                ' PotentialCancelAdd is False while the new record is created, then set to
                ' AutoAddAtEof, so an untouched auto-added R1 can still be cancelled.
                R1.PotentialCancelAdd = R1.AutoAddAtEof
                Call DataAccessInterface.CloseAllConnections(False)
                R1.CompanyNumber = Me.CompanyNumber

                ' Links both ways: the R1 stores this slip's GUID, this slip stores the new R1
                ' GUID, and both rows are saved.
                R1._T4SlipGuid = _SlipGuid

                R1._SlipGuid = Guid.NewGuid.ToString()

                R1.UpdateRow()

                Me._R1SlipGuid = R1._SlipGuid

                Call Me.UpdateRow()

                Me.LinkedR1Slip = R1

                GetLinkedSlip = R1

            End If

        Else
            ' The partner already exists, so the R1 moves onto it and it becomes the cached link.
            R1.MoveToSelectedSlipDirect(id)
            R1.LastIDAdded = -4
            Me.LinkedR1Slip = R1
            GetLinkedSlip = R1
        End If

        UpdatePositionIndicator("")

    End Function
    ''' <summary>
    ''' Returns "T" or "F" for a known field and "X" for an unknown one. A string shorter than 52
    ''' characters makes every known field a tab stop. Name fields share position 0, each code and amount
    ''' pair shares a position, and position 12 is not read.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        ' Loads the current user's settings on first use. The per-field Y/N string comes from
        ' those settings.
        If BTObjects.objUser Is Nothing Then
            Call BTObjects.RefreshUserClass()
        End If

        Dim tabSeq As String = BTObjects.objUser._T4TabStops
        Dim tabStop As Boolean

        If tabSeq.Length < 52 Then
            tabSeq = New String("Y"c, MaxTabStops)
        End If
            Select Case propertyNameToUpper
                Case "_FIRSTNAME"
                    tabStop = IIf(tabSeq.Substring(0, 1) = "Y", True, False)
                Case "_LASTNAME"
                    tabStop = IIf(tabSeq.Substring(0, 1) = "Y", True, False)
                Case "_INITIAL"
                    tabStop = IIf(tabSeq.Substring(0, 1) = "Y", True, False)
                Case "_ADDRESS1"
                    tabStop = IIf(tabSeq.Substring(1, 1) = "Y", True, False)
                Case "_ADDRESS2"
                    tabStop = IIf(tabSeq.Substring(2, 1) = "Y", True, False)
                Case "_CITY"
                    tabStop = IIf(tabSeq.Substring(3, 1) = "Y", True, False)
                Case "_PROV"
                    tabStop = IIf(tabSeq.Substring(4, 1) = "Y", True, False)
                Case "_POSTAL"
                    tabStop = IIf(tabSeq.Substring(5, 1) = "Y", True, False)
                Case "_COUNTRY"
                    tabStop = IIf(tabSeq.Substring(6, 1) = "Y", True, False)
                Case "_PROVEMP"
                    tabStop = IIf(tabSeq.Substring(7, 1) = "Y", True, False)
                Case "_SIN"
                    tabStop = IIf(tabSeq.Substring(8, 1) = "Y", True, False)
                Case "_EMPCODE"
                    tabStop = IIf(tabSeq.Substring(9, 1) = "Y", True, False)
                Case "_CPPWEEKS"
                    tabStop = IIf(tabSeq.Substring(10, 1) = "Y", True, False)
                Case "_SLIPSTATUS"
                    tabStop = IIf(tabSeq.Substring(11, 1) = "Y", True, False)
                Case "_INCOME"
                    tabStop = IIf(tabSeq.Substring(13, 1) = "Y", True, False)
                Case "_CPP"
                    tabStop = IIf(tabSeq.Substring(14, 1) = "Y", True, False)
                Case "_QPP"
                    tabStop = IIf(tabSeq.Substring(15, 1) = "Y", True, False)
                Case "_EI"
                    tabStop = IIf(tabSeq.Substring(16, 1) = "Y", True, False)
                Case "_RPP"
                    tabStop = IIf(tabSeq.Substring(17, 1) = "Y", True, False)
                Case "_TAX"
                    tabStop = IIf(tabSeq.Substring(18, 1) = "Y", True, False)
                Case "_EIEARN"
                    tabStop = IIf(tabSeq.Substring(19, 1) = "Y", True, False)
                Case "_CPPEARN"
                    tabStop = IIf(tabSeq.Substring(20, 1) = "Y", True, False)
                Case "_CPPEXEMPT"
                    tabStop = IIf(tabSeq.Substring(21, 1) = "Y", True, False)
                Case "_EIEXEMPT"
                    tabStop = IIf(tabSeq.Substring(22, 1) = "Y", True, False)
                Case "_PPIPEXEMPT"
                    tabStop = IIf(tabSeq.Substring(23, 1) = "Y", True, False)
                Case "_NOCPPADJUST"
                    tabStop = IIf(tabSeq.Substring(24, 1) = "Y", True, False)
                Case "_NOEIADJUST"
                    tabStop = IIf(tabSeq.Substring(25, 1) = "Y", True, False)
                Case "_NOPPIPADJUST"
                    tabStop = IIf(tabSeq.Substring(26, 1) = "Y", True, False)
                Case "_OTHERCODE1"
                    tabStop = IIf(tabSeq.Substring(27, 1) = "Y", True, False)
                Case "_OTHERAMT1"
                    tabStop = IIf(tabSeq.Substring(27, 1) = "Y", True, False)
                Case "_OTHERCODE2"
                    tabStop = IIf(tabSeq.Substring(28, 1) = "Y", True, False)
                Case "_OTHERAMT2"
                    tabStop = IIf(tabSeq.Substring(28, 1) = "Y", True, False)
                Case "_OTHERCODE3"
                    tabStop = IIf(tabSeq.Substring(29, 1) = "Y", True, False)
                Case "_OTHERAMT3"
                    tabStop = IIf(tabSeq.Substring(29, 1) = "Y", True, False)
                Case "_OTHERCODE4"
                    tabStop = IIf(tabSeq.Substring(30, 1) = "Y", True, False)
                Case "_OTHERAMT4"
                    tabStop = IIf(tabSeq.Substring(30, 1) = "Y", True, False)
                Case "_OTHERCODE5"
                    tabStop = IIf(tabSeq.Substring(31, 1) = "Y", True, False)
                Case "_OTHERAMT5"
                    tabStop = IIf(tabSeq.Substring(31, 1) = "Y", True, False)
                Case "_OTHERCODE6"
                    tabStop = IIf(tabSeq.Substring(32, 1) = "Y", True, False)
                Case "_OTHERAMT6"
                    tabStop = IIf(tabSeq.Substring(32, 1) = "Y", True, False)
                Case "_UNION"
                    tabStop = IIf(tabSeq.Substring(33, 1) = "Y", True, False)
                Case "_CHARITABLE"
                    tabStop = IIf(tabSeq.Substring(34, 1) = "Y", True, False)
                Case "_PENSIONNO"
                    tabStop = IIf(tabSeq.Substring(35, 1) = "Y", True, False)
                Case "_PENSION"
                    tabStop = IIf(tabSeq.Substring(36, 1) = "Y", True, False)
                Case "_PPIP"
                    tabStop = IIf(tabSeq.Substring(37, 1) = "Y", True, False)
                Case "_PPIPEARN"
                    tabStop = IIf(tabSeq.Substring(38, 1) = "Y", True, False)
                Case "_NETPAYOTHER"
                    tabStop = IIf(tabSeq.Substring(39, 1) = "Y", True, False)
                Case "_EMPNUM"
                    tabStop = IIf(tabSeq.Substring(40, 1) = "Y", True, False)
                Case "_TAXYEAR"
                    tabStop = IIf(tabSeq.Substring(41, 1) = "Y", True, False)
                Case "_TEXTATTOP"
                    tabStop = IIf(tabSeq.Substring(42, 1) = "Y", True, False)

                Case Else
                    Return "X"
            End Select

        If tabStop = True Then
            Return "T"
        Else
            Return "F"
        End If

    End Function
    ''' <summary>
    ''' The pick-list label depends on the sort order, so the visible order and the label agree. The
    ''' cases must match the values offered by LoadSlipSortOptions and the columns selected by
    ''' GetPickListSql. An unknown order shows a message box and falls back to the name.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "T4_ID"
                Return _Name1ToPrint
            Case "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "EMPNUM"
                Return _EmpNum & ": " & _Name1ToPrint
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName & " " & SortOrder)
                Return _Name1ToPrint
        End Select
    End Function
    ''' <summary>
    ''' Same labels as the overload above, but read from a row of the GetPickListSql result. EMPNUM
    ''' and SIN are in that row only for their own sort orders.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "T4_ID"
                Return dr("NAME1TOPRINT")
            Case "NAME1TOPRINT"
                Return dr("NAME1TOPRINT")
            Case "EMPNUM"
                Return dr("EMPNUM").ToString & ": " + dr("NAME1TOPRINT")
            Case "SIN"
                Return dr("SIN").ToString & ": " + dr("NAME1TOPRINT")
            Case Else
                MsgBox("Invalid getpicklistItemName2 - " & TableName)
                Return dr("NAME1TOPRINT")
        End Select
    End Function
    Public Function GetPickListSql() As String
        ' An empty sort order is stored as the identity field, so the other pick-list methods see
        ' T4_ID from then on.
        If SortOrder = "" Then
            SortOrder = IdentityField
        End If

        Dim safeCompanyNumber As String = Replace(CompanyNumber, "'", "''")

        Select Case SortOrder.ToUpper
            Case "T4_ID"
                Return "Select NAME1TOPRINT,T4_ID from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "NAME1TOPRINT"
                Return "Select NAME1TOPRINT,T4_ID from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "EMPNUM"
                Return "Select empnum,NAME1TOPRINT,T4_ID from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "SIN"
                Return "Select sin,NAME1TOPRINT,T4_ID from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
                Return "Select NAME1TOPRINT,T4_ID from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
        End Select
    End Function
    ''' <summary>
    ''' Each item's value must be one of the sort orders handled by the pick-list methods, which
    ''' compare in upper case, so "Name1toPrint" matches NAME1TOPRINT.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Globals2.SlipSortOrder(TextDataEntrySequence, "T4_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1toPrint"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("Employee Number", "Numéro de l'employé"), "EMPNUM"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("S.I.N.", "N.A.S."), "SIN"))

    End Sub

#End Region
#Region "calculation mappings"
    ''' <summary>
    ''' Every field maps to the same internal entry. Only EIEARN has a side effect: on an adjusted
    ''' slip it flags that a readjustment is pending.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case "EIEARN"
                If _Adjusted = True Then
                    ReAdjustPending = True
                End If
                Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
            Case "CPPEARN"
                Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
            Case Else

                Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")

        End Select

    End Function
#End Region

    ''' <summary>
    ''' Suspended is set first so that DoCalculationsOnThisDataEntryForm and UpdateDependentData
    ''' exit early while the object is being disposed.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()

    End Sub

    ''' <summary>
    ''' Default values for a new slip. The company defaults come first so that, when the snapshot is
    ''' enabled, the last displayed slip's province, province of employment, country and year
    ''' override them.
    ''' </summary>
    Public Sub InitFieldsDef()
        Me.CompanyNumber = CurrentCompanyNumber
        Me.CheckCompanyObject(True)

        _TaxYear = "2012"
        ' Starts at the company's full number of pensionable weeks, the same value
        ' DoCalculationsOnThisDataEntryForm uses when weeks are zero or less.
        _CPPWeeks = CompanyObject._AdjMaxPenWks
        _ProvEmp = CompanyObject._DefProvEmp

        _SlipStatus = "O" ' original slip

        _OkToEmailSlip = True

        If SS.Enabled = True Then
            _Prov = SS._Prov
            _ProvEmp = SS._ProvEmp
            _Country = SS._Country
            _TaxYear = SS._TaxYear
        End If

        If Me.ToBeDisplayed = True Then
            Me.UControlByElmName("INVALIDSIN", "text", "", -1)
        End If
    End Sub

    ''' <summary>
    ''' Printing is done by RemoteClass.
    ''' </summary>
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        Me.RevertSlip(False)
    End Sub
    Public Sub Reverting()

    End Sub
    ''' <summary>
    ''' Runs before the company changes, so an unfinished slip is deleted while it still belongs to
    ''' the old company.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        Me.DeleteIncompleteSlip()

    End Sub
    ''' <summary>
    ''' The snapshot is turned off so values from the previous company are not copied into new
    ''' slips, and the pick list is reloaded for the new company.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub
    ''' <summary>
    ''' Fixes the status and uppercases the last name. For an import (source "I") with province
    ''' "QC", it links or creates the R1 and copies the T4 data across while x is marked as adding,
    ''' so empty R1 fields are filled. The "QC" test and the link lookup use this instance, while
    ''' the copied data comes from x. It ends with ScanOneSlip.
    ''' </summary>
    Public Sub InitOneSlip(ByVal x As T4Slip, ByVal source As String)

        x.FixOneSlip(x)
        x._LastName = x._LastName.ToUpper

        If source = "I" Then
            If Me._ProvEmp = "QC" Then
                x.CurrentlyAdding = True
                Dim r1 As New R1Slip(True)
                r1 = GetLinkedSlip(True)
                MoveData("T4_2_R1", x, r1, False)
                x.CurrentlyAdding = False
            End If
        End If

        x.ScanOneSlip(x)
    End Sub
    ''' <summary>
    ''' Recomputes the print name and net pay, after giving a zero tax year the same fixed default
    ''' as InitFieldsDef.
    ''' </summary>
    Public Sub ScanOneSlip(ByVal x As T4Slip)

        If x._TaxYear = 0 Then
            x._TaxYear = "2012"
        End If

        x.PopulatePrintFieldsOnSlip()
        x.CalcNetPay(x.CompanyObject, x)

    End Sub
    Public Sub FixOneSlip(ByVal x As T4Slip)

        x.isValid(True)

    End Sub

    ''' <summary>
    ''' Central recalculation after each edit, page change, paste or deactivation. It ends by
    ''' raising DataChangedEvent and saving the row, so each step before it shapes what is stored.
    ''' It exits early while focus events are being ignored, when no company is selected, or while
    ''' the slip or company control is suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If Me.IgnoreLoseFocus = True Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() = True Then
            Exit Sub
        End If

        Dim T0 As New OurTimer
        T0.StartTimer()
        T0.RestartTimer()

        If CompanyNumberControl.Suspended = True Or Me.Suspended = True Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
        End If

        ' The first recalculation of an auto-added slip that is no longer blank clears
        ' PotentialCancelAdd, so the slip is kept instead of being discarded.
        If Me.BlankForm = False Then
            If Me.AutoAddAtEof = True Then
                If PotentialCancelAdd = True Then
                    Me.SetStatusNote("")

                    PotentialCancelAdd = False
                End If
            End If
        End If

        Me.PopulatePrintFieldsOnSlip()

        ' "!@!" marks a label not yet captured. A pick-list update is raised only when the label
        ' actually changes.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn = True Then
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", Me.T4_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        If Me.ToBeDisplayed = True And CurrentlyAdding = True And _ProvEmp = "QC" Then
            Try
                If (_Income = 0 And GetOrigValue("_Income", OrigValues)) <> 0 Or
                    (_Union = 0 And GetOrigValue("_Union", OrigValues)) <> 0 Or
                    (_Charitable = 0 And GetOrigValue("_Charitable", OrigValues)) <> 0 Then
                    CurrentlyAdding = False
                    GetAssociatedDeClass("R1").CurrentlyAdding = False
                End If
            Catch ex As Exception

            End Try

        End If

        ' Invalid slip statuses are corrected here, not rejected.
        Me.isValid(True)

        ' The company object is refreshed here because the company options read below decide
        ' visibility, adjustments and net pay.
        CheckCompanyObject(True)

        If Me.ToBeDisplayed = True Then
            Me.UControlByElmName("NO_RL-1a", "VISIBLE", _ProvEmp <> "QC", -1)
            Me.UControlByElmName("NO_RL-1b", "VISIBLE", _ProvEmp <> "QC", -1)
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If

        If Me.ToBeDisplayed = True And VerifyNeedR1 = True Then
            ' set false here if user indicates the RL-1 is not wanted
            If _ProvEmp <> "QC" And GetOrigValue("_ProvEmp", OrigValues) = "QC" Then
                ' IgnoreLoseFocus makes the focus events caused by the confirm box return early;
                ' Activated clears it again. Answering No restores "QC" and keeps the R1.
                Me.IgnoreLoseFocus = True
                Dim Answer As Boolean = False
                RemoteClass.ShowConfirmBox(Globals.EF(2059, "Remove RL-1 slip associated with this T4?", "Retirer le relevé RL-1?"), Globals.EF(2060, "Confirm Change to Province of Employment", "Confirmer le changement de la province d'emploi"), Answer)
                If Not Answer Then
                    _ProvEmp = "QC"
                    VerifyNeedR1 = True
                Else
                    VerifyNeedR1 = False
                End If

            Else
                VerifyNeedR1 = True
            End If
        Else
            VerifyNeedR1 = True
        End If

        If Me.ToBeDisplayed = True Then
            Me.UControlByElmName("GOTORL1Button", "ENABLED", _ProvEmp = "QC", -1)
        End If

        ' A slip whose amounts are all zero counts as being added, which lets MoveData fill its
        ' empty fields. Adding ends once LastID differs from the current ID, meaning the user
        ' moved to another slip.
        If IsActiveSlip() = False Then
            Me.CurrentlyAdding = True
            Me.LastID = Me.T4_ID
        End If
        If LastID <> T4_ID And LastID <> -1 Then
            CurrentlyAdding = False
        End If
        LastID = T4_ID

        ' The invalid-SIN banner appears only for a non-empty SIN. An empty SIN is reported
        ' through the adjustment messages.
        If _SIN.Length > 0 And IsValidSIN(_SIN) = False Then
            Me.UControlByElmName("INVALIDSINT4", "text", EF(2257, "*** INVALID S.I.N. ***", "** N.A.S. NON VALIDE **"), -1)
        Else
            Me.UControlByElmName("INVALIDSINT4", "text", "", -1)
        End If

        If Me.ToBeDisplayed = True Then
            ' Switching an adjusted slip to "QC" drops its adjusted state and marks the R1 as
            ' adding, so the R1 can take values from the T4.
            If _Adjusted = True And _ProvEmp = "QC" And GetOrigValue("_ProvEmp", OrigValues) <> "QC" Then
                _Adjusted = False
                Dim R1 As R1Slip
                R1 = GetAssociatedDeClass("R1")
                If R1 IsNot Nothing Then
                    R1.CurrentlyAdding = True
                End If
            End If
        End If

        If Me.ToBeDisplayed = True Then
            ' Unless overridden, insurable and pensionable earnings follow income up to the yearly
            ' maximum, or are 0 when exempt. For example, income 70,000 with a maximum of 61,500
            ' gives 61,500.
            If IsOverridden("EIEarn") = False Then
                If _EIExempt = False Then
                    _EIEarn = Min(_Income, EIEarnMax)
                Else
                    _EIEarn = 0
                End If
            End If

            If IsOverridden("CPPEarn") = False Then
                If _CPPExempt = False Then
                    _CPPEarn = Min(_Income, CPPEarnMax)
                Else
                    _CPPEarn = 0
                End If
            End If
        End If

        ' Any change to an input that AdjustSlip reads, measured against the values loaded with
        ' the record, flags an adjusted slip for readjustment.
        If _Adjusted = True And (_ProvEmp <> GetOrigValue("_ProvEmp", OrigValues) Or
               _SIN <> GetOrigValue("_SIN", OrigValues) Or
               _CPPWeeks <> GetOrigValue("_CPPWeeks", OrigValues) Or
               _Income <> GetOrigValue("_Income", OrigValues) Or
               _CPP <> GetOrigValue("_CPP", OrigValues) Or
               _QPP <> GetOrigValue("_QPP", OrigValues) Or
               _EI <> GetOrigValue("_EI", OrigValues) Or
               _Tax <> GetOrigValue("_Tax", OrigValues) Or
               _EIEarn <> GetOrigValue("_EIEarn", OrigValues) Or
               _CPPEarn <> GetOrigValue("_CPPEarn", OrigValues) Or
               _CPPExempt <> GetOrigValue("_CPPExempt", OrigValues) Or
               _EIExempt <> GetOrigValue("_EIExempt", OrigValues) Or
               _PPIPExempt <> GetOrigValue("_PPIPExempt", OrigValues) Or
               _NoCPPAdjust <> GetOrigValue("_NoCPPAdjust", OrigValues) Or
               _NoEIAdjust <> GetOrigValue("_NoEIAdjust", OrigValues) Or
               _NoPPIPAdjust <> GetOrigValue("_NoPPIPAdjust", OrigValues) Or
               _OtherAmt1 <> GetOrigValue("_OtherAmt1", OrigValues) Or
               _OtherAmt2 <> GetOrigValue("_OtherAmt2", OrigValues) Or
               _OtherAmt3 <> GetOrigValue("_OtherAmt3", OrigValues) Or
               _OtherAmt4 <> GetOrigValue("_OtherAmt4", OrigValues) Or
               _OtherAmt5 <> GetOrigValue("_OtherAmt5", OrigValues) Or
               _OtherAmt6 <> GetOrigValue("_OtherAmt6", OrigValues) Or
               _OtherCode1 <> GetOrigValue("_OtherCode1", OrigValues) Or
               _OtherCode2 <> GetOrigValue("_OtherCode2", OrigValues) Or
               _OtherCode3 <> GetOrigValue("_OtherCode3", OrigValues) Or
               _OtherCode4 <> GetOrigValue("_OtherCode4", OrigValues) Or
               _OtherCode5 <> GetOrigValue("_OtherCode5", OrigValues) Or
               _OtherCode6 <> GetOrigValue("_OtherCode6", OrigValues) Or
               _IncomeR1 <> GetOrigValue("_IncomeR1", OrigValues) Or
               _TaxR1 <> GetOrigValue("_TaxR1", OrigValues) Or
               _QPPEarn <> GetOrigValue("_QPPEarn", OrigValues) Or
               _PPIP <> GetOrigValue("_PPIP", OrigValues) Or
               _PPIPEarn <> GetOrigValue("_PPIPEarn", OrigValues)) Then
            ReAdjustPending = True
        End If

        ' Pensionable weeks are limited to 54. Zero or negative weeks take the company's maximum,
        ' so 0 becomes AdjMaxPenWks and 60 becomes 54.
        If _CPPWeeks > 54 Then
            _CPPWeeks = 54
        End If

        If _CPPWeeks <= 0 Then
            _CPPWeeks = CompanyObject._AdjMaxPenWks
        End If

        ' "QC" slips keep their contribution in QPP and other slips in CPP. A positive amount in
        ' the wrong box is moved, for example CPP 1,200 on a "QC" slip becomes QPP 1,200 with CPP
        ' 0.
        If _ProvEmp = "QC" Then
            If Me.ToBeDisplayed = True Then
                Me.UControl("_QPP", "Enabled", True)
                Me.UControl("_CPP", "Enabled", False)
            End If
            If _CPP > 0 Then
                _QPP = _CPP
                _CPP = 0
            End If
        Else
            If Me.ToBeDisplayed = True Then
                Me.UControl("_QPP", "Enabled", False)
                Me.UControl("_CPP", "Enabled", True)
            End If
            If _QPP > 0 Then
                _CPP = _QPP
                _QPP = 0
            End If
        End If

        If Me.ToBeDisplayed = True Then
            ' Adjusted fields are shown only on adjusted slips. IncomeAdj appears only for the
            ' employee whose SIN, dashes removed, equals the company's transfer SIN.
            Me.GControl("_IncomeAdj").Visible = _Adjusted And CompanyObject._AdjXfrSIN <> "" And CompanyObject._AdjXfrSIN = Replace(_SIN, "-", "")
            Me.GControl("_CPPAdj").Visible = _Adjusted
            Me.GControl("_QPPAdj").Visible = _Adjusted
            Me.GControl("_EIAdj").Visible = _Adjusted
            Me.GControl("_TaxAdj").Visible = _Adjusted
            Me.GControl("_EIEarnAdj").Visible = _Adjusted
            Me.GControl("_PPIPAdj").Visible = _Adjusted
            Me.GControl("_PPIPEarnAdj").Visible = _Adjusted

            ' adjustment indicators
            Dim adjW4 As Object
            Dim adjH15 As Object
            Dim adjN63 As Object
            Dim adjI27 As Object
            Dim adjN3 As Object
            Dim adjE39 As Object
            Dim adjN84 As Object
            Dim adjH39 As Object

            adjW4 = GControlByElmName("IncomeAdjIndicator", False, -1)
            adjH15 = GControlByElmName("CPPAdjIndicator", False, -1)
            adjI27 = GControlByElmName("QPPAdjIndicator", False, -1)
            adjN63 = GControlByElmName("EIAdjIndicator", False, -1)
            adjN3 = GControlByElmName("TaxAdjIndicator", False, -1)
            adjE39 = GControlByElmName("EIEarnAdjIndicator", False, -1)
            adjN84 = GControlByElmName("PPIPAdjIndicator", False, -1)
            adjH39 = GControlByElmName("PPIPEarnAdjIndicator", False, -1)

            ' Each "**" marks a box whose adjusted value differs from what was entered.
            adjW4.Text = IIf(_Adjusted = True And CompanyObject._AdjXfrSIN <> "" And CompanyObject._AdjXfrSIN = Replace(_SIN, "-", "") And _Income <> _IncomeAdj, "**", "")
            adjH15.Text = IIf(_Adjusted = True And (_CPP <> _CPPAdj), "**", "")
            adjI27.Text = IIf(_Adjusted = True And (_QPP <> _QPPAdj), "**", "")
            adjN63.Text = IIf(_Adjusted = True And (_EI <> _EIAdj), "**", "")
            adjN3.Text = IIf(_Adjusted = True And (_Tax <> _TaxAdj), "**", "")
            adjE39.Text = IIf(_Adjusted = True And (_EIEarn <> _EIEarnAdj), "**", "")
            adjN84.Text = IIf(_Adjusted = True And (_PPIP <> _PPIPAdj), "**", "")
            adjH39.Text = IIf(_Adjusted = True And (_PPIPEarn <> _PPIPEarnAdj), "**", "")
        End If

        Dim MsgsX As String

        ' Collects the non-empty adjustment messages, one per line. SINMsg is included only when
        ' its text contains "SIN", so a bare formatted number is not shown. The panel is hidden
        ' when there is nothing to show.
        MsgsX = "" & IIf(_CPPMsg.Length > 0, _CPPMsg & vbCrLf, "") _
        & IIf(_EIMsg.Length > 0, _EIMsg & vbCrLf, "") _
        & IIf(_QPPMsg.Length > 0, _QPPMsg & vbCrLf, "") _
        & IIf(_TaxMsg.Length > 0, _TaxMsg & vbCrLf, "") _
         & IIf(_EIEarnMsg.Length > 0, _EIEarnMsg & vbCrLf, "") _
          & IIf(_PPIPMsg.Length > 0, _PPIPMsg & vbCrLf, "") _
          & IIf(_PPIPEarnMsg.Length > 0, _PPIPEarnMsg & vbCrLf, "") _
        & IIf(_SINMsg.Contains("SIN"), _SINMsg, "")

        If MsgsX.Trim.Length > 0 Then
            UControlByElmName("T4Messages1_T4", "Text", "ADJUSTMENT MESSAGES" & vbCrLf & vbCrLf & MsgsX, -1)
            UControlByElmName("T4Messages1_T4", "Visible", True, -1)
        Else
            UControlByElmName("T4Messages1_T4", "Text", "", -1)
            UControlByElmName("T4Messages1_T4", "Visible", False, -1)
        End If

        ' The same button toggles the slip, so its caption shows the opposite of the current
        ' state.
        UControlByElmName("AdjustButton", "text",
                          IIf(_Adjusted, EF(2267, "Unad&just", "Désa&juster"), EF(2268, "Ad&just", "A&juster")), 1)

        Dim Warnings, Errors As String
        ' SlipWarnings can change the slip as well, because it floors the amounts for code "73".
        ' It therefore has to run before the slip is scanned and saved below.
        Warnings = SlipWarnings("T4")
        Errors = SlipErrors("T4")

        UControlByElmName("T4Messages2_T4", "Text", (EF(2061, "ERRORS AND WARNINGS", "ERREURS ET AVERTISSEMENTS") & vbCrLf & vbCrLf & Errors) &
                          (IIf(Errors.Length = 0, Warnings, "" & Warnings)), -1)

        ' net pay

        Dim NetPayVisible As Boolean
        ' Net method "X" hides the net-pay panel. Any other method shows it.
        NetPayVisible = CompanyObject._AdjNetMethod <> "X"

        Dim NetPayText As Boolean
        NetPayText = CompanyObject._AdjNetMethod = "T"

        SetVisibleByElmName("NETPAY_LABELS", NetPayVisible, Nothing)
        SetVisibleByElmName("NETPAY_VALUES", NetPayVisible, Nothing)
        SetVisibleByElmName("NET_OTHER", NetPayVisible, Nothing)

        ' The weeks box can be edited only when the company uses the pensionable-weeks method.
        UControlByElmName("CPP_WEEKS", "Enabled", CompanyObject._AdjCppWks, 1)

        ' The active flag is kept in step with the amounts so that bulk queries filtering on
        ' IsActive match this slip.
        _IsActive = Me.IsActiveSlip()

        ScanOneSlip(Me)

        If ToBeDisplayed = True Then
            ' Only a displayed slip updates the snapshot that the next new slip starts from.
            SS.Enabled = True
            SS._Prov = _Prov
            SS._ProvEmp = _ProvEmp
            SS._Country = _Country
            SS._TaxYear = _TaxYear

        End If

        If Me.ToBeDisplayed = True Then
            Me.RefreshDisplay(controlInFocus)

        End If

        Me.NeedToResetTabStops = False

        ' Listeners are told about the change before the row is written back.
        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.ChangeSlipData)
        Me.UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T0.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Adds the amounts whose codes are in the other-earnings list. Blank codes are skipped because
    ''' Contains("") is always True. This sum raises the income used by CalcNetPay, the earnings
    ''' caps in AdjustSlip and the checks in SlipWarnings.
    ''' </summary>
    Private Function CalcOtherEarnings() As Decimal
        Dim adjOtherEarnings As String
        adjOtherEarnings = "71~79~80~81~82~83"
        Dim otherEarnings As Decimal

        otherEarnings = 0

        If adjOtherEarnings.Contains(_OtherCode1) And _OtherCode1.Length <> 0 Then
            otherEarnings = otherEarnings + _OtherAmt1
        End If

        If adjOtherEarnings.Contains(_OtherCode2) And _OtherCode2.Length <> 0 Then
            otherEarnings = otherEarnings + _OtherAmt2
        End If
        If adjOtherEarnings.Contains(_OtherCode3) And _OtherCode3.Length <> 0 Then
            otherEarnings = otherEarnings + _OtherAmt3
        End If
        If adjOtherEarnings.Contains(_OtherCode4) And _OtherCode4.Length <> 0 Then
            otherEarnings = otherEarnings + _OtherAmt4
        End If
        If adjOtherEarnings.Contains(_OtherCode5) And _OtherCode5.Length <> 0 Then
            otherEarnings = otherEarnings + _OtherAmt5
        End If
        If adjOtherEarnings.Contains(_OtherCode6) And _OtherCode6.Length <> 0 Then
            otherEarnings = otherEarnings + _OtherAmt6
        End If

        Return otherEarnings
    End Function

    ''' <summary>
    ''' The only blocking error checked here is a missing last name.
    ''' </summary>
    Private Function SlipErrors(ByVal formName As String) As String
        Dim Errors As String = ""

        If _LastName.Length = 0 Then
            Errors = Errors & EF(2062, "• Last name must be entered.", "• Entrer un nom de famille.") & vbCrLf
        End If

        Return Errors
    End Function

    ''' <summary>
    ''' Builds the warning text, but first rounds down the amount of any pair with code "73" and
    ''' shows a message once if any amount changed, for example 12.5 becomes 12. All the earnings
    ''' checks compare with income plus other earnings.
    ''' </summary>
    Private Function SlipWarnings(ByVal formName As String) As String
        Dim Warnings As String = ""

        Dim otherEarnings As Decimal

        Dim FractionalDaysDeleted As Boolean = False

        If _OtherCode1 = "73" And Floor(_OtherAmt1) <> _OtherAmt1 Then
            _OtherAmt1 = Floor(_OtherAmt1)
            FractionalDaysDeleted = True
        End If

        If _OtherCode2 = "73" And Floor(_OtherAmt2) <> _OtherAmt2 Then
            _OtherAmt2 = Floor(_OtherAmt2)
            FractionalDaysDeleted = True
        End If

        If _OtherCode3 = "73" And Floor(_OtherAmt3) <> _OtherAmt3 Then
            _OtherAmt3 = Floor(_OtherAmt3)
            FractionalDaysDeleted = True
        End If

        If _OtherCode4 = "73" And Floor(_OtherAmt4) <> _OtherAmt4 Then
            _OtherAmt4 = Floor(_OtherAmt4)
            FractionalDaysDeleted = True
        End If

        If _OtherCode5 = "73" And Floor(_OtherAmt5) <> _OtherAmt5 Then
            _OtherAmt5 = Floor(_OtherAmt5)
            FractionalDaysDeleted = True
        End If

        If _OtherCode6 = "73" And Floor(_OtherAmt6) <> _OtherAmt6 Then
            _OtherAmt6 = Floor(_OtherAmt6)
            FractionalDaysDeleted = True
        End If

        If FractionalDaysDeleted = True Then
            Call RemoteClass.ShowMessageBox(EF(2063, "Days outside Canada will be converted to whole number of days.", "Les séjours à l'extérieur du Canada seront convertis en nombre de jours entiers."), "")
        End If

        otherEarnings = CalcOtherEarnings()

        If _CPPEarn > _Income + otherEarnings Then
            Warnings = Warnings & EF("• CPP pensionable earnings exceeds gross income.", "• Les gains ouvrant droit à pension RPC dépassent le revenu brut.") & vbCrLf
        End If

        If _EIEarn > _Income + otherEarnings Then
            Warnings = Warnings & EF("• EI insurable earnings exceeds gross income.", "• Les gains assurables d'AE dépassent le revenu brut.") & vbCrLf
        End If

        If otherEarnings > 0 And _Income > 0 Then
            Warnings = Warnings & "• Earnings are present in Other Information - Box 14 should normally be zero." & vbCrLf
        End If

        If _EIExempt = False And _EIEarn = 0 And _Income + otherEarnings > 0 Then
            Warnings = Warnings & EF("• EI insurable earnings should always be entered.", "• Les gains assurables d'AE doivent être remplies.") & vbCrLf
        End If

        If _CPPExempt = False And _CPPEarn = 0 And _Income + otherEarnings > 0 Then
            Warnings = Warnings & EF("• CPP pensionable earnings should always be entered.", "• Les gains ouvrant droit à pension RPC doivent être remplies.") & vbCrLf
        End If

        If _Income <> 0 Then
            ' Dashes are used as delimiters so only whole codes match. For example "-1-" is not
            ' found in "-11-12-13-17-", but "-11-" is.
            If "-11-12-13-17-".Contains("-" & _EmpCode.Trim & "-") Then
                Warnings = Warnings & EF(2066, "• If the Employment code (Box 29) is 11,12,13 or 17 then Box 14 should normally be zero.", "• La section Autres Renseignements indique des gains - la case 14 devrait normalement indiquer zéro.") & vbCrLf
            End If
        End If

        If _CPPEarn > 0 And _CPPExempt = True Then
            Warnings = Warnings & EF(2067, "• CPP exempt - CPP pensionable earnings should be zero.", "• Exemption au RPC - Les gains ouvrant droit à pension RPC devraient correspondre à zéro.") & vbCrLf
        End If

        If _EIEarn > 0 And _EIExempt = True Then
            Warnings = Warnings & EF(2068, "• EI exempt - insurable earnings should be zero.", "• Exemption à l'AE - Les gains assurables devraient être à zéro.") & vbCrLf
        End If

        If _PPIPEarn > 0 And _PPIPExempt = True Then
            Warnings = Warnings & EF(2069, "• PPIP exempt - PPIP insurable earnings should be zero.", "• Exemption au RPAP - Les gains assurables du RPAP devraient correspondre à zéro.") & vbCrLf
        End If

        If (_ProvEmp <> "QC") And (_PPIP <> 0 Or _PPIPEarn <> 0) Then
            Warnings = Warnings & EF("• Province of employment is not Quebec. PPIP amounts should be zero.", "• Le Québec n'est pas la province d'emploi. Le montant du RPAP devrait être zéro.") & vbCrLf
        End If

        Return Warnings

    End Function

#Region "events"

    ''' <summary>
    ''' Reacts to changes on another class. Only R1Slip changes are handled: a deleted R1 may delete
    ''' or unlink this T4, and any other R1 change moves this class to the linked T4 and copies R1
    ''' values onto it. The counters on both classes block a change that comes back around through
    ''' the linked pair. Afterwards the slip is recalculated and saved, unless it was deleted, and
    ''' the counter is reset.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object,
                                   ByVal e As Globals3.ActionType)
        Dim T0 As New OurTimer
        T0.StartTimer()
        T0.RestartTimer()

        If CompanyNumberControl.Suspended = True Or Me.Suspended = True Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
        End If

        Dim typeName As String = declass.GetType.ToString.ToUpper
        Dim skipRecalc As Boolean = False

        ' handle deleted slips
        If typeName = "SYRIVO.R1SLIP".ToUpper Then
            ' If either side is already handling a dependent update, this call returns so the T4
            ' and R1 do not keep updating each other.
            If UpdadeDependStackCount_1 >= 1 Then
                myDebugLine("UpDepend", "Dump UpdateDependentData 1" & TableName & " ( " & T0.ElapsedTimeAsString & ")")
                Exit Sub
            End If
            If declass.UpdadeDependStackCount_1 >= 1 Then
                myDebugLine("UpDepend", "Dump UpdateDependentData 2" & TableName & " ( " & T0.ElapsedTimeAsString & ")")
                Exit Sub
            End If
            UpdadeDependStackCount_1 = UpdadeDependStackCount_1 + 1

            Dim orig As Object
            Dim cand As Object

            If e = Globals3.ActionType.DeleteSlip Then
                ' delete the linked slip
                orig = DataEntryScreensPointer.decollection
                Dim linkKept As Boolean = False
                For Each cand In DataEntryScreensPointer.decollection
                    If cand.taxslipclass Is Me Then
                        Try
                            Dim ANS As Boolean = False

                            ' An R1 that is still a possible cancelled add is treated as agreeing
                            ' to delete the T4 as well, without asking.
                            If Not declass.PotentialCancelAdd Then
                                RemoteClass.ShowConfirmBox(Globals.EF("Delete associated T4 as well?", "Supprimer le feuillet T4 aussi?"), "Confirmation", ANS)
                            Else
                                ANS = True
                            End If

                            ' Keeping the T4 unlinks it from the R1 and resets the province of
                            ' employment to the user's default, or leaves it empty when there is
                            ' none. VerifyNeedR1 is turned off so the province prompt is not
                            ' raised.
                            If Not ANS Then
                                _ProvEmp = ""
                                _Adjusted = False

                                Dim ProvEmp As String = DataAccessInterface.DLookup("DefProvEmp", "USERSETTINGS", "Username ='" & Replace(Globals.UserName, "'", "''") & "'", "DTUSER")

                                If ProvEmp <> "" Then
                                    _ProvEmp = ProvEmp
                                End If

                                Me._R1SlipGuid = ""
                                Me.LinkedR1Slip = Nothing
                                Me.VerifyNeedR1 = False
                                linkKept = True
                                Exit For
                            End If

                            ' Both classes are marked as having a closed related form before the
                            ' silent delete of this T4 through its own screen.
                            cand.taxslipclass.SetClosedRelatedForm(True)
                            Me.ClosedRelatedForm = True

                            cand.dataentryscreen.SilentDelete = True

                            cand.dataentryscreen.deleteslip(Nothing, Nothing)
                            Me.LinkedR1Slip = Nothing
                            declass.linkedT4slip = Nothing
                            ' Marks both GUIDs "NIL" so GetLinkedSlip will not create a new
                            ' partner for a slip that is being deleted.
                            declass._slipguid = "NIL"
                            _SlipGuid = "NIL"
                            declass.UpdatePositionIndicator("")
                            Exit For

                        Catch ex As Exception

                        End Try
                    End If
                Next

                ' After a deletion every screen is told its related form closed, and the
                ' recalculation is skipped because the slip is gone.
                If Not linkKept Then
                    For Each cand In orig
                        cand.taxslipclass.SetClosedRelatedForm(True)
                    Next
                    skipRecalc = True
                End If

                ' handle adds
            Else
                ' add or change the values on the linked slip
                Dim linkedSlipX As T4Slip = declass.GetLinkedSlip()
                ' The R1's GetLinkedSlip returns its T4. This class moves onto that T4 before R1
                ' values are copied, so the data lands on the right record.
                MoveToSelectedSlipDirect(linkedSlipX.T4_ID)
                MoveData("R1_2_T4", Me, declass, False)
            End If
        Else
            ' handle all the other slip types
        End If

        If skipRecalc = False Then
            DoCalculationsOnThisDataEntryForm("")
            UpdateRow(Me)
        End If

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & T0.ElapsedTimeAsString & ")")
        UpdadeDependStackCount_1 = 0

    End Sub
    ''' <summary>
    ''' When focus events are being ignored, the flag is consumed here and nothing else runs.
    ''' Otherwise the company is refreshed, the data is reloaded from the database if already
    ''' loaded, and the tab stops are marked for reset.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus = True Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() = True Then
            Exit Sub
        End If

        Me.RefreshCompanyObject(CompanyNumber, False)

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass = True Then
            SkipMoveData = 2
            RefreshFromDatabase()
        End If

        Me.NeedToResetTabStops = True
    End Sub
    ''' <summary>
    ''' Leaving the form recalculates the slip, which also saves the row, and then commits the P
    ''' connection.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        If Me.IgnoreLoseFocus = True Then
            Exit Sub
        End If

        SkipMoveData = 0
        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")
        Call DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    ''' <summary>
    ''' Pending edits are committed before the form moves to another slip.
    ''' </summary>
    Public Sub BeforeNavigate()
        Call DataAccessInterface.CommitTaxSlipConnectionP(False)
        LastIDAdded = -3

    End Sub
    ''' <summary>
    ''' FormIsClosing is set first so AfterDelete does not ask to close a form that is already
    ''' closing when the incomplete slip is removed.
    ''' </summary>
    Public Sub Closing()

        FormIsClosing = True
        Call DataAccessInterface.CommitTaxSlipConnectionP(False)
        Call DeleteIncompleteSlip()

    End Sub

    ''' <summary>
    ''' A freshly opened form starts without a snapshot and with its tab stops marked for reset.
    ''' </summary>
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.AddSlip)
    End Sub
    ''' <summary>
    ''' InitFields clears the record and then InitFieldsDef applies the defaults, in that order so
    ''' the defaults are not wiped.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.DeleteSlip)
    End Sub
    ''' <summary>
    ''' Deleting the last slip of a displayed form shows a message and asks for the form to close.
    ''' This is skipped while the form is closing or the company is changing.
    ''' </summary>
    Public Sub AfterDelete()
        If ToBeDisplayed = True Then
            If Me.RecordCount = 0 And FormIsClosing = False And CompanyNumberControl.CompanyNumberChanging = False Then
                RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
                RaiseEvent CloseRequestedEvent(Me)
            End If
        End If
    End Sub

    Public Sub PageChanging()
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

    ''' <summary>
    ''' Blank means the name, address and SIN text is all empty and every amount in IsActiveSlip
    ''' sums to zero.
    ''' </summary>
    Private Function BlankForm() As Boolean

        Dim s As String

        s = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _City & _Postal & _SIN

        If s.Trim.Length = 0 And IsActiveSlip() = False Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Copies the name and address into the shared AddressSnapshot, which is cleared first so
    ''' nothing is left from an earlier copy. PasteAddress reads it back into a slip.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()

        AddressSnapshot.Firstname1 = _FirstName
        AddressSnapshot.LastName1 = _LastName
        AddressSnapshot.Initial1 = _Initial
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country

    End Sub
    Public Overrides Sub PasteAddress()
        _FirstName = AddressSnapshot.Firstname1
        _LastName = AddressSnapshot.LastName1
        _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country

        ' Recalculates after a paste so the print name is rebuilt and the row is saved.
        DoCalculationsOnThisDataEntryForm("")

    End Sub

#End Region

    ''' <summary>
    ''' Opens this employee's T4A, matched by SIN within the company, and refuses when the SIN is
    ''' empty. When there is no match, a T4A is created on the main connection with the name,
    ''' address, SIN and year copied over. Any open T4A form then reloads its data before the
    ''' request to open that record.
    ''' </summary>
    Sub CodeBlock5(sender As System.Object, e As System.EventArgs)
        If _SIN.Length = 0 Then

            RemoteClass.ShowMessageBox(EF(169, "The S.I.N. must be entered before switching to the employee's T4A.", "Entrer le NAS avant de remplir le T4A de l'employé."), EF(170, "S.I.N. Missing", "NAS manquant"))

            Exit Sub
        End If

        Dim t4A As New T4ASlip(True)
        t4A.CompanyNumber = CompanyNumber
        t4A.RefreshMasterDataSet(False)
        t4A.MoveFirst(False)

        Dim id As Double = t4A.FindFirst("SIN = '" & Replace(_SIN, "'", "''") & "' and companynumber = '" & Replace(CompanyNumber, "'", "''") & "'")
        If id = -1 Then
            t4A = New T4ASlip(True)
            t4A.CompanyNumber = CompanyNumber
            t4A.InitFieldsDef()
            t4A._FirstName = _FirstName
            t4A._LastName = _LastName
            t4A._Initial = _Initial

            t4A._Address1 = _Address1
            t4A._Address2 = _Address2
            t4A._City = _City
            t4A._Country = _Country
            t4A._Postal = _Postal

            t4A._SIN = _SIN
            t4A._Year = _TaxYear

            Call DataAccessInterface.CreateTaxslipConnection()
            t4A.NewSlipDirect(DataAccessInterface.DTMain)
            Call DataAccessInterface.CloseTaxslipConnection()
            Call DataAccessInterface.CloseTaxslipConnectionP()

            id = t4A.T4A_ID

            Call RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("T4A")
        End If

        Call RemoteClass.OpenFormRequest("T4A", 1, id)

    End Sub
    ''' <summary>
    ''' Opens the partner RL-1 for a "QC" slip that is not blank, creating it if needed.
    ''' IgnoreNextACC is set before the open request, and the toolbar is switched to R1 navigation
    ''' afterwards.
    ''' </summary>
    Sub CodeBlock7(sender As System.Object, e As System.EventArgs)

        If (_ProvEmp <> "QC") Then
            Exit Sub
        End If

        If BlankForm() = True Then
            Exit Sub
        End If

        Dim R1 As R1Slip = Me.GetLinkedSlip(True)
        If R1 Is Nothing Then Exit Sub

        Globals2.IgnoreNextACC = True

        Call RemoteClass.OpenFormRequest("R1", 1, R1.R1_ID)
        Me.DataEntryScreensPointer.ConfigureNavigationToolBar("R1")
    End Sub
    Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        Call RemoteClass.OpenFormRequest("T4SUM", 1, -1)
    End Sub
    ''' <summary>
    ''' Toggles the slip between adjusted and unadjusted unless the company has locked adjustments.
    ''' Pending edits are committed first, and LinkedR1Slip is cleared so the partner is resolved
    ''' again. The slip is then recalculated and saved, and the summary forms and, for "QC", the R1
    ''' forms reload their data. After an adjustment a tip is shown.
    ''' </summary>
    Sub CodeBlock1(sender As System.Object, e As System.EventArgs)

        DataAccessInterface.CommitTaxSlipConnectionP(False)
        Call RefreshCompanyObject(CompanyNumber, False)

        If CompanyObject._T4RL1LockAdjustments = True Then
            MsgBox(EF(2070, "T4/RL-1 adjust/unadjust is disabled for this company. (See Company > Edit > Adjustment Options.)", "La fonction ajuster/désajuster est désactivée pour cette entreprise. (Voir Entreprise > Édition > Options d'ajustement.)"))
            Exit Sub
        End If

        Dim R1 As R1Slip
        If _Adjusted = True Then

            LinkedR1Slip = Nothing
            R1 = UnAdjustSlip(Nothing)

        Else
            LinkedR1Slip = Nothing
            R1 = AdjustSlip(Nothing)
        End If

        DoCalculationsOnThisDataEntryForm("")

        DataAccessInterface.CloseAllConnections(False)

        Call RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("T4SUM")

        If _ProvEmp = "QC" Then
            Call RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("R1")
            Call RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("R1SUM")
        End If

        If _Adjusted = True Then
            Call RemoteClass.SpecialFunction_TIP(Me, 1)
        End If

    End Sub
    ''' <summary>
    ''' Opens the company form.
    ''' </summary>
    Sub CodeBlock3(sender As System.Object, e As System.EventArgs)
        Call RemoteClass.OpenFormRequest("COMPANY", 3, -1)
    End Sub
    Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()
    End Sub
    ''' <summary>
    ''' Forces the province of employment to "QC" and recalculates, which moves CPP into QPP and
    ''' enables the RL-1 button.
    ''' </summary>
    Sub CodeBlock4(sender As System.Object, e As System.EventArgs)
        _ProvEmp = "QC"
        DoCalculationsOnThisDataEntryForm("")

    End Sub
    ''' <summary>
    ''' The sender's Tag holds "HOST.FIELD" or "HOST.FIELD.N", for example "company.name1.3" opens
    ''' COMPANY at 3 with field _NAME1. N defaults to 1. Only COMPANY gets its field focused. Any
    ''' failure shows a message instead of being thrown.
    ''' </summary>
    Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Dim sarray As Array
        Dim fname As String
        Dim host As String
        Dim fld As Integer
        Dim cntrl As System.Windows.Forms.Control
        Dim coDeClass As Company

        Try

            sarray = Split(sender.Tag, ".")
            host = sarray(0).ToString.ToUpper
            fname = sarray(1).ToString.ToUpper
            If Not fname.StartsWith("_") Then
                fname = "_" & fname
            End If
            If sarray.Length = 3 Then

                fld = sarray(2)
            Else
                fld = 1
            End If

            RemoteClass.OpenFormRequest(host, fld, -1)

            If host = "COMPANY" Then
                coDeClass = New Company(True, False)

                coDeClass = GetAssociatedDeClass(host)
                cntrl = coDeClass.GControl(fname)
                cntrl.Focus()

            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub
End Class
