''' <summary>
''' Holds, in memory, one summary record for a single year: its counts, money amounts, contact and
''' certifier details, plus a few working values (company number, an ID, override text, a totals
''' flag and an init-method string) that sit apart from the fields marked as in the table. Each
''' property is a plain pass-through to its private field, with no validation and no calculation, so
''' callers read and write values directly. InitFields resets every field except the ID to an empty
''' or zero value, and is reachable only from inside the same assembly.
''' </summary>
Public Class T4RIF_Summary_Fields
    Inherits Crud
    Dim m_CompanyNumber As String
    ''' <summary>
    ''' The ID is the one field InitFields never touches, so it keeps its value across a reset and
    ''' must be set or cleared separately.
    ''' </summary>
    Dim m_T4RIFSUM_ID As Integer
    Dim m_Overrides As String
    Dim m_NeedTotals As Boolean
    Dim m_InitRecordMethod As String
    'fields in table
    Dim m_Year As Integer
    ''' <summary>
    ''' Slips is a whole-number count (Integer), while every amount below it is Decimal, so money
    ''' values keep their cents exactly.
    ''' </summary>
    Dim m_Slips As Integer
    Dim m_Taxable As Decimal
    Dim m_Deceased As Decimal
    Dim m_Deregistration As Decimal
    Dim m_OtherIncome As Decimal
    Dim m_Excess As Decimal
    Dim m_Transfers As Decimal
    Dim m_IncomeTax As Decimal
    Dim m_Remittances As Decimal
    ''' <summary>
    ''' Difference, Overpayment and Balance are stored as given; nothing in this class derives them
    ''' from IncomeTax or Remittances, so any caller that changes those amounts must recompute these
    ''' itself.
    ''' </summary>
    Dim m_Difference As Decimal
    Dim m_Overpayment As Decimal
    Dim m_Balance As Decimal
    Dim m_Enclosed As Decimal
    Dim m_ContactFirst As String
    Dim m_ContactLast As String
    ''' <summary>
    ''' The name to print is held apart from the first and last names and is never built from them
    ''' here; changing ContactFirst or ContactLast leaves it as it was.
    ''' </summary>
    Dim m_ContactNameToPrint As String
    ''' <summary>
    ''' The phone number, its area code and its extension are three separate strings with no format
    ''' checks, so whatever a caller stores is kept as it is.
    ''' </summary>
    Dim m_ContactPhone As String
    Dim m_ContactPhoneAreaCode As String
    Dim m_ContactPhoneExt As String
    Dim m_CertName As String
    Dim m_CertPosn As String
    ''' <summary>
    ''' Until InitFields runs, this holds Date's default value; after a reset it holds the fixed
    ''' DateSerial value set there.
    ''' </summary>
    Dim m_CertDate As Date
    Dim m_TaxPaid As Decimal
    Dim m_TSOCode As String
    Dim m_TaxCentre As String

    ''' <summary>
    ''' Like every property below, the setter stores the value unchanged, so a Nothing or empty
    ''' string is kept as passed.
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
    ''' The only numeric property outside the table group that InitFields does not reset (see the
    ''' field above).
    ''' </summary>
    Public Property T4RIFSUM_ID() As Integer
        Get
            Return m_T4RIFSUM_ID
        End Get
        Set(ByVal value As Integer)
            m_T4RIFSUM_ID = value
        End Set
    End Property
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' A plain Boolean that defaults to False both on construction and after InitFields; nothing in
    ''' this class reads it.
    ''' </summary>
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
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Integer)
            m_Slips = value
        End Set
    End Property
    Public Property _Taxable() As Decimal
        Get
            Return m_Taxable
        End Get
        Set(ByVal value As Decimal)
            m_Taxable = value
        End Set
    End Property
    Public Property _Deceased() As Decimal
        Get
            Return m_Deceased
        End Get
        Set(ByVal value As Decimal)
            m_Deceased = value
        End Set
    End Property
    Public Property _Deregistration() As Decimal
        Get
            Return m_Deregistration
        End Get
        Set(ByVal value As Decimal)
            m_Deregistration = value
        End Set
    End Property
    Public Property _OtherIncome() As Decimal
        Get
            Return m_OtherIncome
        End Get
        Set(ByVal value As Decimal)
            m_OtherIncome = value
        End Set
    End Property
    Public Property _Excess() As Decimal
        Get
            Return m_Excess
        End Get
        Set(ByVal value As Decimal)
            m_Excess = value
        End Set
    End Property
    Public Property _Transfers() As Decimal
        Get
            Return m_Transfers
        End Get
        Set(ByVal value As Decimal)
            m_Transfers = value
        End Set
    End Property
    Public Property _IncomeTax() As Decimal
        Get
            Return m_IncomeTax
        End Get
        Set(ByVal value As Decimal)
            m_IncomeTax = value
        End Set
    End Property
    Public Property _Remittances() As Decimal
        Get
            Return m_Remittances
        End Get
        Set(ByVal value As Decimal)
            m_Remittances = value
        End Set
    End Property
    ''' <summary>
    ''' Reads back exactly the last stored Difference; there is no link to Remittances or IncomeTax
    ''' here, so a stale value stays until a caller overwrites it.
    ''' </summary>
    Public Property _Difference() As Decimal
        Get
            Return m_Difference
        End Get
        Set(ByVal value As Decimal)
            m_Difference = value
        End Set
    End Property
    Public Property _Overpayment() As Decimal
        Get
            Return m_Overpayment
        End Get
        Set(ByVal value As Decimal)
            m_Overpayment = value
        End Set
    End Property
    Public Property _Balance() As Decimal
        Get
            Return m_Balance
        End Get
        Set(ByVal value As Decimal)
            m_Balance = value
        End Set
    End Property
    Public Property _Enclosed() As Decimal
        Get
            Return m_Enclosed
        End Get
        Set(ByVal value As Decimal)
            m_Enclosed = value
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
    ''' <summary>
    ''' A caller that needs to tell "not set" apart from a real certification date must compare
    ''' against the value InitFields assigns, not against Date's default.
    ''' </summary>
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property
    Public Property _TaxPaid() As Decimal
        Get
            Return m_TaxPaid
        End Get
        Set(ByVal value As Decimal)
            m_TaxPaid = value
        End Set
    End Property
    Public Property _TSOCode() As String
        Get
            Return m_TSOCode
        End Get
        Set(ByVal value As String)
            m_TSOCode = value
        End Set
    End Property
    Public Property _TaxCentre() As String
        Get
            Return m_TaxCentre
        End Get
        Set(ByVal value As String)
            m_TaxCentre = value
        End Set
    End Property
    ''' <summary>
    ''' Puts the object into a known blank state: strings become "" rather than Nothing, numbers
    ''' become 0, the flag becomes False, and the certification date gets a fixed value. Calling it
    ''' twice gives the same result, and it can run before a record is filled or between reuses of
    ''' one instance.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are set to "" so later string handling does not meet Nothing, which is what VB
        ' leaves in a String field until a value is assigned.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        'fields in table
        m_Year = 0
        m_Slips = 0
        m_Taxable = 0
        m_Deceased = 0
        m_Deregistration = 0
        m_OtherIncome = 0
        m_Excess = 0
        m_Transfers = 0
        m_IncomeTax = 0
        m_Remittances = 0
        m_Difference = 0
        m_Overpayment = 0
        m_Balance = 0
        m_Enclosed = 0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        ' DateSerial builds the date from year, month and day parts, so the reset value is the
        ' same on every run and never depends on the current clock.
        m_CertDate = DateSerial(1900, 1, 1)
        m_TaxPaid = 0
        m_TSOCode = ""
        ' This is the last field reset; any new field added to the class must also be added here,
        ' or it will keep its old value across InitFields.
        m_TaxCentre = ""
    End Sub

End Class
