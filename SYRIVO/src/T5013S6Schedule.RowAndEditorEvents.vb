' Handles row deletion and cell-edit input rules for the schedule's grids. When the grid itself
' deletes a row, UserDeletingRow asks for confirmation, removes the matching T5013S6GB record by
' company, section code and line number, and reruns InternalCalculations. UserDeletedRow then
' resizes the grid and repositions the panels once the row is gone. Both of these do nothing while
' Loading is True. DeletingRow2 does the confirmation, database delete, row removal and layout for
' the current row in one pass. The editing control's Tag drives key and validation rules: its
' first character is the field type, and the text from the third character on is the maximum
' length.
Option Strict Off
Option Explicit On

Imports Common
Imports DataTransfer


Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields


    Private Sub UserDeletedRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)

        If Loading = True Then Exit Sub

        Dim Dgv As DataGridView = sender
        InternalCalculations()
        ResizeGridHeight(Dgv)
        RepositionPanels(PageNumber)
        ' Scroll back to the top by showing the fifth cell of the first row; this needs at least
        ' one row to remain.
        Dgv.FirstDisplayedCell = Dgv.Rows(0).Cells(4)


    End Sub


    Private Sub UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)

        If Loading = True Then Exit Sub

        Dim Dgv As DataGridView = sender
        Dim sectioncode As String = Dgv.Tag
        Dim ans As Boolean
        Dim type_x_delete As String

        ' Declining sets e.Cancel so the grid keeps the row; accepting deletes the record before
        ' the grid removes the row, and UserDeletedRow finishes the layout afterwards.
        ans = Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, sectioncode), RatesConstants.TextDeleteCurrentRow)
        If ans = False Then
            e.Cancel = True
        Else
            ' Single quotes in the text values are doubled, and the line number goes through Val,
            ' so a cell holding "12" gives 12 and a non-numeric one gives 0.
            type_x_delete = "delete from T5013S6GB " _
                & "where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' " _
                & "and sectioncode = '" & Replace(e.Row.Cells(TypeX_Col_SectionCode).Value.ToString, "'", "''") & "' " _
                & "and linenumber = " & Val(e.Row.Cells(TypeX_Col_LineNumber).Value.ToString).ToString(Globalization.CultureInfo.InvariantCulture)
            DTCrudx.ExecuteSQL(type_x_delete, False)
            DTCrudx.CloseConnection()
            InternalCalculations()
        End If

    End Sub


    Private Sub DeletingRow2(ByVal sender As System.Object)
        Dim Dgv As DataGridView = sender
        Dim sectioncode As String = Dgv.Tag

        If Dgv.CurrentRow Is Nothing Then Exit Sub
        ' The new-row placeholder has no stored record, so there is nothing to delete.
        If Dgv.CurrentRow.Index = Dgv.NewRowIndex Then
            Exit Sub
        End If


        If Not Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, sectioncode), RatesConstants.TextDeleteCurrentRow) = True Then
            Exit Sub
        Else

            Dim type_x_delete As String = "delete from T5013S6GB " _
                & "where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' " _
                & "and sectioncode = '" & Replace(Dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value.ToString, "'", "''") & "' " _
                & "and linenumber = " & Val(Dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString).ToString(Globalization.CultureInfo.InvariantCulture)
            DTCrudx.ExecuteSQL(type_x_delete, False)
            DTCrudx.CloseConnection()


            ' The grid's own delete events play no part here, so this path removes the row itself
            ' and repeats the layout steps UserDeletedRow performs.
            Dgv.Rows.RemoveAt(Dgv.CurrentCell.RowIndex)
            InternalCalculations()
            ResizeGridHeight(Dgv)
            RepositionPanels(PageNumber)
            Dgv.FirstDisplayedCell = Dgv.Rows(0).Cells(4)

        End If

    End Sub

    Private Sub thiscontrol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThisControl.TextChanged

    End Sub

    Private Sub thiscontrol_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        ' For a Tag such as "C,10" this gives type "C" and length "10"; the second character is
        ' skipped.
        Dim fieldtype As String = sender.tag.ToString.Substring(0, 1)
        Dim fieldlength As String = sender.tag.ToString.Substring(2)

        Select Case fieldtype
            Case "C"
                Select Case e.KeyChar
                    ' For type C, only digits, period, comma, minus and the Delete and Back codes
                    ' pass; any other key is swallowed.
                    Case "0"c To "9"c, "."c, ","c, "-"c, ChrW(Keys.Delete), ChrW(Keys.Back)
                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select

            Case Else

        End Select

        If Not e.KeyChar = ChrW(System.Windows.Forms.Keys.Back) Then
            Dim editingControl As New DataGridViewTextBoxEditingControl
            editingControl = sender

            ' A typed character replaces the selection, so one extra character is allowed; with
            ' Option Strict Off, "10" + 1 becomes 11.
            If editingControl.SelectionLength >= 1 Then
                ' if there is a selection within the edit control then there is plenty of room
                fieldlength = fieldlength + 1
            End If

            ' With a length of 10, a key is refused once the text already holds 10 characters, or
            ' 11 when there is a selection.
            If editingControl.Text.Length > CInt(fieldlength) - 1 Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If


    End Sub

    Private Sub thiscontrol_validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        Dim fieldtype As String = sender.tag.ToString.Substring(0, 1)

        Select Case fieldtype
            Case "C"
                ' Text in a C field that isn't numeric is reset to "0" and e.Cancel keeps focus in
                ' the cell; a D field that isn't a date is cleared the same way.
                If Not IsNumeric(sender.text) Then
                    sender.text = "0"
                    e.Cancel = True
                End If

            Case "D"
                If IsDate(sender.text) = False Then
                    sender.text = ""
                    e.Cancel = True
                End If

            Case Else

        End Select

    End Sub


End Class
