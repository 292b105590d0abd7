' Loads one company's T5013S6GB rows into the schedule's section grids and rebuilds those grids.
' Each of six column layouts has a CreateDGV_Populate method. It fills a class-level column list,
' turns it into a SELECT filtered by CompanyNumber and section, and binds the first returned table
' to the grid. RecreateDGV1 to 6 unbind and rebind an existing grid, hide its four key columns,
' apply that layout's column properties, resize it and reposition panels. RecreateAllDGVs runs
' them for sections A to K3 with Loading set, then places each grid's current cell.
' CreateDGV_Type1 instead builds a new grid, wires its events, places it in its page panel and
' binds it with layout 1.
Imports DT


Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields

#Region "Datagrids Identification"

#End Region

#Region "Datagridview population"
    'Create tables with 1 set of qualifier columns (typeA,typeD,typeJ )
    Private Sub CreateDGV_Populate1(dgv As DataGridView, section As String)
        ' Column order matters: indexes 0 to 3 are the key columns that RecreateDGV1 hides, and
        ' index 4 (NumberShares here) is the cell AlignDGV selects first. The list is a class
        ' member rebuilt on every call, so it holds the layout this method last loaded.
        ColumnList_Type1 = New ArrayList()
        ColumnList_Type1.Add("T5013S6GB_ID")
        ColumnList_Type1.Add("SectionCode")
        ColumnList_Type1.Add("LineNumber")
        ColumnList_Type1.Add("Companynumber")

        ColumnList_Type1.Add("NumberShares")
        ColumnList_Type1.Add("ClassShares")
        ColumnList_Type1.Add("TextA")
        ColumnList_Type1.Add("DateAcq")
        ColumnList_Type1.Add("Proceeds")
        ColumnList_Type1.Add("ACB")
        ColumnList_Type1.Add("Outlays")
        ColumnList_Type1.Add("Gain")

        Dim ws As New DataSet
        Try

            ' Joins the list with commas. sep is empty only for the first name, so there is no
            ' leading comma, e.g. "T5013S6GB_ID,SectionCode,LineNumber,...".
            Dim cols As String = ""
            Dim sep As String = ""
            For Each col As String In ColumnList_Type1
                cols &= sep & col
                sep = ","
            Next
            ' Single quotes in CompanyNumber and section are doubled before they go inside the SQL
            ' literals, so a value such as A'B is sent as 'A''B'. Rows come back in line number
            ' order, which is the order the grid shows them.
            Dim SQLstring As String = "Select " & cols & " from T5013S6GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"

            ' CreateDataSet fills ws under the table name T5013S6GB. The first table is bound
            ' directly, so grid edits change that DataTable. A section with no rows for the
            ' company gives an empty table and an empty grid.
            DTCrudx.CreateDataSet(ws, "T5013S6GB", SQLstring, Common.Globals.ConnectionAction.LoadExisting)
            Dim aTable As DataTable = ws.Tables(0)
            dgv.DataSource = aTable

        Catch ex As Exception
            ' Rethrows the original exception unchanged, so the caller sees where it started.
            Throw
        End Try
    End Sub
    'Create tables with 1 set of qualifier columns (typeB,typeE,typeG,typeH,typeI )
    Private Sub CreateDGV_Populate2(dgv As DataGridView, section As String)
        ' Layout 2 drops the share columns, so TextA sits at index 4 and is the first cell
        ' AlignDGV selects.
        ColumnList_Type2 = New ArrayList()
        ColumnList_Type2.Add("T5013S6GB_ID")
        ColumnList_Type2.Add("SectionCode")
        ColumnList_Type2.Add("LineNumber")
        ColumnList_Type2.Add("Companynumber")

        ColumnList_Type2.Add("TextA")
        ColumnList_Type2.Add("DateAcq")
        ColumnList_Type2.Add("Proceeds")
        ColumnList_Type2.Add("ACB")
        ColumnList_Type2.Add("Outlays")
        ColumnList_Type2.Add("Gain")

        Dim ws As New DataSet
        Try

            Dim cols As String = ""
            Dim sep As String = ""
            For Each col As String In ColumnList_Type2
                cols &= sep & col
                sep = ","
            Next
            ' Same query and binding as layout 1; only the column list differs.
            Dim SQLstring As String = "Select " & cols & " from T5013S6GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"

            DTCrudx.CreateDataSet(ws, "T5013S6GB", SQLstring, Common.Globals.ConnectionAction.LoadExisting)
            Dim aTable As DataTable = ws.Tables(0)
            dgv.DataSource = aTable

        Catch ex As Exception
            Throw
        End Try
    End Sub
    'Create tables with 1 set of qualifier columns (typeC)
    Private Sub CreateDGV_Populate3(dgv As DataGridView, section As String)
        ' Layout 3 is layout 2 with TextB inserted after TextA.
        ColumnList_Type3 = New ArrayList()
        ColumnList_Type3.Add("T5013S6GB_ID")
        ColumnList_Type3.Add("SectionCode")
        ColumnList_Type3.Add("LineNumber")
        ColumnList_Type3.Add("Companynumber")

        ColumnList_Type3.Add("TextA")
        ColumnList_Type3.Add("TextB")
        ColumnList_Type3.Add("DateAcq")
        ColumnList_Type3.Add("Proceeds")
        ColumnList_Type3.Add("ACB")
        ColumnList_Type3.Add("Outlays")
        ColumnList_Type3.Add("Gain")
        Dim ws As New DataSet
        Try

            Dim cols As String = ""
            Dim sep As String = ""
            For Each col As String In ColumnList_Type3
                cols &= sep & col
                sep = ","
            Next
            Dim SQLstring As String = "Select " & cols & " from T5013S6GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"

            DTCrudx.CreateDataSet(ws, "T5013S6GB", SQLstring, Common.Globals.ConnectionAction.LoadExisting)
            Dim aTable As DataTable = ws.Tables(0)
            dgv.DataSource = aTable

        Catch ex As Exception
            Throw
        End Try
    End Sub
    'Create tables with 1 set of qualifier columns (typeF)
    Private Sub CreateDGV_Populate4(dgv As DataGridView, section As String)
        ' Layout 4 puts FaceValue and DateMaturity before TextA, so FaceValue is index 4.
        ColumnList_Type4 = New ArrayList()
        ColumnList_Type4.Add("T5013S6GB_ID")
        ColumnList_Type4.Add("SectionCode")
        ColumnList_Type4.Add("LineNumber")
        ColumnList_Type4.Add("Companynumber")

        ColumnList_Type4.Add("FaceValue")
        ColumnList_Type4.Add("DateMaturity")
        ColumnList_Type4.Add("TextA")
        ColumnList_Type4.Add("DateAcq")
        ColumnList_Type4.Add("Proceeds")
        ColumnList_Type4.Add("ACB")
        ColumnList_Type4.Add("Outlays")
        ColumnList_Type4.Add("Gain")

        Dim ws As New DataSet
        Try

            Dim cols As String = ""
            Dim sep As String = ""
            For Each col As String In ColumnList_Type4
                cols &= sep & col
                sep = ","
            Next
            Dim SQLstring As String = "Select " & cols & " from T5013S6GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"

            DTCrudx.CreateDataSet(ws, "T5013S6GB", SQLstring, Common.Globals.ConnectionAction.LoadExisting)
            Dim aTable As DataTable = ws.Tables(0)
            dgv.DataSource = aTable

        Catch ex As Exception
            Throw
        End Try
    End Sub

    'Create tables with 1 set of qualifier columns ( typeK1, typeK2 )
    Private Sub CreateDGV_Populate5(dgv As DataGridView, section As String)
        ' Layout 5 is layout 1 with Eligible, gain0 and gain50 added at the end.
        ColumnList_Type5 = New ArrayList()
        ColumnList_Type5.Add("T5013S6GB_ID")
        ColumnList_Type5.Add("SectionCode")
        ColumnList_Type5.Add("LineNumber")
        ColumnList_Type5.Add("Companynumber")

        ColumnList_Type5.Add("NumberShares")
        ColumnList_Type5.Add("ClassShares")
        ColumnList_Type5.Add("TextA")
        ColumnList_Type5.Add("DateAcq")
        ColumnList_Type5.Add("Proceeds")
        ColumnList_Type5.Add("ACB")
        ColumnList_Type5.Add("Outlays")
        ColumnList_Type5.Add("Gain")
        ColumnList_Type5.Add("Eligible")
        ColumnList_Type5.Add("gain0")
        ColumnList_Type5.Add("gain50")



        Dim ws As New DataSet
        Try

            Dim cols As String = ""
            Dim sep As String = ""
            For Each col As String In ColumnList_Type5
                cols &= sep & col
                sep = ","
            Next
            Dim SQLstring As String = "Select " & cols & " from T5013S6GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"

            DTCrudx.CreateDataSet(ws, "T5013S6GB", SQLstring, Common.Globals.ConnectionAction.LoadExisting)
            Dim aTable As DataTable = ws.Tables(0)
            dgv.DataSource = aTable

        Catch ex As Exception
            Throw
        End Try
    End Sub

    'Create tables with 1 set of qualifier columns ( typeK3 )CreateDGV_Populate6
    Private Sub CreateDGV_Populate6(dgv As DataGridView, section As String)
        ' Layout 6 is layout 5 without the two share columns, so TextA is index 4 here too.
        ColumnList_Type6 = New ArrayList()
        ColumnList_Type6.Add("T5013S6GB_ID")
        ColumnList_Type6.Add("SectionCode")
        ColumnList_Type6.Add("LineNumber")
        ColumnList_Type6.Add("Companynumber")

        ColumnList_Type6.Add("TextA")
        ColumnList_Type6.Add("DateAcq")
        ColumnList_Type6.Add("Proceeds")
        ColumnList_Type6.Add("ACB")
        ColumnList_Type6.Add("Outlays")
        ColumnList_Type6.Add("Gain")
        ColumnList_Type6.Add("Eligible")
        ColumnList_Type6.Add("Gain0")
        ColumnList_Type6.Add("Gain50")


        Dim ws As New DataSet
        Try

            Dim cols As String = ""
            Dim sep As String = ""
            For Each col As String In ColumnList_Type6
                cols &= sep & col
                sep = ","
            Next
            Dim SQLstring As String = "Select " & cols & " from T5013S6GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"

            DTCrudx.CreateDataSet(ws, "T5013S6GB", SQLstring, Common.Globals.ConnectionAction.LoadExisting)
            Dim aTable As DataTable = ws.Tables(0)
            dgv.DataSource = aTable

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Datagridview manipulation and drawing"

    Private Sub RecreateAllDGVs()
        ' Loading stays True while all thirteen grids are unbound and rebound. It is cleared
        ' before AlignDGV sets the current cells.
        Loading = True

        RecreateDGV1(dgv_A, "A")
        RecreateDGV2(dgv_B, "B")
        RecreateDGV3(dgv_C, "C")
        RecreateDGV1(dgv_D, "D")

        RecreateDGV2(dgv_E, "E")
        RecreateDGV4(dgv_F, "F")
        RecreateDGV2(dgv_G, "G")
        RecreateDGV2(dgv_H, "H")

        RecreateDGV2(dgv_I, "I")
        RecreateDGV1(dgv_J, "J")
        RecreateDGV5(dgv_K1, "K1")
        RecreateDGV5(dgv_K2, "K2")
        RecreateDGV6(dgv_K3, "K3")

        Loading = False

        ' Alignment runs only after every grid is rebound, so each grid already holds its rows
        ' when a current cell is chosen.
        AlignDGV(dgv_A)
        AlignDGV(dgv_B)
        AlignDGV(dgv_C)
        AlignDGV(dgv_D)
        AlignDGV(dgv_E)
        AlignDGV(dgv_F)
        AlignDGV(dgv_G)
        AlignDGV(dgv_H)
        AlignDGV(dgv_I)
        AlignDGV(dgv_J)
        AlignDGV(dgv_K1)
        AlignDGV(dgv_K2)
        AlignDGV(dgv_K3)
    End Sub
    Private Sub AlignDGV(dgv As DataGridView)
        ' Only a grid with no current row or no current cell is changed, and Or evaluates both
        ' tests. With rows, the current cell becomes column 4 of the first row, the first column
        ' after the four key columns. An empty grid is left without a current cell.
        If dgv.CurrentRow Is Nothing Or dgv.CurrentCell Is Nothing Then
            If dgv.RowCount > 0 Then
                dgv.CurrentCell = dgv.Rows(0).Cells(4)
            End If

        End If
    End Sub


    Private Sub RecreateDGV1(dgv As DataGridView, section As String)
        dgv.DataSource = Nothing 'Trick to reselect the first row otherwise odd results.
        CreateDGV_Populate1(dgv, section)
        ' The four key columns stay in the bound table but are hidden from the user. The same
        ' TypeX_Col_ settings are used for all six layouts, and each layout's list opens with the
        ' same four columns in the same order.
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties1(dgv, section)
        ' Header height is fitted only after DGVColumnProperties1 has set the columns.
        ' ResizeGridHeight runs before panels 2 and 3 are repositioned.
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(2)
        RepositionPanels(3)
    End Sub
    Private Sub RecreateDGV2(dgv As DataGridView, section As String)
        dgv.DataSource = Nothing 'Trick to reselect the first row otherwise odd results.
        CreateDGV_Populate2(dgv, section)
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties2(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(2)
        RepositionPanels(3)
    End Sub
    Private Sub RecreateDGV3(dgv As DataGridView, section As String)
        dgv.DataSource = Nothing 'Trick to reselect the first row otherwise odd results.
        CreateDGV_Populate3(dgv, section)
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties3(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        ' Layout 3 repositions only panel 2 and layout 4 only panel 3. Layouts 5 and 6 reposition
        ' panel 4, and layouts 1 and 2 reposition both 2 and 3.
        RepositionPanels(2)
    End Sub

    Private Sub RecreateDGV4(dgv As DataGridView, section As String)
        dgv.DataSource = Nothing 'Trick to reselect the first row otherwise odd results.
        CreateDGV_Populate4(dgv, section)
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties4(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(3)
    End Sub

    Private Sub RecreateDGV5(dgv As DataGridView, section As String)
        dgv.DataSource = Nothing 'Trick to reselect the first row otherwise odd results.
        CreateDGV_Populate5(dgv, section)
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties5(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(4)
    End Sub

    Private Sub RecreateDGV6(dgv As DataGridView, section As String)
        dgv.DataSource = Nothing 'Trick to reselect the first row otherwise odd results.
        CreateDGV_Populate6(dgv, section)
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties6(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(4)
    End Sub



    'Render different datagridview depending on types
    Private Sub CreateDGV_Type1(ByRef dgv As DataGridView, Section As String, pageNumber As Integer, panelNumber As Integer)
        ' dgv is ByRef, so the caller's variable is replaced by this new grid. A grid it held
        ' before is neither removed nor unhooked here.
        dgv = New DataGridView()
        ' Only the value-change and editing-control handlers are specific to layout 1; the other
        ' five handlers carry no type suffix.
        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type1
        AddHandler dgv.EditingControlShowing, AddressOf Dgv_EditingControlShowing_Type1
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey


        'This will lookup the colour from the parent panel (so the panel must not look like to the underlying paper.)
        Dim DefaultColor As Color = Color.White
        ' When ToBeDisplayed, the grid goes into the child named BF_1 plus panelNumber inside the
        ' form panel named BF_Master plus pageNumber, compared in upper case. For page 2, panel 3
        ' it looks for BF_MASTER2, then BF_13. The type test is an exact type-name match, so
        ' controls derived from Panel are skipped. If nothing matches, the grid is added nowhere
        ' and the colour stays white.
        If ToBeDisplayed Then
            For Each objectA As Object In VBForm.controls
                If objectA.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If objectA.name.toupper = "BF_Master".ToUpper + pageNumber.ToString Then
                        For Each objectB As Object In objectA.controls
                            If objectB.name.ToString.ToUpper = "BF_1".ToUpper + panelNumber.ToString Then
                                DefaultColor = objectB.backcolor
                                ' Adding a control to another parent moves it, so if several
                                ' children match, the last one keeps the grid and its colour is
                                ' used.
                                objectB.controls.add(dgv)

                            End If
                        Next
                    End If
                End If
            Next
        Else
            ' Otherwise the grid is placed straight on the form, keeping the white default colour.
            VBForm.controls.add(dgv)
        End If

        ' The grid takes the colour of the panel it was placed in. Data is bound once the grid
        ' is placed (Mono makes its columns only when it has a parent) and has its handle (Mono
        ' binds again when the handle is made), and before DGVColumnProperties1 and the resize calls.
        dgv.Handle.ToInt32()
        CreateDGV_Populate1(dgv, Section)
        ' DGVProperties and DGVColumnProperties1 receive a grid whose columns already exist from
        ' the binding. Height and width are fitted last, after the column settings.
        DGVProperties(dgv, DefaultColor, Section)
        DGVColumnProperties1(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)

    End Sub


#End Region

#Region "Datagridview Usage changes"

#End Region

#Region "Checks"

#End Region

End Class
