' Holds one record's values as private fields behind public read-write properties: a company
' number, an integer id, several text and flag settings, and a long run of decimal amounts. The
' class inherits Crud but adds no logic of its own beyond storing values. Each getter returns its
' backing field and each setter overwrites it unchanged. InitFields resets every field except
' m_T3NT_ID to an empty or zero value. Before InitFields runs, string fields hold Nothing, Boolean
' fields False and numeric fields zero, as the language sets them.
#Region " Class T3NT_Schedule_Fields "
Public Class T3NT_Schedule_Fields : Inherits Crud
#Region " Public Properties "
		''' <summary>
		''' Until InitFields runs, this String field is Nothing rather than the empty string. Code
		''' that calls CompanyNumber.Length before the reset would fail.
		''' </summary>
		Dim m_CompanyNumber As string
		''' <summary>
		''' The setter stores the value exactly as given, with no trimming, length check or Nothing
		''' check. Assigning " 12 " keeps both spaces.
		''' </summary>
		Public Property CompanyNumber() As string
			Get
				Return m_CompanyNumber
			End Get
			Set(Value As string)
				m_CompanyNumber = Value
			End Set
		End Property

		Dim m_Overrides As string
		''' <summary>
		''' The leading underscore is part of the public name, as with the other underscore-prefixed
		''' properties here. Callers must use _Overrides, not Overrides. Any string, Nothing
		''' included, is accepted, and InitFields returns it to "".
		''' </summary>
		Public Property _Overrides() As string
			Get
				Return m_Overrides
			End Get
			Set(Value As string)
				m_Overrides = Value
			End Set
		End Property

		''' <summary>
		''' This is the one field InitFields leaves untouched. If it is set to 42 and InitFields is
		''' then called, T3NT_ID still returns 42 while every other property is back to empty, False
		''' or zero.
		''' </summary>
		Dim m_T3NT_ID As integer
		Public Property T3NT_ID() As integer
			Get
				Return m_T3NT_ID
			End Get
			Set(Value As integer)
				m_T3NT_ID = Value
			End Set
		End Property

		''' <summary>
		''' A plain Boolean flag. It is False on construction and again after InitFields, and it
		''' becomes True only when a caller sets it.
		''' </summary>
		Dim m_NeedTotals As Boolean
		Public Property _NeedTotals() As Boolean
			Get
				Return m_NeedTotals
			End Get
			Set(Value As Boolean)
				m_NeedTotals = Value
			End Set
		End Property

		''' <summary>
		''' It is stored as text only. Nothing in this class calls or interprets the value, and
		''' InitFields resets it to "".
		''' </summary>
		Dim m_InitRecordMethod As string
		Public Property _InitRecordMethod() As string
			Get
				Return m_InitRecordMethod
			End Get
			Set(Value As string)
				m_InitRecordMethod = Value
			End Set
		End Property

		''' <summary>
		''' Each decimal field starts at zero and keeps whatever a caller assigns, without rounding.
		''' Decimal keeps scale, so assigning 1.50D and reading it back gives 1.50D, and ToString
		''' shows "1.50".
		''' </summary>
		Dim m_Line27 As decimal
		''' <summary>
		''' The decimal properties are declared from 27 downward, with other names mixed in.
		''' Declaration order does not follow the numbers in the names, so search by name rather
		''' than position when changing one.
		''' </summary>
		Public Property _Line27() As decimal
			Get
				Return m_Line27
			End Get
			Set(Value As decimal)
				m_Line27 = Value
			End Set
		End Property

		Dim m_Line26 As decimal
		Public Property _Line26() As decimal
			Get
				Return m_Line26
			End Get
			Set(Value As decimal)
				m_Line26 = Value
			End Set
		End Property

		Dim m_Line25 As decimal
		Public Property _Line25() As decimal
			Get
				Return m_Line25
			End Get
			Set(Value As decimal)
				m_Line25 = Value
			End Set
		End Property

		Dim m_Line24 As decimal
		Public Property _Line24() As decimal
			Get
				Return m_Line24
			End Get
			Set(Value As decimal)
				m_Line24 = Value
			End Set
		End Property

		Dim m_Line23 As decimal
		Public Property _Line23() As decimal
			Get
				Return m_Line23
			End Get
			Set(Value As decimal)
				m_Line23 = Value
			End Set
		End Property

		Dim m_Line22 As decimal
		Public Property _Line22() As decimal
			Get
				Return m_Line22
			End Get
			Set(Value As decimal)
				m_Line22 = Value
			End Set
		End Property

		Dim m_Line21 As decimal
		Public Property _Line21() As decimal
			Get
				Return m_Line21
			End Get
			Set(Value As decimal)
				m_Line21 = Value
			End Set
		End Property

		Dim m_Line20 As decimal
		Public Property _Line20() As decimal
			Get
				Return m_Line20
			End Get
			Set(Value As decimal)
				m_Line20 = Value
			End Set
		End Property

		Dim m_Line19 As decimal
		Public Property _Line19() As decimal
			Get
				Return m_Line19
			End Get
			Set(Value As decimal)
				m_Line19 = Value
			End Set
		End Property

		Dim m_Line18 As decimal
		Public Property _Line18() As decimal
			Get
				Return m_Line18
			End Get
			Set(Value As decimal)
				m_Line18 = Value
			End Set
		End Property

		Dim m_Line17 As decimal
		Public Property _Line17() As decimal
			Get
				Return m_Line17
			End Get
			Set(Value As decimal)
				m_Line17 = Value
			End Set
		End Property

		Dim m_Line30S11 As decimal
		''' <summary>
		''' Declared between _Line17 and _Line16. It behaves like every other decimal property: it
		''' is stored as given and reset to zero by InitFields.
		''' </summary>
		Public Property _Line30S11() As decimal
			Get
				Return m_Line30S11
			End Get
			Set(Value As decimal)
				m_Line30S11 = Value
			End Set
		End Property

		Dim m_Line16 As decimal
		Public Property _Line16() As decimal
			Get
				Return m_Line16
			End Get
			Set(Value As decimal)
				m_Line16 = Value
			End Set
		End Property

		Dim m_Line31S8 As decimal
		Public Property _Line31S8() As decimal
			Get
				Return m_Line31S8
			End Get
			Set(Value As decimal)
				m_Line31S8 = Value
			End Set
		End Property

		Dim m_Line15 As decimal
		Public Property _Line15() As decimal
			Get
				Return m_Line15
			End Get
			Set(Value As decimal)
				m_Line15 = Value
			End Set
		End Property

		Dim m_Line24S8 As decimal
		Public Property _Line24S8() As decimal
			Get
				Return m_Line24S8
			End Get
			Set(Value As decimal)
				m_Line24S8 = Value
			End Set
		End Property

		Dim m_Line14 As decimal
		Public Property _Line14() As decimal
			Get
				Return m_Line14
			End Get
			Set(Value As decimal)
				m_Line14 = Value
			End Set
		End Property

		Dim m_Line13 As decimal
		Public Property _Line13() As decimal
			Get
				Return m_Line13
			End Get
			Set(Value As decimal)
				m_Line13 = Value
			End Set
		End Property

		Dim m_Line12 As decimal
		Public Property _Line12() As decimal
			Get
				Return m_Line12
			End Get
			Set(Value As decimal)
				m_Line12 = Value
			End Set
		End Property

		Dim m_Line17AS1 As decimal
		''' <summary>
		''' The property name is used exactly as written. Like its neighbours, it has its own
		''' backing field and is reset to zero by InitFields.
		''' </summary>
		Public Property _Line17AS1() As decimal
			Get
				Return m_Line17AS1
			End Get
			Set(Value As decimal)
				m_Line17AS1 = Value
			End Set
		End Property

		Dim m_Line11x As decimal
		''' <summary>
		''' This field and _Line11 are two separate backing fields. Setting one never changes the
		''' other.
		''' </summary>
		Public Property _Line11x() As decimal
			Get
				Return m_Line11x
			End Get
			Set(Value As decimal)
				m_Line11x = Value
			End Set
		End Property

		Dim m_Line11 As decimal
		Public Property _Line11() As decimal
			Get
				Return m_Line11
			End Get
			Set(Value As decimal)
				m_Line11 = Value
			End Set
		End Property

		Dim m_Line10x As decimal
		Public Property _Line10x() As decimal
			Get
				Return m_Line10x
			End Get
			Set(Value As decimal)
				m_Line10x = Value
			End Set
		End Property

		Dim m_Line10 As decimal
		Public Property _Line10() As decimal
			Get
				Return m_Line10
			End Get
			Set(Value As decimal)
				m_Line10 = Value
			End Set
		End Property

		Dim m_Line1 As decimal
		''' <summary>
		''' Declared after _Line10 rather than at the start of the sequence. InitFields resets it in
		''' this same position.
		''' </summary>
		Public Property _Line1() As decimal
			Get
				Return m_Line1
			End Get
			Set(Value As decimal)
				m_Line1 = Value
			End Set
		End Property

		Dim m_Line9 As decimal
		Public Property _Line9() As decimal
			Get
				Return m_Line9
			End Get
			Set(Value As decimal)
				m_Line9 = Value
			End Set
		End Property

		Dim m_Line8c1 As decimal
		''' <summary>
		''' The c-suffixed properties come in four groups, with suffix c1 through c4. Each group
		''' lists the 8, 4, 6 and 2 variants in that order, so a new column needs four new fields to
		''' match.
		''' </summary>
		Public Property _Line8c1() As decimal
			Get
				Return m_Line8c1
			End Get
			Set(Value As decimal)
				m_Line8c1 = Value
			End Set
		End Property

		Dim m_Line4c1 As decimal
		Public Property _Line4c1() As decimal
			Get
				Return m_Line4c1
			End Get
			Set(Value As decimal)
				m_Line4c1 = Value
			End Set
		End Property

		Dim m_Line6c1 As decimal
		Public Property _Line6c1() As decimal
			Get
				Return m_Line6c1
			End Get
			Set(Value As decimal)
				m_Line6c1 = Value
			End Set
		End Property

		Dim m_Line2c1 As decimal
		Public Property _Line2c1() As decimal
			Get
				Return m_Line2c1
			End Get
			Set(Value As decimal)
				m_Line2c1 = Value
			End Set
		End Property

		Dim m_Line8c2 As decimal
		Public Property _Line8c2() As decimal
			Get
				Return m_Line8c2
			End Get
			Set(Value As decimal)
				m_Line8c2 = Value
			End Set
		End Property

		Dim m_Line4c2 As decimal
		Public Property _Line4c2() As decimal
			Get
				Return m_Line4c2
			End Get
			Set(Value As decimal)
				m_Line4c2 = Value
			End Set
		End Property

		Dim m_Line6c2 As decimal
		Public Property _Line6c2() As decimal
			Get
				Return m_Line6c2
			End Get
			Set(Value As decimal)
				m_Line6c2 = Value
			End Set
		End Property

		Dim m_Line2c2 As decimal
		Public Property _Line2c2() As decimal
			Get
				Return m_Line2c2
			End Get
			Set(Value As decimal)
				m_Line2c2 = Value
			End Set
		End Property

		Dim m_Line8c3 As decimal
		Public Property _Line8c3() As decimal
			Get
				Return m_Line8c3
			End Get
			Set(Value As decimal)
				m_Line8c3 = Value
			End Set
		End Property

		Dim m_Line4c3 As decimal
		Public Property _Line4c3() As decimal
			Get
				Return m_Line4c3
			End Get
			Set(Value As decimal)
				m_Line4c3 = Value
			End Set
		End Property

		Dim m_Line6c3 As decimal
		Public Property _Line6c3() As decimal
			Get
				Return m_Line6c3
			End Get
			Set(Value As decimal)
				m_Line6c3 = Value
			End Set
		End Property

		Dim m_Line2c3 As decimal
		Public Property _Line2c3() As decimal
			Get
				Return m_Line2c3
			End Get
			Set(Value As decimal)
				m_Line2c3 = Value
			End Set
		End Property

		Dim m_Line8c4 As decimal
		Public Property _Line8c4() As decimal
			Get
				Return m_Line8c4
			End Get
			Set(Value As decimal)
				m_Line8c4 = Value
			End Set
		End Property

		Dim m_Line4c4 As decimal
		Public Property _Line4c4() As decimal
			Get
				Return m_Line4c4
			End Get
			Set(Value As decimal)
				m_Line4c4 = Value
			End Set
		End Property

		Dim m_Line6c4 As decimal
		Public Property _Line6c4() As decimal
			Get
				Return m_Line6c4
			End Get
			Set(Value As decimal)
				m_Line6c4 = Value
			End Set
		End Property

		Dim m_Line2c4 As decimal
		Public Property _Line2c4() As decimal
			Get
				Return m_Line2c4
			End Get
			Set(Value As decimal)
				m_Line2c4 = Value
			End Set
		End Property

		Dim m_P2Line1c1 As decimal
		''' <summary>
		''' The P2-prefixed properties are a separate set from the plain Line ones. For example,
		''' _P2Line1c1 and _Line2c1 share no storage.
		''' </summary>
		Public Property _P2Line1c1() As decimal
			Get
				Return m_P2Line1c1
			End Get
			Set(Value As decimal)
				m_P2Line1c1 = Value
			End Set
		End Property

		Dim m_P2Line3c1 As decimal
		Public Property _P2Line3c1() As decimal
			Get
				Return m_P2Line3c1
			End Get
			Set(Value As decimal)
				m_P2Line3c1 = Value
			End Set
		End Property

		Dim m_P2Line3c2 As decimal
		Public Property _P2Line3c2() As decimal
			Get
				Return m_P2Line3c2
			End Get
			Set(Value As decimal)
				m_P2Line3c2 = Value
			End Set
		End Property

		Dim m_P2Line5c1 As decimal
		Public Property _P2Line5c1() As decimal
			Get
				Return m_P2Line5c1
			End Get
			Set(Value As decimal)
				m_P2Line5c1 = Value
			End Set
		End Property

		Dim m_P2Line5c2 As decimal
		Public Property _P2Line5c2() As decimal
			Get
				Return m_P2Line5c2
			End Get
			Set(Value As decimal)
				m_P2Line5c2 = Value
			End Set
		End Property

		Dim m_P2Line7c1 As decimal
		Public Property _P2Line7c1() As decimal
			Get
				Return m_P2Line7c1
			End Get
			Set(Value As decimal)
				m_P2Line7c1 = Value
			End Set
		End Property

		Dim m_P2Line7c2 As decimal
		Public Property _P2Line7c2() As decimal
			Get
				Return m_P2Line7c2
			End Get
			Set(Value As decimal)
				m_P2Line7c2 = Value
			End Set
		End Property

		Dim m_P2Line25c1 As decimal
		Public Property _P2Line25c1() As decimal
			Get
				Return m_P2Line25c1
			End Get
			Set(Value As decimal)
				m_P2Line25c1 = Value
			End Set
		End Property

		Dim m_P2Line25c2 As decimal
		Public Property _P2Line25c2() As decimal
			Get
				Return m_P2Line25c2
			End Get
			Set(Value As decimal)
				m_P2Line25c2 = Value
			End Set
		End Property

		Dim m_P2Line25c3 As decimal
		Public Property _P2Line25c3() As decimal
			Get
				Return m_P2Line25c3
			End Get
			Set(Value As decimal)
				m_P2Line25c3 = Value
			End Set
		End Property

		Dim m_P2Line1c2 As decimal
		Public Property _P2Line1c2() As decimal
			Get
				Return m_P2Line1c2
			End Get
			Set(Value As decimal)
				m_P2Line1c2 = Value
			End Set
		End Property

		Dim m_LineA As decimal
		''' <summary>
		''' A decimal like the others. It starts at zero and is reset to zero by InitFields.
		''' </summary>
		Public Property _LineA() As decimal
			Get
				Return m_LineA
			End Get
			Set(Value As decimal)
				m_LineA = Value
			End Set
		End Property

		Dim m_ToBePrinted As Boolean
		''' <summary>
		''' A second Boolean flag, declared among the decimals. It is False until a caller sets it,
		''' and InitFields puts it back to False.
		''' </summary>
		Public Property _ToBePrinted() As Boolean
			Get
				Return m_ToBePrinted
			End Get
			Set(Value As Boolean)
				m_ToBePrinted = Value
			End Set
		End Property

		Dim m_Line1x As decimal
		''' <summary>
		''' Declared last, and reset last in InitFields. Any new field added after it also needs its
		''' own reset line there, or it will keep stale values across a reset.
		''' </summary>
		Public Property _Line1x() As decimal
			Get
				Return m_Line1x
			End Get
			Set(Value As decimal)
				m_Line1x = Value
			End Set
		End Property
#End Region ' Public Properties
#Region " Friend InitFields Method "
		''' <summary>
		''' Friend limits callers to the same assembly. The method assigns each field in declaration
		''' order and does no other work. Calling it twice has the same effect as calling it once. A
		''' record with CompanyNumber "7", _Line27 12.5 and _ToBePrinted True comes out as "", 0 and
		''' False.
		''' </summary>
		Friend Sub InitFields()
			' Strings are set to "" rather than left as Nothing. After this call, string
			' properties can be compared or measured without a Nothing check.
			m_CompanyNumber = ""
			m_Overrides = ""
			m_NeedTotals = false
			m_InitRecordMethod = ""
			' New Decimal() yields zero with scale zero, the same as Decimal.Zero. A stored 1.50D
			' therefore becomes 0 rather than 0.00.
			m_Line27 = New Decimal()
			m_Line26 = New Decimal()
			m_Line25 = New Decimal()
			m_Line24 = New Decimal()
			m_Line23 = New Decimal()
			m_Line22 = New Decimal()
			m_Line21 = New Decimal()
			m_Line20 = New Decimal()
			m_Line19 = New Decimal()
			m_Line18 = New Decimal()
			m_Line17 = New Decimal()
			m_Line30S11 = New Decimal()
			m_Line16 = New Decimal()
			m_Line31S8 = New Decimal()
			m_Line15 = New Decimal()
			m_Line24S8 = New Decimal()
			m_Line14 = New Decimal()
			m_Line13 = New Decimal()
			m_Line12 = New Decimal()
			m_Line17AS1 = New Decimal()
			m_Line11x = New Decimal()
			m_Line11 = New Decimal()
			m_Line10x = New Decimal()
			m_Line10 = New Decimal()
			m_Line1 = New Decimal()
			m_Line9 = New Decimal()
			m_Line8c1 = New Decimal()
			m_Line4c1 = New Decimal()
			m_Line6c1 = New Decimal()
			m_Line2c1 = New Decimal()
			m_Line8c2 = New Decimal()
			m_Line4c2 = New Decimal()
			m_Line6c2 = New Decimal()
			m_Line2c2 = New Decimal()
			m_Line8c3 = New Decimal()
			m_Line4c3 = New Decimal()
			m_Line6c3 = New Decimal()
			m_Line2c3 = New Decimal()
			m_Line8c4 = New Decimal()
			m_Line4c4 = New Decimal()
			m_Line6c4 = New Decimal()
			m_Line2c4 = New Decimal()
			m_P2Line1c1 = New Decimal()
			m_P2Line3c1 = New Decimal()
			m_P2Line3c2 = New Decimal()
			m_P2Line5c1 = New Decimal()
			m_P2Line5c2 = New Decimal()
			m_P2Line7c1 = New Decimal()
			m_P2Line7c2 = New Decimal()
			m_P2Line25c1 = New Decimal()
			m_P2Line25c2 = New Decimal()
			m_P2Line25c3 = New Decimal()
			m_P2Line1c2 = New Decimal()
			m_LineA = New Decimal()
			' This flag is reset in its declaration position, between the decimal fields.
			m_ToBePrinted = false
			' This is the last assignment. m_T3NT_ID has no line in this method, so its value
			' survives the reset.
			m_Line1x = New Decimal()
		End Sub
#End Region ' Friend InitFields Method
End Class
#End Region ' Class T3NT_Schedule_Fields
