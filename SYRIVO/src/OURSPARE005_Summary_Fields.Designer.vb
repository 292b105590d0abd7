Public Class OURSPARE005_Summary_Fields

    Inherits Crud
#Region " Dataclass Fields "

    ' these fields are used to store data that is typically displayed on the screen for editing

    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property
    Private m_OURSPARE005SUM_ID As Integer ' data field: integer
    Public Property OURSPARE005SUM_ID() As Integer
        Get
            Return m_OURSPARE005SUM_ID
        End Get
        Set(value As Integer)
            m_OURSPARE005SUM_ID = value
        End Set
    End Property
    Private m_NeedTotals As Boolean ' data field: boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Private m_InitRecordMethod As String ' data field: string
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Private m_TradeName As String ' data field: string
    Public Property _TradeName() As String
        Get
            Return m_TradeName
        End Get
        Set(value As String)
            m_TradeName = value
        End Set
    End Property
    Private m_PeriodEndDate As Date ' data field: shortdate
    Public Property _PeriodEndDate() As Date
        Get
            Return m_PeriodEndDate
        End Get
        Set(value As Date)
            m_PeriodEndDate = value
        End Set
    End Property
    Private m_Slips As Integer ' data field: currency
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(value As Integer)
            m_Slips = value
        End Set
    End Property
    Private m_Year As Integer ' data field: currency
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(value As Integer)
            m_Year = value
        End Set
    End Property
    Private m_Payments As Decimal ' data field: currency
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(value As Decimal)
            m_Payments = value
        End Set
    End Property
    Private m_LanguageEnglish As Boolean ' data field: boolean
    Public Property _LanguageEnglish() As Boolean
        Get
            Return m_LanguageEnglish
        End Get
        Set(value As Boolean)
            m_LanguageEnglish = value
        End Set
    End Property
    Private m_LanguageFrench As Boolean ' data field: boolean
    Public Property _LanguageFrench() As Boolean
        Get
            Return m_LanguageFrench
        End Get
        Set(value As Boolean)
            m_LanguageFrench = value
        End Set
    End Property
    Private m_ContactFirst As String ' data field: string
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(value As String)
            m_ContactFirst = value
        End Set
    End Property
    Private m_ContactLast As String ' data field: string
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(value As String)
            m_ContactLast = value
        End Set
    End Property
    Private m_ContactNameToPrint As String ' data field: string
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(value As String)
            m_ContactNameToPrint = value
        End Set
    End Property
    Private m_ContactPhone As String ' data field: phone
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(value As String)
            m_ContactPhone = value
        End Set
    End Property
    Private m_ContactPhoneAreaCode As String ' data field: string
    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(value As String)
            m_ContactPhoneAreaCode = value
        End Set
    End Property
    Private m_ContactPhoneExt As String ' data field: extension
    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(value As String)
            m_ContactPhoneExt = value
        End Set
    End Property
    Private m_CertName As String ' data field: string
    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(value As String)
            m_CertName = value
        End Set
    End Property
    Private m_CertPosn As String ' data field: string
    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(value As String)
            m_CertPosn = value
        End Set
    End Property
    Private m_CertDate As Date ' data field: shortdate
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(value As Date)
            m_CertDate = value
        End Set
    End Property
    Friend Sub InitFields()
        ' this sub is called automatically when a new row is created in the database

        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = ""
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        m_Slips = 0
        m_Year = 0
        m_Payments = 0
        m_LanguageEnglish = False
        m_LanguageFrench = False
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        m_CertDate = DateSerial(1900, 1, 1)
    End Sub
#End Region

End Class
