' Keeps one row of schedule data per company number, recalculates its derived fields from the
' entered amounts, and links the row to two companion schedules and a summary. Most paths end in
' DoCalculationsOnThisDataEntryForm: activation, deactivation, page changes, dependent-data
' updates and the recalculate button. That method checks for suspension and a current company,
' fills the header fields, runs InternalCalculations, refreshes the screen, raises
' DataChangedEvent and saves with UpdateRow. Deactivating and closing then commit the persistent
' connection. SS.Enabled is shared state that is cleared after each calculation pass and on a
' company change.
Imports DT
Imports Common
Public Class T5013S10Schedule
    Inherits T5013S10_Schedule_Fields

    Private Loading As Boolean = True

    ''' <summary>
    ''' A direct instance is hidden and gets no linked forms or add handlers; isDirectPersistent
    ''' then chooses between DTMainP and DTMain. A displayed instance always uses the persistent
    ''' connection and runs its updates on a background worker.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T5013S10"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013S10_ID"
        FormTitle = "T5013 Schedule 10"
        AutoAddAtEof = False

        InitFields()

        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False

            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection() 'ConnectionStateType 0 - Connection and close for every action - CLOSED automatically
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True

            ' Setup2 builds hidden companion classes for exactly these two form names.
            AssociatedForms.Add("T5013S1")
            AssociatedForms.Add("T5013S6")

            AssociatedSummaryName = "T5013Sum"

            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' Only displayed instances wire these handlers, so BeforeAdd's field reset runs only
            ' for the visible form.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)

    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' InitFieldsDef enters its initial-load branch only while Enabled is True; every assignment in
    ''' this class sets it to False.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Private SS As Snapshot

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber

    End Sub

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' deDriver is late-bound, so Add and AddEventHandlersForHiddenClasses are resolved at runtime.
    ''' Each companion is created as a direct, non-persistent, hidden instance. The T5013S6 one is
    ''' also tied to the summary.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "T5013S1" Then
            Dim de As New T5013S1Schedule(True)
            deDriver.Add(de)
            deDriver.AddEventHandlersForHiddenClasses(de)
        End If
        If str = "T5013S6" Then
            Dim de As New T5013S6Schedule(True)
            de.AssociatedSummaryName = "T5013Sum"
            de.AssociatedForms.Add("T5013SUM")
            deDriver.Add(de)
            deDriver.AddEventHandlersForHiddenClasses(de)
        End If

    End Sub

    Public Sub Setup3()

    End Sub


    Public Sub InternalCalculations()


        '~~zA_CostEligibleCalc
        _Excess = Math.Max(0, _ActualProceeds - _EligibleCapital)
        ' Section A counts 75% of the eligible cost and of the deductions. For example, ending
        ' balance 1000 and eligible cost 400 give 300 and a subtotal of 1300. Deductions of 200
        ' give 150, so the balance is 1150. At 7 percent the calculated deduction is 80.50, and
        ' the ending balance is 1069.50.
        _A_CostEligibleCalc = Math.Round(_A_CostEligible * 0.75, 2)
        _A_SubTotal = _A_EndingBalance + _A_CostEligibleCalc
        _A_DeductSubtotal = _A_DeductProceeds + _A_DeductEligibleCapital + _A_DeductForgivenDebt
        _A_DeductSubtotalCalc = Math.Round(_A_DeductSubtotal * 0.75, 2)
        _A_CECBalance = _A_SubTotal - _A_DeductSubtotalCalc
        _A_CECBalanceBF = Math.Max(0, _A_CECBalance)
        _A_CECCalculated = Math.Round(_A_CECBalanceBF * _A_CECPercent / 100, 2)
        ' A user-entered deduction survives recalculation. If it exceeds the balance, the ending
        ' balance floors at 0 instead of going negative.
        If Not IsOverridden("A_CECDeduction") Then _A_CECDeduction = _A_CECCalculated 'user set
        _A_CECBalanceEnd = Math.Max(0, _A_CECBalance - _A_CECDeduction)


        '~~zB_4minus5
        _B_4minus5 = Math.Max(0, _B_TotalCECABeforeAdjTime - _B_DeductBeforeAdjTime)
        ' _B_4minus5 is floored at zero just above. It feeds this subtotal and also Line14, which
        ' takes half of it.
        _B_DeductSubTotal1 = _B_TotalCECAAfterAdjTime + _B_ForgivenDebt + _B_4minus5
        _B_8plus9 = _B_DeductTotalBefore2000 + _B_DeductTotalAfter2000
        _B_7minus10 = Math.Max(0, _B_DeductSubTotal1 - _B_8plus9)

        '~~zB_12Minus15
        _B_AmountAsPositive = IIf(_A_CECBalance < 0, CDec(Math.Abs(_A_CECBalance)), 0)
        ' Section B produces nonzero results only when A_CECBalance is negative. Take a balance of
        ' -1000 with 4minus5 = 200 and 7minus10 = 300: Line14 is 100 and 13Plus14 is 400, so
        ' 12Minus15 is 600. Residual income is Round(0.666666*600,2) = 400.00, and the recapture
        ' inclusion is Min(1000,300) = 300.
        _B_Line14 = Math.Round(0.5 * _B_4minus5, 2)
        _B_13Plus14 = _B_7minus10 + _B_Line14
        _B_12Minus15 = Math.Max(0, _B_AmountAsPositive - _B_13Plus14)

        '~~zB_Div_4
        _B_ResidualIncome = Math.Round(0.666666 * _B_12Minus15, 2)

        'B-9
        _B_IncomeRecaptureInclusion = Math.Min(_B_AmountAsPositive, _B_7minus10)

        '~~zC_2minus5
        _C_3plus4 = _C_DeductEligible + _C_DeductOutlays
        ' Proceeds less deductions, floored at zero. Half of the result is then carried into the
        ' ending balance.
        _C_2minus5 = Math.Max(0, _C_Proceeds - _C_3plus4)

        '~~zC_Mult_pt50
        _C_x50Percent = Math.Round(0.5 * _C_2minus5, 2)

        '~~zC_7minusminus10
        _C_8plus9 = _C_TaxableCapitalGains + _C_TotalFarmingIncome
        ' Take proceeds 5000 with 1000 deducted: this gives 4000, and half of it is 2000. With a
        ' start of 500 and gains plus farming income of 500, the ending balance is 2000. The
        ' lesser amount below compares this with B's residual income, for example 400.
        _C_EndingBalance = Math.Max(0, _C_BalanceAtStart + _C_x50Percent - _C_8plus9)

        '~~zC_Lesser
        _C_LesserAmount = Math.Min(_B_ResidualIncome, _C_EndingBalance)


    End Sub

    Public Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' FixIfInvalid has no effect and the result is always True, so the validation call before
    ''' calculating never alters data.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Every property gets the same setting, whatever name is passed.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"

    End Function

    ''' <summary>
    ''' fieldName is ignored; every call returns the same internal mapping for this table.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Dim CM As New Common.Globals2.CalculationMappings("T5013S10", "_INTERNAL_")
        Return CM
    End Function

    ''' <summary>
    ''' The combo is emptied and left without sort options.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
        '~~zReset overrides
    End Sub

    Public Sub Reverting()



    End Sub

    ''' <summary>
    ''' Called from BeforeAdd right after InitFields, so a new row is keyed to the current company.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then
            '~~zset initial load values- typically zero amounts

        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before teardown so any calculation triggered during disposal exits at the
    ''' suspend check.
    ''' </summary>
    Public Sub Dispose()

        Suspended = True

        DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    ''' <summary>
    ''' After a company change the initial-load branch in InitFieldsDef is skipped.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        '(~~Re-working before calcs)

        If IgnoreLoseFocus Then Exit Sub

        ' With no current company the method stops before touching headers, calculations or the
        ' saved row.
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t1 As New OurTimer
        t1.StartTimer()

        t1.RestartTimer()
        ' The suspended path leaves before calculating, raising events or saving.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If


        '(~~zIf DataEntryForm not based on a slip, with Remote Data OFF - Toggle EDITMODE to rebuild DataTable if in Add at EOF mode)
        If AutoAddAtEof Then

        End If

        '(~~zIf Form is using a PickList, with Remote Data OFF - Reload all PickList items, retaining current Sort order)
        If PickListOn Then

        End If

        ' Validation runs before calculating, so any fixes it made would feed the derived fields.
        isValid(FixIfInvalid:=True)

        CheckCompanyObject(True)

        '~~zSet up the company name and street on each page of the Summary form 
        'Main Name on the Tab
        '(~~zIf Remote Data, perform BEFORE populating Dependant fields)
        If ToBeDisplayed Then
            ' The summary object supplies the year end shown in the header.
            Dim tSummary As New T5013Summary(True)
            tSummary = GetAssociatedSummaryObject(tSummary)

            'Tab Name 
            For pageNumber As Integer = 1 To 2
                ' Header values are written to both pages, 1 and 2, of the form.
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, pageNumber)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, pageNumber)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, pageNumber)
                UControlByElmName("T5013Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(tSummary._YearEnd), pageNumber)
            Next
        End If


        'Standard Code to perform all Dependant Total calculations
        '(~~zIf Remote Data, perform AFTER Zeroing Screen Totals but BEFORE final call to calculate and save data)
        InternalCalculations()

        'Standard Code to refresh screen display
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' The event is raised after the refresh, so listeners see the freshly computed values.
        RaiseEvent DataChangedEvent(TableName, 1)

        SS.Enabled = False

        ' Saving comes last, so the stored row holds the derived fields just calculated.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t1.ElapsedTimeAsString & ")")


    End Sub

    ''' <summary>
    ''' declass and e are not read. The method only recalculates and then saves the row again.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        '(~~ReWorking before calcs)

        Dim t1 As New OurTimer
        t1.StartTimer()

        t1.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        'Rerun existing calculation code
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t1.ElapsedTimeAsString & ")")

    End Sub

    Public Sub Activated(ByVal declass As Object)

        ' A set IgnoreLoseFocus swallows exactly one activation and is then cleared.
        If IgnoreLoseFocus Then 'used to keep spurious "activates' from windows changing focus

            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator()

        ProgrammersModeStatusMessage()

        ' The row is reread from the database only once data has been loaded.
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub

    ''' <summary>
    ''' Recalculating and saving happen before the commit, so the commit includes this form's latest
    ''' values.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        ' Closing commits without recalculating; only the closing flag is set first.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()

        'zset initial Snapshot values to not-executed/False/Zero
        SS.Enabled = False

    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()

        '(~~discard any previously keyed overrides)

        InitFields()

        'data entry fields tailored to company type
        InitFieldsDef()


    End Sub

    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()

    End Sub


    Public Sub PageChanging()

        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Public Sub FlipForm()

    End Sub


    ''' <summary>
    ''' The prompt appears only if the override list holds something besides commas; for example
    ''' ",," is treated as empty. Clearing it lets InternalCalculations replace the user-set
    ''' deduction with the calculated one.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay()
        ShowMessageBox(RatesConstants.TextCalculationsComplete)
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PageNumber As Integer

        Dim tSummary As New T5013Summary(True)

        tSummary = GetAssociatedSummaryObject(tSummary)

        ' The summary form opens at whatever page the summary object currently shows.
        PageNumber = tSummary.PageNumber
        OpenFormRequest("T5013SUM", PageNumber)
    End Sub

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strFormName As String
        Dim strControlName As String
        Try
            ' The sender's Tag has the form Form.Control or Form.Control.Page. For example
            ' "t5013s1.cost.2" opens T5013S1 at page 2 and focuses _COST. With two parts the page
            ' defaults to 1.
            Dim tagInfoSplit As Array = Split(sender.Tag, ".")
            strFormName = tagInfoSplit(0).ToString.ToUpper
            strControlName = tagInfoSplit(1).ToString.ToUpper
            If Not strControlName.StartsWith("_") Then strControlName = "_" & strControlName

            Dim intPageNumber As Integer
            If tagInfoSplit.Length = 3 Then
                intPageNumber = tagInfoSplit(2)
            Else
                intPageNumber = 1
            End If

            OpenFormRequest(strFormName, intPageNumber)
            If strFormName = "T5013S1" Then
                Dim de As New T5013S1Schedule(True)
                ' Focus goes to the control on the associated instance only after its form has
                ' been opened.
                de = GetAssociatedDeClass(strFormName)
                Dim c As Control = CType(de.GControl(strControlName), Control)
                c.Focus()
            ElseIf strFormName = "T5013S6" Then
                Dim de As New T5013S6Schedule(True)
                de = GetAssociatedDeClass(strFormName)
                Dim c As Control = CType(de.GControl(strControlName), Control)
                c.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub
End Class
