''' <summary>
''' Keeps one set of summary values in private fields, each exposed through a read/write property
''' that stores and returns the value exactly as given, with no validation, trimming or conversion.
''' The class inherits from Crud. InitFields resets every field except T5007SUM_ID to an empty
''' string, False, zero or a fixed date. Calling it before filling the properties again clears the
''' earlier content but keeps the identifier.
''' </summary>
Public Class T5007_Summary_Fields

    Inherits Crud
    ''' <summary>
    ''' Each private field backs exactly one public property below. A new instance holds the
    ''' language defaults (Nothing for strings, 0, False) until InitFields runs, and those differ
    ''' from the empty strings that InitFields sets.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_T5007SUM_ID As Integer
    Private m_Overrides As String
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Year As Integer
    Private m_LanguageE As Boolean
    Private m_LanguageF As Boolean
    Private m_Additional As Boolean
    ''' <summary>
    ''' The slip count is stored as given. Nothing here derives it from other fields or checks that
    ''' it is non-negative.
    ''' </summary>
    Private m_Slips As Integer
    ''' <summary>
    ''' The two Decimal amounts keep whatever scale the caller supplies. The class itself does no
    ''' rounding or totalling.
    ''' </summary>
    Private m_WCBenefits As Decimal
    Private m_SocialAssistance As Decimal
    Private m_ContactFirst As String
    Private m_ContactLast As String
    Private m_ContactNameToPrint As String
    Private m_ContactPhone As String
    ''' <summary>
    ''' The phone is held as three separate strings: number, area code and extension. No combined or
    ''' formatted phone value is built in this class.
    ''' </summary>
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhoneExt As String
    Private m_CertName As String
    Private m_CertPosn As String
    ''' <summary>
    ''' CertDate is a value type, so it can never be Nothing. InitFields gives it a fixed early date
    ''' instead of the Date type's default.
    ''' </summary>
    Private m_CertDate As Date


    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' T5007SUM_ID is the only property whose field InitFields leaves untouched. A reset object
    ''' keeps its identifier, and that identifier stays 0 only on a new instance.
    ''' </summary>
    Public Property T5007SUM_ID As Integer
        Get
            Return m_T5007SUM_ID
        End Get
        Set(value As Integer)
            m_T5007SUM_ID = value
        End Set
    End Property

    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' This flag is only stored here. No code in this class reads it or computes totals.
    ''' </summary>
    Public Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    Public Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    Public Property _Year As Integer
        Get
            Return m_Year
        End Get
        Set(value As Integer)
            m_Year = value
        End Set
    End Property

    ''' <summary>
    ''' The two language flags are independent Booleans. Both can be True or both False, because
    ''' nothing here enforces a single choice.
    ''' </summary>
    Public Property _LanguageE As Boolean
        Get
            Return m_LanguageE
        End Get
        Set(value As Boolean)
            m_LanguageE = value
        End Set
    End Property

    Public Property _LanguageF As Boolean
        Get
            Return m_LanguageF
        End Get
        Set(value As Boolean)
            m_LanguageF = value
        End Set
    End Property

    Public Property _Additional As Boolean
        Get
            Return m_Additional
        End Get
        Set(value As Boolean)
            m_Additional = value
        End Set
    End Property

    Public Property _Slips As Integer
        Get
            Return m_Slips
        End Get
        Set(value As Integer)
            m_Slips = value
        End Set
    End Property

    Public Property _WCBenefits As Decimal
        Get
            Return m_WCBenefits
        End Get
        Set(value As Decimal)
            m_WCBenefits = value
        End Set
    End Property

    Public Property _SocialAssistance As Decimal
        Get
            Return m_SocialAssistance
        End Get
        Set(value As Decimal)
            m_SocialAssistance = value
        End Set
    End Property

    Public Property _ContactFirst As String
        Get
            Return m_ContactFirst
        End Get
        Set(value As String)
            m_ContactFirst = value
        End Set
    End Property

    Public Property _ContactLast As String
        Get
            Return m_ContactLast
        End Get
        Set(value As String)
            m_ContactLast = value
        End Set
    End Property

    Public Property _ContactNameToPrint As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(value As String)
            m_ContactNameToPrint = value
        End Set
    End Property

    Public Property _ContactPhone As String
        Get
            Return m_ContactPhone
        End Get
        Set(value As String)
            m_ContactPhone = value
        End Set
    End Property

    Public Property _ContactPhoneAreaCode As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(value As String)
            m_ContactPhoneAreaCode = value
        End Set
    End Property

    Public Property _ContactPhoneExt As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(value As String)
            m_ContactPhoneExt = value
        End Set
    End Property

    Public Property _CertName As String
        Get
            Return m_CertName
        End Get
        Set(value As String)
            m_CertName = value
        End Set
    End Property

    Public Property _CertPosn As String
        Get
            Return m_CertPosn
        End Get
        Set(value As String)
            m_CertPosn = value
        End Set
    End Property

    Public Property _CertDate As Date
        Get
            Return m_CertDate
        End Get
        Set(value As Date)
            m_CertDate = value
        End Set
    End Property

    ''' <summary>
    ''' Friend limits callers to the same assembly. The method overwrites all fields but one in
    ''' place and returns nothing.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings reset to "" rather than Nothing, so callers can read Length or concatenate
        ' without a null check after a reset.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Year = 0
        m_LanguageE = False
        m_LanguageF = False
        m_Additional = False
        m_Slips = 0
        m_WCBenefits = 0
        m_SocialAssistance = 0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        ' DateSerial builds the date from year, month and day. This places the certification date
        ' far before any likely real value.
        m_CertDate = DateSerial(1900, 1, 1)
    End Sub

End Class
