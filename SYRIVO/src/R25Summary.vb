' Keeps one RL-25 summary record per company and fills its totals from the rows of the R25 slip
' table. TotalSummary does a full pass: it zeroes the totals, reads each slip, reinitialises or
' rescans it, writes it back and adds its amounts in. UpdateDependentData takes one changed slip
' instead and shifts the totals by the difference between its original and current values.
' DoCalculationsOnThisDataEntryForm then runs a full recount when `_NeedTotals` is set and splits
' the slip count by filing method. Any field named in the override list is left alone by both
' paths, and DeferCommitt decides whether rows are committed here or left to the caller.
Imports DT
Imports DT.DataAccess
Imports Common
Imports Common.RemoteClass
Imports Common.Globals
Imports Common.ProgrammersModeVariables
Imports Common.Globals2
Imports Common.Globals3
Imports Common.RatesConstants


''' <summary>
''' Summary row of table R25SUM, keyed only by company number; the field storage comes from the
''' inherited R25_Summary_Fields.
''' </summary>
Public Class R25Summary
    Inherits SYRIVO.R25_Summary_Fields

    Private Loading As Boolean

    ''' <summary>
    ''' Raised with ActionType.Update at the end of every completed recalculation in
    ''' DoCalculationsOnThisDataEntryForm.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Its Enabled flag is cleared on Opening, on CompanyNumberChanged2 and after each
    ''' recalculation.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot

    '******************************** Routine desciption ********************************
    '*      passes key field info to Slip Method
    '************************************************************************************
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        '********* initialize this ADO helper.
        TableName = "R25SUM"
        ' A single key column, so there is at most one summary row per company number.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R25SUM_ID"
        FormTitle = "RL-25 summary"
        ' Reaching the last row does not add a new summary row.
        AutoAddAtEof = False
        '********

        Call InitFields()       'Sets the field defaults and populates the fields attributes array

        '********* initialize this ADO helper.
        AssociatedForms.Clear()

        ' A direct instance is hidden and picks the persistent (DTMainP) or plain (DTMain)
        ' connection. A form-backed instance always uses the persistent connection and saves
        ' through a background worker.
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
            UseBackgroundWorkerOnUpdate = True
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            ' New rows get InitFields defaults and the current company number through BeforeAdd.
            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If
        '++++++++++++++++++++++++++++++++++++++++++++

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub


    ''' <summary>
    ''' Binds the summary to whichever company is current when called.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()

    End Sub

    '------------------- Internal Calculations -------------------
    Public Sub InternalCalcuations()
        ' Normalises the filing method: any code other than M, P, E or I, such as a blank, becomes
        ' "I".
        Select Case _SlipsFiledBy
            Case "M", "P", "E", "I"
                '---- all good
            Case Else
                _SlipsFiledBy = "I"
        End Select

        ' Puts the whole slip count into one channel. "M" leaves the three counts as entered by
        ' the user; the form enables those boxes only in that mode. Example: _Slips = 12 with "E"
        ' gives paper 0, MM 12, internet 0.
        Select Case _SlipsFiledBy
            Case "M"
            Case "P"
                _R25SlipsPaper = _Slips
                _R25SlipsMM = 0
                _R25SlipsInternet = 0
            Case "E"
                _R25SlipsPaper = 0
                _R25SlipsMM = _Slips
                _R25SlipsInternet = 0
            Case "I"
                _R25SlipsPaper = 0
                _R25SlipsMM = 0
                _R25SlipsInternet = _Slips
        End Select
    End Sub

    ''' <summary>
    ''' Must run before the TotalSummary loop, which only adds to these fields. Overridden fields
    ''' keep their user-entered values.
    ''' </summary>
    Public Sub ZeroTotals()
        If Not IsOverridden("Slips") Then _Slips = 0
        If Not IsOverridden("ActualDividends_E") Then _ActualDividends_E = 0
        If Not IsOverridden("ActualDividends") Then _ActualDividends = 0
        If Not IsOverridden("CapGains") Then _CapGains = 0
        If Not IsOverridden("CapGainsExemption") Then _CapGainsExemption = 0
        If Not IsOverridden("Other") Then _Other = 0
        If Not IsOverridden("Cancelled") Then _Cancelled = 0

        If Not IsOverridden("TaxableDividends") Then _TaxableDividends = 0
        If Not IsOverridden("TaxCredit") Then _TaxCredit = 0
        If Not IsOverridden("ForeignTax") Then _ForeignTax = 0
        If Not IsOverridden("QuebecTax") Then _QuebecTax = 0
    End Sub

    ''' <summary>
    ''' The caller-supplied R25Slip is reused as a scratch object for every row. sqlFilter is ANDed
    ''' into the WHERE clause, and "true" means every slip of the company.
    ''' </summary>
    Public Sub TotalSummary(ByVal R25Slip As R25Slip, Optional ByVal sqlFilter As String = "true")
        Dim DR As IDataReader
        Dim SortFilter As String
        Dim inactive As Long
        Dim counter As Long

        Dim RetrieveTime As New OurTimer
        RetrieveTime.StartTimer()
        RetrieveTime.RestartTimer()
        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty filter becomes "true", so the query ends in "and true" and stays valid.
            If sqlFilter = "" Then sqlFilter = "true"

            myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            DataAccessInterface.DTMainP_NeedsCommit = True
            ' Pending work on the persistent connection is committed before reading, unless
            ' commits are deferred.
            If Not DeferCommitt Then DataAccessInterface.CommitTaxSlipConnectionP(False)
            ZeroTotals()
            CheckCompanyObjectDR()

            SortFilter = " and " & sqlFilter
            ' Single quotes in the company number are doubled for the SQL literal, e.g. A'1
            ' becomes A''1.
            DR = DTCrudx.GetDR("Select * from  R25 " & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & SortFilter)

            ' A filtered pass yields only partial totals. It therefore marks them as needing a
            ' full recount, which the next displayed recalculation performs.
            _NeedTotals = sqlFilter.ToUpper <> "TRUE"

            While DR.Read
                counter += 1
                ShowCalcStatus(counter, 25)
                '------------------------------------------------------------
                R25Slip.LoadFromDataReader2(DR, R25Slip.OrigValues)
                ' A pending init method takes priority over the normal scan of the slip.
                If _InitRecordMethod.Length <> 0 Then
                    R25Slip.initoneslip(R25Slip, _InitRecordMethod)
                Else
                    R25Slip.scanoneslip(R25Slip)
                End If

                R25Slip.PopulatePrintFieldsOnSlip()

                ' Stores the computed active state before UpdateRow, because UpdateDependentData
                ' later reads the original `_ISACTIVE` value to adjust the count.
                If R25Slip._IsActive <> R25Slip.IsActiveSlip Then
                    R25Slip._IsActive = R25Slip.IsActiveSlip
                End If
                R25Slip.UpdateRow()

                ' Only active slips add to _Slips; inactive ones are counted separately for the
                ' company record. The amounts below are summed from every slip, active or not.
                If R25Slip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then _Slips = (_Slips + 1)
                Else
                    inactive = (inactive + 1)
                End If

                '------------------------------------------------------------
                If Not IsOverridden("ActualDividends_E") Then _ActualDividends_E = (_ActualDividends_E + R25Slip._ActualDividends_E)
                If Not IsOverridden("ActualDividends") Then _ActualDividends = (_ActualDividends + R25Slip._ActualDividends)
                If Not IsOverridden("CapGains") Then _CapGains = (_CapGains + R25Slip._CapGains)
                If Not IsOverridden("CapGainsExemption") Then _CapGainsExemption = (_CapGainsExemption + R25Slip._CapGainsExemption)
                If Not IsOverridden("Other") Then _Other = (_Other + R25Slip._Other)
                If Not IsOverridden("Cancelled") Then _Cancelled = (_Cancelled + R25Slip._Cancelled)

                If Not IsOverridden("TaxableDividends") Then _TaxableDividends = (_TaxableDividends + R25Slip._TaxableDividends)
                If Not IsOverridden("TaxCredit") Then _TaxCredit = (_TaxCredit + R25Slip._TaxCredit)
                If Not IsOverridden("ForeignTax") Then _ForeignTax = (_ForeignTax + R25Slip._ForeignTax)
                If Not IsOverridden("QuebecTax") Then _QuebecTax = (_QuebecTax + R25Slip._QuebecTax)
            End While

            ' After an unfiltered pass the init method is cleared, so later passes scan instead. A
            ' filtered pass keeps it.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""

            DTCrudx.CloseDR(DR)

            ' The company record receives the active count and the inactive count from this pass.
            CompanyObject._R25Slips = _Slips
            CompanyObject._R25SlipsInactive = inactive
            If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()

            ' Runs after _Slips is final, so the channel split uses the new count.
            InternalCalcuations()

            ' When commits are deferred, rows are written without committing and connections stay
            ' open for the caller.
            If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow()
            If Not DeferCommitt Then DataAccessInterface.CloseAllConnections(True)

        Catch exp As Exception
            ' The reader is closed if still open, and the error is reported here rather than
            ' rethrown.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DTCrudx.CloseDR(DR)
            ShowErrorMessage(exp, "R25Summary.TotalSummary")

        Finally
            ' Runs on success and on failure, so the wait form and the cursor are always reset.
            ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default

        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & RetrieveTime.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Reports every summary as valid; FixIfInvalid has no effect.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ' Routine to set the Top Left Tab Settings.
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Maps each totalled field to the column of the same name in R25. Both sides are upper-cased,
    ''' so "capgains" maps to ("R25", "CapGains", ""). Any other name, Slips included, maps to
    ''' "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "ActualDividends_E".ToUpper
                Return New CalculationMappings("R25", "ActualDividends_E", "")
            Case "ActualDividends".ToUpper
                Return New CalculationMappings("R25", "ActualDividends", "")
            Case "CapGains".ToUpper
                Return New CalculationMappings("R25", "CapGains", "")
            Case "CapGainsExemption".ToUpper
                Return New CalculationMappings("R25", "CapGainsExemption", "")
            Case "Other".ToUpper
                Return New CalculationMappings("R25", "Other", "")
            Case "Cancelled".ToUpper
                Return New CalculationMappings("R25", "Cancelled", "")

            Case "TaxableDividends".ToUpper
                Return New CalculationMappings("R25", "TaxableDividends", "")
            Case "TaxCredit".ToUpper
                Return New CalculationMappings("R25", "TaxCredit", "")
            Case "ForeignTax".ToUpper
                Return New CalculationMappings("R25", "ForeignTax", "")
            Case "QuebecTax".ToUpper
                Return New CalculationMappings("R25", "QuebecTax", "")

            Case Else
                Return New CalculationMappings("R25", "_INTERNAL_", "")

        End Select
    End Function

    ''' <summary>
    ''' Leaves the sort combo empty; the summary offers no sort options.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Reverts through RevertSlip with a False argument.
    ''' </summary>
    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so a new row belongs to the current company.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    '*************** Routine Description **************
    '* Makes sure we clean up after ourselves
    '**************************************************
    Public Sub Dispose()
        ' Sets Suspended before teardown, so the recalculation and dependent-update routines exit
        ' at once if triggered meanwhile.
        Suspended = True

        ' Perform DisposeMe
        DisposeMe()
    End Sub


    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Recalculates derived values and the screen after edits. It does nothing while focus loss is
    ''' ignored, when there is no current company, or while this form or the company control is
    ''' suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        Dim R25Slip As R25Slip
        Dim displaycontrol As Boolean

        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return

        Dim DoCalcsTime As New OurTimer
        DoCalcsTime.StartTimer()
        DoCalcsTime.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If
        ShowRequiredTip()
        Call isValid(True)

        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)


        ' A year that is still unset defaults to 2012.
        If _Year = Nothing Then _Year = 2012

        ' A full recount runs only on a displayed form whose totals were marked stale. It uses a
        ' temporary direct slip on the persistent connection, which is disposed afterward.
        If ToBeDisplayed Then
            If _NeedTotals Then
                R25Slip = New R25Slip(True)    'direct
                R25Slip.USEDTMAINP()
                R25Slip.CompanyNumber = CompanyNumber
                ShowStatusMessage(TextCalculatingTotals)
                TotalSummary(R25Slip)
                ShowStatusMessage("")
                R25Slip.Dispose()
                R25Slip = Nothing
            End If
        End If

        If ToBeDisplayed Then
            ' #1/1/1900# means no date recorded. The field then shows blank, or a placeholder in
            ' programmers mode.
            If _CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = _CertDate.ToLongDateString()
            End If
        End If

        If ToBeDisplayed Then
            ' Per-channel counts can be edited only in "M" mode; otherwise InternalCalcuations
            ' fills them.
            displaycontrol = (_SlipsFiledBy = "M")
            UControl("_R25SlipsPaper", "enabled", displaycontrol)
            UControl("_R25SlipsMM", "enabled", displaycontrol)
            UControl("_R25SlipsInternet", "enabled", displaycontrol)
        End If

        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(Me.TableName, ActionType.Update)

        SS.Enabled = False
        ' Saves the recalculated summary row.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & DoCalcsTime.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Keeps the totals current after a single slip is saved or deleted, without rescanning the
    ''' table. The slip's OrigValues supply its state before the change.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim UpdateDependentDataTime As New OurTimer
        UpdateDependentDataTime.StartTimer()
        UpdateDependentDataTime.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim R25Slip As R25Slip = DirectCast(declass, R25Slip)

        Dim oldIsActive As Boolean = CBool(GetOrigValue("_ISACTIVE", declass.OrigValues))

        ' Active count rules: deleting an active slip subtracts 1. An update from inactive to
        ' active adds 1, and from active to inactive subtracts 1. Example: 10 active, one slip
        ' deactivated, gives 9. Add changes nothing here.
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case ActionType.Delete
                    If oldIsActive Then
                        _Slips -= 1
                    End If

                Case ActionType.Update

                    If oldIsActive And declass._isactive Then
                    ElseIf Not oldIsActive And declass._isactive Then
                        _Slips += 1         '' added
                    ElseIf oldIsActive And Not declass._isactive Then
                        _Slips -= 1         '' deleted
                    ElseIf Not oldIsActive And Not declass._isactive Then
                    End If


                Case ActionType.Add
            End Select
        End If

        ' Each total becomes total + current value - original value, with current taken as 0 on
        ' delete. Example: total 500, a slip's CapGains changed from 100 to 150 gives 550;
        ' deleting that slip instead gives 400.
        If e = ActionType.Delete Or e = ActionType.Update Then
            If Not IsOverridden("_ActualDividends_E") Then _ActualDividends_E = (_ActualDividends_E + IIf(e = ActionType.Delete, 0, R25Slip._ActualDividends_E) - CDbl(GetOrigValue("_ActualDividends_E", R25Slip.OrigValues)))
            If Not IsOverridden("_ActualDividends") Then _ActualDividends = (_ActualDividends + IIf(e = ActionType.Delete, 0, R25Slip._ActualDividends) - CDbl(GetOrigValue("_ActualDividends", R25Slip.OrigValues)))
            If Not IsOverridden("_CapGains") Then _CapGains = (_CapGains + IIf(e = ActionType.Delete, 0, R25Slip._CapGains) - CDbl(GetOrigValue("_CapGains", R25Slip.OrigValues)))
            If Not IsOverridden("_CapGainsExemption") Then _CapGainsExemption = (_CapGainsExemption + IIf(e = ActionType.Delete, 0, R25Slip._CapGainsExemption) - CDbl(GetOrigValue("_CapGainsExemption", R25Slip.OrigValues)))
            If Not IsOverridden("_Other") Then _Other = (_Other + IIf(e = ActionType.Delete, 0, R25Slip._Other) - CDbl(GetOrigValue("_other", R25Slip.OrigValues)))
            If Not IsOverridden("_Cancelled") Then _Cancelled = (_Cancelled + IIf(e = ActionType.Delete, 0, R25Slip._Cancelled) - CDbl(GetOrigValue("_Cancelled", R25Slip.OrigValues)))
            If Not IsOverridden("_TaxableDividends") Then _TaxableDividends = (_TaxableDividends + IIf(e = ActionType.Delete, 0, R25Slip._TaxableDividends) - CDbl(GetOrigValue("_TaxableDividends", R25Slip.OrigValues)))
            If Not IsOverridden("_TaxCredit") Then _TaxCredit = (_TaxCredit + IIf(e = ActionType.Delete, 0, R25Slip._TaxCredit) - CDbl(GetOrigValue("_TaxCredit", R25Slip.OrigValues)))
            If Not IsOverridden("_ForeignTax") Then _ForeignTax = (_ForeignTax + IIf(e = ActionType.Delete, 0, R25Slip._ForeignTax) - CDbl(GetOrigValue("_ForeignTax", R25Slip.OrigValues)))
            If Not IsOverridden("_QuebecTax") Then _QuebecTax = (_QuebecTax + IIf(e = ActionType.Delete, 0, R25Slip._QuebecTax) - CDbl(GetOrigValue("_QuebecTax", R25Slip.OrigValues)))

        End If
        ' Recalculates the dependent fields and display, then saves the row.
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & UpdateDependentDataTime.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' One activation after a focus-loss suppression only clears the flag and skips the refresh.
    ''' Otherwise the data is reloaded from the database when already loaded.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If


        If CheckForNoCurrentCompany() Then Return

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Leaving the form recalculates first, then commits the persistent connection.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Commits outstanding changes before the form closes.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True

        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub


    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()
    End Sub

    ''' <summary>
    ''' Clears the fields to defaults, then sets the company number for the new row.
    ''' </summary>
    Public Sub BeforeAdd()

        InitFields()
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
    ''' Recalculate command. If the override list holds anything besides commas, the user may clear
    ''' it; an empty list lets every total be recomputed. It then runs a full unfiltered
    ''' TotalSummary and refreshes the display.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim R25Slip As R25Slip
        If _OverRides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _OverRides = ""
            End If
        End If

        R25Slip = New R25Slip(True)    'direct
        R25Slip.USEDTMAINP()
        R25Slip.CompanyNumber = CompanyNumber
        TotalSummary(R25Slip)
        R25Slip.Dispose()
        R25Slip = Nothing
        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(TextCalculationsComplete, "")

    End Sub

    ''' <summary>
    ''' Closes the form that hosts this summary.
    ''' </summary>
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Asks for the R25 slip form to be opened.
        OpenFormRequest("R25", 1, -1D)

    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Opens the filing status dialog for this company's R25 slips.
        Dim Action As New FilingStatusUpdateDialog
        Call Action.Startup(CompanyNumber, "R25")

    End Sub
End Class
