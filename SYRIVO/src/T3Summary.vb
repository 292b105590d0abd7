' Keeps one trust summary record per company (table T3SUM) whose amount fields are totals of that
' company's T3 slip rows. TotalSummary zeroes the totals and rebuilds them by reading every
' matching slip, while UpdateDependentData adjusts them one slip at a time by adding the
' difference between a slip's new and original values after an add, update or delete.
' DoCalculationsOnThisDataEntryForm is the central recalculation pass: it fills read-only fields
' from the T3 return schedule, sets the summarize/distribute mode flags, copies totals into the
' DIST fields and, when _NeedTotals is set, runs a full TotalSummary. The totaling steps skip any
' field that IsOverridden reports, so user-entered values survive a recalculation. Reads and
' writes go through DTCrudx, chosen in the constructor, and commits are held back whenever
' DeferCommitt is set.
Imports Common.FormattingMasterClass
Imports Common
Imports System.ComponentModel
Imports DT.DataAccess
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports
Imports System.Linq
Imports System.Collections.Generic
Imports SYRIVO.T3Form
Imports SYRIVO.T3_Summary_Fields
''' <summary>
''' Summary form logic for T3 slips: it either totals the slips into the summary fields or
''' distributes summary amounts to the slips, depending on the _TotalSummaryFromSlips and
''' _DistributeToSlips flags.
''' </summary>
Public Class T3Summary
Inherits T3_Summary_Fields

    Private Loading As Boolean
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    ''' <summary>
    ''' Raised at the end of every DoCalculationsOnThisDataEntryForm pass with this table name and
    ''' ActionType.Update, so listeners learn the summary totals may have changed.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Holds only an Enabled flag; CompanyNumberChanged2, Opening and the end of each calculation
    ''' pass clear it, and nothing in this class sets it.
    ''' </summary>
    Private SS As Snapshot


    ''' <summary>
    ''' isDirect builds a hidden instance for background totaling with no display;
    ''' isDirectPersistent then selects the persistent connection instead of the plain one. Without
    ''' isDirect the instance is a displayed form that always uses the persistent connection and
    ''' hooks the add events.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

    TableName = "T3SUM"                                          ' Set table name for data handling operations

    KeyCount = 1                                                ' Set number of indexed fields
    Key1Name = "CompanyNumber"                                            ' Set name of primary index field

    Key2Name = "~~~~~~"                                                       ' Set names of secondary index fields

    IdentityField = "T3SUM_ID"
    FormTitle = "T3 Summary"

    AutoAddAtEof = False               ' Automatically add new record on save at EOF

    ' InitFields runs before AssociatedForms is cleared, so the constructor starts with no
    ' associated forms whatever InitFields leaves behind; Setup2 adds them later.
    InitFields()
    AssociatedForms.Clear()

    ' Hidden path: ToBeDisplayed is False, so the calculation methods skip all control updates and
    ' the full retotal inside DoCalculationsOnThisDataEntryForm.
    If isDirect Then
        ToBeDisplayed = False
        If isDirectPersistent Then
            ' Persistent connection (DTMainP), the same one the displayed form and the hidden slip
            ' workers in this class use, so their writes share one commit.
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
        Else
            ' Non-persistent connection (DTMain) for a standalone direct instance that does not
            ' share the persistent connection's pending work.
            DT.DataAccessInterface.CreateTaxslipConnection(Nothing)
            DTCrudx = DT.DataAccessInterface.DTMain
        End If
    Else
        ' Displayed forms save on a background worker and always use the persistent connection,
        ' which Deactivated and Closing commit explicitly.
        UseBackgroundWorkerOnUpdate = True
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DTCrudx = DT.DataAccessInterface.DTMainP
        ' Before a new record is added, BeforeAdd resets every field and then applies the default
        ' modes; AfterAdd has no body.
        AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
        AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd

    End If
    Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    ''' <summary>
    ''' Binds this summary to the globally selected company; the company number is the only key
    ''' (KeyCount = 1), so one summary row exists per company.
    ''' </summary>
    Sub Setup()
        Me.CompanyNumber = Globals.CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Associated forms are set up only when T3 schedules are enabled globally;
    ''' GetAssociatedDeClass("T3") in this class relies on that setup having happened.
    ''' </summary>
    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If Globals.T3SchedulesON Then
            Me.SetupAssociatedForms2(deDriver, str)
        End If
    End Sub
    Sub Setup3()

    End Sub
    ''' <summary>
    ''' Called after totals are rebuilt in TotalSummary and at the end of each calculation pass; it
    ''' has no body, so no further derived fields are computed.
    ''' </summary>
    Sub InternalCalcuations()

    End Sub
    ''' <summary>
    ''' Resets every summary accumulator to zero before a full retotal, except fields the user has
    ''' overridden, which keep their entered values and are also skipped when slip amounts are added
    ''' afterwards.
    ''' </summary>
    Sub ZeroTotals()
        If Not IsOverridden("SLIPS") Then Me._Slips = 0
        If Not IsOverridden("Actual") Then Me._Actual = 0
        If Not IsOverridden("Taxable") Then Me._Taxable = 0
        If Not IsOverridden("Credit") Then Me._Credit = 0
        If Not IsOverridden("Actual_E") Then Me._Actual_E = 0
        If Not IsOverridden("Taxable_E") Then Me._Taxable_E = 0
        If Not IsOverridden("Credit_E") Then Me._Credit_E = 0
        If Not IsOverridden("OtherIncome") Then Me._OtherIncome = 0
        If Not IsOverridden("CapitalGains") Then Me._CapitalGains = 0
        If Not IsOverridden("Capitalgains_E") Then Me._CapitalGains_E = 0
        If Not IsOverridden("LumpSumPension") Then Me._LumpSumPension = 0
        If Not IsOverridden("ForeignBusIncome") Then Me._ForeignBusIncome = 0
        If Not IsOverridden("ForeignNonBusIncome") Then Me._ForeignNonBusIncome = 0
        If Not IsOverridden("Pension_E") Then Me._Pension_E = 0
        If Not IsOverridden("ForeignBusIncomeTaxPaid") Then Me._ForeignBusIncomeTaxPaid = 0
        If Not IsOverridden("ForeignNonBusIncomeTaxPaid") Then Me._ForeignNonBusIncomeTaxPaid = 0
        If Not IsOverridden("Death_E") Then Me._Death_E = 0
        If Not IsOverridden("Pension60_E") Then Me._Pension60_E = 0
        If Not IsOverridden("Retiring_E") Then Me._Retiring_E = 0
        If Not IsOverridden("Donations") Then Me._Donations = 0
        If Not IsOverridden("Insurance") Then Me._Insurance = 0
        If Not IsOverridden("XII") Then Me._XII = 0
        If Not IsOverridden("InvestmentCosts") Then Me._InvestmentCosts = 0
        If Not IsOverridden("InvestmentTaxCredit") Then Me._InvestmentTaxCredit = 0
        If Not IsOverridden("OtherCredit") Then Me._OtherCredit = 0
        If Not IsOverridden("CostBaseAdjustment") Then Me._CostBaseAdjustment = 0


        If Me._DistributeToSlips Then Exit Sub
    End Sub

    ''' <summary>
    ''' Rebuilds the summary totals from slip rows. T3Slip is a worker instance: each row is loaded
    ''' into it, re-scanned, written back and then added in. sqlFilter is appended to the company
    ''' condition; "true" (the default) means every slip of the company and counts as a full total.
    ''' </summary>
    Sub TotalSummary(ByVal T3Slip As T3Slip, Optional ByVal sqlFilter As String = "true")
        Dim DR As IDataReader
        Dim Count As Long, InActive As Long
        Dim I As Integer
        Dim str As String

        ' Timer only feeds the debug line at the end; it does not affect the result.
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & Me.TableName)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty filter is treated as "true", so the appended " and true" still forms a
            ' valid condition and the run counts as a full total.
            If sqlFilter = "" Then
                sqlFilter = "true"
            End If
            Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            ' Marks the persistent connection as needing a commit and, unless commits are
            ' deferred, commits pending work first so the slip rows read below include earlier
            ' writes.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
            ' Totals must be zeroed before the loop because every slip's amounts are added with
            ' +=; without this a second run would double the totals.
            Me.ZeroTotals()

            ' CompanyObject receives the active and inactive slip counts after the loop.
            CheckCompanyObjectDR()

            Dim V As String
            ' Company numbers have single quotes doubled; for company X and filter "isactive" the
            ' query becomes "Select * from T3 where companynumber = 'X' and isactive".
            V = " and " & sqlFilter

            DR = DTCrudx.GetDR("Select * from  " & "T3" & "  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & V)


            ' A filtered run only totals part of the slips, so _NeedTotals stays True and the next
            ' calculation pass still performs a full total; with "true" (any case) it becomes
            ' False.
            _NeedTotals = sqlFilter.ToUpper <> "TRUE"


            ' Per row the order is load, initialise or scan, populate print fields, align the
            ' active flag, write back, then accumulate, so the summary adds the values just
            ' recomputed and stored on the slip.
            While DR.Read

                Count += 1
                ShowCalcStatus(Count, 25)
                T3Slip.LoadFromDataReader(DR)

                ' A non-empty _InitRecordMethod makes each slip initialise with that method
                ' instead of a plain scan; it is cleared after a full run, so initialisation
                ' happens once across all slips.
                If Me._InitRecordMethod.Length <> 0 Then
                    T3Slip.InitOneSlip(T3Slip, Me._InitRecordMethod)
                Else
                    T3Slip.ScanOneSlip(T3Slip)
                End If
                T3Slip.PopulatePrintFieldsOnSlip()
                If T3Slip._IsActive <> T3Slip.IsActiveSlip Then T3Slip._IsActive = T3Slip.IsActiveSlip ' there could be an error during scan causing isactive to be set false
                ' The slip row is saved before its amounts are added, so the stored slip and the
                ' summary agree on the scanned values.
                T3Slip.UpdateRow()

                ' Only active slips raise _Slips; inactive ones are counted separately for
                ' CompanyObject. The amount fields below are added for every row read, active or
                ' not.
                If T3Slip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then Me._Slips += 1
                Else
                    InActive += 1
                End If

                If Not IsOverridden("Actual") Then Me._Actual += T3Slip._Actual
                If Not IsOverridden("Taxable") Then Me._Taxable += T3Slip._Taxable
                If Not IsOverridden("Credit") Then Me._Credit += T3Slip._Credit
                If Not IsOverridden("Actual_E") Then Me._Actual_E += T3Slip._Actual_E
                If Not IsOverridden("Taxable_E") Then Me._Taxable_E += T3Slip._Taxable_E
                If Not IsOverridden("Credit_E") Then Me._Credit_E += T3Slip._Credit_E
                If Not IsOverridden("OtherIncome") Then Me._OtherIncome += T3Slip._OtherIncome
                If Not IsOverridden("CapitalGains") Then Me._CapitalGains += T3Slip._CapitalGains
                If Not IsOverridden("Capitalgains_E") Then Me._CapitalGains_E += T3Slip._CapitalGains_E

                ' Each slip has six other-box slots, each a code plus an amount. The code picks
                ' the summary field; for example slot 3 with code "24" and amount 150 adds 150 to
                ' _ForeignBusIncome. Codes not listed add nothing, and a slot whose OtherCodeN is
                ' overridden is skipped entirely.
                For I = 1 To 6
                    If Not IsOverridden("OtherCode" & Format(I, "")) Then
                        ' The code is read by property name and trimmed, so " 24" still matches
                        ' "24".
                        str = (T3Slip.GetValueByProperty("_OtherCode" & Format(I, ""))).ToString.Trim
                        If str = "22" Then
                            If Not IsOverridden("LumpSumPension") Then Me._LumpSumPension += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "24" Then
                            If Not IsOverridden("ForeignBusIncome") Then Me._ForeignBusIncome += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "25" Then
                            If Not IsOverridden("ForeignNonBusIncome") Then Me._ForeignNonBusIncome += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "31" Then
                            If Not IsOverridden("Pension60_E") Then Me._Pension60_E += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "33" Then
                            If Not IsOverridden("ForeignBusIncomeTaxPaid") Then Me._ForeignBusIncomeTaxPaid += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "34" Then
                            If Not IsOverridden("ForeignNonBusIncomeTaxPaid") Then Me._ForeignNonBusIncomeTaxPaid += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "35" Then
                            If Not IsOverridden("Death_E") Then Me._Death_E += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "37" Then
                            If Not IsOverridden("Insurance") Then Me._Insurance += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "38" Then
                            If Not IsOverridden("XII") Then Me._XII += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "40" Then
                            If Not IsOverridden("InvestmentCosts") Then Me._InvestmentCosts += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "41" Then
                            If Not IsOverridden("InvestmentTaxCredit") Then Me._InvestmentTaxCredit += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "42" Then
                            If Not IsOverridden("CostBaseAdjustment") Then Me._CostBaseAdjustment += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "45" Then
                            If Not IsOverridden("OtherCredit") Then Me._OtherCredit += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "46" Then
                            If Not IsOverridden("Pension_E") Then Me._Pension_E += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "47" Then
                            If Not IsOverridden("Retiring_E") Then Me._Retiring_E += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        ElseIf str = "48" Then
                            If Not IsOverridden("Donations") Then Me._Donations += T3Slip.GetValueByProperty("_OtherAmount" & Format(I, ""))
                        End If
                    End If
                Next
            End While


            ' While distributing to slips the DIST fields hold the amounts to be distributed and
            ' are left alone; after a full total they mirror the new totals; after a filtered run
            ' they keep their previous values.
            If Me._DistributeToSlips Then
            ElseIf sqlFilter.ToUpper = "TRUE" Then
                Me._DISTActual = Me._Actual
                Me._DISTTaxable = Me._Taxable
                Me._DISTCredit = Me._Credit
                Me._DISTActual_E = Me._Actual_E
                Me._DISTTaxable_E = Me._Taxable_E
                Me._DISTCredit_E = Me._Credit_E
                Me._DISTOtherIncome = Me._OtherIncome
                Me._DISTCapitalGains = Me._CapitalGains
                Me._DISTCapitalGains_E = Me._CapitalGains_E
                Me._DISTLumpSumPension = Me._LumpSumPension
                Me._DISTForeignBusIncome = Me._ForeignBusIncome
                Me._DISTForeignNonBusIncome = Me._ForeignNonBusIncome
                Me._DISTPension_E = Me._Pension_E
                Me._DISTForeignBusIncomeTaxPaid = Me._ForeignBusIncomeTaxPaid
                Me._DISTForeignNonBusIncomeTaxPaid = Me._ForeignNonBusIncomeTaxPaid
                Me._DISTDeath_E = Me._Death_E
                Me._DISTInsurance = Me._Insurance
                Me._DISTXII = Me._XII
                Me._DISTInvestmentCosts = Me._InvestmentCosts
                Me._DISTInvestmentTaxCredit = Me._InvestmentTaxCredit
                Me._DISTCostBaseAdjustment = Me._CostBaseAdjustment
                Me._DISTOtherCredit = Me._OtherCredit
                Me._DISTPension60_E = Me._Pension60_E
                Me._DISTRetiring_E = Me._Retiring_E
                Me._DISTDonations = Me._Donations
            End If


            If (sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0) Then _InitRecordMethod = ""  ' need totals has been done and we are hopefully done all Totals

            ' The reader is closed before the company and summary rows are written.
            DTCrudx.CloseDR(DR)
            ' Company row receives the counts: _Slips (active only, unless overridden) and the
            ' inactive count from this run.
            Me.CompanyObject._T3Slips = Me._Slips
            Me.CompanyObject._T3SlipsInactive = InActive
            ' With deferred commits the company and summary rows are only updated, leaving the
            ' commit to whoever set DeferCommitt; otherwise each update is committed immediately.
            If Not Me.DeferCommitt Then
                Me.CompanyObject.UpdateRow_Commit()
            Else
                Me.CompanyObject.UpdateRow()
            End If
            Me.InternalCalcuations()
            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                Me.UpdateRow()

            End If

            ' Connections are closed only when this run owns the commit; a caller deferring
            ' commits keeps them open for further work.
            If Not Me.DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

        Catch ex As Exception
            ' The reader may never have been opened if the query failed, hence the Nothing check.
            ' _NeedTotals is set so the next calculation pass retries a full total instead of
            ' trusting partial sums.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DTCrudx.CloseDR(DR)
            _NeedTotals = True
            Common.RemoteClass.ShowErrorMessage(ex, "T3Summary.TotalSummary")
        Finally
            Common.RemoteClass.ShowPleaseWaitForm("", "", True)
            ' The Finally block restores the default cursor after both success and failure.
            Cursor.Current = Cursors.Default
        End Try
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Reports valid for any input; fixIfInvalid is accepted but does not change anything.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean


        Return True     ' totaling errors - quit checkvalid

    End Function
    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Maps a summary field name (any case) to the T3 slip column it totals. Plain amounts map to
    ''' the slip column of the same name; other-box fields have no fixed column, so GetOtherBox is
    ''' given the associated slip and the code and its result is used. SLIPS maps to a slip-count
    ''' marker limited by isactive, and any other name maps to "_INTERNAL_".
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper

            Case "ACTUAL"
                Return New Globals2.CalculationMappings("T3", "ACTUAL", "")
            Case "TAXABLE"
                Return New Globals2.CalculationMappings("T3", "TAXABLE", "")
            Case "CREDIT"
                Return New Globals2.CalculationMappings("T3", "CREDIT", "")
            Case "OTHERINCOME"
                Return New Globals2.CalculationMappings("T3", "OTHERINCOME", "")
            Case "CAPITALGAINS"
                Return New Globals2.CalculationMappings("T3", "CAPITALGAINS", "")
            Case "CAPITALGAINS_E"
                Return New Globals2.CalculationMappings("T3", "CAPITALGAINS_E", "")
            Case "ACTUAL_E"
                Return New Globals2.CalculationMappings("T3", "ACTUAL_E", "")
            Case "TAXABLE_E"
                Return New Globals2.CalculationMappings("T3", "TAXABLE_E", "")
            Case "CREDIT_E"
                Return New Globals2.CalculationMappings("T3", "CREDIT_E", "")
            Case "LUMPSUMPENSION"
                ' GetOtherBox looks up the slot holding code "22" on the associated slip; the same
                ' pattern with a different code follows for each box field below.
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "22"), "")
            Case "ForeignBusIncome".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "24"), "")
            Case "ForeignNonBusIncome".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "25"), "")
            Case "Pension60_E".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "31"), "")
            Case "ForeignBusIncomeTaxPaid".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "33"), "")
            Case "ForeignNonBusIncomeTaxPaid".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "34"), "")
            Case "Death_E".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "35"), "")
            Case "Insurance".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "37"), "")
            Case "XII".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "38"), "")
            Case "InvestmentCosts".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "40"), "")
            Case "TaxCredit".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "41"), "")
            Case "CostBaseAdjustment".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "42"), "")
            Case "OtherCredit".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "45"), "")
            Case "Pension_E".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "46"), "")
            Case "Retiring_E".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "47"), "")
            Case "Donations".ToUpper
                Return New Globals2.CalculationMappings("T3", T3Slip.GetOtherBox(DirectCast(Me.GetAssociatedDeClass("T3"), T3Slip), "48"), "")
            Case "SLIPS"
                ' The slip count has no amount column; "_SLIPCOUNT_" with the "isactive" condition
                ' describes a count of active slips, matching how TotalSummary counts _Slips.
                Return New Globals2.CalculationMappings("T3", "_SLIPCOUNT_", "isactive")
            Case Else
                Return New Globals2.CalculationMappings("T3", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' Empties the sort combo and adds no options, so the summary offers no slip sort orders.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()


    End Sub

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Reverts through RevertSlip with False as its argument.
    ''' </summary>
    Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()

    End Sub

    ''' <summary>
    ''' Default modes for a new record: totals come from the slips and every distribution option is
    ''' off, the same state DoCalculationsOnThisDataEntryForm enforces.
    ''' </summary>
    Sub InitFieldsDef()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
        Me._TotalSummaryFromSlips = True
        Me._DistributeToSlips = False
        Me._DistributeByPercentage = False
        Me._DistributeEqually = False


        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before disposing so that any calculation or dependent-data call arriving
    ''' during teardown exits at its suspension check.
    ''' </summary>
    Sub Dispose()   ' this will be overridden by old classes
        Suspended = True
        DisposeMe()
    End Sub

    Sub BeforeCompanyNumberChanged2()

    End Sub

    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Main recalculation pass. It refreshes read-only fields from the T3 return, sets the mode
    ''' flags, mirrors totals into the DIST fields, runs a full total when _NeedTotals is set on a
    ''' displayed form, then refreshes, raises DataChangedEvent and saves. controlInFocus is only
    ''' passed on to RefreshDisplay.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If Me.IgnoreLoseFocus Then   ' don't allow nested calls to losefocus and then revolving calcs.
            Exit Sub
        End If


        ' Without a current company there is no summary row to calculate, so the pass stops before
        ' any work.
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then   ' s (in frmMain - prevent stack overflow (occurs when previous entry is corrected and all dependent records are updated - this should e.g. would stop seat count from updating during clear screeen routine.
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ' Copy external data to fields that need calculation.
        ' input other associated class, e.g. copy other class property.
        Dim T3Ret As T3RETSchedule

        ' The T3 return schedule supplies the trust name, account and trustee details shown
        ' read-only on this form.
        T3Ret = Me.getT3ReturnClass
        Me.ShowRequiredTip()

        ' Called with fixIfInvalid True; its result is not used to stop the pass.
        isValid(True)

        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1) 'T3SUM is not here

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)


        'Population of readonly fields from T3 return

        If ToBeDisplayed Then
            ' MakeChange True writes the return's values into the controls; the change flag it
            ' returns is not kept here. The two first-year controls are disabled afterwards so
            ' they stay read-only.
            Me.PopulateReadOnlyFields(Me.SomeThingWasChangedInUDD, T3Ret, True)
            UControlByElmName("T3Ret.FirstYear", "enabled", False, 1)
            UControlByElmName("T3Ret.FirstYearNo", "enabled", False, 1)
        End If


        ' The mode is fixed here: totals always come from the slips, every distribution option is
        ' off and the four option controls are disabled on a displayed form.
        If True Then
            If ToBeDisplayed Then SelectFieldsToUse()

            _TotalSummaryFromSlips = True
            _DistributeToSlips = False
            _DistributeByPercentage = False
            _DistributeEqually = False
            If ToBeDisplayed Then
                UControl("_DistributeByPercentage", "ENABLED", False)
                UControl("_DistributeEqually", "ENABLED", False)
                UControl("_TotalSummaryFromSlips", "ENABLED", False)
                UControl("_DistributeToSlips", "ENABLED", False)
            End If

        ElseIf ToBeDisplayed Then
            If _TotalSummaryFromSlips Or _DistributeToSlips Then
                If _DistributeToSlips And Not GetOrigValue("_DistributeToSlips", Me.OrigValues) Then
                    IgnoreLoseFocus = True
                    Dim answer As Boolean
                    answer = False
                    Common.RemoteClass.ShowConfirmBoxNo(Common.Globals.EF(2051, "If you accept this change, amounts that are entered on the slips will be automatically totalled to the summary.", "Si vous acceptez cette modification, les montants apparaissant sur les feuillets seront automatiquement additionnés au sommaire."), "", answer)
                    If answer = False Then
                        Me._DistributeToSlips = False
                        _TotalSummaryFromSlips = True
                        GoTo FinishedSettingSummarizeAndDistribute
                    End If
                End If
                If _TotalSummaryFromSlips And Not GetOrigValue("_TotalSummaryFromSlips", Me.OrigValues) Then
                    IgnoreLoseFocus = True
                    Dim answer As Boolean
                    answer = False
                    Common.RemoteClass.ShowConfirmBoxNo(Common.Globals.EF(2052, "If you accept this change, amounts that are entered on the summary will be automatically distributed to the slips.", "Si vous acceptez cette modification, les montants apparaissant au sommaire seront automatiquement distribués aux feuillets."), "", answer)
                    If answer = False Then
                        _DistributeToSlips = True
                        Me._TotalSummaryFromSlips = False
                        GoTo FinishedSettingSummarizeAndDistribute
                    End If
                End If
            Else
                _DistributeToSlips = Me.GetOrigValue("_DistributeToSlips", Me.OrigValues)
                _TotalSummaryFromSlips = Me.GetOrigValue("_TotalSummaryFromSlips", Me.OrigValues)
                If Not _DistributeToSlips And Not _TotalSummaryFromSlips Then
                    _DistributeToSlips = True
                End If
            End If
            ' ensure that only one option is on
            If _TotalSummaryFromSlips And _DistributeToSlips Then
                If _TotalSummaryFromSlips And Not Me.GetOrigValue("_TotalSummaryFromSlips", Me.OrigValues) Then
                    _DistributeToSlips = False
                Else
                    _TotalSummaryFromSlips = False
                End If
            End If
FinishedSettingSummarizeAndDistribute:

            If Me._DistributeByPercentage Or Me._DistributeEqually Then
                If Me._DistributeByPercentage And Not GetOrigValue("_DistributeByPercentage", Me.OrigValues) Then
                    IgnoreLoseFocus = True
                    Dim answer As Boolean
                    answer = False
                    Common.RemoteClass.ShowConfirmBoxNo(Common.Globals.EF(2054, "If you accept this change, amounts will be distributed according to the percentage entered on each slip.", "Si vous acceptez cette modification, les montants seront répartis selon le pourcentage indiqué sur chaque feuillet."), "", answer)
                    If answer = False Then
                        Me._DistributeByPercentage = False
                        Me._DistributeEqually = True
                        GoTo FinishedSettingByPercentAndEqually
                    End If
                End If
                If Me._DistributeEqually And Not GetOrigValue("_DistributeEqually", Me.OrigValues) Then
                    IgnoreLoseFocus = True
                    Dim answer As Boolean
                    answer = False
                    Common.RemoteClass.ShowConfirmBoxNo(Common.Globals.EF(2055, "If you accept this change, amounts will be distributed equally to each slip.", "Si vous acceptez cette modification, les montants seront répartis également entre chaque feuillet."), "", answer)
                    If answer = False Then
                        Me._DistributeByPercentage = True
                        Me._DistributeEqually = False
                        GoTo FinishedSettingByPercentAndEqually
                    End If
                    ' set all slips to equal
                    Dim CrudA2 As T3Slip
                    CrudA2 = DirectCast(GetAssociatedDeClass("T3"), T3Slip)

                    If CrudA2 IsNot Nothing Then


                        Dim pc As Double
                        If CrudA2.RecordCount = 0 Then
                            pc = 0#
                        Else
                            pc = 100# / CrudA2.RecordCount
                        End If
                        CrudA2._PercentShare = pc
                        Dim str As String
                        Globals.SetCultureToEnglishUS()
                        str = "update T3 set percentshare = " & CDbl(pc).ToString & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "'"
                        Globals.SetCultureToUser()
                        CrudA2.DTCrudx.ExecuteSQL(str, False)
                        DT.DataAccessInterface.CloseAllConnections(False)
                    End If
                End If
            Else
                _DistributeEqually = Me.GetOrigValue("_DistributeEqually", Me.OrigValues)
                _DistributeByPercentage = Me.GetOrigValue("_DistributeByPercentage", Me.OrigValues)
                If Not _DistributeEqually And Not _DistributeByPercentage Then
                    _DistributeEqually = True
                End If
            End If
            ' ensure that only one option is on
            If Me._DistributeByPercentage And Me._DistributeEqually Then
                If Me._DistributeByPercentage And Not GetOrigValue("_DistributeByPercentage", Me.OrigValues) Then
                    Me._DistributeEqually = False
                Else
                    Me._DistributeByPercentage = False
                End If
            End If
FinishedSettingByPercentAndEqually:
            UControl("_DistributeByPercentage", "ENABLED", _DistributeToSlips)
            UControl("_DistributeEqually", "ENABLED", _DistributeToSlips)
            Me.IgnoreLoseFocus = False
            SelectFieldsToUse()


        End If

        ' When totaling from slips the DIST fields are plain copies of the totals, so both sets of
        ' fields show the same amounts.
        If Me._TotalSummaryFromSlips Then
            Me._DISTActual = Me._Actual
            Me._DISTTaxable = Me._Taxable
            Me._DISTCredit = Me._Credit
            Me._DISTActual_E = Me._Actual_E
            Me._DISTTaxable_E = Me._Taxable_E
            Me._DISTCredit_E = Me._Credit_E
            Me._DISTCapitalGains = Me._CapitalGains
            Me._DISTCapitalGains_E = Me._CapitalGains_E
            Me._DISTOtherIncome = Me._OtherIncome
            Me._DISTLumpSumPension = Me._LumpSumPension
            Me._DISTForeignBusIncome = Me._ForeignBusIncome
            Me._DISTForeignNonBusIncome = Me._ForeignNonBusIncome
            Me._DISTPension60_E = Me._Pension60_E
            Me._DISTForeignBusIncomeTaxPaid = Me._ForeignBusIncomeTaxPaid
            Me._DISTForeignNonBusIncomeTaxPaid = Me._ForeignNonBusIncomeTaxPaid
            Me._DISTDeath_E = Me._Death_E
            Me._DISTInsurance = Me._Insurance
            Me._DISTXII = Me._XII
            Me._DISTInvestmentCosts = Me._InvestmentCosts
            Me._DISTInvestmentTaxCredit = Me._InvestmentTaxCredit
            Me._DISTCostBaseAdjustment = Me._CostBaseAdjustment
            Me._DISTOtherCredit = Me._OtherCredit
            Me._DISTPension_E = Me._Pension_E
            Me._DISTRetiring_E = Me._Retiring_E
            Me._DISTDonations = Me._Donations
        End If

        If Me._Year = 0 Then Me._Year = "2012"

        If ToBeDisplayed Then

        End If


        If ToBeDisplayed Then
            If Me._DistributeToSlips Then
                If T3Slip.NumberOfOtherBoxesHasChanged(Me) Then _NeedTotals = True
            End If
            ' _NeedTotals is set by filtered or failed TotalSummary runs and by other-code changes
            ' in UpdateDependentData; only a displayed form acts on it here.
            If Me._NeedTotals Then

                If Me._DistributeToSlips Then
                    Dim CrudA As T3Slip

                    CrudA = DirectCast(GetAssociatedDeClass("T3"), T3Slip)
                    T3Slip.redistributeALL(Me, CrudA)
                    T3Slip.ReDistributeOne(Me, CrudA)
                Else
                    ' TotalSummary loads every row into the instance it is given, so a separate
                    ' T3Slip is created on the persistent connection for this company and disposed
                    ' afterwards, leaving other slip instances untouched.
                    Dim T3Slips As New T3Slip(True)
                    T3Slips.USEDTMAINP()
                    T3Slips.CompanyNumber = CompanyNumber
                    Common.RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                    ' A full total ("true") sets _NeedTotals back to False, so the next pass does
                    ' not repeat it.
                    TotalSummary(T3Slips, "true")
                    Common.RemoteClass.ShowStatusMessage("")
                    T3Slips.Dispose()
                    T3Slips = Nothing
                End If
            End If
        End If
        ' The order matters: derived values first, then the display, then DataChangedEvent so
        ' listeners see final values, and finally UpdateRow saves the summary row.
        Me.InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Update)
        SS.Enabled = False
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Switches each summary field pair between the entered field (_X) and its distribution copy
    ''' (_DISTX): the two always receive opposite tab-stop settings and the entered field is hidden
    ''' or shown through HideElementbyElmName.
    ''' </summary>
    Sub SelectFieldsToUse()
        Dim distribute As Boolean, disable As String
        ' Hidden instances skip this, so background totaling never touches controls.
        If Not ToBeDisplayed Then Exit Sub   ' errors when called from a summary form that is invisible.  A hidden form does not need to redistribute figures to slips

        Dim which As String

        ' With neither flag set, distribute is False and disable is empty. If both flags are set,
        ' the _TotalSummaryFromSlips block runs second and wins.
        distribute = False
        disable = ""
        If _DistributeToSlips Then
            distribute = False
            disable = "VISIBLE"
        End If

        If _TotalSummaryFromSlips Then
            distribute = True
            disable = "VB2F" ' replace characters with upper case, etc to guarantee disable doesn't work
        End If

        ' The 25 field names paired below; a name added here must exist both with the "_" and with
        ' the "_DIST" prefix on page 2.
        Dim ay As New ArrayList
        ay.Add("Actual")
        ay.Add("Taxable")
        ay.Add("Credit")
        ay.Add("Actual_E")
        ay.Add("Taxable_E")
        ay.Add("Credit_E")
        ay.Add("CapitalGains")
        ay.Add("CapitalGains_E")
        ay.Add("OtherIncome")
        ay.Add("LumpSumPension")
        ay.Add("ForeignBusIncome")
        ay.Add("ForeignNonBusIncome")
        ay.Add("Pension60_E")
        ay.Add("ForeignBusIncomeTaxPaid")
        ay.Add("ForeignNonBusIncomeTaxPaid")
        ay.Add("Death_E")
        ay.Add("Insurance")
        ay.Add("XII")
        ay.Add("InvestmentCosts")
        ay.Add("InvestmentTaxCredit")
        ay.Add("CostBaseAdjustment")
        ay.Add("OtherCredit")
        ay.Add("Pension_E")
        ay.Add("Retiring_E")
        ay.Add("Donations")

        ' Example with totaling from slips: _Actual gets TABSTOP True, _DISTActual gets TABSTOP
        ' False, and _Actual is passed distribute True with the "VB2F" disable mode.
        For Each which In ay
            UControlByElmName("_" & which, "TABSTOP", distribute, 2)
            UControlByElmName("_DIST" & which, "TABSTOP", Not distribute, 2)
            HideElementbyElmName("_" & which, distribute, 2, disable)
        Next

    End Sub



    ''' <summary>
    ''' Compares or writes the read-only fields taken from the T3 return. The change flag is
    ''' threaded through each call, so once any field differs it stays True. MakeChange False only
    ''' detects differences (used by UpdateDependentData); True also writes them (used by
    ''' DoCalculationsOnThisDataEntryForm).
    ''' </summary>
    Private Function PopulateReadOnlyFields(ByVal SomeThingWasChangedInUDD As Boolean, ByVal T3Ret As T3RETSchedule, MakeChange As Boolean) As Boolean
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "Company.Name1", T3Ret._NameOFTrust, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.SIN", T3Ret._SIN, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.FromDate", T3Ret._FromDate, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.ToDate", T3Ret._ToDate, 1, MakeChange, T3Ret)

        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.NameOfTrustee", T3Ret._NameOfTrustee, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "Company.Address1", T3Ret._TrusteeAddress1, 1, MakeChange, T3Ret)
        ' Address2 joins the trimmed second address line, one space and the third line, for
        ' example "A " and "B" become "A B".
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "Company.Address2", T3Ret._TrusteeAddress2.Trim & " " & T3Ret._TrusteeAddress3, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.TrustAccountNumber", T3Ret._TrustAccountNumber, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.TrusteePhoneAreaCode", T3Ret._TrusteePhoneAreaCode, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.TrusteePhone", T3Ret._TrusteePhone, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.ContactAddress1", T3Ret._ContactAddress1.Trim, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.ContactAddress2", T3Ret._ContactAddress2.Trim, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.FirstYear", T3Ret._FirstYear, 1, MakeChange, T3Ret)
        SomeThingWasChangedInUDD = PopulateOneReadOnlyField(SomeThingWasChangedInUDD, "T3Ret.FirstYearNo", T3Ret._FirstYearNo, 1, MakeChange, T3Ret)

        Return SomeThingWasChangedInUDD
    End Function

    ''' <summary>
    ''' Finds the control for ElmName; when none exists the flag passes through unchanged. The flag
    ''' only ever turns True here: IIf returns the incoming value when the control already matches.
    ''' </summary>
    Private Function PopulateOneReadOnlyField(ByVal SomeThingWasChangedInUDD As Boolean, ByVal ElmName As String, ByVal NewValue As Object, page As Int16, MakeChange As Boolean, ByVal T3Ret As T3RETSchedule) As Boolean
        Dim existingField As Object
        existingField = GControlByElmName(ElmName, False, -1)

        If Not existingField Is Nothing Then
            Dim Existingfieldtype As String
            Existingfieldtype = existingField.GetType.ToString.ToUpper
            If Existingfieldtype = "ControlLibrary.DynamicTextBox".ToUpper Then
                Dim newvalueType As String
                newvalueType = NewValue.GetType.ToString.ToUpper
                ' Dates are unformatted on both sides with the control's format type before
                ' comparing, so a date shown in a different format is not taken as a change; the
                ' write then formats the new date with that same format type.
                If newvalueType = "SYSTEM.DATETIME" Then
                    Dim OldDate As Date, NewDate As Date
                    OldDate = ValidationAndFormatting.UnFormatMaster(existingField.text, existingField.formattype, "DE")
                    NewDate = ValidationAndFormatting.UnFormatMaster(NewValue, existingField.formattype, "DE")
                    SomeThingWasChangedInUDD = IIf(Not NewDate = OldDate, True, SomeThingWasChangedInUDD)
                    If MakeChange Then UControlByElmName(ElmName, "text", ValidationAndFormatting.FormatMaster(NewValue, existingField.formattype, "DE"), 1)
                Else
                    ' Non-date values are compared with the control text directly and, if
                    ' MakeChange is set, written as they are.
                    SomeThingWasChangedInUDD = IIf(existingField.text <> NewValue, True, SomeThingWasChangedInUDD)
                    If MakeChange Then UControlByElmName(ElmName, "text", NewValue, 1)
                End If
            ElseIf Existingfieldtype = "ControlLibrary.DynamicCheckBox".ToUpper Then
                ' Check boxes compare and set the checked state rather than text.
                SomeThingWasChangedInUDD = IIf(existingField.checked <> NewValue, True, SomeThingWasChangedInUDD)
                If MakeChange Then UControlByElmName(ElmName, "checked", NewValue, 1)
            Else
                ' Any other control type shows a message box and leaves the flag as it was.
                MsgBox("Problem 101")
            End If
        End If
        Return SomeThingWasChangedInUDD
    End Function

    ''' <summary>
    ''' Sets one other-box code column on every T3 slip of the company, so all its beneficiaries'
    ''' slips keep the same code in that slot.
    ''' </summary>
    Private Shared Sub SetOtherCodeOnSlips(ByVal db As DT.DataAccess, ByVal column As String, ByVal code As String, ByVal companyNumber As String)
        ' Opens the connection only if it is closed, and the Finally block closes it again only
        ' when the connection type is Automatic, so a connection the caller manages stays open.
        Try
            If Not db.IsConnectionOpen Then db.OpenConnection()
            Using cmd As IDbCommand = db.DbConnection.CreateCommand()
                ' The column name is built into the command text, while the code and company
                ' number go in as positional parameters.
                cmd.CommandText = "Update T3 set " & column & " = ? where companynumber = ?"
                ' Parameters are added in placeholder order, code first and company number second;
                ' swapping the array would update the wrong rows.
                For Each value As String In {code, companyNumber}
                    Dim p As IDbDataParameter = cmd.CreateParameter()
                    ' A Nothing value is stored as an empty string.
                    p.Value = If(value, "")
                    cmd.Parameters.Add(p)
                Next
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so the caller continues with its
            ' totals even if the slips were not updated.
            Common.RemoteClass.ShowErrorMessage(ex, "Command: Update T3 set " & column)
        Finally
            If db.ConnectionType = DT.DataAccess.ConnectionStateType.Automatic Then db.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Adjusts the summary after another record changes. A T3 return change only re-checks the
    ''' read-only fields; a T3 slip change adjusts the active count and each amount total by the
    ''' slip's new value minus its original value. If anything differs, a full calculation pass
    ''' follows; the summary row is saved in every case.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim DistributingtoSlips As Boolean = False

        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then  ' suspended may be false as this class may have finished loading. s (in frmMain - prevent stack overflow (occurs when previous entry is corrected and all dependent records are updated - this should e.g. would stop seat count from updating during clear screeen routine.
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        Dim RetCrud As T3RETSchedule
        ' The change flag starts False for each call and decides at the end whether a full
        ' calculation pass is needed.
        Me.SomeThingWasChangedInUDD = False

        ' The kind of changed record is recognised by its full type name in upper case; any other
        ' type changes nothing but is still saved below.
        Dim s As String = declass.GetType.ToString.ToUpper
        If s = "SYRIVO.T3RETSchedule".ToUpper Then
            RetCrud = DirectCast(declass, T3RETSchedule)
            ' MakeChange False only detects differences; if any exist, the calculation pass
            ' triggered below writes them.
            If ToBeDisplayed Then SomeThingWasChangedInUDD = PopulateReadOnlyFields(SomeThingWasChangedInUDD, RetCrud, False)
        ElseIf s = "SYRIVO.T3SLIP".ToUpper Then
            Dim Crud2 As T3Slip
            Dim OrigIsActive As Boolean
            Crud2 = DirectCast(declass, T3Slip)
            ' The slip's original active flag comes from the values it had when loaded, so the
            ' count can be adjusted by comparing it with the current flag.
            OrigIsActive = Me.GetOrigValue("_ISACTIVE", declass.OrigValues)

            If Not IsOverridden("_Slips") Then

                ' Deletes lower the count only when the slip was active. Adds and updates compare the
                ' original and new active flags, so a slip that turns active adds one and one that
                ' turns inactive removes one.
                Select Case CInt(e)
                    Case UpdateType.DEDELETED
                        If OrigIsActive Then
                            _Slips -= 1
                        End If
                    Case UpdateType.DEADDED, UpdateType.DEUPDATED
                        If OrigIsActive And declass._isactive Then          ' doing an extra check here because a delete/update-create occurs after a funds transfer
                        ElseIf Not OrigIsActive And declass._isactive Then
                            _Slips += 1
                        ElseIf OrigIsActive And Not declass._isactive Then
                            _Slips -= 1
                        ElseIf Not OrigIsActive And Not declass._isactive Then
                        End If
                End Select
            End If
            ' Totals react to adds, updates and deletes of a slip (a deleted slip's amounts count as
            ' zero); other action types leave the totals unchanged.
            If e = Common.Globals3.ActionType.Add Or e = Common.Globals3.ActionType.Update Or e = UpdateType.DEDELETED Then
                ' A change to the slip's percentage share alone is enough to force a calculation
                ' pass.
                If Not Crud2._PercentShare = Me.GetOrigValue("_PercentShare", Crud2.OrigValues) Then SomeThingWasChangedInUDD = True
                If _DistributeToSlips Then
                    ' don't recalculate OC1 OC2 - .... OC6 if we are redistributing
                Else
                    ' A changed code in slot N is written to that slot on every slip of the
                    ' company, so all slips share one code per slot. If the slot had a non-blank
                    ' code before, amounts already totaled under it now belong to another field,
                    ' so a full retotal is requested; for example slot 2 going from "24" to "25"
                    ' moves all slot 2 amounts from _ForeignBusIncome to _ForeignNonBusIncome. A
                    ' previously blank slot needs no retotal.
                    If Crud2._OtherCode1 <> Crud2.GetOrigValue("_Othercode1", Crud2.OrigValues) Then
                        SetOtherCodeOnSlips(Crud2.DTCrudx, "othercode1", Crud2._OtherCode1, Crud2.CompanyNumber)
                        If Crud2.GetOrigValue("_Othercode1", Crud2.OrigValues) <> "" Then
                            _NeedTotals = True
                            SomeThingWasChangedInUDD = True
                        End If
                    End If
                    If Crud2._OtherCode2 <> Crud2.GetOrigValue("_Othercode2", Crud2.OrigValues) Then
                        SetOtherCodeOnSlips(Crud2.DTCrudx, "othercode2", Crud2._OtherCode2, Crud2.CompanyNumber)
                        If Crud2.GetOrigValue("_Othercode2", Crud2.OrigValues) <> "" Then
                            _NeedTotals = True
                            SomeThingWasChangedInUDD = True
                        End If
                    End If
                    If Crud2._OtherCode3 <> Crud2.GetOrigValue("_Othercode3", Crud2.OrigValues) Then
                        SetOtherCodeOnSlips(Crud2.DTCrudx, "othercode3", Crud2._OtherCode3, Crud2.CompanyNumber)
                        If Crud2.GetOrigValue("_Othercode3", Crud2.OrigValues) <> "" Then
                            _NeedTotals = True
                            SomeThingWasChangedInUDD = True
                        End If
                    End If
                    If Crud2._OtherCode4 <> Crud2.GetOrigValue("_Othercode4", Crud2.OrigValues) Then
                        SetOtherCodeOnSlips(Crud2.DTCrudx, "othercode4", Crud2._OtherCode4, Crud2.CompanyNumber)
                        If Crud2.GetOrigValue("_Othercode4", Crud2.OrigValues) <> "" Then
                            _NeedTotals = True
                            SomeThingWasChangedInUDD = True
                        End If
                    End If
                    If Crud2._OtherCode5 <> Crud2.GetOrigValue("_Othercode5", Crud2.OrigValues) Then
                        SetOtherCodeOnSlips(Crud2.DTCrudx, "othercode5", Crud2._OtherCode5, Crud2.CompanyNumber)
                        If Crud2.GetOrigValue("_Othercode5", Crud2.OrigValues) <> "" Then
                            _NeedTotals = True
                            SomeThingWasChangedInUDD = True
                        End If
                    End If
                    If Crud2._OtherCode6 <> Crud2.GetOrigValue("_Othercode6", Crud2.OrigValues) Then
                        SetOtherCodeOnSlips(Crud2.DTCrudx, "othercode6", Crud2._OtherCode6, Crud2.CompanyNumber)
                        If Crud2.GetOrigValue("_Othercode6", Crud2.OrigValues) <> "" Then
                            _NeedTotals = True
                            SomeThingWasChangedInUDD = True
                        End If
                    End If
                End If
                ' T3sliptotalsumm
                If _DistributeToSlips And DistributingtoSlips Then
                Else
                    Dim OC As String

                    ' Box totals use the delta rule: total + (new amount, or 0 on delete) -
                    ' original amount. Example: slot 1 with code "22", original 100, new 250 adds
                    ' 150 to _LumpSumPension; deleting that slip subtracts 250 if it was saved at
                    ' 250, since the original is then 250.
                    For ii As Integer = 1 To 6

                        If Not IsOverridden("OtherCode" & Format(ii, "")) Then
                            ' The code is the slip's current one; when it replaced a non-blank
                            ' code, the _NeedTotals request above lets a later full total correct
                            ' the old field.
                            OC = Crud2.GetValueByProperty("_OtherCode" & Format(ii, "")).ToString.Trim
                            If OC = "22" Then


                                If declass._OtherAmount1 = 0 Then Debug.Print("HI")
                                If Not IsOverridden("_LumpSumPension") Then
                                    _LumpSumPension = _LumpSumPension + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    ' The flag compares the running total with the summary's own
                                    ' original value, so it reports any difference from the loaded
                                    ' record, not just a non-zero delta in this call.
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(Me._LumpSumPension) = CDbl(Me.GetOrigValue("_LumpSumPension", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                ' DIST copies follow the totals only when not distributing; while
                                ' distributing they hold the amounts entered for distribution.
                                If Not _DISTLumpSumPension = _LumpSumPension And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTLumpSumPension = _LumpSumPension
                                End If

                            ElseIf OC = "24" Then
                                If declass._OtherAmount2 = 200 Then Debug.Print("HI")

                                If Not IsOverridden("_ForeignBusIncome") Then
                                    _ForeignBusIncome = _ForeignBusIncome + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_ForeignBusIncome) = CDbl(Me.GetOrigValue("_ForeignBusIncome", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTForeignBusIncome = _ForeignBusIncome And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTForeignBusIncome = _ForeignBusIncome
                                End If
                            ElseIf OC = "25" Then
                                If Not IsOverridden("_ForeignNonBusIncome") Then
                                    _ForeignNonBusIncome = _ForeignNonBusIncome + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_ForeignNonBusIncome) = CDbl(Me.GetOrigValue("_ForeignNonBusIncome", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTForeignNonBusIncome = _ForeignNonBusIncome And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTForeignNonBusIncome = _ForeignNonBusIncome
                                End If
                            ElseIf OC = "31" Then
                                If Not IsOverridden("_Pension60_E") Then
                                    _Pension60_E = _Pension60_E + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_Pension60_E) = CDbl(Me.GetOrigValue("_Pension60_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTPension60_E = _Pension60_E And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTPension60_E = _Pension60_E
                                End If
                            ElseIf OC = "33" Then
                                If Not IsOverridden("_ForeignBusIncomeTaxPaid") Then
                                    _ForeignBusIncomeTaxPaid = _ForeignBusIncomeTaxPaid + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_ForeignBusIncomeTaxPaid) = CDbl(Me.GetOrigValue("_ForeignBusIncomeTaxPaid", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTForeignBusIncomeTaxPaid = _ForeignBusIncomeTaxPaid And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTForeignBusIncomeTaxPaid = _ForeignBusIncomeTaxPaid
                                End If
                            ElseIf OC = "34" Then
                                If Not IsOverridden("_ForeignNonBusIncomeTaxPaid") Then
                                    _ForeignNonBusIncomeTaxPaid = _ForeignNonBusIncomeTaxPaid + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_ForeignNonBusIncomeTaxPaid) = CDbl(Me.GetOrigValue("_ForeignNonBusIncomeTaxPaid", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTForeignNonBusIncomeTaxPaid = _ForeignNonBusIncomeTaxPaid And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTForeignNonBusIncomeTaxPaid = _ForeignNonBusIncomeTaxPaid
                                End If
                            ElseIf OC = "35" Then
                                If Not IsOverridden("_Death_E") Then
                                    _Death_E = _Death_E + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_Death_E) = CDbl(Me.GetOrigValue("_Death_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTDeath_E = _Death_E And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTDeath_E = _Death_E
                                End If
                            ElseIf OC = "37" Then
                                If Not IsOverridden("_Insurance") Then
                                    _Insurance = _Insurance + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_Insurance) = CDbl(Me.GetOrigValue("_Insurance", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTInsurance = _Insurance And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTInsurance = _Insurance
                                End If
                            ElseIf OC = "38" Then
                                If Not IsOverridden("_XII") Then
                                    _XII = _XII + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_XII) = CDbl(Me.GetOrigValue("_XII", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTXII = _XII And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTXII = _XII
                                End If
                            ElseIf OC = "40" Then
                                If Not IsOverridden("_InvestmentCosts") Then
                                    _InvestmentCosts = _InvestmentCosts + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_InvestmentCosts) = CDbl(Me.GetOrigValue("_Investment_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTInvestmentCosts = _InvestmentCosts And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTInvestmentCosts = _InvestmentCosts
                                End If
                            ElseIf OC = "41" Then
                                If Not IsOverridden("_InvestmentTaxCredit") Then
                                    _InvestmentTaxCredit = _InvestmentTaxCredit + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_InvestmentTaxCredit) = CDbl(Me.GetOrigValue("_InvestmentTaxCredit", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTInvestmentTaxCredit = _InvestmentTaxCredit And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTInvestmentTaxCredit = _InvestmentTaxCredit
                                End If
                            ElseIf OC = "42" Then

                                If Not IsOverridden("_CostBaseAdjustment") Then
                                    _CostBaseAdjustment = _CostBaseAdjustment + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_CostBaseAdjustment) = CDbl(Me.GetOrigValue("_CostBaseAdjustment", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTCostBaseAdjustment = _CostBaseAdjustment And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTCostBaseAdjustment = _CostBaseAdjustment
                                End If
                            ElseIf OC = "45" Then
                                If Not IsOverridden("_OtherCredit") Then
                                    _OtherCredit = _OtherCredit + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_OtherCredit) = CDbl(Me.GetOrigValue("_OtherCredit", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTOtherCredit = _OtherCredit And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTOtherCredit = _OtherCredit
                                End If
                            ElseIf OC = "46" Then
                                If Not IsOverridden("_Pension_E") Then
                                    _Pension_E = _Pension_E + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_Pension_E) = CDbl(Me.GetOrigValue("_Pension_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTPension_E = _Pension_E And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTPension_E = _Pension_E
                                End If
                            ElseIf OC = "47" Then
                                If Not IsOverridden("_Retiring_E") Then
                                    _Retiring_E = _Retiring_E + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_Retiring_E) = CDbl(Me.GetOrigValue("_Retiring_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTRetiring_E = _Retiring_E And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTRetiring_E = _Retiring_E
                                End If
                            ElseIf OC = "48" Then
                                If Not IsOverridden("_Donations") Then
                                    _Donations = _Donations + IIf(e = UpdateType.DEDELETED, 0, Crud2.GetValueByProperty("_OtherAmount" & Format(ii, ""))) - CDbl(Me.GetOrigValue("_OtherAmount" & Format(ii, ""), Crud2.OrigValues))
                                    SomeThingWasChangedInUDD = IIf(Not CDbl(_Donations) = CDbl(Me.GetOrigValue("_Donations", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                                End If
                                If Not _DISTDonations = _Donations And Not _DistributeToSlips Then
                                    SomeThingWasChangedInUDD = True
                                    _DISTDonations = _Donations
                                End If
                            End If
                        End If
                    Next ii

                    ' Fixed-column amounts use the same delta rule as the box amounts. Example: a
                    ' slip's _Taxable going from 500 to 400 lowers the summary _Taxable by 100;
                    ' deleting it removes its original 500.
                    If Not IsOverridden("_actual") Then
                        _Actual = _Actual + IIf(e = UpdateType.DEDELETED, 0, Crud2._Actual) - CDbl(Me.GetOrigValue("_actual", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_Actual) = CDbl(Me.GetOrigValue("_actual", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTActual = _Actual Then
                            SomeThingWasChangedInUDD = True
                            _DISTActual = _Actual
                        End If
                    End If
                    If Not IsOverridden("_Taxable") Then
                        _Taxable = _Taxable + IIf(e = UpdateType.DEDELETED, 0, Crud2._Taxable) - CDbl(Me.GetOrigValue("_Taxable", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_Taxable) = CDbl(Me.GetOrigValue("_Taxable", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTTaxable = _Taxable And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTTaxable = _Taxable
                        End If
                    End If
                    If Not IsOverridden("_Credit") Then
                        _Credit = _Credit + IIf(e = UpdateType.DEDELETED, 0, Crud2._Credit) - CDbl(Me.GetOrigValue("_Credit", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_Credit) = CDbl(Me.GetOrigValue("_Credit", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTCredit = _Credit And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTCredit = _Credit
                        End If
                    End If
                    If Not IsOverridden("_Actual_E") Then
                        _Actual_E = _Actual_E + IIf(e = UpdateType.DEDELETED, 0, Crud2._Actual_E) - CDbl(Me.GetOrigValue("_Actual_E", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_Actual_E) = CDbl(Me.GetOrigValue("_Actual_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTActual_E = _Actual_E And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTActual_E = _Actual_E
                        End If
                    End If
                    If Not IsOverridden("_Taxable_E") Then
                        _Taxable_E = _Taxable_E + IIf(e = UpdateType.DEDELETED, 0, Crud2._Taxable_E) - CDbl(Me.GetOrigValue("_Taxable_E", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_Taxable_E) = CDbl(Me.GetOrigValue("_Taxable_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTTaxable_E = _Taxable_E And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTTaxable_E = _Taxable_E
                        End If
                    End If
                    If Not IsOverridden("_Credit_E") Then
                        _Credit_E = _Credit_E + IIf(e = UpdateType.DEDELETED, 0, Crud2._Credit_E) - CDbl(Me.GetOrigValue("_Credit_E", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_Credit_E) = CDbl(Me.GetOrigValue("_Credit_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTCredit_E = _Credit_E And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTCredit_E = _Credit_E
                        End If
                    End If

                    If Not IsOverridden("_CapitalGains") Then
                        _CapitalGains = _CapitalGains + IIf(e = UpdateType.DEDELETED, 0, Crud2._CapitalGains) - CDbl(Me.GetOrigValue("_CapitalGains", Crud2.OrigValues))
                        If Not _DISTCapitalGains = _CapitalGains And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTCapitalGains = _CapitalGains
                        End If
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_CapitalGains) = CDbl(Me.GetOrigValue("_CapitalGains", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                    End If
                    If Not IsOverridden("_CapitalGains_E") Then
                        _CapitalGains_E = _CapitalGains_E + IIf(e = UpdateType.DEDELETED, 0, Crud2._CapitalGains_E) - CDbl(Me.GetOrigValue("_CapitalGains_E", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_CapitalGains_E) = CDbl(Me.GetOrigValue("_CapitalGains_E", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTCapitalGains_E = _CapitalGains_E And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTCapitalGains_E = _CapitalGains_E
                        End If
                    End If
                    If Not IsOverridden("_OtherIncome") Then
                        _OtherIncome = _OtherIncome + IIf(e = UpdateType.DEDELETED, 0, Crud2._OtherIncome) - CDbl(Me.GetOrigValue("_OtherIncome", Crud2.OrigValues))
                        SomeThingWasChangedInUDD = IIf(Not CDbl(_OtherIncome) = CDbl(Me.GetOrigValue("_OtherIncome", Me.OrigValues)), True, SomeThingWasChangedInUDD)
                        If Not _DISTOtherIncome = _OtherIncome And Not _DistributeToSlips Then
                            SomeThingWasChangedInUDD = True
                            _DISTOtherIncome = _OtherIncome
                        End If
                    End If
                End If
            End If


        End If
        If SomeThingWasChangedInUDD Then Debug.Print("SomeThingWasChangedInUDD - " & Me.TableName)
        ' A full calculation pass runs only when something differed; it refreshes, raises
        ' DataChangedEvent and saves.
        If SomeThingWasChangedInUDD Then Me.DoCalculationsOnThisDataEntryForm("")

        ' The summary row is saved even without a detected change, so the incremental totals
        ' persist either way.
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")

    End Sub
    Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then     ' when we open another form from the keyboard, activate is called and there is no event to suspend this.  This is to suspend the reactivation of the form
            IgnoreLoseFocus = False
            Exit Sub
        End If

        ' With no current company the form stays as it is.
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Data already loaded is reloaded from the database on activation, so totals changed while
        ' another form was active are shown.
        If DataLoadedInClass Then   ' s (in frmMain - prevent stack overflow (occurs when previous entry is corrected and all dependent records are updated - this should e.g. would stop seat count from updating during clear screeen routine.
            RefreshFromDatabase()
        End If
    End Sub
    ''' <summary>
    ''' Recalculates before committing, so the values written by the calculation pass are part of
    ''' the commit.
    ''' </summary>
    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the final commit of the persistent connection.
    ''' </summary>
    Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Sub Opening()
        SS.Enabled = False
    End Sub
    Sub AfterAdd()
    End Sub
    Sub BeforeNavigate()

    End Sub
    ''' <summary>
    ''' InitFields runs first and InitFieldsDef second, so the default modes and company number are
    ''' what a new record starts with.
    ''' </summary>
    Sub BeforeAdd()
        Me.InitFields()
        InitFieldsDef()
    End Sub
    Sub BeforeDelete()
    End Sub
    Sub AfterDelete()
    End Sub
    Sub PageChanging()
        ' Optional code to be executed before page changes.
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Sub FlipForm()
        ' Optional routine when user hits ENTER key or UPArrow or DownArrow and the form is
        ' in the UDD view.  i.e. when the focus is on the parent class

    End Sub
    ''' <summary>
    ''' Opens the T3 return form on tab 1; the same pattern below opens the trust setup and T3 slip
    ''' forms.
    ''' </summary>
    Sub CodeBlock3(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3RET", 1, -1.0)
    End Sub
    Sub CodeBlock7(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("TrustSetup", 1, -1.0)
    End Sub

    ''' <summary>
    ''' Closes the form that hosts this summary.
    ''' </summary>
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3", 1, -1.0)
    End Sub
    ''' <summary>
    ''' Recalculate command. When totaling from slips it offers to clear the summary's overrides and
    ''' then runs a full total with a fresh slip worker. Otherwise it offers to clear every slip's
    ''' overrides, redistributes the summary amounts to the slips and then totals them, so the
    ''' summary reflects what was distributed.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _TotalSummaryFromSlips Then
            ' The overrides list is separated by commas; after removing the commas, an empty
            ' string such as ",," means nothing is overridden and no prompt appears.
            If Not Me._Overrides.Replace(",", "") = "" Then
                If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                    ' Clearing overrides before the total lets ZeroTotals and the loop recompute
                    ' every field instead of keeping entered values.
                    _Overrides = ""
                End If
            End If
            Dim CrudA As New T3Slip(True)
            CrudA.USEDTMAINP()
            CrudA.CompanyNumber = Me.CompanyNumber
            TotalSummary(CrudA, "true")
            CrudA.Dispose()
            If Me.ToBeDisplayed Then
                Me.RefreshDisplay("")
            End If
            RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
        Else
            Dim CrudA2 As T3Slip
            Dim str As String
            CrudA2 = DirectCast(GetAssociatedDeClass("T3"), T3Slip)
            If Not CrudA2._Overrides.Replace(",", "") = "" Then
                If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                    ' Clears overrides on every slip of this company; quotes in the company number
                    ' are doubled, so O'X becomes 'O''X'.
                    str = "update " & "T3" & " set overrides = ''" & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "'"
                    CrudA2.DTCrudx.ExecuteSQL(str, False)
                    DT.DataAccessInterface.CloseAllConnections(False)
                End If
            End If
            ' Redistribution comes before the total so the totals are read from slips that already
            ' hold the distributed amounts.
            T3Slip.redistributeALL(Me, CrudA2)
            T3Slip.ReDistributeOne(Me, CrudA2)
            Dim CrudA As New T3Slip(True)
            CrudA.USEDTMAINP()
            CrudA.CompanyNumber = CompanyNumber
            TotalSummary(CrudA, "true")
            CrudA.Dispose()
            ' Refreshes the displayed slip form, whose values the redistribution changed.
            If CrudA2.ToBeDisplayed Then
                CrudA2.RefreshDisplay("")
            End If


            RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
        End If
    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for this company's T3 filing.
    ''' </summary>
    Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New FilingStatusUpdateDialog
        frm.Startup(CompanyNumber, "T3")

    End Sub

    ''' <summary>
    ''' The sender's Tag holds "FORM.CONTROL" or "FORM.CONTROL.TAB", for example "T3RET.SIN.2" opens
    ''' form T3RET on tab 2 and jumps to control _SIN; without a third part the tab is 1. A control
    ''' name already starting with "_" is used as is.
    ''' </summary>
    Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            '***     this is hardcoded to jump to an area in another data entry screen without a tab
            Dim v As Array = Split(CStr(sender.Tag), ".")
            Dim form As String, ctrl As String, tabNumber As Integer
            form = v(0).ToString.ToUpper
            ctrl = v(1).ToString.ToUpper
            If Not ctrl.StartsWith("_") Then ctrl = "_" & ctrl

            If v.Length = 3 Then
                tabNumber = CInt(v(2))
            Else
                tabNumber = 1

            End If
            RemoteClass.OpenFormRequest(form, tabNumber, -1.0)
            ' The form is opened first so the jump has a loaded form to move to.
            Me.T3JumpTo(form, ctrl)
        Catch ex As Exception
            ' Any failure, such as a Tag with fewer than two parts or a non-numeric tab, shows
            ' this message instead of jumping.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")

        End Try

    End Sub


    ''' <summary>
    ''' The kinds of slip change that UpdateDependentData tells apart, by their ActionType values.
    ''' </summary>
    Public Enum UpdateType
        ''' <summary>
        ''' Each member takes its value from ActionType, so CInt(e) in the Select Case and
        ''' comparisons such as e = UpdateType.DEDELETED match the action passed to
        ''' UpdateDependentData.
        ''' </summary>
        DEUPDATED = Common.Globals3.ActionType.Update
        DEADDED = Common.Globals3.ActionType.Add
        DEDELETED = Common.Globals3.ActionType.Delete
    End Enum

End Class
