''' <summary>
''' Holds the summary record's values in private backing fields, each exposed through a plain
''' get/set property, on top of the Crud base. OURSPARE009Summary registers CompanyNumber as the
''' single key and OURSPARE009SUM_ID as the identity field. InitFields resets every backing field
''' except the identity to a blank default; the subclass calls it in its constructor and again,
''' followed by InitFieldsDef, before each add.
''' </summary>
Public Class OURSPARE009_Summary_Fields
    Inherits Crud


    ''' <summary>
    ''' Key value; InitFields blanks it and InitFieldsDef and Setup fill it from the current
    ''' company.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Comma-separated list of overridden fields; the summary class checks "_Slips" in it and can
    ''' clear it wholesale.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' Identity value; InitFields leaves it alone, so it keeps its value across field resets.
    ''' </summary>
    Private m_OURSPARE009SUM_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_TradeName As String
    Private m_PeriodEndDate As Date
    ''' <summary>
    ''' Slip count, tied to the SLIPS calculation mapping that counts with the isactive filter.
    ''' </summary>
    Private m_Slips As Integer
    Private m_Year As Integer
    ''' <summary>
    ''' Decimal keeps payment totals exact, with no binary rounding of cents.
    ''' </summary>
    Private m_Payments As Decimal
    Private m_LanguageEnglish As Boolean
    Private m_LanguageFrench As Boolean
    Private m_ContactFirst As String
    Private m_ContactLast As String
    Private m_ContactNameToPrint As String
    Private m_ContactPhone As String
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhoneExt As String
    Private m_CertName As String
    Private m_CertPosn As String
    Private m_CertDate As Date

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to "" is how CodeBlock11 clears every override at once.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    Public Property OURSPARE009SUM_ID() As Integer
        Get
            Return m_OURSPARE009SUM_ID
        End Get
        Set(ByVal value As Integer)
            m_OURSPARE009SUM_ID = value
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

    Public Property _TradeName() As String
        Get
            Return m_TradeName
        End Get
        Set(ByVal value As String)
            m_TradeName = value
        End Set
    End Property

    Public Property _PeriodEndDate() As Date
        Get
            Return m_PeriodEndDate
        End Get
        Set(ByVal value As Date)
            m_PeriodEndDate = value
        End Set
    End Property

    ''' <summary>
    ''' When "_Slips" appears in _Overrides, UpdateDependentData skips its active-flag comparison.
    ''' </summary>
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Integer)
            m_Slips = value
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

    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
        End Set
    End Property

    Public Property _LanguageEnglish() As Boolean
        Get
            Return m_LanguageEnglish
        End Get
        Set(ByVal value As Boolean)
            m_LanguageEnglish = value
        End Set
    End Property

    Public Property _LanguageFrench() As Boolean
        Get
            Return m_LanguageFrench
        End Get
        Set(ByVal value As Boolean)
            m_LanguageFrench = value
        End Set
    End Property

    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal value As String)
            m_ContactFirst = value
        End Set
    End Property

    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal value As String)
            m_ContactLast = value
        End Set
    End Property

    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property

    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal value As String)
            m_ContactPhone = value
        End Set
    End Property

    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_ContactPhoneAreaCode = value
        End Set
    End Property

    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_ContactPhoneExt = value
        End Set
    End Property

    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal value As String)
            m_CertName = value
        End Set
    End Property

    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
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


    ''' <summary>
    ''' Friend scope lets the summary class and its assembly reset values, and BeforeAdd relies on
    ''' it so an added record never inherits the previous record's values.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = ""
        ' Both dates reset to 1 January 1900 rather than the Date type's zero value, the same date
        ' used for _CertDate below.
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        m_Slips = 0
        ' Year and slip count reset to zero, so a blank record has no tax year until one is set.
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

End Class
