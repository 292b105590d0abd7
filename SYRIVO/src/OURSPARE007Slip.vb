' Data-entry slip for the OURSPARE007 table, keyed by company number and the OURSPARE007_ID
' identity. The constructor picks either a hidden direct mode or a displayed picklist mode. Form
' lifecycle hooks (Deactivated, PageChanging and the add handlers) lead into
' DoCalculationsOnThisDataEntryForm. That method validates the status, refreshes the company name
' and SIN indicator, keeps the picklist entry current, raises DataChangedEvent and saves the row.
' A private snapshot carries province and country from the last calculated slip into the next
' added one; Opening and company changes switch it off. Picklist SQL and item names accept only
' the identity column or Name1ToPrint as sort order.
Imports DT
Imports CRUD.Crud
Imports Common.Globals
Imports Common.Validation
Imports Common.Utilities
Imports SYRIVO.Lists
Imports Common.Ui
Imports Common.RatesConstants
Imports Common

Public Class OURSPARE007Slip
    Inherits OURSPARE007_Slip_Fields
    ''' <summary>
    ''' Filled at the end of every calculation pass. Enabled stays False after Opening or a company
    ''' change until the next pass, so InitFieldsDef copies nothing before then; _Year is neither
    ''' set nor read in this class.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
    End Structure
    Dim SS As Snapshot
    Dim Loading As Boolean

#Region "events"

    ''' <summary>
    ''' Raised with CALCS after each calculation pass, ADD after an add and DELETE before a delete.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U", the slip id and the new name whenever the displayed picklist name
    ''' changes.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()  'tell the top form to reload all
#End Region
#Region "override base class instance methods"

    ''' <summary>
    ''' Direct mode stays hidden, never auto-adds at end of file and uses the normal connection
    ''' through DTMain. The other mode enables picklists and background updates on DTMainP, and
    ''' wires BeforeAdd and AfterAdd around each add.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        TableName = "OURSPARE007"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARE007_ID"
        IdentityField = "OURSPARE007_ID"
        FormTitle = "Ourspare007 Slip"
        AssociatedForms.Clear()
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
            DTcrudX = DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            CreateTaxslipConnectionP("")
            DTcrudX = DTMainP
            InitFields()
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    End Sub
    Public Sub Setup3()
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
    End Sub

    Function IsActiveSlip() As Boolean
    End Function

    ''' <summary>
    ''' Delegates to the shared routine with this slip type's name and the IsActive field. It then
    ''' closes the P connection unless leaveConnectionOpen is True.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim targetSlipNumber As String = ""
        SetIsActiveForAllSlips_Code("Ourspare007", companyNumber, targetSlipNumber, initMode, "IsActive", "")
        If Not leaveConnectionOpen Then CloseTaxslipConnectionP()
    End Sub

    ''' <summary>
    ''' An unlisted status returns False when not fixing; with FixIfInvalid it is replaced through
    ''' FixInvalid with "O" passed as the fallback.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        If Not IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O") Else Return False
        End If
        ' Only "C" and "A" get a status caption; every other status, including "O", clears it.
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

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Both branches return Name1ToPrint; an unexpected sort order only adds a warning message box.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE007_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select
    End Function

    ''' <summary>
    ''' Same rule as the parameterless overload, but reads the name from a picklist query row.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As System.Data.DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE007_ID", "NAME1TOPRINT"
                Return dr.Item("Name1ToPrint")
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr.Item("Name1ToPrint")
        End Select
    End Function

    Public Function GetPickListSql() As String
        ' An empty sort order is stored as the identity field, so it stays set for later calls.
        If SortOrder = "" Then SortOrder = IdentityField
        Select Case SortOrder.ToUpper
            Case "OURSPARE007_ID", "NAME1TOPRINT"
                ' Single quotes in the company number are doubled for the SQL literal, e.g. O'K
                ' becomes 'O''K'.
                Return "Select Name1ToPrint,OURSPARE007_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,OURSPARE007_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select
    End Function

    ''' <summary>
    ''' The two option values match the sort orders accepted by GetPickListSql and
    ''' GetPickListItemName.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "OURSPARE007_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

    ''' <summary>
    ''' Every field name falls to the default internal mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As CalculationMappings
        Select Case fieldName.ToString().ToUpper
            Case Else
                'this is default but to be safe.
                'return ent field(s) on this master slip line in sum.
                Return New CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd. Once a calculation pass has filled the snapshot, a new
    ''' slip inherits the province and country of the last slip worked on.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set first so calculation and dependent-update calls made during disposal exit
    ''' early.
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
    ''' Drops an incomplete slip while the old company number is still current.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    ''' <summary>
    ''' Disables the snapshot so the old company's province and country are not copied into the new
    ''' company's slips.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Repairs the status before scanning, so the scan sees a valid status and caption.
    ''' </summary>
    Public Sub InitOneSlip(ByVal x As OURSPARE007Slip, ByVal source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub
    Public Sub ScanOneSlip(ByVal x As OURSPARE007Slip)
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub FixOneSlip(ByVal x As OURSPARE007Slip)
        x.isValid(True)
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' No work happens while focus loss is ignored, when there is no current company, or while
        ' this class or the company control is suspended.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' As soon as any name, address or SIN field has content, a pending cancel-on-add is
        ' dropped and its status note cleared, so the auto-added slip is kept.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()

        ' "!@!" marks an unset previous name; seeding it with the current name keeps the first
        ' pass from raising a picklist update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then PreviousPickListItem = GetPickListItemName() : RaiseEvent MaintainPicklistEvent("U", OURSPARE007_ID, PreviousPickListItem)
        End If
        isValid(True)

        CheckCompanyObject(True)
        ' Writes the company name to CompanyNameH twice, with 1 and 2 as the last argument.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' The invalid-SIN marker shows only for a non-empty SIN that fails IsValidSIN; an empty
        ' SIN hides it.
        If _SIN.Length <> 0 And Not IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If
        ScanOneSlip(Me)

        ' Records the values BeforeAdd will reuse for the next new slip.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.CALCS)
        NeedToResetTabStops = False
        ' The row is saved last, after validation, display refresh and the CALCS event.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Performs no updates; it only logs entry, an unexpected-call note and exit unless suspended.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' The first activation after IgnoreLoseFocus was set only clears the flag. Later activations
    ''' update the position indicator and reload from the database once data is loaded.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If
        If CheckForNoCurrentCompany() Then Return
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Runs a full calculation pass, which saves the row, before committing the connection.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' FormIsClosing is set before the incomplete slip is deleted, so AfterDelete neither warns nor
    ''' requests another close.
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
    ''' Opening clears the snapshot and asks for tab stops to be reset; the next calculation pass
    ''' clears that request again.
    ''' </summary>
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.ADD)
    End Sub

    ''' <summary>
    ''' Clears fields and then applies company, province and country defaults before the new row is
    ''' added.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DELETE)
    End Sub
    Public Sub AfterDelete()
        ' Warns and asks to close only when the last record is gone outside of closing or a
        ' company change.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
#End Region

#Region "override custom instance methods"

    Private Function blankform() As Boolean

        ' Eight name, address and SIN fields are joined and trimmed. A slip whose only content is
        ' spaces counts as blank.
        If (_FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal).Trim.Length = 0 Then Return True
        Return False
    End Function

    'Put copy and paste address in OURSPARE007_Slip where it is not generated from a template.
    Public Overrides Sub CopyAddress()

    End Sub
    Public Overrides Sub PasteAddress()

    End Sub

    Public Sub CodeBlock1(sender As System.Object, e As System.EventArgs)

    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.Close()
    End Sub

    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        OpenFormRequest("Ourspare007SUM", 1, -1)
    End Sub
    ''' <summary>
    ''' The sender's Tag is read as FORM.FIELD or FORM.FIELD.MODE. For example "Company.name1.2"
    ''' opens COMPANY in mode 2 and focuses "_NAME1", and a two-part tag uses mode 1. A short tag,
    ''' non-numeric mode or missing control ends in the information message.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Dim ids As Array
        Dim formToJumpTo As String
        Dim tagelement As String
        Dim initMode As Integer

        Try
            ids = Split(sender.Tag, ".")
            formToJumpTo = ids(0).ToString.ToUpper
            tagelement = ids(1).ToString.ToUpper
            If Not tagelement.StartsWith("_") Then tagelement = "_" & tagelement
            If ids.Length = 3 Then
                initMode = CInt(ids(2))
            Else
                initMode = 1
            End If
            OpenFormRequest(formToJumpTo, initMode, -1)
            ' Only the summary and company forms get a control focused; any other form is just
            ' opened.
            If formToJumpTo = "OURSPARE007SUM" Then
                Dim FS As New OURSPARE007Summary(True, False)
                FS = CType(GetAssociatedDeClass(formToJumpTo), OURSPARE007Summary)
                Dim ctrlFS As System.Windows.Forms.Control = FS.GControl(tagelement)
                ctrlFS.Focus()
            ElseIf formToJumpTo = "COMPANY" Then
                Dim FS As New Company(True, False)
                FS = CType(GetAssociatedDeClass(formToJumpTo), Company)
                Dim ctrlFS As System.Windows.Forms.Control = FS.GControl(tagelement)
                ctrlFS.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region
End Class
