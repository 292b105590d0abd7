' Holds one RRSP summary record as typed properties, each a plain getter and setter over a private
' field declared at the end of the class, with no checks or conversion. Callers fill and read the
' record through these properties; InitFields resets every field except RRSPSUM_ID to a default,
' so an instance can be cleared and reused. Until InitFields runs, string fields hold Nothing
' rather than an empty string, numbers hold zero and the date holds the Date type's default.
Option Explicit On

Public Class RRSP_Summary_Fields : Inherits Crud

   Public Property CompanyNumber() As String
      Get
         Return m_CompanyNumber
      End Get
      Set(ByVal Value As String)
         m_CompanyNumber = Value
      End Set
   End Property
   ''' <summary>
   ''' RRSPSUM_ID is the only property not reset by InitFields, so an identifier set earlier
   ''' survives a reset and stays with the cleared record.
   ''' </summary>
   Public Property RRSPSUM_ID() As Integer
      Get
         Return m_RRSPSUM_ID
      End Get
      Set(ByVal Value As Integer)
         m_RRSPSUM_ID = Value
      End Set
   End Property
   ''' <summary>
   ''' False after InitFields; the class itself never reads or sets it anywhere else.
   ''' </summary>
   Public Property _NeedTotals() As Boolean
      Get
         Return m_NeedTotals
      End Get
      Set(ByVal Value As Boolean)
         m_NeedTotals = Value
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
   Public Property _InitRecordMethod() As String
      Get
         Return m_InitRecordMethod
      End Get
      Set(ByVal Value As String)
         m_InitRecordMethod = Value
      End Set
   End Property
   ''' <summary>
   ''' _Slips and _Year are stored as given, with no range check, so negative or zero values are
   ''' accepted.
   ''' </summary>
   Public Property _Slips() As Integer
      Get
         Return m_Slips
      End Get
      Set(ByVal Value As Integer)
         m_Slips = Value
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
   Public Property _ContactPhone() As String
      Get
         Return m_ContactPhone
      End Get
      Set(ByVal Value As String)
         m_ContactPhone = Value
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
   Public Property _ContactPhoneExt() As String
      Get
         Return m_ContactPhoneExt
      End Get
      Set(ByVal Value As String)
         m_ContactPhoneExt = Value
      End Set
   End Property
   Public Property _CertName() As String
      Get
         Return m_CertName
      End Get
      Set(ByVal Value As String)
         m_CertName = Value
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
   ''' <summary>
   ''' Date is a value type, so this property never returns Nothing; after InitFields it reads 1
   ''' January 1900, and before it the Date default of 1 January 0001.
   ''' </summary>
   Public Property _CertDate() As Date
      Get
         Return m_CertDate
      End Get
      Set(ByVal Value As Date)
         m_CertDate = Value
      End Set
   End Property
   ''' <summary>
   ''' Both amounts are Decimal, so they keep exact decimal cents; InitFields sets each to zero.
   ''' </summary>
   Public Property _RRSPPriorAmount() As Decimal
      Get
         Return m_RRSPPriorAmount
      End Get
      Set(ByVal Value As Decimal)
         m_RRSPPriorAmount = Value
      End Set
   End Property
   Public Property _RRSPCurrentAmount() As Decimal
      Get
         Return m_RRSPCurrentAmount
      End Get
      Set(ByVal Value As Decimal)
         m_RRSPCurrentAmount = Value
      End Set
   End Property
   Public Property _RRSPPlanNumber() As String
      Get
         Return m_RRSPPlanNumber
      End Get
      Set(ByVal Value As String)
         m_RRSPPlanNumber = Value
      End Set
   End Property

   ''' <summary>
   ''' Friend limits calls to the same assembly. The string fields are set to empty strings rather
   ''' than Nothing, so callers can use string methods on them after a reset without a null check.
   ''' </summary>
   Friend Sub InitFields()
      m_CompanyNumber = ""
      m_NeedTotals = False
      m_Overrides = ""
      m_InitRecordMethod = ""
      m_Slips = 0
      m_Year = 0
      m_ContactFirst = ""
      m_ContactLast = ""
      m_ContactNameToPrint = ""
      m_ContactPhone = ""
      m_ContactPhoneAreaCode = ""
      m_ContactPhoneExt = ""
      m_CertName = ""
      m_CertPosn = ""
      ' DateSerial builds the 1 January 1900 reset value from year, month and day.
      m_CertDate = DateSerial(1900, 1, 1)
      m_RRSPPriorAmount = System.Decimal.Zero
      m_RRSPCurrentAmount = System.Decimal.Zero
      m_RRSPPlanNumber = ""
   End Sub

   ''' <summary>
   ''' The backing fields get no initializers here, so their values come only from the setters or
   ''' from InitFields.
   ''' </summary>
   Private m_CompanyNumber As String
   Private m_RRSPSUM_ID As Integer

   Private m_NeedTotals As Boolean
   Private m_Overrides As String
   Private m_InitRecordMethod As String
   Private m_Slips As Integer
   Private m_Year As Integer
   Private m_ContactFirst As String
   Private m_ContactLast As String
   Private m_ContactNameToPrint As String
   Private m_ContactPhone As String
   Private m_ContactPhoneAreaCode As String
   Private m_ContactPhoneExt As String
   Private m_CertName As String
   Private m_CertPosn As String
   Private m_CertDate As Date
   Private m_RRSPPriorAmount As Decimal
   Private m_RRSPCurrentAmount As Decimal
   Private m_RRSPPlanNumber As String
End Class
