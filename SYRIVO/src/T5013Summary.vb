' Builds the T5013 summary record for one company by rolling up values from the slip table and
' from the S1, S2, S6, S8, S10, S12, S52 and S125 schedule records. TotalReturn is the full
' rebuild: it zeroes totals, runs the per-schedule TotalReturnSx routines in a fixed order, then
' TotalSummary reads, recalculates and saves every slip row while summing slip values into summary
' fields. UpdateDependentData is the incremental path: when one slip or schedule is saved, it
' applies only the difference between that record's new and original values. A summary field
' flagged in the summary's overrides is left as it is, and IsFlipSideOverridden also protects
' fields whose mapped slip field is overridden on the slip side. Schedule detail is written into
' 25 numbered D slots (amount plus three texts) and 10 E slots (texts only), each tagged with a
' SOURCE string "schedule/box/id" that FindAvailableSlot uses to reuse or claim slots.
Imports Common
Imports Common.Globals
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports DevExpress.XtraReports.UI

Public Class T5013Summary
    Inherits T5013_Summary_Fields

    ''' <summary>
    ''' Raised near the end of DoCalculationsOnThisDataEntryForm, once its early-exit checks have
    ''' passed, with this table name and ActionType.UpdateRow so that listeners can react to the
    ''' recalculated summary.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Carries a single Enabled flag. In this file it is only cleared (on Opening, on
    ''' CompanyNumberChanged2 and after each recalculation) and tested in InitFieldsDef, where the
    ''' branch body is empty.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean

    End Structure
    Private SS As Snapshot

    Private Loading As Boolean
    Private UpdateGBFromSlipsToSummary As Boolean
    ''' <summary>
    ''' Collects "schedule~section" strings, such as "S2~E", each time FindAvailableSlot finds
    ''' neither a matching slot nor a free one. TotalReturn clears it at the start of a full
    ''' rebuild.
    ''' </summary>
    Private MissingInfo As New ArrayList
    ''' <summary>
    ''' Created on first need in DoCalculationsOnThisDataEntryForm and shared by every TEXT2/TEXT3
    ''' tooltip after that. Dispose releases it.
    ''' </summary>
    Private FieldToolTip As ToolTip
    ''' <summary>
    ''' isDirect builds a hidden, non-displayed instance with its own data connection, and
    ''' isDirectPersistent chooses the persistent "P" connection for it. The default builds the
    ''' on-screen form: it always uses the persistent connection, saves in the background, links to
    ''' the T5013 slip form and hooks the add events.
    ''' </summary>
    Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()

        'Access the parameters in the shared class
        TableName = "T5013SUM"
        ' A summary row is keyed by CompanyNumber alone, so each company has at most one summary
        ' row.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013SUM_ID"
        FormTitle = "T5013 summary"

        ' With AutoAddAtEof off, moving past the last record does not create a new summary row.
        AutoAddAtEof = False
        ' InitFields runs before AssociatedForms is cleared, so the constructor always starts with
        ' an empty association list. The non-direct branch below then adds "T5013".
        InitFields()
        AssociatedForms.Clear()

        ' Hidden instances are used by roll-up code that only needs the data. They take no part in
        ' the form's add events or the link to the slip form.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                ' Both the persistent and the non-persistent branch create the connection first
                ' and then copy the matching DTMain object into DTCrudx. DTCrudx is the accessor
                ' that the later slip reads (GetDR/CloseDR) go through.
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' The displayed form saves through a background worker. It takes the persistent
            ' connection, so its writes share the connection that TotalSummary commits and closes.
            UseBackgroundWorkerOnUpdate = True
            Call AssociatedForms.Add("T5013")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' BeforeAdd resets the fields and applies defaults (allocation method "A", current
            ' company) whenever the user adds a summary record.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        ' Writes a trace line that records whether this instance is visible or hidden.
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    ''' <summary>
    ''' Points the summary at the globally current company before any load or calculation.
    ''' </summary>
    Sub Setup()

        CompanyNumber = CurrentCompanyNumber

    End Sub

    ''' <summary>
    ''' Used by the form driver to hang a hidden T5013 slip object under this summary. deDriver is
    ''' late-bound, so Add and AddEventHandlersForHiddenClasses are resolved at run time.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        '-----------------------------------------------------------
        'This is how we put a slave under a master at the driver level (deKeyInController is the drivers name)
        Dim t5013Slip1 As T5013Slip
        ' Only the "T5013" request is handled. Any other str leaves the driver unchanged.
        If str = "T5013" Then
            t5013Slip1 = New T5013Slip(True)
            ' The hidden slip is told about the summary and the S50 and S19 schedule forms, so its
            ' own dependent-update calls can reach them.
            t5013Slip1.AssociatedForms.Add("T5013SUM")
            t5013Slip1.AssociatedForms.Add("T5013S50")
            t5013Slip1.AssociatedForms.Add("T5013S19")
            deDriver.Add(t5013Slip1)
            deDriver.AddEventHandlersForHiddenClasses(t5013Slip1)

        End If

        '----------------------------
    End Sub
    Sub Setup3()

    End Sub

    ''' <summary>
    ''' Derives the summary fields that depend only on other summary fields. It runs after every
    ''' roll-up (TotalSummary) and on every on-screen recalculation.
    ''' </summary>
    Public Sub InternalCalculations()

        ' The Yes/No check-box pairs are reconciled only when the form is displayed. Hidden
        ' instances skip this step.
        If ToBeDisplayed Then
            FixRelatedCheckBoxes("_FiledBeforeNo", "_FiledBefore")
            FixRelatedCheckBoxes("_IsLimitedNo", "_IsLimited")
            FixRelatedCheckBoxes("_IsFinalReturnNo", "_IsFinalReturn")
            FixRelatedCheckBoxes("_IsInactiveNo", "_IsInactive")
            FixRelatedCheckBoxes("_English", "_French")
            FixRelatedCheckBoxes("_PubliclyTradedNo", "_PubliclyTraded")
            FixRelatedCheckBoxes("_JurisdictionsNo", "_Jurisdictions")
            FixRelatedCheckBoxes("_IsMemberNo", "_IsMember")
            FixRelatedCheckBoxes("_IsRentalPrincipalResidenceNo", "_IsRentalPrincipalResidence")
            FixRelatedCheckBoxes("_PaidSomeoneNo", "_PaidSomeone")
            FixRelatedCheckBoxes("_CulturalEcoGiftsNo", "_CulturalEcoGifts")
            FixRelatedCheckBoxes("_AllocateRenouncedNo", "_AllocateRenounced")
            FixRelatedCheckBoxes("_ScientificResearchNo", "_ScientificResearch")
            FixRelatedCheckBoxes("_EarnITCNo", "_EarnITC")
            FixRelatedCheckBoxes("_ExplorationDevelopNo", "_ExplorationDevelop")
            FixRelatedCheckBoxes("_AllocateTaxNo", "_AllocateTax")
            FixRelatedCheckBoxes("_MakeElectionsNo", "_MakeElections")
            FixRelatedCheckBoxes("_IsNonResidentNo", "_IsNonResident")
            FixRelatedCheckBoxes("_DidNR4TaxNo", "_DidNR4Tax")
            FixRelatedCheckBoxes("_DidNR4No", "_DidNR4")
            FixRelatedCheckBoxes("_IsForeignPropertyNo", "_IsForeignProperty")
            FixRelatedCheckBoxes("_IsIFRSNo", "_IsIFRS")
        End If

        ' Cost per unit is total cost divided by units acquired, then rounded. For example, 10,000
        ' over 400 units gives 25.00. An overridden value is kept.
        If Not IsOverridden("CostPerUnit") Then _CostPerUnit = RoundCur(DivZ(_TotalCostOfUnits, _UnitsAcquired))
        ' Moves the slip count into the counter that matches the return type. For example, with
        ' _IsT5013A True, _T5013ASlips 0 and _T5013Slips 7, the result is 7 and 0. The move is
        ' skipped if the target counter is already non-zero or overridden.
        If _IsT5013A And _T5013ASlips = 0 And Not IsOverridden("T5013ASlips") Then
            _T5013ASlips = _T5013Slips
            _T5013Slips = 0
        ElseIf Not _IsT5013A And _T5013Slips = 0 And Not IsOverridden("T5013Slips") Then
            _T5013Slips = _T5013ASlips
            _T5013ASlips = 0
        End If

        ' The partnership code is "1" when the limited flag is set and "0" otherwise.
        _PartnershipCode = IIf(_IsLimited, "1", "0")
        Dim x As String

        ' Clears E slots 01 to 10 whose SOURCE schedule part starts with "SUM", unless their TEXT2
        ' is overridden. Such entries do not survive a recalculation. The slot name is built as,
        ' for example, i=3 giving "AT_GB_E03_" and i=10 giving "AT_GB_E10_".
        For i As Integer = 1 To 10
            x = "AT_GB_E" & Right$("0" & i.ToString, 2) & "_"

            If Not IsOverridden(x & "TEXT2") Then
                Dim a = GetSourceSchedule(GetValueByProperty(x & "SOURCE"))
                ' Slots fed by a schedule (for example "S2/105-1/7") or left empty are kept
                ' untouched by this loop.
                If Not a.StartsWith("SUM") Then Continue For
                SetValueByProperty(x & "TEXT2", "")
                SetValueByProperty(x & "TEXT3", "")
                SetValueByProperty(x & "SOURCE", "")
            End If
        Next
        ' Builds the printed contact name from trimmed first and last names. The outer Trim
        ' removes the joining space, so a blank first name yields just the surname.
        _ContactNameToPrint = Trim(Trim(_ContactFirstName) & " " & Trim(_ContactSurname))
    End Sub

    ''' <summary>
    ''' source selects which totals are cleared before they are rebuilt. "SLIP" clears slip-fed
    ''' fields only. "S2", "S6" and "S12" clear only the GB slots tagged with that schedule. "ALL"
    ''' does both. Any other value clears nothing.
    ''' </summary>
    Public Sub ZeroTotals(Optional source As String = "ALL")
        '------------------------------------------------------
        'This routine clears out all the accumulated totals 
        '   prior to a rebuild operation
        '------------------------------------------------------
        If source = "SLIP" Or source = "ALL" Then
            ' Slip-fed counters and amounts are zeroed only when not overridden, so a value typed
            ' in by the user survives a rebuild.
            If Not IsOverridden("T5013SLIPS") Then _T5013Slips = 0
            If Not IsOverridden("T5013ASLIPS") Then _T5013ASlips = 0
            If Not IsOverridden("UnitsAcquired") Then _UnitsAcquired = 0
            If Not IsOverridden("TotalCostOfUnits") Then _TotalCostOfUnits = 0
            If Not IsOverridden("LimitedRecourseAmounts") Then _LimitedRecourseAmounts = 0
            If Not IsOverridden("AtRiskAdjustments") Then _AtRiskAdjustments = 0
            If Not IsOverridden("OtherIndirectReductions") Then _OtherIndirectReductions = 0
            ' These totals are zeroed whatever their override state, because TotalSummary
            ' recomputes them on every slip pass.
            _UnitsOwned = 0
            _PartnersShare = 0
            _IncomeAllocated = 0
            _CapitalStart = 0
            _CapitalContributed = 0
            _OtherAdjustments = 0
            _Drawings = 0
            _CapitalEnd = 0
            _AdjustedAtRiskAmt = 0
        End If
        ' The GB D and E slots are cleared for schedule calls and for "ALL", but never for "SLIP".
        ' Slip-fed slot values are handled by TotalSummary's mapping loop instead.
        If source = "S2" Or source = "S6" Or source = "S12" Or source = "ALL" Then
            Dim f As String
            For i As Integer = 1 To 25
                f = "AT_GB_D" & Right$("0" & i.ToString, 2) & "_"
                ' A slot is protected when its AMOUNT is overridden on the summary or when the
                ' slip field mapped to it is overridden on the slip side.
                If Not IsOverridden(f & "AMOUNT") And Not IsFlipSideOverridden(f & "AMOUNT") Then
                    ' For a schedule call, only slots whose SOURCE begins with that schedule are
                    ' emptied. For example, "S2/103" is cleared by ZeroTotals("S2") but left alone
                    ' by ZeroTotals("S6"). Emptying SOURCE is what marks a slot free for
                    ' FindAvailableSlot.
                    If source = "ALL" Or source = GetSourceSchedule(GetValueByProperty(f & "SOURCE")) Then
                        SetValueByProperty(f & "AMOUNT", 0)
                        SetValueByProperty(f & "TEXT1", "")
                        SetValueByProperty(f & "TEXT2", "")
                        SetValueByProperty(f & "TEXT3", "")
                        SetValueByProperty(f & "SOURCE", "")
                    End If
                End If
            Next

            ' E slots have no amount, so TEXT2 is the field checked for overrides, and only TEXT2,
            ' TEXT3 and SOURCE are reset.
            For i As Integer = 1 To 10
                f = "AT_GB_E" & Right$("0" & i.ToString, 2) & "_"
                If Not IsOverridden(f & "TEXT2") And Not IsFlipSideOverridden(f & "TEXT2") Then
                    If source = "ALL" Or source = GetSourceSchedule(GetValueByProperty(f & "SOURCE")) Then
                        SetValueByProperty(f & "TEXT2", "")
                        SetValueByProperty(f & "TEXT3", "")
                        SetValueByProperty(f & "SOURCE", "")
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True when fieldName (a summary field) is fed by a slip field that the slip side
    ''' lists in its overrides. It prefers the slip object of an open T5013 form. If there is none,
    ''' it loads one for this company from the T5013 table, which means a database read on each such
    ''' call.
    ''' </summary>
    Function IsFlipSideOverridden(ByVal fieldName As String) As Boolean
        Dim T5013ASlip1 As T5013Slip = GetAssociatedDeClass("T5013")
        Dim dr As IDataReader
        Dim fm As T5013Slip.FieldMapping
        If T5013ASlip1 Is Nothing Then
            T5013ASlip1 = New T5013Slip(True)
            T5013ASlip1.CompanyNumber = CompanyNumber
            ' The company number is passed through SqlText so that an embedded quote cannot end
            ' the literal.
            dr = T5013ASlip1.DTCrudx.GetDR_("select * from t5013 where companynumber = '" & SqlText(CompanyNumber) & "'")
            T5013ASlip1.LoadFromDataReader(dr)
            ' When the reader yields no row, the loaded object is discarded and the function falls
            ' through to return False.
            If Not dr.Read Then T5013ASlip1 = Nothing
            DTCrudx.CloseDR_(dr)
        End If
        If Not T5013ASlip1 Is Nothing Then
            ' The first mapping whose Sum name matches, ignoring case, decides the answer. A field
            ' with no mapping is never flip-side overridden.
            For Each fm In T5013ASlip1.SpecificFieldMappings()
                If fm.Sum.ToUpper = fieldName.ToUpper Then
                    ' _Overrides is a comma-delimited list, so the slip name is matched with
                    ' commas on both sides. That way "CCA" does not match "CCA2".
                    If T5013ASlip1._Overrides.ToUpper.Contains("," & fm.Slip.ToUpper & ",") Then Return True
                    Return False
                End If
            Next
        Else
            Return False
        End If
        Return False

    End Function

    ''' <summary>
    ''' Doubles each single quote for use inside a SQL string literal, so A'B becomes A''B. Nothing
    ''' becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Full rebuild of the return summary. Every routine below reads fresh schedule records because
    ''' Nothing is passed as the schedule object.
    ''' </summary>
    Public Sub TotalReturn(ByVal companyNo As String)
        '-------------------------------------------------------
        'This is the procedure to roll up all the data from the
        '   slips and schedules to make up the return summary
        '-------------------------------------------------------
        ' ----- Initialize
        ZeroTotals("ALL")
        ' Clears the recalc marker and the list of items that found no slot, so both reflect only
        ' this run.
        _RecalcNeeded = ""
        MissingInfo.Clear()
        Dim requiresProration As Boolean = False

        ' Order matters. S8, S10, S12 and S125 write their results into the S1 schedule (and S10
        ' also writes into S6) and save those rows. S1 and S6 are therefore read only after them,
        ' so they see the updated values.
        Call TotalReturnS2(companyNo, Nothing)
        Call TotalReturnS8(companyNo, Nothing)
        Call TotalReturnS10(companyNo, Nothing)
        Call TotalReturnS12(companyNo, Nothing)
        Call TotalReturnS52(companyNo, Nothing)
        Call TotalReturnS125(companyNo, Nothing)

        ' S1 reloads its record from the database, so it picks up the
        ' A107/A108/A153/A232/A403/A404/A405/NetIncomeFS values the earlier routines just saved.
        Call TotalReturnS1(companyNo, Nothing)
        Call TotalReturnS6(companyNo, Nothing)

        ' A hidden slip object on the persistent connection is handed to TotalSummary. Each slip
        ' row is loaded into it in turn, and it is disposed once the pass ends.
        Dim T5013Slip1 As New T5013Slip(True)
        T5013Slip1.USEDTMAINP()
        T5013Slip1.CompanyNumber = CompanyNumber
        T5013Slip1.RefreshMasterDataSet(False)
        T5013Slip1.MoveFirst(False)

        TotalSummary(T5013Slip1, "true")
        T5013Slip1.Dispose()

    End Sub
    ''' <summary>
    ''' Set by CalculationMappings for any field it does not map. DoCalculationsOnThisDataEntryForm
    ''' then calls RefreshOtherInfo and the flag is reset.
    ''' </summary>
    Dim NeedRefreshOtherInfo As Boolean

    ''' <summary>
    ''' Re-runs only the schedules that write GB slots (S2, S6, S12) for the current company. It
    ''' clears the request flag before it starts.
    ''' </summary>
    Public Sub RefreshOtherInfo()
        NeedRefreshOtherInfo = False
        Call TotalReturnS2(CompanyNumber, Nothing)
        Call TotalReturnS6(CompanyNumber, Nothing)
        Call TotalReturnS12(CompanyNumber, Nothing)

    End Sub

    ''' <summary>
    ''' Moves Schedule 1 net income for tax into exactly one of the four limited-partnership income
    ''' fields. Which one is chosen by the schedule's transfer box. deClass, when given, is the
    ''' in-memory schedule being saved. Otherwise the schedule is loaded for companyNumber.
    ''' </summary>
    Public Sub TotalReturnS1(ByVal companyNumber As String, Optional deClass As Object = Nothing)
        Try
            Dim whereClause As String = "CompanyNumber='" & companyNumber & "'"
            Dim deClassS1 As T5013S1Schedule = Nothing
            If deClass Is Nothing Then
                deClassS1 = New T5013S1Schedule(True, False)
                deClassS1.CompanyNumber = companyNumber
                deClassS1.RefreshMasterDataSet(False)
                deClassS1.MoveFirst(False)
            Else
                deClassS1 = deClass
            End If

            ' All four targets are zeroed first, so changing the transfer box moves the amount
            ' rather than copying it. Overridden fields on either side keep their values.
            If Not IsOverridden("LimitedFarming") And Not IsFlipSideOverridden("_LimitedFarming") Then _LimitedFarming = 0
            If Not IsOverridden("LimitedFishing") And Not IsFlipSideOverridden("_LimitedFishing") Then _LimitedFishing = 0
            If Not IsOverridden("LimitedBusiness") And Not IsFlipSideOverridden("_LimitedBusiness") Then _LimitedBusiness = 0
            If Not IsOverridden("LimitedRental") And Not IsFlipSideOverridden("_LimitedRental") Then _LimitedRental = 0

            ' Box "22", for example, puts _NetIncomeForTax into _LimitedBusiness. Any other code,
            ' including blank, leaves all four at zero.
            Select Case deClassS1._TransferItemDToSummaryBox

                Case "20"
                    If Not IsOverridden("LimitedFarming") And Not IsFlipSideOverridden("_LimitedFarming") Then _LimitedFarming = deClassS1._NetIncomeForTax
                Case "21"
                    If Not IsOverridden("LimitedFishing") And Not IsFlipSideOverridden("_LimitedFishing") Then _LimitedFishing = deClassS1._NetIncomeForTax
                Case "22"
                    If Not IsOverridden("LimitedBusiness") And Not IsFlipSideOverridden("_LimitedBusiness") Then _LimitedBusiness = deClassS1._NetIncomeForTax
                Case "23"
                    If Not IsOverridden("LimitedRental") And Not IsFlipSideOverridden("_LimitedRental") Then _LimitedRental = deClassS1._NetIncomeForTax
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, , "TotalReturnS1")

        End Try

    End Sub
    ''' <summary>
    ''' Fills GB slots from Schedule 2. The four totals go to D slots for boxes 103 to 106. Each
    ''' non-zero Part 2 detail row then adds D/E entries whose SOURCE ends in the row id.
    ''' </summary>
    Public Sub TotalReturnS2(ByVal companyNumber As String, Optional deClass As Object = Nothing)
        '--------------------------------
        ' Schedule 2
        '--------------------------------
        Try

            ' This clause is reused below for the Part 2 query, with the company number quoted
            ' through SqlText.
            Dim whereClause As String = "CompanyNumber='" & SqlText(companyNumber) & "'"
            Dim deClassS2 As T5013S2Schedule = Nothing
            If deClass Is Nothing Then
                deClassS2 = New T5013S2Schedule(True, False)
                deClassS2.CompanyNumber = companyNumber
                deClassS2.RefreshMasterDataSet(False)
                deClassS2.MoveFirst(False)
            Else
                deClassS2 = deClass
            End If

            ' Stale S2 entries are removed before they are re-added, so a total that dropped to
            ' zero leaves no slot behind.
            ZeroTotals("S2")
            ' Totals A and B share box 103. For example, 500 plus 250 writes 750. A sum of zero or
            ' less writes nothing.
            If deClassS2._Total_A + deClassS2._Total_B > 0 Then
                ' FindAvailableSlot reuses the slot already tagged "S2/103", or else takes the
                ' first untagged slot. A zero result means the slot is locked by an override or
                ' none is free, and then nothing is written.
                Dim idx As Integer = FindAvailableSlot("S2", "D", "103", 0)
                If idx > 0 Then
                    Dim x As String = "AT_GB_D" & Right$("0" & idx.ToString, 2) & "_"
                    SetValueByProperty(x & "AMOUNT", deClassS2._Total_A + deClassS2._Total_B)
                    SetValueByProperty(x & "TEXT2", "103")
                    ' EF receives a number together with an English and a French label for the
                    ' slot description.
                    SetValueByProperty(x & "TEXT3", EF(2109, "Charitable donations and gifts (Sch 2)", "Dons de bienfaisance et autres dons (Annexe 2)"))
                    ' The "S2/103" tag is what FindAvailableSlot and ZeroTotals("S2") later match
                    ' on.
                    SetValueByProperty(x & "SOURCE", "S2/103")
                End If
            End If
            If deClassS2._Total_C + deClassS2._Total_D > 0 Then
                Dim idx As Integer = FindAvailableSlot("S2", "D", "104", 0)
                If idx > 0 Then
                    Dim x As String = "AT_GB_D" & Right$("0" & idx.ToString, 2) & "_"
                    SetValueByProperty(x & "AMOUNT", deClassS2._Total_C + deClassS2._Total_D)
                    SetValueByProperty(x & "TEXT2", "104")
                    SetValueByProperty(x & "TEXT3", EF(2110, "Gifts of cultural property and eco. sensitive land (Sch 2)", "Dons de biens culturels et de terres écosensibles (Annexe 2)"))
                    SetValueByProperty(x & "SOURCE", "S2/104")
                End If
            End If
            If deClassS2._Total_E > 0 Then
                Dim idx As Integer = FindAvailableSlot("S2", "D", "105", 0)
                If idx > 0 Then
                    Dim x As String = "AT_GB_D" & Right$("0" & idx.ToString, 2) & "_"
                    SetValueByProperty(x & "AMOUNT", deClassS2._Total_E)
                    SetValueByProperty(x & "TEXT2", "105")
                    SetValueByProperty(x & "TEXT3", EF(2111, "Federal political contributions (Sch 2)", "Contributions politiques fédérales (Annexe 2)"))
                    SetValueByProperty(x & "SOURCE", "S2/105")
                End If
            End If
            If deClassS2._Total_F > 0 Then
                Dim idx As Integer = FindAvailableSlot("S2", "D", "106", 0)
                If idx > 0 Then
                    Dim x As String = "AT_GB_D" & Right$("0" & idx.ToString, 2) & "_"
                    SetValueByProperty(x & "AMOUNT", deClassS2._Total_F)
                    SetValueByProperty(x & "TEXT2", "106")
                    SetValueByProperty(x & "TEXT3", EF(2112, "Provincial or territorial political contributions (Sch 2)", "Contributions politiques provinciales ou territoriales (Annexe 2)"))
                    SetValueByProperty(x & "SOURCE", "S2/106")

                End If
            End If
            '------------------------------------
            '   Schedule 2 Part 2
            '------------------------------------

            Dim ds As New DataSet

            ' Only detail rows with a non-zero Col0_Currency are read, in section then line order,
            ' so slots are claimed in that order.
            DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T5013S2GB", "Select * From T5013S2GB Where Col0_Currency<>0 And " & whereClause & " Order by SectionCode, LineNumber")
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim col0 As String = IfNull(dr("SectionCode"), "")
                ' Sections A and B feed the box 103 family and sections C and D the box 104
                ' family. E and F are handled further down.
                Dim sectionAorB As Boolean = (col0 = "A" Or col0 = "B")
                Dim sectionCorD As Boolean = (col0 = "C" Or col0 = "D")
                Dim col1 As Decimal = IfNull(dr("Col1_Currency"), 0)
                Dim col1T As String = IfNull(dr("Col1_Text"), "")
                Dim col2T As String = IfNull(dr("Col2_Text"), "")
                Dim col3T As String = IfNull(dr("Col3_Text"), "")
                Dim col3D As String = IfNull(dr("Col3_Date"), "")
                ' A valid date is reformatted as day-month name-year text. Anything that is not a
                ' date stays as read and is skipped by the IsDate tests below.
                If IsDate(col3D) Then col3D = Format(CDate(col3D), "dd-MMM-yyyy")
                Dim col4D As String = IfNull(dr("Col4_Date"), "")
                If IsDate(col4D) Then col4D = Format(CDate(col4D), "dd-MMM-yyyy")
                Dim col4T As String = IfNull(dr("Col4_Text"), "")
                Dim col5T As String = IfNull(dr("Col5_Text"), "")
                ' The row id becomes the third part of SOURCE, so each detail row owns its own
                ' slots. A missing id becomes 0, which FindAvailableSlot treats as "match on box
                ' only".
                Dim id As Int64 = IfNull(dr("T5013S2GB_ID"), 0)
                If sectionAorB Or sectionCorD Then
                    If col1 > 0 Then
                        ' For example, a section A row with id 42 and a Col1 of 1,200 gets a D
                        ' slot with TEXT2 "103-1" and SOURCE "S2/103-1/42".
                        Dim idx As Integer = FindAvailableSlot("S2", "D", IIf(sectionAorB, "103-1", "104-1"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_D" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "AMOUNT", col1)
                            SetValueByProperty(x & "TEXT2", IIf(sectionAorB, "103-1", "104-1"))
                            SetValueByProperty(x & "TEXT3", EF(2113, "Value of the gift", "Valeur du don"))
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(sectionAorB, "103-1/", "104-1/") & id.ToString)
                        End If
                    End If
                    ' The string comparison with "" is true for any non-empty text. Each text
                    ' column present claims its own E slot.
                    If col2T > "" Then
                        ' Only 10 E slots exist. When they are all taken, FindAvailableSlot
                        ' returns 0, records "S2~E" in MissingInfo and the text is dropped.
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(sectionAorB, "103-2", "104-2"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(sectionAorB, "103-2", "104-2"))
                            SetValueByProperty(x & "TEXT3", col2T)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(sectionAorB, "103-2/", "104-2/") & id.ToString)
                        End If
                    End If

                    If IsDate(col3D) Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(sectionAorB, "103-3", "104-3"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(sectionAorB, "103-3", "104-3"))
                            SetValueByProperty(x & "TEXT3", col3D)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(sectionAorB, "103-3/", "104-3/") & id.ToString)
                        End If
                    End If
                    If col4T > "" Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(sectionAorB, "103-4", "104-4"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(sectionAorB, "103-4", "104-4"))
                            SetValueByProperty(x & "TEXT3", col4T)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(sectionAorB, "103-4/", "104-4/") & id.ToString)
                        End If
                    End If
                    If col5T > "" Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(sectionAorB, "103-5", "104-5"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(sectionAorB, "103-5", "104-5"))
                            SetValueByProperty(x & "TEXT3", col5T)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(sectionAorB, "103-5/", "104-5/") & id.ToString)
                        End If
                    End If

                End If
                ' Sections E and F carry only text and dates, so they go to E slots in the 105-n
                ' and 106-n families.
                If col0 = "E" Or col0 = "F" Then
                    If col1T > "" Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(col0 = "E", "105-1", "106-1"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(col0 = "E", "105-1", "106-1"))
                            SetValueByProperty(x & "TEXT3", col1T)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(col0 = "E", "105-1/", "106-1/") & id.ToString)
                        End If
                    End If
                    If col2T > "" Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(col0 = "E", "105-2", "106-2"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(col0 = "E", "105-2", "106-2"))
                            SetValueByProperty(x & "TEXT3", col2T)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(col0 = "E", "105-2/", "106-2/") & id.ToString)
                        End If

                    End If
                    If col3T > "" Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(col0 = "E", "105-3", "106-3"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(col0 = "E", "105-3", "106-3"))
                            SetValueByProperty(x & "TEXT3", col3T)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(col0 = "E", "105-3/", "106-3/") & id.ToString)
                        End If
                    End If
                    If IsDate(col4D) Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(col0 = "E", "105-4", "106-4"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(col0 = "E", "105-4", "106-4"))
                            SetValueByProperty(x & "TEXT3", col4D)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(col0 = "E", "105-4/", "106-4/") & id.ToString)
                        End If

                    End If
                    If col5T > "" Then
                        Dim idx As Integer = FindAvailableSlot("S2", "E", IIf(col0 = "E", "105-5", "106-5"), id)
                        If idx > 0 Then
                            Dim x As String = "AT_GB_E" & Right$("0" & idx.ToString, 2) & "_"
                            SetValueByProperty(x & "TEXT2", IIf(col0 = "E", "105-5", "106-5"))
                            SetValueByProperty(x & "TEXT3", col5T)
                            SetValueByProperty(x & "SOURCE", "S2/" & IIf(col0 = "E", "105-5/", "106-5/") & id.ToString)
                        End If

                    End If

                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message, , "TotalReturnS2")

        End Try
    End Sub

    ''' <summary>
    ''' Fills the summary capital gains from Schedule 6 and writes the schedule's non-zero
    ''' adjustment and deduction totals into D slots tagged "S6/...". It has no error handler, so
    ''' exceptions reach the caller.
    ''' </summary>
    Public Sub TotalReturnS6(ByVal companyNumber As String, Optional deClass As Object = Nothing)
        '--------------------------------
        ' Schedule 6
        '--------------------------------
        Dim whereClause As String = "CompanyNumber='" & companyNumber & "'"
        Dim deClassS6 As T5013S6Schedule = Nothing
        If deClass Is Nothing Then
            deClassS6 = New T5013S6Schedule(True, False)
            deClassS6.CompanyNumber = companyNumber
            deClassS6.RefreshMasterDataSet(False)
            deClassS6.MoveFirst(False)
        Else
            deClassS6 = deClass
        End If
        ' S6-tagged slots are cleared first so that they can be rebuilt from the current schedule
        ' values.
        ZeroTotals("S6")
        If Not IsOverridden("CapGains") And Not IsFlipSideOverridden("_CapGains") Then _CapGains = deClassS6._TotalCapGains
        ' These slots are written for any non-zero amount, negative ones included, unlike the
        ' positive-only tests in TotalReturnS2.
        If deClassS6._KAdjustTotal <> 0 Then
            Dim x As Integer = FindAvailableSlot("S6", "D", "70-18", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS6._KAdjustTotal)
                SetValueByProperty(y & "TEXT2", "70-18")
                SetValueByProperty(y & "TEXT3", EF(2114, "Capital gains inclusion adjustment (Sch 6)", "Rajustement d'inclusion pour gains en capital (Annexe 6)"))
                SetValueByProperty(y & "SOURCE", "S6/70-18")
            End If
        End If
        If deClassS6._DeductionA <> 0 Then
            Dim x As Integer = FindAvailableSlot("S6", "D", "70-2", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS6._DeductionA)
                SetValueByProperty(y & "TEXT2", "70-2")
                SetValueByProperty(y & "TEXT3", EF(2115, "Qualified small business corporation shares (Sch 6)", "Actions admissibles de petite entreprise (Annexe 6)"))
                SetValueByProperty(y & "SOURCE", "S6/70-2")
            End If
        End If
        If deClassS6._DeductionB <> 0 Then
            Dim x As Integer = FindAvailableSlot("S6", "D", "70-3", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS6._DeductionB)
                SetValueByProperty(y & "TEXT2", "70-3")
                SetValueByProperty(y & "TEXT3", EF(2116, "QFP and qualified fishing property (Sch 6)", "Biens agricoles admissibles (BAA) et biens de pêche admissibles (Annexe 6)"))
                SetValueByProperty(y & "SOURCE", "S6/70-3")
            End If
        End If
        If deClassS6._DeductionC <> 0 Then
            Dim x As Integer = FindAvailableSlot("S6", "D", "70-4", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS6._DeductionC)
                SetValueByProperty(y & "TEXT2", "70-4")
                SetValueByProperty(y & "TEXT3", EF(2117, "QFP and ... mortgage foreclosures (Sch 6)", "Saisie de BAA et de biens de pêche admissibles hypothéqués (Annexe 6)"))
                SetValueByProperty(y & "SOURCE", "S6/70-4")
            End If
        End If
        If deClassS6._DeductionS10 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S6", "D", "70-17", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS6._DeductionS10)
                SetValueByProperty(y & "TEXT2", "70-17")
                SetValueByProperty(y & "TEXT3", EF(2118, "Farming or fishing income eligible... (Sch 6)", "Revenus agricoles ou revenus de pêche donnant droit... (Annexe 6)"))
                SetValueByProperty(y & "SOURCE", "S6/70-17")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies Schedule 8 totals into the summary CCA and into the S1 lines A107, A404 and A403,
    ''' then saves the S1 row. The timer readings taken here are not used afterwards.
    ''' </summary>
    Public Sub TotalReturnS8(ByVal companyNumber As String, Optional deClass As Object = Nothing)
        Dim tStart As Double = DateAndTime.Timer
        Dim t As Double
        Dim t1 As Double
        Dim deClassS8 As T5013S8Schedule = Nothing
        If deClass Is Nothing Then
            deClassS8 = New T5013S8Schedule(True, False)
            deClassS8.CompanyNumber = companyNumber
            deClassS8.RefreshMasterDataSet(False)
            deClassS8.MoveFirst(False)
        Else
            deClassS8 = deClass
        End If
        t = DateAndTime.Timer

        ' The S1 object of an open S1 form is preferred, so the change shows on that form.
        ' Otherwise S1 is loaded from the database for companyNumber.
        Dim deClassS1 As T5013S1Schedule = GetAssociatedDeClass("T5013S1")
        If deClassS1 Is Nothing Then
            deClassS1 = New T5013S1Schedule(True, False)
            deClassS1.CompanyNumber = companyNumber
            deClassS1.RefreshMasterDataSet(False)
            deClassS1.MoveFirst(False)
        End If
        t1 = DateAndTime.Timer
        ' Total12 feeds both the summary CCA and S1 line A403.
        If Not IsOverridden("CCA") And Not IsFlipSideOverridden("_CCA") Then _CCA = deClassS8._Total12
        If Not deClassS1.IsOverridden("A107") Then deClassS1._A107 = deClassS8._Total10
        If Not deClassS1.IsOverridden("A404") Then deClassS1._A404 = deClassS8._Total11
        If Not deClassS1.IsOverridden("A403") Then deClassS1._A403 = deClassS8._Total12
        ' The S1 row is saved here so that TotalReturnS1, which reloads S1, sees these values.
        deClassS1.UpdateRow()

    End Sub

    ''' <summary>
    ''' Pushes Schedule 10 results into Schedule 6 (election and deduction) and Schedule 1 (A108,
    ''' A153, A405), then saves both rows. It writes nothing into the summary itself.
    ''' </summary>
    Public Sub TotalReturnS10(ByVal companyNo As String, Optional deClass As Object = Nothing)
        '--------------------------------
        ' Schedule 10
        '--------------------------------

        Dim deClassS10 As T5013S10Schedule = Nothing
        If deClass Is Nothing Then
            deClassS10 = New T5013S10Schedule(True, False)
            deClassS10.CompanyNumber = companyNo
            deClassS10.RefreshMasterDataSet(False)
            deClassS10.MoveFirst(False)
        Else
            deClassS10 = deClass
        End If

        Dim deClassS1 As T5013S1Schedule = GetAssociatedDeClass("T5013S1")
        If deClassS1 Is Nothing Then
            deClassS1 = New T5013S1Schedule(True, False)
            deClassS1.CompanyNumber = CompanyNumber
            deClassS1.RefreshMasterDataSet(False)
            deClassS1.MoveFirst(False)
            ' A freshly loaded S1 is recalculated before values are written into it. The S1 of an
            ' open form is used as it stands.
            deClassS1.DoCalculationsOnThisDataEntryForm("")
        End If

        Dim deClassS6 As T5013S6Schedule = GetAssociatedDeClass("T5013S6")
        If deClassS6 Is Nothing Then
            deClassS6 = New T5013S6Schedule(True, False)
            deClassS6.CompanyNumber = CompanyNumber
            deClassS6.RefreshMasterDataSet(False)
            deClassS6.MoveFirst(False)
            deClassS6.DoCalculationsOnThisDataEntryForm("")
        End If
        ' DeductionS10 set here is what TotalReturnS6 later places in the "S6/70-17" D slot. That
        ' is why TotalReturn runs S10 before S6.
        If Not deClassS6.IsOverridden("S10Election") Then deClassS6._S10Election = deClassS10._Excess
        If Not deClassS6.IsOverridden("DeductionS10") Then deClassS6._DeductionS10 = deClassS10._C_LesserAmount
        If Not deClassS1.IsOverridden("A108") Then deClassS1._A108 = deClassS10._B_IncomeRecaptureInclusion
        If Not deClassS1.IsOverridden("A153") Then deClassS1._A153 = deClassS10._B_ResidualIncome
        If Not deClassS1.IsOverridden("A405") Then deClassS1._A405 = deClassS10._A_CECDeduction
        ' Both rows are saved so that later reloads of S1 and S6 pick up the new values.
        deClassS1.UpdateRow()
        deClassS6.UpdateRow()
    End Sub


    ''' <summary>
    ''' Writes Schedule 12 line D1 into S1 line A232, recalculates and saves S1, then rebuilds the
    ''' "S12/..." D slots from the schedule's non-zero lines.
    ''' </summary>
    Public Sub TotalReturnS12(ByVal companyNo As String, Optional deClass As Object = Nothing)
        '--------------------------------
        ' Schedule 12
        '--------------------------------

        Dim deClassS12 As T5013S12Schedule = Nothing
        If deClass Is Nothing Then
            deClassS12 = New T5013S12Schedule(True, False)
            deClassS12.CompanyNumber = companyNo
            deClassS12.RefreshMasterDataSet(False)
            deClassS12.MoveFirst(False)
        Else
            deClassS12 = deClass
        End If

        Dim deClassS1 As T5013S1Schedule = GetAssociatedDeClass("T5013S1")
        If deClassS1 Is Nothing Then
            deClassS1 = New T5013S1Schedule(True, False)
            deClassS1.CompanyNumber = CompanyNumber
            deClassS1.RefreshMasterDataSet(False)
            deClassS1.MoveFirst(False)
        End If

        ' Only S12-tagged slots are cleared, so slots from other schedules keep their positions.
        ZeroTotals("S12")

        ' D1 goes to S1 line A232 and also to its own slot (box 93) below.
        If Not deClassS1.IsOverridden("A232") Then deClassS1._A232 = deClassS12._D1
        deClassS1.DoCalculationsOnThisDataEntryForm("")
        deClassS1.UpdateRow()

        ' Each non-zero schedule line becomes one D slot, keyed by box number. A negative value is
        ' written as well.
        If deClassS12._A9 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "90", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._A9)
                SetValueByProperty(y & "TEXT2", "90")
                SetValueByProperty(y & "TEXT3", EF(2119, "Canadian exploration expenses", "Frais d'exploration au Canada"))
                SetValueByProperty(y & "SOURCE", "S12/90")
            End If
        End If
        If deClassS12._A10 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "96", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._A10)
                SetValueByProperty(y & "TEXT2", "96")
                SetValueByProperty(y & "TEXT3", EF(2120, "Assistance for Cdn exploration expenses", "Montant de l'aide pour frais d'exploration au Canada"))
                SetValueByProperty(y & "SOURCE", "S12/96")
            End If
        End If
        If deClassS12._B8 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "91", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._B8)
                SetValueByProperty(y & "TEXT2", "91")
                SetValueByProperty(y & "TEXT3", EF(2121, "Canadian development expenses", "Frais d'aménagement au Canada"))
                SetValueByProperty(y & "SOURCE", "S12/91")
            End If
        End If
        If deClassS12._B9 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "97", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._B9)
                SetValueByProperty(y & "TEXT2", "97")
                SetValueByProperty(y & "TEXT3", EF(2122, "Assistance for Cdn development expenses", "Montant de l'aide pour frais d'aménagement au Canada"))
                SetValueByProperty(y & "SOURCE", "S12/97")
            End If
        End If
        If deClassS12._C9 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "92", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._C9)
                SetValueByProperty(y & "TEXT2", "92")
                SetValueByProperty(y & "TEXT3", EF(2123, "Canadian oil and gas property expenses", "Frais à l'égard de biens canadiens relatifs au pétrole et au gaz"))
                SetValueByProperty(y & "SOURCE", "S12/92")
            End If
        End If
        If deClassS12._C10 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "98", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._C10)
                SetValueByProperty(y & "TEXT2", "98")
                SetValueByProperty(y & "TEXT3", EF(2124, "Assistance for COGPE", "Montant de l'aide pour frais à l'égard de biens canadiens relatifs au pétrole et au gaz"))
                SetValueByProperty(y & "SOURCE", "S12/98")
            End If
        End If
        If deClassS12._D1 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "93", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._D1)
                SetValueByProperty(y & "TEXT2", "93")
                SetValueByProperty(y & "TEXT3", EF(2125, "Foreign exploration and development expenses", "Frais d'exploration et d'aménagement à l'étranger"))
                SetValueByProperty(y & "SOURCE", "S12/93")
            End If
        End If
        If deClassS12._E1 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "94", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._E1)
                SetValueByProperty(y & "TEXT2", "94")
                SetValueByProperty(y & "TEXT3", EF(2126, "Recapture of earned depletion", "Récupération de la déduction pour épuisement"))
                SetValueByProperty(y & "SOURCE", "S12/94")
            End If
        End If
        If deClassS12._F1 <> 0 Then
            Dim x As Integer = FindAvailableSlot("S12", "D", "95", 0)
            If x > 0 Then
                Dim y As String = "AT_GB_D" & Right$("0" & x.ToString, 2) & "_"
                SetValueByProperty(y & "AMOUNT", deClassS12._F1)
                SetValueByProperty(y & "TEXT2", "95")
                SetValueByProperty(y & "TEXT3", EF(2127, "Amt eligible for resource allowance dedn", "Montant donnant droit à la déduction relative aux ressources"))
                SetValueByProperty(y & "SOURCE", "S12/95")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the twelve Schedule 52 totals into the matching summary fields. Fields overridden on
    ''' either the summary side or the slip side are skipped.
    ''' </summary>
    Public Sub TotalReturnS52(ByVal companyNumber As String, Optional deClass As Object = Nothing)
        Dim deClassS52 As T5013S52Schedule = Nothing
        If deClass Is Nothing Then
            deClassS52 = New T5013S52Schedule(True, False)
            deClassS52.CompanyNumber = companyNumber
            deClassS52.RefreshMasterDataSet(False)
            deClassS52.MoveFirst(False)
        Else
            deClassS52 = deClass
        End If

        If Not IsOverridden("RenouncedCEE") And Not IsFlipSideOverridden("_RenouncedCEE") Then _RenouncedCEE = deClassS52._Total_120
        If Not IsOverridden("RenouncedCDE") And Not IsFlipSideOverridden("_RenouncedCDE") Then _RenouncedCDE = deClassS52._Total_121
        If Not IsOverridden("AssistanceCEE") And Not IsFlipSideOverridden("_AssistanceCEE") Then _AssistanceCEE = deClassS52._Total_124
        If Not IsOverridden("AssistanceCDE") And Not IsFlipSideOverridden("_AssistanceCDE") Then _AssistanceCDE = deClassS52._Total_125
        If Not IsOverridden("PortionIntFreeCEE") And Not IsFlipSideOverridden("_PortionIntFreeCEE") Then _PortionIntFreeCEE = deClassS52._Total_130
        If Not IsOverridden("ExpensesITC") And Not IsFlipSideOverridden("_ExpensesITC") Then _ExpensesITC = deClassS52._Total_128
        If Not IsOverridden("PortionIntFreeITC") And Not IsFlipSideOverridden("_PortionIntFreeITC") Then _PortionIntFreeITC = deClassS52._Total_129
        If Not IsOverridden("ExpensesBCtaxCredit") And Not IsFlipSideOverridden("_ExpensesBCtaxCredit") Then _ExpensesBCtaxCredit = deClassS52._Total_141
        If Not IsOverridden("ExpensesSKtaxCredit") And Not IsFlipSideOverridden("_ExpensesSKtaxCredit") Then _ExpensesSKtaxCredit = deClassS52._Total_143
        If Not IsOverridden("ExpensesMBtaxCredit") And Not IsFlipSideOverridden("_ExpensesMBtaxCredit") Then _ExpensesMBtaxCredit = deClassS52._Total_144
        If Not IsOverridden("ExpensesONtaxCredit") And Not IsFlipSideOverridden("_ExpensesONtaxCredit") Then _ExpensesONtaxCredit = deClassS52._Total_145
        If Not IsOverridden("Penalty") And Not IsFlipSideOverridden("_Penalty") Then _Penalty = deClassS52._TotalPenalty
    End Sub

    Public Sub TotalReturnS125(ByVal companyNo As String, Optional deClass As Object = Nothing)
        '--------------------------------
        ' Schedule 125
        '--------------------------------
        Dim deClassS125 As T5013S125Schedule = Nothing
        If deClass Is Nothing Then
            deClassS125 = New T5013S125Schedule(True, False)
            deClassS125.CompanyNumber = CompanyNumber
            deClassS125.RefreshMasterDataSet(False)
            deClassS125.MoveFirst(False)
        Else
            deClassS125 = deClass
        End If

        Dim deClassS1 As T5013S1Schedule = GetAssociatedDeClass("T5013S1")
        If deClassS1 Is Nothing Then
            deClassS1 = New T5013S1Schedule(True, False)
            deClassS1.CompanyNumber = CompanyNumber
            deClassS1.RefreshMasterDataSet(False)
            deClassS1.MoveFirst(False)
        End If

        If Not deClassS1.IsOverridden("NetIncomeFS") Then deClassS1._NetIncomeFS = deClassS125._Amt9999
        deClassS1.UpdateRow()

    End Sub

    ''' <summary>
    ''' Returns the part of a SOURCE tag before the first "/". For example, "S2/103-1/42" gives
    ''' "S2". Null or empty gives "".
    ''' </summary>
    Private Function GetSourceSchedule(ByVal source As String) As String
        Dim s() As String = IfNull(source, "").Split("/")
        Return s(0)
    End Function

    ''' <summary>
    ''' Returns the second part of a SOURCE tag, so "S2/103-1/42" gives "103-1". A tag with no "/"
    ''' gives "".
    ''' </summary>
    Private Function GetSourceBox(ByVal source As String) As String
        Dim s() As String = IfNull(source, "").Split("/")
        If s.Length < 2 Then Return ""
        Return s(1)
    End Function
    ''' <summary>
    ''' Returns the third part of a SOURCE tag as a number, so "S2/103-1/42" gives 42. A missing or
    ''' non-numeric part gives 0.
    ''' </summary>
    Private Function GetSourceId(ByVal source As String) As Int64
        Dim s() As String = IfNull(source, "").Split("/")
        If s.Length < 3 Then Return 0
        If Not IsNumeric(s(2)) Then Return 0
        Return s(2)
    End Function

    ''' <summary>
    ''' Returns the 1-based D or E slot index to write into, or 0 when nothing may be written. Pass
    ''' one looks for a slot already tagged with this schedule, box and (if non-zero) GB_ID. Pass
    ''' two takes the first slot whose SOURCE is empty. Overridden slots are never returned.
    ''' </summary>
    Private Function FindAvailableSlot(ByVal schedule As String, ByVal section As String, ByVal boxNumber As String, Optional ByVal GB_ID As Int64 = 0) As Integer
        '------------------------------------------------------
        'This function tries to determine which is the next 
        '   available GB slot based on information provided.
        'Will first try to find an existing entry and if not 
        '   found, will find an empty slot.
        '------------------------------------------------------
        Try
            Dim found As Boolean
            If section = "D" Then
                For i As Integer = 1 To 25
                    Dim sx = "AT_GB_D" & i.ToString.PadLeft(2, "0"c) & "_"
                    Dim sxSource As String = GetValueByProperty(sx & "SOURCE")
                    Dim s = GetSourceSchedule(sxSource)
                    Dim b = GetSourceBox(sxSource)
                    Dim id = GetSourceId(sxSource)
                    found = False
                    If GB_ID = 0 Then
                        ' With no GB_ID, schedule and box alone must match. For example, schedule
                        ' "S2" with box "103" finds the slot tagged "S2/103".
                        found = (s = schedule And b = boxNumber)
                        ' A "SLIP" request may also take over a slot tagged "SUM" for the same
                        ' box.
                        If Not found Then found = (schedule = "SLIP" And s = "SUM" And b = boxNumber)
                    Else
                        ' With a GB_ID, the id must match too. "S2/103-1/42" is reused only by row
                        ' 42, so each detail row keeps a stable slot across rebuilds.
                        found = (s = schedule And b = boxNumber And id = GB_ID)
                    End If
                    If found Then
                        If Not IsOverridden(sx & "AMOUNT") And Not IsFlipSideOverridden(sx & "AMOUNT") Then Return i
                        ' A matching slot that is overridden returns 0 rather than a second slot,
                        ' so the value is not duplicated beside the user's entry. No MissingInfo
                        ' entry is added in this case.
                        Return 0
                    End If
                Next

                For i As Integer = 1 To 25
                    Dim sx = "AT_GB_D" & i.ToString.PadLeft(2, "0"c) & "_"
                    If Not (IsOverridden(sx & "AMOUNT")) And Not (IsFlipSideOverridden(sx & "AMOUNT")) Then
                        ' An empty SOURCE marks a slot as free. ZeroTotals and the on-screen
                        ' clearing in DoCalculationsOnThisDataEntryForm empty it.
                        If IfNull(GetValueByProperty(sx & "SOURCE"), "") = "" Then Return i

                    End If
                Next
            End If
            ' E slots are locked by overrides on TEXT3, their visible text, because they have no
            ' amount.
            If section = "E" Then
                For i As Integer = 1 To 10
                    Dim sx = "AT_GB_E" & i.ToString.PadLeft(2, "0"c) & "_"
                    Dim sxSource As String = GetValueByProperty(sx & "SOURCE")
                    Dim s = GetSourceSchedule(sxSource)
                    Dim b = GetSourceBox(sxSource)
                    Dim id = GetSourceId(sxSource)
                    found = False
                    If GB_ID = 0 Then
                        found = (s = schedule And b = boxNumber)
                    Else
                        found = (s = schedule And b = boxNumber And id = GB_ID)
                    End If
                    If found Then
                        If Not IsOverridden(sx & "TEXT3") And Not IsFlipSideOverridden(sx & "TEXT3") Then Return i
                        Return 0
                    End If
                Next
                For i As Integer = 1 To 10
                    Dim sx = "AT_GB_E" & i.ToString.PadLeft(2, "0"c) & "_"
                    If Not (IsOverridden(sx & "TEXT3")) And Not (IsFlipSideOverridden(sx & "TEXT3")) Then
                        If GetValueByProperty(sx & "SOURCE") = "" Then Return i
                    End If
                Next
            End If
            ' This is reached when no slot matched and none was free, or when section is neither
            ' "D" nor "E". The caller then writes nothing.
            MissingInfo.Add(schedule & "~" & section)
            Return 0
        Catch ex As Exception
            ' After the message the function ends without a Return, so it yields 0.
            RemoteClass.ShowMessageBox(ex.Message, "FindAvailableSlot")

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds slip-fed summary totals by reading each T5013 row for the company. Each row is
    ''' loaded into the supplied slip object, recalculated against this summary and saved, and its
    ''' values are added in. sqlFilter is appended to the WHERE clause. "true" (or empty) means all
    ''' slips, and anything else marks the result as partial.
    ''' </summary>
    Public Sub TotalSummary(ByVal T5013Slip As T5013Slip, Optional ByVal sqlFilter As String = "true")
        '------------------------------------------------------------------------------
        'This function recreates the summary totals from the slips
        'First it zeros the totals, then goes through every slip
        '   totalling that data
        '------------------------------------------------------------------------------
        Dim mytimer As New Common.OurTimer
        mytimer.StartTimer()
        mytimer.RestartTimer()

        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)
        Dim T5013Slips1 As IDataReader = Nothing

        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty filter becomes "true", so the appended " and true" keeps the SQL valid.
            If sqlFilter = "" Then sqlFilter = "true"
            myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            ' Pending work on the persistent connection is flagged and, unless commits are
            ' deferred, committed before the slip rows are read.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
            ' Only slip-fed fields are cleared. The schedule-fed GB slots keep their values.
            ZeroTotals("SLIP")

            ' This second slip object serves only the reset below. It is positioned on the
            ' company's first slip, so the reset reflects that slip's overrides.
            Dim T5013Slip1 = New T5013Slip(True)
            Dim resetFields As New ArrayList
            Dim x As Integer
            Dim s1 As String
            Dim s2 As String

            T5013Slip1.CompanyNumber = CompanyNumber
            T5013Slip1.RefreshMasterDataSet(False)
            T5013Slip1.MoveFirst(False)

            ' Before the loop, summary fields fed by overrides on the first slip are reset: "A" fields to
            ' 0, "C" fields to 0, and TEXT1 to TEXT3 to "". The loop then adds or copies them
            ' back, resetting an "A" field first met on a later slip. Fields overridden on the summary are left alone.
            For Each xx As T5013Slip.FieldMapping In T5013Slip1.SpecificFieldMappings
                s1 = xx.Sum.ToUpper
                ' A blank Slip name in a mapping means the slip field has the same name as the
                ' summary field.
                s2 = IIf(xx.Slip = "", s1, xx.Slip.ToUpper)
                If T5013Slip1.IsOverridden(s2) And Not IsOverridden(s1) Then
                    If xx.Method = "A" Then
                        SetValueByProperty(s1, 0)
                        resetFields.Add(s1)
                    End If
                    If xx.Method = "C" Then
                        If s1.EndsWith("TEXT1") Or s1.EndsWith("TEXT2") Or s1.EndsWith("TEXT3") Then
                            SetValueByProperty(s1, "")
                        Else
                            SetValueByProperty(s1, 0)
                        End If
                    End If
                End If
            Next

            ' Income allocated and units owned are summed directly over all of the company's
            ' slips, whatever sqlFilter says. The slip loop below does not add to them again.
            _IncomeAllocated = IfNull(DT.DataAccessInterface.DSum("IncomeAllocated", "T5013", "CompanyNumber='" & SqlText(CompanyNumber) & "'", "MAINP"), 0)
            _UnitsOwned = IfNull(DT.DataAccessInterface.DSum("UnitsOwned", "T5013", "CompanyNumber='" & SqlText(CompanyNumber) & "'", "MAINP"), 0)

            CheckCompanyObjectDR()

            Dim filterBy As String = " and " + sqlFilter
            ' A filtered run leaves _NeedTotals set, so a later displayed recalculation performs a
            ' full pass.
            _NeedTotals = (sqlFilter.ToUpper <> "TRUE")

            ' Rows come through DTCrudx as a forward-only reader, which is closed after the loop
            ' or in the error handler.
            T5013Slips1 = DTCrudx.GetDR("Select * from T5013 where companynumber = '" & SqlText(CompanyNumber) & "'" + filterBy)
            Dim zz As String
            Dim recordsInactive As Int64


            While T5013Slips1.Read

                x = x + 1
                ShowCalcStatus(x, 10)

                ' Loading into OrigValues as well gives each slip's later change checks the values
                ' just read.
                T5013Slip.LoadFromDataReader2(T5013Slips1, T5013Slip.OrigValues)

                ' When an init method is pending, each slip is initialised with it instead of
                ' scanned. After a full unfiltered run, the method is cleared below.
                If _InitRecordMethod.Length <> 0 Then
                    T5013Slip.InitOneSlip(T5013Slip, _InitRecordMethod)
                Else
                    T5013Slip.ScanOneSlip(T5013Slip)
                End If
                T5013Slip.PopulatePrintFieldsOnSlip()

                T5013Slip._IsActive = T5013Slip.IsActiveSlip()

                ' Each slip first takes its allocation from this summary and recalculates, then it
                ' is saved, before its values are added into the totals.
                T5013Slip.AllocateSumToSlip(Me, True)
                T5013Slip.InternalCalculations(Me)

                T5013Slip.UpdateRow()


                ' Active slips add to the counter for the current return type, unless that counter
                ' is overridden. Inactive slips are counted separately for the company record.
                If T5013Slip.IsActiveSlip Then
                    If Not _IsT5013A Then
                        If Not IsOverridden("T5013Slips") Then _T5013Slips = _T5013Slips + 1
                    Else
                        If Not IsOverridden("T5013ASlips") Then _T5013ASlips = _T5013ASlips + 1

                    End If

                Else
                    recordsInactive = recordsInactive + 1
                End If
                ' Slip fields that are overridden on the slip feed their mapped summary field.
                ' Method "A" adds them across slips and method "C" copies them, so the last slip
                ' read wins.
                For Each xx As T5013Slip.FieldMapping In T5013Slip.SpecificFieldMappings
                    zz = xx.Sum.ToUpper
                    s1 = IIf(xx.Slip = "", zz, xx.Slip.ToUpper)
                    If T5013Slip.IsOverridden(s1) And Not IsOverridden(zz) Then
                        If xx.Method = "A" Then
                            ' An "A" field not reset before the loop is zeroed the first time it
                            ' is met. For example, overrides of 100, 50 and 25 on three slips give
                            ' 175.
                            If Not resetFields.Contains(zz) Then
                                SetValueByProperty(zz, 0)
                                resetFields.Add(zz)
                            End If
                            ' Both sides are converted to Double, so a blank value must convert or
                            ' the whole pass ends in the error handler.
                            Dim t As Double = CDbl(GetValueByProperty(zz)) + CDbl(T5013Slip.GetValueByProperty(s1))
                            SetValueByProperty(zz, t)
                        ElseIf xx.Method = "C" Then
                            Dim v = T5013Slip.GetValueByProperty(s1)
                            SetValueByProperty(zz, v)

                        End If
                    End If
                Next


                ' Each of these five sums skips a summary field that is overridden. The capital
                ' and share totals after them always accumulate.
                If Not IsOverridden("UnitsAcquired") Then _UnitsAcquired = _UnitsAcquired + T5013Slip._UnitsAcquired
                If Not IsOverridden("TotalCostOfUnits") Then _TotalCostOfUnits = _TotalCostOfUnits + T5013Slip._TotalCostOfUnits
                If Not IsOverridden("LimitedRecourseAmounts") Then _LimitedRecourseAmounts = _LimitedRecourseAmounts + T5013Slip._LimitedRecourseAmounts
                If Not IsOverridden("AtRiskAdjustments") Then _AtRiskAdjustments = _AtRiskAdjustments + T5013Slip._AtRiskAdjustments
                If Not IsOverridden("OtherIndirectReductions") Then _OtherIndirectReductions = _OtherIndirectReductions + T5013Slip._OtherIndirectReductions
                _PartnersShare = _PartnersShare + T5013Slip._PartnersShare

                _CapitalStart = _CapitalStart + T5013Slip._CapitalStart
                _CapitalContributed = _CapitalContributed + T5013Slip._CapitalContributed
                _OtherAdjustments = _OtherAdjustments + T5013Slip._OtherAdjustments
                _Drawings = _Drawings + T5013Slip._Drawings
                _CapitalEnd = _CapitalEnd + T5013Slip._CapitalEnd
                _AdjustedAtRiskAmt = _AdjustedAtRiskAmt + T5013Slip._AdjustedAtRiskAmt
            End While
            ' A pending init method is used up only by an unfiltered run, so a filtered run leaves
            ' it for the next full pass.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""
            DTCrudx.CloseDR(T5013Slips1)

            ' The company record stores the count for the return type in use and the number of
            ' inactive slips.
            CompanyObject._T5013Slips = IIf(_IsT5013A, _T5013ASlips, _T5013Slips)
            CompanyObject._T5013SlipsInactive = recordsInactive

            ' Commit immediately unless commits are deferred, in which case the row is only
            ' updated for a later commit. The same rule applies to this summary below.
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If

            ' InternalCalculations runs after the sums, so cost per unit is derived from the new
            ' unit and cost totals.
            InternalCalculations()
            _NeedRecalcForS50 = False
            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If
            If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

        Catch ex As Exception
            ' On failure the open reader is closed and _NeedTotals is set, so the next displayed
            ' recalculation tries the full pass again.
            If T5013Slips1 IsNot Nothing AndAlso Not T5013Slips1.IsClosed Then DTCrudx.CloseDR(T5013Slips1)
            _NeedTotals = True
            RemoteClass.ShowErrorMessage(ex, "T5013Summary.TotalSummary")

        Finally
            ' Runs whether or not the pass failed, together with restoring the default cursor.
            RemoteClass.ShowPleaseWaitForm("", "", True)

            Cursor.Current = Cursors.Default
        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & mytimer.ElapsedTimeAsString & ")")


    End Sub

    ''' <summary>
    ''' Checks that _AllocationMethod is in the T5013ALLOCMETHOD list. With fixIfInvalid, a bad
    ''' value is replaced through FixInvalid (with "A" passed as the default) and the result is
    ''' True. Without it, the result is False. No other field is checked.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(_AllocationMethod, "T5013ALLOCMETHOD") Then
            If fixIfInvalid Then
                _AllocationMethod = FixInvalid("_ALLOCATIONMETHOD", "T5013ALLOCMETHOD", "A")
            Else
                Return False
            End If
        End If

        Return True

    End Function
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        'If this is blank, then it is over-written with the code generated value
        'Returning X means we don't change the tab stops from original setup
        Return "X"
    End Function
    ''' <summary>
    ''' Tells the caller which source table and field feed a summary field. For fields fed directly
    ''' by a schedule it recalculates at once and returns "_NOTHING_". Unknown fields return
    ''' "_INTERNAL_" and request a RefreshOtherInfo pass.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As String, Optional ByVal xFromSchedule As String = "") As Common.Globals2.CalculationMappings
        ' Both "_CCA" and "CCA" reach the same case.
        If fieldName.StartsWith("_") Then fieldName = fieldName.Substring(1)
        Select Case fieldName.ToUpper
            Case "LIMITEDFARMING", "LIMITEDFISHING", "LIMITEDBUSINESS", "LIMITEDRENTAL"
                ' Calls Override with "OFF" on the named field and then recomputes all four
                ' limited-income fields from Schedule 1.
                Override("OFF", fieldName.ToUpper)
                TotalReturnS1(CompanyNumber, Nothing)
                Return New Common.Globals2.CalculationMappings("T5013SUM", "_NOTHING_", "")


            Case "UNITSACQUIRED"
                Return New Common.Globals2.CalculationMappings("T5013", "UnitsAcquired", "")
            Case "TOTALCOSTOFUNITS"
                Return New Common.Globals2.CalculationMappings("T5013", "TotalCostOfUnits", "")
            Case "LIMITEDRECOURSEAMOUNTS"
                Return New Common.Globals2.CalculationMappings("T5013", "LimitedRecourseAmounts", "")
            Case "ATRISKADJUSTMENTS"
                Return New Common.Globals2.CalculationMappings("T5013", "AtRiskAdjustments", "")
            Case "OTHERINDIRECTREDUCTIONS"
                Return New Common.Globals2.CalculationMappings("T5013", "OtherIndirectReductions", "")
            ' The slip count is mapped to a count of T5013 rows, with "isactive" as the third
            ' argument.
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T5013", "_SLIPCOUNT_", "isactive")

            Case "CAPGAINS"
                Return New Common.Globals2.CalculationMappings("T5013S6", "TotalCapGains", "")
            ' Names ending in "2" map to the same-named field on the slip table instead of on a
            ' schedule.
            Case "CAPGAINS2"
                Return New Common.Globals2.CalculationMappings("T5013", "CAPGAINS", "")


            Case "CCA"
                Return New Common.Globals2.CalculationMappings("T5013S8", "Total12", "")


            Case "CCA2"
                Return New Common.Globals2.CalculationMappings("T5013", "CCA", "")

            Case "RenouncedCEE".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_120", "")
            Case "RenouncedCDE".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_121", "")
            Case "AssistanceCEE".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_124", "")
            Case "AssistanceCDE".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_125", "")
            Case "PortionIntFreeCEE".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_130", "")
            Case "ExpensesITC".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_128", "")
            Case "PortionIntFreeITC".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_129", "")
            Case "ExpensesBCtaxCredit".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_141", "")
            Case "ExpensesSKtaxCredit".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_143", "")
            Case "ExpensesMBtaxCredit".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_144", "")
            Case "ExpensesONtaxCredit".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "Total_145", "")
            Case "Penalty".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013S52", "TotalPenalty", "")

            Case "RenouncedCEE2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "RenouncedCEE", "")
            Case "RenouncedCDE2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "RenouncedCDE", "")
            Case "AssistanceCEE2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "AssistanceCEE", "")
            Case "AssistanceCDE2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "AssistanceCDE", "")
            Case "PortionIntFreeCEE2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "PortionIntFreeCEE", "")
            Case "ExpensesITC2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "ExpensesITC", "")
            Case "PortionIntFreeITC2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "PortionIntFreeITC", "")
            Case "ExpensesBCtaxCredit2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "ExpensesBCtaxCredit", "")
            Case "ExpensesSKtaxCredit2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "ExpensesSKtaxCredit", "")
            Case "ExpensesMBtaxCredit2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "ExpensesMBtaxCredit", "")
            Case "ExpensesONtaxCredit2".ToUpper
                Return New Common.Globals2.CalculationMappings("T5013", "ExpensesONtaxCredit", "")

            ' For slip-side slot fields, xFromSchedule is a SOURCE tag. Its schedule part picks
            ' which TotalReturnSx to rerun. For example, "S6/70-2" reruns S6, while "SUM", empty
            ' or unknown tags rerun nothing.
            Case "X01AMOUNT", "X02AMOUNT", "X03AMOUNT", "X04AMOUNT", "X05AMOUNT",
                     "X06AMOUNT", "X07AMOUNT", "X08AMOUNT", "X09AMOUNT", "X10AMOUNT",
                     "X11AMOUNT", "X12AMOUNT", "X13AMOUNT", "X14AMOUNT", "X15AMOUNT",
                     "X16AMOUNT", "X17AMOUNT", "X18AMOUNT", "X19AMOUNT", "X20AMOUNT",
                     "X21AMOUNT", "X22AMOUNT", "X23AMOUNT", "X24AMOUNT", "X25AMOUNT",
                      "E01TEXT3", "E02TEXT3", "E03TEXT3", "E04TEXT3", "E05TEXT3",
                      "E06TEXT3", "E07TEXT3", "E08TEXT3", "E09TEXT3", "E10TEXT3"

                Dim s1 = GetSourceSchedule(xFromSchedule)
                Dim a = GetSourceSchedule(xFromSchedule)
                Select Case a
                    Case "S1" : TotalReturnS1(CompanyNumber, Nothing)
                    Case "S10" : TotalReturnS10(CompanyNumber, Nothing)
                    Case "S12" : TotalReturnS12(CompanyNumber, Nothing)
                    Case "S125" : TotalReturnS125(CompanyNumber, Nothing)
                    Case "S2" : TotalReturnS2(CompanyNumber, Nothing)
                    Case "S52" : TotalReturnS52(CompanyNumber, Nothing)
                    Case "S6" : TotalReturnS6(CompanyNumber, Nothing)
                    Case "S8" : TotalReturnS8(CompanyNumber, Nothing)

                End Select
                Return New Common.Globals2.CalculationMappings("T5013SUM", "_NOTHING_", "")

            Case "AT_GB_D01_AMOUNT2", "AT_GB_D02_AMOUNT2", "AT_GB_D03_AMOUNT2", "AT_GB_D04_AMOUNT2", "AT_GB_D05_AMOUNT2",
                 "AT_GB_D06_AMOUNT2", "AT_GB_D07_AMOUNT2", "AT_GB_D08_AMOUNT2", "AT_GB_D09_AMOUNT2", "AT_GB_D10_AMOUNT2",
                 "AT_GB_D11_AMOUNT2", "AT_GB_D12_AMOUNT2", "AT_GB_D13_AMOUNT2", "AT_GB_D14_AMOUNT2", "AT_GB_D15_AMOUNT2",
                 "AT_GB_D16_AMOUNT2", "AT_GB_D17_AMOUNT2", "AT_GB_D18_AMOUNT2", "AT_GB_D19_AMOUNT2", "AT_GB_D20_AMOUNT2",
                 "AT_GB_D21_AMOUNT2", "AT_GB_D22_AMOUNT2", "AT_GB_D23_AMOUNT2", "AT_GB_D24_AMOUNT2", "AT_GB_D25_AMOUNT2"
                ' Maps a summary slot's AMOUNT2 to the slip slot field. For example,
                ' "AT_GB_D07_AMOUNT2" becomes "X07AMOUNT".
                Dim s4 = fieldName.Replace("AT_GB_D", "").Replace("_AMOUNT2", "")
                Return New Common.Globals2.CalculationMappings("T5013", "X" & s4 & "AMOUNT", "")

            Case "AT_GB_D01_AMOUNT", "AT_GB_D02_AMOUNT", "AT_GB_D03_AMOUNT", "AT_GB_D04_AMOUNT", "AT_GB_D05_AMOUNT",
                 "AT_GB_D06_AMOUNT", "AT_GB_D07_AMOUNT", "AT_GB_D08_AMOUNT", "AT_GB_D09_AMOUNT", "AT_GB_D10_AMOUNT",
                 "AT_GB_D11_AMOUNT", "AT_GB_D12_AMOUNT", "AT_GB_D13_AMOUNT", "AT_GB_D14_AMOUNT", "AT_GB_D15_AMOUNT",
                 "AT_GB_D16_AMOUNT", "AT_GB_D17_AMOUNT", "AT_GB_D18_AMOUNT", "AT_GB_D19_AMOUNT", "AT_GB_D20_AMOUNT",
                 "AT_GB_D21_AMOUNT", "AT_GB_D22_AMOUNT", "AT_GB_D23_AMOUNT", "AT_GB_D24_AMOUNT", "AT_GB_D25_AMOUNT"
                ' Summary D-slot amounts are handled like the slip-side slot fields above. The
                ' tag's schedule selects the rerun.
                Dim s3 = GetSourceSchedule(xFromSchedule)
                Dim s4 = GetSourceSchedule(xFromSchedule)
                Select Case s4
                    Case "S1" : TotalReturnS1(CompanyNumber, Nothing)
                    Case "S10" : TotalReturnS10(CompanyNumber, Nothing)
                    Case "S12" : TotalReturnS12(CompanyNumber, Nothing)
                    Case "S125" : TotalReturnS125(CompanyNumber, Nothing)
                    Case "S2" : TotalReturnS2(CompanyNumber, Nothing)
                    Case "S52" : TotalReturnS52(CompanyNumber, Nothing)
                    Case "S6" : TotalReturnS6(CompanyNumber, Nothing)
                    Case "S8" : TotalReturnS8(CompanyNumber, Nothing)

                End Select
                Return New Common.Globals2.CalculationMappings("T5013SUM", "_NOTHING_", "")

            ' The flag makes DoCalculationsOnThisDataEntryForm rerun S2, S6 and S12 after its
            ' internal calculations.
            Case Else
                NeedRefreshOtherInfo = True
                Return New Common.Globals2.CalculationMappings("T5013SUM", "_INTERNAL_", "")

        End Select
    End Function

    ''' <summary>
    ''' Leaves the sort combo empty, so the summary offers no sort options.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()

        RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub Revert()

        ' Calls RevertSlip with False to restore the record.
        RevertSlip(False)

    End Sub

    Public Sub Reverting()

    End Sub
    ''' <summary>
    ''' Defaults applied after InitFields when a record is added: the current company and allocation
    ''' method "A".
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber
        _AllocationMethod = "A"
        If SS.Enabled Then

        End If

    End Sub
    '----------------------------------------------------------
    Public Sub Dispose()

        ' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' return at once if they are triggered during teardown.
        Suspended = True
        DisposeMe()
        If FieldToolTip IsNot Nothing Then FieldToolTip.Dispose()
        FieldToolTip = Nothing

    End Sub
    Public Sub BeforeCompanyNumberChanged2()

    End Sub


    Public Sub CompanyNumberChanged2()
        ' Clears the snapshot flag when the company changes.
        SS.Enabled = False
    End Sub


    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        '-------------------------------------------------------------------------------
        ' This procedure does all the calculations on the form when something happens
        '   that is defined as necessitating recalculating within the same record.
        '   This includes when the company number changes and when something is altered 
        '   on screen and you leave the field or press enter or a particular button is pressed
        '-------------------------------------------------------------------------------
        If IgnoreLoseFocus Then Return
        ' With no current company there is nothing to calculate, so the method returns before
        ' touching controls or data.
        If CheckForNoCurrentCompany() Then Return
        Dim mytimer As New Common.OurTimer
        mytimer.StartTimer()
        mytimer.RestartTimer()
        ' While the company control or this form is suspended, no recalculation or save happens.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If
        If PickListOn Then

        End If
        ' CheckCompanyObject(True) is called before the company name and address controls below
        ' are filled from CompanyObject.
        CheckCompanyObject(True)
        ShowRequiredTip()
        If ToBeDisplayed Then
            ' The company name is shown on five indexed header controls.
            For idx As Integer = 1 To 5
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, idx)
            Next
            ' Total income to allocate can be edited only when the method is not "A". Under "A",
            ' UpdateDependentData keeps it equal to income allocated.
            UControl("_TotalIncomeToAllocate", "Enabled", _AllocationMethod <> "A")
            UControlByElmName("Company.AccountNoRZ_T5013", "text", CompanyObject._AccountNoRZ_T5013, -1)
            UControlByElmName("Company.Name1", "text", CompanyObject._Name1, -1)
            UControlByElmName("Company.Name2", "text", CompanyObject._Name2, -1)
            UControlByElmName("Company.CareOf", "text", CompanyObject._CareOf, -1)
            UControlByElmName("Company.Address1", "text", CompanyObject._Address1, -1)
            UControlByElmName("Company.Address2", "text", CompanyObject._Address2, -1)
            UControlByElmName("Company.City", "text", CompanyObject._City, -1)
            UControlByElmName("Company.Prov", "text", CompanyObject._Prov, -1)
            UControlByElmName("Company.Postal", "text", CompanyObject._Postal, -1)
            UControlByElmName("Company.Country", "text", CompanyObject._Country, -1)

        End If

        SetFieldPropertiesForParadigmFlip()

        ' When the user picks a new code in a D slot's TEXT2, its description is looked up in that
        ' control's selection list. The full text goes into the TEXT3 tooltip and only the first
        ' 65 characters are stored, so an 80-character description is cut to 65. E-slot TEXT2
        ' codes are excluded.
        If Right$(controlInFocus.ToUpper, 6) = "_TEXT2" AndAlso Not controlInFocus.StartsWith("AT_GB_E") Then
            If GetValueByProperty(controlInFocus) <> GetOrigValue(controlInFocus, OrigValues) Then
                Const pLen As Integer = 65

                Dim x As String = controlInFocus.ToUpper.Replace("TEXT2", "TEXT3")
                Dim sourceText As String = Lists.ListLookup(GetValueByProperty(controlInFocus), CType(GControl(controlInFocus), Object).SelectionListName.ToString)
                Dim gc = GControl(controlInFocus)
                If FieldToolTip Is Nothing Then FieldToolTip = New ToolTip
                Dim toolTip1 = FieldToolTip
                toolTip1.SetToolTip(GControl(x), sourceText)
                toolTip1.Active = True
                If sourceText.Length > pLen Then sourceText = sourceText.Substring(0, pLen)
                SetValueByProperty(x, sourceText)
            End If
        End If
        ' Any focused TEXT3 gets a tooltip with its whole value, since the field may show only
        ' part of it.
        If Right$(controlInFocus.ToUpper, 6) = "_TEXT3" Then
            If FieldToolTip Is Nothing Then FieldToolTip = New ToolTip
            Dim toolTip1 = FieldToolTip
            toolTip1.SetToolTip(GControl(controlInFocus), GetValueByProperty(controlInFocus))
            toolTip1.Active = True
        End If
        ' Setting a slot amount to zero from a non-zero value empties its texts and SOURCE. That
        ' frees the slot for FindAvailableSlot and drops its tag, so schedule reruns no longer
        ' treat it as theirs.
        If controlInFocus.StartsWith("AT_GB_") AndAlso controlInFocus.EndsWith("_AMOUNT") Then

            Dim amt As Decimal = GetValueByProperty(controlInFocus)
            If amt = 0 AndAlso GetOrigValue(controlInFocus, OrigValues) <> amt Then
                Dim ctrlBeingReset = controlInFocus
                SetValueByProperty(controlInFocus.Replace("AMOUNT", "TEXT3"), "")
                SetValueByProperty(controlInFocus.Replace("AMOUNT", "TEXT2"), "")
                SetValueByProperty(controlInFocus.Replace("AMOUNT", "TEXT1"), "")
                SetValueByProperty(controlInFocus.Replace("AMOUNT", "SOURCE"), "")
            End If
        End If

        ' Clearing an E slot's text likewise empties its code and SOURCE, which frees the slot.
        If controlInFocus.StartsWith("AT_GB_E") AndAlso controlInFocus.EndsWith("_TEXT3") Then


            Dim amt As String = GetValueByProperty(controlInFocus)
            If amt = "" AndAlso GetOrigValue(controlInFocus, OrigValues) <> amt Then
                SetValueByProperty(controlInFocus.Replace("TEXT3", "TEXT2"), "")
                SetValueByProperty(controlInFocus.Replace("TEXT3", "SOURCE"), "")
            End If
        End If
        ' A bad allocation method is corrected silently before it is tested below.
        isValid(True)
        ' Switching the allocation method to "A" or "U" needs a full slip pass, because each
        ' slip's allocation depends on it.
        If _AllocationMethod = "A" Or _AllocationMethod = "U" Then
            If GetOrigValue("_AllocationMethod", OrigValues) <> _AllocationMethod Then _NeedTotals = True
        End If

        ' The full TotalSummary pass runs only on the displayed form, using a hidden slip object
        ' on the persistent connection that is disposed afterwards.
        If ToBeDisplayed Then
            If _NeedTotals Then
                Dim T5013Slip1 As New T5013Slip(True)
                T5013Slip1.USEDTMAINP()
                T5013Slip1.CompanyNumber = CompanyNumber

                RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)

                TotalSummary(T5013Slip1, "true")
                RemoteClass.ShowStatusMessage("")
                T5013Slip1.Dispose()
                T5013Slip1 = Nothing

            End If

        End If
        ' Derived fields are recomputed after any totals pass, so they use the new sums.
        InternalCalculations()


        If NeedRefreshOtherInfo Then
            RefreshOtherInfo()
        End If
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)

        End If

        ' Listeners are told before the row is saved. The snapshot flag is cleared and the record
        ' is written last.
        RaiseEvent DataChangedEvent(TableName, ActionType.UpdateRow)
        SS.Enabled = False

        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & mytimer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Locks summary fields whose value comes from an overridden slip field. For each add ("A") or
    ''' copy ("C") mapping, the summary control is disabled when the slip lists the field in its
    ''' overrides and the summary does not. Otherwise it is enabled.
    ''' </summary>
    Public Sub SetFieldPropertiesForParadigmFlip()
        '---------------------------------------------------------------
        'This is used to turn on/off the editability and highlighting of
        '   fields based on the where they were totalled from 
        '   or the source of information
        '---------------------------------------------------------------
        If Not ToBeDisplayed Then Return
        Dim T5013Slip1 As T5013Slip = Nothing
        T5013Slip1 = GetAssociatedDeClass("T5013")
        If T5013Slip1 Is Nothing Then
            T5013Slip1 = New T5013Slip(True)
            T5013Slip1.CompanyNumber = CompanyNumber
            ' With no open slip form, a hidden slip object is loaded for this company only to read
            ' its overrides list.
            T5013Slip1.LoadSummaryObjectDR(CompanyNumber)
        End If
        If Not T5013Slip1 Is Nothing Then
            Dim [overrides] = T5013Slip1._Overrides
            For Each x As T5013Slip.FieldMapping In T5013Slip1.SpecificFieldMappings
                If x.Method = "A" Or x.Method = "C" Then
                    ' Matching is done with surrounding commas on an upper-cased list, so partial
                    ' names do not match.
                    If [overrides].ToUpper.Contains("," & x.Slip.ToUpper & ",") Then
                        If Not IsOverridden(x.Sum) Then
                            UControl(x.Sum, "enabled", False)
                        Else
                            UControl(x.Sum, "enabled", True)
                        End If
                    Else
                        UControl(x.Sum, "enabled", True)
                    End If
                End If
            Next

        End If

    End Sub
    ''' <summary>
    ''' For a pair of check boxes that are both ticked, the one that was ticked originally is
    ''' unticked and the other stays on. For example, if name1 was ticked before and the user ticks
    ''' name2, name1 is cleared. If neither was ticked originally, both stay ticked.
    ''' </summary>
    Public Sub FixRelatedCheckBoxes_DEAD(ByVal name1 As String, ByVal name2 As String)
        Dim a As Boolean = GetValueByProperty(name1)
        Dim b As Boolean = GetValueByProperty(name2)
        If a And b Then
            'One of these was checked and changed so uncheck the other one
            Dim a1 As Boolean = GetOrigValue(name1, OrigValues)
            If a1 Then
                GControl(name1).Checked = False
                GControl(name2).Checked = True
            Else
                Dim a2 As Boolean = GetOrigValue(name2, OrigValues)
                If a2 Then
                    GControl(name1).Checked = True
                    GControl(name2).Checked = False
                End If
            End If
        End If

    End Sub

    Public Sub UpdateDependentData(ByVal deClass As Object, ByVal e As ActionType)
        '----------------------------------------------------------------
        'This rolls up values from the underlying forms (right now the slips)
        'This procedure is used in conjunction with the T5013Slips.UpdateDependentData
        'Then after the roll up, it generally calls forms "DoCalculationsOnThisDataEntryForm"
        '----------------------------------------------------------------
        Dim mytimer As New Common.OurTimer
        mytimer.StartTimer()
        mytimer.RestartTimer()
        ' While suspended, dependent changes are ignored, so totals may need a later full pass.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim deClassS8 As T5013S8Schedule
        Dim deClassS52 As T5013S52Schedule
        ' The caller's type is identified by its upper-cased, namespace-qualified type name. A
        ' type that matches no branch still reaches the recalculation and save at the end.
        Dim x As String = deClass.GetType.ToString.ToUpper

        If x = "SYRIVO.T5013S1Schedule".ToUpper Then
            TotalReturnS1(CompanyNumber, deClass)
        ElseIf x = "SYRIVO.T5013S2Schedule".ToUpper Then
            TotalReturnS2(CompanyNumber, deClass)
        ElseIf x = "SYRIVO.T5013S6Schedule".ToUpper Then
            TotalReturnS6(CompanyNumber, deClass)
        ElseIf x = "SYRIVO.T5013S8Schedule".ToUpper Then
            ' For Schedule 8 only the summary CCA is refreshed here. The S1 lines that
            ' TotalReturnS8 writes are not touched on this path.
            deClassS8 = deClass
            If Not IsOverridden("_CCA") And Not IsFlipSideOverridden("_CCA") Then _CCA = deClassS8._Total12
        ElseIf x = "SYRIVO.T5013S12Schedule".ToUpper Then
            TotalReturnS12(CompanyNumber, deClass)
        ElseIf x = "SYRIVO.T5013S52Schedule".ToUpper Then
            deClassS52 = deClass
            If Not IsOverridden("_RenouncedCEE") And Not IsFlipSideOverridden("_RenouncedCEE") Then _RenouncedCEE = deClassS52._Total_120
            If Not IsOverridden("_RenouncedCDE") And Not IsFlipSideOverridden("_RenouncedCDE") Then _RenouncedCDE = deClassS52._Total_121
            If Not IsOverridden("_AssistanceCEE") And Not IsFlipSideOverridden("_AssistanceCEE") Then _AssistanceCEE = deClassS52._Total_124
            If Not IsOverridden("_AssistanceCDE") And Not IsFlipSideOverridden("_AssistanceCDE") Then _AssistanceCDE = deClassS52._Total_125
            If Not IsOverridden("_PortionIntFreeCEE") And Not IsFlipSideOverridden("_PortionIntFreeCEE") Then _PortionIntFreeCEE = deClassS52._Total_130
            If Not IsOverridden("_ExpensesITC") And Not IsFlipSideOverridden("_ExpensesITC") Then _ExpensesITC = deClassS52._Total_128
            If Not IsOverridden("_PortionIntFreeITC") And Not IsFlipSideOverridden("_PortionIntFreeITC") Then _PortionIntFreeITC = deClassS52._Total_129
            If Not IsOverridden("_ExpensesBCtaxCredit") And Not IsFlipSideOverridden("_ExpensesBCtaxCredit") Then _ExpensesBCtaxCredit = deClassS52._Total_141
            If Not IsOverridden("_ExpensesSKtaxCredit") And Not IsFlipSideOverridden("_ExpensesSKtaxCredit") Then _ExpensesSKtaxCredit = deClassS52._Total_143
            If Not IsOverridden("_ExpensesMBtaxCredit") And Not IsFlipSideOverridden("_ExpensesMBtaxCredit") Then _ExpensesMBtaxCredit = deClassS52._Total_144
            If Not IsOverridden("_ExpensesONtaxCredit") And Not IsFlipSideOverridden("_ExpensesONtaxCredit") Then _ExpensesONtaxCredit = deClassS52._Total_145
            If Not IsOverridden("_Penalty") And Not IsFlipSideOverridden("_Penalty") Then _Penalty = deClassS52._TotalPenalty
        ElseIf x = "SYRIVO.T5013SLIP" Then
            ' The Static counter blocks re-entry. A slip update raised while another slip update
            ' is being applied returns at once, before the recalculation at the end.
            Static UpdateDependStackCount As Int16
            If UpdateDependStackCount >= 1 Then
                Exit Sub
            End If
            UpdateDependStackCount += 1
            'Differences UpDate
            Dim t5013Sx As T5013Slip = deClass

            ' The slip's active flag before and after the change decides how the slip counter
            ' moves.
            Dim origIsActive As Boolean = GetOrigValue("_ISACTIVE", t5013Sx.OrigValues)
            Dim newIsActive As Boolean = t5013Sx._IsActive

            ' For example, a slip going from active to inactive takes one off the count, inactive
            ' to active adds one, and deleting an active slip takes one off. AddRecord leaves the
            ' count as it is.
            If Not _IsT5013A Then
                If Not IsOverridden("_T5013Slips") Then
                    Select Case e
                        Case ActionType.Delete
                            If origIsActive Then _T5013Slips = _T5013Slips - 1
                        Case ActionType.UpdateRow
                            If origIsActive And newIsActive Then
                                'Stay same
                            ElseIf Not origIsActive And newIsActive Then
                                _T5013Slips = _T5013Slips + 1
                            ElseIf origIsActive And Not newIsActive Then
                                _T5013Slips = _T5013Slips - 1
                            ElseIf Not origIsActive And Not newIsActive Then
                                'NO change
                            End If
                        Case ActionType.AddRecord
                    End Select
                End If
            Else
                If Not IsOverridden("_T5013ASlips") Then
                    Select Case e
                        Case ActionType.Delete
                            If origIsActive Then _T5013ASlips = _T5013ASlips - 1
                        Case ActionType.UpdateRow
                            If origIsActive And newIsActive Then
                                'Stay same
                            ElseIf Not origIsActive And newIsActive Then
                                _T5013ASlips = _T5013ASlips + 1
                            ElseIf origIsActive And Not newIsActive Then
                                _T5013ASlips = _T5013ASlips - 1
                            ElseIf Not origIsActive And Not newIsActive Then
                                'NO change
                            End If
                        Case ActionType.AddRecord
                    End Select
                End If
            End If

            ' Amounts are adjusted by difference, adding the new value and subtracting the
            ' original, so no full pass is needed. Added records get no amount adjustment here.
            If e = ActionType.UpdateRow Or e = ActionType.Delete Then
                Dim T5013Slip2 As New T5013Slip(True)
                Dim s1 As String
                Dim s2 As String
                T5013Slip2.CompanyNumber = CompanyNumber
                T5013Slip2.LoadSummaryObjectDR(CompanyNumber)
                For Each xx As T5013Slip.FieldMapping In t5013Sx.SpecificFieldMappings
                    s2 = xx.Sum
                    s1 = IIf(xx.Slip = "", s2, xx.Slip)
                    ' "A" fields go through SumThing. "C" fields are copied only when the slip
                    ' overrides them, the summary does not, and the value actually changed.
                    If xx.Method = "A" Then
                        SumThing(Me, t5013Sx, s2, s1, e)
                    ElseIf xx.Method = "C" Then
                        If Not IsOverridden(s2) And t5013Sx.IsOverridden(s1) Then
                            Dim v = t5013Sx.GetValueByProperty(s1)
                            If v <> t5013Sx.GetOrigValue(s1, t5013Sx.OrigValues) Then
                                SetValueByProperty(s2, v)
                            End If
                        End If

                    End If

                Next

                ' Summary plus new minus original: with a summary of 1,000 and a slip changed from
                ' 200 to 350, the result is 1,150. On Delete the new value counts as 0, so the
                ' result is 800.
                If Not IsOverridden("_AdjustedAtRiskAmt") Then _AdjustedAtRiskAmt = _AdjustedAtRiskAmt + IIf(e = ActionType.Delete, 0, t5013Sx._AdjustedAtRiskAmt) - CDbl(GetOrigValue("_AdjustedAtRiskAmt", t5013Sx.OrigValues))
                If Not IsOverridden("_UnitsAcquired") Then _UnitsAcquired = _UnitsAcquired + IIf(e = ActionType.Delete, 0, t5013Sx._UnitsAcquired) - CDbl(GetOrigValue("_UnitsAcquired", t5013Sx.OrigValues))
                ' The slip's new cost contribution is taken as units times cost per unit, for
                ' example 40 × 12.50 = 500, less the slip's original total cost.
                If Not IsOverridden("_TotalCostOfUnits") Then _TotalCostOfUnits = _TotalCostOfUnits + IIf(e = ActionType.Delete, 0, t5013Sx._UnitsAcquired * t5013Sx._CostPerUnit) - CDbl(GetOrigValue("_TotalCostOfUnits", t5013Sx.OrigValues))
                If Not IsOverridden("_LimitedRecourseAmounts") Then _LimitedRecourseAmounts = _LimitedRecourseAmounts + IIf(e = ActionType.Delete, 0, t5013Sx._LimitedRecourseAmounts) - CDbl(GetOrigValue("_LimitedRecourseAmounts", t5013Sx.OrigValues))
                If Not IsOverridden("_AtRiskAdjustments") Then _AtRiskAdjustments = _AtRiskAdjustments + IIf(e = ActionType.Delete, 0, t5013Sx._AtRiskAdjustments) - CDbl(GetOrigValue("_AtRiskAdjustments", t5013Sx.OrigValues))
                If Not IsOverridden("_OtherIndirectReductions") Then _OtherIndirectReductions = _OtherIndirectReductions + IIf(e = ActionType.Delete, 0, t5013Sx._OtherIndirectReductions) - CDbl(GetOrigValue("_OtherIndirectReductions", t5013Sx.OrigValues))
                _UnitsOwned = _UnitsOwned + IIf(e = ActionType.Delete, 0, t5013Sx._UnitsOwned) - CDbl(GetOrigValue("_UnitsOwned", t5013Sx.OrigValues))

                ' Partner share totals are adjusted only under method "P" or when the slip's share
                ' is overridden. A negative result is reset to 100.
                If _AllocationMethod = "P" Or t5013Sx.IsOverridden("_PartnersShare") Then
                    _PartnersShare = _PartnersShare + IIf(e = ActionType.Delete, 0, t5013Sx._PartnersShare) - CDbl(GetOrigValue("_PartnersShare", t5013Sx.OrigValues))
                    If _PartnersShare < 0 Then _PartnersShare = 100
                End If
                _CapitalStart = _CapitalStart + IIf(e = ActionType.Delete, 0, t5013Sx._CapitalStart) - CDbl(GetOrigValue("_CapitalStart", t5013Sx.OrigValues))
                _CapitalContributed = _CapitalContributed + IIf(e = ActionType.Delete, 0, t5013Sx._CapitalContributed) - CDbl(GetOrigValue("_CapitalContributed", t5013Sx.OrigValues))
                _OtherAdjustments = _OtherAdjustments + IIf(e = ActionType.Delete, 0, t5013Sx._OtherAdjustments) - CDbl(GetOrigValue("_OtherAdjustments", t5013Sx.OrigValues))
                _Drawings = _Drawings + IIf(e = ActionType.Delete, 0, t5013Sx._Drawings) - CDbl(GetOrigValue("_Drawings", t5013Sx.OrigValues))
                _CapitalEnd = _CapitalEnd + IIf(e = ActionType.Delete, 0, t5013Sx._CapitalEnd) - CDbl(GetOrigValue("_CapitalEnd", t5013Sx.OrigValues))

                ' Income allocated follows slip changes under method "A" or when the slip
                ' overrides it. Under "A", total income to allocate is then kept equal to it.
                If _AllocationMethod = "A" Or t5013Sx.IsOverridden("_IncomeAllocated") Then
                    _IncomeAllocated = _IncomeAllocated + IIf(e = ActionType.Delete, 0, t5013Sx._IncomeAllocated) - CDbl(GetOrigValue("_IncomeAllocated", t5013Sx.OrigValues))
                End If

                If _AllocationMethod = "A" Then
                    _TotalIncomeToAllocate = _IncomeAllocated
                End If
            End If
            UpdateDependStackCount -= 1
        End If

        ' Every dispatched change ends in a full on-screen recalculation and a save of this
        ' summary.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & mytimer.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' Applies one slip's change to an "A"-method summary field as new minus original, with new
    ''' treated as 0 on Delete. This happens only when the slip field is overridden, and the summary
    ''' field is either not overridden or is a D slot tagged "SUM".
    ''' </summary>
    Private Sub SumThing(ByVal sumObj As T5013Summary, ByVal slipObj As T5013Slip, ByVal sumField As String, ByVal slipField As String, ByVal e As ActionType)

        Dim sumBoxSetting As String = ""

        If sumField.StartsWith("AT_GB_D") Then
            ' The first ten characters of a D-slot field, such as "AT_GB_D07_", give the slot
            ' prefix whose SOURCE is read.
            sumBoxSetting = IfNull(GetValueByProperty(sumField.Substring(0, 10) & "SOURCE"), "")
        End If

        If slipObj.IsOverridden(slipField) Then
            If Not sumObj.IsOverridden(sumField) Or (sumField.StartsWith("AT_GB_D") AndAlso sumBoxSetting.StartsWith("SUM")) Then
                Dim x As Double = IfNull(sumObj.GetValueByProperty(sumField), 0)
                ' For example, a summary of 300 and a slip moving from 50 to 80 leaves 330.
                x = x + IIf(e = ActionType.Delete, 0, slipObj.GetValueByProperty(slipField))
                x = x - CDbl(GetOrigValue(slipField, slipObj.OrigValues))
                sumObj.SetValueByProperty(sumField, x)
            End If
        End If

    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus is a one-shot skip. When it is set, activation only clears it. Otherwise the
    ''' company record is refreshed and the status indicators are updated.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
        Else
            If CheckForNoCurrentCompany() Then Return
            RefreshCompanyObjectDR(CompanyNumber)
            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
        End If

    End Sub

    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        ' Leaving the form commits the persistent connection, so pending summary writes are saved.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()
        ' Marks the form as closing and commits pending work on the persistent connection.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()

        ' InitFields clears the record first. InitFieldsDef then sets the defaults on top of the
        ' cleared fields.
        InitFields()

        InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub

    Public Sub PageChanging()

        ' Changing page triggers a full recalculation with no field in focus.
        DoCalculationsOnThisDataEntryForm("")

    End Sub
    Public Sub FlipForm()

    End Sub

    ''' <summary>
    ''' Offers to clear every summary override before a full TotalReturn. If the user declines,
    ''' overridden fields keep their values through the rebuild.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Calculate slips

        ' Removing the commas shows whether the overrides list names any field at all.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        TotalReturn(CompanyNumber)

        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub
    '----------------------------------------------------------
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Exit

        VBForm.close()

    End Sub
    '----------------------------------------------------------
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Open Slips

        ' Opens the T5013 slip form at record 1.
        RemoteClass.OpenFormRequest("T5013", 1, -1)

    End Sub
    '----------------------------------------------------------
    Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Set filing status

        ' Opens the filing status dialog for this company and the T5013 return type.
        Dim x As New FilingStatusUpdateDialog
        x.Startup(CompanyNumber, "T5013")

    End Sub
    '----------------------------------------------------------
    Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Jump to

        ' The button's Tag is "FORM.FIELD" or "FORM.FIELD.ID", for example
        ' "T5013S6.TotalCapGains". That opens T5013S6 at record 1 (or at ID) and focuses
        ' "_TOTALCAPGAINS" on it.
        Try
            Dim s As String
            Dim b As String
            Dim a As Array = Split(sender.Tag, ".")

            s = a(0).ToString.ToUpper
            b = a(1).ToString.ToUpper
            ' Field names are upper-cased and given a leading underscore to match the control
            ' names used with GControl.
            If Not b.StartsWith("_") Then b = "_" & b

            Dim id As Integer
            If a.Length = 3 Then
                id = CInt(a(2))
            Else
                id = 1
            End If

            RemoteClass.OpenFormRequest(s, id, -1)

            ' Focus is moved only for S1, S6, S8 and S52. Other forms are opened without setting
            ' focus.
            If s = "T5013S1" Then
                Dim t5013S1Schedule1 As New T5013S1Schedule(True, False)
                t5013S1Schedule1 = GetAssociatedDeClass(s)
                t5013S1Schedule1.GControl(b).Focus()

            ElseIf s = "T5013S6" Then
                Dim t5013S6Schedule1 As New T5013S6Schedule(True, False)
                t5013S6Schedule1 = GetAssociatedDeClass(s)
                t5013S6Schedule1.GControl(b).Focus()

            ElseIf s = "T5013S8" Then
                Dim t5013S8Schedule1 As New T5013S8Schedule(True, False)
                t5013S8Schedule1 = GetAssociatedDeClass(s)
                t5013S8Schedule1.GControl(b).Focus()

            ElseIf s = "T5013S52" Then
                Dim t5013S52Schedule1 As New T5013S52Schedule(True, False)
                t5013S52Schedule1 = GetAssociatedDeClass(s)
                t5013S52Schedule1.GControl(b).Focus()
            End If

        Catch ex As Exception
            ' Any failure, such as a malformed Tag or a form that did not open, shows a single
            ' generic message.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

End Class
