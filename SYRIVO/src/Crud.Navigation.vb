' Loads and moves through the identity list behind a tax-slip data entry form, and reads and
' writes its properties by name. RefreshMasterDataSet fills the master data set with the identity
' values of every row that shares the current Key1 value. The InternalMasterDataSetPointer indexes
' that list. The Move methods save the current row, shift the pointer, re-read the full row,
' snapshot it with LoadRevert, then rerun the form calculations and the position indicator.
' EnteringDoCalculationsOnThisDataEntryForm coordinates refreshes across linked slips and, when
' flagged, readjusts linked T4 and R1 slips.
Option Explicit On

Imports System.Reflection
Imports System.Object
Imports Common
Imports Common.Globals
Imports Common.Globals2

#Region " Crud Base Class "

Partial Public Class Crud

#Region " Declarations "

#End Region ' Declarations

#Region " Methods "

    ''' <summary>
    ''' Builds a query returning only the identity column for rows whose Key1 equals this object's
    ''' Key1 value, narrowed by Filter, and stores the result as the master list. Every navigation
    ''' method later reads column 0 of this table as the row identity. When noSort is True the order
    ''' by clause is dropped, but SortOrder itself is still validated and defaulted.
    ''' </summary>
    Public Sub RefreshMasterDataSet(Optional ByVal noSort As Boolean = False)

        Dim sqlstr, filterstr, key1value As String

        Dim d1 As New DataSet()

        Dim SortOrderStr As String = ""

        filterstr = ""

        'This section corrects field and order by after bat changes the data entry screen

        Dim tcb As ToolStripComboBox

        ' additional code here for slip sort order.
        If KeyCount = 2 And SortOrder <> "" Then

            ' Fix up sort by list and selected item - ensures same items appear in both
            tcb = New ToolStripComboBox()

            Dim found = False
            Dim thisObj As Object = Me
            thisObj.LoadSlipSortOptions(tcb, "")

            For Each so As SlipSortOrder In tcb.Items

                If so.Fields.ToUpper = SortOrder Then
                    found = True
                    Exit For
                End If

            Next

            If Not found Then
                SortOrder = ""
            End If
        End If

        ' If sort order not set up then use key to set it, protecting default.
        If SortOrder = "" Then
            SortOrder = IdentityField
        End If

        If SortOrder.Trim <> "" Then
            SortOrderStr = " order by " + SortOrder
        End If

        If noSort Then
            SortOrderStr = ""
        End If

        If Filter.Trim <> "" Then

            filterstr = " and (" & Filter & ")"

        End If

        ' Single quotes are doubled so the Key1 value can sit inside the quoted SQL literal, for
        ' example O'Neil becomes O''Neil.
        key1value = Replace(CStr(GetValueByProperty(Key1Name)), "'", "''")

        If KeyCount = 1 Then

            sqlstr = DT.DataAccess.FixSql("select " & m_IdentityField & " from " & TableName & " where " & m_Key1Name & " = '" & key1value & "'" & filterstr & SortOrderStr, "")

            DTCrudx.CreateDataSet(d1, TableName, sqlstr)
        ElseIf KeyCount = 2 Then

            sqlstr = DT.DataAccess.FixSql("select " & m_IdentityField & " from " & TableName & " where " & m_Key1Name & " = '" & key1value & "'" & filterstr & SortOrderStr, "")

            DTCrudx.CreateDataSet(d1, TableName, sqlstr)
        End If

        m_MasterDataSet = d1

    End Sub

    ''' <summary>
    ''' Points the list at the row whose identity matches the identity currently loaded in this
    ''' object. If no row matches, the pointer keeps its previous value.
    ''' </summary>
    Public Sub AlignInternalMasterDataSetPointer()

        Dim inid As Int32 = GetValueByProperty(IdentityField)

        Dim found As Boolean = False

        found = True

        If found Then

            For i As Int32 = 0 To m_MasterDataSet.Tables(0).Rows.Count - 1

                If m_MasterDataSet.Tables(0).Rows(i).Item(0) = inid Then

                    InternalMasterDataSetPointer = i

                    Exit Sub

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' The form calculations and position indicator run only when the id was found in the master
    ''' list; otherwise nothing changes.
    ''' </summary>
    Public Sub MoveToId(ByVal recordId As Double)

        If MoveToSelectedSlipDirect(recordId) Then

            Up2DoCalculationsOnThisDataEntryForm()

            UpdatePositionIndicator("")
        End If

    End Sub

    Public Function LoadFromDataReader(ByVal dr As IDataReader) As Boolean

        Return DTCrudx.GetRowDR(Me, dr, OrigValues)

    End Function

    ''' <summary>
    ''' Scans column 0 of the master list for the id and, on a match, loads that record by identity
    ''' and takes a revert snapshot. It returns False on an empty list or a missing id, leaving the
    ''' pointer and the loaded row as they were.
    ''' </summary>
    Public Function MoveToSelectedSlipDirect(ByVal id As Double) As Boolean

        If MasterDataSet.Tables(0).Rows.Count = 0 Then

            Return False

        End If

        Dim i As Int32 = 0

        Dim found As Boolean = False

        For i = 0 To MasterDataSet.Tables(0).Rows.Count - 1

            If id = MasterDataSet.Tables(0).Rows(i).Item(0) Then

                found = True

                Exit For

            End If

        Next

        If Not found Then Return False

        InternalMasterDataSetPointer = i

        Dim identityfieldname As String = IdentityField

        Dim identityfieldvalue As String = id

        ReadRow(Me, "select * from " & TableName & " where " & identityfieldname & " = " & identityfieldvalue & " ")

        LoadRevert()

        Return True

    End Function

    ''' <summary>
    ''' Re-reads the record at the pointer without saving the current row first and without calling
    ''' LoadRevert, so the revert snapshot keeps its earlier values.
    ''' </summary>
    Public Sub RefreshFromDatabase()

        Dim key1value, key2value As String

        If MasterDataSet.Tables(0).Rows.Count = 0 Then Exit Sub

        ' Clamps a pointer left past the end, for example when the list has shrunk from five rows
        ' to three and the pointer is 4, it becomes 2.
        If InternalMasterDataSetPointer > MasterDataSet.Tables(0).Rows.Count - 1 Then InternalMasterDataSetPointer = MasterDataSet.Tables(0).Rows.Count - 1

        key1value = Replace(CStr(GetValueByProperty(Key1Name)), "'", "''")

        key2value = MasterDataSet.Tables(0).Rows.Item(InternalMasterDataSetPointer).Item(0)

        ' A single-key table is read by Key1 alone. Otherwise the record is read by Key2 (taken
        ' from the list's identity column) together with Key1.
        If KeyCount = 1 Then

            ReadRow(Me, "select * from " & TableName & " where " & m_Key1Name & " = '" & key1value & "'")

        Else

            ReadRow(Me, "select * from " & TableName & " where " & m_key2Name & " = " & key2value & " and " & m_Key1Name & " = '" & key1value & "'")

        End If

        Up2DoCalculationsOnThisDataEntryForm()

    End Sub

    ''' <summary>
    ''' Looks up the first identity matching the criteria. Null and 0 are both reported as -1. For a
    ''' positive id the form moves to it, but that id is returned even if the move fails because the
    ''' id is not in the master list.
    ''' </summary>
    Public Function FindFirst(ByVal criteria As String) As Int64

        Dim foundrecord As Int64 = -1

        foundrecord = IfNull(DT.DataAccessInterface.DLookup(IdentityField, TableName, criteria, "MAINP"), -1)

        If foundrecord = 0 Then

            foundrecord = -1

        ElseIf foundrecord >= 1 Then

            MoveToSelectedSlipDirect(foundrecord)

        End If

        Return foundrecord

    End Function

    ''' <summary>
    ''' QuickInitialize skips saving the current row, so it applies when there is no edited row to
    ''' write back.
    ''' </summary>
    Public Sub MoveFirst(Optional ByVal QuickInitialize As Boolean = False)

        If MasterDataSet.Tables(0).Rows.Count = 0 Then Exit Sub

        If Not QuickInitialize Then UpdateRow(Me)
        InternalMasterDataSetPointer = 0
        Dim key1value As String
        Dim key2value As String
        key1value = Replace(CStr(GetValueByProperty(Key1Name)), "'", "''")
        key2value = MasterDataSet.Tables(0).Rows.Item(InternalMasterDataSetPointer).Item(0)
        If KeyCount = 1 Then
            ' For a single-key table any read failure is swallowed and the object keeps its prior
            ' values.
            Try

                ReadRow(Me, "select * from " & TableName & " where " & m_Key1Name & " = '" & key1value & "'")

            Catch ex As Exception
                ' nothing to do.
            End Try
        Else
            ReadRow(Me, "select * from " & TableName & " where " & m_key2Name & " = " & key2value & " and " & m_Key1Name & " = '" & key1value & "'")
        End If

        LoadRevert()

        Up2DoCalculationsOnThisDataEntryForm()

        UpdatePositionIndicator("")

    End Sub

    ''' <summary>
    ''' Reloads the shared current-company object when none exists or when its company number
    ''' differs from this slip's, reading companynumber late-bound.
    ''' </summary>
    Public Sub CheckCurrentCompanyObject()

        Dim thisObj As Object

        If objCurrentCompany Is Nothing Then

            RefreshCurrentCompanyObject()

        Else

            thisObj = Me

            If objCurrentCompany.CompanyNumber <> thisObj.companynumber Then

                RefreshCurrentCompanyObject()

            End If

        End If

    End Sub

#End Region ' Methods

#Region " Virtual Methods "

    ''' <summary>
    ''' Calculations run with SkipRefreshDisplay set and a fresh coordination group seeded with this
    ''' slip, so refreshes can be collected and applied once afterwards. Each group member is then
    ''' refreshed, and the group is cleared.
    ''' </summary>
    Public Sub EnteringDoCalculationsOnThisDataEntryForm(ByVal fieldinfocus As String)

        If DataEntryScreensPointer Is Nothing Then Exit Sub

        DataEntryScreensPointer.CurrentCoordinationGroup = New ArrayList()

        DataEntryScreensPointer.CurrentCoordinationGroup.add(Me)

        DataEntryScreensPointer.SkipRefreshDisplay = True

        Dim thisObj As Object = Me

        thisObj.DoCalculationsOnThisDataEntryForm(fieldinfocus)

        DataEntryScreensPointer.SkipRefreshDisplay = False

        For Each de In DataEntryScreensPointer.CurrentCoordinationGroup

            ' Select Case True takes the first true case. The two empty cases suppress the refresh
            ' of an R1 slip under a non-QC T4 and of an R3 slip when the T5 does not need it. Any
            ' other member refreshes only when marked to be displayed.
            Select Case True

                Case thisObj.tablename = "T4" And de.GetType().ToString().ToUpper = "SYRIVO.R1Slip".ToUpper AndAlso Not thisObj._provemp = "QC"

                Case thisObj.tablename = "T5" And de.GetType().ToString().ToUpper = "SYRIVO.R3Slip".ToUpper AndAlso Not thisObj._needr3

                Case de.tobedisplayed

                    de.refreshdisplay(fieldinfocus)

                Case Else

            End Select

        Next

        DataEntryScreensPointer.CurrentCoordinationGroup.clear()

        If True Then

            Dim thisSlip As Object = Me

            If thisSlip.tablename = "T4" Then

                Dim thisT4 As T4Slip = CType(thisSlip, T4Slip)

                If thisT4.ReAdjustPending Then

                    ' The pending flag is cleared before adjusting and before the recursive call
                    ' below, so the recursion does not repeat the readjustment. A QC employee
                    ' adjusts the linked R1. Otherwise the adjustment runs with no R1.
                    thisT4.ReAdjustPending = False

                    ' Ensure you have the data.
                    If thisT4._ProvEmp = "QC" Then
                        Dim r1 = thisT4.GetLinkedSlip(True)
                        r1 = thisT4.AdjustSlip(r1)
                    Else
                        Dim r1 As R1Slip = Nothing
                        r1 = thisT4.AdjustSlip(r1)
                    End If

                    ' Pick up the new Coordination Group
                    thisT4.EnteringDoCalculationsOnThisDataEntryForm(fieldinfocus)

                End If

            End If

            If thisSlip.tablename = "R1" Then

                Dim thisR1 As R1Slip = CType(thisSlip, R1Slip)

                If thisR1.ReAdjustPending Then

                    ' An R1 readjustment is applied through its linked T4, after which the
                    ' calculations rerun from that T4 so its coordination group refreshes both
                    ' slips.
                    thisR1.ReAdjustPending = False
                    Dim linkedT4 As T4Slip = thisR1.GetLinkedSlip(True)
                    linkedT4.AdjustSlip(thisR1)

                    ' update grid, as user has changed moved records in grid by refreshing screen.
                    RefreshDisplay("")

                    ' Pick up the new Coordination Group
                    linkedT4.EnteringDoCalculationsOnThisDataEntryForm(fieldinfocus)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' These helpers call through Object so the method is resolved late-bound on the runtime type
    ''' of this object, which must supply it.
    ''' </summary>
    Private Sub Up2DoCalculationsOnThisDataEntryForm()
        Dim thisObj As Object = Me
        thisObj.DoCalculationsOnThisDataEntryForm("")
    End Sub

    Private Sub Up2BeforeDelete()
        Dim thisObj As Object = Me
        thisObj.BeforeDelete()
    End Sub

    Private Sub Up2AfterDelete()
        Dim thisObj As Object = Me
        thisObj.AfterDelete()
    End Sub

#End Region ' Virtual Methods

#Region " Navigation "

    Public Sub MoveLast()

        Dim key1value, key2value As String

        ' A single-key table has one row, so there is nowhere to move. An empty list leaves the
        ' pointer and the current row untouched.
        If KeyCount = 1 Then Exit Sub

        If MasterDataSet.Tables(0).Rows.Count = 0 Then Exit Sub

        ' The current row is saved before the pointer moves, so edits are written back before the
        ' next record overwrites the properties.
        UpdateRow(Me)
        InternalMasterDataSetPointer = MasterDataSet.Tables(0).Rows.Count - 1

        key1value = Replace(CStr(GetValueByProperty(Key1Name)), "'", "''")
        key2value = MasterDataSet.Tables(0).Rows.Item(InternalMasterDataSetPointer).Item(0)

        If KeyCount = 1 Then

            Exit Sub

        Else

            ReadRow(Me, "select * from " & TableName & " where " & m_key2Name & " = " & key2value & " and " & m_Key1Name & " = '" & key1value & "'")

        End If

        LoadRevert()

        Up2DoCalculationsOnThisDataEntryForm()

        UpdatePositionIndicator("")

    End Sub

    ''' <summary>
    ''' When auto-add is on and the pointer is already at the last row (or the list is empty), the
    ''' method opens a new slip on the matching displayed screen instead of moving. If no screen
    ''' matches, it still exits without moving.
    ''' </summary>
    Public Sub MoveNext(Optional ByVal allowAutoAdd As Boolean = True)

        Dim key1value, key2value As String

        ProgrammersModeVariables.TestingTimer2.RestartTimer()

        If KeyCount = 1 Then Exit Sub

        UpdateRow(Me)
        If AutoAddAtEof And allowAutoAdd Then
            If InternalMasterDataSetPointer + 1 > MasterDataSet.Tables(0).Rows.Count - 1 Then

                For Each decol In DataEntryScreensPointer.decollection
                    If decol.TaxSlipClass.tobedisplayed Then
                        If decol.DataEntryScreen.TableName.ToUpper = TableName.ToUpper Then
                            decol.DataEntryScreen.newslip(Nothing, Nothing)
                            Exit Sub
                        End If
                    End If
                Next

                Exit Sub

            End If
        End If

        If MasterDataSet.Tables(0).Rows.Count = 0 Then Exit Sub

        ' Stepping past the end clamps to the last row, for example three rows with the pointer at
        ' 2 stays at 2 and re-reads that record.
        InternalMasterDataSetPointer += 1
        If InternalMasterDataSetPointer > MasterDataSet.Tables(0).Rows.Count - 1 Then
            InternalMasterDataSetPointer = MasterDataSet.Tables(0).Rows.Count - 1
        End If

        key1value = Replace(CStr(GetValueByProperty(Key1Name)), "'", "''")

        key2value = MasterDataSet.Tables(0).Rows.Item(InternalMasterDataSetPointer).Item(0)

        If KeyCount = 1 Then

            Exit Sub

        Else

            ReadRow(Me, "select * from " & TableName & " where " & m_key2Name & " = " & key2value & " and " & m_Key1Name & " = '" & key1value & "'")

        End If

        LoadRevert()

        Up2DoCalculationsOnThisDataEntryForm()

        UpdatePositionIndicator("")

    End Sub

    Public Sub MovePrevious()

        Dim key1value, key2value As String

        If KeyCount = 1 Then Exit Sub

        If MasterDataSet.Tables(0).Rows.Count = 0 Then Exit Sub

        UpdateRow(Me)
        ' Stepping back from row 0 stays at row 0, so the first record is simply re-read.
        InternalMasterDataSetPointer += -1
        If InternalMasterDataSetPointer < 0 Then InternalMasterDataSetPointer = 0
        key1value = Replace(CStr(GetValueByProperty(Key1Name)), "'", "''")

        key2value = MasterDataSet.Tables(0).Rows.Item(InternalMasterDataSetPointer).Item(0)

        If KeyCount = 1 Then

            Exit Sub

        Else

            ReadRow(Me, "select * from " & TableName & " where " & m_key2Name & " = " & key2value & " and " & m_Key1Name & " = '" & key1value & "'")

        End If

        LoadRevert()

        Up2DoCalculationsOnThisDataEntryForm()

        UpdatePositionIndicator("")

    End Sub

#End Region ' Navigation

#Region " Property Access "

    ''' <summary>
    ''' Finds a property by case-insensitive name and converts the value to the property's type.
    ''' Null strings become an empty string, and null dates become 1 January 1900. Only the first
    ''' matching property is set, and the function returns False in every path, whether or not a
    ''' property matched.
    ''' </summary>
    Public Function SetValueByProperty(ByVal propertyName As String, ByVal value As Object) As Boolean

        Dim p() As System.Reflection.PropertyInfo

        p = Me.GetType.GetProperties()

        Dim searchName As String = propertyName.ToUpper()

        For Each pi As System.Reflection.PropertyInfo In p

            If pi.Name.ToString().ToUpper() = searchName Then

                Dim propertyTypeName As String = pi.PropertyType.ToString()

                Select Case propertyTypeName.ToUpper()
                    Case "SYSTEM.DOUBLE"
                        pi.SetValue(Me, CType(value, Double), Nothing)

                    Case "SYSTEM.DECIMAL"
                        pi.SetValue(Me, CType(value, Decimal), Nothing)

                    Case "SYSTEM.INT32"
                        pi.SetValue(Me, CType(value, Int32), Nothing)

                    Case "SYSTEM.STRING"
                        pi.SetValue(Me, IfNull(value, ""), Nothing)

                    Case "SYSTEM.DATETIME"
                        pi.SetValue(Me, IfNull(value, New Date(1900, 1, 1)), Nothing)

                    Case Else
                        pi.SetValue(Me, value, Nothing)

                End Select

                Exit For

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns the matching property's value as a string, not its typed value, or Nothing when no
    ''' property has that name. Callers such as the key builders rely on this string form.
    ''' </summary>
    Public Function GetValueByProperty(ByVal propertyName As String) As Object

        Dim pl() As System.Reflection.PropertyInfo

        pl = Me.GetType.GetProperties()

        Dim searchName As String = propertyName.ToUpper()

        For Each pi As System.Reflection.PropertyInfo In pl

            If pi.Name.ToString().ToUpper() = searchName Then

                Return pi.GetValue(Me, Nothing).ToString

            End If

        Next

        ' Return Nothing - if property not found.
        Return Nothing

    End Function

#End Region ' Property Access

End Class

#End Region 'The End
