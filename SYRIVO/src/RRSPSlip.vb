' Runs the data-entry logic for one RRSP slip record, keyed by company number and RRSP_ID, on top
' of the inherited slip field set. The constructor picks between a hidden direct instance on the
' main connection and an interactive form on the pending connection, which has a picklist, the
' linked RRSPSUM summary and add handlers. DoCalculationsOnThisDataEntryForm does the central
' recalculation. It rebuilds print names, syncs the picklist, validates status, copies the plan
' number from the summary, toggles SIN warnings and second-person fields, clamps amounts, raises
' DataChangedEvent and writes the row. It also fills the SS snapshot, which InitFieldsDef reads to
' pre-fill the next new slip. Opening and a company change disable that snapshot again.
Imports DT
Imports DT.DataAccess
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports System.Drawing.Design
Imports DevExpress.Utils

Public Class RRSPSlip
    Inherits RRSP_Slip_Fields

    Private Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U" from DoCalculationsOnThisDataEntryForm when the current slip's picklist
    ''' text changes.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
    ''' <summary>
    ''' Values carried from the last calculated slip into the next added one. Enabled gates their
    ''' use in InitFieldsDef.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
        Public _SameIndividual As Boolean
    End Structure
    Private SS As Snapshot

    ''' <summary>
    ''' A direct instance is hidden, never auto-adds and uses DTMain. Its fields are initialised
    ''' before the connection is made. The interactive path creates the pending connection first and
    ''' then initialises fields.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        TableName = "RRSP"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "RRSP_ID"
        IdentityField = "RRSP_ID"
        FormTitle = "RRSP Slip"
        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEOF = False
            ToBeDisplayed = False
            InitFields()
            CreateTaxslipConnection(ConnectionStateType.Normal)
            DTCrudx = DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEOF = True
            CanHavePickList = True
            AssociatedForms.Add("RRSPSUM")
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            InitFields()

            '=========================
            'ADD EVENTS below
            '=========================
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            ' Before an add, fields are reset and defaulted (BeforeAdd). After it, an ADD change
            ' is announced (AfterAdd).
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd


        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Only the "RRSPSUM" name, the one form listed in AssociatedForms, adds a direct summary to
    ''' the driver. Other names are ignored.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "RRSPSUM" Then deDriver.Add(New RRSPSummary(True, False))
    End Sub
    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Builds "Last, First Initial" from trimmed names, e.g. "SMITH ", "ANN", "B" gives "SMITH, ANN
    ''' B". The second name is rebuilt only when _SameIndividual is set. Otherwise it keeps its
    ''' previous value.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
        If _SameIndividual Then
            _Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & " " & _Initial2
        End If
    End Sub

    ''' <summary>
    ''' A slip is active when the two amounts don't cancel out, e.g. prior 100 and current -100
    ''' gives inactive. The SQL filter in SetIsActiveForAllSlips uses the same rule.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return Not (_PriorAmount + _CurrentAmount = 0)
    End Function
    ''' <summary>
    ''' Applies the IsActiveSlip rule to every RRSP row of the company in one pass. It closes the
    ''' pending connection unless the caller wants it kept open.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim wherePhrase As String = "(Prioramount + CurrentAmount) <> 0"
        SetIsActiveForAllSlips_Code("Rrsp", companyNumber, wherePhrase, initMode, "IsActive", "")
        If Not leaveConnectionOpen Then CloseTaxslipConnectionP()
    End Sub

    ''' <summary>
    ''' Only the slip status is checked. With fixIfInvalid an invalid status is replaced by
    ''' FixInvalid with fallback "O" and checking goes on. Without it the result is False. After any
    ''' fix the display text is derived from the code and True is returned.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Select Case True
            Case Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS")
                If fixIfInvalid Then
                    _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
                Else
                    Return False
                End If
            Case Else
        End Select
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


    ''' <summary>
    ''' Gives "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' The text depends on SortOrder, so it matches the column the picklist is sorted by. An
    ''' unknown order shows a message and falls back to the printed name.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "RRSP_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "SIN1"
                Return _SIN1 & ": " & _Name1ToPrint
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select
    End Function

    ''' <summary>
    ''' Same rule as the parameterless overload, but read from a picklist row. GetPickListSql
    ''' selects SIN1 only for the SIN1 order, so the columns used here exist for each handled case.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As System.Data.DataRow) As String
        Select Case SortOrder.ToUpper
            Case "RRSP_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case "SIN1"
                Return dr("SIN1") & ": " & dr("Name1ToPrint")
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr("Name1ToPrint")
        End Select
    End Function

    ''' <summary>
    ''' An empty SortOrder defaults to the identity column. Quotes in the company number are
    ''' doubled, e.g. O'B becomes O''B. SortOrder is appended to ORDER BY as given.
    ''' </summary>
    Public Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        Select Case SortOrder.ToUpper
            Case "RRSP_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,RRSP_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "SIN1"
                Return "Select Name1ToPrint,SIN1,RRSP_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,RRSP_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select
    End Function

    ''' <summary>
    ''' The sort values offered here must stay the same as the cases handled in GetPickListSql and
    ''' GetPickListItemName.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()   'Maintain in sync with getpicklistsql
        combo.Items.Add(New Globals2.SlipSortOrder(TextDataEntrySequence, "RRSP_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("Contributor S.I.N.", "Cotisant N.A.S."), "SIN1"))
    End Sub

    ''' <summary>
    ''' Every field name maps to the same internal "XX" mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub


    ''' <summary>
    ''' Hard defaults come first. When the snapshot is enabled, year, province, country and
    ''' SameIndividual from the last calculated slip override them, so consecutive new slips reuse
    ''' those entries.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        _SlipStatus = "O"
        _ContributorID = 1
        _SameIndividual = False
        _Year = 2012
        _OkToEmailSlip = True
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
            _SameIndividual = SS._SameIndividual
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before disposal, so calculation and dependency routines exit early
    ''' meanwhile.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    ''' <summary>
    ''' Removes an unfinished slip while the old company is still current.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    ''' <summary>
    ''' The snapshot belongs to the old company, so it is turned off before the picklist reloads.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub
    ''' <summary>
    ''' Order matters: the status is fixed first, then last names are upper-cased, then the year is
    ''' defaulted and print names are rebuilt.
    ''' </summary>
    Public Sub InitOneSlip(ByVal x As RRSPSlip, ByVal source As String)
        x.FixOneSlip(x)
        x._LastName1 = x._LastName1.ToUpper
        x._LastName2 = x._LastName2.ToUpper
        x.ScanOneSlip(x)
    End Sub
    Public Sub ScanOneSlip(ByVal x As RRSPSlip)
        ' A zero year means unset and becomes 2012, the same default as InitFieldsDef.
        If x._Year = 0 Then x._Year = 2012
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub FixOneSlip(ByVal x As RRSPSlip)
        x.isValid(True)
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Skipped while focus loss is being ignored, and when no company is selected.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim My_Timer = New OurTimer()
        My_Timer.StartTimer()
        My_Timer.RestartTimer()
        If (Common.CompanyNumberControl.Suspended Or Suspended) Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Dim invalidSin2 As Boolean
        ' Once any name, address or SIN text is entered, a pending cancel-add status note is
        ' cleared.
        If Not blankform() Then
            If AutoAddAtEOF Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'maintain pick list
        If PreviousPickListItem = "!@!" Then
            ' "!@!" marks that no item has been recorded yet. Seeding it with the current text
            ' stops a spurious update on the first pass.
            PreviousPickListItem = GetPickListItemName()
        End If
        If PickListOn Then
            ' An update is sent only when the text really changed, e.g. after editing the last
            ' name under the name sort.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", RRSP_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        isValid(True)
        CheckCompanyObject(True)
        Dim summary As RRSPSummary
        AssociatedSummaryName = "RRSPSUM"
        ' The new summary is only a typed placeholder. It is replaced by the associated summary
        ' object, whose plan number is copied onto this slip below.
        summary = New RRSPSummary(True, False)
        summary = DirectCast(GetAssociatedSummaryObject(summary), RRSPSummary)
        ' The company name is written on both pages.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        _PlanNumber = summary._RRSPPlanNumber


        ' A blank SIN shows no warning. Only a non-blank SIN that fails the check does.
        If _SIN1.Length <> 0 And Not IsValidSIN(_SIN1) Then
            UControlByElmNameManyPages("INVALIDSIN", "visible", True, 2)
        Else
            UControlByElmNameManyPages("INVALIDSIN", "visible", False, 2)
        End If
        ' invalidSin2 is remembered for the visibility loop that follows.
        If _SIN2.Length <> 0 And Not IsValidSIN(_SIN2) Then
            invalidSin2 = True
            UControlByElmNameManyPages("INVALIDSIN2", "visible", True, 2)
        Else
            UControlByElmNameManyPages("INVALIDSIN2", "visible", False, 2)
        End If


        ' Second-person fields get False when _SameIndividual is set and True otherwise, on pages
        ' 1 and 2.
        For i As Integer = 1 To 2
            If _SameIndividual Then
                HideElementbyElmName("LASTNAME2", False, i, "VISIBLE")
                HideElementbyElmName("FIRSTNAME2", False, i, "VISIBLE")
                HideElementbyElmName("INITIAL2", False, i, "VISIBLE")
                HideElementbyElmName("SIN2", False, i, "VISIBLE")
                HideElementbyElmName("INVALIDSIN2", False, i, "VISIBLE")
            Else
                HideElementbyElmName("LASTNAME2", True, i, "VISIBLE")
                HideElementbyElmName("FIRSTNAME2", True, i, "VISIBLE")
                HideElementbyElmName("INITIAL2", True, i, "VISIBLE")
                HideElementbyElmName("SIN2", True, i, "VISIBLE")
                ' When _SameIndividual is off, INVALIDSIN2 is passed only if SIN2 failed
                ' validation.
                If invalidSin2 Then HideElementbyElmName("INVALIDSIN2", True, i, "VISIBLE")
            End If
        Next i


        ' Amounts are clamped to plus or minus 9,999,999.99, e.g. 12,000,000 becomes 9,999,999.99.
        If _PriorAmount > 9999999.99 Then
            _PriorAmount = 9999999.99D
        ElseIf _PriorAmount < -9999999.99 Then
            _PriorAmount = -9999999.99D
        End If
        If _CurrentAmount > 9999999.99 Then
            _CurrentAmount = 9999999.99D
        ElseIf _CurrentAmount < -9999999.99 Then
            _CurrentAmount = -9999999.99D
        End If

        ' Computed after clamping, so it matches the stored amounts.
        _IsActive = IsActiveSlip()

        ScanOneSlip(Me)
        ' Recorded after all corrections, so the next added slip inherits validated values.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _Year
        SS._Country = _Country
        SS._SameIndividual = _SameIndividual
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, ActionType.DATACHANGE)
        NeedToResetTabStops = False   'Do after calcs to stop the extra netbefordiedown-loseft etc calcs
        ' Writes the recalculated fields back to the current row.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & My_Timer.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Only logs. This slip type has no dependent data to update.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim My_Timer = New OurTimer()
        My_Timer.StartTimer()
        My_Timer.RestartTimer()
        If (Common.CompanyNumberControl.Suspended Or Suspended) Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & My_Timer.ElapsedTimeAsString & ")")
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & My_Timer.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' A pending IgnoreLoseFocus flag is consumed here and skips the refresh once. Otherwise the
    ''' position is shown and data already loaded is reloaded from the database.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
        Else
            If CheckForNoCurrentCompany() Then Exit Sub
            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then
                RefreshFromDatabase()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recalculates before committing, so the committed row carries the derived fields.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' FormIsClosing is set first. AfterDelete checks it, so removing an incomplete slip here shows
    ''' no "no more slips" prompt.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' A freshly opened form starts new slips from plain defaults, not from a stale snapshot.
    ''' </summary>
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.ADD)
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, ActionType.DeleteACT)
    End Sub
    ''' <summary>
    ''' When the last slip is deleted outside closing or a company change, the user is told and the
    ''' form asks to be closed.
    ''' </summary>
    Public Sub AfterDelete()
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
    ''' <summary>
    ''' Blank means the trimmed concatenation is empty, so spaces alone count as blank. Province,
    ''' country and SIN2 are not considered.
    ''' </summary>
    Private Function blankform() As Boolean
        If Trim(_FirstName1 & _LastName1 & _Initial1 &
                _FirstName2 & _LastName2 & _Initial2 &
                _Address1 & _Address2 &
                _SIN1 & _City & _Postal).Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Copies the names and full address into the shared snapshot for PasteAddress.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()
        AddressSnapshot.Firstname1 = _FirstName1
        AddressSnapshot.FirstName2 = _FirstName2
        AddressSnapshot.LastName1 = _LastName1
        AddressSnapshot.LastName2 = _LastName2
        AddressSnapshot.Initial1 = _Initial1
        AddressSnapshot.Initial2 = _Initial2
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub

    ''' <summary>
    ''' Recalculates after pasting, so print names, the picklist and the stored row pick up the
    ''' pasted values.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        _FirstName1 = AddressSnapshot.Firstname1
        _FirstName2 = AddressSnapshot.FirstName2
        _LastName1 = AddressSnapshot.LastName1
        _LastName2 = AddressSnapshot.LastName2
        _Initial1 = AddressSnapshot.Initial1
        _Initial2 = AddressSnapshot.Initial2
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    '===================================================================================
    '================ BEGIN SECTION MODIFIABLE BY UTILITY ======================
    '===================================================================================
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Closes the hosting form.
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the RRSP summary at page 1.
        RemoteClass.OpenFormRequest("RrspSUM", 1, -1)
    End Sub


    ''' <summary>
    ''' The sender Tag is "FORM.element[.page]", e.g. "RRSPSUM.PlanNumber.2" opens RRSPSUM page 2
    ''' and focuses "_PLANNUMBER". Only RRSPSUM and COMPANY targets get focus moved; other forms are
    ''' just opened. Any failure, such as a short tag, a non-numeric page or a missing control, ends
    ''' in a message box.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim str As String
        Dim index As String
        Try
            Dim tg As Array = Split(sender.Tag, ".")
            str = (tg(0)).ToString.ToUpper   'Form
            index = (tg(1)).ToString.ToUpper   'element
            If Not index.StartsWith("_") Then index = "_" & index
            Dim pn As Integer
            If tg.Length = 3 Then
                pn = tg(2)
            Else
                pn = 1
            End If

            RemoteClass.OpenFormRequest(str, pn, -1)

            If str = "RRSPSUM" Then
                Dim summary As RRSPSummary
                summary = New RRSPSummary(True, False)
                summary = DirectCast(GetAssociatedDeClass(str), RRSPSummary)
                Dim cx As System.Windows.Forms.Control
                cx = CType(summary.GControl(index), System.Windows.Forms.Control)
                cx.Focus()
            ElseIf str = "COMPANY" Then
                Dim summary As Company
                summary = New Company(True, False)
                summary = DirectCast(GetAssociatedDeClass(str), Company)
                Dim cx As System.Windows.Forms.Control
                cx = CType(summary.GControl(index), System.Windows.Forms.Control)
                cx.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

End Class
