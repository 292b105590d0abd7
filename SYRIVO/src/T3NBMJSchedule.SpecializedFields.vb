' Declares the stored state of T3NBMJ_Schedule_Fields: one private backing field and one public
' read/write property for each of the 48 values LoadFromDataReader2 reads, all of which InitFields
' also resets apart from the integer ID. Five hold record-level data (company number, overrides
' text, integer ID, a Boolean totals flag and init-record-method text), and the other 43 are
' Decimal amounts. Every getter returns its field and every setter stores the value unchanged, so
' the properties add no validation and no change tracking of their own. Most property names start
' with an underscore, and each is spelled exactly like the label the loader attaches to that
' value.
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class T3NBMJ_Schedule_Fields
    Inherits Crud

#Region " Specialized Methods "
#Region " Normal unqualified fields "

    ''' <summary>
    ''' Filled by LoadFromDataReader2 only when the CompanyNumber column is non-null, and set to ""
    ''' by InitFields; the setter applies no format or length check.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Like T3NBMJ_ID, exposed without the underscore prefix most properties carry, and recorded in
    ''' origValues under this same name.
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
    ''' Backs the _Overrides property but is read from the column named Overrides; the underscored
    ''' property name is the label stored in origValues.
    ''' </summary>
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    ''' <summary>
    ''' The only Integer value; InitFields never resets it, so it stays 0 on a new instance until a
    ''' non-null T3NBMJ_ID column or the setter supplies one.
    ''' </summary>
    Private m_T3NBMJ_ID As Integer
    ''' <summary>
    ''' No underscore prefix here, matching the plain "T3NBMJ_ID" label the loader records.
    ''' </summary>
    Public Property T3NBMJ_ID() As Integer
        Get
            Return m_T3NBMJ_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3NBMJ_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' A Boolean cannot hold DBNull, which is why the loader throws on a NULL NeedTotals column
    ''' instead of leaving this at its InitFields value of False.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Getter and setter expose the field directly, so after a set later code sees the new value,
    ''' and the loaded one survives only in origValues.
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
    ''' Null-guarded on load, so a NULL InitRecordMethod column leaves the earlier text, "" after
    ''' InitFields, in place.
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' First of the 43 Decimal amounts in loader order, recorded at index 5 of origValues; like
    ''' every amount it is 0 after InitFields and must come from a non-null column on load.
    ''' </summary>
    Private m_Line4c4 As Decimal
    ''' <summary>
    ''' The loader's label for this value is the string literal "_Line4c4", not derived from the
    ''' property, so renaming the property needs that literal changed too.
    ''' </summary>
    Public Property _Line4c4() As Decimal
        Get
            Return m_Line4c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c4 = Value
        End Set
    End Property

    Private m_Line2c1 As Decimal
    ''' <summary>
    ''' Setters store any Decimal, including negatives and zero, with no rounding or range check.
    ''' </summary>
    Public Property _Line2c1() As Decimal
        Get
            Return m_Line2c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Fields are declared in the same order in which InitFields resets them and
    ''' LoadFromDataReader2 reads them.
    ''' </summary>
    Private m_Line1 As Decimal
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value
        End Set
    End Property

    Private m_Line2c2 As Decimal
    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c2 = Value
        End Set
    End Property

    Private m_Line2c3 As Decimal
    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c3 = Value
        End Set
    End Property

    Private m_Line4c1 As Decimal
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c1 = Value
        End Set
    End Property

    Private m_Line4c2 As Decimal
    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c2 = Value
        End Set
    End Property

    Private m_Line4c3 As Decimal
    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c3 = Value
        End Set
    End Property

    Private m_Line6c1 As Decimal
    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c1 = Value
        End Set
    End Property

    Private m_Line6c2 As Decimal
    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c2 = Value
        End Set
    End Property

    Private m_Line6c3 As Decimal
    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c3 = Value
        End Set
    End Property

    Private m_Line6c4 As Decimal
    Public Property _Line6c4() As Decimal
        Get
            Return m_Line6c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c4 = Value
        End Set
    End Property

    Private m_Line8c1 As Decimal
    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c1 = Value
        End Set
    End Property

    Private m_Line8c2 As Decimal
    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c2 = Value
        End Set
    End Property

    Private m_Line8c3 As Decimal
    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c3 = Value
        End Set
    End Property

    Private m_Line8c4 As Decimal
    Public Property _Line8c4() As Decimal
        Get
            Return m_Line8c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c4 = Value
        End Set
    End Property

    Private m_Line9 As Decimal
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = Value
        End Set
    End Property

    Private m_Line10 As Decimal
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value
        End Set
    End Property

    ''' <summary>
    ''' m_Line17AS11 sits between m_Line10 and m_Line11x in all three orderings; placing new fields
    ''' at matching positions keeps the three lists easy to compare.
    ''' </summary>
    Private m_Line17AS11 As Decimal
    Public Property _Line17AS11() As Decimal
        Get
            Return m_Line17AS11
        End Get
        Set(ByVal Value As Decimal)
            m_Line17AS11 = Value
        End Set
    End Property

    ''' <summary>
    ''' m_Line11x and m_Line11 are separate values, each with its own column and label, and no code
    ''' here derives one from the other.
    ''' </summary>
    Private m_Line11x As Decimal
    Public Property _Line11x() As Decimal
        Get
            Return m_Line11x
        End Get
        Set(ByVal Value As Decimal)
            m_Line11x = Value
        End Set
    End Property

    Private m_Line11 As Decimal
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
        End Set
    End Property

    Private m_Line12x As Decimal
    Public Property _Line12x() As Decimal
        Get
            Return m_Line12x
        End Get
        Set(ByVal Value As Decimal)
            m_Line12x = Value
        End Set
    End Property

    Private m_Line12 As Decimal
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value
        End Set
    End Property

    Private m_Line13 As Decimal
    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Line13 = Value
        End Set
    End Property

    ''' <summary>
    ''' m_Line24S8, m_Line31S8 and m_Line30S11 are stored amounts like the rest; their setters do no
    ''' cross-checking against other lines.
    ''' </summary>
    Private m_Line24S8 As Decimal
    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line24S8 = Value
        End Set
    End Property

    Private m_Line14 As Decimal
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value
        End Set
    End Property

    Private m_Line31S8 As Decimal
    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line31S8 = Value
        End Set
    End Property

    Private m_Line15 As Decimal
    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal Value As Decimal)
            m_Line15 = Value
        End Set
    End Property

    Private m_Line30S11 As Decimal
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal Value As Decimal)
            m_Line30S11 = Value
        End Set
    End Property

    Private m_Line16 As Decimal
    Public Property _Line16() As Decimal
        Get
            Return m_Line16
        End Get
        Set(ByVal Value As Decimal)
            m_Line16 = Value
        End Set
    End Property

    ''' <summary>
    ''' m_Line17 is separate from m_Line17AS11; each has its own column, label and property.
    ''' </summary>
    Private m_Line17 As Decimal
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = Value
        End Set
    End Property

    Private m_Line18 As Decimal
    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal Value As Decimal)
            m_Line18 = Value
        End Set
    End Property

    Private m_Line19 As Decimal
    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = Value
        End Set
    End Property

    Private m_Line20 As Decimal
    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = Value
        End Set
    End Property

    Private m_Line21 As Decimal
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = Value
        End Set
    End Property

    Private m_Line22 As Decimal
    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal Value As Decimal)
            m_Line22 = Value
        End Set
    End Property

    Private m_Line23 As Decimal
    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal Value As Decimal)
            m_Line23 = Value
        End Set
    End Property

    Private m_Line24 As Decimal
    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal Value As Decimal)
            m_Line24 = Value
        End Set
    End Property

    Private m_Line25 As Decimal
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = Value
        End Set
    End Property

    Private m_Line26 As Decimal
    Public Property _Line26() As Decimal
        Get
            Return m_Line26
        End Get
        Set(ByVal Value As Decimal)
            m_Line26 = Value
        End Set
    End Property

    Private m_Line27 As Decimal
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal Value As Decimal)
            m_Line27 = Value
        End Set
    End Property

    Private m_Line28 As Decimal
    Public Property _Line28() As Decimal
        Get
            Return m_Line28
        End Get
        Set(ByVal Value As Decimal)
            m_Line28 = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared last to match its position as the final value LoadFromDataReader2 reads, element 47
    ''' of origValues.
    ''' </summary>
    Private m_Line2c4 As Decimal
    ''' <summary>
    ''' As with every property here, setting this does not touch any origValues list, so the
    ''' recorded original and the current value can differ after a set.
    ''' </summary>
    Public Property _Line2c4() As Decimal
        Get
            Return m_Line2c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c4 = Value
        End Set
    End Property

#End Region
#End Region

End Class
