''' <summary>
''' Exception that carries the connection string involved and an invalid-password flag, both set
''' through plain properties after construction; it declares no constructor, so only the
''' parameterless one exists.
''' </summary>
Public Class MyOLEDbException
    Inherits Exception
    Private m_ConnectionString As String
    Private m_InvalidPassword As Boolean

    Public Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal value As String)
            m_ConnectionString = value
        End Set
    End Property
    
    Public Property InvalidPassword() As Boolean
        Get
            Return m_InvalidPassword
        End Get
        Set(ByVal value As Boolean)
            m_InvalidPassword = value
        End Set
    End Property
End Class
