''' <summary>
''' Keeps one schedule record's values as plain fields behind read/write properties, on top of the
''' Crud base class, and InitFields returns every field except T5013S8_ID to a blank state.
''' </summary>
Public Class T5013S8_Schedule_Fields : Inherits Crud
    Private m_CompanyNumber As String
    Private m_T5013S8_ID As Integer
    Private m_Overrides As String
    Private m_Amended As Boolean
    Private m_Total10 As Decimal
    Private m_Total11 As Decimal
    Private m_Total12 As Decimal
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property T5013S8_ID() As Integer
        Get
            Return m_T5013S8_ID
        End Get
        Set(ByVal value As Integer)
            m_T5013S8_ID = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the value as given with no checks, and the same holds for every property
    ''' in this class.
    ''' </summary>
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
    ''' Friend limits callers to the same assembly, and T5013S8_ID keeps whatever value it already
    ''' had.
    ''' </summary>
    Friend Sub InitFields()
        ' Empty strings rather than Nothing, so CompanyNumber and _Overrides return a non-null
        ' string after a reset.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        ' Assigning Nothing to a Decimal stores its default, 0D, so each total reads as zero after
        ' a reset.
        m_Total10 = Nothing
        m_Total11 = Nothing
        m_Total12 = Nothing
    End Sub
End Class
