''' <summary>
''' Field set for one T3YTMJ schedule record: a string key, a few control values and 58 Decimal line
''' amounts. Each amount appears in three places that must stay in step: its property, its reset in
''' InitFields, and its read-and-record pair in LoadFromDataReader2. A line added to only one of
''' them is either never cleared or never loaded.
''' </summary>
Public Class T3YTMJ_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' Like every String field here, this starts as Nothing and only becomes "" once InitFields
    ''' runs.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' The setter stores any string as given, Nothing included, and does nothing else. It does not
    ''' touch the list built by LoadFromDataReader2, whose entry at index 0 still comes from the
    ''' last load.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Private m_Overrides As String
    ''' <summary>
    ''' Backed by the column "Overrides". The property adds a leading underscore that the column
    ''' name lacks. Like every setter here, it accepts any value and leaves the list of originals
    ''' alone.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' An Integer, so a new instance starts at 0. InitFields assigns every other field but not this
    ''' one, so a reused instance keeps its previous ID through a reset until a load with a non-NULL
    ''' ID replaces it.
    ''' </summary>
    Private m_T3YTMJ_ID As Integer
    ''' <summary>
    ''' Loaded from column "T3YTMJ_ID". The reader's Object is converted to Integer when assigned,
    ''' so a stored value outside the Integer range, from a wider column type, throws
    ''' OverflowException during the load.
    ''' </summary>
    Public Property T3YTMJ_ID() As Integer
        Get
            Return m_T3YTMJ_ID
        End Get
        Set(ByVal value As Integer)
            m_T3YTMJ_ID = value
        End Set
    End Property
    ''' <summary>
    ''' A Boolean, so it is False both on a new instance and after InitFields. Only a load sets it
    ''' from data.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Its load is the only read of a non-amount field without a NULL guard. A row with NULL here
    ''' stops the load after three fields and three entries of the originals list are already
    ''' filled.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Its loaded value is recorded fifth, at index 4. That is the last entry before the 58
    ''' amounts, which begin at index 5.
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
    ''' The amounts are declared in this non-numeric order, and InitFields and LoadFromDataReader2
    ''' list them in the same order. Walking the three lists in parallel shows a field that one of
    ''' them skips.
    ''' </summary>
    Private m_Line32 As Decimal
    ''' <summary>
    ''' A Decimal field starts at 0 on a new instance, so InitFields matters for the amounts only
    ''' when an instance is reused. A load then overwrites all 58 of them unless it throws partway.
    ''' </summary>
    Public Property _Line32() As Decimal
        Get
            Return m_Line32
        End Get
        Set(ByVal value As Decimal)
            m_Line32 = value
        End Set
    End Property
    Private m_Line31 As Decimal
    ''' <summary>
    ''' Each amount's index in the originals list is its position in this declaration order plus 4.
    ''' For example, Line32 is first and lands at 5, and Line31 is second and lands at 6.
    ''' </summary>
    Public Property _Line31() As Decimal
        Get
            Return m_Line31
        End Get
        Set(ByVal value As Decimal)
            m_Line31 = value
        End Set
    End Property
    Private m_Line30 As Decimal
    Public Property _Line30() As Decimal
        Get
            Return m_Line30
        End Get
        Set(ByVal value As Decimal)
            m_Line30 = value
        End Set
    End Property
    Private m_Line17 As Decimal
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal value As Decimal)
            m_Line17 = value
        End Set
    End Property
    Private m_Line25 As Decimal
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal value As Decimal)
            m_Line25 = value
        End Set
    End Property
    Private m_Line30S11 As Decimal
    ''' <summary>
    ''' The name is used as it stands. Column "Line30S11" is read for it and the entry is tagged
    ''' "_Line30S11", so a rename has to change the column string, the tag, the field and the reset
    ''' together.
    ''' </summary>
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal value As Decimal)
            m_Line30S11 = value
        End Set
    End Property
    Private m_Line31S8 As Decimal
    ''' <summary>
    ''' The three S-suffixed amounts sit early in the order, as amounts 6 to 8, so they are recorded
    ''' at indexes 10, 11 and 12.
    ''' </summary>
    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal value As Decimal)
            m_Line31S8 = value
        End Set
    End Property
    Private m_Line24S8 As Decimal
    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal value As Decimal)
            m_Line24S8 = value
        End Set
    End Property
    Private m_Line27 As Decimal
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal value As Decimal)
            m_Line27 = value
        End Set
    End Property
    Private m_Line29 As Decimal
    Public Property _Line29() As Decimal
        Get
            Return m_Line29
        End Get
        Set(ByVal value As Decimal)
            m_Line29 = value
        End Set
    End Property
    Private m_Line28 As Decimal
    Public Property _Line28() As Decimal
        Get
            Return m_Line28
        End Get
        Set(ByVal value As Decimal)
            m_Line28 = value
        End Set
    End Property
    Private m_Line23 As Decimal
    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal value As Decimal)
            m_Line23 = value
        End Set
    End Property
    Private m_Line21 As Decimal
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal value As Decimal)
            m_Line21 = value
        End Set
    End Property
    Private m_Line20 As Decimal
    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal value As Decimal)
            m_Line20 = value
        End Set
    End Property
    Private m_Line19 As Decimal
    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal value As Decimal)
            m_Line19 = value
        End Set
    End Property
    Private m_Line18 As Decimal
    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal value As Decimal)
            m_Line18 = value
        End Set
    End Property
    Private m_Line16 As Decimal
    Public Property _Line16() As Decimal
        Get
            Return m_Line16
        End Get
        Set(ByVal value As Decimal)
            m_Line16 = value
        End Set
    End Property
    Private m_Line15 As Decimal
    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal value As Decimal)
            m_Line15 = value
        End Set
    End Property
    Private m_Line14 As Decimal
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal value As Decimal)
            m_Line14 = value
        End Set
    End Property
    Private m_Line11x As Decimal
    ''' <summary>
    ''' Line11x sits between Line14 and Line1 rather than next to Line11. InitFields and
    ''' LoadFromDataReader2 keep it in that same slot.
    ''' </summary>
    Public Property _Line11x() As Decimal
        Get
            Return m_Line11x
        End Get
        Set(ByVal value As Decimal)
            m_Line11x = value
        End Set
    End Property
    Private m_Line1 As Decimal
    ''' <summary>
    ''' Line1 follows Line11x and comes before Line13, Line12, Line11, Line10 and Line9, which run
    ''' downward. It is recorded at index 25.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal value As Decimal)
            m_Line1 = value
        End Set
    End Property
    Private m_Line13 As Decimal
    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal value As Decimal)
            m_Line13 = value
        End Set
    End Property
    Private m_Line12 As Decimal
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal value As Decimal)
            m_Line12 = value
        End Set
    End Property
    Private m_Line11 As Decimal
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal value As Decimal)
            m_Line11 = value
        End Set
    End Property
    Private m_Line10 As Decimal
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal value As Decimal)
            m_Line10 = value
        End Set
    End Property
    Private m_Line9 As Decimal
    ''' <summary>
    ''' Line9 is amount 26, at index 30, and it closes the run of amounts without a column suffix
    ''' that starts after the S-suffixed ones.
    ''' </summary>
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal value As Decimal)
            m_Line9 = value
        End Set
    End Property
    Private m_Line8c1 As Decimal
    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal value As Decimal)
            m_Line8c1 = value
        End Set
    End Property
    Private m_Line6c1 As Decimal
    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal value As Decimal)
            m_Line6c1 = value
        End Set
    End Property
    Private m_Line4c1 As Decimal
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal value As Decimal)
            m_Line4c1 = value
        End Set
    End Property
    Private m_Line2c1 As Decimal
    Public Property _Line2c1() As Decimal
        Get
            Return m_Line2c1
        End Get
        Set(ByVal value As Decimal)
            m_Line2c1 = value
        End Set
    End Property
    Private m_Line8c2 As Decimal
    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal value As Decimal)
            m_Line8c2 = value
        End Set
    End Property
    Private m_Line6c2 As Decimal
    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal value As Decimal)
            m_Line6c2 = value
        End Set
    End Property
    Private m_Line4c2 As Decimal
    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal value As Decimal)
            m_Line4c2 = value
        End Set
    End Property
    Private m_Line2c2 As Decimal
    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal value As Decimal)
            m_Line2c2 = value
        End Set
    End Property
    Private m_Line8c3 As Decimal
    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal value As Decimal)
            m_Line8c3 = value
        End Set
    End Property
    Private m_Line6c3 As Decimal
    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal value As Decimal)
            m_Line6c3 = value
        End Set
    End Property
    Private m_Line4c3 As Decimal
    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal value As Decimal)
            m_Line4c3 = value
        End Set
    End Property
    Private m_Line2c3 As Decimal
    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal value As Decimal)
            m_Line2c3 = value
        End Set
    End Property
    Private m_Line8c4 As Decimal
    Public Property _Line8c4() As Decimal
        Get
            Return m_Line8c4
        End Get
        Set(ByVal value As Decimal)
            m_Line8c4 = value
        End Set
    End Property
    Private m_Line6c4 As Decimal
    Public Property _Line6c4() As Decimal
        Get
            Return m_Line6c4
        End Get
        Set(ByVal value As Decimal)
            m_Line6c4 = value
        End Set
    End Property
    Private m_Line4c4 As Decimal
    Public Property _Line4c4() As Decimal
        Get
            Return m_Line4c4
        End Get
        Set(ByVal value As Decimal)
            m_Line4c4 = value
        End Set
    End Property
    Private m_Line2c4 As Decimal
    Public Property _Line2c4() As Decimal
        Get
            Return m_Line2c4
        End Get
        Set(ByVal value As Decimal)
            m_Line2c4 = value
        End Set
    End Property
    Private m_Line22 As Decimal
    ''' <summary>
    ''' Line22 stands alone between the c4 group and the Line40 amounts, at index 47, far from
    ''' Line21 and Line23.
    ''' </summary>
    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal value As Decimal)
            m_Line22 = value
        End Set
    End Property
    Private m_Line40c3 As Decimal
    Public Property _Line40c3() As Decimal
        Get
            Return m_Line40c3
        End Get
        Set(ByVal value As Decimal)
            m_Line40c3 = value
        End Set
    End Property
    Private m_Line40c2 As Decimal
    Public Property _Line40c2() As Decimal
        Get
            Return m_Line40c2
        End Get
        Set(ByVal value As Decimal)
            m_Line40c2 = value
        End Set
    End Property
    Private m_Line40c1 As Decimal
    Public Property _Line40c1() As Decimal
        Get
            Return m_Line40c1
        End Get
        Set(ByVal value As Decimal)
            m_Line40c1 = value
        End Set
    End Property
    Private m_Line38c3 As Decimal
    Public Property _Line38c3() As Decimal
        Get
            Return m_Line38c3
        End Get
        Set(ByVal value As Decimal)
            m_Line38c3 = value
        End Set
    End Property
    Private m_Line38c2 As Decimal
    Public Property _Line38c2() As Decimal
        Get
            Return m_Line38c2
        End Get
        Set(ByVal value As Decimal)
            m_Line38c2 = value
        End Set
    End Property
    Private m_Line38c1 As Decimal
    Public Property _Line38c1() As Decimal
        Get
            Return m_Line38c1
        End Get
        Set(ByVal value As Decimal)
            m_Line38c1 = value
        End Set
    End Property
    Private m_Line36c3 As Decimal
    Public Property _Line36c3() As Decimal
        Get
            Return m_Line36c3
        End Get
        Set(ByVal value As Decimal)
            m_Line36c3 = value
        End Set
    End Property
    Private m_Line36c2 As Decimal
    Public Property _Line36c2() As Decimal
        Get
            Return m_Line36c2
        End Get
        Set(ByVal value As Decimal)
            m_Line36c2 = value
        End Set
    End Property
    Private m_Line36c1 As Decimal
    Public Property _Line36c1() As Decimal
        Get
            Return m_Line36c1
        End Get
        Set(ByVal value As Decimal)
            m_Line36c1 = value
        End Set
    End Property
    Private m_Line34c2 As Decimal
    ''' <summary>
    ''' Line34 breaks the pattern: c2 comes first, then Line33, then c1 and c3. The reset and the
    ''' load keep this interleaving too.
    ''' </summary>
    Public Property _Line34c2() As Decimal
        Get
            Return m_Line34c2
        End Get
        Set(ByVal value As Decimal)
            m_Line34c2 = value
        End Set
    End Property
    Private m_Line33 As Decimal
    Public Property _Line33() As Decimal
        Get
            Return m_Line33
        End Get
        Set(ByVal value As Decimal)
            m_Line33 = value
        End Set
    End Property
    Private m_Line34c1 As Decimal
    Public Property _Line34c1() As Decimal
        Get
            Return m_Line34c1
        End Get
        Set(ByVal value As Decimal)
            m_Line34c1 = value
        End Set
    End Property
    Private m_Line34c3 As Decimal
    Public Property _Line34c3() As Decimal
        Get
            Return m_Line34c3
        End Get
        Set(ByVal value As Decimal)
            m_Line34c3 = value
        End Set
    End Property
    Private m_Line17AS11 As Decimal
    ''' <summary>
    ''' The name is used as it stands. It is read from column "Line17AS11" and recorded at index 61.
    ''' </summary>
    Public Property _Line17AS11() As Decimal
        Get
            Return m_Line17AS11
        End Get
        Set(ByVal value As Decimal)
            m_Line17AS11 = value
        End Set
    End Property
    Private m_Line12x As Decimal
    ''' <summary>
    ''' This is the last amount, at index 62, so a full load ends with 63 entries. A new amount
    ''' appended after it takes index 63 and needs its reset and its read-and-record pair added at
    ''' the end of the other two lists.
    ''' </summary>
    Public Property _Line12x() As Decimal
        Get
            Return m_Line12x
        End Get
        Set(ByVal value As Decimal)
            m_Line12x = value
        End Set
    End Property

    ''' <summary>
    ''' Sets every string back to "", every amount to 0 and the totals flag to False. Call this
    ''' before LoadFromDataReader2 when a NULL string column should come out as "". Otherwise it
    ''' keeps a value left from an earlier record, or Nothing on a fresh instance.
    ''' </summary>
    Friend Sub InitFields()
        ' The order of these resets does not change the result, because each assignment stands
        ' alone. Only the order of reads in LoadFromDataReader2 fixes the positions in the
        ' originals list.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' False is the same as on a new instance, so a reset instance has a defined flag even if
        ' it is never loaded.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' From here every amount goes to 0. If a later load throws at some amount, that amount and
        ' every later one are left at 0 rather than at an earlier record's value.
        m_Line32 = 0
        m_Line31 = 0
        m_Line30 = 0
        m_Line17 = 0
        m_Line25 = 0
        m_Line30S11 = 0
        m_Line31S8 = 0
        m_Line24S8 = 0
        m_Line27 = 0
        m_Line29 = 0
        m_Line28 = 0
        m_Line23 = 0
        m_Line21 = 0
        m_Line20 = 0
        m_Line19 = 0
        m_Line18 = 0
        m_Line16 = 0
        m_Line15 = 0
        m_Line14 = 0
        m_Line11x = 0
        m_Line1 = 0
        m_Line13 = 0
        m_Line12 = 0
        m_Line11 = 0
        m_Line10 = 0
        m_Line9 = 0
        m_Line8c1 = 0
        m_Line6c1 = 0
        m_Line4c1 = 0
        m_Line2c1 = 0
        m_Line8c2 = 0
        m_Line6c2 = 0
        m_Line4c2 = 0
        m_Line2c2 = 0
        m_Line8c3 = 0
        m_Line6c3 = 0
        m_Line4c3 = 0
        m_Line2c3 = 0
        m_Line8c4 = 0
        m_Line6c4 = 0
        m_Line4c4 = 0
        m_Line2c4 = 0
        m_Line22 = 0
        m_Line40c3 = 0
        m_Line40c2 = 0
        m_Line40c1 = 0
        m_Line38c3 = 0
        m_Line38c2 = 0
        m_Line38c1 = 0
        m_Line36c3 = 0
        m_Line36c2 = 0
        m_Line36c1 = 0
        m_Line34c2 = 0
        m_Line33 = 0
        m_Line34c1 = 0
        m_Line34c3 = 0
        m_Line17AS11 = 0
        m_Line12x = 0
    End Sub
    ''' <summary>
    ''' Copies the current row of dr into the fields and rebuilds origValues as a record of what was
    ''' loaded: one entry per field, in read order, 63 in all. dr must already be positioned on a
    ''' row, and every column named below must be in its result, or the lookup by name fails.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As ArrayList)
        ' The caller owns this list. Clearing it first keeps entries from an earlier load of the
        ' same list out of the new record of originals.
        origValues.Clear()
        ' Only CompanyNumber, Overrides, T3YTMJ_ID and InitRecordMethod are checked for NULL. On
        ' NULL the assignment is skipped, the field keeps its prior value, and that prior value is
        ' what gets recorded as original.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
        ' The second argument is the property name, not the column name. CompanyNumber and
        ' T3YTMJ_ID have no underscore, and every other tag carries the leading underscore of its
        ' property. For example, column "Line32" is tagged "_Line32".
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        ' Example: a reused instance loaded "X" from an earlier row, and the next row has NULL
        ' Overrides. Without InitFields first, m_Overrides stays "X" and index 1 records "X". With
        ' InitFields first, both are "".
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = dr("Overrides")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

        ' A NULL ID leaves whatever ID the object already held, which is 0 on an instance that was
        ' never loaded or assigned.
        If Not IsDBNull(dr("T3YTMJ_ID")) Then m_T3YTMJ_ID = dr("T3YTMJ_ID")
        ' This is recorded third, at index 2. The value recorded is the field after the NULL
        ' check, so a NULL ID on an instance whose ID was set to 7 records 7.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T3YTMJ_ID, "T3YTMJ_ID"))

        ' This column is not checked for NULL. dr returns DBNull.Value for a NULL column, and
        ' converting that to Boolean throws InvalidCastException, so NeedTotals must always hold a
        ' value.
        m_NeedTotals = dr("NeedTotals")
        ' Recorded at index 3. A non-NULL value converts by the language's rules: a Boolean column
        ' passes through unchanged, and a numeric one gives False for 0 and True for any other
        ' number.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))

        If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = dr("InitRecordMethod")
        ' Index 4 closes the five non-amount entries. From the next read on, a NULL column throws
        ' instead of being skipped.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))

        ' The same holds for every Line column from here on. A NULL amount throws instead of
        ' loading as 0. The reader hands back Object, and the assignment converts it to Decimal at
        ' run time, which compiles only with Option Strict Off. A value that cannot convert fails
        ' here, partway through the load, with the earlier fields and snapshot entries already
        ' filled in.
        m_Line32 = dr("Line32")
        ' This is the first amount, at index 5. Each pair assigns the field and then reads it back
        ' for the entry, so the recorded value is the converted Decimal, not the reader's raw
        ' Object.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line32, "_Line32"))

        m_Line31 = dr("Line31")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31, "_Line31"))

        m_Line30 = dr("Line30")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line30, "_Line30"))

        m_Line17 = dr("Line17")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17, "_Line17"))

        m_Line25 = dr("Line25")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line25, "_Line25"))

        m_Line30S11 = dr("Line30S11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line30S11, "_Line30S11"))

        m_Line31S8 = dr("Line31S8")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31S8, "_Line31S8"))

        m_Line24S8 = dr("Line24S8")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line24S8, "_Line24S8"))

        m_Line27 = dr("Line27")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line27, "_Line27"))

        m_Line29 = dr("Line29")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line29, "_Line29"))

        m_Line28 = dr("Line28")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line28, "_Line28"))

        m_Line23 = dr("Line23")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line23, "_Line23"))

        m_Line21 = dr("Line21")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line21, "_Line21"))

        m_Line20 = dr("Line20")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line20, "_Line20"))

        m_Line19 = dr("Line19")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line19, "_Line19"))

        m_Line18 = dr("Line18")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line18, "_Line18"))

        m_Line16 = dr("Line16")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line16, "_Line16"))

        m_Line15 = dr("Line15")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line15, "_Line15"))

        m_Line14 = dr("Line14")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line14, "_Line14"))

        ' Line11x is read here, between Line14 and Line1, which matches its declared and reset
        ' slot and puts it at index 24.
        m_Line11x = dr("Line11x")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11x, "_Line11x"))

        m_Line1 = dr("Line1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))

        m_Line13 = dr("Line13")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line13, "_Line13"))

        m_Line12 = dr("Line12")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12, "_Line12"))

        m_Line11 = dr("Line11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11, "_Line11"))

        m_Line10 = dr("Line10")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line10, "_Line10"))

        m_Line9 = dr("Line9")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))

        ' The c1 to c4 block starts here. A Double-typed column value also converts to Decimal on
        ' assignment, and one outside the Decimal range throws OverflowException at that read.
        m_Line8c1 = dr("Line8c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c1, "_Line8c1"))

        m_Line6c1 = dr("Line6c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c1, "_Line6c1"))

        m_Line4c1 = dr("Line4c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c1, "_Line4c1"))

        m_Line2c1 = dr("Line2c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c1, "_Line2c1"))

        m_Line8c2 = dr("Line8c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c2, "_Line8c2"))

        m_Line6c2 = dr("Line6c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c2, "_Line6c2"))

        m_Line4c2 = dr("Line4c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c2, "_Line4c2"))

        m_Line2c2 = dr("Line2c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c2, "_Line2c2"))

        m_Line8c3 = dr("Line8c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c3, "_Line8c3"))

        m_Line6c3 = dr("Line6c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c3, "_Line6c3"))

        m_Line4c3 = dr("Line4c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c3, "_Line4c3"))

        m_Line2c3 = dr("Line2c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c3, "_Line2c3"))

        m_Line8c4 = dr("Line8c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c4, "_Line8c4"))

        m_Line6c4 = dr("Line6c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c4, "_Line6c4"))

        m_Line4c4 = dr("Line4c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c4, "_Line4c4"))

        m_Line2c4 = dr("Line2c4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c4, "_Line2c4"))

        ' Line22 is read after the c4 group at index 47, not next to Line21, which was recorded at
        ' index 17.
        m_Line22 = dr("Line22")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line22, "_Line22"))

        ' Reordering the reads here would shift positions in the originals list, while each
        ' entry's tag would still name its own property.
        m_Line40c3 = dr("Line40c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line40c3, "_Line40c3"))

        m_Line40c2 = dr("Line40c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line40c2, "_Line40c2"))

        m_Line40c1 = dr("Line40c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line40c1, "_Line40c1"))

        m_Line38c3 = dr("Line38c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line38c3, "_Line38c3"))

        m_Line38c2 = dr("Line38c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line38c2, "_Line38c2"))

        m_Line38c1 = dr("Line38c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line38c1, "_Line38c1"))

        m_Line36c3 = dr("Line36c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line36c3, "_Line36c3"))

        m_Line36c2 = dr("Line36c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line36c2, "_Line36c2"))

        m_Line36c1 = dr("Line36c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line36c1, "_Line36c1"))

        ' Line34c2 is read before Line33 and Line34c1, matching the declaration, so it lands at
        ' index 57 and Line33 at 58.
        m_Line34c2 = dr("Line34c2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line34c2, "_Line34c2"))

        m_Line33 = dr("Line33")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line33, "_Line33"))

        m_Line34c1 = dr("Line34c1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line34c1, "_Line34c1"))

        m_Line34c3 = dr("Line34c3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line34c3, "_Line34c3"))

        ' A row whose result lacks a named column fails at the first such lookup, and every field
        ' read before it is already set.
        m_Line17AS11 = dr("Line17AS11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17AS11, "_Line17AS11"))

        ' On success, the caller's list holds 63 entries, indexes 0 to 62, in the same order as
        ' the reads above.
        m_Line12x = dr("Line12x")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12x, "_Line12x"))

    End Sub

End Class
