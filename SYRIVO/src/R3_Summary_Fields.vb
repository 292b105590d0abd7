''' <summary>
''' Holds one summary record as a set of private fields, each exposed through a read/write property
''' that stores and returns the value unchanged, and derives from Crud. Apart from the two
''' identifier properties, the public property names carry a leading underscore. The class computes,
''' validates and cross-checks nothing: counts, serial numbers and amounts are kept exactly as a
''' caller sets them. InitFields resets every field except the record identifier to a fixed empty
''' value, so a caller can clear a record in place and keep its identity.
''' </summary>
Public Class R3_Summary_Fields
    Inherits Crud

#Region " Member Variables "

    ''' <summary>
    ''' InitFields does not reset this field, so after a reset the object still carries the same
    ''' identifier while every other value returns to its default.
    ''' </summary>
    Private m_R3Sum_ID As Integer
    ''' <summary>
    ''' Until InitFields runs, String fields hold Nothing rather than an empty string, because .NET
    ''' sets reference-type fields to Nothing by default.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' The class only stores this flag and its setter does not compute any totals, so any effect it
    ''' has depends on the caller.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Private m_OverRides As String
    Private m_R3Year As Integer
    Private m_R3SumType As String
    Private m_R3Branch As String
    Private m_R3FResName As String
    Private m_R3FResPhoneAreaCode As String
    Private m_R3FResPhone As String
    ''' <summary>
    ''' The four slip counts are independent: setting paper to 3 and MM to 2 leaves _R3Slips at
    ''' whatever it was, since no total is derived here.
    ''' </summary>
    Private m_R3SlipsPaper As Integer
    Private m_R3Slips As Integer
    Private m_R3SlipsMM As Integer
    Private m_R3SlipsInternet As Integer
    ''' <summary>
    ''' No ordering between the first and last serial is enforced, so a caller can store 50 and 10
    ''' and both are kept as given.
    ''' </summary>
    Private m_SerialFirst As Integer
    Private m_SerialLast As Integer
    Private m_R3MagSubmit As Boolean
    ''' <summary>
    ''' Amounts use Decimal, which holds base-10 values exactly, so a value such as 0.10 is not
    ''' rounded to a nearby binary fraction as Double would round it.
    ''' </summary>
    Private m_R3Actual As Decimal
    Private m_R3Taxable As Decimal
    Private m_R3Credit As Decimal
    Private m_R3Actual_E As Decimal
    Private m_R3Interest As Decimal
    Private m_R3InterestSavingsBonds As Decimal
    Private m_R3InterestNotSavingsBonds As Decimal
    Private m_R3Other As Decimal
    Private m_R3ForInc As Decimal
    Private m_R3ForTax As Decimal
    Private m_R3Royalties As Decimal
    Private m_R3CapGains As Decimal
    Private m_R3Accrued As Decimal
    ''' <summary>
    ''' The subtotal, no-slip sum and total income are stored values, not derived ones: setting
    ''' _R3Interest to 100 leaves _R3SubTotal and _R3TotalIncome unchanged.
    ''' </summary>
    Private m_R3SubTotal As Decimal
    Private m_R3SumNoSlip As Decimal
    Private m_R3TotalIncome As Decimal
    Private m_R3UnknownAmt As Decimal
    Private m_R3UnknownTax As Decimal
    Private m_R3CertTitle As String
    ''' <summary>
    ''' As a value type this field is never Nothing; before InitFields it holds Date's default of
    ''' January 1 of year 1, and afterwards it holds January 1, 1900.
    ''' </summary>
    Private m_R3CertDate As Date
    ''' <summary>
    ''' Phone area code, number and extension are kept as separate strings, so leading zeros and any
    ''' formatting characters survive a round trip.
    ''' </summary>
    Private m_R3CertPhoneAreaCode As String
    Private m_R3CertPhone As String
    Private m_ContactNameToPrint As String
    Private m_R3CertPhoneExt As String
    Private m_MagName1 As String
    Private m_MagName2 As String
    Private m_MagAddress1 As String
    Private m_MagAddress2 As String
    Private m_MagCity As String
    Private m_MagProv As String
    Private m_MagCountry As String
    Private m_MagPostal As String
    Private m_MagXmitterNoRL As String
    Private m_MagTechContact As String
    Private m_MagTechPhoneAreaCode As String
    Private m_MagTechPhone As String
    Private m_MagNEQ As String
    Private m_MagIdNoQ As String
    Private m_InitRecordMethod As String
    Private m_SlipsFiledBy As String

#End Region

#Region " Class Properties "

    ''' <summary>
    ''' The identifier property is read/write like the others, and it is the only value that
    ''' InitFields leaves untouched.
    ''' </summary>
    Public Property R3Sum_ID() As Integer
        Get
            Return m_R3Sum_ID
        End Get
        Set(value As Integer)
            m_R3Sum_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Like every other string property, this one accepts Nothing, so after InitFields a caller can
    ''' still set it back to Nothing.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Each underscore-prefixed property below reads or writes its matching field directly, with no
    ''' validation or change notification.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    ''' <summary>
    ''' The class keeps this value as one free-form string and does not parse or split it.
    ''' </summary>
    Public Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(value As String)
            m_OverRides = value
        End Set
    End Property

    ''' <summary>
    ''' After InitFields the year is 0, which a caller can test to see that no year has been set
    ''' since the reset.
    ''' </summary>
    Public Property _R3Year() As Integer
        Get
            Return m_R3Year
        End Get
        Set(value As Integer)
            m_R3Year = value
        End Set
    End Property

    Public Property _R3SumType() As String
        Get
            Return m_R3SumType
        End Get
        Set(value As String)
            m_R3SumType = value
        End Set
    End Property

    Public Property _R3Branch() As String
        Get
            Return m_R3Branch
        End Get
        Set(value As String)
            m_R3Branch = value
        End Set
    End Property

    Public Property _R3FResName() As String
        Get
            Return m_R3FResName
        End Get
        Set(value As String)
            m_R3FResName = value
        End Set
    End Property

    Public Property _R3FResPhoneAreaCode() As String
        Get
            Return m_R3FResPhoneAreaCode
        End Get
        Set(value As String)
            m_R3FResPhoneAreaCode = value
        End Set
    End Property

    Public Property _R3FResPhone() As String
        Get
            Return m_R3FResPhone
        End Get
        Set(value As String)
            m_R3FResPhone = value
        End Set
    End Property

    Public Property _R3SlipsPaper() As Integer
        Get
            Return m_R3SlipsPaper
        End Get
        Set(value As Integer)
            m_R3SlipsPaper = value
        End Set
    End Property

    Public Property _R3Slips() As Integer
        Get
            Return m_R3Slips
        End Get
        Set(value As Integer)
            m_R3Slips = value
        End Set
    End Property

    Public Property _R3SlipsMM() As Integer
        Get
            Return m_R3SlipsMM
        End Get
        Set(value As Integer)
            m_R3SlipsMM = value
        End Set
    End Property

    Public Property _R3SlipsInternet() As Integer
        Get
            Return m_R3SlipsInternet
        End Get
        Set(value As Integer)
            m_R3SlipsInternet = value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any Integer, including zero and negative values.
    ''' </summary>
    Public Property _SerialFirst() As Integer
        Get
            Return m_SerialFirst
        End Get
        Set(value As Integer)
            m_SerialFirst = value
        End Set
    End Property

    ''' <summary>
    ''' No check against _SerialFirst is made here, so the pair is consistent only if the caller
    ''' keeps it so.
    ''' </summary>
    Public Property _SerialLast() As Integer
        Get
            Return m_SerialLast
        End Get
        Set(value As Integer)
            m_SerialLast = value
        End Set
    End Property

    Public Property _R3MagSubmit() As Boolean
        Get
            Return m_R3MagSubmit
        End Get
        Set(value As Boolean)
            m_R3MagSubmit = value
        End Set
    End Property

    ''' <summary>
    ''' Negative amounts are accepted and stored as given; no setter on the Decimal properties
    ''' restricts the sign.
    ''' </summary>
    Public Property _R3Actual() As Decimal
        Get
            Return m_R3Actual
        End Get
        Set(value As Decimal)
            m_R3Actual = value
        End Set
    End Property

    Public Property _R3Taxable() As Decimal
        Get
            Return m_R3Taxable
        End Get
        Set(value As Decimal)
            m_R3Taxable = value
        End Set
    End Property

    Public Property _R3Credit() As Decimal
        Get
            Return m_R3Credit
        End Get
        Set(value As Decimal)
            m_R3Credit = value
        End Set
    End Property

    Public Property _R3Actual_E() As Decimal
        Get
            Return m_R3Actual_E
        End Get
        Set(value As Decimal)
            m_R3Actual_E = value
        End Set
    End Property

    Public Property _R3Interest() As Decimal
        Get
            Return m_R3Interest
        End Get
        Set(value As Decimal)
            m_R3Interest = value
        End Set
    End Property

    Public Property _R3InterestSavingsBonds() As Decimal
        Get
            Return m_R3InterestSavingsBonds
        End Get
        Set(value As Decimal)
            m_R3InterestSavingsBonds = value
        End Set
    End Property

    Public Property _R3InterestNotSavingsBonds() As Decimal
        Get
            Return m_R3InterestNotSavingsBonds
        End Get
        Set(value As Decimal)
            m_R3InterestNotSavingsBonds = value
        End Set
    End Property

    Public Property _R3Other() As Decimal
        Get
            Return m_R3Other
        End Get
        Set(value As Decimal)
            m_R3Other = value
        End Set
    End Property

    Public Property _R3ForInc() As Decimal
        Get
            Return m_R3ForInc
        End Get
        Set(value As Decimal)
            m_R3ForInc = value
        End Set
    End Property

    Public Property _R3ForTax() As Decimal
        Get
            Return m_R3ForTax
        End Get
        Set(value As Decimal)
            m_R3ForTax = value
        End Set
    End Property

    Public Property _R3Royalties() As Decimal
        Get
            Return m_R3Royalties
        End Get
        Set(value As Decimal)
            m_R3Royalties = value
        End Set
    End Property

    Public Property _R3CapGains() As Decimal
        Get
            Return m_R3CapGains
        End Get
        Set(value As Decimal)
            m_R3CapGains = value
        End Set
    End Property

    Public Property _R3Accrued() As Decimal
        Get
            Return m_R3Accrued
        End Get
        Set(value As Decimal)
            m_R3Accrued = value
        End Set
    End Property

    ''' <summary>
    ''' This value is not recalculated from the individual income amounts when they change; it only
    ''' reflects what was last assigned.
    ''' </summary>
    Public Property _R3SubTotal() As Decimal
        Get
            Return m_R3SubTotal
        End Get
        Set(value As Decimal)
            m_R3SubTotal = value
        End Set
    End Property

    Public Property _R3SumNoSlip() As Decimal
        Get
            Return m_R3SumNoSlip
        End Get
        Set(value As Decimal)
            m_R3SumNoSlip = value
        End Set
    End Property

    Public Property _R3TotalIncome() As Decimal
        Get
            Return m_R3TotalIncome
        End Get
        Set(value As Decimal)
            m_R3TotalIncome = value
        End Set
    End Property

    Public Property _R3UnknownAmt() As Decimal
        Get
            Return m_R3UnknownAmt
        End Get
        Set(value As Decimal)
            m_R3UnknownAmt = value
        End Set
    End Property

    Public Property _R3UnknownTax() As Decimal
        Get
            Return m_R3UnknownTax
        End Get
        Set(value As Decimal)
            m_R3UnknownTax = value
        End Set
    End Property

    Public Property _R3CertTitle() As String
        Get
            Return m_R3CertTitle
        End Get
        Set(value As String)
            m_R3CertTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Compare this against DateSerial(1900, 1, 1) rather than Nothing to tell whether a date has
    ''' been set since InitFields.
    ''' </summary>
    Public Property _R3CertDate() As Date
        Get
            Return m_R3CertDate
        End Get
        Set(value As Date)
            m_R3CertDate = value
        End Set
    End Property

    Public Property _R3CertPhoneAreaCode() As String
        Get
            Return m_R3CertPhoneAreaCode
        End Get
        Set(value As String)
            m_R3CertPhoneAreaCode = value
        End Set
    End Property

    Public Property _R3CertPhone() As String
        Get
            Return m_R3CertPhone
        End Get
        Set(value As String)
            m_R3CertPhone = value
        End Set
    End Property

    ''' <summary>
    ''' This name is stored apart from the Mag contact fields, so the two can differ.
    ''' </summary>
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(value As String)
            m_ContactNameToPrint = value
        End Set
    End Property

    Public Property _R3CertPhoneExt() As String
        Get
            Return m_R3CertPhoneExt
        End Get
        Set(value As String)
            m_R3CertPhoneExt = value
        End Set
    End Property

    ''' <summary>
    ''' The Mag name and address lines are separate strings that the class never joins or trims.
    ''' </summary>
    Public Property _MagName1() As String
        Get
            Return m_MagName1
        End Get
        Set(value As String)
            m_MagName1 = value
        End Set
    End Property

    Public Property _MagName2() As String
        Get
            Return m_MagName2
        End Get
        Set(value As String)
            m_MagName2 = value
        End Set
    End Property

    Public Property _MagAddress1() As String
        Get
            Return m_MagAddress1
        End Get
        Set(value As String)
            m_MagAddress1 = value
        End Set
    End Property

    Public Property _MagAddress2() As String
        Get
            Return m_MagAddress2
        End Get
        Set(value As String)
            m_MagAddress2 = value
        End Set
    End Property

    Public Property _MagCity() As String
        Get
            Return m_MagCity
        End Get
        Set(value As String)
            m_MagCity = value
        End Set
    End Property

    Public Property _MagProv() As String
        Get
            Return m_MagProv
        End Get
        Set(value As String)
            m_MagProv = value
        End Set
    End Property

    Public Property _MagCountry() As String
        Get
            Return m_MagCountry
        End Get
        Set(value As String)
            m_MagCountry = value
        End Set
    End Property

    Public Property _MagPostal() As String
        Get
            Return m_MagPostal
        End Get
        Set(value As String)
            m_MagPostal = value
        End Set
    End Property

    Public Property _MagXmitterNoRL() As String
        Get
            Return m_MagXmitterNoRL
        End Get
        Set(value As String)
            m_MagXmitterNoRL = value
        End Set
    End Property

    Public Property _MagTechContact() As String
        Get
            Return m_MagTechContact
        End Get
        Set(value As String)
            m_MagTechContact = value
        End Set
    End Property

    Public Property _MagTechPhoneAreaCode() As String
        Get
            Return m_MagTechPhoneAreaCode
        End Get
        Set(value As String)
            m_MagTechPhoneAreaCode = value
        End Set
    End Property

    Public Property _MagTechPhone() As String
        Get
            Return m_MagTechPhone
        End Get
        Set(value As String)
            m_MagTechPhone = value
        End Set
    End Property

    Public Property _MagNEQ() As String
        Get
            Return m_MagNEQ
        End Get
        Set(value As String)
            m_MagNEQ = value
        End Set
    End Property

    Public Property _MagIdNoQ() As String
        Get
            Return m_MagIdNoQ
        End Get
        Set(value As String)
            m_MagIdNoQ = value
        End Set
    End Property

    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    ''' <summary>
    ''' A plain string setter; any value, empty or not, is kept unchanged.
    ''' </summary>
    Public Property _SlipsFiledBy() As String
        Get
            Return m_SlipsFiledBy
        End Get
        Set(value As String)
            m_SlipsFiledBy = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Friend limits calls to the same assembly. Each assignment is independent of the others, so
    ''' their order does not matter, and after the call no String field is Nothing.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are reset to an empty string rather than Nothing, so callers can use members
        ' such as Length on them without a null check.
        m_CompanyNumber = ""
        m_NeedTotals = False
        m_OverRides = ""
        ' Integer counts, serials and the year all return to 0 and the flags to False, the same
        ' values .NET gives these types by default.
        m_R3Year = 0
        m_R3SumType = ""
        m_R3Branch = ""
        m_R3FResName = ""
        m_R3FResPhoneAreaCode = ""
        m_R3FResPhone = ""
        m_R3SlipsPaper = 0
        m_R3Slips = 0
        m_R3SlipsMM = 0
        m_R3SlipsInternet = 0
        m_SerialFirst = 0
        m_SerialLast = 0
        m_R3MagSubmit = False
        ' The D suffix makes each literal a Decimal, so no conversion from Integer is needed for
        ' these amounts.
        m_R3Actual = 0D
        m_R3Taxable = 0D
        m_R3Credit = 0D
        m_R3Actual_E = 0D
        m_R3Interest = 0D
        m_R3InterestSavingsBonds = 0D
        m_R3InterestNotSavingsBonds = 0D
        m_R3Other = 0D
        m_R3ForInc = 0D
        m_R3ForTax = 0D
        m_R3Royalties = 0D
        m_R3CapGains = 0D
        m_R3Accrued = 0D
        m_R3SubTotal = 0D
        m_R3SumNoSlip = 0D
        m_R3TotalIncome = 0D
        m_R3UnknownAmt = 0D
        m_R3UnknownTax = 0D
        m_R3CertTitle = ""
        ' The date resets to January 1, 1900 rather than to Date's default, so a freshly reset
        ' record and a never-reset one hold different dates.
        m_R3CertDate = DateSerial(1900, 1, 1)
        m_R3CertPhoneAreaCode = ""
        m_R3CertPhone = ""
        m_ContactNameToPrint = ""
        m_R3CertPhoneExt = ""
        m_MagName1 = ""
        m_MagName2 = ""
        m_MagAddress1 = ""
        m_MagAddress2 = ""
        m_MagCity = ""
        m_MagProv = ""
        m_MagCountry = ""
        m_MagPostal = ""
        m_MagXmitterNoRL = ""
        m_MagTechContact = ""
        m_MagTechPhoneAreaCode = ""
        m_MagTechPhone = ""
        m_MagNEQ = ""
        m_MagIdNoQ = ""
        ' These two strings are cleared like the rest; the class gives them no other meaning.
        m_InitRecordMethod = ""
        m_SlipsFiledBy = ""
    End Sub

End Class
