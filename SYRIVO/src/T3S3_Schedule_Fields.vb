''' <summary>
''' Holds one schedule record for a company as plain in-memory state. It keeps a company number, an
''' integer identifier, a year, two flags, two free-text strings, a payments amount and a total. It
''' also keeps thirty-four numbered line amounts and, for each year from 1985 through 1991, four
''' amounts: net capital losses, reserves, taxable reserves and a lesser amount. Each public
''' property reads and writes exactly one private field with no validation, rounding or derived
''' value, so nothing here computes one line from another. InitFields sets the fields back to empty
''' strings, zero amounts and False flags, except the identifier, which keeps its value.
''' </summary>
Public Class T3S3_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' A new instance holds Nothing here, because String fields start as Nothing, and holds "" only
    ''' after InitFields runs. VB's = operator treats Nothing and "" as equal, but calling a member
    ''' such as Length on Nothing throws.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Exposed as _Overrides because a property named plainly Overrides would need brackets, as
    ''' Overrides is a VB keyword. The value is stored exactly as given and nothing in this class
    ''' parses it.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' InitFields never assigns this field, so it is the only one that keeps its value across a
    ''' reset. The only way it changes here is through the T3S3_ID setter.
    ''' </summary>
    Private m_T3S3_ID As Integer
    ''' <summary>
    ''' Only stored and returned here. No member of this class reads it to decide whether to sum
    ''' anything.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Stored as a plain string. Nothing here interprets its contents or checks it against a set of
    ''' values.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Stored independently of the numbered lines and of _Total. Setting it changes no other
    ''' amount.
    ''' </summary>
    Private m_Payments As Decimal
    ''' <summary>
    ''' The numbered line fields are not declared in numeric order: 34 down to 4 come first, then 31
    ''' down to 1, with 10 before 11 and 2 before 3. Find a line by its name, not by its position.
    ''' </summary>
    Private m_Line34 As Decimal
    Private m_Line33 As Decimal
    Private m_Line32 As Decimal
    Private m_Line27 As Decimal
    Private m_Line26 As Decimal
    Private m_Line24 As Decimal
    Private m_Line22 As Decimal
    Private m_Line19 As Decimal
    Private m_Line16 As Decimal
    Private m_Line15 As Decimal
    Private m_Line13 As Decimal
    Private m_Line12 As Decimal
    Private m_Line9 As Decimal
    Private m_Line6 As Decimal
    Private m_Line4 As Decimal
    ''' <summary>
    ''' Start of the second run of numbered lines. Together with the first run, every line from 1 to
    ''' 34 appears exactly once.
    ''' </summary>
    Private m_Line31 As Decimal
    Private m_Line30 As Decimal
    Private m_Line29 As Decimal
    Private m_Line28 As Decimal
    Private m_Line25 As Decimal
    Private m_Line23 As Decimal
    Private m_Line21 As Decimal
    Private m_Line20 As Decimal
    Private m_Line18 As Decimal
    Private m_Line17 As Decimal
    Private m_Line14 As Decimal
    Private m_Line10 As Decimal
    Private m_Line11 As Decimal
    Private m_Line8 As Decimal
    Private m_Line7 As Decimal
    Private m_Line5 As Decimal
    Private m_Line2 As Decimal
    Private m_Line3 As Decimal
    Private m_Line1 As Decimal
    ''' <summary>
    ''' From here each year from 1985 to 1991 has four amounts. The declaration order within and
    ''' across years is mixed, and 1985's lesser amount is declared last.
    ''' </summary>
    Private m_NetCapitalLossesOf1985 As Decimal
    Private m_TaxableReservesOf1985 As Decimal
    Private m_ReservesOf1985 As Decimal
    Private m_NetCapitalLossesOf1986 As Decimal
    Private m_ReservesOf1986 As Decimal
    Private m_TaxableReservesOf1986 As Decimal
    Private m_LesserAmountOf1986 As Decimal
    Private m_NetCapitalLossesOf1987 As Decimal
    Private m_ReservesOf1987 As Decimal
    Private m_TaxableReservesOf1987 As Decimal
    Private m_LesserAmountOf1987 As Decimal
    Private m_NetCapitalLossesOf1988 As Decimal
    Private m_ReservesOf1988 As Decimal
    Private m_TaxableReservesOf1988 As Decimal
    Private m_LesserAmountOf1988 As Decimal
    Private m_NetCapitalLossesOf1989 As Decimal
    Private m_NetCapitalLossesOf1990 As Decimal
    Private m_NetCapitalLossesOf1991 As Decimal
    Private m_ReservesOf1989 As Decimal
    Private m_ReservesOf1990 As Decimal
    Private m_ReservesOf1991 As Decimal
    Private m_LesserAmountOf1989 As Decimal
    Private m_LesserAmountOf1990 As Decimal
    Private m_LesserAmountOf1991 As Decimal
    ''' <summary>
    ''' Holds whatever value was last assigned. It is not kept in step with the numbered lines or
    ''' the yearly amounts.
    ''' </summary>
    Private m_Total As Decimal
    Private m_TaxableReservesOf1989 As Decimal
    Private m_TaxableReservesOf1990 As Decimal
    Private m_TaxableReservesOf1991 As Decimal
    Private m_LesserAmountOf1985 As Decimal
    ''' <summary>
    ''' A plain integer with no link to the year-named fields. Setting it to 1987 does not select or
    ''' change any of the 1987 amounts.
    ''' </summary>
    Private m_Year As Integer
    ''' <summary>
    ''' A flag stored for callers. Nothing in this class acts on it.
    ''' </summary>
    Private m_ToBePrinted As Boolean

#Region "Public Properties"
    ''' <summary>
    ''' The setter accepts Nothing. After that, the getter returns Nothing rather than "" until
    ''' InitFields runs again.
    ''' </summary>
    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' A direct pass-through to m_Overrides. Any string, including Nothing, is stored unchanged.
    ''' </summary>
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' This setter is the only path that changes the identifier, because InitFields leaves it
    ''' alone. For example, an instance set to 42 still returns 42 after a reset.
    ''' </summary>
    Public Property T3S3_ID As Integer
        Get
            Return m_T3S3_ID
        End Get
        Set(value As Integer)
            m_T3S3_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the flag directly. Assigning Nothing from VB code stores False.
    ''' </summary>
    Public Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored string exactly as set. No default applies until InitFields assigns "".
    ''' </summary>
    Public Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps the exact value given. Setting 1234.567 returns 1234.567, with no rounding to
    ''' two places.
    ''' </summary>
    Public Property _Payments As Decimal
        Get
            Return m_Payments
        End Get
        Set(value As Decimal)
            m_Payments = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores any Decimal, including negatives, with no range or sign check. The same
    ''' holds for every numbered line property below.
    ''' </summary>
    Public Property _Line34 As Decimal
        Get
            Return m_Line34
        End Get
        Set(value As Decimal)
            m_Line34 = value
        End Set
    End Property

    Public Property _Line33 As Decimal
        Get
            Return m_Line33
        End Get
        Set(value As Decimal)
            m_Line33 = value
        End Set
    End Property

    Public Property _Line32 As Decimal
        Get
            Return m_Line32
        End Get
        Set(value As Decimal)
            m_Line32 = value
        End Set
    End Property

    Public Property _Line27 As Decimal
        Get
            Return m_Line27
        End Get
        Set(value As Decimal)
            m_Line27 = value
        End Set
    End Property

    Public Property _Line26 As Decimal
        Get
            Return m_Line26
        End Get
        Set(value As Decimal)
            m_Line26 = value
        End Set
    End Property

    Public Property _Line24 As Decimal
        Get
            Return m_Line24
        End Get
        Set(value As Decimal)
            m_Line24 = value
        End Set
    End Property

    Public Property _Line22 As Decimal
        Get
            Return m_Line22
        End Get
        Set(value As Decimal)
            m_Line22 = value
        End Set
    End Property

    Public Property _Line19 As Decimal
        Get
            Return m_Line19
        End Get
        Set(value As Decimal)
            m_Line19 = value
        End Set
    End Property

    Public Property _Line16 As Decimal
        Get
            Return m_Line16
        End Get
        Set(value As Decimal)
            m_Line16 = value
        End Set
    End Property

    Public Property _Line15 As Decimal
        Get
            Return m_Line15
        End Get
        Set(value As Decimal)
            m_Line15 = value
        End Set
    End Property

    Public Property _Line13 As Decimal
        Get
            Return m_Line13
        End Get
        Set(value As Decimal)
            m_Line13 = value
        End Set
    End Property

    Public Property _Line12 As Decimal
        Get
            Return m_Line12
        End Get
        Set(value As Decimal)
            m_Line12 = value
        End Set
    End Property

    Public Property _Line9 As Decimal
        Get
            Return m_Line9
        End Get
        Set(value As Decimal)
            m_Line9 = value
        End Set
    End Property

    Public Property _Line6 As Decimal
        Get
            Return m_Line6
        End Get
        Set(value As Decimal)
            m_Line6 = value
        End Set
    End Property

    Public Property _Line4 As Decimal
        Get
            Return m_Line4
        End Get
        Set(value As Decimal)
            m_Line4 = value
        End Set
    End Property

    ''' <summary>
    ''' The line properties follow the field declaration order, so the second run of lines starts
    ''' here, at 31, just as the fields do.
    ''' </summary>
    Public Property _Line31 As Decimal
        Get
            Return m_Line31
        End Get
        Set(value As Decimal)
            m_Line31 = value
        End Set
    End Property

    Public Property _Line30 As Decimal
        Get
            Return m_Line30
        End Get
        Set(value As Decimal)
            m_Line30 = value
        End Set
    End Property

    Public Property _Line29 As Decimal
        Get
            Return m_Line29
        End Get
        Set(value As Decimal)
            m_Line29 = value
        End Set
    End Property

    Public Property _Line28 As Decimal
        Get
            Return m_Line28
        End Get
        Set(value As Decimal)
            m_Line28 = value
        End Set
    End Property

    Public Property _Line25 As Decimal
        Get
            Return m_Line25
        End Get
        Set(value As Decimal)
            m_Line25 = value
        End Set
    End Property

    Public Property _Line23 As Decimal
        Get
            Return m_Line23
        End Get
        Set(value As Decimal)
            m_Line23 = value
        End Set
    End Property

    Public Property _Line21 As Decimal
        Get
            Return m_Line21
        End Get
        Set(value As Decimal)
            m_Line21 = value
        End Set
    End Property

    Public Property _Line20 As Decimal
        Get
            Return m_Line20
        End Get
        Set(value As Decimal)
            m_Line20 = value
        End Set
    End Property

    Public Property _Line18 As Decimal
        Get
            Return m_Line18
        End Get
        Set(value As Decimal)
            m_Line18 = value
        End Set
    End Property

    Public Property _Line17 As Decimal
        Get
            Return m_Line17
        End Get
        Set(value As Decimal)
            m_Line17 = value
        End Set
    End Property

    Public Property _Line14 As Decimal
        Get
            Return m_Line14
        End Get
        Set(value As Decimal)
            m_Line14 = value
        End Set
    End Property

    Public Property _Line10 As Decimal
        Get
            Return m_Line10
        End Get
        Set(value As Decimal)
            m_Line10 = value
        End Set
    End Property

    Public Property _Line11 As Decimal
        Get
            Return m_Line11
        End Get
        Set(value As Decimal)
            m_Line11 = value
        End Set
    End Property

    Public Property _Line8 As Decimal
        Get
            Return m_Line8
        End Get
        Set(value As Decimal)
            m_Line8 = value
        End Set
    End Property

    Public Property _Line7 As Decimal
        Get
            Return m_Line7
        End Get
        Set(value As Decimal)
            m_Line7 = value
        End Set
    End Property

    Public Property _Line5 As Decimal
        Get
            Return m_Line5
        End Get
        Set(value As Decimal)
            m_Line5 = value
        End Set
    End Property

    ''' <summary>
    ''' _Line2 is declared before _Line3, following the field order. Order has no effect on
    ''' behaviour, because each property touches only its own field.
    ''' </summary>
    Public Property _Line2 As Decimal
        Get
            Return m_Line2
        End Get
        Set(value As Decimal)
            m_Line2 = value
        End Set
    End Property

    Public Property _Line3 As Decimal
        Get
            Return m_Line3
        End Get
        Set(value As Decimal)
            m_Line3 = value
        End Set
    End Property

    ''' <summary>
    ''' Setting _Line1 leaves _Total unchanged. For example, with _Total at 0, setting _Line1 to 100
    ''' still reads back a _Total of 0.
    ''' </summary>
    Public Property _Line1 As Decimal
        Get
            Return m_Line1
        End Get
        Set(value As Decimal)
            m_Line1 = value
        End Set
    End Property

    ''' <summary>
    ''' The yearly properties map one to one onto the yearly fields, and nothing links one year to
    ''' another. A 1985 value never feeds a 1986 one here.
    ''' </summary>
    Public Property _NetCapitalLossesOf1985 As Decimal
        Get
            Return m_NetCapitalLossesOf1985
        End Get
        Set(value As Decimal)
            m_NetCapitalLossesOf1985 = value
        End Set
    End Property

    Public Property _TaxableReservesOf1985 As Decimal
        Get
            Return m_TaxableReservesOf1985
        End Get
        Set(value As Decimal)
            m_TaxableReservesOf1985 = value
        End Set
    End Property

    Public Property _ReservesOf1985 As Decimal
        Get
            Return m_ReservesOf1985
        End Get
        Set(value As Decimal)
            m_ReservesOf1985 = value
        End Set
    End Property

    Public Property _NetCapitalLossesOf1986 As Decimal
        Get
            Return m_NetCapitalLossesOf1986
        End Get
        Set(value As Decimal)
            m_NetCapitalLossesOf1986 = value
        End Set
    End Property

    Public Property _ReservesOf1986 As Decimal
        Get
            Return m_ReservesOf1986
        End Get
        Set(value As Decimal)
            m_ReservesOf1986 = value
        End Set
    End Property

    Public Property _TaxableReservesOf1986 As Decimal
        Get
            Return m_TaxableReservesOf1986
        End Get
        Set(value As Decimal)
            m_TaxableReservesOf1986 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no comparison made. _LesserAmountOf1986 is not computed from
    ''' _ReservesOf1986 or _TaxableReservesOf1986 in this class.
    ''' </summary>
    Public Property _LesserAmountOf1986 As Decimal
        Get
            Return m_LesserAmountOf1986
        End Get
        Set(value As Decimal)
            m_LesserAmountOf1986 = value
        End Set
    End Property

    Public Property _NetCapitalLossesOf1987 As Decimal
        Get
            Return m_NetCapitalLossesOf1987
        End Get
        Set(value As Decimal)
            m_NetCapitalLossesOf1987 = value
        End Set
    End Property

    Public Property _ReservesOf1987 As Decimal
        Get
            Return m_ReservesOf1987
        End Get
        Set(value As Decimal)
            m_ReservesOf1987 = value
        End Set
    End Property

    Public Property _TaxableReservesOf1987 As Decimal
        Get
            Return m_TaxableReservesOf1987
        End Get
        Set(value As Decimal)
            m_TaxableReservesOf1987 = value
        End Set
    End Property

    Public Property _LesserAmountOf1987 As Decimal
        Get
            Return m_LesserAmountOf1987
        End Get
        Set(value As Decimal)
            m_LesserAmountOf1987 = value
        End Set
    End Property

    Public Property _NetCapitalLossesOf1988 As Decimal
        Get
            Return m_NetCapitalLossesOf1988
        End Get
        Set(value As Decimal)
            m_NetCapitalLossesOf1988 = value
        End Set
    End Property

    Public Property _ReservesOf1988 As Decimal
        Get
            Return m_ReservesOf1988
        End Get
        Set(value As Decimal)
            m_ReservesOf1988 = value
        End Set
    End Property

    Public Property _TaxableReservesOf1988 As Decimal
        Get
            Return m_TaxableReservesOf1988
        End Get
        Set(value As Decimal)
            m_TaxableReservesOf1988 = value
        End Set
    End Property

    Public Property _LesserAmountOf1988 As Decimal
        Get
            Return m_LesserAmountOf1988
        End Get
        Set(value As Decimal)
            m_LesserAmountOf1988 = value
        End Set
    End Property

    ''' <summary>
    ''' The 1989 to 1991 properties are grouped by kind rather than by year: three net capital
    ''' losses, then three reserves, then three lesser amounts. The taxable reserves for those years
    ''' come after _Total.
    ''' </summary>
    Public Property _NetCapitalLossesOf1989 As Decimal
        Get
            Return m_NetCapitalLossesOf1989
        End Get
        Set(value As Decimal)
            m_NetCapitalLossesOf1989 = value
        End Set
    End Property

    Public Property _NetCapitalLossesOf1990 As Decimal
        Get
            Return m_NetCapitalLossesOf1990
        End Get
        Set(value As Decimal)
            m_NetCapitalLossesOf1990 = value
        End Set
    End Property

    Public Property _NetCapitalLossesOf1991 As Decimal
        Get
            Return m_NetCapitalLossesOf1991
        End Get
        Set(value As Decimal)
            m_NetCapitalLossesOf1991 = value
        End Set
    End Property

    Public Property _ReservesOf1989 As Decimal
        Get
            Return m_ReservesOf1989
        End Get
        Set(value As Decimal)
            m_ReservesOf1989 = value
        End Set
    End Property

    Public Property _ReservesOf1990 As Decimal
        Get
            Return m_ReservesOf1990
        End Get
        Set(value As Decimal)
            m_ReservesOf1990 = value
        End Set
    End Property

    Public Property _ReservesOf1991 As Decimal
        Get
            Return m_ReservesOf1991
        End Get
        Set(value As Decimal)
            m_ReservesOf1991 = value
        End Set
    End Property

    Public Property _LesserAmountOf1989 As Decimal
        Get
            Return m_LesserAmountOf1989
        End Get
        Set(value As Decimal)
            m_LesserAmountOf1989 = value
        End Set
    End Property

    Public Property _LesserAmountOf1990 As Decimal
        Get
            Return m_LesserAmountOf1990
        End Get
        Set(value As Decimal)
            m_LesserAmountOf1990 = value
        End Set
    End Property

    Public Property _LesserAmountOf1991 As Decimal
        Get
            Return m_LesserAmountOf1991
        End Get
        Set(value As Decimal)
            m_LesserAmountOf1991 = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the last assigned value only. Callers that change lines must set this themselves if
    ''' they want the total to match.
    ''' </summary>
    Public Property _Total As Decimal
        Get
            Return m_Total
        End Get
        Set(value As Decimal)
            m_Total = value
        End Set
    End Property

    ''' <summary>
    ''' Placed after _Total in declaration order, but it behaves like every other yearly property,
    ''' with a direct read and write of its own field.
    ''' </summary>
    Public Property _TaxableReservesOf1989 As Decimal
        Get
            Return m_TaxableReservesOf1989
        End Get
        Set(value As Decimal)
            m_TaxableReservesOf1989 = value
        End Set
    End Property

    Public Property _TaxableReservesOf1990 As Decimal
        Get
            Return m_TaxableReservesOf1990
        End Get
        Set(value As Decimal)
            m_TaxableReservesOf1990 = value
        End Set
    End Property

    Public Property _TaxableReservesOf1991 As Decimal
        Get
            Return m_TaxableReservesOf1991
        End Get
        Set(value As Decimal)
            m_TaxableReservesOf1991 = value
        End Set
    End Property

    ''' <summary>
    ''' The 1985 lesser amount comes last among the yearly properties. It has a plain getter and
    ''' setter like the rest.
    ''' </summary>
    Public Property _LesserAmountOf1985 As Decimal
        Get
            Return m_LesserAmountOf1985
        End Get
        Set(value As Decimal)
            m_LesserAmountOf1985 = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer, including 0 or negative values, with no range check. A value of 0 is
    ''' also what InitFields leaves behind.
    ''' </summary>
    Public Property _Year As Integer
        Get
            Return m_Year
        End Get
        Set(value As Integer)
            m_Year = value
        End Set
    End Property

    ''' <summary>
    ''' A direct pass-through to m_ToBePrinted, with no side effects when set.
    ''' </summary>
    Public Property _ToBePrinted As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Friend scope limits callers to the same assembly. It resets every field except m_T3S3_ID in
    ''' one pass. Afterwards, for example, _Line5 returns 0D, _NeedTotals returns False,
    ''' _CompanyNumber returns "" and T3S3_ID keeps its earlier value.
    ''' </summary>
    Friend Sub InitFields()
        ' Assigning "" rather than Nothing means string members can be called on the value after a
        ' reset without a null check.
        m_CompanyNumber = ""        'Char
        m_Overrides = ""            'Char
        ' In VB, assigning Nothing to a Boolean stores its default, False.
        m_NeedTotals = Nothing        'Boolean
        m_InitRecordMethod = ""     'Char
        ' Assigning Nothing to a Decimal stores 0D. After a reset, an amount that was never
        ' entered cannot be told apart from one entered as zero.
        m_Payments = Nothing        'Money
        ' Every numbered line is cleared in the same mixed order as the declarations. Skipping one
        ' here would leave its old value in place after a reset.
        m_Line34 = Nothing          'Money
        m_Line33 = Nothing          'Money
        m_Line32 = Nothing          'Money
        m_Line27 = Nothing          'Money
        m_Line26 = Nothing          'Money
        m_Line24 = Nothing          'Money
        m_Line22 = Nothing          'Money
        m_Line19 = Nothing          'Money
        m_Line16 = Nothing          'Money
        m_Line15 = Nothing          'Money
        m_Line13 = Nothing          'Money
        m_Line12 = Nothing          'Money
        m_Line9 = Nothing           'Money
        m_Line6 = Nothing           'Money
        m_Line4 = Nothing           'Money
        m_Line31 = Nothing          'Money
        m_Line30 = Nothing          'Money
        m_Line29 = Nothing          'Money
        m_Line28 = Nothing          'Money
        m_Line25 = Nothing          'Money
        m_Line23 = Nothing          'Money
        m_Line21 = Nothing          'Money
        m_Line20 = Nothing          'Money
        m_Line18 = Nothing          'Money
        m_Line17 = Nothing          'Money
        m_Line14 = Nothing          'Money
        m_Line10 = Nothing          'Money
        m_Line11 = Nothing          'Money
        m_Line8 = Nothing           'Money
        m_Line7 = Nothing           'Money
        m_Line5 = Nothing           'Money
        m_Line2 = Nothing           'Money
        m_Line3 = Nothing           'Money
        m_Line1 = Nothing           'Money
        ' All twenty-eight yearly amounts are cleared, four for each year from 1985 to 1991,
        ' including the 1985 lesser amount further down.
        m_NetCapitalLossesOf1985 = Nothing  'Money
        m_TaxableReservesOf1985 = Nothing   'Money
        m_ReservesOf1985 = Nothing  'Money
        m_NetCapitalLossesOf1986 = Nothing  'Money
        m_ReservesOf1986 = Nothing  'Money
        m_TaxableReservesOf1986 = Nothing   'Money
        m_LesserAmountOf1986 = Nothing      'Money
        m_NetCapitalLossesOf1987 = Nothing  'Money
        m_ReservesOf1987 = Nothing  'Money
        m_TaxableReservesOf1987 = Nothing   'Money
        m_LesserAmountOf1987 = Nothing      'Money
        m_NetCapitalLossesOf1988 = Nothing  'Money
        m_ReservesOf1988 = Nothing  'Money
        m_TaxableReservesOf1988 = Nothing   'Money
        m_LesserAmountOf1988 = Nothing      'Money
        m_NetCapitalLossesOf1989 = Nothing  'Money
        m_NetCapitalLossesOf1990 = Nothing  'Money
        m_NetCapitalLossesOf1991 = Nothing  'Money
        m_ReservesOf1989 = Nothing  'Money
        m_ReservesOf1990 = Nothing  'Money
        m_ReservesOf1991 = Nothing  'Money
        m_LesserAmountOf1989 = Nothing      'Money
        m_LesserAmountOf1990 = Nothing      'Money
        m_LesserAmountOf1991 = Nothing      'Money
        ' Cleared alongside the other amounts rather than recomputed, so it reads 0 until a caller
        ' sets it.
        m_Total = Nothing           'Money
        m_TaxableReservesOf1989 = Nothing   'Money
        m_TaxableReservesOf1990 = Nothing   'Money
        m_TaxableReservesOf1991 = Nothing   'Money
        m_LesserAmountOf1985 = Nothing      'Money
        ' Nothing assigned to an Integer stores 0, so _Year reads 0 after a reset.
        m_Year = Nothing            'Integer
        ' The last field reset. ToBePrinted becomes False, the same as its value on a newly
        ' created instance.
        m_ToBePrinted = Nothing     'Boolean
    End Sub
End Class
