' Stand-in for the COM classes ADOX.Catalog and ADODB.Connection (Microsoft ADO Ext. for DDL and
' Security), found by CreateObject("ADOX.Catalog") through the class's full name. Catalog.Create
' makes a new, empty data file (an SQLite file, see OleDb.vb) and leaves its connection open as
' ActiveConnection, as ADOX does; only the members the program calls are here.
Imports System.Runtime.InteropServices

Namespace ADOX
    <ProgId("ADOX.Catalog")>
    Public Class Catalog
        Private m_Connection As ADODB.Connection

        Public ReadOnly Property ActiveConnection As ADODB.Connection
            Get
                Return m_Connection
            End Get
        End Property

        ''' <summary>Creates the file named by Data Source; an existing file is an error.</summary>
        Public Function Create(ByVal connectString As String) As Object
            Dim cn As New OleDb.OleDbConnection(connectString)
            Dim path As String = OleDb.OleDbConnection.LocalPath(cn.DataSource)
            If path = "" Then Throw New COMException("The connection string names no data source.", -2147217887)
            If IO.File.Exists(path) Then Throw New COMException("Database already exists.", -2147217897)
            Using fs As IO.FileStream = IO.File.Create(path)
            End Using
            cn.Open()
            ' An empty file is a database already; this writes its header.
            Using cmd As New OleDb.OleDbCommand("VACUUM", cn)
                cmd.ExecuteNonQuery()
            End Using
            m_Connection = New ADODB.Connection(cn)
            Return m_Connection
        End Function
    End Class
End Namespace

Namespace ADODB
    <ProgId("ADODB.Connection")>
    Public Class Connection
        Private m_Connection As OleDb.OleDbConnection

        Public Sub New()
        End Sub

        Friend Sub New(ByVal connection As OleDb.OleDbConnection)
            m_Connection = connection
        End Sub

        Public ReadOnly Property ConnectionString As String
            Get
                Return If(m_Connection Is Nothing, "", m_Connection.ConnectionString)
            End Get
        End Property

        Public Sub Close()
            If m_Connection IsNot Nothing Then m_Connection.Close()
        End Sub
    End Class
End Namespace
