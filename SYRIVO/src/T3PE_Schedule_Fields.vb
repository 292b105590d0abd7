''' <summary>
''' Holds one record as a flat set of private fields, each behind a read-write property that only
''' stores and returns what it is given; the class derives from Crud. Besides a company number, an
''' overrides string, an integer T3PE_ID, an init-record-method string and two Boolean flags, all 53
''' values are Decimals with Line-style names, several in c1, c2 and c3 triples or with a P2 prefix.
''' No property validates, rounds or recomputes, so any totals must be worked out by callers.
''' InitFields clears every field except T3PE_ID, so an instance can be emptied and refilled while
''' keeping its ID.
''' </summary>
Public Class T3PE_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Nothing in this class trims, pads or checks the company number, so leading zeros or spaces
    ''' survive exactly as assigned.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' This is the only field InitFields leaves alone, so after a reset the instance keeps whatever
    ''' ID was last assigned; on a new instance it starts at the Integer default of 0.
    ''' </summary>
    Private m_T3PE_ID As Integer
    ''' <summary>
    ''' The flag is only stored; no code in this class computes totals from the Decimal fields when
    ''' it is True, so setting it changes no other value here.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' The value is held as free text and never interpreted in this class; setting it runs nothing.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' The Decimal fields are declared out of numeric order (27, 25, 28, 26, ...), and InitFields
    ''' assigns them in this same order, so keeping both lists aligned makes it easy to check that a
    ''' new field is also reset.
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
    Private m_Line19 As Decimal
    Private m_Line18 As Decimal
    Private m_Line17 As Decimal
    ''' <summary>
    ''' Fields with an S suffix, such as Line30S11, Line31S8 and Line24S8, are separate values with
    ''' no link to the unsuffixed fields: Line24S8 and Line24 are stored and read independently.
    ''' </summary>
    Private m_Line30S11 As Decimal
    Private m_Line16 As Decimal
    Private m_Line31S8 As Decimal
    Private m_Line15 As Decimal
    Private m_Line24S8 As Decimal
    Private m_Line14 As Decimal
    Private m_Line13 As Decimal
    Private m_Line12 As Decimal
    Private m_Line17AS1 As Decimal
    ''' <summary>
    ''' Line11x and Line10x sit beside Line11 and Line10 but are not derived from them; assigning
    ''' _Line10 = 100 and _Line10x = 50 leaves _Line10 returning 100, because no property reads
    ''' another field.
    ''' </summary>
    Private m_Line11x As Decimal
    Private m_Line11 As Decimal
    Private m_Line10x As Decimal
    Private m_Line10 As Decimal
    Private m_Line1 As Decimal
    Private m_Line9 As Decimal
    ''' <summary>
    ''' The c1, c2 and c3 fields come in triples for Line2, Line4, Line6 and Line8; each of the
    ''' twelve is set and read on its own, and nothing in the class sums a triple.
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
    Private m_P2Line7c3 As Decimal
    Private m_P2Line7c2 As Decimal
    Private m_P2Line7c1 As Decimal
    Private m_P2Line5c3 As Decimal
    Private m_P2Line5c2 As Decimal
    Private m_P2Line5c1 As Decimal
    Private m_P2Line3c3 As Decimal
    Private m_P2Line3c2 As Decimal
    Private m_P2Line3c1 As Decimal
    Private m_P2Line1c2 As Decimal
    Private m_P2Line1c1 As Decimal
    Private m_LineA As Decimal
    Private m_P2Line1c3 As Decimal
    ''' <summary>
    ''' Like NeedTotals, this flag is False on a new instance and after InitFields, and nothing in
    ''' this class acts on it.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    Private m_Line1x As Decimal

    ''' <summary>
    ''' Only CompanyNumber and T3PE_ID are exposed without a leading underscore; every other
    ''' property name is its field name with m_ replaced by an underscore, which is the pattern to
    ''' follow when adding a field.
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
    ''' The leading underscore is part of the public name, so the property is _Overrides while its
    ''' backing field is m_Overrides; the string is stored verbatim.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    Public Property T3PE_ID() As Integer
        Get
            Return m_T3PE_ID
        End Get
        Set(ByVal value As Integer)
            m_T3PE_ID = value
        End Set
    End Property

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
    ''' Each Decimal property is a pass-through: the setter stores the value exactly, so 1234.565
    ''' stays 1234.565 with no rounding to two places, and negative values are accepted unchanged.
    ''' </summary>
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal value As Decimal)
            m_Line27 = value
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

    Public Property _Line28() As Decimal
        Get
            Return m_Line28
        End Get
        Set(ByVal value As Decimal)
            m_Line28 = value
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

    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal value As Decimal)
            m_Line24 = value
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

    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal value As Decimal)
            m_Line23 = value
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

    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal value As Decimal)
            m_Line20 = value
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

    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal value As Decimal)
            m_Line18 = value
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

    ''' <summary>
    ''' This property reads and writes only m_Line30S11 and shares nothing with any unsuffixed
    ''' field.
    ''' </summary>
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal value As Decimal)
            m_Line30S11 = value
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

    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal value As Decimal)
            m_Line31S8 = value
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

    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal value As Decimal)
            m_Line24S8 = value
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

    Public Property _Line17AS1() As Decimal
        Get
            Return m_Line17AS1
        End Get
        Set(ByVal value As Decimal)
            m_Line17AS1 = value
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

    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal value As Decimal)
            m_Line11 = value
        End Set
    End Property

    Public Property _Line10x() As Decimal
        Get
            Return m_Line10x
        End Get
        Set(ByVal value As Decimal)
            m_Line10x = value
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

    ''' <summary>
    ''' Line1 and Line1x, declared far apart, are distinct stored values; changing one never alters
    ''' the other.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal value As Decimal)
            m_Line1 = value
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

    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal value As Decimal)
            m_Line8c1 = value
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

    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal value As Decimal)
            m_Line6c1 = value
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

    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal value As Decimal)
            m_Line8c2 = value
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

    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal value As Decimal)
            m_Line6c2 = value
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

    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal value As Decimal)
            m_Line8c3 = value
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

    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal value As Decimal)
            m_Line6c3 = value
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

    Public Property _P2Line7c3() As Decimal
        Get
            Return m_P2Line7c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c3 = value
        End Set
    End Property

    Public Property _P2Line7c2() As Decimal
        Get
            Return m_P2Line7c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c2 = value
        End Set
    End Property

    Public Property _P2Line7c1() As Decimal
        Get
            Return m_P2Line7c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c1 = value
        End Set
    End Property

    Public Property _P2Line5c3() As Decimal
        Get
            Return m_P2Line5c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c3 = value
        End Set
    End Property

    Public Property _P2Line5c2() As Decimal
        Get
            Return m_P2Line5c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c2 = value
        End Set
    End Property

    Public Property _P2Line5c1() As Decimal
        Get
            Return m_P2Line5c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c1 = value
        End Set
    End Property

    Public Property _P2Line3c3() As Decimal
        Get
            Return m_P2Line3c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c3 = value
        End Set
    End Property

    Public Property _P2Line3c2() As Decimal
        Get
            Return m_P2Line3c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c2 = value
        End Set
    End Property

    Public Property _P2Line3c1() As Decimal
        Get
            Return m_P2Line3c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c1 = value
        End Set
    End Property

    Public Property _P2Line1c2() As Decimal
        Get
            Return m_P2Line1c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c2 = value
        End Set
    End Property

    Public Property _P2Line1c1() As Decimal
        Get
            Return m_P2Line1c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c1 = value
        End Set
    End Property

    ''' <summary>
    ''' LineA is the only Decimal named with a letter instead of a number, yet it behaves like the
    ''' others: a plain stored value that InitFields resets to 0.
    ''' </summary>
    Public Property _LineA() As Decimal
        Get
            Return m_LineA
        End Get
        Set(ByVal value As Decimal)
            m_LineA = value
        End Set
    End Property

    Public Property _P2Line1c3() As Decimal
        Get
            Return m_P2Line1c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c3 = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns only what was last assigned; a new instance reports False until a caller
    ''' sets it.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property

    ''' <summary>
    ''' Line1x is the last field declared and the last one InitFields resets; a new Decimal field
    ''' added after it needs a property here and an assignment at the end of InitFields.
    ''' </summary>
    Public Property _Line1x() As Decimal
        Get
            Return m_Line1x
        End Get
        Set(ByVal value As Decimal)
            m_Line1x = value
        End Set
    End Property

    ''' <summary>
    ''' Friend limits callers to the same assembly. Every field except m_T3PE_ID is set to its blank
    ''' value, so an instance with T3PE_ID 42 and _Line27 = 10 comes out of this call with T3PE_ID
    ''' 42 and _Line27 = 0.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are reset to empty strings rather than Nothing, so after this call the three
        ' String properties can be used with string methods without a null check; where neither
        ' this method nor a setter has run, they hold the Visual Basic default of Nothing.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Decimal fields already start at 0 on a new instance, so these assignments matter when an
        ' existing instance is cleared before it is filled again.
        m_Line27 = 0
        m_Line25 = 0
        m_Line28 = 0
        m_Line26 = 0
        m_Line24 = 0
        m_Line21 = 0
        m_Line23 = 0
        m_Line22 = 0
        m_Line20 = 0
        m_Line19 = 0
        m_Line18 = 0
        m_Line17 = 0
        m_Line30S11 = 0
        m_Line16 = 0
        m_Line31S8 = 0
        m_Line15 = 0
        m_Line24S8 = 0
        m_Line14 = 0
        m_Line13 = 0
        m_Line12 = 0
        m_Line17AS1 = 0
        m_Line11x = 0
        m_Line11 = 0
        m_Line10x = 0
        m_Line10 = 0
        m_Line1 = 0
        m_Line9 = 0
        ' The triples are cleared one by one in declaration order; no loop or reflection ties the
        ' fields together, so a field left out here would keep its value from the previous record.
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
        m_P2Line7c3 = 0
        m_P2Line7c2 = 0
        m_P2Line7c1 = 0
        m_P2Line5c3 = 0
        m_P2Line5c2 = 0
        m_P2Line5c1 = 0
        m_P2Line3c3 = 0
        m_P2Line3c2 = 0
        m_P2Line3c1 = 0
        m_P2Line1c2 = 0
        m_P2Line1c1 = 0
        m_LineA = 0
        m_P2Line1c3 = 0
        ' The flag is cleared along with the values, so a caller that needs it True must set it
        ' again after every reset.
        m_ToBePrinted = False
        m_Line1x = 0
    End Sub

End Class
