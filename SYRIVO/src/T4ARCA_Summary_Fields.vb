''' <summary>
''' Holds one summary record's values behind plain accessors. No property validates or converts, so
''' any value is stored exactly as given.
''' </summary>
Public Class T4ARCA_Summary_Fields
    Inherits Crud

    ''' <summary>
    ''' Each private field below backs one public property of matching name. Until InitFields runs,
    ''' the language sets the Strings to Nothing, the numbers and amounts to 0, the Boolean to False
    ''' and the Date to the Date type's default.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' The record's identifier is the only field that InitFields leaves untouched. Only its
    ''' property setter changes it, and its value survives every reset.
    ''' </summary>
    Private m_T4ARCASUM_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_Year As Integer
    Private m_Slips As Integer
    Private m_NameOfTrust As String
    ''' <summary>
    ''' Money amounts are Decimal so sums and differences carry no binary rounding error.
    ''' </summary>
    Private m_RefundEmployer As Decimal
    Private m_RefundEmployee As Decimal
    Private m_Distributions As Decimal
    Private m_SellingPrice As Decimal
    Private m_Other As Decimal
    Private m_IncomeTax As Decimal
    Private m_Remit As Decimal
    ''' <summary>
    ''' Difference, Overpay and Underpay are stored apart from Remit and IncomeTax. Nothing in this
    ''' class works one out from the others, so whoever sets them must keep them consistent.
    ''' </summary>
    Private m_Difference As Decimal
    Private m_Overpay As Decimal
    Private m_Underpay As Decimal
    Private m_Enclosed As Decimal
    Private m_ContactFirst As String
    Private m_ContactLast As String
    ''' <summary>
    ''' The printed contact name is kept separate from the first and last names, and no code here
    ''' joins them. Changing either name leaves this value as it was.
    ''' </summary>
    Private m_ContactNameToPrint As String
    ''' <summary>
    ''' The phone parts are Strings, so leading zeros are kept and any text is accepted. No setter
    ''' checks digits or length.
    ''' </summary>
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhone As String
    Private m_ContactPhoneExt As String
    Private m_CertPosn As String
    ''' <summary>
    ''' Date is a value type, so assigning Nothing through the property stores the Date default
    ''' rather than the 1900 starting value that InitFields uses.
    ''' </summary>
    Private m_CertDate As Date
    Private m_CSAccountNum As String
    ''' <summary>
    ''' A field added to this list must also be reset in InitFields. Otherwise it carries the
    ''' previous record's value across a reset.
    ''' </summary>
    Private m_InitRecordMethod As String

    Public Property CompanyNumber() As String

        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            ' Like every String setter here, this accepts Nothing. That replaces the "" set by
            ' InitFields and brings back the null case that the initialisation avoids.
            m_CompanyNumber = value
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
    Public Property T4ARCASUM_ID() As Integer

        Get
            Return m_T4ARCASUM_ID
        End Get
        Set(ByVal value As Integer)
            ' The identifier is stored as given, with no check for zero, negative or duplicate
            ' values.
            m_T4ARCASUM_ID = value
        End Set
    End Property
    Public Property _NeedTotals() As Boolean

        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            ' The flag is only stored; no code in this class reads it or computes any totals from
            ' it.
            m_NeedTotals = value
        End Set
    End Property
    Public Property _Year() As Integer

        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            ' Any Integer is kept, including 0 or negative values, since no range is checked.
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
    Public Property _NameOfTrust() As String

        Get
            Return m_NameOfTrust
        End Get
        Set(ByVal value As String)
            m_NameOfTrust = value
        End Set
    End Property
    Public Property _RefundEmployer() As Decimal

        Get
            Return m_RefundEmployer
        End Get
        Set(ByVal value As Decimal)
            m_RefundEmployer = value
        End Set
    End Property
    Public Property _RefundEmployee() As Decimal

        Get
            Return m_RefundEmployee
        End Get
        Set(ByVal value As Decimal)
            m_RefundEmployee = value
        End Set
    End Property
    Public Property _Distributions() As Decimal

        Get
            Return m_Distributions
        End Get
        Set(ByVal value As Decimal)
            m_Distributions = value
        End Set
    End Property
    Public Property _SellingPrice() As Decimal

        Get
            Return m_SellingPrice
        End Get
        Set(ByVal value As Decimal)
            m_SellingPrice = value
        End Set
    End Property
    Public Property _Other() As Decimal

        Get
            Return m_Other
        End Get
        Set(ByVal value As Decimal)
            m_Other = value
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
    Public Property _Remit() As Decimal

        Get
            Return m_Remit
        End Get
        Set(ByVal value As Decimal)
            m_Remit = value
        End Set
    End Property
    Public Property _Difference() As Decimal

        Get
            Return m_Difference
        End Get
        Set(ByVal value As Decimal)
            m_Difference = value
        End Set
    End Property
    Public Property _Overpay() As Decimal

        Get
            Return m_Overpay
        End Get
        Set(ByVal value As Decimal)
            m_Overpay = value
        End Set
    End Property
    Public Property _Underpay() As Decimal

        Get
            Return m_Underpay
        End Get
        Set(ByVal value As Decimal)
            m_Underpay = value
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
    Public Property _ContactPhoneAreaCode() As String

        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_ContactPhoneAreaCode = value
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
    Public Property _ContactPhoneExt() As String

        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_ContactPhoneExt = value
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
            ' Any date is accepted, including dates earlier than the 1900 starting value set by
            ' InitFields.
            m_CertDate = value
        End Set
    End Property
    Public Property _CSAccountNum() As String

        Get
            Return m_CSAccountNum
        End Get
        Set(ByVal value As String)
            m_CSAccountNum = value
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
    ''' <summary>
    ''' Puts every value back to a blank starting state before a new record is filled. The
    ''' T4ARCASUM_ID value is left as it was.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings start as "" rather than Nothing, so Trim, concatenation and Length work on a
        ' freshly initialised record.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' All amounts and counts start at zero, so totals computed straight after initialisation
        ' add nothing.
        m_NeedTotals = False
        ' Year and slip count are reset to 0, the same value they hold before InitFields first
        ' runs, so a reset record and a newly created one agree on these fields.
        m_Year = 0
        m_Slips = 0
        m_NameOfTrust = ""
        ' The Integer literal 0 widens to Decimal exactly, so each amount starts at an exact zero.
        ' For example, adding 12.34 afterwards gives exactly 12.34.
        m_RefundEmployer = 0
        m_RefundEmployee = 0
        m_Distributions = 0
        m_SellingPrice = 0
        m_Other = 0
        m_IncomeTax = 0
        m_Remit = 0
        m_Difference = 0
        m_Overpay = 0
        m_Underpay = 0
        m_Enclosed = 0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhone = ""
        m_ContactPhoneExt = ""
        m_CertPosn = ""
        ' Starts from the first of January 1900 instead of the Date type's own default value.
        m_CertDate = DateSerial(1900, 1, 1)
        m_CSAccountNum = ""
        ' After this line every field except the identifier is back in its blank state. Calling
        ' InitFields twice in a row therefore leaves the same values as calling it once.
        m_InitRecordMethod = ""
    End Sub

End Class
