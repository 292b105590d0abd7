Option Strict Off
Option Explicit On

Imports Common.Declarations
Imports Common.Constants
Imports System.Runtime.InteropServices
Imports Common.RemoteClass
Imports Common.ProgrammersModeVariables
Imports Common.CompanyNumberControl
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports DT.DataAccess
Imports Common.Language
Imports Common

''' <summary>
''' Data-entry slip for the OURSPARE002 table, keyed by company number plus the OURSPARE002_ID
''' identity. One instance serves either as a displayed form with a pick list or, when isDirect, as
''' a hidden record holder.
''' </summary>
Public Class OURSPARE002Slip
    Inherits OURSPARE002_Slip_Fields

    Dim Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' Remembers the province and country from the last completed calculation so a newly added slip
    ''' can inherit them. It is only used while Enabled is True.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
    End Structure

    Dim SS As Snapshot

    'Sub New
    Sub New(Optional ByVal isDirect As Boolean = False)

        TableName = "OURSPARE002"        'name of the data table                        REQ'D TO SAVE CHANGES
        KeyCount = 2
        Key1Name = "CompanyNumber"       'name of the key field(s)                      REQ'D TO SAVE CHANGES
        Key2Name = "OURSPARE002_ID"       'name of the key field(s)                      REQ'D TO SAVE CHANGES
        IdentityField = "OURSPARE002_ID"

        'to change default title...
        FormTitle = "Ourspare002 Slip"         'name to display at the top of the slip - overrides datadictionary replacement and can return Dictionary entry when blank.

        AssociatedForms.Clear()

        'whether slip is initialized as enabled or disabled
        If isDirect Then
            ' The direct branch uses the DTMain connection with no pick list and no add handlers.
            ' The displayed branch below uses DTMainP.
            AutoAddAtEof = False          'for OurSearch
            ToBeDisplayed = False         'for OurSearch
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True         'ensure control tab stops are not disturbed (by recurring calls to Activated, for example)
            UseBackgroundWorkerOnUpdate = True  'run the update code for this slip in a separate thread...for performance reasons
            AutoAddAtEof = True
            CanHavePickList = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            ' These handlers are wired only for displayed slips, so a direct instance never gets
            ' the InitFieldsDef defaults when a record is added.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", ("NEW " & Me.TableName & " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    ' Initialize or reset a newly added slip with programmatic defaults
    'e.g.  _Rate = 1.0, _Year = Now.Year
    Public Sub Setup()
        'company number passing is no longer a security risk! 
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    End Sub

    Sub Setup3()    'done for fields marked as "readOnly"

    End Sub

    Sub PopulatePrintFieldsOnSlip()

    End Sub
    '----------------------------------

    Function IsActiveSlip() As Boolean


    End Function

    ' Set inactive all slips for this company number. Use to reset the active
    ' flag to false if the program shut down and left slips as active.
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String,
                                             Optional ByVal leaveConnectionOpen As Boolean = False,
                                             Optional ByVal initMode As String = "")
        Dim org2 As String = ""
        SetIsActiveForAllSlips_Code("Ourspare002", companyNumber, org2, initMode, "IsActive", "")

        ' The P connection stays open only when the caller asks for it, so several of these calls
        ' can be batched.
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        ' Without fixIfInvalid, an unknown status returns False before the status text is
        ' refreshed. With it, the status becomes "O" and the method always returns True.
        If Not IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If

        ' Only C and A produce a banner text. Every other valid status, including the "O"
        ' fallback, clears it.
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

    Public Function GetPickListItemName() As String

        ' Both known sort orders label items by Name1ToPrint. An unknown sort order still returns
        ' that name after the message, so the list keeps a label.
        Select Case SortOrder.ToUpper()
            Case "OURSPARE002_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " + Me.TableName, "")
                Return _Name1ToPrint
        End Select

    End Function

    Public Function GetPickListItemName(ByVal dr As DataRow) As String

        Select Case SortOrder.ToUpper()
            Case "OURSPARE002_ID", "NAME1TOPRINT"
                ' The row must carry a Name1ToPrint column, which GetPickListSql always selects.
                Return (dr("Name1ToPrint"))
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " + Me.TableName, "")
                Return (dr("Name1ToPrint"))
        End Select

    End Function
    '
    Public Function GetPickListSql() As String

        ' An empty sort order is written back as the identity field, so later GetPickListItemName
        ' calls see "OURSPARE002_ID" and not the invalid-order branch.
        If SortOrder = "" Then
            SortOrder = Me.IdentityField
        End If

        Select Case SortOrder.ToUpper()
            Case "OURSPARE002_ID", "NAME1TOPRINT"
                ' Single quotes in the company number are doubled, so O'Neil becomes O''Neil
                ' inside the literal.
                Return "Select Name1ToPrint,OURSPARE002_ID " &
                       " from " & Me.TableName &
                       " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                ShowMessageBox("Invalid GetPicklistSql - " + Me.TableName, "")
                Return "Select Name1ToPrint,OURSPARE002_ID " &
                       " from " & Me.TableName &
                       " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select

    End Function
    '
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        ' The first entry is the default sort. Its value must match the IdentityField fallback
        ' used in GetPickListSql.
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "OURSPARE002_ID"))                 'default value...keep OURSPARE002_IDid first
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper   'this is called once for each field in the slip
            Case Else
                Exit Select
        End Select
        ' Every field gets the same "XX" / "_INTERNAL_" mapping, so no field has a slip-specific
        ' calculation.
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    End Function

    Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    '
    'Called explicitely AFTER the control set had been "blanked"
    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber    'get latest company number
        ' Province and country are carried forward only after a calculation pass has run since
        ' Opening or the last company change.
        If SS.Enabled Then
            'many cases are not commented on - but we need to retain relationships such as _Province and _Country
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub

    'This form is closing
    Public Overloads Sub Dispose()
        ' Suspended is set first so that DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' exit early during the Closing and Deactivate events raised by disposal.
        Suspended = True
        DisposeMe() 'base class. Will raise Closing and Deactivate events.
    End Sub

    'In case of error in EDIT mode, revert to previous contents
    Sub Revert()
        RevertSlip(False)
    End Sub

    'The Edit has been reverted
    Sub Reverting()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' This runs before the switch, so the uncommitted slip is removed under the company it
        ' belongs to.
        DeleteIncompleteSlip()  'when the company number is changed, remove uncommitted slip.
    End Sub
    Public Sub CompanyNumberChanged2()
        ' Disabling the snapshot keeps the old company's province and country out of slips added
        ' under the new company.
        SS.Enabled = False                  'disable the slip...cannot display slip until all files are OPEN again.
        RaiseEvent LoadPicklistEvent()
    End Sub

    ' One time init for this slip. Perform all data manipulations and integrity fixes in this method and nowhere else!
    ' Only does not change properties of fields.
    ' dr0 and _dr may or may not yet be populated...they ARE populated first as the fields are being accessed.

    Sub InitOneSlip(ByVal x As SYRIVO.OURSPARE002Slip, ByVal source As String)
        'fix up the slip to adapt to changes in the data dictionary since the data was persisted
        x.FixOneSlip(x)
        'should contain defaults not specific to any one slip...values that are not the same for every user of the slip should be avoided here
        'this code should not break even if all the field propertues are changed in the data dictionary
        x.ScanOneSlip(x)
    End Sub

    Sub ScanOneSlip(ByVal x As SYRIVO.OURSPARE002Slip)
        'populate all the fields that the user should not have to provide data for
        PopulatePrintFieldsOnSlip()
    End Sub

    Sub FixOneSlip(ByVal x As SYRIVO.OURSPARE002Slip)
        ' Invalid statuses are repaired to "O" here rather than rejected.
        x.isValid(True)
    End Sub

    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t1 As New OurTimer
        t1.StartTimer()

        t1.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        'initialize blank data entries

        If Not blankform() Then
            ' A slip with any name, address, SIN, city or postal text is no longer a candidate for
            ' cancelling the add, so the pending note is cleared.
            If Me.AutoAddAtEof Then
                If Me.PotentialCancelAdd Then
                    SetStatusNote("")
                    Me.PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks a pick-list item that has not yet been initialised.
        If Me.PreviousPickListItem = "!@!" Then Me.PreviousPickListItem = GetPickListItemName() 'init the value to the current record
        If Me.PickListOn Then
            If Me.PreviousPickListItem <> GetPickListItemName() Then
                Me.PreviousPickListItem = GetPickListItemName()
                RaiseEvent MaintainPicklistEvent("U", OURSPARE002_ID, Me.PreviousPickListItem)
            End If
        End If


        ' Because fixIfInvalid is True, this always returns True and calculation continues.
        If Not isValid(True) Then
            'if an area stops doing calculations due to an invalid entry, it will have to be handled when OK pressed
        End If


        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 2)

        ' An empty SIN hides the flag. And evaluates both sides, so IsValidSIN is still called
        ' with an empty SIN.
        If _SIN.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)

        End If


        ScanOneSlip(Me)
        ' The snapshot is taken only after a full pass, so the next added slip inherits these
        ' values.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)  'will call calcs on next screen for each record after first...

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.dataChanging)

        NeedToResetTabStops = False

        ' The row is written after the dataChanging event has been raised.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & t1.ElapsedTimeAsString & ")")
    End Sub

    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t1 As New OurTimer
        t1.StartTimer()

        t1.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        'no data to calculate for this
        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & Me.TableName & " ( " & t1.ElapsedTimeAsString & ")")
        myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & t1.ElapsedTimeAsString & ")")

    End Sub

    Sub Activated(ByVal declass As Object)

        ' IgnoreLoseFocus is consumed here: the flag is cleared and this one activation is
        ' skipped.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()  'is pending and will be replaced shortly
        End If

    End Sub

    Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        ' Recalculation runs before the commit, so the committed row includes the latest
        ' calculated values.
        DoCalculationsOnThisDataEntryForm("")   'make sure we pick up changes made by others
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Sub Closing()
        'This flag only gets set true when user selects File-Close.
        'It is used in the Closing event to avoid doing any figures
        'or imports as the form is closing
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

        DeleteIncompleteSlip()
    End Sub

    Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.dataAdding)
    End Sub

    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()
        RaiseEvent DataChangedEvent(Me.TableName, ActionType.dataDeleting)
    End Sub

    Sub AfterDelete()
        ' When the last record is deleted, the form asks to be closed, but not while it is already
        ' closing or the company is changing.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberChanging Then
            ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If

    End Sub

    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Sub FlipForm()

    End Sub

    Private Function blankform() As Boolean
        ' Returns True when the name, address, SIN, city and postal fields are all empty or
        ' whitespace after concatenation.
        If (_FirstName + _LastName + _Initial + _Address1 + _Address2 + _SIN + _City + _Postal).Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If

    End Function


    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '>Changes
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

    Public Overrides Sub CopyAddress()

    End Sub

    Public Overrides Sub PasteAddress()

    End Sub

    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        '>Changes
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~


    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        '>Changes
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        '>Changes
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        OpenFormRequest("Ourspare002SUM", 1, -1)

    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        '>Changes
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        Try
            Dim linkToForm As String
            Dim linkToField As String
            Dim linkToSlipId As Integer

            ' The tag has the form FORM.Field[.SlipId]. For example, "COMPANY.Name1.2" gives form
            ' COMPANY, field _NAME1 and slip 2, and "OURSPARE002SUM.Total" gives slip 1. A tag
            ' without a dot, or a non-numeric slip id, throws and ends in the message below.
            Dim parts As Array = Split(sender.Tag, ".")
            linkToForm = parts(0).ToString.ToUpper
            linkToField = parts(1).ToString.ToUpper
            If Not linkToField.StartsWith("_") Then linkToField = "_" & linkToField

            ' With more than three parts, the slip id falls back to 1.
            If parts.Length = 3 Then
                linkToSlipId = CInt(parts(2))
            Else
                linkToSlipId = 1
            End If

            ' The form is opened first so its associated class can be looked up. Only the summary
            ' and company forms get field focus afterwards.
            OpenFormRequest(linkToForm, linkToSlipId, -1)

            If linkToForm = "OURSPARE002SUM" Then
                Dim targetClass As New OURSPARE002Summary(True, False)
                targetClass = GetAssociatedDeClass(linkToForm)

                Dim c As Control
                c = targetClass.GControl(linkToField)
                c.Focus()
                Exit Sub
            End If

            If linkToForm = "COMPANY" Then
                Dim targetClass As New Company(True, False)
                targetClass = GetAssociatedDeClass(linkToForm)

                Dim c As Control
                c = targetClass.GControl(linkToField)
                c.Focus()
                Exit Sub
            End If


        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub

End Class
