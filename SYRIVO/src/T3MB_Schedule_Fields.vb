''' <summary>
''' Holds one record's values: a company number, an integer identifier, two strings, two Boolean
''' flags and a long run of Decimal amounts. Each value is exposed through a read/write property
''' that stores and returns it unchanged, with no validation or calculation. The class inherits from
''' Crud, but nothing in this class reads from or writes to any storage. InitFields is the only
''' other member: it returns every field except m_T3MB_ID to an empty string, False or zero. Until
''' InitFields runs, the string properties return Nothing rather than "", so whether a caller resets
''' a new instance changes what those properties return.
''' </summary>
Public Class T3MB_Schedule_Fields
	Inherits Crud

#Region "Schema"

	''' <summary>
	''' Class-level Dim fields are Private, so they can be reached only through the properties below
	''' or InitFields. The string fields start as Nothing on a new instance, not "".
	''' </summary>
	Dim m_CompanyNumber As String
	Dim m_Overrides As String
	''' <summary>
	''' This is the only field that InitFields leaves alone, so an identifier assigned here survives
	''' a reset. A new instance starts at 0.
	''' </summary>
	Dim m_T3MB_ID As Integer
	''' <summary>
	''' This class only stores the flag. Nothing here reads it, and it does not trigger any totals.
	''' </summary>
	Dim m_NeedTotals As Boolean
	Dim m_InitRecordMethod As String
	''' <summary>
	''' From here to m_Line1x, every field except m_ToBePrinted is a Decimal that defaults to 0 and
	''' is set back to 0 by InitFields. InitFields lists them in this same order, so a new field
	''' must be added in both places or it will keep its old value across resets.
	''' </summary>
	Dim m_Line20 As Decimal
	Dim m_Line27 As Decimal
	Dim m_Line25 As Decimal
	Dim m_Line28 As Decimal
	Dim m_Line26 As Decimal
	Dim m_Line24 As Decimal
	Dim m_Line23 As Decimal
	Dim m_Line22 As Decimal
	Dim m_Line21 As Decimal
	Dim m_Line19 As Decimal
	Dim m_Line18 As Decimal
	Dim m_Line17 As Decimal
	Dim m_Line30S11 As Decimal
	Dim m_Line16 As Decimal
	Dim m_Line31S8 As Decimal
	Dim m_Line24S8 As Decimal
	Dim m_line50Return As Decimal
	Dim m_Line15 As Decimal
	Dim m_Line14 As Decimal
	Dim m_Line13 As Decimal
	Dim m_Line12 As Decimal
	Dim m_Line17AS1 As Decimal
	Dim m_Line11x As Decimal
	Dim m_Line11 As Decimal
	Dim m_Line10x As Decimal
	Dim m_Line10 As Decimal
	Dim m_Line1 As Decimal
	Dim m_Line9 As Decimal
	''' <summary>
	''' Fields ending in c1, c2 and c3 come in sets of three that share a line number. Each one is
	''' stored on its own, and this class derives none of them from the others.
	''' </summary>
	Dim m_Line8c1 As Decimal
	Dim m_Line4c1 As Decimal
	Dim m_Line6c1 As Decimal
	Dim m_Line2c1 As Decimal
	Dim m_Line8c2 As Decimal
	Dim m_Line4c2 As Decimal
	Dim m_Line6c2 As Decimal
	Dim m_Line2c2 As Decimal
	Dim m_Line8c3 As Decimal
	Dim m_Line4c3 As Decimal
	Dim m_Line6c3 As Decimal
	Dim m_Line2c3 As Decimal
	''' <summary>
	''' The P2-prefixed sets are declared in the order c3, c1, c2. Declaration order has no effect
	''' on behaviour, so this ordering changes nothing.
	''' </summary>
	Dim m_P2Line1c3 As Decimal
	Dim m_P2Line1c1 As Decimal
	Dim m_P2Line1c2 As Decimal
	Dim m_P2Line3c1 As Decimal
	Dim m_P2Line3c2 As Decimal
	Dim m_P2Line3c3 As Decimal
	Dim m_P2Line5c1 As Decimal
	Dim m_P2Line5c2 As Decimal
	Dim m_P2Line5c3 As Decimal
	Dim m_P2Line7c1 As Decimal
	Dim m_P2Line7c2 As Decimal
	Dim m_P2Line7c3 As Decimal
	Dim m_LineA As Decimal
	''' <summary>
	''' This Boolean sits among the Decimal fields. InitFields resets it to False, not to 0.
	''' </summary>
	Dim m_ToBePrinted As Boolean
	Dim m_Line1x As Decimal

	''' <summary>
	''' Unlike most properties here, this name has no leading underscore. Before InitFields runs, it
	''' returns Nothing.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set(ByVal Value As String)
			m_CompanyNumber = Value
		End Set
	End Property
	''' <summary>
	''' Most property names add a leading underscore to the field name without its m_ prefix. The
	''' string is stored exactly as given and is not parsed here.
	''' </summary>
	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set(ByVal Value As String)
			m_Overrides = Value
		End Set
	End Property
	''' <summary>
	''' Any Integer is accepted, including 0 and negative values. InitFields never resets this
	''' value, so it changes only when this setter is called.
	''' </summary>
	Public Property T3MB_ID() As Integer
		Get
			Return m_T3MB_ID
		End Get
		Set(ByVal Value As Integer)
			m_T3MB_ID = Value
		End Set
	End Property
	''' <summary>
	''' Setting this flag does not recalculate any of the Decimal properties.
	''' </summary>
	Public Property _NeedTotals() As Boolean
		Get
			Return m_NeedTotals
		End Get
		Set(ByVal Value As Boolean)
			m_NeedTotals = Value
		End Set
	End Property
	''' <summary>
	''' The value is only stored. No code in this class calls anything based on it, and InitFields
	''' resets it to "".
	''' </summary>
	Public Property _InitRecordMethod() As String
		Get
			Return m_InitRecordMethod
		End Get
		Set(ByVal Value As String)
			m_InitRecordMethod = Value
		End Set
	End Property
	''' <summary>
	''' Like every Decimal property below, this one passes the value straight through without
	''' rounding. Decimal also keeps the scale it was given, so storing 12.50D reads back as 12.50D
	''' with two decimal places.
	''' </summary>
	Public Property _Line20() As Decimal
		Get
			Return m_Line20
		End Get
		Set(ByVal Value As Decimal)
			m_Line20 = Value
		End Set
	End Property
	Public Property _Line27() As Decimal
		Get
			Return m_Line27
		End Get
		Set(ByVal Value As Decimal)
			m_Line27 = Value
		End Set
	End Property
	Public Property _Line25() As Decimal
		Get
			Return m_Line25
		End Get
		Set(ByVal Value As Decimal)
			m_Line25 = Value
		End Set
	End Property
	Public Property _Line28() As Decimal
		Get
			Return m_Line28
		End Get
		Set(ByVal Value As Decimal)
			m_Line28 = Value
		End Set
	End Property
	Public Property _Line26() As Decimal
		Get
			Return m_Line26
		End Get
		Set(ByVal Value As Decimal)
			m_Line26 = Value
		End Set
	End Property
	Public Property _Line24() As Decimal
		Get
			Return m_Line24
		End Get
		Set(ByVal Value As Decimal)
			m_Line24 = Value
		End Set
	End Property
	Public Property _Line23() As Decimal
		Get
			Return m_Line23
		End Get
		Set(ByVal Value As Decimal)
			m_Line23 = Value
		End Set
	End Property
	Public Property _Line22() As Decimal
		Get
			Return m_Line22
		End Get
		Set(ByVal Value As Decimal)
			m_Line22 = Value
		End Set
	End Property
	Public Property _Line21() As Decimal
		Get
			Return m_Line21
		End Get
		Set(ByVal Value As Decimal)
			m_Line21 = Value
		End Set
	End Property
	Public Property _Line19() As Decimal
		Get
			Return m_Line19
		End Get
		Set(ByVal Value As Decimal)
			m_Line19 = Value
		End Set
	End Property
	Public Property _Line18() As Decimal
		Get
			Return m_Line18
		End Get
		Set(ByVal Value As Decimal)
			m_Line18 = Value
		End Set
	End Property
	Public Property _Line17() As Decimal
		Get
			Return m_Line17
		End Get
		Set(ByVal Value As Decimal)
			m_Line17 = Value
		End Set
	End Property
	''' <summary>
	''' Names that mix a line number with a suffix follow the same plain get/set pattern. The suffix
	''' does not change how the value is stored.
	''' </summary>
	Public Property _Line30S11() As Decimal
		Get
			Return m_Line30S11
		End Get
		Set(ByVal Value As Decimal)
			m_Line30S11 = Value
		End Set
	End Property
	Public Property _Line16() As Decimal
		Get
			Return m_Line16
		End Get
		Set(ByVal Value As Decimal)
			m_Line16 = Value
		End Set
	End Property
	Public Property _Line31S8() As Decimal
		Get
			Return m_Line31S8
		End Get
		Set(ByVal Value As Decimal)
			m_Line31S8 = Value
		End Set
	End Property
	Public Property _Line24S8() As Decimal
		Get
			Return m_Line24S8
		End Get
		Set(ByVal Value As Decimal)
			m_Line24S8 = Value
		End Set
	End Property
	''' <summary>
	''' This name is the only one that starts with a lowercase l. VB identifiers are
	''' case-insensitive, so code that writes _Line50Return reaches this same property.
	''' </summary>
	Public Property _line50Return() As Decimal
		Get
			Return m_line50Return
		End Get
		Set(ByVal Value As Decimal)
			m_line50Return = Value
		End Set
	End Property
	Public Property _Line15() As Decimal
		Get
			Return m_Line15
		End Get
		Set(ByVal Value As Decimal)
			m_Line15 = Value
		End Set
	End Property
	Public Property _Line14() As Decimal
		Get
			Return m_Line14
		End Get
		Set(ByVal Value As Decimal)
			m_Line14 = Value
		End Set
	End Property
	Public Property _Line13() As Decimal
		Get
			Return m_Line13
		End Get
		Set(ByVal Value As Decimal)
			m_Line13 = Value
		End Set
	End Property
	Public Property _Line12() As Decimal
		Get
			Return m_Line12
		End Get
		Set(ByVal Value As Decimal)
			m_Line12 = Value
		End Set
	End Property
	''' <summary>
	''' Like the other suffixed names, this property stores its value independently of _Line17.
	''' </summary>
	Public Property _Line17AS1() As Decimal
		Get
			Return m_Line17AS1
		End Get
		Set(ByVal Value As Decimal)
			m_Line17AS1 = Value
		End Set
	End Property
	''' <summary>
	''' The x-suffixed properties are separate from _Line11, _Line10 and _Line1. Setting one does
	''' not change the other.
	''' </summary>
	Public Property _Line11x() As Decimal
		Get
			Return m_Line11x
		End Get
		Set(ByVal Value As Decimal)
			m_Line11x = Value
		End Set
	End Property
	Public Property _Line11() As Decimal
		Get
			Return m_Line11
		End Get
		Set(ByVal Value As Decimal)
			m_Line11 = Value
		End Set
	End Property
	Public Property _Line10x() As Decimal
		Get
			Return m_Line10x
		End Get
		Set(ByVal Value As Decimal)
			m_Line10x = Value
		End Set
	End Property
	Public Property _Line10() As Decimal
		Get
			Return m_Line10
		End Get
		Set(ByVal Value As Decimal)
			m_Line10 = Value
		End Set
	End Property
	Public Property _Line1() As Decimal
		Get
			Return m_Line1
		End Get
		Set(ByVal Value As Decimal)
			m_Line1 = Value
		End Set
	End Property
	Public Property _Line9() As Decimal
		Get
			Return m_Line9
		End Get
		Set(ByVal Value As Decimal)
			m_Line9 = Value
		End Set
	End Property
	''' <summary>
	''' This property starts the c1/c2/c3 sets. Because there are no cross-checks, three values in a
	''' set can be set independently and need not agree with any other field.
	''' </summary>
	Public Property _Line8c1() As Decimal
		Get
			Return m_Line8c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c1 = Value
		End Set
	End Property
	Public Property _Line4c1() As Decimal
		Get
			Return m_Line4c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c1 = Value
		End Set
	End Property
	Public Property _Line6c1() As Decimal
		Get
			Return m_Line6c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c1 = Value
		End Set
	End Property
	Public Property _Line2c1() As Decimal
		Get
			Return m_Line2c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c1 = Value
		End Set
	End Property
	Public Property _Line8c2() As Decimal
		Get
			Return m_Line8c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c2 = Value
		End Set
	End Property
	Public Property _Line4c2() As Decimal
		Get
			Return m_Line4c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c2 = Value
		End Set
	End Property
	Public Property _Line6c2() As Decimal
		Get
			Return m_Line6c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c2 = Value
		End Set
	End Property
	Public Property _Line2c2() As Decimal
		Get
			Return m_Line2c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c2 = Value
		End Set
	End Property
	Public Property _Line8c3() As Decimal
		Get
			Return m_Line8c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c3 = Value
		End Set
	End Property
	Public Property _Line4c3() As Decimal
		Get
			Return m_Line4c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c3 = Value
		End Set
	End Property
	Public Property _Line6c3() As Decimal
		Get
			Return m_Line6c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c3 = Value
		End Set
	End Property
	Public Property _Line2c3() As Decimal
		Get
			Return m_Line2c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c3 = Value
		End Set
	End Property
	''' <summary>
	''' The P2 sets use the same pass-through pattern. Setting c3 before c1 or c2 has no side
	''' effect.
	''' </summary>
	Public Property _P2Line1c3() As Decimal
		Get
			Return m_P2Line1c3
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line1c3 = Value
		End Set
	End Property
	Public Property _P2Line1c1() As Decimal
		Get
			Return m_P2Line1c1
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line1c1 = Value
		End Set
	End Property
	Public Property _P2Line1c2() As Decimal
		Get
			Return m_P2Line1c2
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line1c2 = Value
		End Set
	End Property
	Public Property _P2Line3c1() As Decimal
		Get
			Return m_P2Line3c1
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line3c1 = Value
		End Set
	End Property
	Public Property _P2Line3c2() As Decimal
		Get
			Return m_P2Line3c2
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line3c2 = Value
		End Set
	End Property
	Public Property _P2Line3c3() As Decimal
		Get
			Return m_P2Line3c3
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line3c3 = Value
		End Set
	End Property
	Public Property _P2Line5c1() As Decimal
		Get
			Return m_P2Line5c1
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line5c1 = Value
		End Set
	End Property
	Public Property _P2Line5c2() As Decimal
		Get
			Return m_P2Line5c2
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line5c2 = Value
		End Set
	End Property
	Public Property _P2Line5c3() As Decimal
		Get
			Return m_P2Line5c3
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line5c3 = Value
		End Set
	End Property
	Public Property _P2Line7c1() As Decimal
		Get
			Return m_P2Line7c1
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line7c1 = Value
		End Set
	End Property
	Public Property _P2Line7c2() As Decimal
		Get
			Return m_P2Line7c2
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line7c2 = Value
		End Set
	End Property
	Public Property _P2Line7c3() As Decimal
		Get
			Return m_P2Line7c3
		End Get
		Set(ByVal Value As Decimal)
			m_P2Line7c3 = Value
		End Set
	End Property
	''' <summary>
	''' This behaves like the numbered properties: it holds 0 after InitFields until it is set.
	''' </summary>
	Public Property _LineA() As Decimal
		Get
			Return m_LineA
		End Get
		Set(ByVal Value As Decimal)
			m_LineA = Value
		End Set
	End Property
	''' <summary>
	''' This class only stores the flag. InitFields resets it to False, and nothing here acts on it.
	''' </summary>
	Public Property _ToBePrinted() As Boolean
		Get
			Return m_ToBePrinted
		End Get
		Set(ByVal Value As Boolean)
			m_ToBePrinted = Value
		End Set
	End Property
	''' <summary>
	''' This is the last Decimal property. It is reset by the final line of InitFields.
	''' </summary>
	Public Property _Line1x() As Decimal
		Get
			Return m_Line1x
		End Get
		Set(ByVal Value As Decimal)
			m_Line1x = Value
		End Set
	End Property

	''' <summary>
	''' Friend scope limits callers to the same assembly. The method returns the instance to an
	''' empty state: strings to "", Booleans to False, Decimals to 0. For example, if _Line20 is
	''' 150.25 and T3MB_ID is 42, then after this call _Line20 reads 0 and T3MB_ID still reads 42.
	''' After a reset, a zero amount cannot be told apart from one that was explicitly stored as 0.
	''' </summary>
	Friend Sub InitFields()
		' Setting the strings to "" rather than Nothing means that after a reset, callers can use
		' members such as Length on these values without checking for Nothing first.
		m_CompanyNumber = ""
		m_Overrides = ""
		m_NeedTotals = False
		m_InitRecordMethod = ""
		' Assigning Nothing to a Decimal, which is a value type, gives that type's default of 0D,
		' not a null. The same applies to every Decimal line that follows.
		m_Line20 = Nothing
		m_Line27 = Nothing
		m_Line25 = Nothing
		m_Line28 = Nothing
		m_Line26 = Nothing
		m_Line24 = Nothing
		m_Line23 = Nothing
		m_Line22 = Nothing
		m_Line21 = Nothing
		m_Line19 = Nothing
		m_Line18 = Nothing
		m_Line17 = Nothing
		m_Line30S11 = Nothing
		m_Line16 = Nothing
		m_Line31S8 = Nothing
		m_Line24S8 = Nothing
		m_line50Return = Nothing
		m_Line15 = Nothing
		m_Line14 = Nothing
		m_Line13 = Nothing
		m_Line12 = Nothing
		m_Line17AS1 = Nothing
		m_Line11x = Nothing
		m_Line11 = Nothing
		m_Line10x = Nothing
		m_Line10 = Nothing
		m_Line1 = Nothing
		m_Line9 = Nothing
		m_Line8c1 = Nothing
		m_Line4c1 = Nothing
		m_Line6c1 = Nothing
		m_Line2c1 = Nothing
		m_Line8c2 = Nothing
		m_Line4c2 = Nothing
		m_Line6c2 = Nothing
		m_Line2c2 = Nothing
		m_Line8c3 = Nothing
		m_Line4c3 = Nothing
		m_Line6c3 = Nothing
		m_Line2c3 = Nothing
		m_P2Line1c3 = Nothing
		m_P2Line1c1 = Nothing
		m_P2Line1c2 = Nothing
		m_P2Line3c1 = Nothing
		m_P2Line3c2 = Nothing
		m_P2Line3c3 = Nothing
		m_P2Line5c1 = Nothing
		m_P2Line5c2 = Nothing
		m_P2Line5c3 = Nothing
		m_P2Line7c1 = Nothing
		m_P2Line7c2 = Nothing
		m_P2Line7c3 = Nothing
		m_LineA = Nothing
		' This is the only Boolean reset that is not grouped with _NeedTotals. It follows the
		' field order in which m_ToBePrinted was declared.
		m_ToBePrinted = False
		' Any Decimal field added later needs its own reset line here. Without one, InitFields
		' would leave its previous value in place.
		m_Line1x = Nothing
	End Sub

#End Region

End Class
