' Drives data entry for one OURSPARE001 slip. The constructor sets the table keys and chooses
' either a hidden direct connection or an interactive one with a pick list and add handlers; the
' public subs answer form events such as activation, navigation, closing, adding and deleting.
' DoCalculationsOnThisDataEntryForm is the central pass, run by Deactivated and PageChanging: it
' fixes the status, refreshes the company name, the SIN flag and the display, raises
' DataChangedEvent and writes the row with UpdateRow. That pass also copies _Prov and _Country
' into the private SS snapshot. BeforeAdd copies them into a new slip through InitFieldsDef, while
' Opening and a company change switch the snapshot off.
Option Explicit On

Imports DT.DataAccess
Imports Common

Public Class OURSPARE001Slip
    Inherits OURSPARE001_Slip_Fields

    Private Loading As Boolean
    ''' <summary>
    ''' Structure held by value, so SS.Enabled and its fields are changed in place on this field.
    ''' Enabled starts as False until the first calculation pass.
    ''' </summary>
    Private SS As Snapshot

    ''' <summary>
    ''' Raised with Add from AfterAdd, with Delete from BeforeDelete, and with Sort at the end of
    ''' every calculation pass.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U", this slip's id and its new pick-list name when the shown name changes.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' With isDirect True, the slip is hidden and used from code: there is no auto-add at end of
    ''' file, the plain connection is opened explicitly, and InitFields runs before the connection
    ''' exists. Otherwise it is interactive, with custom tab stops, background updates, a pick list,
    ''' the P connection and the add handlers. The key settings come first because TableName feeds
    ''' the debug line at the end.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        TableName = "OURSPARE001"
        ' Two-part key of company number plus the identity column. That column is also the pick
        ' list's default sort.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARE001_ID"
        IdentityField = "OURSPARE001_ID"
        FormTitle = "Ourspare001 Slip"

        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.Open)
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            ' Handlers are attached only in interactive mode, so a direct instance never runs
            ' BeforeAdd or AfterAdd through these events.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#Region " Setup minimal data "

    Public Sub Setup()
        CompanyNumber = Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

    End Sub

    Public Sub Setup3()
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
    End Sub
#End Region

    Public Function IsActiveSlip() As Boolean
    End Function


    ''' <summary>
    ''' Shared, so it runs without an instance. It passes the table name, the company and initMode
    ''' to SetIsActiveForAllSlips_Code with "IsActive" among the arguments. It then closes the P
    ''' connection unless the caller keeps it open for further calls.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        SetIsActiveForAllSlips_Code("Ourspare001", companyNumber, "", initMode, "IsActive", "")
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub
    ''' <summary>
    ''' Only the slip status is checked. An unknown status fails the check, or with fixIfInvalid it
    ''' is replaced by what FixInvalid returns. So False only ever means an invalid status with
    ''' fixing off.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean 'return FALSE to refuse to leave this field
        'Evaluate the contents of the fields, returns FALSE if it is impossible to fix the field contents. must not change the field focus.
        'this is the key; to fixperrors automatically; and used in deciding if all data is valid before processing it (ie printing)

        If Not IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = CStr(FixInvalid("_SlipStatus", "SLIPSTATUS", "O"))
            Else : Return False
            End If
        End If : Select Case _SlipStatus
            ' Reached on every path that does not return False, so _SlipStatusText is recomputed
            ' from the final status each time. Any code other than C or A clears it.
            Case "C" : _SlipStatusText = "CANCELLED"
            Case "A" : _SlipStatusText = "AMENDED"
            Case Else : _SlipStatusText = ""
        End Select


        Return True
    End Function
    ''' <summary>
    ''' Ignores its argument and returns the same "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Both known sort orders show _Name1ToPrint. Any other SortOrder shows a message box but still
    ''' returns the name, so callers always get a value.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE001_ID", "NAME1TOPRINT"
                Return _Name1ToPrint

            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select

    End Function

    ''' <summary>
    ''' Same rule as the overload above, but it reads Name1ToPrint by column name from a row, such
    ''' as one returned by GetPickListSql.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As System.Data.DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE001_ID", "NAME1TOPRINT"
                Return dr!Name1ToPrint

            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr!Name1ToPrint

        End Select

    End Function

    ''' <summary>
    ''' An empty SortOrder falls back to the identity column, so the list follows entry order.
    ''' Single quotes in the company number are doubled so it stays inside the SQL literal, e.g. O'X
    ''' becomes O''X.
    ''' </summary>
    Public Function GetPickListSql() As String

        If SortOrder = "" Then SortOrder = IdentityField

        Select Case SortOrder.ToUpper
            Case "OURSPARE001_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,OURSPARE001_ID " & _
                    " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,OURSPARE001_ID " & _
                    " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select

    End Function

    ''' <summary>
    ''' Offers exactly the two sort keys that GetPickListSql and GetPickListItemName handle without
    ''' a message box.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "OURSPARE001_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(Globals.EF("Name", "Nom"), "Name1ToPrint"))
    End Sub
    ''' <summary>
    ''' Every field name, in any case, falls to Case Else and gets the same mapping built from "XX",
    ''' "_INTERNAL_" and an empty string.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else : Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select

    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Called from BeforeAdd after InitFields, so these assignments overwrite the blank defaults.
    ''' When an earlier pass has enabled the snapshot, a new slip starts with the province and
    ''' country of the slip last calculated. After Opening or a company change, they stay as
    ''' InitFields left them.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = Globals.CurrentCompanyNumber


        If SS.Enabled Then
            'Country and Prov are shared between owner and provided
            _Prov = SS._Prov 'both provided and owner
            _Country = SS._Country 'both provided and owner
        End If

    End Sub

    ''' <summary>
    ''' Suspended is set first, so the calculation pass and UpdateDependentData exit early if they
    ''' fire during disposal.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False) 'the default processing is to suspend and then re-display the current record
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    ''' <summary>
    ''' Turning the snapshot off keeps a slip added under the new company from taking province and
    ''' country from the previous company's slip.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Both calls go through x, so FixOneSlip and ScanOneSlip run on x itself and not on Me.
    ''' </summary>
    Public Sub InitOneSlip(x As OURSPARE001Slip, source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub

    ''' <summary>
    ''' PopulatePrintFieldsOnSlip runs on the instance this is called on, not on x. InitOneSlip
    ''' calls it through x, so the two are the same object.
    ''' </summary>
    Public Sub ScanOneSlip(x As OURSPARE001Slip)
        PopulatePrintFieldsOnSlip()
    End Sub

    ''' <summary>
    ''' Validates with fixing on, so an invalid status is replaced; the Boolean result is discarded.
    ''' </summary>
    Public Sub FixOneSlip(x As OURSPARE001Slip)
        Call x.isValid(True)
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Activated clears IgnoreLoseFocus, so the pass is skipped for just the one lost-focus
        ' event.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim xt As New OurTimer : xt.StartTimer() : xt.RestartTimer()
        ' A suspended company control or a suspended slip makes the pass do nothing, so no row is
        ' written.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' Only once any name, address or SIN field has content is a pending cancel-add cleared
        ' together with the status note.
        If Not Me.blankform Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("") : PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()

        ' When PreviousPickListItem holds "!@!", it is first set to the current name, so this pass
        ' raises no update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        ' Example: editing the name from A to B raises one "U" event and stores B, so the next
        ' pass stays quiet until the name changes again.
        If PickListOn Then If PreviousPickListItem <> GetPickListItemName() Then PreviousPickListItem = GetPickListItemName() : RaiseEvent MaintainPicklistEvent("U", OURSPARE001_ID, PreviousPickListItem)
        ' Fixing the status before the refresh and UpdateRow means the saved row has a valid
        ' status with matching text.
        isValid(True)
        ' CheckCompanyObject runs before CompanyObject._Name1 is read for both CompanyNameH
        ' instances.
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' An empty SIN hides the warning just as a valid one does; only a non-empty invalid SIN
        ' shows it.
        If _SIN.Length <> 0 And Not Globals.IsValidSIN(_SIN) Then UControlByElmName("INVALIDSIN", "visible", True, -1) Else UControlByElmName("INVALIDSIN", "visible", False, -1)
        ScanOneSlip(Me)
        'snapshots
        SS.Enabled = True
        'Country and Prov are shared between owner and provided
        SS._Prov = _Prov 'both provided and owner
        ' Taken after validation, so the next BeforeAdd copies these values into the new slip
        ' through InitFieldsDef.
        SS._Country = _Country 'both provided and owner
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        'something may have changed
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Sort)
        ' Opening sets this flag True, so a tab-stop reset stays pending only until the first
        ' finished pass.
        NeedToResetTabStops = False
        ' The row is written last, after every derived field is set, so the saved row matches the
        ' finished pass.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & xt.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Does no work beyond debug lines. Any call that gets past the suspension check is logged as
    ''' unexpected.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim xt As New OurTimer : xt.StartTimer() : xt.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & xt.ElapsedTimeAsString & ")")
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & xt.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        'this occurs when the window is selected ... eg re-selected
        If IgnoreLoseFocus Then
            ' The flag is used up here, so only one activation is skipped.
            IgnoreLoseFocus = False : Exit Sub 'focus in engine
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        ' Reloads from the database only when data has already been loaded into the class.
        If DataLoadedInClass Then RefreshFromDatabase()


    End Sub

    ''' <summary>
    ''' Runs the calculation pass, which writes the row, before committing the P connection, so the
    ''' commit includes the latest edits.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

        'the user has opted to leave the current form - close off the current builder form as well
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub


    Public Sub Closing()
        'the form is being closed via the control box - (not via the associated form methods - like Releationships form)
        'ie this is DIFFERENT from the form calling its own close method
        FormIsClosing = True       'to prevent NOMORESLIPS message on close if record was deleted.
        ' FormIsClosing is already set when DeleteIncompleteSlip runs, so AfterDelete sees it and
        ' shows no message or close request.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        'commit temp connection
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' With the snapshot off, the first slip added after opening starts from defaults.
    ''' </summary>
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Add)
    End Sub

    Public Sub BeforeAdd()
        ' Order matters: InitFieldsDef runs second, so its company and snapshot values are not
        ' wiped by InitFields.
        InitFields() 'sets defaults
        InitFieldsDef()  'sets attributes stored at company level ... and other hard coded values
    End Sub

    Public Sub BeforeDelete()
        ' Raised before the delete, while the record still exists.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Delete)
    End Sub

    Public Sub AfterDelete()
        ' Example: deleting the only slip while the form is closing, or while the company number
        ' is changing, raises nothing.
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

    Private Function blankform() As Boolean
        ' The fields are joined and trimmed, so fields holding only spaces count as blank. VB's &
        ' treats Nothing as an empty piece, so a Nothing field does not throw here.
        Dim tms As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal
        If tms.Trim.Length = 0 Then Return True
        Return False
    End Function

#Region " Address Mimic "
    Public Overrides Sub CopyAddress()
    End Sub
    Public Overrides Sub PasteAddress()
    End Sub
#End Region

    ''' <summary>
    ''' Enabled gates the copy in InitFieldsDef; _Prov and _Country are written at the end of each
    ''' calculation pass.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean

        'shared fields re filer/provided and provincial
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String

    End Structure


#Region "Jump"
    Public Sub CodeBlock1(ByVal sender As Object, ByVal e As System.EventArgs)
        'no code so far
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens instance 1 of the summary form.
        RemoteClass.OpenFormRequest("Ourspare001SUM", 1, -1)
    End Sub

    ''' <summary>
    ''' The sender's Tag is read as form.field or form.field.instance. For example,
    ''' "Company.Name1.2" gives form COMPANY, field _NAME1 and instance 2; a two-part tag uses
    ''' instance 1. A tag without a dot, or a control that cannot be focused, ends in the message
    ''' box instead of an exception.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fieldName, formName As String
        Dim parts As Array
        Dim instance As Integer
        Dim summaryControl As Control
        Dim summaryForm As OURSPARE001Summary
        Dim companyControl As Control
        Dim companyForm As Company
        Try
            parts = Split(CStr(sender.Tag), ".")
            formName = parts(0).ToString.ToUpper
            fieldName = parts(1).ToString.ToUpper
            If Not fieldName.StartsWith("_") Then fieldName = "_" & fieldName
            If parts.Length = 3 Then
                instance = CInt(parts(2))
            Else
                instance = 1
            End If
            RemoteClass.OpenFormRequest(formName, instance, -1)
            ' Only the summary and company forms get a focused control; any other form name is
            ' opened and left as is.
            If formName = "OURSPARE001SUM" Then
                summaryForm = New OURSPARE001Summary(True, False)
                summaryForm = CType(GetAssociatedDeClass(formName), OURSPARE001Summary)
                summaryControl = CType(summaryForm.GControl(fieldName), Control)
                summaryControl.Focus()
            ElseIf formName = "COMPANY" Then
                companyForm = New Company(True, False)
                companyForm = CType(GetAssociatedDeClass(formName), Company)
                companyControl = CType(companyForm.GControl(fieldName), Control)
                companyControl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

End Class
