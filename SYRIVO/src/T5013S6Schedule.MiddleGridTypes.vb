Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Collections
Imports Common.Globals
Imports System.Globalization

Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields

#Region "DataGridView Grid Fields"
#End Region

#Region "Type 3 DataGridView Code (Schedule 6 and 7)"

    Private Sub Cellchanged_Type3(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Setting cells below raises CellValueChanged again for this grid. While AddingLineToDGV
        ' is set, those nested calls return at once, so no update is sent before the insert has
        ' created the row.
        If AddingLineToDGV = True Then Return
        If Loading = True Then Exit Sub
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim SQLx As String = ""
        ' An ID of null or 0 means the row has no database record yet. Setting it to -1 makes
        ' later edits on this row skip the insert and go straight to the update.
        If IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
            dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)
            ' The column being edited is left alone so the user's entry is not overwritten with 0.
            ' These zeros only fill the grid; the insert writes just the three key fields.
            If dgv.CurrentCell.ColumnIndex <> Type3_Col4 Then dgv.CurrentRow.Cells(Type3_Col4).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type3_Col5 Then dgv.CurrentRow.Cells(Type3_Col5).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type3_Col6 Then dgv.CurrentRow.Cells(Type3_Col6).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type3_Col7 Then dgv.CurrentRow.Cells(Type3_Col7).Value = 0
            ' Company number, section code (the grid's Tag) and line number form the key. The
            ' update below matches a row on the same three values.
            SQLx = "insert into t5013S6GB (CompanyNumber,SectionCode,LineNumber) values (" _
                + "'" + CStr(CompanyNumber).Replace("'", "''") + "', " _
                + "'" + CStr(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value).Replace("'", "''") + "', " _
                + CLng(dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value).ToString(CultureInfo.InvariantCulture) + ")"
            ' The grid is grown for the added line before the panels are repositioned.
            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber) ' Need to put the panels in the correct order after adding the grid
            ' This scrolls the grid back to the first row at cell 4 after the resize and
            ' reposition.
            dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
            ' The insert runs before the update further down, so on a new line the update finds
            ' the row it has just created.
            DTCrudx.ExecuteSQL(SQLx, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If
        Dim thisCell As DataGridViewCell = dgv.CurrentCell
        Dim thisRow As DataGridViewRow = dgv.CurrentRow
        Dim ThisColumn As DataGridViewColumn = dgv.Columns(0)
        Dim ColumnIndex As Int32 = thisCell.ColumnIndex
        ' ColumnList_Type3 is indexed by grid column, so it must hold a field name for every
        ' editable column, in column order. The name goes into the SQL as it stands.
        Dim FieldName As String = CType(ColumnList_Type3(ColumnIndex), String)
        Dim cellData As Object = thisCell.Value
        Dim SaveValue As String = "" ' This is the value that gets saved to the DB
        ' Parsing with IsNumeric, CDec and IsDate below uses English US rules. The user's culture
        ' is restored once SaveValue is built.
        SetCultureToEnglishUS()
        Select Case thisCell.ColumnIndex
            Case Type3_Col4, Type3_Col5, Type3_Col6, Type3_Col7
                ' Dollar cells
                cellData = IfNull(cellData, 0) ' Change nulls to zeros
                If IsNumeric(cellData) Then
                    ' Invariant culture keeps '.' as the decimal point in the SQL, so 1234.5 is
                    ' written as 1234.5 whatever the user's locale.
                    SaveValue = CDec(cellData).ToString(CultureInfo.InvariantCulture)
                Else
                    SaveValue = "null"
                End If
            Case Type3_Col1, Type3_Col2
                ' Description Fields
                cellData = IfNull(cellData, "") ' Change nulls to ""
                SaveValue = "'" + cellData.Replace("'", "''") + "'" ' Double up apostrophes on the way into the DB
            Case Type3_Col3
                ' An empty cell, or text that is not a date, saves as null.
                If Not IsDate(cellData) Then
                    SaveValue = "null"
                Else
                    ' The date goes into the SQL as a #-delimited literal in month/day/year order
                    ' with a 24-hour time, fixed by invariant culture.
                    SaveValue = "#" + CDate(cellData).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) + "#"
                End If
        End Select
        SetCultureToUser()
        SQLx = "update t5013S6GB set " + FieldName _
            + "= " _
            + SaveValue _
            + " where companynumber = '" _
            + CStr(CompanyNumber).Replace("'", "''") + "'" _
            + " and sectioncode = '" _
            + CStr(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value).Replace("'", "''") + "'" _
            + " and linenumber = " + CLng(dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value).ToString(CultureInfo.InvariantCulture)
        DTCrudx.ExecuteSQL(SQLx, False)
        ' No recalculation is started while Calculating is set, so cell changes made during a
        ' calculation do not trigger another one.
        If Calculating = False Then
            DoCalculationsOnThisDataEntryForm("")
        End If
    End Sub
    ''' <summary>
    ''' Sets the input rule for the cell about to be edited. Money columns get "C-14", text columns
    ''' get "T-50" and date columns get "D-20". The Tag is replaced rather than appended each time,
    ''' because the same editing control is reused. OldText records the text as it was when editing
    ''' began.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type3(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        '  I'm using the tag as the validation criteria.  However, appending extra validation to e.Control.Tag
        ' is a problem - it appears each time the control is selected the Tag property gets extra  validation added to it.  This results in
        ' validation occurring multiple times, and screws up the error handling (messages get displayed multiple times).  So, don't do this.
        ' Instead, define a variable thisControl.  Use this variable to refer to the cell that has gotten the e.Control handler added to it.
        ' Remove the e.Control handler from this cell to stop the multiple calls.
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type3_Col4, Type3_Col5, Type3_Col6, Type3_Col7
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type3_Col1
                e.Control.Tag = "T-50"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type3_Col2
                e.Control.Tag = "T-50"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type3_Col3
                e.Control.Tag = "D-20"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
            ' Columns without a rule release the previous editor, so its WithEvents handlers no
            ' longer fire.
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select
    End Sub

#End Region

#Region "Type 4 DataGridView Code (Schedule 5 and 6 Page 4)"
    ''' <summary>
    ''' Builds a new grid into the caller's variable (ByRef), wires its events, fills it, and places
    ''' it. Properties are applied after the grid is placed so it takes the host panel's back
    ''' colour. Height and width are sized last, once the columns exist.
    ''' </summary>
    Private Sub CreateDGV_Type4(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNo As Int32, ByVal panelNumber As Int32)
        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type4
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type4
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey
        Dim thisColor As Color = Color.White
        If ToBeDisplayed = True Then
            For Each ctrl As Object In VBForm.controls
                ' Only controls whose type is exactly Panel match this check; subclasses of Panel
                ' are skipped.
                If ctrl.GetType.ToString = "System.Windows.Forms.Panel" Then
                    ' Names are compared in upper case. For example, pageNo 4 gives "BF_MASTER4"
                    ' and panelNumber 2 gives "BF_12". If no panel matches, the grid is not added
                    ' and the colour stays White.
                    If ctrl.name.toupper = "BF_Master".ToUpper & pageNo.ToString Then
                        For Each ctrl_PB As Object In ctrl.controls ' This loop is required if all the controls are now in a panel called BF_Master.  This panel is in VBForm, so VBForm controls collection contains the panel but not the other controls, hence the For Each to drill down into the panel.
                            ' In the old code each control was its own panel, so this code did not require a For Each.
                            If ctrl_PB.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                Debug.Print(ctrl_PB.GetType.ToString + " " + ctrl_PB.name)
                                ctrl_PB.controls.add(dgv)
                                thisColor = ctrl_PB.backcolor
                            End If
                        Next
                    End If
                End If
            Next
        Else
            ' When the form is not displayed, the grid goes straight onto VBForm and no panel is
            ' searched.
            VBForm.controls.add(dgv)
        End If
        ' Its handle is made before it is filled: Mono binds a grid again when its handle is made,
        ' dropping the column settings below.
        dgv.Handle.ToInt32()
        CreateDGV_Populate4(dgv, Section)
        DGVProperties(dgv, thisColor, Section)
        DGVColumnProperties4(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub
    Private Sub Cellchanged_Type4(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If AddingLineToDGV = True Then Return
        If Loading = True Then Exit Sub
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim SQLx As String = ""
        ' This follows the same new-line steps as Type 3. For Type 4 the numeric columns are 1 and
        ' 5 to 8, column 3 is text, and columns 2 and 4 are dates.
        If IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
            dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)
            If dgv.CurrentCell.ColumnIndex <> Type4_Col1 Then dgv.CurrentRow.Cells(Type4_Col1).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type4_Col5 Then dgv.CurrentRow.Cells(Type4_Col5).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type4_Col6 Then dgv.CurrentRow.Cells(Type4_Col6).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type4_Col7 Then dgv.CurrentRow.Cells(Type4_Col7).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type4_Col8 Then dgv.CurrentRow.Cells(Type4_Col8).Value = 0
            SQLx = "insert into t5013S6GB (CompanyNumber,SectionCode,LineNumber) values (" _
                + "'" + CStr(CompanyNumber).Replace("'", "''") + "', " _
                + "'" + CStr(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value).Replace("'", "''") + "', " _
                + CLng(dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value).ToString(CultureInfo.InvariantCulture) + ")"
            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber) ' Need to put the panels in the correct order after adding the grid
            dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
            DTCrudx.ExecuteSQL(SQLx, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If
        Dim thisCell As DataGridViewCell = dgv.CurrentCell
        Dim thisRow As DataGridViewRow = dgv.CurrentRow
        Dim ThisColumn As DataGridViewColumn = dgv.Columns(0)
        Dim ColumnIndex As Int32 = thisCell.ColumnIndex
        ' ColumnList_Type4 must match the Type 4 column order, in the same way as ColumnList_Type3
        ' does for Type 3.
        Dim FieldName As String = CType(ColumnList_Type4(ColumnIndex), String)
        Dim cellData As Object = thisCell.Value
        Dim SaveValue As String = "" ' This is the value that gets saved to the DB
        SetCultureToEnglishUS()
        Select Case thisCell.ColumnIndex
            Case Type4_Col1, Type4_Col5, Type4_Col6, Type4_Col7, Type4_Col8
                ' Dollar cells and Percentage
                cellData = IfNull(cellData, 0) ' Change nulls to zeros
                If IsNumeric(cellData) Then
                    SaveValue = CDec(cellData).ToString(CultureInfo.InvariantCulture)
                Else
                    SaveValue = "null"
                End If
            Case Type4_Col3
                ' Description Fields
                cellData = IfNull(cellData, "") ' Change nulls to ""
                SaveValue = "'" + cellData.Replace("'", "''") + "'" ' Double up apostrophes on the way into the DB
            Case Type4_Col2, Type4_Col4
                If Not IsDate(cellData) Then
                    SaveValue = "null"
                Else
                    SaveValue = "#" + CDate(cellData).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) + "#"
                End If
        End Select
        SetCultureToUser()
        SQLx = "update t5013S6GB set " + FieldName _
            + "= " _
            + SaveValue _
            + " where companynumber = '" _
            + CStr(CompanyNumber).Replace("'", "''") + "'" _
            + " and sectioncode = '" _
            + CStr(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value).Replace("'", "''") + "'" _
            + " and linenumber = " + CLng(dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value).ToString(CultureInfo.InvariantCulture)
        DTCrudx.ExecuteSQL(SQLx, False)
        If Calculating = False Then
            DoCalculationsOnThisDataEntryForm("")
        End If
    End Sub
    Private Sub dgv_EditingControlShowing_Type4(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        '  I'm using the tag as the validation criteria.  However, appending extra validation to e.Control.Tag
        ' is a problem - it appears each time the control is selected the Tag property gets extra  validation added to it.  This results in
        ' validation occurring multiple times, and screws up the error handling (messages get displayed multiple times).  So, don't do this.
        ' Instead, define a variable thisControl.  Use this variable to refer to the cell that has gotten the e.Control handler added to it.
        ' Remove the e.Control handler from this cell to stop the multiple calls.
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type4_Col1, Type4_Col5, Type4_Col6, Type4_Col7, Type4_Col8
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type4_Col2, Type4_Col4
                e.Control.Tag = "D-20"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type4_Col3
                e.Control.Tag = "T-50"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select
    End Sub

#End Region

#Region "  Type 5 - Not Used"
    Private Sub CreateDGV_Type5(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNo As Int32, ByVal panelNumber As Int32)

        dgv = New DataGridView
        Dim panelWidth As Int32 = StdColWidthPg4
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type5
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type5
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey
        Dim thisColor As Color = Color.White
        If ToBeDisplayed = True Then
            For Each ctrl As Object In VBForm.controls
                If ctrl.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If ctrl.name.toupper = "BF_Master".ToUpper & pageNo.ToString Then
                        For Each ctrl_PB As Object In ctrl.controls ' This loop is required if all the controls are now in a panel called BF_Master.  This panel is in VBForm, so VBForm controls collection contains the panel but not the other controls, hence the For Each to drill down into the panel.
                            ' In the old code each control was its own panel, so this code did not require a For Each.
                            If ctrl_PB.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                Debug.Print(ctrl_PB.GetType.ToString + " " + ctrl_PB.name)
                                ctrl_PB.controls.add(dgv)
                                thisColor = ctrl_PB.backcolor
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If
        dgv.Handle.ToInt32()
        CreateDGV_Populate5(dgv, Section)
        DGVProperties(dgv, thisColor, Section)
        DGVColumnProperties5(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

#End Region

End Class
