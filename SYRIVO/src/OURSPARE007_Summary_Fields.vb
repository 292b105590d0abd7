''' <summary>
''' Holds the summary record's fields as private backing values behind plain properties, and resets
''' them to defaults through InitFields. Each getter returns its backing field and each setter
''' stores the value as given, with no validation, conversion or change notification. InitFields
''' writes the backing fields directly, bypassing the setters. The derived summary class calls
''' InitFields in its constructor and again in BeforeAdd, then InitFieldsDef sets CompanyNumber to
''' the current company, so a new row starts blank except for its key.
''' </summary>
Public Class OURSPARE007_Summary_Fields
Inherits Crud

    ''' <summary>
    ''' CompanyNumber is the record's single key column, matching KeyCount = 1 and Key1Name =
    ''' "CompanyNumber" in the summary class, so every summary row is looked up by company.
    ''' </summary>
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
    ''' The summary class treats _Overrides as a comma-separated list and counts it as empty once
    ''' the commas are removed, so "," or ",," needs no confirmation to clear; after confirmation it
    ''' is reset to "" and the calculations rerun.
    ''' </summary>
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the column named in IdentityField and is filled after an add. InitFields does not
    ''' reset it, so it keeps its previous value across InitFields calls.
    ''' </summary>
    Private m_OURSPARE007SUM_ID As Integer
    Public Property OURSPARE007SUM_ID() As Integer
        Get
            Return m_OURSPARE007SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_OURSPARE007SUM_ID = Value
        End Set
    End Property

    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property

    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    Private m_TradeName As String
    Public Property _TradeName() As String
        Get
            Return m_TradeName
        End Get
        Set(ByVal Value As String)
            m_TradeName = Value
        End Set
    End Property

    Private m_PeriodEndDate As Date
    Public Property _PeriodEndDate() As Date
        Get
            Return m_PeriodEndDate
        End Get
        Set(ByVal Value As Date)
            m_PeriodEndDate = Value
        End Set
    End Property

    ''' <summary>
    ''' _Slips pairs with the "SLIPS" calculation mapping, which counts rows whose isactive flag is
    ''' true rather than summing a value. UpdateDependentData skips its adjustment when
    ''' IsOverridden("_Slips") reports an override.
    ''' </summary>
    Private m_Slips As Integer
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property

    Private m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property

    ''' <summary>
    ''' _Payments pairs with the "PAYMENTS" calculation mapping, which takes incoming values as
    ''' totals to be added rather than counted.
    ''' </summary>
    Private m_Payments As Decimal
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property

    Private m_LanguageEnglish As Boolean
    Public Property _LanguageEnglish() As Boolean
        Get
            Return m_LanguageEnglish
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageEnglish = Value
        End Set
    End Property

    Private m_LanguageFrench As Boolean
    Public Property _LanguageFrench() As Boolean
        Get
            Return m_LanguageFrench
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageFrench = Value
        End Set
    End Property

    Private m_ContactFirst As String
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property

    Private m_ContactLast As String
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property

    Private m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property

    Private m_ContactPhone As String
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property

    Private m_ContactPhoneAreaCode As String
    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property

    Private m_ContactPhoneExt As String
    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property

    Private m_CertName As String
    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property

    Private m_CertPosn As String
    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property

    Private m_CertDate As Date
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property


    '****************************************
    'Initialize all fields to their defaults
    '****************************************
    Friend Sub InitFields()

        ' Strings are reset to "" rather than Nothing, so string operations on these fields work
        ' right after a reset.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = ""
        ' DateSerial(1900, 1, 1) gives 1 January 1900, the default for both date fields (see also
        ' _CertDate below), instead of Date's own default of 1 January 0001.
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        m_Slips = 0
        m_Year = 0
        ' 0.0 is a Double literal, implicitly converted to Decimal zero on assignment.
        m_Payments = 0.0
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
