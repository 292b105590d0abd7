''' <summary>
''' Holds one record's values as plain fields behind properties: a company number, an integer ID,
''' three control values (an overrides string, an init-method string and a totals flag), a print
''' flag and sixty-one Decimal amounts named by line. It derives from Crud and adds no behaviour
''' beyond storage. Every getter returns its field, and every setter stores the value unchanged,
''' with no validation and no totals worked out here. InitFields is the only method, and it puts
''' every field except the ID back to an empty or zero state. That lets a caller reuse one instance
''' for a new set of values while keeping its ID, and nothing here requires properties to be set in
''' any order.
''' </summary>
Public Class T3BC_Schedule_Fields
    Inherits Crud


    ''' <summary>
    ''' The String fields start as Nothing, because VB initialises reference-type fields that way.
    ''' They only become empty strings once InitFields runs, so code that reads them before that
    ''' call must cope with Nothing.
    ''' </summary>
    Dim m_CompanyNumber As String
    ''' <summary>
    ''' Kept as free text; nothing in this class parses or checks it, so its format is whatever the
    ''' code that sets _Overrides writes into it.
    ''' </summary>
    Dim m_Overrides As String
    ''' <summary>
    ''' This is the only field InitFields leaves alone, so an instance keeps its ID across a reset.
    ''' A fresh instance starts at 0 because Integer fields default to zero.
    ''' </summary>
    Dim m_T3BC_ID As Integer
    ''' <summary>
    ''' Only stored here; setting it to True computes nothing in this class, and InitFields clears
    ''' it to False.
    ''' </summary>
    Dim m_NeedTotals As Boolean
    ''' <summary>
    ''' Free text like m_Overrides; this class never reads it to choose any behaviour.
    ''' </summary>
    Dim m_InitRecordMethod As String
    ''' <summary>
    ''' Decimal is a base-10 type, so adding amounts such as 0.1 and 0.2 gives exactly 0.3, with
    ''' none of the small binary rounding error a Double would carry. Its range is roughly plus or
    ''' minus 7.9 × 10^28.
    ''' </summary>
    Dim m_Line27 As Decimal
    Dim m_Line25 As Decimal
    Dim m_Line28 As Decimal
    Dim m_Line26 As Decimal
    Dim m_Line24 As Decimal
    Dim m_Line23 As Decimal
    Dim m_Line22 As Decimal
    Dim m_Line21 As Decimal
    Dim m_Line20 As Decimal
    Dim m_Line19 As Decimal
    Dim m_Line18 As Decimal
    Dim m_Line17 As Decimal
    ''' <summary>
    ''' Fields with an S-number suffix are independent values stored beside the plain line fields;
    ''' nothing in this class links them to any other field.
    ''' </summary>
    Dim m_Line30S11 As Decimal
    Dim m_Line16 As Decimal
    Dim m_Line31S8 As Decimal
    Dim m_Line15 As Decimal
    Dim m_Line24S8 As Decimal
    Dim m_Line14 As Decimal
    Dim m_Line13 As Decimal
    Dim m_Line12 As Decimal
    Dim m_Line17AS1 As Decimal
    ''' <summary>
    ''' The x-suffixed fields are storage separate from their unsuffixed counterparts, so writing
    ''' m_Line11x leaves m_Line11 unchanged and the reverse.
    ''' </summary>
    Dim m_Line11x As Decimal
    Dim m_Line11 As Decimal
    Dim m_Line10x As Decimal
    Dim m_Line10 As Decimal
    Dim m_Line1 As Decimal
    Dim m_Line9 As Decimal
    Dim m_Line8c1 As Decimal
    Dim m_Line4c1 As Decimal
    Dim m_Line6c1 As Decimal
    Dim m_Line2c1 As Decimal
    Dim m_Line8c2 As Decimal
    Dim m_Line4c2 As Decimal
    Dim m_Line6c2 As Decimal
    Dim m_Line2c2 As Decimal
    Dim m_Line8c3 As Decimal
    Dim m_Line4c3 As Decimal
    Dim m_Line6c3 As Decimal
    Dim m_Line2c3 As Decimal
    Dim m_Line8c4 As Decimal
    Dim m_Line4c4 As Decimal
    Dim m_Line6c4 As Decimal
    Dim m_Line2c4 As Decimal
    Dim m_Line8c5 As Decimal
    Dim m_Line4c5 As Decimal
    Dim m_Line6c5 As Decimal
    Dim m_Line2c5 As Decimal
    Dim m_P2Line1c1 As Decimal
    Dim m_P2Line1c2 As Decimal
    Dim m_P2Line1c3 As Decimal
    Dim m_P2Line3c1 As Decimal
    Dim m_P2Line3c2 As Decimal
    Dim m_P2Line3c3 As Decimal
    Dim m_P2Line5c2 As Decimal
    ''' <summary>
    ''' A lettered line, stored and reset the same way as the numbered ones.
    ''' </summary>
    Dim m_LineA As Decimal
    Dim m_P2Line7c3 As Decimal
    Dim m_P2Line7c2 As Decimal
    Dim m_P2Line7c1 As Decimal
    Dim m_P2Line5c3 As Decimal
    Dim m_P2Line5c1 As Decimal
    ''' <summary>
    ''' A plain flag that InitFields resets to False; nothing in this class reads it.
    ''' </summary>
    Dim m_ToBePrinted As Boolean
    ''' <summary>
    ''' Grouped, through its property, under the region labelled as not stored in the database.
    ''' Within this class it is handled exactly like the other amounts, including being zeroed by
    ''' InitFields.
    ''' </summary>
    Dim m_Line1x As Decimal

    ''' <summary>
    ''' Unlike most properties, this one and T3BC_ID carry no leading underscore, so any code that
    ''' looks properties up by name must use each name exactly as declared here.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            ' Accepts Nothing as well as any string; no trimming or length check is made.
            m_CompanyNumber = value
        End Set
    End Property
    ''' <summary>
    ''' A pass-through to m_Overrides, and the leading underscore is part of the public name callers
    ''' must use.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this does not reset or reload any other field, so the ID and the amounts change
    ''' independently.
    ''' </summary>
    Public Property T3BC_ID() As Integer
        Get
            Return m_T3BC_ID
        End Get
        Set(ByVal value As Integer)
            m_T3BC_ID = value
        End Set
    End Property
    ''' <summary>
    ''' Returns only what was last stored, or False after InitFields; no total is computed when it
    ''' is read.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    ''' <summary>
    ''' Each Decimal property follows this pattern: the getter returns the field as is, and the
    ''' setter accepts any value, negative or zero included. Sign rules for an amount are therefore
    ''' not enforced here.
    ''' </summary>
    Public Property _Line27() As Decimal
        Get
            Return m_Line27
        End Get
        Set(ByVal value As Decimal)
            m_Line27 = value
        End Set
    End Property
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal value As Decimal)
            m_Line25 = value
        End Set
    End Property
    Public Property _Line28() As Decimal
        Get
            Return m_Line28
        End Get
        Set(ByVal value As Decimal)
            m_Line28 = value
        End Set
    End Property
    Public Property _Line26() As Decimal
        Get
            Return m_Line26
        End Get
        Set(ByVal value As Decimal)
            m_Line26 = value
        End Set
    End Property
    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal value As Decimal)
            m_Line24 = value
        End Set
    End Property
    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal value As Decimal)
            m_Line23 = value
        End Set
    End Property
    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal value As Decimal)
            m_Line22 = value
        End Set
    End Property
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal value As Decimal)
            m_Line21 = value
        End Set
    End Property
    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal value As Decimal)
            m_Line20 = value
        End Set
    End Property
    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal value As Decimal)
            m_Line19 = value
        End Set
    End Property
    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal value As Decimal)
            m_Line18 = value
        End Set
    End Property
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal value As Decimal)
            m_Line17 = value
        End Set
    End Property
    Public Property _Line30S11() As Decimal
        Get
            Return m_Line30S11
        End Get
        Set(ByVal value As Decimal)
            m_Line30S11 = value
        End Set
    End Property
    Public Property _Line16() As Decimal
        Get
            Return m_Line16
        End Get
        Set(ByVal value As Decimal)
            m_Line16 = value
        End Set
    End Property
    Public Property _Line31S8() As Decimal
        Get
            Return m_Line31S8
        End Get
        Set(ByVal value As Decimal)
            m_Line31S8 = value
        End Set
    End Property
    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal value As Decimal)
            m_Line15 = value
        End Set
    End Property
    Public Property _Line24S8() As Decimal
        Get
            Return m_Line24S8
        End Get
        Set(ByVal value As Decimal)
            m_Line24S8 = value
        End Set
    End Property
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal value As Decimal)
            m_Line14 = value
        End Set
    End Property
    Public Property _Line13() As Decimal
        Get
            Return m_Line13
        End Get
        Set(ByVal value As Decimal)
            m_Line13 = value
        End Set
    End Property
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal value As Decimal)
            m_Line12 = value
        End Set
    End Property
    Public Property _Line17AS1() As Decimal
        Get
            Return m_Line17AS1
        End Get
        Set(ByVal value As Decimal)
            m_Line17AS1 = value
        End Set
    End Property
    ''' <summary>
    ''' Writing _Line11x leaves _Line11 alone; for example, setting _Line11x to 50 on a fresh
    ''' instance still leaves _Line11 at 0.
    ''' </summary>
    Public Property _Line11x() As Decimal
        Get
            Return m_Line11x
        End Get
        Set(ByVal value As Decimal)
            m_Line11x = value
        End Set
    End Property
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal value As Decimal)
            m_Line11 = value
        End Set
    End Property
    Public Property _Line10x() As Decimal
        Get
            Return m_Line10x
        End Get
        Set(ByVal value As Decimal)
            m_Line10x = value
        End Set
    End Property
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal value As Decimal)
            m_Line10 = value
        End Set
    End Property
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal value As Decimal)
            m_Line1 = value
        End Set
    End Property
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal value As Decimal)
            m_Line9 = value
        End Set
    End Property
    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal value As Decimal)
            m_Line8c1 = value
        End Set
    End Property
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal value As Decimal)
            m_Line4c1 = value
        End Set
    End Property
    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal value As Decimal)
            m_Line6c1 = value
        End Set
    End Property
    Public Property _Line2c1() As Decimal
        Get
            Return m_Line2c1
        End Get
        Set(ByVal value As Decimal)
            m_Line2c1 = value
        End Set
    End Property
    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal value As Decimal)
            m_Line8c2 = value
        End Set
    End Property
    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal value As Decimal)
            m_Line4c2 = value
        End Set
    End Property
    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal value As Decimal)
            m_Line6c2 = value
        End Set
    End Property
    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal value As Decimal)
            m_Line2c2 = value
        End Set
    End Property
    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal value As Decimal)
            m_Line8c3 = value
        End Set
    End Property
    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal value As Decimal)
            m_Line4c3 = value
        End Set
    End Property
    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal value As Decimal)
            m_Line6c3 = value
        End Set
    End Property
    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal value As Decimal)
            m_Line2c3 = value
        End Set
    End Property
    Public Property _Line8c4() As Decimal
        Get
            Return m_Line8c4
        End Get
        Set(ByVal value As Decimal)
            m_Line8c4 = value
        End Set
    End Property
    Public Property _Line4c4() As Decimal
        Get
            Return m_Line4c4
        End Get
        Set(ByVal value As Decimal)
            m_Line4c4 = value
        End Set
    End Property
    Public Property _Line6c4() As Decimal
        Get
            Return m_Line6c4
        End Get
        Set(ByVal value As Decimal)
            m_Line6c4 = value
        End Set
    End Property
    Public Property _Line2c4() As Decimal
        Get
            Return m_Line2c4
        End Get
        Set(ByVal value As Decimal)
            m_Line2c4 = value
        End Set
    End Property
    Public Property _Line8c5() As Decimal
        Get
            Return m_Line8c5
        End Get
        Set(ByVal value As Decimal)
            m_Line8c5 = value
        End Set
    End Property
    Public Property _Line4c5() As Decimal
        Get
            Return m_Line4c5
        End Get
        Set(ByVal value As Decimal)
            m_Line4c5 = value
        End Set
    End Property
    Public Property _Line6c5() As Decimal
        Get
            Return m_Line6c5
        End Get
        Set(ByVal value As Decimal)
            m_Line6c5 = value
        End Set
    End Property
    Public Property _Line2c5() As Decimal
        Get
            Return m_Line2c5
        End Get
        Set(ByVal value As Decimal)
            m_Line2c5 = value
        End Set
    End Property
    ''' <summary>
    ''' This is the first of the twelve P2-prefixed properties, and none of them feeds into the
    ''' unprefixed line properties.
    ''' </summary>
    Public Property _P2Line1c1() As Decimal
        Get
            Return m_P2Line1c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c1 = value
        End Set
    End Property
    Public Property _P2Line1c2() As Decimal
        Get
            Return m_P2Line1c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c2 = value
        End Set
    End Property
    Public Property _P2Line1c3() As Decimal
        Get
            Return m_P2Line1c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line1c3 = value
        End Set
    End Property
    Public Property _P2Line3c1() As Decimal
        Get
            Return m_P2Line3c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c1 = value
        End Set
    End Property
    Public Property _P2Line3c2() As Decimal
        Get
            Return m_P2Line3c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c2 = value
        End Set
    End Property
    Public Property _P2Line3c3() As Decimal
        Get
            Return m_P2Line3c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line3c3 = value
        End Set
    End Property
    Public Property _P2Line5c2() As Decimal
        Get
            Return m_P2Line5c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c2 = value
        End Set
    End Property
    Public Property _LineA() As Decimal
        Get
            Return m_LineA
        End Get
        Set(ByVal value As Decimal)
            m_LineA = value
        End Set
    End Property
    Public Property _P2Line7c3() As Decimal
        Get
            Return m_P2Line7c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c3 = value
        End Set
    End Property
    Public Property _P2Line7c2() As Decimal
        Get
            Return m_P2Line7c2
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c2 = value
        End Set
    End Property
    Public Property _P2Line7c1() As Decimal
        Get
            Return m_P2Line7c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line7c1 = value
        End Set
    End Property
    Public Property _P2Line5c3() As Decimal
        Get
            Return m_P2Line5c3
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c3 = value
        End Set
    End Property
    Public Property _P2Line5c1() As Decimal
        Get
            Return m_P2Line5c1
        End Get
        Set(ByVal value As Decimal)
            m_P2Line5c1 = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the print flag without side effects; InitFields returns it to False.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property
#Region " Not Stored in Db Fields "
    ''' <summary>
    ''' Sits inside the region for values not stored in the database. In this class it behaves like
    ''' any other amount property and is cleared by InitFields.
    ''' </summary>
    Public Property _Line1x() As Decimal
        Get
            Return m_Line1x
        End Get
        Set(ByVal value As Decimal)
            m_Line1x = value
        End Set
    End Property


#End Region


    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can call it. It resets every field except
    ''' m_T3BC_ID: strings become "", flags become False and all sixty-one amounts become 0. For
    ''' example, calling it on an instance with ID 42 leaves the ID at 42 and every amount at 0,
    ''' ready to be refilled.
    ''' </summary>
    Friend Sub InitFields()
        ' Sets empty strings rather than Nothing, so after this call the string properties can be
        ' compared or concatenated without a Nothing check.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Decimal fields are already 0 on a new instance, so these assignments matter when an
        ' instance that already holds amounts is reused.
        m_Line27 = 0
        m_Line25 = 0
        m_Line28 = 0
        m_Line26 = 0
        m_Line24 = 0
        m_Line23 = 0
        m_Line22 = 0
        m_Line21 = 0
        m_Line20 = 0
        m_Line19 = 0
        m_Line18 = 0
        m_Line17 = 0
        m_Line30S11 = 0
        m_Line16 = 0
        m_Line31S8 = 0
        m_Line15 = 0
        m_Line24S8 = 0
        m_Line14 = 0
        m_Line13 = 0
        m_Line12 = 0
        m_Line17AS1 = 0
        m_Line11x = 0
        m_Line11 = 0
        m_Line10x = 0
        m_Line10 = 0
        m_Line1 = 0
        m_Line9 = 0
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
        m_Line8c5 = 0
        m_Line4c5 = 0
        m_Line6c5 = 0
        m_Line2c5 = 0
        m_P2Line1c1 = 0
        m_P2Line1c2 = 0
        m_P2Line1c3 = 0
        m_P2Line3c1 = 0
        m_P2Line3c2 = 0
        m_P2Line3c3 = 0
        m_P2Line5c2 = 0
        m_LineA = 0
        m_P2Line7c3 = 0
        m_P2Line7c2 = 0
        m_P2Line7c1 = 0
        m_P2Line5c3 = 0
        m_P2Line5c1 = 0
        ' Together with m_NeedTotals, which is cleared above, both Boolean flags end as False
        ' after a reset.
        m_ToBePrinted = False

        ' Cleared along with the stored amounts, so a reset leaves no earlier value in this field
        ' even though it sits apart in the non-database region.
        m_Line1x = 0

    End Sub
End Class
