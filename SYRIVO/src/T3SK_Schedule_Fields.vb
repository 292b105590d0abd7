''' <summary>
''' Holds one record of values for a subclass of Crud: a company number, an integer identifier, a
''' few string and Boolean settings, and a long run of Decimal amounts, each behind a pass-through
''' property. Every getter returns its backing field, and every setter stores the incoming value
''' unchanged, with no validation, rounding or notification, so callers always read back exactly
''' what was last written. InitFields is the one method that resets state. It clears the strings to
''' empty text, the Booleans to False and every Decimal to zero, and it leaves the integer
''' identifier as it is. If an instance is reused for another record without calling InitFields, any
''' field that is not rewritten keeps the value from the previous record.
''' </summary>
Public Class T3SK_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' The class declares no constructor, so on a new instance this is Nothing until InitFields
    ''' sets it to "" or a caller assigns it. Calling a string member on it before either step would
    ''' throw a NullReferenceException.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as free text. Nothing in this class parses or checks it, and InitFields resets it to
    ''' an empty string rather than Nothing.
    ''' </summary>
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' The only field InitFields does not touch. An identifier of 42 stays 42 after a reset, so a
    ''' record keeps its identity while its values are cleared. On a new instance it starts at 0,
    ''' the Integer default.
    ''' </summary>
    Private m_T3SK_ID As Integer
    Public Property T3SK_ID() As Integer
        Get
            Return m_T3SK_ID
        End Get
        Set(ByVal value As Integer)
            m_T3SK_ID = value
        End Set
    End Property
    ''' <summary>
    ''' Kept exactly as the caller sets it. No property here reads it or computes totals from the
    ''' Decimal fields, and InitFields puts it back to False.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    ''' <summary>
    ''' Held only as text. This class never invokes, looks up or validates what it contains, and
    ''' InitFields clears it to "".
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    ''' <summary>
    ''' First of the Decimal amounts. Decimal is a value type, so each amount starts at 0D on a new
    ''' instance and can never hold a null reference. Setters accept any Decimal, including
    ''' negatives, without range checks.
    ''' </summary>
    Private m_Line30 As Decimal
    Public Property _Line30() As Decimal
        Get
            Return m_Line30
        End Get
        Set(ByVal value As Decimal)
            m_Line30 = value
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
    Private m_Line25 As Decimal
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal value As Decimal)
            m_Line25 = value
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
    Private m_Line27 As Decimal
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal value As Decimal)
            m_Line27 = value
        End Set
    End Property
    Private m_Line26 As Decimal
    Public Property _Line26() As Decimal
        Get
            Return m_Line26
        End Get
        Set(ByVal value As Decimal)
            m_Line26 = value
        End Set
    End Property
    Private m_Line24 As Decimal
    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal value As Decimal)
            m_Line24 = value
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
    Private m_Line22 As Decimal
    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal value As Decimal)
            m_Line22 = value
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
    Private m_Line21 As Decimal
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal value As Decimal)
            m_Line21 = value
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
    Private m_Line17 As Decimal
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal value As Decimal)
            m_Line17 = value
        End Set
    End Property
    ''' <summary>
    ''' Names with extra suffixes such as S11, S8, AS1 or x are fields separate from the plain line
    ''' of the same number. Setting _Line30S11 to 5 leaves _Line30 unchanged, and no property here
    ''' derives one value from another.
    ''' </summary>
    Private m_Line30S11 As Decimal
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal value As Decimal)
            m_Line30S11 = value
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
    Private m_Line31S8 As Decimal
    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal value As Decimal)
            m_Line31S8 = value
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
    Private m_Line24S8 As Decimal
    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal value As Decimal)
            m_Line24S8 = value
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
    Private m_Line17AS1 As Decimal
    Public Property _Line17AS1() As Decimal
        Get
            Return m_Line17AS1
        End Get
        Set(ByVal value As Decimal)
            m_Line17AS1 = value
        End Set
    End Property
    ''' <summary>
    ''' _Line11x and _Line11 are two independent fields. A reset zeroes both, but writing one never
    ''' affects the other.
    ''' </summary>
    Private m_Line11x As Decimal
    Public Property _Line11x() As Decimal
        Get
            Return m_Line11x
        End Get
        Set(ByVal value As Decimal)
            m_Line11x = value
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
    Private m_Line10x As Decimal
    Public Property _Line10x() As Decimal
        Get
            Return m_Line10x
        End Get
        Set(ByVal value As Decimal)
            m_Line10x = value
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
    Private m_Line1 As Decimal
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal value As Decimal)
            m_Line1 = value
        End Set
    End Property
    Private m_Line9 As Decimal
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
    Private m_Line4c1 As Decimal
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal value As Decimal)
            m_Line4c1 = value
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
    Private m_Line4c2 As Decimal
    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal value As Decimal)
            m_Line4c2 = value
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
    Private m_Line4c3 As Decimal
    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal value As Decimal)
            m_Line4c3 = value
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
    Private m_Line2c3 As Decimal
    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal value As Decimal)
            m_Line2c3 = value
        End Set
    End Property
    Private m_P2Line7c3 As Decimal
    Public Property _P2Line7c3() As Decimal
        Get
            Return m_P2Line7c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c3 = value
        End Set
    End Property
    Private m_P2Line7c2 As Decimal
    Public Property _P2Line7c2() As Decimal
        Get
            Return m_P2Line7c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c2 = value
        End Set
    End Property
    Private m_P2Line7c1 As Decimal
    Public Property _P2Line7c1() As Decimal
        Get
            Return m_P2Line7c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c1 = value
        End Set
    End Property
    Private m_P2Line5c3 As Decimal
    Public Property _P2Line5c3() As Decimal
        Get
            Return m_P2Line5c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c3 = value
        End Set
    End Property
    Private m_P2Line5c2 As Decimal
    Public Property _P2Line5c2() As Decimal
        Get
            Return m_P2Line5c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c2 = value
        End Set
    End Property
    Private m_P2Line5c1 As Decimal
    Public Property _P2Line5c1() As Decimal
        Get
            Return m_P2Line5c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c1 = value
        End Set
    End Property
    Private m_P2Line3c3 As Decimal
    Public Property _P2Line3c3() As Decimal
        Get
            Return m_P2Line3c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c3 = value
        End Set
    End Property
    Private m_P2Line3c2 As Decimal
    Public Property _P2Line3c2() As Decimal
        Get
            Return m_P2Line3c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c2 = value
        End Set
    End Property
    Private m_P2Line1c3 As Decimal
    Public Property _P2Line1c3() As Decimal
        Get
            Return m_P2Line1c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c3 = value
        End Set
    End Property
    Private m_P2Line1c2 As Decimal
    Public Property _P2Line1c2() As Decimal
        Get
            Return m_P2Line1c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c2 = value
        End Set
    End Property
    Private m_P2Line1c1 As Decimal
    Public Property _P2Line1c1() As Decimal
        Get
            Return m_P2Line1c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c1 = value
        End Set
    End Property
    ''' <summary>
    ''' Another independent amount with no numeric suffix. InitFields resets it to zero like the
    ''' numbered lines.
    ''' </summary>
    Private m_LineA As Decimal
    Public Property _LineA() As Decimal
        Get
            Return m_LineA
        End Get
        Set(ByVal value As Decimal)
            m_LineA = value
        End Set
    End Property
    Private m_P2Line3c1 As Decimal
    Public Property _P2Line3c1() As Decimal
        Get
            Return m_P2Line3c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c1 = value
        End Set
    End Property
    ''' <summary>
    ''' Second Boolean flag. Like _NeedTotals, it is only stored here, and InitFields resets it to
    ''' False.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property
    ''' <summary>
    ''' Last field declared and last reset in InitFields. Adding a field needs both a property block
    ''' and a matching line in InitFields. Without the second, the new field would keep the previous
    ''' record's value across a reset.
    ''' </summary>
    Private m_Line1x As Decimal
    Public Property _Line1x() As Decimal
        Get
            Return m_Line1x
        End Get
        Set(ByVal value As Decimal)
            m_Line1x = value
        End Set
    End Property
    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can call it. It resets the fields in
    ''' place rather than building a new object, so any reference a caller already holds sees the
    ''' cleared values immediately.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings get "" rather than Nothing, so code reading them after a reset can use string
        ' members without a null check. For example, CompanyNumber.Length returns 0 instead of
        ' throwing.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' In Visual Basic, assigning Nothing to a Decimal stores its default value, 0D. After this
        ' line _Line30 reads 0, exactly as on a fresh instance, and the same holds for every
        ' Decimal assignment that follows.
        m_Line30 = Nothing
        m_Line29 = Nothing
        m_Line25 = Nothing
        m_Line28 = Nothing
        m_Line27 = Nothing
        m_Line26 = Nothing
        m_Line24 = Nothing
        m_Line23 = Nothing
        m_Line22 = Nothing
        m_Line20 = Nothing
        m_Line21 = Nothing
        m_Line19 = Nothing
        m_Line18 = Nothing
        m_Line17 = Nothing
        m_Line30S11 = Nothing
        m_Line16 = Nothing
        m_Line31S8 = Nothing
        m_Line15 = Nothing
        m_Line24S8 = Nothing
        m_Line14 = Nothing
        m_Line13 = Nothing
        m_Line12 = Nothing
        m_Line17AS1 = Nothing
        ' Suffixed fields are reset alongside the plain ones; here _Line11x goes to 0 just before
        ' _Line11. Missing either one would leave a stale amount behind.
        m_Line11x = Nothing
        m_Line11 = Nothing
        m_Line10x = Nothing
        m_Line10 = Nothing
        ' Assignments can appear in any order because none of them reads another field. Moving
        ' this line elsewhere in the method changes nothing.
        m_Line1 = Nothing
        m_Line9 = Nothing
        m_Line8c1 = Nothing
        m_Line4c1 = Nothing
        m_Line6c1 = Nothing
        m_Line2c1 = Nothing
        m_Line8c2 = Nothing
        m_Line4c2 = Nothing
        m_Line6c2 = Nothing
        m_Line2c2 = Nothing
        m_Line8c3 = Nothing
        m_Line4c3 = Nothing
        m_Line6c3 = Nothing
        m_Line2c3 = Nothing
        m_P2Line7c3 = Nothing
        m_P2Line7c2 = Nothing
        m_P2Line7c1 = Nothing
        m_P2Line5c3 = Nothing
        m_P2Line5c2 = Nothing
        m_P2Line5c1 = Nothing
        m_P2Line3c3 = Nothing
        m_P2Line3c2 = Nothing
        m_P2Line1c3 = Nothing
        m_P2Line1c2 = Nothing
        m_P2Line1c1 = Nothing
        m_LineA = Nothing
        m_P2Line3c1 = Nothing
        ' Set to False among the Decimal resets because the assignments follow declaration order.
        ' False is also what a new instance starts with, so a reset instance and a fresh one agree
        ' on this flag.
        m_ToBePrinted = False
        m_Line1x = Nothing
    End Sub
End Class
