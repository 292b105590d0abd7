' Backs the T4RIF slip data-entry screen, layered on the inherited slip field class. The
' constructor picks one of two modes: a hidden direct mode on the plain tax-slip connection, or a
' foreground mode on the P connection that has a pick list, the T4RIFSUM form attached and add
' handlers wired. DoCalculationsOnThisDataEntryForm is the central pass: it rebuilds the print
' name and pick-list text, enforces slip status, sets the active flag, refreshes the snapshot,
' raises DataChangedEvent and writes the row. The private snapshot SS carries year, province and
' country from the last calculated slip into new slips through InitFieldsDef. Deactivated, Closing
' and BeforeNavigate commit the P connection.
Imports Common

Public Class T4RIFSlip
    Inherits T4RIF_Slip_Fields

    Private Loading As Boolean
    ''' <summary>
    ''' Holds values copied from the current slip at the end of each calculation pass, so
    ''' InitFieldsDef can pre-fill the next new slip.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
    End Structure
    ''' <summary>
    ''' Enabled stays False until a calculation pass runs, and Opening and CompanyNumberChanged2
    ''' clear it again, so carried values never cross into a new form session or another company.
    ''' </summary>
    Private SS As Snapshot

    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    ''' <summary>
    ''' Raised with mode "U" and the slip's T4RIF_ID when the displayed pick-list text changes.
    ''' </summary>
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    Public Event LoadPicklistEvent()

    Public Sub New(Optional isDirect As Boolean = False)
        MyBase.New()


        TableName = "T4RIF"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T4RIF_ID"

        IdentityField = "T4RIF_ID"
        FormTitle = "T4RIF Slip"
        AssociatedForms.Clear()

        ' Direct mode leaves the slip hidden with no auto-add at end of file, and runs InitFields
        ' before it opens the connection.
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            Call DT.DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain

        Else
            'presumeable this is the foreground version
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add("T4RIFSUM")

            ' The foreground instance uses the P connection, which the lifecycle handlers below
            ' commit.
            Call DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            InitFields()

            ' BeforeAdd resets fields to their defaults before a new record is created, and
            ' AfterAdd reports the addition through DataChangedEvent.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If


        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub


    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Adds a direct-mode summary object to the driver only when str names the T4RIFSUM form. Any
    ''' other name adds nothing.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String)
        If str = "T4RIFSUM".ToUpper Then
            deDriver.Add(New T4RIFSummary(True))
        End If
    End Sub

    Public Sub Setup3()

    End Sub

#Region "Grouped properties of the slip"


#End Region

#Region "Main Slip Processes"

    Public Sub PopulatePrintFieldsOnSlip()
        ' For example, last name " SMITH ", first name "ANN" and initial "B" give "SMITH, ANN B".
        ' With every part blank the result is a comma followed by two spaces.
        _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
    End Sub


    Public Function IsActiveSlip() As Boolean
        ' The nine amounts are summed, and the slip is active unless the total is exactly zero, so
        ' offsetting entries such as 100 and -100 make it inactive.
        Return (_Taxable + _Deceased + _Deregistration + _OtherIncome + _Excess + _IncomeTax + _Transfers + _TaxPaid + _Spousal = 0) = False
    End Function

    Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
        ' This SQL condition sums the same nine columns as IsActiveSlip, so the bulk update and
        ' the per-slip flag agree. The two must be changed together.
        Dim selectorExpression As String = "Taxable + Deceased + Deregistration + OtherIncome + Excess + IncomeTax + Transfers + TaxPaid + Spousal <> 0"
        SetIsActiveForAllSlips_Code("T4RIF", companyNumber, selectorExpression, initMode)
        If Not leaveConnectionOpen Then Call DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub


    ''' <summary>
    ''' An unlisted status either returns False before the status text is touched, or, when fixing,
    ''' is replaced through FixInvalid with "O" passed as the fallback. Once a status is in place,
    ''' the status text is derived from it and the result is True.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        If IsValidListItem(_SlipStatus, "SLIPSTATUS") = False Then
            If fixIfInvalid Then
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

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String

        ' Every property gets the same tab-stop setting.
        Return "X"

    End Function

    Public Function GetPickListItemName() As String
        ' Must follow the same sort-order cases as GetPickListSql and the DataRow overload, or the
        ' text maintained on edit will not match the loaded list.
        Select Case SortOrder.ToUpper
            Case "T4RIF_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint
            Case "CONTRACT"
                Return _Contract & ": " & _Name1ToPrint

            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return _Name1ToPrint
        End Select

    End Function

    Public Function GetPickListItemName(dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "T4RIF_ID", "NAME1TOPRINT"
                ' Reads the columns that GetPickListSql selects for the same sort order. For
                ' example, a SIN sort yields the SIN, then ": ", then the print name.
                Return dr("Name1ToPrint")

            Case "SIN"
                Return dr("SIN") & ": " & dr("Name1ToPrint")
            Case "CONTRACT"
                Return dr("CONTRACT") & ": " & dr("Name1ToPrint")

            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return dr("Name1ToPrint")
        End Select

    End Function

    Public Function GetPickListSql() As String
        ' An empty sort order falls back to the identity column and is stored back, so later
        ' pick-list text calls see "T4RIF_ID".
        If SortOrder = "" Then
            SortOrder = IdentityField
        End If

        ' Doubling single quotes keeps a company number containing an apostrophe inside the SQL
        ' string literal.
        Dim safeCompanyNumber As String = Replace(CompanyNumber, "'", "''")

        Select Case SortOrder.ToUpper
            Case "T4RIF_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,T4RIF_ID  from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "SIN"
                Return "Select SIN,Name1ToPrint,T4RIF_ID  from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "CONTRACT"
                Return "Select Contract,Name1ToPrint,T4RIF_ID  from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder

            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
                Return "Select Name1ToPrint,T4RIF_ID  from " & TableName & " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
        End Select

    End Function


    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        ' The value of each item matches a case in GetPickListSql and GetPickListItemName.
        combo.Items.Add(New Common.Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "T4RIF_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Globals.EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Globals.EF("S.I.N.", "N.A.S."), "SIN"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Globals.EF("Contract number", "Numero de contrat"), "Contract"))

    End Sub


#End Region

#Region "Support Functions"

    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        ' Every field name maps to the same placeholder mapping.
        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function

#End Region

#Region "Event Handlers from DT"

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub


    Public Sub InitFieldsDef()

        CompanyNumber = Globals.CurrentCompanyNumber
        _SlipStatus = "O"
        _OkToEmailSlip = True
        _SpousalRRIF = False
        ' Year, province and country are carried over only after a calculation pass has run since
        ' the last Opening or company change.
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
        End If

    End Sub


    Public Sub Dispose()
        ' Setting Suspended first makes the calculation and dependent-data routines exit early
        ' while the object is disposed.
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip()
    End Sub

    Public Sub Reverting()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' Clears the snapshot so the new company's slips do not inherit the old company's year,
        ' province or country, then reloads the pick list.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    'Handlers for Crud Event
    Public Sub InitOneSlip(x As SYRIVO.T4RIFSlip, source As String)
        ' Status is fixed first, the last name is upper-cased, and the scan then defaults the year
        ' and rebuilds the print name.
        x.FixOneSlip(x)
        x._LastName = x._LastName.ToUpper
        x.ScanOneSlip(x)
    End Sub

    Public Sub ScanOneSlip(x As SYRIVO.T4RIFSlip)
        ' A zero year becomes 2012; the string is converted to the Integer field.
        If x._Year = 0 Then x._Year = "2012"
        PopulatePrintFieldsOnSlip()
    End Sub


    Public Sub FixOneSlip(x As SYRIVO.T4RIFSlip)
        x.isValid(True)
    End Sub


    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)

        ' Returns immediately while lose-focus handling is flagged to be ignored; Activated clears
        ' that flag.
        If IgnoreLoseFocus Then Return

        If CheckForNoCurrentCompany() Then Return
        Dim MyTimer As New OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        '##############################################################
        ' * Insert the code to calculate the fields on this data
        ' * entry screen. This routine is automatically invoked
        ' * when the current loses focus.

        If Not blankform() Then
            ' Once the form holds any name, address or SIN data, a pending cancel-add flag and its
            ' status note are cleared.
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If


        Call PopulatePrintFieldsOnSlip()
        ' "!@!" marks that no pick-list text has been recorded yet, so the first pass only records
        ' it and raises no event.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then
            ' The maintain event fires only when the text actually changed, for example after a
            ' last-name edit.
            If PreviousPickListItem <> GetPickListItemName() Then
                ' maintain picklist item
                RaiseEvent MaintainPicklistEvent("U", T4RIF_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        'Validations (Force Business rules)

        Call isValid(True)
        CheckCompanyObject(True)

        ' The company name is written to both occurrences of the CompanyNameH control.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' An empty SIN hides the warning; only a non-empty SIN that fails the check shows it.
        If (_SIN.Length <> 0 And Not IsValidSIN(_SIN)) Then
            UControlByElmName("INVALIDSIN", "visible", True)
        Else
            UControlByElmName("INVALIDSIN", "visible", False)
        End If

        _IsActive = IsActiveSlip()

        Call ScanOneSlip(Me)

        '' Update snapshot options
        SS.Enabled = True
        ' The snapshot is refreshed on every pass, so the most recently calculated slip supplies
        ' the defaults for the next one.
        SS._Prov = _Prov
        SS._Year = _Year
        SS._Country = _Country

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Edit)
        NeedToResetTabStops = False

        ' The row is written last, after the print name, status text and active flag are set, so
        ' it is saved with the derived values.
        Call UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit " & "DoCalculationsOnThisDataEntryForm " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Does no recalculation; it only logs entry and the call, or exits when suspended.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Globals3.ActionType)
        Dim MyTimer As New OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        '##############################################################
        ' * Insert the code to recalculate any values on this data
        ' * entry screen that are dependent on data from other data
        ' * entry screen. This routine is invoked
        ' * when the current loses focus or any other datae entrscreen
        ' * data has changed.

        myDebugLine("UpDepend", "Unexpected call to " & "UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
        myDebugLine("UpDepend", "Exit " & "UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(declass As Object)
        ' The first activation after a flagged lose-focus only clears the flag. Other activations
        ' refresh from the database once data has been loaded.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False

        Else
            If CheckForNoCurrentCompany() Then Return

            UpdatePositionIndicator()
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then
                RefreshFromDatabase()
            End If
        End If
    End Sub


    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' Recalculates with no control in focus before committing, so pending edits are saved when
        ' the form loses activation.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP()

    End Sub


    Public Sub Closing()
        ' FormIsClosing is set before the incomplete slip is deleted, so AfterDelete does not show
        ' the no-more-slips message or request a close.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
        DeleteIncompleteSlip()
    End Sub


    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub


    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub


    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Add)
    End Sub

    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub


    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Delete)
    End Sub


    Public Sub AfterDelete()
        ' Offers to close only when the last slip is gone through a user delete, not during
        ' closing or a company change.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub


    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub


    Public Sub FlipForm()

    End Sub

#End Region

#Region "Private Functions"

#End Region

#Region "External Code"

    Private Function blankform() As Boolean
        Dim mystr As String

        ' Province and country are left out, so a slip holding only carried snapshot values still
        ' counts as blank.
        mystr = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal
        If mystr.Trim.Length = 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Copies the name, address, province and country into the shared address snapshot, replacing
    ''' its contents. PasteAddress writes the same fields back.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        Call AddressSnapshot.Clear()

        AddressSnapshot.Firstname1 = _FirstName
        AddressSnapshot.LastName1 = _LastName
        AddressSnapshot.Initial1 = _Initial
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
        ' Recalculates so the print name and pick-list text reflect the pasted name.
        Call DoCalculationsOnThisDataEntryForm("")

    End Sub

#End Region

#Region "Generated Code"

    Public Sub CodeBlock1(sender As System.Object, e As System.EventArgs)

    End Sub


    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)

        VBForm.close()

    End Sub

    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)

        RemoteClass.OpenFormRequest("T4RIFSUM")

    End Sub

    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Try

            ' The sender's Tag is "TABLE.FIELD" or "TABLE.FIELD.N". For example, "Company.Name1.2"
            ' gives table "COMPANY", field "_NAME1" and occurrence 2.
            Dim parts() = Split(sender.Tag, ".")
            Dim tableName As String = parts(0).ToString.ToUpper
            Dim fieldName As String = parts(1).ToString.ToUpper
            If Not fieldName.StartsWith("_") Then
                fieldName = "_" & fieldName
            End If
            Dim occurrence As Integer
            If parts.Length = 3 Then
                occurrence = parts(2)
            Else
                occurrence = 1
            End If


            RemoteClass.OpenFormRequest(tableName, occurrence)

            ' After the form-open request, focus moves to the control named by the field on the
            ' associated summary or company object. Other tables only open the form.
            If tableName = "T4RIFSUM" Then
                Dim dec As New T4RIFSummary(True)
                dec = GetAssociatedDeClass(tableName)
                Dim c As System.Windows.Forms.Control = dec.GControl(fieldName)
                c.Focus()
            ElseIf tableName = "COMPANY" Then
                Dim dec As New Company(True)
                dec = GetAssociatedDeClass(tableName)
                Dim c As System.Windows.Forms.Control = dec.GControl(fieldName)
                c.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

#End Region

End Class
