''' <summary>
''' Plain property-backed records that sit on the CRUD base class, one per schedule table, each with
''' a company number, an identity ID, flags and money amounts. The OURSPARESCH002 schedule class
''' inherits the first one and calls its InitFields from the constructor and from BeforeAdd to start
''' each new record blank. InitFields clears strings to empty and amounts to zero but leaves the ID
''' as it was. The second class repeats the same pattern with only the common subset of fields.
''' </summary>
Public Class OURSPARESCH002_Schedule_Fields
    Inherits SYRIVO.Crud

    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' Identity key, which the derived schedule class names as both its second key and its
    ''' IdentityField.
    ''' </summary>
    Private m_OURSPARESCH002_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Source column for the "payments" calculation mapping in the derived schedule class.
    ''' </summary>
    Private m_Payments As Decimal
    ''' <summary>
    ''' Issuer is both the picklist item name and the field that decides whether a slip counts as
    ''' blank.
    ''' </summary>
    Private m_Issuer As String
    Private m_Actual_E As Decimal
    Private m_Actual As Decimal
    Private m_Interest As Decimal
    Private m_Other As Decimal
    Private m_ForInc As Decimal
    Private m_ForTax As Decimal
    Private m_Royalties As Decimal
    Private m_Capgains As Decimal
    Private m_Accrued As Decimal

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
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

    Public Property OURSPARESCH002_ID() As Integer
        Get
            Return m_OURSPARESCH002_ID
        End Get
        Set(ByVal value As Integer)
            m_OURSPARESCH002_ID = value
        End Set
    End Property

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

    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
        End Set
    End Property

    Public Property _Issuer() As String
        Get
            Return m_Issuer
        End Get
        Set(ByVal value As String)
            m_Issuer = value
        End Set
    End Property

    Public Property _Actual_E() As Decimal
        Get
            Return m_Actual_E
        End Get
        Set(ByVal value As Decimal)
            m_Actual_E = value
        End Set
    End Property

    Public Property _Actual() As Decimal
        Get
            Return m_Actual
        End Get
        Set(ByVal value As Decimal)
            m_Actual = value
        End Set
    End Property

    Public Property _Interest() As Decimal
        Get
            Return m_Interest
        End Get
        Set(ByVal value As Decimal)
            m_Interest = value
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

    Public Property _ForInc() As Decimal
        Get
            Return m_ForInc
        End Get
        Set(ByVal value As Decimal)
            m_ForInc = value
        End Set
    End Property

    Public Property _ForTax() As Decimal
        Get
            Return m_ForTax
        End Get
        Set(ByVal value As Decimal)
            m_ForTax = value
        End Set
    End Property

    Public Property _Royalties() As Decimal
        Get
            Return m_Royalties
        End Get
        Set(ByVal value As Decimal)
            m_Royalties = value
        End Set
    End Property

    Public Property _Capgains() As Decimal
        Get
            Return m_Capgains
        End Get
        Set(ByVal value As Decimal)
            m_Capgains = value
        End Set
    End Property

    Public Property _Accrued() As Decimal
        Get
            Return m_Accrued
        End Get
        Set(ByVal value As Decimal)
            m_Accrued = value
        End Set
    End Property

    ''' <summary>
    ''' Strings are reset to empty rather than Nothing, so blankform's Trim on Issuer works on a
    ''' fresh record. The ID is not touched, and CompanyNumber must be set again afterwards, as
    ''' InitFieldsDef does.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Payments = 0D
        m_Issuer = ""
        m_Actual_E = 0D
        m_Actual = 0D
        m_Interest = 0D
        m_Other = 0D
        m_ForInc = 0D
        m_ForTax = 0D
        m_Royalties = 0D
        m_Capgains = 0D
        m_Accrued = 0D
    End Sub

End Class

''' <summary>
''' Same layout as the OURSPARESCH002 fields, limited to company, overrides, ID, the two control
''' fields and payments.
''' </summary>
Public Class OURSPARESCH001_Schedule_Fields
    Inherits SYRIVO.Crud

    Private m_CompanyNumber As String
    Private m_Overrides As String
    Private m_OURSPARESCH001_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Payments As Decimal

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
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

    Public Property OURSPARESCH001_ID() As Integer
        Get
            Return m_OURSPARESCH001_ID
        End Get
        Set(ByVal value As Integer)
            m_OURSPARESCH001_ID = value
        End Set
    End Property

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

    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
        End Set
    End Property

    ''' <summary>
    ''' Resets every field except the ID, leaving strings empty and Payments at zero.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Payments = 0D
    End Sub

End Class
