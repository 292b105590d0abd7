''' <summary>
''' Holds the stored columns of one R11SUM row as private fields exposed through plain read/write
''' properties with no validation or change tracking. R11Summary inherits it and reads and writes
''' these properties during its calculation passes and saves. InitFields resets every field except
''' m_R11SUM_ID to an empty string, False, zero or the fixed DateSerial date, so an existing
''' identity survives a reset. R11Summary calls InitFields in its constructor and before each add,
''' and InitFieldsDef then restores the company number.
''' </summary>
Public Class R11_Summary_Fields
    Inherits Crud


#Region "Fields"
    Private m_CompanyNumber As String
    Private m_R11SUM_ID As Integer
    Private m_Overrides As String
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Year As Integer
    Private m_Slips As Integer
    Private m_CertDate As Date
    Private m_IdentificationNumber As String


    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property R11SUM_ID() As Integer
        Get
            Return m_R11SUM_ID
        End Get
        Set(ByVal value As Integer)
            m_R11SUM_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated list of overridden field names; R11Summary tests it for entries and clears
    ''' it to drop all overrides.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Integer)
            m_Slips = value
        End Set
    End Property
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property
    Public Property _IdentificationNumber() As String
        Get
            Return m_IdentificationNumber
        End Get
        Set(ByVal value As String)
            m_IdentificationNumber = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Friend, so only code in the same assembly, such as R11Summary, can reset the fields.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Year = 0
        m_Slips = 0
        m_CertDate = DateSerial(1900, 1, 1)
        m_IdentificationNumber = ""
    End Sub

End Class
