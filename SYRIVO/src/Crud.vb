' Holds the state of a data-entry form bound to one table row, and moves that row between the
' object and the database through a DT.DataAccess instance. ReadRow loads a row, hands OrigValues
' to the data layer with it, and marks the data as loaded. UpdateRow later compares the current
' "_" properties, and the "AT_" properties when additional tables are on, against that OrigValues
' list. It writes through PutRow only when something differs, then rebuilds the list from the
' saved values. The company the row belongs to is cached in CompanyObject, and the Check methods
' reload it when this object's late-bound companynumber no longer matches. Most other members are
' stored values with no logic of their own.
Option Explicit On

Imports DT
Imports Common

Partial Public Class Crud

    Public Event RequestedBeforeAddEvent As RequestedBeforeAddEventEventHandler
    Public Event RequestedAfterAddEvent As RequestedAfterAddEventEventHandler

    Private InternalMasterDataSetPointer As Integer
    ''' <summary>
    ''' Every read, write and connection call in this class goes through this object, which is taken
    ''' from DataAccessInterface.DTMainP when the instance is built; assigning DTCrudx redirects all
    ''' of them.
    ''' </summary>
    Private m_DTCrudx As DT.DataAccess = DT.DataAccessInterface.DTMainP
    Private m_RegisteredControlList As ArrayList
    Private m_RegisteredControlList2 As ArrayList
    Private m_MasterDataSet As DataSet
    Private m_CompanyObject As Company
    Private m_TableName As String
    Private m_KeyCount As Integer
    ''' <summary>
    ''' Visual Basic identifiers cannot contain "~", so while these defaults remain, the key names
    ''' match no property in UpdateRow's baseline rebuild and no key value is recorded.
    ''' </summary>
    Private m_Key1Name As String = "~~~~~~"
    Private m_key2Name As String = "~~~~~~"
    Private m_Key1 As Object
    Private m_Key2 As Object
    Private m_IdentityField As String
    Private m_SortOrder As String = ""
    Private m_Filter As String = ""
    Private m_AssociatedForms As New ArrayList
    Private m_CurrentEditMode As EditMode = EditMode.Edit
    Private m_ToBeDisplayed As Boolean = True
    Private m_ContainsOverridableFields As Boolean
    Private m_OverridableFields As New ArrayList
    Private m_ProgrammersMode As Boolean
    Private m_FullProgrammersMode As Boolean
    Private m_FullProgrammersModeLanguage As String = "E"
    Private m_RefreshLanguage As String = ""
    Private m_TempProgrammersMode As Boolean
    Private m_ProgrammersModeAutoClick As Boolean
    Private m_TabMode As Boolean
    Private m_NextTabCounter As Integer = -1
    Private m_MoveFastCounter As Integer
    Private m_MoveFast As Boolean
    Private m_DataEntryScreensPointer As Object
    ''' <summary>
    ''' Baseline of ArrayInfoElement entries (value plus property name) that UpdateRow compares
    ''' against to decide whether a write is needed.
    ''' </summary>
    Private m_OrigValues As New ArrayList
    Private m_RevertValues As New ArrayList
    Private m_HelperNote As Object
    Private m_AutoAddAtEof As Boolean
    Private m_PotentialCancelAdd As Boolean
    Private m_VBForm As Object
    ''' <summary>
    ''' Starts as a marker value; ReadRow overwrites it with an empty string after every load.
    ''' </summary>
    Private m_PreviousPickListItem As String = "!@!"
    Private m_PickListListBox As ListBox
    Private m_CanHavePickList As Boolean
    Private m_PickListOn As Boolean
    Private m_StatusNote As Object
    Private m_FormCaresAboutCompanyNumber As Boolean = True
    Private m_FormIsClosing As Boolean
    Private m_Suspended As Boolean
    ''' <summary>
    ''' Declared as Object rather than Boolean, so it is Nothing until first assigned; the property
    ''' converts it on read.
    ''' </summary>
    Private m_UseBackgroundWorkerOnUpdate As Object
    Private m_CustomTabStops As Boolean
    Private m_NeedToResetTabStops As Boolean = True
    Private m_DataLoadedInClass As Boolean
    Private m_TogglingOveride As Boolean
    Private m_DataEntryFormVersion As String = "1"
    Private m_PageNumber As Integer = 1
    Private m_IsMultiform As Boolean
    Private m_MaxPageCount As Integer = 1
    Private m_LastID As Double = -1
    Private m_CurrentlyAdding As Boolean
    Private m_IgnoreLoseFocus As Boolean
    Private m_FormTitle As String = ""
    Private m_CloseASAP As Boolean
    Private m_ShowSummaryRecalcStatus As Boolean = True
    Private m_DeferCommitt As Boolean
    Private m_AssociatedSummaryName As String = ""
    Private m_UpdadeDependStackCount_1 As Short
    Private m_PrimaryOverRideGroups As ArrayList
    Private m_ShowTipNumber As Short
    Private m_PagesRefreshDisplayed As New ArrayList
    Private m_ClosedRelatedForm As Boolean
    Private m_SomeThingWasChangedInUDD As Boolean
    Private m_SkipMoveData As Short
    Private SuspendStack As New ArrayList
    ''' <summary>
    ''' Shared by every Crud instance, unlike the per-form fields above.
    ''' </summary>
    Public Shared TotalSlips_CALC As Integer
    Public Shared ActiveSlips_CALC As Integer

#Region "Properties"
    Public Property SkipMoveData() As Short
        Get
            Return m_SkipMoveData
        End Get
        Set(value As Short)
            m_SkipMoveData = value
        End Set
    End Property

    Public Property SomeThingWasChangedInUDD() As Boolean
        Get
            Return m_SomeThingWasChangedInUDD
        End Get
        Set(value As Boolean)
            m_SomeThingWasChangedInUDD = value
        End Set
    End Property

    Public Property ClosedRelatedForm() As Boolean
        Get
            Return m_ClosedRelatedForm
        End Get
        Set(value As Boolean)
            m_ClosedRelatedForm = value
        End Set
    End Property

    Public Property PagesRefreshDisplayed() As ArrayList
        Get
            Return m_PagesRefreshDisplayed
        End Get
        Set(value As ArrayList)
            m_PagesRefreshDisplayed = value
        End Set
    End Property

    Public Property ShowTipNumber() As Short
        Get
            Return m_ShowTipNumber
        End Get
        Set(value As Short)
            m_ShowTipNumber = value
        End Set
    End Property

    Public Property PrimaryOverRideGroups() As ArrayList
        Get
            Return m_PrimaryOverRideGroups
        End Get
        Set(value As ArrayList)
            m_PrimaryOverRideGroups = value
        End Set
    End Property

    Public Property UpdadeDependStackCount_1() As Short
        Get
            Return m_UpdadeDependStackCount_1
        End Get
        Set(value As Short)
            m_UpdadeDependStackCount_1 = value
        End Set
    End Property

    Public Property AssociatedSummaryName() As String
        Get
            Return m_AssociatedSummaryName
        End Get
        Set(value As String)
            m_AssociatedSummaryName = value
        End Set
    End Property

    Public Property DeferCommitt() As Boolean
        Get
            Return m_DeferCommitt
        End Get
        Set(value As Boolean)
            m_DeferCommitt = value
        End Set
    End Property

    Public Property ShowSummaryRecalcStatus() As Boolean
        Get
            Return m_ShowSummaryRecalcStatus
        End Get
        Set(value As Boolean)
            m_ShowSummaryRecalcStatus = value
        End Set
    End Property

    Public Property CloseASAP() As Boolean
        Get
            Return m_CloseASAP
        End Get
        Set(value As Boolean)
            m_CloseASAP = value
        End Set
    End Property

    Public Property FormTitle() As String
        Get
            Return m_FormTitle
        End Get
        Set(value As String)
            m_FormTitle = value
        End Set
    End Property

    Public Property IgnoreLoseFocus() As Boolean
        Get
            Return m_IgnoreLoseFocus
        End Get
        Set(value As Boolean)
            m_IgnoreLoseFocus = value
        End Set
    End Property

    Public Property LastID() As Double
        Get
            Return m_LastID
        End Get
        Set(value As Double)
            m_LastID = value
        End Set
    End Property

    Public Property CurrentlyAdding() As Boolean
        Get
            Return m_CurrentlyAdding
        End Get
        Set(value As Boolean)
            m_CurrentlyAdding = value
        End Set
    End Property

    Public Property MaxPageCount() As Integer
        Get
            Return m_MaxPageCount
        End Get
        Set(value As Integer)
            m_MaxPageCount = value
        End Set
    End Property

    Public Property IsMultiform() As Boolean
        Get
            Return m_IsMultiform
        End Get
        Set(value As Boolean)
            m_IsMultiform = value
        End Set
    End Property

    Public Property PageNumber() As Integer
        Get
            Return m_PageNumber
        End Get
        Set(value As Integer)
            m_PageNumber = value
        End Set
    End Property

    Public Property DataEntryFormVersion() As String
        Get
            Return m_DataEntryFormVersion
        End Get
        Set(value As String)
            m_DataEntryFormVersion = value
        End Set
    End Property

    Public Property TogglingOveride() As Boolean
        Get
            Return m_TogglingOveride
        End Get
        Set(value As Boolean)
            m_TogglingOveride = value
        End Set
    End Property

    Public Property DataLoadedInClass() As Boolean
        Get
            Return m_DataLoadedInClass
        End Get
        Set(value As Boolean)
            m_DataLoadedInClass = value
        End Set
    End Property

    Public Property NeedToResetTabStops() As Boolean
        Get
            Return m_NeedToResetTabStops
        End Get
        Set(value As Boolean)
            m_NeedToResetTabStops = value
        End Set
    End Property

    Public Property CustomTabStops() As Boolean
        Get
            Return m_CustomTabStops
        End Get
        Set(value As Boolean)
            m_CustomTabStops = value
        End Set
    End Property

    ''' <summary>
    ''' CBool turns the unset backing value (Nothing) into False, so the property reads False until
    ''' something is assigned.
    ''' </summary>
    Public Property UseBackgroundWorkerOnUpdate() As Boolean
        Get
            Return CBool(m_UseBackgroundWorkerOnUpdate)
        End Get
        Set(value As Boolean)
            m_UseBackgroundWorkerOnUpdate = value
        End Set
    End Property

    Public Property Suspended() As Boolean
        Get
            Return m_Suspended
        End Get
        Set(value As Boolean)
            m_Suspended = value
        End Set
    End Property

    Public Property FormCaresAboutCompanyNumber() As Boolean
        Get
            Return m_FormCaresAboutCompanyNumber
        End Get
        Set(value As Boolean)
            m_FormCaresAboutCompanyNumber = value
        End Set
    End Property

    Public Property FormIsClosing() As Boolean
        Get
            Return m_FormIsClosing
        End Get
        Set(value As Boolean)
            m_FormIsClosing = value
        End Set
    End Property

    Public Property PickListOn() As Boolean
        Get
            Return m_PickListOn
        End Get
        Set(value As Boolean)
            m_PickListOn = value
        End Set
    End Property

    Public Property CanHavePickList() As Boolean
        Get
            Return m_CanHavePickList
        End Get
        Set(value As Boolean)
            m_CanHavePickList = value
        End Set
    End Property

    Public Property PickListListBox() As ListBox
        Get
            Return m_PickListListBox
        End Get
        Set(value As ListBox)
            m_PickListListBox = value
        End Set
    End Property

    Public Property PreviousPickListItem() As String
        Get
            Return m_PreviousPickListItem
        End Get
        Set(value As String)
            m_PreviousPickListItem = value
        End Set
    End Property

    Public Property StatusNote() As Object
        Get
            Return m_StatusNote
        End Get
        Set(value As Object)
            m_StatusNote = value
        End Set
    End Property

    Public Property VBForm() As Object
        Get
            Return m_VBForm
        End Get
        Set(value As Object)
            m_VBForm = value
        End Set
    End Property

    Public Property HelperNote() As Object
        Get
            Return m_HelperNote
        End Get
        Set(value As Object)
            m_HelperNote = value
        End Set
    End Property

    Public Property DataEntryScreensPointer() As Object
        Get
            Return m_DataEntryScreensPointer
        End Get
        Set(value As Object)
            m_DataEntryScreensPointer = value
        End Set
    End Property

    Public Property PotentialCancelAdd() As Boolean
        Get
            Return m_PotentialCancelAdd
        End Get
        Set(value As Boolean)
            m_PotentialCancelAdd = value
        End Set
    End Property

    Public Property AutoAddAtEof() As Boolean
        Get
            Return m_AutoAddAtEof
        End Get
        Set(value As Boolean)
            m_AutoAddAtEof = value
        End Set
    End Property

    Public Property ContainsOverridableFields() As Boolean
        Get
            Return m_ContainsOverridableFields
        End Get
        Set(value As Boolean)
            m_ContainsOverridableFields = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Object but stored as an ArrayList: the setter casts with CType, so assigning
    ''' anything other than an ArrayList or Nothing throws InvalidCastException. UpdateRow reads and
    ''' rebuilds this list late-bound through the same name.
    ''' </summary>
    Public Property OrigValues() As Object
        Get
            Return m_OrigValues
        End Get
        Set(value As Object)
            m_OrigValues = CType(value, ArrayList)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same Object-to-ArrayList cast as OrigValues, with the same InvalidCastException for
    ''' other types.
    ''' </summary>
    Public Property RevertValues() As Object
        Get
            Return m_RevertValues
        End Get
        Set(value As Object)
            m_RevertValues = CType(value, ArrayList)
        End Set
    End Property

    ''' <summary>
    ''' Only the reference is read-only; callers can still add and remove items in the list itself.
    ''' </summary>
    Public ReadOnly Property OverridableFields() As ArrayList
        Get
            Return m_OverridableFields
        End Get
    End Property

    ''' <summary>
    ''' Replacing this changes the target of ReadRow, UpdateRow, the connection-hold switches and
    ''' LoadSummaryObjectDR, which all go through DTCrudx.
    ''' </summary>
    Public Property DTCrudx() As DT.DataAccess
        Get
            Return m_DTCrudx
        End Get
        Set(value As DT.DataAccess)
            m_DTCrudx = value
        End Set
    End Property

    Public Property AssociatedForms() As ArrayList
        Get
            Return m_AssociatedForms
        End Get
        Set(value As ArrayList)
            m_AssociatedForms = value
        End Set
    End Property

    Public Property KeyCount() As Integer
        Get
            Return m_KeyCount
        End Get
        Set(value As Integer)
            m_KeyCount = value
        End Set
    End Property

    Public Property CurrentEditMode() As EditMode
        Get
            Return m_CurrentEditMode
        End Get
        Set(value As EditMode)
            m_CurrentEditMode = value
        End Set
    End Property

    Public Property IdentityField() As String
        Get
            Return m_IdentityField
        End Get
        Set(value As String)
            m_IdentityField = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field is an Object; the getter converts it with CStr, so a non-string stored
    ''' value comes back as its string form.
    ''' </summary>
    Public Property Key1() As String
        Get
            Return CStr(m_Key1)
        End Get
        Set(value As String)
            m_Key1 = value
        End Set
    End Property

    Public Property Key2() As String
        Get
            Return CStr(m_Key2)
        End Get
        Set(value As String)
            m_Key2 = value
        End Set
    End Property

    ''' <summary>
    ''' UpdateRow uppercases this name and matches it against property names, case-insensitively, to
    ''' decide which property holds the first key when rebuilding the baseline.
    ''' </summary>
    Public Property Key1Name() As String
        Get
            Return m_Key1Name
        End Get
        Set(value As String)
            m_Key1Name = value
        End Set
    End Property

    Public Property Key2Name() As String
        Get
            Return m_key2Name
        End Get
        Set(value As String)
            m_key2Name = value
        End Set
    End Property

    Public Property MasterDataSet() As DataSet
        Get
            Return m_MasterDataSet
        End Get
        Set(value As DataSet)
            m_MasterDataSet = value
        End Set
    End Property

    Public Property CompanyObject() As Company
        Get
            Return m_CompanyObject
        End Get
        Set(value As Company)
            m_CompanyObject = value
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return m_TableName
        End Get
        Set(value As String)
            m_TableName = value
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(value As String)
            m_Filter = value
        End Set
    End Property

    Public Property SortOrder() As String
        Get
            Return m_SortOrder
        End Get
        Set(value As String)
            m_SortOrder = value
        End Set
    End Property

    Public Property RegisteredControlList2() As ArrayList
        Get
            Return m_RegisteredControlList2
        End Get
        Set(value As ArrayList)
            m_RegisteredControlList2 = value
        End Set
    End Property

    Public Property RegisteredControlList() As ArrayList
        Get
            Return m_RegisteredControlList
        End Get
        Set(value As ArrayList)
            m_RegisteredControlList = value
        End Set
    End Property

    Public Property ToBeDisplayed() As Boolean
        Get
            Return m_ToBeDisplayed
        End Get
        Set(value As Boolean)
            m_ToBeDisplayed = value
        End Set
    End Property

    Public Property ProgrammersMode() As Boolean
        Get
            Return m_ProgrammersMode
        End Get
        Set(value As Boolean)
            m_ProgrammersMode = value
        End Set
    End Property

    Public Property FullProgrammersMode() As Boolean
        Get
            Return m_FullProgrammersMode
        End Get
        Set(value As Boolean)
            m_FullProgrammersMode = value
        End Set
    End Property

    Public Property FullProgrammersModeLanguage() As String
        Get
            Return m_FullProgrammersModeLanguage
        End Get
        Set(value As String)
            m_FullProgrammersModeLanguage = value
        End Set
    End Property

    Public Property RefreshLanguage() As String
        Get
            Return m_RefreshLanguage
        End Get
        Set(value As String)
            m_RefreshLanguage = value
        End Set
    End Property

    Public Property TempProgrammersMode() As Boolean
        Get
            Return m_TempProgrammersMode
        End Get
        Set(value As Boolean)
            m_TempProgrammersMode = value
        End Set
    End Property

    Public Property ProgrammersModeAutoClick() As Boolean
        Get
            Return m_ProgrammersModeAutoClick
        End Get
        Set(value As Boolean)
            m_ProgrammersModeAutoClick = value
        End Set
    End Property

    Public Property TabMode() As Boolean
        Get
            Return m_TabMode
        End Get
        Set(value As Boolean)
            m_TabMode = value
        End Set
    End Property

    Public Property MoveFast() As Boolean
        Get
            Return m_MoveFast
        End Get
        Set(value As Boolean)
            m_MoveFast = value
        End Set
    End Property

    Public Property NextTabCounter() As Integer
        Get
            Return m_NextTabCounter
        End Get
        Set(value As Integer)
            m_NextTabCounter = value
        End Set
    End Property

    Public Property MoveFastCounter() As Integer
        Get
            Return m_MoveFastCounter
        End Get
        Set(value As Integer)
            m_MoveFastCounter = value
        End Set
    End Property
#End Region

#Region "Hold Connection Open"
    ''' <summary>
    ''' The flag is set on the DataAccess object itself, so any other holder of the same instance
    ''' sees it too; each ON needs a matching OFF.
    ''' </summary>
    Public Sub HoldConnectionOpen_ON()
        DTCrudx.KeepConnectionOpen = True
    End Sub
    Public Sub HoldConnectionOpen_OFF()
        DTCrudx.KeepConnectionOpen = False
    End Sub
#End Region

#Region "GetData"
    ''' <summary>
    ''' OrigValues is passed to GetRow together with the row and the SQL, and UpdateRow later treats
    ''' that list as the baseline for change detection. Resetting PreviousPickListItem clears its
    ''' marker value after each load.
    ''' </summary>
    Public Sub ReadRow(dataRow As Object, sql As String)
        DTCrudx.GetRow(dataRow, sql, OrigValues)
        PreviousPickListItem = ""
        DataLoadedInClass = True
    End Sub
#End Region

#Region "UpdateData"

    ''' <summary>
    ''' Always builds a new Company and replaces the cached one, even when the number has not
    ''' changed; use CheckCompanyObject to reload only on a mismatch.
    ''' </summary>
    Public Sub RefreshCompanyObject(companyNumber As String, Optional leaveConnectionOpen As Boolean = False)
        Dim companyOb = New Company(True, False)
        ' The taxslip connection is created before the new Company is pointed at
        ' DataAccessInterface.DTMain, which is a different member from the DTMainP that this class
        ' defaults to.
        DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.ZaltanoConnectionTaxSlip)
        companyOb.dtcrudx = DT.DataAccessInterface.DTMain
        CompanyObject = companyOb
        ' The number is assigned before RefreshMasterDataSet and MoveFirst run. When
        ' leaveConnectionOpen is set, the hold is switched on only around those two calls and
        ' switched off right after.
        CompanyObject.CompanyNumber = companyNumber
        If leaveConnectionOpen Then CompanyObject.HoldConnectionOpen_ON()
        CompanyObject.RefreshMasterDataSet(False)
        CompanyObject.MoveFirst(False)
        If leaveConnectionOpen Then CompanyObject.HoldConnectionOpen_OFF()
    End Sub
    'Reads the company row with a datareader using current taxslip connection
    Public Sub RefreshCompanyObjectDR(companyNumber As String)
        ' CompanyObject is replaced before the read, so if no row matches, the cache holds an
        ' empty Company. Unlike RefreshCompanyObject, CompanyNumber is not assigned directly here.
        Dim companyOb = New Company(True, False)
        DataAccessInterface.CreateTaxslipConnectionP("")
        CompanyObject = companyOb
        ' Single quotes are doubled before the value is placed inside the quoted literal, so a
        ' number such as O'Neil is sent as 'O''Neil'.
        Dim dbsql = DataAccess.FixSql("Select * from [company] where companynumber = '" & Replace(companyNumber, "'", "''") & "'", "")
        Dim dataReader As IDataReader = companyOb.DTCrudx.GetDR_(dbsql)
        ' Only the first row returned is loaded; any further rows are ignored, and the reader is
        ' closed afterwards either way.
        If dataReader.Read Then companyOb.LoadFromDataReader(dataReader)
        companyOb.DTCrudx.CloseDR_(dataReader)
    End Sub


    ''' <summary>
    ''' CompanyNumber is read late-bound through CObj(Me), so it is resolved at run time and raises
    ''' MissingMemberException if the object has no such member. For example, a cached company "100"
    ''' and a form now on "200" trigger a reload, while "100" and "100" leave the cache as is.
    ''' </summary>
    Public Sub CheckCompanyObject(Optional leaveConnectionOpen As Boolean = False)     'Checks if the current company entry is the active slip, if not, it loads it
        If (CompanyObject Is Nothing) Then
            RefreshCompanyObject(CObj(Me).companynumber, leaveConnectionOpen)
        ElseIf CompanyObject.CompanyNumber <> CObj(Me).companynumber Then
            RefreshCompanyObject(CObj(Me).companynumber, leaveConnectionOpen)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same reload rule as CheckCompanyObject but loads through a data reader, and offers
    ''' no way to hold the connection open.
    ''' </summary>
    Public Sub CheckCompanyObjectDR()     'Checks if the current company entry is the active slip, if not, it loads it
        If (CompanyObject Is Nothing) Then
            RefreshCompanyObjectDR(CObj(Me).companynumber)
        ElseIf CompanyObject.CompanyNumber <> CObj(Me).companynumber Then
            RefreshCompanyObjectDR(CObj(Me).companynumber)
        End If
    End Sub

    Public Sub LoadSummaryObjectDR(companyNumber As String)
        ' Only companyNumber has its quotes doubled; TableName is inserted into the SQL exactly as
        ' stored, so it must already be a valid table reference.
        Dim dbsql = DataAccess.FixSql("Select * from " & TableName & " where companynumber = '" & Replace(companyNumber, "'", "''") & "'", "")
        Dim dataReader As IDataReader = DTCrudx.GetDR_(dbsql)
        ' Fills this object from the first matching row; when no row matches, every property keeps
        ' its current value.
        If dataReader.Read Then LoadFromDataReader(dataReader)
        DTCrudx.CloseDR_(dataReader)
    End Sub

    ''' <summary>
    ''' Passes this instance as the row, so the comparison baseline and the rebuilt baseline are the
    ''' same OrigValues list.
    ''' </summary>
    Public Sub UpdateRow()
        UpdateRow(Me)
    End Sub
    Public Sub UpdateRow_NoCommit()
        ' The current connection type is saved, switched to the no-commit type for the write, and
        ' restored afterwards, so later calls run with the original type again.
        Dim ConnectionTypeHold As Integer = DTCrudx.ConnectionType
        DTCrudx.ConnectionType = DT.DataAccess.ConnectionStateType.ZaltanoConnectionTaxslipNoCommit
        UpdateRow(Me)
        DTCrudx.ConnectionType = ConnectionTypeHold
    End Sub
    Public Sub UpdateRow_Commit()
        ' CloseConnection runs even when UpdateRow wrote nothing, because it follows the call
        ' unconditionally.
        UpdateRow(Me)
        DTCrudx.CloseConnection()
    End Sub

#Region "none manual update"
    Public Sub UpdateRow(myDataRow As Object)
        ' Validity is read late-bound from this instance, not from myDataRow; when it is false,
        ' nothing is compared or written and the baseline is left untouched.
        If Not CObj(Me).IsValid Then Exit Sub
        Dim changed As Boolean
        ' Scans the public properties of the row's run-time type and stops at the first one whose
        ' current value differs from its baseline entry.
        For Each property_ As Reflection.PropertyInfo In myDataRow.GetType.GetProperties
            If property_.Name.StartsWith("_") Then
                ' The first entry with the same name decides the result. A "_" property with no
                ' entry in the baseline counts as unchanged, so it never triggers a write by
                ' itself.
                For Each info As Common.CommonSpace.ArrayInfoElement In OrigValues
                    If property_.Name = info.PropertyName Then
                        ' Both sides are Objects, so the <> is a late-bound comparison whose rules
                        ' depend on the run-time types of the two values.
                        If info.data <> property_.GetValue(myDataRow, Nothing) Then
                            changed = True
                            Exit For
                        End If
                        Exit For
                    End If
                Next
                If changed Then Exit For
            End If
            ' The "AT_" properties take part in change detection only while
            ' ProgrammersModeVariables.AdditionalTables is on; with it off, edits to them alone do
            ' not cause a write.
            If ProgrammersModeVariables.AdditionalTables Then
                If property_.name.startswith("AT_") Then
                    For Each info As Common.CommonSpace.ArrayInfoElement In OrigValues
                        If property_.Name = info.PropertyName Then
                            If info.data <> property_.GetValue(myDataRow, Nothing) Then
                                changed = True
                                Exit For
                            End If
                        End If
                    Next
                    If changed Then Exit For
                End If
            End If
        Next

        ' The comparison above reads this instance's OrigValues, while the rebuild below writes
        ' myDataRow's, so the two are the same list only when myDataRow is Me.
        If changed Then

            ' The title test is case-insensitive. For example, "T4 Slip" becomes "T4 SLIP", and
            ' removing every "SLIP" and trimming gives the return type "T4".
            If Me.FormTitle.ToUpper.EndsWith("SLIP") Then
                Dim returnType As String = Me.FormTitle.ToUpper.Replace("SLIP", "").Trim
                Me.CheckCompanyObject()
                Dim temp As New Common.CommonSpace.ReturnObject(Me.CompanyObject.CompanyNumber, returnType)

                ' The event is written and the filing status is considered only when this
                ' company/return pair is not already in the session list; later saves of the same
                ' pair skip this block.
                If Not Globals.ReturnsModifiedThisSession.Contains(temp) Then
                    Globals.ReturnsModifiedThisSession.Add(temp)
                    BTObjects.WriteEvent(Globals.EF("Data entry", "Saisie de données"), Globals.FriendlyReturnName(returnType), Globals.EF("Slip(s) added, changed or deleted", "Des feuillets ajoutés, modifiés, ou supprimés"), Me.CompanyObject.CompanyNumber)

                    ' The update runs only when the "Options" setting
                    ' "UpdateFilingStatusToEntered" is exactly "Y"; a missing setting becomes ""
                    ' and skips it. The return type has "/R1" and "/R3" removed, so "T4/R1"
                    ' matches rows stored as "T4".
                    If Globals.IfNull(Globals2.GetSystemSettingsIniSetting("Options", "UpdateFilingStatusToEntered"), "") = "Y" Then
                        Dim clause As String = " CompanyNumber='" & Replace(CompanyObject.CompanyNumber, "'", "''") & "' AND ReturnType='" & returnType.Replace("/R1", "").Replace("/R3", "") & "' AND StatusTypeCode<>'E' AND StatusTypeCode<>'C' AND StatusTypeCode<>'F'"
                        ' The status row is changed only when exactly one row matches and its
                        ' status is not E, C or F. Zero matches, or more than one, leave
                        ' ReturnStatus untouched.
                        If DT.DataAccessInterface.DCount("*", "ReturnStatus", clause, "MAIN") = 1 Then
                            ' Date() is evaluated by the database in the UPDATE statement, not by
                            ' this code. Setting FilingStatusRefreshNeeded marks that the status
                            ' has changed.
                            DT.DataAccessInterface.DTMain.ExecuteSQL("Update ReturnStatus Set StatusTypeCode= 'E', DateEntered=Date() Where " & clause, False)
                            Globals2.FilingStatusRefreshNeeded = True
                        End If
                    End If
                End If
            End If
            ' The row is written with the old baseline, and DTMainP_NeedsCommit is raised
            ' afterwards, so the flag is set only when a write was attempted.
            DTCrudx.PutRow(myDataRow, OrigValues)
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            ' The baseline is cleared and rebuilt from the values just saved, so calling UpdateRow
            ' again without edits finds no difference and writes nothing.
            myDataRow.origvalues.clear()

            ' The key names are uppercased here and property names below, so matching ignores
            ' case; the "~~~~~~" defaults match nothing.
            Dim str1 As String = myDataRow.key1name.ToString.ToUpper
            Dim str2 As String = myDataRow.key2name.ToString.ToUpper
            For Each property_ As Reflection.PropertyInfo In myDataRow.GetType.GetProperties
                Dim propertyName = property_.Name.ToUpper
                ' Key properties are recorded in the new baseline but are not checked in the
                ' change scan above, so editing only a key field does not by itself cause a write.
                If property_.Name.StartsWith("_") Or propertyName = str1 Or propertyName = str2 Then
                    myDataRow.origvalues.add(New Common.CommonSpace.ArrayInfoElement(property_.GetValue(myDataRow, Nothing), property_.Name))
                End If
                ' "AT_" values join the baseline under the same AdditionalTables switch as the
                ' change scan, so both stay in step for as long as the switch is unchanged.
                If ProgrammersModeVariables.AdditionalTables Then
                    If property_.name.startswith("AT_") Then
                        myDataRow.origvalues.add(New Common.CommonSpace.ArrayInfoElement(property_.GetValue(myDataRow, Nothing), property_.Name))
                    End If
                End If
            Next
        End If
    End Sub

#End Region

#End Region

End Class
