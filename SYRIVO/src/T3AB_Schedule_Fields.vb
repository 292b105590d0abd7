''' <summary>
''' Holds one record's values as private fields behind plain read/write properties: a company
''' number, an overrides string, an integer ID, two boolean flags, a method-name string and a long
''' series of Decimal amounts. Nothing in the class computes, validates or links one amount to
''' another. Each setter stores the value it is given, and each getter returns it unchanged.
''' InitFields puts a record back to a blank state, changing every field except the integer ID. A
''' caller that wants empty strings rather than Nothing must call InitFields before reading the
''' string properties.
''' </summary>
Public Class T3AB_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Starts as Nothing, the VB default for a String field, until the setter or InitFields assigns
    ''' it.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Stored exactly as given; nothing in this class parses or interprets its contents.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' This is the one field InitFields never assigns, so a reset keeps the record's ID. A new
    ''' instance starts at 0, the Integer default.
    ''' </summary>
    Private m_T3AB_ID As Integer
    ''' <summary>
    ''' The class only stores this flag; no code here reads it to start any calculation.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Kept as a plain string; nothing here looks it up or calls anything by it.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Decimal holds base-10 values exactly, so adding 0.10 and 0.20 gives exactly 0.30 with no
    ''' binary rounding drift. Each amount starts at 0 on a new instance and goes back to 0D on
    ''' InitFields.
    ''' </summary>
    Private m_Line7A As Decimal
    Private m_Line8 As Decimal
    Private m_Line7 As Decimal
    Private m_Line6 As Decimal
    Private m_Line5 As Decimal
    Private m_Line4 As Decimal
    Private m_Line3 As Decimal
    Private m_LineC As Decimal
    Private m_LineI As Decimal
    Private m_LineH As Decimal
    Private m_LineG As Decimal
    Private m_LineF As Decimal
    Private m_LineE As Decimal
    Private m_LineD As Decimal
    Private m_LineB As Decimal
    ''' <summary>
    ''' Declaration order does not follow the numbering in the names. Each field is independent, so
    ''' order only matters when matching a field to its property or its reset line by name.
    ''' </summary>
    Private m_Line17S11 As Decimal
    Private m_Line20 As Decimal
    Private m_Line22 As Decimal
    Private m_Line23 As Decimal
    Private m_Line21 As Decimal
    Private m_Line19 As Decimal
    Private m_Line18 As Decimal
    Private m_Line17 As Decimal
    Private m_Line16 As Decimal
    Private m_Line11 As Decimal
    Private m_Line15 As Decimal
    Private m_Line14 As Decimal
    Private m_Line13 As Decimal
    Private m_Line12 As Decimal
    Private m_Line10 As Decimal
    Private m_Line9 As Decimal
    ''' <summary>
    ''' The suffixed fields such as this one are distinct from the unsuffixed line fields with
    ''' similar numbers, and no code ties their values together.
    ''' </summary>
    Private m_Line30S11 As Decimal
    Private m_Line31S8 As Decimal
    Private m_Line24S8 As Decimal
    Private m_Line1 As Decimal
    Private m_Line2 As Decimal
    Private m_P2Line7c1 As Decimal
    Private m_P2Line7c2 As Decimal
    Private m_P2Line7c3 As Decimal
    Private m_P2Line5c3 As Decimal
    Private m_P2Line5c2 As Decimal
    Private m_P2Line5c1 As Decimal
    Private m_P2Line3c1 As Decimal
    Private m_P2Line3c2 As Decimal
    Private m_P2Line3c3 As Decimal
    Private m_P2Line1c3 As Decimal
    Private m_P2Line1c2 As Decimal
    Private m_P2Line1c1 As Decimal
    Private m_P2LineA As Decimal
    Private m_P2LineB As Decimal
    ''' <summary>
    ''' Kept apart from m_P2LineC; writing one never changes the other.
    ''' </summary>
    Private m_P2LineCx As Decimal
    Private m_P2LineC As Decimal
    ''' <summary>
    ''' The class only stores this flag; it prints nothing and checks nothing based on it.
    ''' </summary>
    Private m_ToBePrinted As Boolean

    ''' <summary>
    ''' Unlike most properties here, its name has no leading underscore. Like the rest, it passes
    ''' values straight through, so an empty or Nothing value is stored as is.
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
    ''' Every underscored property _X reads and writes field m_X of the same type, with no other
    ''' work in between.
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
    ''' The setter is the only way to change the ID, because InitFields leaves it alone.
    ''' </summary>
    Public Property T3AB_ID As Integer
        Get
            Return m_T3AB_ID
        End Get
        Set(value As Integer)
            m_T3AB_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False, the Boolean default, if read before any assignment or InitFields call.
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
    ''' Returns Nothing on a fresh instance, then an empty string after InitFields until a value is
    ''' set.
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
    ''' This and every Decimal property below accept negative, zero or any other Decimal with no
    ''' range check. For example, setting -5.25 makes the getter return -5.25.
    ''' </summary>
    Public Property _Line7A As Decimal
        Get
            Return m_Line7A
        End Get
        Set(value As Decimal)
            m_Line7A = value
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

    Public Property _Line6 As Decimal
        Get
            Return m_Line6
        End Get
        Set(value As Decimal)
            m_Line6 = value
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

    Public Property _Line4 As Decimal
        Get
            Return m_Line4
        End Get
        Set(value As Decimal)
            m_Line4 = value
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

    Public Property _LineC As Decimal
        Get
            Return m_LineC
        End Get
        Set(value As Decimal)
            m_LineC = value
        End Set
    End Property

    Public Property _LineI As Decimal
        Get
            Return m_LineI
        End Get
        Set(value As Decimal)
            m_LineI = value
        End Set
    End Property

    Public Property _LineH As Decimal
        Get
            Return m_LineH
        End Get
        Set(value As Decimal)
            m_LineH = value
        End Set
    End Property

    Public Property _LineG As Decimal
        Get
            Return m_LineG
        End Get
        Set(value As Decimal)
            m_LineG = value
        End Set
    End Property

    Public Property _LineF As Decimal
        Get
            Return m_LineF
        End Get
        Set(value As Decimal)
            m_LineF = value
        End Set
    End Property

    Public Property _LineE As Decimal
        Get
            Return m_LineE
        End Get
        Set(value As Decimal)
            m_LineE = value
        End Set
    End Property

    Public Property _LineD As Decimal
        Get
            Return m_LineD
        End Get
        Set(value As Decimal)
            m_LineD = value
        End Set
    End Property

    Public Property _LineB As Decimal
        Get
            Return m_LineB
        End Get
        Set(value As Decimal)
            m_LineB = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from _Line17: setting one leaves the other unchanged, so any relation between them
    ''' is up to the caller.
    ''' </summary>
    Public Property _Line17S11 As Decimal
        Get
            Return m_Line17S11
        End Get
        Set(value As Decimal)
            m_Line17S11 = value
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

    Public Property _Line22 As Decimal
        Get
            Return m_Line22
        End Get
        Set(value As Decimal)
            m_Line22 = value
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

    Public Property _Line19 As Decimal
        Get
            Return m_Line19
        End Get
        Set(value As Decimal)
            m_Line19 = value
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

    Public Property _Line16 As Decimal
        Get
            Return m_Line16
        End Get
        Set(value As Decimal)
            m_Line16 = value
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

    Public Property _Line15 As Decimal
        Get
            Return m_Line15
        End Get
        Set(value As Decimal)
            m_Line15 = value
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

    Public Property _Line10 As Decimal
        Get
            Return m_Line10
        End Get
        Set(value As Decimal)
            m_Line10 = value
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

    ''' <summary>
    ''' Same pass-through pattern; the stored value is never rounded or scaled here.
    ''' </summary>
    Public Property _Line30S11 As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(value As Decimal)
            m_Line30S11 = value
        End Set
    End Property

    Public Property _Line31S8 As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(value As Decimal)
            m_Line31S8 = value
        End Set
    End Property

    Public Property _Line24S8 As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(value As Decimal)
            m_Line24S8 = value
        End Set
    End Property

    Public Property _Line1 As Decimal
        Get
            Return m_Line1
        End Get
        Set(value As Decimal)
            m_Line1 = value
        End Set
    End Property

    Public Property _Line2 As Decimal
        Get
            Return m_Line2
        End Get
        Set(value As Decimal)
            m_Line2 = value
        End Set
    End Property

    ''' <summary>
    ''' Setters in this group are independent. For example, setting c1 to 100 and c2 to 50 leaves c3
    ''' at whatever it held, which is 0 after InitFields.
    ''' </summary>
    Public Property _P2Line7c1 As Decimal
        Get
            Return m_P2Line7c1
        End Get
        Set(value As Decimal)
            m_P2Line7c1 = value
        End Set
    End Property

    Public Property _P2Line7c2 As Decimal
        Get
            Return m_P2Line7c2
        End Get
        Set(value As Decimal)
            m_P2Line7c2 = value
        End Set
    End Property

    Public Property _P2Line7c3 As Decimal
        Get
            Return m_P2Line7c3
        End Get
        Set(value As Decimal)
            m_P2Line7c3 = value
        End Set
    End Property

    Public Property _P2Line5c3 As Decimal
        Get
            Return m_P2Line5c3
        End Get
        Set(value As Decimal)
            m_P2Line5c3 = value
        End Set
    End Property

    Public Property _P2Line5c2 As Decimal
        Get
            Return m_P2Line5c2
        End Get
        Set(value As Decimal)
            m_P2Line5c2 = value
        End Set
    End Property

    Public Property _P2Line5c1 As Decimal
        Get
            Return m_P2Line5c1
        End Get
        Set(value As Decimal)
            m_P2Line5c1 = value
        End Set
    End Property

    Public Property _P2Line3c1 As Decimal
        Get
            Return m_P2Line3c1
        End Get
        Set(value As Decimal)
            m_P2Line3c1 = value
        End Set
    End Property

    Public Property _P2Line3c2 As Decimal
        Get
            Return m_P2Line3c2
        End Get
        Set(value As Decimal)
            m_P2Line3c2 = value
        End Set
    End Property

    Public Property _P2Line3c3 As Decimal
        Get
            Return m_P2Line3c3
        End Get
        Set(value As Decimal)
            m_P2Line3c3 = value
        End Set
    End Property

    Public Property _P2Line1c3 As Decimal
        Get
            Return m_P2Line1c3
        End Get
        Set(value As Decimal)
            m_P2Line1c3 = value
        End Set
    End Property

    Public Property _P2Line1c2 As Decimal
        Get
            Return m_P2Line1c2
        End Get
        Set(value As Decimal)
            m_P2Line1c2 = value
        End Set
    End Property

    Public Property _P2Line1c1 As Decimal
        Get
            Return m_P2Line1c1
        End Get
        Set(value As Decimal)
            m_P2Line1c1 = value
        End Set
    End Property

    Public Property _P2LineA As Decimal
        Get
            Return m_P2LineA
        End Get
        Set(value As Decimal)
            m_P2LineA = value
        End Set
    End Property

    Public Property _P2LineB As Decimal
        Get
            Return m_P2LineB
        End Get
        Set(value As Decimal)
            m_P2LineB = value
        End Set
    End Property

    ''' <summary>
    ''' Distinct from _P2LineC; a caller reading one gets nothing derived from the other.
    ''' </summary>
    Public Property _P2LineCx As Decimal
        Get
            Return m_P2LineCx
        End Get
        Set(value As Decimal)
            m_P2LineCx = value
        End Set
    End Property

    Public Property _P2LineC As Decimal
        Get
            Return m_P2LineC
        End Get
        Set(value As Decimal)
            m_P2LineC = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the flag only; changing it has no other effect inside this class.
    ''' </summary>
    Public Property _ToBePrinted As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property

    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can call it. It writes a fixed blank
    ''' value straight into each backing field except m_T3AB_ID, skipping the properties. Calling it
    ''' twice leaves the same state as calling it once.
    ''' </summary>
    Friend Sub InitFields()
        ' Uses an empty string rather than Nothing, so after a reset callers can use members such
        ' as Length on these strings without a null check.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' Both Boolean flags go back to False, the same value a fresh instance has.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' The D suffix makes 0D a Decimal literal, so the assignment stays Decimal-typed without
        ' conversion.
        m_Line7A = 0D
        m_Line8 = 0D
        m_Line7 = 0D
        m_Line6 = 0D
        m_Line5 = 0D
        m_Line4 = 0D
        m_Line3 = 0D
        m_LineC = 0D
        m_LineI = 0D
        m_LineH = 0D
        m_LineG = 0D
        m_LineF = 0D
        m_LineE = 0D
        m_LineD = 0D
        m_LineB = 0D
        ' The suffixed fields are reset the same way as the plain line fields, so none keeps an
        ' old amount.
        m_Line17S11 = 0D
        m_Line20 = 0D
        m_Line22 = 0D
        m_Line23 = 0D
        m_Line21 = 0D
        m_Line19 = 0D
        m_Line18 = 0D
        m_Line17 = 0D
        m_Line16 = 0D
        m_Line11 = 0D
        m_Line15 = 0D
        m_Line14 = 0D
        m_Line13 = 0D
        m_Line12 = 0D
        m_Line10 = 0D
        m_Line9 = 0D
        m_Line30S11 = 0D
        m_Line31S8 = 0D
        m_Line24S8 = 0D
        m_Line1 = 0D
        m_Line2 = 0D
        ' Each of the twelve paired fields is cleared here, in the same order in which they are
        ' declared.
        m_P2Line7c1 = 0D
        m_P2Line7c2 = 0D
        m_P2Line7c3 = 0D
        m_P2Line5c3 = 0D
        m_P2Line5c2 = 0D
        m_P2Line5c1 = 0D
        m_P2Line3c1 = 0D
        m_P2Line3c2 = 0D
        m_P2Line3c3 = 0D
        m_P2Line1c3 = 0D
        m_P2Line1c2 = 0D
        m_P2Line1c1 = 0D
        m_P2LineA = 0D
        m_P2LineB = 0D
        m_P2LineCx = 0D
        m_P2LineC = 0D
        ' No assignment to m_T3AB_ID appears in this list, so the ID survives the reset. For
        ' example, an instance with T3AB_ID 42 still reports 42 afterwards.
        m_ToBePrinted = False
    End Sub
End Class
