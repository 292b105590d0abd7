''' <summary>
''' Holds one record as plain private fields behind get/set properties: a company number, an
''' overrides string, an integer ID, a totals flag, an init-method string and 43 decimal line
''' amounts. InitFields puts every field except the ID back to an empty string, False or zero.
''' LoadFromDataReader2 copies the current row of an IDataReader into the fields. As it goes, it
''' fills a caller-supplied ArrayList with each loaded value tagged by its property name, giving a
''' snapshot of the values as read. The reader must already sit on a row. If InitFields runs first,
''' nullable string columns fall back to empty strings instead of earlier values.
''' </summary>
Public Class T3ONMJ_Schedule_Fields
    Inherits Crud


#Region "FIELDS"
    ''' <summary>
    ''' Set from the CompanyNumber column only when that column is not null, so a null leaves
    ''' whatever value the field already held.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Backs the _Overrides property; the database column is named Overrides without the
    ''' underscore, while the snapshot tag uses the property name.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' Not touched by InitFields, so after a reset it still carries the ID of the last loaded
    ''' record until LoadFromDataReader2 overwrites it.
    ''' </summary>
    Private m_T3ONMJ_ID As Int32
    ''' <summary>
    ''' Read without a null check in LoadFromDataReader2, so the NeedTotals column must never be
    ''' DBNull or the Boolean conversion fails.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Like the other string fields, kept unchanged when its column comes back null.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Starts the 43 decimal line amounts; each is loaded from the column of the same name with no
    ''' null check, so every one of those columns must hold a value.
    ''' </summary>
    Private m_Line25 As Decimal
    Private m_Line21 As Decimal
    Private m_Line30S11 As Decimal
    Private m_Line31S8 As Decimal
    Private m_Line24S8 As Decimal
    Private m_Line14 As Decimal
    Private m_Line15 As Decimal
    Private m_Line16 As Decimal
    Private m_Line17 As Decimal
    Private m_Line24 As Decimal
    Private m_Line23 As Decimal
    Private m_Line22 As Decimal
    Private m_Line26 As Decimal
    Private m_Line20 As Decimal
    Private m_Line19 As Decimal
    Private m_Line18 As Decimal
    Private m_Line12 As Decimal
    Private m_Line13 As Decimal
    Private m_Line11 As Decimal
    Private m_Line10 As Decimal
    Private m_Line12x As Decimal
    Private m_Line11x As Decimal
    Private m_Line1 As Decimal
    Private m_Line9 As Decimal
    Private m_Line8c1 As Decimal
    Private m_Line6c1 As Decimal
    Private m_Line4c1 As Decimal
    Private m_Line2c1 As Decimal
    Private m_Line8c2 As Decimal
    Private m_Line6c2 As Decimal
    Private m_Line4c2 As Decimal
    Private m_Line2c2 As Decimal
    Private m_Line4c3 As Decimal
    Private m_Line8c3 As Decimal
    Private m_Line6c3 As Decimal
    Private m_Line2c3 As Decimal
    Private m_Line27 As Decimal
    Private m_Line28 As Decimal
    Private m_Line29 As Decimal
    Private m_Line30 As Decimal
    Private m_Line31 As Decimal
    Private m_Line32 As Decimal
    Private m_Line17AS11 As Decimal
#End Region

#Region "PROPERTIES"
    ''' <summary>
    ''' The only string property without a leading underscore; its name matches the tag recorded in
    ''' origValues, which is the pattern every property follows.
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
    ''' The tag string "_Overrides" in LoadFromDataReader2 must match this property name, so
    ''' renaming the property means updating that literal too.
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
    ''' Carries no underscore, matching both its column name and its snapshot tag "T3ONMJ_ID".
    ''' </summary>
    Public Property T3ONMJ_ID() As Int32
        Get
            Return m_T3ONMJ_ID
        End Get
        Set(ByVal Value As Int32)
            m_T3ONMJ_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Plain pass-through with no validation; whatever is assigned is what a later read returns.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    ''' <summary>
    ''' Like every decimal property here, the setter stores the value as given, with no rounding or
    ''' range check, so negative amounts and any scale are kept exactly.
    ''' </summary>
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = Value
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
    ''' <summary>
    ''' Columns with S-suffixed names such as Line30S11 map to properties of the same name with an
    ''' underscore prefix, just like the plain line columns.
    ''' </summary>
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal Value As Decimal)
            m_Line30S11 = Value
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
    Public Property _Line26() As Decimal
        Get
            Return m_Line26
        End Get
        Set(ByVal Value As Decimal)
            m_Line26 = Value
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
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value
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
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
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
    ''' <summary>
    ''' Line12x and Line11x are separate columns from Line12 and Line11; loading one has no effect
    ''' on the other.
    ''' </summary>
    Public Property _Line12x() As Decimal
        Get
            Return m_Line12x
        End Get
        Set(ByVal Value As Decimal)
            m_Line12x = Value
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
    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c1 = Value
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
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c1 = Value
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
    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c2 = Value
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
    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c2 = Value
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
    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c3 = Value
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
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal Value As Decimal)
            m_Line27 = Value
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
    Public Property _Line29() As Decimal
        Get
            Return m_Line29
        End Get
        Set(ByVal Value As Decimal)
            m_Line29 = Value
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
    Public Property _Line31() As Decimal
        Get
            Return m_Line31
        End Get
        Set(ByVal Value As Decimal)
            m_Line31 = Value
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
    ''' <summary>
    ''' Last property in the load order; its tag "_Line17AS11" is the final entry
    ''' LoadFromDataReader2 appends.
    ''' </summary>
    Public Property _Line17AS11() As Decimal
        Get
            Return m_Line17AS11
        End Get
        Set(ByVal Value As Decimal)
            m_Line17AS11 = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Resets the record to blank defaults: strings become empty, the flag False and all decimal
    ''' lines zero. The ID is left out and keeps its value. Calling this before LoadFromDataReader2
    ''' sets the fallback each nullable string keeps when its column is null.
    ''' </summary>
    Friend Sub InitFields()

        ' Empty strings rather than Nothing, so code reading these properties after a reset does
        ' not meet a null string.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Zero is also what a new instance already holds for a Decimal field, so these assignments
        ' matter mainly when an instance is reused.
        m_Line25 = 0
        m_Line21 = 0
        m_Line30S11 = 0
        m_Line31S8 = 0
        m_Line24S8 = 0
        m_Line14 = 0
        m_Line15 = 0
        m_Line16 = 0
        m_Line17 = 0
        m_Line24 = 0
        m_Line23 = 0
        m_Line22 = 0
        m_Line26 = 0
        m_Line20 = 0
        m_Line19 = 0
        m_Line18 = 0
        m_Line12 = 0
        m_Line13 = 0
        m_Line11 = 0
        m_Line10 = 0
        m_Line12x = 0
        m_Line11x = 0
        m_Line1 = 0
        m_Line9 = 0
        m_Line8c1 = 0
        m_Line6c1 = 0
        m_Line4c1 = 0
        m_Line2c1 = 0
        m_Line8c2 = 0
        m_Line6c2 = 0
        m_Line4c2 = 0
        m_Line2c2 = 0
        m_Line4c3 = 0
        m_Line8c3 = 0
        m_Line6c3 = 0
        m_Line2c3 = 0
        m_Line27 = 0
        m_Line28 = 0
        m_Line29 = 0
        m_Line30 = 0
        m_Line31 = 0
        m_Line32 = 0
        m_Line17AS11 = 0
    End Sub

    ''' <summary>
    ''' Fills the fields from the reader's current row in a fixed order and rebuilds origValues to
    ''' match. Each field is assigned first, and only then is an ArrayInfoElement appended holding
    ''' the field's current value and the property name. On normal return origValues holds exactly
    ''' 48 entries in code order, starting with CompanyNumber and ending with _Line17AS11. Every
    ''' column named here must exist in the result set.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)

        ' Clearing first keeps the snapshot limited to this row; without it, a list reused across
        ' rows would collect entries from earlier records as well.
        origValues.Clear()

        ' DBNull is checked before the cast because converting DBNull to String fails; skipping
        ' the assignment keeps the prior value instead.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
        ' The recorded value is the field after the possible assignment, so for a null column the
        ' snapshot holds the kept prior value, for example an empty string after InitFields, never
        ' DBNull.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CType(dr("Overrides"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        ' Same null-skip pattern as the strings: a null ID leaves m_T3ONMJ_ID unchanged, and that
        ' unchanged value is what gets recorded.
        If Not IsDBNull(dr("T3ONMJ_ID")) Then m_T3ONMJ_ID = CType(dr("T3ONMJ_ID"), Int32)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T3ONMJ_ID, "T3ONMJ_ID"))
        ' No DBNull check here, unlike the fields above; a null NeedTotals column makes CType
        ' throw InvalidCastException, and the load stops partway with origValues holding only the
        ' first three entries.
        m_NeedTotals = CType(dr("NeedTotals"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
        If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = CType(dr("InitRecordMethod"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
        ' Decimal columns are cast directly, for example a stored 125.50 becomes m_Line25 = 125.50
        ' and is recorded under "_Line25". A null in any of these columns throws at that point,
        ' leaving the earlier fields and snapshot entries filled and the rest untouched.
        m_Line25 = CType(dr("Line25"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line25, "_Line25"))
        m_Line21 = CType(dr("Line21"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line21, "_Line21"))
        ' The tag strings repeat the property names exactly, including the S-suffix and the
        ' leading underscore, which is what ties each snapshot entry back to its property.
        m_Line30S11 = CType(dr("Line30S11"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line30S11, "_Line30S11"))
        m_Line31S8 = CType(dr("Line31S8"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31S8, "_Line31S8"))
        m_Line24S8 = CType(dr("Line24S8"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line24S8, "_Line24S8"))
        m_Line14 = CType(dr("Line14"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line14, "_Line14"))
        m_Line15 = CType(dr("Line15"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line15, "_Line15"))
        m_Line16 = CType(dr("Line16"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line16, "_Line16"))
        m_Line17 = CType(dr("Line17"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17, "_Line17"))
        m_Line24 = CType(dr("Line24"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line24, "_Line24"))
        m_Line23 = CType(dr("Line23"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line23, "_Line23"))
        m_Line22 = CType(dr("Line22"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line22, "_Line22"))
        m_Line26 = CType(dr("Line26"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line26, "_Line26"))
        m_Line20 = CType(dr("Line20"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line20, "_Line20"))
        m_Line19 = CType(dr("Line19"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line19, "_Line19"))
        m_Line18 = CType(dr("Line18"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line18, "_Line18"))
        m_Line12 = CType(dr("Line12"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12, "_Line12"))
        m_Line13 = CType(dr("Line13"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line13, "_Line13"))
        m_Line11 = CType(dr("Line11"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11, "_Line11"))
        m_Line10 = CType(dr("Line10"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line10, "_Line10"))
        ' Loaded in the order the code lists them, not the order the fields are declared, so
        ' snapshot positions follow this sequence.
        m_Line12x = CType(dr("Line12x"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line12x, "_Line12x"))
        m_Line11x = CType(dr("Line11x"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line11x, "_Line11x"))
        m_Line1 = CType(dr("Line1"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))
        m_Line9 = CType(dr("Line9"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))
        m_Line8c1 = CType(dr("Line8c1"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c1, "_Line8c1"))
        m_Line6c1 = CType(dr("Line6c1"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c1, "_Line6c1"))
        m_Line4c1 = CType(dr("Line4c1"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c1, "_Line4c1"))
        m_Line2c1 = CType(dr("Line2c1"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c1, "_Line2c1"))
        m_Line8c2 = CType(dr("Line8c2"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c2, "_Line8c2"))
        m_Line6c2 = CType(dr("Line6c2"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c2, "_Line6c2"))
        m_Line4c2 = CType(dr("Line4c2"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c2, "_Line4c2"))
        m_Line2c2 = CType(dr("Line2c2"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c2, "_Line2c2"))
        m_Line4c3 = CType(dr("Line4c3"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4c3, "_Line4c3"))
        m_Line8c3 = CType(dr("Line8c3"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8c3, "_Line8c3"))
        m_Line6c3 = CType(dr("Line6c3"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6c3, "_Line6c3"))
        m_Line2c3 = CType(dr("Line2c3"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2c3, "_Line2c3"))
        m_Line27 = CType(dr("Line27"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line27, "_Line27"))
        m_Line28 = CType(dr("Line28"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line28, "_Line28"))
        m_Line29 = CType(dr("Line29"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line29, "_Line29"))
        m_Line30 = CType(dr("Line30"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line30, "_Line30"))
        m_Line31 = CType(dr("Line31"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line31, "_Line31"))
        m_Line32 = CType(dr("Line32"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line32, "_Line32"))
        ' Final column read; once its entry is appended the snapshot is complete, with its 48th
        ' element describing _Line17AS11.
        m_Line17AS11 = CType(dr("Line17AS11"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line17AS11, "_Line17AS11"))
    End Sub

End Class
