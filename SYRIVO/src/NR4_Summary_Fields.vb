''' <summary>
''' Holds one summary record as a set of private fields. Each field is exposed through a read/write
''' property whose Get only returns the field and whose Set only stores the value, with no
''' validation, rounding or change notice. InitFields puts every field except m_NR4SUM_ID back to a
''' blank state: empty strings, False, zero, and one fixed DateSerial date for both Date fields.
''' None of the amounts is derived from another here, so each total, difference, overpay and
''' underpay holds whatever a caller last stored.
''' </summary>
Public Class NR4_Summary_Fields
    Inherits Crud


#Region " BEGIN GENERATED CODE DataAccessSlipClassFields "
    'THIS CODE IS REGENERATED EVERY TIME CODESMITH IS RUN - DO NOT MODIFY ANY CODE BELOW THIS LINE!!!
    Private m_CompanyNumber As String

    ''' <summary>
    ''' Pass-through property, like every property below: an assignment of Nothing is kept as
    ''' Nothing, not turned into an empty string.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other String fields, this is Nothing until InitFields runs and sets it to an empty
    ''' string.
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
    ''' InitFields never assigns this identifier. It is 0 after construction, and after a reset it
    ''' keeps the value stored before.
    ''' </summary>
    Private m_NR4SUM_ID As Integer

    Public Property NR4SUM_ID() As Integer
        Get
            Return m_NR4SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_NR4SUM_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class acts on this flag; the property only stores and returns it.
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

    ''' <summary>
    ''' _Year and _YearEnd are stored separately, and setting one does not update the other. A year
    ''' of 0 can sit beside any year-end date.
    ''' </summary>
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
    ''' Date is a value type, so before InitFields runs this holds Date's default value, not the
    ''' DateSerial value InitFields assigns.
    ''' </summary>
    Private m_YearEnd As Date

    Public Property _YearEnd() As Date
        Get
            Return m_YearEnd
        End Get
        Set(ByVal Value As Date)
            m_YearEnd = Value
        End Set
    End Property

    Private m_Account As String

    Public Property _Account() As String
        Get
            Return m_Account
        End Get
        Set(ByVal Value As String)
            m_Account = Value
        End Set
    End Property

    Private m_DisbAgent As Boolean

    Public Property _DisbAgent() As Boolean
        Get
            Return m_DisbAgent
        End Get
        Set(ByVal Value As Boolean)
            m_DisbAgent = Value
        End Set
    End Property

    Private m_TSOCode As String

    Public Property _TSOCode() As String
        Get
            Return m_TSOCode
        End Get
        Set(ByVal Value As String)
            m_TSOCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The slip count is kept as a plain Integer; nothing here ties it to the income or tax
    ''' amounts.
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

    ''' <summary>
    ''' The money amounts use Decimal, so cents stay exact when they are added or compared, unlike
    ''' with Double.
    ''' </summary>
    Private m_IncomeReported As Decimal

    Public Property _IncomeReported() As Decimal
        Get
            Return m_IncomeReported
        End Get
        Set(ByVal Value As Decimal)
            m_IncomeReported = Value
        End Set
    End Property

    Private m_TaxReported As Decimal

    Public Property _TaxReported() As Decimal
        Get
            Return m_TaxReported
        End Get
        Set(ByVal Value As Decimal)
            m_TaxReported = Value
        End Set
    End Property

    Private m_IncomeNotReported As Decimal

    Public Property _IncomeNotReported() As Decimal
        Get
            Return m_IncomeNotReported
        End Get
        Set(ByVal Value As Decimal)
            m_IncomeNotReported = Value
        End Set
    End Property

    Private m_TaxNotReported As Decimal

    Public Property _TaxNotReported() As Decimal
        Get
            Return m_TaxNotReported
        End Get
        Set(ByVal Value As Decimal)
            m_TaxNotReported = Value
        End Set
    End Property

    ''' <summary>
    ''' _TotalIncome and _TotalTax are stored apart from the reported and not-reported parts.
    ''' Changing a part through its setter leaves these totals as they were.
    ''' </summary>
    Private m_TotalIncome As Decimal

    Public Property _TotalIncome() As Decimal
        Get
            Return m_TotalIncome
        End Get
        Set(ByVal Value As Decimal)
            m_TotalIncome = Value
        End Set
    End Property

    Private m_TotalTax As Decimal

    Public Property _TotalTax() As Decimal
        Get
            Return m_TotalTax
        End Get
        Set(ByVal Value As Decimal)
            m_TotalTax = Value
        End Set
    End Property

    Private m_Remit As Decimal

    Public Property _Remit() As Decimal
        Get
            Return m_Remit
        End Get
        Set(ByVal Value As Decimal)
            m_Remit = Value
        End Set
    End Property

    ''' <summary>
    ''' _Difference, _Overpay and _Underpay are plain stored values with no sign rule or calculation
    ''' here. A caller can store a negative amount, or set overpay and underpay at once.
    ''' </summary>
    Private m_Difference As Decimal

    Public Property _Difference() As Decimal
        Get
            Return m_Difference
        End Get
        Set(ByVal Value As Decimal)
            m_Difference = Value
        End Set
    End Property

    Private m_Overpay As Decimal

    Public Property _Overpay() As Decimal
        Get
            Return m_Overpay
        End Get
        Set(ByVal Value As Decimal)
            m_Overpay = Value
        End Set
    End Property

    Private m_Underpay As Decimal

    Public Property _Underpay() As Decimal
        Get
            Return m_Underpay
        End Get
        Set(ByVal Value As Decimal)
            m_Underpay = Value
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

    Private m_ContactFirst As String

    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property

    ''' <summary>
    ''' The name to print is not built from _ContactFirst and _ContactLast here; each of the three
    ''' is set separately.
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
    ''' The phone is split over three strings: area code, number and extension. None of them is
    ''' format-checked here.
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
    ''' The four numbered totals are independent Decimals, and nothing here sums them into
    ''' _TotalIncome or _TotalTax.
    ''' </summary>
    Private m_Income1Total As Decimal

    Public Property _Income1Total() As Decimal
        Get
            Return m_Income1Total
        End Get
        Set(ByVal Value As Decimal)
            m_Income1Total = Value
        End Set
    End Property

    Private m_Income2Total As Decimal

    Public Property _Income2Total() As Decimal
        Get
            Return m_Income2Total
        End Get
        Set(ByVal Value As Decimal)
            m_Income2Total = Value
        End Set
    End Property

    Private m_Tax1Total As Decimal

    Public Property _Tax1Total() As Decimal
        Get
            Return m_Tax1Total
        End Get
        Set(ByVal Value As Decimal)
            m_Tax1Total = Value
        End Set
    End Property

    Private m_Tax2Total As Decimal

    Public Property _Tax2Total() As Decimal
        Get
            Return m_Tax2Total
        End Get
        Set(ByVal Value As Decimal)
            m_Tax2Total = Value
        End Set
    End Property

    ''' <summary>
    ''' A free-form string that InitFields resets to empty; its contents are not checked in this
    ''' class.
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

    ''' <summary>
    ''' Friend, so only code in the same assembly can reset the record. It assigns the backing
    ''' fields directly rather than going through the properties. Calling it twice leaves the same
    ''' state as calling it once.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_Year = 0
        ' Both Date fields, this one and m_CertDate below, get the same DateSerial value, which
        ' differs from the Date default they hold before the first reset.
        m_YearEnd = DateSerial(1900, 1, 1)
        m_Account = ""
        m_DisbAgent = False
        m_TSOCode = ""
        m_Slips = 0
        m_IncomeReported = 0
        m_TaxReported = 0
        m_IncomeNotReported = 0
        m_TaxNotReported = 0
        m_TotalIncome = 0
        m_TotalTax = 0
        m_Remit = 0
        m_Difference = 0
        m_Overpay = 0
        m_Underpay = 0
        m_ContactLast = ""
        m_ContactFirst = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_CertPosn = ""
        m_CertDate = DateSerial(1900, 1, 1)
        m_Income1Total = 0
        m_Income2Total = 0
        m_Tax1Total = 0
        m_Tax2Total = 0
        m_InitRecordMethod = ""
    End Sub
#End Region


End Class
