' Saves each edit in two kinds of section grids straight to table t5013S6GB, and builds those
' grids on the form. When a cell changes, a row whose ID is empty or 0 is first given keys and
' inserted, then an update writes the edited column, whose name comes from ColumnList_Type1 or
' ColumnList_Type2 by column index. Company number, the grid's Tag (used as section code) and the
' line number key every row. The AddingLineToDGV flag blocks re-entry while a handler writes cells
' itself, and Loading blocks saving while a grid is filled. The editing-control handlers store a
' tag on each editor and keep the control and its starting text in ThisControl and OldText.
#Region "Imports"

Imports DevExpress.XtraReports.UI
Imports DT.DBCrudO2
Imports System.Drawing.Printing
Imports DT.Batches
Imports Common
Imports Common.Globals
Imports Common.RemoteClass
#End Region

Partial Public Class T5013S6Schedule


    Inherits T5013S6_Schedule_Fields




#Region "Cell Change Routines"
    ''' <summary>
    ''' Handles CellValueChanged for Type1 grids. The first edit of a new row inserts the row, then
    ''' every edit runs one update.
    ''' </summary>
    Private Sub CellChanged_Type1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub
        Try
            Dim dgv As DataGridView
            dgv = CType(sender, DataGridView)

            Dim sql As String = ""
            ' A row the user has just started has no ID yet. -1 below marks it as already
            ' inserted, so its later edits skip this block.
            If IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
                ' Set before writing cells, because each Value assignment below raises
                ' CellValueChanged again. Without it, each assignment would re-enter this handler
                ' and insert again.
                AddingLineToDGV = True
                dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
                dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
                dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
                ' This line number is the row's key in both the insert and every later update, so
                ' it must not change once saved.
                dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)

                ' Fills in defaults for the other cells but skips the edited one, so the user's
                ' value survives. These defaults show in the grid only: the insert writes the
                ' three key columns, and the update writes just the edited column.
                If dgv.CurrentCell.ColumnIndex <> Type1_Col1 Then dgv.CurrentRow.Cells(Type1_Col1).Value = ""
                If dgv.CurrentCell.ColumnIndex <> Type1_Col5 Then dgv.CurrentRow.Cells(Type1_Col5).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type1_Col6 Then dgv.CurrentRow.Cells(Type1_Col6).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type1_Col7 Then dgv.CurrentRow.Cells(Type1_Col7).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type1_Col8 Then dgv.CurrentRow.Cells(Type1_Col8).Value = 0

                sql = "insert into t5013S6GB (CompanyNumber,SectionCode,LineNumber) values ('" + CompanyNumber + "', " + "'" + dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "', " + dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString + ")"
                ResizeGridHeight(dgv)
                RepositionPanels(PageNumber)
                ' After the grid grows and panels move, the view is scrolled back to the first
                ' row.
                dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
                Call DTCrudx.ExecuteSQL(sql, False)
                DTCrudx.CloseConnection()
                AddingLineToDGV = False
            End If

            Dim thisCell As DataGridViewCell = dgv.CurrentCell
            Dim SelectedRow As DataGridViewRow = dgv.CurrentRow
            Dim col As DataGridViewColumn = dgv.Columns(0)
            Dim newcolno As Integer = thisCell.ColumnIndex

            ' Gives the database column name for the edited grid column. It is put straight into
            ' the update text, so each grid column index must have an entry.
            Dim ColumnName As String = CStr(ColumnList_Type1(newcolno))

            Dim saveValue As Object
            Dim NewValue As Object
            Dim SaveMe As String
            NewValue = dgv.CurrentCell.Value
            SaveMe = ""

            ' The culture is switched while the value is converted, because CDec and IsDate parse
            ' strings with the current culture. The catch block restores it as well.
            Globals.SetCultureToEnglishUS()

            Select Case thisCell.ColumnIndex
                Case Type1_Col5, Type1_Col6, Type1_Col7, Type1_Col8
                    NewValue = IfNull(NewValue, 0)
                    ' Numbers are written with a '.' decimal point whatever the user's culture.
                    ' For example, 1234.5 is written as 1234.5.
                    SaveMe = CDec(NewValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Case Type1_Col1, Type1_Col2, Type1_Col3
                    NewValue = IfNull(NewValue, "")
                    ' Quotes are doubled inside the literal, so the text O'Brien is written as
                    ' 'O''Brien'.
                    SaveMe = "'" + NewValue.Replace("'", "''") + "'"
                Case Type1_Col4
                    ' A value that is not a date is stored as null. A valid date is wrapped in #
                    ' delimiters.
                    If IsDate(NewValue) = False Then
                        SaveMe = "null"
                    Else
                        SaveMe = "#" + NewValue + "#"
                    End If
            End Select
            Globals.SetCultureToUser()
            sql = "update t5013S6GB set " + ColumnName + "= " + SaveMe + " where companynumber = '" + CompanyNumber + "' and sectioncode = '" + dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "' and linenumber = " + dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
            Call DTCrudx.ExecuteSQL(sql, False)
            ' The Calculating flag gates this call, so edits made while a calculation runs don't
            ' start another one.
            If Calculating = False Then Call DoCalculationsOnThisDataEntryForm("")
        Catch ex As Exception
            ' Clearing the flag here keeps a failed insert from leaving the grid ignoring every
            ' later edit.
            AddingLineToDGV = False
            Globals.SetCultureToUser()
            ShowMessageBox(ex.Message, "CellChanged_Type1")
        End Try
    End Sub
    ''' <summary>
    ''' Tags the editor for each editable Type1 column and records its starting text. Other columns
    ''' clear ThisControl and OldText, so no earlier editor stays recorded.
    ''' </summary>
    Private Sub Dgv_EditingControlShowing_Type1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type1_Col1
                e.Control.Tag = "T-12"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Type1_Col2
                e.Control.Tag = "T-15"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Type1_Col3
                e.Control.Tag = "T-50"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Type1_Col5, Type1_Col6, Type1_Col7, Type1_Col8
                e.Control.Tag = "C-14"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Type1_Col4
                e.Control.Tag = "D-20"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select

    End Sub
    ''' <summary>
    ''' Works like CellChanged_Type1. Here columns 3 to 6 are numbers, column 1 is text and column 2
    ''' is a date, and a new row gets no text default.
    ''' </summary>
    Private Sub CellChanged_Type2(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub
        Try
            Dim dgv As DataGridView
            dgv = CType(sender, DataGridView)

            Dim sql As String = ""
            ' Same new-row test as Type1. ID -1 marks the row as inserted, and AddingLineToDGV
            ' keeps the writes below from re-entering.
            If IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
                AddingLineToDGV = True
                dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
                dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
                dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
                dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)

                If dgv.CurrentCell.ColumnIndex <> Type2_Col3 Then dgv.CurrentRow.Cells(Type2_Col3).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type2_Col4 Then dgv.CurrentRow.Cells(Type2_Col4).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type2_Col5 Then dgv.CurrentRow.Cells(Type2_Col5).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type2_Col6 Then dgv.CurrentRow.Cells(Type2_Col6).Value = 0

                sql = "insert into t5013S6GB (CompanyNumber,SectionCode,LineNumber) values ('" + CompanyNumber + "', " + "'" + dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "', " + dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString + ")"
                ResizeGridHeight(dgv)
                RepositionPanels(PageNumber)
                dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
                Call DTCrudx.ExecuteSQL(sql, False)
                DTCrudx.CloseConnection()
                AddingLineToDGV = False
            End If

            Dim thisCell As DataGridViewCell = dgv.CurrentCell
            Dim SelectedRow As DataGridViewRow = dgv.CurrentRow
            Dim col As DataGridViewColumn = dgv.Columns(0)
            Dim newcolno As Integer = thisCell.ColumnIndex

            Dim ColumnName As String = CStr(ColumnList_Type2(newcolno))

            Dim saveValue As Object
            Dim NewValue As Object
            Dim SaveMe As String
            NewValue = dgv.CurrentCell.Value
            SaveMe = ""

            Globals.SetCultureToEnglishUS()

            ' The same conversions as Type1: invariant decimal for numbers, doubled quotes for
            ' text, and null or #…# for dates.
            Select Case thisCell.ColumnIndex
                Case Type2_Col3, Type2_Col4, Type2_Col5, Type2_Col6
                    NewValue = IfNull(NewValue, 0)
                    SaveMe = CDec(NewValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Case Type2_Col1
                    NewValue = IfNull(NewValue, "")
                    SaveMe = "'" + NewValue.Replace("'", "''") + "'"
                Case Type2_Col2
                    If IsDate(NewValue) = False Then
                        SaveMe = "null"
                    Else
                        SaveMe = "#" + NewValue + "#"
                    End If
            End Select
            sql = "update t5013S6GB set " + ColumnName + "= " + SaveMe + " where companynumber = '" + CompanyNumber + "' and sectioncode = '" + dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "' and linenumber = " + dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
            ' The culture is restored as soon as the statement text is built, before it runs.
            Globals.SetCultureToUser()
            Call DTCrudx.ExecuteSQL(sql, False)
            If Calculating = False Then Call DoCalculationsOnThisDataEntryForm("")
        Catch ex As Exception
            AddingLineToDGV = False
            Globals.SetCultureToUser()
            ShowMessageBox(ex.Message, "CellChanged_Type2")
        End Try
    End Sub
    ''' <summary>
    ''' Editor tagging for Type2 grids. Columns not listed clear ThisControl and OldText.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type2(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type2_Col3, Type2_Col4, Type2_Col5, Type2_Col6
                e.Control.Tag = "C-14"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Type2_Col1
                e.Control.Tag = "T-50"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Type2_Col2
                e.Control.Tag = "D-20"
                ThisControl = e.Control
                OldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select

    End Sub
#End Region
    ''' <summary>
    ''' Makes a new grid and hands it back through dgv (ByRef), wires it to the Type2 handlers and
    ''' places it on the form.
    ''' </summary>
    Private Sub CreateDGV_Type2(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type2
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type2
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey
        Dim dgvColour As Color = Color.White
        ' Looks for a Panel named BF_Master plus the page number, then a child named BF_1 plus the
        ' panel number. Names are compared in upper case. For example, page 2, panel 3 matches
        ' BF_MASTER2 and BF_13. If nothing matches, the grid is added nowhere and its colour stays
        ' white.
        If ToBeDisplayed = True Then
            For Each ctl As Object In VBForm.Controls
                If ctl.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If ctl.name.toupper = "BF_Master".ToUpper & pageNumber.ToString Then
                        For Each ctl2 As Object In ctl.controls
                            If ctl2.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                Debug.Print(ctl2.GetType.ToString + " " + ctl2.name)
                                ctl2.controls.add(dgv)
                                ' The grid takes the host panel's back colour, which is passed to
                                ' DGVProperties below.
                                dgvColour = ctl2.backcolor
                            End If
                        Next

                    End If
                End If
            Next
        Else
            ' When the grid is not to be displayed, it goes directly on the form so it still has a
            ' parent.
            VBForm.controls.add(dgv)
        End If


        ' Its handle is made before it is filled: Mono binds a grid again when its handle is made,
        ' dropping the column settings below.
        dgv.Handle.ToInt32()
        ' Fill comes after the handle, as the comment above needs. Grid and column settings
        ' follow, and height and width are sized last from the filled grid.
        CreateDGV_Populate2(dgv, Section)
        Call DGVProperties(dgv, dgvColour, Section)
        Call DGVColumnProperties2(dgv, Section)
        Call ResizeGridHeight(dgv)
        Call ResizeGridWidth(dgv)

    End Sub
    ''' <summary>
    ''' Same build as CreateDGV_Type2, but with the Type3 change and editor handlers and the Type3
    ''' fill and column routines.
    ''' </summary>
    Private Sub CreateDGV_Type3(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type3
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type3
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey
        Dim dgvColour As Color = Color.White
        If ToBeDisplayed = True Then
            For Each ctl As Object In VBForm.Controls
                If ctl.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If ctl.name.toupper = "BF_Master".ToUpper & pageNumber.ToString Then
                        For Each ctl2 As Object In ctl.controls
                            If ctl2.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                Debug.Print(ctl2.GetType.ToString + " " + ctl2.name)
                                ctl2.controls.add(dgv)
                                dgvColour = ctl2.backcolor
                            End If
                        Next

                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If


        ' Made before filling, for the same reason given in CreateDGV_Type2.
        dgv.Handle.ToInt32()
        CreateDGV_Populate3(dgv, Section)
        Call DGVProperties(dgv, dgvColour, Section)
        Call DGVColumnProperties3(dgv, Section)
        Call ResizeGridHeight(dgv)
        Call ResizeGridWidth(dgv)

    End Sub

End Class
