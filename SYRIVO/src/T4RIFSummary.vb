' Keeps a per-company summary of T4RIF slip totals in table T4RIFSUM. Totals are rebuilt by
' TotalSummary, which reads the company's T4RIF rows, rescans and rewrites each slip, and adds its
' amounts into every summary field that is not overridden. UpdateDependentData instead adjusts the
' totals for a single changed or deleted slip by comparing its current values with its original
' ones. Both paths end in InternalCalcuations, which derives the balance, overpayment and contact
' fields. Form events such as Deactivated and PageChanging run DoCalculationsOnThisDataEntryForm,
' which starts a full total when _NeedTotals is set and the form is displayed.
Option Strict Off
Option Explicit On
Public Class T4RIFSummary
    Inherits T4RIF_Summary_Fields

#Region " Dont change these routines... "
    Dim Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region
    ''' <summary>
    ''' SS.Enabled is reset to False on opening, on a company change and after each recalculation.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Dim SS As Snapshot

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '  IMPORTANT - THESE VALUES ***MUST*** BE SET **BEFORE** InitFields IS CALLED !!  WE REFER TO THESE VALUES
        '  IN InitFields. ALSO, WE NEED DTCrudx SET AS WELL TO BE ABLE TO FETCH THE LOOKUP FILES IN POPULATEPICKLISTS.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        TableName = "T4RIFSUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T4RIFSUM_ID"
        FormTitle = "T4RIF Summary"

        AutoAddAtEof = False

        ' InitFields runs only after the table, key and identity settings above are assigned, as
        ' the comment above requires.
        InitFields()

        AssociatedForms.Clear()


        ' Direct use makes a hidden instance with no add handlers, using the persistent or plain
        ' connection as asked. Form use always takes the persistent connection, updates on a
        ' background worker and hooks BeforeAdd and AfterAdd.
        If isDirect = True Then
            ToBeDisplayed = False
            If isDirectPersistent = True Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub
    Public Sub InternalCalcuations()

        ' Difference is income tax minus remittances. For example, 1500 - 1200 = 300 gives Balance
        ' 300 and Overpayment 0, while 1000 - 1200 = -200 gives Overpayment 200 and Balance 0.
        _Difference = _IncomeTax - _Remittances
        If _Difference >= 0 Then
            _Overpayment = 0
            _Balance = Math.Abs(_Difference)
        Else
            _Overpayment = Math.Abs(_Difference)
            _Balance = 0
        End If

        ' Each part is trimmed before joining and the whole is trimmed after, so an empty first
        ' name with last name "Smith" gives "Smith" with no leading space.
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub

    Public Sub ZeroTotals()
        ' Only fields that are not overridden are reset, so a manually entered total survives a
        ' recalculation.
        If Not IsOverridden("SLIPS") Then
            _Slips = 0
        End If
        If Not IsOverridden("Taxable") Then
            _Taxable = 0
        End If
        If Not IsOverridden("Deceased") Then
            _Deceased = 0
        End If
        If Not IsOverridden("Deregistration") Then
            _Deregistration = 0
        End If
        If Not IsOverridden("OtherIncome") Then
            _OtherIncome = 0
        End If
        If Not IsOverridden("Excess") Then
            _Excess = 0
        End If
        If Not IsOverridden("Transfers") Then
            _Transfers = 0
        End If
        If Not IsOverridden("IncomeTax") Then
            _IncomeTax = 0
        End If
        If Not IsOverridden("TaxPaid") Then
            _TaxPaid = 0
        End If
    End Sub
    ''' <summary>
    ''' The slip object passed in is reused for every row, so it must be bound to the same company
    ''' and connection as this summary. The default filter "true" totals every slip of the company.
    ''' </summary>
    Public Sub TotalSummary(ByVal T4RIFSlip As T4RIFSlip, Optional ByVal sqlFilter As String = "true")
        Dim timer As New Common.OurTimer
        timer.StartTimer()
        timer.RestartTimer()
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Dim dr As System.Data.IDataReader = Nothing
        Dim whereCondition As String
        Dim total As Long
        Dim inactive As Long

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' An empty filter becomes "true" so the appended " and " clause below still forms
            ' valid SQL.
            If sqlFilter = "" Then sqlFilter = "true"
            Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            ' Pending edits on the persistent connection are committed first unless commits are
            ' deferred, so the query sees saved slip data.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If DeferCommitt = False Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

            ' Fields are zeroed before accumulating because the loop below only adds to them.
            ZeroTotals()

            CheckCompanyObjectDR()

            whereCondition = " and " & sqlFilter
            dr = DTCrudx.GetDR("Select * from  T4RIF  where companynumber = '" & CompanyNumber & "'" & whereCondition)
            ' A partial filter leaves _NeedTotals True, so the next displayed recalculation runs a
            ' full total. With "true", or "TRUE" since the test ignores case, it becomes False.
            _NeedTotals = Not (sqlFilter.ToUpper = "TRUE")

            While dr.Read
                total += 1

                ShowCalcStatus((total), 25)

                ' Each row is loaded and re-initialised or rescanned, its print fields are rebuilt
                ' and its active flag is synced. UpdateRow then writes it back, so a totaling pass
                ' also rewrites every slip it reads.
                T4RIFSlip.LoadFromDataReader2(dr, T4RIFSlip.OrigValues)
                If _InitRecordMethod.Length <> 0 Then
                    T4RIFSlip.InitOneSlip(T4RIFSlip, _InitRecordMethod)
                Else
                    T4RIFSlip.ScanOneSlip(T4RIFSlip)
                End If
                T4RIFSlip.PopulatePrintFieldsOnSlip()
                If T4RIFSlip._IsActive = T4RIFSlip.IsActiveSlip Then

                Else
                    T4RIFSlip._IsActive = T4RIFSlip.IsActiveSlip
                End If

                T4RIFSlip.UpdateRow()

                ' Only active slips add to the slip count, and inactive ones are counted
                ' separately for the company record. The amount fields below are added for every
                ' row read, active or not.
                If T4RIFSlip.IsActiveSlip Then

                    If Not IsOverridden("Slips") Then
                        _Slips += 1
                    End If
                Else
                    inactive += 1
                End If

                If Not IsOverridden("Taxable") Then
                    _Taxable += T4RIFSlip._Taxable
                End If
                If Not IsOverridden("Deceased") Then
                    _Deceased += T4RIFSlip._Deceased
                End If
                If Not IsOverridden("Deregistration") Then
                    _Deregistration += T4RIFSlip._Deregistration
                End If
                If Not IsOverridden("OtherIncome") Then
                    _OtherIncome += T4RIFSlip._OtherIncome
                End If
                If Not IsOverridden("Excess") Then
                    _Excess += T4RIFSlip._Excess
                End If
                If Not IsOverridden("Transfers") Then
                    _Transfers += T4RIFSlip._Transfers
                End If
                If Not IsOverridden("IncomeTax") Then
                    _IncomeTax += T4RIFSlip._IncomeTax
                End If
                If Not IsOverridden("TaxPaid") Then
                    _TaxPaid += T4RIFSlip._TaxPaid
                End If

            End While

            ' After a full total the init method is cleared, so later passes use ScanOneSlip. A
            ' filtered pass keeps it for the next run.
            If (sqlFilter.ToUpper = "TRUE") And Not (_InitRecordMethod.Length = 0) Then
                _InitRecordMethod = "" ' clear it when totaling all slips!
            End If

            DTCrudx.CloseDR(dr)

            ' The company record receives the active and inactive slip counts and is committed now
            ' unless commits are deferred.
            CompanyObject._T4RIFSlips = _Slips
            CompanyObject._T4RIFSlipsInactive = inactive

            If DeferCommitt = False Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If

            ' Derived fields are computed after the sums so Difference uses the new income tax.
            InternalCalcuations()

            If DeferCommitt = False Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If

            If DeferCommitt = False Then
                DT.DataAccessInterface.CloseAllConnections(True)
            End If
        Catch ex As Exception
            ' On failure any open reader is closed and _NeedTotals is set, so a later displayed
            ' recalculation retries the full total.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then DTCrudx.CloseDR(dr)
            _NeedTotals = True
            Common.RemoteClass.ShowErrorMessage(ex, "T4RIFSummary.TotalSummary")
        Finally
            ' The Finally block closes the please-wait form and restores the cursor on success and
            ' on error alike.
            Common.RemoteClass.ShowPleaseWaitForm("", "", True)
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & timer.ElapsedTimeAsString & ")")

    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        isValid = True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        GetTabStopSetting = "X"
    End Function

    ''' <summary>
    ''' Maps a summary field to the slip table, the slip column it totals and a condition. A name
    ''' not listed falls to Case Else and maps to "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "SLIPS"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "_SLIPCOUNT_", "isactive")    'THERE IS NO MANUAL FIELD NAME IN THE SLIP! IT IS "_SLIPCOUNT_".
            Case "TAXABLE"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "TAXABLE", "")
            Case "DECEASED"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "DECEASED", "")
            Case "DEREGISTRATION"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "DEREGISTRATION", "")
            Case "OTHERINCOME"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "OTHERINCOME", "")
            Case "EXCESS"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "EXCESS", "")
            Case "TRANSFERS"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "TRANSFERS", "")
            Case "INCOMETAX"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "INCOMETAX", "")
            Case "TAXPAID"
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "TAXPAID", "")
            Case Else
                CalculationMappings = New Common.Globals2.CalculationMappings("T4RIF", "_INTERNAL_", "")
        End Select
    End Function 'CalculationMappings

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
#Region "May need to change fields in the next routine... "
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe, so recalculation paths that check it only log and skip
    ''' during teardown.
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

        ' When IgnoreLoseFocus is set, or no company is current, nothing is recalculated or saved.
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim timer As New Common.OurTimer
        timer.StartTimer()
        timer.RestartTimer()
        ' A suspended company control or class only logs. Otherwise the class recalculates,
        ' refreshes the display, raises DataChangedEvent and saves.
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            If AutoAddAtEof Then
            End If
            If PickListOn Then
            End If
            ShowRequiredTip()

            isValid(True)

            CheckCompanyObject(True)  ' do this before the tostring so we dont repeatedly fetch from database. alwasy use the "get" if possible!

            If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

            ' A zero year is given a fixed default before display and save.
            If _Year = 0 Then _Year = "2012"

            If ToBeDisplayed Then
                ' The full total runs only for a displayed form with stale totals. A temporary
                ' slip on the persistent connection is created for it and disposed afterward.
                If _NeedTotals Then
                    Dim T4RIFSlip As T4RIFSlip = New T4RIFSlip(True)
                    T4RIFSlip.USEDTMAINP()
                    T4RIFSlip.CompanyNumber = CompanyNumber

                    Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
                    TotalSummary(T4RIFSlip)
                    Common.RemoteClass.ShowStatusMessage("")

                    T4RIFSlip.Dispose()
                    T4RIFSlip = Nothing

                End If
            End If

            ' Derived fields are recomputed even when no full total ran, because
            ' UpdateDependentData changes the sums without calling InternalCalcuations.
            InternalCalcuations()


            If ToBeDisplayed Then RefreshDisplay(controlInFocus)
            RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.ChangeAction)

            SS.Enabled = False

            ' The row is saved after the derived fields and display are updated, so the stored row
            ' matches what was shown.
            UpdateRow(Me)

            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
        End If ' suspend check

    End Sub

    ''' <summary>
    ''' Adjusts the totals for one slip without rereading the table. The slip's original values come
    ''' from its OrigValues, so this must run before they are replaced with the saved values.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim timer As New Common.OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Dim slip As T4RIFSlip = CType(declass, T4RIFSlip)

            ' The active state before the edit decides how the slip count moves. Active to
            ' inactive subtracts one and inactive to active adds one.
            Dim WasActive As Boolean = CType(GetOrigValue("_ISACTIVE", declass.OrigValues), Boolean)

            If Not IsOverridden("_Slips") Then
                Select Case e
                    Case Common.Globals3.ActionType.DeleteAction
                        If WasActive Then _Slips -= 1
                    Case Common.Globals3.ActionType.AddAction
                        'should never get here since calling regular add standard!
                    Case Common.Globals3.ActionType.ChangeAction
                        If WasActive And declass._isactive Then ' no change to slip
                        ElseIf Not WasActive And declass._isactive Then 'add
                            _Slips += 1
                        ElseIf WasActive And Not declass._isactive Then 'delete
                            _Slips -= 1
                        ElseIf Not WasActive And Not declass._isactive Then 'no change to slip
                        End If
                End Select
            End If


            ' A change adds the new value and subtracts the original one, and a delete subtracts
            ' only the original. For example, Taxable 500 changed to 700 adds 200, and deleting
            ' that slip subtracts 500. An add action changes no amount here.
            If e = Common.Globals3.ActionType.ChangeAction Or e = Common.Globals3.ActionType.DeleteAction Then
                If Not IsOverridden("_Taxable") Then _Taxable = _Taxable + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._Taxable) - CDbl(GetOrigValue("_Taxable", slip.OrigValues))
                If Not IsOverridden("_Deceased") Then _Deceased = _Deceased + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._Deceased) - CDbl(GetOrigValue("_Deceased", slip.OrigValues))
                If Not IsOverridden("_Deregistration") Then _Deregistration = _Deregistration + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._Deregistration) - CDbl(GetOrigValue("_Deregistration", slip.OrigValues))
                If Not IsOverridden("_OtherIncome") Then _OtherIncome = _OtherIncome + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._OtherIncome) - CDbl(GetOrigValue("_OtherIncome", slip.OrigValues))
                If Not IsOverridden("_Excess") Then _Excess = _Excess + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._Excess) - CDbl(GetOrigValue("_Excess", slip.OrigValues))
                If Not IsOverridden("_Transfers") Then _Transfers = _Transfers + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._Transfers) - CDbl(GetOrigValue("_Transfers", slip.OrigValues))
                If Not IsOverridden("_IncomeTax") Then _IncomeTax = _IncomeTax + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._IncomeTax) - CDbl(GetOrigValue("_IncomeTax", slip.OrigValues))
                If Not IsOverridden("_TaxPaid") Then _TaxPaid = _TaxPaid + IIf(e = Common.Globals3.ActionType.DeleteAction, 0, slip._TaxPaid) - CDbl(GetOrigValue("_TaxPaid", slip.OrigValues))
            End If

            ' Recalculating here updates the derived balance fields and the display from the
            ' adjusted sums before the final save.
            DoCalculationsOnThisDataEntryForm("")

            UpdateRow(Me)

            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
        End If ' suspend check
    End Sub

    Public Sub Activated(ByVal declass As Object)

        ' IgnoreLoseFocus is used up by one activation: that activation only clears it and does
        ' nothing else.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()
        ' Data already loaded is reread so edits made elsewhere in the meantime are shown.
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Leaving the form recalculates and saves the summary, then commits the persistent
        ' connection so the changes are not left pending.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        ' Pending work on the persistent connection is committed when the form closes.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub
#End Region

    Public Sub AfterAdd()
    End Sub

    Public Sub BeforeNavigate()
    End Sub

    Public Sub BeforeAdd()
        ' InitFields clears the fields first, then InitFieldsDef sets the defaults such as the
        ' current company number. This handler is hooked only in form mode.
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

    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Removing the commas shows whether the override list holds any field names. The user is
        ' offered to clear them only then, and declining keeps the manual values through the total
        ' below.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        ' A full recalculation over all of the company's slips, using a temporary slip on the
        ' persistent connection that is disposed afterward.
        Dim T4RIFSlip As T4RIFSlip = New T4RIFSlip(True)
        T4RIFSlip.USEDTMAINP()
        T4RIFSlip.CompanyNumber = CompanyNumber

        TotalSummary(T4RIFSlip)

        T4RIFSlip.Dispose()
        T4RIFSlip = Nothing

        If ToBeDisplayed Then RefreshDisplay("")

        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T4RIF", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f As New FilingStatusUpdateDialog

        f.Startup(CompanyNumber, "T4RIF")

    End Sub

    ''' <summary>
    ''' The sender's Tag reads FORM.CONTROL or FORM.CONTROL.ITEM. For example, "COMPANY.Name1.2"
    ''' opens item 2 of COMPANY and targets control "_NAME1", and without a third part the item is
    ''' 1. Any failure, such as a short tag or a non-numeric item, ends in the message below.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim tag As String = sender.Tag
            Dim splittag As Array = Split(tag, ".")
            Dim formname As String = splittag(0).ToString.ToUpper
            Dim control As String = splittag(1).ToString.ToUpper
            If Not control.StartsWith("_") Then control = "_" & control
            Dim formitem As Integer
            If splittag.Length = 3 Then
                formitem = splittag(2)
            Else
                formitem = 1
            End If
            Common.RemoteClass.OpenFormRequest(formname, formitem, -1)

            ' Only the COMPANY form gets focus moved to the named control, through its associated
            ' instance.
            If formname = "COMPANY" Then
                Dim de As Company = New Company(True, False)
                de = CType(GetAssociatedDeClass(formname), Company)
                Dim w As Windows.Forms.Control
                w = de.GControl(control)
                w.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class
