Public Class T3S6_Schedule_Fields
    Inherits Crud

    Private m_CompanyNumber As String
    Private m_Overrides As String
    Private m_T3S6_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Payments As Decimal
    Private m_AllocatedAmountLine4 As Decimal
    Private m_Office4 As String
    Private m_Office3 As String
    Private m_Office2 As String
    Private m_Office1 As String
    Private m_TrustsName4 As String
    Private m_TrustsName3 As String
    Private m_TrustsName2 As String
    Private m_TrustsName1 As String
    Private m_NameAddressOfTrust1 As String
    Private m_AllocatedAmountLine1 As Decimal
    Private m_NameAddressOfTrust2 As String
    Private m_NameAddressOfTrust3 As String
    Private m_NameAddressOfTrust4 As String
    Private m_AllocatedAmountLine2 As Decimal
    Private m_AllocatedAmountLine3 As Decimal
    Private m_TrustAccountLine1 As String
    Private m_TrustAccountLine2 As String
    Private m_TrustAccountLine3 As String
    Private m_TrustAccountLine4 As String
    Private m_Date2 As Date
    Private m_Date3 As Date
    Private m_Date4 As Date
    Private m_Date1 As Date
    Private m_Year As Integer
    Private m_ToBePrinted As Boolean

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(Value As String)
            m_Overrides = Value
        End Set
    End Property

    Public Property T3S6_ID() As Integer
        Get
            Return m_T3S6_ID
        End Get
        Set(Value As Integer)
            m_T3S6_ID = Value
        End Set
    End Property

    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property

    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(Value As Decimal)
            m_Payments = Value
        End Set
    End Property

    Public Property _AllocatedAmountLine4() As Decimal
        Get
            Return m_AllocatedAmountLine4
        End Get
        Set(Value As Decimal)
            m_AllocatedAmountLine4 = Value
        End Set
    End Property

    Public Property _Office4() As String
        Get
            Return m_Office4
        End Get
        Set(Value As String)
            m_Office4 = Value
        End Set
    End Property

    Public Property _Office3() As String
        Get
            Return m_Office3
        End Get
        Set(Value As String)
            m_Office3 = Value
        End Set
    End Property

    Public Property _Office2() As String
        Get
            Return m_Office2
        End Get
        Set(Value As String)
            m_Office2 = Value
        End Set
    End Property

    Public Property _Office1() As String
        Get
            Return m_Office1
        End Get
        Set(Value As String)
            m_Office1 = Value
        End Set
    End Property

    Public Property _TrustsName4() As String
        Get
            Return m_TrustsName4
        End Get
        Set(Value As String)
            m_TrustsName4 = Value
        End Set
    End Property

    Public Property _TrustsName3() As String
        Get
            Return m_TrustsName3
        End Get
        Set(Value As String)
            m_TrustsName3 = Value
        End Set
    End Property

    Public Property _TrustsName2() As String
        Get
            Return m_TrustsName2
        End Get
        Set(Value As String)
            m_TrustsName2 = Value
        End Set
    End Property

    Public Property _TrustsName1() As String
        Get
            Return m_TrustsName1
        End Get
        Set(Value As String)
            m_TrustsName1 = Value
        End Set
    End Property

    Public Property _NameAddressOfTrust1() As String
        Get
            Return m_NameAddressOfTrust1
        End Get
        Set(Value As String)
            m_NameAddressOfTrust1 = Value
        End Set
    End Property

    Public Property _AllocatedAmountLine1() As Decimal
        Get
            Return m_AllocatedAmountLine1
        End Get
        Set(Value As Decimal)
            m_AllocatedAmountLine1 = Value
        End Set
    End Property

    Public Property _NameAddressOfTrust2() As String
        Get
            Return m_NameAddressOfTrust2
        End Get
        Set(Value As String)
            m_NameAddressOfTrust2 = Value
        End Set
    End Property

    Public Property _NameAddressOfTrust3() As String
        Get
            Return m_NameAddressOfTrust3
        End Get
        Set(Value As String)
            m_NameAddressOfTrust3 = Value
        End Set
    End Property

    Public Property _NameAddressOfTrust4() As String
        Get
            Return m_NameAddressOfTrust4
        End Get
        Set(Value As String)
            m_NameAddressOfTrust4 = Value
        End Set
    End Property

    Public Property _AllocatedAmountLine2() As Decimal
        Get
            Return m_AllocatedAmountLine2
        End Get
        Set(Value As Decimal)
            m_AllocatedAmountLine2 = Value
        End Set
    End Property

    Public Property _AllocatedAmountLine3() As Decimal
        Get
            Return m_AllocatedAmountLine3
        End Get
        Set(Value As Decimal)
            m_AllocatedAmountLine3 = Value
        End Set
    End Property

    Public Property _TrustAccountLine1() As String
        Get
            Return m_TrustAccountLine1
        End Get
        Set(Value As String)
            m_TrustAccountLine1 = Value
        End Set
    End Property

    Public Property _TrustAccountLine2() As String
        Get
            Return m_TrustAccountLine2
        End Get
        Set(Value As String)
            m_TrustAccountLine2 = Value
        End Set
    End Property

    Public Property _TrustAccountLine3() As String
        Get
            Return m_TrustAccountLine3
        End Get
        Set(Value As String)
            m_TrustAccountLine3 = Value
        End Set
    End Property

    Public Property _TrustAccountLine4() As String
        Get
            Return m_TrustAccountLine4
        End Get
        Set(Value As String)
            m_TrustAccountLine4 = Value
        End Set
    End Property

    Public Property _Date2() As Date
        Get
            Return m_Date2
        End Get
        Set(Value As Date)
            m_Date2 = Value
        End Set
    End Property

    Public Property _Date3() As Date
        Get
            Return m_Date3
        End Get
        Set(Value As Date)
            m_Date3 = Value
        End Set
    End Property

    Public Property _Date4() As Date
        Get
            Return m_Date4
        End Get
        Set(Value As Date)
            m_Date4 = Value
        End Set
    End Property

    Public Property _Date1() As Date
        Get
            Return m_Date1
        End Get
        Set(Value As Date)
            m_Date1 = Value
        End Set
    End Property

    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(Value As Integer)
            m_Year = Value
        End Set
    End Property

    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(Value As Boolean)
            m_ToBePrinted = Value
        End Set
    End Property

    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Payments = Nothing
        m_AllocatedAmountLine4 = Nothing
        m_Office4 = ""
        m_Office3 = ""
        m_Office2 = ""
        m_Office1 = ""
        m_TrustsName4 = ""
        m_TrustsName3 = ""
        m_TrustsName2 = ""
        m_TrustsName1 = ""
        m_NameAddressOfTrust1 = ""
        m_AllocatedAmountLine1 = Nothing
        m_NameAddressOfTrust2 = ""
        m_NameAddressOfTrust3 = ""
        m_NameAddressOfTrust4 = ""
        m_AllocatedAmountLine2 = Nothing
        m_AllocatedAmountLine3 = Nothing
        m_TrustAccountLine1 = ""
        m_TrustAccountLine2 = ""
        m_TrustAccountLine3 = ""
        m_TrustAccountLine4 = ""
        m_Date2 = DateSerial(1900, 1, 1)
        m_Date3 = DateSerial(1900, 1, 1)
        m_Date4 = DateSerial(1900, 1, 1)
        m_Date1 = DateSerial(1900, 1, 1)
        m_Year = Nothing
        m_ToBePrinted = False

    End Sub

End Class
