''' <summary>
''' Holds the values of one summary record as private fields behind plain read/write properties:
''' company, year, slip count, contact and certifier details, five decimal amounts, and several
''' flags. It inherits from Crud, but no Crud member is called here. InitFields resets every field
''' except T5008SUM_ID to an empty string, zero, False or 1900-01-01. Callers that need known
''' defaults must call InitFields before filling in values. Until then, string fields are Nothing
''' and the certification date is Date.MinValue.
''' </summary>
Public Class T5008_Summary_Fields
    Inherits Crud

#Region "Instance Variables"

    ''' <summary>
    ''' Free-form text; no format or length is checked anywhere in this class.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Record identifier; InitFields never touches it, so a record keeps its ID when reset.
    ''' </summary>
    Private m_T5008SUM_ID As Integer
    ''' <summary>
    ''' This class never reads _Overrides or _InitRecordMethod, so their meaning and allowed values
    ''' rest entirely with callers.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' A stored flag only; setting it triggers no totalling here.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Year As Integer
    ''' <summary>
    ''' The slip count is set by callers and is not derived from any other field.
    ''' </summary>
    Private m_Slips As Integer
    Private m_ContactFirst As String
    Private m_ContactLast As String
    ''' <summary>
    ''' Stored separately from the first and last names; nothing here joins or updates it when they
    ''' change.
    ''' </summary>
    Private m_ContactNameToPrint As String
    ''' <summary>
    ''' The phone is split across three strings (number, area code, extension), none of which is
    ''' checked for digits or length.
    ''' </summary>
    Private m_ContactPhone As String
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhoneExt As String
    Private m_CertName As String
    Private m_CertPosn As String
    ''' <summary>
    ''' Date is a value type and cannot hold Nothing, so after InitFields an unset date reads as
    ''' 1900-01-01.
    ''' </summary>
    Private m_CertDate As Date
    Private m_IsAdditional As Boolean
    ''' <summary>
    ''' These five decimals are stored as given; nothing here sums them, rounds them or checks their
    ''' sign.
    ''' </summary>
    Private m_FaceAmount As Decimal
    Private m_BookValue As Decimal
    Private m_ProceedsAmount As Decimal
    Private m_SettlementSecurityQuantity As Decimal
    Private m_SecurityQuantity As Decimal
    ''' <summary>
    ''' An integer count held independently of _Slips; no rule ties the two together.
    ''' </summary>
    Private m_SlipIdentificationRecords As Integer
    ''' <summary>
    ''' These two flags are independent fields, so a record can have neither, one or both set.
    ''' </summary>
    Private m_IsNotUnclaimed As Boolean
    Private m_IsUnclaimed As Boolean
    ''' <summary>
    ''' The two language flags are also independent; nothing enforces that exactly one is True.
    ''' </summary>
    Private m_LanguageF As Boolean
    Private m_LanguageE As Boolean

#End Region

#Region "Interfaces"

    ''' <summary>
    ''' Every property below is a plain pass-through to its field, with no validation, trimming or
    ''' change notification; whatever is assigned is returned unchanged.
    ''' </summary>
    Property CompanyNumber() As String
        Get
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    Property T5008SUM_ID() As Integer
        Get
            T5008SUM_ID = m_T5008SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_T5008SUM_ID = Value
        End Set
    End Property

    Property _Overrides() As String
        Get
            _Overrides = m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    Property _NeedTotals() As Boolean
        Get
            _NeedTotals = m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property

    Property _InitRecordMethod() As String
        Get
            _InitRecordMethod = m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    Property _Year() As Integer
        Get
            _Year = m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property

    Property _Slips() As Integer
        Get
            _Slips = m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property

    Property _ContactFirst() As String
        Get
            _ContactFirst = m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property

    Property _ContactLast() As String
        Get
            _ContactLast = m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property

    Property _ContactNameToPrint() As String
        Get
            _ContactNameToPrint = m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property

    Property _ContactPhone() As String
        Get
            _ContactPhone = m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property

    Property _ContactPhoneAreaCode() As String
        Get
            _ContactPhoneAreaCode = m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property

    Property _ContactPhoneExt() As String
        Get
            _ContactPhoneExt = m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property

    Property _CertName() As String
        Get
            _CertName = m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property

    Property _CertPosn() As String
        Get
            _CertPosn = m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property

    Property _CertDate() As Date
        Get
            _CertDate = m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property

    Property _IsAdditional() As Boolean
        Get
            _IsAdditional = m_IsAdditional
        End Get
        Set(ByVal Value As Boolean)
            m_IsAdditional = Value
        End Set
    End Property

    Property _FaceAmount() As Decimal
        Get
            _FaceAmount = m_FaceAmount
        End Get
        Set(ByVal Value As Decimal)
            m_FaceAmount = Value
        End Set
    End Property

    Property _BookValue() As Decimal
        Get
            _BookValue = m_BookValue
        End Get
        Set(ByVal Value As Decimal)
            m_BookValue = Value
        End Set
    End Property

    Property _ProceedsAmount() As Decimal
        Get
            _ProceedsAmount = m_ProceedsAmount
        End Get
        Set(ByVal Value As Decimal)
            m_ProceedsAmount = Value
        End Set
    End Property

    Property _SettlementSecurityQuantity() As Decimal
        Get
            _SettlementSecurityQuantity = m_SettlementSecurityQuantity
        End Get
        Set(ByVal Value As Decimal)
            m_SettlementSecurityQuantity = Value
        End Set
    End Property

    Property _SecurityQuantity() As Decimal
        Get
            _SecurityQuantity = m_SecurityQuantity
        End Get
        Set(ByVal Value As Decimal)
            m_SecurityQuantity = Value
        End Set
    End Property

    Property _SlipIdentificationRecords() As Integer
        Get
            _SlipIdentificationRecords = m_SlipIdentificationRecords
        End Get
        Set(ByVal Value As Integer)
            m_SlipIdentificationRecords = Value
        End Set
    End Property

    Property _IsNotUnclaimed() As Boolean
        Get
            _IsNotUnclaimed = m_IsNotUnclaimed
        End Get
        Set(ByVal Value As Boolean)
            m_IsNotUnclaimed = Value
        End Set
    End Property

    Property _IsUnclaimed() As Boolean
        Get
            _IsUnclaimed = m_IsUnclaimed
        End Get
        Set(ByVal Value As Boolean)
            m_IsUnclaimed = Value
        End Set
    End Property

    Property _LanguageF() As Boolean
        Get
            _LanguageF = m_LanguageF
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageF = Value
        End Set
    End Property

    Property _LanguageE() As Boolean
        Get
            _LanguageE = m_LanguageE
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageE = Value
        End Set
    End Property

#End Region

#Region "Methods"
    ' This sub is necessary to initialize the T5008 summary record.

    Friend Sub InitFields()
        ' Strings reset to "" rather than Nothing, so after InitFields the getters return empty
        ' strings instead of Nothing.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' The year and slip count reset to 0, the same as an Integer's default.
        m_Year = 0
        m_Slips = 0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        ' Uses the fixed 1900-01-01 instead of Date.MinValue (0001-01-01), so a check for an unset
        ' certification date must compare against 1900-01-01.
        m_CertDate = DateSerial(1900, 1, 1)
        m_IsAdditional = False
        ' Assigning Nothing to a Decimal yields 0D, so all five amounts reset to zero, exactly as
        ' writing 0D would.
        m_FaceAmount = Nothing
        m_BookValue = Nothing
        m_ProceedsAmount = Nothing
        m_SettlementSecurityQuantity = Nothing
        m_SecurityQuantity = Nothing
        m_SlipIdentificationRecords = 0
        ' Both unclaimed flags start False, which is a state where neither applies until a caller
        ' sets one.
        m_IsNotUnclaimed = False
        m_IsUnclaimed = False
        ' Both language flags start False, so no language is chosen after a reset.
        m_LanguageF = False
        m_LanguageE = False
    End Sub

#End Region

End Class
