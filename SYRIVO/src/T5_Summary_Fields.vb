''' <summary>
''' Holds one summary record as plain fields: the identity and company key, filing flags, money
''' totals as Decimal, a slip count, and contact and certification details. Each property reads and
''' writes its private field directly, with no validation, conversion or change tracking, so any
''' value is stored as given, including negative amounts or Nothing. Loading and saving come from
''' the Crud base class. InitFields is the only logic here, and it puts every field except the
''' identity back to its empty default.
''' </summary>
Public Class T5_Summary_Fields

    Inherits Crud

    ''' <summary>
    ''' Identity value of the record. InitFields leaves it untouched, so a reset record still
    ''' carries the identity it had before.
    ''' </summary>
    Private m_T5Sum_ID As Integer
    Public Property T5Sum_ID() As Integer
        Get
            Return m_T5Sum_ID
        End Get
        Set(ByVal value As Integer)
            m_T5Sum_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Company key for the record. It is reset to an empty string rather than Nothing, so string
    ''' operations on it after a reset do not meet a null.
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
    ''' A flag that is only stored here. InitFields clears it to False, and no code in this class
    ''' reads it.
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
    ''' <summary>
    ''' Free text. TEMPLATESCHEDULE treats its own field of this name as a comma-separated list that
    ''' counts as empty once the commas are removed. The empty string that InitFields writes matches
    ''' that no-override state.
    ''' </summary>
    Private m_OverRides As String
    Public Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(ByVal value As String)
            m_OverRides = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an Integer, so a reset year reads as 0, not as an empty value.
    ''' </summary>
    Private m_T5Year As Integer
    Public Property _T5Year() As Integer
        Get
            Return m_T5Year
        End Get
        Set(ByVal value As Integer)
            m_T5Year = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so any leading zeros or separators in the identifier are held exactly as
    ''' entered.
    ''' </summary>
    Private m_T5FilerId As String
    Public Property _T5FilerId() As String
        Get
            Return m_T5FilerId
        End Get
        Set(ByVal value As String)
            m_T5FilerId = value
        End Set
    End Property
    ''' <summary>
    ''' The three filing flags that follow are independent Booleans. Nothing in this class stops
    ''' more than one of them from being True at the same time.
    ''' </summary>
    Private m_T5Amended As Boolean
    Public Property _T5Amended() As Boolean
        Get
            Return m_T5Amended
        End Get
        Set(ByVal value As Boolean)
            m_T5Amended = value
        End Set
    End Property
    Private m_T5Additional As Boolean
    Public Property _T5Additional() As Boolean
        Get
            Return m_T5Additional
        End Get
        Set(ByVal value As Boolean)
            m_T5Additional = value
        End Set
    End Property
    Private m_T5FiledPrev As Boolean
    Public Property _T5FiledPrev() As Boolean
        Get
            Return m_T5FiledPrev
        End Get
        Set(ByVal value As Boolean)
            m_T5FiledPrev = value
        End Set
    End Property
    ''' <summary>
    ''' The language is held twice: as this string and as the two Booleans further down. Setting one
    ''' does not update the others, so a caller that changes one must keep the rest in step.
    ''' </summary>
    Private m_T5Language As String
    Public Property _T5Language() As String
        Get
            Return m_T5Language
        End Get
        Set(ByVal value As String)
            m_T5Language = value
        End Set
    End Property
    ''' <summary>
    ''' From here on the money amounts are Decimal, which keeps cents exact, and each one resets to
    ''' 0. No amount is computed from another inside this class.
    ''' </summary>
    Private m_T5Actual As Decimal
    Public Property _T5Actual() As Decimal
        Get
            Return m_T5Actual
        End Get
        Set(ByVal value As Decimal)
            m_T5Actual = value
        End Set
    End Property
    Private m_T5Taxable As Decimal
    Public Property _T5Taxable() As Decimal
        Get
            Return m_T5Taxable
        End Get
        Set(ByVal value As Decimal)
            m_T5Taxable = value
        End Set
    End Property
    Private m_T5Credit As Decimal
    Public Property _T5Credit() As Decimal
        Get
            Return m_T5Credit
        End Get
        Set(ByVal value As Decimal)
            m_T5Credit = value
        End Set
    End Property
    ''' <summary>
    ''' Each _E field is stored apart from its namesake above. For example, assigning _T5Actual
    ''' leaves _T5Actual_E as it was.
    ''' </summary>
    Private m_T5Actual_E As Decimal
    Public Property _T5Actual_E() As Decimal
        Get
            Return m_T5Actual_E
        End Get
        Set(ByVal value As Decimal)
            m_T5Actual_E = value
        End Set
    End Property
    Private m_T5Taxable_E As Decimal
    Public Property _T5Taxable_E() As Decimal
        Get
            Return m_T5Taxable_E
        End Get
        Set(ByVal value As Decimal)
            m_T5Taxable_E = value
        End Set
    End Property
    Private m_T5Credit_E As Decimal
    Public Property _T5Credit_E() As Decimal
        Get
            Return m_T5Credit_E
        End Get
        Set(ByVal value As Decimal)
            m_T5Credit_E = value
        End Set
    End Property
    Private m_T5Interest As Decimal
    Public Property _T5Interest() As Decimal
        Get
            Return m_T5Interest
        End Get
        Set(ByVal value As Decimal)
            m_T5Interest = value
        End Set
    End Property
    Private m_T5Other As Decimal
    Public Property _T5Other() As Decimal
        Get
            Return m_T5Other
        End Get
        Set(ByVal value As Decimal)
            m_T5Other = value
        End Set
    End Property
    Private m_T5ForInc As Decimal
    Public Property _T5ForInc() As Decimal
        Get
            Return m_T5ForInc
        End Get
        Set(ByVal value As Decimal)
            m_T5ForInc = value
        End Set
    End Property
    Private m_T5ForTax As Decimal
    Public Property _T5ForTax() As Decimal
        Get
            Return m_T5ForTax
        End Get
        Set(ByVal value As Decimal)
            m_T5ForTax = value
        End Set
    End Property
    Private m_T5Royalties As Decimal
    Public Property _T5Royalties() As Decimal
        Get
            Return m_T5Royalties
        End Get
        Set(ByVal value As Decimal)
            m_T5Royalties = value
        End Set
    End Property
    Private m_T5CapGains As Decimal
    Public Property _T5CapGains() As Decimal
        Get
            Return m_T5CapGains
        End Get
        Set(ByVal value As Decimal)
            m_T5CapGains = value
        End Set
    End Property
    Private m_T5Accrued As Decimal
    Public Property _T5Accrued() As Decimal
        Get
            Return m_T5Accrued
        End Get
        Set(ByVal value As Decimal)
            m_T5Accrued = value
        End Set
    End Property
    Private m_T5Resource As Decimal
    Public Property _T5Resource() As Decimal
        Get
            Return m_T5Resource
        End Get
        Set(ByVal value As Decimal)
            m_T5Resource = value
        End Set
    End Property
    Private m_T5Unclaim As Decimal
    Public Property _T5Unclaim() As Decimal
        Get
            Return m_T5Unclaim
        End Get
        Set(ByVal value As Decimal)
            m_T5Unclaim = value
        End Set
    End Property
    ''' <summary>
    ''' Stored separately from _T5Unclaim; neither value is derived from the other here.
    ''' </summary>
    Private m_T5UnclaimTax As Decimal
    Public Property _T5UnclaimTax() As Decimal
        Get
            Return m_T5UnclaimTax
        End Get
        Set(ByVal value As Decimal)
            m_T5UnclaimTax = value
        End Set
    End Property
    ''' <summary>
    ''' A slip count held as an Integer. It is not tied to any collection in this class, so it
    ''' changes only when it is assigned.
    ''' </summary>
    Private m_T5Slips As Integer
    Public Property _T5Slips() As Integer
        Get
            Return m_T5Slips
        End Get
        Set(ByVal value As Integer)
            m_T5Slips = value
        End Set
    End Property
    ''' <summary>
    ''' The contact phone is split into area code, number and extension, all stored as strings so
    ''' leading zeros survive. No formatting or length check is applied to any part.
    ''' </summary>
    Private m_T5ContactPhoneAreaCode As String
    Public Property _T5ContactPhoneAreaCode() As String
        Get
            Return m_T5ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_T5ContactPhoneAreaCode = value
        End Set
    End Property
    Private m_T5ContactPhone As String
    Public Property _T5ContactPhone() As String
        Get
            Return m_T5ContactPhone
        End Get
        Set(ByVal value As String)
            m_T5ContactPhone = value
        End Set
    End Property
    ''' <summary>
    ''' Name and position of the certifying person, stored exactly as given.
    ''' </summary>
    Private m_T5CertName As String
    Public Property _T5CertName() As String
        Get
            Return m_T5CertName
        End Get
        Set(ByVal value As String)
            m_T5CertName = value
        End Set
    End Property
    Private m_T5CertPosn As String
    Public Property _T5CertPosn() As String
        Get
            Return m_T5CertPosn
        End Get
        Set(ByVal value As String)
            m_T5CertPosn = value
        End Set
    End Property
    ''' <summary>
    ''' InitFields sets both language flags to False, so after a reset neither language is selected.
    ''' </summary>
    Private m_T5LanguageE As Boolean
    Public Property _T5LanguageE() As Boolean
        Get
            Return m_T5LanguageE
        End Get
        Set(ByVal value As Boolean)
            m_T5LanguageE = value
        End Set
    End Property
    Private m_T5LanguageF As Boolean
    Public Property _T5LanguageF() As Boolean
        Get
            Return m_T5LanguageF
        End Get
        Set(ByVal value As Boolean)
            m_T5LanguageF = value
        End Set
    End Property
    Private m_T5ContactPhoneExt As String
    Public Property _T5ContactPhoneExt() As String
        Get
            Return m_T5ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_T5ContactPhoneExt = value
        End Set
    End Property
    ''' <summary>
    ''' Resets to DateSerial(1900, 1, 1) rather than to the Date type's default, so an unset
    ''' certification date reads as that value.
    ''' </summary>
    Private m_T5CertDate As Date
    Public Property _T5CertDate() As Date
        Get
            Return m_T5CertDate
        End Get
        Set(ByVal value As Date)
            m_T5CertDate = value
        End Set
    End Property
    ''' <summary>
    ''' The printed contact name is a field of its own. It is not built from _ContactFirst and
    ''' _ContactLast here, so all three must be set separately.
    ''' </summary>
    Private m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property
    ''' <summary>
    ''' A text value that is only stored and reset here; nothing in this class reads it.
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Private m_ContactFirst As String
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal value As String)
            m_ContactFirst = value
        End Set
    End Property
    Private m_ContactLast As String
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal value As String)
            m_ContactLast = value
        End Set
    End Property

    ''' <summary>
    ''' Resets every field except m_T5Sum_ID: strings to empty, Booleans to False, numbers to 0, and
    ''' the date to DateSerial(1900, 1, 1). Call it before filling the record from new data, so no
    ''' value from the previous record remains in a field that the new data does not set. As a
    ''' Friend member, it can be called only from within the same assembly.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_NeedTotals = False
        m_OverRides = ""
        m_T5Year = 0
        m_T5FilerId = ""
        m_T5Amended = False
        m_T5Additional = False
        m_T5FiledPrev = False
        m_T5Language = ""
        m_T5Actual = 0
        m_T5Taxable = 0
        m_T5Credit = 0
        m_T5Actual_E = 0
        m_T5Taxable_E = 0
        m_T5Credit_E = 0
        m_T5Interest = 0
        m_T5Other = 0
        m_T5ForInc = 0
        m_T5ForTax = 0
        m_T5Royalties = 0
        m_T5CapGains = 0
        m_T5Accrued = 0
        m_T5Resource = 0
        m_T5Unclaim = 0
        m_T5UnclaimTax = 0
        m_T5Slips = 0
        m_T5ContactPhoneAreaCode = ""
        m_T5ContactPhone = ""
        m_T5CertName = ""
        m_T5CertPosn = ""
        m_T5LanguageE = False
        m_T5LanguageF = False
        m_T5ContactPhoneExt = ""
        m_T5CertDate = DateSerial(1900, 1, 1)
        m_ContactNameToPrint = ""
        m_InitRecordMethod = ""
        m_ContactFirst = ""
        m_ContactLast = ""

    End Sub

End Class
