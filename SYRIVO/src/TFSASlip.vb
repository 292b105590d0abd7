Imports Common
Imports Common.CommonSpace

Partial Public Class TFSASlip
    Inherits TFSA_Slip_Fields

#Region "Event Definitions"
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType) ' needs to be handled by forms that display this dataentry form
    Public Event CloseRequestedEvent(sender As Object) ' needs to be handled by forms that display this dataentry form
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
#End Region

#Region "Classes used by this form"

    ''' <summary>
    ''' Carries a field name, its value as text and its type, so that SQL can be built from a list
    ''' of fields. Booleans and dates are held as text, which is why ExtraSqlValue compares against
    ''' "True".
    ''' </summary>
    Private Structure MyField
        'Used to hold a field name and related data in a structure.
        Public FieldName As String
        Public Data As String
        Public DataType As EFT
        Sub New(ByVal fieldName_ As String, ByVal data_ As String, Optional ByVal dataType_ As EFT = EFT.StringType)
            FieldName = fieldName_
            Data = data_
            DataType = dataType_
        End Sub
    End Structure

    ''' <summary>
    ''' Values from the last slip edited, copied into new slips by InitFieldsDef. It is turned off
    ''' on company change and on Opening, so a new company never inherits another company's year,
    ''' province, country or status.
    ''' </summary>
    Private Structure Snapshot
        'Holds the values of the last slip so that a new slip can start with them.
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
        Public _SlipStatus As String
    End Structure

#End Region

#Region "Variable Definitions"

    Private Loading As Boolean 'This is a flag that is used to indicate that the form is loading so skip changed events.
    Private SS As Snapshot
    ''' <summary>
    ''' Number of pages whose controls are updated together. Every control update in this class
    ''' passes it.
    ''' </summary>
    Private TotalPages As Integer = 3
    ''' <summary>
    ''' Set by MLSynchronize and SynchronizeRecords when a full recount of contract totals is due.
    ''' It is cleared only after CalculateRecipientTotals runs.
    ''' </summary>
    Private CalculatedRecipientTotalsNeeded As Boolean = False
    ''' <summary>
    ''' The buttons set this to SyncAll or SyncIdentifier. MLSynchronize puts it back to SyncAll
    ''' after it syncs a changed identifier, so the mode lasts for one change only.
    ''' </summary>
    Private MySyncType As Globals.SyncTypes = Globals.SyncTypes.SyncAll

#End Region

#Region "Development Status"
    '100 Slip design completed
    '110 Calculation mappings done
    '115 Form Layout created
    '120 Tested 
    '130 Validation code completed (Tested)
    '140 Document read (Tested)
    '150 Document print (Tested)
    '160 Single slip mode (Tested)
    '170 Multi slip mode (Tested)
    '180 Is Active functionality
    '190 Slip summary and receipts summary updates
    '200 List datagrid (Tested)
    '210 Setup definition (if applicable)
    '220 Data Source setup
    '230 Name and sort index setup 
    '300 Basic Regression Test completed
    '1000 Add remaining fields (if applicable)
#End Region

#Region "Standard Properties and Methods for all classes and forms"

    ''' <summary>
    ''' With isDirect, the class only holds record data. It uses the closed DTMain connection, has
    ''' no pick list and adds no add handlers. Otherwise it is a full data entry form on DTMainP.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False)
        'isDirect should be set to true if this is being used by the edit aread to create a class that will immediately be filled in with data from an record, and not used to actually create a new blank form
        '************
        '* Required *
        '************
        'Initialize your instance
        TableName = "TFSA"
        ' Rows are keyed by company number plus TFSA_ID.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "TFSA_ID"
        IdentityField = "TFSA_ID"
        FormTitle = "TFSA Slip"

        AssociatedForms.Clear() 'This and the add statements tell the program which forms depend on this table.
        '*****************


        If isDirect Then
            '*************************
            '* Required for NEW data *
            '*************************
            '* These lines are required for code that access the data definitions for a field such as the length
            '* unless the code is going to call initfields or setup
            'set autoaddateof = false so that calculations can be done without a record available
            AutoAddAtEof = False 'after add of a new record, there is a blank record at the end of the file
            ToBeDisplayed = False 'Is the form visible on the screen yet
            'Set access for all data fields for this table, to allow access to properties for this table
            InitFields()
            ' The direct path starts the connection closed and uses DTMain. Normal entry uses
            ' DTMainP.
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
            DTCrudx = DT.DataAccessInterface.DTMain
            '*****************************
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            '*********************************
            '* Required for NORMAL data entry *
            '*********************************
            AutoAddAtEof = True 'after add of a new record, there is a blank record at the end of the file
            CanHavePickList = True
            ' Only the normal entry path marks the summary form as depending on this table.
            AssociatedForms.Add("TFSASUM")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            'Set access for all data fields for this table, to allow access to properties for this table
            'unless the code is going to call initfields or setup.
            InitFields()
            ' BeforeAdd resets fields and defaults before a new record is created. AfterAdd tells
            ' listening forms that a record was added.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
            '**************** Only for data entry forms that do add/delete/read
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        '******************************
        '* Add each new Company to DB *
        '******************************
        Me.CompanyNumber = Globals.CurrentCompanyNumber
        '***************************
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        '*********************************************************
        '* Define relationship between tables - used for caching *
        '*********************************************************
        If str = "TFSASUM".ToUpper Then deDriver.Add(New TFSASummary(True, False))
        '********************************
    End Sub

    Public Sub Setup3()
        'Override the setup3 sub in the Crud class if you want to do any additional setup on the data table.
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
        ' Trims are applied to last and first names only. For example, "Smith ", "John", "A" gives
        ' "Smith, John A". The comma is always present, even when both names are empty.
        _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
        ' The comma is added only when the former spouse last name has characters. A blank last
        ' name with "Ann" gives "Ann".
        _FormerSpouseNameToPrint = Trim(_FormerSpouseLastName) & IIf(Trim(_FormerSpouseLastName.Length) > 0, ", ", "") & Trim(_FormerSpouseFirstName)
        _DeceasedNameToPrint = Trim(_DeceasedLastName) & IIf(Trim(_DeceasedLastName.Length) > 0, ", ", "") & Trim(_DeceasedFirstName) & " " & _DeceasedInitial
    End Sub

    ''' <summary>
    ''' Returns True when the summed amounts are non-zero or when _IdentInactive is set. Amounts of
    ''' opposite sign that cancel to zero give False.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        '***************
        '* Customize as needed.
        Return (_ContributionAmount + _WithdrawalAmount + _MarriageBreakdownTransferOut + _MarriageBreakdownTransferIn + _AcquisitionOfNonQualified + _WithdrawalOfNonQualified + _FairMarketValueAtDeath + _CalendarYearEndFairMarketValue <> 0) Or _IdentInactive
    End Function

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        ' This expression must stay in step with IsActiveSlip, so that the stored IsActive agrees
        ' with what the form computes.
        Dim isActiveClause As String = "(ContributionAmount + WithdrawalAmount + MarriageBreakdownTransferOut + MarriageBreakdownTransferIn + AcquisitionOfNonQualified + WithdrawalOfNonQualified + FairMarketValueAtDeath + CalendarYearEndFairMarketValue) <> 0 Or IdentInactive"
        Crud.SetIsActiveForAllSlips_Code("TFSA", companyNumber, isActiveClause, initMode, "IsActive", "")
        ' Callers updating many companies can keep the connection open between calls.
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub
    ''********** code to handle validation of field values

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        '********************
        '* Customize Fields *
        '********************
        Dim status As String

        ' An unknown status becomes "O" when fixIfInvalid is set. Without it, the method returns
        ' False before the status text is set.
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If

        ' Only C and A have printed text. Any other status prints blank.
        status = _SlipStatus
        If status = "C" Then
            _SlipStatusText = "CANCELLED"
        ElseIf status = "A" Then
            _SlipStatusText = "AMENDED"
        Else
            _SlipStatusText = ""
        End If

        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        'Return key to indicate if this field "X", "8" or "" (blank is not use tabstops, different value indicates the tab index)
        Return "X"
    End Function

    '******* Code to add items to pick list 'change only as required
    Public Function SortableDate(ByVal theDate) As String
        ' Empty, non-date and 1/1/1900 values all show " No date". Real dates show month and day
        ' only, with no year: 7 March gives "(03/07)".
        If Globals.IfNotDate(theDate, "X") = "X" Then Return " No date"
        If theDate = #1/1/1900# Then Return " No date"
        Return "(" & Month(theDate).ToString.PadLeft(2, "0") & "/" & Microsoft.VisualBasic.Day(theDate).ToString.PadLeft(2, "0") & ")"
    End Function

    ''' <summary>
    ''' The text built here must match the DataRow overload for the same sort order. DoCalculations
    ''' compares this value with PreviousPickListItem to decide whether to update the list.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "TFSA_ID", "TFSA_ID,TRANSACTIONDATE"
                Return _Name1ToPrint & " - " & SortableDate(_TransactionDate.ToShortDateString)
            Case "NAME1TOPRINT", "NAME1TOPRINT,TRANSACTIONDATE"
                Return _Name1ToPrint & " - " & SortableDate(_TransactionDate.ToShortDateString)
            Case "SIN", "SIN,TRANSACTIONDATE"
                Return _SIN & ": " & _Name1ToPrint & " - " & SortableDate(_TransactionDate.ToShortDateString)
            Case "CONTRACTNUMBER", "CONTRACTNUMBER,TRANSACTIONDATE"
                Return _ContractNumber & ": " & _Name1ToPrint & " - " & SortableDate(_TransactionDate.ToShortDateString)
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select
    End Function

    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Dim myDate As Date
        ' A null date maps to 1/1/1900, which SortableDate shows as " No date".
        If IsDBNull(dr.Item("TransactionDate")) Then
            myDate = #1/1/1900#
        Else
            myDate = dr.Item("TransactionDate")
        End If
        Select Case SortOrder.ToUpper
            Case "TFSA_ID", "TFSA_ID,TRANSACTIONDATE"
                Return dr.Item("Name1ToPrint") + " - " + SortableDate(myDate.ToShortDateString)
            Case "NAME1TOPRINT", "NAME1TOPRINT,TRANSACTIONDATE"
                Return dr.Item("Name1ToPrint") + " - " + SortableDate(myDate.ToShortDateString)
            Case "SIN", "SIN,TRANSACTIONDATE"
                Return dr.Item("SIN") & ": " & dr.Item("Name1ToPrint") + " - " + SortableDate(myDate.ToShortDateString)
            Case "CONTRACTNUMBER", "CONTRACTNUMBER,TRANSACTIONDATE"
                Return dr.Item("ContractNumber") & ": " & dr.Item("Name1ToPrint") + " - " + SortableDate(myDate.ToShortDateString)
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr.Item("Name1ToPrint")
        End Select
    End Function

    Public Function GetPickListSql() As String
        ' An empty sort order falls back to TFSA_ID, entry order.
        If SortOrder = "" Then SortOrder = IdentityField
        ' Each SELECT must include every column that GetPickListItemName(DataRow) reads for the
        ' same sort order. SortOrder is appended as-is to ORDER BY, so it has to be one of the
        ' listed values.
        Select Case SortOrder.ToUpper
            Case "TFSA_ID", "TFSA_ID,TRANSACTIONDATE"
                Return "Select Name1ToPrint,TFSA_ID,TransactionDate " & " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "NAME1TOPRINT", "NAME1TOPRINT,TRANSACTIONDATE"
                Return "Select Name1ToPrint,TFSA_ID,TransactionDate " & " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "SIN", "SIN,TRANSACTIONDATE"
                Return "Select SIN,Name1ToPrint,TFSA_ID,TransactionDate " & " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "CONTRACTNUMBER", "CONTRACTNUMBER,TRANSACTIONDATE"
                Return "Select ContractNumber,Name1ToPrint,TFSA_ID,TransactionDate " & " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,TFSA_ID " & " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select
    End Function


    ''' <summary>
    ''' The values here must match the cases in GetPickListSql and GetPickListItemName. Matching
    ''' there is done in upper case, so the mixed case here still matches.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "TFSA_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(Globals.EF("Name", "Nom"), "Name1ToPrint,TransactionDate"))
        combo.Items.Add(New Globals2.SlipSortOrder(Globals.EF("S.I.N.", "N.A.S."), "SIN,TRANSACTIONDATE"))
        combo.Items.Add(New Globals2.SlipSortOrder(Globals.EF("Contract number", "Numéro de contrat"), "ContractNumber,TRANSACTIONDATE"))
    End Sub

    Public Function CalculationMappings(ByVal fieldName) As Globals2.CalculationMappings
        Dim f As String = fieldName.ToString.ToUpper
        ' Every field maps to the same internal mapping, whatever name is passed.
        Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    End Function

    'Printing for freeform report such as read only report rather than data entry form
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    'Initialization 
    Public Sub InitFieldsDef()
        CompanyNumber = Globals.CurrentCompanyNumber
        ' A new slip starts as status "O" with the "No" box of each yes/no pair ticked. The
        ' snapshot then replaces year, province, country and status with the last slip's values.
        _SlipStatus = "O"

        _OkToEmailSlip = True
        ' The contract number stays editable until it is first entered. After that, MLSynchronize
        ' locks it.
        EditIdentifier(True, TotalPages)

        _SuccessorHolderNo = True
        _NewAccountThisYearNo = True
        _AccountClosedThisYearNo = True

        'Sets initial slip record
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
            _SlipStatus = SS._SlipStatus
        End If
    End Sub

    Public Sub Dispose()
        Suspended = True ' kill all timers
        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' An unfinished slip is removed while the old company is still current.
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    'When importing, we need to fix the data as the source did not validate
    Public Sub InitOneSlip(ByVal x As TFSASlip, ByVal source As String)
        'Used when importing data from another program. Different from ScanOneSlip as this is used when converting backup into live data.
        x.FixOneSlip(x) 'InitOneSlip might be called before ScanOneSlip
        ' Last names and initials are stored in upper case. First names are left as entered.
        x._LastName = x._LastName.ToUpper
        x._Initial = x._Initial.ToUpper 'using InitOneSlip to correct imported data
        x._DeceasedLastName = x._DeceasedLastName.ToUpper
        x._DeceasedInitial = x._DeceasedInitial.ToUpper
        x._FormerSpouseLastName = x._FormerSpouseLastName.ToUpper
        x.ScanOneSlip(x)
    End Sub

    Public Sub ScanOneSlip(ByVal x As TFSASlip)
        '*************************************
        '* Customize to handle default years *
        '*************************************
        If x._Year = 0 Then x._Year = "2012"
        '********************************
        PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub FixOneSlip(ByVal x As TFSASlip)
        'Use when converting from one platform to another.
        x.isValid(True)
    End Sub

    ''' <summary>
    ''' Totals every active slip in this company with the same contract number, including this one.
    ''' For example, three active slips with contributions 100, 200 and 300 give 600 and a
    ''' transaction count of 3. When this slip is marked _IdentInactive, all totals stay 0.
    ''' </summary>
    Private Sub CalculateRecipientTotals(ByVal UpdateDatabase As Boolean)
        '*******************************
        '* Customize as needed.
        Dim ds As IDataReader
        Dim LLL As TFSASlip
        Dim str As String

        str = "Select * from TFSA" & _
        " where CompanyNumber='" & Replace(CompanyNumber, "'", "''") & "'" & _
         " AND ContractNumber='" & Replace(_ContractNumber, "'", "''") & "'"
        ds = DTCrudx.GetDR_(str)

        ' One instance is reused for every row read.
        LLL = New TFSASlip(True)
        LLL.USEDTMAINP()
        LLL.CompanyNumber = CompanyNumber

        _TotalNumberOfTransaction = 0
        _TotalHolderContributions = 0
        _TotalHolderWithdrawals = 0
        _TotalHolderTransferOut = 0
        _TotalHolderContributions = 0
        _TotalHolderTransferIn = 0

        If Not _IdentInactive Then
            Do While (ds.Read)
                LLL.LoadFromDataReader2(ds, LLL.OrigValues)
                ' For this slip, the in-memory values are used instead of the stored row, so
                ' unsaved edits count toward the totals.
                If LLL.TFSA_ID = TFSA_ID Then
                    If _IsActive Then
                        _TotalNumberOfTransaction = _TotalNumberOfTransaction + 1
                        _TotalHolderContributions += _ContributionAmount
                        _TotalHolderWithdrawals += _WithdrawalAmount
                        _TotalHolderTransferOut += _MarriageBreakdownTransferOut
                        _TotalHolderTransferIn += _MarriageBreakdownTransferIn
                    End If
                Else
                    If LLL._IsActive Then
                        _TotalNumberOfTransaction = _TotalNumberOfTransaction + 1
                        _TotalHolderContributions += LLL._ContributionAmount
                        _TotalHolderWithdrawals += LLL._WithdrawalAmount
                        _TotalHolderTransferOut += LLL._MarriageBreakdownTransferOut
                        _TotalHolderTransferIn += LLL._MarriageBreakdownTransferIn
                    End If
                End If
            Loop
        End If
        DTCrudx.CloseDR_(ds)

        ' With False, the caller must save and refresh.
        If UpdateDatabase Then
            UpdateRow(Me)
            RefreshDisplay("")
        End If
    End Sub

    ''' <summary>
    ''' The calculations run on every field change, add and move. Any change here runs often and
    ''' must not start another save cycle.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        '************************************************************************************************
        '* This routine will handle calculations, update labels of other controls based on changes in this form
        '* This routine could be called when:
        '* 1. add a record
        '* 2. change any field
        '* 3. move to a new record
        '* Normally, this routine should be fast to avoid delay in response.
        '* Do not update database here to avoid circular reference
        '* To save time in recalculation, exit this routine when called by other fields of the same table if
        '* 1. when there are no changes
        '* Variables:
        '* ContollInFocus is the control currently having focus
        '* MySyncType is the type of field being synchronized (SyncAll, SyncOneField, SyncIdentifier)
        '* OrigValues is the original data values from database or OrigValue("DataFieldName")
        '* MyParamArray is an array of values for MySqlValue/ProcessFieldData
        '***************************************************************************************************
        Dim ElapseTime As OurTimer
        Dim Pass As Integer = 0

        ' This is set while a message box is up, so the focus change from the dialog does not run
        ' the calculations again.
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub 'returns true if no current company

        ElapseTime = New OurTimer()
        ElapseTime.StartTimer()
        ElapseTime.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        '******************
        '* Handle adding blank record as the third, non-existing record in a file:
        If Not blankform() Then
            If AutoAddAtEof Then 'set when declass created. changes to true if form is displayed on screen
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        ' A saved slip cannot lose its contract number. Clearing the field brings back the stored
        ' value.
        If _ContractNumber = "" And GetOrigValue("_ContractNumber", OrigValues) <> "" Then _ContractNumber = GetOrigValue("_ContractNumber", OrigValues)

        ' This check applies only to the rename-all mode and only when both old and new numbers
        ' are non-empty. Renaming onto a number already in use would join two contracts, so the
        ' old number is restored.
        If MySyncType = Globals.SyncTypes.SyncIdentifier Then
            If _ContractNumber <> GetOrigValue("_ContractNumber", OrigValues) And Not _ContractNumber = "" And GetOrigValue("_ContractNumber", OrigValues) <> "" Then
                ' Confirm that the ContractNumber is not already in use with a Predefined dataset

                Dim ds As New DataSet()
                DTCrudx.CreateDataSet(ds, "TFSA", "Select TFSA_ID from TFSA where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and ContractNumber = '" & Replace(_ContractNumber, "'", "''") & "'", Globals.ConnectionAction.None)
                ' Any non-zero row count counts as True.
                If ds.Tables(0).Rows.Count Then
                    _ContractNumber = GetOrigValue("_ContractNumber", OrigValues)
                    IgnoreLoseFocus = True
                    MsgBox(Globals.EF("The new contract number is already in use. Please enter a different number or use the 'Edit One' button to make the change.", "Le nouveau numéro de contrat a déjà été attribué. Veuillez essayer un autre numéro, ou cliquez sur « Éditer cela »."))
                    IgnoreLoseFocus = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' The "!@!" marker means the label has not been read yet.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName() 'first time through we get current value

        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                ' The pick list is told to update only when this slip's label text changes.
                RaiseEvent MaintainPicklistEvent("U", TFSA_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

' Jumped back to once when a contract number is entered for the first time, so totals and sync run
' again with the number in place.
REDO:
        'Do any data validation
        isValid(True)
        '*****************

        FixRelatedCheckBoxesAll()

        CheckCompanyObject(True)

        If ToBeDisplayed Then 'only handle the display
            _IsActive = IsActiveSlip()

            UControlByElmNameManyPages("CompanyNameH", "text", CompanyObject._Name1, TotalPages)

            ' On the second pass, totals are always fully recounted.
            If Pass = 1 Then
                CalculateRecipientTotals(False)
                CalculatedRecipientTotalsNeeded = False
            ElseIf _IsActive <> GetOrigValue("_IsActive", OrigValues) Then
                CalculateRecipientTotals(False)
                CalculatedRecipientTotalsNeeded = False
            ElseIf _IdentInactive = GetOrigValue("_IdentInactive", OrigValues) Then
                _TotalHolderContributions = (_TotalHolderContributions + _ContributionAmount) - GetOrigValue("_ContributionAmount", OrigValues)
                _TotalHolderWithdrawals = (_TotalHolderWithdrawals + _WithdrawalAmount) - GetOrigValue("_WithdrawalAmount", OrigValues)
                _TotalHolderTransferOut = (_TotalHolderTransferOut + _MarriageBreakdownTransferOut) - GetOrigValue("_MarriageBreakdownTransferOut", OrigValues)
                _TotalHolderTransferIn = (_TotalHolderTransferIn + _MarriageBreakdownTransferIn) - GetOrigValue("_MarriageBreakdownTransferIn", OrigValues)
            Else
                ' _IdentInactive changed, so the totals are recounted only if a sync flagged them.
                If CalculatedRecipientTotalsNeeded Then
                    CalculateRecipientTotals(False)
                    CalculatedRecipientTotalsNeeded = False
                End If
            End If

            'sync record
            MLSynchronize()

            ' Pass reaches 1 only from 0, so the REDO loop runs at most twice.
            If _ContractNumber <> "" And GetOrigValue("_ContractNumber", OrigValues) = "" Then
                Pass = Pass + 1
            Else
                Pass = 9
            End If

            DisplayDateAll()
            InvalidSinWarning()
        End If

        FieldEnabling()
        ' Recomputed after FieldEnabling so the stored flag matches the final values.
        _IsActive = IsActiveSlip()

        'make sure large values fit in database.
        LimitMaxValue()

        '*************************************
        '* Customize to handle default years *
        '*************************************
        ScanOneSlip(Me)
        ' Stores the current slip's values as the defaults for the next new slip.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _Year
        SS._Country = _Country
        SS._SlipStatus = _SlipStatus
        '********************************

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        'In many cases, form with pick list needs to be reload to show the new list
        '(REQUIRED) Raise Event (Event is defined at beginning) to indicate data changed to update associated form data thru form.UpdateDependentData()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.ChangeData)
        NeedToResetTabStops = False

        'save data regardless of cncelled (to clear fields that might be cleared)
        UpdateRow(Me)

        If Pass = 1 Then GoTo REDO

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ElapseTime.ElapsedTimeAsString() & ")")
    End Sub

    ''' <summary>
    ''' Only logs. Recalculation happens in DoCalculationsOnThisDataEntryForm.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        '*************************************************************************************************
        '* This should contain code which will be called when data in this declass is updated by others.
        '* Variables 
        '* ActionType is add/change/delete from the updating declass
        '*************************************************************************************************
        'This will rarely need do anything. DoCalculations should be the main entry point
        Dim ElapseTime As New OurTimer()
        ElapseTime.StartTimer()
        ElapseTime.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub ' this is true if the UpdateDependentData is being called as result of a UpdateRow being issued from DoCalculations . . . when data does not really need updating
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & ElapseTime.ElapsedTimeAsString() & ")")

            ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ElapseTime.ElapsedTimeAsString() & ")")
        End If
    End Sub

    Public Sub Activated(ByVal declass As Object)
        '************************
        '* Sets title when form is activated (displayed on screen)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()

        ' Totals are recounted and saved on each activation, picking up slips changed while the
        ' form was inactive.
        CalculateRecipientTotals(True)
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        '**********************************************************************
        '* This is called when this declass is no longer the active form
        ClearPositionIndicator()
        ' Calculations run before the commit so the last edit is included.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        '******************************************
        '* This will be called when the form closes
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        ' This runs after the commit, so an unfinished slip is deleted only after everything else
        ' is saved.
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        'navigating to first, next, last etc. from prior record or another form.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        '***********************************************************************
        '* This routine is run when the form preference is being set
        SS.Enabled = False
        ' Snapshot defaults from an earlier session are not carried into a newly opened form.
        NeedToResetTabStops = True
    End Sub

    'When record is added, this routine is called before calculations
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Add)
    End Sub

    Public Sub BeforeAdd()
        ' InitFields has to come first, or it would clear the defaults set by InitFieldsDef.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Delete)
        ' With amounts zeroed and the slip inactive, the recount leaves this slip out.
        ' MLSynchronize then pushes the reduced totals to the other slips of the contract.
        If ToBeDisplayed Then
            _ContributionAmount = 0
            _WithdrawalAmount = 0
            _MarriageBreakdownTransferIn = 0
            _MarriageBreakdownTransferOut = 0
            _TotalHolderTransferIn = 0
            _TotalHolderTransferOut = 0
            _IsActive = False
            CalculateRecipientTotals(False)
            MLSynchronize()
        End If
    End Sub

    Public Sub AfterDelete()
        ' Deleting the last slip closes the form, except while the form is already closing or the
        ' company is changing.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then 'if this causes problems, need to add more logic.
            RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    ' Place your code here to manage changes within pages that need to occur when you change pages
    ' Example: Company declass has two pages. When the form is filip flopped, the controls on both pages 
    ' are updated with the data.

    Public Sub FlipForm()
    End Sub
    ' This facilitates the stack of slip summaries on one page being clickable to flip

#End Region

#Region "Private Procedures"

    Private Function blankform() As Boolean
        Dim s As String = _ContractNumber 'change as required for key field
        ' A contract number of only spaces counts as blank.
        If s.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Sub CopyAddress()
        '****************************************
        '* Customize to add or remove any fields
        AddressSnapshot.Clear()
        AddressSnapshot.Firstname1 = _FirstName
        ' There is a single holder per slip, so the second-name fields are cleared.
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
        '**************************************
        '* Customize to pull in additional fields.
        _FirstName = AddressSnapshot.Firstname1
        _LastName = AddressSnapshot.LastName1
        _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        ' Pasted address fields are synced to the other slips of the same contract.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Private Sub FixRelatedCheckBoxesAll()
        ' Keeps each yes box and its matching no box consistent.
        FixRelatedCheckBoxes("_NewAccountThisYear", "_NewAccountThisYearNo")
        FixRelatedCheckBoxes("_AccountClosedThisYear", "_AccountClosedThisYearNo")
        FixRelatedCheckBoxes("_SuccessorHolder", "_SuccessorHolderNo")
    End Sub

    Private Sub DisplayDateAll()
        '*************************************************************************
        '* Use to display date fields in Long Form in the target screen fields.
        DisplayDateLong(_TransactionDate, "TransactionDateLong", TotalPages)
        DisplayDateLong(_BirthDate, "BirthDateLong", TotalPages)
        DisplayDateLong(_DeathDate, "DeathDateLong", TotalPages)
        DisplayDateLong(_ClosedDate, "ClosedDateLong", TotalPages)
        DisplayDateLong(_DeceasedDate, "DeceasedDateLong", TotalPages)
    End Sub

    Private Sub InvalidSinWarning()
        '**************************************************************************
        '* Use to display a warning message next to a controls with invalid sins
        Dim SINs As New ArrayList
        Dim z As MyField

        SINs.Add(New MyField("INVALIDSIN", _SIN, EFT.StringType))
        SINs.Add(New MyField("INVALIDSINDECEASED", _DeceasedSIN, EFT.StringType))
        SINs.Add(New MyField("INVALIDSINFORMERSPOUSE", _FormerSpouseSIN, EFT.StringType))

        For Each fld As MyField In SINs
            z = fld

            ' An empty SIN shows no warning. Only a non-empty invalid SIN does.
            If z.Data.Length <> 0 And Not Globals.IsValidSIN(z.Data) Then
                UControlByElmNameManyPages(z.FieldName, "visible", True, TotalPages)
            Else
                UControlByElmNameManyPages(z.FieldName, "visible", False, TotalPages)
            End If
        Next
    End Sub

    Private Sub LimitMaxValue()
        ' Only the upper bound is limited. Negative amounts are left as entered.
        Dim bigNumber As Double = 999999999.99
        ' Check for fields larger than what can fit in the database
        If Convert.ToDouble(_ContributionAmount) > bigNumber Then _ContributionAmount = New Decimal(bigNumber)

        If Convert.ToDouble(_WithdrawalAmount) > bigNumber Then _WithdrawalAmount = New Decimal(bigNumber)

        If Convert.ToDouble(_CalendarYearEndFairMarketValue) > bigNumber Then _CalendarYearEndFairMarketValue = New Decimal(bigNumber)

        If Convert.ToDouble(_MarriageBreakdownTransferOut) > bigNumber Then _MarriageBreakdownTransferOut = New Decimal(bigNumber)

        If Convert.ToDouble(_MarriageBreakdownTransferIn) > bigNumber Then _MarriageBreakdownTransferIn = New Decimal(bigNumber)

        If Convert.ToDouble(_AcquisitionOfNonQualified) > bigNumber Then _AcquisitionOfNonQualified = New Decimal(bigNumber)

        If Convert.ToDouble(_WithdrawalOfNonQualified) > bigNumber Then _WithdrawalOfNonQualified = New Decimal(bigNumber)

        If Convert.ToDouble(_FairMarketValueAtDeath) > bigNumber Then _FairMarketValueAtDeath = New Decimal(bigNumber)
    End Sub

    ''''''''''''''''''''''''''''''''''''''' start of MASTER LIST synchronizing code

    Private Sub MLSynchronize() 'master list code

        '* When an identifier changes, you can choose to have the choice of synchronizing all fields in other records with the 
        '* same identifer or copy only one field as done in the Rates data entry form.  In the Rates form, the Identifier is
        '* display on the data entry form.
        '* In the Tuition Screens, the identifier is hidden from the data entry form to avoid confusion.
        '* You can choose which method fits best for a table by editting the SyncIfBoth calls for first table of a slip tuition,
        '* last table of each slip.  Some tables can have different methods such as Data 1 Sync only one field but rates always
        '* synchronize all the fields.  See RDSP Slip Data Entry for an example of duplicate pages.
        '*
        '* Usage
        '******************************************************************************************************************************
        '* Call this routine in DO Calculations. Normally at the end.
        '* Use this routine to handle all calculated screen database field and screen objects.
        '*
        '* Customizing - Step 1. 
        '******************************************************************************************************************************
        '* Identifier is the key field to synchronize with. This must be identical to the one in Rates table.
        '* Change the "IncrementYear" into the calculation expression for the field you want to synchronize.
        '* You can use multiple lines for synchronizing complicated calculation.  
        '* However, please name all the variables starting with Sync to avoid it being the same as the ones in DoCalculations
        '* Make sure the identifer is no longer required by doing a byval assignment.  Again, this is to avoid unwanted 
        '* recursion or a change in the key field inadvertently. 
        '*
        '* Customizing - Step 2. 
        '******************************************************************************************************************************
        '* Add the variable from step 1, one at a time in the identRecords.add command to store all the calculated fields.
        '* Place the next add with the next field. You can organize the adds so that they go by field type 
        '* (ByVal First, then any date etc), by FieldName for readability, or add them in tab stop order for maintenance ease.
        '* Please make sure you do not have unwanted recursion in the this call here. NEVER call any Crud function in the update 
        '* database in this call.  Stick to code that sets variables only.  Do NOT use SetValueByProperty as that would change
        '* a field value.
        '******************************************************************************************************************************

        ' CREATE MY SYNCHRONIZE KEY FIELD
        Common.Globals.SetCultureToEnglishUS()
        ' The contract number is the key. Every slip with the same number shares the holder fields
        ' listed below.
        Dim ContractNumber As New MyField("ContractNumber", _ContractNumber)

        Dim SyncRecordCopied As Boolean 'this syncs all records

        'ADD ALL THE VARIABLE YOU WANT TO SYNCRONIZE 
        Dim identRecords As New ArrayList
        ' Holder-level fields and contract totals are shared. Per-transaction amounts such as
        ' contribution and withdrawal are not listed, so they stay on each slip.
        identRecords.Add(New MyField("_LastName", _LastName))
        identRecords.Add(New MyField("_FirstName", _FirstName))
        identRecords.Add(New MyField("_Initial", _Initial))
        identRecords.Add(New MyField("_Address1", _Address1))
        identRecords.Add(New MyField("_Address2", _Address2))
        identRecords.Add(New MyField("_City", _City))
        identRecords.Add(New MyField("_Prov", _Prov))
        identRecords.Add(New MyField("_Postal", _Postal))
        identRecords.Add(New MyField("_Country", _Country))
        identRecords.Add(New MyField("_SIN", _SIN))
        identRecords.Add(New MyField("_BirthDate", _BirthDate, EFT.DateType))
        identRecords.Add(New MyField("_DeathDate", _DeathDate, EFT.DateType))
        identRecords.Add(New MyField("_SuccessorHolder", _SuccessorHolder, EFT.Boolean))
        identRecords.Add(New MyField("_SuccessorHolderNo", _SuccessorHolderNo, EFT.Boolean))
        identRecords.Add(New MyField("_FairMarketValueAtDeath", _FairMarketValueAtDeath, EFT.CurrencyWhole))
        identRecords.Add(New MyField("_CalendarYearEndFairMarketValue", _CalendarYearEndFairMarketValue, EFT.CurrencyWhole))
        identRecords.Add(New MyField("_NewAccountThisYear", _NewAccountThisYear, EFT.Boolean))
        identRecords.Add(New MyField("_NewAccountThisYearNo", _NewAccountThisYearNo, EFT.Boolean))
        identRecords.Add(New MyField("_AccountClosedThisYear", _AccountClosedThisYear, EFT.Boolean))
        identRecords.Add(New MyField("_AccountClosedThisYearNo", _AccountClosedThisYearNo, EFT.Boolean))
        identRecords.Add(New MyField("_ClosedDate", _ClosedDate, EFT.DateType))
        identRecords.Add(New MyField("_DeceasedLastName", _DeceasedLastName))
        identRecords.Add(New MyField("_DeceasedFirstName", _DeceasedFirstName))
        identRecords.Add(New MyField("_DeceasedInitial", _DeceasedInitial))
        identRecords.Add(New MyField("_DeceasedSIN", _DeceasedSIN))
        identRecords.Add(New MyField("_DeceasedDate", _DeceasedDate, EFT.DateType))
        identRecords.Add(New MyField("_SlipStatus", _SlipStatus))
        identRecords.Add(New MyField("_IdentInactive", _IdentInactive, EFT.Boolean))
        identRecords.Add(New MyField("_IsSelected", _IsSelected, EFT.Boolean))
        identRecords.Add(New MyField("_Name1ToPrint", _Name1ToPrint))
        identRecords.Add(New MyField("_TotalHolderContributions", _TotalHolderContributions, EFT.CurrencyWhole))
        identRecords.Add(New MyField("_TotalHolderWithdrawals", _TotalHolderWithdrawals, EFT.CurrencyWhole))
        identRecords.Add(New MyField("_TotalHolderTransferIn", _TotalHolderTransferIn, EFT.CurrencyWhole))
        identRecords.Add(New MyField("_TotalHolderTransferOut", _TotalHolderTransferOut, EFT.CurrencyWhole))
        identRecords.Add(New MyField("_TotalNumberOfTransaction", _TotalNumberOfTransaction, EFT.CurrencyWhole))
        '* End of variables to synchronize.  The rest of the code can stay the same.
        '**************************************************************

        If ContractNumber.Data = "" Then
            EditIdentifier(True, TotalPages)
        Else
            EditIdentifier(False, TotalPages)
        End If

        'SYNCHRONIZE ALL THE RECORDS WITH THE SAME IDENTIFIER IF IDENTIFIER CHANGED
        SyncRecordCopied = False
        If ContractNumber.Data <> GetOrigValue(ContractNumber.FieldName, OrigValues) Then
            ' Uses the mode chosen by the edit buttons, then returns to SyncAll.
            SynchronizeRecords(TableName, TFSA_ID, ContractNumber, identRecords, MySyncType)
            SyncRecordCopied = True
            MySyncType = Globals.SyncTypes.SyncAll
        End If

        'SYNCHRONIZE ALL THE RECORDS WITH THE SAME IDENTIFIER IF OTHER FIELDS CHANGED
        If Not SyncRecordCopied Then
            ' When the contract number is unchanged, only fields that differ from their stored
            ' values are written.
            SynchronizeRecords(TableName, TFSA_ID, ContractNumber, identRecords, Globals.SyncTypes.SyncOneField)
        End If

        'Following logic determines whether or not another call to CalculateRecipientTotals is needed.
        Dim FieldsToCheck As New ArrayList
        FieldsToCheck.Add(New MyField("_ContributionAmount", _ContributionAmount))
        FieldsToCheck.Add(New MyField("_WithdrawalAmount", _WithdrawalAmount))
        FieldsToCheck.Add(New MyField("_MarriageBreakdownTransferOut", _MarriageBreakdownTransferOut))
        FieldsToCheck.Add(New MyField("_MarriageBreakdownTransferIn", _MarriageBreakdownTransferIn))

        Dim z As MyField
        For Each fld As MyField In FieldsToCheck
            z = fld

            If z.Data <> GetOrigValue(z.FieldName, OrigValues) Then
                CalculatedRecipientTotalsNeeded = True
                Exit For
            End If
        Next

        ' The en-US culture stays in effect until this line, so any new exit point must restore
        ' the user culture first.
        Common.Globals.SetCultureToUser()
    End Sub 'done

    ''' <summary>
    ''' FairMarketValueAtDeath is in both the successor and death lists. The death list is applied
    ''' second, so that field is enabled only when the holder is not a successor.
    ''' </summary>
    Private Sub FieldEnabling()
        'Call this routine in DO Calculation to enable or disable related fields in a slip
        Dim successorFields As New ArrayList
        successorFields.Add("FairMarketValueAtDeath")
        successorFields.Add("DeceasedLastName")
        successorFields.Add("DeceasedFirstName")
        successorFields.Add("DeceasedInitial")
        successorFields.Add("DeceasedSIN")
        successorFields.Add("DeceasedDate")

        Dim deathFields As New ArrayList
        deathFields.Add("FairMarketValueAtDeath")
        deathFields.Add("DeathDate")

        Dim closedFields As New ArrayList
        closedFields.Add("ClosedDate")

        Dim transactionFields As New ArrayList
        transactionFields.Add("TransactionDate")
        transactionFields.Add("ContributionAmount")
        transactionFields.Add("WithdrawalAmount")
        transactionFields.Add("FormerSpouseLastName")
        transactionFields.Add("FormerSpouseFirstName")
        transactionFields.Add("FormerSpouseSIN")
        transactionFields.Add("MarriageBreakdownTransferOut")
        transactionFields.Add("MarriageBreakdownTransferIn")
        transactionFields.Add("AcquisitionOfNonQualified")
        transactionFields.Add("WithdrawalOfNonQualified")

        If _SuccessorHolder Then
            EnableFields(successorFields, True, TotalPages)
        Else
            EnableFields(successorFields, False, TotalPages)
        End If

        If Not _SuccessorHolder Then
            EnableFields(deathFields, True, TotalPages)
        Else
            EnableFields(deathFields, False, TotalPages)
        End If

        If _AccountClosedThisYear Then
            EnableFields(closedFields, True, TotalPages)
        Else
            EnableFields(closedFields, False, TotalPages)
        End If

        ' Marking the slip inactive locks all transaction fields.
        If _IdentInactive Then
            EnableFields(transactionFields, False, TotalPages)
        Else
            EnableFields(transactionFields, True, TotalPages)
        End If
    End Sub

#Region "Code to support synchronization of records based on identifer values"

    ''' <summary>
    ''' Does nothing when the identifier is empty. Every mode filters on company number.
    ''' </summary>
    Private Sub SynchronizeRecords(ByVal targetTable As String, ByVal tableId As Integer, ByVal identifier As MyField,
                          ByVal identRecords As ArrayList, ByVal syncType As Globals.SyncTypes)
        '* Check to make sure the identifer has data.  If it does have data proceed.  If there is no data stop processing.
        If Not identifier.Data = "" Then
            Common.Globals.SetCultureToEnglishUS()
            'Build where statement
            Dim sqlWhere As String = " WHERE CompanyNumber='" & Replace(CompanyNumber, "'", "''") & "' AND " & _
                Globals.FixUnderscore(identifier.FieldName, False) & "="
            'Build the sql strings for updates.
            Dim sqlStart As String = "UPDATE " & targetTable & " SET "
            Dim sql1 As String = "" 'this will be the additional code to determine what gets updated, based on code below . . . "SET _x = 0, "

            Select Case syncType
                ' Issues one UPDATE per changed field against all slips with the current number,
                ' this slip included.
                Case Globals.SyncTypes.SyncOneField
                    ' Since you are only sync'ing a single field (Identifier), just read through the code in MLS and sync the right identifiers.
                    sqlWhere &= "'" & Replace(identifier.Data, "'", "''") & "'"
                    '* Only changed the field that was sent over to the procedure
                    For Each fld As MyField In identRecords
                        If fld.Data <> GetOrigValue(fld.FieldName, OrigValues) Then
                            'need to use functions from crud
                            sql1 = Globals.FixUnderscore(fld.FieldName, False) & "=" & ParseDataForSql(fld) & ExtraSqlValue(targetTable, fld)
                            DTCrudx.ExecuteUpdate(sqlStart & sql1 & sqlWhere, 0)
                        End If
                    Next
                ' Writes nothing to the table. It copies the holder fields of another slip that
                ' already uses the new number into this slip.
                Case Globals.SyncTypes.SyncAll
                    ' In this case, someone has decided to change their 
                    '     Identifier (and decided to sync all records)
                    ' So, we need to go out and find any records that used to match,
                    '     so change them to the current identifier and sync all fields.
                    '(Good example is what to do when two recipients merge)
                    sqlWhere &= "'" & Replace(identifier.Data, "'", "''") & "'"
                    'Need to sync all fields in rows that match identifier
                    Dim ds As New DataSet
                    DTCrudx.CreateDataSet(ds, targetTable,
                                          "SELECT TOP 1 * FROM " & targetTable & sqlWhere &
                                          " AND " & targetTable & "_Id <> " & tableId.ToString & "", Globals.ConnectionAction.None)
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Looks like we have some more work to do
                        For Each fld As MyField In identRecords
                            SetValueByProperty(Globals.FixUnderscore(fld.FieldName, True),
                                ds.Tables(0).Rows(0).Item(Globals.FixUnderscore(fld.FieldName, False)))
                        Next
                    End If
                ' Renames the contract number on every slip that had the old number, this one
                ' included.
                Case Globals.SyncTypes.SyncIdentifier
                    '* This format is used for tables like the single tuition slip where you want just a single field to be updated
                    '* in all records.  The identifier in these tables in hidden.
                    sqlWhere = sqlWhere + ("'" & Convert.ToString(GetOrigValue(identifier.FieldName, OrigValues)).Replace("'", "''") & "'") ' find the original records so they can be updated
                    '* Because identfier needs to be updated in all fields this will be sql1.
                    sql1 = Globals.FixUnderscore(identifier.FieldName, False) & "=" & ParseDataForSql(identifier) & ExtraSqlValue(targetTable, identifier)
                    'Needs to be sqlStart plus sql1 plus sqlWhere.
                    DTCrudx.ExecuteUpdate(sqlStart & sql1 & sqlWhere, 0)
                Case Globals.SyncTypes.SyncSelected   '* only updates the selected slips when the selected is turned on.
                    sqlWhere &= "'" & Replace(identifier.Data, "'", "''") & "'"
                    For Each fld As MyField In identRecords
                        'For each selected field need to build a string with data for sql1.
                        sql1 &= (Globals.FixUnderscore(fld.FieldName, False) & "=" & ParseDataForSql(fld) & ", ")
                    Next
                    'Needs to be sqlStart plus sql1 plus sqlWhere.
                    DTCrudx.ExecuteUpdate(sqlStart & sql1 & sqlWhere, 0)
            End Select
            Globals.SetCultureToUser()
            'Let's let specific directors know that we have synced values
            CalculatedRecipientTotalsNeeded = True
        End If
    End Sub

    ''' <summary>
    ''' For a yes/no pair, writes the opposite value into the partner column. For example,
    ''' _SuccessorHolder = "True" also sets SuccessorHolderNo to False. Returns "" for non-boolean
    ''' fields or when the partner column is not valid for the table.
    ''' </summary>
    Private Function ExtraSqlValue(ByVal targetTable As String, ByVal identField As MyField) As String
        'Handles special cases like the ByVal for LC1EarnedIncome which needs to have LC1SpouseEarnedIncomeNo changed automatically as well
        Dim _sql As String

        If identField.DataType = EFT.Boolean Then
            Dim z As String
            Dim ExtraSql As String = ", "

            ' Any text other than exactly "True" sets the partner to True.
            If identField.Data = "True" Then z = "False" Else z = "True"

            If identField.FieldName.EndsWith("No") Then
                _sql = Globals.FixUnderscore(identField.FieldName.Substring(0, identField.FieldName.Length - 2), False)
                If IsValidField(targetTable, _sql) Then
                    ExtraSql &= _sql
                Else
                    Return ""
                End If
            Else
                _sql = Globals.FixUnderscore(identField.FieldName & "No", False)
                If IsValidField(targetTable, _sql) Then
                    ExtraSql &= _sql
                Else
                    Return ""
                End If
            End If

            Return ExtraSql & "=" & z
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Turns a field's text into a SQL literal. Dates and numbers are converted with the current
    ''' culture, which is why callers switch to en-US first.
    ''' </summary>
    Private Function ParseDataForSql(ByVal identField As MyField) As String
        'Many simple data types should just be inserted into SQL. Date fields require Date processing such as # or '. Numeric fields
        'need to be inspected for null or blank.
        Select Case identField.DataType
            Case EFT.StringType, EFT.LongString, EFT.MultiLineEdit
                ' Single quotes are doubled inside the literal.
                Return "'" & CType(identField.Data, String).Replace("'", "''") & "'"
            Case EFT.Boolean
                Return identField.Data
            Case EFT.DateType
                If Globals.IsValidDate(identField.Data) Then
                    ' Dates are wrapped in #. An invalid date becomes 1/1/1900.
                    Return "#" & CType(identField.Data, Date) & "#"
                Else
                    'Return empty date
                    Return "#" & #1/1/1900# & "#"
                End If
            Case EFT.CurrencyDecimal, EFT.CurrencyWhole, EFT.NumberType, EFT.NumberWhole
                ' Commas are removed, so "1,250.00" becomes 1250.00. Non-numeric text becomes 0.
                If IsNumeric(identField.Data) Then
                    'remove commas before sending to SQL statement
                    Return CType(identField.Data, String).Replace(",", "")
                Else
                    Return "0"
                End If
            Case Else
                Return CType(identField.Data, String)
        End Select
    End Function

    Private Sub EditIdentifier(ByVal allowEdit As Boolean, Optional ByVal pageCount As Integer = 2)
        ' When the identifier is editable, the edit buttons are hidden, and the reverse when it is
        ' locked.
        UControlByElmNameManyPages("Identifier", "Enabled", allowEdit, pageCount)
        UControlByElmNameManyPages("btnEditIdentifier", "Visible", Not allowEdit, pageCount)
        UControlByElmNameManyPages("btnEditIdentifier2", "Visible", Not allowEdit, pageCount)
    End Sub

#End Region

#End Region

End Class
