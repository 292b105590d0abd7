' Keeps one summary row per company (table R17SUM, keyed by company number) whose slip count and
' five money totals follow the company's R17 slip rows. TotalSummary rebuilds the totals from
' nothing: it reads every matching R17 row into a caller-supplied R17Slip, rescans and rewrites
' each slip, and sums them. UpdateDependentData instead adjusts the totals by the difference
' between one slip's current and original values when that slip is saved or deleted. Any field
' listed as overridden is neither zeroed nor summed, so a value the user typed in survives both
' paths. DoCalculationsOnThisDataEntryForm is the shared refresh step: it runs a full recount when
' _NeedTotals is set, refreshes the display, raises DataChangedEvent and writes the row.
Imports Common
Imports Common.Globals
Imports Common.RatesConstants
Imports Common.CompanyNumberControl

Public Class R17Summary
    Inherits R17_Summary_Fields

    Dim Loading As Boolean
    ''' <summary>
    ''' Raised near the end of every completed DoCalculationsOnThisDataEntryForm pass, always with
    ''' actAdd, whatever started the pass.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)


    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure


    Private SS As Snapshot

    ''' <summary>
    ''' With isDirect the instance is hidden and meant for use from code. It takes the persistent
    ''' connection when isDirectPersistent is set, and otherwise a connection opened in the
    ''' R13CreationLock state. Without isDirect the form is displayed, updates run on a background
    ''' worker, and add requests are routed to BeforeAdd and AfterAdd.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        TableName = "R17SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R17SUM_ID"
        FormTitle = "RL-17 summary"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False

            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.R13CreationLock)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & _
        IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Trims each name part, joins the parts with one space and trims again, so a missing part
    ''' leaves no stray space: "Ann" and "" give "Ann".
    ''' </summary>
    Public Sub InternalCalcuations()
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub

    ''' <summary>
    ''' Clears only the totals that are not overridden, so TotalSummary's sums start from zero while
    ''' overridden values stay as entered.
    ''' </summary>
    Public Sub ZeroTotals()

        If Not IsOverridden("SLIPS") Then _Slips = 0
        If Not IsOverridden("Deduction") Then _Deduction = 0
        If Not IsOverridden("IncomeYear") Then _IncomeYear = 0
        If Not IsOverridden("IncomeStay") Then _IncomeStay = 0
        If Not IsOverridden("AllowanceYear") Then _AllowanceYear = 0
        If Not IsOverridden("AllowanceStay") Then _AllowanceStay = 0
    End Sub

    ''' <summary>
    ''' R17Slip is one working object that is reused for every row. sqlFilter is appended with "and"
    ''' after the company match, and an empty filter becomes "true" so that every slip of the
    ''' company is read.
    ''' </summary>
    Public Sub TotalSummary(ByVal R17Slip As R17Slip, Optional ByVal sqlFilter As String = "true")
        Dim myTimer As New Common.OurTimer
        myTimer.StartTimer()

        myTimer.RestartTimer()

        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & TableName)
        Dim dr As IDataReader
        Dim count As Long
        Dim inactiveCount As Long

        Try

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If sqlFilter = "" Then sqlFilter = "true"

            ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & _
            IIf(ToBeDisplayed, "Visible", "Hidden"))

            ' Pending work on the persistent connection is committed before the read, unless
            ' DeferCommitt leaves all commits to the caller.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP()
            ZeroTotals()
            CheckCompanyObjectDR()
            Dim theFilter As String = " and " & sqlFilter
            dr = DTCrudx.GetDR("Select * from  R17  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & _
            theFilter)

            ' A real filter means the sums cover only some slips, so _NeedTotals stays set and the
            ' next displayed calculation pass does a full recount. The test ignores case, so both
            ' "true" and "TRUE" count as no filter.
            If sqlFilter.ToUpper <> "TRUE" Then
                _NeedTotals = True
            Else
                _NeedTotals = False
            End If

            'assume if being recalculated there is a good reason.
            Do While dr.Read
                ' Despite its name, this counts every row read, active or not, and drives only the
                ' progress display; inactive slips are counted in count.
                inactiveCount += 1
                ShowCalcStatus(inactiveCount)
                ' The row is loaded with its original values captured. A pending _InitRecordMethod
                ' is then applied to the slip, or it is scanned instead. Its print fields are
                ' filled, its active flag is brought in line with IsActiveSlip, and the row is
                ' written back.
                R17Slip.LoadFromDataReader2(dr, R17Slip.OrigValues)
                If _InitRecordMethod.Length <> 0 Then
                    R17Slip.initoneslip(R17Slip, _InitRecordMethod)
                Else
                    R17Slip.scanoneslip(R17Slip)
                End If
                R17Slip.PopulatePrintFieldsOnSlip()
                If R17Slip._IsActive <> R17Slip.IsActiveSlip Then R17Slip._IsActive = R17Slip.IsActiveSlip
                R17Slip.UpdateRow()
                ' Only active slips add to _Slips, but the money totals below add every slip. For
                ' example, three slips with two active and deductions of 100, 50 and 25 give
                ' _Slips 2, count 1 and _Deduction 175.
                If R17Slip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then _Slips += 1
                Else
                    count += 1
                End If
                If Not IsOverridden("Deduction") Then _Deduction += R17Slip._Deduction
                If Not IsOverridden("IncomeYear") Then _IncomeYear += R17Slip._IncomeYear
                If Not IsOverridden("IncomeStay") Then _IncomeStay += R17Slip._IncomeStay
                If Not IsOverridden("AllowanceYear") Then _AllowanceYear += R17Slip._AllowanceYear
                If Not IsOverridden("AllowanceStay") Then _AllowanceStay += R17Slip._AllowanceStay
            Loop
            ' The init method is cleared only after an unfiltered run has applied it to every
            ' slip; a filtered run leaves it pending.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""

            DTCrudx.CloseDR(dr)

            ' The active and inactive slip counts are stored on the company record and saved with
            ' it.
            CompanyObject._R17Slips = _Slips
            CompanyObject._R17SlipsInactive = count
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If
            ' The printed contact name is recomputed before the summary row itself is saved.
            InternalCalcuations()

            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If

            If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections()

        Catch ex As Exception
            ' The reader is closed if still open. The error is shown but not rethrown, so the
            ' caller continues normally.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then DTCrudx.CloseDR(dr)
            RemoteClass.ShowErrorMessage(ex, "R17Summary.TotalSummary")
        Finally
            ' Runs on success and on error, hiding the wait form and restoring the cursor.
            RemoteClass.ShowPleaseWaitForm("", "", True)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Accepts every state; FixIfInvalid has no effect.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Maps a summary field, ignoring case, to the R17 column it totals. SLIPS maps to a slip count
    ''' restricted by isactive, and any other name maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "deduction".ToUpper
                Return New Common.Globals2.CalculationMappings("R17", "deduction")
            Case "incomeyear".ToUpper
                Return New Common.Globals2.CalculationMappings("R17", "incomeyear")
            Case "incomestay".ToUpper
                Return New Common.Globals2.CalculationMappings("R17", "incomestay")
            Case "allowanceyear".ToUpper
                Return New Common.Globals2.CalculationMappings("R17", "allowanceyear")
            Case "allowancestay".ToUpper
                Return New Common.Globals2.CalculationMappings("R17", "allowancestay")
            Case "SLIPS".ToUpper
                Return New Common.Globals2.CalculationMappings("R17", "_SLIPCOUNT_", "isactive")

            Case Else
                Return New Common.Globals2.CalculationMappings("R17", "_INTERNAL_")
        End Select

    End Function
    ''' <summary>
    ''' Only empties the combo, so no sort choices are offered for the summary.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip()
    End Sub
    Public Sub Reverting()
    End Sub
    ''' <summary>
    ''' Default for a new record: the summary belongs to the current company.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then

        End If
    End Sub
    ''' <summary>
    ''' Suspended is set first, so calculation and dependent-update calls that arrive during
    ''' teardown exit at once.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' The pass is skipped while focus loss is being ignored, when no company is current, or
        ' when calculations are suspended globally or on this instance.
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        Dim myTimer As New Common.OurTimer
        myTimer.StartTimer()

        myTimer.RestartTimer()


        If (Common.CompanyNumberControl.Suspended Or Suspended) Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm" & " " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & _
             IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ShowRequiredTip()

        isValid(True)

        CheckCompanyObject()

        ' The company name is written to the CompanyNameH element twice, with 1 and then 2 as the
        ' last argument.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        ' A zero year is replaced by a fixed default year.
        If _Year = 0 Then _Year = "2012"


        If ToBeDisplayed Then
            ' A full recount runs only on a displayed form with _NeedTotals set. It uses a
            ' temporary R17Slip bound to the persistent connection, which is disposed afterwards.
            If _NeedTotals Then
                Dim R17Slip As New R17Slip(True)
                R17Slip.USEDTMAINP()
                R17Slip.CompanyNumber = CompanyNumber
                RemoteClass.ShowStatusMessage(TextCalculatingTotals)
                TotalSummary(R17Slip)
                RemoteClass.ShowStatusMessage("")
                R17Slip.Dispose()
                R17Slip = Nothing
            End If
        End If
        If ToBeDisplayed Then
            ' This sentinel date means no filing date has been entered. The field is left blank,
            ' or shows a placeholder in programmers mode.
            If _CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED").text = IIf(ProgrammersModeVariables.ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED").text = _CertDate.ToLongDateString
            End If
        End If

        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.actAdd)
        SS.Enabled = False

        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' declass is the slip that was just saved or deleted, and its OrigValues hold the values from
    ''' before the change. Save events arrive as actAdd, so actUpdate changes nothing.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim myTimer As New Common.OurTimer
        myTimer.StartTimer()

        myTimer.RestartTimer()


        If (Common.CompanyNumberControl.Suspended Or Suspended) Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData" & " " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & _
             IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim OriginalValue As Boolean
        Dim R17Slip As R17Slip
        R17Slip = CType(declass, R17Slip)
        OriginalValue = GetOrigValue("_ISACTIVE", declass.OrigValues)

        ' handle the case when _isactive changes

        If Not IsOverridden("_Slips") Then
            Select Case e
                Case Common.Globals3.ActionType.actDelete
                    ' Deleting a slip lowers the count only if the slip was active before.
                    If OriginalValue Then _Slips -= 1
                Case Common.Globals3.ActionType.actAdd
                    If OriginalValue And declass._isactive Then
                        'REdundant
                    ElseIf OriginalValue = False And declass._isactive Then '2=>3
                        _Slips += 1
                    ElseIf OriginalValue And Not declass._isactive Then '3=>2
                        _Slips -= 1
                    ElseIf OriginalValue = False And Not declass._isactive Then '2=>2
                        'redundant
                    End If
                Case Common.Globals3.ActionType.actUpdate
                    'impossible
            End Select
        End If

        ' Each total moves by new value minus original value, and a delete counts the new value as
        ' 0. A deduction changed from 40 to 65 adds 25; deleting a slip whose deduction was 40
        ' subtracts 40.
        If e = Common.Globals3.ActionType.actDelete Or e = Common.Globals3.ActionType.actAdd Then
            If Not IsOverridden("_Deduction") Then _Deduction = _Deduction + IIf(e = Common.Globals3.ActionType.actDelete, 0, R17Slip._Deduction) - CDbl(GetOrigValue("_Deduction", R17Slip.OrigValues))
            If Not IsOverridden("_IncomeYear") Then _IncomeYear = _IncomeYear + IIf(e = Common.Globals3.ActionType.actDelete, 0, R17Slip._IncomeYear) - CDbl(GetOrigValue("_IncomeYear", R17Slip.OrigValues))
            If Not IsOverridden("_incomestay") Then _IncomeStay = _IncomeStay + IIf(e = Common.Globals3.ActionType.actDelete, 0, R17Slip._IncomeStay) - CDbl(GetOrigValue("_incomestay", R17Slip.OrigValues))
            If Not IsOverridden("_allowanceyear") Then _AllowanceYear = _AllowanceYear + IIf(e = Common.Globals3.ActionType.actDelete, 0, R17Slip._AllowanceYear) - CDbl(GetOrigValue("_allowanceyear", R17Slip.OrigValues))
            If Not IsOverridden("_allowancestay") Then _AllowanceStay = _AllowanceStay + IIf(e = Common.Globals3.ActionType.actDelete, 0, R17Slip._AllowanceStay) - CDbl(GetOrigValue("_allowancestay", R17Slip.OrigValues))
        End If
        ' After the adjustment, the usual refresh pass runs and the row is saved.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' The first activation after an ignored focus loss only clears the flag and does nothing
        ' else.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' The row is reloaded from the database, but only once data has been loaded.
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    ''' <summary>
    ''' On leaving the form, totals are recalculated and the persistent connection is committed.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    ''' <summary>
    ''' Work on the persistent connection is committed before the form closes.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    ''' <summary>
    ''' Called for add requests on a displayed form. It resets every field and then applies the
    ''' company default.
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
    ''' Recalculate action. If the override list holds anything besides commas, the user is asked
    ''' whether to clear all overrides. A list of only commas, such as ",,,", counts as empty. The
    ''' full recount runs whatever the answer; overrides that are kept still block their fields.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then _Overrides = ""
        End If
        Dim R17Slip As New R17Slip(True)
        R17Slip.USEDTMAINP()
        R17Slip.CompanyNumber = CompanyNumber
        TotalSummary(R17Slip)
        R17Slip.Dispose()
        R17Slip = Nothing
        If ToBeDisplayed Then RefreshDisplay()
        RemoteClass.ShowMessageBox(TextCalculationsComplete)
    End Sub


    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    ''' <summary>
    ''' Opens the R17 slip form.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("R17", 1)
    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for this company's R17 slips.
    ''' </summary>
    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim FilingStatusUpdateDialog As New FilingStatusUpdateDialog
        FilingStatusUpdateDialog.Startup(CompanyNumber, "R17")

    End Sub

End Class
