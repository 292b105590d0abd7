''' <summary>
''' Holds one T5007 slip record (keyed by company number and T5007_ID) and keeps its derived fields,
''' pick-list entry and form display in step with what the user types. The constructor chooses
''' between a hidden direct mode and a form-driven mode with pick list, summary-form link and
''' add-event handlers. On an add, BeforeAdd resets the fields and InitFieldsDef applies defaults,
''' including year, province and country copied from the last slip that went through
''' DoCalculationsOnThisDataEntryForm. That method runs on deactivation, page changes and address
''' pastes; it rebuilds the print name, status text and IsActive, updates the pick list, and writes
''' the row. Deactivation, closing and navigation each commit the P connection.
''' </summary>
Public Class T5007Slip
    Inherits T5007_Slip_Fields
#Region "Create"
    Dim Loading As Boolean
    ''' <summary>
    ''' isDirect selects the mode: direct builds a non-displayed object on the DTMain connection
    ''' with no auto-add and no event hooks, while the default path uses the DTMainP connection,
    ''' links the T5007SUM form and enables the pick list.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        TableName = "T5007"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T5007_ID"
        IdentityField = "T5007_ID"
        FormTitle = "T5007 Slip"
        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEof = False 'THIS SHOULD BE SET BY THE UI
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True 'SPECIFIES HOW TO DO UPDATES USING BACKGROUND WORKER
            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add("T5007SUM")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            ' These handlers make every add in form mode start from cleared fields plus defaults,
            ' then raise DataChangedEvent with Add.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Only the exact upper-case string "T5007SUM" adds a summary object to deDriver; any other
    ''' value does nothing.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String) 'STEP 2. Almost a duplicate of #1
        If str = "T5007SUM".ToUpper Then deDriver.Add(New T5007Summary(True, False))
    End Sub

    Public Sub Setup3()
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
        ' Example: last name " SMITH ", first name "ANN", initial "B" gives "SMITH, ANN B"; the
        ' initial is not trimmed, and empty names still give ", ".
        _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
    End Sub

#End Region
#Region "SlipData"
    Public Function IsActiveSlip() As Boolean
        ' The test is on the sum, so amounts of 100 and -100 make the slip inactive even though
        ' both are non-zero.
        Return If(_WCBenefits + _SocialAssistance = 0, False, True)
    End Function
    ''' <summary>
    ''' Applies the same non-zero-sum rule to every T5007 row of a company in one pass, then closes
    ''' the P connection unless the caller asks to keep it open.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim expr As String = "WCBenefits + SocialAssistance  <> 0"
        Crud.SetIsActiveForAllSlips_Code("T5007", companyNumber, expr, initMode, "IsActive", "")
        If leaveConnectionOpen = False Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

#End Region
#Region "PickList"
    ''' <summary>
    ''' If the status is not in the SLIPSTATUS list and fixIfInvalid is False, the method returns
    ''' False at once and leaves _SlipStatusText as it was; with the flag set, FixInvalid is given
    ''' "O" as the replacement.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        'manage xxxxstatus items
        If Not (Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS")) Then
            If fixIfInvalid Then _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O") Else Return False
        End If
        ' Only C and A produce display text; "O" and any other accepted status clear it.
        Select Case _SlipStatus
            Case "C" : _SlipStatusText = "CANCELLED"
            Case "A" : _SlipStatusText = "AMENDED"
            Case Else : _SlipStatusText = ""
        End Select
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' Every property gets the same "X" setting regardless of its name.
        Return "X"
    End Function

    ''' <summary>
    ''' The text depends on SortOrder so the pick list shows the sort key first; an unknown order
    ''' shows a message box but still returns the plain name.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "T5007_ID", "NAME1TOPRINT" : Return _Name1ToPrint
            Case "SIN" : Return _SIN & ": " & _Name1ToPrint
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return _Name1ToPrint
        End Select
    End Function

    ''' <summary>
    ''' Reads the same columns GetPickListSql selects; the SIN column is only selected under the SIN
    ''' order, which is the only branch here that reads it.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "T5007_ID", "NAME1TOPRINT" : Return dr("Name1ToPrint")
            Case "SIN" : Return dr("SIN") & ": " & dr("Name1ToPrint")
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return dr("Name1ToPrint")
        End Select
    End Function

    Public Function GetPickListSql() As String
        ' An empty SortOrder falls back to T5007_ID. Single quotes in the company number are
        ' doubled so it can sit inside the SQL literal, while SortOrder goes into ORDER BY as is,
        ' so it has to be one of the column names added by LoadSlipSortOptions.
        If SortOrder = "" Then SortOrder = IdentityField
        Dim companyNumberSql As String = Replace(CompanyNumber, "'", "''")
        Select Case SortOrder.ToUpper
            Case "T5007_ID", "NAME1TOPRINT" : Return "Select Name1ToPrint,T5007_ID  from " & TableName & " where companynumber = '" & companyNumberSql & "' order by  " & SortOrder
            Case "SIN" : Return "Select SIN,Name1ToPrint,T5007_ID  from " & TableName & " where companynumber = '" & companyNumberSql & "' order by  " & SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
                Return "Select Name1ToPrint,T5007_ID  from " & TableName & " where companynumber = '" & companyNumberSql & "' order by  " & SortOrder
        End Select
    End Function

    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        ' Each option's second value is the column name that becomes SortOrder and matches a Case
        ' label in the pick-list methods.
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "T5007_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("S.I.N.", "N.A.S."), "SIN"))
    End Sub

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

#End Region
#Region "Standard Class Code"
    ''' <summary>
    ''' The field name is not used for the result; every field gets the same "_INTERNAL_" mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Dim fieldName1 As String = fieldName.ToString.ToUpper
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    End Function

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub


    ''' <summary>
    ''' Snapshot values are applied only while SS.Enabled, which Opening and CompanyNumberChanged2
    ''' clear and DoCalculationsOnThisDataEntryForm sets.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        _SlipStatus = "O"
        _OkToEmailSlip = True
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub

    Public Sub Dispose()
        ' Suspended is set before disposal so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData only log if they are called during teardown.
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

    Public Sub CompanyNumberChanged2()
        'BROADCASTS CHANGE (from form)
        'RECEIVES CHANGE (from other forms)
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' The order matters: the status is fixed first, the last name is upper-cased, and then
    ''' ScanOneSlip fills defaults and rebuilds the print name.
    ''' </summary>
    Public Sub InitOneSlip(x As T5007Slip, source As String)
        x.FixOneSlip(x)
        x._LastName = x._LastName.ToUpper
        x.ScanOneSlip(x)
    End Sub

    Public Sub ScanOneSlip(x As T5007Slip)
        ' PopulatePrintFieldsOnSlip below uses this instance's fields, so x's print name is
        ' rebuilt only when x is this instance.
        If x._Year = Nothing Then x._Year = "2012"
        ' Caps the fraction, e.g. 150 becomes 100; values at or below 100, including negatives,
        ' are kept.
        If x._ManitobaFraction > 100 Then x._ManitobaFraction = 100
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub FixOneSlip(x As T5007Slip)
        x.isValid(True)
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim FunctionStartTime As New Common.OurTimer
        FunctionStartTime.StartTimer()
        FunctionStartTime.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            ' As soon as any name, address or SIN text exists, a slip added automatically at end
            ' of file is no longer a pending cancel, so its status note is cleared.
            If Not blankform() Then
                If AutoAddAtEof Then
                    If PotentialCancelAdd Then
                        SetStatusNote("")
                        PotentialCancelAdd = False
                    End If
                End If
            End If

            PopulatePrintFieldsOnSlip()

            ' "!@!" marks that no previous name is recorded, so the first pass stores the current
            ' name without raising an update.
            If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
            If PickListOn Then
                ' A "U" event is raised only when the displayed name actually changed, e.g. after
                ' editing the last name or switching the sort order.
                If PreviousPickListItem <> GetPickListItemName() Then
                    RaiseEvent MaintainPicklistEvent("U", T5007_ID, GetPickListItemName)
                    PreviousPickListItem = GetPickListItemName()
                End If
            End If
            isValid(True)
            CheckCompanyObject(True)
            If ToBeDisplayed Then
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            End If
            If ToBeDisplayed Then
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
            End If

            ' The invalid-SIN marker is shown only for a non-empty SIN that fails the check; an
            ' empty SIN hides it.
            If _SIN.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN) Then UControlByElmName("INVALIDSIN", "visible", True, -1) Else UControlByElmName("INVALIDSIN", "visible", False, -1)
            _IsActive = IsActiveSlip()
            ScanOneSlip(Me)

            ' Remembers this slip's year, province and country so InitFieldsDef can seed the next
            ' new slip with them.
            SS.Enabled = True
            SS._Prov = _Prov
            SS._Year = _Year
            SS._Country = _Country

            If ToBeDisplayed Then RefreshDisplay(controlInFocus)
            RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)
            NeedToResetTabStops = False
            ' Listeners are notified before UpdateRow writes the recalculated values back.
            UpdateRow(Me)
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & FunctionStartTime.ElapsedTimeAsString & ")")

        End If

    End Sub

    ''' <summary>
    ''' Only writes log lines; nothing is recalculated here.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim FunctionStartTime As New Common.OurTimer
        FunctionStartTime.StartTimer()
        FunctionStartTime.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & FunctionStartTime.ElapsedTimeAsString & ")")
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & FunctionStartTime.ElapsedTimeAsString & ")")
        End If
    End Sub

    Public Sub Activated(declass As Object)
        ' IgnoreLoseFocus is consumed once: the activation that finds it set clears it and skips
        ' the refresh.
        If IgnoreLoseFocus Then '???because this form is closing!
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' Recalculating before the commit makes the committed row include the derived fields.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' AfterDelete checks FormIsClosing, so setting it first keeps a delete during close from
        ' showing the no-more-slips message and requesting another close.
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

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)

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
        ' When the last slip is deleted, other than during close or a company change, the user is
        ' told and the form is asked to close.
        If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Event CloseRequestedEvent(ByVal sender As Object)

    ''' <summary>
    ''' Carries year, province and country from one slip to the next; Enabled says whether the
    ''' values came from a calculated slip of the current company.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
    End Structure
    Private SS As Snapshot

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub

    Private Function blankform() As Boolean
        ' Province, country and the amounts are not part of the test, and text made only of spaces
        ' still counts as blank.
        Dim s As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal
        If s.Trim.Length = 0 Then Return True Else Return False
    End Function
    Public Overrides Sub CopyAddress()
        Common.AddressSnapshot.Clear()
        Common.AddressSnapshot.Firstname1 = _FirstName
        Common.AddressSnapshot.LastName1 = _LastName
        Common.AddressSnapshot.Initial1 = _Initial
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
        ' A pasted address is run through the full recalculation so the print name and pick list
        ' pick it up at once.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region
#Region "Ticket Code"
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the summary form in mode 1.
        Common.RemoteClass.OpenFormRequest("T5007SUM", 1, -1)
    End Sub
#End Region

    ''' <summary>
    ''' The sender's Tag is "form.field" or "form.field.mode", e.g. "T5007SUM.Box10.2" gives form
    ''' T5007SUM, control "_BOX10" and mode 2; without a third part the mode is 1.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dnumber As String
        Dim formname As String
        Dim TData As Array
        Dim formMode As Integer

        Try
            TData = Split(sender.Tag, ".")
            formname = TData(0).ToString.ToUpper
            dnumber = TData(1).ToString.ToUpper
            If Not dnumber.StartsWith("_") Then
                dnumber = "_" & dnumber
            End If
            If TData.Length = 3 Then
                formMode = CInt(TData(2))
            Else
                formMode = 1
            End If

            Common.RemoteClass.OpenFormRequest(formname, formMode, -1)
            ' Focus is moved only for the summary and company forms; other names are just opened.
            If formname = "T5007SUM" Then
                Dim myDeClass As New T5007Summary(True, False)
                ' The variable ends up holding the object returned by GetAssociatedDeClass, and
                ' focus goes to its control named by dnumber.
                myDeClass = GetAssociatedDeClass(formname)
                Dim controlToSelect As Control = myDeClass.GControl(dnumber)
                controlToSelect.Focus()
            ElseIf formname = "COMPANY" Then
                Dim myDeClass As New Company(True, False)
                myDeClass = GetAssociatedDeClass(formname)
                Dim controlToSelect As Control = myDeClass.GControl(dnumber)
                controlToSelect.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", vbInformation, "")
        End Try
    End Sub
End Class
