' Holds one row of named amounts: a company number, an override string, an integer ID, a totals
' flag, an init-method string and 51 Decimal line values, each behind a plain get/set property.
' InitFields puts the fields back to blanks, zeros and False. LoadFromDataReader2 reads the
' reader's current row column by column into those fields and refills a caller-supplied list with
' a snapshot of every loaded value, paired with its property name. Because the DBNull-guarded
' columns keep the prior field value when null, the result of a load depends on whether InitFields
' ran first.
Imports Common

''' <summary>
''' Adds no behaviour beyond field storage, reset and loading; everything else comes from Crud.
''' </summary>
Public Class T3NUMJ_Schedule_Fields
  Inherits Crud
  ''' <summary>
  ''' The fields are Private, so only the properties, InitFields and LoadFromDataReader2 below read
  ''' or write them.
  ''' </summary>
  Private m_CompanyNumber As String
  Private m_Overrides As String
  ''' <summary>
  ''' InitFields does not touch this field, so after a reset it keeps its last value until the
  ''' setter runs or a load finds a non-null T3NUMJ_ID column.
  ''' </summary>
  Private m_T3NUMJ_ID As Integer
  ''' <summary>
  ''' Loaded with no DBNull check, unlike the string fields and the ID.
  ''' </summary>
  Private m_NeedTotals As Boolean
  ''' <summary>
  ''' Reset to "" by InitFields; a load overwrites it only when the InitRecordMethod column is not
  ''' DBNull.
  ''' </summary>
  Private m_InitRecordMethod As String
  ''' <summary>
  ''' Here begin the 51 Decimal line fields. Each is zeroed by InitFields, and each is loaded from
  ''' the column whose name is the property name without its leading underscore.
  ''' </summary>
  Private m_Line17 As Decimal
  Private m_Line23 As Decimal
  Private m_Line1 As Decimal
  Private m_Line6c4 As Decimal
  Private m_Line4c4 As Decimal
  Private m_Line8c4 As Decimal
  Private m_Line2c3 As Decimal
  Private m_Line6c3 As Decimal
  Private m_Line4c3 As Decimal
  Private m_Line8c3 As Decimal
  Private m_Line2c2 As Decimal
  Private m_Line6c2 As Decimal
  Private m_Line4c2 As Decimal
  Private m_Line8c2 As Decimal
  Private m_Line2c1 As Decimal
  Private m_Line6c1 As Decimal
  Private m_Line4c1 As Decimal
  Private m_Line8c1 As Decimal
  Private m_Line9 As Decimal
  Private m_Line10 As Decimal
  Private m_Line11 As Decimal
  Private m_Line11x As Decimal
  Private m_Line14 As Decimal
  Private m_Line24S8 As Decimal
  Private m_Line15 As Decimal
  Private m_Line31S8 As Decimal
  Private m_Line16 As Decimal
  Private m_Line30S11 As Decimal
  Private m_Line18 As Decimal
  Private m_Line19 As Decimal
  Private m_Line20 As Decimal
  Private m_Line21 As Decimal
  Private m_Line22 As Decimal
  Private m_Line24 As Decimal
  Private m_Line26 As Decimal
  Private m_Line25 As Decimal
  Private m_Line27 As Decimal
  Private m_Line2c4 As Decimal
  Private m_Line13 As Decimal
  Private m_Line12 As Decimal
  Private m_Line35c2 As Decimal
  Private m_Line35c1 As Decimal
  Private m_Line33c2 As Decimal
  Private m_Line33c1 As Decimal
  Private m_Line31c2 As Decimal
  Private m_Line31c1 As Decimal
  Private m_Line28 As Decimal
  Private m_Line29c1 As Decimal
  Private m_Line29c2 As Decimal
  Private m_Line12x As Decimal
  Private m_Line17AS11 As Decimal
  ''' <summary>
  ''' As with every property here, the setter writes straight to the field with no check and does
  ''' not touch any origValues list, so later edits leave the loaded snapshot as it was.
  ''' </summary>
  Public Property CompanyNumber() As String
    Get
      Return m_CompanyNumber
    End Get
    Set(ByVal value As String)
      m_CompanyNumber = value
    End Set
  End Property
  ' Overrides is a reserved word, so the name starts with _
  Public Property _Overrides() As String
    Get
      Return m_Overrides
    End Get
    Set(ByVal value As String)
      m_Overrides = value
    End Set
  End Property
  ''' <summary>
  ''' This is one of two properties whose names have no leading underscore, so its origValues entry
  ''' is named "T3NUMJ_ID", the same as its column.
  ''' </summary>
  Public Property T3NUMJ_ID() As Integer
    Get
      Return m_T3NUMJ_ID
    End Get
    Set(ByVal value As Integer)
      m_T3NUMJ_ID = value
    End Set
  End Property
  ''' <summary>
  ''' Column "NeedTotals" maps to this property; its origValues entry is named "_NeedTotals".
  ''' </summary>
  Public Property _NeedTotals() As Boolean
    Get
      Return m_NeedTotals
    End Get
    Set(ByVal value As Boolean)
      m_NeedTotals = value
    End Set
  End Property
  ''' <summary>
  ''' Backed by a string that a load may leave untouched when the column is DBNull, so its value
  ''' after a load can come from an earlier reset or an earlier row.
  ''' </summary>
  Public Property _InitRecordMethod() As String
    Get
      Return m_InitRecordMethod
    End Get
    Set(ByVal value As String)
      m_InitRecordMethod = value
    End Set
  End Property
  ''' <summary>
  ''' The field name m_Line17 and the column name Line17 differ from this property name only by the
  ''' leading underscore; the same pattern holds for every Decimal property below.
  ''' </summary>
  Public Property _Line17() As Decimal
    Get
      Return m_Line17
    End Get
    Set(ByVal value As Decimal)
      m_Line17 = value
    End Set
  End Property
  Public Property _Line23() As Decimal
    Get
      Return m_Line23
    End Get
    Set(ByVal value As Decimal)
      m_Line23 = value
    End Set
  End Property
  Public Property _Line1() As Decimal
    Get
      Return m_Line1
    End Get
    Set(ByVal value As Decimal)
      m_Line1 = value
    End Set
  End Property
  Public Property _Line6c4() As Decimal
    Get
      Return m_Line6c4
    End Get
    Set(ByVal value As Decimal)
      m_Line6c4 = value
    End Set
  End Property
  Public Property _Line4c4() As Decimal
    Get
      Return m_Line4c4
    End Get
    Set(ByVal value As Decimal)
      m_Line4c4 = value
    End Set
  End Property
  Public Property _Line8c4() As Decimal
    Get
      Return m_Line8c4
    End Get
    Set(ByVal value As Decimal)
      m_Line8c4 = value
    End Set
  End Property
  Public Property _Line2c3() As Decimal
    Get
      Return m_Line2c3
    End Get
    Set(ByVal value As Decimal)
      m_Line2c3 = value
    End Set
  End Property
  Public Property _Line6c3() As Decimal
    Get
      Return m_Line6c3
    End Get
    Set(ByVal value As Decimal)
      m_Line6c3 = value
    End Set
  End Property
  Public Property _Line4c3() As Decimal
    Get
      Return m_Line4c3
    End Get
    Set(ByVal value As Decimal)
      m_Line4c3 = value
    End Set
  End Property
  Public Property _Line8c3() As Decimal
    Get
      Return m_Line8c3
    End Get
    Set(ByVal value As Decimal)
      m_Line8c3 = value
    End Set
  End Property
  Public Property _Line2c2() As Decimal
    Get
      Return m_Line2c2
    End Get
    Set(ByVal value As Decimal)
      m_Line2c2 = value
    End Set
  End Property
  Public Property _Line6c2() As Decimal
    Get
      Return m_Line6c2
    End Get
    Set(ByVal value As Decimal)
      m_Line6c2 = value
    End Set
  End Property
  Public Property _Line4c2() As Decimal
    Get
      Return m_Line4c2
    End Get
    Set(ByVal value As Decimal)
      m_Line4c2 = value
    End Set
  End Property
  Public Property _Line8c2() As Decimal
    Get
      Return m_Line8c2
    End Get
    Set(ByVal value As Decimal)
      m_Line8c2 = value
    End Set
  End Property
  Public Property _Line2c1() As Decimal
    Get
      Return m_Line2c1
    End Get
    Set(ByVal value As Decimal)
      m_Line2c1 = value
    End Set
  End Property
  Public Property _Line6c1() As Decimal
    Get
      Return m_Line6c1
    End Get
    Set(ByVal value As Decimal)
      m_Line6c1 = value
    End Set
  End Property
  Public Property _Line4c1() As Decimal
    Get
      Return m_Line4c1
    End Get
    Set(ByVal value As Decimal)
      m_Line4c1 = value
    End Set
  End Property
  Public Property _Line8c1() As Decimal
    Get
      Return m_Line8c1
    End Get
    Set(ByVal value As Decimal)
      m_Line8c1 = value
    End Set
  End Property
  Public Property _Line9() As Decimal
    Get
      Return m_Line9
    End Get
    Set(ByVal value As Decimal)
      m_Line9 = value
    End Set
  End Property
  Public Property _Line10() As Decimal
    Get
      Return m_Line10
    End Get
    Set(ByVal value As Decimal)
      m_Line10 = value
    End Set
  End Property
  Public Property _Line11() As Decimal
    Get
      Return m_Line11
    End Get
    Set(ByVal value As Decimal)
      m_Line11 = value
    End Set
  End Property
  Public Property _Line11x() As Decimal
    Get
      Return m_Line11x
    End Get
    Set(ByVal value As Decimal)
      m_Line11x = value
    End Set
  End Property
  Public Property _Line14() As Decimal
    Get
      Return m_Line14
    End Get
    Set(ByVal value As Decimal)
      m_Line14 = value
    End Set
  End Property
  ''' <summary>
  ''' Column "Line24S8" is read into this property's field, and the snapshot entry is named
  ''' "_Line24S8".
  ''' </summary>
  Public Property _Line24S8() As Decimal
    Get
      Return m_Line24S8
    End Get
    Set(ByVal value As Decimal)
      m_Line24S8 = value
    End Set
  End Property
  Public Property _Line15() As Decimal
    Get
      Return m_Line15
    End Get
    Set(ByVal value As Decimal)
      m_Line15 = value
    End Set
  End Property
  Public Property _Line31S8() As Decimal
    Get
      Return m_Line31S8
    End Get
    Set(ByVal value As Decimal)
      m_Line31S8 = value
    End Set
  End Property
  Public Property _Line16() As Decimal
    Get
      Return m_Line16
    End Get
    Set(ByVal value As Decimal)
      m_Line16 = value
    End Set
  End Property
  Public Property _Line30S11() As Decimal
    Get
      Return m_Line30S11
    End Get
    Set(ByVal value As Decimal)
      m_Line30S11 = value
    End Set
  End Property
  Public Property _Line18() As Decimal
    Get
      Return m_Line18
    End Get
    Set(ByVal value As Decimal)
      m_Line18 = value
    End Set
  End Property
  Public Property _Line19() As Decimal
    Get
      Return m_Line19
    End Get
    Set(ByVal value As Decimal)
      m_Line19 = value
    End Set
  End Property
  Public Property _Line20() As Decimal
    Get
      Return m_Line20
    End Get
    Set(ByVal value As Decimal)
      m_Line20 = value
    End Set
  End Property
  Public Property _Line21() As Decimal
    Get
      Return m_Line21
    End Get
    Set(ByVal value As Decimal)
      m_Line21 = value
    End Set
  End Property
  Public Property _Line22() As Decimal
    Get
      Return m_Line22
    End Get
    Set(ByVal value As Decimal)
      m_Line22 = value
    End Set
  End Property
  Public Property _Line24() As Decimal
    Get
      Return m_Line24
    End Get
    Set(ByVal value As Decimal)
      m_Line24 = value
    End Set
  End Property
  Public Property _Line26() As Decimal
    Get
      Return m_Line26
    End Get
    Set(ByVal value As Decimal)
      m_Line26 = value
    End Set
  End Property
  Public Property _Line25() As Decimal
    Get
      Return m_Line25
    End Get
    Set(ByVal value As Decimal)
      m_Line25 = value
    End Set
  End Property
  Public Property _Line27() As Decimal
    Get
      Return m_Line27
    End Get
    Set(ByVal value As Decimal)
      m_Line27 = value
    End Set
  End Property
  Public Property _Line2c4() As Decimal
    Get
      Return m_Line2c4
    End Get
    Set(ByVal value As Decimal)
      m_Line2c4 = value
    End Set
  End Property
  Public Property _Line13() As Decimal
    Get
      Return m_Line13
    End Get
    Set(ByVal value As Decimal)
      m_Line13 = value
    End Set
  End Property
  Public Property _Line12() As Decimal
    Get
      Return m_Line12
    End Get
    Set(ByVal value As Decimal)
      m_Line12 = value
    End Set
  End Property
  Public Property _Line35c2() As Decimal
    Get
      Return m_Line35c2
    End Get
    Set(ByVal value As Decimal)
      m_Line35c2 = value
    End Set
  End Property
  Public Property _Line35c1() As Decimal
    Get
      Return m_Line35c1
    End Get
    Set(ByVal value As Decimal)
      m_Line35c1 = value
    End Set
  End Property
  Public Property _Line33c2() As Decimal
    Get
      Return m_Line33c2
    End Get
    Set(ByVal value As Decimal)
      m_Line33c2 = value
    End Set
  End Property
  Public Property _Line33c1() As Decimal
    Get
      Return m_Line33c1
    End Get
    Set(ByVal value As Decimal)
      m_Line33c1 = value
    End Set
  End Property
  Public Property _Line31c2() As Decimal
    Get
      Return m_Line31c2
    End Get
    Set(ByVal value As Decimal)
      m_Line31c2 = value
    End Set
  End Property
  Public Property _Line31c1() As Decimal
    Get
      Return m_Line31c1
    End Get
    Set(ByVal value As Decimal)
      m_Line31c1 = value
    End Set
  End Property
  Public Property _Line28() As Decimal
    Get
      Return m_Line28
    End Get
    Set(ByVal value As Decimal)
      m_Line28 = value
    End Set
  End Property
  Public Property _Line29c1() As Decimal
    Get
      Return m_Line29c1
    End Get
    Set(ByVal value As Decimal)
      m_Line29c1 = value
    End Set
  End Property
  Public Property _Line29c2() As Decimal
    Get
      Return m_Line29c2
    End Get
    Set(ByVal value As Decimal)
      m_Line29c2 = value
    End Set
  End Property
  Public Property _Line12x() As Decimal
    Get
      Return m_Line12x
    End Get
    Set(ByVal value As Decimal)
      m_Line12x = value
    End Set
  End Property
  ''' <summary>
  ''' This is the last property; its field is the last one set by InitFields and the last one loaded
  ''' and recorded by LoadFromDataReader2.
  ''' </summary>
  Public Property _Line17AS11() As Decimal
    Get
      Return m_Line17AS11
    End Get
    Set(ByVal value As Decimal)
      m_Line17AS11 = value
    End Set
  End Property

  ''' <summary>
  ''' Friend, so it is callable only from inside this assembly. It gives the record a known blank
  ''' state. A caller that plans to load a row in which the nullable string columns may be DBNull
  ''' should run it first; otherwise those fields keep values from an earlier row.
  ''' </summary>
  Friend Sub InitFields()
    ' Strings reset to "" and not to Nothing, so a null column on a later load leaves "" and not
    ' Nothing.
    m_CompanyNumber = ""
    m_Overrides = ""
    m_NeedTotals = False
    m_InitRecordMethod = ""
    ' The 51 Decimal assignments run in declaration order; adding a field means adding a line
    ' here, in LoadFromDataReader2 and a property.
    m_Line17 = 0
    m_Line23 = 0
    m_Line1 = 0
    m_Line6c4 = 0
    m_Line4c4 = 0
    m_Line8c4 = 0
    m_Line2c3 = 0
    m_Line6c3 = 0
    m_Line4c3 = 0
    m_Line8c3 = 0
    m_Line2c2 = 0
    m_Line6c2 = 0
    m_Line4c2 = 0
    m_Line8c2 = 0
    m_Line2c1 = 0
    m_Line6c1 = 0
    m_Line4c1 = 0
    m_Line8c1 = 0
    m_Line9 = 0
    m_Line10 = 0
    m_Line11 = 0
    m_Line11x = 0
    m_Line14 = 0
    m_Line24S8 = 0
    m_Line15 = 0
    m_Line31S8 = 0
    m_Line16 = 0
    m_Line30S11 = 0
    m_Line18 = 0
    m_Line19 = 0
    m_Line20 = 0
    m_Line21 = 0
    m_Line22 = 0
    m_Line24 = 0
    m_Line26 = 0
    m_Line25 = 0
    m_Line27 = 0
    m_Line2c4 = 0
    m_Line13 = 0
    m_Line12 = 0
    m_Line35c2 = 0
    m_Line35c1 = 0
    m_Line33c2 = 0
    m_Line33c1 = 0
    m_Line31c2 = 0
    m_Line31c1 = 0
    m_Line28 = 0
    m_Line29c1 = 0
    m_Line29c2 = 0
    m_Line12x = 0
    m_Line17AS11 = 0
  End Sub

  ''' <summary>
  ''' Reads the reader's current row; it does not advance the reader, so the caller must have called
  ''' Read first. origValues is emptied and then given 56 entries in a fixed order: CompanyNumber,
  ''' _Overrides, T3NUMJ_ID, _NeedTotals, _InitRecordMethod, then the 51 Decimal lines. If any read
  ''' or cast throws, the fields loaded so far are already changed and origValues holds only the
  ''' entries added before the failure.
  ''' </summary>
  Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
    ' Cleared first so that the list describes only this row and not the values from an earlier
    ' call.
    origValues.Clear()
    ' When the column is DBNull, the field keeps whatever it held before. For example, after
    ' InitFields it stays "", but after an earlier row set it to "A1" it stays "A1", and "A1" is
    ' what gets recorded next.
    If Not IsDBNull(dr.Item("CompanyNumber")) Then m_CompanyNumber = CType(dr.Item("CompanyNumber"), String)
    ' Each snapshot entry is added right after its field is set, so it records the value actually
    ' held, including a kept prior value when the column was null.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
    ' Column "Overrides" maps to property _Overrides, and that property name is what is stored in
    ' the list.
    If Not IsDBNull(dr.Item("Overrides")) Then m_Overrides = CType(dr.Item("Overrides"), String)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
    ' CType applies Visual Basic conversion to whatever the column returns; a null ID leaves the
    ' previous m_T3NUMJ_ID in place, which InitFields would not have cleared.
    If Not IsDBNull(dr.Item("T3NUMJ_ID")) Then m_T3NUMJ_ID = CType(dr.Item("T3NUMJ_ID"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T3NUMJ_ID, "T3NUMJ_ID"))
    ' No IsDBNull check here, so a DBNull in NeedTotals makes CType throw and the load stops at
    ' this point.
    m_NeedTotals = CType(dr.Item("NeedTotals"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
    ' Guarded like the other string columns, so a null leaves "" after InitFields or the previous
    ' row's text otherwise.
    If Not IsDBNull(dr.Item("InitRecordMethod")) Then m_InitRecordMethod = CType(dr.Item("InitRecordMethod"), String)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
    ' From here to the end, every Decimal column is read without a DBNull check; a null in any of
    ' them makes CType throw and ends the load partway.
    m_Line17 = CType(dr.Item("Line17"), Decimal)
    ' Entry 6 of 56. For example, if column Line17 holds 12.50, m_Line17 becomes 12.50 and the
    ' list gains (12.50, "_Line17").
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line17, "_Line17"))
    m_Line23 = CType(dr.Item("Line23"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line23, "_Line23"))
    m_Line1 = CType(dr.Item("Line1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))
    m_Line6c4 = CType(dr.Item("Line6c4"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6c4, "_Line6c4"))
    m_Line4c4 = CType(dr.Item("Line4c4"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4c4, "_Line4c4"))
    m_Line8c4 = CType(dr.Item("Line8c4"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8c4, "_Line8c4"))
    m_Line2c3 = CType(dr.Item("Line2c3"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2c3, "_Line2c3"))
    m_Line6c3 = CType(dr.Item("Line6c3"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6c3, "_Line6c3"))
    m_Line4c3 = CType(dr.Item("Line4c3"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4c3, "_Line4c3"))
    m_Line8c3 = CType(dr.Item("Line8c3"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8c3, "_Line8c3"))
    m_Line2c2 = CType(dr.Item("Line2c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2c2, "_Line2c2"))
    m_Line6c2 = CType(dr.Item("Line6c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6c2, "_Line6c2"))
    m_Line4c2 = CType(dr.Item("Line4c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4c2, "_Line4c2"))
    m_Line8c2 = CType(dr.Item("Line8c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8c2, "_Line8c2"))
    m_Line2c1 = CType(dr.Item("Line2c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2c1, "_Line2c1"))
    m_Line6c1 = CType(dr.Item("Line6c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line6c1, "_Line6c1"))
    m_Line4c1 = CType(dr.Item("Line4c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line4c1, "_Line4c1"))
    m_Line8c1 = CType(dr.Item("Line8c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line8c1, "_Line8c1"))
    m_Line9 = CType(dr.Item("Line9"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))
    m_Line10 = CType(dr.Item("Line10"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line10, "_Line10"))
    m_Line11 = CType(dr.Item("Line11"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line11, "_Line11"))
    m_Line11x = CType(dr.Item("Line11x"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line11x, "_Line11x"))
    m_Line14 = CType(dr.Item("Line14"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line14, "_Line14"))
    ' The column name passed to dr.Item must match the schema exactly; a column that is absent
    ' makes the lookup fail and aborts the rest of the load.
    m_Line24S8 = CType(dr.Item("Line24S8"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line24S8, "_Line24S8"))
    m_Line15 = CType(dr.Item("Line15"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line15, "_Line15"))
    m_Line31S8 = CType(dr.Item("Line31S8"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line31S8, "_Line31S8"))
    m_Line16 = CType(dr.Item("Line16"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line16, "_Line16"))
    m_Line30S11 = CType(dr.Item("Line30S11"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line30S11, "_Line30S11"))
    m_Line18 = CType(dr.Item("Line18"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line18, "_Line18"))
    m_Line19 = CType(dr.Item("Line19"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line19, "_Line19"))
    m_Line20 = CType(dr.Item("Line20"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line20, "_Line20"))
    m_Line21 = CType(dr.Item("Line21"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line21, "_Line21"))
    m_Line22 = CType(dr.Item("Line22"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line22, "_Line22"))
    m_Line24 = CType(dr.Item("Line24"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line24, "_Line24"))
    m_Line26 = CType(dr.Item("Line26"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line26, "_Line26"))
    m_Line25 = CType(dr.Item("Line25"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line25, "_Line25"))
    m_Line27 = CType(dr.Item("Line27"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line27, "_Line27"))
    m_Line2c4 = CType(dr.Item("Line2c4"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line2c4, "_Line2c4"))
    m_Line13 = CType(dr.Item("Line13"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line13, "_Line13"))
    ' The load order does not follow the declaration order here either (Line13 before Line12, 35
    ' before 33 before 31), and the positions in origValues follow this load order.
    m_Line12 = CType(dr.Item("Line12"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line12, "_Line12"))
    m_Line35c2 = CType(dr.Item("Line35c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line35c2, "_Line35c2"))
    m_Line35c1 = CType(dr.Item("Line35c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line35c1, "_Line35c1"))
    m_Line33c2 = CType(dr.Item("Line33c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line33c2, "_Line33c2"))
    m_Line33c1 = CType(dr.Item("Line33c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line33c1, "_Line33c1"))
    m_Line31c2 = CType(dr.Item("Line31c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line31c2, "_Line31c2"))
    m_Line31c1 = CType(dr.Item("Line31c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line31c1, "_Line31c1"))
    m_Line28 = CType(dr.Item("Line28"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line28, "_Line28"))
    m_Line29c1 = CType(dr.Item("Line29c1"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line29c1, "_Line29c1"))
    m_Line29c2 = CType(dr.Item("Line29c2"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line29c2, "_Line29c2"))
    m_Line12x = CType(dr.Item("Line12x"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line12x, "_Line12x"))
    ' The last column read; after this line every field except the four null-guarded ones reflects
    ' the current row.
    m_Line17AS11 = CType(dr.Item("Line17AS11"), Decimal)
    ' Entry 56, the final one; a caller that indexes origValues by position depends on this exact
    ' order and count.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Line17AS11, "_Line17AS11"))
  End Sub

End Class
