''' <summary>
''' Holds one record of named values: a company number, an overrides string, an integer T3NL_ID, two
''' Boolean flags, an init-method string and many Decimal amounts labelled by line names. Every
''' property is a plain get/set pair over its own private field, with no checks, conversion or
''' rounding, so callers can store any value, including Nothing for the strings. InitFields is the
''' only shown method, and it returns the record to empty strings, zero amounts and False flags. It
''' leaves T3NL_ID unchanged. The class inherits Crud, and the shown code calls nothing from it.
''' </summary>
Public Class T3NL_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' Until InitFields runs, this String field and the other String fields hold Nothing rather
    ''' than an empty string, since no initializer is declared. Code that tests them with = ""
    ''' behaves differently in each state.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String

        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Stored exactly as given and never parsed here. The public name starts with an underscore,
    ''' unlike CompanyNumber and T3NL_ID, so callers must spell it as _Overrides.
    ''' </summary>
    Private m_Overrides As String
    Public Property _Overrides() As String

        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' This is the only field that InitFields does not touch. Whatever value was set survives a
    ''' reset, and a new instance starts at 0.
    ''' </summary>
    Private m_T3NL_ID As Integer
    Public Property T3NL_ID() As Integer

        Get
            Return m_T3NL_ID
        End Get
        Set(value As Integer)
            m_T3NL_ID = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False both on construction and after InitFields. Nothing in this class reads the
    ''' flag or acts on it.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean

        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    ''' <summary>
    ''' Free-form text with no fixed set of allowed values checked here. InitFields sets it back to
    ''' an empty string.
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String

        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    ''' <summary>
    ''' Each amount is a Decimal, so sums of stored values are exact base-ten arithmetic. None of
    ''' the setters recomputes or cross-checks another line.
    ''' </summary>
    Private m_Line23 As Decimal
    Public Property _Line23() As Decimal

        Get
            Return m_Line23
        End Get
        Set(value As Decimal)
            m_Line23 = value
        End Set
    End Property
    Private m_Line22 As Decimal
    Public Property _Line22() As Decimal

        Get
            Return m_Line22
        End Get
        Set(value As Decimal)
            m_Line22 = value
        End Set
    End Property
    Private m_Line21 As Decimal
    Public Property _Line21() As Decimal

        Get
            Return m_Line21
        End Get
        Set(value As Decimal)
            m_Line21 = value
        End Set
    End Property
    Private m_Line20 As Decimal
    Public Property _Line20() As Decimal

        Get
            Return m_Line20
        End Get
        Set(value As Decimal)
            m_Line20 = value
        End Set
    End Property
    Private m_Line19 As Decimal
    Public Property _Line19() As Decimal

        Get
            Return m_Line19
        End Get
        Set(value As Decimal)
            m_Line19 = value
        End Set
    End Property
    Private m_Line18 As Decimal
    Public Property _Line18() As Decimal

        Get
            Return m_Line18
        End Get
        Set(value As Decimal)
            m_Line18 = value
        End Set
    End Property
    Private m_Line17 As Decimal
    Public Property _Line17() As Decimal

        Get
            Return m_Line17
        End Get
        Set(value As Decimal)
            m_Line17 = value
        End Set
    End Property
    ''' <summary>
    ''' The order of declaration mixes plain line numbers with suffixed names such as this one. It
    ''' does not follow numeric order, so look fields up by name, not by position.
    ''' </summary>
    Private m_Line30S11 As Decimal
    Public Property _Line30S11() As Decimal

        Get
            Return m_Line30S11
        End Get
        Set(value As Decimal)
            m_Line30S11 = value
        End Set
    End Property
    Private m_Line16 As Decimal
    Public Property _Line16() As Decimal

        Get
            Return m_Line16
        End Get
        Set(value As Decimal)
            m_Line16 = value
        End Set
    End Property
    Private m_Line31S8 As Decimal
    Public Property _Line31S8() As Decimal

        Get
            Return m_Line31S8
        End Get
        Set(value As Decimal)
            m_Line31S8 = value
        End Set
    End Property
    Private m_Line15 As Decimal
    Public Property _Line15() As Decimal

        Get
            Return m_Line15
        End Get
        Set(value As Decimal)
            m_Line15 = value
        End Set
    End Property
    ''' <summary>
    ''' _Line24S8, _Line24S8A and _Line24S8B are three separate fields. Setting one never changes
    ''' the others.
    ''' </summary>
    Private m_Line24S8 As Decimal
    Public Property _Line24S8() As Decimal

        Get
            Return m_Line24S8
        End Get
        Set(value As Decimal)
            m_Line24S8 = value
        End Set
    End Property
    Private m_Line14 As Decimal
    Public Property _Line14() As Decimal

        Get
            Return m_Line14
        End Get
        Set(value As Decimal)
            m_Line14 = value
        End Set
    End Property
    Private m_Line13 As Decimal
    Public Property _Line13() As Decimal

        Get
            Return m_Line13
        End Get
        Set(value As Decimal)
            m_Line13 = value
        End Set
    End Property
    Private m_Line12 As Decimal
    Public Property _Line12() As Decimal

        Get
            Return m_Line12
        End Get
        Set(value As Decimal)
            m_Line12 = value
        End Set
    End Property
    ''' <summary>
    ''' _Line17AS1 and _Line17 are independent fields. No property in this class derives one from
    ''' the other.
    ''' </summary>
    Private m_Line17AS1 As Decimal
    Public Property _Line17AS1() As Decimal

        Get
            Return m_Line17AS1
        End Get
        Set(value As Decimal)
            m_Line17AS1 = value
        End Set
    End Property
    ''' <summary>
    ''' The x-suffixed fields (_Line11x, _Line10x, _Line1x) are separate storage from their
    ''' unsuffixed names. For example, setting _Line11 to 5 leaves _Line11x at whatever it held.
    ''' </summary>
    Private m_Line11x As Decimal
    Public Property _Line11x() As Decimal

        Get
            Return m_Line11x
        End Get
        Set(value As Decimal)
            m_Line11x = value
        End Set
    End Property
    Private m_Line11 As Decimal
    Public Property _Line11() As Decimal

        Get
            Return m_Line11
        End Get
        Set(value As Decimal)
            m_Line11 = value
        End Set
    End Property
    Private m_Line10x As Decimal
    Public Property _Line10x() As Decimal

        Get
            Return m_Line10x
        End Get
        Set(value As Decimal)
            m_Line10x = value
        End Set
    End Property
    Private m_Line10 As Decimal
    Public Property _Line10() As Decimal

        Get
            Return m_Line10
        End Get
        Set(value As Decimal)
            m_Line10 = value
        End Set
    End Property
    ''' <summary>
    ''' _Line1 is declared between the Line10 and Line9 groups rather than at the top, but it
    ''' behaves like every other amount.
    ''' </summary>
    Private m_Line1 As Decimal
    Public Property _Line1() As Decimal

        Get
            Return m_Line1
        End Get
        Set(value As Decimal)
            m_Line1 = value
        End Set
    End Property
    Private m_Line9 As Decimal
    Public Property _Line9() As Decimal

        Get
            Return m_Line9
        End Get
        Set(value As Decimal)
            m_Line9 = value
        End Set
    End Property
    ''' <summary>
    ''' The c1, c2 and c3 fields form three sets of the same four labels (8, 4, 6, 2). Each of the
    ''' twelve is stored and reset on its own.
    ''' </summary>
    Private m_Line8c1 As Decimal
    Public Property _Line8c1() As Decimal

        Get
            Return m_Line8c1
        End Get
        Set(value As Decimal)
            m_Line8c1 = value
        End Set
    End Property
    Private m_Line4c1 As Decimal
    Public Property _Line4c1() As Decimal

        Get
            Return m_Line4c1
        End Get
        Set(value As Decimal)
            m_Line4c1 = value
        End Set
    End Property
    Private m_Line6c1 As Decimal
    Public Property _Line6c1() As Decimal

        Get
            Return m_Line6c1
        End Get
        Set(value As Decimal)
            m_Line6c1 = value
        End Set
    End Property
    Private m_Line2c1 As Decimal
    Public Property _Line2c1() As Decimal

        Get
            Return m_Line2c1
        End Get
        Set(value As Decimal)
            m_Line2c1 = value
        End Set
    End Property
    Private m_Line8c2 As Decimal
    Public Property _Line8c2() As Decimal

        Get
            Return m_Line8c2
        End Get
        Set(value As Decimal)
            m_Line8c2 = value
        End Set
    End Property
    Private m_Line4c2 As Decimal
    Public Property _Line4c2() As Decimal

        Get
            Return m_Line4c2
        End Get
        Set(value As Decimal)
            m_Line4c2 = value
        End Set
    End Property
    Private m_Line6c2 As Decimal
    Public Property _Line6c2() As Decimal

        Get
            Return m_Line6c2
        End Get
        Set(value As Decimal)
            m_Line6c2 = value
        End Set
    End Property
    Private m_Line2c2 As Decimal
    Public Property _Line2c2() As Decimal

        Get
            Return m_Line2c2
        End Get
        Set(value As Decimal)
            m_Line2c2 = value
        End Set
    End Property
    Private m_Line8c3 As Decimal
    Public Property _Line8c3() As Decimal

        Get
            Return m_Line8c3
        End Get
        Set(value As Decimal)
            m_Line8c3 = value
        End Set
    End Property
    Private m_Line4c3 As Decimal
    Public Property _Line4c3() As Decimal

        Get
            Return m_Line4c3
        End Get
        Set(value As Decimal)
            m_Line4c3 = value
        End Set
    End Property
    Private m_Line6c3 As Decimal
    Public Property _Line6c3() As Decimal

        Get
            Return m_Line6c3
        End Get
        Set(value As Decimal)
            m_Line6c3 = value
        End Set
    End Property
    Private m_Line2c3 As Decimal
    Public Property _Line2c3() As Decimal

        Get
            Return m_Line2c3
        End Get
        Set(value As Decimal)
            m_Line2c3 = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other amounts, this starts at 0 on construction and returns to 0 after InitFields.
    ''' </summary>
    Private m_Line24S8B As Decimal
    Public Property _Line24S8B() As Decimal

        Get
            Return m_Line24S8B
        End Get
        Set(value As Decimal)
            m_Line24S8B = value
        End Set
    End Property
    Private m_Line24S8A As Decimal
    Public Property _Line24S8A() As Decimal

        Get
            Return m_Line24S8A
        End Get
        Set(value As Decimal)
            m_Line24S8A = value
        End Set
    End Property
    ''' <summary>
    ''' _Line15A is independent of _Line15. Neither setter touches the other field.
    ''' </summary>
    Private m_Line15A As Decimal
    Public Property _Line15A() As Decimal

        Get
            Return m_Line15A
        End Get
        Set(value As Decimal)
            m_Line15A = value
        End Set
    End Property
    ''' <summary>
    ''' A second Boolean flag next to _NeedTotals. It is stored only, and InitFields clears it to
    ''' False.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    Public Property _ToBePrinted() As Boolean

        Get
            Return m_ToBePrinted
        End Get
        Set(value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property
    ''' <summary>
    ''' Declared last and also reset last in InitFields. It still follows the same plain get/set
    ''' pattern as the other amounts.
    ''' </summary>
    Private m_Line1x As Decimal
    Public Property _Line1x() As Decimal

        Get
            Return m_Line1x
        End Get
        Set(value As Decimal)
            m_Line1x = value
        End Set
    End Property
    ''' <summary>
    ''' Assigns the private fields directly rather than through the properties, so no property
    ''' setter runs during a reset. It can be called more than once with the same result, except
    ''' that T3NL_ID keeps its value. It is declared Friend, so only code in the same assembly can
    ''' invoke it.
    ''' </summary>
    Friend Sub InitFields()
        ' After this line the string fields are empty strings rather than Nothing. String
        ' comparisons against "" succeed from here on.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' The literal 0.0 is a Double converted to Decimal. Zero converts exactly, so each amount
        ' ends up as Decimal zero.
        m_Line23 = 0.0
        m_Line22 = 0.0
        m_Line21 = 0.0
        m_Line20 = 0.0
        m_Line19 = 0.0
        m_Line18 = 0.0
        m_Line17 = 0.0
        m_Line30S11 = 0.0
        m_Line16 = 0.0
        m_Line31S8 = 0.0
        m_Line15 = 0.0
        m_Line24S8 = 0.0
        m_Line14 = 0.0
        m_Line13 = 0.0
        m_Line12 = 0.0
        m_Line17AS1 = 0.0
        m_Line11x = 0.0
        m_Line11 = 0.0
        m_Line10x = 0.0
        m_Line10 = 0.0
        ' m_Line1 is reset in the same position as its declaration, between m_Line10 and m_Line9.
        ' Adding a new field means adding its reset line here too, or it will keep its old value.
        m_Line1 = 0.0
        m_Line9 = 0.0
        m_Line8c1 = 0.0
        m_Line4c1 = 0.0
        m_Line6c1 = 0.0
        m_Line2c1 = 0.0
        m_Line8c2 = 0.0
        m_Line4c2 = 0.0
        m_Line6c2 = 0.0
        m_Line2c2 = 0.0
        m_Line8c3 = 0.0
        m_Line4c3 = 0.0
        m_Line6c3 = 0.0
        m_Line2c3 = 0.0
        m_Line24S8B = 0.0
        m_Line24S8A = 0.0
        m_Line15A = 0.0
        ' The second flag is cleared along with m_NeedTotals. After a reset, both Booleans read
        ' False.
        m_ToBePrinted = False
        ' This is the final assignment. Every backing field except m_T3NL_ID is now reset.
        m_Line1x = 0.0
    End Sub
End Class
