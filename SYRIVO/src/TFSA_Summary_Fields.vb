''' <summary>
''' Holds one summary record as private fields, each exposed through a plain get/set property that
''' stores and returns the value with no checking or conversion, and the class extends Crud.
''' InitFields, reachable only from the same assembly because it is Friend, resets the fields to
''' empty strings, zeros, False or a fixed date. It skips m_TFSASUM_ID, so the record's id survives
''' a reset. No field depends on another, so callers may set properties in any order.
''' </summary>
Public Class TFSA_Summary_Fields
    Inherits Crud
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Id field that InitFields never touches; until something assigns it, it keeps the Integer
    ''' default of 0.
    ''' </summary>
    Private m_TFSASUM_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_Overrides As String
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Counts are plain Integer, so nothing here stops negative values; InitFields sets them to 0.
    ''' </summary>
    Private m_Slips As Integer
    Private m_Year As Integer
    Private m_IdentificationNumber As String
    ''' <summary>
    ''' The money totals are Decimal, so amounts in cents add up without binary rounding error;
    ''' InitFields sets each to 0.
    ''' </summary>
    Private m_TotalWithdrawals As Decimal
    Private m_TotalContributions As Decimal
    Private m_TotalCalendarYear As Decimal
    Private m_TotalTransfersOut As Decimal
    Private m_TotalTransfersIn As Decimal
    Private m_ContactFirst As String
    Private m_ContactLast As String
    Private m_ContactNameToPrint As String
    Private m_ContactPhone As String
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhoneExt As String
    Private m_ContactEmail As String
    ''' <summary>
    ''' Before InitFields runs, this holds the Date type's default; afterwards it holds the value
    ''' InitFields builds with DateSerial.
    ''' </summary>
    Private m_CertDate As Date
    Private m_SlipIdentificationRecords As Integer

    Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Property TFSASUM_ID() As Integer
        Get
            Return m_TFSASUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_TFSASUM_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Every property from here down has a leading underscore, unlike CompanyNumber and TFSASUM_ID;
    ''' callers must use the names exactly as written.
    ''' </summary>
    Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property
    Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    Property _IdentificationNumber() As String
        Get
            Return m_IdentificationNumber
        End Get
        Set(ByVal Value As String)
            m_IdentificationNumber = Value
        End Set
    End Property
    Property _TotalWithdrawals() As Decimal
        Get
            Return m_TotalWithdrawals
        End Get
        Set(ByVal Value As Decimal)
            m_TotalWithdrawals = Value
        End Set
    End Property
    Property _TotalContributions() As Decimal
        Get
            Return m_TotalContributions
        End Get
        Set(ByVal Value As Decimal)
            m_TotalContributions = Value
        End Set
    End Property
    Property _TotalCalendarYear() As Decimal
        Get
            Return m_TotalCalendarYear
        End Get
        Set(ByVal Value As Decimal)
            m_TotalCalendarYear = Value
        End Set
    End Property
    Property _TotalTransfersOut() As Decimal
        Get
            Return m_TotalTransfersOut
        End Get
        Set(ByVal Value As Decimal)
            m_TotalTransfersOut = Value
        End Set
    End Property
    Property _TotalTransfersIn() As Decimal
        Get
            Return m_TotalTransfersIn
        End Get
        Set(ByVal Value As Decimal)
            m_TotalTransfersIn = Value
        End Set
    End Property
    Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property
    Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property
    Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property
    Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property
    Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property
    Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property
    Property _ContactEmail() As String
        Get
            Return m_ContactEmail
        End Get
        Set(ByVal Value As String)
            m_ContactEmail = Value
        End Set
    End Property
    Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property
    Property _SlipIdentificationRecords() As Integer
        Get
            Return m_SlipIdentificationRecords
        End Get
        Set(ByVal Value As Integer)
            m_SlipIdentificationRecords = Value
        End Set
    End Property
    ''' <summary>
    ''' Puts the object back into a known blank state, for example before reusing it for another
    ''' record, but leaves TFSASUM_ID as it was. It touches only fields and calls nothing in Crud.
    ''' </summary>
    Friend Sub InitFields()
        ' String fields start out as Nothing until this runs; setting them to "" lets callers test
        ' them with Length or = "" without a Nothing check.
        m_CompanyNumber = ""
        ' A reset clears the flag, so any earlier True set through _NeedTotals is lost.
        m_NeedTotals = False
        m_Overrides = ""
        m_InitRecordMethod = ""
        m_Slips = 0
        m_Year = 0
        m_IdentificationNumber = ""
        ' The Integer literal 0 widens to Decimal 0, so each total reads as 0 rather than an
        ' uninitialized value.
        m_TotalWithdrawals = 0
        m_TotalContributions = 0
        m_TotalCalendarYear = 0
        m_TotalTransfersOut = 0
        m_TotalTransfersIn = 0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_ContactEmail = ""
        ' Uses a fixed date built by DateSerial rather than the Date default, so code that checks
        ' whether a date was set must compare against this exact value.
        m_CertDate = DateSerial(1900, 1, 1)
        ' Goes back to 0 like _Slips, so the two counters always agree right after a reset.
        m_SlipIdentificationRecords = 0
    End Sub

End Class
