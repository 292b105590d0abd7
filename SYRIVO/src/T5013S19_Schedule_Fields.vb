''' <summary>
''' Holds the stored values of one T5013S19 row as plain pass-through properties on the Crud base
''' class: the company key, the identity, the override text, an amended flag and a name to print.
''' </summary>
Public Class T5013S19_Schedule_Fields
    Inherits Crud

    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Private m_T5013S19_ID As Int32
    Public Property T5013S19_ID() As Int32
        Get
            Return m_T5013S19_ID
        End Get
        Set(ByVal value As Int32)
            m_T5013S19_ID = value
        End Set
    End Property

    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    Private m_Amended As Boolean
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal value As Boolean)
            m_Amended = value
        End Set
    End Property

    Private m_Name1ToPrint As String
    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal value As String)
            m_Name1ToPrint = value
        End Set
    End Property

    ''' <summary>
    ''' Resets every field except T5013S19_ID to an empty string or False. T5013S19Schedule calls it
    ''' from its constructor and from BeforeAdd.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        m_Name1ToPrint = ""

    End Sub
End Class
