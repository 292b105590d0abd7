' Holds one schedule record in memory. The record has a company number, an override string, an
' integer ID, a totals flag, an init-method string and 39 decimal line amounts, each behind a
' plain get/set property. InitFields puts every field except the ID back to an empty string, False
' or zero. LoadFromDataReader2 copies the reader's current row into the fields by column name. In
' the same pass it rebuilds a caller-owned list of ArrayInfoElement entries, each pairing a loaded
' value with its property name. Calling InitFields before a load matters for the nullable columns,
' because a null column leaves the field holding whatever it had before.
Imports DT.GlobalsModule
Imports Common.ModGlobals
Imports Common.CommonSpace
Imports System.Data.SqlClient


''' <summary>
''' The names recorded in origValues are the property names, not the column names. Most carry a
''' leading underscore; CompanyNumber and T3NLMJ_ID do not. Renaming a property therefore also means
''' changing the matching string in LoadFromDataReader2.
''' </summary>
Public Class T3NLMJ_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Defaults to Nothing on a new instance until InitFields or a non-null CompanyNumber column
    ''' sets it.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields never assigns this field. A reset keeps the last loaded ID, and a fresh instance
    ''' starts at 0.
    ''' </summary>
    Private m_T3NLMJ_ID As Integer
    ''' <summary>
    ''' Unlike the string and ID fields, this value is read without a null check, so its column must
    ''' never be null.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' These decimal fields are declared out of numeric order, with Line10 first and the
    ''' column-suffixed groups next. The load and reset sequences follow this declared order, not
    ''' the line numbers.
    ''' </summary>
    Private m_Line10 As Decimal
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
    Private m_Line1 As Decimal
    Private m_Line12x As Decimal
    Private m_Line11 As Decimal
    Private m_Line11x As Decimal
    Private m_Line17AS11 As Decimal
    Private m_Line12 As Decimal
    Private m_Line13 As Decimal
    Private m_Line14 As Decimal
    Private m_Line24S8 As Decimal
    Private m_Line15 As Decimal
    Private m_Line31S8 As Decimal
    Private m_Line16 As Decimal
    Private m_Line30S11 As Decimal
    Private m_Line17 As Decimal
    Private m_Line18 As Decimal
    Private m_Line19 As Decimal
    Private m_Line20 As Decimal
    Private m_Line21 As Decimal
    Private m_Line22 As Decimal
    Private m_Line23 As Decimal
    Private m_Line24 As Decimal
    Private m_Line26 As Decimal
    Private m_Line25 As Decimal
    Private m_Line27 As Decimal
    Private m_Line28 As Decimal

#Region " Public Properties"

    ''' <summary>
    ''' Recorded in origValues under the name "CompanyNumber", with no underscore.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the column "Overrides". The leading underscore appears only in the property name
    ''' and the name recorded in origValues.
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
    ''' The only integer field. Like CompanyNumber, its name in origValues has no underscore.
    ''' </summary>
    Public Property T3NLMJ_ID() As Integer
        Get
            Return m_T3NLMJ_ID
        End Get
        Set(ByVal value As Integer)
            m_T3NLMJ_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Loaded from the non-nullable column "NeedTotals".
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    ''' <summary>
    ''' The decimal properties all follow one pattern: the column name is the property name without
    ''' its underscore, e.g. "_Line10" is read from column "Line10".
    ''' </summary>
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal value As Decimal)
            m_Line10 = value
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

    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal value As Decimal)
            m_Line1 = value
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

    Public Property _Line17AS11() As Decimal
        Get
            Return m_Line17AS11
        End Get
        Set(ByVal value As Decimal)
            m_Line17AS11 = value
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

    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal value As Decimal)
            m_Line13 = value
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

    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal value As Decimal)
            m_Line17 = value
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

    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal value As Decimal)
            m_Line23 = value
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

    Public Property _Line28() As Decimal
        Get
            Return m_Line28
        End Get
        Set(ByVal value As Decimal)
            m_Line28 = value
        End Set
    End Property


#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Friend, so only code in the same assembly can reset the record. Strings become "" rather
    ''' than Nothing, so callers reading them after a reset get an empty string.
    ''' </summary>
    Friend Sub InitFields()

        ' This reset matters before LoadFromDataReader2 because the load skips null string
        ' columns. Say the previous row had CompanyNumber "A" and the next row's column is null:
        ' without this reset the field would still read "A".
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Decimals reset to 0, the same value a new instance starts with. For a reused instance,
        ' though, this line is the only thing that clears a previous load's amounts.
        m_Line10 = 0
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
        m_Line1 = 0
        m_Line12x = 0
        m_Line11 = 0
        m_Line11x = 0
        m_Line17AS11 = 0
        m_Line12 = 0
        m_Line13 = 0
        m_Line14 = 0
        m_Line24S8 = 0
        m_Line15 = 0
        m_Line31S8 = 0
        m_Line16 = 0
        m_Line30S11 = 0
        m_Line17 = 0
        m_Line18 = 0
        m_Line19 = 0
        m_Line20 = 0
        m_Line21 = 0
        m_Line22 = 0
        m_Line23 = 0
        m_Line24 = 0
        m_Line26 = 0
        m_Line25 = 0
        m_Line27 = 0
        m_Line28 = 0
    End Sub

    ''' <summary>
    ''' Reads the reader's current row, so the caller must already have advanced the reader with
    ''' Read. Each name passed to dr(...) must exist in the result set. origValues must be an
    ''' existing list, since Clear is called on it at once. If any conversion throws partway
    ''' through, the fields read before it are already updated and origValues holds only the entries
    ''' added up to that point.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Cleared first so the list reflects only this row; without it, each repeated load would
        ' append another full set of name/value pairs after the old ones.
        origValues.Clear()
        ' A DBNull column leaves the field unchanged rather than setting it to Nothing. The entry
        ' added next then records that kept value.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
        ' Added whether or not the column was null, so the list always gets one entry per field.
        origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CType(dr("Overrides"), String)
        origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
        ' CType converts the boxed column value to Integer. A null ID keeps the field's previous
        ' value, which InitFields does not reset.
        If Not IsDBNull(dr("T3NLMJ_ID")) Then m_T3NLMJ_ID = CType(dr("T3NLMJ_ID"), Integer)
        origValues.Add(New ArrayInfoElement(m_T3NLMJ_ID, "T3NLMJ_ID"))
        ' No IsDBNull guard here: CType of DBNull.Value to Boolean throws InvalidCastException, so
        ' a null NeedTotals stops the load at this point.
        m_NeedTotals = CType(dr("NeedTotals"), Boolean)
        origValues.Add(New ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
        If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = CType(dr("InitRecordMethod"), String)
        origValues.Add(New ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
        ' Every decimal column is converted without a null guard. A numeric column of another type
        ' still converts, e.g. a boxed Integer 5 becomes 5D, but a DBNull throws.
        m_Line10 = CType(dr("Line10"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line10, "_Line10"))
        m_Line2c3 = CType(dr("Line2c3"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line2c3, "_Line2c3"))
        m_Line6c3 = CType(dr("Line6c3"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line6c3, "_Line6c3"))
        m_Line4c3 = CType(dr("Line4c3"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line4c3, "_Line4c3"))
        m_Line8c3 = CType(dr("Line8c3"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line8c3, "_Line8c3"))
        m_Line2c2 = CType(dr("Line2c2"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line2c2, "_Line2c2"))
        m_Line6c2 = CType(dr("Line6c2"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line6c2, "_Line6c2"))
        m_Line4c2 = CType(dr("Line4c2"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line4c2, "_Line4c2"))
        m_Line8c2 = CType(dr("Line8c2"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line8c2, "_Line8c2"))
        ' The c1, c2 and c3 groups are read in the declared order, each group running 2, 6, 4, 8,
        ' e.g. Line2c1 comes right after Line8c2.
        m_Line2c1 = CType(dr("Line2c1"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line2c1, "_Line2c1"))
        m_Line6c1 = CType(dr("Line6c1"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line6c1, "_Line6c1"))
        m_Line4c1 = CType(dr("Line4c1"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line4c1, "_Line4c1"))
        m_Line8c1 = CType(dr("Line8c1"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line8c1, "_Line8c1"))
        m_Line9 = CType(dr("Line9"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line9, "_Line9"))
        m_Line1 = CType(dr("Line1"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line1, "_Line1"))
        m_Line12x = CType(dr("Line12x"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line12x, "_Line12x"))
        m_Line11 = CType(dr("Line11"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line11, "_Line11"))
        m_Line11x = CType(dr("Line11x"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line11x, "_Line11x"))
        ' Read from column "Line17AS11" and recorded as "_Line17AS11". The column name is the
        ' property name without its underscore, like every decimal here.
        m_Line17AS11 = CType(dr("Line17AS11"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line17AS11, "_Line17AS11"))
        m_Line12 = CType(dr("Line12"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line12, "_Line12"))
        m_Line13 = CType(dr("Line13"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line13, "_Line13"))
        m_Line14 = CType(dr("Line14"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line14, "_Line14"))
        m_Line24S8 = CType(dr("Line24S8"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line24S8, "_Line24S8"))
        m_Line15 = CType(dr("Line15"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line15, "_Line15"))
        m_Line31S8 = CType(dr("Line31S8"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line31S8, "_Line31S8"))
        m_Line16 = CType(dr("Line16"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line16, "_Line16"))
        m_Line30S11 = CType(dr("Line30S11"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line30S11, "_Line30S11"))
        m_Line17 = CType(dr("Line17"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line17, "_Line17"))
        m_Line18 = CType(dr("Line18"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line18, "_Line18"))
        m_Line19 = CType(dr("Line19"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line19, "_Line19"))
        m_Line20 = CType(dr("Line20"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line20, "_Line20"))
        m_Line21 = CType(dr("Line21"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line21, "_Line21"))
        m_Line22 = CType(dr("Line22"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line22, "_Line22"))
        m_Line23 = CType(dr("Line23"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line23, "_Line23"))
        m_Line24 = CType(dr("Line24"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line24, "_Line24"))
        ' Line26 is read before Line25 because the field declarations list them in that order, so
        ' their entries in origValues appear in the same swapped order.
        m_Line26 = CType(dr("Line26"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line26, "_Line26"))
        m_Line25 = CType(dr("Line25"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line25, "_Line25"))
        m_Line27 = CType(dr("Line27"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line27, "_Line27"))
        ' After this line origValues holds 44 entries, one per field, in declared order. For
        ' example, index 0 is "CompanyNumber", index 2 is "T3NLMJ_ID" and index 5 is "_Line10".
        m_Line28 = CType(dr("Line28"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Line28, "_Line28"))
    End Sub

#End Region

End Class
