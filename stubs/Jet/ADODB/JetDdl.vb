' Part of the Jet stand-in (see OleDb.vb and JetSql.vb): Jet's DDL on SQLite's schema, and the
' schema rowsets (Tables, Columns, Indexes, Constraint_Column_Usage) read back from it.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace OleDb

    Friend Module JetDdl

        Private ReadOnly FkPattern As New Regex("BEFORE INSERT ON \[(?<c>[^\]]+)\] FOR EACH ROW WHEN NEW\.\[(?<col>[^\]]+)\] IS NOT NULL AND NOT EXISTS \(SELECT 1 FROM \[(?<p>[^\]]+)\] WHERE \[(?<pc>[^\]]+)\]")

        Function CreateSql(ByVal name As String, ByVal cols As IEnumerable(Of JetColumn)) As String
            ' One column a line: each may end in a --jet: comment.
            Return "CREATE TABLE " & name & " (" & vbLf & " " & String.Join(vbLf & ",", cols.Select(Function(c) c.ToSql())) & vbLf & ")"
        End Function

        ''' <summary>The table's name as the file spells it, or Nothing.</summary>
        Function TableName(ByVal conn As OleDbConnection, ByVal name As String) As String
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name = @n COLLATE NOCASE", conn.Db)
                cmd.Parameters.Add(New SqliteParameter("@n", name))
                Dim r As Object = cmd.ExecuteScalar()
                If r Is Nothing OrElse TypeOf r Is DBNull Then Return Nothing
                Return CStr(r)
            End Using
        End Function

        Private Function NeedTable(ByVal conn As OleDbConnection, ByVal name As String) As String
            Dim t As String = TableName(conn, name)
            If t Is Nothing Then Throw New OleDbException("The Microsoft Jet database engine cannot find the input table or query '" & name & "'.")
            Return t
        End Function

        Function ReadColumns(ByVal conn As OleDbConnection, ByVal table As String) As List(Of JetColumn)
            Dim defaults As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In Rows(conn, "SELECT sql FROM sqlite_master WHERE type='table' AND name=" & Quote(table)).Rows
                For Each line As String In Convert.ToString(row(0)).Split(CChar(vbLf))
                    Dim m As Match = Regex.Match(line, "^\s*,?\s*\[(?<n>[^\]]+)\].*? --jet:(?<d>.*)$")
                    If m.Success Then defaults(m.Groups("n").Value) = m.Groups("d").Value
                Next
            Next
            Dim cols As New List(Of JetColumn)
            For Each row As DataRow In Rows(conn, "PRAGMA table_info(" & Bracket(table) & ")").Rows
                Dim decl As String = Convert.ToString(row("type"))
                Dim c As New JetColumn With {.Name = CStr(row("name"))}
                c.TypeName = FromJet(BaseName(decl), False)
                c.Size = SizeOf(decl)
                c.NotNull = Convert.ToInt64(row("notnull")) <> 0
                c.AutoIncrement = Convert.ToInt64(row("pk")) > 0 AndAlso BaseName(decl) = "INTEGER"
                Dim d As String = Nothing
                If defaults.TryGetValue(c.Name, d) Then
                    c.DefaultText = d
                ElseIf Not TypeOf row("dflt_value") Is DBNull Then
                    c.DefaultText = CStr(row("dflt_value"))
                End If
                cols.Add(c)
            Next
            Return cols
        End Function

        ''' <summary>
        ''' Makes the table again with new columns, keeping the rows of the columns that stay and
        ''' its indexes and triggers.
        ''' </summary>
        Private Sub Rebuild(ByVal conn As OleDbConnection, ByVal table As String, ByVal cols As List(Of JetColumn))
            Dim old As List(Of JetColumn) = ReadColumns(conn, table)
            Dim keep As String = String.Join(",", cols.Where(Function(c) old.Any(Function(o) String.Equals(o.Name, c.Name, StringComparison.OrdinalIgnoreCase))).Select(Function(c) Bracket(c.Name)))
            Dim saved As New List(Of String)
            For Each row As DataRow In Rows(conn, "SELECT sql FROM sqlite_master WHERE type IN ('index','trigger') AND sql IS NOT NULL AND tbl_name=" & Quote(table) & " COLLATE NOCASE").Rows
                saved.Add(CStr(row(0)))
            Next
            Dim tmp As String = table & "~new"
            Exec(conn, "PRAGMA legacy_alter_table=ON")
            Exec(conn, "SAVEPOINT jetddl")
            Try
                Exec(conn, CreateSql(Bracket(tmp), cols))
                If keep <> "" Then Exec(conn, "INSERT INTO " & Bracket(tmp) & " (" & keep & ") SELECT " & keep & " FROM " & Bracket(table))
                Exec(conn, "DROP TABLE " & Bracket(table))
                Exec(conn, "ALTER TABLE " & Bracket(tmp) & " RENAME TO " & Bracket(table))
                For Each sql As String In saved
                    ' An index on a column that went is dropped with it.
                    Try
                        Exec(conn, sql)
                    Catch ex As SqliteException
                    End Try
                Next
                Exec(conn, "RELEASE jetddl")
            Catch
                Exec(conn, "ROLLBACK TO jetddl")
                Exec(conn, "RELEASE jetddl")
                Throw
            Finally
                Exec(conn, "PRAGMA legacy_alter_table=OFF")
            End Try
        End Sub

        ''' <summary>Reads "[name] type[(n)] [NOT NULL|NULL] [DEFAULT x] [PRIMARY KEY]".</summary>
        Function ParseColumn(ByVal s As List(Of Tok)) As JetColumn
            Dim c As New JetColumn With {.Name = s(0).Name}
            Dim i As Integer = 1
            If i < s.Count AndAlso s(i).Kind = TokKind.Word Then
                Dim auto As Boolean
                c.TypeName = FromJet(s(i).Text, auto)
                c.AutoIncrement = auto
                i += 1
                If i < s.Count AndAlso s(i).Is_("(") Then
                    If s(i + 1).Kind = TokKind.Num Then c.Size = Integer.Parse(s(i + 1).Text, CultureInfo.InvariantCulture)
                    While i < s.Count AndAlso Not s(i).Is_(")") : i += 1 : End While
                    i += 1
                End If
            End If
            If c.TypeName = "TEXT" AndAlso c.Size = 0 Then c.Size = 255
            While i < s.Count
                If s(i).Is_("NOT") AndAlso i + 1 < s.Count AndAlso s(i + 1).Is_("NULL") Then
                    c.NotNull = True : i += 2
                ElseIf s(i).Is_("NULL") Then
                    c.NotNull = False : i += 1
                ElseIf s(i).Is_("PRIMARY") Then
                    c.PrimaryKey = True : i += 2
                ElseIf s(i).Is_("DEFAULT") Then
                    Dim j As Integer = i + 1
                    While j < s.Count AndAlso Not (s(j).Is_("NOT") OrElse s(j).Is_("NULL") OrElse s(j).Is_("PRIMARY") OrElse s(j).Is_("UNIQUE") OrElse s(j).Is_("CONSTRAINT"))
                        j += 1
                    End While
                    Dim sb As New System.Text.StringBuilder
                    For Each t As Tok In s.GetRange(i + 1, j - i - 1)
                        ' Words keep a space between them; signs and parentheses join ("-1", "Date()").
                        If sb.Length > 0 AndAlso t.Kind <> TokKind.Op AndAlso Char.IsLetterOrDigit(sb(sb.Length - 1)) Then sb.Append(" ")
                        sb.Append(t.Text)
                    Next
                    c.DefaultText = sb.ToString
                    i = j
                Else
                    i += 1
                End If
            End While
            If c.AutoIncrement Then c.DefaultText = Nothing : c.NotNull = False
            Return c
        End Function

        ''' <summary>The tokens between the parentheses that start at s(i).</summary>
        Private Function Inside(ByVal s As List(Of Tok), ByVal i As Integer) As List(Of Tok)
            Dim depth As Integer = 0
            For j As Integer = i To s.Count - 1
                If s(j).Is_("(") Then depth += 1
                If s(j).Is_(")") Then
                    depth -= 1
                    If depth = 0 Then Return s.GetRange(i + 1, j - i - 1)
                End If
            Next
            Return s.GetRange(i + 1, s.Count - i - 1)
        End Function

        Private Function NameList(ByVal toks As List(Of Tok)) As List(Of String)
            Return SplitTop(toks).Where(Function(p) p.Count > 0).Select(Function(p) p(0).Name).ToList
        End Function

        Function CreateTable(ByVal conn As OleDbConnection, ByVal s As List(Of Tok)) As Integer
            Dim name As String = s(2).Name
            Dim cols As New List(Of JetColumn)
            Dim constraints As New List(Of List(Of Tok))
            For Each part As List(Of Tok) In SplitTop(Inside(s, 3))
                If part.Count = 0 Then Continue For
                If part(0).Is_("CONSTRAINT") OrElse part(0).Is_("PRIMARY") OrElse part(0).Is_("FOREIGN") OrElse part(0).Is_("UNIQUE") Then
                    constraints.Add(part)
                Else
                    cols.Add(ParseColumn(part))
                End If
            Next
            If TableName(conn, name) IsNot Nothing Then Throw New OleDbException("Table '" & name & "' already exists.")
            Exec(conn, CreateSql(Bracket(name), cols))
            For Each c As JetColumn In cols
                If c.PrimaryKey AndAlso Not c.AutoIncrement Then AddPrimaryKey(conn, name, NewKeyName(), New List(Of String) From {c.Name})
            Next
            For Each part As List(Of Tok) In constraints
                AddConstraint(conn, name, part)
            Next
            Return 0
        End Function

        Private Function NewKeyName() As String
            Return "Index_" & Guid.NewGuid.ToString("N").Substring(0, 20).ToUpperInvariant
        End Function

        ''' <summary>ALTER TABLE t ADD|ALTER|DROP [COLUMN] ..., ADD|DROP CONSTRAINT ..., ADD PRIMARY KEY (...).</summary>
        Function AlterTable(ByVal conn As OleDbConnection, ByVal s As List(Of Tok)) As Integer
            Dim table As String = NeedTable(conn, s(2).Name)
            Dim verb As String = s(3).Text.ToUpperInvariant
            Dim rest As List(Of Tok) = s.GetRange(4, s.Count - 4)
            Dim cols As List(Of JetColumn) = ReadColumns(conn, table)
            Select Case verb
                Case "ADD"
                    If rest(0).Is_("CONSTRAINT") OrElse rest(0).Is_("PRIMARY") OrElse rest(0).Is_("FOREIGN") OrElse rest(0).Is_("UNIQUE") Then
                        AddConstraint(conn, table, rest)
                        Return 0
                    End If
                    If rest(0).Is_("COLUMN") Then rest.RemoveAt(0)
                    Dim c As JetColumn = ParseColumn(rest)
                    If cols.Any(Function(o) String.Equals(o.Name, c.Name, StringComparison.OrdinalIgnoreCase)) Then
                        Throw New OleDbException("Field '" & c.Name & "' already exists in table '" & table & "'.")
                    End If
                    cols.Add(c)
                    Rebuild(conn, table, cols)
                Case "ALTER"
                    If rest(0).Is_("COLUMN") Then rest.RemoveAt(0)
                    Dim c As JetColumn = ParseColumn(rest)
                    Dim k As Integer = cols.FindIndex(Function(o) String.Equals(o.Name, c.Name, StringComparison.OrdinalIgnoreCase))
                    If k < 0 Then Throw New OleDbException("Field '" & c.Name & "' does not exist in table '" & table & "'.")
                    c.Name = cols(k).Name
                    cols(k) = c
                    Rebuild(conn, table, cols)
                Case "DROP"
                    If rest(0).Is_("CONSTRAINT") Then
                        DropConstraint(conn, table, rest(1).Name)
                        Return 0
                    End If
                    If rest(0).Is_("COLUMN") Then rest.RemoveAt(0)
                    Dim k As Integer = cols.FindIndex(Function(o) String.Equals(o.Name, rest(0).Name, StringComparison.OrdinalIgnoreCase))
                    If k < 0 Then Throw New OleDbException("Field '" & rest(0).Name & "' does not exist in table '" & table & "'.")
                    cols.RemoveAt(k)
                    Rebuild(conn, table, cols)
                Case Else
                    Throw New OleDbException("Syntax error in ALTER TABLE statement.")
            End Select
            Return 0
        End Function

        Private Sub AddConstraint(ByVal conn As OleDbConnection, ByVal table As String, ByVal s As List(Of Tok))
            Dim name As String = Nothing
            Dim i As Integer = 0
            If s(0).Is_("CONSTRAINT") Then name = s(1).Name : i = 2
            Dim open As Integer = s.FindIndex(i, Function(t) t.Is_("("))
            Dim cols As List(Of String) = NameList(Inside(s, open))
            If s(i).Is_("PRIMARY") Then
                AddPrimaryKey(conn, table, If(name, NewKeyName()), cols)
            ElseIf s(i).Is_("UNIQUE") Then
                Exec(conn, "CREATE UNIQUE INDEX " & Bracket(table & "~" & If(name, NewKeyName())) & " ON " & Bracket(table) & " (" & String.Join(",", cols.Select(AddressOf Bracket)) & ")")
            ElseIf s(i).Is_("FOREIGN") Then
                Dim refAt As Integer = s.FindIndex(i, Function(t) t.Is_("REFERENCES"))
                Dim parent As String = s(refAt + 1).Name
                Dim pcols As List(Of String) = cols
                If refAt + 2 < s.Count AndAlso s(refAt + 2).Is_("(") Then pcols = NameList(Inside(s, refAt + 2))
                Dim cascade As Boolean = False
                ' Only DELETE followed by CASCADE is looked for. ON UPDATE CASCADE is read past
                ' and has no effect in this stub, while Jet cascades a changed parent key to the
                ' child rows.
                For k As Integer = refAt To s.Count - 2
                    If s(k).Is_("DELETE") AndAlso s(k + 1).Is_("CASCADE") Then cascade = True
                Next
                ' Only the first column of each list takes part. A relationship over several
                ' columns is checked on its first column alone here, unlike Jet, which matches
                ' every column of the key.
                AddForeignKey(conn, If(name, NewKeyName()), table, cols(0), parent, pcols(0), cascade)
            Else
                Throw New OleDbException("Syntax error in CONSTRAINT clause.")
            End If
        End Sub

        Private Sub AddPrimaryKey(ByVal conn As OleDbConnection, ByVal table As String, ByVal name As String, ByVal cols As List(Of String))
            If Rows(conn, "SELECT name FROM sqlite_master WHERE type='index' AND tbl_name=" & Quote(table) & " COLLATE NOCASE AND name LIKE '%~pk'").Rows.Count > 0 Then
                Throw New OleDbException("Primary key already exists.")
            End If
            Exec(conn, "CREATE UNIQUE INDEX " & Bracket(table & "~" & name & "~pk") & " ON " & Bracket(table) & " (" & String.Join(",", cols.Select(AddressOf Bracket)) & ")")
        End Sub

        ''' <summary>
        ''' A relationship: a child row needs its parent row, and a parent row's delete cascades to
        ''' its children (or is refused while they remain, without ON DELETE CASCADE).
        ''' </summary>
        Private Sub AddForeignKey(ByVal conn As OleDbConnection, ByVal name As String, ByVal child As String, ByVal col As String, ByVal parent As String, ByVal pcol As String, ByVal cascade As Boolean)
            parent = NeedTable(conn, parent)
            ' The check runs only BEFORE INSERT on the child table. In this stub, an UPDATE that
            ' points a child row at a missing parent row goes through, and so does an UPDATE of a
            ' parent's key while children still refer to it. Jet refuses both where a relationship
            ' is enforced.
            Exec(conn, "CREATE TRIGGER " & Bracket(name) & " BEFORE INSERT ON " & Bracket(child) & " FOR EACH ROW WHEN NEW." & Bracket(col) & " IS NOT NULL AND NOT EXISTS (SELECT 1 FROM " & Bracket(parent) & " WHERE " & Bracket(pcol) & " = NEW." & Bracket(col) & ") BEGIN SELECT RAISE(ABORT, " & Quote("You cannot add or change a record because a related record is required in table '" & parent & "'.") & "); END")
            If cascade Then
                Exec(conn, "CREATE TRIGGER " & Bracket(name & "~del") & " AFTER DELETE ON " & Bracket(parent) & " FOR EACH ROW BEGIN DELETE FROM " & Bracket(child) & " WHERE " & Bracket(col) & " = OLD." & Bracket(pcol) & "; END")
            Else
                Exec(conn, "CREATE TRIGGER " & Bracket(name & "~del") & " BEFORE DELETE ON " & Bracket(parent) & " FOR EACH ROW WHEN EXISTS (SELECT 1 FROM " & Bracket(child) & " WHERE " & Bracket(col) & " = OLD." & Bracket(pcol) & ") BEGIN SELECT RAISE(ABORT, " & Quote("The record cannot be deleted or changed because table '" & child & "' includes related records.") & "); END")
            End If
        End Sub

        ''' <summary>The relationships: name, child table, column, parent table.</summary>
        Private Function ForeignKeys(ByVal conn As OleDbConnection) As List(Of String())
            Dim list As New List(Of String())
            For Each row As DataRow In Rows(conn, "SELECT name, sql FROM sqlite_master WHERE type='trigger' ORDER BY name").Rows
                Dim m As Match = FkPattern.Match(Convert.ToString(row(1)))
                If m.Success Then list.Add({CStr(row(0)), m.Groups("c").Value, m.Groups("col").Value, m.Groups("p").Value})
            Next
            Return list
        End Function

        Private Function IndexNamed(ByVal conn As OleDbConnection, ByVal table As String, ByVal name As String) As String
            For Each row As DataRow In Rows(conn, "SELECT name FROM sqlite_master WHERE type='index' AND tbl_name=" & Quote(table) & " COLLATE NOCASE").Rows
                Dim n As String = CStr(row(0))
                If String.Equals(n, table & "~" & name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(n, table & "~" & name & "~pk", StringComparison.OrdinalIgnoreCase) Then Return n
            Next
            Return Nothing
        End Function

        Private Sub DropConstraint(ByVal conn As OleDbConnection, ByVal table As String, ByVal name As String)
            Dim ix As String = IndexNamed(conn, table, name)
            If ix IsNot Nothing Then
                Exec(conn, "DROP INDEX " & Bracket(ix))
                Return
            End If
            Dim fk As String() = ForeignKeys(conn).FirstOrDefault(Function(f) String.Equals(f(0), name, StringComparison.OrdinalIgnoreCase))
            If fk Is Nothing Then Throw New OleDbException("CHECK constraint '" & name & "' does not exist.")
            Exec(conn, "DROP TRIGGER " & Bracket(fk(0)))
            Exec(conn, "DROP TRIGGER IF EXISTS " & Bracket(fk(0) & "~del"))
        End Sub

        ''' <summary>CREATE [UNIQUE] INDEX name ON table (cols) [WITH PRIMARY | DISALLOW NULL | IGNORE NULL].</summary>
        Function CreateIndex(ByVal conn As OleDbConnection, ByVal s As List(Of Tok)) As Integer
            Dim unique As Boolean = s(1).Is_("UNIQUE")
            Dim k As Integer = If(unique, 3, 2)
            Dim name As String = s(k).Name
            Dim table As String = NeedTable(conn, s(k + 2).Name)
            Dim open As Integer = k + 3
            Dim cols As String = String.Join(",", SplitTop(Inside(s, open)).Select(Function(p) Bracket(p(0).Name) & If(p.Count > 1, " " & p(1).Text, "")))
            ' Of the WITH options, only PRIMARY changes anything, and it is looked for anywhere in
            ' the statement. DISALLOW NULL and IGNORE NULL are read past here, so a null still
            ' goes into such an index, where Jet refuses it under DISALLOW NULL.
            Dim primary As Boolean = s.Any(Function(t) t.Is_("PRIMARY"))
            If IndexNamed(conn, table, name) IsNot Nothing Then Throw New OleDbException("Index '" & name & "' already exists.")
            If primary Then
                AddPrimaryKey(conn, table, name, NameList(Inside(s, open)))
            Else
                Exec(conn, "CREATE " & If(unique, "UNIQUE ", "") & "INDEX " & Bracket(table & "~" & name) & " ON " & Bracket(table) & " (" & cols & ")")
            End If
            Return 0
        End Function

        Function DropIndex(ByVal conn As OleDbConnection, ByVal name As String, ByVal table As String) As Integer
            table = NeedTable(conn, table)
            Dim ix As String = IndexNamed(conn, table, name)
            If ix Is Nothing Then Throw New OleDbException("Cannot find the index '" & name & "' on table '" & table & "'.")
            Exec(conn, "DROP INDEX " & Bracket(ix))
            Return 0
        End Function

        Function DropTable(ByVal conn As OleDbConnection, ByVal name As String) As Integer
            Dim table As String = NeedTable(conn, name)
            ' The table's relationships go with it (the program drops a slip table, then its
            ' summary, without dropping their constraints first).
            For Each fk As String() In ForeignKeys(conn)
                If String.Equals(fk(1), table, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(fk(3), table, StringComparison.OrdinalIgnoreCase) Then
                    Exec(conn, "DROP TRIGGER " & Bracket(fk(0)))
                    Exec(conn, "DROP TRIGGER IF EXISTS " & Bracket(fk(0) & "~del"))
                End If
            Next
            Exec(conn, "DROP TABLE " & Bracket(table))
            Return 0
        End Function

        ' ---------------------------------------------------------------- schema rowsets

        Private Function Restriction(ByVal r As Object(), ByVal i As Integer) As String
            If r Is Nothing OrElse i >= r.Length OrElse r(i) Is Nothing OrElse TypeOf r(i) Is DBNull Then Return Nothing
            Dim s As String = Convert.ToString(r(i), CultureInfo.InvariantCulture)
            Return If(s = "", Nothing, s)
        End Function

        Private Function Matches(ByVal value As String, ByVal wanted As String) As Boolean
            Return wanted Is Nothing OrElse String.Equals(value, wanted, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function NewTable(ByVal ParamArray columns As Object()) As DataTable
            Dim t As New DataTable
            For k As Integer = 0 To columns.Length - 1 Step 2
                t.Columns.Add(CStr(columns(k)), CType(columns(k + 1), Type))
            Next
            Return t
        End Function

        Private Function TableList(ByVal conn As OleDbConnection) As DataTable
            Return Rows(conn, "SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' AND instr(name,'~')=0 ORDER BY name COLLATE NOCASE")
        End Function

        Function Read(ByVal conn As OleDbConnection, ByVal schema As Guid, ByVal r As Object()) As DataTable
            Dim S As Type = GetType(String)
            If schema = OleDbSchemaGuid.Tables Then
                ' Only TABLE_NAME and TABLE_TYPE are filled. DATE_CREATED and DATE_MODIFIED stay
                ' null in this stub, while Jet's provider gives each table's dates.
                Dim t As DataTable = NewTable("TABLE_CATALOG", S, "TABLE_SCHEMA", S, "TABLE_NAME", S, "TABLE_TYPE", S, "TABLE_GUID", GetType(Guid), "DESCRIPTION", S, "TABLE_PROPID", GetType(Long), "DATE_CREATED", GetType(DateTime), "DATE_MODIFIED", GetType(DateTime))
                For Each row As DataRow In TableList(conn).Rows
                    Dim kind As String = If(CStr(row(1)) = "view", "VIEW", "TABLE")
                    If Matches(CStr(row(0)), Restriction(r, 2)) AndAlso Matches(kind, Restriction(r, 3)) Then
                        t.Rows.Add(DBNull.Value, DBNull.Value, row(0), kind)
                    End If
                Next
                Return t
            ElseIf schema = OleDbSchemaGuid.Columns Then
                Dim t As DataTable = NewTable("TABLE_CATALOG", S, "TABLE_SCHEMA", S, "TABLE_NAME", S, "COLUMN_NAME", S, "COLUMN_GUID", GetType(Guid), "COLUMN_PROPID", GetType(Long), "ORDINAL_POSITION", GetType(Long), "COLUMN_HASDEFAULT", GetType(Boolean), "COLUMN_DEFAULT", S, "COLUMN_FLAGS", GetType(Long), "IS_NULLABLE", GetType(Boolean), "DATA_TYPE", GetType(Integer), "TYPE_GUID", GetType(Guid), "CHARACTER_MAXIMUM_LENGTH", GetType(Long), "CHARACTER_OCTET_LENGTH", GetType(Long), "NUMERIC_PRECISION", GetType(Integer), "NUMERIC_SCALE", GetType(Short), "DESCRIPTION", S)
                For Each trow As DataRow In TableList(conn).Rows
                    Dim table As String = CStr(trow(0))
                    If Not Matches(table, Restriction(r, 2)) Then Continue For
                    Dim pos As Long = 0
                    For Each c As JetColumn In ReadColumns(conn, table)
                        pos += 1
                        If Not Matches(c.Name, Restriction(r, 3)) Then Continue For
                        Dim nullable As Boolean = Not c.NotNull AndAlso Not c.AutoIncrement
                        ' OLE DB column flags: long 0x80, fixed length 0x10, nullable 0x20, may be null 0x40, write unknown 0x08, may defer 0x02.
                        Dim flags As Long = &H4A
                        If c.TypeName = "LONGTEXT" Then flags = flags Or &H80 Else If c.TypeName <> "TEXT" Then flags = flags Or &H10
                        If nullable Then flags = flags Or &H20
                        Dim maxLen As Object = DBNull.Value
                        If c.TypeName = "TEXT" Then maxLen = CLng(c.Size) Else If c.TypeName = "LONGTEXT" Then maxLen = 0L
                        ' NUMERIC_PRECISION, NUMERIC_SCALE and DESCRIPTION are not passed, so they
                        ' stay null for every column here. Jet's provider gives a precision for
                        ' its numeric types.
                        t.Rows.Add(DBNull.Value, DBNull.Value, table, c.Name, DBNull.Value, DBNull.Value, pos, c.DefaultText IsNot Nothing, If(c.DefaultText, CObj(DBNull.Value)), flags, nullable, OleDbCode(c.TypeName), DBNull.Value, maxLen, If(TypeOf maxLen Is DBNull, maxLen, CObj(CLng(maxLen) * 2)))
                    Next
                Next
                Return t
            ElseIf schema = OleDbSchemaGuid.Indexes Then
                Dim t As DataTable = NewTable("TABLE_CATALOG", S, "TABLE_SCHEMA", S, "TABLE_NAME", S, "INDEX_CATALOG", S, "INDEX_SCHEMA", S, "INDEX_NAME", S, "PRIMARY_KEY", GetType(Boolean), "UNIQUE", GetType(Boolean), "CLUSTERED", GetType(Boolean), "TYPE", GetType(Integer), "FILL_FACTOR", GetType(Integer), "INITIAL_SIZE", GetType(Integer), "NULLS", GetType(Integer), "SORT_BOOKMARKS", GetType(Boolean), "AUTO_UPDATE", GetType(Boolean), "NULL_COLLATION", GetType(Integer), "ORDINAL_POSITION", GetType(Long), "COLUMN_NAME", S)
                For Each ix As Object() In IndexList(conn)
                    If Not (Matches(CStr(ix(1)), Restriction(r, 2)) AndAlso Matches(CStr(ix(0)), Restriction(r, 4))) Then Continue For
                    Dim pos As Long = 0
                    For Each col As String In CType(ix(4), List(Of String))
                        pos += 1
                        ' FILL_FACTOR, INITIAL_SIZE, NULLS, NULL_COLLATION and TYPE are the same
                        ' fixed numbers for every index in this stub, and CLUSTERED is always
                        ' False. The rowset does not read them from the index.
                        t.Rows.Add(DBNull.Value, DBNull.Value, ix(0), DBNull.Value, DBNull.Value, ix(1), ix(2), ix(3), False, 1, 100, 4096, 0, False, True, 4, pos, col)
                    Next
                Next
                Return t
            ElseIf schema = OleDbSchemaGuid.Constraint_Column_Usage Then
                Dim t As DataTable = NewTable("TABLE_CATALOG", S, "TABLE_SCHEMA", S, "TABLE_NAME", S, "COLUMN_NAME", S, "COLUMN_GUID", GetType(Guid), "COLUMN_PROPID", GetType(Long), "CONSTRAINT_CATALOG", S, "CONSTRAINT_SCHEMA", S, "CONSTRAINT_NAME", S)
                Dim all As New List(Of String())
                For Each ix As Object() In IndexList(conn)
                    If CBool(ix(2)) Then
                        For Each col As String In CType(ix(4), List(Of String))
                            all.Add({CStr(ix(0)), col, CStr(ix(1))})
                        Next
                    End If
                Next
                Dim names As Dictionary(Of String, String) = TableNames(conn)
                For Each fk As String() In ForeignKeys(conn)
                    Dim child As String = Nothing
                    If names.TryGetValue(fk(1), child) Then all.Add({child, fk(2), fk(0)})
                Next
                ' Ordered by table and constraint name; a key keeps its column order.
                For Each a As String() In all.OrderBy(Function(x) x(0), StringComparer.OrdinalIgnoreCase).ThenBy(Function(x) x(2), StringComparer.Ordinal)
                    If Matches(a(0), Restriction(r, 2)) AndAlso Matches(a(1), Restriction(r, 3)) Then
                        t.Rows.Add(DBNull.Value, DBNull.Value, a(0), a(1), DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, a(2))
                    End If
                Next
                Return t
            End If
            ' Only Tables, Columns, Indexes and Constraint_Column_Usage are answered here. Jet's
            ' provider also gives rowsets such as Primary_Keys and Foreign_Keys, which this stub
            ' refuses with this exception.
            Throw New ArgumentException("The schema rowset is not supported by the provider.")
        End Function

        Private Function TableNames(ByVal conn As OleDbConnection) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In TableList(conn).Rows
                d(CStr(row(0))) = CStr(row(0))
            Next
            Return d
        End Function

        ''' <summary>Each index: table, name, primary key, unique, columns; ordered by table and name.</summary>
        Private Function IndexList(ByVal conn As OleDbConnection) As List(Of Object())
            Dim names As Dictionary(Of String, String) = TableNames(conn)
            Dim list As New List(Of Object())
            Dim last As String = Nothing
            Dim cols As List(Of String) = Nothing
            For Each row As DataRow In Rows(conn, "SELECT m.name AS ix, m.tbl_name, m.sql, i.name AS col FROM sqlite_master m, pragma_index_info(m.name) i WHERE m.type='index' AND instr(m.name,'~')>0 ORDER BY m.name, i.seqno").Rows
                Dim full As String = CStr(row(0))
                Dim table As String = Nothing
                If Not names.TryGetValue(CStr(row(1)), table) Then Continue For
                If full <> last Then
                    last = full
                    Dim rest As String = full.Substring(full.IndexOf("~"c) + 1)
                    Dim pk As Boolean = rest.EndsWith("~pk", StringComparison.Ordinal)
                    If pk Then rest = rest.Substring(0, rest.Length - 3)
                    Dim unique As Boolean = pk OrElse Convert.ToString(row(2)).StartsWith("CREATE UNIQUE", StringComparison.OrdinalIgnoreCase)
                    cols = New List(Of String)
                    list.Add({table, rest, pk, unique, cols})
                End If
                cols.Add(CStr(row(3)))
            Next
            Return list.OrderBy(Function(x) CStr(x(0)), StringComparer.OrdinalIgnoreCase).ThenBy(Function(x) CStr(x(1)), StringComparer.Ordinal).ToList
        End Function
    End Module

End Namespace
