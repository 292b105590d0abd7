' Keeps one company's T5007 summary record. It totals that company's T5007 slips into the active
' slip count, WC benefits and social assistance, skipping any field for which IsOverridden is
' true, and copies the active and inactive counts to the company record. TotalSummary rebuilds the
' totals from every matching slip row, rescanning and saving each slip as it goes.
' UpdateDependentData instead adjusts the totals when one slip is modified or deleted, using the
' slip's original values. DoCalculationsOnThisDataEntryForm runs after edits and on page or form
' changes: it runs a full recount when _NeedTotals is set, refreshes the display fields and saves
' the record.
Imports Common
Imports Common.ColumnInfo
Imports Common.Globals
Imports Common.PrintReportProcedures
Imports Common.ProgrammersModeVariables
Imports Common.RatesConstants
Imports Common.RemoteClass
Imports DT
Imports System.Windows.Forms.Cursor

Public Class T5007Summary
    Inherits T5007_Summary_Fields

    Private Loading As Boolean
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

#Region "Events"
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

#End Region 'Events
#Region "New"
    ''' <summary>
    ''' With isDirect the summary is hidden and works on either the persistent connection or a plain
    ''' connection created closed. Otherwise it is a visible form on the persistent connection, with
    ''' add events wired so that a new record starts from fresh defaults.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        TableName = "T5007SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5007SUM_ID"
        FormTitle = "T5007 Summary"
        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False

            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Close)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True 'don't wait for the update to finish

            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP 'store it 
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd

        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
#End Region
#Region "Setup"
    ''' <summary>
    ''' Binds the summary to the company currently selected.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub


#End Region
#Region "Calculations"
    Public Sub InternalCalcuations()
        ' Each name part is trimmed, and then the joined result, so a missing part leaves no stray
        ' space: first "" and last "Smith" give " Smith", which becomes "Smith".
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub


    ''' <summary>
    ''' Reset all of the calculated totals to zero
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ZeroTotals()
        ' An overridden field keeps its value, so a manually entered total survives a
        ' recalculation.
        If Not IsOverridden("SLIPS") Then _Slips = 0
        If Not IsOverridden("WCBENEFITS") Then _WCBenefits = 0D
        If Not IsOverridden("SOCIALASSISTANCE") Then _SocialAssistance = 0D
    End Sub
    ''' <summary>
    ''' Recounts from scratch. sqlFilter is added after "and" in the WHERE clause, so it must be a
    ''' SQL boolean expression; the default "true" selects every slip of the company. The passed
    ''' slip object is reused as a work buffer and is loaded, processed and saved once for each row
    ''' read.
    ''' </summary>
    Public Sub TotalSummary(ByVal T5007Slip As T5007Slip, Optional ByVal sqlFilter As String = "true")
        Dim dr As IDataReader
        Dim filter As String
        Dim slipCount As Long, inactiveSlips As Long
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()

        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty filter would leave a dangling " and " in the query.
            If sqlFilter = "" Then sqlFilter = "true"
            myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            DataAccessInterface.DTMainP_NeedsCommit = True
            ' Pending slip edits on the persistent connection are committed first, so the reader
            ' sees them.
            If Not DeferCommitt Then DataAccessInterface.CommitTaxSlipConnectionP(False) 'make sure everything is commited .  
            ZeroTotals()

            CheckCompanyObjectDR()
            filter = " and " & sqlFilter

            ' Single quotes in the company number are doubled to keep the SQL literal intact.
            dr = DTCrudx.GetDR("Select * from  T5007  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & filter)
            ' A partial filter yields incomplete totals, so _NeedTotals stays true and forces a
            ' full recount later. For example, filter "isactive" gives "ISACTIVE" <> "TRUE", so it
            ' is set to true.
            _NeedTotals = sqlFilter.ToUpper <> "TRUE"

            Do While dr.Read
                slipCount += 1
                ShowCalcStatus(slipCount, 25)
                T5007Slip.LoadFromDataReader2(dr, T5007Slip.OrigValues)
                ' With no init method set, each slip gets its full scan. Otherwise the named init
                ' method is used in its place.
                If _InitRecordMethod.Length = 0 Then
                    T5007Slip.ScanOneSlip(T5007Slip)
                Else
                    ' short circut the scan record process. Do not use T5007 scantype setting
                    T5007Slip.InitOneSlip(T5007Slip, _InitRecordMethod)
                End If
                ' copy the print fields from the work fields, if necessary.
                T5007Slip.PopulatePrintFieldsOnSlip()
                ' Syncs the stored active flag with the computed status before the row is saved.
                ' The count of inactive slips depends on the same status.
                If T5007Slip._IsActive <> T5007Slip.IsActiveSlip Then T5007Slip._IsActive = T5007Slip.IsActiveSlip
                T5007Slip.UpdateRow()
                If T5007Slip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then _Slips += 1

                Else
                    inactiveSlips += 1
                End If

                ' Benefit amounts are summed for every slip read, active or not. Only the slip
                ' count depends on IsActiveSlip.
                If Not IsOverridden("WCBenefits") Then _WCBenefits += T5007Slip._WCBenefits
                If Not IsOverridden("SocialAssistance") Then _SocialAssistance += T5007Slip._SocialAssistance
            Loop
            ' The init method is cleared only after an unfiltered pass, so a filtered run leaves
            ' it in place for the next full recount.
            If sqlFilter.ToUpper = "TRUE" And Not _InitRecordMethod.Length = 0 Then _InitRecordMethod = ""
            DTCrudx.CloseDR(dr)
            ' The company record receives _Slips, which holds the override value when Slips is
            ' overridden, together with the inactive count.
            CompanyObject._T5007Slips = _Slips
            CompanyObject._T5007SlipsInactive = inactiveSlips
            ' With DeferCommitt, rows are only updated and the commit is left to the caller;
            ' otherwise each update is committed and connections are closed.
            If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()
            InternalCalcuations()
            If Not DeferCommitt Then Me.UpdateRow_Commit() Else Me.UpdateRow()
            If Not DeferCommitt Then DataAccessInterface.CloseAllConnections(True)
        Catch e As Exception
            ' On failure the reader is closed and _NeedTotals is set, so the next display pass
            ' tries the recount again.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then DTCrudx.CloseDR(dr)
            _NeedTotals = True
            ShowErrorMessage(e, "T5007Summary.TotalSummary")
        Finally
            ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default
        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' Always reports the record as valid and ignores FixIfInvalid.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        isValid = True

    End Function
    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

#End Region 'calculations
    ''' <summary>
    ''' Maps a summary field to its source column in T5007 and a row condition. SLIPS counts only
    ''' rows with isactive, and any unknown field maps to "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "WCBENEFITS" : Return New Common.Globals2.CalculationMappings("T5007", "WCBENEFITS", "")
            Case "SOCIALASSISTANCE" : Return New Common.Globals2.CalculationMappings("T5007", "SOCIALASSISTANCE", "")
            Case "SLIPS" : Return New Common.Globals2.CalculationMappings("T5007", "_SLIPCOUNT_", "isactive")
            Case Else : Return New Common.Globals2.CalculationMappings("T5007", "_INTERNAL_", "")
        End Select
    End Function
#Region "Slip Sorting"
    ''' <summary>
    ''' Empties the sort list and adds no options.
    ''' </summary>
    Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub
#End Region
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
#Region "reverting"
    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()


    End Sub
#End Region
#Region "Suspend"
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled = True Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before teardown, so the calculation and dependent-data handlers exit at
    ''' once while the object is being disposed.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
#End Region
#Region "CompanyNumberChanged"
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()

        SS.Enabled = False
    End Sub
#End Region
#Region "CalculationsLoseFocus"

    ''' <summary>
    ''' Exits early when a focus change should be ignored, when there is no current company, or when
    ''' this summary or the company control is suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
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
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        ' A year of zero defaults to 2012.
        If _Year = 0 Then _Year = CInt("2012")
        If ToBeDisplayed Then
            ' The full recount runs only for a displayed form that needs totals. It uses a
            ' temporary slip on the persistent connection and disposes it afterwards.
            If _NeedTotals Then
                Dim T5007Slip As New SYRIVO.T5007Slip(True)
                T5007Slip.USEDTMAINP()
                T5007Slip.CompanyNumber = CompanyNumber

                ShowStatusMessage(TextCalculatingTotals)
                TotalSummary(T5007Slip, "true")
                ShowStatusMessage("")
                T5007Slip.Dispose()
                T5007Slip = Nothing
            End If
        End If

        If ToBeDisplayed Then
            ' 1/1/1900 marks an unset filing date. It shows blank, or a placeholder in
            ' programmer's mode.
            If _CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = _CertDate.ToLongDateString
            End If
        End If
        If ToBeDisplayed Then UControlByElmName("Company.AccountNoRZ", "text", CompanyObject._AccountNoRZ, 1)
        ' When both language boxes are checked, the newly checked one wins. If F was originally on
        ' and E off, E stays checked and F is cleared, and the reverse case works the same way. If
        ' both or neither were originally on, nothing changes.
        If _LanguageE And _LanguageF Then
            If GetOrigValue("_LanguageF", OrigValues) = True And _
                GetOrigValue("_LanguageE", OrigValues) = False Then
                GControl("_LanguageE").checked = True
                GControl("_LanguageF").checked = False
            ElseIf GetOrigValue("_LanguageF", OrigValues) = False And _
                GetOrigValue("_LanguageE", OrigValues) = True Then
                GControl("_LanguageF").checked = True
                GControl("_LanguageE").checked = False

            End If
        End If

        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Modify)
        SS.Enabled = False
        ' Saves after the change event is raised and the snapshot flag is cleared.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub
#End Region
#Region "UpdateDependentData"
    ''' <summary>
    ''' Adjusts the totals for one changed slip instead of recounting. declass is the slip, and its
    ''' OrigValues hold the values from before the edit.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Dim slip As SYRIVO.T5007Slip = declass

        Dim Oldisactive As Boolean

        Oldisactive = GetOrigValue("_ISACTIVE", declass.OrigValues)

        ' The slip count moves only on active-state changes: inactive to active adds 1, active to
        ' inactive subtracts 1, and deleting an active slip subtracts 1. A revert leaves it
        ' unchanged.
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case Common.Globals3.ActionType.Delete : If Oldisactive Then _Slips -= 1
                Case Common.Globals3.ActionType.Modify
                    If Oldisactive And declass._isactive Then
                    ElseIf Not Oldisactive And declass._isactive Then
                        _Slips += 1
                    ElseIf Oldisactive And Not declass._isactive Then
                        _Slips -= 1
                    ElseIf Not Oldisactive And Not declass._isactive Then

                    End If
                Case Common.Globals3.ActionType.Revert
            End Select
        End If

        If e = Common.Globals3.ActionType.Delete Or e = Common.Globals3.ActionType.Modify Then
            ' Adds the new amount minus the original one, with the new amount taken as 0 on
            ' delete. An edit from 100 to 150 adds 50, and deleting a slip with an original 100
            ' subtracts 100.
            If Not IsOverridden("WCBenefits") Then _WCBenefits = _WCBenefits + IIf(e = Common.Globals3.ActionType.Delete, 0, slip._WCBenefits) - CDbl(GetOrigValue("WCBenefits", slip.OrigValues))
            If Not IsOverridden("SocialAssistance") Then _SocialAssistance = _SocialAssistance + IIf(e = Common.Globals3.ActionType.Delete, 0, slip._SocialAssistance) - CDbl(GetOrigValue("SocialAssistance", slip.OrigValues))
        End If

        ' Reruns the form calculations so the display and derived fields reflect the adjusted
        ' totals before saving.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub
#End Region
    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is one-shot: the first activation after it is set only clears it.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        RefreshCompanyObject(CompanyNumber, False)
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads the record only when data has already been loaded into the class.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Leaving the form runs the calculations and then commits the persistent connection, so the
    ''' edits are kept.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' Marks the form as closing and then commits the persistent connection.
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
    ''' A new record first gets fresh fields, then the defaults, including the current company
    ''' number.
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
#Region "Button Handlers"
    ''' <summary>
    ''' Recalculate button. If any override is recorded (a value of only commas counts as none), the
    ''' user may clear all overrides first. The totals are then recounted in full from every slip.
    ''' </summary>
    Public Sub CodeBlock11(sender As System.Object, e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        Dim T5007Slip As New SYRIVO.T5007Slip(True)
        T5007Slip.USEDTMAINP()
        T5007Slip.CompanyNumber = CompanyNumber


        TotalSummary(T5007Slip, "true")
        T5007Slip.Dispose()

        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        ' handles the Close button
        VBForm.close()
    End Sub

    ''' <summary>
    ''' Opens the T5007 slip form on tab 1.
    ''' </summary>
    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        OpenFormRequest("T5007", 1, -1D)
    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for this company's T5007 return.
    ''' </summary>
    Public Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        Dim fUpdate As New FilingStatusUpdateDialog()
        fUpdate.Startup(CompanyNumber, "T5007")
    End Sub

    ''' <summary>
    ''' Jumps to a linked field. The sender's Tag is "FORM.ITEM" or "FORM.ITEM.TAB":
    ''' "company.name1.2" gives form "COMPANY", item "_NAME1" and tab 2, and with no third part the
    ''' tab is 1. After the form opens, the field's control on that form gets focus. Any failure,
    ''' such as a short tag or a missing control, shows one message.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Try
            Dim paramText As Array = Split(sender.Tag, ".")
            Dim frmName As String = paramText(0).ToString.ToUpper
            Dim itemName As String = paramText(1).ToString.ToUpper
            ' Adds the leading underscore that the field control names use, unless it is already
            ' there.
            If Not itemName.StartsWith("_") Then itemName = "_" & itemName
            Dim tabNumber As Integer
            If paramText.Length = 3 Then tabNumber = paramText(2) Else tabNumber = 1
            OpenFormRequest(frmName, tabNumber, -1D)
            If frmName = "T5007" Then
                Dim winform As T5007Slip = New T5007Slip(True)
                winform = GetAssociatedDeClass(frmName)
                Dim targetCtl As Control = CType(winform.GControl(itemName), Control)
                targetCtl.Focus()
            ElseIf frmName = "COMPANY" Then
                Dim companyForm As SYRIVO.Company = New Company(True, False)
                companyForm = GetAssociatedDeClass(frmName)
                Dim targetCtl As Control = CType(companyForm.GControl(itemName), Control)
                targetCtl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub


#End Region
End Class
