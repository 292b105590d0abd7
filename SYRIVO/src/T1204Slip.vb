Imports Excel = SYRIVO.My.Excel8.Interop
Imports System.Data.SqlClient
Imports Common
Imports DT
Imports System.IO
Imports System.Windows.Forms
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraPrinting
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel

Public Class T1204Slip
    Inherits T1204_Slip_Fields

#Region " Fields "
    Private Loading As Boolean
    ''' <summary>
    ''' Values from the last slip calculated: year, province and country. When Enabled,
    ''' InitFieldsDef copies them into each new slip. Opening and a company change clear Enabled, so
    ''' they don't carry over into another company or a fresh session.
    ''' </summary>
    Private SS As Snapshot

#End Region

#Region " Events "

    ''' <summary>
    ''' raised after a change to data in a declass
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <remarks>note that this is a generic parameter because it needs to pass information from all forms up to the main form via T1BaseForm</remarks>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    ''' <summary>
    ''' raised when the user wants to close the app, only when forms are locked in <see cref="T1BaseForm"/>
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks>closing is handled in the form because only the form knows if it is locked</remarks>
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' used to maintain a file containing all the current picklist items
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <param name="slipId"></param>
    ''' <param name="itemName"></param>
    ''' <remarks>U (update) and D (delete) are the only 2 supported values for mode</remarks>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' used to load a picklist into the picklist combo on <see cref="T1BaseForm"/> 
    ''' </summary>
    ''' <remarks></remarks>
    Public Event LoadPicklistEvent()

#End Region

#Region " Constructors "

    ''' <summary>
    ''' isDirect builds a hidden slip on the normal connection, with no picklist and no add
    ''' handlers. Otherwise it is the data-entry form on the P connection, with its summary form
    ''' linked.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)

        TableName = "T1204"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        ' Rows are keyed by company number plus the identity field.
        Key2Name = TableName & "_ID"
        IdentityField = TableName & "_ID"

        FormTitle = TableName & " slip"
        AssociatedForms.Clear()

        If isDirect Then

            AutoAddAtEof = False
            ToBeDisplayed = False

            InitFields() ' Buffer the fields
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Normal)

            'NEW Code to create the CRUD link for usage at a later time
            DTCrudx = DataAccessInterface.DTMain

        Else

            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add(TableName & "SUM")

            DataAccessInterface.CreateTaxslipConnectionP("")

            'NEW Code to create the CRUD link for usage at a later time
            DTCrudx = DataAccessInterface.DTMainP

            InitFields() ' Buffer the fields

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd


        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

#End Region

#Region " ICrud Implementation "

    Public Sub Setup()

        CompanyNumber = Globals.CurrentCompanyNumber

    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        ' Only the summary form gets a T1204Summary; any other name adds nothing.
        If str = "T1204SUM" Then
            deDriver.Add(New T1204Summary(True, False))
        End If

    End Sub


    Public Sub Setup3()


    End Sub

    Public Sub PopulatePrintFieldsOnSlip()

        _Name1ToPrint = Trim(_Name1)
        _Name2ToPrint = Trim(_Name2)

    End Sub

    Public Function IsActiveSlip() As Boolean


        ' Keep this in step with activeExpression in SetIsActiveForAllSlips. The slip is active
        ' when the two amounts don't cancel out, so 100 and -100 give an inactive slip.
        Return _ServicePayments + _MixedPayments <> 0

    End Function


    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
        ' SQL twin of IsActiveSlip. The stored IsActive flag must match whether it was set row by
        ' row or in bulk.
        Dim activeExpression As String = "ServicePayments + MixedPayments <> 0"
        SetIsActiveForAllSlips_Code("T1204", companyNumber, activeExpression, initMode, "IsActive", "")

        ' Callers that go on to other work on the same connection pass True so it stays open.
        If Not leaveConnectionOpen Then
            DataAccessInterface.CloseTaxslipConnectionP()
        End If


    End Sub


    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(_RecType, "T1204RECIPIENTTYPE") Then
            If FixIfInvalid Then
                _RecType = FixInvalid("_RECTYPE", "T1204RECIPIENTTYPE", "1")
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

        ' Derived after validation, so the status is always a valid code here. "O", the default,
        ' gives no status text.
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

        ' Every property gets the same setting.
        Return "X"

    End Function

    Public Function GetPickListItemName() As String

        Return _Name1ToPrint

    End Function

    Public Function GetPickListItemName(ByVal dr As DataRow) As String

        Return dr("Name1ToPrint")

    End Function

    Public Function GetPickListSql() As String

        If SortOrder = "" Then SortOrder = IdentityField
        ' Single quotes in the company number are doubled to keep the literal intact. With no sort
        ' chosen, items come back in entry order, by identity.
        Return "Select Name1ToPrint,T1204_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

    End Function

    ''' <summary>
    ''' load the Sort Options combo
    ''' </summary>
    ''' <param name="combo"></param>
    ''' <remarks>note that we always add Field Entry Sequence as the first option, this is because this is their sequence when we insert a slip</remarks>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()
        With combo.Items
            ' Entry sequence is listed first because new slips are inserted in that order.
            .Add(New Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "T1204_ID"))
            .Add(New Globals2.SlipSortOrder(Globals.EF("Name", "Nom"), "Name1ToPrint"))
        End With


    End Sub


    ''' <summary>
    ''' returns the calculation mapping for a field
    ''' </summary>
    ''' <param name="fieldName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings

        Dim fieldIdToMatch As String
        Dim s As Globals2.CalculationMappings


        fieldIdToMatch = fieldName.ToString.ToUpper

        ' Every field gets this same mapping whatever name is passed.
        s = New Globals2.CalculationMappings("XX", "_INTERNAL_", "")

        Return s

    End Function

    ''' <summary>
    ''' display the print preview form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PrintThisForm()

        RemoteClass.PrintThisForm(Me)

    End Sub

    ''' <summary>
    ''' initialize not null fields in the current Dt0 declass.
    ''' </summary>
    ''' <remarks>has to be run after InitFields</remarks>
    Public Sub InitFieldsDef()

        CompanyNumber = Globals.CurrentCompanyNumber
        _SlipStatus = "O"
        _RecType = "1"
        _OkToEmailSlip = True

        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._country
        End If

    End Sub


    ''' <summary>
    ''' close our Crud object and its associated Form object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose()

        ' Set before DisposeMe so that DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' exit early during teardown.
        Suspended = True 'ATRACK6436 11/11/2011
        DisposeMe()

    End Sub

    ''' <summary>
    ''' standard Revert method to reset the current slip
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub


    ''' <summary>
    ''' gets run after the company number changes
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CompanyNumberChanged2()

        ' Stops a new slip in the new company from inheriting year, province and country from the
        ' old one.
        SS.Enabled = False

        RaiseEvent LoadPicklistEvent()

    End Sub

    Public Sub InitOneSlip(ByVal x As T1204Slip, ByVal source As String)

        ' Codes are fixed first, then the last name is upper-cased. scanoneslip then rebuilds the
        ' print names and defaults the year.
        x.fixoneslip(x)
        x._LastName = x._LastName.ToUpper
        x.scanoneslip(x)

    End Sub

    Public Sub scanoneslip(ByVal x As T1204Slip)

        ' A slip saved with year 0 is given 2012.
        If x._Year = 0 Then x._Year = CInt("2012")
        PopulatePrintFieldsOnSlip()

    End Sub

    ''' <summary>
    ''' initialize one slip during downloads (e.g. searching) for incomplete data
    ''' </summary>
    ''' <param name="x"></param>
    ''' <remarks></remarks>
    Public Sub fixoneslip(ByVal x As T1204Slip)

        x.isValid(True)

    End Sub

    ''' <summary>
    ''' DoCalculationsOnThisDataEntryForm recalculates the current slip, refreshes the form and saves the row.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' Activated resets this flag once, so only this one pass is skipped.
        If IgnoreLoseFocus Then
            Exit Sub ' used by BulkUpdateControl to stop code getting run twice due to invoking ShowModalDialog from here
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        Dim T As New OurTimer
        T.StartTimer()
        T.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Once any identifying field has data, a pending cancel of the new slip is dropped. The
        ' slip is then kept rather than discarded.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        ' Must run before the picklist check, because the picklist name is the trimmed print name.
        PopulatePrintFieldsOnSlip()

        'run picklist code
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()

        If PickListOn Then

            ' "!@!" marks no previous value. The first pass only records the name, and later
            ' passes raise an update only when the printed name really changed.
            If PreviousPickListItem <> GetPickListItemName() Then

                RaiseEvent MaintainPicklistEvent("U", Me.T1204_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        ' The warning shows only for a non-empty SIN that fails the check. A blank SIN hides it.
        If _SIN.Length <> 0 And Not Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If


        ' Stored on the row so it agrees with the bulk update in SetIsActiveForAllSlips.
        _IsActive = IsActiveSlip()

        scanoneslip(Me)


        ' Taken after scanoneslip so a defaulted year is what the next new slip gets.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _Year
        SS._country = _Country

        'Refresh the form
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)
        NeedToResetTabStops = False
        ' Runs last so the saved row holds the validated codes, print names and IsActive flag.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T.ElapsedTimeAsString & ")")

    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim T As New Common.OurTimer

        T.StartTimer()
        T.RestartTimer()


        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & T.ElapsedTimeAsString & ")")

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & T.ElapsedTimeAsString & ")")

    End Sub


    ''' <summary>
    ''' this event is raised when the user comes back to this form
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks></remarks>
    Public Sub Activated(ByVal declass As Object)

        'CANNOT HAVE A LineNumberTrace here, causes the menu not to work and the program can short crash.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
        Else
            If CheckForNoCurrentCompany() Then Exit Sub
            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            ' Reloads the current row so edits made elsewhere while away show up.
            If Me.DataLoadedInClass Then RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' this event is raised when the focus moves away from this form
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks></remarks>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        ' The slip is recalculated and saved before the commit, so the commit includes the latest
        ' edits.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()

        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
        ' Commit first. A slip left incomplete is then removed so it isn't kept as a blank record.
        DeleteIncompleteSlip()

    End Sub

    Public Sub BeforeNavigate()

        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()

        SS.Enabled = False
        NeedToResetTabStops = True 'note that this needs to be set every time we open the form (in case a user sets a tabstop option on the current screen and then flips to a different form and then back to this screen

    End Sub

    Public Sub AfterAdd()

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)

    End Sub

    ''' <summary>
    ''' This event handler is invoked when we add a new slip
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BeforeAdd()

        ' Buffer the Fields
        InitFields()
        ' Defaults are applied after InitFields has reset the buffer. In the other order they
        ' would be cleared.
        InitFieldsDef()

    End Sub

    ''' <summary>
    ''' This event handler is invoked when we delete an existing slip.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete)
    End Sub

    ''' <summary>
    ''' This event handler is invoked after we delete an existing slip.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AfterDelete()

        ' Only deleting the last slip by the user asks to close the form. Deletes during closing
        ' or a company change don't.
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

#Region " Overrides "

    Private Function blankform() As Boolean

        ' Whitespace-only entries count as blank. Address lines, province and country are not
        ' checked, so a slip with only an address counts as blank.
        If (_FirstName & _LastName & _Initial & _Name1 & _Name2 & _SIN & _City & _Postal).Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Overrides Sub CopyAddress()

        AddressSnapshot.Clear()

        ' if we are using one name line, then the second name fields will be blank..

        AddressSnapshot.Firstname1 = _FirstName
        ' This slip has one name line, so the second name fields are always copied as blank.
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

        ' Pasted values go through the same validation, refresh and save as typed ones.
        DoCalculationsOnThisDataEntryForm("")

    End Sub

#End Region

#Region " Code Blocks "

    Public Sub CodeBlock1(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)

        VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)

        RemoteClass.OpenFormRequest("T1204SUM", 1, -1)

    End Sub

#End Region

#Region " Structures "

    ''' <summary>
    ''' Holds only what InitFieldsDef copies forward; Enabled says whether it has been filled since
    ''' the form opened.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _country As String
    End Structure

#End Region


End Class
