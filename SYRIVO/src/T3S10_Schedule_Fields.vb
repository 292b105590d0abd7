''' <summary>
''' Holds one record's values as backing fields behind read/write properties, with no calculation
''' between them: each setter stores its argument unchanged and each getter returns it. InitFields
''' gives every field except the T3S10_ID key an empty starting value, so one instance can be reused
''' for a new record and still keep its identifier. The fields are text for the company number,
''' overrides, init method and remittance number, two Boolean flags, an Int32 year, and Decimal
''' amounts for payments, beneficiaries' allocated income and numbered lines. Nothing here overrides
''' or calls members of Crud.
''' </summary>
Public Class T3S10_Schedule_Fields : Inherits Crud

#Region "Non Standard Support Code"
#End Region

#Region "Base Class Support"
''' <summary>
''' Resets the instance by direct assignment. Strings get "" rather than Nothing, so code reading
''' them afterwards gets an empty string and not a null reference. Decimals get 0 and flags get
''' False. m_T3S10_ID is not assigned here, so it keeps whatever value it had before the call. Each
''' assignment is independent, so the order of the lines has no effect on the result.
''' </summary>
Friend Sub InitFields()
m_CompanyNumber = ""
m_Overrides = ""
m_NeedTotals = False
m_InitRecordMethod = ""
m_Payments = 0
m_Line1 = 0
m_Line14 = 0
m_Line13 = 0
m_Line12 = 0
m_Line11 = 0
m_BeneficiariesAllocatedIncome = 0
m_Line10 = 0
m_Line7 = 0
m_Line8 = 0
m_Line9 = 0
m_Line12x = 0
m_Line2 = 0
m_Line3 = 0
m_Line4 = 0
m_Line5 = 0
m_Line6 = 0
m_Line31 = 0
m_Line47 = 0
m_Line45 = 0
m_Line43 = 0
m_Line42 = 0
m_Line41 = 0
m_Line40 = 0
m_Line38 = 0
m_Line37 = 0
m_Line33 = 0
m_Line27 = 0
m_Line24 = 0
m_Line22 = 0
m_Line17 = 0
m_Line15 = 0
m_Line16 = 0
m_Line18 = 0
m_Line19 = 0
m_Line20 = 0
m_Line21 = 0
m_Line23 = 0
m_Line25 = 0
m_Line26 = 0
m_Line28 = 0
m_Line29 = 0
m_Line30 = 0
m_Line32 = 0
m_Line34 = 0
m_Line35 = 0
m_Line36 = 0
m_Line39 = 0
m_Line44 = 0
m_Line46 = 0
' Assigning Nothing to an Int32 gives its default, so after the reset _Year reads 0, the same as
' the Decimal fields.
m_Year = Nothing
m_RemittanceNo = ""
' After this line both Boolean flags, m_NeedTotals and m_ToBePrinted, are False.
m_ToBePrinted = False
End Sub
#End Region

#Region "Property Storage"
''' <summary>
''' Until InitFields runs, this and the other String fields hold Nothing, which is VB's default for
''' reference fields. They become "" only after the call.
''' </summary>
Dim m_CompanyNumber As String
Public Property CompanyNumber() As string
 Get
   CompanyNumber = m_CompanyNumber
 End Get
 Set(value As String)
   m_CompanyNumber = value
 End Set
End Property

Dim m_Overrides As String
''' <summary>
''' The getter assigns to the property name instead of using Return. Both forms return the backing
''' value, so the two styles in this class behave the same.
''' </summary>
Public Property _Overrides() As string
 Get
   _Overrides = m_Overrides
 End Get
 Set(value As String)
   m_Overrides = value
 End Set
End Property

''' <summary>
''' This is the only field that InitFields leaves alone. On a new instance it starts at the Int32
''' default of 0 until something sets it.
''' </summary>
Dim m_T3S10_ID As Int32
Public Property T3S10_ID() As Int32
 Get
   Return m_T3S10_ID
 End Get
 Set(value As Int32)
   m_T3S10_ID = value
 End Set
End Property

''' <summary>
''' This flag is only stored and read back. No code in this class checks it or computes any totals
''' from it.
''' </summary>
Dim m_NeedTotals As Boolean
Public Property _NeedTotals() As Boolean
 Get
   _NeedTotals = m_NeedTotals
 End Get
 Set(value As Boolean)
   m_NeedTotals = value
 End Set
End Property

Dim m_InitRecordMethod As String
Public Property _InitRecordMethod() As string
 Get
   _InitRecordMethod = m_InitRecordMethod
 End Get
 Set(value As String)
   m_InitRecordMethod = value
 End Set
End Property

''' <summary>
''' The Decimal setters store values exactly, with no rounding or range check. For example, setting
''' 12.345 reads back as 12.345, and a negative amount is kept as given.
''' </summary>
Dim m_Payments As Decimal
Public Property _Payments() As DECIMAL
 Get
   Return m_Payments
 End Get
 Set(value As DECIMAL)
   m_Payments = value
 End Set
End Property

Dim m_Line1 As Decimal
Public Property _Line1() As DECIMAL
 Get
   Return m_Line1
 End Get
 Set(value As DECIMAL)
   m_Line1 = value
 End Set
End Property

Dim m_Line14 As Decimal
Public Property _Line14() As DECIMAL
 Get
   Return m_Line14
 End Get
 Set(value As DECIMAL)
   m_Line14 = value
 End Set
End Property

Dim m_Line13 As Decimal
Public Property _Line13() As DECIMAL
 Get
   Return m_Line13
 End Get
 Set(value As DECIMAL)
   m_Line13 = value
 End Set
End Property

Dim m_Line12 As Decimal
Public Property _Line12() As DECIMAL
 Get
   Return m_Line12
 End Get
 Set(value As DECIMAL)
   m_Line12 = value
 End Set
End Property

Dim m_Line11 As Decimal
Public Property _Line11() As DECIMAL
 Get
   Return m_Line11
 End Get
 Set(value As DECIMAL)
   m_Line11 = value
 End Set
End Property

''' <summary>
''' This amount is stored on its own and is not derived from any Line field. Changing a line value
''' leaves it unchanged.
''' </summary>
Dim m_BeneficiariesAllocatedIncome As Decimal
Public Property _BeneficiariesAllocatedIncome() As DECIMAL
 Get
   Return m_BeneficiariesAllocatedIncome
 End Get
 Set(value As DECIMAL)
   m_BeneficiariesAllocatedIncome = value
 End Set
End Property

Dim m_Line10 As Decimal
Public Property _Line10() As DECIMAL
 Get
   Return m_Line10
 End Get
 Set(value As DECIMAL)
   m_Line10 = value
 End Set
End Property

Dim m_Line7 As Decimal
Public Property _Line7() As DECIMAL
 Get
   Return m_Line7
 End Get
 Set(value As DECIMAL)
   m_Line7 = value
 End Set
End Property

Dim m_Line8 As Decimal
Public Property _Line8() As DECIMAL
 Get
   Return m_Line8
 End Get
 Set(value As DECIMAL)
   m_Line8 = value
 End Set
End Property

Dim m_Line9 As Decimal
Public Property _Line9() As DECIMAL
 Get
   Return m_Line9
 End Get
 Set(value As DECIMAL)
   m_Line9 = value
 End Set
End Property

''' <summary>
''' m_Line12x is separate storage from m_Line12. Setting _Line12x does not change _Line12, and
''' _Line12 does not change _Line12x.
''' </summary>
Dim m_Line12x As Decimal
Public Property _Line12x() As DECIMAL
 Get
   Return m_Line12x
 End Get
 Set(value As DECIMAL)
   m_Line12x = value
 End Set
End Property

Dim m_Line2 As Decimal
Public Property _Line2() As DECIMAL
 Get
   Return m_Line2
 End Get
 Set(value As DECIMAL)
   m_Line2 = value
 End Set
End Property

Dim m_Line3 As Decimal
Public Property _Line3() As DECIMAL
 Get
   Return m_Line3
 End Get
 Set(value As DECIMAL)
   m_Line3 = value
 End Set
End Property

Dim m_Line4 As Decimal
Public Property _Line4() As DECIMAL
 Get
   Return m_Line4
 End Get
 Set(value As DECIMAL)
   m_Line4 = value
 End Set
End Property

Dim m_Line5 As Decimal
Public Property _Line5() As DECIMAL
 Get
   Return m_Line5
 End Get
 Set(value As DECIMAL)
   m_Line5 = value
 End Set
End Property

Dim m_Line6 As Decimal
Public Property _Line6() As DECIMAL
 Get
   Return m_Line6
 End Get
 Set(value As DECIMAL)
   m_Line6 = value
 End Set
End Property

''' <summary>
''' The Line fields are declared, and reset in InitFields, out of numerical order. No code here
''' depends on where a field sits or on its number.
''' </summary>
Dim m_Line31 As Decimal
Public Property _Line31() As DECIMAL
 Get
   Return m_Line31
 End Get
 Set(value As DECIMAL)
   m_Line31 = value
 End Set
End Property

Dim m_Line47 As Decimal
Public Property _Line47() As DECIMAL
 Get
   Return m_Line47
 End Get
 Set(value As DECIMAL)
   m_Line47 = value
 End Set
End Property

Dim m_Line45 As Decimal
Public Property _Line45() As DECIMAL
 Get
   Return m_Line45
 End Get
 Set(value As DECIMAL)
   m_Line45 = value
 End Set
End Property

Dim m_Line43 As Decimal
Public Property _Line43() As DECIMAL
 Get
   Return m_Line43
 End Get
 Set(value As DECIMAL)
   m_Line43 = value
 End Set
End Property

Dim m_Line42 As Decimal
Public Property _Line42() As DECIMAL
 Get
   Return m_Line42
 End Get
 Set(value As DECIMAL)
   m_Line42 = value
 End Set
End Property

Dim m_Line41 As Decimal
Public Property _Line41() As DECIMAL
 Get
   Return m_Line41
 End Get
 Set(value As DECIMAL)
   m_Line41 = value
 End Set
End Property

Dim m_Line40 As Decimal
Public Property _Line40() As DECIMAL
 Get
   Return m_Line40
 End Get
 Set(value As DECIMAL)
   m_Line40 = value
 End Set
End Property

Dim m_Line38 As Decimal
Public Property _Line38() As DECIMAL
 Get
   Return m_Line38
 End Get
 Set(value As DECIMAL)
   m_Line38 = value
 End Set
End Property

Dim m_Line37 As Decimal
Public Property _Line37() As DECIMAL
 Get
   Return m_Line37
 End Get
 Set(value As DECIMAL)
   m_Line37 = value
 End Set
End Property

Dim m_Line33 As Decimal
Public Property _Line33() As DECIMAL
 Get
   Return m_Line33
 End Get
 Set(value As DECIMAL)
   m_Line33 = value
 End Set
End Property

Dim m_Line27 As Decimal
Public Property _Line27() As DECIMAL
 Get
   Return m_Line27
 End Get
 Set(value As DECIMAL)
   m_Line27 = value
 End Set
End Property

Dim m_Line24 As Decimal
Public Property _Line24() As DECIMAL
 Get
   Return m_Line24
 End Get
 Set(value As DECIMAL)
   m_Line24 = value
 End Set
End Property

Dim m_Line22 As Decimal
Public Property _Line22() As DECIMAL
 Get
   Return m_Line22
 End Get
 Set(value As DECIMAL)
   m_Line22 = value
 End Set
End Property

''' <summary>
''' Like every other Line property, _Line17 only holds a value. It is not computed from
''' lower-numbered lines when they change.
''' </summary>
Dim m_Line17 As Decimal
Public Property _Line17() As DECIMAL
 Get
   Return m_Line17
 End Get
 Set(value As DECIMAL)
   m_Line17 = value
 End Set
End Property

Dim m_Line15 As Decimal
Public Property _Line15() As DECIMAL
 Get
   Return m_Line15
 End Get
 Set(value As DECIMAL)
   m_Line15 = value
 End Set
End Property

Dim m_Line16 As Decimal
Public Property _Line16() As DECIMAL
 Get
   Return m_Line16
 End Get
 Set(value As DECIMAL)
   m_Line16 = value
 End Set
End Property

Dim m_Line18 As Decimal
Public Property _Line18() As DECIMAL
 Get
   Return m_Line18
 End Get
 Set(value As DECIMAL)
   m_Line18 = value
 End Set
End Property

Dim m_Line19 As Decimal
Public Property _Line19() As DECIMAL
 Get
   Return m_Line19
 End Get
 Set(value As DECIMAL)
   m_Line19 = value
 End Set
End Property

Dim m_Line20 As Decimal
Public Property _Line20() As DECIMAL
 Get
   Return m_Line20
 End Get
 Set(value As DECIMAL)
   m_Line20 = value
 End Set
End Property

Dim m_Line21 As Decimal
Public Property _Line21() As DECIMAL
 Get
   Return m_Line21
 End Get
 Set(value As DECIMAL)
   m_Line21 = value
 End Set
End Property

Dim m_Line23 As Decimal
Public Property _Line23() As DECIMAL
 Get
   Return m_Line23
 End Get
 Set(value As DECIMAL)
   m_Line23 = value
 End Set
End Property

Dim m_Line25 As Decimal
Public Property _Line25() As DECIMAL
 Get
   Return m_Line25
 End Get
 Set(value As DECIMAL)
   m_Line25 = value
 End Set
End Property

Dim m_Line26 As Decimal
Public Property _Line26() As DECIMAL
 Get
   Return m_Line26
 End Get
 Set(value As DECIMAL)
   m_Line26 = value
 End Set
End Property

Dim m_Line28 As Decimal
Public Property _Line28() As DECIMAL
 Get
   Return m_Line28
 End Get
 Set(value As DECIMAL)
   m_Line28 = value
 End Set
End Property

Dim m_Line29 As Decimal
Public Property _Line29() As DECIMAL
 Get
   Return m_Line29
 End Get
 Set(value As DECIMAL)
   m_Line29 = value
 End Set
End Property

Dim m_Line30 As Decimal
Public Property _Line30() As DECIMAL
 Get
   Return m_Line30
 End Get
 Set(value As DECIMAL)
   m_Line30 = value
 End Set
End Property

Dim m_Line32 As Decimal
Public Property _Line32() As DECIMAL
 Get
   Return m_Line32
 End Get
 Set(value As DECIMAL)
   m_Line32 = value
 End Set
End Property

Dim m_Line34 As Decimal
Public Property _Line34() As DECIMAL
 Get
   Return m_Line34
 End Get
 Set(value As DECIMAL)
   m_Line34 = value
 End Set
End Property

Dim m_Line35 As Decimal
Public Property _Line35() As DECIMAL
 Get
   Return m_Line35
 End Get
 Set(value As DECIMAL)
   m_Line35 = value
 End Set
End Property

Dim m_Line36 As Decimal
Public Property _Line36() As DECIMAL
 Get
   Return m_Line36
 End Get
 Set(value As DECIMAL)
   m_Line36 = value
 End Set
End Property

Dim m_Line39 As Decimal
Public Property _Line39() As DECIMAL
 Get
   Return m_Line39
 End Get
 Set(value As DECIMAL)
   m_Line39 = value
 End Set
End Property

Dim m_Line44 As Decimal
Public Property _Line44() As DECIMAL
 Get
   Return m_Line44
 End Get
 Set(value As DECIMAL)
   m_Line44 = value
 End Set
End Property

Dim m_Line46 As Decimal
Public Property _Line46() As DECIMAL
 Get
   Return m_Line46
 End Get
 Set(value As DECIMAL)
   m_Line46 = value
 End Set
End Property

''' <summary>
''' The year is stored with no range check, so 0 or a negative value is accepted. After InitFields
''' it reads 0.
''' </summary>
Dim m_Year As Int32
Public Property _Year() As Int32
 Get
   Return m_Year
 End Get
 Set(value As Int32)
   m_Year = value
 End Set
End Property

''' <summary>
''' The remittance number is stored exactly as given, with no trimming or length check. After
''' InitFields it is "", not Nothing.
''' </summary>
Dim m_RemittanceNo As String
Public Property _RemittanceNo() As string
 Get
   _RemittanceNo = m_RemittanceNo
 End Get
 Set(value As String)
   m_RemittanceNo = value
 End Set
End Property

''' <summary>
''' This print flag is only held here. Nothing in this class reads it, and InitFields resets it to
''' False.
''' </summary>
Dim m_ToBePrinted As Boolean
Public Property _ToBePrinted() As Boolean
 Get
   Return m_ToBePrinted
 End Get
 Set(value As Boolean)
   m_ToBePrinted = value
 End Set
End Property
#End Region

End Class
