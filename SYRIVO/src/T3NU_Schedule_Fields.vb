''' <summary>
''' Holds one set of values as plain read/write properties: an integer identifier, a company number,
''' two other strings, two flags and a long run of Decimal amounts whose names combine line numbers
''' with suffixes such as c1 to c4, S, x and a P2 prefix. Every property reads and writes its own
''' private field directly, with no validation, rounding or calculation across fields, so any total
''' or relationship among the amounts must be kept by the calling code. The Friend method InitFields
''' resets every field except the identifier to an empty string, zero or False, so one instance can
''' be cleared and reused without losing its T3NU_ID.
''' </summary>
Public Class T3NU_Schedule_Fields
    Inherits Crud

#Region "Field Properties"

    ''' <summary>
    ''' Stored exactly as assigned, with no trimming or length check. It is Nothing until a value is
    ''' set or InitFields runs, and an empty string after InitFields.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Private m_CompanyNumber As String

    ''' <summary>
    ''' Passes its value straight through to m_Overrides. Like the other String fields, it reads as
    ''' Nothing on a new instance until InitFields or a caller assigns it.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Private m_Overrides As String

    ''' <summary>
    ''' The only field InitFields leaves alone. With T3NU_ID = 42 and _Line11 = 12.50, a call to
    ''' InitFields sets _Line11 to 0 and leaves T3NU_ID at 42. As an Integer it starts at 0 on a new
    ''' instance without any reset.
    ''' </summary>
    Public Property T3NU_ID() As Integer
        Get
            Return m_T3NU_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3NU_ID = Value
        End Set
    End Property
    Private m_T3NU_ID As Integer

    ''' <summary>
    ''' Only holds a flag. Nothing in this class reads it or computes totals from the Line amounts,
    ''' so setting it to True changes no other property here.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Private m_NeedTotals As Boolean

    ''' <summary>
    ''' Kept as a plain string, and nothing in this class acts on its contents. InitFields sets it
    ''' to an empty string.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Private m_InitRecordMethod As String

    ''' <summary>
    ''' The setter accepts any Decimal, including negative numbers and values with many decimal
    ''' places. Nothing rounds the value to cents, so 10.005 stays 10.005 until a caller rounds it.
    ''' </summary>
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal Value As Decimal)
            m_Line27 = Value
        End Set
    End Property
    Private m_Line27 As Decimal

    Public Property _Line26() As Decimal
        Get
            Return m_Line26
        End Get
        Set(ByVal Value As Decimal)
            m_Line26 = Value
        End Set
    End Property
    Private m_Line26 As Decimal

    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = Value
        End Set
    End Property
    Private m_Line25 As Decimal

    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal Value As Decimal)
            m_Line24 = Value
        End Set
    End Property
    Private m_Line24 As Decimal

    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal Value As Decimal)
            m_Line23 = Value
        End Set
    End Property
    Private m_Line23 As Decimal

    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal Value As Decimal)
            m_Line22 = Value
        End Set
    End Property
    Private m_Line22 As Decimal

    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = Value
        End Set
    End Property
    Private m_Line21 As Decimal

    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = Value
        End Set
    End Property
    Private m_Line20 As Decimal

    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = Value
        End Set
    End Property
    Private m_Line19 As Decimal

    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal Value As Decimal)
            m_Line18 = Value
        End Set
    End Property
    Private m_Line18 As Decimal

    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = Value
        End Set
    End Property
    Private m_Line17 As Decimal

    ''' <summary>
    ''' Declared among the numbered Line properties, but it has its own separate field. No other
    ''' property reads it, and setting it changes nothing else.
    ''' </summary>
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal Value As Decimal)
            m_Line30S11 = Value
        End Set
    End Property
    Private m_Line30S11 As Decimal

    Public Property _Line16() As Decimal
        Get
            Return m_Line16
        End Get
        Set(ByVal Value As Decimal)
            m_Line16 = Value
        End Set
    End Property
    Private m_Line16 As Decimal

    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line31S8 = Value
        End Set
    End Property
    Private m_Line31S8 As Decimal

    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal Value As Decimal)
            m_Line15 = Value
        End Set
    End Property
    Private m_Line15 As Decimal

    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal Value As Decimal)
            m_Line24S8 = Value
        End Set
    End Property
    Private m_Line24S8 As Decimal

    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value
        End Set
    End Property
    Private m_Line14 As Decimal

    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal Value As Decimal)
            m_Line13 = Value
        End Set
    End Property
    Private m_Line13 As Decimal

    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value
        End Set
    End Property
    Private m_Line12 As Decimal

    ''' <summary>
    ''' A separate amount from _Line17. The two are never copied or combined inside this class.
    ''' </summary>
    Public Property _Line17AS1() As Decimal
        Get
            Return m_Line17AS1
        End Get
        Set(ByVal Value As Decimal)
            m_Line17AS1 = Value
        End Set
    End Property
    Private m_Line17AS1 As Decimal

    ''' <summary>
    ''' Independent of _Line11. Setting _Line11x to 5 leaves _Line11 at whatever it held before.
    ''' </summary>
    Public Property _Line11x() As Decimal
        Get
            Return m_Line11x
        End Get
        Set(ByVal Value As Decimal)
            m_Line11x = Value
        End Set
    End Property
    Private m_Line11x As Decimal

    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
        End Set
    End Property
    Private m_Line11 As Decimal

    Public Property _Line10x() As Decimal
        Get
            Return m_Line10x
        End Get
        Set(ByVal Value As Decimal)
            m_Line10x = Value
        End Set
    End Property
    Private m_Line10x As Decimal

    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value
        End Set
    End Property
    Private m_Line10 As Decimal

    ''' <summary>
    ''' _Line1 sits after _Line10 in declaration order, but it works like every other amount: a
    ''' Decimal stored as given and reset to 0 by InitFields.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value
        End Set
    End Property
    Private m_Line1 As Decimal

    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = Value
        End Set
    End Property
    Private m_Line9 As Decimal

    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c1 = Value
        End Set
    End Property
    Private m_Line8c1 As Decimal

    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c1 = Value
        End Set
    End Property
    Private m_Line4c1 As Decimal

    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c1 = Value
        End Set
    End Property
    Private m_Line6c1 As Decimal

    Public Property _Line2c1() As Decimal
        Get
            Return m_Line2c1
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c1 = Value
        End Set
    End Property
    Private m_Line2c1 As Decimal

    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c2 = Value
        End Set
    End Property
    Private m_Line8c2 As Decimal

    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c2 = Value
        End Set
    End Property
    Private m_Line4c2 As Decimal

    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c2 = Value
        End Set
    End Property
    Private m_Line6c2 As Decimal

    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c2 = Value
        End Set
    End Property
    Private m_Line2c2 As Decimal

    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c3 = Value
        End Set
    End Property
    Private m_Line8c3 As Decimal

    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c3 = Value
        End Set
    End Property
    Private m_Line4c3 As Decimal

    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c3 = Value
        End Set
    End Property
    Private m_Line6c3 As Decimal

    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c3 = Value
        End Set
    End Property
    Private m_Line2c3 As Decimal

    Public Property _Line8c4() As Decimal
        Get
            Return m_Line8c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line8c4 = Value
        End Set
    End Property
    Private m_Line8c4 As Decimal

    Public Property _Line4c4() As Decimal
        Get
            Return m_Line4c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c4 = Value
        End Set
    End Property
    Private m_Line4c4 As Decimal

    Public Property _Line6c4() As Decimal
        Get
            Return m_Line6c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c4 = Value
        End Set
    End Property
    Private m_Line6c4 As Decimal

    Public Property _Line2c4() As Decimal
        Get
            Return m_Line2c4
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c4 = Value
        End Set
    End Property
    Private m_Line2c4 As Decimal

    ''' <summary>
    ''' _LineA has its own field with no link to the numbered amounts, and it is reset to 0 with the
    ''' rest.
    ''' </summary>
    Public Property _LineA() As Decimal
        Get
            Return m_LineA
        End Get
        Set(ByVal Value As Decimal)
            m_LineA = Value
        End Set
    End Property
    Private m_LineA As Decimal

    Public Property _P2Line7c1() As Decimal
        Get
            Return m_P2Line7c1
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line7c1 = Value
        End Set
    End Property
    Private m_P2Line7c1 As Decimal

    Public Property _P2Line1c2() As Decimal
        Get
            Return m_P2Line1c2
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line1c2 = Value
        End Set
    End Property
    Private m_P2Line1c2 As Decimal

    Public Property _P2Line7c2() As Decimal
        Get
            Return m_P2Line7c2
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line7c2 = Value
        End Set
    End Property
    Private m_P2Line7c2 As Decimal

    Public Property _P2Line5c1() As Decimal
        Get
            Return m_P2Line5c1
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line5c1 = Value
        End Set
    End Property
    Private m_P2Line5c1 As Decimal

    Public Property _P2Line5c2() As Decimal
        Get
            Return m_P2Line5c2
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line5c2 = Value
        End Set
    End Property
    Private m_P2Line5c2 As Decimal

    Public Property _P2Line3c2() As Decimal
        Get
            Return m_P2Line3c2
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line3c2 = Value
        End Set
    End Property
    Private m_P2Line3c2 As Decimal

    Public Property _P2Line3c1() As Decimal
        Get
            Return m_P2Line3c1
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line3c1 = Value
        End Set
    End Property
    Private m_P2Line3c1 As Decimal

    Public Property _P2Line1c1() As Decimal
        Get
            Return m_P2Line1c1
        End Get
        Set(ByVal Value As Decimal)
            m_P2Line1c1 = Value
        End Set
    End Property
    Private m_P2Line1c1 As Decimal

    ''' <summary>
    ''' Only a stored Boolean with no logic of its own here. It starts False on a new instance and
    ''' goes back to False after InitFields, so a caller must set it again after a reset.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            m_ToBePrinted = Value
        End Set
    End Property
    Private m_ToBePrinted As Boolean

    ''' <summary>
    ''' The last declared property, and also the last field reset in InitFields. A new field added
    ''' to this class needs a matching line in InitFields, or it keeps its old value across resets.
    ''' </summary>
    Public Property _Line1x() As Decimal
        Get
            Return m_Line1x
        End Get
        Set(ByVal Value As Decimal)
            m_Line1x = Value
        End Set
    End Property
    Private m_Line1x As Decimal

#End Region

    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can call it. It assigns fields directly
    ''' instead of going through the property setters, and it skips m_T3NU_ID. Calling it before any
    ''' String property is read makes those properties return an empty string instead of Nothing.
    ''' </summary>
    Friend Sub InitFields()
        ' Using an empty string instead of Nothing lets callers read .Length or call string
        ' methods on the value without a NullReferenceException.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' Reset explicitly because an instance may be reused. A True left over from earlier use
        ' would otherwise stay set.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' CType(0, Decimal) is the Decimal zero, which is also the default a new instance starts
        ' with. These assignments matter when an instance that already holds amounts is cleared
        ' for reuse.
        m_Line27 = CType(0, Decimal)
        m_Line26 = CType(0, Decimal)
        m_Line25 = CType(0, Decimal)
        m_Line24 = CType(0, Decimal)
        m_Line23 = CType(0, Decimal)
        m_Line22 = CType(0, Decimal)
        m_Line21 = CType(0, Decimal)
        m_Line20 = CType(0, Decimal)
        m_Line19 = CType(0, Decimal)
        m_Line18 = CType(0, Decimal)
        m_Line17 = CType(0, Decimal)
        ' The reset list follows declaration order rather than numeric order, which is why
        ' _Line30S11, _Line31S8 and _Line24S8 sit between the plain numbered lines. Because the
        ' list matches the declarations, a missing field is easier to spot by comparing the two.
        m_Line30S11 = CType(0, Decimal)
        m_Line16 = CType(0, Decimal)
        m_Line31S8 = CType(0, Decimal)
        m_Line15 = CType(0, Decimal)
        m_Line24S8 = CType(0, Decimal)
        m_Line14 = CType(0, Decimal)
        m_Line13 = CType(0, Decimal)
        m_Line12 = CType(0, Decimal)
        m_Line17AS1 = CType(0, Decimal)
        m_Line11x = CType(0, Decimal)
        m_Line11 = CType(0, Decimal)
        m_Line10x = CType(0, Decimal)
        m_Line10 = CType(0, Decimal)
        ' Clears _Line1 in the same spot it holds among the declarations, after _Line10.
        m_Line1 = CType(0, Decimal)
        m_Line9 = CType(0, Decimal)
        ' Clears the suffixed groups in declaration order (8, 4, 6, 2 for each suffix from c1 to
        ' c4). Every one of the sixteen is set to zero, so no amount from an earlier use survives.
        m_Line8c1 = CType(0, Decimal)
        m_Line4c1 = CType(0, Decimal)
        m_Line6c1 = CType(0, Decimal)
        m_Line2c1 = CType(0, Decimal)
        m_Line8c2 = CType(0, Decimal)
        m_Line4c2 = CType(0, Decimal)
        m_Line6c2 = CType(0, Decimal)
        m_Line2c2 = CType(0, Decimal)
        m_Line8c3 = CType(0, Decimal)
        m_Line4c3 = CType(0, Decimal)
        m_Line6c3 = CType(0, Decimal)
        m_Line2c3 = CType(0, Decimal)
        m_Line8c4 = CType(0, Decimal)
        m_Line4c4 = CType(0, Decimal)
        m_Line6c4 = CType(0, Decimal)
        m_Line2c4 = CType(0, Decimal)
        ' Clears _LineA along with the other amounts.
        m_LineA = CType(0, Decimal)
        ' Clears all eight P2 fields. None of them depends on another, so the order of these
        ' assignments has no effect on the result.
        m_P2Line7c1 = CType(0, Decimal)
        m_P2Line1c2 = CType(0, Decimal)
        m_P2Line7c2 = CType(0, Decimal)
        m_P2Line5c1 = CType(0, Decimal)
        m_P2Line5c2 = CType(0, Decimal)
        m_P2Line3c2 = CType(0, Decimal)
        m_P2Line3c1 = CType(0, Decimal)
        m_P2Line1c1 = CType(0, Decimal)
        ' Set back to False along with _NeedTotals, so after a reset both flags read False until a
        ' caller assigns them again.
        m_ToBePrinted = False
        ' The final assignment. After this line, every field except m_T3NU_ID holds an empty
        ' string, zero or False.
        m_Line1x = CType(0, Decimal)
    End Sub

End Class
