Namespace DT
''' <summary>
''' What DataAccess asks of a database kind: its connection strings for the file, and the
''' connection, command, adapter and parameter objects that go with it. AccessFactory and
''' SQLFactory fill it in.
''' </summary>
Public MustInherit Class DbFactory

    Protected Sub New()
    End Sub

    Public MustOverride Property Txn() As IDbTransaction
    Public MustOverride Property FileName() As String
    Public MustOverride ReadOnly Property ConnectionString() As String
    Public MustOverride ReadOnly Property ConnectionStringExclusive() As String
    Public MustOverride ReadOnly Property ConnectionStringWithPassword() As String
    Public MustOverride ReadOnly Property ConnectionStringWithPasswordExclusive() As String
    Public MustOverride Function CreateAdapter(ByVal commandText As String) As IDbDataAdapter
    Public MustOverride Function CreateAdapter(ByVal dbCmd As IDbCommand) As IDbDataAdapter
    Public MustOverride Function CreateCommand(ByVal commandText As String) As IDbCommand
    Public MustOverride Function CreateConnection(ByVal connectionString As String) As IDbConnection
    Public MustOverride Function CreateParameter() As IDbDataParameter
    Public MustOverride Function CreateParameter(ByVal name As String, ByVal value As Object) As IDbDataParameter
    Public MustOverride Function CreateParameter(ByVal name As String, ByVal type As DbType, ByVal size As Integer) As IDbDataParameter
    Public MustOverride Function GetParameterValue(ByVal parameter As Object) As Object
End Class
End Namespace
