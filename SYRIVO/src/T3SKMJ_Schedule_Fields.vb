' Holds one stored schedule record in memory: a company number, an overrides string, an integer
' identifier, a totals flag, an init-method string and 59 decimal line amounts, each behind a
' plain get/set property over a private field. InitFields puts the fields back to empty strings,
' False and zero. LoadFromDataReader2 copies the reader's current row into the fields and, in the
' same pass, appends each loaded value with its property name to a caller-supplied ArrayList. That
' list is a snapshot of the row as read, in field declaration order. Calling InitFields before a
' load keeps values from an earlier record out of the fields that null string columns leave
' unchanged.
Imports Common

''' <summary>
''' Adds no behaviour of its own beyond the field reset and the row load; the other record
''' operations come from Crud.
''' </summary>
Public Class T3SKMJ_Schedule_Fields
    Inherits Crud
	
	''' <summary>
	''' Loaded only when the column is not null, so on a null column it keeps its previous value: ""
	''' after InitFields, or whatever an earlier load left.
	''' </summary>
	Private m_CompanyNumber As String
	''' <summary>
	''' Same null handling as m_CompanyNumber. The property over it is named _Overrides, and that
	''' name, not the column name, is what the snapshot records.
	''' </summary>
	Private m_Overrides As String
	''' <summary>
	''' InitFields does not touch this field. It is 0 on a new instance, and a null column during a
	''' load leaves whatever value it already had.
	''' </summary>
	Private m_T3SKMJ_ID As Int32
	''' <summary>
	''' Read from the reader without an IsDBNull check, so the NeedTotals column must hold a
	''' non-null value that converts to Boolean.
	''' </summary>
	Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Loaded with the same null-skipping rule as the other string fields, so a null column keeps
    ''' the previous value.
    ''' </summary>
    Private m_InitRecordMethod As String
	''' <summary>
	''' All 59 decimal fields from here to m_Line30 start at 0, are reset to 0 by InitFields and are
	''' loaded without a null check. Their declaration order is the order LoadFromDataReader2 reads
	''' them and appends them to the snapshot list.
	''' </summary>
	Private m_Line28 As Decimal
	Private m_Line27 As Decimal
	Private m_Line26 As Decimal
	Private m_Line25 As Decimal
	Private m_Line24 As Decimal
	Private m_Line2c3 As Decimal
	Private m_Line30S11 As Decimal
	Private m_Line31S8 As Decimal
	Private m_Line24S8 As Decimal
	Private m_Line20 As Decimal
	Private m_Line19 As Decimal
	Private m_Line18 As Decimal
	Private m_Line17 As Decimal
	Private m_Line16 As Decimal
	Private m_Line15 As Decimal
	Private m_Line14 As Decimal
	Private m_Line13 As Decimal
	Private m_Line14x As Decimal
	Private m_Line13x As Decimal
	Private m_Line12 As Decimal
	Private m_Line11 As Decimal
	Private m_Line10 As Decimal
	Private m_Line9 As Decimal
	Private m_Line1 As Decimal
	Private m_Line8c1 As Decimal
	Private m_Line6c1 As Decimal
	Private m_Line4c1 As Decimal
	Private m_Line2c1 As Decimal
	Private m_Line4c2 As Decimal
	Private m_Line8c2 As Decimal
	Private m_Line6c2 As Decimal
	Private m_Line2c2 As Decimal
	Private m_Line8c3 As Decimal
	Private m_Line6c3 As Decimal
	Private m_Line4c3 As Decimal
	Private m_Line21 As Decimal
	Private m_Line22 As Decimal
	Private m_Line23 As Decimal
	Private m_Line32 As Decimal
	Private m_Line29 As Decimal
	Private m_Line31 As Decimal
	Private m_Line33 As Decimal
	Private m_Line34 As Decimal
	Private m_Line35 As Decimal
	Private m_Line36 As Decimal
	Private m_Line37c1 As Decimal
	Private m_Line37c2 As Decimal
	Private m_Line39c1 As Decimal
	Private m_Line39c2 As Decimal
	Private m_Line39c3 As Decimal
	Private m_Line41c1 As Decimal
	Private m_Line41c2 As Decimal
	Private m_Line41c3 As Decimal
	Private m_Line43c1 As Decimal
	Private m_Line43c2 As Decimal
	Private m_Line43c3 As Decimal
	Private m_Line37c3 As Decimal
	Private m_Line17AS11 As Decimal
	Private m_Line30 As Decimal
	

	''' <summary>
	''' Unlike most properties here, this one has no leading underscore. Its name matches the column
	''' name exactly, and the snapshot uses that same name.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set(Value As String)
			m_CompanyNumber = Value
		End Set
	End Property


	''' <summary>
	''' The snapshot in LoadFromDataReader2 stores this property name, "_Overrides", not the column
	''' name "Overrides". Any code that maps snapshot entries back to columns has to strip or
	''' translate the underscore.
	''' </summary>
	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set(Value As String)
			m_Overrides = Value
		End Set
	End Property


	''' <summary>
	''' Carries no underscore, like CompanyNumber. Its snapshot entry is therefore named
	''' "T3SKMJ_ID", the same as its column.
	''' </summary>
	Public Property T3SKMJ_ID() As Int32
		Get
			Return m_T3SKMJ_ID
		End Get
		Set(Value As Int32)
			m_T3SKMJ_ID = Value
		End Set
	End Property


	''' <summary>
	''' The flag is only stored and returned here. Nothing in this class reads it to decide
	''' anything.
	''' </summary>
	Public Property _NeedTotals() As Boolean
		Get
			Return m_NeedTotals
		End Get
		Set(Value As Boolean)
			m_NeedTotals = Value
		End Set
	End Property


	''' <summary>
	''' Holds the string loaded from the InitRecordMethod column. Nothing in this class acts on its
	''' contents.
	''' </summary>
	Public Property _InitRecordMethod() As String
		Get
			Return m_InitRecordMethod
		End Get
		Set(Value As String)
            m_InitRecordMethod = Value
		End Set
	End Property


	''' <summary>
	''' Each decimal setter stores its value as given, with no range or sign check, so negative or
	''' zero amounts are kept as they are.
	''' </summary>
	Public Property _Line28() As Decimal
		Get
			Return m_Line28
		End Get
		Set(Value As Decimal)
			m_Line28 = Value
		End Set
	End Property


	Public Property _Line27() As Decimal
		Get
			Return m_Line27
		End Get
		Set(Value As Decimal)
			m_Line27 = Value
		End Set
	End Property


	Public Property _Line26() As Decimal
		Get
			Return m_Line26
		End Get
		Set(Value As Decimal)
			m_Line26 = Value
		End Set
	End Property


	Public Property _Line25() As Decimal
		Get
			Return m_Line25
		End Get
		Set(Value As Decimal)
			m_Line25 = Value
		End Set
	End Property


	Public Property _Line24() As Decimal
		Get
			Return m_Line24
		End Get
		Set(Value As Decimal)
			m_Line24 = Value
		End Set
	End Property


	Public Property _Line2c3() As Decimal
		Get
			Return m_Line2c3
		End Get
		Set(Value As Decimal)
			m_Line2c3 = Value
		End Set
	End Property


	Public Property _Line30S11() As Decimal
		Get
			Return m_Line30S11
		End Get
		Set(Value As Decimal)
			m_Line30S11 = Value
		End Set
	End Property


	Public Property _Line31S8() As Decimal
		Get
			Return m_Line31S8
		End Get
		Set(Value As Decimal)
			m_Line31S8 = Value
		End Set
	End Property


	Public Property _Line24S8() As Decimal
		Get
			Return m_Line24S8
		End Get
		Set(Value As Decimal)
			m_Line24S8 = Value
		End Set
	End Property


	Public Property _Line20() As Decimal
		Get
			Return m_Line20
		End Get
		Set(Value As Decimal)
			m_Line20 = Value
		End Set
	End Property


	Public Property _Line19() As Decimal
		Get
			Return m_Line19
		End Get
		Set(Value As Decimal)
			m_Line19 = Value
		End Set
	End Property


	Public Property _Line18() As Decimal
		Get
			Return m_Line18
		End Get
		Set(Value As Decimal)
			m_Line18 = Value
		End Set
	End Property


	Public Property _Line17() As Decimal
		Get
			Return m_Line17
		End Get
		Set(Value As Decimal)
			m_Line17 = Value
		End Set
	End Property


	Public Property _Line16() As Decimal
		Get
			Return m_Line16
		End Get
		Set(Value As Decimal)
			m_Line16 = Value
		End Set
	End Property


	Public Property _Line15() As Decimal
		Get
			Return m_Line15
		End Get
		Set(Value As Decimal)
			m_Line15 = Value
		End Set
	End Property


	Public Property _Line14() As Decimal
		Get
			Return m_Line14
		End Get
		Set(Value As Decimal)
			m_Line14 = Value
		End Set
	End Property


	Public Property _Line13() As Decimal
		Get
			Return m_Line13
		End Get
		Set(Value As Decimal)
			m_Line13 = Value
		End Set
	End Property


	Public Property _Line14x() As Decimal
		Get
			Return m_Line14x
		End Get
		Set(Value As Decimal)
			m_Line14x = Value
		End Set
	End Property


	Public Property _Line13x() As Decimal
		Get
			Return m_Line13x
		End Get
		Set(Value As Decimal)
			m_Line13x = Value
		End Set
	End Property


	Public Property _Line12() As Decimal
		Get
			Return m_Line12
		End Get
		Set(Value As Decimal)
			m_Line12 = Value
		End Set
	End Property


	Public Property _Line11() As Decimal
		Get
			Return m_Line11
		End Get
		Set(Value As Decimal)
			m_Line11 = Value
		End Set
	End Property


	Public Property _Line10() As Decimal
		Get
			Return m_Line10
		End Get
		Set(Value As Decimal)
			m_Line10 = Value
		End Set
	End Property


	Public Property _Line9() As Decimal
		Get
			Return m_Line9
		End Get
		Set(Value As Decimal)
			m_Line9 = Value
		End Set
	End Property


	Public Property _Line1() As Decimal
		Get
			Return m_Line1
		End Get
		Set(Value As Decimal)
			m_Line1 = Value
		End Set
	End Property


	Public Property _Line8c1() As Decimal
		Get
			Return m_Line8c1
		End Get
		Set(Value As Decimal)
			m_Line8c1 = Value
		End Set
	End Property


	Public Property _Line6c1() As Decimal
		Get
			Return m_Line6c1
		End Get
		Set(Value As Decimal)
			m_Line6c1 = Value
		End Set
	End Property


	Public Property _Line4c1() As Decimal
		Get
			Return m_Line4c1
		End Get
		Set(Value As Decimal)
			m_Line4c1 = Value
		End Set
	End Property


	Public Property _Line2c1() As Decimal
		Get
			Return m_Line2c1
		End Get
		Set(Value As Decimal)
			m_Line2c1 = Value
		End Set
	End Property


	Public Property _Line4c2() As Decimal
		Get
			Return m_Line4c2
		End Get
		Set(Value As Decimal)
			m_Line4c2 = Value
		End Set
	End Property


	Public Property _Line8c2() As Decimal
		Get
			Return m_Line8c2
		End Get
		Set(Value As Decimal)
			m_Line8c2 = Value
		End Set
	End Property


	Public Property _Line6c2() As Decimal
		Get
			Return m_Line6c2
		End Get
		Set(Value As Decimal)
			m_Line6c2 = Value
		End Set
	End Property


	Public Property _Line2c2() As Decimal
		Get
			Return m_Line2c2
		End Get
		Set(Value As Decimal)
			m_Line2c2 = Value
		End Set
	End Property


	Public Property _Line8c3() As Decimal
		Get
			Return m_Line8c3
		End Get
		Set(Value As Decimal)
			m_Line8c3 = Value
		End Set
	End Property


	Public Property _Line6c3() As Decimal
		Get
			Return m_Line6c3
		End Get
		Set(Value As Decimal)
			m_Line6c3 = Value
		End Set
	End Property


	Public Property _Line4c3() As Decimal
		Get
			Return m_Line4c3
		End Get
		Set(Value As Decimal)
			m_Line4c3 = Value
		End Set
	End Property


	Public Property _Line21() As Decimal
		Get
			Return m_Line21
		End Get
		Set(Value As Decimal)
			m_Line21 = Value
		End Set
	End Property


	Public Property _Line22() As Decimal
		Get
			Return m_Line22
		End Get
		Set(Value As Decimal)
			m_Line22 = Value
		End Set
	End Property


	Public Property _Line23() As Decimal
		Get
			Return m_Line23
		End Get
		Set(Value As Decimal)
			m_Line23 = Value
		End Set
	End Property


	Public Property _Line32() As Decimal
		Get
			Return m_Line32
		End Get
		Set(Value As Decimal)
			m_Line32 = Value
		End Set
	End Property


	Public Property _Line29() As Decimal
		Get
			Return m_Line29
		End Get
		Set(Value As Decimal)
			m_Line29 = Value
		End Set
	End Property


	Public Property _Line31() As Decimal
		Get
			Return m_Line31
		End Get
		Set(Value As Decimal)
			m_Line31 = Value
		End Set
	End Property


	Public Property _Line33() As Decimal
		Get
			Return m_Line33
		End Get
		Set(Value As Decimal)
			m_Line33 = Value
		End Set
	End Property


	Public Property _Line34() As Decimal
		Get
			Return m_Line34
		End Get
		Set(Value As Decimal)
			m_Line34 = Value
		End Set
	End Property


	Public Property _Line35() As Decimal
		Get
			Return m_Line35
		End Get
		Set(Value As Decimal)
			m_Line35 = Value
		End Set
	End Property


	Public Property _Line36() As Decimal
		Get
			Return m_Line36
		End Get
		Set(Value As Decimal)
			m_Line36 = Value
		End Set
	End Property


	Public Property _Line37c1() As Decimal
		Get
			Return m_Line37c1
		End Get
		Set(Value As Decimal)
			m_Line37c1 = Value
		End Set
	End Property


	Public Property _Line37c2() As Decimal
		Get
			Return m_Line37c2
		End Get
		Set(Value As Decimal)
			m_Line37c2 = Value
		End Set
	End Property


	Public Property _Line39c1() As Decimal
		Get
			Return m_Line39c1
		End Get
		Set(Value As Decimal)
			m_Line39c1 = Value
		End Set
	End Property


	Public Property _Line39c2() As Decimal
		Get
			Return m_Line39c2
		End Get
		Set(Value As Decimal)
			m_Line39c2 = Value
		End Set
	End Property


	Public Property _Line39c3() As Decimal
		Get
			Return m_Line39c3
		End Get
		Set(Value As Decimal)
			m_Line39c3 = Value
		End Set
	End Property


	Public Property _Line41c1() As Decimal
		Get
			Return m_Line41c1
		End Get
		Set(Value As Decimal)
			m_Line41c1 = Value
		End Set
	End Property


	Public Property _Line41c2() As Decimal
		Get
			Return m_Line41c2
		End Get
		Set(Value As Decimal)
			m_Line41c2 = Value
		End Set
	End Property


	Public Property _Line41c3() As Decimal
		Get
			Return m_Line41c3
		End Get
		Set(Value As Decimal)
			m_Line41c3 = Value
		End Set
	End Property


	Public Property _Line43c1() As Decimal
		Get
			Return m_Line43c1
		End Get
		Set(Value As Decimal)
			m_Line43c1 = Value
		End Set
	End Property


	Public Property _Line43c2() As Decimal
		Get
			Return m_Line43c2
		End Get
		Set(Value As Decimal)
			m_Line43c2 = Value
		End Set
	End Property


	Public Property _Line43c3() As Decimal
		Get
			Return m_Line43c3
		End Get
		Set(Value As Decimal)
			m_Line43c3 = Value
		End Set
	End Property


	Public Property _Line37c3() As Decimal
		Get
			Return m_Line37c3
		End Get
		Set(Value As Decimal)
			m_Line37c3 = Value
		End Set
	End Property


	Public Property _Line17AS11() As Decimal
		Get
			Return m_Line17AS11
		End Get
		Set(Value As Decimal)
			m_Line17AS11 = Value
		End Set
	End Property


	Public Property _Line30() As Decimal
		Get
			Return m_Line30
		End Get
		Set(Value As Decimal)
			m_Line30 = Value
		End Set
	End Property



	''' <summary>
	''' Resets every field except m_T3SKMJ_ID to its empty value. After this call the only state
	''' left from an earlier record is the identifier.
	''' </summary>
	Friend Sub InitFields()

		' Empty strings rather than Nothing, so a later load that skips a null column still leaves
		' a non-Nothing string in the field and in its snapshot entry.
		m_CompanyNumber = ""
		m_Overrides = ""
		m_NeedTotals = False
        m_InitRecordMethod = ""
		' Resetting the decimal fields matters less before a load, because LoadFromDataReader2
		' overwrites every one of them. It matters when a blank record is built without a load.
		m_Line28 = 0
		m_Line27 = 0
		m_Line26 = 0
		m_Line25 = 0
		m_Line24 = 0
		m_Line2c3 = 0
		m_Line30S11 = 0
		m_Line31S8 = 0
		m_Line24S8 = 0
		m_Line20 = 0
		m_Line19 = 0
		m_Line18 = 0
		m_Line17 = 0
		m_Line16 = 0
		m_Line15 = 0
		m_Line14 = 0
		m_Line13 = 0
		m_Line14x = 0
		m_Line13x = 0
		m_Line12 = 0
		m_Line11 = 0
		m_Line10 = 0
		m_Line9 = 0
		m_Line1 = 0
		m_Line8c1 = 0
		m_Line6c1 = 0
		m_Line4c1 = 0
		m_Line2c1 = 0
		m_Line4c2 = 0
		m_Line8c2 = 0
		m_Line6c2 = 0
		m_Line2c2 = 0
		m_Line8c3 = 0
		m_Line6c3 = 0
		m_Line4c3 = 0
		m_Line21 = 0
		m_Line22 = 0
		m_Line23 = 0
		m_Line32 = 0
		m_Line29 = 0
		m_Line31 = 0
		m_Line33 = 0
		m_Line34 = 0
		m_Line35 = 0
		m_Line36 = 0
		m_Line37c1 = 0
		m_Line37c2 = 0
		m_Line39c1 = 0
		m_Line39c2 = 0
		m_Line39c3 = 0
		m_Line41c1 = 0
		m_Line41c2 = 0
		m_Line41c3 = 0
		m_Line43c1 = 0
		m_Line43c2 = 0
		m_Line43c3 = 0
		m_Line37c3 = 0
		m_Line17AS11 = 0
		m_Line30 = 0
	End Sub

	''' <summary>
	''' The reader must already be positioned on a row. Every column is looked up by name, and under
	''' the IDataRecord contract an absent name raises an exception, part-way through filling the
	''' fields. The caller owns origValues; it is cleared and then refilled with exactly one entry
	''' per field, 64 in all.
	''' </summary>
	Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
		Dim ai As CommonSpace.ArrayInfoElement

		' Clearing first means the list holds only this row's values. Entry 0 is CompanyNumber,
		' entry 5 is _Line28 and entry 63 is _Line30, because the adds follow declaration order.
		origValues.Clear()

		' When the column is null, the assignment is skipped and the field keeps its old value.
		' The snapshot entry on the next line then records that old value, not the database null.
		If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
		' The element is built from the field after the assignment. It therefore records the value
		' actually held, paired with the property name as the label.
		origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
		If Not IsDBNull(dr("Overrides")) Then m_Overrides = dr("Overrides")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
		' A null identifier column leaves the identifier unchanged. Because InitFields does not
		' clear it, a reused instance keeps the previous record's identifier in both the field and
		' the snapshot.
		If Not IsDBNull(dr("T3SKMJ_ID")) Then m_T3SKMJ_ID = dr("T3SKMJ_ID")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_T3SKMJ_ID, "T3SKMJ_ID"))
		' The reader returns Object, which is converted implicitly here. A DBNull or a value that
		' cannot become Boolean makes the conversion throw, and by then the entries already added
		' for the earlier fields remain in origValues.
		m_NeedTotals = dr("NeedTotals")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
		' The last of the null-tolerant columns. From here on, every column is assigned directly
		' and must hold a non-null value convertible to Decimal.
		If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = dr("InitRecordMethod")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
		' The Object from the reader is converted to Decimal by the language's implicit
		' conversion. For example, a stored 12.5 becomes 12.5D, and the snapshot below records
		' 12.5 under "_Line28".
		m_Line28 = dr("Line28")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line28, "_Line28"))
		m_Line27 = dr("Line27")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line27, "_Line27"))
		m_Line26 = dr("Line26")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line26, "_Line26"))
		m_Line25 = dr("Line25")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line25, "_Line25"))
		m_Line24 = dr("Line24")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line24, "_Line24"))
		' The pattern is the same for every remaining column: one assignment, then one snapshot
		' entry labelled with the property name, which is the column name with a leading
		' underscore.
		m_Line2c3 = dr("Line2c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2c3, "_Line2c3"))
		m_Line30S11 = dr("Line30S11")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line30S11, "_Line30S11"))
		m_Line31S8 = dr("Line31S8")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line31S8, "_Line31S8"))
		m_Line24S8 = dr("Line24S8")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line24S8, "_Line24S8"))
		m_Line20 = dr("Line20")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line20, "_Line20"))
		m_Line19 = dr("Line19")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line19, "_Line19"))
		m_Line18 = dr("Line18")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line18, "_Line18"))
		m_Line17 = dr("Line17")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line17, "_Line17"))
		m_Line16 = dr("Line16")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line16, "_Line16"))
		m_Line15 = dr("Line15")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line15, "_Line15"))
		m_Line14 = dr("Line14")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line14, "_Line14"))
		m_Line13 = dr("Line13")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line13, "_Line13"))
		' The column and property names are used exactly as they stand. The label "_Line14x"
		' differs from the column "Line14x" only by the underscore, like the others.
		m_Line14x = dr("Line14x")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line14x, "_Line14x"))
		m_Line13x = dr("Line13x")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line13x, "_Line13x"))
		m_Line12 = dr("Line12")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line12, "_Line12"))
		m_Line11 = dr("Line11")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line11, "_Line11"))
		m_Line10 = dr("Line10")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line10, "_Line10"))
		m_Line9 = dr("Line9")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))
		m_Line1 = dr("Line1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))
		m_Line8c1 = dr("Line8c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8c1, "_Line8c1"))
		m_Line6c1 = dr("Line6c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6c1, "_Line6c1"))
		m_Line4c1 = dr("Line4c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4c1, "_Line4c1"))
		m_Line2c1 = dr("Line2c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2c1, "_Line2c1"))
		m_Line4c2 = dr("Line4c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4c2, "_Line4c2"))
		m_Line8c2 = dr("Line8c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8c2, "_Line8c2"))
		m_Line6c2 = dr("Line6c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6c2, "_Line6c2"))
		m_Line2c2 = dr("Line2c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2c2, "_Line2c2"))
		m_Line8c3 = dr("Line8c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8c3, "_Line8c3"))
		m_Line6c3 = dr("Line6c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6c3, "_Line6c3"))
		m_Line4c3 = dr("Line4c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4c3, "_Line4c3"))
		' Fields are read in declaration order, not numeric line order. Line21 through Line23 come
		' after the Line8c3/Line6c3/Line4c3 group, so a caller that indexes origValues by position
		' must follow this sequence.
		m_Line21 = dr("Line21")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line21, "_Line21"))
		m_Line22 = dr("Line22")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line22, "_Line22"))
		m_Line23 = dr("Line23")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line23, "_Line23"))
		m_Line32 = dr("Line32")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line32, "_Line32"))
		m_Line29 = dr("Line29")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line29, "_Line29"))
		m_Line31 = dr("Line31")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line31, "_Line31"))
		m_Line33 = dr("Line33")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line33, "_Line33"))
		m_Line34 = dr("Line34")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line34, "_Line34"))
		m_Line35 = dr("Line35")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line35, "_Line35"))
		m_Line36 = dr("Line36")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line36, "_Line36"))
		' The c1, c2 and c3 groups are not contiguous here. Line37c3 is read after the Line43
		' group, at snapshot position 61, while Line37c1 and Line37c2 sit at positions 49 and 50.
		m_Line37c1 = dr("Line37c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line37c1, "_Line37c1"))
		m_Line37c2 = dr("Line37c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line37c2, "_Line37c2"))
		m_Line39c1 = dr("Line39c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line39c1, "_Line39c1"))
		m_Line39c2 = dr("Line39c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line39c2, "_Line39c2"))
		m_Line39c3 = dr("Line39c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line39c3, "_Line39c3"))
		m_Line41c1 = dr("Line41c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line41c1, "_Line41c1"))
		m_Line41c2 = dr("Line41c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line41c2, "_Line41c2"))
		m_Line41c3 = dr("Line41c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line41c3, "_Line41c3"))
		m_Line43c1 = dr("Line43c1")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line43c1, "_Line43c1"))
		m_Line43c2 = dr("Line43c2")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line43c2, "_Line43c2"))
		m_Line43c3 = dr("Line43c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line43c3, "_Line43c3"))
		m_Line37c3 = dr("Line37c3")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line37c3, "_Line37c3"))
		' The snapshot label keeps the mixed casing of the name, "_Line17AS11". Any lookup of
		' entries by name depends on matching these labels exactly.
		m_Line17AS11 = dr("Line17AS11")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line17AS11, "_Line17AS11"))
		' The final pair. After it, origValues holds 64 entries, and every field except a
		' null-skipped string or identifier field reflects the current row.
		m_Line30 = dr("Line30")
		origValues.Add(New CommonSpace.ArrayInfoElement(m_Line30, "_Line30"))

	End Sub

End Class
