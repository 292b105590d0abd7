' Represents one RL-2 tax slip as an editable record and keeps its derived fields, its picklist
' entry and its form controls in step with the data entry fields.
' DoCalculationsOnThisDataEntryForm is the central pass: the form-lifecycle handlers (Activated,
' Deactivated, PageChanging, PasteAddress) route through it, and it rebuilds the print name and
' status, repairs the report code, flags bad SINs, sets IsActive and writes the row. A Snapshot of
' year, province and country from the last pass is carried into each new slip by InitFieldsDef,
' and is cleared when the form opens or the company changes. The constructor chooses between a
' hidden direct-access mode and the interactive mode with summaries, picklist and add handlers.
Imports Common
Imports DT

Public Class R2Slip
    Inherits R2_Slip_Fields


    ''' <summary>
    ''' Holds the year, province and country seen on the last calculation pass so a freshly added
    ''' slip can inherit them; Enabled stays False until one pass has completed.
    ''' </summary>
    Dim Loading As Boolean

    'Event to tell the containing form that we changed some data
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Dim SS As Snapshot

#Region "Snapshot"
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _country As String

    End Structure

#End Region

    ''' <summary>
    ''' With isDirect the slip is never displayed and does not auto-add at end of file; it runs
    ''' InitFields before opening the normal DTMain connection. Otherwise it registers the two
    ''' summary forms, opens the DTMainP connection before InitFields, and hooks BeforeAdd and
    ''' AfterAdd to the add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        TableName = "R2"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "R2_ID"
        IdentityField = "R2_ID"
        'Title of slip to show at the top
        FormTitle = "RL-2 slip"
        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
            DTCrudx = DataAccessInterface.DTMain
        Else
            'the user can modify the tab stops at runtime
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            'To keep track of further default values, you can automatically add a slip at EOF
            AutoAddAtEof = True
            'Can be summarized (either manually or automatically) and replace status bar with picklist 
            CanHavePickList = True
            'Change tooltips etc and which form to open each time the user presses the open button
            AssociatedForms.Add("R2SUM")
            AssociatedForms.Add("R1SUM")
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP

            InitFields()

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


    End Sub

    'Routine that initializes fields in a slip to default values
    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub

    ''' <summary>
    ''' Builds the summary object that matches an associated form key ("R2SUM" or "R1SUM") and hands
    ''' it to the driver; any other key adds nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        If str = "R2SUM" Then
            Dim x As New R2Summary(True, False)
            deDriver.Add(x)
        End If
        If str = "R1SUM" Then
            Dim x As New R1Summary(True, False)
            deDriver.Add(x)
        End If
    End Sub

    'Routine that initializes fields in a slip to default values
    Public Sub Setup3()
    End Sub ' setup

    ''' <summary>
    ''' Builds the printed name as trimmed last name, comma, trimmed first name, then the untrimmed
    ''' initial, for example "SMITH " and " ANNA" with "B" give "SMITH, ANNA B". The report code
    ''' then sets the status: R gives O, A gives A and D gives C, while any other code leaves the
    ''' status unchanged.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        Me._Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
        Select Case _ReportCode
            Case "R"
                _SlipStatus = "O"

            Case "A"
                _SlipStatus = "A"
            Case "D"
                _SlipStatus = "C"


        End Select

    End Sub

    ''' <summary>
    ''' A slip counts as active when the sum of its amounts is nonzero, so Annuity 100 with Tax -100
    ''' and everything else 0 sums to 0 and is treated as inactive. This term list must match the
    ''' SQL condition in SetIsActiveForAllSlips.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean

        If _Annuity + _Benefit + _OtherPayment + _RefundRRSPSpouse + _
            +_DeathBenefit + _RefundRRSPundeducted + _Revocation + _OtherIncome + _Tax _
            + +_IncomeAfterDeath + _LifelongLearning + _TaxPaidAmount + _
            _Deduction + _HomeBuyer <> 0 Then Return True
        Return False
    End Function

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        ' The same fourteen amounts as IsActiveSlip, written as a text condition so the shared
        ' Crud routine can set the IsActive column for every R2 row of the company at once.
        Dim t1 As String = "Annuity + Benefit + OtherPayment + RefundRRSPSpouse +DeathBenefit + RefundRRSPundeducted + Revocation + OtherIncome + Tax  +IncomeAfterDeath + LifelongLearning + TaxPaidAmount + " & _
                " deduction + HomeBuyer <> 0"

        Crud.SetIsActiveForAllSlips_Code("R2", companyNumber, t1, initMode, "IsActive", "")

        ' The P connection is closed unless the caller asked to keep it open for further batch
        ' work.
        If Not leaveConnectionOpen Then DataAccessInterface.CloseTaxslipConnectionP()

    End Sub

    ''' <summary>
    ''' Returns False for an unlisted report code unless FixIfInvalid is set, in which case
    ''' FixInvalid replaces it using "R" and validation goes on. The status text is then derived
    ''' from the status, for example report code D gives status C and text "CANCELLED".
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        'Check to see if required fields on this slip are filled out and correct

        If Not Lists.IsValidListItem(_ReportCode, "SLIPSTATUSRL") Then
            If FixIfInvalid Then
                _ReportCode = FixInvalid("_ReportCode", "SLIPSTATUSRL", "R")
            Else
                Return False
            End If
        End If

        ' Any status other than C, D or A clears the status text.
        Select Case _SlipStatus
            Case "C", "D"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select

        Return True

    End Function

    'Return the appropriate DEFAULT tab setting for this property 
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Const DefaultOn As String = "X"
        Const DefaultOff As String = "-"


        ' Every property name falls through to Case Else, so each field gets the on tab stop
        ' setting.
        Select Case propertyNameToUpper
            Case Else
                Return DefaultOn


        End Select

    End Function

    Public Function GetPickListItemName() As String
        Return _Name1ToPrint
    End Function

    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Return dr("Name1ToPrint")
    End Function

    Public Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        ' Single quotes in the company number are doubled inside the literal. SortOrder is
        ' appended as is and falls back to the identity column when empty, which gives data entry
        ' order.
        Return "Select Name1ToPrint,R2_ID from " & Me.TableName & " where companynumber = '" _
             & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

        ' Each option pairs a display caption with the column that GetPickListSql sorts by.
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "R2_ID"))

        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))

    End Sub

    ''' <summary>
    ''' MAIN REVERSE CALCULATION DEFINITIONS - these should more or less mirror the definitions
    ''' in FieldDefs string array at the top of each form definition.
    ''' </summary>
    ''' <param name="fieldName">Calculated fieldname to look up</param>
    ''' <returns>String array of fieldnames comprising the lookup definition</returns>

    Public Function CalculationMappings(ByVal fieldName As Object) _
    As Common.Globals2.CalculationMappings
        ' No field has its own case, so every name returns the same placeholder mapping.
        Select Case fieldName.ToString.ToUpper

            Case Else
                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function


    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)

    End Sub
    ''' <summary>
    ''' Runs after InitFields on each add: it sets the company, report code R and email permission,
    ''' and copies the snapshot values when a previous pass has recorded them. The original address
    ''' label is hidden and emptied only when the slip is displayed.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        _ReportCode = "R"
        _OkToEmailSlip = True
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._country
        End If
        If ToBeDisplayed Then


            UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
            UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)
        End If


    End Sub

    Public Sub Dispose()
        ' Suspended is set first so DoCalculationsOnThisDataEntryForm and UpdateDependentData exit
        ' early during teardown.
        Suspended = True
        MyBase.DisposeMe()

    End Sub

    Public Sub Revert()
        MyBase.RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()

        ' Runs before the company changes so a partly entered slip is not kept under the old
        ' company.
        DeleteIncompleteSlip()

    End Sub
    Public Sub CompanyNumberChanged2()
        ' The snapshot belongs to the old company, so it is disabled before the picklist is
        ' reloaded.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()

    End Sub

    ''' <summary>
    ''' Repairs the report code first and upper-cases the last name before scanoneslip, so the
    ''' rebuilt print name uses the upper-case form.
    ''' </summary>
    Public Sub initoneslip(ByVal x As R2Slip, ByVal source As String)

        fixoneslip(x)

        x._LastName = x._LastName.ToUpper

        scanoneslip(x)


    End Sub
    Public Sub scanoneslip(ByVal x As R2Slip)

        ' A zero year is replaced with a fixed default year before the print fields are rebuilt.
        If x._Year = 0 Then x._Year = "2012"

        x.PopulatePrintFieldsOnSlip()

    End Sub
    Public Sub fixoneslip(ByVal x As R2Slip)

        x.isValid(True)
    End Sub
    
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        'Recalculate all values on THIS form only, and because we want speed in refreshing
        'the display, we will try not to call other routines just to do special calculations.  In fact,
        'any other calculations or changes to other tables can be done in the UpdateDependentData method
        'called right before the record is written to disk.


        If Me.IgnoreLoseFocus Then Exit Sub
        ' Nothing is recalculated without a current company, or while this slip or the company
        ' control is suspended.
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If blankform() Then
        End If
        ' Once any identifying field holds text, a pending cancel-add note is cleared, so the
        ' auto-added slip at end of file is kept.
        If Not blankform() Then

            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    Me.SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks a picklist name that has not been seen yet; it is seeded with the current
        ' name so the first pass does not send an update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then
            ' The picklist entry is updated ("U") only when the printed name actually changed,
            ' keyed by R2_ID.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", R2_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If
        ' Runs after PopulatePrintFieldsOnSlip, so a report code replaced here only reaches the
        ' status once scanoneslip rebuilds the print fields further down.
        isValid(True)

        CheckCompanyObject(True)

        If ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)


        ' An empty SIN is not flagged; only a non-empty SIN that fails the check shows the
        ' warning.
        If _SIN.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        If _SIN2.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN2) Then
            UControlByElmName("INVALIDSIN2", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN2", "visible", False, -1)
        End If
        If ToBeDisplayed Then

            ' The original serial field is enabled only for amended slips (A) and the other serial
            ' field only for code D.
            UControl("_SerialOriginal", "Enabled", (_ReportCode = "A"))
            UControl("_SerialMM", "Enabled", (_ReportCode = "D"))


            UControlByElmName("ORIGINAL_ADDRESS", "text", _Address1 & " " & _Address2, -1)
            UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", _Address1 <> "" Or _Address2 <> "", -1)


        End If

        ' IsActive is recomputed on every pass, so it always reflects the amounts as they stand
        ' when the row is written.
        _IsActive = IsActiveSlip()

        scanoneslip(Me)
        ' The snapshot is refreshed here so the next added slip inherits this slip's province,
        ' year and country.
        SS.Enabled = True

        SS._Prov = _Prov
        SS._Year = _Year
        SS._country = _Country

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DataChanged)
        NeedToResetTabStops = False
        ' The row is written last, after every derived field and the snapshot have been set.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString() & ")")

    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Only logs when it is not suspended; this slip has no dependent data to update.
        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString() & ")")

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString() & ")")

    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is used up once: the next activation clears it and skips refreshing.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub

    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        ' Recalculates before committing so edits made before leaving the form are included in the
        ' saved row.
        DoCalculationsOnThisDataEntryForm("") 'to catch any changes
        'leave the current record
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' FormIsClosing is set before commit and cleanup; AfterDelete checks it to skip the
        ' no-more-slips message and the close request.
        FormIsClosing = True

        DataAccessInterface.CommitTaxSlipConnectionP(False)

        DeleteIncompleteSlip()

    End Sub

    Public Sub BeforeNavigate()

        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)

    End Sub

    Public Sub BeforeAdd()
        ' InitFields resets the fields first, then InitFieldsDef applies the defaults and the
        ' snapshot values on top.
        InitFields()
        InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete)

    End Sub

    Public Sub AfterDelete()

        ' The close request is raised only when the last slip was deleted and neither a form close
        ' nor a company change is in progress.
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

    'Routine to determine whether the identifying fields on the page are all blank.
    Private Function blankform() As Boolean
        ' The identifying fields are joined and trimmed, so a slip whose fields hold only spaces
        ' counts as blank.
        If (_FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal).Trim().Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "CopyPaste"

    ''' <summary>
    ''' A slip holds one person, so only the first name slots are filled and the second slots are
    ''' cleared.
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
        ' Recalculates so the print name, picklist entry and address label reflect the pasted
        ' values.
        DoCalculationsOnThisDataEntryForm("")

    End Sub


#End Region

    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the R2 summary form.
        RemoteClass.OpenFormRequest("R2SUM", 1, -1)
    End Sub
End Class
