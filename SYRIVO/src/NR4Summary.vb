''' <summary>
''' Keeps one company's NR4 summary record: it adds up NR4 slip income and tax amounts into summary
''' totals, derives reported, total, difference, overpayment and underpayment figures, and saves
''' them along with the company's active and inactive slip counts. Totals come from two paths.
''' TotalSummary does a full rescan of every matching slip, and UpdateDependentData adjusts the
''' totals as single slips change by backing out each slip's original values. Both paths leave any
''' field listed as overridden untouched. DoCalculationsOnThisDataEntryForm is the central refresh:
''' it syncs company fields, rescans when _NeedTotals is set, recomputes derived values, refreshes
''' the display, raises DataChangedEvent and saves the row.
''' </summary>
Public Class NR4Summary
Inherits NR4_Summary_Fields

#Region "declarations"

    ''' <summary>
    ''' Raised with ActionType.Update near the end of each DoCalculationsOnThisDataEntryForm pass,
    ''' before the row is saved.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)         ' delegate for data changed event
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Private SS As Snapshot   ' to enable change detection stuff
    Private Loading As Boolean

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

#End Region


#Region "NEW"
    ''' <summary>
    ''' Direct instances (isDirect) are hidden and get no add hooks; isDirectPersistent only matters
    ''' when isDirect is true. Displayed instances always use the persistent connection and
    ''' background updates.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        tableName = "NR4SUM"
        keyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "NR4SUM_ID"
        FormTitle = "NR4 summary"

        autoAddAtEof = False

        ' Fields are initialised before a connection is chosen, so defaults do not depend on which
        ' data source is used.
        InitFields()

        AssociatedForms.Clear()
        ' Direct instances pick the persistent connection or a fresh SQL connection, and dtCrudx
        ' is pointed at the matching main data object.
        If isDirect Then
            toBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                dtCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxSlipConnection(DT.DataAccess.ConnectionStateType.Sql)
                dtCrudx = DT.DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            dtCrudx = DT.DataAccessInterface.DTMainP
            ' When the user adds a record, BeforeAdd resets all fields and reapplies the current
            ' company before the new row is created.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & tableName & " " & IIf(toBeDisplayed, "Visible", "Hidden"))
    End Sub

#End Region
#Region "USER DEFINED"

    Public Sub Setup()

        ' Binds this summary to whichever company is current at the time of the call.
        companyNumber = Common.Globals.CurrentCompanyNumber
    End Sub


    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & tableName & " not setup correctly.")
    End Sub


    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Gets derived figures from totals, e.g. Tax1Total 100, Tax2Total 50 and TaxNotReported 10
    ''' give TaxReported 150 and TotalTax 160. With Remit 200, Difference is -40, so Overpay is 40
    ''' and Underpay is 0. A Difference of exactly 0 takes the else branch and leaves both at 0.
    ''' </summary>
    Public Sub InternalCalcuations()
        Me._TaxReported = Me._Tax1Total + Me._Tax2Total
        Me._IncomeReported = Me._Income1Total + Me._Income2Total
        Me._TotalTax = Me._TaxReported + Me._TaxNotReported
        Me._TotalIncome = Me._IncomeReported + Me._IncomeNotReported
        Me._Difference = Me._TotalTax - Me._Remit
        If Me._Difference > 0 Then
            Me._Overpay = 0
            Me._Underpay = Me._Difference
        Else
            Me._Overpay = -1 * Me._Difference
            Me._Underpay = 0
        End If
        ' The inner trims plus the outer trim mean a blank first or last name yields just the
        ' other name, with no stray space.
        Me._ContactNameToPrint = Trim(Trim(Me._ContactFirst) & " " & Trim(Me._ContactLast))
    End Sub
    ''' <summary>
    ''' Clears the accumulators ahead of a rescan. Overridden fields keep their values, while
    ''' Difference, Overpay and Underpay are always cleared because InternalCalcuations rebuilds
    ''' them.
    ''' </summary>
    Public Sub ZeroTotals()
        If Not IsOverridden("SLIPS") Then Me._Slips = 0
        If Not IsOverridden("IncomeReported") Then Me._IncomeReported = 0
        If Not IsOverridden("TaxReported") Then Me._TaxReported = 0
        If Not IsOverridden("TotalIncome") Then Me._TotalIncome = 0
        If Not IsOverridden("Totaltax") Then Me._TotalTax = 0
        If Not IsOverridden("Income1Total") Then Me._Income1Total = 0
        If Not IsOverridden("Income2Total") Then Me._Income2Total = 0
        If Not IsOverridden("Tax1Total") Then Me._Tax1Total = 0
        If Not IsOverridden("Tax2Total") Then Me._Tax2Total = 0
        Me._Difference = 0
        Me._Overpay = 0
        Me._Underpay = 0
    End Sub

    ''' <summary>
    ''' Full rescan. The NR4Slip passed in is reused as a row buffer for every slip read, and the
    ''' caller creates and disposes it. sqlFilter is appended with " and ", so the default "true"
    ''' selects all of the company's slips.
    ''' </summary>
    Public Sub TotalSummary(ByVal NR4Slip As NR4Slip, Optional ByVal sqlFilter As String = "true")

        Dim MyStopWatch As New Common.OurTimer
        MyStopWatch.StartTimer()
        MyStopWatch.RestartTimer()
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & tableName)

        Dim I As Long 'counter for slips read
        Dim z As Long 'counter for inactive slips

        Dim SQLFilter2 As String
        Dim DR As IDataReader = Nothing
        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ' An empty filter is normalised so that the appended clause stays valid SQL.
            If sqlFilter = "" Then sqlFilter = "true"
            Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & Me.tableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(Me.toBeDisplayed, "Visible", "Hidden"))


            ' Pending persistent changes are flagged and, unless commits are deferred, committed
            ' before reading, so the reader sees current slip data.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

            ' Totals must be zeroed before the loop because it only adds; overridden fields keep
            ' their manual values and receive no additions.
            ZeroTotals()

            ' Ensures CompanyObject is loaded, since the slip counts are written to it after the
            ' loop.
            CheckCompanyObjectDR()


            SQLFilter2 = " and " & sqlFilter


            ' The company number is quoted with single quotes doubled, but sqlFilter is inserted
            ' verbatim, so callers must pass a valid SQL condition.
            DR = Me.dtcrudx.getDR("Select * from  NR4  where companynumber = '" & CStr(companyNumber).Replace("'", "''") & "'" & SQLFilter2)
            ' A filtered run leaves _NeedTotals true, so the next displayed calculation pass
            ' performs a full rescan; an unfiltered run clears it.
            Me._NeedTotals = (sqlFilter.ToUpper <> "TRUE")

            Do While DR.Read()

                I += 1
                ShowCalcStatus(CInt(I), 25)

                ' Each slip is loaded with its original values, then initialised by the pending
                ' init method or scanned, gets its print fields, has IsActive recomputed, and is
                ' saved. A rescan therefore rewrites every slip it reads.
                NR4Slip.loadFromDataReader2(DR, NR4Slip.OrigValues)


                If _InitRecordMethod.Length <> 0 Then
                    NR4Slip.InitOneSlip(NR4Slip, _InitRecordMethod)
                Else
                    NR4Slip.scanoneslip(NR4Slip)
                End If
                NR4Slip.PopulatePrintFieldsOnSlip()

                If NR4Slip._IsActive <> NR4Slip.IsActiveSlip() Then
                    NR4Slip._IsActive = NR4Slip.IsActiveSlip()
                End If

                NR4Slip.updateRow()


                ' Only active slips add to the slip count, and inactive ones are counted in z. The
                ' income and tax sums below take in every slip read, active or not.
                If NR4Slip.IsActiveSlip Then

                    If Not Me.IsOverridden("Slips") Then Me._Slips += 1

                Else
                    z += 1
                End If
                If Not Me.IsOverridden("Income1Total") Then Me._Income1Total = Me._Income1Total + NR4Slip._Income1
                If Not Me.IsOverridden("Income2Total") Then Me._Income2Total = Me._Income2Total + NR4Slip._Income2
                If Not Me.IsOverridden("Tax1Total") Then Me._Tax1Total = Me._Tax1Total + NR4Slip._Tax1
                If Not Me.IsOverridden("Tax2Total") Then Me._Tax2Total = Me._Tax2Total + NR4Slip._Tax2

            Loop

            ' The init method is one-shot for a full run: it is cleared only when all slips were
            ' processed with it.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then
                _InitRecordMethod = ""
            End If

            DTCrudx.CloseDR(DR)

            ' The company receives the summary's slip count, which may be an overridden value, and
            ' the inactive count from this scan.
            Me.CompanyObject._NR4Slips = Me._Slips
            Me.CompanyObject._NR4SlipsInactive = CInt(z)
            ' DeferCommitt chooses between committing now and only staging the row; connections
            ' are closed only when commits are not deferred.
            If Not DeferCommitt Then
                Me.CompanyObject.updateRow_Commit()
            Else
                Me.CompanyObject.updateRow()
            End If

            InternalCalcuations()
            If Not DeferCommitt Then
                Me.UpdateRow_Commit()
            Else
                Me.UpdateRow()
            End If

            If Not DeferCommitt Then
                DT.DataAccessInterface.CloseAllConnections(True)
            End If

        Catch ex As Exception
            Common.RemoteClass.ShowErrorMessage(ex, "NR4Summary.TotalSummary")
        Finally
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DTCrudx.CloseDR(DR)
            Common.RemoteClass.ShowPleaseWaitForm("", "", True)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & Me.tableName & " ( " & MyStopWatch.ElapsedTimeAsString() & ")")
    End Sub

    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function


    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Maps each summary total, matched case-insensitively, to the NR4 column it sums. SLIPS maps
    ''' to a slip count qualified by isactive, and every other field is reported as internal.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim fn As String = fieldName.ToString.ToUpper
        If fn = "INCOME1TOTAL" Then Return New Common.Globals2.CalculationMappings("NR4", "income1", "")
        If fn = "INCOME2TOTAL" Then Return New Common.Globals2.CalculationMappings("NR4", "income2", "")
        If fn = "TAX1TOTAL" Then Return New Common.Globals2.CalculationMappings("NR4", "tax1", "")
        If fn = "TAX2TOTAL" Then Return New Common.Globals2.CalculationMappings("NR4", "tax2", "")
        If fn = "SLIPS" Then Return New Common.Globals2.CalculationMappings("NR4", "_SLIPCOUNT_", "isactive")
        Return New Common.Globals2.CalculationMappings("NR4", "_INTERNAL_", "")
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub


    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd so a new record defaults to the current company.
    ''' </summary>
    Public Sub InitFieldsDef()
        companyNumber = Common.Globals.CurrentCompanyNumber
        If Me.SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        ' Suspended is set first so that calculation and dependent-update handlers exit early
        ' during teardown.
        Me.Suspended = True
        Me.disposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        Me.SS.Enabled = False
    End Sub
#End Region

#Region "version 101"


#End Region

#Region "obsolete"

#End Region

#Region "Calculations"


    ''' <summary>
    ''' Guard order: a pending IgnoreLoseFocus, no current company, then suspension; each ends the
    ''' pass before any data changes.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        Dim MyStopWatch As New Common.OurTimer
        MyStopWatch.StartTimer()
        MyStopWatch.RestartTimer()


        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.tableName & " " & IIf(Me.toBeDisplayed, "Visible", "Hidden")) : Exit Sub


        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.tableName & " " & IIf(Me.toBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If
        If Me.PickListOn Then
        End If
        ShowRequiredTip()

        isValid(True)

        CheckCompanyObject(True)

        ' The company name is pushed to two separate display instances of the same element.
        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._name1, 1)

        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._name1, 2)

        If Me._Year = 0 Then Me._Year = "2012"
        ' The summary's account number is copied to the company only when the company has none,
        ' and it is committed at once so other forms see it.
        If Me.CompanyObject._AccountNoNR.Trim.Length = 0 And Me._Account.Trim.Length > 0 Then
            Me.CompanyObject._AccountNoNR = Me._Account
            Me.CompanyObject.UpdateRow_Commit()
            Me.CompanyObject.RefreshDisplay("")
        End If

        If Me.ToBeDisplayed Then UControlByElmName("Company.AccountNoNR", "text", Me.CompanyObject._AccountNoNR, 1)

        If Me.ToBeDisplayed Then
            ' A full rescan runs only for displayed forms flagged by _NeedTotals, using a
            ' temporary slip bound to the persistent connection.
            If Me._NeedTotals Then

                Dim myNR4Slip = New NR4Slip(True)
                myNR4Slip.USEDTMAINP()
                myNR4Slip.companyNumber = Me.companyNumber
                Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
                TotalSummary(myNR4Slip)
                Common.RemoteClass.ShowStatusMessage("")
                myNR4Slip.Dispose()
                myNR4Slip = Nothing

            End If

        End If

        If Me.ToBeDisplayed Then
            ' The sentinel empty date is shown as blank, or as a placeholder in programmers mode.
            If Me._CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = Me._CertDate.ToLongDateString
            End If
        End If

        If Me.ToBeDisplayed Then
            If Me._YearEnd = #1/1/1900# Then
                GControlByElmName("YEARENDDATE", False, -1).text = ""
            Else
                GControlByElmName("YEARENDDATE", False, -1).text = Me._YearEnd.ToLongDateString
            End If
        End If


        ' Derived values are recomputed after any rescan so that the display and the saved row
        ' match the current totals.
        InternalCalcuations()

        If Me.ToBeDisplayed Then
            Me.RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(Me.tableName, Common.Globals3.ActionType.Update)
        SS.Enabled = False

        Me.UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.tableName & " ( " & MyStopWatch.ElapsedTimeAsString() & ")")
    End Sub

#End Region

#Region "UpdateDependentData"

    ''' <summary>
    ''' Incremental upkeep as one slip changes. For Update, the slip count follows the active-state
    ''' transition and each total gains the new value minus the original, e.g. Income1 from 500 to
    ''' 650 moves a 2000 total to 2150. For Restore, an active slip is uncounted and its original
    ''' amounts are subtracted. Delete changes nothing here.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)     ' all slips communicate UPWARD to their parents to be added, updated (don't know order, maybe sum, or maybe not add new slip till update is successful)

        Dim MyStopWatch As New Common.OurTimer
        MyStopWatch.StartTimer()
        MyStopWatch.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.tableName & " " & IIf(Me.toBeDisplayed, "Visible", "Hidden")) : Exit Sub

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.tableName & " " & IIf(Me.toBeDisplayed, "Visible", "Hidden"))

        Dim mySlip As NR4Slip = CType(declass, NR4Slip)


        Dim was_IsActive As Boolean
        ' The original IsActive comes from the OrigValues captured when the slip was loaded, not
        ' from its current state.
        was_IsActive = GetOrigValue("_ISACTIVE", declass.OrigValues)
        If Not IsOverridden("_Slips") Then
            Select Case e

                Case Common.Globals3.ActionType.Restore

                    If was_IsActive Then _Slips -= 1

                Case Common.Globals3.ActionType.Update

                    If was_IsActive And declass._isactive Then
                        'active did not change

                    ElseIf Not was_IsActive And declass._IsActive Then
                        'came from inactive to active 
                        _Slips += 1

                    ElseIf was_IsActive And (Not declass._IsActive) Then
                        'came from active to inactive
                        _Slips -= 1
                    ElseIf (Not was_IsActive) And (Not declass._IsActive) Then
                        'none active
                    End If

                Case Common.Globals3.ActionType.Delete


            End Select
        End If

        ' Restore contributes 0 as the new value, so only the original amount is removed.
        If e = Common.Globals3.ActionType.Restore Or e = Common.Globals3.ActionType.Update Then

            If Not IsOverridden("_Income1Total") Then _Income1Total = _Income1Total + IIf(e = Common.Globals3.ActionType.Restore, 0, mySlip._Income1) - CDbl(GetOrigValue("_Income1", mySlip.OrigValues))

            If Not IsOverridden("_Income2Total") Then _Income2Total = _Income2Total + IIf(e = Common.Globals3.ActionType.Restore, 0, mySlip._Income2) - CDbl(GetOrigValue("_Income2", mySlip.OrigValues))
            If Not IsOverridden("_Tax1Total") Then _Tax1Total = _Tax1Total + IIf(e = Common.Globals3.ActionType.Restore, 0, mySlip._Tax1) - CDbl(GetOrigValue("_Tax1", mySlip.OrigValues))
            If Not IsOverridden("_Tax2Total") Then _Tax2Total = _Tax2Total + IIf(e = Common.Globals3.ActionType.Restore, 0, mySlip._Tax2) - CDbl(GetOrigValue("_Tax2", mySlip.OrigValues))
        End If
        ' Recomputes derived figures and saves; the following UpdateRow saves this record again.
        DoCalculationsOnThisDataEntryForm("")
        Me.UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.tableName & " ( " & MyStopWatch.ElapsedTimeAsString() & ")")
    End Sub

#End Region

#Region "form behavior"

    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus swallows exactly one activation: it is cleared and nothing is refreshed.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        ' The company is refreshed first, and the record is reloaded from the database only when
        ' data has already been loaded into the class.
        RefreshCompanyObject(companyNumber, False)
        Me.UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If Me.DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub


    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Leaving the form recalculates and saves, then commits the persistent connection so the
        ' changes persist.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub


    Public Sub Closing()
        FormIsClosing = True
        ' Committing on close keeps edits made since the last deactivation.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        Me.SS.Enabled = False
    End Sub
#End Region

#Region "show slips"
    Public Sub AfterAdd()

    End Sub
    Public Sub BeforeNavigate()
    End Sub

    Public Sub BeforeAdd()

        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()

    End Sub

    Public Sub PageChanging()
        ' Recalculates before a page switch so the next page shows current totals.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub


#End Region

#Region "menu calls"
    ''' <summary>
    ''' Recalculate command. If any override is set, the user may clear all overrides first, and
    ''' declining keeps them. A full rescan follows with a temporary slip, then a refresh and a
    ''' completion message.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Removing commas means a list made only of separators counts as having no overrides.
        If Me._Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                Me._Overrides = ""
            End If
        End If
        Dim MyNR4Slip = New NR4Slip(True)
        MyNR4Slip.USEDTMAINP()
        MyNR4Slip.companyNumber = Me.companyNumber

        TotalSummary(MyNR4Slip)
        MyNR4Slip.Dispose()
        MyNR4Slip = Nothing

        If Me.ToBeDisplayed Then
            Me.RefreshDisplay("")
        End If
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the first instance of the NR4 slip form.
        Common.RemoteClass.OpenFormRequest("NR4", 1, -1D)
    End Sub


    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myFilingStatusUpdateDialog As New FilingStatusUpdateDialog
        ' Opens the filing status dialog for this company's NR4 returns.
        myFilingStatusUpdateDialog.Startup(Me.companyNumber, "NR4")
    End Sub

    ''' <summary>
    ''' Jumps to a linked field named by the sender's Tag in the form FORM.ELEMENT or
    ''' FORM.ELEMENT.INSTANCE, e.g. "Company.AccountNoNR" gives form COMPANY, element _ACCOUNTNONR
    ''' and instance 1. Only COMPANY targets get focus moved to the control.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try 'in case of error assigning variables
            Dim mySplit As Array = Split(sender.Tag, ".")
            Dim myFormName As String = mySplit(0).ToString.ToUpper
            Dim myElmName As String = mySplit(1).ToString.ToUpper
            ' Element names are matched with a leading underscore, which is added when the Tag
            ' omits it.
            If Not myElmName.StartsWith("_") Then myElmName = "_" & myElmName
            Dim myInstance As Integer
            If mySplit.Length = 3 Then myInstance = mySplit(2) Else myInstance = 1
            Common.RemoteClass.OpenFormRequest(myFormName, myInstance, -1D)
            If myFormName = "COMPANY" Then
                Dim myCompany As New Company(True, False)
                myCompany = CType(GetAssociatedDeClass(myFormName), Company)
                Dim ctl As Windows.Forms.Control = CType(myCompany.GControl(myElmName), Windows.Forms.Control)
                ctl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

End Class
