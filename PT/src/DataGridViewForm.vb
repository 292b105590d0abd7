Namespace Global.SYRIVO

    ''' <summary>
    ''' A grid that edits the rows of one schedule table for the current company (and section):
    ''' one column per DGVColumn, saved when the form closes.
    ''' </summary>
    Public Class DataGridViewForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' One grid column: the table field, its OLE DB type code (130 text, 5 double, 6
        ''' currency), its length, header, form line code, alignment, number format, "Upper" casing,
        ''' a suffix or code list, and whether a row needs it.
        ''' </summary>
        Public Class DGVColumn
            Public FieldName As String
            Public DataType As Integer
            Public MaxLength As Integer
            Public HeaderText As String
            Public LineCode As String
            Public Alignment As DataGridViewContentAlignment
            Public Format As String
            Public Casing As String
            Public Extra As String
            Public Required As Boolean

            Public Sub New(ByVal fieldName As String, ByVal dataType As Integer, ByVal maxLength As Integer, ByVal headerText As String,
                           Optional ByVal lineCode As String = "", Optional ByVal alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleRight,
                           Optional ByVal format As String = "", Optional ByVal casing As String = "", Optional ByVal extra As String = "", Optional ByVal required As Boolean = False)
                Me.FieldName = fieldName
                Me.DataType = dataType
                Me.MaxLength = maxLength
                Me.HeaderText = headerText
                Me.LineCode = lineCode
                Me.Alignment = alignment
                Me.Format = format
                Me.Casing = casing
                Me.Extra = extra
                Me.Required = required
            End Sub
        End Class

        Public TableName As String = ""
        Public SectionCode As String = ""
        Public DGVColumns As New List(Of DGVColumn)
        Private WithEvents Grid As New DataGridView
        Private Rows As DataSet

        Public Sub New()
            Grid.Dock = DockStyle.Fill
            Grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Me.Size = New Size(900, 400)
            Me.Controls.Add(Grid)
        End Sub

        ''' <summary>
        ''' A command on the data file whose Where clause picks this company's (and section's) rows.
        ''' </summary>
        Private Function CompanyCommand(ByVal sqlStart As String) As IDbCommand
            DT.DataAccessInterface.CreateTaxslipConnection()
            DT.DataAccessInterface.DTMain.OpenConnection()
            Dim cmd As IDbCommand = DT.DataAccessInterface.DTMain.DbConnection.CreateCommand()
            cmd.CommandText = sqlStart & " Where CompanyNumber = ?" & IIf(SectionCode > "", " And SectionCode = ?", "")
            AddParameter(cmd, Common.Globals.CurrentCompanyNumber)
            If SectionCode > "" Then AddParameter(cmd, SectionCode)
            Return cmd
        End Function

        Private Shared Sub AddParameter(ByVal cmd As IDbCommand, ByVal value As Object)
            Dim p As IDbDataParameter = cmd.CreateParameter()
            p.Value = value
            cmd.Parameters.Add(p)
        End Sub

        Private Sub DataGridViewForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Rows = New DataSet
            Rows.Tables.Add(TableName)
            Using cmd As IDbCommand = CompanyCommand("Select * From " & TableName)
                Rows.Tables(0).Load(cmd.ExecuteReader())
            End Using
            ' Rows are typed into a blank row that the table keeps last, not into the grid's own new
            ' row (Mono's grid loses or doubles the rows that it adds to a DataView): it takes the
            ' company's (and section's) number and may leave the other fields empty (the closing
            ' insert leaves them to the file's defaults).
            For Each col As DataColumn In Rows.Tables(0).Columns
                If Not Rows.Tables(0).PrimaryKey.Contains(col) Then col.AllowDBNull = True
            Next
            Rows.Tables(0).Columns("CompanyNumber").DefaultValue = Common.Globals.CurrentCompanyNumber
            If SectionCode > "" Then Rows.Tables(0).Columns("SectionCode").DefaultValue = SectionCode
            Rows.Tables(0).Rows.Add()
            Rows.Tables(0).AcceptChanges()
            Grid.AllowUserToAddRows = False
            Grid.AutoGenerateColumns = False
            For Each c As DGVColumn In DGVColumns
                Dim col As New DataGridViewTextBoxColumn
                col.DataPropertyName = c.FieldName
                col.HeaderText = c.HeaderText
                col.MaxInputLength = c.MaxLength
                col.DefaultCellStyle.Alignment = c.Alignment
                col.DefaultCellStyle.Format = c.Format
                col.Width = Math.Max(80, Math.Min(260, c.MaxLength * 8))
                Grid.Columns.Add(col)
            Next
            Grid.DataSource = Rows.Tables(0)
        End Sub

        Private Sub Grid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles Grid.EditingControlShowing
            ' An "Upper" column is typed in upper case (Mono's grid raises no CellParsing).
            CType(e.Control, TextBox).CharacterCasing = If(DGVColumns(Grid.CurrentCell.ColumnIndex).Casing = "Upper", CharacterCasing.Upper, CharacterCasing.Normal)
        End Sub

        Private Sub Grid_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles Grid.CellBeginEdit
            ' Typing in the blank last row puts a new blank row below it.
            If e.RowIndex = Grid.RowCount - 1 Then Rows.Tables(0).Rows.Add()
        End Sub

        ''' <summary>
        ''' Writes the edited table back: the company's rows are replaced by the grid's.
        ''' </summary>
        Private Sub DataGridViewForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
            Grid.EndEdit()
            ' The row being typed keeps its edit until it ends.
            BindingContext(Grid.DataSource).EndCurrentEdit()
            Dim table As DataTable = Rows.Tables(0).GetChanges()
            If table Is Nothing Then Exit Sub
            Using cmd As IDbCommand = CompanyCommand("Delete From " & TableName)
                cmd.ExecuteNonQuery()
            End Using
            Dim connection As IDbConnection = DT.DataAccessInterface.DTMain.DbConnection
            For Each row As DataRow In Rows.Tables(0).Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                ' A row left empty (the blank last row) is not kept.
                If DGVColumns.All(Function(c) row.IsNull(c.FieldName) OrElse CStr(row(c.FieldName)).Trim = "") Then Continue For
                Dim fields As New List(Of String)
                Using cmd As IDbCommand = connection.CreateCommand()
                    For Each col As DataColumn In Rows.Tables(0).Columns
                        If col.ColumnName.ToUpper = TableName.ToUpper & "_ID" OrElse row.IsNull(col) Then Continue For
                        fields.Add("[" & col.ColumnName & "]")
                        AddParameter(cmd, row(col))
                    Next
                    cmd.CommandText = "Insert Into " & TableName & " (" & String.Join(",", fields) & ") Values (" & String.Join(",", fields.Select(Function(f) "?")) & ")"
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Sub
    End Class

End Namespace
