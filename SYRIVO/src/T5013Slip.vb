''' <summary>
''' The T5013 partnership slip (table T5013, one row per partner). Amounts are allocated from the
''' T5013 summary through FieldMappings, as the RL-15 slip does from its summary: method "A"
''' allocates the summary amount by the partner's share, "C" copies it. A box overridden on the
''' slip keeps its own value and is summed up to the summary instead (T5013Summary.TotalSummary).
''' </summary>
Public Class T5013Slip
    Inherits T5013_Slip_Fields

    ''' <summary>
    ''' Set when CalculatePartnersShare moves the share, and cleared on entry to AllocateSumToSlip.
    ''' While it is False, AllocateSumToSlip returns at once unless called with alwaysExecute, as
    ''' UpdateDependentData does when the summary is the sender.
    ''' </summary>
    Public NeedAllocate As Boolean

    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' Holds five values from the last slip run through DoCalculationsOnThisDataEntryForm.
    ''' InitFieldsDef copies them into a new slip while Enabled is True. Opening and
    ''' CompanyNumberChanged2 clear Enabled, so these defaults do not pass from one opening or one
    ''' company to the next.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Prov As String
        Dim _Country As String
        Dim _MemberCode As String
        Dim _RecType As String
        Dim _Overrides As String
    End Structure

    Private SS As Snapshot

    ''' <summary>
    ''' isDirect builds a hidden instance on the DTMain connection, with no auto-add, no associated
    ''' forms and no add handlers. The normal path opens the P connection, registers the summary and
    ''' two schedules as associated forms, and hooks BeforeAdd and AfterAdd. SetupFieldMappings runs
    ''' on both paths, so allocation also works on a hidden instance.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)

        TableName = "T5013"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T5013_ID"
        IdentityField = "T5013_ID"
        FormTitle = "T5013 Slip"

        AssociatedForms.Clear()
        SetupFieldMappings()

        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxSlipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            ' Slip changes reach the summary and the schedules that list the partners.
            AssociatedForms.Add("T5013SUM")
            AssociatedForms.Add("T5013S50")
            AssociatedForms.Add("T5013S19")
            DT.DataAccessInterface.CreateTaxSlipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Builds a hidden instance of the named associated form and hands it to the driver. Only the
    ''' summary gets this slip's table added to its own associated forms, so its changes come back
    ''' here through UpdateDependentData. An unknown name adds nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        Dim hidden As Object = Nothing
        Select Case str
            Case "T5013SUM"
                hidden = New T5013Summary(True, False)
                hidden.AssociatedForms.Add("T5013")
            Case "T5013S50"
                hidden = New T5013S50Schedule(True, False)
            Case "T5013S19"
                hidden = New T5013S19Schedule(True, False)
        End Select
        If hidden IsNot Nothing Then
            deDriver.Add(hidden)
            deDriver.AddEventHandlersForHiddenClasses(hidden)
        End If
    End Sub

    Public Sub Setup3()
    End Sub

    Structure FieldMapping
        Dim Sum As String
        Dim Slip As String
        Dim Method As String
        Dim FromSchedule As String

        ''' <summary>
        ''' An empty slip name means the slip property has the same name as the summary property, as
        ''' for all the named amounts; "_CostPerUnit", for example, maps to itself.
        ''' </summary>
        Public Sub New(ByVal sum As String, ByVal slip As String, ByVal method As String, ByVal fromSchedule As String)
            Me.Sum = sum
            Me.Slip = IIf(slip = "", sum, slip)
            Me.Method = method
            Me.FromSchedule = fromSchedule
        End Sub
    End Structure

    ''' <summary>
    ''' Filled in the constructor. After setup it holds 191 entries: 41 named amounts plus cost per
    ''' unit, 129 for the 43 lettered lines, and 20 for the E texts. AllocateSumToSlip and the
    ''' display loop walk it in this order, and each Slip string must name a settable property.
    ''' </summary>
    Public FieldMappings As New ArrayList

    ''' <summary>
    ''' The summary-to-slip mappings of this slip; the summary walks them to total and to test
    ''' overrides.
    ''' </summary>
    Public Function SpecificFieldMappings() As ArrayList
        ' The live list is returned, not a copy, so a caller that adds or removes entries changes
        ' this slip's allocation as well.
        Return FieldMappings
    End Function

    Private Sub SetupFieldMappings()
        ' The list is emptied first, so a second call does not duplicate every mapping.
        FieldMappings.Clear()

        ' Method A means ALLOCATE by the partner's share, C means COPY.
        For Each f As String In New String() {"_LimitedFarming", "_LimitedCAIS", "_LimitedFishing", "_LimitedBusiness", "_LimitedAtRisk",
                "_LimitedAdjustedAtRisk", "_LimitedRental", "_LossCarryFwd", "_PrevLossCarryFwd", "_ReturnOfCapital", "_NetBusiness",
                "_NetProfessional", "_NetFarming", "_NetFishing", "_NetOther", "_GrossTotalIncome", "_NetRental", "_Dividends", "_Taxable",
                "_Credit", "_Dividends_E", "_Taxable_E", "_Credit_E", "_Interest", "_FrnDividends", "_BusInvestLoss", "_CarryingCharges",
                "_CapGains", "_CapGainsRes", "_CCA", "_RenouncedCEE", "_RenouncedCDE", "_AssistanceCEE", "_AssistanceCDE", "_PortionIntFreeCEE",
                "_ExpensesITC", "_PortionIntFreeITC", "_ExpensesBCtaxCredit", "_ExpensesSKtaxCredit", "_ExpensesMBtaxCredit", "_ExpensesONtaxCredit"}
            ' Each of these names is both the summary property and the slip property, and each is
            ' allocated by the partner's share.
            FieldMappings.Add(New FieldMapping(f, "", "A", ""))
        Next
        ' Cost per unit is copied rather than scaled, so a 40 share still receives the summary's
        ' 12.50 as 12.50.
        FieldMappings.Add(New FieldMapping("_CostPerUnit", "", "C", ""))

        ' The general boxes: summary lines A, B, C, F and G feed the slip boxes of the same letter,
        ' the summary's D lines the slip's generic X boxes, and its E lines the slip's E texts.
        For Each g As String In New String() {"A4", "B8", "C3", "F2", "G1", "D25"}
            ' The digits after the letter set how many lines are mapped. Trace for "D25" with i =
            ' 7: n = "07", the summary prefix is "AT_GB_D07_" and the slip prefix is "_X07".
            ' AT_GB_D07_AMOUNT is then allocated to _X07Amount, and both texts are copied.
            For i As Integer = 1 To CInt(g.Substring(1))
                Dim n As String = i.ToString("00")
                Dim sum As String = "AT_GB_" & g(0) & n & "_"
                Dim slip As String = "_" & IIf(g(0) = "D"c, "X", g(0)) & n
                ' Amounts are allocated while both texts are copied, so a description keyed on a
                ' summary line reaches every partner unchanged.
                FieldMappings.Add(New FieldMapping(sum & "AMOUNT", slip & "Amount", "A", ""))
                FieldMappings.Add(New FieldMapping(sum & "TEXT1", slip & "Text1", "C", ""))
                FieldMappings.Add(New FieldMapping(sum & "TEXT2", slip & "Text2", "C", ""))
            Next
        Next
        ' The E lines have no amount and no Text1, so only Text2 and Text3 of E01 to E10 are
        ' copied.
        For i As Integer = 1 To 10
            Dim n As String = i.ToString("00")
            FieldMappings.Add(New FieldMapping("AT_GB_E" & n & "_TEXT2", "_E" & n & "Text2", "C", ""))
            FieldMappings.Add(New FieldMapping("AT_GB_E" & n & "_TEXT3", "_E" & n & "Text3", "C", ""))
        Next
    End Sub

    ''' <summary>
    ''' Returns without change when the share is overridden. Otherwise it derives the percentage
    ''' from the summary's method, and raises NeedAllocate and the summary's S50 flag only when the
    ''' value moves.
    ''' </summary>
    Public Sub CalculatePartnersShare(ByVal sum As T5013Summary)
        If IsOverridden("PartnersShare") Then Exit Sub
        Dim oldShare As Double = _PartnersShare
        ' Method A takes the share from the income allocated, U from the units owned; under P the
        ' share is the input.
        If sum._AllocationMethod = "A" Then
            ' Example: 2,500 allocated out of the summary's 10,000 gives 0.25; times 100 that is
            ' 25, kept to four places.
            _PartnersShare = Math.Round(Common.Globals.DivZ(_IncomeAllocated, sum._IncomeAllocated) * 100, 4)
        ElseIf sum._AllocationMethod = "U" Then
            _PartnersShare = Math.Round(Common.Globals.DivZ(_UnitsOwned, sum._UnitsOwned) * 100, 4)
        End If
        ' The cap keeps the share at 100 or below; a keyed 120 under P becomes 100 here. No lower
        ' bound is applied.
        _PartnersShare = Math.Min(100, _PartnersShare)
        If _PartnersShare <> oldShare Then
            NeedAllocate = True
            sum._NeedRecalcForS50 = True
        End If
    End Sub

    ''' <summary>
    ''' Under method A the income allocated is the input, and this routine leaves it alone.
    ''' </summary>
    Public Sub CalculateIncomeAllocated(ByVal sum As T5013Summary)
        If IsOverridden("IncomeAllocated") Then Exit Sub
        If sum._AllocationMethod = "U" Or sum._AllocationMethod = "P" Then
            ' Example: 80,000 to allocate at a share of 12.5 gives 80,000 × 12.5 / 100 =
            ' 10,000.00. CDec turns the Double share into Decimal so the product stays Decimal.
            _IncomeAllocated = Math.Round(sum._TotalIncomeToAllocate * CDec(_PartnersShare) / 100, 2)
        End If
    End Sub

    ''' <summary>
    ''' Derives share and income first, then writes every mapped box that is not overridden from the
    ''' summary. An allocated box is scaled by the share; a copied box takes the summary value
    ''' unchanged.
    ''' </summary>
    Public Sub AllocateSumToSlip(ByVal sumObj As T5013Summary, Optional ByVal alwaysExecute As Boolean = False)
        If Not alwaysExecute And Not NeedAllocate Then Exit Sub
        ' The flag is cleared before any work, so a slip marked do-not-allocate is not retried on
        ' the next call.
        NeedAllocate = False
        ' An unknown or empty method is replaced by A on the summary object itself, so the
        ' caller's summary changes too.
        If Not (sumObj._AllocationMethod = "A" Or sumObj._AllocationMethod = "P" Or sumObj._AllocationMethod = "U") Then
            sumObj._AllocationMethod = "A"
        End If
        ' The share comes first: under U and P the income follows from it.
        CalculatePartnersShare(sumObj)
        CalculateIncomeAllocated(sumObj)
        ' A slip marked "do not allocate" keeps the amounts keyed on it.
        If _DoNotAllocate Then Exit Sub

        ' pct is a fraction: a share of 40 becomes 0.4.
        Dim pct As Double = _PartnersShare / 100
        For Each fm As FieldMapping In FieldMappings
            ' An overridden box keeps its keyed value and is skipped. The summary then sums that
            ' value up instead.
            If Not IsOverridden(fm.Slip) Then
                Dim sumValue As Object = sumObj.GetValueByProperty(fm.Sum.ToUpper)
                If fm.Method = "A" Then
                    ' A null summary value counts as 0. Example: 12,345.67 at 0.4 gives 4,938.268,
                    ' stored as 4,938.27. Math.Round on a Double takes an exact midpoint to the
                    ' even digit.
                    SetValueByProperty(fm.Slip, Math.Round(CDbl(Common.Globals.IfNull(sumValue, 0)) * pct, 2))
                ElseIf fm.Method = "C" Then
                    ' A copied box receives the summary's object as it is, with no rounding or
                    ' type change here.
                    SetValueByProperty(fm.Slip, sumValue)
                End If
            End If
        Next
        Common.ProgrammersModeVariables.myDebugLine("Partnershipcalcs", "AllocateSumToSlip")
    End Sub

    ''' <summary>
    ''' Without a summary, only the slip's own cost and capital figures are derived. The share and
    ''' income need the summary's totals and allocation method.
    ''' </summary>
    Public Sub InternalCalculations(Optional ByVal sumObj As T5013Summary = Nothing)
        ' The summary rolls the cost up as units times cost per unit, so the slip keeps the same.
        If Not IsOverridden("TotalCostOfUnits") Then _TotalCostOfUnits = Common.Globals.RoundCur(_UnitsAcquired * _CostPerUnit)
        ' CapitalEnd is recomputed with no override check. Example: 10,000 start + 2,000
        ' contributed + 0 other + 3,000 income − 1,500 drawings = 13,500.
        _CapitalEnd = _CapitalStart + _CapitalContributed + _OtherAdjustments + _IncomeAllocated - _Drawings
        If Not sumObj Is Nothing Then
            CalculatePartnersShare(sumObj)
            CalculateIncomeAllocated(sumObj)
        End If
    End Sub

    ''' <summary>
    ''' Name1ToPrint is derived, so it changes only when this runs, either through ScanOneSlip or
    ''' through the recalculation.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        _Name1ToPrint = Trim(_Name1)
    End Sub

    ''' <summary>
    ''' Every partner's slip counts as active once it names or addresses the partner; a blank new
    ''' slip does not, so the summary does not count it as the empty form is recalculated.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return Not BlankForm()
    End Function

    ''' <summary>
    ''' Marks IsActive across the company's T5013 rows through the shared helper. It then closes the
    ''' P connection unless the caller keeps it open for further work.
    ''' </summary>
    Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        SetIsActiveForAllSlips_Code("T5013", companyNumber, "True", initMode, "IsActive", "")
        If leaveConnectionOpen = False Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub

    ''' <summary>
    ''' With fixIfInvalid, FixInvalid replaces an unknown status with O and the method goes on to
    ''' return True. Without it, the method returns False before the status text is touched.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        If Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") = False Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If
        ' The text follows the code: C gives CANCELLED, A gives AMENDED, and any other code gives
        ' an empty text.
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' The pick-list name follows the sort order. Under the PartnerID sort, partner 17 with print
    ''' name X shows as "17: X"; under any other sort it shows the print name alone.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "PARTNERID"
                Return _PartnerID & ": " & _Name1ToPrint
            Case Else
                Return _Name1ToPrint
        End Select
    End Function

    ''' <summary>
    ''' Same rule for a row of the pick-list query. The columns read here are the ones
    ''' GetPickListSql selects for that sort.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "PARTNERID"
                Return dr("PARTNERID").ToString & ": " & dr("NAME1TOPRINT")
            Case Else
                Return dr("NAME1TOPRINT")
        End Select
    End Function

    ''' <summary>
    ''' An empty sort falls back to the identity column, which gives entry order. Quotes in the
    ''' company number are doubled before it goes into the SQL text.
    ''' </summary>
    Public Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        Dim where As String = " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        Select Case SortOrder.ToUpper
            Case "PARTNERID"
                Return "Select PartnerID,Name1ToPrint,T5013_ID" & where
            Case Else
                Return "Select Name1ToPrint,T5013_ID" & where
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "T5013_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Partner's Id #", "Numéro d'associé"), "PartnerID"))
    End Sub

    Public Function CalculationMappings(ByVal fieldName As String) As Common.Globals2.CalculationMappings
        Return New Common.Globals2.CalculationMappings("T5013", "_INTERNAL_", "")
    End Function

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Runs after InitFields for a new row, from BeforeAdd, so it replaces reset values: status O,
    ''' email allowed, record type 1. It then applies the snapshot's five values if one has been
    ''' taken.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        _SlipStatus = "O"
        _OkToEmailSlip = True
        _RecType = "1"
        ' A new slip takes the defaults of the last slip calculated.
        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
            _MemberCode = SS._MemberCode
            _RecType = SS._RecType
            _Overrides = SS._Overrides
        End If
    End Sub

    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    ''' <summary>
    ''' The snapshot belongs to the previous company, so it is dropped before the pick list reloads.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' The status check runs before the scan, so the status is valid before the print name is
    ''' derived.
    ''' </summary>
    Public Sub InitOneSlip(ByVal x As T5013Slip, ByVal source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub

    Public Sub ScanOneSlip(ByVal x As T5013Slip)
        PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub FixOneSlip(ByVal x As T5013Slip)
        x.isValid(True)
    End Sub

    ''' <summary>
    ''' This is the central recalculation. It checks guards, maintains the pick list, checks
    ''' validity and fetches the summary. When displayed, it shows the summary's values, then
    ''' rounds, takes the snapshot, runs internal calculations, refreshes the display, saves and
    ''' announces the change.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim tmr As New Common.OurTimer
        tmr.StartTimer()
        tmr.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Once a new slip holds a name or an address, the pending note about cancelling the add is
        ' cleared.
        If Not BlankForm() AndAlso AutoAddAtEof AndAlso PotentialCancelAdd Then
            SetStatusNote("")
            PotentialCancelAdd = False
        End If

        PopulatePrintFieldsOnSlip()

        ' On the first pass the previous name is only recorded, so no pick-list update is raised
        ' for an unchanged slip.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If
        If PickListOn Then
            ' An update goes out only when the displayed name differs, for example after Name1
            ' goes from blank to a name.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", T5013_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        isValid(True)
        CheckCompanyObject(True)

        AssociatedSummaryName = "T5013SUM"
        Dim sum As New T5013Summary(True, False)
        ' sum is replaced by what GetAssociatedSummaryObject returns. The allocation method, the
        ' IDs and the mapped values below all come from that object.
        sum = GetAssociatedSummaryObject(sum)

        If ToBeDisplayed Then
            ' The field that drives the allocation method is the input and cannot be overridden.
            SetOverridable("_IncomeAllocated", Not (sum._AllocationMethod = "A"))
            SetOverridable("_PartnersShare", Not (sum._AllocationMethod = "P"))
            ' Each mapped summary value appears in a control named SUM plus the slip property. A
            ' null summary value leaves that control as it was.
            For Each fm As FieldMapping In FieldMappings
                Dim sumValue As Object = sum.GetValueByProperty(fm.Sum.ToUpper)
                If Not sumValue Is Nothing Then
                    UControlByElmName("SUM" & fm.Slip, "Text", Common.ValidationAndFormatting.FormatMaster(sumValue, Common.Globals.BoxType.Text2, "DE"), -1)
                End If
            Next
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            UControlByElmName("PartnershipId", "Text", sum._PartnershipID, -1)
            UControlByElmName("TaxShelterId", "Text", sum._TaxShelterID, -1)
        End If

        ' Example: a share of 33.333333 becomes 33.3333, and 12.5 units become 12 because
        ' Math.Round takes an exact half to the even number.
        _PartnersShare = Math.Round(_PartnersShare, 4)
        _UnitsOwned = Math.Round(_UnitsOwned, 0)

        ' IsActive is refreshed on every pass, so a slip whose name and address are cleared
        ' becomes inactive.
        _IsActive = IsActiveSlip()
        ScanOneSlip(Me)
        ' The snapshot is taken after validation, from this slip's current values, so the next new
        ' slip starts with them.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country
        SS._MemberCode = _MemberCode
        SS._RecType = _RecType
        SS._Overrides = _Overrides
        ' Share and income are recomputed here, but the boxes are not reallocated; that waits for
        ' AllocateSumToSlip.
        InternalCalculations(sum)
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' Called back from the summary: the slip is saved first, so the summary, reached again
        ' through the event, finds no change left to add.
        If UpdadeDependStackCount_1 = 1 Then UpdateRow(Me)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.UpdateRow)

        NeedToResetTabStops = False
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & tmr.ElapsedTimeAsString & ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        ' The counter blocks re-entry: while this slip is already inside an update, further
        ' notices are dropped.
        If UpdadeDependStackCount_1 >= 1 Then Exit Sub
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        UpdadeDependStackCount_1 += 1
        ' A change on the summary is allocated again to this slip; any other sender only causes a
        ' recalculation and save.
        If declass.GetType.ToString.ToUpper = "SYRIVO.T5013SUMMARY" Then
            AllocateSumToSlip(declass, True)
        End If
        DoCalculationsOnThisDataEntryForm("")
        UpdadeDependStackCount_1 -= 1
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName)
    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus is used up here: one activation is skipped and the flag is reset.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Pending changes on the P connection are committed when the form loses focus, and also on
    ''' closing and before navigation.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.AddRecord)
    End Sub

    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    ''' <summary>
    ''' Raised before the row goes, so the summary still reads the slip's stored values.
    ''' </summary>
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete)
    End Sub

    ''' <summary>
    ''' The form asks to close when its last slip is deleted. No message is shown, and no close is
    ''' asked for, while the form is closing or the company is changing.
    ''' </summary>
    Public Sub AfterDelete()
        If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' VB concatenation treats a Nothing string as empty, so unset names still test as blank.
    ''' Example: a slip whose only text is a Postal of spaces trims to length 0 and counts as blank.
    ''' </summary>
    Private Function BlankForm() As Boolean
        Return (_PartnerID & _Name1 & _Name2 & _Address1 & _Address2 & _City & _Postal).Trim.Length = 0
    End Function

    Public Overrides Sub CopyAddress()
        Common.AddressSnapshot.Clear()
        Common.AddressSnapshot.Name1 = _Name1
        Common.AddressSnapshot.Name2 = _Name2
        Common.AddressSnapshot.Address1 = _Address1
        Common.AddressSnapshot.Address2 = _Address2
        Common.AddressSnapshot.City = _City
        Common.AddressSnapshot.Province = _Prov
        Common.AddressSnapshot.Postal = _Postal
        Common.AddressSnapshot.Country = _Country
    End Sub

    ''' <summary>
    ''' The recalculation runs at once, so the print name, the pick list and the save follow the
    ''' pasted name.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        _Name1 = Common.AddressSnapshot.Name1
        _Name2 = Common.AddressSnapshot.Name2
        _Address1 = Common.AddressSnapshot.Address1
        _Address2 = Common.AddressSnapshot.Address2
        _City = Common.AddressSnapshot.City
        _Prov = Common.AddressSnapshot.Province
        _Postal = Common.AddressSnapshot.Postal
        _Country = Common.AddressSnapshot.Country
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T5013SUM", 1, -1)
    End Sub

End Class
