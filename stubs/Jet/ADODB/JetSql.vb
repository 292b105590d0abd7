' Part of the Jet stand-in (see OleDb.vb): carries the meaning of Jet's SQL over to SQLite.
' Queries keep their text but for Jet's own forms: "..." strings, #date# literals, TOP n, True and
' False (-1 and 0, as Jet stores yes/no), & concatenation, LIKE's * and ?, ? parameters, the Access
' functions, SELECT @@IDENTITY, Select ... into ... [IN ''[;Database=f]], Insert Into T Select ... (fields
' matched by name), Union as a field's name and Update A Inner Join B On ... Set .... Jet's DDL
' (create/alter/drop table, column, constraint, index) is done on SQLite's schema: a table is
' rebuilt where SQLite has no ALTER for it, a primary key is a unique index named T~name~pk, an
' index T~name, a foreign key a pair of triggers, and
' each column keeps its Jet default text in a --jet: comment of the table's CREATE text.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace OleDb

    Friend Enum TokKind
        Space
        Word
        Quoted
        Str
        DateLit
        Num
        Param
        Op
    End Enum

    Friend NotInheritable Class Tok
        Public Kind As TokKind
        Public Text As String
        Public Value As String
        Public Sub New(ByVal kind As TokKind, ByVal text As String, Optional ByVal value As String = Nothing)
            Me.Kind = kind
            Me.Text = text
            Me.Value = If(value, text)
        End Sub
        Public Function Is_(ByVal word As String) As Boolean
            Return (Kind = TokKind.Word OrElse Kind = TokKind.Op) AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
        End Function
        ''' <summary>The bare name of a word or [bracketed] name.</summary>
        Public ReadOnly Property Name As String
            Get
                If Kind = TokKind.Quoted Then Return Text.Substring(1, Text.Length - 2)
                Return Text
            End Get
        End Property
    End Class

    Friend Module JetSql

        ' ---------------------------------------------------------------- tokens

        Function Tokenize(ByVal s As String) As List(Of Tok)
            Dim list As New List(Of Tok)
            Dim i As Integer = 0
            While i < s.Length
                Dim c As Char = s(i)
                Dim j As Integer = i + 1
                If Char.IsWhiteSpace(c) Then
                    While j < s.Length AndAlso Char.IsWhiteSpace(s(j)) : j += 1 : End While
                    list.Add(New Tok(TokKind.Space, s.Substring(i, j - i)))
                ElseIf c = "["c Then
                    While j < s.Length AndAlso s(j) <> "]"c : j += 1 : End While
                    j = Math.Min(j + 1, s.Length)
                    list.Add(New Tok(TokKind.Quoted, s.Substring(i, j - i)))
                ElseIf c = """"c OrElse c = "'"c Then
                    Dim sb As New StringBuilder
                    While j < s.Length
                        If s(j) = c Then
                            If j + 1 < s.Length AndAlso s(j + 1) = c Then
                                sb.Append(c) : j += 2 : Continue While
                            End If
                            j += 1 : Exit While
                        End If
                        sb.Append(s(j)) : j += 1
                    End While
                    list.Add(New Tok(TokKind.Str, s.Substring(i, j - i), sb.ToString))
                ElseIf c = "#"c AndAlso s.IndexOf("#"c, j) > j Then
                    j = s.IndexOf("#"c, j) + 1
                    list.Add(New Tok(TokKind.DateLit, s.Substring(i, j - i), s.Substring(i + 1, j - i - 2)))
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < s.Length AndAlso Char.IsDigit(s(j))) Then
                    While j < s.Length AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c) : j += 1 : End While
                    If j < s.Length AndAlso (s(j) = "e"c OrElse s(j) = "E"c) AndAlso j + 1 < s.Length AndAlso (Char.IsDigit(s(j + 1)) OrElse s(j + 1) = "-"c OrElse s(j + 1) = "+"c) Then
                        j += 2
                        While j < s.Length AndAlso Char.IsDigit(s(j)) : j += 1 : End While
                    End If
                    list.Add(New Tok(TokKind.Num, s.Substring(i, j - i)))
                ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse (c = "@"c AndAlso j < s.Length AndAlso s(j) = "@"c) Then
                    If c = "@"c Then j += 1
                    While j < s.Length AndAlso (Char.IsLetterOrDigit(s(j)) OrElse s(j) = "_"c OrElse s(j) = "$"c) : j += 1 : End While
                    list.Add(New Tok(TokKind.Word, s.Substring(i, j - i)))
                ElseIf c = "?"c Then
                    list.Add(New Tok(TokKind.Param, "?"))
                ElseIf (c = "<"c OrElse c = ">"c OrElse c = "!"c) AndAlso j < s.Length AndAlso (s(j) = "="c OrElse s(j) = ">"c) Then
                    j += 1
                    list.Add(New Tok(TokKind.Op, s.Substring(i, 2)))
                Else
                    list.Add(New Tok(TokKind.Op, c.ToString))
                End If
                i = j
            End While
            ' A statement ends at its last word: trailing spaces and semicolons go.
            While list.Count > 0 AndAlso (list(list.Count - 1).Kind = TokKind.Space OrElse list(list.Count - 1).Is_(";"))
                list.RemoveAt(list.Count - 1)
            End While
            Return list
        End Function

        ''' <summary>The index of the next token that is not a space, or toks.Count.</summary>
        Function NextSig(ByVal toks As List(Of Tok), ByVal i As Integer) As Integer
            While i < toks.Count AndAlso toks(i).Kind = TokKind.Space : i += 1 : End While
            Return i
        End Function

        ''' <summary>The non-space tokens, for reading a statement's structure.</summary>
        Function Sig(ByVal toks As List(Of Tok)) As List(Of Tok)
            Return toks.Where(Function(t) t.Kind <> TokKind.Space).ToList
        End Function

        ''' <summary>The index of a word at parenthesis depth 0, at or after start, or -1.</summary>
        Function FindTop(ByVal toks As List(Of Tok), ByVal word As String, Optional ByVal start As Integer = 0) As Integer
            Dim depth As Integer = 0
            For i As Integer = start To toks.Count - 1
                If toks(i).Is_("(") Then
                    depth += 1
                ElseIf toks(i).Is_(")") Then
                    depth -= 1
                ElseIf depth = 0 AndAlso toks(i).Is_(word) Then
                    Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>Splits at commas of depth 0.</summary>
        Function SplitTop(ByVal toks As List(Of Tok)) As List(Of List(Of Tok))
            Dim parts As New List(Of List(Of Tok))
            Dim cur As New List(Of Tok)
            Dim depth As Integer = 0
            For Each t As Tok In toks
                If t.Is_("(") Then depth += 1
                If t.Is_(")") Then depth -= 1
                If depth = 0 AndAlso t.Is_(",") Then
                    parts.Add(cur) : cur = New List(Of Tok)
                Else
                    cur.Add(t)
                End If
            Next
            parts.Add(cur)
            Return parts
        End Function

        Function Quote(ByVal s As String) As String
            Return "'" & s.Replace("'", "''") & "'"
        End Function

        Function Bracket(ByVal name As String) As String
            Return "[" & name & "]"
        End Function

        Function Text(ByVal toks As IEnumerable(Of Tok)) As String
            Return String.Concat(toks.Select(Function(t) t.Text)).Trim
        End Function

        ' ---------------------------------------------------------------- queries

        ''' <summary>Writes Jet tokens as SQLite text. Parameters are numbered on from paramCount.</summary>
        Function Emit(ByVal toks As List(Of Tok), ByRef paramCount As Integer) As String
            Dim sb As New StringBuilder
            Dim depth As Integer = 0
            Dim limits As New Dictionary(Of Integer, String)
            Dim afterLike As Boolean = False
            Dim i As Integer = 0
            While i < toks.Count
                Dim t As Tok = toks(i)
                Dim nxt As Integer = NextSig(toks, i + 1)
                Select Case t.Kind
                    Case TokKind.Space
                        sb.Append(t.Text)
                        i += 1 : Continue While
                    Case TokKind.Str
                        Dim v As String = t.Value
                        If afterLike Then v = v.Replace("*", "%").Replace("?", "_")
                        sb.Append(Quote(v))
                    Case TokKind.DateLit
                        Dim d As Object = ParseDate(t.Value)
                        sb.Append(If(TypeOf d Is DBNull, "NULL", Quote(FormatDate(CDate(d)))))
                    Case TokKind.Param
                        paramCount += 1
                        sb.Append("@p" & paramCount.ToString(CultureInfo.InvariantCulture))
                    Case TokKind.Op
                        If t.Text = "(" Then
                            depth += 1 : sb.Append("(")
                        ElseIf t.Text = ")" Then
                            If limits.ContainsKey(depth) Then sb.Append(" LIMIT " & limits(depth)) : limits.Remove(depth)
                            depth -= 1 : sb.Append(")")
                        ElseIf t.Text = "&" Then
                            ' Jet's & treats Null as an empty string, so "a" & Null gives "a".
                            ' SQLite's || gives NULL when either side is NULL, so results differ
                            ' wherever an operand is Null.
                            sb.Append("||")
                        Else
                            sb.Append(t.Text)
                        End If
                    Case TokKind.Word
                        Dim u As String = t.Text.ToUpperInvariant
                        Dim isCall As Boolean = nxt < toks.Count AndAlso toks(nxt).Is_("(")
                        If (u = "TRUE" OrElse u = "FALSE") AndAlso Not isCall Then
                            sb.Append(If(u = "TRUE", "-1", "0"))
                        ElseIf u = "@@IDENTITY" Then
                            sb.Append("last_insert_rowid()")
                        ElseIf u = "DISTINCTROW" Then
                            sb.Append("DISTINCT")
                        ElseIf u = "MOD" Then
                            sb.Append("%")
                        ElseIf u = "UNION" AndAlso Not (nxt < toks.Count AndAlso (toks(nxt).Is_("SELECT") OrElse toks(nxt).Is_("ALL") OrElse toks(nxt).Is_("("))) Then
                            ' A Union that no SELECT follows is a field's name to Jet (T4.Union); SQLite reserves it.
                            sb.Append(Bracket(t.Text))
                        ElseIf u = "SELECT" Then
                            sb.Append(t.Text)
                            ' SELECT [DISTINCT] TOP n [PERCENT]: the TOP goes, a LIMIT closes this level.
                            Dim k As Integer = nxt
                            If k < toks.Count AndAlso (toks(k).Is_("DISTINCT") OrElse toks(k).Is_("DISTINCTROW") OrElse toks(k).Is_("ALL")) Then
                                k = NextSig(toks, k + 1)
                            End If
                            If k < toks.Count AndAlso toks(k).Is_("TOP") Then
                                Dim numAt As Integer = NextSig(toks, k + 1)
                                If numAt < toks.Count AndAlso toks(numAt).Kind = TokKind.Num Then
                                    ' Jet's TOP n also returns rows tied with the last one in the
                                    ' ORDER BY, and TOP n PERCENT returns that share of the rows.
                                    ' Here the LIMIT returns exactly n rows, and because PERCENT
                                    ' is dropped, n is read as a row count.
                                    limits(depth) = toks(numAt).Text
                                    Dim after As Integer = numAt + 1
                                    Dim pct As Integer = NextSig(toks, after)
                                    If pct < toks.Count AndAlso toks(pct).Is_("PERCENT") Then after = pct + 1
                                    ' Keep what stood before TOP (DISTINCT), drop TOP n.
                                    For m As Integer = i + 1 To k - 1
                                        sb.Append(If(toks(m).Is_("DISTINCTROW"), "DISTINCT", toks(m).Text))
                                    Next
                                    i = after
                                    Continue While
                                End If
                            End If
                        ElseIf isCall AndAlso JetFunction.Names.Contains(t.Text.ToLowerInvariant.TrimEnd("$"c)) Then
                            sb.Append("jet_" & t.Text.ToLowerInvariant.TrimEnd("$"c))
                        Else
                            sb.Append(t.Text)
                        End If
                    Case Else
                        sb.Append(t.Text)
                End Select
                afterLike = t.Is_("LIKE")
                i += 1
            End While
            If limits.ContainsKey(0) Then sb.Append(" LIMIT " & limits(0))
            Return sb.ToString
        End Function

        Private Function MakeCommand(ByVal conn As OleDbConnection, ByVal txn As OleDbTransaction, ByVal sql As String, ByVal values As IList(Of Object), ByVal paramCount As Integer) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, conn.Db)
            If txn IsNot Nothing Then cmd.Transaction = txn.Inner
            For k As Integer = 1 To Math.Min(paramCount, values.Count)
                cmd.Parameters.Add(New SqliteParameter("@p" & k.ToString(CultureInfo.InvariantCulture), ToSqlite(values(k - 1))))
            Next
            Return cmd
        End Function

        Private Function Fail(ByVal ex As SqliteException) As OleDbException
            Dim msg As String = ex.Message
            Dim nl As Integer = msg.LastIndexOf(vbLf, StringComparison.Ordinal)
            ' The exception carries SQLite's own message text, not the messages Jet gives for the
            ' same errors.
            If nl >= 0 AndAlso nl < msg.Length - 1 Then msg = msg.Substring(nl + 1)
            Return New OleDbException(msg.Trim)
        End Function

        Function Query(ByVal conn As OleDbConnection, ByVal txn As OleDbTransaction, ByVal commandText As String, ByVal values As IList(Of Object), ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim n As Integer = 0
            Dim toks As List(Of Tok) = Tokenize(commandText)
            Dim sql As String = Emit(toks, n)
            Dim cmd As SqliteCommand = MakeCommand(conn, txn, sql, values, n)
            Try
                Dim r As SqliteDataReader = cmd.ExecuteReader(behavior And Not CommandBehavior.CloseConnection)
                Return New OleDbDataReader(cmd, r, conn, (behavior And CommandBehavior.CloseConnection) <> 0, Qualifiers(Sig(toks), r.FieldCount))
            Catch ex As SqliteException
                cmd.Dispose()
                Throw Fail(ex)
            End Try
        End Function

        ''' <summary>
        ''' The table or alias that each field of a select comes from, where its list names it ("Q.*",
        ''' "Q.Field"), else Nothing; Nothing for the whole where more than one "*" leaves it unknown.
        ''' </summary>
        Private Function Qualifiers(ByVal s As List(Of Tok), ByVal fieldCount As Integer) As List(Of String)
            Dim fromAt As Integer = FindTop(s, "FROM")
            If s.Count = 0 OrElse Not s(0).Is_("SELECT") OrElse fromAt < 2 Then Return Nothing
            Dim items As List(Of List(Of Tok)) = SplitTop(s.GetRange(1, fromAt - 1))
            Dim stars As Integer = items.Where(Function(item) item.Count > 0 AndAlso item(item.Count - 1).Is_("*")).Count
            If stars > 1 Then Return Nothing
            Dim result As New List(Of String)
            For Each item As List(Of Tok) In items
                Dim qualifier As String = If(item.Count = 3 AndAlso item(1).Is_("."), item(0).Name, Nothing)
                If item.Count > 0 AndAlso item(item.Count - 1).Is_("*") Then
                    result.AddRange(Enumerable.Repeat(qualifier, fieldCount - items.Count + 1))
                Else
                    result.Add(qualifier)
                End If
            Next
            Return result
        End Function

        Function Execute(ByVal conn As OleDbConnection, ByVal txn As OleDbTransaction, ByVal commandText As String, ByVal values As IList(Of Object)) As Integer
            Dim toks As List(Of Tok) = Tokenize(commandText)
            Dim s As List(Of Tok) = Sig(toks)
            Dim first As String = If(s.Count > 0, s(0).Text.ToUpperInvariant, "")
            Dim second As String = If(s.Count > 1, s(1).Text.ToUpperInvariant, "")
            Try
                Select Case first
                    Case "CREATE"
                        If second = "TABLE" Then Return JetDdl.CreateTable(conn, s)
                        If second = "INDEX" OrElse second = "UNIQUE" Then Return JetDdl.CreateIndex(conn, s)
                    Case "DROP"
                        If second = "TABLE" Then Return JetDdl.DropTable(conn, s(2).Name)
                        If second = "INDEX" Then Return JetDdl.DropIndex(conn, s(2).Name, s(4).Name)
                    Case "ALTER"
                        Return JetDdl.AlterTable(conn, s)
                    Case "SELECT"
                        If FindTop(toks, "INTO") > 0 Then Return SelectInto(conn, txn, toks, values)
                    Case "DELETE"
                        ' Jet's "Delete * From T" and "Delete T.* From T": SQLite names no columns.
                        Dim fromAt As Integer = FindTop(toks, "FROM")
                        Dim deleteAt As Integer = toks.IndexOf(s(0))
                        If fromAt > deleteAt + 1 Then toks.RemoveRange(deleteAt + 1, fromAt - deleteAt - 1) : toks.Insert(deleteAt + 1, New Tok(TokKind.Space, " "))
                    Case "INSERT"
                        If s.Count > 3 AndAlso second = "INTO" AndAlso s(3).Is_("SELECT") Then NameInsertColumns(conn, txn, toks, s(2), values)
                    Case "UPDATE"
                        Dim j As Integer = FindTop(toks, "JOIN")
                        If j > 0 AndAlso j < FindTop(toks, "SET") Then Return UpdateJoin(conn, txn, toks, values)
                End Select
                Return Run(conn, txn, toks, values)
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function

        Private Function Run(ByVal conn As OleDbConnection, ByVal txn As OleDbTransaction, ByVal toks As List(Of Tok), ByVal values As IList(Of Object)) As Integer
            Dim n As Integer = 0
            Dim sql As String = Emit(toks, n)
            Using cmd As SqliteCommand = MakeCommand(conn, txn, sql, values, n)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Friend Sub Exec(ByVal conn As OleDbConnection, ByVal sql As String)
            Using cmd As New SqliteCommand(sql, conn.Db)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend Function Rows(ByVal conn As OleDbConnection, ByVal sql As String) As DataTable
            Dim t As New DataTable
            Using cmd As New SqliteCommand(sql, conn.Db)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To r.FieldCount - 1
                        t.Columns.Add(r.GetName(i), GetType(Object))
                    Next
                    While r.Read()
                        Dim vals(r.FieldCount - 1) As Object
                        For i As Integer = 0 To r.FieldCount - 1
                            vals(i) = r.GetValue(i)
                        Next
                        t.Rows.Add(vals)
                    End While
                End Using
            End Using
            Return t
        End Function

        ''' <summary>
        ''' Insert Into T Select ... with no list of T's fields: Jet appends each field of the SELECT to the
        ''' field of T that has its name, not by position, and refuses a name that T lacks. The list of
        ''' those names is written after T, so SQLite matches them the same way.
        ''' </summary>
        Private Sub NameInsertColumns(ByVal conn As OleDbConnection, ByVal txn As OleDbTransaction, ByVal toks As List(Of Tok), ByVal target As Tok, ByVal values As IList(Of Object))
            Dim selectAt As Integer = toks.IndexOf(target) + 1
            While Not toks(selectAt).Is_("SELECT") : selectAt += 1 : End While
            Dim n As Integer = 0
            Dim sql As String = "SELECT * FROM (" & Emit(toks.GetRange(selectAt, toks.Count - selectAt), n) & ") LIMIT 0"
            Dim names As New List(Of String)
            Using cmd As SqliteCommand = MakeCommand(conn, txn, sql, values, n)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To r.FieldCount - 1
                        names.Add(r.GetName(i))
                    Next
                End Using
            End Using
            Dim fields As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In Rows(conn, "PRAGMA table_info(" & Bracket(target.Name) & ")").Rows
                fields.Add(CStr(row("name")))
            Next
            If fields.Count = 0 Then Return ' no such table: SQLite reports it
            For Each name As String In names
                If Not fields.Contains(name) Then Throw New OleDbException("The INSERT INTO statement contains the following unknown field name: '" & name & "'. Make sure you have typed the name correctly, and try the operation again.")
            Next
            toks.Insert(selectAt, New Tok(TokKind.Space, " "))
            toks.Insert(selectAt, New Tok(TokKind.Word, "(" & String.Join(", ", names.Select(Function(x) Bracket(x))) & ")"))
        End Sub

        ''' <summary>
        ''' Update A Inner Join B On cond Set X.f = expr[, ...] [Where w] sets the table that the
        ''' assignments name (A or B) from the other: UPDATE X SET f = expr FROM other WHERE cond AND w.
        ''' </summary>
        Private Function UpdateJoin(ByVal conn As OleDbConnection, ByVal txn As OleDbTransaction, ByVal toks As List(Of Tok), ByVal values As IList(Of Object)) As Integer
            Dim s As List(Of Tok) = Sig(toks)
            Dim a As String = s(1).Name
            Dim joinAt As Integer = FindTop(toks, "JOIN")
            Dim onAt As Integer = FindTop(toks, "ON", joinAt)
            Dim b As String = Sig(toks.GetRange(joinAt + 1, onAt - joinAt - 1))(0).Name
            Dim setAt As Integer = FindTop(toks, "SET", onAt)
            Dim whereAt As Integer = FindTop(toks, "WHERE", setAt)
            Dim cond As List(Of Tok) = toks.GetRange(onAt + 1, setAt - onAt - 1)
            Dim sets As List(Of Tok) = toks.GetRange(setAt + 1, If(whereAt < 0, toks.Count, whereAt) - setAt - 1)
            Dim where As List(Of Tok) = If(whereAt < 0, New List(Of Tok), toks.GetRange(whereAt + 1, toks.Count - whereAt - 1))

            Dim n As Integer = 0
            Dim condSql As String = Emit(cond, n)
            Dim target As String = a, other As String = b
            Dim assigns As New List(Of String)
            For Each part As List(Of Tok) In SplitTop(sets)
                Dim ps As List(Of Tok) = Sig(part)
                Dim eq As Integer = part.FindIndex(Function(t) t.Is_("="))
                Dim lhs As List(Of Tok) = Sig(part.GetRange(0, eq))
                ' Only the first assignment chooses which table is updated, and every assignment
                ' then sets a field of that table by its bare name. Jet lets one such statement
                ' set fields of both joined tables.
                If lhs.Count >= 3 AndAlso lhs(1).Is_(".") AndAlso assigns.Count = 0 AndAlso String.Equals(lhs(0).Name, b, StringComparison.OrdinalIgnoreCase) Then
                    target = b : other = a
                End If
                assigns.Add(Bracket(lhs(lhs.Count - 1).Name) & " = " & Emit(part.GetRange(eq + 1, part.Count - eq - 1), n).Trim)
            Next
            Dim whereSql As String = If(where.Count > 0, Emit(where, n), "")
            Dim sql As String = "UPDATE " & Bracket(target) & " SET " & String.Join(", ", assigns) & " FROM " & Bracket(other) & " WHERE (" & condSql & ")"
            If whereSql.Trim <> "" Then sql &= " AND (" & whereSql & ")"
            Using cmd As SqliteCommand = MakeCommand(conn, txn, sql, values, n)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Select list into T [IN 'file' | IN ''[;Database=file]] From ...: makes T (in the other
        ''' file when one is named) with the columns and Jet types of the result, and fills it.
        ''' </summary>
        Private Function SelectInto(ByVal conn As OleDbConnection, ByVal txn As OleDbTransaction, ByVal toks As List(Of Tok), ByVal values As IList(Of Object)) As Integer
            Dim intoAt As Integer = FindTop(toks, "INTO")
            Dim fromAt As Integer = FindTop(toks, "FROM", intoAt)
            Dim between As List(Of Tok) = Sig(toks.GetRange(intoAt + 1, fromAt - intoAt - 1))
            Dim target As String = between(0).Name
            Dim external As String = ""
            If between.Count > 1 AndAlso between(1).Is_("IN") Then
                For Each t As Tok In between.Skip(2)
                    If t.Kind = TokKind.Str AndAlso t.Value <> "" Then external = t.Value
                    If t.Kind = TokKind.Quoted Then
                        Dim m As Match = Regex.Match(t.Name, "Database=(.*)$", RegexOptions.IgnoreCase)
                        If m.Success Then external = m.Groups(1).Value.Trim
                    End If
                Next
            End If
            Dim selectToks As New List(Of Tok)(toks.GetRange(0, intoAt))
            selectToks.Add(New Tok(TokKind.Space, " "))
            selectToks.AddRange(toks.GetRange(fromAt, toks.Count - fromAt))
            Dim n As Integer = 0
            Dim sql As String = Emit(selectToks, n)

            Dim cols As New List(Of JetColumn)
            Using cmd As SqliteCommand = MakeCommand(conn, txn, sql, values, n)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To r.FieldCount - 1
                        Dim c As New JetColumn With {.Name = r.GetName(i)}
                        Dim decl As String = r.GetDataTypeName(i)
                        If BaseName(decl) = "" Then
                            Dim ft As Type = r.GetFieldType(i)
                            decl = If(ft Is GetType(Long), "INTEGER", If(ft Is GetType(Double), "DOUBLE", "LONGTEXT"))
                        End If
                        c.TypeName = FromJet(BaseName(decl), False)
                        c.Size = If(c.TypeName = "TEXT", Math.Max(SizeOf(decl), 1), 0)
                        cols.Add(c)
                    Next
                End Using
            End Using

            Dim schema As String = ""
            If external <> "" AndAlso Not String.Equals(IO.Path.GetFullPath(OleDbConnection.LocalPath(external)), IO.Path.GetFullPath(OleDbConnection.LocalPath(conn.DataSource)), StringComparison.Ordinal) Then
                Dim path As String = OleDbConnection.LocalPath(external)
                If Not IO.File.Exists(path) Then Throw New OleDbException("Could not find file '" & external & "'.")
                Exec(conn, "ATTACH DATABASE " & Quote(path) & " AS jetext")
                schema = "jetext."
            End If
            Try
                Exec(conn, JetDdl.CreateSql(schema & Bracket(target), cols))
                Using cmd As SqliteCommand = MakeCommand(conn, txn, "INSERT INTO " & schema & Bracket(target) & " " & sql, values, n)
                    Return cmd.ExecuteNonQuery()
                End Using
            Finally
                If schema <> "" Then Exec(conn, "DETACH DATABASE jetext")
            End Try
        End Function
    End Module

    ''' <summary>One column as Jet describes it.</summary>
    Friend NotInheritable Class JetColumn
        Public Name As String
        Public TypeName As String = "TEXT"
        Public Size As Integer
        Public NotNull As Boolean
        Public DefaultText As String
        Public AutoIncrement As Boolean
        Public PrimaryKey As Boolean

        Public Function ToSql() As String
            Dim s As String = JetSql.Bracket(Name) & " "
            If AutoIncrement Then Return s & "INTEGER PRIMARY KEY AUTOINCREMENT"
            s &= TypeName
            ' SQLite ignores the length in TEXT(n), so a longer string is stored whole, whereas
            ' Jet refuses a value that is too long for the field.
            If TypeName = "TEXT" Then s &= "(" & Size.ToString(CultureInfo.InvariantCulture) & ")"
            If TypeName = "TEXT" OrElse TypeName = "LONGTEXT" Then s &= " COLLATE NOCASE"
            If NotNull Then s &= " NOT NULL"
            If DefaultText IsNot Nothing Then s &= " DEFAULT " & SqliteDefault(DefaultText) & " --jet:" & DefaultText
            Return s
        End Function

        ''' <summary>Jet's default text as an SQLite constant.</summary>
        Private Shared Function SqliteDefault(ByVal jet As String) As String
            Dim t As String = jet.Trim
            Dim toks As List(Of Tok) = JetSql.Tokenize(t)
            If toks.Count = 1 AndAlso toks(0).Kind = TokKind.Str Then Return JetSql.Quote(toks(0).Value)
            If toks.Count = 1 AndAlso toks(0).Kind = TokKind.DateLit Then
                Dim d As Object = ParseDate(toks(0).Value)
                If Not TypeOf d Is DBNull Then Return JetSql.Quote(FormatDate(CDate(d)))
            End If
            Select Case t.ToUpperInvariant
                Case "TRUE", "YES", "ON" : Return "-1"
                Case "FALSE", "NO", "OFF" : Return "0"
                Case "DATE()" : Return "(strftime('%Y-%m-%d 00:00:00','now','localtime'))"
                Case "NOW()" : Return "(strftime('%Y-%m-%d %H:%M:%S','now','localtime'))"
            End Select
            If IsNumber(t) Then Return t
            ' A default that is not a string, date, yes/no word, Date(), Now() or number is stored
            ' as literal text, whereas Jet evaluates such an expression when a row is added.
            Return JetSql.Quote(t)
        End Function
    End Class

End Namespace
