''' <summary>
''' Holds one summary record as plain fields. Each field is exposed through a property whose getter
''' and setter only read or write its backing field, with no validation or change notification. The
''' class inherits Crud, so any persistence behaviour comes from that base type. Within this class,
''' InitFields is the only routine that sets several fields at once. It puts every field except the
''' identifier back to a blank default, so code in the same assembly can reset a record before
''' filling it. Only CompanyNumber and T4ANRSUM_ID have property names without the leading
''' underscore.
''' </summary>
Public Class T4ANR_Summary_Fields
    Inherits Crud

#Region "Fields"
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields never touches this field, so resetting a record keeps its current identifier. On
    ''' a new instance it holds the Integer default of 0.
    ''' </summary>
    Private m_T4ANRSUM_ID As Integer
    ''' <summary>
    ''' InitFields clears this flag to False, and only _NeedTotals reads or writes it.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Private m_Year As Integer
    Private m_Slips As Integer
    ''' <summary>
    ''' InitFields resets all eight Decimal amounts to 0. Nothing in this class derives one amount
    ''' from another, so _Difference, _Overpay and _Underpay hold whatever the caller stores, even
    ''' if it disagrees with _Tax and _Remit.
    ''' </summary>
    Private m_Income As Decimal
    Private m_Travel As Decimal
    Private m_Tax As Decimal
    Private m_Remit As Decimal
    Private m_Difference As Decimal
    Private m_Overpay As Decimal
    Private m_Underpay As Decimal
    Private m_Enclosed As Decimal
    ''' <summary>
    ''' The contact name and phone are kept as separate strings. _ContactNameToPrint is stored
    ''' independently and is not built from _ContactFirst and _ContactLast here.
    ''' </summary>
    Private m_ContactFirst As String
    Private m_ContactLast As String
    Private m_ContactNameToPrint As String
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhone As String
    Private m_ContactPhoneExt As String
    Private m_CertPosn As String
    ''' <summary>
    ''' InitFields resets this to the fixed DateSerial value rather than leaving the type's own
    ''' minimum date, so a blank record always carries that same early date.
    ''' </summary>
    Private m_CertDate As Date
    ''' <summary>
    ''' These are two independent strings with no format check in this class, and InitFields empties
    ''' both.
    ''' </summary>
    Private m_SIN1 As String
    Private m_SIN2 As String
    ''' <summary>
    ''' InitFields resets this plain string to empty. Nothing in this class reads it to choose
    ''' behaviour.
    ''' </summary>
    Private m_InitRecordMethod As String
#End Region

#Region "Properties"
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Public Property T4ANRSUM_ID() As Integer
        Get
            Return m_T4ANRSUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_T4ANRSUM_ID = Value
        End Set
    End Property
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property
    Public Property _Income() As Decimal
        Get
            Return m_Income
        End Get
        Set(ByVal Value As Decimal)
            m_Income = Value
        End Set
    End Property
    Public Property _Travel() As Decimal
        Get
            Return m_Travel
        End Get
        Set(ByVal Value As Decimal)
            m_Travel = Value
        End Set
    End Property
    Public Property _Tax() As Decimal
        Get
            Return m_Tax
        End Get
        Set(ByVal Value As Decimal)
            m_Tax = Value
        End Set
    End Property
    Public Property _Remit() As Decimal
        Get
            Return m_Remit
        End Get
        Set(ByVal Value As Decimal)
            m_Remit = Value
        End Set
    End Property

    Public Property _Difference() As Decimal
        Get
            Return m_Difference
        End Get
        Set(ByVal Value As Decimal)
            m_Difference = Value
        End Set
    End Property
    Public Property _Overpay() As Decimal
        Get
            Return m_Overpay
        End Get
        Set(ByVal Value As Decimal)
            m_Overpay = Value
        End Set
    End Property
    Public Property _Underpay() As Decimal
        Get
            Return m_Underpay
        End Get
        Set(ByVal Value As Decimal)
            m_Underpay = Value
        End Set
    End Property
    Public Property _Enclosed() As Decimal
        Get
            Return m_Enclosed
        End Get
        Set(ByVal Value As Decimal)
            m_Enclosed = Value
        End Set
    End Property
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property
    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property
    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property
    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property
    Public Property _SIN1() As String
        Get
            Return m_SIN1
        End Get
        Set(ByVal Value As String)
            m_SIN1 = Value
        End Set
    End Property
    Public Property _SIN2() As String
        Get
            Return m_SIN2
        End Get
        Set(ByVal Value As String)
            m_SIN2 = Value
        End Set
    End Property
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

#End Region

#Region "Internal functions"
    ''' <summary>
    ''' Puts the record into a blank state: strings become empty, numbers become zero, the flag
    ''' becomes False and the certificate date takes its fixed default. m_T4ANRSUM_ID is skipped, so
    ''' calling this on a loaded record keeps its identifier while wiping everything else.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_Year = 0
        m_Slips = 0
        m_Income = 0
        m_Travel = 0
        m_Tax = 0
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
        m_CertDate = DateSerial(1900, 1, 1)
        m_SIN1 = ""
        m_SIN2 = ""
        m_InitRecordMethod = ""
    End Sub

#End Region

End Class
