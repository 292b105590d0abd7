Imports System.Data.SqlClient
Imports System.Math

''' <summary>
''' Inherits Crud, but no member of this class calls into the base type, so everything declared here
''' is plain storage that other code reads and writes through the properties.
''' </summary>
Public Class T3S11_Schedule_Fields
    Inherits Crud

#Region "Instance Variables"

    ''' <summary>
    ''' Starts as Nothing on a new instance and becomes an empty string only after InitFields runs
    ''' or a caller assigns it, so code reading it before either step must allow for Nothing.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Free-form string with no format imposed here; like the company number, it is Nothing until
    ''' InitFields or the setter gives it a value.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' Integer identifier that InitFields deliberately leaves alone. A new instance holds 0, and a
    ''' value set earlier survives any later InitFields call.
    ''' </summary>
    Private m_T3S11_ID As Integer
    ''' <summary>
    ''' Stored flag only; nothing in this class reads it or changes its behaviour based on it, and
    ''' InitFields sets it back to False.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' String kept for other code to read; no method here interprets its contents, and InitFields
    ''' resets it to an empty string.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Decimal amount with no sign or range check, so negative and fractional values are stored
    ''' exactly as assigned.
    ''' </summary>
    Private m_Payments As Decimal
    ''' <summary>
    ''' Decimal is used for every line amount, so sums built from these fields stay exact in base
    ''' ten rather than picking up binary floating-point error.
    ''' </summary>
    Private m_Line50T3Return As Decimal
    Private m_Line17A As Decimal
    ''' <summary>
    ''' The x-suffixed fields are separate storage from the plain fields of the same number
    ''' (m_Line18, m_Line19 and m_Line1), so setting one never changes the other.
    ''' </summary>
    Private m_Line19x As Decimal
    Private m_Line18x As Decimal
    Private m_Line20 As Decimal
    Private m_Line19 As Decimal
    Private m_Line18 As Decimal
    Private m_Line17 As Decimal
    Private m_Line16 As Decimal
    Private m_Line15 As Decimal
    Private m_Line14 As Decimal
    Private m_Line13 As Decimal
    Private m_Line12 As Decimal
    Private m_Line11 As Decimal
    Private m_Line10 As Decimal
    Private m_Line1 As Decimal
    Private m_Line9 As Decimal
    Private m_Line8c1 As Decimal
    Private m_Line4c1 As Decimal
    Private m_Line6c1 As Decimal
    Private m_Line2c1 As Decimal
    Private m_Line8c2 As Decimal
    Private m_Line4c2 As Decimal
    Private m_Line6c2 As Decimal
    Private m_Line2c2 As Decimal
    Private m_Line8c3 As Decimal
    Private m_Line4c3 As Decimal
    Private m_Line6c3 As Decimal
    Private m_Line2c3 As Decimal
    Private m_Line8c4 As Decimal
    Private m_Line4c4 As Decimal
    Private m_Line6c4 As Decimal
    Private m_Line2c4 As Decimal
    ''' <summary>
    ''' Field declarations are not in numeric line order: 31 sits ahead of 45 down to 32, and 30
    ''' down to 21 follow. Position carries no meaning, since each value is reached only by name.
    ''' </summary>
    Private m_Line31 As Decimal
    Private m_Line45 As Decimal
    Private m_Line44 As Decimal
    Private m_Line43 As Decimal
    Private m_Line42 As Decimal
    Private m_Line41 As Decimal
    Private m_Line40 As Decimal
    Private m_Line39 As Decimal
    Private m_Line38 As Decimal
    Private m_Line37 As Decimal
    Private m_Line36 As Decimal
    Private m_Line35 As Decimal
    Private m_Line34 As Decimal
    Private m_Line33 As Decimal
    Private m_Line32 As Decimal
    Private m_Line30 As Decimal
    Private m_Line29 As Decimal
    Private m_Line28 As Decimal
    Private m_Line27 As Decimal
    Private m_Line26 As Decimal
    ''' <summary>
    ''' The S8-suffixed amounts are distinct from m_Line31 and m_Line24 and are reset independently
    ''' of them.
    ''' </summary>
    Private m_Line31S8 As Decimal
    Private m_Line24S8 As Decimal
    Private m_Line25 As Decimal
    Private m_Line24 As Decimal
    Private m_Line23 As Decimal
    Private m_Line22 As Decimal
    Private m_Line21 As Decimal
    ''' <summary>
    ''' Lettered lines A, B and C are held as Decimal amounts like the numbered ones and follow the
    ''' same reset rule.
    ''' </summary>
    Private m_LineC As Decimal
    Private m_LineB As Decimal
    Private m_LineA As Decimal
    ''' <summary>
    ''' The only Boolean besides m_NeedTotals; InitFields resets it to False, which is also its
    ''' value on a fresh instance.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    ''' <summary>
    ''' Declared after the Boolean and cleared last by InitFields; it is independent of m_Line1.
    ''' </summary>
    Private m_Line1x As Decimal

#End Region


#Region "Present Properties"

    ''' <summary>
    ''' Passes values straight through, so assigning Nothing is accepted and the getter will then
    ''' return Nothing even after an earlier InitFields call.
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
    ''' Most properties carry a leading underscore while their backing fields use the m_ prefix;
    ''' callers must use these exact property names, because the fields are Private.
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
    ''' Unlike the other properties, this value is never touched by InitFields, so it is the one
    ''' value that persists across a reset. Example: set it to 42 and _Payments to 150.25, then call
    ''' InitFields; this property still returns 42 and _Payments returns 0.
    ''' </summary>
    Public Property T3S11_ID() As Integer
        Get
            Return m_T3S11_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3S11_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading this flag has no effect on any total or amount in this class; it only reports what
    ''' was last assigned or the False left by InitFields.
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
    ''' Returns the stored string as is; no method here checks it against a list of allowed values.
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
    ''' Any Decimal is kept without rounding, so 150.255 stays 150.255 until a caller rounds it.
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
    ''' Plain accessor for its own field; no other line amount is derived from it here.
    ''' </summary>
    Public Property _Line50T3Return() As Decimal
        Get
            Return m_Line50T3Return
        End Get
        Set(ByVal Value As Decimal)
            m_Line50T3Return = Value
        End Set
    End Property
    ''' <summary>
    ''' Independent of _Line17; assigning one leaves the other unchanged.
    ''' </summary>
    Public Property _Line17A() As Decimal
        Get
            Return m_Line17A
        End Get
        Set(ByVal Value As Decimal)
            m_Line17A = Value
        End Set
    End Property
    Public Property _Line19x() As Decimal
        Get
            Return m_Line19x
        End Get
        Set(ByVal Value As Decimal)
            m_Line19x = Value
        End Set
    End Property
    Public Property _Line18x() As Decimal
        Get
            Return m_Line18x
        End Get
        Set(ByVal Value As Decimal)
            m_Line18x = Value
        End Set
    End Property
    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = Value
        End Set
    End Property
    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = Value
        End Set
    End Property
    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal Value As Decimal)
            m_Line18 = Value
        End Set
    End Property
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = Value
        End Set
    End Property
    Public Property _Line16() As Decimal
        Get
            Return m_Line16
        End Get
        Set(ByVal Value As Decimal)
            m_Line16 = Value
        End Set
    End Property
    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal Value As Decimal)
            m_Line15 = Value
        End Set
    End Property
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value
        End Set
    End Property
    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Line13 = Value
        End Set
    End Property
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value
        End Set
    End Property
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
        End Set
    End Property
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value
        End Set
    End Property
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value
        End Set
    End Property
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = Value
        End Set
    End Property
    ''' <summary>
    ''' The c1 to c4 properties map one-to-one onto their fields. For example, setting _Line8c1 to
    ''' 10 and _Line8c2 to 20 stores two separate values, and no combined total is kept in this
    ''' class.
    ''' </summary>
    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c1 = Value
        End Set
    End Property
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c1 = Value
        End Set
    End Property
    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c1 = Value
        End Set
    End Property
    Public Property _Line2c1() As Decimal
        Get
            Return m_Line2c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c1 = Value
        End Set
    End Property
    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c2 = Value
        End Set
    End Property
    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c2 = Value
        End Set
    End Property
    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c2 = Value
        End Set
    End Property
    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c2 = Value
        End Set
    End Property
    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c3 = Value
        End Set
    End Property
    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c3 = Value
        End Set
    End Property
    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c3 = Value
        End Set
    End Property
    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c3 = Value
        End Set
    End Property
    Public Property _Line8c4() As Decimal
        Get
            Return m_Line8c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c4 = Value
        End Set
    End Property
    Public Property _Line4c4() As Decimal
        Get
            Return m_Line4c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c4 = Value
        End Set
    End Property
    Public Property _Line6c4() As Decimal
        Get
            Return m_Line6c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c4 = Value
        End Set
    End Property
    Public Property _Line2c4() As Decimal
        Get
            Return m_Line2c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c4 = Value
        End Set
    End Property
    ''' <summary>
    ''' No property computes a value from the others, so any total such as a sum over lines must be
    ''' calculated and assigned by the caller.
    ''' </summary>
    Public Property _Line31() As Decimal
        Get
            Return m_Line31
        End Get
        Set(ByVal Value As Decimal)
            m_Line31 = Value
        End Set
    End Property
    Public Property _Line45() As Decimal
        Get
            Return m_Line45
        End Get
        Set(ByVal Value As Decimal)
            m_Line45 = Value
        End Set
    End Property
    Public Property _Line44() As Decimal
        Get
            Return m_Line44
        End Get
        Set(ByVal Value As Decimal)
            m_Line44 = Value
        End Set
    End Property
    Public Property _Line43() As Decimal
        Get
            Return m_Line43
        End Get
        Set(ByVal Value As Decimal)
            m_Line43 = Value
        End Set
    End Property
    Public Property _Line42() As Decimal
        Get
            Return m_Line42
        End Get
        Set(ByVal Value As Decimal)
            m_Line42 = Value
        End Set
    End Property
    Public Property _Line41() As Decimal
        Get
            Return m_Line41
        End Get
        Set(ByVal Value As Decimal)
            m_Line41 = Value
        End Set
    End Property
    Public Property _Line40() As Decimal
        Get
            Return m_Line40
        End Get
        Set(ByVal Value As Decimal)
            m_Line40 = Value
        End Set
    End Property
    Public Property _Line39() As Decimal
        Get
            Return m_Line39
        End Get
        Set(ByVal Value As Decimal)
            m_Line39 = Value
        End Set
    End Property
    Public Property _Line38() As Decimal
        Get
            Return m_Line38
        End Get
        Set(ByVal Value As Decimal)
            m_Line38 = Value
        End Set
    End Property
    Public Property _Line37() As Decimal
        Get
            Return m_Line37
        End Get
        Set(ByVal Value As Decimal)
            m_Line37 = Value
        End Set
    End Property
    Public Property _Line36() As Decimal
        Get
            Return m_Line36
        End Get
        Set(ByVal Value As Decimal)
            m_Line36 = Value
        End Set
    End Property
    Public Property _Line35() As Decimal
        Get
            Return m_Line35
        End Get
        Set(ByVal Value As Decimal)
            m_Line35 = Value
        End Set
    End Property
    Public Property _Line34() As Decimal
        Get
            Return m_Line34
        End Get
        Set(ByVal Value As Decimal)
            m_Line34 = Value
        End Set
    End Property
    Public Property _Line33() As Decimal
        Get
            Return m_Line33
        End Get
        Set(ByVal Value As Decimal)
            m_Line33 = Value
        End Set
    End Property
    Public Property _Line32() As Decimal
        Get
            Return m_Line32
        End Get
        Set(ByVal Value As Decimal)
            m_Line32 = Value
        End Set
    End Property
    Public Property _Line30() As Decimal
        Get
            Return m_Line30
        End Get
        Set(ByVal Value As Decimal)
            m_Line30 = Value
        End Set
    End Property
    Public Property _Line29() As Decimal
        Get
            Return m_Line29
        End Get
        Set(ByVal Value As Decimal)
            m_Line29 = Value
        End Set
    End Property
    Public Property _Line28() As Decimal
        Get
            Return m_Line28
        End Get
        Set(ByVal Value As Decimal)
            m_Line28 = Value
        End Set
    End Property
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal Value As Decimal)
            m_Line27 = Value
        End Set
    End Property
    Public Property _Line26() As Decimal
        Get
            Return m_Line26
        End Get
        Set(ByVal Value As Decimal)
            m_Line26 = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns its own field and never falls back to _Line31 when it is zero.
    ''' </summary>
    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line31S8 = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept apart from _Line24 in the same way that _Line31S8 is kept apart from _Line31.
    ''' </summary>
    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line24S8 = Value
        End Set
    End Property
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = Value
        End Set
    End Property
    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal Value As Decimal)
            m_Line24 = Value
        End Set
    End Property
    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal Value As Decimal)
            m_Line23 = Value
        End Set
    End Property
    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal Value As Decimal)
            m_Line22 = Value
        End Set
    End Property
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = Value
        End Set
    End Property
    ''' <summary>
    ''' Each lettered property follows the same rule as the numbered ones: no default other than 0
    ''' and no derived value.
    ''' </summary>
    Public Property _LineC() As Decimal
        Get
            Return m_LineC
        End Get
        Set(ByVal Value As Decimal)
            m_LineC = Value
        End Set
    End Property
    Public Property _LineB() As Decimal
        Get
            Return m_LineB
        End Get
        Set(ByVal Value As Decimal)
            m_LineB = Value
        End Set
    End Property
    Public Property _LineA() As Decimal
        Get
            Return m_LineA
        End Get
        Set(ByVal Value As Decimal)
            m_LineA = Value
        End Set
    End Property
    ''' <summary>
    ''' Reports the stored flag only; nothing in this class prints or checks it.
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
    ''' Declared last among the properties and backed by m_Line1x, not m_Line1.
    ''' </summary>
    Public Property _Line1x() As Decimal
        Get
            Return m_Line1x
        End Get
        Set(ByVal Value As Decimal)
            m_Line1x = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. It assigns every field in declaration
    ''' order except m_T3S11_ID and returns nothing. Calling it twice in a row leaves the same state
    ''' as calling it once.
    ''' </summary>
    Friend Sub InitFields()

        ' Strings are reset to empty rather than Nothing, so after this call CompanyNumber.Length
        ' is 0 instead of raising a NullReferenceException.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' The Boolean flags are set to False here and again for m_ToBePrinted near the end, which
        ' matches their state on a new instance.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' The Integer literal 0 is widened to Decimal zero, so every amount from here on compares
        ' equal to Decimal.Zero after the reset.
        m_Payments = 0
        m_Line50T3Return = 0
        m_Line17A = 0
        m_Line19x = 0
        m_Line18x = 0
        m_Line20 = 0
        m_Line19 = 0
        m_Line18 = 0
        m_Line17 = 0
        m_Line16 = 0
        m_Line15 = 0
        m_Line14 = 0
        m_Line13 = 0
        m_Line12 = 0
        m_Line11 = 0
        m_Line10 = 0
        m_Line1 = 0
        m_Line9 = 0
        ' The column groups are cleared in the same 8, 4, 6, 2 order in which they are declared; a
        ' new field must be added to both lists or it will keep its old value across a reset.
        m_Line8c1 = 0
        m_Line4c1 = 0
        m_Line6c1 = 0
        m_Line2c1 = 0
        m_Line8c2 = 0
        m_Line4c2 = 0
        m_Line6c2 = 0
        m_Line2c2 = 0
        m_Line8c3 = 0
        m_Line4c3 = 0
        m_Line6c3 = 0
        m_Line2c3 = 0
        m_Line8c4 = 0
        m_Line4c4 = 0
        m_Line6c4 = 0
        m_Line2c4 = 0
        m_Line31 = 0
        m_Line45 = 0
        m_Line44 = 0
        m_Line43 = 0
        m_Line42 = 0
        m_Line41 = 0
        m_Line40 = 0
        m_Line39 = 0
        m_Line38 = 0
        m_Line37 = 0
        m_Line36 = 0
        m_Line35 = 0
        m_Line34 = 0
        m_Line33 = 0
        m_Line32 = 0
        m_Line30 = 0
        m_Line29 = 0
        m_Line28 = 0
        m_Line27 = 0
        m_Line26 = 0
        ' The S8 variants are zeroed separately from m_Line31 and m_Line24, so clearing the plain
        ' lines alone would not clear these.
        m_Line31S8 = 0
        m_Line24S8 = 0
        m_Line25 = 0
        m_Line24 = 0
        m_Line23 = 0
        m_Line22 = 0
        m_Line21 = 0
        m_LineC = 0
        m_LineB = 0
        m_LineA = 0
        ' Resets the flag to False, so an instance reused after InitFields starts unflagged.
        m_ToBePrinted = False
        ' Last assignment, matching the last declared field; the method ends without touching the
        ' ID.
        m_Line1x = 0

    End Sub

End Class
