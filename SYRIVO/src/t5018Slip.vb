' Backs the T5018 slip data-entry form and also serves as a hidden, direct-use slip object. The
' constructor sets the CompanyNumber/T5018_ID keys and picks a mode.
' DoCalculationsOnThisDataEntryForm is the central pass: it switches name fields by recipient
' type, rebuilds the print name, keeps the picklist in step, validates coded fields, flags a bad
' SIN/BN, sets IsActive and writes the row back. Lifecycle hooks commit the pending connection at
' deactivation, navigation and closing. The SS snapshot, refreshed on each pass and cleared on
' Opening or a company change, carries province, country and recipient type into the next new slip
' through BeforeAdd and InitFieldsDef.
Imports DT
Imports CRUD
Imports Common
Public Class T5018Slip
    Inherits T5018_Slip_Fields
    Private Loading As Boolean

#Region "Public Events"
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    Public Event LoadPicklistEvent()
#End Region

#Region "New and Setup subroutines"
    ''' <summary>
    ''' Direct mode builds a hidden object on DTMain with no auto-add at end of file. Form mode uses
    ''' the "P" connection, links the T5018SUM summary and wires the add hooks.
    ''' </summary>
    Sub New(Optional isDirect As Boolean = False)

        ' Keys are a composite of CompanyNumber and T5018_ID. The identity column T5018_ID is also
        ' the default picklist sort.
        TableName = "T5018"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T5018_ID"
        IdentityField = "T5018_ID"
        FormTitle = "T5018 slip"

        AssociatedForms.Clear()
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            CreateTaxslipConnection()
            DTCrudx = DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True

            AutoAddAtEof = True
            CanHavePickList = True

            AssociatedForms.Add("T5018SUM")
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            InitFields()
            ' BeforeAdd resets fields and applies defaults before the new row exists; AfterAdd
            ' only raises the Add change event.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Creates a hidden summary instance only for "T5018SUM", the one associated form registered in
    ''' form mode.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String)
        If str = "T5018SUM" Then
            deDriver.Add(New SYRIVO.T5018Summary(True, False))
        End If
    End Sub
    Public Sub Setup3()
    End Sub
#End Region

#Region "ON SLIP Programming"

    ''' <summary>
    ''' Type "1" gives "LAST, First I" from trimmed parts, e.g. "SMITH ", "Ann", "B" becomes "SMITH,
    ''' Ann B". The initial is not trimmed. Every other type uses the trimmed _Name.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        If _RecType = "1" Then
            _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
        Else
            _Name1ToPrint = Trim(_Name)
        End If
    End Sub

#End Region

#Region "OUTSIDE Slip Programming"
    ''' <summary>
    ''' Any nonzero payment counts as active, including a negative one.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return _Payments <> 0
    End Function

    ''' <summary>
    ''' Applies the same Payments &lt;&gt; 0 rule to the company's stored rows in one call. It then
    ''' closes the "P" connection unless the caller asks to keep it open.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
        Dim filterClause = "Payments <> 0"
        SetIsActiveForAllSlips_Code("T5018", companyNumber, filterClause, initMode, "IsActive", "")
        If Not leaveConnectionOpen Then
            CloseTaxslipConnectionP()
        End If
    End Sub

#End Region

#Region "Control Screen Programming"

    ''' <summary>
    ''' Without FixIfInvalid, the first bad code returns False before _SlipStatusText is refreshed.
    ''' With it, a bad recipient type becomes "1" and a bad status becomes "O", then the status text
    ''' is derived.
    ''' </summary>
    Public Function isValid(Optional FixIfInvalid As Boolean = False) As Boolean
        If Not Lists.IsValidListItem(_RecType, "T5018RECIPIENTTYPE") Then
            If FixIfInvalid Then
                _RecType = FixInvalid("_RECTYPE", "T5018RECIPIENTTYPE", "1")
            Else
                Return False
            End If
        End If

        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If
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
    ''' Every property gets the same tab-stop setting.
    ''' </summary>
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function

    Public Function GetPickListItemName() As String
        Return _Name1ToPrint
    End Function
    Public Function GetPickListItemName(dr As DataRow) As String
        Return dr.Item("Name1ToPrint")
    End Function
    ''' <summary>
    ''' An empty SortOrder falls back to the identity column. Quotes in the company number are
    ''' doubled for the SQL literal, while SortOrder is appended exactly as stored.
    ''' </summary>
    Public Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        Return "Select " &
           "Name1ToPrint," &
           "T5018_ID" &
           " from " & TableName &
           " where companynumber = '" & Microsoft.VisualBasic.Strings.Replace(CompanyNumber, "'", "''") & "'" &
           " order by  " & SortOrder
    End Function
    ''' <summary>
    ''' Offers entry order (by T5018_ID) or name order (by Name1toprint).
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Globals2.SlipSortOrder(TextDataEntrySequence, "T5018_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1toprint"))
    End Sub

    ''' <summary>
    ''' Every field name gets the same mapping, so no field drives a calculation here.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Globals2.CalculationMappings
        'sample default mapping. 
        'first entry is the control field and the calc is listed in the second entry
        Dim fldName = fieldName.ToString().ToUpper()
        Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

#End Region

#Region "This date entry form"

    ''' <summary>
    ''' When SS is enabled, the last calculated slip's province, country and recipient type replace
    ''' the plain defaults. The snapshot's type overrides the "1" set just above.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        _SlipStatus = "O"
        _RecType = "1"
        _OkToEmailSlip = True

        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._country
            _RecType = SS._Rectype
        End If
    End Sub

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
    ''' Drops a half-entered slip before the company switch so it is not left under the old company.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' Clearing the snapshot stops defaults from the previous company's slips reaching new
        ' slips.
        SS.Enabled = False       'changing companies is like the first time on a slip
        RaiseEvent LoadPicklistEvent()
    End Sub
    '========================================================================
    ' This is called when initializing data IMPORTED from SAGE
    ' Input parameters:
    '   'source' - use this to determine the calling function in case data needs to be populated differently
    '      source="IMPORT"  - when imported from Sage. 
    '========================================================================
    Public Sub initoneslip(x As T5018Slip, source As String)
        ' Order matters: validation fixes codes first, and the uppercase last name is set before
        ' scanning, so the print name is built from the uppercased value.
        x.fixoneslip(x)
        x._LastName = x._LastName.ToUpper
        x.scanoneslip(x)
    End Sub

    '========================================================================
    ' Note that this is called on ALL records on EVERY company number switch 
    ' as well as on Import and Initialization.. 
    ' therefore, the process should mostly be just to set up variables in memory
    ' and not to save or delete records from the database. 
    '========================================================================
    Public Sub scanoneslip(x As T5018Slip)
        x.PopulatePrintFieldsOnSlip()
    End Sub

    '========================================================================
    ' validate and fix anything invalid
    '========================================================================
    Public Sub fixoneslip(x As T5018Slip)
        x.isValid(True)
    End Sub

    ''' <summary>
    ''' Filled at the end of each calculation pass; read only when Enabled is set.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _country As String
        Public _Rectype As String
    End Structure

    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        ' Set while focus is moved on purpose; Activated clears it, so one pass is skipped.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim st As New OurTimer
        st.StartTimer()
        st.RestartTimer()
        ' Dispose sets Suspended, and a company switch suspends CompanyNumberControl, so no
        ' recalculation or row write happens then.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If blankform() Then
        End If

        ' Types 1 and 3/4 pass opposite flags, matching which name fields
        ' PopulatePrintFieldsOnSlip reads for that type. Any other type leaves visibility as it
        ' was.
        If ToBeDisplayed Then
            Select Case _RecType
                Case "1"
                    HideElement("_Lastname", True, 1, "VISIBLE")
                    HideElement("_Firstname", True, 1, "VISIBLE")
                    HideElement("_Initial", True, 1, "VISIBLE")
                    HideElement("_name", False, 1, "VISIBLE")
                Case "3", "4"
                    HideElement("_Lastname", False, 1, "VISIBLE")
                    HideElement("_Firstname", False, 1, "VISIBLE")
                    HideElement("_Initial", False, 1, "VISIBLE")
                    HideElement("_name", True, 1, "VISIBLE")
            End Select
        End If


        ' Once any name, address or SIN text exists, a pending cancel-add note is cleared because
        ' the new slip now holds data.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If


        PopulatePrintFieldsOnSlip()

        ' "!@!" marks that no name has been recorded yet. Seeding it with the current name stops
        ' the first pass raising a picklist update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()

        If PickListOn Then
            ' A changed print name raises an "U" update keyed by this slip's id so the picklist
            ' entry is renamed.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", T5018_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ' Runs after the picklist step and before the SIN check, so _RecType is a valid list code
        ' when choosing the number rule.
        isValid(True)

        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        Dim invalid As Boolean
        ' Type 3 needs a BN15, type 1 needs a SIN, and any other type accepts either. An empty
        ' number is never flagged.
        If _RecType = "3" Then
            invalid = _SIN.Length > 0 And Not IsValidBN15(_SIN)
        ElseIf _RecType = "1" Then
            invalid = _SIN.Length > 0 And Not IsValidSIN(_SIN)
        Else
            invalid = _SIN.Length > 0 And Not (IsValidSIN(_SIN) Or IsValidBN15(_SIN))
        End If

        UControlByElmName("INVALIDSIN", "visible", invalid, -1)

        _IsActive = IsActiveSlip()

        scanoneslip(Me)

        ' Captured after validation, so the carried-forward recipient type is always a valid code.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._country = _Country
        SS._Rectype = _RecType

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)

        NeedToResetTabStops = False
        ' Writes the recalculated fields back into the current data row.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & st.ElapsedTimeAsString() & ")")
    End Sub

    ''' <summary>
    ''' Only logs, so reaching past the suspension check is recorded as unexpected.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType) 'declass is only passed in to fix error in VB
        Dim st As New OurTimer
        st.StartTimer()
        st.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & st.ElapsedTimeAsString() & ")")
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & st.ElapsedTimeAsString() & ")")
    End Sub

    Public Sub Activated(declass As Object) 'declass is only passed in to fix problem in VB
        ' A set flag is cleared once and the refresh is skipped for this activation only.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    Public Sub Deactivated(declass As Object) 'declass is only passed in to fix problem in VB
        ClearPositionIndicator()
        ' Recalculating before the commit ensures derived fields such as IsActive and Name1ToPrint
        ' are current in what gets committed.
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' Set before the delete because AfterDelete reads FormIsClosing to suppress the
        ' no-more-slips message and close request.
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        ' Starting with a cleared snapshot means the first new slip uses plain defaults.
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
        ' Deleting the last slip closes the form, except while it is closing or the company is
        ' changing, where closing would be redundant.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub

    Private Function blankform() As Boolean
        ' Province, country, payments and status are not included, so a slip holding only those
        ' still counts as blank.
        Dim c As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal & _Name
        If c.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' The slip has one recipient, so the second name slots are blanked.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()
        AddressSnapshot.Firstname1 = _FirstName
        AddressSnapshot.FirstName2 = ""
        AddressSnapshot.LastName1 = _LastName
        AddressSnapshot.LastName2 = ""
        AddressSnapshot.Initial1 = _Initial
        AddressSnapshot.Initial2 = ""
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub

    Public Overrides Sub PasteAddress()
        _FirstName = AddressSnapshot.Firstname1
        _LastName = AddressSnapshot.LastName1
        _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        ' Recalculating refreshes the print name, the SIN flag and the display from the pasted
        ' values.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region

#Region "Update Event Codeblocks"


    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the hosting form.
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the T5018 summary form.
        RemoteClass.OpenFormRequest("T5018SUM", 1, -1)
    End Sub

#End Region

End Class
