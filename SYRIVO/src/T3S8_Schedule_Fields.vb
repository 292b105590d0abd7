''' <summary>
''' Holds one schedule record's values. Every property is a plain get/set over its own field. No
''' setter checks, rounds or recomputes another value, so the totals are only as consistent as the
''' code that fills them.
''' </summary>
Public Class T3S8_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Stays Nothing on a new instance until InitFields sets it to an empty string, so a freshly
    ''' built record and a reset record differ here.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Stored exactly as given, with no parsing or splitting, and reset to an empty string by
    ''' InitFields.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields never touches this field, so a reset blanks the schedule but keeps the same ID.
    ''' </summary>
    Private m_T3S8_ID As Integer
    ''' <summary>
    ''' Nothing in this class reads this flag. Changing any line amount through its setter leaves it
    ''' as it was, so code that edits amounts has to set it itself if it relies on it.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' An ordinary string slot; the class never reads it to decide how InitFields or any other
    ''' member behaves.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Held apart from every line field: no property adds payments into a line or subtracts them
    ''' from one.
    ''' </summary>
    Private m_Payments As Decimal
    Private m_Line32 As Decimal
    Private m_Line31 As Decimal
    Private m_Line29 As Decimal
    Private m_Line28 As Decimal
    Private m_Line27 As Decimal
    Private m_Line26 As Decimal
    Private m_Line25 As Decimal
    Private m_Line24 As Decimal
    Private m_Line22 As Decimal
    Private m_Line21 As Decimal
    Private m_Line20 As Decimal
    Private m_Line19 As Decimal
    Private m_Line18 As Decimal
    Private m_Line17 As Decimal
    Private m_Line16 As Decimal
    Private m_Line15 As Decimal
    Private m_Line14 As Decimal
    Private m_Line13 As Decimal
    ''' <summary>
    ''' Setters accept any value as given, including Nothing for strings and negative or zero
    ''' amounts.
    ''' </summary>
    Public Property CompanyNumber() As string
          Get
               Return m_CompanyNumber
          End Get
          Set(ByVal value As string)
               m_CompanyNumber = value
          End Set
    End Property
    ''' <summary>
    ''' Reads and writes m_Overrides directly. The leading underscore in the property name changes
    ''' nothing in how the value is stored.
    ''' </summary>
    Public Property _Overrides() As string
          Get
               Return m_Overrides
          End Get
          Set(ByVal value As string)
               m_Overrides = value
          End Set
    End Property
    ''' <summary>
    ''' Apart from direct field access inside the class, this setter is the only way the ID changes.
    ''' InitFields skips it, so a record reused for a different schedule needs the ID set here as
    ''' well.
    ''' </summary>
    Public Property T3S8_ID() As integer
          Get
               Return m_T3S8_ID
          End Get
          Set(ByVal value As integer)
               m_T3S8_ID = value
          End Set
    End Property
    ''' <summary>
    ''' Returns the last value written, or False on a new instance and after InitFields.
    ''' </summary>
    Public Property _NeedTotals() As boolean
          Get
               Return m_NeedTotals
          End Get
          Set(ByVal value As boolean)
               m_NeedTotals = value
          End Set
    End Property
    Public Property _InitRecordMethod() As string
          Get
               Return m_InitRecordMethod
          End Get
          Set(ByVal value As string)
               m_InitRecordMethod = value
          End Set
    End Property
    ''' <summary>
    ''' Decimal holds base-ten values exactly, so 10.005 written here reads back as 10.005 with no
    ''' binary rounding. A Decimal also keeps its scale, so 12.50 reads back and formats as 12.50,
    ''' not 12.5.
    ''' </summary>
    Public Property _Payments() As decimal
          Get
               Return m_Payments
          End Get
          Set(ByVal value As decimal)
               m_Payments = value
          End Set
    End Property
    ''' <summary>
    ''' Every line property follows the same pattern and is independent of the rest. For example,
    ''' setting _Line13 to 50 leaves _Line32 at whatever it held before, so any total line stays
    ''' stale until a caller writes it.
    ''' </summary>
    Public Property _Line32() As decimal
          Get
               Return m_Line32
          End Get
          Set(ByVal value As decimal)
               m_Line32 = value
          End Set
    End Property
    Public Property _Line31() As decimal
          Get
               Return m_Line31
          End Get
          Set(ByVal value As decimal)
               m_Line31 = value
          End Set
    End Property
    Public Property _Line29() As decimal
          Get
               Return m_Line29
          End Get
          Set(ByVal value As decimal)
               m_Line29 = value
          End Set
    End Property
    Public Property _Line28() As decimal
          Get
               Return m_Line28
          End Get
          Set(ByVal value As decimal)
               m_Line28 = value
          End Set
    End Property
    Public Property _Line27() As decimal
          Get
               Return m_Line27
          End Get
          Set(ByVal value As decimal)
               m_Line27 = value
          End Set
    End Property
    Public Property _Line26() As decimal
          Get
               Return m_Line26
          End Get
          Set(ByVal value As decimal)
               m_Line26 = value
          End Set
    End Property
    Public Property _Line25() As decimal
          Get
               Return m_Line25
          End Get
          Set(ByVal value As decimal)
               m_Line25 = value
          End Set
    End Property
    Public Property _Line24() As decimal
          Get
               Return m_Line24
          End Get
          Set(ByVal value As decimal)
               m_Line24 = value
          End Set
    End Property
    Public Property _Line22() As decimal
          Get
               Return m_Line22
          End Get
          Set(ByVal value As decimal)
               m_Line22 = value
          End Set
    End Property
    Public Property _Line21() As decimal
          Get
               Return m_Line21
          End Get
          Set(ByVal value As decimal)
               m_Line21 = value
          End Set
    End Property
    Public Property _Line20() As decimal
          Get
               Return m_Line20
          End Get
          Set(ByVal value As decimal)
               m_Line20 = value
          End Set
    End Property
    Public Property _Line19() As decimal
          Get
               Return m_Line19
          End Get
          Set(ByVal value As decimal)
               m_Line19 = value
          End Set
    End Property
    Public Property _Line18() As decimal
          Get
               Return m_Line18
          End Get
          Set(ByVal value As decimal)
               m_Line18 = value
          End Set
    End Property
    Public Property _Line17() As decimal
          Get
               Return m_Line17
          End Get
          Set(ByVal value As decimal)
               m_Line17 = value
          End Set
    End Property
    Public Property _Line16() As decimal
          Get
               Return m_Line16
          End Get
          Set(ByVal value As decimal)
               m_Line16 = value
          End Set
    End Property
    Public Property _Line15() As decimal
          Get
               Return m_Line15
          End Get
          Set(ByVal value As decimal)
               m_Line15 = value
          End Set
    End Property
    Public Property _Line14() As decimal
          Get
               Return m_Line14
          End Get
          Set(ByVal value As decimal)
               m_Line14 = value
          End Set
    End Property
    Public Property _Line13() As decimal
          Get
               Return m_Line13
          End Get
          Set(ByVal value As decimal)
               m_Line13 = value
          End Set
    End Property
    ''' <summary>
    ''' From here on, each field is declared next to its property rather than in the block above.
    ''' Apart from the field name, each pair behaves like the ones above it.
    ''' </summary>
    Private m_Line12 As Decimal
    Public Property _Line12() As decimal
          Get
               Return m_Line12
          End Get
          Set(ByVal value As decimal)
               m_Line12 = value
          End Set
    End Property
    Private m_Line11 As Decimal
    Public Property _Line11() As decimal
          Get
               Return m_Line11
          End Get
          Set(ByVal value As decimal)
               m_Line11 = value
          End Set
    End Property
    Private m_Line10 As Decimal
    Public Property _Line10() As decimal
          Get
               Return m_Line10
          End Get
          Set(ByVal value As decimal)
               m_Line10 = value
          End Set
    End Property
    Private m_Line9 As Decimal
    Public Property _Line9() As decimal
          Get
               Return m_Line9
          End Get
          Set(ByVal value As decimal)
               m_Line9 = value
          End Set
    End Property
    Private m_Line8 As Decimal
    ''' <summary>
    ''' Like every other line setter, this one raises no change notice and touches no other field,
    ''' so the line totals are never recomputed here.
    ''' </summary>
    Public Property _Line8() As decimal
          Get
               Return m_Line8
          End Get
          Set(ByVal value As decimal)
               m_Line8 = value
          End Set
    End Property
    Private m_Line7 As Decimal
    Public Property _Line7() As decimal
          Get
               Return m_Line7
          End Get
          Set(ByVal value As decimal)
               m_Line7 = value
          End Set
    End Property
    Private m_Line6 As Decimal
    Public Property _Line6() As decimal
          Get
               Return m_Line6
          End Get
          Set(ByVal value As decimal)
               m_Line6 = value
          End Set
    End Property
    Private m_Line5 As Decimal
    Public Property _Line5() As decimal
          Get
               Return m_Line5
          End Get
          Set(ByVal value As decimal)
               m_Line5 = value
          End Set
    End Property
    Private m_Line4 As Decimal
    Public Property _Line4() As decimal
          Get
               Return m_Line4
          End Get
          Set(ByVal value As decimal)
               m_Line4 = value
          End Set
    End Property
    Private m_Line3 As Decimal
    Public Property _Line3() As decimal
          Get
               Return m_Line3
          End Get
          Set(ByVal value As decimal)
               m_Line3 = value
          End Set
    End Property
    Private m_Line2 As Decimal
    Public Property _Line2() As decimal
          Get
               Return m_Line2
          End Get
          Set(ByVal value As decimal)
               m_Line2 = value
          End Set
    End Property
    Private m_Line1 As Decimal
    Public Property _Line1() As decimal
          Get
               Return m_Line1
          End Get
          Set(ByVal value As decimal)
               m_Line1 = value
          End Set
    End Property
    ''' <summary>
    ''' An Integer with no link to any date source. It starts at 0 on a new instance and returns to
    ''' 0 after InitFields.
    ''' </summary>
    Private m_Year As Integer
    Public Property _Year() As integer
          Get
               Return m_Year
          End Get
          Set(ByVal value As integer)
               m_Year = value
          End Set
    End Property
    ''' <summary>
    ''' Only stored here, with no effect on any other field; False by default and after a reset.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    Public Property _ToBePrinted() As boolean
          Get
               Return m_ToBePrinted
          End Get
          Set(ByVal value As boolean)
               m_ToBePrinted = value
          End Set
    End Property

    ''' <summary>
    ''' Kept apart from m_Line1 and m_Line2. Setting a slip amount leaves the entered line value as
    ''' it was, and the reverse.
    ''' </summary>
    Private m_Line1FromSlips As decimal

    ''' <summary>
    ''' For example, if _Line1 holds 1200 and this is set to 1150, both values remain readable and
    ''' nothing reconciles them. Comparing or choosing between them is left to the caller.
    ''' </summary>
    Public Property _Line1FromSlips() As Decimal
        Get
            Return m_Line1FromSlips
        End Get
        Set(ByVal value As Decimal)
            m_Line1FromSlips = value
        End Set
    End Property

    Private m_Line2FromSlips As decimal
    ''' <summary>
    ''' Works the same way as _Line1FromSlips, paired with _Line2 instead of _Line1.
    ''' </summary>
    Public Property _Line2FromSlips() As Decimal
        Get
            Return m_Line2FromSlips
        End Get
        Set(ByVal value As Decimal)
            m_Line2FromSlips = value
        End Set
    End Property

    ''' <summary>
    ''' Resets every field except m_T3S8_ID to a blank default. It is Friend, so only code in this
    ''' assembly can call it. A field added to the class must also be reset here, or it keeps its
    ''' old value across a reset.
    ''' </summary>
    Friend Sub InitFields()

        ' Before this runs, the string fields hold Nothing rather than an empty string. Code that
        ' calls instance members on them, such as Length or Trim, depends on this having run
        ' first.
        m_CompanyNumber = ""
        ' The order of these assignments does not matter, because no field's reset value depends
        ' on another field.
        m_Overrides=""
        ' False is also the default for a new instance, so this line only changes anything when a
        ' record that was flagged is reused.
        m_NeedTotals = False
        m_InitRecordMethod = ""

        ' A new instance already starts with these Decimal fields at 0. These lines matter when an
        ' existing record is reused and reset.
        m_Payments = 0
        ' The integer literal 0 becomes a Decimal with scale 0. A line that held 12.50 therefore
        ' formats as 0 after the reset, not 0.00.
        m_Line32 = 0
        m_Line31 = 0
        m_Line29 = 0
        m_Line28 = 0
        m_Line27 = 0
        m_Line26 = 0
        m_Line25 = 0
        m_Line24 = 0
        m_Line22 = 0
        m_Line21 = 0
        m_Line20 = 0
        m_Line19 = 0
        m_Line18 = 0
        m_Line17 = 0
        m_Line16 = 0
        m_Line15 = 0
        m_Line14 = 0
        m_Line13 = 0
        ' These lines reset the fields declared further down next to their properties. Dropping
        ' one of them would let that line carry its old amount into the reset record.
        m_Line12 = 0
        m_Line11 = 0
        m_Line10 = 0
        m_Line9 = 0
        m_Line8 = 0
        m_Line7 = 0
        m_Line6 = 0
        m_Line5 = 0
        m_Line4 = 0
        m_Line3 = 0
        m_Line2 = 0
        m_Line1 = 0
        ' A reset record carries 0 here, not any current year. Code reading _Year after a reset
        ' sees 0 until a year is set.
        m_Year = 0
        ' Cleared so that a reused record is not carried into printing just because of its earlier
        ' state.
        m_ToBePrinted = False
        ' Both slip amounts are cleared along with the entered lines, so after a reset _Line1 and
        ' _Line1FromSlips read 0, and so do _Line2 and _Line2FromSlips.
        m_Line1FromSlips = 0
        m_Line2FromSlips = 0
    End Sub

End Class
