''' <summary>
''' Holds one record of summary values, with each public property simply storing to and reading from
''' its own private field, and it also inherits from Crud. No setter validates, converts or
''' cross-checks a value, so any relationship between fields has to be kept by the code that fills
''' them. InitFields puts the object into a known empty state: strings become "", numbers become
''' zero, the flag becomes False and the date becomes 1 January 1900. R25Sum_ID is the one field
''' InitFields leaves untouched, so an identifier already assigned survives a reset.
''' </summary>
Public Class R25_Summary_Fields
    Inherits Crud
    ''' <summary>
    ''' InitFields never clears this field. A new instance starts at the language default of 0, and
    ''' an existing instance keeps whatever value it was last given.
    ''' </summary>
    Private m_R25Sum_ID As Integer
    Public Property R25Sum_ID() As Integer
        Get
            Return m_R25Sum_ID
        End Get
        Set(ByVal value As Integer)
            m_R25Sum_ID = value
        End Set
    End Property
    ''' <summary>
    ''' Until InitFields runs, every String field in the class is Nothing rather than "". Code that
    ''' reads a fresh instance without calling InitFields first must allow for Nothing.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    ''' <summary>
    ''' The getter and setter only pass the value through. Setting True does nothing else inside
    ''' this class.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Private m_OverRides As String
    Public Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(ByVal value As String)
            m_OverRides = value
        End Set
    End Property
    Private m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing here checks this count against _R25SlipsMM, _R25SlipsInternet or _R25SlipsPaper. For
    ''' example, setting 10 here with 3, 4 and 2 in those fields is accepted as it stands.
    ''' </summary>
    Private m_Slips As Integer
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Integer)
            m_Slips = value
        End Set
    End Property
    Private m_NameOfPlan As String
    Public Property _NameOfPlan() As String
        Get
            Return m_NameOfPlan
        End Get
        Set(ByVal value As String)
            m_NameOfPlan = value
        End Set
    End Property
    Private m_ActualDividends As Decimal
    Public Property _ActualDividends() As Decimal
        Get
            Return m_ActualDividends
        End Get
        Set(ByVal value As Decimal)
            m_ActualDividends = value
        End Set
    End Property
    Private m_ActualDividends_E As Decimal
    Public Property _ActualDividends_E() As Decimal
        Get
            Return m_ActualDividends_E
        End Get
        Set(ByVal value As Decimal)
            m_ActualDividends_E = value
        End Set
    End Property
    Private m_R25SlipsMM As Integer
    Public Property _R25SlipsMM() As Integer
        Get
            Return m_R25SlipsMM
        End Get
        Set(ByVal value As Integer)
            m_R25SlipsMM = value
        End Set
    End Property
    Private m_R25SlipsInternet As Integer
    Public Property _R25SlipsInternet() As Integer
        Get
            Return m_R25SlipsInternet
        End Get
        Set(ByVal value As Integer)
            m_R25SlipsInternet = value
        End Set
    End Property
    ''' <summary>
    ''' _SerialFirst and _SerialLast are stored independently. A first value greater than the last,
    ''' such as 500 and 100, is accepted without complaint.
    ''' </summary>
    Private m_SerialFirst As Integer
    Public Property _SerialFirst() As Integer
        Get
            Return m_SerialFirst
        End Get
        Set(ByVal value As Integer)
            m_SerialFirst = value
        End Set
    End Property
    Private m_SerialLast As Integer
    Public Property _SerialLast() As Integer
        Get
            Return m_SerialLast
        End Get
        Set(ByVal value As Integer)
            m_SerialLast = value
        End Set
    End Property
    ''' <summary>
    ''' The monetary fields from here to _QuebecTax are Decimal, so amounts keep exact decimal
    ''' digits and avoid binary floating-point rounding. None of them is derived from another, so
    ''' totals are not recomputed when one changes.
    ''' </summary>
    Private m_CapGains As Decimal
    Public Property _CapGains() As Decimal
        Get
            Return m_CapGains
        End Get
        Set(ByVal value As Decimal)
            m_CapGains = value
        End Set
    End Property
    Private m_CapGainsExemption As Decimal
    Public Property _CapGainsExemption() As Decimal
        Get
            Return m_CapGainsExemption
        End Get
        Set(ByVal value As Decimal)
            m_CapGainsExemption = value
        End Set
    End Property
    Private m_Other As Decimal
    Public Property _Other() As Decimal
        Get
            Return m_Other
        End Get
        Set(ByVal value As Decimal)
            m_Other = value
        End Set
    End Property
    Private m_Cancelled As Decimal
    Public Property _Cancelled() As Decimal
        Get
            Return m_Cancelled
        End Get
        Set(ByVal value As Decimal)
            m_Cancelled = value
        End Set
    End Property
    Private m_TaxableDividends As Decimal
    Public Property _TaxableDividends() As Decimal
        Get
            Return m_TaxableDividends
        End Get
        Set(ByVal value As Decimal)
            m_TaxableDividends = value
        End Set
    End Property
    Private m_TaxCredit As Decimal
    Public Property _TaxCredit() As Decimal
        Get
            Return m_TaxCredit
        End Get
        Set(ByVal value As Decimal)
            m_TaxCredit = value
        End Set
    End Property
    Private m_ForeignTax As Decimal
    Public Property _ForeignTax() As Decimal
        Get
            Return m_ForeignTax
        End Get
        Set(ByVal value As Decimal)
            m_ForeignTax = value
        End Set
    End Property
    Private m_QuebecTax As Decimal
    Public Property _QuebecTax() As Decimal
        Get
            Return m_QuebecTax
        End Get
        Set(ByVal value As Decimal)
            m_QuebecTax = value
        End Set
    End Property
    Private m_CertTitle As String
    Public Property _CertTitle() As String
        Get
            Return m_CertTitle
        End Get
        Set(ByVal value As String)
            m_CertTitle = value
        End Set
    End Property
    ''' <summary>
    ''' Before InitFields runs this holds the Date default of 1 January 0001. InitFields replaces it
    ''' with 1 January 1900, so a check for "not yet set" depends on whether InitFields has been
    ''' called.
    ''' </summary>
    Private m_CertDate As Date
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property
    Private m_CertPhoneAreaCode As String
    Public Property _CertPhoneAreaCode() As String
        Get
            Return m_CertPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_CertPhoneAreaCode = value
        End Set
    End Property
    Private m_CertPhone As String
    Public Property _CertPhone() As String
        Get
            Return m_CertPhone
        End Get
        Set(ByVal value As String)
            m_CertPhone = value
        End Set
    End Property
    Private m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property
    Private m_CertPhoneExt As String
    Public Property _CertPhoneExt() As String
        Get
            Return m_CertPhoneExt
        End Get
        Set(ByVal value As String)
            m_CertPhoneExt = value
        End Set
    End Property
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Private m_R25SlipsPaper As Integer
    Public Property _R25SlipsPaper() As Integer
        Get
            Return m_R25SlipsPaper
        End Get
        Set(ByVal value As Integer)
            m_R25SlipsPaper = value
        End Set
    End Property
    Private m_SlipsFiledBy As String
    Public Property _SlipsFiledBy() As String
        Get
            Return m_SlipsFiledBy
        End Get
        Set(ByVal value As String)
            m_SlipsFiledBy = value
        End Set
    End Property
    ''' <summary>
    ''' Friend scope limits calls to the same assembly. The steps below are independent assignments,
    ''' so their order has no effect on the result. Every field except m_R25Sum_ID is reset, which
    ''' lets the same instance be reused for another record without creating a new object.
    ''' </summary>
    Friend Sub InitFields()
        ' Initialize variables
        m_CompanyNumber = ""

        _NeedTotals = False

        _OverRides = ""

        _Year = 0

        _Slips = 0

        _NameOfPlan = ""

        ' The Decimal properties are given the literal 0.0, which the language converts to Decimal
        ' zero on assignment.
        _ActualDividends = 0.0

        _ActualDividends_E = 0.0

        _R25SlipsMM = 0

        _R25SlipsInternet = 0

        _SerialFirst = 0

        _SerialLast = 0

        _CapGains = 0.0

        _CapGainsExemption = 0.0

        _Other = 0.0

        _Cancelled = 0.0

        _TaxableDividends = 0.0

        _TaxCredit = 0.0

        _ForeignTax = 0.0

        _QuebecTax = 0.0

        _CertTitle = ""

        ' DateSerial(1900, 1, 1) yields a fixed date that stands in for "no date given", because
        ' Date is a value type and cannot be Nothing.
        _CertDate = DateSerial(1900, 1, 1)

        _CertPhoneAreaCode = ""

        _CertPhone = ""

        _ContactNameToPrint = ""

        _CertPhoneExt = ""

        _InitRecordMethod = ""

        _R25SlipsPaper = 0

        ' This is the last reset. Any field added to the class later must also be reset here, or
        ' it will keep a value left over from a previous use of the instance.
        _SlipsFiledBy = ""

    End Sub
End Class
