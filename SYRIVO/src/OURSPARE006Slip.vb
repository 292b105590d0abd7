' Drives data entry for one OURSPARE006 slip, a row keyed by company number plus an identity
' column, and keeps the form, the picklist and the database row in step. The constructor picks one
' of two modes. In direct mode the instance is hidden and uses the normal connection. In displayed
' mode it uses the picklist connection with background updates and add hooks.
' DoCalculationsOnThisDataEntryForm is the hub that form events funnel into: it validates the
' status, refreshes the company name and SIN warning, saves province and country into the SS
' snapshot, raises DataChangedEvent and writes the row with UpdateRow. The SS snapshot lets a
' newly added slip inherit the last edited slip's province and country until Opening or a company
' change disables it.
Option Explicit On
Option Strict Off


Imports System.Windows.Forms.Control

Imports CDTCrud
Imports Common
Imports Common.Globals
Imports Common.ProgrammersModeVariables
Imports Common.RatesConstants
Imports DT
Public Class OURSPARE006Slip : Inherits OURSPARE006_Slip_Fields


    Dim Loading As Boolean

    ''' <summary>
    ''' Raised with Edit after every recalculation, with Add after an add and with Delete before a
    ''' delete, so listeners can refresh views of this table.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

#Region "Creation and Initialization of Class"

    ''' <summary>
    ''' In direct mode the fields are initialised before DTCrudx is chosen. In displayed mode the
    ''' connection is created first, then the fields are initialised.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.new()

        TableName = "OURSPARE006"

        ' The composite key is CompanyNumber plus OURSPARE006_ID. The identity column also serves
        ' as the default picklist sort.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARE006_ID"
        IdentityField = "OURSPARE006_ID"

        FormTitle = "Ourspare006 Slip"
        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
            DTCrudx = DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            InitFields()
            'link to the base class events
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            ' The add hooks are wired only in displayed mode, so a direct instance neither resets
            ' defaults before an add nor raises the Add event.
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber

    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ''Do nothing
    End Sub
    Public Sub Setup3()
        '' Do nothing
    End Sub
#End Region

#Region "Public Methods"

    Public Sub PopulatePrintFieldsOnSlip()

    End Sub

    Public Function IsActiveSlip() As Boolean
    End Function

    ''' <summary>
    ''' Marks the IsActive column for the company's Ourspare006 rows through the shared Crud helper
    ''' with empty selection criteria. It then closes the picklist connection unless the caller asks
    ''' to keep it open.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim selectionCriteria As String = ""
        Call Crud.SetIsActiveForAllSlips_Code("Ourspare006", companyNumber, selectionCriteria, initMode, "IsActive", "")
        If leaveConnectionOpen = False Then DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

    ''' <summary>
    ''' An unknown status either fails at once, leaving _SlipStatusText untouched, or with
    ''' fixIfInvalid is replaced through FixInvalid with "O". The status text is then derived: "C"
    ''' gives CANCELLED, "A" gives AMENDED, and anything else, such as "O", gives an empty string.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        ''********* SLIPSTATUS *********
        If Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") = False Then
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
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' Returns the same setting for every property, whatever name is passed.
        Return "X"
    End Function

    Public Function GetPickListItemName() As String
        ' Both recognised sort orders label picklist items by Name1ToPrint. An unknown sort order
        ' shows a message but still returns that name.
        Select Case SortOrder.ToUpper
            Case "OURSPARE006_ID"
                Return _Name1ToPrint
            Case "NAME1TOPRINT"
                Return _Name1ToPrint
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select
    End Function


    ''' <summary>
    ''' Mirrors the parameterless overload for a picklist row. The row must carry a Name1ToPrint
    ''' column, which GetPickListSql always selects.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE006_ID"
                Return dr("Name1ToPrint")
            Case "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr("Name1ToPrint")
        End Select

    End Function

    Public Function GetPickListSql() As String
        ' Assigning the identity field here persists, so later calls to GetPickListItemName also
        ' see OURSPARE006_ID rather than an empty sort order.
        If SortOrder = "" Then SortOrder = IdentityField

        Select Case SortOrder.ToUpper
            Case "OURSPARE006_ID"
                ' Single quotes in the company number are doubled before it is embedded in the
                ' literal, e.g. O'Neil becomes O''Neil.
                Return "Select Name1ToPrint,OURSPARE006_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

            Case "NAME1TOPRINT"
                Return "Select Name1ToPrint,OURSPARE006_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,OURSPARE006_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select
    End Function

    ''*******************************************************************************
    ''  Display Sort options on the toolbar
    ''********************************************************************************
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, _
        ByVal currentSortOrder As String)
        combo.Items.Clear()
        ' The second argument of each option is the sort column that GetPickListSql and
        ' GetPickListItemName recognise.
        combo.Items.Add(New Common.Globals2.SlipSortOrder(TextDataEntrySequence, "OURSPARE006_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))

    End Sub

    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        ' Every field name falls to the same mapping, so all recalculation runs in _INTERNAL_ with
        ' code "XX".
        Select Case fieldName.ToString.ToUpper
            Case Else
                ''perform in _INTERNAL_ as no field has changed
                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

#End Region

#Region "Private Methods"

    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        ' Province and country are inherited only while SS.Enabled is set.
        ' DoCalculationsOnThisDataEntryForm sets it after a slip is edited, and Opening and
        ' CompanyNumberChanged2 clear it.
        With SS
            If .Enabled Then
                _Prov = ._Prov
                _Country = ._Country
            End If
        End With

    End Sub

    Public Sub Dispose()
        ' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' exit early while the instance is being disposed.
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
        '' Do nothing
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    Public Sub CompanyNumberChanged2()
        ''Reload lookups on company number change
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    Public Sub InitOneSlip(ByVal x As OURSPARE006Slip, ByVal source As String)
        ' Validation with fixing runs before the scan, so print fields are populated from a
        ' corrected status.
        x.FixOneSlip(x)

        x.ScanOneSlip(x)
    End Sub

    Public Sub ScanOneSlip(ByVal x As OURSPARE006Slip)
        PopulatePrintFieldsOnSlip()

    End Sub
    Public Sub FixOneSlip(ByVal x As OURSPARE006Slip)
        x.isValid(True)

    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' Exits without recalculating when a control key in the previous form set this flag.
        ' Activated is where the flag is reset.
        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim t = New OurTimer
        t.StartTimer()
        t.RestartTimer()
        ' No recalculation, event or row update happens while the company selector or this slip is
        ' suspended.
        If CompanyNumberControl.Suspended = True Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Typing into a form that is no longer blank counts as real data, so a pending cancel-add
        ' is withdrawn and the status note cleared.
        If blankform() = False Then
            If AutoAddAtEof Then
                If PotentialCancelAdd = True Then
                    '' if user starts typing new form then reset cancel add flag to false
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        '' set picklist settings
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If
        If Me.PickListOn Then
            If Not PreviousPickListItem = GetPickListItemName() Then
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ' Fixing the status here means the row written by UpdateRow below always has a status that
        ' passed the list check or was replaced with "O".
        isValid(True)
        CheckCompanyObject(True)
        ' The company name is pushed into occurrences 1 and 2 of CompanyNameH only when the form
        ' is displayed.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", _
               CompanyObject._Name1, 1)


        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", _
               CompanyObject._Name1, 2)


        ' The invalid-SIN marker is shown only for a non-empty SIN that fails IsValidSIN. An empty
        ' SIN hides it.
        If Me._SIN.Length <> 0 And Not IsValidSIN(Me._SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ScanOneSlip(Me)
        ' Snapshots this slip's province and country so that the next BeforeAdd, through
        ' InitFieldsDef, can default a new slip to them.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country

        ''''refresh screens
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Edit) '' 1=Edit

        NeedToResetTabStops = False

        ' Writes the recalculated field values back to the current row after listeners have been
        ' told of the edit.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' This slip has no dependent data, so apart from the suspension check the call only logs its
    ''' entry and exit.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim t = New OurTimer
        t.StartTimer()
        t.RestartTimer()
        If CompanyNumberControl.Suspended = True Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(ByVal declass)

        ''Abort if control key was pressed in the previous form
        If IgnoreLoseFocus Then
            ' The flag is consumed once here, so the next activation proceeds normally.
            IgnoreLoseFocus = False

            '' Do not reset position indicator so activated form will know what was pressed
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()


        ' Reloads from the database only when data is already loaded, so the current row reflects
        ' changes made in other forms.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

        ' Leaving the form recalculates and saves the row, then commits the picklist connection so
        ' the edits are persisted.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' FormIsClosing is set before the incomplete slip is deleted, so AfterDelete does not show
        ' the no-more-slips message or request a close during shutdown.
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
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add) '' 3=Add
    End Sub

    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete) '' 2=Delete
    End Sub
    Public Sub AfterDelete()

        ' After the last slip is deleted the user is told and the form asks to close, except while
        ' closing or during a company change.
        If Me.RecordCount = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            '' You just deleted the last slip
            RemoteClass.ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub


    Public Sub PageChanging()
        ''details changed in subpart of form
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub


    ''' <summary>
    ''' Treats a slip as blank when the eight name, address and SIN fields concatenate to whitespace
    ''' only, e.g. _City = "  " with the rest empty still counts as blank.
    ''' </summary>
    Private Function blankform() As Boolean
        Dim Change As String
        Change = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal


        If Change.Trim.Length = 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Holds values carried between slips of this instance. Enabled says whether the province and
    ''' country may be copied into a new slip.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String

    End Structure
    Private SS As Snapshot
    Public Overrides Sub CopyAddress()

    End Sub
    Public Overrides Sub PasteAddress()

    End Sub

#End Region
    Public Sub CodeBlock1(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Opens the summary form at occurrence 1.
        RemoteClass.OpenFormRequest("Ourspare006SUM", 1, -1)
    End Sub

    ''' <summary>
    ''' The sender's Tag has the form FORM.field or FORM.field.occurrence. For example,
    ''' "Company.Name1.2" gives form COMPANY, control _NAME1 and occurrence 2. The form is opened,
    ''' and for the summary or company form the named control receives focus. Any exception, such as
    ''' a malformed tag, falls to the message box.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim fldArray As Array
            fldArray = Split(sender.Tag, ".")
            Dim ctrlName As String
            Dim formName As String
            Dim occurance As Integer
            formName = fldArray(0).ToString.ToUpper
            ctrlName = fldArray(1).ToString.ToUpper

            ' Control names are looked up with a leading underscore, so "NAME1" and "_NAME1"
            ' resolve to the same control.
            If Not ctrlName.StartsWith("_") Then
                ctrlName = "_" & ctrlName
            End If

            If fldArray.Length = 3 Then
                occurance = CInt(fldArray(2))
            Else
                occurance = 1
            End If
            RemoteClass.OpenFormRequest(formName, occurance, -1)
            If formName = "OURSPARE006SUM" Then
                Dim DEObject As OURSPARE006Summary
                DEObject = New OURSPARE006Summary(True, False)
                DEObject = GetAssociatedDeClass(formName)
                Dim ctrlx As Control = DEObject.GControl(ctrlName)
                ctrlx.Focus()
            ElseIf formName = "COMPANY" Then
                Dim DEObject As Company
                DEObject = New Company(True, False)
                DEObject = GetAssociatedDeClass(formName)
                Dim ctrlx As Control = DEObject.GControl(ctrlName)
                ctrlx.Focus()
            End If
        Catch ex As Exception

            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class
