' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider, which Mono does not
' implement and which can't be had here. The types sit in the global namespace OleDb, so the
' program's "OleDb.OleDbConnection" (under Imports System.Data) and "Imports OleDb" bind to them.
' Only the members the program calls are here. The file named by Data Source is an SQLite file;
' the SQL is handed to SQLite through Mono.Data.Sqlite after JetSql carries Jet's dialect over.
Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace OleDb

    ''' <summary>The schema rowsets the program reads (OLE DB DBSCHEMA_* identifiers).</summary>
    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Indexes As New Guid("c8b5221e-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Constraint_Column_Usage As New Guid("c8b52212-5cf3-11ce-ade5-00aa0044773d")
    End Class

    <Serializable>
    Public NotInheritable Class OleDbException
        Inherits DbException
        ''' <summary>
        ''' Unlike the library's OleDbException, which has no public constructor, this one is built
        ''' straight from a message and an error code, and it carries no Errors collection of
        ''' provider errors.
        ''' </summary>
        Public Sub New(ByVal message As String, Optional ByVal errorCode As Integer = -2147467259)
            MyBase.New(message, errorCode)
        End Sub
    End Class

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Private m_ConnectionString As String = ""
        Private m_State As ConnectionState = ConnectionState.Closed
        Friend Db As SqliteConnection

        Shared Sub New()
            JetFunction.Register()
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            m_ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = If(value, "")
            End Set
        End Property

        ''' <summary>A value of the connection string, unquoted; "" when the key is absent.</summary>
        Public Function GetKey(ByVal key As String) As String
            For Each part As String In SplitKeys(m_ConnectionString)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 AndAlso String.Equals(part.Substring(0, eq).Trim, key, StringComparison.OrdinalIgnoreCase) Then
                    Dim v As String = part.Substring(eq + 1).Trim
                    If v.Length >= 2 AndAlso (v.StartsWith("""") AndAlso v.EndsWith("""") OrElse v.StartsWith("'") AndAlso v.EndsWith("'")) Then
                        v = v.Substring(1, v.Length - 2)
                    End If
                    Return v
                End If
            Next
            Return ""
        End Function

        Private Shared Iterator Function SplitKeys(ByVal s As String) As IEnumerable(Of String)
            Dim start As Integer = 0
            Dim quote As Char = Nothing
            For i As Integer = 0 To s.Length - 1
                Dim c As Char = s(i)
                If quote <> Nothing Then
                    If c = quote Then quote = Nothing
                ElseIf c = """"c OrElse c = "'"c Then
                    quote = c
                ElseIf c = ";"c Then
                    Yield s.Substring(start, i - start)
                    start = i + 1
                End If
            Next
            If start < s.Length Then Yield s.Substring(start)
        End Function

        ''' <summary>
        ''' The file the connection opens, with the separators of this machine, each part found in
        ''' any case as MONO_IOMAP finds the program's own files (SQLite opens the path as given).
        ''' </summary>
        Public Shared Function LocalPath(ByVal path As String) As String
            If IO.Path.DirectorySeparatorChar <> "/"c OrElse path = "" Then Return path
            path = path.Replace("\"c, "/"c)
            Dim dir As String = If(path.StartsWith("/"), "/", "")
            For Each part As String In path.Split("/"c)
                If part = "" Then Continue For
                Dim look As String = If(dir = "", ".", dir)
                If part <> "." AndAlso part <> ".." AndAlso IO.Directory.Exists(look) Then
                    Dim names As String() = IO.Directory.GetFileSystemEntries(look).Select(Function(e) IO.Path.GetFileName(e)).ToArray
                    If Not names.Contains(part) Then
                        Dim other As String = names.FirstOrDefault(Function(n) String.Equals(n, part, StringComparison.OrdinalIgnoreCase))
                        If other IsNot Nothing Then part = other
                    End If
                End If
                dir = If(dir = "" OrElse dir.EndsWith("/"), dir & part, dir & "/" & part)
            Next
            Return dir
        End Function

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return GetKey("Data Source")
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' A fixed string is returned even while the connection is closed, unlike the
                ' library, which throws InvalidOperationException when the connection is closed
                ' and otherwise reports the provider's own version.
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return m_State
            End Get
        End Property

        Public Overrides Sub Open()
            If m_State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            If JetText.IsFileDriver(Me) Then
                Db = JetText.Open(Me)
                m_State = ConnectionState.Open
                Return
            End If
            Dim file As String = LocalPath(DataSource)
            If file = "" OrElse Not IO.File.Exists(file) Then
                Throw New OleDbException("Could not find file '" & DataSource & "'.")
            End If
            ' As with Jet, a reader open on one connection does not hold up a write on another
            ' (write-ahead log); each commit goes on into the file itself.
            Dim cn As New SqliteConnection("Data Source=" & file & ";Version=3;Journal Mode=Wal")
            Try
                cn.Open()
                Using cmd As New SqliteCommand("PRAGMA busy_timeout=10000; SELECT count(*) FROM sqlite_master", cn)
                    cmd.ExecuteScalar()
                End Using
            Catch ex As SqliteException
                cn.Dispose()
                Throw New OleDbException("Unrecognized database format '" & DataSource & "'.")
            End Try
            Using cmd As New SqliteCommand("PRAGMA wal_autocheckpoint=1", cn)
                cmd.ExecuteNonQuery()
            End Using
            Db = cn
            m_State = ConnectionState.Open
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If Db IsNot Nothing Then
                Db.Close()
                Db.Dispose()
                Db = Nothing
            End If
            If m_State <> ConnectionState.Closed Then
                m_State = ConnectionState.Closed
                OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return CType(BeginDbTransaction(IsolationLevel.ReadCommitted), OleDbTransaction)
        End Function

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            EnsureOpen()
            ' The isolationLevel argument is ignored, and a plain SQLite transaction is begun. The
            ' returned transaction reports ReadCommitted whatever level was asked for, while the
            ' library passes the requested level on to the provider.
            Return New OleDbTransaction(Me, Db.BeginTransaction())
        End Function

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Friend Sub EnsureOpen()
            If m_State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
        End Sub

        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            EnsureOpen()
            Return JetDdl.Read(Me, schema, restrictions)
        End Function

        Public Overrides Function GetSchema() As DataTable
            ' "MetaDataCollections" is not one of the three names handled below, so this overload
            ' always throws ArgumentException. The library instead returns the table that lists
            ' the collections it supports.
            Return GetSchema("MetaDataCollections", Nothing)
        End Function

        Public Overrides Function GetSchema(ByVal collectionName As String) As DataTable
            Return GetSchema(collectionName, Nothing)
        End Function

        Public Overrides Function GetSchema(ByVal collectionName As String, ByVal restrictionValues As String()) As DataTable
            Dim r As Object() = Nothing
            If restrictionValues IsNot Nothing Then r = CType(restrictionValues.Clone, Object())
            Select Case collectionName.ToUpperInvariant
                Case "TABLES" : Return GetOleDbSchemaTable(OleDbSchemaGuid.Tables, r)
                Case "COLUMNS" : Return GetOleDbSchemaTable(OleDbSchemaGuid.Columns, r)
                Case "INDEXES" : Return GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, r)
                Case Else : Throw New ArgumentException("The requested collection (" & collectionName & ") is not defined.")
            End Select
        End Function

    End Class

    Public NotInheritable Class OleDbTransaction
        Inherits DbTransaction
        Private ReadOnly m_Conn As OleDbConnection
        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(ByVal conn As OleDbConnection, ByVal inner As SqliteTransaction)
            m_Conn = conn
            Me.Inner = inner
        End Sub

        Public Shadows ReadOnly Property Connection As OleDbConnection
            Get
                Return m_Conn
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return m_Conn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return IsolationLevel.ReadCommitted
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Private m_Name As String = ""
        Private m_Value As Object
        Private m_DbType As DbType = DbType.String
        Private m_Direction As ParameterDirection = ParameterDirection.Input
        Private m_SourceColumn As String = ""
        Private m_SourceVersion As DataRowVersion = DataRowVersion.Current

        Public Sub New()
        End Sub

        ''' <summary>
        ''' DbType stays String whatever value is given. The library's constructor infers the
        ''' parameter's type from the CLR type of the value.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal value As Object)
            m_Name = name
            m_Value = value
        End Sub

        Public Overrides Property DbType As DbType
            Get
                Return m_DbType
            End Get
            Set(ByVal value As DbType)
                m_DbType = value
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            m_DbType = DbType.String
        End Sub

        Public Overrides Property Direction As ParameterDirection
            Get
                Return m_Direction
            End Get
            Set(ByVal value As ParameterDirection)
                m_Direction = value
            End Set
        End Property

        Public Overrides Property IsNullable As Boolean
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumnNullMapping As Boolean

        Public Overrides Property ParameterName As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumn As String
            Get
                Return m_SourceColumn
            End Get
            Set(ByVal value As String)
                m_SourceColumn = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceVersion As DataRowVersion
            Get
                Return m_SourceVersion
            End Get
            Set(ByVal value As DataRowVersion)
                m_SourceVersion = value
            End Set
        End Property

        Public Overrides Property Value As Object
            Get
                Return m_Value
            End Get
            Set(ByVal value As Object)
                m_Value = value
            End Set
        End Property

    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly m_Items As New List(Of OleDbParameter)

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return m_Items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return m_Items
            End Get
        End Property

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            m_Items.Add(CType(value, OleDbParameter))
            Return m_Items.Count - 1
        End Function

        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            m_Items.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            m_Items.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return m_Items.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(m_Items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return m_Items.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return m_Items(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return m_Items(IndexOf(parameterName))
        End Function

        Public Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return m_Items(index)
            End Get
            Set(ByVal value As OleDbParameter)
                m_Items(index) = value
            End Set
        End Property

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return m_Items.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return m_Items.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            m_Items.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            m_Items.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            m_Items.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            m_Items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            m_Items(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            m_Items(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand

        Private m_Text As String = ""
        Private m_Conn As OleDbConnection
        Private m_Txn As OleDbTransaction
        Private ReadOnly m_Params As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String)
            m_Text = commandText
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            m_Text = commandText
            m_Conn = connection
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection, ByVal transaction As OleDbTransaction)
            m_Text = commandText
            m_Conn = connection
            m_Txn = transaction
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return m_Text
            End Get
            Set(ByVal value As String)
                m_Text = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' CommandTimeout and CommandType are only stored and are never read here. No timeout is
        ''' applied, and the text always runs as SQL even when StoredProcedure or TableDirect is
        ''' set, unlike the library.
        ''' </summary>
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Public Shadows Property Connection As OleDbConnection
            Get
                Return m_Conn
            End Get
            Set(ByVal value As OleDbConnection)
                m_Conn = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return m_Conn
            End Get
            Set(ByVal value As DbConnection)
                m_Conn = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return m_Params
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return m_Params
            End Get
        End Property

        Public Shadows Property Transaction As OleDbTransaction
            Get
                Return m_Txn
            End Get
            Set(ByVal value As OleDbTransaction)
                m_Txn = value
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return m_Txn
            End Get
            Set(ByVal value As DbTransaction)
                m_Txn = CType(value, OleDbTransaction)
            End Set
        End Property

        ''' <summary>
        ''' Does nothing, so a running command is not stopped. The library's Cancel tries to cancel
        ''' the command while it executes.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing, unlike the library, which asks the provider to prepare the command on the
        ''' open connection.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ''' <summary>
        ''' Only each parameter's Value reaches the SQL, in collection order, as the library's
        ''' positional "?" markers also work. Direction is never read, so output and return-value
        ''' parameters are never filled in after the command runs, which the library does.
        ''' </summary>
        Private Function Values() As List(Of Object)
            Dim list As New List(Of Object)
            For Each p As OleDbParameter In m_Params
                list.Add(p.Value)
            Next
            Return list
        End Function

        Private Function CheckConnection() As OleDbConnection
            If m_Conn Is Nothing OrElse m_Conn.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The command needs an open and available connection.")
            End If
            Return m_Conn
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return JetSql.Execute(CheckConnection(), m_Txn, m_Text, Values())
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using r As OleDbDataReader = ExecuteReader(CommandBehavior.Default)
                If r.Read() AndAlso r.FieldCount > 0 Then Return r.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return JetSql.Query(CheckConnection(), m_Txn, m_Text, Values(), behavior)
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

    End Class

    ''' <summary>Reads SQLite rows and gives each value the CLR type that Jet gives its column.</summary>
    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly m_Reader As SqliteDataReader
        Private ReadOnly m_Command As SqliteCommand
        Private ReadOnly m_Conn As OleDbConnection
        Private ReadOnly m_CloseConnection As Boolean
        Private ReadOnly m_Types As Type()
        Private ReadOnly m_Names As String()
        Private m_Closed As Boolean

        Friend Sub New(ByVal command As SqliteCommand, ByVal reader As SqliteDataReader, ByVal conn As OleDbConnection, ByVal closeConnection As Boolean, Optional ByVal qualifiers As IList(Of String) = Nothing)
            m_Command = command
            m_Reader = reader
            m_Conn = conn
            m_CloseConnection = closeConnection
            ReDim m_Types(reader.FieldCount - 1)
            ReDim m_Names(reader.FieldCount - 1)
            For i As Integer = 0 To reader.FieldCount - 1
                m_Types(i) = JetTypes.ClrType(reader.GetDataTypeName(i), reader.GetFieldType(i))
                m_Names(i) = reader.GetName(i)
            Next
            ' As Jet does, fields that share a name are named after their table or alias too.
            If qualifiers IsNot Nothing AndAlso qualifiers.Count = m_Names.Length Then
                Dim bare() As String = CType(m_Names.Clone(), String())
                For i As Integer = 0 To bare.Length - 1
                    Dim name As String = bare(i)
                    If qualifiers(i) IsNot Nothing AndAlso bare.Count(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase)) > 1 Then m_Names(i) = qualifiers(i) & "." & name
                Next
            End If
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return m_Types.Length
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return m_Reader.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return m_Closed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return m_Reader.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Return m_Reader.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            ' Always False, so only the first result set can be read. The library's NextResult
            ' moves on to the next result set when there is one.
            Return False
        End Function

        Public Overrides Sub Close()
            If m_Closed Then Return
            m_Closed = True
            m_Reader.Close()
            m_Command.Dispose()
            If m_CloseConnection Then m_Conn.Close()
        End Sub

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return m_Names(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            For i As Integer = 0 To m_Types.Length - 1
                If String.Equals(m_Names(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return m_Types(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return m_Reader.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Dim raw As Object
            Try
                raw = m_Reader.GetValue(ordinal)
            Catch ex As FormatException
                ' A date written as text in the user's format (CStr): Jet takes it as that date.
                raw = If(m_Types(ordinal) Is GetType(DateTime), m_Reader.GetString(ordinal), DBNull.Value)
            End Try
            Return JetTypes.ToClr(raw, m_Types(ordinal))
        End Function

        Public Overrides Function GetValues(ByVal values As Object()) As Integer
            Dim n As Integer = Math.Min(values.Length, m_Types.Length)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return m_Reader.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return CBool(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return m_Reader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return GetString(ordinal)(0)
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Char(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return m_Reader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return New Guid(GetString(ordinal))
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>SQLite's column description with Jet's CLR types, for the command builder.</summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Dim t As DataTable = m_Reader.GetSchemaTable()
            If t Is Nothing Then Return Nothing
            t = t.Copy()
            For Each row As DataRow In t.Rows
                Dim i As Integer = CInt(row("ColumnOrdinal"))
                If i < m_Types.Length Then row("DataType") = m_Types(i)
            Next
            Return t
        End Function
    End Class

    Public Delegate Sub OleDbRowUpdatedEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
    Public Delegate Sub OleDbRowUpdatingEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatingEventArgs)

    Public NotInheritable Class OleDbRowUpdatedEventArgs
        Inherits RowUpdatedEventArgs
        Public Sub New(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As DataTableMapping)
            MyBase.New(dataRow, command, statementType, tableMapping)
        End Sub
    End Class

    Public NotInheritable Class OleDbRowUpdatingEventArgs
        Inherits RowUpdatingEventArgs
        Public Sub New(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As DataTableMapping)
            MyBase.New(dataRow, command, statementType, tableMapping)
        End Sub
    End Class

    Public NotInheritable Class OleDbDataAdapter
        Inherits DbDataAdapter
        Implements IDbDataAdapter

        Public Event RowUpdated As OleDbRowUpdatedEventHandler
        Public Event RowUpdating As OleDbRowUpdatingEventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            Me.SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            Me.SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property

        Protected Overrides Function CreateRowUpdatedEvent(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As DataTableMapping) As RowUpdatedEventArgs
            Return New OleDbRowUpdatedEventArgs(dataRow, command, statementType, tableMapping)
        End Function

        Protected Overrides Function CreateRowUpdatingEvent(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As DataTableMapping) As RowUpdatingEventArgs
            Return New OleDbRowUpdatingEventArgs(dataRow, command, statementType, tableMapping)
        End Function

        Protected Overrides Sub OnRowUpdated(ByVal value As RowUpdatedEventArgs)
            RaiseEvent RowUpdated(Me, CType(value, OleDbRowUpdatedEventArgs))
        End Sub

        Protected Overrides Sub OnRowUpdating(ByVal value As RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, CType(value, OleDbRowUpdatingEventArgs))
        End Sub
    End Class

    Public NotInheritable Class OleDbCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New()
        End Sub

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            DataAdapter = adapter
        End Sub

        Public Shadows Property DataAdapter As OleDbDataAdapter
            Get
                Return CType(MyBase.DataAdapter, OleDbDataAdapter)
            End Get
            Set(ByVal value As OleDbDataAdapter)
                MyBase.DataAdapter = value
            End Set
        End Property

        Public Shadows Function GetInsertCommand() As OleDbCommand
            Return CType(MyBase.GetInsertCommand(), OleDbCommand)
        End Function

        ''' <summary>
        ''' Empty body, so the builder copies no type, size, precision or scale from the schema row
        ''' onto its parameters. The library's builder sets these from the column description.
        ''' </summary>
        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As DbParameter, ByVal datarow As DataRow, ByVal statementType As StatementType, ByVal whereClause As Boolean)
        End Sub

        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal.ToString(CultureInfo.InvariantCulture)
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            Return "?"
        End Function

        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As DbDataAdapter)
            Dim a As OleDbDataAdapter = CType(adapter, OleDbDataAdapter)
            ' The base calls this before it forgets an adapter and before it takes a new one.
            If adapter Is MyBase.DataAdapter Then
                RemoveHandler a.RowUpdating, AddressOf OnRowUpdating
            Else
                AddHandler a.RowUpdating, AddressOf OnRowUpdating
            End If
        End Sub

        Private Sub OnRowUpdating(ByVal sender As Object, ByVal e As OleDbRowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub
    End Class

End Namespace
