' Holds one record of a schedule as a company number, an overrides string, an integer ID, a totals
' flag, an init-method string and 64 Decimal line amounts, each exposed through a plain read/write
' property. InitFields puts every field except the ID back to an empty string, False or zero, so a
' reused instance starts blank. LoadFromDataReader2 copies the current row of a data reader into
' the fields. In the same pass it fills a caller-supplied list with each loaded value paired with
' its property name. Reader column names match the field names without the m_ prefix.
Imports Common.CommonSpace

''' <summary>
''' Everything shown in this class is field storage, reset and loading; none of its code calls
''' members of Crud.
''' </summary>
Public Class T3BCMJ_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Loaded only when the CompanyNumber column is not DBNull, so a null column leaves whatever
    ''' value the field already held, which is "" after InitFields.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Exposed as _Overrides and kept as free text; nothing in this class parses or applies it.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields does not touch this field, so it keeps its value across a reset. A DBNull ID
    ''' column on load also leaves it unchanged, which for a fresh instance is the Integer default
    ''' 0.
    ''' </summary>
    Private m_T3BCMJ_ID As Integer
    ''' <summary>
    ''' Only stored; no code here computes totals from the line amounts, so setting it changes
    ''' nothing inside this class. Unlike the other header fields, it is read from the reader
    ''' without a DBNull check.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Held as plain data; this class never invokes or interprets the method it names.
    ''' </summary>
    Private m_InitRecordMethod As String

    'Schedule Fields
    Private m_Line1 As Decimal
    ''' <summary>
    ''' These Decimal fields, together with m_Line1 above, start at 0 on a new instance and are
    ''' reset to 0 by InitFields. Each is loaded from the reader column with the same name minus the
    ''' m_ prefix, suffixes such as S8, S11, AS1 and x included.
    ''' </summary>
    Private m_Line2c4 As Decimal
    Private m_Line9 As Decimal
    Private m_Line13 As Decimal
    Private m_Line28 As Decimal
    Private m_Line27 As Decimal
    Private m_Line26 As Decimal
    Private m_Line24 As Decimal
    Private m_Line23 As Decimal
    Private m_Line22 As Decimal
    Private m_Line21 As Decimal
    Private m_Line20 As Decimal
    Private m_Line19 As Decimal
    Private m_Line18 As Decimal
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
    Private m_Line12x As Decimal
    Private m_Line10 As Decimal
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
    Private m_Line4c5 As Decimal
    Private m_Line6c5 As Decimal
    Private m_Line2c5 As Decimal
    Private m_Line25 As Decimal
    Private m_Line17 As Decimal
    Private m_Line8c5 As Decimal
    Private m_Line40c3 As Decimal
    Private m_Line40c2 As Decimal
    Private m_Line40c1 As Decimal
    Private m_Line38c3 As Decimal
    Private m_Line38c2 As Decimal
    Private m_Line38c1 As Decimal
    Private m_Line36c3 As Decimal
    Private m_Line36c2 As Decimal
    Private m_Line36c1 As Decimal
    Private m_Line34c3 As Decimal
    Private m_Line34c2 As Decimal
    Private m_Line34c1 As Decimal
    Private m_Line32 As Decimal
    Private m_Line31 As Decimal
    Private m_Line30 As Decimal
    Private m_Line29 As Decimal
    Private m_Line33 As Decimal

    ''' <summary>
    ''' CompanyNumber and T3BCMJ_ID are the only properties without a leading underscore. The names
    ''' written into the snapshot list match the property names exactly, so any code that finds an
    ''' entry by name must use the underscore form where the property has one.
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
    ''' The setter stores any string given, Nothing included, while InitFields and a null column on
    ''' load leave "" instead.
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
    ''' The ID is recorded in the snapshot under "T3BCMJ_ID", the same text as both the column and
    ''' the property.
    ''' </summary>
    Public Property T3BCMJ_ID() As Integer
        Get
            Return m_T3BCMJ_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3BCMJ_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this flag does not trigger any recalculation here; the line properties keep their
    ''' values whatever it holds.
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
    ''' Stored exactly as set; the value is recorded under "_InitRecordMethod" when loaded from the
    ''' reader.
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
    ''' Each line property is a direct pass-through with no validation or rounding. Negative and
    ''' fractional Decimal values are stored as given, and changing one line never updates any other
    ''' line.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value
        End Set
    End Property
    Public Property _Line2c4() As Decimal
        Get
            Return m_Line2c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c4 = Value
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
    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Line13 = Value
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
    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = Value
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
    ''' <summary>
    ''' The property is _Line30S11 and the snapshot records that name, while the reader column it
    ''' loads from is Line30S11.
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
    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal Value As Decimal)
            m_Line15 = Value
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
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value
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
    ''' As with every line property, the snapshot name is this property name (_Line17AS1), not the
    ''' column name Line17AS1.
    ''' </summary>
    Public Property _Line17AS1() As Decimal
        Get
            Return m_Line17AS1
        End Get
        Set(ByVal Value As Decimal)
            m_Line17AS1 = Value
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
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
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
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value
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
    Public Property _Line8c4() As Decimal
        Get
            Return m_Line8c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c4 = Value
        End Set
    End Property
    Public Property _Line4c4() As Decimal
        Get
            Return m_Line4c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c4 = Value
        End Set
    End Property
    Public Property _Line6c4() As Decimal
        Get
            Return m_Line6c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c4 = Value
        End Set
    End Property
    Public Property _Line4c5() As Decimal
        Get
            Return m_Line4c5
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c5 = Value
        End Set
    End Property
    Public Property _Line6c5() As Decimal
        Get
            Return m_Line6c5
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c5 = Value
        End Set
    End Property
    Public Property _Line2c5() As Decimal
        Get
            Return m_Line2c5
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c5 = Value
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
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = Value
        End Set
    End Property
    Public Property _Line8c5() As Decimal
        Get
            Return m_Line8c5
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c5 = Value
        End Set
    End Property
    Public Property _Line40c3() As Decimal
        Get
            Return m_Line40c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line40c3 = Value
        End Set
    End Property
    Public Property _Line40c2() As Decimal
        Get
            Return m_Line40c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line40c2 = Value
        End Set
    End Property
    Public Property _Line40c1() As Decimal
        Get
            Return m_Line40c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line40c1 = Value
        End Set
    End Property
    Public Property _Line38c3() As Decimal
        Get
            Return m_Line38c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line38c3 = Value
        End Set
    End Property
    Public Property _Line38c2() As Decimal
        Get
            Return m_Line38c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line38c2 = Value
        End Set
    End Property
    Public Property _Line38c1() As Decimal
        Get
            Return m_Line38c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line38c1 = Value
        End Set
    End Property
    Public Property _Line36c3() As Decimal
        Get
            Return m_Line36c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line36c3 = Value
        End Set
    End Property
    Public Property _Line36c2() As Decimal
        Get
            Return m_Line36c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line36c2 = Value
        End Set
    End Property
    Public Property _Line36c1() As Decimal
        Get
            Return m_Line36c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line36c1 = Value
        End Set
    End Property
    Public Property _Line34c3() As Decimal
        Get
            Return m_Line34c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line34c3 = Value
        End Set
    End Property
    Public Property _Line34c2() As Decimal
        Get
            Return m_Line34c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line34c2 = Value
        End Set
    End Property
    Public Property _Line34c1() As Decimal
        Get
            Return m_Line34c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line34c1 = Value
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
    Public Property _Line33() As Decimal
        Get
            Return m_Line33
        End Get
        Set(ByVal Value As Decimal)
            m_Line33 = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. LoadFromDataReader2 does not call it,
    ''' so a caller wanting blank defaults for null string columns must call this first. The ID is
    ''' left unchanged, so a reset between loads keeps the previous ID.
    ''' </summary>
    Friend Sub InitFields()
        ' Empty strings rather than Nothing, so if a later load finds a null CompanyNumber,
        ' Overrides or InitRecordMethod column, "" stays in place and "" is what goes into the
        ' snapshot.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""

        'Schedule Fields
        m_Line1 = 0
        ' The integer literal 0 converts to Decimal zero exactly, the same value a new instance
        ' already has.
        m_Line2c4 = 0
        m_Line9 = 0
        m_Line13 = 0
        m_Line28 = 0
        m_Line27 = 0
        m_Line26 = 0
        m_Line24 = 0
        m_Line23 = 0
        m_Line22 = 0
        m_Line21 = 0
        m_Line20 = 0
        m_Line19 = 0
        m_Line18 = 0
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
        m_Line12x = 0
        m_Line10 = 0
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
        m_Line4c5 = 0
        m_Line6c5 = 0
        m_Line2c5 = 0
        m_Line25 = 0
        m_Line17 = 0
        m_Line8c5 = 0
        m_Line40c3 = 0
        m_Line40c2 = 0
        m_Line40c1 = 0
        m_Line38c3 = 0
        m_Line38c2 = 0
        m_Line38c1 = 0
        m_Line36c3 = 0
        m_Line36c2 = 0
        m_Line36c1 = 0
        m_Line34c3 = 0
        m_Line34c2 = 0
        m_Line34c1 = 0
        m_Line32 = 0
        m_Line31 = 0
        m_Line30 = 0
        m_Line29 = 0
        ' m_Line33 is last here, in the declarations and in the load, so all three walk the fields
        ' in one order.
        m_Line33 = 0
    End Sub

    ''' <summary>
    ''' Reads the reader's current row, so the caller must already have advanced it to a row, for
    ''' example with a Read that returned True. Every named column must exist in that row. The
    ''' origValues list passed in is emptied and refilled as a snapshot of what was loaded.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means the list holds only this row's entries; without it, loading twice
        ' into the same list would append a second set after the first.
        origValues.Clear()
        ' Every read below goes through dr.Item by column name, and each value is converted
        ' implicitly from Object to the field's type on assignment.
        With dr
            ' When the column is DBNull the field keeps its prior value. Example: after
            ' InitFields, a null CompanyNumber leaves "", and the entry recorded is "" with the
            ' name "CompanyNumber".
            If Not IsDBNull(.Item("CompanyNumber")) Then m_CompanyNumber = .Item("CompanyNumber")
            ' Recorded after the assignment, so the snapshot holds the field's value, which is the
            ' previous value when the column was null.
            origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

            If Not IsDBNull(.Item("Overrides")) Then m_Overrides = .Item("Overrides")
            ' The name stored is "_Overrides", the property name, not the column name "Overrides".
            origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))

            ' The Object value converts to Integer on assignment; a column value of 42 gives
            ' m_T3BCMJ_ID = 42 and an entry of 42 named "T3BCMJ_ID".
            If Not IsDBNull(.Item("T3BCMJ_ID")) Then m_T3BCMJ_ID = .Item("T3BCMJ_ID")
            origValues.Add(New ArrayInfoElement(m_T3BCMJ_ID, "T3BCMJ_ID"))

            ' No DBNull guard: converting DBNull.Value to Boolean throws an InvalidCastException,
            ' so the NeedTotals column must hold a value for the load to complete.
            m_NeedTotals = .Item("NeedTotals")
            origValues.Add(New ArrayInfoElement(m_NeedTotals, "_NeedTotals"))

            ' Same guard as the other string columns; a null column keeps the prior value and
            ' records it.
            If Not IsDBNull(.Item("InitRecordMethod")) Then m_InitRecordMethod = .Item("InitRecordMethod")
            origValues.Add(New ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))

            'Schedule Fields
            m_Line1 = .Item("Line1")
            ' None of the line columns has a DBNull guard, so each must hold a value. A column
            ' value of 1250.75 becomes m_Line1 = 1250.75 and an entry of 1250.75 named "_Line1".
            ' An exception partway through leaves the earlier fields and entries already set.
            origValues.Add(New ArrayInfoElement(m_Line1, "_Line1"))

            ' Each line follows the same two steps: assign from the column, then record the value
            ' under the underscored property name.
            m_Line2c4 = .Item("Line2c4")
            origValues.Add(New ArrayInfoElement(m_Line2c4, "_Line2c4"))

            m_Line9 = .Item("Line9")
            origValues.Add(New ArrayInfoElement(m_Line9, "_Line9"))

            m_Line13 = .Item("Line13")
            origValues.Add(New ArrayInfoElement(m_Line13, "_Line13"))

            m_Line28 = .Item("Line28")
            origValues.Add(New ArrayInfoElement(m_Line28, "_Line28"))

            m_Line27 = .Item("Line27")
            origValues.Add(New ArrayInfoElement(m_Line27, "_Line27"))

            m_Line26 = .Item("Line26")
            origValues.Add(New ArrayInfoElement(m_Line26, "_Line26"))

            m_Line24 = .Item("Line24")
            origValues.Add(New ArrayInfoElement(m_Line24, "_Line24"))

            m_Line23 = .Item("Line23")
            origValues.Add(New ArrayInfoElement(m_Line23, "_Line23"))

            m_Line22 = .Item("Line22")
            origValues.Add(New ArrayInfoElement(m_Line22, "_Line22"))

            m_Line21 = .Item("Line21")
            origValues.Add(New ArrayInfoElement(m_Line21, "_Line21"))

            m_Line20 = .Item("Line20")
            origValues.Add(New ArrayInfoElement(m_Line20, "_Line20"))

            m_Line19 = .Item("Line19")
            origValues.Add(New ArrayInfoElement(m_Line19, "_Line19"))

            m_Line18 = .Item("Line18")
            origValues.Add(New ArrayInfoElement(m_Line18, "_Line18"))

            ' The column Line30S11 feeds m_Line30S11, and the snapshot entry is named
            ' "_Line30S11".
            m_Line30S11 = .Item("Line30S11")
            origValues.Add(New ArrayInfoElement(m_Line30S11, "_Line30S11"))

            m_Line16 = .Item("Line16")
            origValues.Add(New ArrayInfoElement(m_Line16, "_Line16"))

            m_Line31S8 = .Item("Line31S8")
            origValues.Add(New ArrayInfoElement(m_Line31S8, "_Line31S8"))

            m_Line15 = .Item("Line15")
            origValues.Add(New ArrayInfoElement(m_Line15, "_Line15"))

            m_Line24S8 = .Item("Line24S8")
            origValues.Add(New ArrayInfoElement(m_Line24S8, "_Line24S8"))

            m_Line14 = .Item("Line14")
            origValues.Add(New ArrayInfoElement(m_Line14, "_Line14"))

            m_Line12 = .Item("Line12")
            origValues.Add(New ArrayInfoElement(m_Line12, "_Line12"))

            m_Line17AS1 = .Item("Line17AS1")
            origValues.Add(New ArrayInfoElement(m_Line17AS1, "_Line17AS1"))

            m_Line11x = .Item("Line11x")
            origValues.Add(New ArrayInfoElement(m_Line11x, "_Line11x"))

            m_Line11 = .Item("Line11")
            origValues.Add(New ArrayInfoElement(m_Line11, "_Line11"))

            m_Line12x = .Item("Line12x")
            origValues.Add(New ArrayInfoElement(m_Line12x, "_Line12x"))

            m_Line10 = .Item("Line10")
            origValues.Add(New ArrayInfoElement(m_Line10, "_Line10"))

            ' The c-suffixed amounts load in declaration order, 8c1, 4c1, 6c1, 2c1 and so on, so
            ' their snapshot entries follow that interleaved order, not numeric line order.
            m_Line8c1 = .Item("Line8c1")
            origValues.Add(New ArrayInfoElement(m_Line8c1, "_Line8c1"))

            m_Line4c1 = .Item("Line4c1")
            origValues.Add(New ArrayInfoElement(m_Line4c1, "_Line4c1"))

            m_Line6c1 = .Item("Line6c1")
            origValues.Add(New ArrayInfoElement(m_Line6c1, "_Line6c1"))

            m_Line2c1 = .Item("Line2c1")
            origValues.Add(New ArrayInfoElement(m_Line2c1, "_Line2c1"))

            m_Line8c2 = .Item("Line8c2")
            origValues.Add(New ArrayInfoElement(m_Line8c2, "_Line8c2"))

            m_Line4c2 = .Item("Line4c2")
            origValues.Add(New ArrayInfoElement(m_Line4c2, "_Line4c2"))

            m_Line6c2 = .Item("Line6c2")
            origValues.Add(New ArrayInfoElement(m_Line6c2, "_Line6c2"))

            m_Line2c2 = .Item("Line2c2")
            origValues.Add(New ArrayInfoElement(m_Line2c2, "_Line2c2"))

            m_Line8c3 = .Item("Line8c3")
            origValues.Add(New ArrayInfoElement(m_Line8c3, "_Line8c3"))

            m_Line4c3 = .Item("Line4c3")
            origValues.Add(New ArrayInfoElement(m_Line4c3, "_Line4c3"))

            m_Line6c3 = .Item("Line6c3")
            origValues.Add(New ArrayInfoElement(m_Line6c3, "_Line6c3"))

            m_Line2c3 = .Item("Line2c3")
            origValues.Add(New ArrayInfoElement(m_Line2c3, "_Line2c3"))

            m_Line8c4 = .Item("Line8c4")
            origValues.Add(New ArrayInfoElement(m_Line8c4, "_Line8c4"))

            m_Line4c4 = .Item("Line4c4")
            origValues.Add(New ArrayInfoElement(m_Line4c4, "_Line4c4"))

            m_Line6c4 = .Item("Line6c4")
            origValues.Add(New ArrayInfoElement(m_Line6c4, "_Line6c4"))

            m_Line4c5 = .Item("Line4c5")
            origValues.Add(New ArrayInfoElement(m_Line4c5, "_Line4c5"))

            m_Line6c5 = .Item("Line6c5")
            origValues.Add(New ArrayInfoElement(m_Line6c5, "_Line6c5"))

            m_Line2c5 = .Item("Line2c5")
            origValues.Add(New ArrayInfoElement(m_Line2c5, "_Line2c5"))

            m_Line25 = .Item("Line25")
            origValues.Add(New ArrayInfoElement(m_Line25, "_Line25"))

            m_Line17 = .Item("Line17")
            origValues.Add(New ArrayInfoElement(m_Line17, "_Line17"))

            m_Line8c5 = .Item("Line8c5")
            origValues.Add(New ArrayInfoElement(m_Line8c5, "_Line8c5"))

            m_Line40c3 = .Item("Line40c3")
            origValues.Add(New ArrayInfoElement(m_Line40c3, "_Line40c3"))

            m_Line40c2 = .Item("Line40c2")
            origValues.Add(New ArrayInfoElement(m_Line40c2, "_Line40c2"))

            m_Line40c1 = .Item("Line40c1")
            origValues.Add(New ArrayInfoElement(m_Line40c1, "_Line40c1"))

            m_Line38c3 = .Item("Line38c3")
            origValues.Add(New ArrayInfoElement(m_Line38c3, "_Line38c3"))

            m_Line38c2 = .Item("Line38c2")
            origValues.Add(New ArrayInfoElement(m_Line38c2, "_Line38c2"))

            m_Line38c1 = .Item("Line38c1")
            origValues.Add(New ArrayInfoElement(m_Line38c1, "_Line38c1"))

            m_Line36c3 = .Item("Line36c3")
            origValues.Add(New ArrayInfoElement(m_Line36c3, "_Line36c3"))

            m_Line36c2 = .Item("Line36c2")
            origValues.Add(New ArrayInfoElement(m_Line36c2, "_Line36c2"))

            m_Line36c1 = .Item("Line36c1")
            origValues.Add(New ArrayInfoElement(m_Line36c1, "_Line36c1"))

            m_Line34c3 = .Item("Line34c3")
            origValues.Add(New ArrayInfoElement(m_Line34c3, "_Line34c3"))

            m_Line34c2 = .Item("Line34c2")
            origValues.Add(New ArrayInfoElement(m_Line34c2, "_Line34c2"))

            m_Line34c1 = .Item("Line34c1")
            origValues.Add(New ArrayInfoElement(m_Line34c1, "_Line34c1"))

            m_Line32 = .Item("Line32")
            origValues.Add(New ArrayInfoElement(m_Line32, "_Line32"))

            m_Line31 = .Item("Line31")
            origValues.Add(New ArrayInfoElement(m_Line31, "_Line31"))

            m_Line30 = .Item("Line30")
            origValues.Add(New ArrayInfoElement(m_Line30, "_Line30"))

            m_Line29 = .Item("Line29")
            origValues.Add(New ArrayInfoElement(m_Line29, "_Line29"))

            ' The last entry. The list now holds the five header entries followed by the 64 line
            ' entries, 69 in total, in the order of the Add calls above.
            m_Line33 = .Item("Line33")
            origValues.Add(New ArrayInfoElement(m_Line33, "_Line33"))

        End With
    End Sub


End Class
