' Holds one record of string, integer, boolean and decimal values that mirror the columns of a
' data row, and exposes each value through a read-write property backed by a private field.
' InitFields puts the fields into a blank state. LoadFromDataReader2 fills them from the current
' row of an IDataReader and records each loaded value, tagged with its property name, in a list
' the caller passes in. The two methods share the private fields. A string or integer column that
' reads as DBNull leaves its field unchanged, so calling InitFields first makes the string fields
' fall back to empty strings.
Imports Common.CommonSpace


''' <summary>
''' Every field is private, because Dim at class level is private, and is reached only through its
''' matching property or the two Friend methods below. No property validates or converts, so setting
''' one only replaces the stored value.
''' </summary>
Public Class T3MBMJ_Schedule_Fields
	Inherits CRUD

       'Define Fields
       Dim m_CompanyNumber As String
       Dim m_Overrides As String
       ''' <summary>
       ''' m_T3MBMJ_ID is the one field InitFields does not reset, so it keeps its value across a
       ''' reset; on a new instance that value is 0.
       ''' </summary>
       Dim m_T3MBMJ_ID As Integer
       Dim m_NeedTotals As Boolean
       Dim m_InitRecordMethod As String
       ''' <summary>
       ''' The 56 Decimal fields start here. Their names repeat the column names with an m_ prefix.
       ''' This declaration order is also the order in which InitFields clears them and
       ''' LoadFromDataReader2 reads them, and so it fixes the order of the origValues entries.
       ''' </summary>
       Dim m_Line18 As Decimal
       Dim m_Line23 As Decimal
       Dim m_Line22 As Decimal
       Dim m_Line21 As Decimal
       Dim m_Line1 As Decimal
       Dim m_Line4c3 As Decimal
       Dim m_Line6c3 As Decimal
       Dim m_Line8c3 As Decimal
       Dim m_Line2c2 As Decimal
       Dim m_Line6c2 As Decimal
       Dim m_Line8c2 As Decimal
       Dim m_Line4c2 As Decimal
       Dim m_Line2c1 As Decimal
       Dim m_Line4c1 As Decimal
       Dim m_Line6c1 As Decimal
       Dim m_Line8c1 As Decimal
       Dim m_Line9 As Decimal
       Dim m_Line10 As Decimal
       Dim m_Line11 As Decimal
       Dim m_Line12 As Decimal
       Dim m_Line17AS11 As Decimal
       Dim m_Line11x As Decimal
       Dim m_Line12x As Decimal
       Dim m_Line13 As Decimal
       Dim m_Line14 As Decimal
       Dim m_Line15 As Decimal
       ''' <summary>
       ''' The lowercase l is spelled the same way in the column string line50Return and the tag
       ''' _line50Return, so a rename has to change the field, the property, the column string and
       ''' the tag together.
       ''' </summary>
       Dim m_line50Return As Decimal
       Dim m_Line16 As Decimal
       Dim m_Line17 As Decimal
       Dim m_Line19 As Decimal
       Dim m_Line20 As Decimal
       Dim m_Line24S8 As Decimal
       Dim m_Line31S8 As Decimal
       Dim m_Line30S11 As Decimal
       Dim m_Line2c3 As Decimal
       Dim m_Line39c3 As Decimal
       Dim m_Line39c2 As Decimal
       Dim m_Line39c1 As Decimal
       Dim m_Line37c3 As Decimal
       Dim m_Line37c2 As Decimal
       Dim m_Line37c1 As Decimal
       Dim m_Line35c3 As Decimal
       Dim m_Line35c2 As Decimal
       Dim m_Line35c1 As Decimal
       Dim m_Line33c3 As Decimal
       Dim m_Line33c2 As Decimal
       Dim m_Line33c1 As Decimal
       Dim m_Line32 As Decimal
       Dim m_Line31 As Decimal
       Dim m_Line30 As Decimal
       Dim m_Line29 As Decimal
       Dim m_Line28 As Decimal
       Dim m_Line27 As Decimal
       Dim m_Line26 As Decimal
       Dim m_Line25 As Decimal
       Dim m_Line24 As Decimal
       'Define Public Properties
       Public Property CompanyNumber() As String
           Get
               Return m_CompanyNumber
           End Get
           Set(ByVal Value As String)
               m_CompanyNumber = Value
           End Set
       End Property
       ''' <summary>
       ''' The leading underscore is part of the public property name and of its origValues tag,
       ''' while the column read into it is plain Overrides.
       ''' </summary>
       Public Property _Overrides() As String
           Get
               Return m_Overrides
           End Get
           Set(ByVal Value As String)
               m_Overrides = Value
           End Set
       End Property
       Public Property T3MBMJ_ID() As Integer
           Get
               Return m_T3MBMJ_ID
           End Get
           Set(ByVal Value As Integer)
               m_T3MBMJ_ID = Value
           End Set
       End Property
       ''' <summary>
       ''' The Boolean behind this property is read by LoadFromDataReader2 without a DBNull check,
       ''' unlike the string and integer columns before it.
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
       ''' The string is only stored and returned; nothing in this class interprets it.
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
       ''' Each Decimal property from here on is a plain pass-through: the getter returns the field
       ''' and the setter overwrites it with no range or scale check. Negative values, or values
       ''' with many decimal places, are kept exactly as given.
       ''' </summary>
       Public Property _Line18() As Decimal
           Get
               Return m_Line18
           End Get
           Set(ByVal Value As Decimal)
               m_Line18 = Value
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
       Public Property _Line1() As Decimal
           Get
               Return m_Line1
           End Get
           Set(ByVal Value As Decimal)
               m_Line1 = Value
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
       Public Property _Line8c3() As Decimal
           Get
               Return m_Line8c3
           End Get
           Set(ByVal Value As Decimal)
               m_Line8c3 = Value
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
       Public Property _Line6c2() As Decimal
           Get
               Return m_Line6c2
           End Get
           Set(ByVal Value As Decimal)
               m_Line6c2 = Value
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
       Public Property _Line2c1() As Decimal
           Get
               Return m_Line2c1
           End Get
           Set(ByVal Value As Decimal)
               m_Line2c1 = Value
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
       Public Property _Line8c1() As Decimal
           Get
               Return m_Line8c1
           End Get
           Set(ByVal Value As Decimal)
               m_Line8c1 = Value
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
       Public Property _Line10() As Decimal
           Get
               Return m_Line10
           End Get
           Set(ByVal Value As Decimal)
               m_Line10 = Value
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
       Public Property _Line12() As Decimal
           Get
               Return m_Line12
           End Get
           Set(ByVal Value As Decimal)
               m_Line12 = Value
           End Set
       End Property
       Public Property _Line17AS11() As Decimal
           Get
               Return m_Line17AS11
           End Get
           Set(ByVal Value As Decimal)
               m_Line17AS11 = Value
           End Set
       End Property
       Public Property _Line11x() As Decimal
           Get
               Return m_Line11x
           End Get
           Set(ByVal Value As Decimal)
               m_Line11x = Value
           End Set
       End Property
       Public Property _Line12x() As Decimal
           Get
               Return m_Line12x
           End Get
           Set(ByVal Value As Decimal)
               m_Line12x = Value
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
       Public Property _Line14() As Decimal
           Get
               Return m_Line14
           End Get
           Set(ByVal Value As Decimal)
               m_Line14 = Value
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
       ''' <summary>
       ''' Callers must use this lowercase spelling; VB name lookup ignores case, but string column
       ''' names and tags elsewhere repeat it literally.
       ''' </summary>
       Public Property _line50Return() As Decimal
           Get
               Return m_line50Return
           End Get
           Set(ByVal Value As Decimal)
               m_line50Return = Value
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
       Public Property _Line17() As Decimal
           Get
               Return m_Line17
           End Get
           Set(ByVal Value As Decimal)
               m_Line17 = Value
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
       Public Property _Line20() As Decimal
           Get
               Return m_Line20
           End Get
           Set(ByVal Value As Decimal)
               m_Line20 = Value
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
       Public Property _Line31S8() As Decimal
           Get
               Return m_Line31S8
           End Get
           Set(ByVal Value As Decimal)
               m_Line31S8 = Value
           End Set
       End Property
       Public Property _Line30S11() As Decimal
           Get
               Return m_Line30S11
           End Get
           Set(ByVal Value As Decimal)
               m_Line30S11 = Value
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
       Public Property _Line39c3() As Decimal
           Get
               Return m_Line39c3
           End Get
           Set(ByVal Value As Decimal)
               m_Line39c3 = Value
           End Set
       End Property
       Public Property _Line39c2() As Decimal
           Get
               Return m_Line39c2
           End Get
           Set(ByVal Value As Decimal)
               m_Line39c2 = Value
           End Set
       End Property
       Public Property _Line39c1() As Decimal
           Get
               Return m_Line39c1
           End Get
           Set(ByVal Value As Decimal)
               m_Line39c1 = Value
           End Set
       End Property
       Public Property _Line37c3() As Decimal
           Get
               Return m_Line37c3
           End Get
           Set(ByVal Value As Decimal)
               m_Line37c3 = Value
           End Set
       End Property
       Public Property _Line37c2() As Decimal
           Get
               Return m_Line37c2
           End Get
           Set(ByVal Value As Decimal)
               m_Line37c2 = Value
           End Set
       End Property
       Public Property _Line37c1() As Decimal
           Get
               Return m_Line37c1
           End Get
           Set(ByVal Value As Decimal)
               m_Line37c1 = Value
           End Set
       End Property
       Public Property _Line35c3() As Decimal
           Get
               Return m_Line35c3
           End Get
           Set(ByVal Value As Decimal)
               m_Line35c3 = Value
           End Set
       End Property
       Public Property _Line35c2() As Decimal
           Get
               Return m_Line35c2
           End Get
           Set(ByVal Value As Decimal)
               m_Line35c2 = Value
           End Set
       End Property
       Public Property _Line35c1() As Decimal
           Get
               Return m_Line35c1
           End Get
           Set(ByVal Value As Decimal)
               m_Line35c1 = Value
           End Set
       End Property
       Public Property _Line33c3() As Decimal
           Get
               Return m_Line33c3
           End Get
           Set(ByVal Value As Decimal)
               m_Line33c3 = Value
           End Set
       End Property
       Public Property _Line33c2() As Decimal
           Get
               Return m_Line33c2
           End Get
           Set(ByVal Value As Decimal)
               m_Line33c2 = Value
           End Set
       End Property
       Public Property _Line33c1() As Decimal
           Get
               Return m_Line33c1
           End Get
           Set(ByVal Value As Decimal)
               m_Line33c1 = Value
           End Set
       End Property
       Public Property _Line32() As Decimal
           Get
               Return m_Line32
           End Get
           Set(ByVal Value As Decimal)
               m_Line32 = Value
           End Set
       End Property
       Public Property _Line31() As Decimal
           Get
               Return m_Line31
           End Get
           Set(ByVal Value As Decimal)
               m_Line31 = Value
           End Set
       End Property
       Public Property _Line30() As Decimal
           Get
               Return m_Line30
           End Get
           Set(ByVal Value As Decimal)
               m_Line30 = Value
           End Set
       End Property
       Public Property _Line29() As Decimal
           Get
               Return m_Line29
           End Get
           Set(ByVal Value As Decimal)
               m_Line29 = Value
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
       Public Property _Line27() As Decimal
           Get
               Return m_Line27
           End Get
           Set(ByVal Value As Decimal)
               m_Line27 = Value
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
       Public Property _Line25() As Decimal
           Get
               Return m_Line25
           End Get
           Set(ByVal Value As Decimal)
               m_Line25 = Value
           End Set
       End Property
       ''' <summary>
       ''' This is the last property. Adding a field means adding its Dim, a property, a reset in
       ''' InitFields and a read-plus-record pair in LoadFromDataReader2, each in the same position,
       ''' so the orders stay in step.
       ''' </summary>
       Public Property _Line24() As Decimal
           Get
               Return m_Line24
           End Get
           Set(ByVal Value As Decimal)
               m_Line24 = Value
           End Set
       End Property
	


	''' <summary>
	''' Resets the record: strings become empty rather than Nothing, the flag becomes False, and
	''' each Decimal becomes 0, in declaration order. m_T3MBMJ_ID is not touched, so after a reset
	''' it still holds whatever integer was last set or loaded. Being Friend, it can be called only
	''' from within the same assembly.
	''' </summary>
	Friend Sub InitFields()
		' The empty strings matter to LoadFromDataReader2. When a string column is DBNull that
		' method skips the assignment, so after this reset the field reads as an empty string
		' instead of Nothing or text left over from a previous row.
		m_CompanyNumber = ""
           m_Overrides = ""
           m_NeedTotals = false
           m_InitRecordMethod = ""
           ' The literal 0 is an Integer widened to Decimal, so each field becomes exactly 0D with
           ' no rounding involved.
           m_Line18 = 0
           m_Line23 = 0
           m_Line22 = 0
           m_Line21 = 0
           m_Line1 = 0
           m_Line4c3 = 0
           m_Line6c3 = 0
           m_Line8c3 = 0
           m_Line2c2 = 0
           m_Line6c2 = 0
           m_Line8c2 = 0
           m_Line4c2 = 0
           m_Line2c1 = 0
           m_Line4c1 = 0
           m_Line6c1 = 0
           m_Line8c1 = 0
           m_Line9 = 0
           m_Line10 = 0
           m_Line11 = 0
           m_Line12 = 0
           m_Line17AS11 = 0
           m_Line11x = 0
           m_Line12x = 0
           m_Line13 = 0
           m_Line14 = 0
           m_Line15 = 0
           m_line50Return = 0
           m_Line16 = 0
           m_Line17 = 0
           m_Line19 = 0
           m_Line20 = 0
           m_Line24S8 = 0
           m_Line31S8 = 0
           m_Line30S11 = 0
           m_Line2c3 = 0
           m_Line39c3 = 0
           m_Line39c2 = 0
           m_Line39c1 = 0
           m_Line37c3 = 0
           m_Line37c2 = 0
           m_Line37c1 = 0
           m_Line35c3 = 0
           m_Line35c2 = 0
           m_Line35c1 = 0
           m_Line33c3 = 0
           m_Line33c2 = 0
           m_Line33c1 = 0
           m_Line32 = 0
           m_Line31 = 0
           m_Line30 = 0
           m_Line29 = 0
           m_Line28 = 0
           m_Line27 = 0
           m_Line26 = 0
           m_Line25 = 0
           m_Line24 = 0
	End Sub
   ''' <summary>
   ''' Copies the current row of dr into the fields and, after each field, appends an
   ''' ArrayInfoElement that holds the value just stored and the name of its property. It does not
   ''' call dr.Read, so the caller must already have positioned the reader on a row. origValues must
   ''' be an existing list, and anything it held before is discarded. A call that completes leaves
   ''' exactly 61 entries, in field order.
   ''' </summary>
   Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
     ' Clearing first keeps entries from an earlier load out of the list; without it, a second
     ' call would append a second set of 61 entries behind the first.
     origValues.Clear()

     ' Indexing dr by column name returns Object, and the assignment converts it to String
     ' implicitly. When the column is DBNull the field keeps its prior value, for example the
     ' empty string left by InitFields.
     If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
     ' The entry is added after the guarded assignment, so it records the value the field actually
     ' holds, whether loaded or kept. String is immutable, and a later property set replaces the
     ' field rather than changing the string, so this entry keeps the loaded text even after the
     ' property is edited.
     origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
     If Not IsDBNull(dr("Overrides")) Then m_Overrides = dr("Overrides")
     ' The tag is _Overrides, the property name, not the column name Overrides, so entries are
     ' keyed by property rather than by column.
     origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
     ' A row whose T3MBMJ_ID is 42 sets the field to 42. A DBNull there leaves the previous
     ' integer, which is 0 on a fresh instance because InitFields never resets it.
     If Not IsDBNull(dr("T3MBMJ_ID")) Then m_T3MBMJ_ID = dr("T3MBMJ_ID")
     origValues.Add(New ArrayInfoElement(m_T3MBMJ_ID, "T3MBMJ_ID"))
     ' NeedTotals is read with no DBNull check. DBNull cannot convert to Boolean, so the column
     ' must hold a value or the assignment throws and the load stops here.
     m_NeedTotals = dr("NeedTotals")
     origValues.Add(New ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
     If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = dr("InitRecordMethod")
     origValues.Add(New ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
     ' From here on, each Decimal column is read without a DBNull check, so each must be non-null.
     ' For example, Line18 holding 125.50 gives m_Line18 = 125.50 and an entry of (125.50,
     ' "_Line18"); a DBNull would make the conversion throw.
     m_Line18 = dr("Line18")
     ' Decimal is a value type, so what is passed here is the value at this moment. Later changes
     ' made through _Line18 replace the field and do not reach the stored entry, which keeps
     ' origValues a record of the row as loaded.
     origValues.Add(New ArrayInfoElement(m_Line18, "_Line18"))
     m_Line23 = dr("Line23")
     origValues.Add(New ArrayInfoElement(m_Line23, "_Line23"))
     m_Line22 = dr("Line22")
     origValues.Add(New ArrayInfoElement(m_Line22, "_Line22"))
     m_Line21 = dr("Line21")
     origValues.Add(New ArrayInfoElement(m_Line21, "_Line21"))
     m_Line1 = dr("Line1")
     origValues.Add(New ArrayInfoElement(m_Line1, "_Line1"))
     m_Line4c3 = dr("Line4c3")
     origValues.Add(New ArrayInfoElement(m_Line4c3, "_Line4c3"))
     m_Line6c3 = dr("Line6c3")
     origValues.Add(New ArrayInfoElement(m_Line6c3, "_Line6c3"))
     m_Line8c3 = dr("Line8c3")
     origValues.Add(New ArrayInfoElement(m_Line8c3, "_Line8c3"))
     m_Line2c2 = dr("Line2c2")
     origValues.Add(New ArrayInfoElement(m_Line2c2, "_Line2c2"))
     m_Line6c2 = dr("Line6c2")
     origValues.Add(New ArrayInfoElement(m_Line6c2, "_Line6c2"))
     m_Line8c2 = dr("Line8c2")
     origValues.Add(New ArrayInfoElement(m_Line8c2, "_Line8c2"))
     m_Line4c2 = dr("Line4c2")
     origValues.Add(New ArrayInfoElement(m_Line4c2, "_Line4c2"))
     m_Line2c1 = dr("Line2c1")
     origValues.Add(New ArrayInfoElement(m_Line2c1, "_Line2c1"))
     m_Line4c1 = dr("Line4c1")
     origValues.Add(New ArrayInfoElement(m_Line4c1, "_Line4c1"))
     m_Line6c1 = dr("Line6c1")
     origValues.Add(New ArrayInfoElement(m_Line6c1, "_Line6c1"))
     m_Line8c1 = dr("Line8c1")
     origValues.Add(New ArrayInfoElement(m_Line8c1, "_Line8c1"))
     m_Line9 = dr("Line9")
     origValues.Add(New ArrayInfoElement(m_Line9, "_Line9"))
     m_Line10 = dr("Line10")
     origValues.Add(New ArrayInfoElement(m_Line10, "_Line10"))
     m_Line11 = dr("Line11")
     origValues.Add(New ArrayInfoElement(m_Line11, "_Line11"))
     m_Line12 = dr("Line12")
     origValues.Add(New ArrayInfoElement(m_Line12, "_Line12"))
     ' Even for this mixed-case name, the column string is Line17AS11 and the tag is _Line17AS11.
     ' Both strings must match their counterparts character for character when the field is
     ' renamed.
     m_Line17AS11 = dr("Line17AS11")
     origValues.Add(New ArrayInfoElement(m_Line17AS11, "_Line17AS11"))
     m_Line11x = dr("Line11x")
     origValues.Add(New ArrayInfoElement(m_Line11x, "_Line11x"))
     m_Line12x = dr("Line12x")
     origValues.Add(New ArrayInfoElement(m_Line12x, "_Line12x"))
     m_Line13 = dr("Line13")
     origValues.Add(New ArrayInfoElement(m_Line13, "_Line13"))
     m_Line14 = dr("Line14")
     origValues.Add(New ArrayInfoElement(m_Line14, "_Line14"))
     m_Line15 = dr("Line15")
     origValues.Add(New ArrayInfoElement(m_Line15, "_Line15"))
     ' The column string and the tag keep the lowercase spelling of the field; changing one
     ' without the others breaks the correspondence between columns, fields and tags.
     m_line50Return = dr("line50Return")
     origValues.Add(New ArrayInfoElement(m_line50Return, "_line50Return"))
     m_Line16 = dr("Line16")
     origValues.Add(New ArrayInfoElement(m_Line16, "_Line16"))
     m_Line17 = dr("Line17")
     origValues.Add(New ArrayInfoElement(m_Line17, "_Line17"))
     m_Line19 = dr("Line19")
     origValues.Add(New ArrayInfoElement(m_Line19, "_Line19"))
     m_Line20 = dr("Line20")
     origValues.Add(New ArrayInfoElement(m_Line20, "_Line20"))
     m_Line24S8 = dr("Line24S8")
     origValues.Add(New ArrayInfoElement(m_Line24S8, "_Line24S8"))
     m_Line31S8 = dr("Line31S8")
     origValues.Add(New ArrayInfoElement(m_Line31S8, "_Line31S8"))
     m_Line30S11 = dr("Line30S11")
     origValues.Add(New ArrayInfoElement(m_Line30S11, "_Line30S11"))
     ' The method has no error handling. If any read throws, the exception leaves the method with
     ' the fields read so far already overwritten and origValues holding only their entries, so
     ' the object then mixes values from the new row with older ones.
     m_Line2c3 = dr("Line2c3")
     origValues.Add(New ArrayInfoElement(m_Line2c3, "_Line2c3"))
     m_Line39c3 = dr("Line39c3")
     origValues.Add(New ArrayInfoElement(m_Line39c3, "_Line39c3"))
     m_Line39c2 = dr("Line39c2")
     origValues.Add(New ArrayInfoElement(m_Line39c2, "_Line39c2"))
     m_Line39c1 = dr("Line39c1")
     origValues.Add(New ArrayInfoElement(m_Line39c1, "_Line39c1"))
     m_Line37c3 = dr("Line37c3")
     origValues.Add(New ArrayInfoElement(m_Line37c3, "_Line37c3"))
     m_Line37c2 = dr("Line37c2")
     origValues.Add(New ArrayInfoElement(m_Line37c2, "_Line37c2"))
     m_Line37c1 = dr("Line37c1")
     origValues.Add(New ArrayInfoElement(m_Line37c1, "_Line37c1"))
     m_Line35c3 = dr("Line35c3")
     origValues.Add(New ArrayInfoElement(m_Line35c3, "_Line35c3"))
     m_Line35c2 = dr("Line35c2")
     origValues.Add(New ArrayInfoElement(m_Line35c2, "_Line35c2"))
     m_Line35c1 = dr("Line35c1")
     origValues.Add(New ArrayInfoElement(m_Line35c1, "_Line35c1"))
     m_Line33c3 = dr("Line33c3")
     origValues.Add(New ArrayInfoElement(m_Line33c3, "_Line33c3"))
     m_Line33c2 = dr("Line33c2")
     origValues.Add(New ArrayInfoElement(m_Line33c2, "_Line33c2"))
     m_Line33c1 = dr("Line33c1")
     origValues.Add(New ArrayInfoElement(m_Line33c1, "_Line33c1"))
     m_Line32 = dr("Line32")
     origValues.Add(New ArrayInfoElement(m_Line32, "_Line32"))
     m_Line31 = dr("Line31")
     origValues.Add(New ArrayInfoElement(m_Line31, "_Line31"))
     m_Line30 = dr("Line30")
     origValues.Add(New ArrayInfoElement(m_Line30, "_Line30"))
     m_Line29 = dr("Line29")
     origValues.Add(New ArrayInfoElement(m_Line29, "_Line29"))
     m_Line28 = dr("Line28")
     origValues.Add(New ArrayInfoElement(m_Line28, "_Line28"))
     m_Line27 = dr("Line27")
     origValues.Add(New ArrayInfoElement(m_Line27, "_Line27"))
     m_Line26 = dr("Line26")
     origValues.Add(New ArrayInfoElement(m_Line26, "_Line26"))
     m_Line25 = dr("Line25")
     origValues.Add(New ArrayInfoElement(m_Line25, "_Line25"))
     ' After this final pair, origValues holds one entry per field, 61 in all. Position i in the
     ' list matches the i-th field declared above.
     m_Line24 = dr("Line24")
     origValues.Add(New ArrayInfoElement(m_Line24, "_Line24"))
   End Sub
End Class
