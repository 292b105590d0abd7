''' <summary>
''' Handles data entry for T2202A tuition slips, stored in table T2202A and keyed by company number
''' plus T2202A_ID, on top of the inherited field storage. The constructor builds either a hidden
''' direct-access instance or an on-screen instance with a picklist, background updates and the
''' T2202ASUM summary form. Form lifecycle callbacks (Opening, Activated, Deactivated, PageChanging,
''' BeforeNavigate, Closing) funnel into DoCalculationsOnThisDataEntryForm. That method fixes the
''' slip status, normalises the year and month fields on screen, recomputes totals and IsActive,
''' raises DataChangedEvent and writes the row back. A private Snapshot value carries province and
''' country from the last calculated slip into the defaults of the next added slip, and it is
''' switched off on opening and on company change. The picklist members build SQL and display text
''' from SortOrder, and their cases must stay in step with each other.
''' </summary>
Public Class T2202ASlip
    Inherits T2202A_Slip_Fields
    ''' <summary>
    ''' Raised with NoAction after every calculation pass, with Add after a slip is added and with
    ''' Delete before a slip is deleted.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Mode "U" is raised when the display name of the current slip changes, with slipId taken from
    ''' T2202A_ID.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
    Private Loading As Boolean

    ''' <summary>
    ''' Being a structure, Enabled starts False, so InitFieldsDef copies nothing until a calculation
    ''' pass has filled it.
    ''' </summary>
    Private SS As Snapshot 'saves entry values to populate the following slips

    ''' <summary>
    ''' When isDirect is True the instance stays hidden, does not auto-add at end of file, uses the
    ''' DTMain connection and registers no add handlers; otherwise it uses DTMainP, supports a
    ''' picklist and hooks BeforeAdd/AfterAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()

        TableName = "T2202A"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T2202A_ID"
        IdentityField = "T2202A_ID"
        FormTitle = "T2202A Slip"
        Me.AssociatedForms.Clear()

        If isDirect Then
            Me.AutoAddAtEof = False
            Me.ToBeDisplayed = False
            InitFields()
            Call DT.DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            Me.AssociatedForms.Add("T2202ASUM")
            Call DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            ' BeforeAdd resets fields and applies defaults before the new row exists; AfterAdd
            ' only announces the addition.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub


    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub


    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' "T2202ASUM".ToUpper is already upper case, so str must match exactly, case included.
        If str = "T2202ASUM".ToUpper Then
            deDriver.Add(New T2202ASummary(True, False))
        End If
    End Sub

    Public Sub Setup3()

    End Sub


    Public Sub PopulatePrintFieldsOnSlip()
        ' Example: last name " SMITH ", first name "ANN", initial "B" gives "SMITH, ANN B"; the
        ' initial is not trimmed.
        _Name1ToPrint = Trim(_LastName) + ", " + Trim(_FirstName) + " " + _Initial

    End Sub
    ''' <summary>
    ''' True when any of the twelve fee or month amounts is non-zero; this must agree with the SQL
    ''' condition in SetIsActiveForAllSlips.
    ''' </summary>
    Function IsActiveSlip() As Boolean
        Return (_TuitionFees1 <> 0 _
               Or _TuitionFees2 <> 0 _
               Or _TuitionFees3 <> 0 _
               Or _TuitionFees4 <> 0 _
               Or _PartTimeMonths1 <> 0 _
               Or _PartTimeMonths2 <> 0 _
               Or _PartTimeMonths3 <> 0 _
               Or _PartTimeMonths4 <> 0 _
               Or _FullTimeMonths1 <> 0 _
               Or _FullTimeMonths2 <> 0 _
               Or _FullTimeMonths3 <> 0 _
               Or _FullTimeMonths4 <> 0)
    End Function

    ''' <summary>
    ''' Sets the IsActive column for every slip of a company in one pass, then closes the P
    ''' connection unless the caller asks to keep it open for further work.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        ' Same twelve non-zero tests as IsActiveSlip, written as a SQL condition; change both
        ' together.
        Dim activeSql = "TuitionFees1 <> 0 Or TuitionFees2 <> 0 Or TuitionFees3 <> 0 Or TuitionFees4 <> 0 Or PartTimeMonths1 <> 0 Or PartTimeMonths2 <> 0 Or PartTimeMonths3 <> 0 Or PartTimeMonths4 <> 0 or  FullTimeMonths1 <> 0 Or FullTimeMonths2 <> 0 Or FullTimeMonths3 <> 0 Or FullTimeMonths4 <> 0"
        Crud.SetIsActiveForAllSlips_Code("T2202A", companyNumber, activeSql, initMode, "IsActive", "")
        If Not leaveConnectionOpen Then
            Call DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub


    ''' <summary>
    ''' With FixIfInvalid False, an invalid status returns False before the status text is touched;
    ''' with True, FixInvalid is called with "O" and the method goes on, so it then always returns
    ''' True.
    ''' </summary>
    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O") Else Return False
        End If

        ' Example: status "C" sets "CANCELLED", "A" sets "AMENDED", and "O" or any other code sets
        ' empty text.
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
    ''' Gives the same "X" setting for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

#Region "Picklist support"

    Public Function GetPickListItemName() As String

        ' An unknown SortOrder shows a message box but still returns the plain name, so the
        ' picklist keeps working.
        Select Case SortOrder.ToUpper
            Case "T2202A_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "STUDENTNUMBER"
                Return _StudentNumber & ": " & _Name1ToPrint
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return _Name1ToPrint
        End Select

    End Function

    ''' <summary>
    ''' Same labels as the parameterless overload, but read from a picklist DataRow; the columns
    ''' used must be selected by GetPickListSql for the same sort order.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "T2202A_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case "STUDENTNUMBER"
                Return dr("StudentNumber") & ": " & dr("Name1ToPrint")
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return dr("Name1ToPrint")
        End Select
    End Function


    Public Function GetPickListSql() As String
        ' An empty sort order falls back to the identity field, so the list follows data-entry
        ' sequence.
        If SortOrder = "" Then SortOrder = IdentityField

        Select Case SortOrder.ToUpper
            Case "T2202A_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,T2202A_ID  from " & TableName & " where companynumber = '" & CompanyNumber & "' order by  " & SortOrder
            Case "STUDENTNUMBER"
                ' The student number sort also selects Name1ToPrint, because the label combines
                ' both columns.
                Return "Select StudentNumber,Name1ToPrint,T2202A_ID  from " & TableName & " where companynumber = '" & CompanyNumber & "' order by  " & SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
                Return "Select Name1ToPrint,T2202A_ID  from " & TableName & " where companynumber = '" & CompanyNumber & "' order by  " & SortOrder
        End Select

    End Function

    ''' <summary>
    ''' The second value of each item must be one of the SortOrder cases handled above; the shown
    ''' text is chosen in English or French by EF.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "T2202A_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Student number", "Numero d'étudiant"), "StudentNumber"))

    End Sub

#End Region

    Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        ' Every field name, whatever its value, gets the same "XX" / "_INTERNAL_" mapping.
        Select Case fieldName.ToString.ToUpper
        Case Else
            Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")

        End Select

    End Function

    Public Sub PrintThisForm()
        Call Common.RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Defaults for a new slip: the current company, status "O" and email allowed; province and
    ''' country come from the snapshot only once a calculation pass has enabled it.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        _SlipStatus = "O"
        _OKToEmailSlip = True
        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._country
        End If
    End Sub

    Public Sub Dispose()
        Suspended = True 'happens when this instance is being destroyed.  suspend further calculations
        DisposeMe()
    End Sub


    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' Removes an unfinished slip before the company switch, so it is not left under the old
        ' company.
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' Disabling the snapshot stops slips of the new company from inheriting province and
        ' country from the old one.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    Public Sub initoneslip(ByVal x As T2202ASlip, ByVal source As String)
        ' Order matters: the status is fixed first and the last name is uppercased before
        ' scanoneslip rebuilds the print name, so Name1ToPrint shows the uppercased name.
        x.fixoneslip(x)
        x._LastName = x._LastName.ToUpper
        x.scanoneslip(x)

    End Sub

    ''' <summary>
    ''' Caps each non-empty from/to year at CInt("2012") + 1 = 2013; for example "2015" becomes 2013
    ''' and sets the warning. Empty years are skipped, and a non-empty value must be numeric for
    ''' CInt to succeed.
    ''' </summary>
    Public Sub scanoneslip(ByVal x As T2202ASlip)
        Dim YearWarning As Boolean = False

        If x._FromYear1 <> "" Then
            If CInt(x._FromYear1) > CInt("2012") + 1 Then
                x._FromYear1 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        If x._FromYear2 <> "" Then
            If CInt(x._FromYear2) > CInt("2012") + 1 Then
                x._FromYear2 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        If x._FromYear3 <> "" Then
            If CInt(x._FromYear3) > CInt("2012") + 1 Then
                x._FromYear3 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        If x._FromYear4 <> "" Then
            If CInt(x._FromYear4) > CInt("2012") + 1 Then
                x._FromYear4 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        If x._ToYear1 <> "" Then
            If CInt(x._ToYear1) > CInt("2012") + 1 Then
                x._ToYear1 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        If x._ToYear2 <> "" Then
            If CInt(x._ToYear2) > CInt("2012") + 1 Then
                x._ToYear2 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        If x._ToYear3 <> "" Then
            If CInt(x._ToYear3) > CInt("2012") + 1 Then
                x._ToYear3 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        If x._ToYear4 <> "" Then
            If CInt(x._ToYear4) > CInt("2012") + 1 Then
                x._ToYear4 = CInt("2012") + 1
                YearWarning = True
            End If
        End If
        ' The warning is only written on a displayed form, and its text names 2013 as the last
        ' year allowed.
        If ToBeDisplayed Then
            If YearWarning Then UControlByElmName("T2202AWarning", "TEXT", "GarneDex eForms must be updated to enter years beyond " & CInt("2012") + 1, 1)
        End If

        ' Ends by rebuilding the print name and the stored totals, so callers get consistent
        ' derived fields without a full calculation pass.
        PopulatePrintFieldsOnSlip()
        CalcualateTotals()
    End Sub

    Sub fixoneslip(ByVal x As T2202ASlip)
        x.isValid(True)
    End Sub

    Private Sub CalcualateTotals()
        ' These stored totals are separate from the on-screen totals computed in
        ' DoCalculationsOnThisDataEntryForm.
        _TuitionFeesTotal = _TuitionFees1 + _TuitionFees2 + _TuitionFees3 + _TuitionFees4
        _PartTimeMonthsTotal = _PartTimeMonths1 + _PartTimeMonths2 + _PartTimeMonths3 + _PartTimeMonths4
        _FullTimeMonthsTotal = _FullTimeMonths1 + _FullTimeMonths2 + _FullTimeMonths3 + _FullTimeMonths4
    End Sub


    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Guards in order: a pending ignore-focus flag, no current company, then suspension of
        ' either the company control or this instance.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim t As New Common.OurTimer : t.StartTimer() : t.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Once any name or address text exists, a pending cancel-add note is cleared, so the slip
        ' is no longer treated as one to discard.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If

        End If
        Me.PopulatePrintFieldsOnSlip()

        ' "!@!" marks that no earlier name has been recorded; seeding it with the current name
        ' means the first pass raises no picklist update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()

        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName Then 'name for this slip has changed, update object handler
                RaiseEvent MaintainPicklistEvent("U", Me.T2202A_ID, Me.GetPickListItemName)
                PreviousPickListItem = GetPickListItemName()
            End If
        End If
        ' Invalid status codes are repaired here, before the row is written at the end of the
        ' pass.
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then

            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If
        ' Recomputed on every pass, so the saved flag matches the same rule SetIsActiveForAllSlips
        ' applies in SQL.
        _IsActive = IsActiveSlip()

        'formating
        SS.Enabled = True
        ' Captured on every pass, so the next slip added takes this slip's province and country
        ' through InitFieldsDef.
        SS._Prov = _Prov
        SS._country = _Country

        If ToBeDisplayed Then
            ' Short years are expanded: "5" becomes "2005" and "13" becomes "2013". An empty year
            ' has Val 0, so it becomes "2000" here and is blanked again by the next block.
            _FromYear1 = IIf(Val(_FromYear1) <= 99, "20" & _FromYear1.PadLeft(2, "0"), _FromYear1)
            _FromYear2 = IIf(Val(_FromYear2) <= 99, "20" & _FromYear2.PadLeft(2, "0"), _FromYear2)
            _FromYear3 = IIf(Val(_FromYear3) <= 99, "20" & _FromYear3.PadLeft(2, "0"), _FromYear3)
            _FromYear4 = IIf(Val(_FromYear4) <= 99, "20" & _FromYear4.PadLeft(2, "0"), _FromYear4)
            _ToYear1 = IIf(Val(_ToYear1) <= 99, "20" & _ToYear1.PadLeft(2, "0"), _ToYear1)
            _ToYear2 = IIf(Val(_ToYear2) <= 99, "20" & _ToYear2.PadLeft(2, "0"), _ToYear2)
            _ToYear3 = IIf(Val(_ToYear3) <= 99, "20" & _ToYear3.PadLeft(2, "0"), _ToYear3)
            _ToYear4 = IIf(Val(_ToYear4) <= 99, "20" & _ToYear4.PadLeft(2, "0"), _ToYear4)

            ' Any year below 2001 is cleared, including the "2000" produced from empty or "0"
            ' input.
            _FromYear1 = IIf(Val(_FromYear1) < 2001, "", _FromYear1)
            _FromYear2 = IIf(Val(_FromYear2) < 2001, "", _FromYear2)
            _FromYear3 = IIf(Val(_FromYear3) < 2001, "", _FromYear3)
            _FromYear4 = IIf(Val(_FromYear4) < 2001, "", _FromYear4)
            _ToYear1 = IIf(Val(_ToYear1) < 2001, "", _ToYear1)
            _ToYear2 = IIf(Val(_ToYear2) < 2001, "", _ToYear2)
            _ToYear3 = IIf(Val(_ToYear3) < 2001, "", _ToYear3)
            _ToYear4 = IIf(Val(_ToYear4) < 2001, "", _ToYear4)

            ' Months above 12 are blanked; zero or negative text is left as it is.
            _FromMonth1 = IIf(Val(_FromMonth1) > 12, "", _FromMonth1)
            _FromMonth2 = IIf(Val(_FromMonth2) > 12, "", _FromMonth2)
            _FromMonth3 = IIf(Val(_FromMonth3) > 12, "", _FromMonth3)
            _FromMonth4 = IIf(Val(_FromMonth4) > 12, "", _FromMonth4)
            _ToMonth1 = IIf(Val(_ToMonth1) > 12, "", _ToMonth1)
            _ToMonth2 = IIf(Val(_ToMonth2) > 12, "", _ToMonth2)
            _ToMonth3 = IIf(Val(_ToMonth3) > 12, "", _ToMonth3)
            _ToMonth4 = IIf(Val(_ToMonth4) > 12, "", _ToMonth4)

            ' Month counts above 12 are reset to 0 before the totals are shown, so a bad entry
            ' never inflates a total.
            _PartTimeMonths1 = IIf(_PartTimeMonths1 > 12, 0, _PartTimeMonths1)
            _PartTimeMonths2 = IIf(_PartTimeMonths2 > 12, 0, _PartTimeMonths2)
            _PartTimeMonths3 = IIf(_PartTimeMonths3 > 12, 0, _PartTimeMonths3)
            _PartTimeMonths4 = IIf(_PartTimeMonths4 > 12, 0, _PartTimeMonths4)
            _FullTimeMonths1 = IIf(_FullTimeMonths1 > 12, 0, _FullTimeMonths1)
            _FullTimeMonths2 = IIf(_FullTimeMonths2 > 12, 0, _FullTimeMonths2)
            _FullTimeMonths3 = IIf(_FullTimeMonths3 > 12, 0, _FullTimeMonths3)
            _FullTimeMonths4 = IIf(_FullTimeMonths4 > 12, 0, _FullTimeMonths4)

            Dim total As Decimal

            ' On-screen totals are computed after the clamping above, so for example 14 part-time
            ' months in one column contribute 0.
            total = _TuitionFees1 + _TuitionFees2 + _TuitionFees3 + _TuitionFees4
            UControlByElmName("TuitionFeesTotal", "TEXT", total, -1)

            Dim total1 As Integer

            total1 = _PartTimeMonths1 + _PartTimeMonths2 + _PartTimeMonths3 + _PartTimeMonths4
            UControlByElmName("PartTimeMonthsTotal", "TEXT", total1, -1)

            Dim total2 As Decimal

            total2 = _FullTimeMonths1 + _FullTimeMonths2 + _FullTimeMonths3 + _FullTimeMonths4
            UControlByElmName("FullTimeMonthsTotal", "TEXT", total2, -1)
        End If
        ' Runs after the two-digit expansion, so "15" becomes "2015" and is then capped at 2013;
        ' this also refreshes the stored totals before the row is saved.
        scanoneslip(Me)


        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.NoAction)
        NeedToResetTabStops = False
        ' The row is written after the display refresh and event, so it holds the repaired and
        ' derived values from this pass.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Does no work here beyond logging, since an entry here is logged as unexpected.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t As New Common.OurTimer : t.StartTimer() : t.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' A set ignore flag swallows exactly one activation and is cleared, matching the early
        ' exit at the top of DoCalculationsOnThisDataEntryForm.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads only if data was already loaded, picking up database changes made while the form
        ' was inactive.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        'commit work at least everytime focus on form is lost
        DoCalculationsOnThisDataEntryForm("")
        ' The commit comes after the calculation pass, so the row just updated is part of the
        ' committed work.
        Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' Set before the incomplete slip is deleted; AfterDelete checks it, so a deletion during
        ' closing shows no message and requests no close.
        FormIsClosing = True

        Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete)
    End Sub
    Public Sub AfterDelete()
        ' Only when the last slip is gone outside closing and company changes does the user see
        ' the message and the form ask to close.
        If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Call Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If

    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub


    ''' <summary>
    ''' Blank means first name, last name, initial, both address lines, city and postal code are all
    ''' empty or whitespace; province and country are not checked.
    ''' </summary>
    Private Function blankform() As Boolean
        Dim x As String
        x = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _City & _Postal
        If x.Trim.Length = 0 Then Return True

        Return False
    End Function

    Public Overrides Sub CopyAddress()
        Common.AddressSnapshot.Clear()
        Common.AddressSnapshot.Firstname1 = _FirstName
        ' The second-name fields are cleared because this slip has only one name.
        Common.AddressSnapshot.FirstName2 = ""
        Common.AddressSnapshot.LastName1 = _LastName
        Common.AddressSnapshot.LastName2 = ""
        Common.AddressSnapshot.Initial1 = _Initial
        Common.AddressSnapshot.Initial2 = ""
        Common.AddressSnapshot.Address1 = _Address1
        Common.AddressSnapshot.Address2 = _Address2

        Common.AddressSnapshot.City = _City
        Common.AddressSnapshot.Province = _Prov
        Common.AddressSnapshot.Postal = _Postal
        Common.AddressSnapshot.Country = _Country
    End Sub

    Public Overrides Sub PasteAddress()
        _FirstName = Common.AddressSnapshot.Firstname1
        _LastName = Common.AddressSnapshot.LastName1
        _Initial = Common.AddressSnapshot.Initial1
        _Address1 = Common.AddressSnapshot.Address1
        _Address2 = Common.AddressSnapshot.Address2

        _City = Common.AddressSnapshot.City
        _Prov = Common.AddressSnapshot.Province
        _Postal = Common.AddressSnapshot.Postal
        _Country = Common.AddressSnapshot.Country
        ' Recalculates after pasting so the print name, picklist label and saved row reflect the
        ' pasted address.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    ''' <summary>
    ''' Filled at the end of each calculation pass and read in InitFieldsDef when a new slip is
    ''' added.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _country As String
    End Structure

    'note - coding blocks generated by "assign object to code button" feature in designer are moved to here to keep the screen cleaner and give ability to filter them, etc
    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the form hosting this slip.
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the T2202A summary form.
        Call Common.RemoteClass.OpenFormRequest("T2202ASUM", 1, -1)
    End Sub
End Class
