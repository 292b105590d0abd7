''' <summary>
''' Plain value holder for one schedule record. No setter checks, trims or converts what it
''' receives, so negative amounts, empty names and any date are stored exactly as given. Until
''' InitFields runs, fields hold the language defaults: Nothing for strings, zero for numbers,
''' Date.MinValue for dates and False for flags. Nothing in this class calls InitFields itself.
''' </summary>
Public Class T3S1A_Schedule_Fields : Inherits Crud


    ''' <summary>
    ''' Returns exactly the reference last stored. .NET strings are immutable, so no later change
    ''' made through another variable can alter what this property reads back.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return Me.m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' Leading and trailing spaces are kept, so "  12" and "12" are stored as two different
            ' values and compare unequal with =.
            Me.m_CompanyNumber = Value
        End Set
    End Property
    Private m_CompanyNumber As String

    ''' <summary>
    ''' Holds free text of any length. Under VB's default Option Compare Binary, = compares case by
    ''' case, so "X" and "x" stored here are not equal.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return Me.m_Overrides
        End Get
        Set(ByVal Value As String)
            Me.m_Overrides = Value
        End Set
    End Property
    Private m_Overrides As String

    ''' <summary>
    ''' InitFields never assigns this field, so a reset keeps whatever value it already held.
    ''' </summary>
    Public Property T3S1A_ID() As Integer
        Get
            Return Me.m_T3S1A_ID
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted, including 0 and negatives. A new instance also starts at 0,
            ' so the value alone cannot tell an id that was never assigned from one set to 0.
            Me.m_T3S1A_ID = Value
        End Set
    End Property
    Private m_T3S1A_ID As Integer

    ''' <summary>
    ''' Reads False both as the language default and after InitFields, so a fresh object and a reset
    ''' one agree here. The date fields differ in this respect.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return Me.m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            Me.m_NeedTotals = Value
        End Set
    End Property
    Private m_NeedTotals As Boolean

    ''' <summary>
    ''' Stores text only. Nothing in this class looks the value up or invokes anything by it.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            Return Me.m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            Me.m_InitRecordMethod = Value
        End Set
    End Property
    Private m_InitRecordMethod As String

    ''' <summary>
    ''' Amounts are Decimal, which stores base-ten fractions exactly. Adding 0.10 and 0.20 gives
    ''' exactly 0.30, and long running sums pick up no binary rounding drift.
    ''' </summary>
    Public Property _Payments() As Decimal
        Get
            ' Returns a copy of the Decimal, so changing the returned value leaves the field
            ' alone. A statement such as x._Payments += 5D still works, because VB reads through
            ' this getter, adds, and writes the sum back through the setter.
            Return Me.m_Payments
        End Get
        Set(ByVal Value As Decimal)
            ' The setter itself cannot fail. Decimal arithmetic in the caller that passes about
            ' 7.9 × 10^28 throws OverflowException before any value gets here.
            Me.m_Payments = Value
        End Set
    End Property
    Private m_Payments As Decimal

    ''' <summary>
    ''' The plain _Line1, _Line2 and _Line3 amounts are separate fields. None is computed from
    ''' another, and the grid cells are not summed into them, so any total must be set by the
    ''' caller.
    ''' </summary>
    Public Property _Line3() As Decimal
        Get
            Return Me.m_Line3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3 = Value
        End Set
    End Property
    Private m_Line3 As Decimal

    Public Property _Line1MFUOc2() As Decimal
        Get
            Return Me.m_Line1MFUOc2
        End Get
        Set(ByVal Value As Decimal)
            ' Stores the value unrounded. A Decimal keeps its scale, so 12.50 is held with two
            ' places and prints as 12.50, not 12.5.
            Me.m_Line1MFUOc2 = Value
        End Set
    End Property
    Private m_Line1MFUOc2 As Decimal

    Public Property _Line2MFUOc2() As Decimal
        Get
            Return Me.m_Line2MFUOc2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2MFUOc2 = Value
        End Set
    End Property
    Private m_Line2MFUOc2 As Decimal

    Public Property _Line3MFUOc2() As Decimal
        Get
            Return Me.m_Line3MFUOc2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3MFUOc2 = Value
        End Set
    End Property
    Private m_Line3MFUOc2 As Decimal

    Public Property _Line4MFUOc2() As Decimal
        Get
            Return Me.m_Line4MFUOc2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4MFUOc2 = Value
        End Set
    End Property
    Private m_Line4MFUOc2 As Decimal

    ''' <summary>
    ''' The digits in this name are part of the identifier. No code in this class relates this field
    ''' to the numbered lines or the grid cells.
    ''' </summary>
    Public Property _Line1511() As Decimal
        Get
            Return Me.m_Line1511
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1511 = Value
        End Set
    End Property
    Private m_Line1511 As Decimal

    ''' <summary>
    ''' First of the BDPO c2 cells. Like every grid cell, it accepts any Decimal, including
    ''' negatives, and is reset to 0D by InitFields.
    ''' </summary>
    Public Property _Line1BDPOc2() As Decimal
        Get
            Return Me.m_Line1BDPOc2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1BDPOc2 = Value
        End Set
    End Property
    Private m_Line1BDPOc2 As Decimal

    Public Property _Line2BDPOc2() As Decimal
        Get
            Return Me.m_Line2BDPOc2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2BDPOc2 = Value
        End Set
    End Property
    Private m_Line2BDPOc2 As Decimal

    Public Property _Line3BDPOc2() As Decimal
        Get
            Return Me.m_Line3BDPOc2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3BDPOc2 = Value
        End Set
    End Property
    Private m_Line3BDPOc2 As Decimal
     
    Public Property _Line4BDPOc2() As Decimal
        Get
            Return Me.m_Line4BDPOc2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4BDPOc2 = Value
        End Set
    End Property
    Private m_Line4BDPOc2 As Decimal

    Public Property _Line1BDPOc3() As Decimal
        Get
            Return Me.m_Line1BDPOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1BDPOc3 = Value
        End Set
    End Property
    Private m_Line1BDPOc3 As Decimal

    Public Property _Line2BDPOc3() As Decimal
        Get
            Return Me.m_Line2BDPOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2BDPOc3 = Value
        End Set
    End Property
    Private m_Line2BDPOc3 As Decimal

    Public Property _Line3BDPOc3() As Decimal
        Get
            Return Me.m_Line3BDPOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3BDPOc3 = Value
        End Set
    End Property
    Private m_Line3BDPOc3 As Decimal

    Public Property _Line4BDPOc3() As Decimal
        Get
            Return Me.m_Line4BDPOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4BDPOc3 = Value
        End Set
    End Property
    Private m_Line4BDPOc3 As Decimal

    Public Property _Line1BDPOc4() As Decimal
        Get
            Return Me.m_Line1BDPOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1BDPOc4 = Value
        End Set
    End Property
    Private m_Line1BDPOc4 As Decimal

    Public Property _Line2BDPOc4() As Decimal
        Get
            Return Me.m_Line2BDPOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2BDPOc4 = Value
        End Set
    End Property
    Private m_Line2BDPOc4 As Decimal

    Public Property _Line3BDPOc4() As Decimal
        Get
            Return Me.m_Line3BDPOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3BDPOc4 = Value
        End Set
    End Property
    Private m_Line3BDPOc4 As Decimal

    Public Property _Line4BDPOc4() As Decimal
        Get
            Return Me.m_Line4BDPOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4BDPOc4 = Value
        End Set
    End Property
    Private m_Line4BDPOc4 As Decimal

    ''' <summary>
    ''' The c7 cells of the BDPO group are declared before the c5 and c6 ones. Declaration order has
    ''' no effect here, since each property reaches only its own field.
    ''' </summary>
    Public Property _Line1BDPOc7() As Decimal
        Get
            Return Me.m_Line1BDPOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1BDPOc7 = Value
        End Set
    End Property
    Private m_Line1BDPOc7 As Decimal

    Public Property _Line2BDPOc7() As Decimal
        Get
            Return Me.m_Line2BDPOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2BDPOc7 = Value
        End Set
    End Property
    Private m_Line2BDPOc7 As Decimal

    Public Property _Line3BDPOc7() As Decimal
        Get
            Return Me.m_Line3BDPOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3BDPOc7 = Value
        End Set
    End Property
    Private m_Line3BDPOc7 As Decimal

    Public Property _Line4BDPOc7() As Decimal
        Get
            Return Me.m_Line4BDPOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4BDPOc7 = Value
        End Set
    End Property
    Private m_Line4BDPOc7 As Decimal

    ''' <summary>
    ''' Another number-suffixed amount, independent of _Line1511, _Line1512 and _Line1521. Each of
    ''' these is read and written on its own.
    ''' </summary>
    Public Property _Line1522() As Decimal
        Get
            Return Me.m_Line1522
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1522 = Value
        End Set
    End Property
    Private m_Line1522 As Decimal

    ''' <summary>
    ''' Set and read on its own. Assigning _Line1 or _Line3 never changes this value.
    ''' </summary>
    Public Property _Line2() As Decimal
        Get
            Return Me.m_Line2
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2 = Value
        End Set
    End Property
    Private m_Line2 As Decimal

    Public Property _Line4BDPOc8() As Decimal
        Get
            Return Me.m_Line4BDPOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4BDPOc8 = Value
        End Set
    End Property
    Private m_Line4BDPOc8 As Decimal

    Public Property _Line3BDPOc8() As Decimal
        Get
            Return Me.m_Line3BDPOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3BDPOc8 = Value
        End Set
    End Property
    Private m_Line3BDPOc8 As Decimal

    Public Property _Line2BDPOc8() As Decimal
        Get
            Return Me.m_Line2BDPOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2BDPOc8 = Value
        End Set
    End Property
    Private m_Line2BDPOc8 As Decimal

    Public Property _Line1BDPOc8() As Decimal
        Get
            Return Me.m_Line1BDPOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1BDPOc8 = Value
        End Set
    End Property
    Private m_Line1BDPOc8 As Decimal

    Public Property _Line3MFUOc8() As Decimal
        Get
            Return Me.m_Line3MFUOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3MFUOc8 = Value
        End Set
    End Property
    Private m_Line3MFUOc8 As Decimal

    Public Property _Line4MFUOc8() As Decimal
        Get
            Return Me.m_Line4MFUOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4MFUOc8 = Value
        End Set
    End Property
    Private m_Line4MFUOc8 As Decimal

    ''' <summary>
    ''' Zero after InitFields. Before the first reset it is also zero, because Decimal defaults to
    ''' 0D.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return Me.m_Line1
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1 = Value
        End Set
    End Property
    Private m_Line1 As Decimal

    ''' <summary>
    ''' Stored exactly as given. No rounding to cents happens here, so 1.005 stays 1.005.
    ''' </summary>
    Public Property _Line1512() As Decimal
        Get
            Return Me.m_Line1512
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1512 = Value
        End Set
    End Property
    Private m_Line1512 As Decimal
   
    Public Property _Line4MFUOc7() As Decimal
        Get
            Return Me.m_Line4MFUOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4MFUOc7 = Value
        End Set
    End Property
    Private m_Line4MFUOc7 As Decimal

    Public Property _Line3MFUOc7() As Decimal
        Get
            Return Me.m_Line3MFUOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3MFUOc7 = Value
        End Set
    End Property
    Private m_Line3MFUOc7 As Decimal

    Public Property _Line2MFUOc7() As Decimal
        Get
            Return Me.m_Line2MFUOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2MFUOc7 = Value
        End Set
    End Property
    Private m_Line2MFUOc7 As Decimal

    Public Property _Line2MFUOc8() As Decimal
        Get
            Return Me.m_Line2MFUOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2MFUOc8 = Value
        End Set
    End Property
    Private m_Line2MFUOc8 As Decimal

    Public Property _Line1MFUOc8() As Decimal
        Get
            Return Me.m_Line1MFUOc8
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1MFUOc8 = Value
        End Set
    End Property
    Private m_Line1MFUOc8 As Decimal

    Public Property _Line1MFUOc7() As Decimal
        Get
            Return Me.m_Line1MFUOc7
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1MFUOc7 = Value
        End Set
    End Property
    Private m_Line1MFUOc7 As Decimal
    
    ''' <summary>
    ''' Adding the four c5 cells of a group, say 10.25 + 0 + 3.10 + 0.65, gives exactly 14.00 in
    ''' Decimal. Cells left at zero after a reset add nothing to the sum.
    ''' </summary>
    Public Property _Line1MFUOc5() As Decimal
        Get
            Return Me.m_Line1MFUOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1MFUOc5 = Value
        End Set
    End Property
    Private m_Line1MFUOc5 As Decimal

    Public Property _Line2MFUOc5() As Decimal
        Get
            Return Me.m_Line2MFUOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2MFUOc5 = Value
        End Set
    End Property
    Private m_Line2MFUOc5 As Decimal

    Public Property _Line3MFUOc5() As Decimal
        Get
            Return Me.m_Line3MFUOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3MFUOc5 = Value
        End Set
    End Property
    Private m_Line3MFUOc5 As Decimal

    Public Property _Line4MFUOc5() As Decimal
        Get
            Return Me.m_Line4MFUOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4MFUOc5 = Value
        End Set
    End Property
    Private m_Line4MFUOc5 As Decimal

    Public Property _Line1BDPOc5() As Decimal
        Get
            Return Me.m_Line1BDPOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1BDPOc5 = Value
        End Set
    End Property
    Private m_Line1BDPOc5 As Decimal

    Public Property _Line2BDPOc5() As Decimal
        Get
            Return Me.m_Line2BDPOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2BDPOc5 = Value
        End Set
    End Property
    Private m_Line2BDPOc5 As Decimal

    Public Property _Line3BDPOc5() As Decimal
        Get
            Return Me.m_Line3BDPOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3BDPOc5 = Value
        End Set
    End Property
    Private m_Line3BDPOc5 As Decimal

    Public Property _Line4BDPOc5() As Decimal
        Get
            Return Me.m_Line4BDPOc5
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4BDPOc5 = Value
        End Set
    End Property
    Private m_Line4BDPOc5 As Decimal

    ''' <summary>
    ''' The BDPO c6 cells are declared in the order 4, 3, 1, 2. Each is still a separate field.
    ''' </summary>
    Public Property _Line4BDPOc6() As Decimal
        Get
            Return Me.m_Line4BDPOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4BDPOc6 = Value
        End Set
    End Property
    Private m_Line4BDPOc6 As Decimal

    Public Property _Line3BDPOc6() As Decimal
        Get
            Return Me.m_Line3BDPOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3BDPOc6 = Value
        End Set
    End Property
    Private m_Line3BDPOc6 As Decimal

    Public Property _Line1BDPOc6() As Decimal
        Get
            Return Me.m_Line1BDPOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1BDPOc6 = Value
        End Set
    End Property
    Private m_Line1BDPOc6 As Decimal

    Public Property _Line2BDPOc6() As Decimal
        Get
            Return Me.m_Line2BDPOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2BDPOc6 = Value
        End Set
    End Property
    Private m_Line2BDPOc6 As Decimal

    Public Property _Line4MFUOc6() As Decimal
        Get
            Return Me.m_Line4MFUOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4MFUOc6 = Value
        End Set
    End Property
    Private m_Line4MFUOc6 As Decimal

    Public Property _Line3MFUOc6() As Decimal
        Get
            Return Me.m_Line3MFUOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3MFUOc6 = Value
        End Set
    End Property
    Private m_Line3MFUOc6 As Decimal

    Public Property _Line2MFUOc6() As Decimal
        Get
            Return Me.m_Line2MFUOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2MFUOc6 = Value
        End Set
    End Property
    Private m_Line2MFUOc6 As Decimal

    Public Property _Line1MFUOc6() As Decimal
        Get
            Return Me.m_Line1MFUOc6
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1MFUOc6 = Value
        End Set
    End Property
    Private m_Line1MFUOc6 As Decimal

    ''' <summary>
    ''' The MFUO c4 cells are declared in line order 1 to 4, and InitFields resets them in that same
    ''' order.
    ''' </summary>
    Public Property _Line1MFUOc4() As Decimal
        Get
            Return Me.m_Line1MFUOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1MFUOc4 = Value
        End Set
    End Property
    Private m_Line1MFUOc4 As Decimal

    Public Property _Line2MFUOc4() As Decimal
        Get
            Return Me.m_Line2MFUOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2MFUOc4 = Value
        End Set
    End Property
    Private m_Line2MFUOc4 As Decimal

    Public Property _Line3MFUOc4() As Decimal
        Get
            Return Me.m_Line3MFUOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3MFUOc4 = Value
        End Set
    End Property
    Private m_Line3MFUOc4 As Decimal

    Public Property _Line4MFUOc4() As Decimal
        Get
            Return Me.m_Line4MFUOc4
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4MFUOc4 = Value
        End Set
    End Property
    Private m_Line4MFUOc4 As Decimal

    ''' <summary>
    ''' The MFUO c3 cells are declared in the order 2, 3, 1, 4, which InitFields mirrors.
    ''' </summary>
    Public Property _Line2MFUOc3() As Decimal
        Get
            Return Me.m_Line2MFUOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line2MFUOc3 = Value
        End Set
    End Property
    Private m_Line2MFUOc3 As Decimal

    Public Property _Line3MFUOc3() As Decimal
        Get
            Return Me.m_Line3MFUOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line3MFUOc3 = Value
        End Set
    End Property
    Private m_Line3MFUOc3 As Decimal

    Public Property _Line1MFUOc3() As Decimal
        Get
            Return Me.m_Line1MFUOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1MFUOc3 = Value
        End Set
    End Property
    Private m_Line1MFUOc3 As Decimal

    Public Property _Line4MFUOc3() As Decimal
        Get
            Return Me.m_Line4MFUOc3
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line4MFUOc3 = Value
        End Set
    End Property
    Private m_Line4MFUOc3 As Decimal

    ''' <summary>
    ''' The c1 columns are Integer rather than Decimal, like the Shares and FaceValue properties.
    ''' They hold whole numbers only, from -2,147,483,648 to 2,147,483,647. Putting a fractional
    ''' value here needs a conversion such as CInt, which rounds halves to the even neighbour: 2.5
    ''' becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Property _Line4MFUOc1() As Integer
        Get
            ' Multiplying this Integer by a Decimal widens the result to Decimal. For example, 3 *
            ' 12.345D yields 37.035D with nothing lost.
            Return Me.m_Line4MFUOc1
        End Get
        Set(ByVal Value As Integer)
            ' Under Option Strict Off, a Decimal assigned here is converted implicitly with the
            ' same round-half-to-even rule. Under Option Strict On, the conversion has to be
            ' written out.
            Me.m_Line4MFUOc1 = Value
        End Set
    End Property
    Private m_Line4MFUOc1 As Integer

    ''' <summary>
    ''' The name, c1 and shares fields of a line are separate. Nothing checks that they belong
    ''' together, and setting one leaves the others unchanged.
    ''' </summary>
    Public Property _Line4MFUOName() As String
        Get
            Return Me.m_Line4MFUOName
        End Get
        Set(ByVal Value As String)
            Me.m_Line4MFUOName = Value
        End Set
    End Property
    Private m_Line4MFUOName As String

    Public Property _Line3MFUOc1() As Integer
        Get
            Return Me.m_Line3MFUOc1
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line3MFUOc1 = Value
        End Set
    End Property
    Private m_Line3MFUOc1 As Integer

    Public Property _Line3MFUOName() As String
        Get
            Return Me.m_Line3MFUOName
        End Get
        Set(ByVal Value As String)
            Me.m_Line3MFUOName = Value
        End Set
    End Property
    Private m_Line3MFUOName As String

    ''' <summary>
    ''' Holds any string, including Nothing if assigned explicitly. InitFields replaces that with
    ''' "".
    ''' </summary>
    Public Property _Line1MFUOName() As String
        Get
            Return Me.m_Line1MFUOName
        End Get
        Set(ByVal Value As String)
            Me.m_Line1MFUOName = Value
        End Set
    End Property
    Private m_Line1MFUOName As String

    Public Property _Line1MFUOc1() As Integer
        Get
            Return Me.m_Line1MFUOc1
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line1MFUOc1 = Value
        End Set
    End Property
    Private m_Line1MFUOc1 As Integer

    Public Property _Line2MFUOName() As String
        Get
            Return Me.m_Line2MFUOName
        End Get
        Set(ByVal Value As String)
            Me.m_Line2MFUOName = Value
        End Set
    End Property
    Private m_Line2MFUOName As String

    Public Property _Line2MFUOc1() As Integer
        Get
            Return Me.m_Line2MFUOc1
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line2MFUOc1 = Value
        End Set
    End Property
    Private m_Line2MFUOc1 As Integer

    ''' <summary>
    ''' Whole shares only; fractional input is rounded as noted above the c1 columns.
    ''' </summary>
    Public Property _Line1MFUOShares() As Integer
        Get
            ' VB checks Integer arithmetic for overflow by default. Adding the four shares fields
            ' throws OverflowException once the total passes 2,147,483,647, for example
            ' 2,000,000,000 + 200,000,000. Widening to Long first gives 2,200,000,000.
            Return Me.m_Line1MFUOShares
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line1MFUOShares = Value
        End Set
    End Property
    Private m_Line1MFUOShares As Integer

    Public Property _Line2MFUOShares() As Integer
        Get
            Return Me.m_Line2MFUOShares
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line2MFUOShares = Value
        End Set
    End Property
    Private m_Line2MFUOShares As Integer

    Public Property _Line3MFUOShares() As Integer
        Get
            Return Me.m_Line3MFUOShares
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line3MFUOShares = Value
        End Set
    End Property
    Private m_Line3MFUOShares As Integer

    ''' <summary>
    ''' Stored as given, so negative share counts are kept. The setter has no lower bound.
    ''' </summary>
    Public Property _Line4MFUOShares() As Integer
        Get
            Return Me.m_Line4MFUOShares
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line4MFUOShares = Value
        End Set
    End Property
    Private m_Line4MFUOShares As Integer

    ''' <summary>
    ''' Integer like the other c1 cells. It reads 0 both on a new instance and after a reset.
    ''' </summary>
    Public Property _Line4BDPOc1() As Integer
        Get
            Return Me.m_Line4BDPOc1
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line4BDPOc1 = Value
        End Set
    End Property
    Private m_Line4BDPOc1 As Integer

    ''' <summary>
    ''' Integer, so a face value above 2,147,483,647 cannot be held, and converting a larger Decimal
    ''' into it throws OverflowException.
    ''' </summary>
    Public Property _Line3BDPOFaceValue() As Integer
        Get
            ' A face value of 0 reads the same as an unset one, both before and after InitFields.
            Return Me.m_Line3BDPOFaceValue
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line3BDPOFaceValue = Value
        End Set
    End Property
    Private m_Line3BDPOFaceValue As Integer

    ''' <summary>
    ''' Zero-length after a reset, but Nothing on a new instance. VB's = treats the two alike, while
    ''' Is Nothing does not.
    ''' </summary>
    Public Property _Line3BDPOName() As String
        Get
            Return Me.m_Line3BDPOName
        End Get
        Set(ByVal Value As String)
            Me.m_Line3BDPOName = Value
        End Set
    End Property
    Private m_Line3BDPOName As String

    Public Property _Line3BDPOc1() As Integer
        Get
            Return Me.m_Line3BDPOc1
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line3BDPOc1 = Value
        End Set
    End Property
    Private m_Line3BDPOc1 As Integer

    ''' <summary>
    ''' A Date also carries a time of day, so two values for the same calendar day compare unequal
    ''' when their times differ.
    ''' </summary>
    Public Property _Line3BDPODate() As Date
        Get
            ' To compare calendar days only, use the Date member of the returned value, which
            ' drops the time. Then 14:30 and 09:00 on the same day compare equal.
            Return Me.m_Line3BDPODate
        End Get
        Set(ByVal Value As Date)
            ' Any Date is stored, including a time part and days before 1900. A real value can
            ' therefore be earlier than the reset value DateSerial(1900, 1, 1) and compare below
            ' it.
            Me.m_Line3BDPODate = Value
        End Set
    End Property
    Private m_Line3BDPODate As Date

    Public Property _Line2BDPOFaceValue() As Integer
        Get
            Return Me.m_Line2BDPOFaceValue
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line2BDPOFaceValue = Value
        End Set
    End Property
    Private m_Line2BDPOFaceValue As Integer

    Public Property _Line2BDPOName() As String
        Get
            Return Me.m_Line2BDPOName
        End Get
        Set(ByVal Value As String)
            Me.m_Line2BDPOName = Value
        End Set
    End Property
    Private m_Line2BDPOName As String

    Public Property _Line2BDPOc1() As Integer
        Get
            Return Me.m_Line2BDPOc1
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line2BDPOc1 = Value
        End Set
    End Property
    Private m_Line2BDPOc1 As Integer

    ''' <summary>
    ''' Follows the same time-of-day and reset rules as _Line3BDPODate.
    ''' </summary>
    Public Property _Line2BDPODate() As Date
        Get
            Return Me.m_Line2BDPODate
        End Get
        Set(ByVal Value As Date)
            Me.m_Line2BDPODate = Value
        End Set
    End Property
    Private m_Line2BDPODate As Date

    ''' <summary>
    ''' Also reset to 1 January 1900. After InitFields, all three BDPO dates hold the same value
    ''' until one is set.
    ''' </summary>
    Public Property _Line1BDPODate() As Date
        Get
            Return Me.m_Line1BDPODate
        End Get
        Set(ByVal Value As Date)
            Me.m_Line1BDPODate = Value
        End Set
    End Property
    Private m_Line1BDPODate As Date

    Public Property _Line1BDPOc1() As Integer
        Get
            Return Me.m_Line1BDPOc1
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line1BDPOc1 = Value
        End Set
    End Property
    Private m_Line1BDPOc1 As Integer

    Public Property _Line1BDPOName() As String
        Get
            Return Me.m_Line1BDPOName
        End Get
        Set(ByVal Value As String)
            Me.m_Line1BDPOName = Value
        End Set
    End Property
    Private m_Line1BDPOName As String

    ''' <summary>
    ''' Whole numbers only. Assigning 1000.5 through CInt stores 1000, because halves round to the
    ''' even neighbour.
    ''' </summary>
    Public Property _Line1BDPOFaceValue() As Integer
        Get
            Return Me.m_Line1BDPOFaceValue
        End Get
        Set(ByVal Value As Integer)
            Me.m_Line1BDPOFaceValue = Value
        End Set
    End Property
    Private m_Line1BDPOFaceValue As Integer

    ''' <summary>
    ''' Declared apart from the other number-suffixed amounts. InitFields still resets it to 0D with
    ''' the Nothing assignment it gives the Decimals.
    ''' </summary>
    Public Property _Line1521() As Decimal
        Get
            Return Me.m_Line1521
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Line1521 = Value
        End Set
    End Property
    Private m_Line1521 As Decimal

    ''' <summary>
    ''' A plain Integer with no range check, so 0, negative and five-digit values are all stored.
    ''' InitFields sets it to 0, which equals the language default.
    ''' </summary>
    Public Property _Year() As Integer
        Get
            Return Me.m_Year
        End Get
        Set(ByVal Value As Integer)
            Me.m_Year = Value
        End Set
    End Property
    Private m_Year As Integer

    ''' <summary>
    ''' False on a new instance and after every reset. Only an explicit set makes it True.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return Me.m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ToBePrinted = Value
        End Set
    End Property
    Private m_ToBePrinted As Boolean

    ''' <summary>
    ''' Free text like the names. It is Nothing until set or reset and "" after InitFields.
    ''' </summary>
    Public Property _Line4BDPOAddress() As String
        Get
            Return Me.m_Line4BDPOAddress
        End Get
        Set(ByVal Value As String)
            Me.m_Line4BDPOAddress = Value
        End Set
    End Property
    Private m_Line4BDPOAddress As String

    ''' <summary>
    ''' Puts every field except T3S1A_ID back to its blank value. Each assignment stands alone, so
    ''' their order does not matter. A field added to the class keeps its previous value across a
    ''' reset unless a line for it is added here. Friend limits callers to this assembly.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings become "" rather than Nothing, so after a reset callers can use Length or Trim
        ' on them without a null check. Before the first reset they are still Nothing.
        Me.m_CompanyNumber = ""
        ' VB's = treats Nothing and "" as equal, so a test written as = "" matches both before and
        ' after a reset. Is Nothing matches only before the first reset.
        Me.m_Overrides = ""
        ' The assignments follow the same order as the field declarations, skipping only T3S1A_ID.
        ' To check that a field is covered, walk both lists side by side.
        Me.m_NeedTotals = False
        Me.m_InitRecordMethod = ""
        ' Assigning Nothing to a Decimal stores its default, 0D, so every amount reads back as
        ' zero. That is the same result the Integer fields get from the explicit 0 further down.
        Me.m_Payments = Nothing
        ' From here on the Decimal amounts are reset one by one. Leaving any line out would let
        ' that cell carry its value from the previous record into the next.
        Me.m_Line3 = Nothing
        Me.m_Line1MFUOc2 = Nothing
        Me.m_Line2MFUOc2 = Nothing
        Me.m_Line3MFUOc2 = Nothing
        Me.m_Line4MFUOc2 = Nothing
        Me.m_Line1511 = Nothing
        Me.m_Line1BDPOc2 = Nothing
        Me.m_Line2BDPOc2 = Nothing
        Me.m_Line3BDPOc2 = Nothing
        Me.m_Line4BDPOc2 = Nothing
        Me.m_Line1BDPOc3 = Nothing
        Me.m_Line2BDPOc3 = Nothing
        Me.m_Line3BDPOc3 = Nothing
        Me.m_Line4BDPOc3 = Nothing
        Me.m_Line1BDPOc4 = Nothing
        Me.m_Line2BDPOc4 = Nothing
        Me.m_Line3BDPOc4 = Nothing
        Me.m_Line4BDPOc4 = Nothing
        Me.m_Line1BDPOc7 = Nothing
        Me.m_Line2BDPOc7 = Nothing
        Me.m_Line3BDPOc7 = Nothing
        Me.m_Line4BDPOc7 = Nothing
        ' Reset here with the grid cells. Its reset does not depend on the one for _Line1511 or
        ' _Line1512.
        Me.m_Line1522 = Nothing
        Me.m_Line2 = Nothing
        Me.m_Line4BDPOc8 = Nothing
        Me.m_Line3BDPOc8 = Nothing
        Me.m_Line2BDPOc8 = Nothing
        Me.m_Line1BDPOc8 = Nothing
        Me.m_Line3MFUOc8 = Nothing
        Me.m_Line4MFUOc8 = Nothing
        ' After this block every Decimal amount reads 0D, so a sum taken right after a reset gives
        ' 0 rather than values left from the previous record.
        Me.m_Line1 = Nothing
        Me.m_Line1512 = Nothing
        Me.m_Line4MFUOc7 = Nothing
        Me.m_Line3MFUOc7 = Nothing
        Me.m_Line2MFUOc7 = Nothing
        Me.m_Line2MFUOc8 = Nothing
        Me.m_Line1MFUOc8 = Nothing
        Me.m_Line1MFUOc7 = Nothing
        Me.m_Line1MFUOc5 = Nothing
        Me.m_Line2MFUOc5 = Nothing
        Me.m_Line3MFUOc5 = Nothing
        Me.m_Line4MFUOc5 = Nothing
        Me.m_Line1BDPOc5 = Nothing
        Me.m_Line2BDPOc5 = Nothing
        Me.m_Line3BDPOc5 = Nothing
        Me.m_Line4BDPOc5 = Nothing
        Me.m_Line4BDPOc6 = Nothing
        Me.m_Line3BDPOc6 = Nothing
        Me.m_Line1BDPOc6 = Nothing
        Me.m_Line2BDPOc6 = Nothing
        Me.m_Line4MFUOc6 = Nothing
        Me.m_Line3MFUOc6 = Nothing
        Me.m_Line2MFUOc6 = Nothing
        Me.m_Line1MFUOc6 = Nothing
        ' The MFUO c4 and c3 resets close the Decimal block. The Integer, string and Date fields
        ' that follow use explicit literals.
        Me.m_Line1MFUOc4 = Nothing
        Me.m_Line2MFUOc4 = Nothing
        Me.m_Line3MFUOc4 = Nothing
        Me.m_Line4MFUOc4 = Nothing
        Me.m_Line2MFUOc3 = Nothing
        Me.m_Line3MFUOc3 = Nothing
        Me.m_Line1MFUOc3 = Nothing
        Me.m_Line4MFUOc3 = Nothing
        ' The Integer columns are reset with an explicit 0, which stores the same value Nothing
        ' would.
        Me.m_Line4MFUOc1 = 0
        ' Names sit between their Integer neighbours, as in the declarations. Each one gets ""
        ' rather than 0.
        Me.m_Line4MFUOName = ""
        Me.m_Line3MFUOc1 = 0
        Me.m_Line3MFUOName = ""
        Me.m_Line1MFUOName = ""
        Me.m_Line1MFUOc1 = 0
        Me.m_Line2MFUOName = ""
        Me.m_Line2MFUOc1 = 0
        ' All four shares fields return to 0. A reset record therefore sums to 0 shares without
        ' any overflow risk.
        Me.m_Line1MFUOShares = 0
        Me.m_Line2MFUOShares = 0
        Me.m_Line3MFUOShares = 0
        Me.m_Line4MFUOShares = 0
        Me.m_Line4BDPOc1 = 0
        ' Face values are reset with an explicit 0. That is also what a new instance holds, so
        ' face values read the same whether or not InitFields has run.
        Me.m_Line3BDPOFaceValue = 0
        Me.m_Line3BDPOName = ""
        Me.m_Line3BDPOc1 = 0
        ' A blank date is midnight on 1 January 1900, not Date.MinValue, which is what Nothing
        ' would give. A test for an unset date has to compare with DateSerial(1900, 1, 1).
        ' Comparing with Nothing or Date.MinValue will not match after a reset, though it does
        ' match before the first one.
        Me.m_Line3BDPODate = DateSerial(1900, 1, 1)
        Me.m_Line2BDPOFaceValue = 0
        Me.m_Line2BDPOName = ""
        Me.m_Line2BDPOc1 = 0
        Me.m_Line2BDPODate = DateSerial(1900, 1, 1)
        Me.m_Line1BDPODate = DateSerial(1900, 1, 1)
        Me.m_Line1BDPOc1 = 0
        Me.m_Line1BDPOName = ""
        Me.m_Line1BDPOFaceValue = 0
        ' Placed among the Integer resets, but it is a Decimal. Nothing therefore gives it 0D.
        Me.m_Line1521 = Nothing
        ' Zero matches the Integer default, so _Year reads the same on a new instance and after a
        ' reset.
        Me.m_Year = 0
        ' ToBePrinted goes back to False. A record reused after a reset is not marked for printing
        ' until it is set again.
        Me.m_ToBePrinted = False
        ' This is the last assignment. The sub ends without touching T3S1A_ID, so the id survives
        ' any number of resets.
        Me.m_Line4BDPOAddress = ""
    End Sub

End Class
