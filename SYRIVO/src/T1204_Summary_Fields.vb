' Holds one summary record as private fields, each exposed by a matching public property that
' stores and returns the value unchanged. The class inherits Crud and adds no behaviour beyond
' these accessors and InitFields. InitFields returns every field except T1204SUM_ID to a blank
' state. Calling it before reuse therefore clears all data values but keeps the record's ID.
Imports DT
Public Class T1204_Summary_Fields
    Inherits Crud

    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields never touches this field, so the ID survives a reset while every other value is
    ''' blanked.
    ''' </summary>
    Private m_T1204SUM_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_Year As Integer
    Private m_Slips As Integer
    ''' <summary>
    ''' Amounts are Decimal, so adding or comparing them gives exact base-ten results without binary
    ''' floating-point rounding.
    ''' </summary>
    Private m_ServicePayments As Decimal
    Private m_MixedPayments As Decimal
    Private m_ContactFirst As String
    Private m_ContactLast As String
    Private m_ContactNameToPrint As String
    Private m_ContactPhone As String
    Private m_ContactPhoneExt As String
    Private m_CertName As String
    Private m_CertPosn As String
    ''' <summary>
    ''' Date is a value type and cannot be null; an unset field holds the year-1 default until
    ''' InitFields replaces it.
    ''' </summary>
    Private m_CertDate As Date
    Private m_InitRecordMethod As String
    Private m_ContactPhoneAreaCode As String

    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Like most properties here, the underscore-prefixed name wraps the m_ field of the same
    ''' suffix, and the setter applies no range or format check. For example, setting _Slips to -3
    ''' stores -3.
    ''' </summary>
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other properties, this one has no leading underscore; its name matches its
    ''' field's suffix exactly.
    ''' </summary>
    Public Property T1204SUM_ID As Integer
        Get
            Return m_T1204SUM_ID
        End Get
        Set(ByVal value As Integer)
            m_T1204SUM_ID = value
        End Set
    End Property

    Public Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    Public Property _Year As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property

    Public Property _Slips As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Integer)
            m_Slips = value
        End Set
    End Property

    Public Property _ServicePayments As Decimal
        Get
            Return m_ServicePayments
        End Get
        Set(ByVal value As Decimal)
            m_ServicePayments = value
        End Set
    End Property

    Public Property _MixedPayments As Decimal
        Get
            Return m_MixedPayments
        End Get
        Set(ByVal value As Decimal)
            m_MixedPayments = value
        End Set
    End Property

    Public Property _ContactFirst As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal value As String)
            m_ContactFirst = value
        End Set
    End Property

    Public Property _ContactLast As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal value As String)
            m_ContactLast = value
        End Set
    End Property

    Public Property _ContactNameToPrint As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property

    Public Property _ContactPhone As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal value As String)
            m_ContactPhone = value
        End Set
    End Property

    Public Property _ContactPhoneExt As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_ContactPhoneExt = value
        End Set
    End Property

    Public Property _CertName As String
        Get
            Return m_CertName
        End Get
        Set(ByVal value As String)
            m_CertName = value
        End Set
    End Property

    Public Property _CertPosn As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
        End Set
    End Property

    Public Property _CertDate As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property

    Public Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    Public Property _ContactPhoneAreaCode As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_ContactPhoneAreaCode = value
        End Set
    End Property

    ''' <summary>
    ''' Friend limits callers to the same assembly. The sub sets each field to a blank value of its
    ''' own type. Strings become empty, numbers become zero and the flag becomes False.
    ''' </summary>
    Friend Sub InitFields()

        ' Strings are set to empty rather than left as Nothing. Members such as Length or Trim can
        ' then be called on any text property after a reset without a null reference error.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_Year = 0
        m_Slips = 0
        m_ServicePayments = 0
        m_MixedPayments = 0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        ' DateSerial(1900, 1, 1) yields January 1, 1900. This differs from the type's default of
        ' January 1 in year 1, so a reset date is never the Date default.
        m_CertDate = DateSerial(1900, 1, 1)
        m_InitRecordMethod = ""
        m_ContactPhoneAreaCode = ""
    End Sub

End Class
