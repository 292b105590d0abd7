Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.RemoteClass
Imports Common.ProgrammersModeVariables
Imports Common.RatesConstants

Public Class R18Slip
    Inherits R18_Slip_Fields


#Region "Manage"

    Private Loading As Boolean

#Region "Snapshot"
    Private Structure Snapshot
        Dim Enabled As Boolean

        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
        Dim _RecType As String

    End Structure
    Private SS As Snapshot

#End Region 'Snapshot

#Region "Events"

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

#End Region 'Events

#End Region 'Manage


#Region "New"

    ''' <summary>
    ''' With isDirect the instance is hidden, has no pick list, does not auto-add, uses DTMain, and
    ''' registers no add handlers. Otherwise it is displayed, uses DTMainP and the R18SUM form.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()

        TableName = "R18"
        ' Two keys, CompanyNumber and R18_ID, so each slip row belongs to one company.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "R18_ID"


        IdentityField = "R18_ID"
        FormTitle = "RL-18 Slip"

        AssociatedForms.Clear()

        'if this is a reference access, we don't use this class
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
            AssociatedForms.Add("R18SUM")

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            'last since it calls beforeAdd
            InitFields()

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#End Region 'New

#Region "Events"

#Region "Setup"

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        Select Case str
            ' Only R18SUM is recognized. Any other name adds nothing to deDriver.
            Case "R18SUM".ToUpper
                deDriver.Add(New R18Summary(True, False))
        End Select

    End Sub

    Public Sub Setup3()
    End Sub

#End Region 'Setup

#Region "PopulatePrintFieldsOnSlip"

    'Populate any fields that are part of the slip visually and print copy
    '  but are NOT represented in Slip fields that are intended to be displayed to users.
    '  The intent is to avoid calculating values on an actual printout because "you should never
    '  do on paper what you cannot do quickly and easily on the computer".
    Public Sub PopulatePrintFieldsOnSlip()
        ' Type 1 builds one person's name, type 2 builds two, and types 3 and 4 use the free-form
        ' Name1/Name2. Any other type leaves both print names unchanged. Example: LAST, FIRST and
        ' Q give "LAST, FIRST Q".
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
            Case Else
        End Select


        'sometimes this gets orphaned - let's clean it up
        If _Name1ToPrint.Trim = "," Then _Name1ToPrint = ""
        If _Name2ToPrint.Trim = "," Then _Name2ToPrint = ""

        ' Report code R prints as status O, A as A, and D as C. Any other code leaves _SlipStatus
        ' unchanged.
        Select Case _ReportCode
            Case "R"
                _SlipStatus = "O"
            Case "A"
                _SlipStatus = "A"
            Case "D"
                _SlipStatus = "C"
        End Select
    End Sub

#End Region 'PopulatePrintFieldsOnSlip

    ' Called when trying to decide whether to show the slip or not if the current company is changed.
    Public Function IsActiveSlip() As Boolean
        ' A slip is active when proceeds are nonzero or the four quantities sum to nonzero.
        ' Because they are summed, values that cancel out (5 and -5) give 0 and count as inactive.
        ' Keep this in step with myClause in SetIsActiveForAllSlips.
        Return _ProceedsOfDisposition <> 0 Or (_NumberOfSecurities + _FaceValue + _CostOrBookValue + _NumberOfSecuritiesReceived) <> 0
    End Function

    ' called by .aspx.vb code after an upload or similar situation where isActive values need to be recalculated
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, _
                                             Optional ByVal leaveConnectionOpen As Boolean = False, _
                                             Optional ByVal initMode As String = "")
        ' Same rule as IsActiveSlip, written as SQL, so a bulk recalculation marks the same slips
        ' active as the form does one at a time.
        Dim myClause As String = _
             "ProceedsOfDisposition <> 0 Or " & _
             "(NumberOfSecurities + FaceValue + CostOrBookValue + NumberOfSecuritiesReceived) <> 0"
        Crud.SetIsActiveForAllSlips_Code("R18", companyNumber, myClause, initMode, "IsActive", "")
        ' The connection is closed unless the caller asks to keep it open for further work.
        If Not leaveConnectionOpen Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If

    End Sub

#Region "isValid"

    ''' <summary>
    ''' Without fixIfInvalid it returns False at the first bad code and leaves _SlipStatusText as it
    ''' was. With fixIfInvalid, bad codes are replaced through FixInvalid with defaults "1" and "R",
    ''' and the result is always True.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(_RecType, "R18RECIPIENTTYPE") Then
            If fixIfInvalid Then
                _RecType = FixInvalid("_RECTYPE", "R18RECIPIENTTYPE", "1")
            Else
                Return False
            End If
        End If

        If Not Lists.IsValidListItem(_ReportCode, "SLIPSTATUSRL") Then
            If fixIfInvalid Then
                _ReportCode = FixInvalid("_REPORTCODE", "SLIPSTATUSRL", "R")
            Else
                Return False
            End If
        End If
        ' The text comes from _SlipStatus, not _ReportCode, so it reflects the last
        ' PopulatePrintFieldsOnSlip run. Status "O" gives empty text.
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
#End Region 'isValid

#Region "GetTabStopSetting"
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' note that this can also receive _INTERNAL_ for a control that isn't in a format....

        ' this routine is run on a CUSTOM_TAB_STOP slip when all the slips are displayed (summary page)
        ' Certain cases will not be tabbed to. All others should be reset to 
        ' all x's (Text.DEA1_FIELD).

        '  "H" to hide the control
        '  "P" to prevent the control from tabbing - not an issue in new UI
        '  "N" to avoid playing with the tabstop (no action)
        '  "X" to enforce a resetting to TabStop = TRUE (usually from "P" to "X")

        Return "X"
    End Function

#End Region

    ' NOTE - whenever this code changes, check the overload of GetPickListItemName(ByVal dr As DataRow) as well. 
    '      This is used as part of CopySlips and needs the same order that selectcommand1 in ListForm uses.
    ' return the value displayed to the user for this slip
    Public Function GetPickListItemName() As String
        ' Both overloads must give the same text for the same slip. An unknown sort order shows a
        ' message and falls back to the name alone. SIN order gives the SIN, a colon and space,
        ' then the name.
        Select Case SortOrder.ToUpper
            Case "R18_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select

    End Function

    ' return the value displayed to the user for a slip given as a data row
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        ' The columns read here come from GetPickListSql. The "SIN" column is selected only by the
        ' SIN query, so this needs the matching sort order.
        Select Case SortOrder.ToUpper
            Case "R18_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case "SIN"
                Return dr("SIN") & ": " & dr("Name1ToPrint")
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr("Name1ToPrint")
        End Select

    End Function

    ' NOTE - whenever this code changes, check the overload of GetPickListSql(ByVal rowsFrom As String) as well. 
    '      This is used as part of CopySlips and needs the same order that selectcommand1 in ListForm uses.
    ' 
    ' Caller expects to get in return:
    '   Db.ItemName
    '   Db.SlipId not necessarily the identity field!
    ' See GetPicklistItemName, above
    Public Function GetPickListSql() As String
        ' An empty SortOrder becomes R18_ID, which is entry order. SortOrder is placed directly
        ' after ORDER BY, so it must be a column name. Single quotes in the company number are
        ' doubled to keep it inside the SQL string literal.
        If SortOrder = "" Then SortOrder = IdentityField        'default to the datarow id
        Select Case SortOrder.ToUpper
            Case "R18_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,R18_ID  from " _
                    & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "SIN"
                Return "Select SIN,Name1ToPrint,R18_ID  from " _
                    & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,R18_ID  from " _
                    & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select


    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()
        ' The second value of each option becomes SortOrder. It must match a Case in
        ' GetPickListSql and both GetPickListItemName overloads.
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "R18_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New SlipSortOrder(EF("S.I.N.", "N.A.S."), "SIN"))

    End Sub

#Region "CalculationMappings"

    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function

#End Region 'CalculationMappings

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

#Region "InitFieldsDef"

    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        ' Current CompanyNumber is set, you can now do other initialization if you need.
        _RecType = "1"
        _ReportCode = "R"
        _OkToEmailSlip = True


        ' Snapshot values override the defaults set above. After Opening or a company change SS is
        ' disabled, so the first new slip gets the plain defaults.
        If SS.Enabled Then
            _TaxYear = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
            _RecType = SS._RecType
        End If

        If ToBeDisplayed Then
            UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
            UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)
        End If


    End Sub
#End Region 'InitFieldsDef

#End Region 'Events

#Region "Code"

#Region "Overrides"

#Region "Dispose"

    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

#End Region 'Dispose

    Public Sub Revert()
        RevertSlip(False)
    End Sub

#Region "Reverting"

    Public Sub Reverting()

    End Sub
#End Region 'Reverting

#Region "CopySlips"

#Region "BeforeCompanyNumberChanged"

    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

#End Region 'BeforeCompanyNumberChanged

#Region "CompanyNumberChanged"

    Public Sub CompanyNumberChanged2()
        ' Disabling the snapshot stops values from the previous company carrying into the first
        ' slip of the new one.
        SS.Enabled = False

        RaiseEvent LoadPicklistEvent()
    End Sub

#End Region 'CompanyNumberChanged

#Region "MANAGE_PICKLISTS"
#End Region 'MANAGE_PICKLISTS

#End Region 'copy slips

#Region "Init"

    ''' <summary>
    ''' Codes are fixed first, then last names and initials are upper-cased (first names stay as
    ''' typed). The scan then fills the tax year and print fields.
    ''' </summary>
    Public Sub InitOneSlip(ByVal x As R18Slip, ByVal source As String)

        x.FixOneSlip(x)
        x._LastName1 = x._LastName1.ToUpper
        x._LastName2 = x._LastName2.ToUpper
        x._Initial1 = x._Initial1.ToUpper
        x._Initial2 = x._Initial2.ToUpper

        x.ScanOneSlip(x)

    End Sub

#Region "Scan"

    Public Sub ScanOneSlip(ByVal x As R18Slip)
        ' Only a zero year is replaced. Any other year stays as entered.
        If x._TaxYear = 0 Then x._TaxYear = CInt("2012")

        PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub FixOneSlip(ByVal x As R18Slip)

        x.isValid(True)
    End Sub

#End Region 'Scan

#End Region 'Init

#Region "DoCalculationsOnThisDataEntryForm"

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim sw As New OurTimer
        sw.StartTimer()
        sw.RestartTimer()

        ' Returns before any field, control or row is touched while this form or the company
        ' control is suspended.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If

        Dim isBlank As Boolean
        Dim rowCount As Integer

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        isBlank = blankform()
        ' A blank form leaves PotentialCancelAdd as it is. Only a form with some name, address,
        ' SIN, city or postal entry clears it.
        If Not isBlank Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()

        'get the PickList item name (if not set)
        '  If user undoes a change to a picklist item's item name, we want to set the PreviousPickListItemName variable here
        '  so that as we go from A to B to A not the virst change from A to B is NOT issued.
        '   CHECK UpdateListItem
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()

        ' throws an event which rewrites the description for the associated RLINDEX rec....
        If PickListOn Then
            ' The event fires only when the displayed item text changed, keyed by R18_ID as a
            ' Double. PreviousPickListItem is updated so the same change is not sent twice.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", CType(R18_ID, Double), GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        'do validity checks on fields that should have FixInvalid({field name},"{default value}") called
        isValid(True)

        'populate company name
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmNameManyPages("CompanyNameH", "text", CompanyObject._Name1, 2)


        ' The boolean passed with "VISIBLE" is the value given to that property. Type 2 shows SIN2
        ' and both people's last, first and initial fields, and hides Name1/Name2.
        If _RecType = "2" Then
            'EMPLOYER
            'if employer, then T4 slip will always be joint (type 2)

            'hide / show second SIN
            HideElement("_SIN2", True, 2, "VISIBLE")

            'hide the names on the 2nd slip and on both slips
            For rowCount = 1 To 2
                HideElementbyElmName("R18_C_LBL1", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_C_LBL2", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_NAME1", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_NAME2", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_LASTNAME1", True, rowCount, "VISIBLE")
                HideElementbyElmName("R18_LASTNAME2", True, rowCount, "VISIBLE")
                HideElementbyElmName("R18_FIRSTNAME1", True, rowCount, "VISIBLE")
                HideElementbyElmName("R18_FIRSTNAME2", True, rowCount, "VISIBLE")
                HideElementbyElmName("R18_INITIAL1", True, rowCount, "VISIBLE")
                HideElementbyElmName("R18_INITIAL2", True, rowCount, "VISIBLE")


            Next

        Else
            HideElement("_SIN2", False, 2, "VISIBLE")
            'for employers there is no separate 1st and 2nd slips, so 
            '   show the _NAME field and hide the _LASTNAME1, etc fields
            Dim hideAll As Boolean = False
            ' With hideAll True (type 1), person 1's name parts get True and Name1/Name2 get
            ' False. Types 3 and 4 get the reverse. Person 2's fields and SIN2 get False for every
            ' type but 2, matching how PopulatePrintFieldsOnSlip builds names.
            If _RecType = "1" Then hideAll = True

            'searchordername control
            For rowCount = 1 To 2

                HideElementbyElmName("R18_C_LBL1", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_C_LBL2", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_LASTNAME2", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_FIRSTNAME2", False, rowCount, "VISIBLE")
                HideElementbyElmName("R18_INITIAL2", False, rowCount, "VISIBLE")

                HideElementbyElmName("R18_NAME1", Not hideAll, rowCount, "VISIBLE")
                HideElementbyElmName("R18_LASTNAME1", hideAll, rowCount, "VISIBLE")
                HideElementbyElmName("R18_FIRSTNAME1", hideAll, rowCount, "VISIBLE")
                HideElementbyElmName("R18_INITIAL1", hideAll, rowCount, "VISIBLE")
                HideElementbyElmName("R18_NAME2", Not hideAll, rowCount, "VISIBLE")
            Next
        End If

        ' The original serial is enabled only for report code A, and the MM serial only for code
        ' D, on both the main page and page 2.
        If ToBeDisplayed Then UControl("_SerialOriginal", "Enabled", _ReportCode = "A")
        If ToBeDisplayed Then UControlOnPage("_SerialOriginal", "Enabled", _ReportCode = "A", 2)
        If ToBeDisplayed Then UControl("_SerialMM", "Enabled", _ReportCode = "D")
        If ToBeDisplayed Then UControlOnPage("_SerialMM", "Enabled", _ReportCode = "D", 2)

        'turn on a message label if the sin on the slip is an invalid sin
        If _SIN.Length <> 0 And Not IsValidSIN(_SIN) Then
            UControlByElmNameManyPages("INVALIDSIN", "visible", True, 2)
        Else
            UControlByElmNameManyPages("INVALIDSIN", "visible", False, 2)
        End If

        'turn on a message label if the sin on the slip is an invalid sin
        If _SIN2.Length <> 0 And Not IsValidSIN(_SIN2) Then
            UControlByElmNameManyPages("INVALIDSIN2", "visible", True, 2)
        Else
            UControlByElmNameManyPages("INVALIDSIN2", "visible", False, 2)
        End If

        If ToBeDisplayed Then
            UControlByElmName("ORIGINAL_ADDRESS", "text", _Address1 & " " & _Address2, -1)
            UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", _Address1 <> "" Or _Address2 <> "", -1)
        End If

        ' Recomputed on every pass so the stored flag follows the same rule as
        ' SetIsActiveForAllSlips.
        _IsActive = IsActiveSlip()

        ' This runs PopulatePrintFieldsOnSlip again, so names and status reflect any codes that
        ' isValid just replaced.
        ScanOneSlip(Me)

        ' Snapshot is taken after each pass. InitFieldsDef copies year, province, country and
        ' recipient type from it into the next new slip.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _TaxYear
        SS._Country = _Country
        SS._RecType = _RecType

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, ActionType.Update)
        ' reset it in case the ALT-C, ALT-N eventually gets to a custom tab form (allows us to RESET tabstops on all controls
        NeedToResetTabStops = False


        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

    End Sub

#End Region 'DoCalculationsOnThisDataEntryForm

    ' handles updates to other linked files if changed. Like R1301 in a T1135SLIP.
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim sw As New OurTimer
        sw.StartTimer()
        sw.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")
    End Sub

#Region "Update other linked files within company"
#End Region 'Update other linked files within company

#Region "Standard code for GenericDataEntryRecordType"

#Region "Activated"

#Region "Activated"
    Public Sub Activated(ByVal declass As Object)
        ' The first activation after an ignored focus loss only clears the flag and skips the
        ' refresh and status updates.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' 03aug09
        ' handles the problem of calling QueryData when it has already been run, but didn't do the refresh
        ' usually set at the UserControl Leave (basically control focus off)
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
#End Region 'Activated

#Region "Deactivated"
    ''' <summary>
    ''' The current slip is recalculated before committing so its latest values are included. The
    ''' commit does not close the connection.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
#End Region 'Deactivated

#Region "Closing"
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

        DeleteIncompleteSlip()

    End Sub
#End Region 'Closing

#Region "BeforeNavigate"
    Public Sub BeforeNavigate()
        'we can be in this routine when values are changed on a child form so commit the transaction so that 
        '    the values that have already been updated are visible to a 2nd connection (otherwise it will appear that they arent updating...
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)  ' not closed but committed...then reopened automatically if needed
    End Sub
#End Region 'BeforeNavigate

#Region "Opening"
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub
#End Region 'Opening

#End Region 'Activated

#Region "AddDeleteRevert"

#Region "AddRevertDelete"

#Region "BeforeAdd"
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.AddRecord)

    End Sub

    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()

    End Sub

#End Region 'BeforeAdd

#Region "BeforeDelete"
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, ActionType.DeleteRecord)


    End Sub

#End Region 'BeforeDelete

    Public Sub AfterDelete()
        ' The message and close request happen only when the last slip is deleted by the user, not
        ' during closing or a company change.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

#End Region 'AddRevertDelete

#End Region 'AddDeleteRevert

#Region "PageChanging"

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region 'PageChanging

    Public Sub FlipForm()
    End Sub
#End Region 'GenericDataEntryRecordType 

#Region "Blank"
    ''' <summary>
    ''' Only name parts, address lines, SIN, city and postal code count. A slip holding only
    ''' amounts, province, country or SIN2 is blank.
    ''' </summary>
    Private Function blankform() As Boolean
        Dim optionsForBlank As String

        optionsForBlank = _LastName1 & _FirstName1 & _Initial1 & _LastName2 & _FirstName2 & _Initial2 & _Name1 & _Name2 & _Address1 _
                & _Address2 & _SIN & _City & _Postal
        If optionsForBlank.Trim.Length = 0 Then Return True Else Return False


    End Function
#End Region 'Blank

#Region "Copy/Paste Address"
    Public Overrides Sub CopyAddress()
        ' Names and address are copied, but not SIN or amounts. Clearing first means no field from
        ' an earlier copy survives.
        AddressSnapshot.Clear()

        AddressSnapshot.Name1 = _Name1
        AddressSnapshot.Name2 = _Name2
        AddressSnapshot.Firstname1 = _FirstName1
        AddressSnapshot.FirstName2 = _FirstName2
        AddressSnapshot.LastName1 = _LastName1
        AddressSnapshot.LastName2 = _LastName2
        AddressSnapshot.Initial1 = _Initial1
        AddressSnapshot.Initial2 = _Initial2

        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country

    End Sub
    '**********************************************************************

    Public Overrides Sub PasteAddress()
        _Name1 = AddressSnapshot.Name1
        _Name2 = AddressSnapshot.Name2
        _FirstName1 = AddressSnapshot.Firstname1
        _FirstName2 = AddressSnapshot.FirstName2
        _LastName1 = AddressSnapshot.LastName1
        _LastName2 = AddressSnapshot.LastName2
        _Initial1 = AddressSnapshot.Initial1
        _Initial2 = AddressSnapshot.Initial2

        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country

        ' Recalculating rebuilds print names and field visibility for the pasted recipient type,
        ' then writes the row.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region 'Copy/Paste Address

#End Region 'Overrides

#End Region 'Code

#Region "OBSOLETE_CODE"
    Public Sub CodeBlock1(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("R18SUM", 1, -1)
    End Sub
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sTemp As String
        Dim ControlName As String
        Try
            ' The tag is "FORM.FIELD" or "FORM.FIELD.PAGE", and page defaults to 1. For example,
            ' "R18SUM.Total.2" targets control "_TOTAL" on page 2 of R18SUM. Any failure shows one
            ' message.
            Dim sDestination As Array = Split(sender.Tag, ".")


            ControlName = sDestination(0).ToString.ToUpper
            sTemp = sDestination(1).ToString.ToUpper
            If Not sTemp.StartsWith("_") Then sTemp = "_" & sTemp
            Dim page As Integer
            If sDestination.Length = 3 Then
                page = sDestination(2)
            Else
                page = 1
            End If
            OpenFormRequest(ControlName, page, -1)
            If ControlName = "R18SUM" Then
                Dim myObject As New R18Summary(True, False)
                myObject = GetAssociatedDeClass(ControlName)
                Dim myControl As System.Windows.Forms.Control
                myControl = myObject.GControl(sTemp)
                myControl.Focus()
            ElseIf ControlName = "COMPANY" Then
                Dim myObject As New Company(True, False)
                myObject = GetAssociatedDeClass(ControlName)
                Dim myControl As System.Windows.Forms.Control
                myControl = myObject.GControl(sTemp)
                myControl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub


#End Region 'OBSOLETE_CODE
End Class
