''' <summary>
''' Holds a company number, three text values, an integer ID, two flags and 39 Decimal amounts as
''' private fields, and inherits from Crud. Each public property reads or writes only its own
''' backing field, with no checks and no derived values. InitFields puts every field except the ID
''' back to a blank state: strings become empty text, flags become False and amounts become zero. If
''' an instance is reused without calling InitFields, any field that is not set again keeps its
''' earlier value, because each setter changes only its own field.
''' </summary>
Public Class T3ON_Schedule_Fields
    Inherits Crud


    ''' <summary>
    ''' The three String fields start as Nothing, the default for a String field, until InitFields
    ''' runs and sets them to empty text. Code that reads them before a reset must allow for
    ''' Nothing.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' This is the only field InitFields leaves untouched, so after a reset it still holds the last
    ''' ID that was assigned.
    ''' </summary>
    Private m_T3ON_ID As Integer
    ''' <summary>
    ''' This flag is only stored here and nothing in this class reads it. Whatever it controls is
    ''' decided by the code that reads _NeedTotals.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Decimal holds base-10 values exactly, so an amount such as 0.1 is stored without the binary
    ''' rounding that Double would add. Sums of these fields made elsewhere keep their cents intact.
    ''' </summary>
    Private m_Line1 As Decimal
    Private m_Line8c2 As Decimal
    Private m_Line4c2 As Decimal
    Private m_Line6c2 As Decimal
    Private m_Line2c2 As Decimal
    Private m_Line8c3 As Decimal
    Private m_Line4c3 As Decimal
    Private m_Line6c3 As Decimal
    Private m_Line2c3 As Decimal
    Private m_Line25 As Decimal
    Private m_Line27 As Decimal
    Private m_Line26 As Decimal
    Private m_Line24 As Decimal
    Private m_Line23 As Decimal
    Private m_Line22 As Decimal
    Private m_Line21 As Decimal
    Private m_Line20 As Decimal
    Private m_Line19 As Decimal
    Private m_Line18 As Decimal
    Private m_Line17 As Decimal
    Private m_Line30S11 As Decimal
    Private m_Line16 As Decimal
    Private m_Line31S8 As Decimal
    Private m_Line15 As Decimal
    Private m_Line24S8 As Decimal
    Private m_Line14 As Decimal
    Private m_Line13 As Decimal
    Private m_Line12 As Decimal
    Private m_Line17AS1 As Decimal
    Private m_Line11x As Decimal
    Private m_Line11 As Decimal
    Private m_Line10x As Decimal
    Private m_Line10 As Decimal
    Private m_Line9 As Decimal
    Private m_Line8c1 As Decimal
    Private m_Line4c1 As Decimal
    Private m_Line6c1 As Decimal
    Private m_Line2c1 As Decimal
    ''' <summary>
    ''' This Boolean sits among the Decimal fields but is reset to False, not zero, by InitFields.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    Private m_Line1x As Decimal

    ''' <summary>
    ''' Every property follows this pattern: a plain get and set over one m_ field, with no
    ''' validation. The setters assign lowercase value, which is the same as the Value parameter
    ''' because Visual Basic identifiers are case-insensitive.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' Nothing is accepted here as is, so after assignment CompanyNumber can return Nothing
            ' even though InitFields had set it to empty text.
            m_CompanyNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Except for CompanyNumber and T3ON_ID, every public property name starts with an underscore.
    ''' Callers must write _Overrides, _Line1 and so on, while the backing fields use the m_ prefix
    ''' without the underscore.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' Any Integer is accepted, including zero and negative numbers. Nothing in the class checks
    ''' whether the ID is unique or valid.
    ''' </summary>
    Public Property T3ON_ID() As Integer
        Get
            Return m_T3ON_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3ON_ID = value
        End Set
    End Property
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    ''' <summary>
    ''' _InitRecordMethod is only stored as text. This class never uses its value to choose how
    ''' InitFields or any other method behaves.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    ''' <summary>
    ''' The Decimal setters accept negative values and any precision Decimal allows. No rounding or
    ''' clamping happens here, so a value of -12.345 is read back exactly as -12.345.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = value
        End Set
    End Property
    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c2 = value
        End Set
    End Property
    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c2 = value
        End Set
    End Property
    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c2 = value
        End Set
    End Property
    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c2 = value
        End Set
    End Property
    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c3 = value
        End Set
    End Property
    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c3 = value
        End Set
    End Property
    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c3 = value
        End Set
    End Property
    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c3 = value
        End Set
    End Property
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = value
        End Set
    End Property
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal Value As Decimal)
            m_Line27 = value
        End Set
    End Property
    Public Property _Line26() As Decimal
        Get
            Return m_Line26
        End Get
        Set(ByVal Value As Decimal)
            m_Line26 = value
        End Set
    End Property
    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal Value As Decimal)
            m_Line24 = value
        End Set
    End Property
    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal Value As Decimal)
            m_Line23 = value
        End Set
    End Property
    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal Value As Decimal)
            m_Line22 = value
        End Set
    End Property
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = value
        End Set
    End Property
    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = value
        End Set
    End Property
    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = value
        End Set
    End Property
    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal Value As Decimal)
            m_Line18 = value
        End Set
    End Property
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = value
        End Set
    End Property
    ''' <summary>
    ''' Names with suffixes such as S11, S8, AS1, x or c1 to c3 are separate fields with their own
    ''' storage. Setting _Line30S11 has no effect on _Line30 or any other property.
    ''' </summary>
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal Value As Decimal)
            m_Line30S11 = value
        End Set
    End Property
    Public Property _Line16() As Decimal
        Get
            Return m_Line16
        End Get
        Set(ByVal Value As Decimal)
            m_Line16 = value
        End Set
    End Property
    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line31S8 = value
        End Set
    End Property
    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal Value As Decimal)
            m_Line15 = value
        End Set
    End Property
    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line24S8 = value
        End Set
    End Property
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = value
        End Set
    End Property
    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Line13 = value
        End Set
    End Property
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = value
        End Set
    End Property
    Public Property _Line17AS1() As Decimal
        Get
            Return m_Line17AS1
        End Get
        Set(ByVal Value As Decimal)
            m_Line17AS1 = value
        End Set
    End Property
    Public Property _Line11x() As Decimal
        Get
            Return m_Line11x
        End Get
        Set(ByVal Value As Decimal)
            m_Line11x = value
        End Set
    End Property
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = value
        End Set
    End Property
    ''' <summary>
    ''' _Line10x and _Line10 are independent, and so are _Line11x with _Line11 and _Line1x with
    ''' _Line1. Setting one of a pair never updates the other.
    ''' </summary>
    Public Property _Line10x() As Decimal
        Get
            Return m_Line10x
        End Get
        Set(ByVal Value As Decimal)
            m_Line10x = value
        End Set
    End Property
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = value
        End Set
    End Property
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = value
        End Set
    End Property
    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c1 = value
        End Set
    End Property
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c1 = value
        End Set
    End Property
    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c1 = value
        End Set
    End Property
    Public Property _Line2c1() As Decimal
        Get
            Return m_Line2c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c1 = value
        End Set
    End Property
    ''' <summary>
    ''' Like _NeedTotals, this flag is only carried by the object, and nothing in this class reads
    ''' it.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property
    Public Property _Line1x() As Decimal
        Get
            Return m_Line1x
        End Get
        Set(ByVal Value As Decimal)
            m_Line1x = value
        End Set
    End Property

    ''' <summary>
    ''' InitFields is Friend, so only code in the same assembly can call it. Because it is declared
    ''' Overloads and not Overrides, a call made through a variable typed as the base class will not
    ''' reach this version. It assigns 44 of the 45 fields, every field except m_T3ON_ID.
    ''' </summary>
    Friend Overloads Sub InitFields()
        ' Text fields are reset to empty strings, not Nothing, so after this call reading
        ' CompanyNumber, _Overrides or _InitRecordMethod never returns Nothing until a setter
        ' stores it.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Zeroing the amounts gives the same values a new instance has, so a reset instance and a
        ' fresh one differ only in their strings and in T3ON_ID.
        m_Line1 = 0
        m_Line8c2 = 0
        m_Line4c2 = 0
        m_Line6c2 = 0
        m_Line2c2 = 0
        m_Line8c3 = 0
        m_Line4c3 = 0
        m_Line6c3 = 0
        m_Line2c3 = 0
        m_Line25 = 0
        m_Line27 = 0
        m_Line26 = 0
        m_Line24 = 0
        m_Line23 = 0
        m_Line22 = 0
        m_Line21 = 0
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
        m_Line9 = 0
        m_Line8c1 = 0
        m_Line4c1 = 0
        m_Line6c1 = 0
        m_Line2c1 = 0
        ' The reset order follows the field declarations, but no step depends on another, so the
        ' order does not matter. A field added to the class needs its own line here, or it will
        ' keep its old value through a reset.
        m_ToBePrinted = False
        m_Line1x = 0
    End Sub

End Class
