' Holds one set of summary values as plain state: each private field sits behind a read/write
' property with no validation or conversion, so a getter returns exactly what was last assigned.
' The class inherits Crud. InitFields puts every field except the integer ID back to a fixed
' default, so an instance that is reused without calling it keeps its previous values.
#Region "Imports"
Imports CABasicTypes
Imports CAConstants
Imports CAEntity
Imports CAUtility
#End Region

''' <summary>
''' None of this class's members override or call anything from the Crud base class.
''' </summary>
Public Class T5018_Summary_Fields
    Inherits Crud


    ''' <summary>
    ''' Most property names carry a leading underscore that their backing fields lack. CompanyNumber
    ''' and T5018SUM_ID are the two properties without it.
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
    ''' This is the only field InitFields leaves untouched, so it keeps its value across a reset. On
    ''' a new instance it is zero.
    ''' </summary>
    Private m_T5018SUM_ID As Integer
    Public Property T5018SUM_ID() As Integer
        Get
            Return m_T5018SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_T5018SUM_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Boolean fields are False both on construction and after InitFields, so the two states cannot
    ''' be told apart by these flags.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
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

    ''' <summary>
    ''' A new instance holds Date's own default of 1 January 0001 here. After InitFields it holds 1
    ''' January 1900 instead, so code that tests for an unset date must allow for both.
    ''' </summary>
    Private m_PeriodEndDate As Date
    Public Property _PeriodEndDate() As Date
        Get
            Return m_PeriodEndDate
        End Get
        Set(ByVal Value As Date)
            m_PeriodEndDate = Value
        End Set
    End Property

    Private m_Slips As Integer
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps amounts such as 0.10 exact, so summed payments do not pick up binary rounding.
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

    ''' <summary>
    ''' The English and French flags are independent. Nothing stops both, or neither, from being
    ''' True, and InitFields sets both to False.
    ''' </summary>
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

    ''' <summary>
    ''' This name is stored apart from the first and last names. Nothing here builds it from them,
    ''' so it must be assigned on its own.
    ''' </summary>
    Private m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property

    ''' <summary>
    ''' The phone is held as three separate strings (number, area code and extension) with no format
    ''' check. Leading zeros, spaces and punctuation are kept exactly as given.
    ''' </summary>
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

    ''' <summary>
    ''' A free-form string; the class itself never reads it or acts on it.
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    Private m_AccountNoGST As String
    Public Property _AccountNoGST() As String
        Get
            Return m_AccountNoGST
        End Get
        Set(ByVal Value As String)
            m_AccountNoGST = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend scope makes this callable only from within the same assembly. Strings become ""
    ''' rather than Nothing, so callers can concatenate or take Length without null checks.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_TradeName = ""
        ' DateSerial(1900, 1, 1) yields midnight on 1 January 1900. The certification date below
        ' gets the same value.
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        m_Slips = 0
        ' Decimal.Zero equals 0D; the slip count is reset separately to the integer 0.
        m_Payments = Decimal.Zero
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
        m_InitRecordMethod = ""
        m_AccountNoGST = ""
    End Sub
End Class
