''' <summary>
''' Holds a company number, an integer ID, an overrides string and an amended flag on top of Crud,
''' with InitFields resetting all of them except the ID.
''' </summary>
Public Class R15SA_Schedule_Fields : Inherits Crud

    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 until set, and InitFields leaves it unchanged.
    ''' </summary>
    Private m_R15SA_ID As Integer
    Public Property R15SA_ID() As Integer
        Get
            Return m_R15SA_ID
        End Get
        Set(ByVal Value As Integer)
            m_R15SA_ID = Value
        End Set
    End Property

    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Private m_Amended As Boolean
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal Value As Boolean)
            m_Amended = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the two strings to empty text rather than Nothing, so callers reading them after a
    ''' reset get "" instead of a null reference.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False

    End Sub
End Class
