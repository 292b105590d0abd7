''' <summary>
''' Holds one record's values as private fields, each exposed through a plain get/set property, and
''' inherits from Crud, whose members are not used anywhere in this class. The properties run no
''' logic: setters store the value unchanged, with no validation, rounding or range check, and
''' getters return it unchanged. InitFields is the only method. It puts every field back to its
''' blank state except m_T3YT_ID, so an instance can be reused for another record while keeping its
''' identifier. Any code that fills or reads a record goes through the properties, which are the
''' only public way in or out.
''' </summary>
Public Class T3YT_Schedule_Fields:Inherits Crud
	''' <summary>
	''' String fields hold Nothing until InitFields runs and "" after it, so callers that test for
	''' Nothing see different results before and after a reset.
	''' </summary>
	Private m_CompanyNumber As String
	Private m_Overrides As String
	''' <summary>
	''' The only field InitFields leaves unchanged, so a reset instance keeps the identifier it
	''' already had.
	''' </summary>
	Private m_T3YT_ID As Integer
	''' <summary>
	''' Booleans start False and InitFields sets them back to False, so a new instance and a reset
	''' one read the same.
	''' </summary>
	Private m_NeedTotals As Boolean
	Private m_InitRecordMethod As String
	''' <summary>
	''' Every Decimal field starts at 0 and InitFields sets it back to 0. Nothing stops a negative
	''' or very large value being stored, so any limits are up to the callers.
	''' </summary>
	Private m_Line27 As Decimal
	Private m_Line25 As Decimal
	Private m_Line28 As Decimal
	Private m_Line26 As Decimal
	Private m_Line24 As Decimal
	Private m_Line21 As Decimal
	Private m_Line23 As Decimal
	Private m_Line22 As Decimal
	Private m_Line20 As Decimal
	Private m_Line13 As Decimal
	Private m_Line19 As Decimal
	Private m_Line18 As Decimal
	Private m_Line17 As Decimal
	Private m_Line30S11 As Decimal
	Private m_Line16 As Decimal
	Private m_Line31S8 As Decimal
	Private m_Line15 As Decimal
	Private m_Line24S8 As Decimal
	Private m_Line14 As Decimal
	Private m_Line12 As Decimal
	Private m_Line17AS1 As Decimal
	Private m_Line11x As Decimal
	Private m_Line11 As Decimal
	Private m_Line10x As Decimal
	Private m_Line10 As Decimal
	Private m_Line1 As Decimal
	Private m_Line9 As Decimal
	''' <summary>
	''' Four groups (Line2, Line4, Line6 and Line8) each carry the suffixes c1 to c4, which makes 16
	''' fields that are declared and reset one by one rather than held in an array.
	''' </summary>
	Private m_Line8c1 As Decimal
	Private m_Line4c1 As Decimal
	Private m_Line6c1 As Decimal
	Private m_Line2c1 As Decimal
	Private m_Line8c2 As Decimal
	Private m_Line4c2 As Decimal
	Private m_Line6c2 As Decimal
	Private m_Line2c2 As Decimal
	Private m_Line8c3 As Decimal
	Private m_Line4c3 As Decimal
	Private m_Line6c3 As Decimal
	Private m_Line2c3 As Decimal
	Private m_Line8c4 As Decimal
	Private m_Line4c4 As Decimal
	Private m_Line6c4 As Decimal
	Private m_Line2c4 As Decimal
	''' <summary>
	''' Four groups (P2Line1, 3, 5 and 7) each carry only the suffixes c1 to c3, so there is no c4
	''' member for any P2 line.
	''' </summary>
	Private m_P2Line7c3 As Decimal
	Private m_P2Line7c2 As Decimal
	Private m_P2Line7c1 As Decimal
	Private m_P2Line5c3 As Decimal
	Private m_P2Line5c2 As Decimal
	Private m_P2Line5c1 As Decimal
	Private m_P2Line3c3 As Decimal
	Private m_P2Line3c2 As Decimal
	Private m_P2Line3c1 As Decimal
	Private m_P2Line1c3 As Decimal
	Private m_P2Line1c2 As Decimal
	Private m_P2Line1c1 As Decimal
	Private m_LineA As Decimal
	''' <summary>
	''' Like m_NeedTotals, this flag is only stored here, and no code in this class reads it.
	''' </summary>
	Private m_ToBePrinted As Boolean
	Private m_Line1x As Decimal

	''' <summary>
	''' This property and T3YT_ID have no leading underscore, while every other property has one.
	''' Renaming any property changes the public member name that callers bind to.
	''' </summary>
	Public Property CompanyNumber As String
		Get
			Return m_CompanyNumber
		End Get
		Set(value As String)
			m_CompanyNumber = value
		End Set
	End Property
	''' <summary>
	''' Stores the string exactly as given, and nothing in this class parses it or acts on it.
	''' </summary>
	Public Property _Overrides As String
		Get
			Return m_Overrides
		End Get
		Set(value As String)
			m_Overrides = value
		End Set
	End Property
	''' <summary>
	''' Holds an Integer, so assigning a value outside the Int32 range throws an OverflowException
	''' before the setter runs. Because InitFields skips it, a value of 42 is still 42 after a
	''' reset.
	''' </summary>
	Public Property T3YT_ID As Integer
		Get
			Return m_T3YT_ID
		End Get
		Set(value As Integer)
			m_T3YT_ID = value
		End Set
	End Property
	Public Property _NeedTotals As Boolean '(line14 for page1 )
		Get
			Return m_NeedTotals
		End Get
		Set(value As Boolean)
			m_NeedTotals = value
		End Set
	End Property
	''' <summary>
	''' Stored as text only. Nothing in this class calls a method or chooses behaviour based on this
	''' value.
	''' </summary>
	Public Property _InitRecordMethod As String
		Get
			Return m_InitRecordMethod
		End Get
		Set(value As String)
			m_InitRecordMethod = value
		End Set
	End Property
	''' <summary>
	''' Setters like this one store the Decimal as given, so 12.345 stays 12.345 with no rounding to
	''' two places.
	''' </summary>
	Public Property _Line27 As Decimal
		Get
			Return m_Line27
		End Get
		Set(value As Decimal)
			m_Line27 = value
		End Set
	End Property
	Public Property _Line25 As Decimal
		Get
			Return m_Line25
		End Get
		Set(value As Decimal)
			m_Line25 = value
		End Set
	End Property
	Public Property _Line28 As Decimal
		Get
			Return m_Line28
		End Get
		Set(value As Decimal)
			m_Line28 = value
		End Set
	End Property
	Public Property _Line26 As Decimal
		Get
			Return m_Line26
		End Get
		Set(value As Decimal)
			m_Line26 = value
		End Set
	End Property
	Public Property _Line24 As Decimal
		Get
			Return m_Line24
		End Get
		Set(value As Decimal)
			m_Line24 = value
		End Set
	End Property
	Public Property _Line21 As Decimal
		Get
			Return m_Line21
		End Get
		Set(value As Decimal)
			m_Line21 = value
		End Set
	End Property
	Public Property _Line23 As Decimal
		Get
			Return m_Line23
		End Get
		Set(value As Decimal)
			m_Line23 = value
		End Set
	End Property
	Public Property _Line22 As Decimal
		Get
			Return m_Line22
		End Get
		Set(value As Decimal)
			m_Line22 = value
		End Set
	End Property
	Public Property _Line20 As Decimal
		Get
			Return m_Line20
		End Get
		Set(value As Decimal)
			m_Line20 = value
		End Set
	End Property
	Public Property _Line13 As Decimal
		Get
			Return m_Line13
		End Get
		Set(value As Decimal)
			m_Line13 = value
		End Set
	End Property
	Public Property _Line19 As Decimal
		Get
			Return m_Line19
		End Get
		Set(value As Decimal)
			m_Line19 = value
		End Set
	End Property
	Public Property _Line18 As Decimal
		Get
			Return m_Line18
		End Get
		Set(value As Decimal)
			m_Line18 = value
		End Set
	End Property
	Public Property _Line17 As Decimal
		Get
			Return m_Line17
		End Get
		Set(value As Decimal)
			m_Line17 = value
		End Set
	End Property
	Public Property _Line30S11 As Decimal
		Get
			Return m_Line30S11
		End Get
		Set(value As Decimal)
			m_Line30S11 = value
		End Set
	End Property
	Public Property _Line16 As Decimal
		Get
			Return m_Line16
		End Get
		Set(value As Decimal)
			m_Line16 = value
		End Set
	End Property
	Public Property _Line31S8 As Decimal
		Get
			Return m_Line31S8
		End Get
		Set(value As Decimal)
			m_Line31S8 = value
		End Set
	End Property
	Public Property _Line15 As Decimal
		Get
			Return m_Line15
		End Get
		Set(value As Decimal)
			m_Line15 = value
		End Set
	End Property
	Public Property _Line24S8 As Decimal
		Get
			Return m_Line24S8
		End Get
		Set(value As Decimal)
			m_Line24S8 = value
		End Set
	End Property
	Public Property _Line14 As Decimal
		Get
			Return m_Line14
		End Get
		Set(value As Decimal)
			m_Line14 = value
		End Set
	End Property
	Public Property _Line12 As Decimal
		Get
			Return m_Line12
		End Get
		Set(value As Decimal)
			m_Line12 = value
		End Set
	End Property
	Public Property _Line17AS1 As Decimal
		Get
			Return m_Line17AS1
		End Get
		Set(value As Decimal)
			m_Line17AS1 = value
		End Set
	End Property
	Public Property _Line11x As Decimal
		Get
			Return m_Line11x
		End Get
		Set(value As Decimal)
			m_Line11x = value
		End Set
	End Property
	Public Property _Line11 As Decimal
		Get
			Return m_Line11
		End Get
		Set(value As Decimal)
			m_Line11 = value
		End Set
	End Property
	Public Property _Line10x As Decimal
		Get
			Return m_Line10x
		End Get
		Set(value As Decimal)
			m_Line10x = value
		End Set
	End Property
	Public Property _Line10 As Decimal
		Get
			Return m_Line10
		End Get
		Set(value As Decimal)
			m_Line10 = value
		End Set
	End Property
	Public Property _Line1 As Decimal
		Get
			Return m_Line1
		End Get
		Set(value As Decimal)
			m_Line1 = value
		End Set
	End Property
	Public Property _Line9 As Decimal
		Get
			Return m_Line9
		End Get
		Set(value As Decimal)
			m_Line9 = value
		End Set
	End Property
	''' <summary>
	''' Each c-suffixed property reads and writes only its own field, so there are no sums across c1
	''' to c4 and no links between them.
	''' </summary>
	Public Property _Line8c1 As Decimal
		Get
			Return m_Line8c1
		End Get
		Set(value As Decimal)
			m_Line8c1 = value
		End Set
	End Property
	Public Property _Line4c1 As Decimal
		Get
			Return m_Line4c1
		End Get
		Set(value As Decimal)
			m_Line4c1 = value
		End Set
	End Property
	Public Property _Line6c1 As Decimal
		Get
			Return m_Line6c1
		End Get
		Set(value As Decimal)
			m_Line6c1 = value
		End Set
	End Property
	Public Property _Line2c1 As Decimal
		Get
			Return m_Line2c1
		End Get
		Set(value As Decimal)
			m_Line2c1 = value
		End Set
	End Property
	Public Property _Line8c2 As Decimal
		Get
			Return m_Line8c2
		End Get
		Set(value As Decimal)
			m_Line8c2 = value
		End Set
	End Property
	Public Property _Line4c2 As Decimal
		Get
			Return m_Line4c2
		End Get
		Set(value As Decimal)
			m_Line4c2 = value
		End Set
	End Property
	Public Property _Line6c2 As Decimal
		Get
			Return m_Line6c2
		End Get
		Set(value As Decimal)
			m_Line6c2 = value
		End Set
	End Property
	Public Property _Line2c2 As Decimal
		Get
			Return m_Line2c2
		End Get
		Set(value As Decimal)
			m_Line2c2 = value
		End Set
	End Property
	Public Property _Line8c3 As Decimal
		Get
			Return m_Line8c3
		End Get
		Set(value As Decimal)
			m_Line8c3 = value
		End Set
	End Property
	Public Property _Line4c3 As Decimal
		Get
			Return m_Line4c3
		End Get
		Set(value As Decimal)
			m_Line4c3 = value
		End Set
	End Property
	Public Property _Line6c3 As Decimal
		Get
			Return m_Line6c3
		End Get
		Set(value As Decimal)
			m_Line6c3 = value
		End Set
	End Property
	Public Property _Line2c3 As Decimal
		Get
			Return m_Line2c3
		End Get
		Set(value As Decimal)
			m_Line2c3 = value
		End Set
	End Property
	Public Property _Line8c4 As Decimal
		Get
			Return m_Line8c4
		End Get
		Set(value As Decimal)
			m_Line8c4 = value
		End Set
	End Property
	Public Property _Line4c4 As Decimal
		Get
			Return m_Line4c4
		End Get
		Set(value As Decimal)
			m_Line4c4 = value
		End Set
	End Property
	Public Property _Line6c4 As Decimal
		Get
			Return m_Line6c4
		End Get
		Set(value As Decimal)
			m_Line6c4 = value
		End Set
	End Property
	Public Property _Line2c4 As Decimal
		Get
			Return m_Line2c4
		End Get
		Set(value As Decimal)
			m_Line2c4 = value
		End Set
	End Property
	''' <summary>
	''' The P2 properties follow the same pass-through pattern, and setting one has no effect on any
	''' other field.
	''' </summary>
	Public Property _P2Line7c3 As Decimal
		Get
			Return m_P2Line7c3
		End Get
		Set(value As Decimal)
			m_P2Line7c3 = value
		End Set
	End Property
	Public Property _P2Line7c2 As Decimal
		Get
			Return m_P2Line7c2
		End Get
		Set(value As Decimal)
			m_P2Line7c2 = value
		End Set
	End Property
	Public Property _P2Line7c1 As Decimal
		Get
			Return m_P2Line7c1
		End Get
		Set(value As Decimal)
			m_P2Line7c1 = value
		End Set
	End Property
	Public Property _P2Line5c3 As Decimal
		Get
			Return m_P2Line5c3
		End Get
		Set(value As Decimal)
			m_P2Line5c3 = value
		End Set
	End Property
	Public Property _P2Line5c2 As Decimal
		Get
			Return m_P2Line5c2
		End Get
		Set(value As Decimal)
			m_P2Line5c2 = value
		End Set
	End Property
	Public Property _P2Line5c1 As Decimal
		Get
			Return m_P2Line5c1
		End Get
		Set(value As Decimal)
			m_P2Line5c1 = value
		End Set
	End Property
	Public Property _P2Line3c3 As Decimal
		Get
			Return m_P2Line3c3
		End Get
		Set(value As Decimal)
			m_P2Line3c3 = value
		End Set
	End Property
	Public Property _P2Line3c2 As Decimal
		Get
			Return m_P2Line3c2
		End Get
		Set(value As Decimal)
			m_P2Line3c2 = value
		End Set
	End Property
	Public Property _P2Line3c1 As Decimal
		Get
			Return m_P2Line3c1
		End Get
		Set(value As Decimal)
			m_P2Line3c1 = value
		End Set
	End Property
	Public Property _P2Line1c3 As Decimal
		Get
			Return m_P2Line1c3
		End Get
		Set(value As Decimal)
			m_P2Line1c3 = value
		End Set
	End Property
	Public Property _P2Line1c2 As Decimal
		Get
			Return m_P2Line1c2
		End Get
		Set(value As Decimal)
			m_P2Line1c2 = value
		End Set
	End Property
	Public Property _P2Line1c1 As Decimal
		Get
			Return m_P2Line1c1
		End Get
		Set(value As Decimal)
			m_P2Line1c1 = value
		End Set
	End Property
	Public Property _LineA As Decimal
		Get
			Return m_LineA
		End Get
		Set(value As Decimal)
			m_LineA = value
		End Set
	End Property
	''' <summary>
	''' Only the value is stored here, and no code in this class reads the flag.
	''' </summary>
	Public Property _ToBePrinted As Boolean
		Get
			Return m_ToBePrinted
		End Get
		Set(value As Boolean)
			m_ToBePrinted = value
		End Set
	End Property
	Public Property _Line1x As Decimal
		Get
			Return m_Line1x
		End Get
		Set(value As Decimal)
			m_Line1x = value
		End Set
	End Property
	''' <summary>
	''' Friend, so only code in the same assembly can reset an instance. A field added to the class
	''' must also get a line here, or it will keep its old value across a reset.
	''' </summary>
	Friend Sub InitFields()
		' Strings are set to "" rather than Nothing, so reading them after a reset does not return
		' Nothing.
		m_CompanyNumber = ""
		m_Overrides = ""
		m_NeedTotals = False
		m_InitRecordMethod = ""
		' Each Decimal is set back to 0 one by one, so if _Line27 held 150.75 before the call, it
		' reads 0 after it.
		m_Line27 = 0
		m_Line25 = 0
		m_Line28 = 0
		m_Line26 = 0
		m_Line24 = 0
		m_Line21 = 0
		m_Line23 = 0
		m_Line22 = 0
		m_Line20 = 0
		m_Line13 = 0
		m_Line19 = 0
		m_Line18 = 0
		m_Line17 = 0
		m_Line30S11 = 0
		m_Line16 = 0
		m_Line31S8 = 0
		m_Line15 = 0
		m_Line24S8 = 0
		m_Line14 = 0
		m_Line12 = 0
		m_Line17AS1 = 0
		m_Line11x = 0
		m_Line11 = 0
		m_Line10x = 0
		m_Line10 = 0
		m_Line1 = 0
		m_Line9 = 0
		m_Line8c1 = 0
		m_Line4c1 = 0
		m_Line6c1 = 0
		m_Line2c1 = 0
		m_Line8c2 = 0
		m_Line4c2 = 0
		m_Line6c2 = 0
		m_Line2c2 = 0
		m_Line8c3 = 0
		m_Line4c3 = 0
		m_Line6c3 = 0
		m_Line2c3 = 0
		m_Line8c4 = 0
		m_Line4c4 = 0
		m_Line6c4 = 0
		m_Line2c4 = 0
		' The P2 fields are reset from c3 down to c1, but the order does not matter because each
		' assignment is independent.
		m_P2Line7c3 = 0
		m_P2Line7c2 = 0
		m_P2Line7c1 = 0
		m_P2Line5c3 = 0
		m_P2Line5c2 = 0
		m_P2Line5c1 = 0
		m_P2Line3c3 = 0
		m_P2Line3c2 = 0
		m_P2Line3c1 = 0
		m_P2Line1c3 = 0
		m_P2Line1c2 = 0
		m_P2Line1c1 = 0
		m_LineA = 0
		' Both flags end up False after a reset, whatever they held before.
		m_ToBePrinted = False
		' The last reset follows the order in which the fields are declared. m_T3YT_ID is missing
		' from the list, so it is never changed here.
		m_Line1x = 0
	End Sub
End Class
