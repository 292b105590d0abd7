''' <summary>
''' This class holds one schedule record, with four columns of amounts for each numbered line. Every
''' property is a plain get and set over its field, with no validation and no computed values. Any
''' total or cross-line figure must be worked out and assigned by the caller.
''' </summary>
Public Class T3S9_Schedule_Fields
    Inherits Crud


#Region "Variable Declarations"

    ''' <summary>
    ''' Any string can be stored here, including Nothing, with no length or format check. Strings in
    ''' .NET are immutable, so a caller that later assigns a new string to its own variable does not
    ''' change the value held here.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Held as one opaque string. Nothing in this class parses, splits or checks it, so any
    ''' structure inside it is set by the code that writes it and the code that reads it.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' This is the only field InitFields does not reset; it keeps whatever value was last assigned,
    ''' or 0 on a fresh instance.
    ''' </summary>
    Private m_T3S9_ID As Int32
    ''' <summary>
    ''' A fresh instance starts False, and InitFields sets it back to False. No member of this class
    ''' reads it, so its value changes nothing here.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Stored only. No member of this class branches on it, and InitFields clears it to "" with the
    ''' rest. A value assigned before InitFields is therefore gone afterwards.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' A single amount, not split into four columns like the numbered lines. It is not added to, or
    ''' taken from, any line field.
    ''' </summary>
    Private m_Payments As Decimal
    ''' <summary>
    ''' This flag and the one below are two separate Booleans for one yes/no answer. Nothing here
    ''' keeps them opposite, so both True or both False can be stored. After InitFields both are
    ''' False, so neither answer is chosen.
    ''' </summary>
    Private m_IncludeAmountsAttributedNo As Boolean
    ''' <summary>
    ''' Example: assigning True here leaves m_IncludeAmountsAttributedNo as it was. If that flag was
    ''' also True from an earlier assignment, the record now holds True for both.
    ''' </summary>
    Private m_IncludeAmountsAttributed As Boolean
    ''' <summary>
    ''' The naming rule is that m_LineNNNcK holds line NNN in column K, where K runs from 1 to 4. A
    ''' new line needs its four fields, four properties and four resets in InitFields kept in step.
    ''' </summary>
    Private m_Line951c4 As Decimal
    ''' <summary>
    ''' The four-column lines held are 921 to 926, 928 to 935, 937 to 942 and 945 to 951. That is 27
    ''' lines and 108 column fields, each with its own property and its own reset in InitFields.
    ''' </summary>
    Private m_Line951c3 As Decimal
    Private m_Line951c2 As Decimal
    Private m_Line951c1 As Decimal
    Private m_Line950c4 As Decimal
    Private m_Line950c3 As Decimal
    Private m_Line950c2 As Decimal
    Private m_Line950c1 As Decimal
    Private m_Line948c4 As Decimal
    Private m_Line948c3 As Decimal
    Private m_Line948c2 As Decimal
    Private m_Line948c1 As Decimal
    Private m_Line947c4 As Decimal
    Private m_Line947c3 As Decimal
    Private m_Line947c2 As Decimal
    Private m_Line947c1 As Decimal
    Private m_Line946c4 As Decimal
    Private m_Line946c3 As Decimal
    Private m_Line946c2 As Decimal
    Private m_Line946c1 As Decimal
    Private m_Line945c4 As Decimal
    Private m_Line945c3 As Decimal
    Private m_Line945c2 As Decimal
    Private m_Line945c1 As Decimal
    Private m_Line942c4 As Decimal
    Private m_Line942c3 As Decimal
    Private m_Line942c2 As Decimal
    Private m_Line942c1 As Decimal
    Private m_Line941c4 As Decimal
    Private m_Line941c3 As Decimal
    Private m_Line941c2 As Decimal
    Private m_Line941c1 As Decimal
    Private m_Line940c4 As Decimal
    Private m_Line940c3 As Decimal
    Private m_Line940c2 As Decimal
    Private m_Line940c1 As Decimal
    Private m_Line939c4 As Decimal
    Private m_Line939c3 As Decimal
    Private m_Line939c2 As Decimal
    Private m_Line939c1 As Decimal
    Private m_Line938c4 As Decimal
    Private m_Line938c3 As Decimal
    Private m_Line938c2 As Decimal
    Private m_Line938c1 As Decimal
    Private m_Line937c4 As Decimal
    Private m_Line937c3 As Decimal
    Private m_Line937c2 As Decimal
    Private m_Line937c1 As Decimal
    Private m_Line935c4 As Decimal
    Private m_Line935c3 As Decimal
    Private m_Line935c2 As Decimal
    Private m_Line935c1 As Decimal
    Private m_Line934c4 As Decimal
    Private m_Line934c3 As Decimal
    Private m_Line934c2 As Decimal
    Private m_Line934c1 As Decimal
    Private m_Line933c4 As Decimal
    Private m_Line933c3 As Decimal
    Private m_Line933c2 As Decimal
    Private m_Line933c1 As Decimal
    Private m_Line932c4 As Decimal
    Private m_Line932c3 As Decimal
    Private m_Line932c2 As Decimal
    Private m_Line932c1 As Decimal
    Private m_Line931c4 As Decimal
    Private m_Line931c3 As Decimal
    Private m_Line931c2 As Decimal
    Private m_Line931c1 As Decimal
    Private m_Line930c4 As Decimal
    Private m_Line930c3 As Decimal
    Private m_Line930c2 As Decimal
    Private m_Line930c1 As Decimal
    Private m_Line929c4 As Decimal
    Private m_Line929c3 As Decimal
    Private m_Line929c2 As Decimal
    Private m_Line929c1 As Decimal
    Private m_Line928c4 As Decimal
    Private m_Line928c3 As Decimal
    Private m_Line928c2 As Decimal
    Private m_Line928c1 As Decimal
    Private m_Line949c4 As Decimal
    Private m_Line949c3 As Decimal
    Private m_Line949c2 As Decimal
    Private m_Line949c1 As Decimal
    Private m_Line926c4 As Decimal
    Private m_Line926c3 As Decimal
    Private m_Line926c2 As Decimal
    Private m_Line926c1 As Decimal
    Private m_Line925c4 As Decimal
    Private m_Line925c3 As Decimal
    Private m_Line925c2 As Decimal
    Private m_Line925c1 As Decimal
    Private m_Line924c4 As Decimal
    Private m_Line924c3 As Decimal
    Private m_Line924c2 As Decimal
    Private m_Line924c1 As Decimal
    Private m_Line923c4 As Decimal
    Private m_Line923c3 As Decimal
    Private m_Line923c2 As Decimal
    Private m_Line923c1 As Decimal
    Private m_Line922c4 As Decimal
    Private m_Line922c3 As Decimal
    Private m_Line922c2 As Decimal
    Private m_Line922c1 As Decimal
    Private m_Line921c4 As Decimal
    Private m_Line921c3 As Decimal
    Private m_Line921c2 As Decimal
    Private m_Line921c1 As Decimal
    ''' <summary>
    ''' m_Line2 and m_Line1 hold single amounts with no column fields. No numbered line is tied to
    ''' them, and InitFields sets both to 0.
    ''' </summary>
    Private m_Line2 As Decimal
    Private m_Line1 As Decimal
    ''' <summary>
    ''' Line950 and Line932 each hold a single amount, apart from their four column fields. Setting
    ''' any of m_Line950c1 to c4 or m_Line932c1 to c4 does not change these, and nothing in this
    ''' class computes them.
    ''' </summary>
    Private m_Line950 As Decimal
    Private m_Line932 As Decimal
    ''' <summary>
    ''' Any Int32 is accepted with no range check. InitFields sets this to 0.
    ''' </summary>
    Private m_Year As Int32
    ''' <summary>
    ''' This is the same two-field yes/no pattern as IncludeAmountsAttributed: the two flags are set
    ''' independently and InitFields clears both.
    ''' </summary>
    Private m_AllocatedEqualShare As Boolean
    Private m_AllocatedEqualShareNo As Boolean
    ''' <summary>
    ''' A plain flag. It starts False on a fresh instance and after InitFields. Setting it only
    ''' stores the value; nothing in this class prints or reacts to it.
    ''' </summary>
    Private m_ToBePrinted As Boolean
#End Region

#Region "Property Declarations"

    ''' <summary>
    ''' This property and T3S9_ID are the only public properties without a leading underscore.
    ''' Callers must use each name exactly as declared. Nothing assigned here, including Nothing, is
    ''' rejected.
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
    ''' Without the leading underscore the name would be the Visual Basic keyword Overrides, which
    ''' would need brackets to be used as a name. The getter returns Nothing on a fresh instance and
    ''' "" after InitFields.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    ''' <summary>
    ''' Int32 takes any value from -2,147,483,648 to 2,147,483,647, and zero and negatives are not
    ''' refused. Because InitFields never touches this field, call order does not matter for it: set
    ''' 42, call InitFields, and the getter still returns 42.
    ''' </summary>
    Public Property T3S9_ID() As Int32
        Get
            Return m_T3S9_ID
        End Get
        Set(ByVal Value As Int32)
            m_T3S9_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' This property only stores the flag; setting it computes nothing in this class.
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
    ''' Any string is accepted, including Nothing. On a fresh instance that has not been through
    ''' InitFields, the getter returns Nothing.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: after _Payments = 100.5, the getter returns 100.5. No line amount or column changes
    ''' as a result.
    ''' </summary>
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property

    ''' <summary>
    ''' A caller reading the answer must look at both flags. The combinations are True/False,
    ''' False/True, False/False (as left by InitFields), and True/True if both setters were given
    ''' True.
    ''' </summary>
    Public Property _IncludeAmountsAttributedNo() As Boolean
        Get
            Return m_IncludeAmountsAttributedNo
        End Get
        Set(ByVal Value As Boolean)
            m_IncludeAmountsAttributedNo = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter parameter is written as value without ByVal. Visual Basic passes parameters ByVal
    ''' by default, so this setter behaves like the others.
    ''' </summary>
    Public Property _IncludeAmountsAttributed() As Boolean
        Get
            Return m_IncludeAmountsAttributed
        End Get
        Set(value As Boolean)
            m_IncludeAmountsAttributed = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal stores the value exactly as given. For example, 1234.567 stays 1234.567 and is not
    ''' rounded to cents. Negative amounts are accepted as well.
    ''' </summary>
    Public Property _Line951c4() As Decimal
        Get
            Return m_Line951c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line951c4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal is a value type, so the getter returns a copy. For example, x = obj._Line951c3
    ''' followed by x += 1 leaves the field unchanged; the new value only takes effect once it is
    ''' assigned back through the setter.
    ''' </summary>
    Public Property _Line951c3() As Decimal
        Get
            Return m_Line951c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line951c3 = Value
        End Set
    End Property

    ''' <summary>
    ''' A compound assignment such as obj._Line951c2 += 5 reads through the getter, adds, then
    ''' writes through the setter. A stored 10 therefore becomes 15.
    ''' </summary>
    Public Property _Line951c2() As Decimal
        Get
            Return m_Line951c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line951c2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Every line is declared from c4 down to c1. That order has no effect on behaviour, because
    ''' each column is a separate field read and written only through its own property.
    ''' </summary>
    Public Property _Line951c1() As Decimal
        Get
            Return m_Line951c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line951c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' This column is separate from _Line950. Example: after InitFields, set c1 to c4 to 10, 20, 30
    ''' and 40; _Line950 still reads 0, not 100, until a caller assigns it.
    ''' </summary>
    Public Property _Line950c4() As Decimal
        Get
            Return m_Line950c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line950c4 = Value
        End Set
    End Property

    Public Property _Line950c3() As Decimal
        Get
            Return m_Line950c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line950c3 = Value
        End Set
    End Property

    Public Property _Line950c2() As Decimal
        Get
            Return m_Line950c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line950c2 = Value
        End Set
    End Property

    Public Property _Line950c1() As Decimal
        Get
            Return m_Line950c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line950c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Totals across columns are computed by callers in Decimal arithmetic. Decimal addition throws
    ''' OverflowException only beyond about 7.9 × 10^28, so overflow arises only for sums of that
    ''' size.
    ''' </summary>
    Public Property _Line948c4() As Decimal
        Get
            Return m_Line948c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line948c4 = Value
        End Set
    End Property

    Public Property _Line948c3() As Decimal
        Get
            Return m_Line948c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line948c3 = Value
        End Set
    End Property

    Public Property _Line948c2() As Decimal
        Get
            Return m_Line948c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line948c2 = Value
        End Set
    End Property

    Public Property _Line948c1() As Decimal
        Get
            Return m_Line948c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line948c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps the scale it is given. A stored 12.50 reads back as 12.50 and formats as
    ''' "12.50", while 12.5 formats as "12.5". The two still compare equal with =.
    ''' </summary>
    Public Property _Line947c4() As Decimal
        Get
            Return m_Line947c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line947c4 = Value
        End Set
    End Property

    Public Property _Line947c3() As Decimal
        Get
            Return m_Line947c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line947c3 = Value
        End Set
    End Property

    Public Property _Line947c2() As Decimal
        Get
            Return m_Line947c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line947c2 = Value
        End Set
    End Property

    Public Property _Line947c1() As Decimal
        Get
            Return m_Line947c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line947c1 = Value
        End Set
    End Property

    Public Property _Line946c4() As Decimal
        Get
            Return m_Line946c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line946c4 = Value
        End Set
    End Property

    Public Property _Line946c3() As Decimal
        Get
            Return m_Line946c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line946c3 = Value
        End Set
    End Property

    Public Property _Line946c2() As Decimal
        Get
            Return m_Line946c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line946c2 = Value
        End Set
    End Property

    Public Property _Line946c1() As Decimal
        Get
            Return m_Line946c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line946c1 = Value
        End Set
    End Property

    Public Property _Line945c4() As Decimal
        Get
            Return m_Line945c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line945c4 = Value
        End Set
    End Property

    Public Property _Line945c3() As Decimal
        Get
            Return m_Line945c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line945c3 = Value
        End Set
    End Property

    Public Property _Line945c2() As Decimal
        Get
            Return m_Line945c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line945c2 = Value
        End Set
    End Property

    Public Property _Line945c1() As Decimal
        Get
            Return m_Line945c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line945c1 = Value
        End Set
    End Property

    Public Property _Line942c4() As Decimal
        Get
            Return m_Line942c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line942c4 = Value
        End Set
    End Property

    Public Property _Line942c3() As Decimal
        Get
            Return m_Line942c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line942c3 = Value
        End Set
    End Property

    Public Property _Line942c2() As Decimal
        Get
            Return m_Line942c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line942c2 = Value
        End Set
    End Property

    Public Property _Line942c1() As Decimal
        Get
            Return m_Line942c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line942c1 = Value
        End Set
    End Property

    Public Property _Line941c4() As Decimal
        Get
            Return m_Line941c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line941c4 = Value
        End Set
    End Property

    Public Property _Line941c3() As Decimal
        Get
            Return m_Line941c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line941c3 = Value
        End Set
    End Property

    Public Property _Line941c2() As Decimal
        Get
            Return m_Line941c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line941c2 = Value
        End Set
    End Property

    Public Property _Line941c1() As Decimal
        Get
            Return m_Line941c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line941c1 = Value
        End Set
    End Property

    Public Property _Line940c4() As Decimal
        Get
            Return m_Line940c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line940c4 = Value
        End Set
    End Property

    Public Property _Line940c3() As Decimal
        Get
            Return m_Line940c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line940c3 = Value
        End Set
    End Property

    Public Property _Line940c2() As Decimal
        Get
            Return m_Line940c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line940c2 = Value
        End Set
    End Property

    Public Property _Line940c1() As Decimal
        Get
            Return m_Line940c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line940c1 = Value
        End Set
    End Property

    Public Property _Line939c4() As Decimal
        Get
            Return m_Line939c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line939c4 = Value
        End Set
    End Property

    Public Property _Line939c3() As Decimal
        Get
            Return m_Line939c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line939c3 = Value
        End Set
    End Property

    Public Property _Line939c2() As Decimal
        Get
            Return m_Line939c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line939c2 = Value
        End Set
    End Property

    Public Property _Line939c1() As Decimal
        Get
            Return m_Line939c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line939c1 = Value
        End Set
    End Property

    Public Property _Line938c4() As Decimal
        Get
            Return m_Line938c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line938c4 = Value
        End Set
    End Property

    Public Property _Line938c3() As Decimal
        Get
            Return m_Line938c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line938c3 = Value
        End Set
    End Property

    Public Property _Line938c2() As Decimal
        Get
            Return m_Line938c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line938c2 = Value
        End Set
    End Property

    Public Property _Line938c1() As Decimal
        Get
            Return m_Line938c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line938c1 = Value
        End Set
    End Property

    Public Property _Line937c4() As Decimal
        Get
            Return m_Line937c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line937c4 = Value
        End Set
    End Property

    Public Property _Line937c3() As Decimal
        Get
            Return m_Line937c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line937c3 = Value
        End Set
    End Property

    Public Property _Line937c2() As Decimal
        Get
            Return m_Line937c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line937c2 = Value
        End Set
    End Property

    Public Property _Line937c1() As Decimal
        Get
            Return m_Line937c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line937c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a column does not touch _NeedTotals or any other flag. A caller that depends on that
    ''' flag has to set it explicitly after changing amounts.
    ''' </summary>
    Public Property _Line935c4() As Decimal
        Get
            Return m_Line935c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line935c4 = Value
        End Set
    End Property

    Public Property _Line935c3() As Decimal
        Get
            Return m_Line935c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line935c3 = Value
        End Set
    End Property

    Public Property _Line935c2() As Decimal
        Get
            Return m_Line935c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line935c2 = Value
        End Set
    End Property

    Public Property _Line935c1() As Decimal
        Get
            Return m_Line935c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line935c1 = Value
        End Set
    End Property

    Public Property _Line934c4() As Decimal
        Get
            Return m_Line934c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line934c4 = Value
        End Set
    End Property

    Public Property _Line934c3() As Decimal
        Get
            Return m_Line934c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line934c3 = Value
        End Set
    End Property

    Public Property _Line934c2() As Decimal
        Get
            Return m_Line934c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line934c2 = Value
        End Set
    End Property

    Public Property _Line934c1() As Decimal
        Get
            Return m_Line934c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line934c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal fields default to 0 in .NET. Before any assignment, this getter returns 0 on a fresh
    ''' instance, just as it does after InitFields.
    ''' </summary>
    Public Property _Line933c4() As Decimal
        Get
            Return m_Line933c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line933c4 = Value
        End Set
    End Property

    Public Property _Line933c3() As Decimal
        Get
            Return m_Line933c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line933c3 = Value
        End Set
    End Property

    Public Property _Line933c2() As Decimal
        Get
            Return m_Line933c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line933c2 = Value
        End Set
    End Property

    Public Property _Line933c1() As Decimal
        Get
            Return m_Line933c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line933c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' _Line932, the single amount for this line, is declared near the end of the property list
    ''' beside _Line950, not here with its columns.
    ''' </summary>
    Public Property _Line932c4() As Decimal
        Get
            Return m_Line932c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line932c4 = Value
        End Set
    End Property

    Public Property _Line932c3() As Decimal
        Get
            Return m_Line932c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line932c3 = Value
        End Set
    End Property

    Public Property _Line932c2() As Decimal
        Get
            Return m_Line932c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line932c2 = Value
        End Set
    End Property

    Public Property _Line932c1() As Decimal
        Get
            Return m_Line932c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line932c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Each property reads and writes exactly one field. Assigning c1 then c2 therefore gives the
    ''' same record as assigning c2 then c1.
    ''' </summary>
    Public Property _Line931c4() As Decimal
        Get
            Return m_Line931c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line931c4 = Value
        End Set
    End Property

    Public Property _Line931c3() As Decimal
        Get
            Return m_Line931c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line931c3 = Value
        End Set
    End Property

    Public Property _Line931c2() As Decimal
        Get
            Return m_Line931c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line931c2 = Value
        End Set
    End Property

    Public Property _Line931c1() As Decimal
        Get
            Return m_Line931c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line931c1 = Value
        End Set
    End Property

    Public Property _Line930c4() As Decimal
        Get
            Return m_Line930c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line930c4 = Value
        End Set
    End Property

    Public Property _Line930c3() As Decimal
        Get
            Return m_Line930c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line930c3 = Value
        End Set
    End Property

    Public Property _Line930c2() As Decimal
        Get
            Return m_Line930c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line930c2 = Value
        End Set
    End Property

    Public Property _Line930c1() As Decimal
        Get
            Return m_Line930c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line930c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal holds 28 to 29 significant digits and stores decimal fractions exactly. For example,
    ''' 0.1 + 0.2 gives exactly 0.3, so column sums computed by callers can be compared with =
    ''' without drift.
    ''' </summary>
    Public Property _Line929c4() As Decimal
        Get
            Return m_Line929c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line929c4 = Value
        End Set
    End Property

    Public Property _Line929c3() As Decimal
        Get
            Return m_Line929c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line929c3 = Value
        End Set
    End Property

    Public Property _Line929c2() As Decimal
        Get
            Return m_Line929c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line929c2 = Value
        End Set
    End Property

    Public Property _Line929c1() As Decimal
        Get
            Return m_Line929c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line929c1 = Value
        End Set
    End Property

    Public Property _Line928c4() As Decimal
        Get
            Return m_Line928c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line928c4 = Value
        End Set
    End Property

    Public Property _Line928c3() As Decimal
        Get
            Return m_Line928c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line928c3 = Value
        End Set
    End Property

    Public Property _Line928c2() As Decimal
        Get
            Return m_Line928c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line928c2 = Value
        End Set
    End Property

    Public Property _Line928c1() As Decimal
        Get
            Return m_Line928c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line928c1 = Value
        End Set
    End Property

    Public Property _Line949c4() As Decimal
        Get
            Return m_Line949c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line949c4 = Value
        End Set
    End Property

    Public Property _Line949c3() As Decimal
        Get
            Return m_Line949c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line949c3 = Value
        End Set
    End Property

    Public Property _Line949c2() As Decimal
        Get
            Return m_Line949c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line949c2 = Value
        End Set
    End Property

    Public Property _Line949c1() As Decimal
        Get
            Return m_Line949c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line949c1 = Value
        End Set
    End Property

    Public Property _Line926c4() As Decimal
        Get
            Return m_Line926c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line926c4 = Value
        End Set
    End Property

    Public Property _Line926c3() As Decimal
        Get
            Return m_Line926c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line926c3 = Value
        End Set
    End Property

    Public Property _Line926c2() As Decimal
        Get
            Return m_Line926c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line926c2 = Value
        End Set
    End Property

    Public Property _Line926c1() As Decimal
        Get
            Return m_Line926c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line926c1 = Value
        End Set
    End Property

    Public Property _Line925c4() As Decimal
        Get
            Return m_Line925c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line925c4 = Value
        End Set
    End Property

    Public Property _Line925c3() As Decimal
        Get
            Return m_Line925c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line925c3 = Value
        End Set
    End Property

    Public Property _Line925c2() As Decimal
        Get
            Return m_Line925c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line925c2 = Value
        End Set
    End Property

    Public Property _Line925c1() As Decimal
        Get
            Return m_Line925c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line925c1 = Value
        End Set
    End Property

    Public Property _Line924c4() As Decimal
        Get
            Return m_Line924c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line924c4 = Value
        End Set
    End Property

    Public Property _Line924c3() As Decimal
        Get
            Return m_Line924c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line924c3 = Value
        End Set
    End Property

    Public Property _Line924c2() As Decimal
        Get
            Return m_Line924c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line924c2 = Value
        End Set
    End Property

    Public Property _Line924c1() As Decimal
        Get
            Return m_Line924c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line924c1 = Value
        End Set
    End Property

    Public Property _Line923c4() As Decimal
        Get
            Return m_Line923c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line923c4 = Value
        End Set
    End Property

    Public Property _Line923c3() As Decimal
        Get
            Return m_Line923c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line923c3 = Value
        End Set
    End Property

    Public Property _Line923c2() As Decimal
        Get
            Return m_Line923c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line923c2 = Value
        End Set
    End Property

    Public Property _Line923c1() As Decimal
        Get
            Return m_Line923c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line923c1 = Value
        End Set
    End Property

    Public Property _Line922c4() As Decimal
        Get
            Return m_Line922c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line922c4 = Value
        End Set
    End Property

    Public Property _Line922c3() As Decimal
        Get
            Return m_Line922c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line922c3 = Value
        End Set
    End Property

    Public Property _Line922c2() As Decimal
        Get
            Return m_Line922c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line922c2 = Value
        End Set
    End Property

    Public Property _Line922c1() As Decimal
        Get
            Return m_Line922c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line922c1 = Value
        End Set
    End Property

    Public Property _Line921c4() As Decimal
        Get
            Return m_Line921c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line921c4 = Value
        End Set
    End Property

    Public Property _Line921c3() As Decimal
        Get
            Return m_Line921c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line921c3 = Value
        End Set
    End Property

    Public Property _Line921c2() As Decimal
        Get
            Return m_Line921c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line921c2 = Value
        End Set
    End Property

    Public Property _Line921c1() As Decimal
        Get
            Return m_Line921c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line921c1 = Value
        End Set
    End Property

    ''' <summary>
    ''' A single amount with no columns. It is unrelated to any numbered line in this class.
    ''' </summary>
    Public Property _Line2() As Decimal
        Get
            Return m_Line2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Like _Line2, this holds one amount and is cleared to 0 by InitFields. For example, setting
    ''' 250 and reading it back gives 250.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a value here does not spread it into the columns. Setting _Line950 = 100 leaves
    ''' _Line950c1 to c4 at whatever they held.
    ''' </summary>
    Public Property _Line950() As Decimal
        Get
            Return m_Line950
        End Get
        Set(ByVal Value As Decimal)
            m_Line950 = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting _Line932 = 50 leaves _Line932c1 to c4 unchanged, just as setting the columns leaves
    ''' this value unchanged.
    ''' </summary>
    Public Property _Line932() As Decimal
        Get
            Return m_Line932
        End Get
        Set(ByVal Value As Decimal)
            m_Line932 = Value
        End Set
    End Property

    ''' <summary>
    ''' After InitFields this reads 0. A 0 assigned by a caller reads the same, so the getter alone
    ''' cannot show whether a year was ever set.
    ''' </summary>
    Public Property _Year() As Int32
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Int32)
            m_Year = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: setting True here does not clear _AllocatedEqualShareNo. A caller recording a
    ''' single answer should assign True to one flag and False to the other.
    ''' </summary>
    Public Property _AllocatedEqualShare() As Boolean
        Get
            Return m_AllocatedEqualShare
        End Get
        Set(ByVal Value As Boolean)
            m_AllocatedEqualShare = Value
        End Set
    End Property

    Public Property _AllocatedEqualShareNo() As Boolean
        Get
            Return m_AllocatedEqualShareNo
        End Get
        Set(ByVal Value As Boolean)
            m_AllocatedEqualShareNo = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter only stores the flag. No member of this class reacts to its value.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            m_ToBePrinted = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Clears the record before a new one is entered. Strings become empty, amounts and Year become
    ''' zero, and every flag becomes False. T3S9_ID is left as it is, so an instance reused for a
    ''' new record keeps the previous identifier until the caller sets it. The sub is Friend, so
    ''' only code in this assembly can call it.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are set to empty rather than Nothing. A new instance that has not been through
        ' InitFields returns Nothing from CompanyNumber, _Overrides and _InitRecordMethod, so a
        ' comparison with "" gives different results before and after this call.
        m_CompanyNumber = ""
        ' Every field is assigned on its own, and nothing reads the fields during this sub, so the
        ' order of these assignments does not affect the result.
        m_Overrides = ""
        m_NeedTotals = False
        ' A method name stored before this call is cleared along with everything else. A caller
        ' that needs it must read it before calling InitFields.
        m_InitRecordMethod = ""
        ' The integer literal 0 widens to Decimal with scale 0. A payment previously stored as
        ' 12.50 therefore formats as "0", not "0.00", afterwards.
        m_Payments = 0
        ' Both flags are cleared together, so the record returns to the state where neither answer
        ' is chosen.
        m_IncludeAmountsAttributedNo = False
        m_IncludeAmountsAttributed = False
        ' Every column amount is reset to 0, so a blank line and a line entered as zero cannot be
        ' told apart after this call.
        m_Line951c4 = 0
        m_Line951c3 = 0
        m_Line951c2 = 0
        m_Line951c1 = 0
        m_Line950c4 = 0
        m_Line950c3 = 0
        m_Line950c2 = 0
        m_Line950c1 = 0
        m_Line948c4 = 0
        m_Line948c3 = 0
        m_Line948c2 = 0
        m_Line948c1 = 0
        m_Line947c4 = 0
        m_Line947c3 = 0
        m_Line947c2 = 0
        m_Line947c1 = 0
        m_Line946c4 = 0
        m_Line946c3 = 0
        m_Line946c2 = 0
        m_Line946c1 = 0
        m_Line945c4 = 0
        m_Line945c3 = 0
        m_Line945c2 = 0
        m_Line945c1 = 0
        m_Line942c4 = 0
        m_Line942c3 = 0
        m_Line942c2 = 0
        m_Line942c1 = 0
        m_Line941c4 = 0
        m_Line941c3 = 0
        m_Line941c2 = 0
        m_Line941c1 = 0
        m_Line940c4 = 0
        m_Line940c3 = 0
        m_Line940c2 = 0
        m_Line940c1 = 0
        m_Line939c4 = 0
        m_Line939c3 = 0
        m_Line939c2 = 0
        m_Line939c1 = 0
        m_Line938c4 = 0
        m_Line938c3 = 0
        m_Line938c2 = 0
        m_Line938c1 = 0
        m_Line937c4 = 0
        m_Line937c3 = 0
        m_Line937c2 = 0
        m_Line937c1 = 0
        m_Line935c4 = 0
        m_Line935c3 = 0
        m_Line935c2 = 0
        m_Line935c1 = 0
        m_Line934c4 = 0
        m_Line934c3 = 0
        m_Line934c2 = 0
        m_Line934c1 = 0
        m_Line933c4 = 0
        m_Line933c3 = 0
        m_Line933c2 = 0
        m_Line933c1 = 0
        m_Line932c4 = 0
        m_Line932c3 = 0
        m_Line932c2 = 0
        m_Line932c1 = 0
        m_Line931c4 = 0
        m_Line931c3 = 0
        m_Line931c2 = 0
        m_Line931c1 = 0
        m_Line930c4 = 0
        m_Line930c3 = 0
        m_Line930c2 = 0
        m_Line930c1 = 0
        m_Line929c4 = 0
        m_Line929c3 = 0
        m_Line929c2 = 0
        m_Line929c1 = 0
        m_Line928c4 = 0
        m_Line928c3 = 0
        m_Line928c2 = 0
        m_Line928c1 = 0
        ' The line-949 columns are reset here, between 928 and 926, matching where they are
        ' declared.
        m_Line949c4 = 0
        m_Line949c3 = 0
        m_Line949c2 = 0
        m_Line949c1 = 0
        m_Line926c4 = 0
        m_Line926c3 = 0
        m_Line926c2 = 0
        m_Line926c1 = 0
        m_Line925c4 = 0
        m_Line925c3 = 0
        m_Line925c2 = 0
        m_Line925c1 = 0
        m_Line924c4 = 0
        m_Line924c3 = 0
        m_Line924c2 = 0
        m_Line924c1 = 0
        m_Line923c4 = 0
        m_Line923c3 = 0
        m_Line923c2 = 0
        m_Line923c1 = 0
        m_Line922c4 = 0
        m_Line922c3 = 0
        m_Line922c2 = 0
        m_Line922c1 = 0
        m_Line921c4 = 0
        m_Line921c3 = 0
        m_Line921c2 = 0
        m_Line921c1 = 0
        ' After the 108 column fields, the single-amount lines are reset, including _Line950 and
        ' _Line932.
        m_Line2 = 0
        m_Line1 = 0
        m_Line950 = 0
        m_Line932 = 0
        ' Year returns to 0 here. No range check applies, either here or in the setter.
        m_Year = 0
        ' These last three flags end False. Together with the earlier resets, this leaves every
        ' field except m_T3S9_ID at a fixed starting value.
        m_AllocatedEqualShare = False
        m_AllocatedEqualShareNo = False
        m_ToBePrinted = False
    End Sub

End Class 'T3S9_Schedule_Fields
