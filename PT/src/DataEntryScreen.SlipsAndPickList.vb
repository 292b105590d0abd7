Imports System.IO.Stream
Imports System.Data.SqlClient
Imports System.Data

Imports TabPage = System.Windows.Forms.TabPage

Imports Common.CtlEnumerableExtender
Imports Common.Globals3

Partial Public Class DataEntryScreen


#Region "Form-Scope Routines and Variables"

    'This replaces check_for_changes_D and others like it; i.e. the routines
    '   which check for Changes need to call this!

    Sub DeleteSlip(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Read before the delete, because afterwards the current record is a different slip. Stays
        ' 0 when the picklist is hidden, and then it is not used.
        Dim Slipid As Long
        If Not PickListPanel Is Nothing Then
            If PickListPanel.Visible Then
                Slipid = DEClass.GetValueByProperty(DEClass.IdentityField)
            End If
        End If

        If DEClass.DeleteSlip(SilentDelete) Then
            SilentDelete = False
            If Not PickListPanel Is Nothing Then
                If PickListPanel.Visible Then
                    MaintainPicklist("D", Slipid, "")
                    ' With no records left, there is no current slip to select.
                    If DEClass.RecordCount <> 0 Then
                        MaintainPicklist("L", DEClass.GetValueByProperty(DEClass.IdentityField), "")
                    End If
                End If
            End If
        End If
        SilentDelete = False
    End Sub


    Sub NewSlip(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'This Does the following:
        '   1.  Calls the DataEntry Form's New_Slip as overrridden at that level
        '   2.  Goes to p1 if the form Is not a Multiform
        '   3.  Sets the dataentry form focus to the 1st enabled control


        DEClass.DoCalculationsOnThisDataEntryForm("")
        DEClass.PreviousPickListItem = "dsklfj slkdjflskjdf l;skjdfl lsdfj;lsakjdflsdjfalsdjkf" 'just junk that will never accidentally conflict with a real entry

        DEClass.NewSlip()
        If Not DEClass.IsMultiform Then
            GoToPage(1, "FORM")
        Else
            SetFocusOnAppropriateControl("FORM")
        End If
        Dim CurrentHolder As Common.CommonSpace.ControlInfoElement
        Try
            For Each CurrentHolder In DEClass.registeredcontrollist

                'identify first control on the page

                If CurrentHolder.PageNumber = 1 And CurrentHolder.InitialFocus = True Then 'we take this to be the control we want to focus on.
                    ' Only the first page-1 control marked for initial focus gets focus, because
                    ' of the Exit For below.
                    CurrentHolder.Control.focus()
                    ' Not every control has SelectionLength. The error from late binding is
                    ' swallowed so focus is still set.
                    Try
                        CurrentHolder.Control.SelectionLength = 0
                    Catch ex As Exception

                    End Try
                    Exit For
                End If
            Next CurrentHolder
        Finally

        End Try
    End Sub

    'This Maintains the PickList if it is in use on this Screen

    Public Sub MaintainPicklist(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
        'mode can be L (select an item) U (update an item's name, or add it) and D (remove an item)
        Select Case mode

            Case "L"

                '---- Select the item in the listbox that is equal to the current slipId.



                If PickListControl.ListBox Is Nothing Then
                    Exit Sub

                End If


                Dim x As Integer
                For x = 0 To PickListControl.ListBox.Items.Count - 1

                    ' Compares as Double. When no item matches, the selection is left as it was.
                    If PickListControl.ListBox.Items(x).slipid = slipId Then
                        PickListControl.ListBox.SelectedIndex = x
                        Exit For
                    End If


                Next x


            Case "D"
                If PickListControl.ListBox Is Nothing Then
                    Exit Sub

                End If



                '--- Delete an item from the listbox which matches the current slipId, if we have that Item in the list.

                Dim i As Integer
                For i = 0 To PickListControl.ListBox.Items.Count - 1
                    If PickListControl.ListBox.Items(i).slipid = slipId Then
                        ' Exit For right after RemoveAt is required: the loop bound was fixed at
                        ' the start, so going on would index past the shortened list.
                        PickListControl.ListBox.Items.RemoveAt(i)
                        PickListControl.ListBox.Refresh()
                        Exit For

                    End If
                Next i
            Case "U"    'Update the slipname of an item in the picklist
                If PickListControl.ListBox Is Nothing Then
                    Exit Sub

                End If
                Dim n As Double


                Dim b As Boolean = False    'hit or miss on modifying existing item
                '--- Find the item in the ListBox which has this slipid, and change it to reflect the new name
                Dim k As Integer
                For k = 0 To PickListControl.ListBox.Items.Count - 1

                    If PickListControl.ListBox.Items(k).slipid = slipId Then
                        n = PickListControl.ListBox.Items(k).Counter
                        Dim origslip As SlipList = PickListControl.ListBox.Items(k)
                        If origslip.Name <> itemName Then   'only if changed does remove and add make difference
                            ' Removing and re-adding puts the item at the end of the list and
                            ' keeps its Counter. The removal also drops the selection, which the
                            ' "L" call below restores.
                            PickListControl.ListBox.Items.RemoveAt(k)
                            Dim newslip As New SlipList(itemName, slipId)
                            newslip.Counter = n
                            PickListControl.ListBox.Items.Add(newslip)
                        End If

                        'don't refresh need new sort but coding way easier to come back in with L
                        MaintainPicklist("L", slipId, "")
                        'this will ensure that the new slip still remains the one that has focus.
                        b = True    'signals success

                        ' Leaves the loop because the list was just changed while it was being
                        ' walked.
                        Exit For
                    End If

                Next k

                If Not b Then   'missed
                    Dim newslip As New SlipList(itemName, slipId)   'if only sorting by last made first, put new stuff in there.
                    ' When sorting by identity, a new item gets the next counter. For example,
                    ' with 3 items it gets 4.
                    If DEClass.sortorder.toupper = DEClass.identityfield.toupper Then newslip.Counter = PickListControl.ListBox.Items.Count + 1
                    'all other sort orders, when run, will sort down the proper sort column

                    PickListControl.ListBox.Items.Add(newslip)
                    MaintainPicklist("L", slipId, "")

                End If

        End Select
    End Sub


#End Region


    Public Sub LoadPickList(ByVal xlistbox As System.Windows.Forms.ListBox, ByVal initialSlipId As Double)
        Dim slipArray As ArrayList
        Dim ds As DataSet
        Dim lb As Object = PickListControl.ListBox
        lb.Items.Clear()
        lb.Refresh()
        Dim selIndex As Integer
        Dim sql As String
        Dim sqlStatements() As String, tableNames() As String
        Dim rowIdx As Integer
        Dim itemName As String
        Dim slipId As Double
        Dim slip As SlipList
        Dim itemIdx As Integer

        ' An empty sort order falls back to the identity field, which turns on the row-number
        ' counters below.
        If DEClass.SortOrder = "" Then
            DEClass.SortOrder = DEClass.IdentityField
        End If

        ds = New DataSet
        sql = DT.DataAccess.FixSql(CStr(DEClass.getPickListSql), "")
        tableNames = New String() {TableName}
        sqlStatements = New String() {sql}
        DT.DataAccessInterface.DTMain.CreateDataSet(ds, tableNames, sqlStatements, Common.Globals.ConnectionAction.None)

        selIndex = -1
        ' With no table returned, the list stays empty and nothing is selected.
        If ds.Tables.Count = 0 Then
        Else
            If ds.Tables(0).Rows.Count = 0 Then
                ' No rows leaves the cleared list empty.
                Exit Sub
            End If
            slipArray = New ArrayList
            For rowIdx = 0 To ds.Tables(0).Rows.Count - 1
                slipId = CDbl(ds.Tables(0).Rows(rowIdx).Item(DEClass.IdentityField))
                itemName = CStr(DEClass.GetPickListItemName(ds.Tables(0).Rows(rowIdx)))
                slip = New SlipList(itemName, slipId)
                ' Counter is 1-based row order (row 0 gets 1). It is 0 for every other sort order.
                If DEClass.sortorder = DEClass.identityfield Then slip.Counter = rowIdx + 1 Else slip.Counter = 0
                slipArray.Add(slip)
                ' The row index can be used as the list index because the items are added in row
                ' order. When the same id appears more than once, the last row wins.
                If slipId = initialSlipId Then selIndex = rowIdx
            Next rowIdx

            For itemIdx = 0 To slipArray.Count - 1
                lb.Items.Add(slipArray(itemIdx))
            Next itemIdx

            lb.resumelayout()
            lb.Refresh()
            If Not selIndex = -1 Then
                lb.SelectedIndex = selIndex
            End If
        End If
    End Sub


    Private Sub SlipSelected(ByVal slipId As Double)
        Dim previousId As Object = DEClass.GetValueByProperty(DEClass.IdentityField)

        ' Moves only when the id differs, so picking the slip already shown does not reload it.
        If previousId <> slipId Then    'moves if different.
            'MoveToid only for picklists
            DEClass.MoveToid(slipId)
        End If
    End Sub

#Region "Form Navigation Routines"


    Public Function GetSpecialControlInFocus() As Object
        'Allow it to Return the Control Name for Dropdowns for
        '(1) specific programs
        '(2) Neatness in this 
        '(3) Bettered Error Handling

        'Return Value : 
        '   If Available, a Control Name; else at this level, Empty String.

        'View the Special Classes for Versions of this that actually do something.

        Dim ReturnValue As Object = ""
        Dim FindCurrentHolder As Common.CommonSpace.ControlInfoElement
        Try
            ' Only this slip type, matched on its full type name and ignoring case, returns a
            ' field name. All other types get "".
            If DEClass.GetType.ToString.ToUpper = "SYRIVO.T5013Slip".ToUpper Then

                For Each FindCurrentHolder In DEClass.registeredcontrollist
                    If FindCurrentHolder.Control Is VBForm.ActiveControl Then
                        ReturnValue = FindCurrentHolder.Deline.Datafield

                        ' In Like, # matches exactly one digit, so "_E01TEXT2" matches but
                        ' "_E1TEXT2" does not.
                        If ReturnValue.ToUpper Like "_E##TEXT1" Or
                            ReturnValue.ToUpper Like "_E##TEXT2" Or
                            ReturnValue.ToUpper Like "_E##TEXT3" Or
                            ReturnValue.ToUpper Like "_X##TEXT1" Or
                            ReturnValue.ToUpper Like "_X##TEXT2" Or
                            ReturnValue.ToUpper Like "_X##TEXT3" Then
                            'ok

                        Else
                            ReturnValue = ""

                        End If


                        Exit For
                    End If
                Next FindCurrentHolder
            End If
        Catch ex As Exception

        End Try

        Return ReturnValue

    End Function

    Sub Navigate_MN(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'These are the Routines that Fire on Navigate or on MoveNext Commands
        '------, respectively.

        'If vars.PotentialCancelAdd is true, then exit.

        'Ensure this is not a Transitional Form
        If DEClass.PotentialCancelAdd = True Then Exit Sub

        Dim ControlNameContainingLastInput As Object
        ControlNameContainingLastInput = GetSpecialControlInFocus()

        ' Calculations run before the move, so they apply to the slip being left.
        DEClass.DoCalculationsOnThisDataEntryForm(ControlNameContainingLastInput)

        DEClass.BeforeNavigate()        ' Give opportunity to do anything needed

        ' Checked after BeforeNavigate, which can start closing the form.
        If DEClass.formisclosing Then Exit Sub  'Added because disposed form may have tried to execute formsetfocus.

        ' A call with no sender passes True to MoveNext. A call from an event passes False.
        If sender Is Nothing Then
            DEClass.MoveNext(True)
        Else
            DEClass.MoveNext(False)
        End If
        If Not PickListPanel Is Nothing Then
            If PickListPanel.Visible Then MaintainPicklist("L", DEClass.GetValueByProperty(DEClass.IdentityField), "")
        End If


    End Sub

#End Region
End Class
