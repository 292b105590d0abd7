' Supplies concrete DbFactory implementations that hand out provider-specific ADO.NET objects
' behind the interface types IDbConnection, IDbCommand, IDbDataAdapter and IDbDataParameter.
' AccessFactory builds OLE DB connection strings from FileName and wraps the OleDb connection,
' command, adapter and parameter classes. Both constructors are protected, so instances come from
' the shared Create methods. FileName must be set before any connection-string property is read,
' since every AccessFactory string embeds it.
Imports OleDb

Namespace DT
Public Class AccessFactory
    Inherits DbFactory

    ''' <summary>
    ''' Returns the instance typed as the base DbFactory, so calling code stays provider-neutral.
    ''' </summary>
    Public Shared Function CreateAccessDT() As DbFactory
        Return New AccessFactory
    End Function

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Property Txn() As IDbTransaction
        Get
            Return m_Txn
        End Get
        Set(ByVal value As IDbTransaction)
            m_Txn = value
        End Set
    End Property
    ''' <summary>
    ''' The setter narrows the IDbTransaction to OleDbTransaction, so assigning a transaction from
    ''' another provider throws InvalidCastException.
    ''' </summary>
    Private m_Txn As OleDbTransaction


    Public Overrides Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property
    Private m_FileName As String

    ''' <summary>
    ''' "Mode=Share Exclusive" asks the provider to open the file so no other connection can share
    ''' it. The path is quoted so spaces or semicolons in it survive; for example, FileName C:\my
    ''' data\a.mdb yields Data Source="C:\my data\a.mdb".
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionStringExclusive() As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                   "Mode=Share Exclusive;" & _
                   "Data Source=""" & FileName & """"
        End Get
    End Property


    ''' <summary>
    ''' This is the shared-mode string: no Mode key, so the provider's default sharing applies.
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionString() As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                   "Data Source=""" & FileName & """"
        End Get
    End Property


    ''' <summary>
    ''' This is the same as ConnectionString plus the provider's database-password key, for files
    ''' protected by a password.
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionStringWithPassword() As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                    "Data Source=" & """" & FileName & """" & ";" & _
                    "Jet OLEDB:Database Password=<DATABASE_PASSWORD>"
        End Get
    End Property
    ''' <summary>
    ''' This combines exclusive mode with the password key; it is the password counterpart of
    ''' ConnectionStringExclusive.
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionStringWithPasswordExclusive() As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                   "Mode=Share Exclusive;" & _
                   "Data Source=""" & FileName & """" & ";" & _
                   "Jet OLEDB:Database Password=<DATABASE_PASSWORD>"
        End Get
    End Property
    ''' <summary>
    ''' The command has no connection, so the caller must attach one to the adapter's SelectCommand
    ''' before filling.
    ''' </summary>
    Public Overrides Function CreateAdapter(ByVal commandText As String) As IDbDataAdapter
        Return New OleDbDataAdapter(New OleDbCommand(commandText))
    End Function

    Public Overrides Function CreateAdapter(ByVal dbCmd As IDbCommand) As IDbDataAdapter
        ' CType throws InvalidCastException when dbCmd is not an OleDbCommand.
        Return New OleDbDataAdapter(CType(dbCmd, OleDbCommand))
    End Function

    Public Overrides Function CreateCommand(ByVal commandText As String) As IDbCommand
        Return New OleDbCommand(commandText)
    End Function


    Public Overrides Function CreateConnection(ByVal connectionString As String) As IDbConnection
        Return New OleDbConnection(connectionString)
    End Function

    Public Overrides Function CreateParameter() As IDbDataParameter
        Return New OleDbParameter()
    End Function

    ''' <summary>
    ''' Debug.Assert only fires in debug builds; in release builds a Nothing argument returns
    ''' Nothing, and a non-OleDbParameter throws InvalidCastException.
    ''' </summary>
    Public Overrides Function GetParameterValue(ByVal parameter As Object) As Object
        Debug.Assert(Not parameter Is Nothing)
        If parameter Is Nothing Then Return Nothing
        Return CType(parameter, OleDbParameter).Value
    End Function

    Public Overrides Function CreateParameter(ByVal name As String, ByVal value As Object) As IDbDataParameter
        ' OleDbParameter infers its DbType from the runtime type of value.
        Return New OleDbParameter(name, value)
    End Function


    ''' <summary>
    ''' OLE DB binds parameters by position ("?" placeholders), so call order matters more than
    ''' name; Size bounds variable-length values such as strings.
    ''' </summary>
    Public Overrides Function CreateParameter(ByVal name As String, ByVal type As DbType, ByVal size As Integer) As IDbDataParameter
        Dim p As New OleDbParameter()
        p.ParameterName = name
        p.DbType = type
        p.Size = size
        Return p
    End Function
End Class

Public Class SQLFactory
    Inherits DbFactory

    ''' <summary>
    ''' Returns a new SQLFactory typed as DbFactory; the protected constructor makes this the entry
    ''' point.
    ''' </summary>
    Public Shared Function CreateSQLDT() As DbFactory
        Return New SQLFactory
    End Function

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property ConnectionStringExclusive() As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ConnectionStringWithPasswordExclusive() As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ConnectionString() As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ConnectionStringWithPassword() As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Function CreateAdapter(ByVal commandText As String) As IDbDataAdapter
        Return Nothing
    End Function

    Public Overrides Function CreateAdapter(ByVal dbCmd As IDbCommand) As IDbDataAdapter
        Return Nothing
    End Function

    Public Overrides Function CreateCommand(ByVal commandText As String) As IDbCommand
        Return Nothing
    End Function

    Public Overrides Function CreateConnection(ByVal connectionString As String) As IDbConnection
        Return Nothing
    End Function

    Public Overrides Function CreateParameter() As IDbDataParameter
        Return Nothing
    End Function

    Public Overrides Function CreateParameter(ByVal name As String, ByVal value As Object) As IDbDataParameter
        Return Nothing
    End Function

    Public Overrides Function CreateParameter(ByVal name As String, ByVal type As DbType, ByVal size As Integer) As IDbDataParameter
        Return Nothing
    End Function

    Public Overrides Property FileName() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property
    Private m_FileName As String


    Public Overrides Function GetParameterValue(ByVal parameter As Object) As Object
        Return Nothing
    End Function


    Public Overrides Property Txn() As IDbTransaction
        Get
            Return Nothing
        End Get
        Set(ByVal value As IDbTransaction)
            m_Txn = value
        End Set
    End Property

    Private m_Txn As OleDbTransaction
End Class

End Namespace
