' Holds one record of the T3NTMJ schedule as plain fields: a company number, an overrides string,
' an integer ID, a totals flag, an init-method string and a set of Decimal line values. Each field
' has a read/write property that stores and returns it without validation. InitFields sets the
' fields back to empty strings, False and zero. LoadFromDataReader2 then fills them from the
' current row of an IDataReader. As it loads each field, it pairs the value with that field's
' public property name and appends the pair to a caller-supplied ArrayList, giving the caller a
' snapshot of the values as read.
Imports Common.CommonSpace
''' <summary>
''' Every field is private and is reached only through the properties below or the two Friend
''' methods, which can be called only from within the same assembly.
''' </summary>
Public Class T3NTMJ_Schedule_Fields
    Inherits Crud

#Region " Class Member Declarations "
	''' <summary>
	''' Company identifier read from the CompanyNumber column; InitFields sets it to an empty
	''' string, and a DBNull column leaves whatever value it already had.
	''' </summary>
	Private m_CompanyNumber as String
	''' <summary>
	''' Filled from the Overrides column but exposed and recorded as _Overrides, so origValues shows
	''' the property name, not the column name.
	''' </summary>
	Private m_Overrides as String
	''' <summary>
	''' Integer ID from the T3NTMJ_ID column; InitFields does not reset it, so a new instance starts
	''' at 0 but a reused one keeps whatever the last load or setter left.
	''' </summary>
	Private m_T3NTMJ_ID as integer
	''' <summary>
	''' Loaded from NeedTotals without a DBNull check, so that column must hold a value that
	''' converts to Boolean.
	''' </summary>
	Private m_NeedTotals as Boolean
	''' <summary>
	''' String read from InitRecordMethod; the code here only stores and returns it.
	''' </summary>
	Private m_InitRecordMethod as String
	''' <summary>
	''' Line values, one Decimal per column of the same name without the m_ prefix; each is 0 on a
	''' new instance and after InitFields, and each is loaded with no DBNull check.
	''' </summary>
	Private 	m_Line17	As decimal
	Private 	m_Line27	As decimal
	Private 	m_Line26	As decimal
	Private 	m_Line25	As decimal
	Private 	m_Line24	As decimal
	Private 	m_Line23	As decimal
	Private 	m_Line22	As decimal
	Private 	m_Line21	As decimal
	Private 	m_Line20	As decimal
	Private 	m_Line19	As decimal
	Private 	m_Line18	As decimal
	''' <summary>
	''' Suffixes such as S11, S8, x and c1 to c4 are part of the column names and must match the
	''' strings used by the reader lookups in LoadFromDataReader2.
	''' </summary>
	Private 	m_Line30S11	As decimal
	Private 	m_Line16	As decimal
	Private 	m_Line31S8	As decimal
	Private 	m_Line15	As decimal
	Private 	m_Line24S8	As decimal
	Private 	m_Line14	As decimal
	Private 	m_Line13	As decimal
	Private 	m_Line12	As decimal
	Private 	m_Line12x	As decimal
	Private 	m_Line11	As decimal
	Private 	m_Line11x	As decimal
	Private 	m_Line10	As decimal
	Private 	m_Line1	As decimal
	Private 	m_Line9	As decimal
	''' <summary>
	''' The c1 to c4 groups for Line2, Line4, Line6 and Line8 are independent fields; nothing in
	''' this code sums or compares them.
	''' </summary>
	Private 	m_Line8c1	As decimal
	Private 	m_Line4c1	As decimal
	Private 	m_Line6c1	As decimal
	Private 	m_Line2c1	As decimal
	Private 	m_Line8c2	As decimal
	Private 	m_Line4c2	As decimal
	Private 	m_Line6c2	As decimal
	Private 	m_Line2c2	As decimal
	Private 	m_Line8c3	As decimal
	Private 	m_Line4c3	As decimal
	Private 	m_Line6c3	As decimal
	Private 	m_Line2c3	As decimal
	Private 	m_Line8c4	As decimal
	Private 	m_Line4c4	As decimal
	Private 	m_Line6c4	As decimal
	Private 	m_Line2c4	As decimal
	Private 	m_Line25c3	As decimal
	Private 	m_Line25c2	As decimal
	Private 	m_Line25c1	As decimal
	Private 	m_Line33c2	As decimal
	Private 	m_Line31c2	As decimal
	Private 	m_Line35c1	As decimal
	Private 	m_Line33c1	As decimal
	Private 	m_Line31c1	As decimal
	Private 	m_Line29c2	As decimal
	Private 	m_Line28	As decimal
	Private 	m_Line29c1	As decimal
	Private 	m_Line35c2	As decimal
	''' <summary>
	''' Last field declared and last field loaded; a new field needs a declaration here, a property,
	''' a reset in InitFields and a read in LoadFromDataReader2, or it will not be exposed, reset,
	''' loaded or recorded.
	''' </summary>
	Private 	m_Line17AS11	As decimal
#End Region

	''' <summary>
	''' Property names are what LoadFromDataReader2 writes into origValues; CompanyNumber and
	''' T3NTMJ_ID have no underscore, while every other property starts with one.
	''' </summary>
	Public Property CompanyNumber as String
		Get
			Return m_CompanyNumber
		End Get
		Set(ByVal Value As String)
			m_CompanyNumber = value
		End Set
	End Property
	''' <summary>
	''' The underscore is part of the name stored in origValues, so renaming this property also
	''' means changing the string _Overrides in LoadFromDataReader2.
	''' </summary>
	Public Property _Overrides as String
		Get
			Return m_Overrides
		End Get
		Set(ByVal Value As String)
			m_Overrides = value
		End Set
	End Property
	Public Property T3NTMJ_ID as Integer
		Get
			Return m_T3NTMJ_ID
		End Get
		Set(ByVal Value As Integer)
			m_T3NTMJ_ID = Value
		End Set
	End Property
	''' <summary>
	''' Setting this only changes the stored flag; no total is computed anywhere in this code.
	''' </summary>
	Public Property _NeedTotals as Boolean
		Get
			Return m_NeedTotals
		End Get
		Set(ByVal Value As Boolean)
			m_NeedTotals = value
		End Set
	End Property
	Public Property _InitRecordMethod as String
		Get
			Return m_InitRecordMethod
		End Get
		Set(ByVal Value As String)
			m_InitRecordMethod = value
		End Set
	End Property
	''' <summary>
	''' Each Decimal property is a plain pass-through to its m_ field, and its setter accepts any
	''' Decimal, negatives included.
	''' </summary>
	Public Property _Line17	() As Decimal
		Get
			Return m_Line17
		End Get
		Set(ByVal Value As Decimal)
			m_Line17 = Value
		End Set
	End Property
	Public Property _Line27	() As Decimal
		Get
			Return m_Line27
		End Get
		Set(ByVal Value As Decimal)
			m_Line27 = Value
		End Set
	End Property
	Public Property _Line26	() As Decimal
		Get
			Return m_Line26
		End Get
		Set(ByVal Value As Decimal)
			m_Line26 = Value
		End Set
	End Property
	Public Property _Line25	() As Decimal
		Get
			Return m_Line25
		End Get
		Set(ByVal Value As Decimal)
			m_Line25 = Value
		End Set
	End Property
	Public Property _Line24	() As Decimal
		Get
			Return m_Line24
		End Get
		Set(ByVal Value As Decimal)
			m_Line24 = Value
		End Set
	End Property
	Public Property _Line23	() As Decimal
		Get
			Return m_Line23
		End Get
		Set(ByVal Value As Decimal)
			m_Line23 = Value
		End Set
	End Property
	Public Property _Line22	() As Decimal
		Get
			Return m_Line22
		End Get
		Set(ByVal Value As Decimal)
			m_Line22 = Value
		End Set
	End Property
	Public Property _Line21	() As Decimal
		Get
			Return m_Line21
		End Get
		Set(ByVal Value As Decimal)
			m_Line21 = Value
		End Set
	End Property
	Public Property _Line20	() As Decimal
		Get
			Return m_Line20
		End Get
		Set(ByVal Value As Decimal)
			m_Line20 = Value
		End Set
	End Property
	Public Property _Line19	() As Decimal
		Get
			Return m_Line19
		End Get
		Set(ByVal Value As Decimal)
			m_Line19 = Value
		End Set
	End Property
	Public Property _Line18	() As Decimal
		Get
			Return m_Line18
		End Get
		Set(ByVal Value As Decimal)
			m_Line18 = Value
		End Set
	End Property
	''' <summary>
	''' The suffixed properties follow the same pattern; their names must match the strings in
	''' LoadFromDataReader2 character for character.
	''' </summary>
	Public Property _Line30S11	() As Decimal
		Get
			Return m_Line30S11
		End Get
		Set(ByVal Value As Decimal)
			m_Line30S11 = Value
		End Set
	End Property
	Public Property _Line16	() As Decimal
		Get
			Return m_Line16
		End Get
		Set(ByVal Value As Decimal)
			m_Line16 = Value
		End Set
	End Property
	Public Property _Line31S8	() As Decimal
		Get
			Return m_Line31S8
		End Get
		Set(ByVal Value As Decimal)
			m_Line31S8 = Value
		End Set
	End Property
	Public Property _Line15	() As Decimal
		Get
			Return m_Line15
		End Get
		Set(ByVal Value As Decimal)
			m_Line15 = Value
		End Set
	End Property
	Public Property _Line24S8	() As Decimal
		Get
			Return m_Line24S8
		End Get
		Set(ByVal Value As Decimal)
			m_Line24S8 = Value
		End Set
	End Property
	Public Property _Line14	() As Decimal
		Get
			Return m_Line14
		End Get
		Set(ByVal Value As Decimal)
			m_Line14 = Value
		End Set
	End Property
	Public Property _Line13	() As Decimal
		Get
			Return m_Line13
		End Get
		Set(ByVal Value As Decimal)
			m_Line13 = Value
		End Set
	End Property
	Public Property _Line12	() As Decimal
		Get
			Return m_Line12
		End Get
		Set(ByVal Value As Decimal)
			m_Line12 = Value
		End Set
	End Property
	Public Property _Line12x	() As Decimal
		Get
			Return m_Line12x
		End Get
		Set(ByVal Value As Decimal)
			m_Line12x = Value
		End Set
	End Property
	Public Property _Line11	() As Decimal
		Get
			Return m_Line11
		End Get
		Set(ByVal Value As Decimal)
			m_Line11 = Value
		End Set
	End Property
	Public Property _Line11x	() As Decimal
		Get
			Return m_Line11x
		End Get
		Set(ByVal Value As Decimal)
			m_Line11x = Value
		End Set
	End Property
	Public Property _Line10	() As Decimal
		Get
			Return m_Line10
		End Get
		Set(ByVal Value As Decimal)
			m_Line10 = Value
		End Set
	End Property
	Public Property _Line1	() As Decimal
		Get
			Return m_Line1
		End Get
		Set(ByVal Value As Decimal)
			m_Line1 = Value
		End Set
	End Property
	Public Property _Line9	() As Decimal
		Get
			Return m_Line9
		End Get
		Set(ByVal Value As Decimal)
			m_Line9 = Value
		End Set
	End Property
	Public Property _Line8c1	() As Decimal
		Get
			Return m_Line8c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c1 = Value
		End Set
	End Property
	Public Property _Line4c1	() As Decimal
		Get
			Return m_Line4c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c1 = Value
		End Set
	End Property
	Public Property _Line6c1	() As Decimal
		Get
			Return m_Line6c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c1 = Value
		End Set
	End Property
	Public Property _Line2c1	() As Decimal
		Get
			Return m_Line2c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c1 = Value
		End Set
	End Property
	Public Property _Line8c2	() As Decimal
		Get
			Return m_Line8c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c2 = Value
		End Set
	End Property
	Public Property _Line4c2	() As Decimal
		Get
			Return m_Line4c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c2 = Value
		End Set
	End Property
	Public Property _Line6c2	() As Decimal
		Get
			Return m_Line6c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c2 = Value
		End Set
	End Property
	Public Property _Line2c2	() As Decimal
		Get
			Return m_Line2c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c2 = Value
		End Set
	End Property
	Public Property _Line8c3	() As Decimal
		Get
			Return m_Line8c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c3 = Value
		End Set
	End Property
	Public Property _Line4c3	() As Decimal
		Get
			Return m_Line4c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c3 = Value
		End Set
	End Property
	Public Property _Line6c3	() As Decimal
		Get
			Return m_Line6c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c3 = Value
		End Set
	End Property
	Public Property _Line2c3	() As Decimal
		Get
			Return m_Line2c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c3 = Value
		End Set
	End Property
	Public Property _Line8c4	() As Decimal
		Get
			Return m_Line8c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line8c4 = Value
		End Set
	End Property
	Public Property _Line4c4	() As Decimal
		Get
			Return m_Line4c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line4c4 = Value
		End Set
	End Property
	Public Property _Line6c4	() As Decimal
		Get
			Return m_Line6c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line6c4 = Value
		End Set
	End Property
	Public Property _Line2c4	() As Decimal
		Get
			Return m_Line2c4
		End Get
		Set(ByVal Value As Decimal)
			m_Line2c4 = Value
		End Set
	End Property
	''' <summary>
	''' Property order follows field order, not the numeric order of the line names, so _Line25c3
	''' comes before _Line25c1.
	''' </summary>
	Public Property _Line25c3	() As Decimal
		Get
			Return m_Line25c3
		End Get
		Set(ByVal Value As Decimal)
			m_Line25c3 = Value
		End Set
	End Property
	Public Property _Line25c2	() As Decimal
		Get
			Return m_Line25c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line25c2 = Value
		End Set
	End Property
	Public Property _Line25c1	() As Decimal
		Get
			Return m_Line25c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line25c1 = Value
		End Set
	End Property
	Public Property _Line33c2	() As Decimal
		Get
			Return m_Line33c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line33c2 = Value
		End Set
	End Property
	Public Property _Line31c2	() As Decimal
		Get
			Return m_Line31c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line31c2 = Value
		End Set
	End Property
	Public Property _Line35c1	() As Decimal
		Get
			Return m_Line35c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line35c1 = Value
		End Set
	End Property
	Public Property _Line33c1	() As Decimal
		Get
			Return m_Line33c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line33c1 = Value
		End Set
	End Property
	Public Property _Line31c1	() As Decimal
		Get
			Return m_Line31c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line31c1 = Value
		End Set
	End Property
	Public Property _Line29c2	() As Decimal
		Get
			Return m_Line29c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line29c2 = Value
		End Set
	End Property
	Public Property _Line28	() As Decimal
		Get
			Return m_Line28
		End Get
		Set(ByVal Value As Decimal)
			m_Line28 = Value
		End Set
	End Property
	Public Property _Line29c1	() As Decimal
		Get
			Return m_Line29c1
		End Get
		Set(ByVal Value As Decimal)
			m_Line29c1 = Value
		End Set
	End Property
	Public Property _Line35c2	() As Decimal
		Get
			Return m_Line35c2
		End Get
		Set(ByVal Value As Decimal)
			m_Line35c2 = Value
		End Set
	End Property
	''' <summary>
	''' _Line17AS11 is stored separately from _Line17; setting one never changes the other.
	''' </summary>
	Public Property _Line17AS11	() As Decimal
		Get
			Return m_Line17AS11
		End Get
		Set(ByVal Value As Decimal)
			m_Line17AS11 = Value
		End Set
	End Property

	''' <summary>
	''' Resets the record to its empty state: strings to "", the flag to False and each Decimal line
	''' to 0. Call it before LoadFromDataReader2 on a reused instance, because that load skips
	''' string and ID columns that are DBNull, which would otherwise keep the previous row's values.
	''' </summary>
	Friend Sub InitFields()

	m_CompanyNumber = ""
	m_Overrides = ""
	' m_T3NTMJ_ID is not assigned anywhere in this block, so it survives a reset; for example, an
	' instance loaded with ID 42 still reports 42 after InitFields.
	m_NeedTotals = False
	m_InitRecordMethod = ""
	 	' Zeroing the lines matters only if the object is used without a load, since
	 	' LoadFromDataReader2 overwrites each Decimal unconditionally.
	 	m_Line17	=0
	 	m_Line27	=0
	 	m_Line26	=0
	 	m_Line25	=0
	 	m_Line24	=0
	 	m_Line23	=0
	 	m_Line22	=0
	 	m_Line21	=0
	 	m_Line20	=0
	 	m_Line19	=0
	 	m_Line18	=0
	 	m_Line30S11	=0
	 	m_Line16	=0
	 	m_Line31S8	=0
	 	m_Line15	=0
	 	m_Line24S8	=0
	 	m_Line14	=0
	 	m_Line13	=0
	 	m_Line12	=0
	 	m_Line12x	=0
	 	m_Line11	=0
	 	m_Line11x	=0
	 	m_Line10	=0
	 	m_Line1	=0
	 	m_Line9	=0
	 	m_Line8c1	=0
	 	m_Line4c1	=0
	 	m_Line6c1	=0
	 	m_Line2c1	=0
	 	m_Line8c2	=0
	 	m_Line4c2	=0
	 	m_Line6c2	=0
	 	m_Line2c2	=0
	 	m_Line8c3	=0
	 	m_Line4c3	=0
	 	m_Line6c3	=0
	 	m_Line2c3	=0
	 	m_Line8c4	=0
	 	m_Line4c4	=0
	 	m_Line6c4	=0
	 	m_Line2c4	=0
	 	m_Line25c3	=0
	 	m_Line25c2	=0
	 	m_Line25c1	=0
	 	m_Line33c2	=0
	 	m_Line31c2	=0
	 	m_Line35c1	=0
	 	m_Line33c1	=0
	 	m_Line31c1	=0
	 	m_Line29c2	=0
	 	m_Line28	=0
	 	m_Line29c1	=0
	 	m_Line35c2	=0
	 	' Last reset; any field added to the class needs a matching line in this block.
	 	m_Line17AS11	=0
	End Sub

''' <summary>
''' Copies the current row of dr into the fields and rebuilds origValues as ArrayInfoElement
''' entries, each holding a loaded value and its property name, in declaration order. The reader
''' must already be on a row, for example after Read returned True, and every column named here must
''' exist in it, or the name lookup fails.
''' </summary>
Friend Sub LoadFromDataReader2(ByVal dr as IDataReader, ByVal origValues As ArrayList)
    ' Clearing first means origValues describes only this row; entries from an earlier load on the
    ' same list are discarded, not merged.
    origValues.Clear
		' Guarded load: when the column is DBNull, the field keeps its current value and that
		' value is still recorded. For example, after InitFields a null CompanyNumber leaves
		' m_CompanyNumber as "" and adds an entry of "" named CompanyNumber.
		if Not IsDBNull(dr("CompanyNumber")) then m_CompanyNumber = dr("CompanyNumber")
		' Each Add follows its assignment, so the recorded value is the one just loaded, or the
		' kept value when the column was null.
		origValues.Add(new ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
		if Not IsDBNull(dr("Overrides")) then m_Overrides = dr("Overrides")
		origValues.Add(new ArrayInfoElement(m_Overrides, "_Overrides"))
	' The ID also keeps its old value on DBNull, and because InitFields does not clear it, a null
	' here reports the previous row's ID on a reused instance.
	if Not IsDBNull(dr("T3NTMJ_ID")) then m_T3NTMJ_ID = dr("T3NTMJ_ID")
	origValues.Add(new ArrayInfoElement(m_T3NTMJ_ID, "T3NTMJ_ID"))
	' No DBNull check here: a null NeedTotals fails the conversion to Boolean and stops the load
	' partway, leaving origValues with only the three entries added before it.
	m_NeedTotals = dr("NeedTotals")
	origValues.Add(new ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
	if Not IsDBNull(dr("InitRecordMethod")) then m_InitRecordMethod = dr("InitRecordMethod")
	origValues.Add(new ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
 	' From here on each Decimal is read unguarded and converted from the Object the reader
 	' returns, so every Line column must be non-null and numeric; this implicit conversion
 	' compiles only with Option Strict off.
 	m_Line17	= dr("Line17")
 	' The recorded name is the property name with its underscore (_Line17), while the lookup uses
 	' the column name without it (Line17); both strings must change together when a field is
 	' renamed.
 	origValues.Add(new ArrayInfoElement(m_Line17	, "_Line17"))
 	m_Line27	= dr("Line27")
 	origValues.Add(new ArrayInfoElement(m_Line27	, "_Line27"))
 	m_Line26	= dr("Line26")
 	origValues.Add(new ArrayInfoElement(m_Line26	, "_Line26"))
 	m_Line25	= dr("Line25")
 	origValues.Add(new ArrayInfoElement(m_Line25	, "_Line25"))
 	m_Line24	= dr("Line24")
 	origValues.Add(new ArrayInfoElement(m_Line24	, "_Line24"))
 	m_Line23	= dr("Line23")
 	origValues.Add(new ArrayInfoElement(m_Line23	, "_Line23"))
 	m_Line22	= dr("Line22")
 	origValues.Add(new ArrayInfoElement(m_Line22	, "_Line22"))
 	m_Line21	= dr("Line21")
 	origValues.Add(new ArrayInfoElement(m_Line21	, "_Line21"))
 	m_Line20	= dr("Line20")
 	origValues.Add(new ArrayInfoElement(m_Line20	, "_Line20"))
 	m_Line19	= dr("Line19")
 	origValues.Add(new ArrayInfoElement(m_Line19	, "_Line19"))
 	m_Line18	= dr("Line18")
 	origValues.Add(new ArrayInfoElement(m_Line18	, "_Line18"))
 	' Suffixed columns are looked up by exact string, so Line30S11 and Line31S8 must appear under
 	' those names in the reader's result.
 	m_Line30S11	= dr("Line30S11")
 	origValues.Add(new ArrayInfoElement(m_Line30S11	, "_Line30S11"))
 	m_Line16	= dr("Line16")
 	origValues.Add(new ArrayInfoElement(m_Line16	, "_Line16"))
 	m_Line31S8	= dr("Line31S8")
 	origValues.Add(new ArrayInfoElement(m_Line31S8	, "_Line31S8"))
 	m_Line15	= dr("Line15")
 	origValues.Add(new ArrayInfoElement(m_Line15	, "_Line15"))
 	m_Line24S8	= dr("Line24S8")
 	origValues.Add(new ArrayInfoElement(m_Line24S8	, "_Line24S8"))
 	m_Line14	= dr("Line14")
 	origValues.Add(new ArrayInfoElement(m_Line14	, "_Line14"))
 	m_Line13	= dr("Line13")
 	origValues.Add(new ArrayInfoElement(m_Line13	, "_Line13"))
 	m_Line12	= dr("Line12")
 	origValues.Add(new ArrayInfoElement(m_Line12	, "_Line12"))
 	m_Line12x	= dr("Line12x")
 	origValues.Add(new ArrayInfoElement(m_Line12x	, "_Line12x"))
 	m_Line11	= dr("Line11")
 	origValues.Add(new ArrayInfoElement(m_Line11	, "_Line11"))
 	m_Line11x	= dr("Line11x")
 	origValues.Add(new ArrayInfoElement(m_Line11x	, "_Line11x"))
 	m_Line10	= dr("Line10")
 	origValues.Add(new ArrayInfoElement(m_Line10	, "_Line10"))
 	m_Line1	= dr("Line1")
 	origValues.Add(new ArrayInfoElement(m_Line1	, "_Line1"))
 	m_Line9	= dr("Line9")
 	origValues.Add(new ArrayInfoElement(m_Line9	, "_Line9"))
 	' The c-suffixed columns are read in an interleaved order (Line8, Line4, Line6, Line2 for c1,
 	' then again for c2 to c4), which is also their order in origValues; any caller that reads
 	' origValues by position depends on it.
 	m_Line8c1	= dr("Line8c1")
 	origValues.Add(new ArrayInfoElement(m_Line8c1	, "_Line8c1"))
 	m_Line4c1	= dr("Line4c1")
 	origValues.Add(new ArrayInfoElement(m_Line4c1	, "_Line4c1"))
 	m_Line6c1	= dr("Line6c1")
 	origValues.Add(new ArrayInfoElement(m_Line6c1	, "_Line6c1"))
 	m_Line2c1	= dr("Line2c1")
 	origValues.Add(new ArrayInfoElement(m_Line2c1	, "_Line2c1"))
 	m_Line8c2	= dr("Line8c2")
 	origValues.Add(new ArrayInfoElement(m_Line8c2	, "_Line8c2"))
 	m_Line4c2	= dr("Line4c2")
 	origValues.Add(new ArrayInfoElement(m_Line4c2	, "_Line4c2"))
 	m_Line6c2	= dr("Line6c2")
 	origValues.Add(new ArrayInfoElement(m_Line6c2	, "_Line6c2"))
 	m_Line2c2	= dr("Line2c2")
 	origValues.Add(new ArrayInfoElement(m_Line2c2	, "_Line2c2"))
 	m_Line8c3	= dr("Line8c3")
 	origValues.Add(new ArrayInfoElement(m_Line8c3	, "_Line8c3"))
 	m_Line4c3	= dr("Line4c3")
 	origValues.Add(new ArrayInfoElement(m_Line4c3	, "_Line4c3"))
 	m_Line6c3	= dr("Line6c3")
 	origValues.Add(new ArrayInfoElement(m_Line6c3	, "_Line6c3"))
 	m_Line2c3	= dr("Line2c3")
 	origValues.Add(new ArrayInfoElement(m_Line2c3	, "_Line2c3"))
 	m_Line8c4	= dr("Line8c4")
 	origValues.Add(new ArrayInfoElement(m_Line8c4	, "_Line8c4"))
 	m_Line4c4	= dr("Line4c4")
 	origValues.Add(new ArrayInfoElement(m_Line4c4	, "_Line4c4"))
 	m_Line6c4	= dr("Line6c4")
 	origValues.Add(new ArrayInfoElement(m_Line6c4	, "_Line6c4"))
 	m_Line2c4	= dr("Line2c4")
 	origValues.Add(new ArrayInfoElement(m_Line2c4	, "_Line2c4"))
 	' Line25c3 to Line25c1 are read in descending order, matching their declaration order.
 	m_Line25c3	= dr("Line25c3")
 	origValues.Add(new ArrayInfoElement(m_Line25c3	, "_Line25c3"))
 	m_Line25c2	= dr("Line25c2")
 	origValues.Add(new ArrayInfoElement(m_Line25c2	, "_Line25c2"))
 	m_Line25c1	= dr("Line25c1")
 	origValues.Add(new ArrayInfoElement(m_Line25c1	, "_Line25c1"))
 	m_Line33c2	= dr("Line33c2")
 	origValues.Add(new ArrayInfoElement(m_Line33c2	, "_Line33c2"))
 	m_Line31c2	= dr("Line31c2")
 	origValues.Add(new ArrayInfoElement(m_Line31c2	, "_Line31c2"))
 	m_Line35c1	= dr("Line35c1")
 	origValues.Add(new ArrayInfoElement(m_Line35c1	, "_Line35c1"))
 	m_Line33c1	= dr("Line33c1")
 	origValues.Add(new ArrayInfoElement(m_Line33c1	, "_Line33c1"))
 	m_Line31c1	= dr("Line31c1")
 	origValues.Add(new ArrayInfoElement(m_Line31c1	, "_Line31c1"))
 	m_Line29c2	= dr("Line29c2")
 	origValues.Add(new ArrayInfoElement(m_Line29c2	, "_Line29c2"))
 	m_Line28	= dr("Line28")
 	origValues.Add(new ArrayInfoElement(m_Line28	, "_Line28"))
 	m_Line29c1	= dr("Line29c1")
 	origValues.Add(new ArrayInfoElement(m_Line29c1	, "_Line29c1"))
 	m_Line35c2	= dr("Line35c2")
 	origValues.Add(new ArrayInfoElement(m_Line35c2	, "_Line35c2"))
 	' Final entry: after a full load, origValues holds one element per field, starting with
 	' CompanyNumber and ending with _Line17AS11.
 	m_Line17AS11	= dr("Line17AS11")
 	origValues.Add(new ArrayInfoElement(m_Line17AS11	, "_Line17AS11"))
End Sub

End Class
