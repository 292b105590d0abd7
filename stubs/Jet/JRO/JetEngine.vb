' Stand-in for the COM class JRO.JetEngine (Microsoft Jet and Replication Objects). Only
' CompactDatabase, which the program calls: it writes a compacted copy of the source data file to
' the destination with SQLite's VACUUM INTO (the files are SQLite files, see the Jet stand-in in
' ../ADODB). Errors come as COMException, as from the COM class.
Imports System.Runtime.InteropServices

Namespace JRO
    <ProgId("JRO.JetEngine")>
    Public Class JetEngine

        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            Dim source As New OleDb.OleDbConnection(SourceConnection)
            Dim target As String = OleDb.OleDbConnection.LocalPath(New OleDb.OleDbConnection(Destconnection).DataSource)
            If target = "" Then Throw New COMException("The destination names no data source.", -2147217887)
            If IO.File.Exists(target) Then Throw New COMException("Database already exists.", -2147217897)
            Try
                source.Open()
                Using cmd As New OleDb.OleDbCommand("VACUUM INTO '" & target.Replace("'", "''") & "'", source)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As OleDb.OleDbException
                Throw New COMException(ex.Message, ex.ErrorCode)
            Finally
                source.Close()
            End Try
        End Sub
    End Class
End Namespace
