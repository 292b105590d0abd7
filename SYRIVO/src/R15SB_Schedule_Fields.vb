
''' <summary>
''' Holds one schedule record as plain backing fields behind matching properties: a company number,
''' an identity value, an overrides string, an amended flag and three decimal totals. The class
''' inherits Crud, and InitFields resets the record for reuse. Each property just reads or writes
''' its own field, with no checks or side effects.
''' </summary>
Public Class R15SB_Schedule_Fields

    Inherits Crud

    Private m_CompanyNumber As String
    ''' <summary>
    ''' InitFields does not reset this identity value, so a reset record keeps whatever ID it was
    ''' last given.
    ''' </summary>
    Private m_R15SB_ID As Integer
    Private m_Overrides As String
    Private m_Amended As Boolean

    Private m_Total10 As Decimal
    Private m_Total11 As Decimal
    Private m_Total12 As Decimal

    Sub New()
    End Sub

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Public Property R15SB_ID() As Integer
        Get
            Return m_R15SB_ID
        End Get
        Set(ByVal value As Integer)
            m_R15SB_ID = value
        End Set
    End Property

    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal value As Boolean)
            m_Amended = value
        End Set
    End Property

    Public Property _Total10() As Decimal
        Get
            Return m_Total10
        End Get
        Set(ByVal value As Decimal)
            m_Total10 = value
        End Set
    End Property

    Public Property _Total11() As Decimal
        Get
            Return m_Total11
        End Get
        Set(ByVal value As Decimal)
            m_Total11 = value
        End Set
    End Property

    Public Property _Total12() As Decimal
        Get
            Return m_Total12
        End Get
        Set(ByVal value As Decimal)
            m_Total12 = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the company number and overrides to empty strings, Amended to False and the three
    ''' totals to zero. R15SB_ID is left as it was. Being Friend, it can be called only from inside
    ''' this assembly.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False

        m_Total10 = 0
        m_Total11 = 0
        m_Total12 = 0
    End Sub
End Class
