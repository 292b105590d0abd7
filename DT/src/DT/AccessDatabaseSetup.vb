' Brings the structure of an Access database file in line with a master table definition, and also
' creates, compacts and strips such files. After Setup points DTFile and Conn at a file,
' TableSetup loads the wanted fields, keys, indexes and foreign constraints of one table through
' Tables.LoadTable. It then reads the same items from the file's OLE DB schema and sends ALTER,
' CREATE and DROP statements through DTFile to close each gap. Two parallel sets of ArrayLists,
' template and database, are refilled for each run and compared. DropAllFancyStuff removes foreign
' constraints and keys, FixNullsInTable replaces NULLs, and CompactDatabase swaps in a compacted
' copy.
#Region " Imports "

Imports OleDb

Imports DT
Imports Common.Forms
Imports Common
Imports Common.Constants
Imports Common.RemoteClass
Imports Common.CommonSpace
Imports DT.DataAccessInterface

#End Region

Namespace DT
    Public Class AccessDatabaseSetup

#Region "Class variables "

        Public Const IMAXFLDS As Integer = 255

        ''' <summary>
        ''' Items read from the live file's OLE DB schema for the table being processed. TableSetup
        ''' and DropAllFancyStuff replace these lists at the start of each run, so they hold only
        ''' the latest run's findings.
        ''' </summary>
        Private FieldsDataBase As ArrayList
        Private IndicesDataBase As ArrayList
        Private ConstraintsDataBase As ArrayList
        Private PrimaryKeysDatabase As ArrayList

        ''' <summary>
        ''' Wanted structure for one table, as filled by Tables.LoadTable in GetTableStructure.
        ''' TableSetup compares these lists against the database lists to decide what to add, alter
        ''' or drop.
        ''' </summary>
        Private FieldsTemplate As ArrayList
        Private IndicesTemplate As ArrayList
        Private ConstraintsTemplate As ArrayList
        Private PrimaryKeysTemplate As ArrayList

        ''' <summary>
        ''' Connection whose schema tables TableSetup reads. Setup sets it to DTFile.DbConnection,
        ''' so schema reads and the statements run through DTFile share one connection.
        ''' </summary>
        Private m_Conn As OleDbConnection
        ''' <summary>
        ''' Runs every DDL and UPDATE statement in this class. Setup must have assigned it before
        ''' TableSetup, FixNullsInTable or any of the create and drop helpers is called.
        ''' </summary>
        Private m_DTFile As DataAccess

        Public Property Conn() As OleDbConnection
            Get
                Return m_Conn
            End Get
            Set(ByVal Value As OleDbConnection)
                m_Conn = Value
            End Set
        End Property

        Public Property DTFile() As DataAccess
            Get
                Return m_DTFile
            End Get
            Set(ByVal Value As DataAccess)
                m_DTFile = Value
            End Set
        End Property

        ''' <summary>
        ''' Fresh lists are made on every call, so the template set holds only the named table's
        ''' definition and nothing left over from a previous table.
        ''' </summary>
        Private Sub GetTableStructure(ByVal tableName As String)
            FieldsTemplate = New ArrayList
            IndicesTemplate = New ArrayList
            ConstraintsTemplate = New ArrayList
            PrimaryKeysTemplate = New ArrayList

            FieldsTemplate.Clear()
            IndicesTemplate.Clear()
            ConstraintsTemplate.Clear()
            PrimaryKeysTemplate.Clear()

            Tables.LoadTable(tableName, FieldsTemplate, IndicesTemplate, ConstraintsTemplate, PrimaryKeysTemplate)
        End Sub
        ''' <summary>
        ''' Outcome chosen per field, key or index in TableSetup. Each comparison starts from the
        ''' "missing" or "extra" value and moves to DoNothing or a Changed value once a match is
        ''' found.
        ''' </summary>
        Public Enum ChangeAction
            DoNothing
            DeletedField
            NewField
            ChangedField
            DeletedIndex
            NewIndex
            ChangedIndex
            ChangedPrimaryKeys
            NewPrimaryKeys
        End Enum
        ''' <summary>
        ''' Reads a single row only to learn each column's .NET type, then issues one UPDATE per
        ''' column that sets NULLs to that type's neutral value: False, an empty string or 0.
        ''' Columns whose name ends in _ID in any case, such as Client_ID or client_id, are left
        ''' alone, and DateTime columns get no update.
        ''' </summary>
        Public Sub FixNullsInTable(ByVal tableName As String)
            Dim CurrentTotalNulls As Long
            Dim ThisNull As Long

            Dim loc_dataset As DataSet = New DataSet
            Dim sql As String
            Dim column As DataColumn
            Dim dataType As String

            ' A table missing from the file returns without any change, as does a failed read
            ' below.
            If DTFile.TableExists(tableName) = False Then Exit Sub

            ' Top 1 keeps the read small; only the column schema of the filled table is used,
            ' never its data.
            If DTFile.CreateDataSet(loc_dataset, tableName, "Select Top 1 * From " & tableName, Common.Globals.ConnectionAction.Open) = False Then
                Exit Sub
            Else
                For Each column In loc_dataset.Tables(0).Columns
                    If column.ColumnName.ToUpper.EndsWith("_ID") Then

                    Else

                        ' Types are compared by their full name, so a column of any type not
                        ' listed here, such as Int64 or Single, falls through to the message box
                        ' instead of being updated.
                        dataType = column.DataType.ToString

                        If dataType = "System.DateTime" Then

                            'not implemented yet

                        ElseIf dataType = "System.Boolean" Then
                            ' For a Boolean column Paid in table Orders this builds: Update Orders
                            ' Set [Paid] = False Where [Paid] Is Null. Brackets allow column names
                            ' with spaces; the table name is not bracketed.
                            sql = "Update " + tableName + " Set [" + column.ColumnName + "] = False Where [" + column.ColumnName + "] Is Null"
                            DTFile.ExecuteUpdate(sql, ThisNull)
                            CurrentTotalNulls = CurrentTotalNulls + ThisNull

                        ElseIf dataType = "System.String" Then
                            ' Text NULLs become an empty string, so later comparisons on the
                            ' column see an empty value rather than NULL.
                            sql = "Update " + tableName + " Set [" + column.ColumnName + "] = '' Where [" + column.ColumnName + "] Is Null"
                            DTFile.ExecuteUpdate(sql, ThisNull)
                            CurrentTotalNulls = CurrentTotalNulls + ThisNull

                        ElseIf dataType = "System.Int16" Then
                            sql = "Update " + tableName + " Set [" + column.ColumnName + "] = 0 Where [" + column.ColumnName + "] Is Null"
                            DTFile.ExecuteUpdate(sql, ThisNull)
                            CurrentTotalNulls = CurrentTotalNulls + ThisNull

                        ElseIf dataType = "System.Decimal" Then
                            sql = "Update " + tableName + " Set [" + column.ColumnName + "] = 0 Where [" + column.ColumnName + "] Is Null"
                            DTFile.ExecuteUpdate(sql, ThisNull)
                            CurrentTotalNulls = CurrentTotalNulls + ThisNull

                        ElseIf dataType = "System.Int32" Then
                            sql = "Update " + tableName + " Set [" + column.ColumnName + "] = 0 Where [" + column.ColumnName + "] Is Null"
                            DTFile.ExecuteUpdate(sql, ThisNull)
                            CurrentTotalNulls = CurrentTotalNulls + ThisNull

                        ElseIf dataType = "System.Double" Then
                            sql = "Update " + tableName + " Set [" + column.ColumnName + "] = 0 Where [" + column.ColumnName + "] Is Null"
                            DTFile.ExecuteUpdate(sql, ThisNull)
                            CurrentTotalNulls = CurrentTotalNulls + ThisNull

                        Else
                            ' Any other column type is reported in a message box, and the loop
                            ' carries on with the next column.
                            ShowMessageBox("KILL NULLS TYPE ERROR " & column.DataType.ToString, "")

                        End If
                    End If

                Next column
            End If

        End Sub
        ''' <summary>
        ''' Builds a DataAccess for the given file only when none is held yet. If DTFile is already
        ''' set, the existing object is kept and dataFile is ignored. A new object starts marked as
        ''' closed, so OpenConnection will open it.
        ''' </summary>
        Private Sub CreateConnection(ByVal connectionStateType As DataAccess.ConnectionStateType, ByVal dataFile As String)
            If DTFile Is Nothing Then
                Dim strDBLocation As String = dataFile
                DTFile = New DataAccess(strDBLocation, DataAccess.DatabaseType.Access)
                DTFile.ConnectionType = connectionStateType
                DTFile.CurrentDatabasePath = strDBLocation
                DTFile.IsConnectionOpen = False
                DTFile.Name = "DTFILE"
            End If
        End Sub
        ''' <summary>
        ''' Only a Manual connection is opened here, and only if it is not already open; with any
        ''' other connection type this does nothing.
        ''' </summary>
        Private Sub OpenConnection()
            If DTFile.ConnectionType = DataAccess.ConnectionStateType.Manual Then
                If DTFile.IsConnectionOpen = False Then
                    DTFile.OpenConnection()
                End If
            End If

        End Sub
        ''' <summary>
        ''' Closes only Manual connections, unlike DisposeConnection, which closes whatever type is
        ''' set.
        ''' </summary>
        Private Sub CloseConnection()
            If DTFile.ConnectionType = DataAccess.ConnectionStateType.Manual Then
                DTFile.CloseConnection()
            End If
        End Sub
        ''' <summary>
        ''' Closes and then drops DTFile, so a following CreateConnection builds a new object for
        ''' its file instead of reusing this one.
        ''' </summary>
        Public Sub DisposeConnection()
            If DTFile Is Nothing Then Exit Sub
            DTFile.CloseConnection()
            DTFile = Nothing
        End Sub
        ''' <summary>
        ''' Setup's file-path branch uses this Manual type, which is why it calls OpenConnection
        ''' right after CreateConnection.
        ''' </summary>
        Private Shared Function DefaultConnectionType() As DataAccess.ConnectionStateType
            Return DataAccess.ConnectionStateType.Manual
        End Function

        ''' <summary>
        ''' Closes Conn first and then DTFile, and swallows any exception. If Conn.Close throws, for
        ''' example because Conn was never set, DTFile.CloseConnection is not reached.
        ''' </summary>
        Public Sub Dispose()
            Try
                Conn.Close()
                DTFile.CloseConnection()
            Catch ex As Exception
            End Try
        End Sub

#End Region

#Region "The Setup for dropping or creating the database "

        ' the setup is used to test existing database structure or creating a new one

        Public Sub Setup(ByVal dataFile As String)

            ' CURRENT, in any letter case, selects the shared P connection from
            ' DataAccessInterface: both shared connections are disposed, the P one is recreated
            ' and opened, and this object adopts DTMainP. Any other value is treated as a file
            ' path.
            If dataFile.ToUpper = "CURRENT" Then
                DisposeTaxslipConnection()
                DisposeTaxslipConnectionP()

                CreateTaxslipConnectionP("")
                OpenTaxslipConnectionP()

                DTFile = DTMainP
                Conn = DTFile.DbConnection
            Else

                ' CreateConnection does nothing when DTFile is already set, so a second Setup with
                ' another path keeps working on the first file until DisposeConnection is called.
                CreateConnection(DefaultConnectionType(), dataFile)
                OpenConnection()
                Conn = DTFile.DbConnection
            End If

        End Sub


#End Region

        ''' <summary>
        ''' Reads the schema from DATarget's connection when one is given, otherwise from DTMain's.
        ''' Foreign constraints are recognised by names starting with three underscores and keys by
        ''' names starting with Index_. Both are dropped for every user table, or only for
        ''' OneTableName when that is not empty, compared without case. The drop statements
        ''' themselves run through DTFile.
        ''' </summary>
        Public Sub DropAllFancyStuff(Optional ByVal DATarget As DataAccess = Nothing, Optional ByVal OneTableName As String = "")
            ' removes all constraints and primary keys (ONLY used for converting ms access files into new format)

            FieldsDataBase = New ArrayList
            IndicesDataBase = New ArrayList
            ConstraintsDataBase = New ArrayList
            PrimaryKeysDatabase = New ArrayList

            FieldsDataBase.Clear()
            IndicesDataBase.Clear()
            ConstraintsDataBase.Clear()
            PrimaryKeysDatabase.Clear()

            Dim ConnOleDb As OleDbConnection
            Dim schemaGuid As System.Guid
            Dim schemaTable As System.Data.DataTable
            Dim I As Integer

            ' The shared connection is created and opened even when DATarget is supplied, and it
            ' is closed again at the end of the method.
            Call DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Automatic)
            Call DataAccessInterface.OpenTaxslipConnection()

            If DATarget IsNot Nothing Then
                DATarget.OpenConnection()
            End If

            ConnOleDb = New OleDbConnection
            If DATarget IsNot Nothing Then
                ' The schema tables below are read from this connection only.
                ConnOleDb = DATarget.DbConnection
            Else
                ConnOleDb = DataAccessInterface.DTMain.DbConnection
            End If

            '''''''''''' get list of table names ''''''''''''''''''''''''
            Dim TableNames As New ArrayList
            Dim TableName As String
            Dim FoundIt As Boolean


            schemaGuid = OleDbSchemaGuid.Tables
            TableNames.Clear()
            schemaTable = ConnOleDb.GetOleDbSchemaTable(schemaGuid, Nothing)
            For I = 0 To schemaTable.Rows.Count - 1
                Dim row As DataRow
                row = schemaTable.Rows(I)
                TableName = row("TABLE_NAME")
                Dim TableType As String = row("TABLE_TYPE")

                ' The Tables schema also lists system and temporary objects, so only rows of type
                ' TABLE whose names don't begin with MSys or ~ are kept.
                If TableType = "TABLE" And Not TableName.StartsWith("MSys") And Not TableName.StartsWith("~") Then
                    TableNames.Add(TableName)
                    FoundIt = True
                End If
            Next I


            ' get constraints ''''''''''''''''''''''
            Dim TableConstraint As Common.CommonSpace.ConstraintDefinition
            ConstraintsDataBase.Clear()
            ' Constraint_Column_Usage has one row per constraint column. Each row's table name is
            ' passed along so that every foreign constraint can later be dropped from its own
            ' table.
            schemaGuid = OleDbSchemaGuid.Constraint_Column_Usage
            schemaTable = ConnOleDb.GetOleDbSchemaTable(schemaGuid, Nothing)
            For I = 0 To schemaTable.Rows.Count - 1
                Dim schemaRow As DataRow = schemaTable.Rows(I)
                If IsDBNull(schemaRow("CONSTRAINT_NAME")) = False Then
                    If schemaRow("CONSTRAINT_NAME").ToString.StartsWith("___") Then
                        Tables.LoadForeignConstraintArray(ConstraintsDataBase, schemaRow("CONSTRAINT_NAME"), schemaRow("Table_name"), "", "")
                    End If
                End If
            Next I


            ' remove foreign constraints '''''''''''''
            For Each TableConstraint In ConstraintsDataBase
                ' An empty OneTableName means every table; otherwise only constraints whose first
                ' table matches it, ignoring case, are dropped.
                If OneTableName = "" Or OneTableName.ToUpper = TableConstraint.Table1Name.ToUpper Then
                    Call DropForeignConstraint(TableConstraint.ConstraintName, TableConstraint.Table1Name)
                End If
            Next TableConstraint

            PrimaryKeysDatabase.Clear()
            ' The constraint schema is re-read for every table name. Each row of that table whose
            ' constraint name starts with Index_ is passed to Tables.LoadPrimaryKeyArray with its
            ' column and constraint name.
            For Each TableName In TableNames

                schemaGuid = OleDbSchemaGuid.Constraint_Column_Usage
                schemaTable = ConnOleDb.GetOleDbSchemaTable(schemaGuid, Nothing)

                For I = 0 To schemaTable.Rows.Count - 1
                    Dim row As DataRow
                    row = schemaTable.Rows(I)
                    If row("TABLE_NAME") IsNot DBNull.Value Then
                        ' Table names are compared exact-case here, unlike the OneTableName
                        ' filters.
                        If row("TABLE_NAME") = TableName Then
                            If IsDBNull(row("CONSTRAINT_NAME")) = False Then


                                If row("CONSTRAINT_NAME").ToString.StartsWith("Index_") Then
                                    Dim ColumnName As Object
                                    ColumnName = row("COLUMN_NAME")
                                    Tables.LoadPrimaryKeyArray(PrimaryKeysDatabase, TableName, ColumnName.ToString, row("CONSTRAINT_NAME").ToString)
                                End If
                            End If

                        End If
                    End If

                Next I


            Next TableName



            ' get primary keys''''''''''''''''''
            'indexes with index_ are to be considered as primary keys, not change indexes.
            Dim TableKey As Common.CommonSpace.PrimaryKeyDefinition
            ' Keys are removed after the foreign constraints above. Each is dropped by its
            ' constraint name through DropPrimaryKey and filtered by OneTableName in the same way
            ' as the constraints.
            For Each TableKey In PrimaryKeysDatabase
                If OneTableName = "" Or OneTableName.ToUpper = TableKey.TableName.ToUpper Then
                    Call DropPrimaryKey(TableKey)
                End If
            Next TableKey


            'constraints of type primary key (on the ***ID column) are created automatically when creating the 
            'column so dont create constraint here.

            Call RemoteClass.ShowStatusMessage("")
            Call DataAccessInterface.CloseTaxslipConnection()


        End Sub

#Region "Table Setup "

        ''' <summary>
        ''' Makes one table in the file match its template in a fixed order: make sure the table
        ''' exists, read its columns and Index_ keys, alter or drop existing columns, add missing
        ''' ones, rebuild or create the primary key, sync indexes, then drop foreign constraints the
        ''' template lacks and add missing ones. dbNumber and totalDbs only feed the status text.
        ''' Setup must have run first.
        ''' </summary>
        Public Sub TableSetup(ByVal tableNameToSetup As String, Optional ByVal dbNumber As Integer = 1, Optional ByVal totalDbs As Integer = 1)

            Dim boolTableExists As Boolean
            Dim boolTableStructureExists As Boolean
            Dim fieldLength As Integer
            ' get the table structure from the master table
            DTFile.SetDLU()
            ' For dbNumber 2, totalDbs 5 and table Clients, the English format gives: Database 2
            ' of 5, Updating structure for table Clients. DoEvents right after lets the message
            ' show before the long schema work.
            RemoteClass.ShowStatusMessage(String.Format(Common.Globals.EF(2242, "Database {0} of {1}, Updating structure for table {2}", "Base de données {0} de {1}, {2}"), dbNumber.ToString, totalDbs.ToString, tableNameToSetup))
            System.Windows.Forms.Application.DoEvents()
            GetTableStructure(tableNameToSetup)
            ' get the same information from the database file

            FieldsDataBase = New ArrayList
            IndicesDataBase = New ArrayList
            ConstraintsDataBase = New ArrayList
            PrimaryKeysDatabase = New ArrayList

            Dim ConnOleDb As OleDbConnection
            ConnOleDb = New OleDbConnection

            ConnOleDb = Conn
            ' as the connection is open and managed by the dtFile class
            'We use this and not the convenience of the GetSchemaTable method
            ' as we need to access the fancier features of the schemas.

            Dim schemaGuid As System.Guid = OleDbSchemaGuid.Tables
            Dim schemaTable As System.Data.DataTable = Nothing
            Dim I As Integer

            Dim strTableName As String = ""

            ' Polls the table list until the table is found. The first pass that misses it calls
            ' CreateTable once; later passes only wait 100 ms and look again, so the loop ends
            ' once the new table appears in the schema. strTableName is left holding the name as
            ' the schema spells it, and the filters below use that spelling.
            Do
                schemaTable = ConnOleDb.GetOleDbSchemaTable(schemaGuid, Nothing)
                For Each row As DataRow In schemaTable.Rows
                    DTFile.SetDLU()
                    strTableName = row("TABLE_NAME")
                    ' MSys tables and names starting with ~ are never matched; the comparison with
                    ' the wanted name ignores case.
                    If row("TABLE_TYPE") = "TABLE" And Not strTableName.StartsWith("MSys") And Not strTableName.StartsWith("~") Then
                        If strTableName.ToUpper = tableNameToSetup.ToUpper Then
                            boolTableExists = True
                            Exit For
                        End If
                    End If
                Next
                'If we havent found it, it doesnt exist, so create it
                If Not boolTableExists Then
                    If Not boolTableStructureExists Then
                        DTFile.SetDLU()
                        CreateTable(tableNameToSetup)
                    End If
                    boolTableStructureExists = True
                Else
                    Exit Do
                End If
                DTFile.SetDLU()
                System.Threading.Thread.Sleep(100)
                DTFile.SetDLU()
            Loop


            DTFile.SetDLU()
            'restriction values are applied for the following fields
            ' 0 = Catalog 
            ' 1 =  Schema 
            ' 2 =  Table
            ' 3 =     Column()
            Dim TypeValues(3) As Object
            ' Only the table slot of the restriction array is set, so the Columns schema returns
            ' just this table's columns.
            TypeValues(2) = strTableName

            ' get field properties   ''''''''''''''''''''''''''''
            schemaTable = ConnOleDb.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, TypeValues)
            ' Each schema column becomes a FieldDefinition in FieldsDataBase in the same shape the
            ' template uses, so the two lists can be compared field by field.
            For Each schemaRow As DataRow In schemaTable.Rows
                DTFile.SetDLU()
                Dim FieldName As String = String.Empty
                Dim FieldType As EFT


                If schemaRow("COLUMN_NAME") IsNot DBNull.Value Then
                    FieldName = schemaRow("COLUMN_NAME")
                End If
                FieldType = CType(0, EFT)
                If schemaRow("DATA_TYPE") IsNot DBNull.Value Then
                    ' A DATA_TYPE of 130 with COLUMN_FLAGS 202 is recorded as type 202, which
                    ' TranslateAccessDataType names memo; other columns of type 130 stay text.
                    ' This keeps memo and text columns apart in the later comparison.
                    If schemaRow("DATA_TYPE") = 130 And schemaRow("COLUMN_FLAGS") = 202 Then
                        FieldType = CType(202, EFT)
                    Else
                        FieldType = CType(schemaRow("DATA_TYPE"), EFT)
                    End If
                End If

                If schemaRow("CHARACTER_MAXIMUM_LENGTH") IsNot DBNull.Value Then
                    fieldLength = Convert.ToInt32(schemaRow("CHARACTER_MAXIMUM_LENGTH"))
                    ' A type of 9889 whose maximum length reads 0 is recorded as 130, which
                    ' TranslateAccessDataType names text.
                    If FieldType = 9889 And fieldLength = 0 Then
                        FieldType = CType(130, EFT)
                    End If
                End If

                Dim strDefaultValue As String = String.Empty

                ' Defaults stored as two single quotes or two double quotes become an empty
                ' string, so they compare equal to a template field that has no default.
                If CBool(schemaRow("COLUMN_HASDEFAULT")) Then
                    strDefaultValue = Convert.ToString(schemaRow("COLUMN_DEFAULT"))
                    If strDefaultValue = "''" Then strDefaultValue = ""
                    If strDefaultValue = """""" Then strDefaultValue = ""
                End If
                Dim blnAllowsNull As Boolean = True
                ' A NULL in IS_NULLABLE counts as nullable.
                If schemaRow("IS_NULLABLE") IsNot DBNull.Value Then
                    blnAllowsNull = Convert.ToBoolean(schemaRow("IS_NULLABLE"))
                End If
                Tables.LoadFieldArray(FieldsDataBase, strTableName, "", FieldName, FieldType, fieldLength, False, strDefaultValue, blnAllowsNull)
            Next

            ' get primary identified fields
            Dim tablerows As DataTable
            tablerows = ConnOleDb.GetOleDbSchemaTable(OleDbSchemaGuid.Constraint_Column_Usage, Nothing)

            For Each schemaRow As DataRow In tablerows.Rows
                DTFile.SetDLU()
                If schemaRow("TABLE_NAME") IsNot DBNull.Value Then
                    ' This table filter ignores case, unlike the exact-case filter in the index
                    ' read further down.
                    If schemaRow("TABLE_NAME").toupper = tableNameToSetup.ToUpper Then
                        If IsDBNull(schemaRow("CONSTRAINT_NAME")) = False Then

                            ' Constraint names starting with "Index_" go into the key
                            ' list, and their column is flagged IsPrimaryKey in FieldsDataBase.
                            If schemaRow("CONSTRAINT_NAME").ToString.StartsWith("Index_") Then
                                Dim ColumnName As Object
                                ColumnName = schemaRow("COLUMN_NAME")

                                'if column = Nothing we have a multi column index, this is not valid for DataTaxAccess
                                If IsDBNull(ColumnName) = False Then
                                    Call Tables.LoadPrimaryKeyArray(PrimaryKeysDatabase, tableNameToSetup, ColumnName.ToString, schemaRow("CONSTRAINT_NAME").ToString)

                                    ' The matching column is found by trimmed name, ignoring case,
                                    ' and only the first match is flagged.
                                    For Each FieldDef As FieldDefinition In FieldsDataBase
                                        If FieldDef.FieldName.ToUpper.Trim = ColumnName.ToString.ToUpper.Trim Then
                                            FieldDef.IsPrimaryKey = True
                                            Exit For
                                        End If
                                    Next


                                End If
                            End If
                        End If
                    End If
                End If

            Next

            Dim result As New ChangeAction


            ' Each database field is looked up in the template by trimmed name, ignoring case. No
            ' match leaves DeletedField, and the column is dropped. A match alters the column to
            ' the template definition when any tracked property differs.
            For Each FieldDefDB As FieldDefinition In FieldsDataBase
                DTFile.SetDLU()
                result = ChangeAction.DeletedField
                For Each FieldDefTemplate As FieldDefinition In FieldsTemplate
                    If FieldDefDB.FieldName.Trim.ToUpper = FieldDefTemplate.FieldName.Trim.ToUpper Then
                        result = ChangeAction.DoNothing

                        Dim booSizeChanged As Boolean = False
                        ' now, if we are dealing with a text datatype, allow the size to be bigger, we can always change the size as requested.dont do anything
                        ' making the size bigger is harmless and we can change the size back again if necessary locked
                        If FieldDefDB.Size <> FieldDefTemplate.Size _
                        And FieldDefTemplate.DataType = FieldDefDB.DataType _
                        And TranslateAccessDataType(FieldDefDB.DataType).ToUpper = "TEXT" Then
                            ' Size only counts for text columns of the same type. For example, a
                            ' text column of 50 in the file and 100 in the template sets this
                            ' flag, while a size difference on a memo or numeric column does not.
                            booSizeChanged = True
                        End If

                        ' A change is any of: text size, nullability, default, data type (not
                        ' counted when either side is memo), or the memo flag itself. Columns
                        ' whose name ends in _ID are never altered here, whatever differs. The
                        ' template definition is then applied whole: for a nullable text field
                        ' Name of size 100 with no default, the statement ends in: alter column
                        ' [Name] text (100) Null Default ""
                        If (booSizeChanged _
                        Or FieldDefDB.AllowsNull <> FieldDefTemplate.AllowsNull _
                        Or FieldDefDB.DefaultValue <> FieldDefTemplate.DefaultValue _
                        Or (FieldDefDB.DataType <> FieldDefTemplate.DataType And Not (FieldDefDB.IsMemo Or FieldDefTemplate.IsMemo)) _
                        Or FieldDefDB.IsMemo <> FieldDefTemplate.IsMemo) _
                        And Not FieldDefDB.FieldName.ToUpper.EndsWith("_ID") Then
                            result = ChangeAction.ChangedField

                            If result = ChangeAction.ChangedField Then
                                Dim sql As String = "Alter Table " & FieldDefTemplate.TableName & " alter column "
                                sql = sql & GetAccessColumnSQLString(FieldDefTemplate)
                                Common.ProgrammersModeVariables.myDebugLine("DbStructure", "EXECUTSQL: " & sql)
                                DTFile.ExecuteSQL(sql, False)
                            End If
                        End If
                        ' Only the first template field with the same name is considered.
                        Exit For

                    End If
                Next
                ' A database column without a template match is dropped even when its name ends in
                ' _ID; the _ID exemption applies only to altering.
                If result = ChangeAction.DeletedField Then
                    ' drop existing field, it doesnt belong.
                    Dim sql As String = "Alter Table " & FieldDefDB.TableName & " drop column [" & FieldDefDB.FieldName & "]"
                    Common.ProgrammersModeVariables.myDebugLine("DbStructure", "EXECUTSQL: " & sql)
                    DTFile.ExecuteSQL(sql, False)

                    ' if you have dropped a column, the schemaTable may be askewed, so reread the structure
                    ' until the dropped column is gone.

                    Do
                        ' Polls the table's column list until the dropped column is no longer
                        ' listed. The restriction here uses tableNameToSetup rather than the
                        ' schema spelling, and there is no pass limit.
                        TypeValues(2) = tableNameToSetup
                        schemaTable = ConnOleDb.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, TypeValues)
                        For Each schemaRow As DataRow In schemaTable.Rows
                            DTFile.SetDLU()
                            If schemaRow("COLUMN_NAME") IsNot DBNull.Value Then
                                If schemaRow("COLUMN_NAME").toupper = FieldDefDB.FieldName.ToUpper Then
                                    Continue Do
                                End If
                            End If
                        Next
                        Exit Do
                    Loop
                End If
            Next

            ' Template fields absent from the file, compared by trimmed name without case, are
            ' added using the same column clause that alters and CreateTable use. FieldsDataBase
            ' still lists any dropped columns, but those have no template entry, so they never
            ' hide a new field.
            For Each FieldDefTemplate As FieldDefinition In FieldsTemplate
                result = ChangeAction.NewField
                For Each FieldDefDB As FieldDefinition In FieldsDataBase
                    DTFile.SetDLU()
                    If FieldDefDB.FieldName.ToUpper.Trim = FieldDefTemplate.FieldName.ToUpper.Trim Then
                        result = ChangeAction.DoNothing
                        Exit For
                    End If
                Next

                If result = ChangeAction.NewField Then
                    Dim sql As String = "Alter Table " & FieldDefTemplate.TableName & " Add column "
                    sql = sql & GetAccessColumnSQLString(FieldDefTemplate)
                    Common.ProgrammersModeVariables.myDebugLine("DbStructure", "EXECUTSQL: " & sql)
                    Call DTFile.ExecuteSQL(sql, False)
                End If
            Next
            result = ChangeAction.DoNothing

            ' The database key is matched by table name, not by constraint name, and only the
            ' first key entry for the table is compared. Field lists are compared by count and
            ' then by position, ignoring case. So template (A, B) against file (B, A) counts as
            ' changed: the file's key is dropped by its constraint name and the template's key is
            ' created.
            For Each PKT As PrimaryKeyDefinition In PrimaryKeysTemplate
                DTFile.SetDLU()
                result = ChangeAction.NewPrimaryKeys
                ' find a primary key in the database with the same name
                For Each PKDB As PrimaryKeyDefinition In PrimaryKeysDatabase
                    If PKDB.TableName.ToUpper.Trim = PKT.TableName.ToUpper.Trim Then
                        result = ChangeAction.DoNothing


                        Dim PKDBFieldNames As ArrayList = PKDB.KeyFieldNames
                        Dim PKTFieldNames As ArrayList = PKT.KeyFieldNames
                        If PKTFieldNames.Count <> PKDBFieldNames.Count Then
                            result = ChangeAction.ChangedPrimaryKeys
                        Else
                            If PKTFieldNames.Count <> 0 Then
                                For I = 0 To PKTFieldNames.Count - 1
                                    If PKTFieldNames(I).ToString.ToUpper <> PKDBFieldNames(I).ToString.ToUpper Then
                                        result = ChangeAction.ChangedPrimaryKeys
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        ' The old key is dropped before the new one is created.
                        If result = ChangeAction.ChangedPrimaryKeys Then
                            DTFile.SetDLU()
                            DropPrimaryKey(PKDB)
                            DTFile.SetDLU()
                            CreatePrimaryKey(PKT.TableName, PKT.KeyFieldNames)
                            DTFile.SetDLU()
                        End If
                        Exit For
                    End If
                Next


                ' A template key with no key on the table in the file is simply created.
                If result = ChangeAction.NewPrimaryKeys Then
                    DTFile.SetDLU()
                    CreatePrimaryKey(PKT.TableName, PKT.KeyFieldNames)
                    DTFile.SetDLU()
                End If
            Next

            ' The Indexes schema is read for all tables and filtered below to rows whose
            ' TABLE_NAME equals strTableName exactly. Each row holds one index column, which is
            ' passed to Tables.LoadIndexArray with its index name.
            schemaTable = ConnOleDb.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, Nothing)


            For Each schemaRow As DataRow In schemaTable.Rows
                DTFile.SetDLU()
                If schemaRow("TABLE_NAME") IsNot DBNull.Value Then
                    If schemaRow("TABLE_NAME") = strTableName Then
                        Dim indexName As String = String.Empty
                        If schemaRow("INDEX_NAME") IsNot DBNull.Value Then indexName = Convert.ToString(schemaRow("INDEX_NAME"))
                        Dim indexTableName As String = String.Empty
                        If schemaRow("TABLE_NAME") IsNot DBNull.Value Then indexTableName = Convert.ToString(schemaRow("TABLE_NAME"))
                        Dim indexFieldName As String = String.Empty
                        If schemaRow("COLUMN_NAME") IsNot DBNull.Value Then indexFieldName = Convert.ToString(schemaRow("COLUMN_NAME"))
                        If indexTableName.StartsWith("MSys") = False Then
                            DTFile.SetDLU()
                            Call Tables.LoadIndexArray(IndicesDataBase, indexTableName, indexName, indexFieldName)
                        End If
                    End If
                End If
            Next

            ' delete indexes not part of the template (are not primary key indexes and are not related to this table)

            Dim IT As IndexDefinition = Nothing
            Dim IDB As IndexDefinition = Nothing

            ' Indexes are matched on table and index name, ignoring case, and then on their field
            ' lists by count and position, trimmed and ignoring case. A changed index is dropped,
            ' with a wait until the schema confirms the drop, and then recreated from the
            ' template.
            For Each IDB In IndicesDataBase
                DTFile.SetDLU()
                result = ChangeAction.DeletedIndex
                For Each IT In IndicesTemplate
                    If IDB.IndexTableName.ToUpper = IT.IndexTableName.ToUpper _
                    And (IDB.IndexName.ToUpper = IT.IndexName.ToUpper) _
                    Then

                        Dim IDBFieldNames As ArrayList = IDB.IndexFieldNames
                        Dim ITFieldNames As ArrayList = IT.IndexFieldNames
                        result = ChangeAction.DoNothing
                        If ITFieldNames.Count <> IDBFieldNames.Count Then
                            result = ChangeAction.ChangedIndex
                        Else
                            If ITFieldNames.Count <> 0 Then
                                For I = 0 To ITFieldNames.Count - 1
                                    If ITFieldNames(I).ToString.Trim.ToUpper <> IDBFieldNames(I).ToString.Trim.ToUpper Then
                                        result = ChangeAction.ChangedIndex
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        If result = ChangeAction.ChangedIndex Then
                            ' Names starting with Index_ (case-sensitive here) are never rebuilt
                            ' in this loop; those belong to the primary key handling above.
                            If IDB.IndexName.StartsWith("Index_") = False Then
                                DTFile.SetDLU()
                                DropIndex(IDB.IndexName, IDB.IndexTableName, True)
                                DTFile.SetDLU()
                                CreateIndex(IT.IndexName, IT.IndexTableName, IT.IndexFieldNames)
                                DTFile.SetDLU()
                            End If
                        End If
                        Exit For
                    End If
                Next

                If result = ChangeAction.DoNothing Then
                    ' do nothing
                End If

                'this code works perfectly but in case the user has added a new index for the table on an inappropriate field
                'dont drop it
                If result = ChangeAction.DeletedIndex Then
                    ' Both conditions must hold, so an unmatched index on the table being set up,
                    ' or any name starting with Index_, is kept.
                    If Not IDB.IndexName.StartsWith("Index_") And IDB.IndexTableName.ToUpper <> tableNameToSetup.ToUpper Then
                        DTFile.SetDLU()
                        DropIndex(IDB.IndexName, IDB.IndexTableName, True)
                        DTFile.SetDLU()
                    End If
                End If

            Next

            '   re-index all indexes not in the database from the template

            For Each IT In IndicesTemplate
                DTFile.SetDLU()
                ' A template index whose table and name are not found among the file's indexes is
                ' created with the template's columns in template order. Changed indexes were
                ' already rebuilt above, so they are not created twice.
                result = ChangeAction.NewIndex
                For Each IDB In IndicesDataBase
                    If IDB.IndexTableName.ToUpper = IT.IndexTableName.ToUpper _
                    And (IDB.IndexName.ToUpper = IT.IndexName.ToUpper) _
                    Then
                        result = ChangeAction.DoNothing
                        Exit For

                    End If
                Next

                If result = ChangeAction.DoNothing Then
                    ' do nothing
                End If

                If result = ChangeAction.NewIndex Then
                    DTFile.SetDLU()
                    CreateIndex(IT.IndexName, IT.IndexTableName, IT.IndexFieldNames)
                    DTFile.SetDLU()
                End If

            Next


            ' get constraints ''''''''''''''''''''''
            schemaTable = ConnOleDb.GetOleDbSchemaTable(OleDbSchemaGuid.Constraint_Column_Usage, Nothing)
            ' Only constraint names starting with three underscores are collected, with blank
            ' table and column parts, so ConstraintsDataBase serves below purely as a list of
            ' names.
            For Each schemaRow As DataRow In schemaTable.Rows
                DTFile.SetDLU()
                If IsDBNull(schemaRow("CONSTRAINT_NAME")) = False Then

                    If schemaRow("CONSTRAINT_NAME").ToString.StartsWith("___") Then
                        Call Tables.LoadForeignConstraintArray(ConstraintsDataBase, schemaRow("CONSTRAINT_NAME"), "", "", "")
                    End If
                End If
            Next

            ' remove foreign constraints '''''''''''''
            For Each schemaRow As DataRow In schemaTable.Rows
                DTFile.SetDLU()
                If IsDBNull(schemaRow("TABLE_NAME")) = False Then
                    Dim doit As Boolean = False
                    ' Each constraint row on this table, compared without case, is dropped when
                    ' its name is not in ConstraintsTemplate and does not start with INDEX_ in any
                    ' case. Key constraints are thus kept here and left to the primary key step.
                    If schemaRow("TABLE_NAME").ToUpper = strTableName.ToUpper Then
                        For Each TableConstraintTemplate As Common.CommonSpace.ConstraintDefinition In ConstraintsTemplate
                            If schemaRow("CONSTRAINT_NAME").ToUpper.Trim = TableConstraintTemplate.ConstraintName.ToUpper.Trim Then
                                doit = True
                                Exit For
                            End If
                        Next

                        If Not doit Then

                            ' all the constraints deriving from the index field are not put in the constraint list.
                            If Not schemaRow("CONSTRAINT_NAME").ToString.ToUpper.StartsWith("INDEX_") Then
                                Debug.Print(schemaRow("TABLE_NAME") + " " + schemaRow("CONSTRAINT_NAME") + " " + strTableName)
                                DTFile.SetDLU()
                                DropForeignConstraint(schemaRow("CONSTRAINT_NAME"), strTableName)
                                DTFile.SetDLU()
                            End If
                        End If

                    End If
                End If
            Next

            ' check for the foreign constraints in the template and see whether they are in the database if not add them.
            Dim TableConstraintDataBase As Common.CommonSpace.ConstraintDefinition

            ' Template constraints whose first table is this one, and whose name (trimmed and
            ' ignoring case) was not among the names read above, are created from the template's
            ' tables and column.
            For Each TableConstraintTemplate As Common.CommonSpace.ConstraintDefinition In ConstraintsTemplate
                DTFile.SetDLU()
                If tableNameToSetup.ToUpper = TableConstraintTemplate.Table1Name.ToUpper Then
                    Dim foundIt As Boolean = False
                    For Each TableConstraintDataBase In ConstraintsDataBase
                        If TableConstraintTemplate.ConstraintName.ToUpper.Trim = TableConstraintDataBase.ConstraintName.ToUpper.Trim Then
                            foundIt = True
                            Exit For
                        End If
                    Next

                    If Not foundIt Then
                        DTFile.SetDLU()
                        CreateForeignConstraint(TableConstraintTemplate.ConstraintName, TableConstraintTemplate.Table1Name, TableConstraintTemplate.Table2Name, TableConstraintTemplate.Column1Name, "")
                        DTFile.SetDLU()
                    End If
                End If
            Next
            Call RemoteClass.ShowStatusMessage("")
            DTFile.SetDLU()
        End Sub

#End Region


        ''' <summary>
        ''' Maps the type codes this class uses to Access SQL type names; for example, 202 gives
        ''' memo and 130 gives text. Any other code returns an empty string, which
        ''' GetAccessColumnSQLString reports as a missing type. TableSetup also compares the
        ''' upper-cased result with TEXT to decide whether size counts.
        ''' </summary>
        Public Shared Function TranslateAccessDataType(ByVal typeEFT As EFT) As String

            Select Case typeEFT
                Case 202
                    Return ("memo")

                Case 130
                    Return ("text")

                Case 6
                    Return ("currency")

                Case 2
                    Return ("smallint")

                Case 7
                    Return ("date")

                Case 11
                    Return ("yesno")

                Case 3
                    Return ("integer")

                Case 5
                    Return ("double")

                Case Else
                    Return ("")

            End Select
        End Function

        ''' <summary>
        ''' Builds one column clause for CREATE TABLE, ADD COLUMN or ALTER COLUMN: the bracketed
        ''' name, the type name, a size for text, a NULL clause and a default. Defaults are spliced
        ''' in exactly as stored, so a text default must already carry its own quotes. Text and memo
        ''' without a default get Default "", yes/no gets Default False, numbers get no default, and
        ''' date columns get no NULL clause.
        ''' </summary>
        Public Function GetAccessColumnSQLString(ByVal fieldDef As FieldDefinition) As String
            Dim sql As String = ""
            Dim TypeOfField As String
            TypeOfField = TranslateAccessDataType(fieldDef.DataType).ToUpper

            If TypeOfField = "TEXT" Then
                Dim nullstring As String
                If fieldDef.AllowsNull Then
                    nullstring = "Null"
                Else
                    nullstring = "Not NULL"
                End If

                Dim defaultstring As String
                If fieldDef.DefaultValue.ToString <> "" Then
                    defaultstring = " Default " & fieldDef.DefaultValue & ""
                Else
                    defaultstring = " Default """" "
                End If
                ' For a text field Code of size 10, not nullable, with no default, this gives
                ' [Code] text (10) Not NULL Default "" followed by a space.
                sql = "[" & fieldDef.FieldName & "] " & TranslateAccessDataType(fieldDef.DataType) & " (" & fieldDef.Size.ToString.Trim & ") " & nullstring & defaultstring

            ElseIf TypeOfField = "MEMO" Then

                Dim nullstring As String
                If fieldDef.AllowsNull Then
                    nullstring = "Null"
                Else
                    nullstring = "Not NULL"
                End If

                Dim defaultstring As String
                If fieldDef.DefaultValue.ToString <> "" Then
                    defaultstring = " Default " & fieldDef.DefaultValue & ""
                Else
                    defaultstring = " Default """" "
                End If
                sql = "[" & fieldDef.FieldName & "] " & TranslateAccessDataType(fieldDef.DataType) & "  " & nullstring & defaultstring


            ElseIf TypeOfField = "INTEGER" _
                Or TypeOfField = "DOUBLE" _
                Or TypeOfField = "SMALLINT" _
                Or TypeOfField = "CURRENCY" Then

                Dim nullstring As String
                If fieldDef.AllowsNull Then
                    nullstring = " Null "
                Else
                    nullstring = " Not  NULL "
                End If

                Dim defaultstring As String
                If fieldDef.DefaultValue.ToString <> "" Then
                    defaultstring = " Default " & fieldDef.DefaultValue.ToString.Trim
                Else
                    defaultstring = ""
                End If

                ' An autonumber field becomes only [Name] Autoincrement, and its type, NULL clause
                ' and default are left out. Otherwise, a double field Amount that is not nullable
                ' with default 0 gives [Amount] double Not  NULL  Default 0.
                If fieldDef.IsAutoNumber Then
                    ' if autoincrement then default takes up the value as a text string whatever it is so no default possible
                    sql = "[" & fieldDef.FieldName & "] Autoincrement"
                Else
                    sql = "[" & fieldDef.FieldName & "] " & TranslateAccessDataType(fieldDef.DataType) & nullstring & defaultstring
                End If
            ElseIf TypeOfField = "DATE" Then

                Dim nullstring As String = ""
                If fieldDef.AllowsNull Then
                Else
                End If

                Dim defaultstring As String = ""
                If fieldDef.DefaultValue.ToString <> "" Then
                    defaultstring = " Default  " & fieldDef.DefaultValue.ToString.Trim
                Else
                End If

                sql = "[" & fieldDef.FieldName & "] " & TranslateAccessDataType(fieldDef.DataType) & nullstring & defaultstring

            ElseIf TypeOfField = "YESNO" Then

                Dim nullstring As String
                If fieldDef.AllowsNull Then
                    nullstring = " Null "
                Else
                    nullstring = " Not  NULL "
                End If

                Dim defaultstring As String
                If fieldDef.DefaultValue.ToString <> "" Then
                    defaultstring = " Default " & fieldDef.DefaultValue & " "
                Else
                    defaultstring = " Default False"
                End If

                sql = "[" & fieldDef.FieldName & "] " & TranslateAccessDataType(fieldDef.DataType) & nullstring & defaultstring
            Else
                ' An unknown type shows a message and leaves the returned clause as an empty
                ' string.
                MsgBox("Missing Data Type")
            End If

            Return sql
        End Function

        ''' <summary>
        ''' Drops a constraint by name from table1Name. DropPrimaryKey builds the same statement
        ''' from a key definition.
        ''' </summary>
        Public Sub DropForeignConstraint(ByVal constraintName As String, ByVal table1Name As String)
            Dim sql As String
            sql = "Alter Table  " & table1Name & " drop constraint  " & constraintName

            DTFile.ExecuteSQL(sql, False)
        End Sub

        ''' <summary>
        ''' Passes True as the second ExecuteSQL argument, where the other statements in this class
        ''' pass False.
        ''' </summary>
        Public Sub DropTable(ByVal tableName As String)
            Dim sql As String

            sql = "Drop Table  " & tableName
            DTFile.ExecuteSQL(sql, True)
        End Sub

        ''' <summary>
        ''' The referenced column also uses column1Name, so both tables need a column of that name.
        ''' For example, constraint ___Ord on Orders to Clients by Client_ID gives: Alter Table
        ''' Orders Add constraint  ___Ord foreign key (Client_ID) References Clients(Client_ID) ON
        ''' Delete cascade.
        ''' </summary>
        Public Sub CreateForeignConstraint(ByVal constraintName As String, ByVal table1Name As String, ByVal table2Name As String, ByVal column1Name As String, Optional ByVal column2Name As String = "")


            Dim sql As String = "Alter Table  " & table1Name & " Add constraint  " & constraintName & " foreign key (" & column1Name & ") References " & table2Name & "(" & column1Name & ") ON Delete cascade"

            Call DTFile.ExecuteSQL(sql, False)
        End Sub

        ''' <summary>
        ''' The key is dropped by the constraint name it was loaded with, which in this class is an
        ''' Index_ name read from the schema.
        ''' </summary>
        Public Sub DropPrimaryKey(ByVal def As PrimaryKeyDefinition)
            Dim sql As String
            sql = "Alter Table  " & def.TableName & " drop constraint " & def.ConstraintName
            DTFile.ExecuteSQL(sql, False)

        End Sub

        ''' <summary>
        ''' Joins the field names with commas in list order; for Client_ID and Code on Orders this
        ''' gives Alter Table  Orders Add primary key  (Client_ID,Code). Names are not bracketed,
        ''' and an empty list yields empty parentheses.
        ''' </summary>
        Public Sub CreatePrimaryKey(ByVal tableName As String, ByVal fieldNames As ArrayList)

            Dim FieldString As String = ""
            Dim Splitter As String = ""

            For I As Integer = 0 To fieldNames.Count - 1
                FieldString = FieldString & Splitter & fieldNames(I).ToString
                Splitter = ","
            Next I

            Dim sql As String
            sql = "Alter Table  " & tableName & " Add primary key  (" & FieldString & ")"
            DTFile.ExecuteSQL(sql, False)
        End Sub

        ''' <summary>
        ''' With waitForConfirmation False, the statement is sent and the method returns at once.
        ''' </summary>
        Public Sub DropIndex(ByVal indexName As String, ByVal tableName As String, ByVal waitForConfirmation As Boolean)
            Dim sql As String = "DROP INDEX " & indexName & " ON  " & tableName
            DTFile.ExecuteSQL(sql, False)


            ' Polls DTFile's connection until the index is no longer listed. Table
            ' and index names compare exact-case, and there is no pass limit.
            If waitForConfirmation Then
                Dim ConnOleDb As OleDbConnection
                Dim schemaGuid As System.Guid
                Dim schemaTable As System.Data.DataTable
                Dim I As Integer

                ConnOleDb = DTFile.DbConnection

                ' keep looping through the index table until it no longer contains the index just deleted.
                Do
                    schemaGuid = OleDbSchemaGuid.Indexes
                    schemaTable = ConnOleDb.GetOleDbSchemaTable(schemaGuid, Nothing)
                    For I = 0 To schemaTable.Rows.Count - 1
                        Dim row As DataRow
                        row = schemaTable.Rows(I)
                        If row("TABLE_NAME") IsNot DBNull.Value Then
                            If row("TABLE_NAME") = tableName Then
                                Dim indexname2 As String = String.Empty
                                If row("INDEX_NAME") IsNot DBNull.Value Then
                                    indexname2 = Convert.ToString(row("INDEX_NAME"))
                                    If indexname2 = indexName Then
                                        ' A still-listed index restarts the scan from a fresh
                                        ' schema read, so the loop only ends on a pass where the
                                        ' index is absent.
                                        Continue Do
                                    End If
                                End If
                            End If
                        End If
                    Next I
                    Exit Do
                Loop
            End If
        End Sub

        ''' <summary>
        ''' Builds the column list the same way as CreatePrimaryKey, so an empty list gives empty
        ''' parentheses. For IX_Name on Clients over Name the statement is: Create INDEX IX_Name ON
        ''' Clients (Name).
        ''' </summary>
        Public Sub CreateIndex(ByVal indexName As String, ByVal indexTableName As String, ByVal indexFieldNames As ArrayList)

            Dim FieldString As String = ""
            Dim Splitter As String = ""

            If indexFieldNames.Count <> 0 Then
                For I As Integer = 0 To indexFieldNames.Count - 1
                    FieldString = FieldString & Splitter & indexFieldNames(I).ToString
                    Splitter = ","
                Next I
            End If

            Dim sql As String = "Create INDEX " & indexName & " ON  " & indexTableName & " (" & FieldString & ")"
            DTFile.ExecuteSQL(sql, False)

        End Sub

        ''' <summary>
        ''' Refills the template lists for tableName and creates the table with all its template
        ''' columns in one statement. Keys, indexes and foreign constraints are not part of it; when
        ''' called from TableSetup, the later steps add the ones the template lists. With no
        ''' template fields, the statement becomes Create Table name ().
        ''' </summary>
        Public Sub CreateTable(ByVal tableName As String)

            Call GetTableStructure(tableName)
            Dim sql As String = "Create Table " & tableName & " ("
            Dim Splitter As String = ""

            For Each FieldDefTemplate As FieldDefinition In FieldsTemplate
                sql = sql & Splitter & GetAccessColumnSQLString(FieldDefTemplate)
                Splitter = ","
            Next
            sql = sql & ")"
            DTFile.ExecuteSQL(sql, False)
        End Sub

#Region "Create a new access database"
        ''' <summary>
        ''' Creates an empty database file through a late-bound ADOX Catalog using the Jet 4.0
        ''' provider. The path is wrapped in double quotes so names with spaces work. The catalog's
        ''' connection is closed right after, so the file is not held open.
        ''' </summary>
        Public Shared Sub CreateNewAccessDB(ByVal fileName As String)

            Dim ext As Object = Nothing
            ext = CreateObject("ADOX.Catalog")
            ext.Create(("Provider=Microsoft.Jet.OLEDB.4.0" _
                        & ";Jet OLEDB:Engine Type=5" _
                        & ";Data Source=""" & fileName & """"))

            ext.activeConnection.close()
            ext = Nothing

        End Sub
#End Region

#Region "Compacting access db"

        ''' <summary>
        ''' noerror is the zero value, which CompactDatabase returns by reaching its end after a
        ''' successful swap, since it has no explicit Return there.
        ''' </summary>
        Public Enum CompactDatabaseStatus
            noerror
            noExclusiveAccess
            OtherCompactError
        End Enum

        ''' <summary>
        ''' Compacts fileName into a temporary copy with JRO and, on success, deletes the original
        ''' and renames the copy into its place. Errors during compaction return a status and leave
        ''' the original file untouched.
        ''' </summary>
        Public Function CompactDatabase(ByVal fileName As String) As CompactDatabaseStatus

            ' For data.mdb the copy is data.mdb._TEMP, in the same folder.
            Dim strTempFile As String = fileName & "._TEMP"
            Dim hasPassword As Boolean = False
            Dim passwordtries As Integer = 0

            ' A leftover copy from an earlier run is removed first, because the compact target
            ' must not exist. Failing to remove it returns OtherCompactError before any
            ' compaction.
            Try
                If IO.File.Exists(strTempFile) Then
                    Kill(strTempFile)
                End If
            Catch ex As Exception
                Return CompactDatabaseStatus.OtherCompactError
            End Try


again:

            Try
                Dim objComPack As New JRO.JetEngine
                ' ** do the compact...

                If hasPassword Then
                    ' Once a password error has been seen, both the source and the target
                    ' connection strings carry the password, so the copy keeps it.
                    Call objComPack.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & fileName & """;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER", _
                        "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & strTempFile & """;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;Jet OLEDB:Engine Type=5")
                Else
                    Call objComPack.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & fileName & """", _
                        "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & strTempFile & """;Jet OLEDB:Engine Type=5")
                End If

            Catch excep As Runtime.InteropServices.COMException
                ' This COM error code is returned as noExclusiveAccess before the message is
                ' checked.
                If excep.ErrorCode = -2147467259 Then Return CompactDatabaseStatus.noExclusiveAccess
                ' A message mentioning a password switches to the password strings and retries
                ' through the label. The English word is matched with its case, the French one on
                ' the lower-cased message. The first failure sets passwordtries to 1, and retries
                ' continue while it is 5 or less, so up to six attempts with the password follow
                ' the first attempt.
                If excep.Message.Contains("password") Or excep.Message.ToLower.Contains("mot de passe") Then
                    hasPassword = True
                    If passwordtries > 5 Then
                        RemoteClass.ShowErrorMessage(excep, "")
                        Return CompactDatabaseStatus.OtherCompactError
                    Else
                        passwordtries = passwordtries + 1
                        GoTo again
                    End If
                End If
                RemoteClass.ShowErrorMessage(excep, "")
                Return CompactDatabaseStatus.OtherCompactError
            Catch excep As Exception
                RemoteClass.ShowErrorMessage(excep, "")
                Return CompactDatabaseStatus.OtherCompactError
            End Try

            ' ** remove uncompacted file and copy new one
            Kill(fileName)
            ' The delete and rename run outside the Try, so an error in either step reaches the
            ' caller instead of becoming a status value.
            System.IO.File.Move(strTempFile, fileName)

        End Function

#End Region


    End Class
End Namespace
