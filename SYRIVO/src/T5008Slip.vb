' Data-entry logic for one T5008 slip record, layered on the inherited slip field storage. The
' constructor chooses between a hidden direct mode on the plain tax-slip connection and an
' interactive mode that uses the "P" connection and supports a pick list and auto-add.
' DoCalculationsOnThisDataEntryForm is the hub: the form lifecycle handlers (deactivate, page
' change, paste) call it to rebuild print names, repair codes, show or hide name controls, raise
' change events and write the row back. The Snapshot structure carries the province, country and
' recipient type of the last calculated slip into each newly added slip, until a form opening or a
' company change disables it.
Option Strict Off
Option Explicit On

Imports Common
Imports Common.RemoteClass
Imports Common.Globals
Imports SYRIVO.Crud
Imports Common.ProgrammersModeVariables
Imports DT
Imports System.Data.OleDb
Imports Common.UserFields.UserFieldDict

Public Class T5008Slip
    Inherits T5008_Slip_Fields

    Private Loading As Boolean

    ''' <summary>
    ''' Raised after calculations, additions and deletions so listeners such as the associated
    ''' summary form can react. The table name identifies the source.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Mode "U" is raised from DoCalculationsOnThisDataEntryForm when the pick-list text of the
    ''' current slip changes. The second argument carries the T5008_ID.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Public PracticeDate As String


    ''' <summary>
    ''' Defaults remembered from the last calculated slip. InitFieldsDef applies them to new slips
    ''' only while Enabled is True.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
        Dim _RecType As Integer
    End Structure

    Private SS As Snapshot

    ''' <summary>
    ''' isDirect builds a non-displayed instance on the DTMain connection with no auto-add, no pick
    ''' list and no add handlers. Otherwise the instance is interactive, uses DTMainP, links the
    ''' T5008 summary form and wires BeforeAdd and AfterAdd to the add events. InitFields runs after
    ''' the connection is chosen in both branches.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)

        MyBase.New()

        TableName = "T5008"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T5008_ID"
        IdentityField = "T5008_ID"
        FormTitle = "T5008 Slip"

        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True

            AssociatedForms.Add(T5008Summary.MyTableName)
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP


            InitFields()

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))
    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber

    End Sub

    ''' <summary>
    ''' Adds a T5008Summary to the driver only when str matches the summary table name in upper
    ''' case, so callers must pass the name upper-cased.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = T5008Summary.MyTableName.ToUpper Then
            deDriver.Add(New T5008Summary(True, False))
        End If
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Builds the printed names from the recipient type. Types 1 and 2 join last name, first name
    ''' and initial, for example "SMITH", " Ann" and "B" give "SMITH, Ann B". Type 2 also builds the
    ''' second name, and types 3 and 4 use the trimmed Name1 and Name2. Any other type leaves both
    ''' print fields as they were.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        Select Case _RecType
            Case "1"
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = ""
            Case "2"
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & " " & _Initial2
            Case "3", "4"
                _Name1ToPrint = _Name1.Trim
                _Name2ToPrint = _Name2.Trim
        End Select

    End Sub

    ''' <summary>
    ''' A slip is active when any of the three amounts is nonzero. SetIsActiveForAllSlips applies
    ''' the same test in SQL, so both must change together.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return (_ProceedsAmount <> 0 Or _BookValue <> 0 Or _FaceAmount <> 0)
    End Function

    ''' <summary>
    ''' Marks IsActive on every T5008 row of the company through the shared helper. The P connection
    ''' is closed afterwards unless the caller asks to keep it open for further work.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim isActiveSql As String = "ProceedsAmount <> 0 Or BookValue <> 0 or FaceAmount <> 0"
        SetIsActiveForAllSlips_Code("T5008", companyNumber, isActiveSql, initMode, "IsActive", "")
        If leaveConnectionOpen = False Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub


    ''' <summary>
    ''' Without fixIfInvalid this returns False at the first invalid code and leaves the status text
    ''' untouched. With it, an invalid recipient type becomes "1" and an invalid status becomes "O",
    ''' and the method always reaches the status-text step and returns True.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        If Lists.IsValidListItem(_RecType, "T5008RECIPIENTTYPE") = False Then
            If fixIfInvalid Then
                _RecType = FixInvalid("_RECTYPE", "T5008RECIPIENTTYPE", "1")
            Else
                Return False
            End If
        End If


        If Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") = False Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If

        ' Only "C" and "A" produce printed status text. Every other valid status, including the
        ' default "O", clears it.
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
    ''' Every property gets the same tab-stop setting "X", whatever name is passed.
    ''' </summary>
    Public Shadows Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' The item text depends on the current sort order, so the sorted column leads the text. For
    ''' example, sort "SIN" with SIN "123456789" gives "123456789: SMITH, Ann B". An unknown sort
    ''' order shows a message and falls back to the print name.
    ''' </summary>
    Public Shadows Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "T5008_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint
            Case "RECIPIENTACCOUNTNUMBER"
                Return _RecipientAccountNumber & ": " & _Name1ToPrint
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select
    End Function

    ''' <summary>
    ''' Same rules as the parameterless overload, but reads the columns that GetPickListSql selects.
    ''' A new sort option needs matching cases in both overloads and in the SQL.
    ''' </summary>
    Public Shadows Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "T5008_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case "SIN"
                Return dr("SIN") & ": " & dr("Name1ToPrint")
            Case "RECIPIENTACCOUNTNUMBER"
                Return dr("RecipientAccountNumber") & ": " & dr("Name1ToPrint")
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr("Name1ToPrint")
        End Select
    End Function

    Public Shadows Function GetPickListSql() As String

        ' An empty sort order falls back to the identity field, so the first case handles it.
        If SortOrder = "" Then SortOrder = IdentityField


        Select Case SortOrder.ToUpper
            Case "T5008_ID", "NAME1TOPRINT"
                ' Each query selects exactly the columns the DataRow overload of
                ' GetPickListItemName reads, filtered to the current company and ordered by the
                ' chosen sort column.
                Return "Select Name1ToPrint,T5008_ID  from " & TableName & " where companynumber = '" & CompanyNumber & "' order by  " & SortOrder
            Case "SIN"
                Return "Select SIN,Name1ToPrint,T5008_ID  from " & TableName & " where companynumber = '" & CompanyNumber & "' order by  " & SortOrder
            Case "RECIPIENTACCOUNTNUMBER"
                Return "Select RECIPIENTACCOUNTNUMBER,Name1ToPrint,T5008_ID  from " & TableName & " where companynumber = '" & CompanyNumber & "' order by  " & SortOrder
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,T5008_ID  from " & TableName & " where companynumber = '" & CompanyNumber & "' order by  " & SortOrder
        End Select
    End Function


    ''' <summary>
    ''' The second argument of each option is the sort-order value. It must match the upper-cased
    ''' cases in GetPickListItemName and GetPickListSql. EF receives the English and French labels.
    ''' </summary>
    Public Shadows Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

        combo.Items.Add(New Common.Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "T5008_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("Recipient id number", "No d'id du bénéficiaire"), "SIN"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("Recipient account", "No du compte du bénéficiaire"), "RecipientAccountNumber"))

    End Sub


    ''' <summary>
    ''' Every field name maps to the same "XX"/"_INTERNAL_" mapping, because the Select has only a
    ''' Case Else.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")

        End Select
    End Function


    Public Shadows Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub


    ''' <summary>
    ''' Defaults for a new slip are status "O", recipient type "1" and emailing allowed. The enabled
    ''' snapshot then overrides the type, province and country with those of the last slip
    ''' calculated.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        _SlipStatus = "O"
        _RecType = "1"
        _OkToEmailSlip = True

        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
            _RecType = SS._RecType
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
    ''' Runs before the company switches so an incomplete slip of the old company is removed first.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    ''' <summary>
    ''' The snapshot is disabled so new slips in the next company do not inherit the previous
    ''' company's defaults. The pick list is then reloaded.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False

        RaiseEvent LoadPicklistEvent()

    End Sub

    ''' <summary>
    ''' Repairs codes through isValid(True), upper-cases both last names, then rebuilds print fields
    ''' through ScanOneSlip.
    ''' </summary>
    Public Shadows Sub InitOneSlip(ByVal x As T5008Slip, ByVal source As String)
        x.FixOneSlip(x)
        x._LastName1 = x._LastName1.ToUpper
        x._LastName2 = x._LastName2.ToUpper
        x.ScanOneSlip(x)
    End Sub

    Public Overloads Sub ScanOneSlip(ByVal x As T5008Slip)
        PopulatePrintFieldsOnSlip()
    End Sub


    Public Overloads Sub FixOneSlip(ByVal x As T5008Slip)
        x.isValid(True)
    End Sub


    ''' <summary>
    ''' Re-entry guards come first: a pending focus-ignore, no current company, or suspension of the
    ''' company control or this instance ends the call before any field changes.
    ''' </summary>
    Public Shadows Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then
            Return
        End If

        If CheckForNoCurrentCompany() Then
            Return
        End If

        Dim sw As Common.OurTimer = New Common.OurTimer : sw.StartTimer() : sw.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))

        ' Once any identity, name or address text is present, a pending potential-cancel-add state
        ' is dropped and its status note cleared. This applies only in auto-add mode.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks that no previous item text was captured yet. Capturing it first keeps the
        ' next check from raising a spurious pick-list update.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If

        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", T5008_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ' Repairs invalid codes before the display and snapshot steps use them. Because this may
        ' reset the recipient type, ScanOneSlip runs again below to rebuild print names.
        isValid(True)

        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        If ToBeDisplayed Then

            ' The recipient id passes when blank, a valid SIN, a valid 15-character business
            ' number, or "T" followed by eight digits ("#" matches one digit in Like). For
            ' example, "T12345678" passes and "T1234567" does not.
            Dim v = _SIN.Length = 0 Or IsValidSIN(_SIN) Or IsValidBN15(_SIN) Or _SIN Like "T########"

            If v Then
                UControlByElmNameManyPages("SinOrBN", "TEXT", "", 2)
            Else
                UControlByElmNameManyPages("SinOrBN", "TEXT", EF("** Invalid **", "** Non valide **"), 2)
            End If


            DisplayDateLong(_Date, "Date", 2)


        End If

        ' Types 2 and 1 pass True for the individual name-part controls (type 1 only for the first
        ' person) and False for Name1/Name2. All other types reverse this, which matches how
        ' PopulatePrintFieldsOnSlip chooses its name sources. Each loop covers pages 1 and 2.
        Select Case _RecType
            Case "2"
                For i As Integer = 1 To 2
                    HideElementbyElmName("T5008_NAME1", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_NAME2", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_LASTNAME1", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_LASTNAME2", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_FIRSTNAME1", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_FIRSTNAME2", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_INITIAL1", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_INITIAL2", True, i, "VISIBLE")
                Next
            Case "1"
                For i As Integer = 1 To 2
                    HideElementbyElmName("T5008_NAME1", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_NAME2", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_LASTNAME1", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_LASTNAME2", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_FIRSTNAME1", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_FIRSTNAME2", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_INITIAL1", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_INITIAL2", False, i, "VISIBLE")
                Next
            Case Else
                For i As Integer = 1 To 2
                    HideElementbyElmName("T5008_NAME1", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_NAME2", True, i, "VISIBLE")
                    HideElementbyElmName("T5008_LASTNAME1", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_LASTNAME2", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_FIRSTNAME1", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_FIRSTNAME2", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_INITIAL1", False, i, "VISIBLE")
                    HideElementbyElmName("T5008_INITIAL2", False, i, "VISIBLE")
                Next
        End Select


        _IsActive = IsActiveSlip()


        ScanOneSlip(Me)

        ' Taken after validation so the next new slip inherits repaired values.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country
        SS._RecType = _RecType

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.DoCalcsComplete)

        ' The row is written back last, after the print fields, the IsActive flag and the status
        ' text are final.
        NeedToResetTabStops = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Performs no updates: it only logs entry, an unexpected-call note and exit, unless suspended.
    ''' </summary>
    Public Shadows Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)

        Dim sw As Common.OurTimer = New Common.OurTimer : sw.StartTimer() : sw.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & (IIf(ToBeDisplayed, "Visible", "Hidden")))


        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

    End Sub

    Public Sub Activated(ByVal declass)

        ' IgnoreLoseFocus suppresses exactly one activation. It is cleared here, so the next
        ' activation refreshes normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Return
        End If

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    ''' <summary>
    ''' Recalculates the current slip before committing, so edits made on this form reach the
    ''' database on leaving it.
    ''' </summary>
    Public Sub Deactivated(ByVal declass)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' Set before the incomplete slip is deleted, so AfterDelete does not announce "no more
        ' slips" or request a close during shutdown.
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


    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Add)
    End Sub

    ''' <summary>
    ''' InitFields resets all fields, then InitFieldsDef applies defaults and snapshot values. The
    ''' reverse order would wipe the defaults.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Delete)
    End Sub


    Public Sub AfterDelete()

        If ToBeDisplayed Then
            ' The form closes only when a displayed form's last slip is deleted outside form
            ' closing and outside a company change. Deletions from BeforeCompanyNumberChanged2 or
            ' Closing therefore never trigger it.
            If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
                ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
                RaiseEvent CloseRequestedEvent(Me)
            End If
        End If

    End Sub


    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' Only identity, name and address text count. Initials, province, country and amounts are
    ''' ignored, so a slip holding only amounts is still blank.
    ''' </summary>
    Private Function blankform() As Boolean
        Dim tot As String
        tot = _RecipientAccountNumber & _SIN & _FirstName1 & _LastName1 & _FirstName2 & _LastName2 & _Name1 & _Name2 & _Address1 & _Address2 & _City & _Postal
        If tot.Trim.Length = 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Copies the name and address into the shared AddressSnapshot, which PasteAddress, possibly on
    ''' another slip, reads back.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        Common.AddressSnapshot.Clear()

        Common.AddressSnapshot.Name1 = _Name1
        Common.AddressSnapshot.Name2 = _Name2
        Common.AddressSnapshot.Firstname1 = _FirstName1
        Common.AddressSnapshot.FirstName2 = _FirstName2
        Common.AddressSnapshot.LastName1 = _LastName1
        Common.AddressSnapshot.LastName2 = _LastName2
        Common.AddressSnapshot.Initial1 = _Initial1
        Common.AddressSnapshot.Initial2 = _Initial2
        Common.AddressSnapshot.Address1 = _Address1
        Common.AddressSnapshot.Address2 = _Address2
        Common.AddressSnapshot.City = _City
        Common.AddressSnapshot.Province = _Prov
        Common.AddressSnapshot.Postal = _Postal
        Common.AddressSnapshot.Country = _Country

    End Sub

    Public Overrides Sub PasteAddress()
        _Name1 = Common.AddressSnapshot.Name1
        _Name2 = Common.AddressSnapshot.Name2
        _FirstName1 = Common.AddressSnapshot.Firstname1
        _FirstName2 = Common.AddressSnapshot.FirstName2
        _LastName1 = Common.AddressSnapshot.LastName1
        _LastName2 = Common.AddressSnapshot.LastName2
        _Initial1 = Common.AddressSnapshot.Initial1
        _Initial2 = Common.AddressSnapshot.Initial2
        _Address1 = Common.AddressSnapshot.Address1
        _Address2 = Common.AddressSnapshot.Address2
        _City = Common.AddressSnapshot.City
        _Prov = Common.AddressSnapshot.Province
        _Postal = Common.AddressSnapshot.Postal
        _Country = Common.AddressSnapshot.Country
        ' Recalculates so print names, name-control visibility and the saved row reflect the
        ' pasted values.
        DoCalculationsOnThisDataEntryForm("")

    End Sub


    Public Shadows Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Shadows Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest(T5008Summary.MyTableName, 1, -1)
    End Sub

    ''' <summary>
    ''' The sender's Tag is "FORM.FIELD" or "FORM.FIELD.OCC". For example, "T5008SUM.Amount.2" opens
    ''' occurrence 2 of the T5008SUM form and focuses its control "_AMOUNT", and without a third
    ''' part the occurrence is 1. Only T5008SUM and COMPANY targets get a focused control. Any
    ''' exception, such as a missing part or control, shows a message instead.
    ''' </summary>
    Public Shadows Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dn As String
        Dim fn As String
        Try
            Dim sp As Array = Split(sender.Tag, ".")
            fn = sp(0).ToString.ToUpper
            dn = sp(1).ToString.ToUpper
            If Not dn.StartsWith("_") Then
                dn = "_" & dn
            End If
            Dim occ As Integer
            If sp.Length = 3 Then
                occ = sp(2)
            Else
                occ = 1
            End If

            OpenFormRequest(fn, occ, -1)
            Select Case fn
                Case "T5008SUM"
                    Dim de As New T5008Summary(True, False) : de = GetAssociatedDeClass(fn)
                    Dim xControl As Control = de.GControl(dn)
                    xControl.Focus()

                Case "COMPANY"
                    Dim de As New Company(True, False) : de = GetAssociatedDeClass(fn)
                    Dim xControl As Control = de.GControl(dn)
                    xControl.Focus()
            End Select

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub


End Class
