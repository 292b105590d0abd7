' Data-entry slip for table OURSPARE005, keyed by company number plus the OURSPARE005_ID identity,
' built on the inherited field class. The constructor chooses a hidden "direct" mode or an
' interactive mode with auto-add, a picklist and add handlers. The form lifecycle handlers
' (Deactivated, PageChanging) run DoCalculationsOnThisDataEntryForm, which validates the slip,
' updates the picklist and SIN indicator, refreshes the SS snapshot, raises DataChangedEvent and
' writes the row. When a slip is added, BeforeAdd reads SS so the new slip takes the province and
' country of the slip last recalculated; Opening and CompanyNumberChanged2 switch that snapshot
' off. Picklist text, picklist SQL and the sort combo all key off the same SortOrder strings.
Option Explicit On 

Imports System.Windows.Forms
Imports DT
Imports Common
Imports Common.Nls
Imports Common.Globals2
Imports Common.RemoteClass
Imports DT.DataAccess
Imports Common.Globals3

Public Class OURSPARE005Slip
    Inherits OURSPARE005_Slip_Fields

    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()

        TableName = "OURSPARE005"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARE005_ID"
        IdentityField = "OURSPARE005_ID"
        FormTitle = "Ourspare005 Slip"

        AssociatedForms.Clear()

        ' Direct mode is hidden and never auto-adds at end of file, uses DTMain, and calls
        ' InitFields before creating the connection; interactive mode creates the connection
        ' first.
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

            ' Interactive instances use the separate "P" connection, which the Commit and Close
            ' calls elsewhere in this class act on.
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()

            ' The add hooks are attached only in interactive mode, so a direct instance neither
            ' resets defaults nor raises NewSlipCreate when a row is added.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#Region "Events"
    Public Event DataChangedEvent(tableName As String, e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
#End Region
    Dim Loading As Boolean
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(deDriver As Object, str As String)
    End Sub
    Public Sub Setup3()
    End Sub
    Public Sub PopulatePrintFieldsOnSlip()
    End Sub
    Public Function IsActiveSlip() As Boolean
    End Function
    ''' <summary>
    ''' Shared helper that hands the table name, an empty discriminator and the "IsActive" column to
    ''' Crud. It then closes the P connection unless the caller asks to keep it open, for example
    ''' while looping over several tables.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim descriminator As String = ""

        Crud.SetIsActiveForAllSlips_Code("Ourspare005", companyNumber, descriminator, initMode, "IsActive", "")

        If Not leaveConnectionOpen Then
            CloseTaxslipConnectionP()
        End If
    End Sub
    ''' <summary>
    ''' Returns False only when the status is outside the SLIPSTATUS list and fixing is off; in that
    ''' case the status text is left unchanged. With fixing on, FixInvalid gets "O" as its fallback,
    ''' then the text is derived: "C" gives CANCELLED, "A" gives AMENDED, any other code gives an
    ''' empty string.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        If Not IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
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
    ''' <summary>
    ''' Gives "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Both known sort orders show Name1ToPrint. An unknown order shows a message but still returns
    ''' that name, so callers always receive a value.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE005_ID"
                Return _Name1ToPrint
            Case "NAME1TOPRINT"
                Return _Name1ToPrint
        End Select

        ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
        Return _Name1ToPrint
    End Function
    ''' <summary>
    ''' Same choice as the overload above, but read from a row returned by GetPickListSql, whose
    ''' column list includes Name1ToPrint.
    ''' </summary>
    Public Function GetPickListItemName(dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE005_ID"
                Return dr("Name1ToPrint")
            Case "NAME1TOPRINT"
                Return dr("Name1ToPrint")
        End Select

        ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
        Return dr("Name1ToPrint")
    End Function
    Public Function GetPickListSql() As String
        ' An empty SortOrder is stored back as the identity field, so later calls see
        ' "OURSPARE005_ID" too.
        If SortOrder = "" Then SortOrder = IdentityField

        Select Case SortOrder.ToUpper
            Case "OURSPARE005_ID"
                ' Single quotes in the company number are doubled, so O'Brien becomes O''Brien
                ' inside the literal.
                Return "Select Name1ToPrint,OURSPARE005_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "NAME1TOPRINT"
                Return "Select Name1ToPrint,OURSPARE005_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select

        ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
        Return "Select Name1ToPrint,OURSPARE005_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
    End Function
    ''' <summary>
    ''' The second value of each entry is the SortOrder string that GetPickListSql and
    ''' GetPickListItemName match after upper-casing.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "OURSPARE005_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub
    ''' <summary>
    ''' Every field name, the "FIELDNAME" case included, ends up with the same "XX"/"_INTERNAL_"
    ''' mapping.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "FIELDNAME"
        End Select
        Return New CalculationMappings("XX", "_INTERNAL_", "")
    End Function
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
#Region "XXX"
    ''' <summary>
    ''' Runs from BeforeAdd after InitFields. When the snapshot is enabled, the new slip inherits
    ''' province and country from the slip last recalculated.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub
#End Region
#Region "Common calls to all components"
    Public Sub Dispose()
        ' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' return early while the object is disposed.
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
        ' Removes a half-entered slip while it still belongs to the old company.
        DeleteIncompleteSlip()
    End Sub
    Public Sub CompanyNumberChanged2()
        ' Turning the snapshot off stops the old company's province and country from reaching
        ' slips added under the new company.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub
    Public Sub InitOneSlip(x As OURSPARE005Slip, source As String)
        ' Fixing runs before scanning, so the print fields are populated from a corrected status.
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub
    Public Sub ScanOneSlip(x As OURSPARE005Slip)
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub FixOneSlip(x As OURSPARE005Slip)
        x.isValid(True)
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        ' While IgnoreLoseFocus is set, no recalculation runs; Activated clears the flag.
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return

        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Once any of the eight fields checked by blankform holds text, an auto-added slip is no
        ' longer a candidate for cancelling, so the status note is cleared.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks "no item recorded yet". Seeding it here keeps the first pass from raising a
        ' picklist update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        ' An update ("U") is sent only when the displayed name changes, for example Name1ToPrint
        ' going from SMITH to SMYTH.
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                PreviousPickListItem = GetPickListItemName()
                RaiseEvent MaintainPicklistEvent("U", OURSPARE005_ID, PreviousPickListItem)
            End If
        End If

        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)  'company page
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)  'ded page

        ' An empty SIN hides the warning; only a non-empty SIN that fails IsValidSIN shows it.
        If _SIN.Length <> 0 And IsValidSIN(_SIN) = False Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ScanOneSlip(Me)

        ' Refreshing the snapshot on every recalculation is what lets InitFieldsDef copy these
        ' values to the next added slip.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, ActionType.AdhocCreate)

        NeedToResetTabStops = False

        ' The row is written last, after status text and print fields have been derived.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Only writes debug lines; no dependent data is recalculated here.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As ActionType)
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub
    Public Sub Activated(declass As Object)
        ' IgnoreLoseFocus is consumed once: this activation is skipped and the flag reset.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If
        If CheckForNoCurrentCompany() Then Return
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(declass As Object)
        ' Recalculating and writing the row before the commit puts the current edits into the
        ' committed transaction.
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' AfterDelete checks this flag, so a deletion during closing shows no "no more slips"
        ' message and raises no second close request.
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
        Me.NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.NewSlipCreate)
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        ' Field defaults are reset first, then the company number and snapshot values are laid
        ' over them.
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, ActionType.DeleteSlip)
    End Sub
    Public Sub AfterDelete()
        ' Only the deletion of the last slip, outside closing and company changes, closes the
        ' form.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    ''' <summary>
    ''' Carries province and country from the slip last recalculated to the next added one; Enabled
    ''' marks whether the values are usable.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
    End Structure
    Dim SS As Snapshot

    Public Sub FlipForm()
    End Sub
    Private Function blankform() As Boolean
        ' Whitespace-only values count as blank because the joined string is trimmed.
        If (_FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal).Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Overrides Sub CopyAddress()

    End Sub
    Public Overrides Sub PasteAddress()

    End Sub
#End Region
#Region "Clones and MenuNames"
#Region "Standard Clones"

    Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the summary form at position 1.
        OpenFormRequest("Ourspare005SUM", 1, -1)
    End Sub

#End Region
    ''' <summary>
    ''' Jumps to a control on a linked form using the sender's Tag in the form "FORM.CONTROL" or
    ''' "FORM.CONTROL.POSITION". For example "Company.Name1.2" gives form COMPANY, control _NAME1
    ''' and position 2. Any failure, such as a Tag with too few parts or a control that isn't found,
    ''' ends in the message box.
    ''' </summary>
    Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim s As System.Array
            Dim s0 As String
            Dim formName As String
            Dim ctlName As String
            Dim nPosition As Integer
            Dim ctlObject As Control

            s = Split(sender.Tag, ".")
            formName = s(0).ToString.ToUpper
            ctlName = s(1).ToString.ToUpper
            ' The control name gets an underscore prefix before GControl looks it up.
            If Not ctlName.StartsWith("_") Then ctlName = "_" & ctlName

            If s.Length = 3 Then
                nPosition = s(2)
            Else
                nPosition = 1
            End If
            OpenFormRequest(formName, nPosition, -1)

            If formName = "OURSPARE005SUM" Then
                Dim f As New OURSPARE005Summary(True, False)
                ' The instance whose control is focused is the associated one returned here, not
                ' the one just constructed.
                f = GetAssociatedDeClass(formName)

                ctlObject = f.GControl(ctlName)    'Use this to get your control
                ctlObject.Focus()   'set focus to it
            ElseIf formName = "COMPANY" Then
                Dim f As New Company(True, False)
                f = GetAssociatedDeClass(formName)

                ctlObject = f.GControl(ctlName)    'Use this to get your control
                ctlObject.Focus()   'set focus to it
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub

#End Region

End Class
