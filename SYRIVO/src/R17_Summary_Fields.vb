''' <summary>
''' Holds the values of one summary record as plain properties on a Crud subclass: company number,
''' year, slip count, five money amounts, contact details and certification details. Each property
''' reads and writes its private field directly, with no validation or conversion. InitFields puts
''' every field except R17SUM_ID back to a fixed starting value. Before InitFields runs, the fields
''' keep the language defaults instead: Nothing for strings and 1 January of year 1 for the date.
''' </summary>
Public Class R17_Summary_Fields
    Inherits Crud

    Dim m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Dim m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' This is the only field InitFields leaves alone, so resetting a record keeps its ID. It stays
    ''' 0 only until a caller sets it.
    ''' </summary>
    Dim m_R17SUM_ID As Integer
    Public Property R17SUM_ID() As Integer
        Get
            Return m_R17SUM_ID
        End Get
        Set(ByVal value As Integer)
            m_R17SUM_ID = value
        End Set
    End Property
    Dim m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Dim m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property
    ''' <summary>
    ''' _Year and _Slips are plain Integers with no range checks, so negative or zero values are
    ''' stored as given. A reset sets both to 0.
    ''' </summary>
    Dim m_Slips As Integer
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Integer)
            m_Slips = value
        End Set
    End Property
    ''' <summary>
    ''' The five Decimal amounts from here down accept any value, including negatives, because the
    ''' setters store it unchanged. InitFields zeroes all five together.
    ''' </summary>
    Dim m_Deduction As Decimal
    Public Property _Deduction() As Decimal
        Get
            Return m_Deduction
        End Get
        Set(ByVal value As Decimal)
            m_Deduction = value
        End Set
    End Property
    Dim m_IncomeYear As Decimal
    Public Property _IncomeYear() As Decimal
        Get
            Return m_IncomeYear
        End Get
        Set(ByVal value As Decimal)
            m_IncomeYear = value
        End Set
    End Property
    Dim m_IncomeStay As Decimal
    Public Property _IncomeStay() As Decimal
        Get
            Return m_IncomeStay
        End Get
        Set(ByVal value As Decimal)
            m_IncomeStay = value
        End Set
    End Property
    Dim m_AllowanceYear As Decimal
    Public Property _AllowanceYear() As Decimal
        Get
            Return m_AllowanceYear
        End Get
        Set(ByVal value As Decimal)
            m_AllowanceYear = value
        End Set
    End Property
    Dim m_AllowanceStay As Decimal
    Public Property _AllowanceStay() As Decimal
        Get
            Return m_AllowanceStay
        End Get
        Set(ByVal value As Decimal)
            m_AllowanceStay = value
        End Set
    End Property
    Dim m_ContactFirst As String
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal value As String)
            m_ContactFirst = value
        End Set
    End Property
    Dim m_ContactLast As String
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal value As String)
            m_ContactLast = value
        End Set
    End Property
    Dim m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property
    Dim m_ContactPhone As String
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal value As String)
            m_ContactPhone = value
        End Set
    End Property
    Dim m_ContactPhoneAreaCode As String
    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_ContactPhoneAreaCode = value
        End Set
    End Property
    Dim m_ContactPhoneExt As String
    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_ContactPhoneExt = value
        End Set
    End Property
    Dim m_CertName As String
    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal value As String)
            m_CertName = value
        End Set
    End Property
    Dim m_CertPosn As String
    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
        End Set
    End Property
    ''' <summary>
    ''' Code that tests for an unset date must allow for two values. Before InitFields it holds
    ''' Date's default, 1 January of year 1. After InitFields it holds 1 January 1900.
    ''' </summary>
    Dim m_CertDate As Date
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property
    Dim m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the private fields directly rather than going through the property setters. Calling
    ''' it on a populated object discards every entered value except the ID. Strings become empty
    ''' strings rather than Nothing, so callers can test length or compare to "" without a null
    ''' check.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_Year = 0
        m_Slips = 0
        ' The floating literal 0.0 is converted to Decimal here and gives an exact Decimal zero,
        ' the same as 0D would.
        m_Deduction = 0.0
        m_IncomeYear = 0.0
        m_IncomeStay = 0.0
        m_AllowanceYear = 0.0
        m_AllowanceStay = 0.0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        ' DateSerial(1900, 1, 1) gives midnight at the start of 1 January 1900. This is the reset
        ' value for the certification date.
        m_CertDate = DateSerial(1900, 1, 1)
        m_InitRecordMethod = ""
    End Sub

End Class
