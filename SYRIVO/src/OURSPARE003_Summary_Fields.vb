''' <summary>
''' Backing fields for the summary record, one property each. String references such as "_Slips"
''' passed to IsOverridden depend on these property names.
''' </summary>
Public Class OURSPARE003_Summary_Fields
    Inherits Crud

#Region "Fields"

    ''' <summary>
    ''' Unlike the other properties, the public name for this field has no leading underscore.
    ''' InitFields resets it to an empty string along with the rest.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields never assigns this field, so a reset keeps the record's identity. Until something
    ''' sets it, it holds the Integer default of 0.
    ''' </summary>
    Private m_OURSPARE003SUM_ID As Integer
    ''' <summary>
    ''' InitFields sets this flag to False. Nothing in this class sets it to True.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_TradeName As String
    ''' <summary>
    ''' Until InitFields runs, this holds the Date type's default. After InitFields, it holds the
    ''' DateSerial value assigned there.
    ''' </summary>
    Private m_PeriodEndDate As Date
    Private m_Slips As Integer
    Private m_Year As Integer
    ''' <summary>
    ''' Decimal keeps whatever value and scale it is given, because the setter does no rounding. For
    ''' example, 12.50 is stored as given.
    ''' </summary>
    Private m_Payments As Decimal
    Private m_LanguageEnglish As Boolean
    Private m_LanguageFrench As Boolean
    Private m_ContactFirst As String
    Private m_ContactLast As String
    ''' <summary>
    ''' This is stored separately from first and last names. Nothing here builds it from them, so
    ''' changing _ContactFirst or _ContactLast leaves it as it was.
    ''' </summary>
    Private m_ContactNameToPrint As String
    ''' <summary>
    ''' The phone number is held as three free strings (number, area code, extension). No format or
    ''' length check is applied to any of them.
    ''' </summary>
    Private m_ContactPhone As String
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhoneExt As String
    Private m_CertName As String
    Private m_CertPosn As String
    Private m_CertDate As Date


#End Region

#Region " Properties"

    ''' <summary>
    ''' Like every property in this class, the setter stores the value unchanged, with no
    ''' validation. Assigning Nothing to a String property stores Nothing rather than the empty
    ''' string InitFields uses.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return Me.m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            Me.m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated list of overridden fields. Empty, or only commas, means none.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return Me.m_Overrides
        End Get
        Set(ByVal Value As String)
            Me.m_Overrides = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the one property InitFields leaves alone. It keeps its value when the other fields
    ''' are reset.
    ''' </summary>
    Public Property OURSPARE003SUM_ID() As Integer
        Get
            Return Me.m_OURSPARE003SUM_ID
        End Get
        Set(ByVal Value As Integer)
            Me.m_OURSPARE003SUM_ID = Value
        End Set
    End Property

    Public Property _NeedTotals() As Boolean
        Get
            Return Me.m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            Me.m_NeedTotals = Value
        End Set
    End Property

    Public Property _InitRecordMethod() As String
        Get
            Return Me.m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            Me.m_InitRecordMethod = Value
        End Set
    End Property

    Public Property _TradeName() As String
        Get
            Return Me.m_TradeName
        End Get
        Set(ByVal Value As String)
            Me.m_TradeName = Value
        End Set
    End Property

    Public Property _PeriodEndDate() As Date
        Get
            Return Me.m_PeriodEndDate
        End Get
        Set(ByVal Value As Date)
            Me.m_PeriodEndDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Slip count. It is not recalculated from linked slips while listed in _Overrides.
    ''' </summary>
    Public Property _Slips() As Integer
        Get
            Return Me.m_Slips
        End Get
        Set(ByVal Value As Integer)
            Me.m_Slips = Value
        End Set
    End Property

    ''' <summary>
    ''' _Year is an Integer stored on its own and is not derived from _PeriodEndDate in this class.
    ''' The two are set independently.
    ''' </summary>
    Public Property _Year() As Integer
        Get
            Return Me.m_Year
        End Get
        Set(ByVal Value As Integer)
            Me.m_Year = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal. InitFields sets it to 0.
    ''' </summary>
    Public Property _Payments() As Decimal
        Get
            Return Me.m_Payments
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Payments = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent flags. Both start False, and nothing here prevents both being set.
    ''' </summary>
    Public Property _LanguageEnglish() As Boolean
        Get
            Return Me.m_LanguageEnglish
        End Get
        Set(ByVal Value As Boolean)
            Me.m_LanguageEnglish = Value
        End Set
    End Property

    ''' <summary>
    ''' This is set independently of _LanguageEnglish. Setting one does not clear the other.
    ''' </summary>
    Public Property _LanguageFrench() As Boolean
        Get
            Return Me.m_LanguageFrench
        End Get
        Set(ByVal Value As Boolean)
            Me.m_LanguageFrench = Value
        End Set
    End Property

    Public Property _ContactFirst() As String
        Get
            Return Me.m_ContactFirst
        End Get
        Set(ByVal Value As String)
            Me.m_ContactFirst = Value
        End Set
    End Property

    Public Property _ContactLast() As String
        Get
            Return Me.m_ContactLast
        End Get
        Set(ByVal Value As String)
            Me.m_ContactLast = Value
        End Set
    End Property

    ''' <summary>
    ''' The value returned here is whatever was last assigned. It is not composed from _ContactFirst
    ''' and _ContactLast.
    ''' </summary>
    Public Property _ContactNameToPrint() As String
        Get
            Return Me.m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            Me.m_ContactNameToPrint = Value
        End Set
    End Property

    Public Property _ContactPhone() As String
        Get
            Return Me.m_ContactPhone
        End Get
        Set(ByVal Value As String)
            Me.m_ContactPhone = Value
        End Set
    End Property

    Public Property _ContactPhoneAreaCode() As String
        Get
            Return Me.m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            Me.m_ContactPhoneAreaCode = Value
        End Set
    End Property

    Public Property _ContactPhoneExt() As String
        Get
            Return Me.m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            Me.m_ContactPhoneExt = Value
        End Set
    End Property

    Public Property _CertName() As String
        Get
            Return Me.m_CertName
        End Get
        Set(ByVal Value As String)
            Me.m_CertName = Value
        End Set
    End Property

    Public Property _CertPosn() As String
        Get
            Return Me.m_CertPosn
        End Get
        Set(ByVal Value As String)
            Me.m_CertPosn = Value
        End Set
    End Property

    ''' <summary>
    ''' This date uses the same starting value as _PeriodEndDate after InitFields. Because of that,
    ''' a caller cannot tell an unset certification date from one set to that value.
    ''' </summary>
    Public Property _CertDate() As Date
        Get
            Return Me.m_CertDate
        End Get
        Set(ByVal Value As Date)
            Me.m_CertDate = Value
        End Set
    End Property

#End Region

#Region "Initialise Fields"

    ''' <summary>
    ''' Resets every field except the identity OURSPARE003SUM_ID. It also blanks CompanyNumber, so
    ''' callers must set the company again afterwards, as BeforeAdd does through InitFieldsDef.
    ''' </summary>
    Friend Sub InitFields()
        ' Each assignment in this routine is independent of the others, so their order does not
        ' matter. Strings are reset to "" rather than Nothing, so members such as Length can be
        ' called on them after a reset.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = ""
        ' Both dates start at this DateSerial value, not at the Date type's default.
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        ' Both integer counters restart at 0. A zero slip count therefore also describes a record
        ' that was never filled in.
        m_Slips = 0
        m_Year = 0
        ' Nothing assigned to a Decimal gives 0.
        m_Payments = Nothing
        ' Both language flags end up False, so after a reset neither language is selected.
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
        ' This uses the same DateSerial value as m_PeriodEndDate, so both dates share one starting
        ' value.
        m_CertDate = DateSerial(1900, 1, 1)
    End Sub


#End Region

End Class
