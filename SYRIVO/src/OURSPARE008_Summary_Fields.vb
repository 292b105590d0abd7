' Holds the field storage for the summary record as private backing fields behind public
' properties. Each property only reads or writes its field, with no checks or side effects.
' InitFields puts the fields back to their defaults. The derived summary class calls it from its
' constructor and from BeforeAdd, and there InitFieldsDef then fills CompanyNumber again. Option
' Strict Off allows implicit narrowing conversions and late binding in this file.
Option Strict Off

''' <summary>
''' Inherits Crud. The derived class sets TableName, the key names and IdentityField in its
''' constructor, so this class carries only the values.
''' </summary>
Public Class OURSPARE008_Summary_Fields
    Inherits Crud

#Region "Fields"
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields does not touch this identity value, so after a reset it keeps whatever it last
    ''' held.
    ''' </summary>
    Private m_OURSPARE008SUM_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_TradeName As String
    Private m_PeriodEndDate As Date
    Private m_Slips As Integer
    Private m_Year As Integer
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

#End Region

#Region "Initialization"


    ''' <summary>
    ''' Resets every field except the identity. Strings become "", numbers become zero and flags
    ''' become False. BeforeAdd calls this before InitFieldsDef, so the reset has to come first;
    ''' otherwise InitFieldsDef's CompanyNumber would be cleared.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = ""
        ' Dates start at 1 Jan 1900 rather than the Date type's default of 1 Jan 0001. The same
        ' value is used for m_CertDate below.
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        m_Slips = 0
        m_Year = 0
        m_Payments = 0D
        m_LanguageEnglish = False
        m_LanguageFrench = False
        '********Contact
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        '********Declaration
        m_CertName = ""
        m_CertPosn = ""
        m_CertDate = DateSerial(1900, 1, 1)

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' CompanyNumber is the only key (Key1Name, KeyCount = 1). Setup and InitFieldsDef both set it
    ''' to CurrentCompanyNumber.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' CodeBlock11 removes the commas before testing this value, so ",," counts as no overrides and
    ''' gets no confirm prompt. After the user confirms, the value is set to "" and the calculations
    ''' run again.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' Named as IdentityField in the derived constructor.
    ''' </summary>
    Public Property OURSPARE008SUM_ID() As Integer
        Get
            Return m_OURSPARE008SUM_ID
        End Get
        Set(ByVal value As Integer)
            m_OURSPARE008SUM_ID = value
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
    ''' UpdateDependentData runs its slip-count branch only when IsOverridden("_Slips") is False.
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

    ''' <summary>
    ''' CalculationMappings maps the field name "PAYMENTS" to the "payments" column of Ourspare008.
    ''' Any other name except "SLIPS" falls to "_INTERNAL_".
    ''' </summary>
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

    '***************CONTACT INFORMATION******************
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

    '***************CERTIFICATE/DECLARATION INFORMATION******************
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

#End Region

End Class
