' Wraps one Access or SQL database behind a DbFactory and runs text SQL against it: non-query
' commands, DataSet fills, data readers, and reflection-based loading, updating, inserting and
' deleting of row objects whose properties mirror table columns. ExecuteSQL, ExecuteUpdate,
' ExecuteInsert, ExecuteDelete and AddRow open Cnx on demand through OpenConnection. When
' ConnectionType is Automatic they close it again in a Finally block, so Manual mode is how a
' caller keeps one connection across several commands. Several paths retry OLE DB failures with a
' fixed sleep before reporting through RemoteClass. Instances named DTMAIN or DTMAINP share a
' spare connection held in DataAccessInterface: CloseConnection prepares the next spare on a
' BackgroundWorker, and OpenConnection waits for it and takes it. Readers from GetDR run on a
' second connection, CnxDR, kept apart from Cnx.
Imports Common
Imports OleDb
Imports System.ComponentModel
Imports System.Threading
Namespace DT
Public Class DataAccess

#Region "Background Worker"

    ''' <summary>
    ''' Runs TimeConsumingOperation to open the shared spare connection off the calling thread.
    ''' CloseConnection assigns a new worker before each start, and because the field is WithEvents
    ''' the Handles clauses on bgw_X and bgw1 attach to the new instance.
    ''' </summary>
    Private WithEvents BgW As New BackgroundWorker
    Private EnableBgW As Boolean
    Private test As String
    Private MyTimerBGW As Common.OurTimer

    ''' <summary>
    ''' Completion needs no work here. TimeConsumingOperation already clears
    ''' DataAccessInterface.MakingSpareCnx, and that flag is the signal OpenConnection polls.
    ''' </summary>
    Private Sub bgw_X(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BgW.RunWorkerCompleted

    End Sub

    ''' <summary>
    ''' Worker-thread entry point. It passes the string argument (CloseConnection passes an empty
    ''' string) to TimeConsumingOperation and stores the result. Cancellation is checked only after
    ''' the work has finished, so a cancel request cannot interrupt the open.
    ''' </summary>
    Private Sub bgw1(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BgW.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        Dim arg As String
        arg = e.Argument

        e.Result = TimeConsumingOperation(worker, arg)
        If worker.CancellationPending Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Opens DataAccessInterface.CnxSpare, which CloseConnection has already created with the right
    ''' connection string, then clears MakingSpareCnx so an OpenConnection waiting in its 5 ms poll
    ''' loop can take the connection. An open failure is swallowed, so the flag is cleared either
    ''' way and the taker gets the connection in whatever state the open left it.
    ''' </summary>
    Private Function TimeConsumingOperation(ByVal bw As BackgroundWorker, ByVal arg As String) As Integer

        MyTimerBGW = New Common.OurTimer
        MyTimerBGW.StartTimer()
        MyTimerBGW.RestartTimer()

        Try
            DT.DataAccessInterface.CnxSpare.Open()
        Catch ex As Exception
        End Try

        ' This must run after the open attempt on every path. OpenConnection spins until the flag
        ' is False, so leaving it True would stall every later open of DTMAIN or DTMAINP.
        DataAccessInterface.MakingSpareCnx = False

    End Function

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Builds an object that owns its own connection. Passing Nothing as the transaction makes
    ''' m_IsOwner True, so CloseConnection really closes Cnx.
    ''' </summary>
    Public Sub New(ByVal fileName As String, ByVal dbType As DatabaseType)
        Me.New(Nothing, fileName, dbType)
    End Sub

    ''' <summary>
    ''' With a transaction the object is not the owner, and CloseConnection never closes Cnx; the
    ''' connection's lifetime is left to whoever holds the transaction. The factory is chosen first
    ''' because FileName and Txn are both stored on it: the Txn property writes straight through to
    ''' Factory.Txn.
    ''' </summary>
    Public Sub New(ByVal txn As IDbTransaction, ByVal fileName As String, ByVal dbType As DatabaseType)
        If txn Is Nothing Then
            m_IsOwner = True
        Else
            m_IsOwner = False
        End If
        m_DbType = dbType
        Select Case m_DbType
            Case DatabaseType.Access
                Factory = AccessFactory.CreateAccessDT
            Case DatabaseType.Sql
                Factory = SQLFactory.CreateSQLDT
        End Select
        Factory.FileName = fileName
        If txn IsNot Nothing Then Me.Txn = txn
    End Sub
#End Region

#Region "Command Methods"

    ''' <summary>
    ''' Switches to Manual only for this call, so the Finally in ExecuteSQL leaves Cnx open, then
    ''' restores the caller's mode. The connection therefore stays open afterwards until
    ''' CloseConnection is called.
    ''' </summary>
    Public Sub ExecuteSQL_NoCommit(ByVal sql As String, Optional ByVal ignoreError As Boolean = False)
        Dim sContype As ConnectionStateType = Me.ConnectionType
        Me.ConnectionType = ConnectionStateType.Manual
        ExecuteSQL(sql, ignoreError)
        Me.ConnectionType = sContype
    End Sub

    ''' <summary>
    ''' Runs one non-query command with retries. An OleDbException counts as a failure and, unless
    ''' ignoreError is set, the loop sleeps 400 ms and tries again, up to 15 attempts. The message
    ''' appears only on the 15th, so 14 failures cost about 5.6 s of sleeping first. Any other
    ''' exception ends the loop after one attempt. In Automatic mode each attempt closes the
    ''' connection in Finally, so a retry reopens it through OpenConnection.
    ''' </summary>
    Public Sub ExecuteSQL(ByVal sqlExecute As String, Optional ByVal ignoreError As Boolean = False)
        dlu()
        Dim cmd As Data.IDbCommand


        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()

        Dim failures As Integer = 0

        Do
            Try
                If Me.IsConnectionOpen = False Then OpenConnection()
                cmd = Factory.CreateCommand(sqlExecute)
                cmd.Connection = Me.Cnx
                cmd.CommandType = CommandType.Text
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                ' The logged time covers all attempts, because t is started once before the loop.
                Common.ProgrammersModeVariables.myDebugLine("UPDATE", "** " & Me.Name & " " & sqlExecute & " ( " & t.ElapsedTimeAsString & ")")
                failures = 0
                Exit Do
            Catch ex As OleDb.OleDbException
                failures = failures + 1
                If failures >= 15 And ignoreError = False Then
                    RemoteClass.ShowErrorMessage(ex, "Command: " & sqlExecute)
                End If

            Catch ex As Exception
                If ignoreError = False Then
                    RemoteClass.ShowErrorMessage(ex, "Command: " & sqlExecute)
                End If
            Finally
                ' Runs after success and failure alike, so in Automatic mode every attempt starts
                ' on a freshly opened connection.
                If Me.ConnectionType = ConnectionStateType.Automatic Then CloseConnection()
            End Try
            ' With ignoreError True nothing is retried: the first OLE DB failure falls to the Else
            ' and the method returns silently. A non-OLE DB exception leaves failures at 0 and
            ' also exits.
            If ignoreError = False And failures > 0 And failures < 15 Then
                Common.ProgrammersModeVariables.myDebugLine("MultiUserError", "EXECUTESQL: " & failures & " " & sqlExecute)
                Thread.Sleep(400)
            Else
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Uses the same retry scheme as ExecuteSQL (15 attempts, 400 ms apart, message on the last)
    ''' but has no ignoreError switch. It hands back the row count from ExecuteNonQuery through
    ''' recordsAffected; after 15 failures recordsAffected keeps whatever value the caller passed
    ''' in.
    ''' </summary>
    Public Sub ExecuteUpdate(ByVal sqlUpdate As String, Optional ByRef recordsAffected As System.Int64 = 0)
        dlu()
        Dim cmd As Data.IDbCommand

        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()

        Dim failures As Integer = 0


        Do
            Try
                If Me.IsConnectionOpen = False Then OpenConnection()
                cmd = Factory.CreateCommand(sqlUpdate)
                cmd.Connection = Me.Cnx
                cmd.CommandType = CommandType.Text
                recordsAffected = cmd.ExecuteNonQuery()
                cmd.Dispose()
                Common.ProgrammersModeVariables.myDebugLine("UPDATE", "** " & Me.Name & " " & sqlUpdate & " ( " & t.ElapsedTimeAsString & ")")
                failures = 0
                Exit Do
            Catch ex As OleDb.OleDbException
                failures = failures + 1
                If failures >= 15 Then
                    RemoteClass.ShowErrorMessage(ex, "Command: " & sqlUpdate)
                End If

            Catch ex As Exception
                RemoteClass.ShowErrorMessage(ex, "Command: " & sqlUpdate)
            Finally
                If Me.ConnectionType = ConnectionStateType.Automatic Then CloseConnection()
            End Try
            ' failures stays 0 after a non-OLE DB exception, so such errors are shown once and not
            ' retried.
            If failures > 0 And failures < 15 Then
                Common.ProgrammersModeVariables.myDebugLine("MultiUserError", "UPDATESQL: " & failures & " " & sqlUpdate)
                Thread.Sleep(400)
            Else
                Exit Do
            End If
        Loop


    End Sub

    ''' <summary>
    ''' Makes a single attempt with no catch. Exceptions reach the caller, the command is not
    ''' disposed on failure, and Cnx stays open even in Automatic mode because no Finally calls
    ''' CloseConnection.
    ''' </summary>
    Public Sub ExecuteSQLNoErrorHandling(ByVal sqlExecute As String)
        dlu()
        Dim cmd As Data.IDbCommand


        If Me.IsConnectionOpen = False Then OpenConnection()
        cmd = Factory.CreateCommand(sqlExecute)
        cmd.Connection = Me.Cnx
        cmd.CommandType = CommandType.Text
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Retry variant that builds an OleDbCommand directly on Cnx instead of going through Factory,
    ''' so Cnx must be an OLE DB connection. It waits 800 ms between attempts rather than 400, and
    ''' restarts its timer on each attempt, so the logged time covers only the successful one.
    ''' </summary>
    Public Sub ExecuteUpdateFast_Dead(ByVal sqlUpdate As String, Optional ByRef recordsAffected As System.Int64 = 0)
        dlu()
        Dim t As Common.OurTimer

        Dim failures As Integer = 0

        Do
            t = New Common.OurTimer
            t.StartTimer()
            t.RestartTimer()

            Try
                If Me.IsConnectionOpen = False Then OpenConnection()
                Dim cmd As New OleDb.OleDbCommand(sqlUpdate, Me.Cnx)

                recordsAffected = cmd.ExecuteNonQuery()
                cmd.Dispose()
                Common.ProgrammersModeVariables.myDebugLine("UPDATE", "** " & Me.Name & " " & sqlUpdate & " ( " & t.ElapsedTimeAsString & ")")
                failures = 0
                Exit Do
            Catch ex As OleDb.OleDbException
                failures = failures + 1
                If failures >= 15 Then
                    RemoteClass.ShowErrorMessage(ex, "Command: " & sqlUpdate)
                End If

            Catch ex As Exception
                RemoteClass.ShowErrorMessage(ex, "Command: " & sqlUpdate)
            Finally
                If Me.ConnectionType = ConnectionStateType.Automatic Then CloseConnection()
            End Try
            If failures > 0 And failures < 15 Then
                Common.ProgrammersModeVariables.myDebugLine("MultiUserError", "EXECUTEUPDATEFAST: " & failures & " " & sqlUpdate)
                Thread.Sleep(800)
            Else
                Exit Do
            End If
        Loop
    End Sub


    ''' <summary>
    ''' Makes one attempt only. Any exception, OLE DB or not, is shown and swallowed, so the caller
    ''' cannot tell success from failure.
    ''' </summary>
    Public Sub ExecuteInsert(ByVal sqlInsert As String)
        dlu()
        Dim cmd As Data.IDbCommand


        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()


        Try
            If Me.IsConnectionOpen = False Then OpenConnection()
            cmd = Factory.CreateCommand(sqlInsert)
            cmd.Connection = Me.Cnx
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            Common.ProgrammersModeVariables.myDebugLine("UPDATE", "** " & Me.Name & " " & sqlInsert & " ( " & t.ElapsedTimeAsString & ")")
        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "Command: " & sqlInsert)
        Finally
            If Me.ConnectionType = ConnectionStateType.Automatic Then CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when an exception was shown; a statement that matched no rows still
    ''' returns True. DeleteRow uses this result to decide whether to start its confirmation loop.
    ''' </summary>
    Public Function ExecuteDelete(ByVal sqlDelete As String) As Boolean
        dlu()
        Dim cmd As Data.IDbCommand


        Dim affected As Long
        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()
        Try
            If Me.IsConnectionOpen = False Then OpenConnection()
            cmd = Factory.CreateCommand(sqlDelete)
            cmd.Connection = Me.Cnx
            cmd.CommandType = CommandType.Text
            affected = cmd.ExecuteNonQuery()

            cmd.Dispose()
            Common.ProgrammersModeVariables.myDebugLine("UPDATE", "** " & Me.Name & " " & sqlDelete & " ( " & t.ElapsedTimeAsString & ")")
        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "Command: " & sqlDelete)
            Return False
        Finally
            If Me.ConnectionType = ConnectionStateType.Automatic Then CloseConnection()
        End Try
        Return True
    End Function
#End Region

#Region "DataSet Methods"

    ''' <summary>
    ''' Convenience form that wraps one table name and one statement in single-element arrays for
    ''' the overload below.
    ''' </summary>
    Public Function CreateDataSet(ByVal ds As Data.DataSet, ByVal table As String, ByVal sqlStatement As String, Optional ByVal connectionAction As Global.Common.Globals.ConnectionAction = Common.Globals.ConnectionAction.AdoDefault) As Boolean
        dlu()
        Return CreateDataSet(ds, New String() {table}, New String() {sqlStatement}, connectionAction)
    End Function

    ''' <summary>
    ''' Fills ds with one DataTable per statement, pairing tables(i) with sqlStatements(i) by index.
    ''' Returns True when at least one fill returned rows: two statements returning 0 and 3 rows
    ''' give True, while both returning 0 give False. An OLE DB failure retries the whole batch from
    ''' statement 0, up to 15 times, 400 ms apart.
    ''' </summary>
    Public Function CreateDataSet(ByVal ds As Data.DataSet, ByVal tables() As String, ByVal sqlStatements() As String, Optional ByVal connectionAction As Global.Common.Globals.ConnectionAction = Common.Globals.ConnectionAction.AdoDefault) As Boolean
        dlu()
        Dim cmd As Data.IDbCommand
        Dim adt As Data.IDataAdapter
        Dim t As Common.OurTimer

        Dim recordsAffected2 As Integer

        Dim failures As Integer = 0
        Dim DataWasFound As Boolean
        Dim SQLStatementExecuted As String
        Do
            t = New Common.OurTimer
            t.StartTimer()
            t.RestartTimer()
            cmd = Nothing
            SQLStatementExecuted = ""
            Try
                If Me.IsConnectionOpen = False Then OpenConnection()

                For i As Integer = 0 To sqlStatements.Length - 1

                    SQLStatementExecuted = sqlStatements(i)
                    cmd = Factory.CreateCommand(SQLStatementExecuted)
                    cmd.Connection = Me.Cnx
                    cmd.CommandType = CommandType.Text
                    adt = Factory.CreateAdapter(cmd)
                    ' The adapter names its first result Table. Mapping that name to tables(i)
                    ' makes each fill land in the DataTable of that name in ds, which is created
                    ' if missing.
                    adt.TableMappings.Add("Table", tables(i))

                    ProgrammersModeVariables.TestingTimer2.StartTimer()
                    recordsAffected2 = adt.Fill(ds)
                    If recordsAffected2 <> 0 Then
                        DataWasFound = True
                    End If
                Next
                ' Only the last statement of the batch is named in the log line.
                Common.ProgrammersModeVariables.myDebugLine("CREATEDATASET", "DATASET: " & SQLStatementExecuted & " (" & t.ElapsedTimeAsString & ")")
                failures = 0
                Exit Do
            Catch ex As OleDb.OleDbException
                failures = failures + 1
                If failures >= 15 Then
                    RemoteClass.ShowErrorMessage(ex, "")
                End If
            Catch ex As Exception
                RemoteClass.ShowErrorMessage(ex, "")
            Finally
                ' Unlike the Execute methods, this Finally only disposes the last command. The
                ' connection is not closed here, even in Automatic mode.
                If Not cmd Is Nothing Then cmd.Dispose()
            End Try
            If failures > 0 And failures < 15 Then
                Common.ProgrammersModeVariables.myDebugLine("MultiUserError", "CreateDataSet: " & failures)
                Thread.Sleep(400)
            Else
                Exit Do
            End If
        Loop
        ' DataWasFound is not reset between retries, so rows found on an earlier failed attempt
        ' still count.
        If DataWasFound = True Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Reads the OLE DB Tables schema rowset from Cnx and compares names case-insensitively, so
    ''' checking customers finds a table named Customers. Only rows whose TABLE_TYPE is TABLE count,
    ''' and names starting with MSys or ~ are skipped. The connection is opened here and not closed
    ''' afterwards.
    ''' </summary>
    Public Function TableExists(ByVal tableNameToCheck As String) As Boolean
        dlu()
        Dim tableFound As Boolean = False
        Dim oleDB As New OleDb.OleDbConnection
        oleDB = Me.Cnx
        Me.OpenConnection()
        Dim schemaGuid As Guid = OleDbSchemaGuid.Tables
        Dim schemaTable As DataTable = Nothing

        Dim strCheck As String = ""
        Dim strUpperCheck As String = tableNameToCheck.ToUpper
        Dim dtrRow As DataRow = Nothing

        schemaTable = oleDB.GetOleDbSchemaTable(schemaGuid, Nothing)

        For Each dtrRow In schemaTable.Rows()
            strCheck = dtrRow("TABLE_NAME")
            If dtrRow("TABLE_TYPE") = "TABLE" And
                    Not strCheck.StartsWith("MSys") And
                    Not strCheck.StartsWith("~") Then
                If strCheck.ToUpper = strUpperCheck Then
                    tableFound = True
                    Exit For
                End If
            End If
        Next

        Return tableFound
    End Function

#End Region

#Region "Utility Function Declarations"
    ''' <summary>
    ''' Returns accessStatement exactly as given, whatever the second argument is, so both database
    ''' types receive the same SQL text.
    ''' </summary>
    Public Shared Function FixSql(ByVal accessStatement As String, Optional ByVal sqlServerStatement As String = "") As String

        Return accessStatement

    End Function
#End Region

#Region "Database Open/Close/Begin"
    ''' <summary>
    ''' Does no work. Connections are released only through CloseConnection and CloseConnectionDR.
    ''' </summary>
    Public Sub Dispose()
    End Sub
    ''' <summary>
    ''' Makes Cnx open and sets IsConnectionOpen, returning at once when the flag is already set.
    ''' DTMAIN and DTMAINP may take the shared spare; any other name, or any call while the spare
    ''' system is off, gets a fresh connection from Factory, exclusive when Exclusive is set. A
    ''' password error switches to the password connection string, retries once and sets
    ''' HasPassword. Other OLE DB errors are retried up to 7 times before MyOLEDbException is
    ''' thrown. Exceptions of other types propagate at once.
    ''' </summary>
    Public Function OpenConnection() As Boolean
        dlu()
        Dim allTimeStart As New Common.OurTimer
        allTimeStart.StartTimer()
        allTimeStart.RestartTimer()

        Dim failures As Integer = 0

        Do

            If IsConnectionOpen = True Then Exit Do

            Try

                ' The spare path applies only to these two exact, case-sensitive names.
                ' SpareCnxUsedBy holds "X" while the spare is free and holds the user's Name once
                ' it is taken.
                If DataAccessInterface.SpareCnxSystemEnabled = True And
                    (Name = "DTMAIN" Or Name = "DTMAINP") Then

                    ' A fresh connection is made when there is no spare or the spare is already
                    ' taken. The spare is used only when it exists and SpareCnxUsedBy is "X".
                    If DataAccessInterface.CnxSpare Is Nothing Or DataAccessInterface.SpareCnxUsedBy <> "X" Then

                        If Me.Exclusive = True Then
                            Cnx = Factory.CreateConnection(Factory.ConnectionStringExclusive)
                        Else
                            Cnx = Factory.CreateConnection(Factory.ConnectionString)
                        End If

                        ' HasPassword is cleared before each plain open and set again only by the
                        ' password retry below, so it records how the current connection was last
                        ' opened. CloseConnection reads it to build the next spare.
                        HasPassword = False
                        Cnx.Open()
                        Common.ProgrammersModeVariables.myDebugLine("Connection_Open", ">Open " & Name & ". " & m_CurrentDatabasePath & " (" & allTimeStart.AllTimeAsString & ")")

                    Else
                        ' Get new connection from background thread
                        Dim BgWaitTimer As New OurTimer
                        BgWaitTimer.StartTimer()
                        BgWaitTimer.RestartTimer()
                        ' Polls in 5 ms steps while the background worker is still opening the
                        ' spare. There is no time limit, so the loop ends only after
                        ' TimeConsumingOperation clears the flag.
                        Do
                            If DataAccessInterface.MakingSpareCnx = False Then
                                Exit Do
                            End If
                            Thread.Sleep(5)
                        Loop
                        Dim WaitTime As Double = BgWaitTimer.elapsedTime
                        If WaitTime <> 0 Then
                            Common.ProgrammersModeVariables.myDebugLine("Connection_Open", "    >Waited for " & WaitTime.ToString & " ms for spare connnection to open.")
                        End If

                        ' Takes over the spare as this object's connection and marks it as used by
                        ' this Name. CloseConnection matches that name to release the spare and
                        ' prepare a new one.
                        Cnx = DataAccessInterface.CnxSpare
                        DataAccessInterface.SpareCnxUsedBy = Name

                        Common.ProgrammersModeVariables.myDebugLine("Connection_Open", ">Open using spare connection. " & Name & ". " & m_CurrentDatabasePath & " (" & allTimeStart.AllTimeAsString & ")")

                    End If

                Else

                    If Me.Exclusive = True Then
                        Cnx = Factory.CreateConnection(Factory.ConnectionStringExclusive)
                    Else
                        Dim CNXString As String = Factory.ConnectionString
                        ' For the two metadata instances, a home directory containing the bin path
                        ' tested here swaps in the file whose name carries the Trust suffix.
                        ' String.Replace is case-sensitive, so the swap happens only when the file
                        ' name appears in the connection string with exactly that casing.
                        If Name.ToUpper = "DTMETADATAD" Then
                            If Common.Globals.AppHomeDir.ToUpper.Contains("Form Creator\bin\".ToUpper) Then
                                CNXString = CNXString.Replace("MetaDataD.mdb", "MetaDataDTrust.mdb")
                            End If
                        End If

                        If Name.ToUpper = "DTMETADATAR" Then
                            If Common.Globals.AppHomeDir.ToUpper.Contains("Form Creator\bin\".ToUpper) Then
                                CNXString = CNXString.Replace("MetaDataR.mdb", "MetaDataRTrust.mdb")
                            End If
                        End If

                        ' Logs the path held by the shared DTMetadataR or DTMetadataD instance in
                        ' DataAccessInterface, not this object's m_CurrentDatabasePath.
                        If Name.ToUpper = "DTMETADATAR" Then
                            Common.ProgrammersModeVariables.myDebugLine("METADATAD", "Open. " & DT.DataAccessInterface.DTMetadataR.CurrentDatabasePath)
                        End If

                        If Name.ToUpper = "DTMETADATAD" Then
                            Common.ProgrammersModeVariables.myDebugLine("METADATAD", "Open. " & DT.DataAccessInterface.DTMetadataD.CurrentDatabasePath)
                        End If

                        Cnx = Factory.CreateConnection(CNXString)

                    End If

                    HasPassword = False
                    Cnx.Open()
                    Common.ProgrammersModeVariables.myDebugLine("Connection_Open", ">Open " & Name & ". " & m_CurrentDatabasePath & " (" & allTimeStart.AllTimeAsString & ")")

                End If

                ' Both branches reach this after a successful open. The spare branch sets the flag
                ' without calling Open, relying on TimeConsumingOperation having opened CnxSpare.
                IsConnectionOpen = True
            Catch ex As OleDb.OleDbException

                ' The message text is the only sign of a password error. The check looks,
                ' case-insensitively, for the word in English and in French.
                If ex.Message.ToLower.Contains("password") Or ex.Message.ToLower.Contains("mot de passe") Then

                    If Me.Exclusive = True Then
                        ' The retry reuses the Cnx object created above and only changes its
                        ' connection string. A second failure is rethrown unchanged and ends
                        ' OpenConnection with HasPassword already True.
                        Cnx.ConnectionString = Factory.ConnectionStringWithPasswordExclusive
                    Else
                        Cnx.ConnectionString = Factory.ConnectionStringWithPassword
                    End If

                    HasPassword = True
                    Try
                        Cnx.Open()
                        IsConnectionOpen = True
                    Catch exx As OleDb.OleDbException
                        Throw
                    End Try
                Else

                    ' Counting starts at 1 on the first failure. Attempts 1 to 6 each sleep 700 ms
                    ' (4.2 s in all). The 7th failure fills SpecialErrorMessages, calls
                    ' RemoteClass.SpecialFunction_QuickQuit and throws MyOLEDbException carrying
                    ' the connection string.
                    failures = failures + 1
                    If failures >= 7 Then
                        Dim error1 As New MyOLEDbException
                        error1.InvalidPassword = False
                        error1.ConnectionString = Cnx.ConnectionString

                        SpecialErrorMessages.ELMErrorCode = 1
                        SpecialErrorMessages.SourceProcedureName = "OpenConnection"
                        SpecialErrorMessages.ErrorMessage = ex.Message
                        RemoteClass.SpecialFunction_QuickQuit(Me, ex)
                        Throw error1
                    End If

                End If
            End Try
            ' A successful first open leaves failures at 0 and exits here; after earlier failures
            ' the loop comes round once more and leaves through the IsConnectionOpen check.
            If failures > 0 And failures < 7 Then
                Common.ProgrammersModeVariables.myDebugLine("MultiUserError", "Open Connection: " & failures)
                Thread.Sleep(700)
            Else
                Exit Do
            End If
        Loop
    End Function
    ''' <summary>
    ''' Closes Cnx and CnxDR, ignoring any error, and leaves IsConnectionOpen and IsConnectionOpenDR
    ''' as they were. The return value is always True.
    ''' </summary>
    Public Function ForceCloseAllConnections_Dead()
        If Cnx Is Nothing = False Then
            Try
                Cnx.Close()
            Catch ex As Exception
            End Try
        End If
        If CnxDR Is Nothing = False Then
            Try
                CnxDR.Close()
            Catch ex As Exception

            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Closes Cnx only when this object owns it, KeepConnectionOpen is off and IsConnectionOpen is
    ''' set; otherwise it returns without doing anything. After a real close by DTMAIN or DTMAINP it
    ''' releases the spare if this object held it. When no spare exists, it starts building the next
    ''' one in the background, so a later OpenConnection of either name can take an already opened
    ''' connection. The result is False on every path.
    ''' </summary>
    Public Function CloseConnection() As Boolean
        dlu()
        If Cnx Is Nothing Then Return Nothing

        Dim allTimeStart As New Common.OurTimer
        allTimeStart.StartTimer()
        allTimeStart.RestartTimer()
        ' KeepConnectionOpen overrides Automatic mode: while it is set, every Execute method
        ' leaves the connection open.
        If Me.KeepConnectionOpen = True Then Return Nothing

        If IsConnectionOpen = False Then
            Return Nothing
        End If

        ' A non-owner, created with a transaction, never closes Cnx here.
        If m_IsOwner Then
            Cnx.Close()
            Common.ProgrammersModeVariables.myDebugLine("Connection_Close", ">Close " & Name & ". " & m_CurrentDatabasePath & " (" & allTimeStart.ElapsedTimeAsString & ")")
            IsConnectionOpen = False

            ' Because Cnx was the spare, the Close above has already closed it. CnxSpare becomes
            ' Nothing, so the check below sees that no spare exists.
            If DataAccessInterface.SpareCnxUsedBy = Name Then ' Dump spare connection and make another one (if other conditions are right)
                DataAccessInterface.SpareCnxUsedBy = "X"
                DataAccessInterface.CnxSpare = Nothing
                Common.ProgrammersModeVariables.myDebugLine("Connection_Close", "(Dumped Spare Connection while closing " & Name & ")")
            End If

            If DataAccessInterface.SpareCnxSystemEnabled = True Then
                If Name = "DTMAIN" Or Name = "DTMAINP" Then
                    If DataAccessInterface.CnxSpare Is Nothing Then

                        ' The flag is raised before the worker starts, so an OpenConnection
                        ' arriving in between waits instead of taking an unopened connection.
                        ' Setting SpareCnxUsedBy to "X" marks the new spare as free.
                        DataAccessInterface.MakingSpareCnx = True
                        DataAccessInterface.SpareCnxUsedBy = "X"
                        Dim PasswordNeeded As Boolean = False
                        ' The password string is used when either main instance last needed one,
                        ' so the spare opens with the same credentials they used.
                        If DataAccessInterface.DTMain Is Nothing = False Then
                            If DataAccessInterface.DTMain.HasPassword = True Then
                                PasswordNeeded = True
                            End If
                        End If
                        If DataAccessInterface.DTMainP Is Nothing = False Then
                            If DataAccessInterface.DTMainP.HasPassword = True Then
                                PasswordNeeded = True
                            End If
                        End If

                        If PasswordNeeded = True Then
                            DataAccessInterface.CnxSpare = Factory.CreateConnection(Factory.ConnectionStringWithPassword)
                        Else
                            DataAccessInterface.CnxSpare = Factory.CreateConnection(Factory.ConnectionString)
                        End If

                        ' A new worker each time avoids RunWorkerAsync throwing
                        ' InvalidOperationException on a worker that is still busy. Assigning it
                        ' to the WithEvents field attaches the DoWork and completion handlers.
                        BgW = New BackgroundWorker

                        BgW.RunWorkerAsync("")

                        DataAccessInterface.DateSpareConnectionLastUsed = Now
                        Common.ProgrammersModeVariables.myDebugLine("Connection_Close", "Creating Spare Connection")
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Opens a separate connection from the plain connection string and returns a transaction on
    ''' it. That connection can be reached only through the returned transaction's Connection
    ''' property. On failure the error is shown and Nothing is returned.
    ''' </summary>
    Public Function BeginTransaction_Dead() As IDbTransaction
        dlu()
        Dim transactionCnx As IDbConnection = Nothing
        Try
            transactionCnx = Factory.CreateConnection(Factory.ConnectionString)
            transactionCnx.Open()

            Return transactionCnx.BeginTransaction
        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "")
            Return Nothing
        End Try
    End Function

#End Region

#Region "Row Methods"

    ''' <summary>
    ''' Loads the first row returned by sql into myRow by reflection and records each loaded value
    ''' with its property name in origValues; PutRow later compares against these to find changed
    ''' fields. With DataReaderLoadMode set it reads through GetDR on CnxDR; otherwise it fills a
    ''' DataSet through CreateDataSet. Returns False when no row comes back. myRow is late-bound and
    ''' must expose tableName, key1name and key2name, plus GetValueByProperty and KeyCount for
    ''' additional tables.
    ''' </summary>
    Public Function GetRow(ByVal myRow As Object, ByVal sql As String, ByVal origValues As ArrayList) As Boolean

        ' The mode is read once at the start, so the same value decides both the load and the
        ' CloseDR at the end.
        Dim drOriginal As Boolean = Common.ProgrammersModeVariables.DataReaderLoadMode

        dlu()
        origValues.Clear()

        Dim dSet As New DataSet

        Dim myKey1Name, myKey2Name As String
        Dim myKey1Value, myKey2Value As String
        Dim props As Reflection.PropertyInfo()
        Dim prop As Reflection.PropertyInfo
        Dim propNameOrig As String
        Dim propName As String
        Dim propValue As Object
        Dim MyDateTime As DateTime
        Dim DR As IDataReader = Nothing


        Dim myPropInfo As Reflection.PropertyInfo()
        Dim myPropName As String
        Dim myPropValue As Object

        If drOriginal Then
            DR = GetDR(sql)
            ' The reader must be closed on this early exit too, because CloseDR is also what
            ' closes CnxDR.
            If Not DR.Read() Then
                CloseDR(DR)
                Return False
            End If

        Else
            CreateDataSet(dSet, CType(myRow.tableName, String), sql)
            ' An empty result returns False before any property is set; origValues has already
            ' been cleared. Only row 0 of a larger result is used below.
            If dSet.Tables(0).Rows.Count = 0 Then Return False
        End If

        props = myRow.GetType.GetProperties
        myKey1Name = myRow.key1name.ToString.ToUpper
        myKey2Name = myRow.key2name.ToString.ToUpper

        Dim SpecialProperties As New ArrayList

        For Each prop In props

            propNameOrig = prop.Name
            propName = propNameOrig.ToUpper

            ' Names are collected here so the alternate-table pass below knows which table codes
            ' the row type declares; AT_GB_GC1_TEXT1, for example, contributes code GB.
            If Common.ProgrammersModeVariables.AdditionalTables Then
                If propName.StartsWith("AT_") Then
                    SpecialProperties.Add(propName)
                End If
            End If
            ' A property is loaded when its upper-cased name starts with _, ends with _ID, or
            ' equals either key name. GetFieldName strips one leading underscore, so _Amount reads
            ' column Amount and Client_ID reads Client_ID.
            If propName.StartsWith("_") Or propName.EndsWith("_ID") Or propName = myKey1Name Or propName = myKey2Name Then


                Dim fieldName As String = GetFieldName(prop.Name)

                If drOriginal Then
                    propValue = DR(fieldName)
                Else
                    propValue = dSet.Tables(0).Rows(0).Item(fieldName)
                End If

                Dim DType As String
                DType = prop.PropertyType.ToString
                ' DBNull is replaced by a type default before conversion: 0 for numbers, False for
                ' Boolean, 1900-01-01 for dates, and an empty string through IfNull for strings.
                ' The same default goes into origValues, so an untouched null field compares as
                ' unchanged in PutRow.
                If DType = "System.Double" Then
                    If IsDBNull(propValue) Then propValue = 0
                    prop.SetValue(myRow, CDbl(propValue), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(CDbl(propValue), prop.Name))
                ElseIf DType = "System.String" Then
                    prop.SetValue(myRow, Common.Globals.IfNull(propValue, ""), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(Common.Globals.IfNull(propValue, ""), prop.Name))
                ElseIf DType = "System.Int32" Then
                    If IsDBNull(propValue) Then propValue = 0
                    prop.SetValue(myRow, CInt(propValue), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(CInt(propValue), prop.Name))
                ElseIf DType = "System.Boolean" Then
                    If IsDBNull(propValue) Then propValue = False
                    prop.SetValue(myRow, propValue, Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(propValue, prop.Name))
                ElseIf DType = "System.DateTime" Then
                    If IsDBNull(propValue) Then propValue = New Date(1900, 1, 1)
                    MyDateTime = Common.Globals.IfNull(propValue, New Date(1900, 1, 1))
                    prop.SetValue(myRow, MyDateTime, Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(MyDateTime, prop.Name))
                ElseIf DType = "System.Decimal" Then
                    If IsDBNull(propValue) Then propValue = 0
                    prop.SetValue(myRow, CDec(propValue), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(CDec(propValue), prop.Name))
                ElseIf DType = "System.Single" Then
                    If IsDBNull(propValue) Then propValue = 0
                    prop.SetValue(myRow, CSng(propValue), Nothing)
                    ' The Single value is recorded in origValues through CDec, so the stored
                    ' original is a Decimal while the property holds a Single.
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(CDec(propValue), prop.Name))
                Else
                    ' Property types outside this list only produce a message box. The property
                    ' keeps its value and no origValues entry is added, so PutRow treats it as
                    ' unchanged.
                    MsgBox("Bad: " & prop.GetValue(myRow, Nothing).GetType.ToString)
                End If


            End If
        Next
        ' Closes the reader and CnxDR before the alternate-table pass, which reads through GetDR_
        ' on Cnx instead.
        If drOriginal Then CloseDR(DR)

        If Common.ProgrammersModeVariables.AdditionalTables Then

            If SpecialProperties IsNot Nothing Then


                ' Sorting groups the properties by code, and each distinct two-letter code at
                ' positions 3 to 4 is kept once: AT_GB_GC1_TEXT1 and AT_GB_GC2_AMOUNT yield the
                ' single code GB.
                SpecialProperties.Sort()
                Dim tc As String = ""
                Dim tcs As New ArrayList
                For Each p As String In SpecialProperties  ' Collect a list of table codes (2-letters)
                    tc = p.Substring(3, 2)
                    If tcs.Contains(tc) = False Then tcs.Add(tc)
                Next

                For Each x As String In tcs ' For each alternate table code, create a datareader
                    tc = x

                    Dim alternateTableDR As System.Data.IDataReader
                    Dim sql1 As String
                    myKey1Value = myRow.GetValueByProperty(myRow.Key1Name)
                    myKey2Value = myRow.GetValueByProperty(myRow.Key2Name)
                    ' With two keys, the second key value is compared to slipid unquoted, so it
                    ' must be numeric text; the first key is quoted with apostrophes doubled. Rows
                    ' come back ordered by GBCODE.
                    If myRow.KeyCount = 2 Then
                        sql1 = "Select * from " & GetAlternateTableName(tc) & " where " & myKey1Name & " = '" & Replace(myKey1Value, "'", "''") & "' and slipid =  " & myKey2Value & " order by GBCODE"
                    Else
                        sql1 = "Select * from " & GetAlternateTableName(tc) & " where " & myKey1Name & " = '" & Replace(myKey1Value, "'", "''") & "' order by GBCODE"
                    End If

                    alternateTableDR = GetDR_(sql1)

                    Dim tableFields As ArrayList
                    Dim propNameOrig2 As String
                    Dim propName2 As String
                    ' Each alternate row yields one property name per field from
                    ' getAlternateTableFields. A row whose gbcode is GC1, with field Text1,
                    ' targets AT_GB_GC1_Text1, matched case-insensitively against myRow's
                    ' properties; names with no matching property are skipped.
                    While alternateTableDR.Read()
                        tableFields = Me.getAlternateTableFields(tc) ' Get the full field names (type-row-column) for this table code

                        For Each propNameOrig2 In tableFields
                            myPropName = "AT_" & tc & "_" & alternateTableDR.Item("gbcode") & "_" & propNameOrig2
                            myPropValue = alternateTableDR.Item(propNameOrig2)
                            myPropInfo = myRow.GetType.GetProperties
                            propName2 = myPropName.ToUpper

                            For Each prop In props
                                If prop.Name.ToString.ToUpper = propName2 Then
                                    Dim DType As String
                                    DType = prop.PropertyType.ToString.ToUpper
                                    ' Unlike the main pass there is no DBNull default here.
                                    ' Decimal and Int32 go through CDec and CInt, and other types
                                    ' are assigned as read.
                                    If DType = "SYSTEM.DECIMAL" Then
                                        prop.SetValue(myRow, CDec(myPropValue), Nothing)
                                        origValues.Add(New Common.CommonSpace.ArrayInfoElement(CDec(myPropValue), prop.Name))
                                    ElseIf DType = "SYSTEM.INT32" Then
                                        prop.SetValue(myRow, CInt(myPropValue), Nothing)
                                        origValues.Add(New Common.CommonSpace.ArrayInfoElement(CInt(myPropValue), prop.Name))
                                    Else
                                        prop.SetValue(myRow, myPropValue, Nothing)
                                        origValues.Add(New Common.CommonSpace.ArrayInfoElement(myPropValue, prop.Name))
                                    End If
                                    Exit For
                                End If
                            Next


                        Next

                    End While
                    ' Only the reader is closed; Cnx stays open as GetDR_ left it.
                    CloseDR_(alternateTableDR)

                Next
            End If

        End If

        Return True
    End Function
    ''' <summary>
    ''' Maps a table code to its column names. GB has Text1, Text2, Text3, Amount and Source; GS, GC
    ''' and GT have the first four; any other code gives an empty list, so GetRow reads no fields
    ''' for it.
    ''' </summary>
    Private Function getAlternateTableFields(ByVal TableCode As String) As ArrayList

        Dim fullfieldnames As New ArrayList
        Select Case TableCode
            Case "GB"
                fullfieldnames.Add("Text1")
                fullfieldnames.Add("Text2")
                fullfieldnames.Add("Text3")
                fullfieldnames.Add("Amount")
                fullfieldnames.Add("Source")
                Return fullfieldnames
            Case "GS"
                fullfieldnames.Add("Text1")
                fullfieldnames.Add("Text2")
                fullfieldnames.Add("Text3")
                fullfieldnames.Add("Amount")
                Return fullfieldnames

            Case "GC"
                fullfieldnames.Add("Text1")
                fullfieldnames.Add("Text2")
                fullfieldnames.Add("Text3")
                fullfieldnames.Add("Amount")
                Return fullfieldnames
            Case "GT"
                fullfieldnames.Add("Text1")
                fullfieldnames.Add("Text2")
                fullfieldnames.Add("Text3")
                fullfieldnames.Add("Amount")
                Return fullfieldnames


            Case Else
                Return fullfieldnames
        End Select
    End Function
    ''' <summary>
    ''' Only GB maps to a table name. Any other code yields the literal BADTABLECODE, which then
    ''' appears in the SQL built by GetRow and PutRow.
    ''' </summary>
    Private Function GetAlternateTableName(ByVal tableCode As String) As String
        Select Case tableCode
            Case "GB"
                Return "T5013GB"
            Case Else
                Return "BADTABLECODE"
        End Select
    End Function
    ''' <summary>
    ''' This and the two parsers below split a name at fixed offsets: AT_GB_GC1_TEXT1 gives code GB
    ''' (Substring(3, 2)), row GC1 (Substring(6, 3)) and field TEXT1 (Substring(10)). They assume
    ''' two-letter codes and three-character row codes, and a shorter name throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Function GetAlternateTableCode(ByVal fullCode As String) As String
        Return fullCode.Substring(3, 2)

    End Function
    Private Function GetAlternateTableField(ByVal fullCode As String) As String
        Return fullCode.Substring(10)

    End Function
    Private Function GetAlternateTableRow(ByVal fullCode As String) As String
        Return fullCode.Substring(6, 3)

    End Function

    ''' <summary>
    ''' Loads the current row of a caller-supplied reader, already positioned by Read, using the
    ''' same property selection as GetRow. There are no DBNull defaults for numbers or Booleans and
    ''' no Single branch. On Error sends any exception, such as CDbl on DBNull, to L0 and a False
    ''' result; properties and origValues entries set before the error stay set. The reader is
    ''' neither advanced nor closed.
    ''' </summary>
    Public Function GetRowDR(ByVal myRow As Object, ByVal dr As IDataReader, ByVal origValues As ArrayList) As Boolean

        dlu()
        origValues.Clear()

        On Error GoTo L0

        Dim myKey1Name, myKey2Name As String
        Dim props As Reflection.PropertyInfo()
        Dim prop As Reflection.PropertyInfo
        Dim propName As String
        Dim propValue As Object
        Dim MyDateTime As DateTime
        props = myRow.GetType.GetProperties
        myKey1Name = myRow.key1name.ToString.ToUpper
        myKey2Name = myRow.key2name.ToString.ToUpper

        For Each prop In props

            propName = prop.Name.ToUpper
            If propName.StartsWith("_") Or propName.EndsWith("_ID") Or propName = myKey1Name Or propName = myKey2Name Then


                Dim fieldName As String = GetFieldName(prop.Name)
                propValue = dr(fieldName)


                Dim DType As String
                DType = prop.PropertyType.ToString
                If DType = "System.Double" Then
                    prop.SetValue(myRow, CDbl(propValue), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(CDbl(propValue), prop.Name))
                ElseIf DType = "System.String" Then
                    prop.SetValue(myRow, Common.Globals.IfNull(propValue, ""), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(Common.Globals.IfNull(propValue, ""), prop.Name))
                ElseIf DType = "System.Int32" Then
                    prop.SetValue(myRow, CInt(propValue), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(CInt(propValue), prop.Name))
                ElseIf DType = "System.Boolean" Then
                    prop.SetValue(myRow, propValue, Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(propValue, prop.Name))
                ElseIf DType = "System.DateTime" Then
                    ' Besides strings, dates are the only type here that gets a null default,
                    ' 1900-01-01 through IfNull.
                    MyDateTime = Common.Globals.IfNull(propValue, DateSerial(1900, 1, 1))
                    prop.SetValue(myRow, MyDateTime, Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(MyDateTime, prop.Name))
                ElseIf DType = "System.Decimal" Then
                    prop.SetValue(myRow, CDec(propValue), Nothing)
                    origValues.Add(New Common.CommonSpace.ArrayInfoElement(CDec(propValue), prop.Name))
                Else
                    MsgBox("Bad: " & prop.GetValue(myRow, Nothing).GetType.ToString)
                End If

            End If
        Next
        Return True
L0:
        Return False
    End Function

    ''' <summary>
    ''' Single-statement form of PutRow. It builds one UPDATE for every changed underscore property,
    ''' without the 100-field split, without switching culture and without a Single branch, then
    ''' runs the same alternate-table updates.
    ''' </summary>
    Public Function PutRow_ORIGINAL(ByVal objDataRow As Object, Optional ByVal origValues As ArrayList = Nothing) As Boolean
        dlu()

        Dim sql As String
        Dim identityField As String
        Dim identityValue As String
        Dim identitySQL As String

        Dim r As Type = objDataRow.GetType


        ' determine if there are any changed fields
        Dim props() As System.Reflection.PropertyInfo = r.GetProperties

        Dim prop As System.Reflection.PropertyInfo
        Dim propName As String
        Dim propValue As Object
        Dim strValue As String


        sql = "update " & objDataRow.tableName & " set "
        Dim fieldsSep As String = ""
        Dim actualFields As New ArrayList
        ' With no origValues every underscore property is written and found starts True. Otherwise
        ' found becomes True only when some property differs from its recorded original.
        Dim found As Boolean = origValues Is Nothing
        Dim propChanged As Boolean
        For Each prop In props
            propName = prop.Name.ToUpper

            If propName.StartsWith("AT_") Then actualFields.Add(propName)

            If prop.Name.StartsWith("_") Then
                If origValues IsNot Nothing Then

                    propChanged = False
                    For Each info As Common.CommonSpace.ArrayInfoElement In origValues
                        If prop.Name.ToUpper = info.PropertyName.ToUpper Then
                            If info.Data <> prop.GetValue(objDataRow, Nothing) Then
                                propChanged = True
                                found = True
                                Exit For
                            End If
                        End If
                    Next
                    If propChanged = False Then
                        GoTo marker1
                    End If
                End If
                Dim DataType As String = prop.PropertyType.ToString
                If DataType = "System.String" Then
                    If prop.GetValue(objDataRow, Nothing) Is Nothing = False Then
                        sql = sql & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = "
                        strValue = prop.GetValue(objDataRow, Nothing).ToString
                        strValue = strValue.Replace("'", "''")
                        sql += SQLStringValue(strValue)
                        fieldsSep = ","
                    Else
                        sql = sql & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = " & SQLStringValue("")
                        fieldsSep = ","
                    End If
                ElseIf DataType = "System.Decimal" Or DataType = "System.Double" Or DataType = "System.Int32" Then
                    sql = sql & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = " & " " & prop.GetValue(objDataRow, Nothing) & " "
                    fieldsSep = ","

                ElseIf DataType = "System.Boolean" Then
                    sql = sql & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = " & " " & IIf(CType(prop.GetValue(objDataRow, Nothing) = True, Boolean), "True", "False") & " "
                    fieldsSep = ","

                ElseIf DataType = "System.DateTime" Then
                    sql = sql & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = " & " #" & CType(prop.GetValue(objDataRow, Nothing), Date) & "# "
                    fieldsSep = ","
                Else
                    MsgBox("Missing one: " & prop.Name.ToString & " " & prop.GetValue(objDataRow, Nothing).GetType.ToString)

                End If
            End If
marker1:
        Next

        ' The WHERE clause concatenates the identity value unquoted, so the identity must be
        ' numeric.
        identityField = objDataRow.IdentityField

        identityValue = GetKeyValue(objDataRow, identityField)
        identitySQL = " where " & identityField & " =  " & identityValue & " "
        sql = sql & " " & identitySQL
        Common.ProgrammersModeVariables.TestingTimer3.RestartTimer()
        If found = True Then ExecuteUpdate(sql)

        ' For Alternate Tables, do a separate sql for each actual field found
        If ProgrammersModeVariables.AdditionalTables Then
            If Not actualFields Is Nothing Then

                Dim myValueObj As Object
                Dim sql2 As String
                Dim GBCode As String

                Dim myKey1Value, myKey2Value As String

                Dim props2() As System.Reflection.PropertyInfo

                For Each column As String In actualFields
                    myValueObj = Nothing

                    props2 = objDataRow.GetType.GetProperties
                    For Each prop2 In props2
                        If prop2.Name.ToString.ToUpper = column Then
                            myValueObj = prop2.GetValue(objDataRow, Nothing)
                            Exit For
                        End If
                    Next
                    If origValues IsNot Nothing Then
                        Dim found2 As Boolean = False
                        For Each info As Common.CommonSpace.ArrayInfoElement In origValues
                            If column = info.PropertyName.ToUpper Then
                                If info.Data <> myValueObj Then
                                    found2 = True

                                    Exit For
                                End If
                            End If
                        Next
                        If found2 = False Then
                            myValueObj = Nothing
                        End If
                    End If
                    If myValueObj Is Nothing Then
                        Continue For
                    End If
                    GBCode = ""
                    Select Case myValueObj.GetType.ToString
                        Case "System.String"
                            GBCode = "'" & CType(myValueObj, String).Replace("'", "''") & "'"
                        Case "System.Decimal", "System.Double", "System.Int32"
                            GBCode = "" & myValueObj.ToString & ""

                        Case Else
                            MsgBox("error in putrow AD: " & myValueObj.GetType.ToString)
                    End Select


                    myKey1Value = objDataRow.GetValueByProperty(objDataRow.Key1Name)
                    myKey2Value = objDataRow.GetValueByProperty(objDataRow.Key2Name)
                    ' AT_GB_GC1_ACTUALNAME

                    If objDataRow.KeyCount = 2 Then

                        sql2 = "update " & GetAlternateTableName(GetAlternateTableCode(column)) & " set " & GetAlternateTableField(column) & " = " & GBCode & " where slipid = " & myKey2Value & " and " & objDataRow.Key1Name & " = '" & Replace(myKey1Value, "'", "''") & "' and gbcode = '" & GetAlternateTableRow(column) & "'"
                    Else
                        sql2 = "update " & GetAlternateTableName(GetAlternateTableCode(column)) & " set " & GetAlternateTableField(column) & " = " & GBCode & " where " & objDataRow.Key1Name & " = '" & Replace(myKey1Value, "'", "''") & "' and gbcode = '" & GetAlternateTableRow(column) & "'"
                    End If
                    ExecuteSQL(sql2)

                Next
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes myRow's changed underscore properties back to tableName in at most two UPDATE
    ''' statements keyed on IdentityField, then writes each changed AT_ property to its alternate
    ''' table with its own statement. A property counts as changed only when origValues holds an
    ''' entry with its name and a different value; with origValues Nothing every underscore property
    ''' is written. Properties without the leading underscore, such as keys or names ending in _ID,
    ''' are never written.
    ''' </summary>
    Public Function PutRow(ByVal objDataRow As Object, Optional ByVal origValues As ArrayList = Nothing) As Boolean ' NOW WITH MULTIPLE UPDATE STATMENTS ALLOWED
        dlu()
        ' English (US) culture makes the numbers and dates concatenated below print with a period
        ' decimal separator and month-first #...# literals. SetCultureToUser restores the user's
        ' culture at the end, so any new early Return must restore it too.
        Common.Globals.SetCultureToEnglishUS()

        ' Worked example of the split: sliceCounter keeps rising, so assignments 1 to 100 build
        ' sqlUpdateA into sqlUpdateF. The buffer is emptied at exactly 100, and every later
        ' assignment goes to sqlUpdateB. So 250 changed fields give one statement with 100
        ' assignments and a second with 150.
        Dim sliceOfSql As Integer = 100


        Dim sqlUpdateF As String = "" ' Field assignments of the first SQL Update Command
        Dim sqlUpdateB As String = "" ' Field assignments of the second SQL Update Command (is only created if there are too many fields changed for 1 statement to handle)
        Dim sqlUpdateA As String = "" ' Field assignments collected for the current slice, copied to first or second
        Dim sliceCounter As Integer = 0

        Dim identityWhereClause As String ' Where clause for identity field and value

        Dim identityField As String
        Dim identityValue As String


        Dim r As Type = objDataRow.GetType


        ' determine if there are any changed fields
        Dim props() As System.Reflection.PropertyInfo = r.GetProperties

        Dim prop As System.Reflection.PropertyInfo
        Dim propName As String
        Dim propValue As Object
        Dim strValue As String

        Dim sqlUpdateStart As String = "update " & objDataRow.tableName & " set" ' Start of each SQL Update Command
        Dim fieldsSep As String = ""


        Dim actualFields As New ArrayList
        Dim found As Boolean = origValues Is Nothing
        Dim propChanged As Boolean
        For Each prop In props
            propName = prop.Name.ToUpper

            If propName.StartsWith("AT_") Then actualFields.Add(propName)

            If prop.Name.StartsWith("_") Then
                If origValues IsNot Nothing Then

                    propChanged = False
                    ' Matching is by upper-cased name, and the comparison is late-bound. A
                    ' property with no entry in origValues, or with an equal value, jumps to
                    ' marker1 and is not written.
                    For Each info As Common.CommonSpace.ArrayInfoElement In origValues
                        If prop.Name.ToUpper = info.PropertyName.ToUpper Then
                            If info.Data <> prop.GetValue(objDataRow, Nothing) Then
                                propChanged = True
                                found = True
                                Exit For
                            End If
                        End If
                    Next
                    If propChanged = False Then
                        GoTo marker1
                    End If
                End If
                Dim DataType As String = prop.PropertyType.ToString
                If DataType = "System.String" Then
                    ' A Nothing string is written as an empty string, not NULL. Apostrophes are
                    ' doubled before SQLStringValue wraps the value, so O'Neil becomes 'O''Neil'.
                    If prop.GetValue(objDataRow, Nothing) Is Nothing = False Then
                        sliceCounter = sliceCounter + 1
                        sqlUpdateA = sqlUpdateA & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = "
                        strValue = prop.GetValue(objDataRow, Nothing).ToString
                        strValue = strValue.Replace("'", "''")
                        sqlUpdateA += SQLStringValue(strValue)
                        fieldsSep = ","
                    Else
                        sliceCounter = sliceCounter + 1
                        sqlUpdateA = sqlUpdateA & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = " & SQLStringValue("")
                        fieldsSep = ","
                    End If
                ElseIf DataType = "System.Decimal" Or DataType = "System.Double" Or DataType = "System.Int32" Or DataType = "System.Single" Then
                    sliceCounter = sliceCounter + 1
                    sqlUpdateA = sqlUpdateA & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = " & " " & prop.GetValue(objDataRow, Nothing) & " "
                    fieldsSep = ","

                ElseIf DataType = "System.Boolean" Then
                    sliceCounter = sliceCounter + 1
                    sqlUpdateA = sqlUpdateA & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = "
                    sqlUpdateA = sqlUpdateA & " " & IIf(CType(prop.GetValue(objDataRow, Nothing) = True, Boolean), "True", "False") & " "
                    fieldsSep = ","

                ElseIf DataType = "System.DateTime" Then
                    sliceCounter = sliceCounter + 1
                    sqlUpdateA = sqlUpdateA & fieldsSep & " [" & GetFieldName(prop.Name.ToString) & "] = " & " #" & CType(prop.GetValue(objDataRow, Nothing), Date) & "# "
                    fieldsSep = ","
                Else
                    ' Unsupported types show a message and add nothing, but the copy below still
                    ' runs, storing the unchanged buffer.
                    MsgBox("Missing one: " & prop.Name.ToString & " " & prop.GetValue(objDataRow, Nothing).GetType.ToString)

                End If
                ' Copies the running buffer into whichever statement the counter falls in. Because
                ' sqlUpdateA is emptied only at exactly 100, sqlUpdateB holds every assignment
                ' after the hundredth.
                If sliceCounter <= sliceOfSql Then
                    sqlUpdateF = sqlUpdateA
                Else
                    sqlUpdateB = sqlUpdateA
                End If
                If sliceCounter = sliceOfSql Then
                    fieldsSep = ""
                    sqlUpdateA = ""
                End If

            End If
marker1:
        Next

        identityField = objDataRow.IdentityField

        identityValue = GetKeyValue(objDataRow, identityField)
        ' The identity value is unquoted here, as in DeleteRow, so IdentityField must name a
        ' numeric column.
        identityWhereClause = " where " & identityField & " =  " & identityValue & " "


        ' Each statement runs only when found is True. ExecuteUpdate retries and reports OLE DB
        ' errors itself, and PutRow returns True regardless.
        If sqlUpdateF.Length <> 0 Then
            sqlUpdateA = sqlUpdateStart & sqlUpdateF & " " & identityWhereClause
            Common.ProgrammersModeVariables.TestingTimer3.RestartTimer()
            If found = True Then ExecuteUpdate(sqlUpdateA)
        End If

        If sqlUpdateB.Length <> 0 Then
            Common.ProgrammersModeVariables.myDebugLine("UPDATE", "-- " & Me.Name & " - Two statements ")
            sqlUpdateA = sqlUpdateStart & sqlUpdateB & " " & identityWhereClause
            Common.ProgrammersModeVariables.TestingTimer3.RestartTimer()
            If found = True Then ExecuteUpdate(sqlUpdateA)
        End If
        ' For Alternate Tables, do a separate sql for each actual field found
        If ProgrammersModeVariables.AdditionalTables Then
            If Not actualFields Is Nothing Then
                Dim myValueObj As Object
                Dim sql2 As String
                Dim GBCode As String

                Dim myKey1Value, myKey2Value As String

                Dim props2() As System.Reflection.PropertyInfo

                ' Each AT_ column is written separately. Its current value is looked up by name
                ' and dropped when origValues shows it unchanged or when it is Nothing. Otherwise
                ' it is quoted if it is a string and sent with the table, field and gbcode parsed
                ' from the name: AT_GB_GC1_TEXT1 sets TEXT1 in the GB table where gbcode = 'GC1'.
                For Each column As String In actualFields
                    myValueObj = Nothing

                    props2 = objDataRow.GetType.GetProperties
                    For Each prop2 In props2
                        If prop2.Name.ToString.ToUpper = column Then
                            myValueObj = prop2.GetValue(objDataRow, Nothing)
                            Exit For
                        End If
                    Next
                    If origValues IsNot Nothing Then
                        Dim found2 As Boolean = False
                        For Each info As Common.CommonSpace.ArrayInfoElement In origValues
                            If column = info.PropertyName.ToUpper Then
                                If info.Data <> myValueObj Then
                                    found2 = True

                                    Exit For
                                End If
                            End If
                        Next
                        If found2 = False Then
                            myValueObj = Nothing
                        End If
                    End If
                    If myValueObj Is Nothing Then
                        Continue For
                    End If
                    GBCode = ""
                    Select Case myValueObj.GetType.ToString
                        Case "System.String"
                            GBCode = "'" & CType(myValueObj, String).Replace("'", "''") & "'"
                        Case "System.Decimal", "System.Double", "System.Int32"
                            GBCode = "" & myValueObj.ToString & ""

                        Case Else
                            MsgBox("error in putrow AD: " & myValueObj.GetType.ToString)
                    End Select


                    myKey1Value = objDataRow.GetValueByProperty(objDataRow.Key1Name)
                    myKey2Value = objDataRow.GetValueByProperty(objDataRow.Key2Name)
                    ' AT_GB_GC1_ACTUALNAME

                    If objDataRow.KeyCount = 2 Then

                        sql2 = "update " & GetAlternateTableName(GetAlternateTableCode(column)) & " set " & GetAlternateTableField(column) & " = " & GBCode & " where slipid = " & myKey2Value & " and " & objDataRow.Key1Name & " = '" & Replace(myKey1Value, "'", "''") & "' and gbcode = '" & GetAlternateTableRow(column) & "'"

                    Else
                        sql2 = "update " & GetAlternateTableName(GetAlternateTableCode(column)) & " set " & GetAlternateTableField(column) & " = " & GBCode & " where " & objDataRow.Key1Name & " = '" & Replace(myKey1Value, "'", "''") & "' and gbcode = '" & GetAlternateTableRow(column) & "'"
                    End If
                    ' ExecuteSQL supplies the retries and error display. These updates run even
                    ' when found is False, because each one is filtered by its own comparison
                    ' above.
                    ExecuteSQL(sql2)

                Next
            End If
        End If

        Common.Globals.SetCultureToUser()
        Return True
    End Function

    ''' <summary>
    ''' Deletes the row of tableName whose IdentityField equals the object's identity value, then
    ''' re-selects that key until no row comes back. Returns False only when ExecuteDelete reported
    ''' an exception. The check query repeats immediately, with no pause or limit, while the row is
    ''' still visible.
    ''' </summary>
    Public Function DeleteRow(ByVal objDataRow As Object) As Boolean
        dlu()
        Dim mySQL As String

        Dim dSet As DataSet

        Dim identityField As String
        Dim identityValue As String
        Dim identitySQL As String

        mySQL = "Delete from " & objDataRow.tableName

        identityField = objDataRow.IdentityField

        identityValue = GetKeyValue(objDataRow, identityField)
        identitySQL = " where  " & identityField & " =  " & identityValue & " "


        mySQL = mySQL & " " & identitySQL


        If Not ExecuteDelete(mySQL) Then Return False


        Do
            dSet = New DataSet
            CreateDataSet(dSet, objDataRow.tableName, "select " & identityField & " from " & objDataRow.tableName & identitySQL)

            ' A select that leaves no table in dSet also ends the loop; CreateDataSet has already
            ' shown its own error in that case.
            If dSet.Tables.Count = 1 Then
                If dSet.Tables(0).Rows.Count > 0 Then
                    Continue Do
                End If
            End If
            Exit Do
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Inserts myRow as a new record through a DataAdapter. An empty select (where 1=0) supplies
    ''' the table's schema, and a new DataRow is filled from properties that start with _ or match a
    ''' key name. For Access, a command builder writes the row and the generated identity is copied
    ''' back into myRow. For DatabaseType.Sql the row is only added to the local DataTable. Any
    ''' exception is shown and ends the call; the loop body runs once.
    ''' </summary>
    Public Function AddRow(ByVal myRow As Object) As Boolean
        dlu()
        Dim tableName As String = myRow.tablename
        Do
            Try
                If Me.IsConnectionOpen = False Then OpenConnection()
                'Try to create a DataTable
                Dim dSet As New DataSet
                Dim oDataTable As DataTable
                Dim oDataRow As DataRow
                Dim strSQL As String = "SELECT * FROM " & tableName & " where 1=0;"
                ' Cnx is used directly as an OleDbConnection, so this path needs the OLE DB
                ' factory.
                Dim oDb As OleDb.OleDbConnection = Me.Cnx
                'Use a DataAdapter to fill via a SQL statement
                Dim oAdapter As New OleDb.OleDbDataAdapter(strSQL, oDb)
                oAdapter.Fill(dSet, tableName)
                oDataTable = dSet.Tables(tableName)

                'Make a new DataRow
                oDataRow = oDataTable.NewRow()
                Dim myKey1Name, myKey2Name As String
                Dim props() As System.Reflection.PropertyInfo
                Dim prop As System.Reflection.PropertyInfo
                Dim propName As String
                Dim propValue As Object

                myKey1Name = myRow.key1name.ToString.ToUpper
                myKey2Name = myRow.key2name.ToString.ToUpper

                props = myRow.GetType.GetProperties

                For Each prop In props

                    propName = prop.Name.ToUpper
                    If prop.Name.StartsWith("_") Or propName = myKey1Name Or propName = myKey2Name Then
                        Dim DataType As String = prop.PropertyType.ToString
                        If DataType = "System.String" Then
                            If prop.GetValue(myRow, Nothing) Is Nothing = False Then
                                oDataRow(GetFieldName(prop.Name)) = CType(prop.GetValue(myRow, Nothing).ToString, String)
                            Else
                                oDataRow(GetFieldName(prop.Name)) = ""
                            End If

                        ElseIf DataType = "System.Double" Or DataType = "System.Int32" Or DataType = "System.Decimal" Or DataType = "System.Single" Then

                            ' Numbers, and Booleans as "True " or "False " with a trailing space,
                            ' are stored as strings and left to the DataColumn to convert to its
                            ' own type on assignment.
                            oDataRow(GetFieldName(prop.Name)) = CStr(prop.GetValue(myRow, Nothing))


                        ElseIf DataType = "System.Boolean" Then
                            oDataRow(GetFieldName(prop.Name)) = IIf(CType(prop.GetValue(myRow, Nothing) = True, Boolean), "True", "False") & " "


                        ElseIf DataType = "System.DateTime" Then
                            oDataRow(GetFieldName(prop.Name)) = CType(prop.GetValue(myRow, Nothing), Date)

                        Else
                            MsgBox("Missing one: " & prop.Name & " " & prop.GetValue(myRow, Nothing).GetType.ToString)

                        End If

                    End If

                Next
                'Add  the row to the DataTable
                oDataTable.Rows.Add(oDataRow)

                If Me.DbType = DatabaseType.Access Then
                    'Now do a DataAdapter Update to write the new row to database
                    Dim oCmdBuilder As New OleDb.OleDbCommandBuilder(oAdapter)
                    ' Square-bracket quoting lets the generated INSERT handle column names with
                    ' spaces or reserved words.
                    oCmdBuilder.QuotePrefix = "["
                    oCmdBuilder.QuoteSuffix = "]"
                    ' MSAccess autonumber column - the new identity value is read back
                    ' after the insert in OnRowUpdatedOLE
                    oAdapter.InsertCommand = oCmdBuilder.GetInsertCommand()

                    ' The handler is attached to this call's own adapter, so it fires only for
                    ' this insert. IdentityKey must be set before Update because OnRowUpdatedOLE
                    ' reads it.
                    AddHandler oAdapter.RowUpdated, AddressOf OnRowUpdatedOLE
                    IdentityKey = myRow.IdentityField
                    oAdapter.Update(dSet, tableName)
                    ' OnRowUpdatedOLE has written the new identity into oDataRow during Update;
                    ' SetKeyValue copies it onto myRow.
                    Dim x1 As Integer = oDataRow.Item(IdentityKey)
                    SetKeyValue(myRow, IdentityKey, x1)
                    oAdapter.Dispose()
                    oCmdBuilder.Dispose()
                    oAdapter = Nothing
                    oCmdBuilder = Nothing
                End If
                oDataTable.Dispose()
                dSet.Dispose()
                oDataTable = Nothing
                oDataRow = Nothing
                dSet = Nothing
                Exit Do

            Catch ex As Exception
                RemoteClass.ShowErrorMessage(ex, "Table: " & tableName)
                Exit Do
            Finally
                If Me.ConnectionType = ConnectionStateType.Automatic Then CloseConnection()
            End Try

        Loop
    End Function
    ''' <summary>
    ''' Wraps str in apostrophes without escaping. Callers double any apostrophes first, as PutRow
    ''' does.
    ''' </summary>
    Public Shared Function SQLStringValue(ByVal str As String) As String
        Return "'" & str & "'"
    End Function

    ''' <summary>
    ''' Strips one leading underscore: _Name gives Name, __Name gives _Name, and Name stays Name.
    ''' </summary>
    Public Shared Function GetFieldName(ByVal fieldName As String) As String
        If fieldName.StartsWith("_") Then
            Return fieldName.Substring(1)
        Else
            Return fieldName
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive property lookup on objRow. Returns Nothing when no property has the name.
    ''' </summary>
    Public Function GetKeyValue(ByVal objRow As Object, ByVal fieldName As String) As Object
        dlu()
        Dim myValueObj As Object = Nothing
        Dim propName As String
        Dim props() As System.Reflection.PropertyInfo
        Dim prop As System.Reflection.PropertyInfo
        propName = fieldName.ToUpper

        props = objRow.GetType.GetProperties
        For Each prop In props
            If prop.Name.ToUpper = propName Then
                myValueObj = prop.GetValue(objRow, Nothing)
                Exit For
            End If
        Next
        Return myValueObj
    End Function

    ''' <summary>
    ''' Sets the first property whose name matches case-insensitively, and that property must accept
    ''' an Integer. Returns True even when no property matches.
    ''' </summary>
    Public Function SetKeyValue(ByVal myRow As Object, ByVal fieldName As String, ByVal value As Integer) As Boolean
        dlu()
        Dim propName As String = fieldName.ToUpper
        Dim props() As System.Reflection.PropertyInfo
        Dim prop As System.Reflection.PropertyInfo
        props = myRow.GetType.GetProperties
        For Each prop In props
            If prop.Name.ToUpper = propName Then
                prop.SetValue(myRow, value, Nothing)
                Exit For
            End If
        Next
        Return True
    End Function
#End Region

#Region "OLE Events"
    Private Sub OnRowUpdatedOLE(ByVal sender As Object, ByVal args As OleDb.OleDbRowUpdatedEventArgs)
        dlu()
        Dim cmd As New OleDbCommand("SELECT @@IDENTITY", Cnx)
        Dim noCopies As Integer

        If args.StatementType = StatementType.Insert Then

            noCopies = CInt(cmd.ExecuteScalar())
            args.Row.Item(IdentityKey) = noCopies
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Stamps DateLastUsed with the current time; many public operations call it first.
    ''' </summary>
    Private Sub dlu()
        Me.DateLastUsed = Now
    End Sub
    ''' <summary>
    ''' Lets callers refresh DateLastUsed without running a command.
    ''' </summary>
    Public Sub SetDLU()
        dlu()
    End Sub

#Region "Properties"

    Enum DatabaseType
        Access
        [Sql]
    End Enum

    ''' <summary>
    ''' Automatic closes the connection after each command, which also commits Jet's writes; Manual
    ''' leaves it open until CloseConnection. Callers name the two kinds in many ways: each name
    ''' below is one of them.
    ''' </summary>
    Enum ConnectionStateType
        Automatic
        Manual
        ''' <summary>
        ''' Each alias below equals Automatic or Manual, so comparisons cannot tell them apart:
        ''' setting ConnectionType to Close behaves exactly like Automatic, and ForceOpen exactly
        ''' like Manual.
        ''' </summary>
        Alternate = Automatic
        AnyTransactionShouldCommit = Automatic
        auto = Automatic
        Close = Automatic
        Closed = Automatic
        ClosedConnection = Automatic
        Commitment = Automatic
        dbCrud = Automatic
        [Default] = Automatic
        Direct = Automatic
        ForcedClosed = Automatic
        Local = Automatic
        NewConnection = Automatic
        None = Automatic
        Normal = Automatic
        NormalConnection = Automatic
        NoTransaction = Automatic
        OnDemand = Automatic
        Sql = Automatic
        Table = Automatic
        TaxSlip = Automatic
        Temporary = Automatic
        Transient = Automatic
        Consolidated = Manual
        cstExclusive = Manual
        cstOpen = Manual
        ForceOpen = Manual
        HighLevelOpen = Manual
        KeepOpen = Manual
        LongDuration = Manual
        LongLived = Manual
        NewDedicatedUnMolested = Manual
        Open = Manual
        opened = Manual
        OpenOnly = Manual
        Persistent = Manual
        PersistentTypeCreateOnCalled = Manual
        PrimaryDatabase = Manual
        PRIME = Manual
        R13CreationLock = Manual
        ServerSide = Manual
        ShareableConnection = Manual
        TaxslipUseExisting = Manual
        UseExistingConnection = Manual
        WithoutTimeOut = Manual
        ZaltanoConnectionTaxSlip = Manual
        ZaltanoConnectionTaxslipNoCommit = Manual
    End Enum

#Region "DR Connection Properties"

    ''' <summary>
    ''' Exposes the reader connection used by GetDR. Assigning it does not change
    ''' IsConnectionOpenDR.
    ''' </summary>
    Public Property DbConnectionDR() As IDbConnection
        Get
            Return CnxDR
        End Get
        Set(ByVal Value As IDbConnection)
            CnxDR = Value
        End Set
    End Property

    ''' <summary>
    ''' Tracks whether CnxDR is open. OpenConnectionDR and CloseConnectionDR rely on this flag
    ''' rather than on the connection's own State.
    ''' </summary>
    Public Property IsConnectionOpenDR() As Boolean
        Get
            Return m_IsConnectionOpenDR
        End Get
        Set(ByVal Value As Boolean)
            m_IsConnectionOpenDR = Value
        End Set
    End Property

    Private CnxDR As IDbConnection
    Private m_IsConnectionOpenDR As Boolean

#End Region

#Region "DR Connection Methods"

    ''' <summary>
    ''' Closes the reader and then CnxDR itself, so any other reader on CnxDR loses its connection
    ''' too.
    ''' </summary>
    Public Sub CloseDR(ByVal dr As Data.IDataReader)
        dr.Close()
        CloseConnectionDR()
    End Sub

    ''' <summary>
    ''' Opens CnxDR on first use and runs the query there rather than on Cnx, so Execute methods can
    ''' use Cnx while the reader is open. Release the reader with CloseDR.
    ''' </summary>
    Public Function GetDR(ByVal ssql As String) As Data.IDataReader
        ' For SQL Server CE it only allows 1 open connection at a time
        If IsConnectionOpenDR = False Then OpenConnectionDR()
        Dim cmd As New OleDbCommand(ssql, CnxDR)
        Dim dr As OleDbDataReader

        dr = cmd.ExecuteReader()

        Return dr

    End Function

    ''' <summary>
    ''' Closes only a reader from GetDR_; Cnx stays open.
    ''' </summary>
    Public Sub CloseDR_(ByVal dr As Data.IDataReader)
        dr.Close()
    End Sub

    ''' <summary>
    ''' Runs a reader on the main Cnx, opening it if needed, so the reader shares the connection
    ''' that the Execute methods use.
    ''' </summary>
    Public Function GetDR_(ByVal ssql As String) As Data.IDataReader
        dlu()
        If IsConnectionOpen = False Then OpenConnection()
        Dim cmd As New OleDbCommand(ssql, Cnx)
        Dim dr As OleDbDataReader

        dr = cmd.ExecuteReader()

        Return dr

    End Function

    ''' <summary>
    ''' Same as GetDR_, except that it does not stamp DateLastUsed.
    ''' </summary>
    Public Function GetDR_ORIG(ByVal ssql As String) As Data.IDataReader
        If IsConnectionOpen = False Then OpenConnection()
        Dim cmd As New OleDbCommand(ssql, Cnx)
        Dim dr As OleDbDataReader

        dr = cmd.ExecuteReader()

        Return dr

    End Function

    ''' <summary>
    ''' Opens CnxDR from the plain connection string, ignoring Exclusive. A password error retries
    ''' once with the password string and rethrows on failure. Any other OLE DB error throws
    ''' MyOLEDbException at once, with no retries. HasPassword is not updated here.
    ''' </summary>
    Public Function OpenConnectionDR() As Boolean

        If IsConnectionOpenDR = True Then Exit Function

        Dim allTimeStart As New Common.OurTimer

        allTimeStart.StartTimer()
        allTimeStart.RestartTimer()

        Try

            CnxDR = Factory.CreateConnection(Factory.ConnectionString)

            CnxDR.Open()
            Common.ProgrammersModeVariables.myDebugLine("Connection_OpenDR", ">Open DR. " & m_CurrentDatabasePath & " (" & allTimeStart.AllTimeAsString & ")")
            IsConnectionOpenDR = True
        Catch ex As OleDb.OleDbException

            ' If a password is required, retry with the password connection string.
            If ex.Message.ToLower.Contains("password") Or ex.Message.ToLower.Contains("mot de passe") Then


                CnxDR.ConnectionString = Factory.ConnectionStringWithPassword

                Try
                    CnxDR.Open()
                    IsConnectionOpenDR = True
                Catch exx As OleDb.OleDbException
                    Throw
                End Try
            Else
                Dim error1 As New MyOLEDbException
                error1.InvalidPassword = False
                error1.ConnectionString = CnxDR.ConnectionString
                Throw error1
            End If
        End Try


    End Function

    ''' <summary>
    ''' Does nothing when CnxDR was never created or is already marked closed. Ownership and
    ''' KeepConnectionOpen are not consulted here.
    ''' </summary>
    Public Function CloseConnectionDR() As Boolean
        If CnxDR Is Nothing Then Exit Function
        If IsConnectionOpenDR = False Then Exit Function


        Dim allTimeStart As New Common.OurTimer

        allTimeStart.StartTimer()
        allTimeStart.RestartTimer()

        CnxDR.Close()
        Common.ProgrammersModeVariables.myDebugLine("Connection_CloseDR", ">Close DR " & Name & ". " & m_CurrentDatabasePath & " (" & allTimeStart.AllTimeAsString & ")")
        IsConnectionOpenDR = False
    End Function

#End Region


    ''' <summary>
    ''' OpenConnection reads this on each open to choose the exclusive connection strings; changing
    ''' it does not affect a connection that is already open.
    ''' </summary>
    Public Property Exclusive() As Boolean
        Get
            Return (m_Exclusive)
        End Get
        Set(ByVal Value As Boolean)
            m_Exclusive = Value
        End Set
    End Property
    ''' <summary>
    ''' Set by OpenConnection. CloseConnection reads it on DTMain and DTMainP to choose the
    ''' connection string for the spare.
    ''' </summary>
    Public Property HasPassword() As Boolean
        Get
            Return (m_HasPassword)
        End Get
        Set(ByVal Value As Boolean)
            m_HasPassword = Value
        End Set
    End Property
    Public Property DateLastUsed() As System.DateTime
        Get
            Return (m_DateLastUsed)
        End Get
        Set(ByVal Value As DateTime)
            m_DateLastUsed = Value
        End Set
    End Property
    Public Property KeepConnectionOpen() As Boolean
        Get
            Return (m_KeepConnectionOpen)
        End Get
        Set(ByVal Value As Boolean)
            m_KeepConnectionOpen = Value
        End Set
    End Property
    ''' <summary>
    ''' Selects special behaviour: DTMAIN and DTMAINP use the spare connection (exact,
    ''' case-sensitive match), and DTMETADATAD and DTMETADATAR get the Trust file swap
    ''' (case-insensitive match).
    ''' </summary>
    Public Property Name() As String
        Get
            Return (m_Name)
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property CurrentDatabasePath() As String
        Get
            Return (m_CurrentDatabasePath)
        End Get
        Set(ByVal Value As String)
            m_CurrentDatabasePath = Value
        End Set
    End Property
    Public Property DbConnection() As IDbConnection
        Get
            Return Cnx
        End Get
        Set(ByVal Value As IDbConnection)
            Cnx = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only by OpenConnection and CloseConnection; the methods here test this flag and do not
    ''' read Cnx.State.
    ''' </summary>
    Public Property IsConnectionOpen() As Boolean
        Get
            Return m_IsConnectionOpen
        End Get
        Set(ByVal Value As Boolean)
            m_IsConnectionOpen = Value
        End Set
    End Property
    ''' <summary>
    ''' Values outside the enum fall back to Access. This setter does not change the factory chosen
    ''' in the constructor.
    ''' </summary>
    Public Property DbType() As DatabaseType
        Get
            Return m_DbType
        End Get
        Set(ByVal Value As DatabaseType)
            Select Case Value
                Case DatabaseType.Access, DatabaseType.Sql
                    m_DbType = Value
                Case Else
                    m_DbType = DatabaseType.Access
            End Select
        End Set
    End Property
    Public Property ConnectionType() As ConnectionStateType
        Get
            Return m_ConnectionType
        End Get
        Set(ByVal Value As ConnectionStateType)
            m_ConnectionType = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored on the factory, not here; reads and writes go through the Factory set in the
    ''' constructor.
    ''' </summary>
    Public Property Txn() As IDbTransaction
        Get
            Return Factory.Txn
        End Get
        Set(ByVal Value As IDbTransaction)
            Factory.Txn = Value
        End Set
    End Property

    Private m_DbType As DatabaseType
    ''' <summary>
    ''' True when the object was constructed without a transaction; only then does CloseConnection
    ''' close Cnx.
    ''' </summary>
    Private m_IsOwner As Boolean
    Private m_ConnectionType As ConnectionStateType
    ''' <summary>
    ''' Creates connections, commands and adapters, and holds FileName, the connection strings and
    ''' Txn for the chosen database type.
    ''' </summary>
    Private Factory As DbFactory
    ''' <summary>
    ''' The main connection, either made by OpenConnection or taken over from
    ''' DataAccessInterface.CnxSpare.
    ''' </summary>
    Private Cnx As Data.IDbConnection
    Private m_IsConnectionOpen As Boolean
    Private m_CurrentDatabasePath As String
    Private m_Name As String = ""
    Private m_KeepConnectionOpen As Boolean = False
    Private m_Exclusive As Boolean = False
    Private m_HasPassword As Boolean = False
    ''' <summary>
    ''' Starts at construction time; dlu refreshes it.
    ''' </summary>
    Private m_DateLastUsed As DateTime = Now
    ''' <summary>
    ''' Identity column name handed from AddRow to OnRowUpdatedOLE for the insert in progress.
    ''' </summary>
    Private IdentityKey As Object
#End Region

End Class

End Namespace
