' Exercises the DT data layer end to end against throwaway files in the temporary folder. Each
' test builds a fresh file through NewDataFile, works on it through a DataAccess or the shared
' DataAccessInterface lookups, and deletes it at the end. Rows travel as CompanyRow objects:
' AddRow fills them in and GetRow reads them back. Tests that go through DataAccessInterface or
' Globals point the shared CurrentDataFile at their own file, and they close the shared
' connections and clear DTMain before and after, because those statics outlive a single test.
' Global flags that a test changes are put back in Finally blocks or right after the assertion.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports Common
Imports DT

' The data files (DT over the Jet stand-in): a new file set up from the schema, a company row
' written, read, changed and deleted, the lookups, the error path, and compacting.
Public Class JetTests

    ''' <summary>
    ''' Fixes the thread culture to en-US with user overrides turned off. Any culture-dependent
    ''' formatting or parsing of numbers and dates then behaves the same on every machine.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
    End Sub

    ''' <summary>A row of the Company table, shaped as the program's row classes are.</summary>
    Public Class CompanyRow
        ''' <summary>
        ''' The first five properties hold fixed table and key names, not row data. Company_ID is
        ''' the identity column that AddRow fills, as the test after AddRow checks.
        ''' </summary>
        Public Property TableName As String = "Company"
        Public Property Key1Name As String = "CompanyNumber"
        Public Property Key2Name As String = "~~~~~~"
        Public Property IdentityField As String = "Company_ID"
        Public Property KeyCount As Integer = 1
        Public Property Company_ID As Integer
        Public Property CompanyNumber As String = ""
        ''' <summary>
        ''' A leading underscore pairs a property with the column named without it: what is written
        ''' through _Name1 is what DLookup returns for Name1 below.
        ''' </summary>
        Public Property _Name1 As String = ""
        Public Property _EIFactor As Decimal
        Public Property _T4Slips As Integer
        Public Property _AdjPrinted As Boolean
        Public Property _LockedWhen As Date = New Date(1900, 1, 1)
    End Class

    ''' <summary>
    ''' Creates an empty, uniquely named file in the temporary folder and adds each named table
    ''' (none when called with no arguments). It then disposes the setup's connection so the caller
    ''' can open the file itself.
    ''' </summary>
    Private Shared Function NewDataFile(ParamArray tables As String()) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), "jet" & Guid.NewGuid.ToString("N") & ".mdb")
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        For Each t As String In tables
            setup.TableSetup(t)
        Next
        setup.DisposeConnection()
        Return file
    End Function

    ''' <summary>Every column, index and key of the file, as the schema rowsets give them.</summary>
    Private Shared Function Describe(ByVal cn As OleDb.OleDbConnection) As String
        Dim sb As New System.Text.StringBuilder
        ' Rows of all three rowsets are joined field by field with '|', one line per row. Two
        ' calls therefore return equal text only when the columns, indexes and key usages match in
        ' both content and order.
        For Each g As Guid In {OleDb.OleDbSchemaGuid.Columns, OleDb.OleDbSchemaGuid.Indexes, OleDb.OleDbSchemaGuid.Constraint_Column_Usage}
            For Each row As DataRow In cn.GetOleDbSchemaTable(g, Nothing).Rows
                sb.AppendLine(String.Join("|", row.ItemArray))
            Next
        Next
        Return sb.ToString
    End Function

    <Fact>
    Public Sub NewDataFileHoldsEveryTableAndASecondSetupChangesNothing()
        ' Starts from a file with no tables, so every table below is created by TableSetup.
        Dim file As String = NewDataFile()
        Globals.ReloadTableNames(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        For Each t As String In Globals.AllTablesAll
            setup.TableSetup(t)
        Next
        ' The first pass creates the tables; the second pass over the same file must leave all
        ' three rowsets exactly as they were.
        Dim first As String = Describe(setup.Conn)
        For Each t As String In Globals.AllTablesAll
            setup.TableSetup(t)
        Next
        Assert.Equal(first, Describe(setup.Conn))

        Dim columns As DataTable = setup.Conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, Nothing)
        Dim indexes As DataTable = setup.Conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Indexes, Nothing)
        Dim keys As DataTable = setup.Conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Constraint_Column_Usage, Nothing)
        For Each t As String In Globals.AllTablesAll
            Dim f As New ArrayList, ix As New ArrayList, c As New ArrayList, pk As New ArrayList
            ' LoadTable fills f with the table's field definitions, ix with its indexes and pk
            ' with its primary keys, as the loops below read them.
            Tables.LoadTable(t, f, ix, c, pk)
            Assert.True(f.Count > 0, "no template for " & t)
            For Each fd As CommonSpace.FieldDefinition In f
                ' Each template field must appear exactly once among the file's columns for that
                ' table.
                Assert.True(columns.Select("TABLE_NAME='" & t & "' AND COLUMN_NAME='" & fd.FieldName & "'").Length = 1, t & "." & fd.FieldName)
            Next
            For Each idx As CommonSpace.IndexDefinition In ix
                ' The Indexes rowset gives one row per indexed column, so an index over two fields
                ' must show two rows under its name.
                Assert.True(indexes.Select("TABLE_NAME='" & t & "' AND INDEX_NAME='" & idx.IndexName & "'").Length = idx.IndexFieldNames.Count, t & " " & idx.IndexName)
            Next
            For Each k As CommonSpace.PrimaryKeyDefinition In pk
                ' Key usage rows are picked by a constraint name beginning Index_, and their
                ' number must equal the key's field count.
                Assert.Equal(k.KeyFieldNames.Count, keys.Select("TABLE_NAME='" & t & "' AND CONSTRAINT_NAME LIKE 'Index_*'").Length)
            Next
        Next
        setup.DisposeConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub RowsRoundTripThroughAddGetPutAndDelete()
        ' Only the Company table is created, so every read and lookup below sees just the rows
        ' this test adds.
        Dim file As String = NewDataFile("Company")
        Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
        da.ConnectionType = DataAccess.ConnectionStateType.Manual

        ' The name carries a single quote, so text holding a quote must be written and read back
        ' unchanged. The date carries a time of day, which must survive as well.
        Dim row As New CompanyRow With {.CompanyNumber = "C-1", ._Name1 = "O'Brien Ltd", ._EIFactor = 1.4D, ._T4Slips = 3, ._AdjPrinted = True, ._LockedWhen = New Date(2024, 3, 5, 14, 30, 0)}
        da.AddRow(row)
        ' AddRow writes the generated identity back into the row object.
        Assert.True(row.Company_ID > 0)
        ' A second row, with no name and AdjPrinted left false, gives the lookups and the ordered
        ' query below two rows to choose from.
        da.AddRow(New CompanyRow With {.CompanyNumber = "C-2", ._EIFactor = 2.5D, ._T4Slips = 4})

        Dim back As New CompanyRow, orig As New ArrayList
        ' GetRow fills back from the query and fills orig with the row as read. orig then goes to
        ' PutRow together with the changed copy.
        da.GetRow(back, "Select * From Company Where Company_ID = " & row.Company_ID, orig)
        Assert.Equal("O'Brien Ltd", back._Name1)
        Assert.Equal(1.4D, back._EIFactor)
        Assert.Equal(3, back._T4Slips)
        Assert.True(back._AdjPrinted)
        Assert.Equal(New Date(2024, 3, 5, 14, 30, 0), back._LockedWhen)

        back._Name1 = "Smith"
        back._AdjPrinted = False
        back._LockedWhen = New Date(2025, 12, 31)
        da.PutRow(back, orig)
        Dim again As New CompanyRow
        ' A fresh object read with a new list shows what PutRow stored, rather than what back
        ' still holds.
        da.GetRow(again, "Select * From Company Where Company_ID = " & row.Company_ID, New ArrayList)
        Assert.Equal("Smith", again._Name1)
        Assert.False(again._AdjPrinted)
        Assert.Equal(New Date(2025, 12, 31), again._LockedWhen)

        ' The lookups of DataAccessInterface, over the two rows.
        Globals.CurrentDataFile = file
        ' The shared connections are closed and DTMain cleared first, so the lookups open against
        ' CurrentDataFile, which now names this test's file.
        DataAccessInterface.CloseAllConnections()
        DataAccessInterface.DTMain = Nothing
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Manual)
        Assert.Equal(2, CInt(DataAccessInterface.DCount("*", "Company")))
        ' Three slips on C-1 plus four on C-2 give 7.
        Assert.Equal(7, CInt(DataAccessInterface.DSum("T4Slips", "Company")))
        ' The lower-case 'c-1' still finds the row stored as C-1, so the criteria comparison
        ' ignores case. The name returned is the one PutRow wrote.
        Assert.Equal("Smith", DataAccessInterface.DLookup("Name1", "Company", "CompanyNumber = 'c-1'"))
        Dim ds As New DataSet
        ' Both rows now have AdjPrinted false (C-1 after the update). Ordering by EIFactor
        ' descending puts C-2 at 2.5 ahead of C-1 at 1.4, and Top 1 keeps C-2.
        Assert.True(da.CreateDataSet(ds, "Company", "Select Top 1 CompanyNumber, EIFactor From Company Where AdjPrinted = False Order By EIFactor Desc"))
        Assert.Equal("C-2", ds.Tables(0).Rows(0)("CompanyNumber"))
        Assert.Equal(2.5D, ds.Tables(0).Rows(0)("EIFactor"))

        da.DeleteRow(again)
        ' The count through the shared connection drops from 2 to 1, so the delete made through da
        ' is seen outside it.
        Assert.Equal(1, CInt(DataAccessInterface.DCount("*", "Company")))
        ' The shared connection is released again, so no later test inherits it and the file can
        ' be deleted.
        DataAccessInterface.CloseAllConnections()
        DataAccessInterface.DTMain = Nothing
        da.CloseConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub PutRowWithoutOriginalValuesWritesEveryField()
        Dim file As String = NewDataFile("Company")
        Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
        da.ConnectionType = DataAccess.ConnectionStateType.Manual
        Dim row As New CompanyRow With {.CompanyNumber = "C-1", ._Name1 = "Old", ._T4Slips = 1}
        da.AddRow(row)
        row._Name1 = "New"
        row._T4Slips = 2
        ' PutRow gets no original values here, and both changed fields must still be written.
        da.PutRow(row)
        Dim back As New CompanyRow
        da.GetRow(back, "Select * From Company Where Company_ID = " & row.Company_ID, New ArrayList)
        Assert.Equal("New", back._Name1)
        Assert.Equal(2, back._T4Slips)
        da.CloseConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub RowThatIsNotThereOrCannotBeConvertedIsNotReportedAsRead()
        Dim file As String = NewDataFile("Company")
        Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
        da.ConnectionType = DataAccess.ConnectionStateType.Manual
        da.AddRow(New CompanyRow With {.CompanyNumber = "C-1", ._Name1 = "Kept"})
        Dim back As New CompanyRow
        ' No row has Company_ID 999, because only one row was added, so GetRow reports False.
        Assert.False(da.GetRow(back, "Select * From Company Where Company_ID = 999", New ArrayList))
        Try
            ' Data-reader load mode reads through its own connection, which each read closes.
            ProgrammersModeVariables.DataReaderLoadMode = True
            Assert.False(da.GetRow(back, "Select * From Company Where Company_ID = 999", New ArrayList))
            ' The reader connection is closed both after the miss and, below, after the hit.
            Assert.False(da.IsConnectionOpenDR)
            Assert.True(da.GetRow(back, "Select * From Company Where CompanyNumber = 'C-1'", New ArrayList))
            Assert.Equal("Kept", back._Name1)
            Assert.False(da.IsConnectionOpenDR)
        Finally
            ' Reset in Finally so a failed assertion does not leave the global flag on for the
            ' other tests.
            ProgrammersModeVariables.DataReaderLoadMode = False
        End Try
        ' A reader that lacks some of the row's fields fails mid-load.
        Dim dr As IDataReader = da.GetDR("Select Company_ID, CompanyNumber, Name1 From Company")
        ' Read moves onto the single row; CompanyRow still has EIFactor, T4Slips and other fields
        ' that this reader does not return.
        dr.Read()
        Assert.False(da.GetRowDR(New CompanyRow, dr, New ArrayList))
        ' CloseDR ends the reader before da's own connection is closed.
        da.CloseDR(dr)
        da.CloseConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub RowWithAnUnsetTextIsWrittenAsEmptyAlsoThroughATransactionsDataAccess()
        Dim file As String = NewDataFile("Company")
        Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
        da.ConnectionType = DataAccess.ConnectionStateType.Manual
        ' Name1 is Nothing rather than empty. AddRow and PutRow must both accept it, and the read
        ' must give back an empty string.
        Dim row As New CompanyRow With {.CompanyNumber = "C-1", ._Name1 = Nothing}
        da.AddRow(row)
        Assert.True(row.Company_ID > 0)
        row._T4Slips = 5
        da.PutRow(row)
        Dim back As New CompanyRow
        da.GetRow(back, "Select * From Company Where Company_ID = " & row.Company_ID, New ArrayList)
        Assert.Equal("", back._Name1)
        Assert.Equal(5, back._T4Slips)
        ' A DataAccess built around the returned transaction must expose that same object through
        ' Txn.
        Dim txn As IDbTransaction = da.BeginTransaction_Dead()
        Assert.Same(txn, New DataAccess(txn, file, DataAccess.DatabaseType.Access).Txn)
        ' The transaction's connection is closed here, since nothing commits or rolls the
        ' transaction back.
        txn.Connection.Close()
        da.CloseConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub DeleteRowThatFailsReturnsFalseInsteadOfWaitingForever()
        Dim file As String = NewDataFile("Company")
        Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
        da.ConnectionType = DataAccess.ConnectionStateType.Manual
        Dim row As New CompanyRow With {.CompanyNumber = "C-1"}
        da.AddRow(row)
        ' The delete is refused, as a lock or a constraint would refuse it.
        da.ExecuteSQL("Create Trigger NoDelete Before Delete On Company Begin Select Raise(Abort, 'refused'); End", False)
        ' DeleteRow runs on a worker task, so a call that never returned ends the test at the
        ' timeout instead of hanging it. Wait gives True only if the call came back within 10000
        ' ms, and its result must then be False.
        Dim deleting As Tasks.Task(Of Boolean) = Tasks.Task.Run(Function() da.DeleteRow(row))
        Assert.True(deleting.Wait(10000))
        Assert.False(deleting.Result)
        da.CloseConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub BadStatementRaisesOleDbException()
        Dim file As String = NewDataFile("Control")
        Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
        ' The query names a table and a column the file lacks, and the error must reach the caller
        ' as an OleDbException.
        Assert.Throws(Of OleDb.OleDbException)(Function() da.GetDR_("Select Nothing From Nowhere"))
        da.CloseConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub TableAndFieldExistOnlyWhenTheFileHasThem()
        Dim file As String = NewDataFile("Control")
        ' The lower-case name is found, so the table check ignores case.
        Assert.True(Globals.DoesTableExist("control", file))
        Assert.False(Globals.DoesTableExist("NoSuchTable", file))
        Assert.True(Globals.DoesFieldExist("Control", "DBVersion", file))
        Assert.False(Globals.DoesFieldExist("Control", "NoSuchField", file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub VersionCheckAcceptsItsOwnFileAndRefusesANewerOne()
        Dim file As String = NewDataFile("Control")
        ' The shared globals are pointed at this file, and any main connection from an earlier
        ' test is dropped.
        Globals.CurrentDataFile = file
        DataAccessInterface.CloseAllConnections()
        DataAccessInterface.DTMain = Nothing
        ' The first check writes the running version into the new file's Control row.
        Assert.False(SYRIVO.ConvertDB.IsDBVersionOK(file))
        ' The stored version now equals the running one, so the check passes.
        Assert.True(SYRIVO.ConvertDB.IsDBVersionOK(file))
        ' DTMain was cleared above and the test never creates it, so the version check opened it
        ' itself. A version far above the running one must then be refused and flagged as a
        ' downgrade attempt.
        DataAccessInterface.DTMain.ExecuteSQL("Update Control Set DBVersion='99.0.0.0'", False)
        Assert.False(SYRIVO.ConvertDB.IsDBVersionOK(file))
        Assert.True(Globals3.DowngradeAttemptDetected)
        ' The flag is shared, so it is cleared for the tests that follow.
        Globals3.DowngradeAttemptDetected = False
        DataAccessInterface.CloseAllConnections()
        DataAccessInterface.DTMain = Nothing
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub CompactingKeepsTheData()
        Dim file As String = NewDataFile("Control")
        Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
        ' One row is stored so that compacting has data to keep.
        da.ExecuteInsert("Insert Into Control (DBVersion) Values ('1.2.3')")
        da.CloseConnection()
        ' The connection is closed first. Compacting must then report noerror and leave no ._TEMP
        ' file beside the data file.
        Assert.Equal(AccessDatabaseSetup.CompactDatabaseStatus.noerror, New AccessDatabaseSetup().CompactDatabase(file))
        Assert.False(IO.File.Exists(file & "._TEMP"))
        Dim ds As New DataSet
        ' The same da is used after compacting, and the row must read back unchanged.
        da.CreateDataSet(ds, "Control", "Select DBVersion From Control")
        Assert.Equal("1.2.3", ds.Tables(0).Rows(0)(0))
        da.CloseConnection()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub TableExistsWhenAskedByFileNameAlone()
        Dim file As String = NewDataFile("Control")
        ' Only the file name is passed here, whereas the TableExists helper in PTTests hands over
        ' a connection as a third argument.
        Assert.True(Globals.DoesTableExist2("Control", file))
        Assert.False(Globals.DoesTableExist2("NoSuchTable", file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub AFileLockedHereCountsAsLockedByMe()
        ' The file is never created. Both checks go by name alone, first through CurrentDataFile
        ' and then through the lock.
        Dim file As String = Path.Combine(Path.GetTempPath(), "lock" & Guid.NewGuid.ToString("N") & ".mdb")
        Dim current As String = Globals.CurrentDataFile
        Try
            ' The data file in use, named in lower case.
            Globals.CurrentDataFile = file
            Assert.True(FileLocking.AlreadyLockedByMe(file))
            ' A file locked for this process alone.
            Globals.CurrentDataFile = ""
            Assert.True(FileLocking.LockFileExclusive(file))
            Assert.True(FileLocking.AlreadyLockedByMe(file))
        Finally
            ' The lock is released and the previous CurrentDataFile restored even when an
            ' assertion fails.
            FileLocking.UnLockFile()
            Globals.CurrentDataFile = current
        End Try
    End Sub

    <Fact>
    Public Sub LookupInPrintMetadataReadsTheFileOfTheOpenFamily()
        ' The trailing slash matters because the file paths below are built by plain concatenation
        ' with the folder.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "metar" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(folder)
        Dim shipped As String = Globals.MetadataDir
        ' Any metadata connection left from earlier is dropped, so the lookup must open one in the
        ' new folder.
        DataAccessInterface.DisposeMetadataRConnection()
        Try
            ' Two files are made, MetaDataR.mdb for the empty tag and MetaDataRTrust.mdb for
            ' Trust. Each holds one message row whose text names its tag, so the result shows
            ' which file was read.
            For Each tag As String In {"", "Trust"}
                Dim file As String = folder & "MetaDataR" & tag & ".mdb"
                AccessDatabaseSetup.CreateNewAccessDB(file)
                Dim da As New DataAccess(file, DataAccess.DatabaseType.Access)
                da.ExecuteSQL("Create Table XMLMessageIndex (MessageNumber Text(10), English Text(50))", False)
                da.ExecuteSQL("Insert Into XMLMessageIndex Values ('1', 'from " & tag & "')", False)
                da.CloseConnection()
            Next
            ' MetadataDir is set through reflection here and put back through reflection in
            ' Finally.
            GetType(Globals).GetField("MetadataDir").SetValue(Nothing, folder)
            ' A T3 form opens its family's file; the lookup then reads that file.
            DataAccessInterface.CreateMetadataRConnection("T3", DataAccess.ConnectionStateType.Normal)
            Assert.Equal("from Trust", CStr(DataAccessInterface.DLookup("English", "XMLMessageIndex", "MessageNumber='1'", "METADATAR")))
            ' The reader form of the lookup must read the same family file.
            Assert.Equal("from Trust", CStr(DataAccessInterface.DLookupDR("English", "XMLMessageIndex", "MessageNumber='1'", "METADATAR")))
        Finally
            ' The connection is closed before the folder is deleted with everything in it.
            DataAccessInterface.DisposeMetadataRConnection()
            GetType(Globals).GetField("MetadataDir").SetValue(Nothing, shipped)
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
