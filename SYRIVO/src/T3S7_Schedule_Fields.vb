''' <summary>
''' Holds one record's values as plain fields behind read/write properties, inheriting everything
''' else from Crud: a company number, an ID, a year, two flags, two text settings and sixty-six
''' decimal amounts. Sixty of those amounts form a grid named _LineNXcY, plus four column totals, a
''' pension-income total and a payments figure. Each getter returns its backing field and each
''' setter stores the value unchanged, with no validation, rounding or recalculation. InitFields
''' clears every field except the ID, so an instance can be reused without losing its identity. The
''' class derives no totals, so whoever writes line amounts must also write the totals.
''' </summary>
Public Class T3S7_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' Kept as a String with no format or length check; it is Nothing until InitFields sets it to
    ''' an empty string.
    ''' </summary>
    Dim m_CompanyNumber As String
    ''' <summary>
    ''' Free text stored exactly as given; the class never parses or splits it, so any structure
    ''' inside is defined by the code that reads _Overrides.
    ''' </summary>
    Dim m_Overrides As String
    ''' <summary>
    ''' The one field InitFields does not touch. After InitFields the ID keeps its value while
    ''' everything else returns to empty or zero, which is what lets a caller reset the contents and
    ''' still refer to the same record.
    ''' </summary>
    Dim m_T3S7_ID As Integer
    ''' <summary>
    ''' Only a stored flag: no property in this class reads it or reacts to it, so setting it to
    ''' True computes nothing here.
    ''' </summary>
    Dim m_NeedTotals As Boolean
    ''' <summary>
    ''' Held as text and reset to an empty string by InitFields; this class never compares or acts
    ''' on its value.
    ''' </summary>
    Dim m_InitRecordMethod As String
    ''' <summary>
    ''' Decimal keeps amounts exact in base ten, so sums such as 0.10D + 0.20D come to exactly 0.30D
    ''' with no binary rounding.
    ''' </summary>
    Dim m_Payments As Decimal
    ''' <summary>
    ''' This member of the Line2B group is declared apart from its siblings, which sit further down.
    ''' It is still reset in InitFields, so moving the declaration changes nothing.
    ''' </summary>
    Dim m_Line2BcC As Decimal
    ''' <summary>
    ''' This member of the Line1B group is likewise declared apart from the rest of its group;
    ''' InitFields resets it along with the others.
    ''' </summary>
    Dim m_Line1BcD As Decimal
    ''' <summary>
    ''' Stored on its own like every other amount: no line field feeds it, so it changes only when
    ''' _TotalPensionIncome is set.
    ''' </summary>
    Dim m_TotalPensionIncome As Decimal
    ''' <summary>
    ''' The four _TotalCol values are never recomputed by this class. Setting _Line1AcA to 100D and
    ''' _Line2AcA to 50D leaves _TotalColA at whatever it held before (0D after InitFields) until a
    ''' caller writes the total itself.
    ''' </summary>
    Dim m_TotalColB As Decimal
    Dim m_TotalColA As Decimal
    Dim m_TotalColD As Decimal
    Dim m_TotalColC As Decimal
    Dim m_Line7AcD As Decimal
    Dim m_Line7AcC As Decimal
    Dim m_Line7AcB As Decimal
    Dim m_Line7AcA As Decimal
    Dim m_Line6BcD As Decimal
    Dim m_Line6BcC As Decimal
    Dim m_Line6BcB As Decimal
    Dim m_Line6BcA As Decimal
    Dim m_Line6AcD As Decimal
    Dim m_Line6AcC As Decimal
    Dim m_Line6AcB As Decimal
    Dim m_Line6AcA As Decimal
    Dim m_Line5BcD As Decimal
    Dim m_Line5BcC As Decimal
    Dim m_Line5BcB As Decimal
    Dim m_Line5BcA As Decimal
    Dim m_Line5AcD As Decimal
    Dim m_Line5AcC As Decimal
    Dim m_Line5AcB As Decimal
    Dim m_Line5AcA As Decimal
    Dim m_Line4BcD As Decimal
    Dim m_Line4BcC As Decimal
    Dim m_Line4BcB As Decimal
    Dim m_Line4BcA As Decimal
    Dim m_Line4AcD As Decimal
    Dim m_Line4AcC As Decimal
    Dim m_Line4AcB As Decimal
    Dim m_Line4AcA As Decimal
    Dim m_Line3BcD As Decimal
    Dim m_Line3BcC As Decimal
    Dim m_Line3BcB As Decimal
    Dim m_Line3BcA As Decimal
    Dim m_Line3AcD As Decimal
    Dim m_Line3AcC As Decimal
    Dim m_Line3AcB As Decimal
    Dim m_Line3AcA As Decimal
    Dim m_Line2BcD As Decimal
    Dim m_Line2BcB As Decimal
    Dim m_Line2BcA As Decimal
    Dim m_Line2AcD As Decimal
    Dim m_Line2AcC As Decimal
    Dim m_Line2AcB As Decimal
    Dim m_Line2AcA As Decimal
    Dim m_Line1DcD As Decimal
    Dim m_Line1DcC As Decimal
    Dim m_Line1DcB As Decimal
    Dim m_Line1DcA As Decimal
    Dim m_Line1CcD As Decimal
    Dim m_Line1CcC As Decimal
    Dim m_Line1CcB As Decimal
    Dim m_Line1CcA As Decimal
    Dim m_Line1BcC As Decimal
    Dim m_Line1BcB As Decimal
    Dim m_Line1BcA As Decimal
    Dim m_Line1AcD As Decimal
    Dim m_Line1AcC As Decimal
    Dim m_Line1AcA As Decimal
    Dim m_Line1AcB As Decimal
    ''' <summary>
    ''' Integer with no range check, so 0 or a negative value is accepted; InitFields sets it to 0.
    ''' </summary>
    Dim m_Year As Integer
    ''' <summary>
    ''' Like _NeedTotals, only stored here; InitFields clears it to False so a reused instance does
    ''' not carry the earlier setting forward.
    ''' </summary>
    Dim m_ToBePrinted As Boolean

    ''' <summary>
    ''' Besides T3S7_ID, the only property without a leading underscore. Any code that matches
    ''' members by name has to use these exact spellings.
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
    ''' Hands back the stored text as is. Before InitFields runs it can return Nothing, so callers
    ''' that call string methods on it should expect that case.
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
    ''' No setter check, so 0, a negative number or a duplicate ID are all stored as given.
    ''' InitFields leaves this value alone.
    ''' </summary>
    Public Property T3S7_ID() As Integer
        Get
            Return m_T3S7_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3S7_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading or writing this flag has no side effect in the class; the totals stay whatever was
    ''' last assigned.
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
    ''' Stored text only. Nothing in this class chooses or runs code based on it.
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
    ''' Holds a single amount that no grid field or total depends on inside this class.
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
    ''' Its place in the property order matches the out-of-order field declaration. It behaves
    ''' exactly like the other Line2B properties.
    ''' </summary>
    Public Property _Line2BcC() As Decimal
        Get
            Return m_Line2BcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line2BcC = Value
        End Set
    End Property

    ''' <summary>
    ''' Same plain pass-through as the rest of the Line1B group, despite being declared away from
    ''' it.
    ''' </summary>
    Public Property _Line1BcD() As Decimal
        Get
            Return m_Line1BcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BcD = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not change the column totals, and setting line amounts does not change it.
    ''' </summary>
    Public Property _TotalPensionIncome() As Decimal
        Get
            Return m_TotalPensionIncome
        End Get
        Set(ByVal Value As Decimal)
            m_TotalPensionIncome = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here overwrites the stored total directly; the value is not checked against the
    ''' sum of any line fields.
    ''' </summary>
    Public Property _TotalColB() As Decimal
        Get
            Return m_TotalColB
        End Get
        Set(ByVal Value As Decimal)
            m_TotalColB = Value
        End Set
    End Property

    Public Property _TotalColA() As Decimal
        Get
            Return m_TotalColA
        End Get
        Set(ByVal Value As Decimal)
            m_TotalColA = Value
        End Set
    End Property

    Public Property _TotalColD() As Decimal
        Get
            Return m_TotalColD
        End Get
        Set(ByVal Value As Decimal)
            m_TotalColD = Value
        End Set
    End Property

    Public Property _TotalColC() As Decimal
        Get
            Return m_TotalColC
        End Get
        Set(ByVal Value As Decimal)
            m_TotalColC = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid properties below all follow one pattern: a Decimal backing field, no bounds,
    ''' negatives allowed, and no effect on any other field when set.
    ''' </summary>
    Public Property _Line7AcD() As Decimal
        Get
            Return m_Line7AcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line7AcD = Value
        End Set
    End Property

    Public Property _Line7AcC() As Decimal
        Get
            Return m_Line7AcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line7AcC = Value
        End Set
    End Property

    Public Property _Line7AcB() As Decimal
        Get
            Return m_Line7AcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line7AcB = Value
        End Set
    End Property

    Public Property _Line7AcA() As Decimal
        Get
            Return m_Line7AcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line7AcA = Value
        End Set
    End Property

    Public Property _Line6BcD() As Decimal
        Get
            Return m_Line6BcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line6BcD = Value
        End Set
    End Property

    Public Property _Line6BcC() As Decimal
        Get
            Return m_Line6BcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line6BcC = Value
        End Set
    End Property

    Public Property _Line6BcB() As Decimal
        Get
            Return m_Line6BcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line6BcB = Value
        End Set
    End Property

    Public Property _Line6BcA() As Decimal
        Get
            Return m_Line6BcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line6BcA = Value
        End Set
    End Property

    Public Property _Line6AcD() As Decimal
        Get
            Return m_Line6AcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line6AcD = Value
        End Set
    End Property

    Public Property _Line6AcC() As Decimal
        Get
            Return m_Line6AcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line6AcC = Value
        End Set
    End Property

    Public Property _Line6AcB() As Decimal
        Get
            Return m_Line6AcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line6AcB = Value
        End Set
    End Property

    Public Property _Line6AcA() As Decimal
        Get
            Return m_Line6AcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line6AcA = Value
        End Set
    End Property

    Public Property _Line5BcD() As Decimal
        Get
            Return m_Line5BcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line5BcD = Value
        End Set
    End Property

    Public Property _Line5BcC() As Decimal
        Get
            Return m_Line5BcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line5BcC = Value
        End Set
    End Property

    Public Property _Line5BcB() As Decimal
        Get
            Return m_Line5BcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line5BcB = Value
        End Set
    End Property

    Public Property _Line5BcA() As Decimal
        Get
            Return m_Line5BcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line5BcA = Value
        End Set
    End Property

    Public Property _Line5AcD() As Decimal
        Get
            Return m_Line5AcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line5AcD = Value
        End Set
    End Property

    Public Property _Line5AcC() As Decimal
        Get
            Return m_Line5AcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line5AcC = Value
        End Set
    End Property

    Public Property _Line5AcB() As Decimal
        Get
            Return m_Line5AcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line5AcB = Value
        End Set
    End Property

    Public Property _Line5AcA() As Decimal
        Get
            Return m_Line5AcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line5AcA = Value
        End Set
    End Property

    Public Property _Line4BcD() As Decimal
        Get
            Return m_Line4BcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line4BcD = Value
        End Set
    End Property

    Public Property _Line4BcC() As Decimal
        Get
            Return m_Line4BcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line4BcC = Value
        End Set
    End Property

    Public Property _Line4BcB() As Decimal
        Get
            Return m_Line4BcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line4BcB = Value
        End Set
    End Property

    Public Property _Line4BcA() As Decimal
        Get
            Return m_Line4BcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line4BcA = Value
        End Set
    End Property

    Public Property _Line4AcD() As Decimal
        Get
            Return m_Line4AcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line4AcD = Value
        End Set
    End Property

    Public Property _Line4AcC() As Decimal
        Get
            Return m_Line4AcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line4AcC = Value
        End Set
    End Property

    Public Property _Line4AcB() As Decimal
        Get
            Return m_Line4AcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line4AcB = Value
        End Set
    End Property

    Public Property _Line4AcA() As Decimal
        Get
            Return m_Line4AcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line4AcA = Value
        End Set
    End Property

    Public Property _Line3BcD() As Decimal
        Get
            Return m_Line3BcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line3BcD = Value
        End Set
    End Property

    Public Property _Line3BcC() As Decimal
        Get
            Return m_Line3BcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line3BcC = Value
        End Set
    End Property

    Public Property _Line3BcB() As Decimal
        Get
            Return m_Line3BcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line3BcB = Value
        End Set
    End Property

    Public Property _Line3BcA() As Decimal
        Get
            Return m_Line3BcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line3BcA = Value
        End Set
    End Property

    Public Property _Line3AcD() As Decimal
        Get
            Return m_Line3AcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line3AcD = Value
        End Set
    End Property

    Public Property _Line3AcC() As Decimal
        Get
            Return m_Line3AcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line3AcC = Value
        End Set
    End Property

    Public Property _Line3AcB() As Decimal
        Get
            Return m_Line3AcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line3AcB = Value
        End Set
    End Property

    Public Property _Line3AcA() As Decimal
        Get
            Return m_Line3AcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line3AcA = Value
        End Set
    End Property

    Public Property _Line2BcD() As Decimal
        Get
            Return m_Line2BcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line2BcD = Value
        End Set
    End Property

    Public Property _Line2BcB() As Decimal
        Get
            Return m_Line2BcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line2BcB = Value
        End Set
    End Property

    Public Property _Line2BcA() As Decimal
        Get
            Return m_Line2BcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line2BcA = Value
        End Set
    End Property

    Public Property _Line2AcD() As Decimal
        Get
            Return m_Line2AcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line2AcD = Value
        End Set
    End Property

    Public Property _Line2AcC() As Decimal
        Get
            Return m_Line2AcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line2AcC = Value
        End Set
    End Property

    Public Property _Line2AcB() As Decimal
        Get
            Return m_Line2AcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line2AcB = Value
        End Set
    End Property

    Public Property _Line2AcA() As Decimal
        Get
            Return m_Line2AcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line2AcA = Value
        End Set
    End Property

    Public Property _Line1DcD() As Decimal
        Get
            Return m_Line1DcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line1DcD = Value
        End Set
    End Property

    Public Property _Line1DcC() As Decimal
        Get
            Return m_Line1DcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line1DcC = Value
        End Set
    End Property

    Public Property _Line1DcB() As Decimal
        Get
            Return m_Line1DcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line1DcB = Value
        End Set
    End Property

    Public Property _Line1DcA() As Decimal
        Get
            Return m_Line1DcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line1DcA = Value
        End Set
    End Property

    Public Property _Line1CcD() As Decimal
        Get
            Return m_Line1CcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line1CcD = Value
        End Set
    End Property

    Public Property _Line1CcC() As Decimal
        Get
            Return m_Line1CcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line1CcC = Value
        End Set
    End Property

    Public Property _Line1CcB() As Decimal
        Get
            Return m_Line1CcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line1CcB = Value
        End Set
    End Property

    Public Property _Line1CcA() As Decimal
        Get
            Return m_Line1CcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line1CcA = Value
        End Set
    End Property

    Public Property _Line1BcC() As Decimal
        Get
            Return m_Line1BcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BcC = Value
        End Set
    End Property

    Public Property _Line1BcB() As Decimal
        Get
            Return m_Line1BcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BcB = Value
        End Set
    End Property

    Public Property _Line1BcA() As Decimal
        Get
            Return m_Line1BcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BcA = Value
        End Set
    End Property

    Public Property _Line1AcD() As Decimal
        Get
            Return m_Line1AcD
        End Get
        Set(ByVal Value As Decimal)
            m_Line1AcD = Value
        End Set
    End Property

    Public Property _Line1AcC() As Decimal
        Get
            Return m_Line1AcC
        End Get
        Set(ByVal Value As Decimal)
            m_Line1AcC = Value
        End Set
    End Property

    Public Property _Line1AcA() As Decimal
        Get
            Return m_Line1AcA
        End Get
        Set(ByVal Value As Decimal)
            m_Line1AcA = Value
        End Set
    End Property

    Public Property _Line1AcB() As Decimal
        Get
            Return m_Line1AcB
        End Get
        Set(ByVal Value As Decimal)
            m_Line1AcB = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 after InitFields, so a caller cannot tell "not yet set" apart from a year
    ''' deliberately stored as 0.
    ''' </summary>
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False both before and after InitFields, since Boolean fields start False in
    ''' .NET.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            m_ToBePrinted = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. It assigns a blank value to every
    ''' field except m_T3S7_ID, one line per field, so any field added later stays uncleared unless
    ''' a matching line is added here. For example, if _Line1AcA held 125.50D and T3S7_ID held 42,
    ''' then after this call _Line1AcA returns 0D and T3S7_ID still returns 42.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings start as Nothing in .NET, so these assignments change them to an empty string.
        ' After this call CompanyNumber, _Overrides and _InitRecordMethod all return "" rather
        ' than Nothing.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' Both flags go back to False here, so totals and printing start switched off.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Every Decimal is set to 0D, including the four column totals, the pension total and the
        ' payments figure; after this the totals agree with an all-zero grid until someone writes
        ' new amounts.
        m_Payments = 0D
        ' These two are cleared at the point where their fields are declared rather than with
        ' their own groups; both are still reset.
        m_Line2BcC = 0D
        m_Line1BcD = 0D
        m_TotalPensionIncome = 0D
        m_TotalColB = 0D
        m_TotalColA = 0D
        m_TotalColD = 0D
        m_TotalColC = 0D
        m_Line7AcD = 0D
        m_Line7AcC = 0D
        m_Line7AcB = 0D
        m_Line7AcA = 0D
        m_Line6BcD = 0D
        m_Line6BcC = 0D
        m_Line6BcB = 0D
        m_Line6BcA = 0D
        m_Line6AcD = 0D
        m_Line6AcC = 0D
        m_Line6AcB = 0D
        m_Line6AcA = 0D
        m_Line5BcD = 0D
        m_Line5BcC = 0D
        m_Line5BcB = 0D
        m_Line5BcA = 0D
        m_Line5AcD = 0D
        m_Line5AcC = 0D
        m_Line5AcB = 0D
        m_Line5AcA = 0D
        m_Line4BcD = 0D
        m_Line4BcC = 0D
        m_Line4BcB = 0D
        m_Line4BcA = 0D
        m_Line4AcD = 0D
        m_Line4AcC = 0D
        m_Line4AcB = 0D
        m_Line4AcA = 0D
        m_Line3BcD = 0D
        m_Line3BcC = 0D
        m_Line3BcB = 0D
        m_Line3BcA = 0D
        m_Line3AcD = 0D
        m_Line3AcC = 0D
        m_Line3AcB = 0D
        m_Line3AcA = 0D
        m_Line2BcD = 0D
        m_Line2BcB = 0D
        m_Line2BcA = 0D
        m_Line2AcD = 0D
        m_Line2AcC = 0D
        m_Line2AcB = 0D
        m_Line2AcA = 0D
        ' All sixteen Line1 fields (sub-rows A to D) are cleared across this block and the next
        ' few lines. Sub-row B's D cell is cleared earlier, with the out-of-order pair.
        m_Line1DcD = 0D
        m_Line1DcC = 0D
        m_Line1DcB = 0D
        m_Line1DcA = 0D
        m_Line1CcD = 0D
        m_Line1CcC = 0D
        m_Line1CcB = 0D
        m_Line1CcA = 0D
        m_Line1BcC = 0D
        m_Line1BcB = 0D
        m_Line1BcA = 0D
        m_Line1AcD = 0D
        m_Line1AcC = 0D
        m_Line1AcA = 0D
        m_Line1AcB = 0D
        ' The year returns to 0, the same value an Integer field holds before any assignment.
        m_Year = 0
        ' The last reset. m_T3S7_ID has no line in this method, which is what keeps the record's
        ' identity across a reset.
        m_ToBePrinted = False
    End Sub

End Class
