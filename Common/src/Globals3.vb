#Region "Replace the name ""Globals3.vb"" immediately ""Public Shared"""

Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports System.IO
Imports Common.CommonSpace
Imports System.Resources


'The code in this module is used by the GUI part of T4.
'This file includes code which is shared by the client and the server application.  
'In the Common project, the code is added as a link to the Common assembly so only 
'one copy of the code is maintained.

Public Class Globals3

    Public Shared IconSize As String   'is set in CompanyLoginForm

    ''' <summary>
    ''' What happened to a record, as a data-entry class tells the forms linked to it
    ''' (DataChangedEvent, then UpdateDependentData). Each class names the three events its own way,
    ''' so every name of a slip being changed, added or deleted has that event's value, and a
    ''' summary that tests its own name sees the slip's event whatever the slip called it.
    ''' DuringCopy is the trust package copying its data from form to form.
    ''' </summary>
    Public Enum ActionType
        ' changed (also recalculated, refreshed or saved)
        None = 0
        Account = 0
        Acted = 0
        actedit = 0
        actUpdate = 0
        acUpdate = 0
        AdhocCreate = 0
        atUpdating = 0
        CALCS = 0
        Calculate = 0
        Calculated = 0
        CalculateEvent = 0
        Calculation = 0
        CalculationsComplete = 0
        CalculationsDone = 0
        Change = 0
        ChangeAction = 0
        Changed = 0
        ChangeData = 0
        ChangedFields = 0
        ChangeEvent = 0
        ChangeSlipData = 0
        ChangeTaxSlip = 0
        changing = 0
        chg = 0
        CreateDataSet = 0
        DATACHANGE = 0
        dataChanged = 0
        dataChanging = 0
        DataEntered = 0
        DataEntry = 0
        DataEntryChanged_Calculated = 0
        DataEntryEvent = 0
        DataEntryModified = 0
        DataRecalc = 0
        DisplayCalculated = 0
        DoCalcs = 0
        DoCalcsComplete = 0
        DoCalculation = 0
        DoCalculations = 0
        DoCalculationsOnThisDataEntryForm = 0
        Doeh = 0
        DoNotKnow = 0
        DoSomeCalcs = 0
        eCalculate = 0
        Edit = 0
        Edited = 0
        Editing = 0
        FieldChanged = 0
        Fix = 0
        frmDataNORMAL = 0
        idUpdate = 0
        Modified = 0
        Modify = 0
        NoAction = 0
        NormalCalc = 0
        NoSpecificAction = 0
        notSpecified = 0
        pageChanging = 0
        recordChanged = 0
        RecordContentChanged = 0
        Refresh = 0
        Rejected = 0
        Save = 0
        ScheduleCalc = 0
        SLIP_CREATE_DO_CALC_REQUEST = 0
        SLIP_UPDATE = 0
        SlipUpdated = 0
        Sort = 0
        TaxCalculated = 0
        TeltarioActionFill = 0
        tot = 0
        Total = 0
        Totals = 0
        Update = 0
        UpdateAction = 0
        UpdateContext1 = 0
        UpdateContext2 = 0
        Updated = 0
        UpdateData = 0
        UpdateEvent = 0
        UpdateRow = 0
        ValidateEvent = 0
        ValueChanged = 0
        ' added
        acInserted = 1
        actAdd = 1
        Add = 1
        AddAction = 1
        AddData = 1
        Added = 1
        AddedByCode = 1
        AddedNavigate = 1
        Adding = 1
        AddRecord = 1
        AddSlip = 1
        AddTaxSlip = 1
        AfterAddEvent = 1
        dataAdding = 1
        DependentFileChanged = 1
        frmDataADD = 1
        Insert = 1
        Inserted = 1
        journal_add = 1
        JustAdded = 1
        NewSlipCreate = 1
        NewWithinContext2 = 1
        Recalled = 1
        RecordAdd = 1
        recordAdded = 1
        Refreshed = 1
        Revert = 1
        SLIP_ADD = 1
        TeltarioActionAdd = 1
        ' deleted
        AboutToDelete = 2
        acDelete = 2
        actDelete = 2
        BeforeDeleteEvent = 2
        DataDeleted = 2
        dataDeleting = 2
        del = 2
        Delete = 2
        DeleteACT = 2
        DeleteAction = 2
        Deleted = 2
        DeleteData = 2
        DeleteRecord = 2
        DeleteRow = 2
        DeleteSlip = 2
        DeleteTaxSlip = 2
        frmDataDELETE = 2
        RecordDelete = 2
        recordDeleted = 2
        Restore = 2
        SLIP_DELETE = 2
        SlipDeleteing = 2
        TeltarioActionDelete = 2
        ToDelete = 2
        ' copied by the trust package
        DuringCopy = 3
    End Enum

    Public Shared enableT3Testing As Boolean = True
    Public Shared DowngradeAttemptDetected As Boolean = False

    Structure SlipList       ' structure to be used for Slip List 
        Dim Name As String
        Dim SlipId As Double
        Dim Counter As Double

        Sub New(_Name As String, _Slipid As Double)
            Name = _Name
            SlipId = _Slipid
            Counter = 0
        End Sub


        Public Overrides Function ToString() As String
            If Counter = 0 Then
                Return Name
            Else
                ' Counter is right-aligned in five places and is not cut when longer, so 12 gives
                ' "   12: Name". A zero counter shows the name alone.
                Dim tmp = Counter.ToString.PadLeft(5, " ")
                Return tmp & ": " & Name
            End If
        End Function

    End Structure

End Class
#End Region
