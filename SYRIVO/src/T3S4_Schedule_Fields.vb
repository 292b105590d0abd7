''' <summary>
''' Holds one record's values in private fields behind plain get/set properties, and derives from
''' Crud. Callers fill a record by setting properties and read it back the same way. No property
''' checks, rounds or computes a value, so any relation between the amounts is not enforced here.
''' Each property touches only its own backing field, so the only shared behaviour is InitFields.
''' InitFields returns every field except the id to a blank state, and should run before an instance
''' is reused for another record.
''' </summary>
Public Class T3S4_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' A class-level Dim declares a Private field, so these values can only be reached through the
    ''' properties or from inside the class.
    ''' </summary>
    Dim m_CompanyNumber As String
    Dim m_Overrides As String
    ''' <summary>
    ''' This is the one field InitFields leaves alone, so an id set on this instance survives a
    ''' reset.
    ''' </summary>
    Dim m_T3S4_ID As Integer
    ''' <summary>
    ''' Boolean flags are False both on a new instance and after InitFields.
    ''' </summary>
    Dim m_NeedTotals As Boolean
    Dim m_InitRecordMethod As String
    ''' <summary>
    ''' Decimal stores exact base-ten values, so adding 0.10 and 0.20 gives exactly 0.30 with no
    ''' binary rounding. Every amount field in the class uses this type.
    ''' </summary>
    Dim m_Payments As Decimal
    ''' <summary>
    ''' The line fields are declared out of numeric order. Adding one takes three edits: a field
    ''' here, a property below, and a reset in InitFields. Without the reset, a reused instance
    ''' keeps the previous record's value.
    ''' </summary>
    Dim m_Line6 As Decimal
    Dim m_Line1 As Decimal
    Dim m_Line13 As Decimal
    Dim m_Line10 As Decimal
    Dim m_Line9 As Decimal
    Dim m_Line8 As Decimal
    Dim m_Line7 As Decimal
    Dim m_Line5 As Decimal
    Dim m_Line4 As Decimal
    Dim m_Line3 As Decimal
    Dim m_Line14 As Decimal
    Dim m_Line12 As Decimal
    Dim m_Line11 As Decimal
    Dim m_Line2 As Decimal
    Dim m_Line21 As Decimal
    Dim m_Line26 As Decimal
    Dim m_Line23 As Decimal
    Dim m_Line22 As Decimal
    Dim m_Line20 As Decimal
    Dim m_Line19 As Decimal
    Dim m_Line18 As Decimal
    Dim m_Line17 As Decimal
    ''' <summary>
    ''' _Line16x is stored apart from m_Line16, and writing one never changes the other; the same
    ''' holds for m_Line15x and m_Line15.
    ''' </summary>
    Dim m_Line16x As Decimal
    Dim m_Line28 As Decimal
    Dim m_Line27 As Decimal
    Dim m_Line25 As Decimal
    Dim m_Line24 As Decimal
    Dim m_Line16 As Decimal
    Dim m_Line15x As Decimal
    Dim m_Line15 As Decimal
    ''' <summary>
    ''' The year is a plain Integer with no range check, so 0 or a negative value is stored as
    ''' given.
    ''' </summary>
    Dim m_Year As Integer
    Dim m_ToBePrinted As Boolean

    ''' <summary>
    ''' Getters and setters pass values straight through, so a Nothing string or a negative amount
    ''' is kept exactly as assigned.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return Me.m_CompanyNumber
        End Get

        Set(ByVal value As String)
            Me.m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Before InitFields runs, string properties such as this one return Nothing, because String
    ''' fields start as Nothing. After InitFields they return an empty string.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return Me.m_Overrides
        End Get

        Set(ByVal value As String)
            Me.m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' Neither this setter nor InitFields resets the id. For example, if it is set to 42 and
    ''' InitFields then runs, it still reads 42.
    ''' </summary>
    Public Property T3S4_ID() As Integer
        Get
            Return Me.m_T3S4_ID
        End Get

        Set(ByVal value As Integer)
            Me.m_T3S4_ID = value
        End Set
    End Property

    Public Property _NeedTotals() As Boolean
        Get
            Return Me.m_NeedTotals
        End Get

        Set(ByVal value As Boolean)
            Me.m_NeedTotals = value
        End Set
    End Property

    Public Property _InitRecordMethod() As String
        Get
            Return Me.m_InitRecordMethod
        End Get

        Set(ByVal value As String)
            Me.m_InitRecordMethod = value
        End Set
    End Property

    ''' <summary>
    ''' _Payments is stored independently of the line amounts. Setting it to 100 leaves every line
    ''' property unchanged.
    ''' </summary>
    Public Property _Payments() As Decimal
        Get
            Return Me.m_Payments
        End Get

        Set(ByVal value As Decimal)
            Me.m_Payments = value
        End Set
    End Property

    ''' <summary>
    ''' Each line property wraps only its own field. Setting _Line6 to 5 and then reading _Line1
    ''' still gives whatever _Line1 held before.
    ''' </summary>
    Public Property _Line6() As Decimal
        Get
            Return Me.m_Line6
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line6 = value
        End Set
    End Property

    Public Property _Line1() As Decimal
        Get
            Return Me.m_Line1
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line1 = value
        End Set
    End Property

    Public Property _Line13() As Decimal
        Get
            Return Me.m_Line13
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line13 = value
        End Set
    End Property

    Public Property _Line10() As Decimal
        Get
            Return Me.m_Line10
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line10 = value
        End Set
    End Property

    Public Property _Line9() As Decimal
        Get
            Return Me.m_Line9
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line9 = value
        End Set
    End Property

    Public Property _Line8() As Decimal
        Get
            Return Me.m_Line8
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line8 = value
        End Set
    End Property

    Public Property _Line7() As Decimal
        Get
            Return Me.m_Line7
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line7 = value
        End Set
    End Property

    Public Property _Line5() As Decimal
        Get
            Return Me.m_Line5
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line5 = value
        End Set
    End Property

    Public Property _Line4() As Decimal
        Get
            Return Me.m_Line4
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line4 = value
        End Set
    End Property

    Public Property _Line3() As Decimal
        Get
            Return Me.m_Line3
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line3 = value
        End Set
    End Property

    Public Property _Line14() As Decimal
        Get
            Return Me.m_Line14
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line14 = value
        End Set
    End Property

    Public Property _Line12() As Decimal
        Get
            Return Me.m_Line12
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line12 = value
        End Set
    End Property

    Public Property _Line11() As Decimal
        Get
            Return Me.m_Line11
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line11 = value
        End Set
    End Property

    Public Property _Line2() As Decimal
        Get
            Return Me.m_Line2
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line2 = value
        End Set
    End Property

    Public Property _Line21() As Decimal
        Get
            Return Me.m_Line21
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line21 = value
        End Set
    End Property

    Public Property _Line26() As Decimal
        Get
            Return Me.m_Line26
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line26 = value
        End Set
    End Property

    Public Property _Line23() As Decimal
        Get
            Return Me.m_Line23
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line23 = value
        End Set
    End Property

    Public Property _Line22() As Decimal
        Get
            Return Me.m_Line22
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line22 = value
        End Set
    End Property

    Public Property _Line20() As Decimal
        Get
            Return Me.m_Line20
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line20 = value
        End Set
    End Property

    Public Property _Line19() As Decimal
        Get
            Return Me.m_Line19
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line19 = value
        End Set
    End Property

    Public Property _Line18() As Decimal
        Get
            Return Me.m_Line18
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line18 = value
        End Set
    End Property

    Public Property _Line17() As Decimal
        Get
            Return Me.m_Line17
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line17 = value
        End Set
    End Property

    ''' <summary>
    ''' _Line16x and _Line16 are separate properties with separate fields, so a value written to one
    ''' is never visible through the other.
    ''' </summary>
    Public Property _Line16x() As Decimal
        Get
            Return Me.m_Line16x
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line16x = value
        End Set
    End Property

    Public Property _Line28() As Decimal
        Get
            Return Me.m_Line28
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line28 = value
        End Set
    End Property

    Public Property _Line27() As Decimal
        Get
            Return Me.m_Line27
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line27 = value
        End Set
    End Property

    Public Property _Line25() As Decimal
        Get
            Return Me.m_Line25
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line25 = value
        End Set
    End Property

    Public Property _Line24() As Decimal
        Get
            Return Me.m_Line24
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line24 = value
        End Set
    End Property

    Public Property _Line16() As Decimal
        Get
            Return Me.m_Line16
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line16 = value
        End Set
    End Property

    Public Property _Line15x() As Decimal
        Get
            Return Me.m_Line15x
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line15x = value
        End Set
    End Property

    Public Property _Line15() As Decimal
        Get
            Return Me.m_Line15
        End Get

        Set(ByVal value As Decimal)
            Me.m_Line15 = value
        End Set
    End Property

    ''' <summary>
    ''' _Year reads 0 after InitFields, the same value a new instance starts with.
    ''' </summary>
    Public Property _Year() As Integer
        Get
            Return Me.m_Year
        End Get

        Set(ByVal value As Integer)
            Me.m_Year = value
        End Set
    End Property

    Public Property _ToBePrinted() As Boolean
        Get
            Return Me.m_ToBePrinted
        End Get

        Set(ByVal value As Boolean)
            Me.m_ToBePrinted = value
        End Set
    End Property

    ''' <summary>
    ''' Friend limits calls to code in the same assembly. Every field except m_T3S4_ID is
    ''' overwritten: strings become empty, amounts and the year become 0, and flags become False.
    ''' The result is the same blank record whatever the instance held before, apart from the id.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are set to an empty string rather than left as Nothing, so callers can read
        ' string properties after a reset without a Nothing check.
        Me.m_CompanyNumber = ""
        Me.m_Overrides = ""
        Me.m_NeedTotals = False
        Me.m_InitRecordMethod = ""
        ' The integer literal 0 widens to Decimal 0 on assignment, so every amount reads as
        ' exactly zero.
        Me.m_Payments = 0
        Me.m_Line6 = 0
        Me.m_Line1 = 0
        Me.m_Line13 = 0
        Me.m_Line10 = 0
        Me.m_Line9 = 0
        Me.m_Line8 = 0
        Me.m_Line7 = 0
        Me.m_Line5 = 0
        Me.m_Line4 = 0
        Me.m_Line3 = 0
        Me.m_Line14 = 0
        Me.m_Line12 = 0
        Me.m_Line11 = 0
        Me.m_Line2 = 0
        Me.m_Line21 = 0
        Me.m_Line26 = 0
        Me.m_Line23 = 0
        Me.m_Line22 = 0
        Me.m_Line20 = 0
        Me.m_Line19 = 0
        Me.m_Line18 = 0
        Me.m_Line17 = 0
        ' The x-suffixed fields need their own reset lines. Resetting m_Line16 leaves m_Line16x
        ' untouched.
        Me.m_Line16x = 0
        Me.m_Line28 = 0
        Me.m_Line27 = 0
        Me.m_Line25 = 0
        Me.m_Line24 = 0
        Me.m_Line16 = 0
        Me.m_Line15x = 0
        Me.m_Line15 = 0
        ' The year is cleared along with the amounts, so a reused instance carries no year from
        ' the previous record.
        Me.m_Year = 0
        ' Printing is switched off on reset, so the flag must be set again after InitFields for
        ' each record that needs it.
        Me.m_ToBePrinted = False
    End Sub
End Class
