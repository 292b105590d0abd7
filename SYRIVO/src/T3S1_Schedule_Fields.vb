''' <summary>
''' Plain data holder for one schedule record. Every property passes its value straight through with
''' no checks, so negative amounts, zero counts and any string, including Nothing, are stored
''' exactly as given. No setter recalculates anything: a line or category total keeps whatever value
''' was last assigned until other code writes it.
''' </summary>
Public Class T3S1_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' Returns every field listed here to its empty state so one instance can be reused for the
    ''' next record. A field left out of this list keeps the value it held before the call, so any
    ''' field added to the class must also be cleared here. The assignments are independent and none
    ''' reads another field, so their order has no effect.
    ''' </summary>
    Friend Sub InitFields()

        ' Text fields are reset to "" rather than Nothing, so right after this call their getters
        ' return an empty string. A String field that was never assigned, or that a caller set to
        ' Nothing through its setter, returns Nothing instead.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' False after a reset. Nothing in this class sets it back to True.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Assigning Nothing to a Decimal stores its default, 0D, exactly as "= 0" would. A Decimal
        ' field cannot hold a missing value, so after a reset a blank line and a line of zero look
        ' the same.
        m_Line21 = Nothing
        m_Line19 = Nothing
        m_Line17 = Nothing
        m_Line15 = Nothing
        m_Line14 = Nothing
        m_Line12 = Nothing
        m_Line11 = Nothing
        m_Line10 = Nothing
        m_Line9 = Nothing
        m_Line8 = Nothing
        m_Line7 = Nothing
        ' The PUP row is not cleared in one place. Its c3 to c5 are reset here, its c1 with the
        ' Integer columns further down, its c2 next to m_LinePUPTotal, and its description among
        ' the text fields. A column added to this row needs its own reset line wherever it fits in
        ' this scattered list.
        m_Line1PUPc5 = Nothing
        m_Line1PUPc4 = Nothing
        m_Line1PUPc3 = Nothing
        ' m_Line6 and m_Line5 sit between row columns, so the list does not follow field numbers.
        ' To confirm that a field is cleared, search for its name rather than scanning for a
        ' sequence.
        m_Line6 = Nothing
        m_Line5 = Nothing
        ' The c1 columns, the shares counts and the BDPO value are Integer, not Decimal. They hold
        ' only whole numbers, up to 2,147,483,647.
        m_Line1LPPc1 = 0
        ' The LPP row's c1 is reset just above as an Integer. Its c3 to c5 are Decimal and are
        ' cleared here. Its c2 and total come further down, and its description is cleared with
        ' the other text fields.
        m_Line1LPPc4 = Nothing
        m_Line1LPPc3 = Nothing
        m_Line1LPPc5 = Nothing
        ' The REDP row's c3 to c5 amounts are cleared here. Its c1 is cleared far below among the
        ' other Integer c1 columns, its c2 beside its total, and its address with the text fields.
        m_Line1REDPc5 = Nothing
        m_Line1REDPc3 = Nothing
        m_Line1REDPc4 = Nothing
        m_Line4 = Nothing
        ' The BDPO row has two Integer fields, c1 and BDPOValue, besides its Decimal c2 to c5.
        ' Both Integers are reset to 0 in different places in this list.
        m_Line1BDPOc5 = Nothing
        m_Line1BDPOc3 = Nothing
        m_Line1BDPOc4 = Nothing
        ' For an Integer field, writing 0 and writing Nothing store the same value. Mixing the two
        ' forms in this method therefore changes nothing.
        m_Line1BDPOValue = 0
        m_Line2 = Nothing
        ' The MFUO row carries both a share count and a c1 column. Each is an Integer reset to 0,
        ' and its c3 to c5 amounts follow as Decimal.
        m_Line1MFUOShares = 0
        m_Line1MFUOc1 = 0
        m_Line1MFUOc3 = Nothing
        m_Line1MFUOc4 = Nothing
        m_Line1MFUOc5 = Nothing
        ' The QFFP row has an Integer c1, Decimal c3 to c5, a c2 and total cleared further down,
        ' and an address among the text fields. Like PUP, LPP and REDP it has no share count; only
        ' MFUO and QSBCS have one.
        m_Line1QFFPc1 = 0
        m_Line1QFFPc4 = Nothing
        m_Line1QFFPc3 = Nothing
        m_Line1QFFPc5 = Nothing
        m_Line1 = Nothing
        ' The QSBCS row's c5, share count, c4 and c3 are reset here in mixed order. Its c1 follows
        ' several lines later, and its c2 is cleared beside its total.
        m_Line1QSBCSc5 = Nothing
        m_Line1QSBCSShares = 0
        m_Line1QSBCSc4 = Nothing
        m_Line1QSBCSc3 = Nothing
        m_Line3 = Nothing
        m_Line16 = Nothing
        ' Each of these four c1 resets belongs to a row whose other columns were cleared above.
        ' Deleting one would let that row's c1 carry the previous record's count into the next
        ' record; for example, a PUP c1 of 3 would still read 3 after reuse.
        m_Line1QSBCSc1 = 0
        m_Line1BDPOc1 = 0
        m_Line1REDPc1 = 0
        m_Line1PUPc1 = 0
        m_Line18 = Nothing
        ' Totals are cleared together with the row values, so a reset never leaves a total beside
        ' zeroed inputs.
        m_LineQSBCSTotal = Nothing
        ' Each row's c2 is cleared as a pair with that row's total, in the order QSBCS, QFFP,
        ' MFUO, BDPO, REDP, PUP and LPP.
        m_Line1QSBCSc2 = Nothing
        m_Line1QFFPc2 = Nothing
        m_LineQFFPTotal = Nothing
        m_Line1MFUOc2 = Nothing
        m_LineMFUOTotal = Nothing
        m_Line1BDPOc2 = Nothing
        m_LineBDPOTotal = Nothing
        m_Line1REDPc2 = Nothing
        m_LineREDPTotal = Nothing
        m_Line1PUPc2 = Nothing
        m_LinePUPTotal = Nothing
        m_Line1LPPc2 = Nothing
        m_LineLPPTotal = Nothing
        ' m_Line17A and m_Line9A are separate fields from m_Line17 and m_Line9 and are cleared on
        ' their own. Dropping either reset would carry over only that lettered value.
        m_Line17A = Nothing
        m_Line20 = Nothing
        m_Line9A = Nothing
        ' Row labels are text and are reset to "" like the other text fields. Three rows carry a
        ' Name (QSBCS, MFUO, BDPO), two an Address (QFFP, REDP) and three a Description (PUP, LPP,
        ' TFSA).
        m_Line1QSBCSName = ""
        m_Line1QFFPAddress = ""
        m_Line1MFUOName = ""
        m_Line1BDPOName = ""
        m_Line1REDPAddress = ""
        m_Line1PUPDescription = ""
        m_Line1LPPDescription = ""
        ' TFSA is the only row cleared as a single block. Its description, Integer c1, Decimal c2
        ' to c5 and total all sit together here.
        m_Line1TFSADescription = ""
        m_Line1TFSAc1 = 0
        m_Line1TFSAc4 = Nothing
        m_Line1TFSAc3 = Nothing
        m_Line1TFSAc5 = Nothing
        m_Line1TFSAc2 = Nothing
        m_LineTFSATotal = Nothing
        ' 0 after a reset until a caller assigns the year.
        m_Year = 0
        ' Boolean fields are cleared to False.
        m_ToBePrinted = False
    End Sub

#Region "Fields"
    ''' <summary>
    ''' Each property reads and writes its backing field directly, with no validation, no change
    ''' notification and no effect on any other field.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' CompanyNumber and T3S1_ID are the only properties named without a leading underscore. The
    ''' setter stores Nothing as given, so the value stays Nothing until InitFields writes "" again.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    Private m_Overrides As String
    ''' <summary>
    ''' Overrides is a reserved Visual Basic keyword and cannot serve as a bare property name. With
    ''' the leading underscore, no brackets are needed to declare or call it.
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
    ''' This field is never assigned in InitFields, so a reset leaves the identifier as it was while
    ''' every other listed field is cleared.
    ''' </summary>
    Private m_T3S1_ID As Integer
    ''' <summary>
    ''' A new instance starts at 0, the Integer default. Because InitFields skips this field, a
    ''' reused instance keeps the old identifier. Load record 42, reset, fill in new values, and the
    ''' object still reports 42 until a caller assigns another.
    ''' </summary>
    Public Property T3S1_ID() As Integer
        Get
            Return m_T3S1_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3S1_ID = Value
        End Set
    End Property

    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' A fresh instance and InitFields both give False. A caller that needs True must set it
    ''' through this property, since no other member here writes the field.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property

    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Holds whatever text the caller supplies. No member of this class runs or looks up the stored
    ''' string, so it has no effect on how fields are reset or read.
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
    ''' Decimal stores base-10 amounts exactly, so cent values add without drift: 0.10 + 0.20 gives
    ''' exactly 0.30, where Double would not. It carries 28 to 29 significant digits.
    ''' </summary>
    Private m_Line21 As Decimal
    ''' <summary>
    ''' The setter does no rounding, so 1.005 keeps all three decimal places. Decimal also keeps
    ''' scale: 1.50 prints as "1.50" even though it compares equal to 1.5.
    ''' </summary>
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = Value
        End Set
    End Property

    Private m_Line19 As Decimal
    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = Value
        End Set
    End Property

    Private m_Line17 As Decimal
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = Value
        End Set
    End Property

    Private m_Line15 As Decimal
    Public Property _Line15() As Decimal
        Get
            Return m_Line15
        End Get
        Set(ByVal Value As Decimal)
            m_Line15 = Value
        End Set
    End Property

    Private m_Line14 As Decimal
    ''' <summary>
    ''' Storing a value never overflows, but summing fields can. Adding to an amount near
    ''' Decimal.MaxValue, about 7.9 × 10^28, raises OverflowException rather than wrapping around.
    ''' </summary>
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value
        End Set
    End Property

    Private m_Line12 As Decimal
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value
        End Set
    End Property

    Private m_Line11 As Decimal
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
        End Set
    End Property

    Private m_Line10 As Decimal
    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value
        End Set
    End Property

    Private m_Line9 As Decimal
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = Value
        End Set
    End Property

    Private m_Line8 As Decimal
    Public Property _Line8() As Decimal
        Get
            Return m_Line8
        End Get
        Set(ByVal Value As Decimal)
            m_Line8 = Value
        End Set
    End Property

    Private m_Line7 As Decimal
    Public Property _Line7() As Decimal
        Get
            Return m_Line7
        End Get
        Set(ByVal Value As Decimal)
            m_Line7 = Value
        End Set
    End Property

    Private m_Line1PUPc5 As Decimal
    Public Property _Line1PUPc5() As Decimal
        Get
            Return m_Line1PUPc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1PUPc5 = Value
        End Set
    End Property

    Private m_Line1PUPc4 As Decimal
    Public Property _Line1PUPc4() As Decimal
        Get
            Return m_Line1PUPc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1PUPc4 = Value
        End Set
    End Property

    Private m_Line1PUPc3 As Decimal
    Public Property _Line1PUPc3() As Decimal
        Get
            Return m_Line1PUPc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1PUPc3 = Value
        End Set
    End Property

    Private m_Line6 As Decimal
    Public Property _Line6() As Decimal
        Get
            Return m_Line6
        End Get
        Set(ByVal Value As Decimal)
            m_Line6 = Value
        End Set
    End Property

    Private m_Line5 As Decimal
    Public Property _Line5() As Decimal
        Get
            Return m_Line5
        End Get
        Set(ByVal Value As Decimal)
            m_Line5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer column: a fractional value cannot be stored here. When a Decimal is converted in
    ''' with CInt, halves round to the even neighbour, so 2.5 becomes 2 and 3.5 becomes 4. A value
    ''' beyond the Integer range raises OverflowException.
    ''' </summary>
    Private m_Line1LPPc1 As Integer
    Public Property _Line1LPPc1() As Integer
        Get
            Return m_Line1LPPc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1LPPc1 = Value
        End Set
    End Property

    Private m_Line1LPPc4 As Decimal
    ''' <summary>
    ''' In the LPP row, c2 to c5 are Decimal and c1 is Integer. A sum across the whole row mixes
    ''' both types, and Visual Basic widens the result to Decimal.
    ''' </summary>
    Public Property _Line1LPPc4() As Decimal
        Get
            Return m_Line1LPPc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1LPPc4 = Value
        End Set
    End Property

    Private m_Line1LPPc3 As Decimal
    Public Property _Line1LPPc3() As Decimal
        Get
            Return m_Line1LPPc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1LPPc3 = Value
        End Set
    End Property

    Private m_Line1LPPc5 As Decimal
    Public Property _Line1LPPc5() As Decimal
        Get
            Return m_Line1LPPc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1LPPc5 = Value
        End Set
    End Property

    Private m_Line1REDPc5 As Decimal
    Public Property _Line1REDPc5() As Decimal
        Get
            Return m_Line1REDPc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1REDPc5 = Value
        End Set
    End Property

    Private m_Line1REDPc3 As Decimal
    Public Property _Line1REDPc3() As Decimal
        Get
            Return m_Line1REDPc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1REDPc3 = Value
        End Set
    End Property

    Private m_Line1REDPc4 As Decimal
    Public Property _Line1REDPc4() As Decimal
        Get
            Return m_Line1REDPc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1REDPc4 = Value
        End Set
    End Property

    Private m_Line4 As Decimal
    Public Property _Line4() As Decimal
        Get
            Return m_Line4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4 = Value
        End Set
    End Property

    Private m_Line1BDPOc5 As Decimal
    Public Property _Line1BDPOc5() As Decimal
        Get
            Return m_Line1BDPOc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BDPOc5 = Value
        End Set
    End Property

    Private m_Line1BDPOc3 As Decimal
    Public Property _Line1BDPOc3() As Decimal
        Get
            Return m_Line1BDPOc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BDPOc3 = Value
        End Set
    End Property

    Private m_Line1BDPOc4 As Decimal
    Public Property _Line1BDPOc4() As Decimal
        Get
            Return m_Line1BDPOc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BDPOc4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer, unlike the Decimal c2 to c5 amounts of the same row, so any fractional part is lost
    ''' on conversion.
    ''' </summary>
    Private m_Line1BDPOValue As Integer
    Public Property _Line1BDPOValue() As Integer
        Get
            Return m_Line1BDPOValue
        End Get
        Set(ByVal Value As Integer)
            m_Line1BDPOValue = Value
        End Set
    End Property

    Private m_Line2 As Decimal
    Public Property _Line2() As Decimal
        Get
            Return m_Line2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Share count kept as Integer. A count above 2,147,483,647 cannot be stored.
    ''' </summary>
    Private m_Line1MFUOShares As Integer
    Public Property _Line1MFUOShares() As Integer
        Get
            Return m_Line1MFUOShares
        End Get
        Set(ByVal Value As Integer)
            m_Line1MFUOShares = Value
        End Set
    End Property

    Private m_Line1MFUOc1 As Integer
    ''' <summary>
    ''' Multiplying an Integer column by a Decimal amount widens to Decimal, so 1,000 × 12.34 gives
    ''' 12340.00 exactly. Only Integer-by-Integer products risk overflow: 50,000 × 50,000 exceeds
    ''' the Integer limit and, with Visual Basic's default overflow checks, throws
    ''' OverflowException.
    ''' </summary>
    Public Property _Line1MFUOc1() As Integer
        Get
            Return m_Line1MFUOc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1MFUOc1 = Value
        End Set
    End Property

    Private m_Line1MFUOc3 As Decimal
    Public Property _Line1MFUOc3() As Decimal
        Get
            Return m_Line1MFUOc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1MFUOc3 = Value
        End Set
    End Property

    Private m_Line1MFUOc4 As Decimal
    Public Property _Line1MFUOc4() As Decimal
        Get
            Return m_Line1MFUOc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1MFUOc4 = Value
        End Set
    End Property

    Private m_Line1MFUOc5 As Decimal
    Public Property _Line1MFUOc5() As Decimal
        Get
            Return m_Line1MFUOc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1MFUOc5 = Value
        End Set
    End Property

    Private m_Line1QFFPc1 As Integer
    Public Property _Line1QFFPc1() As Integer
        Get
            Return m_Line1QFFPc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1QFFPc1 = Value
        End Set
    End Property

    Private m_Line1QFFPc4 As Decimal
    Public Property _Line1QFFPc4() As Decimal
        Get
            Return m_Line1QFFPc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QFFPc4 = Value
        End Set
    End Property

    Private m_Line1QFFPc3 As Decimal
    Public Property _Line1QFFPc3() As Decimal
        Get
            Return m_Line1QFFPc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QFFPc3 = Value
        End Set
    End Property

    Private m_Line1QFFPc5 As Decimal
    Public Property _Line1QFFPc5() As Decimal
        Get
            Return m_Line1QFFPc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QFFPc5 = Value
        End Set
    End Property

    Private m_Line1 As Decimal
    ''' <summary>
    ''' m_Line1 stands apart from the Line1-prefixed row columns. Setting any of those columns or
    ''' totals leaves this value untouched, and setting this value leaves them untouched.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value
        End Set
    End Property

    Private m_Line1QSBCSc5 As Decimal
    Public Property _Line1QSBCSc5() As Decimal
        Get
            Return m_Line1QSBCSc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QSBCSc5 = Value
        End Set
    End Property

    Private m_Line1QSBCSShares As Integer
    ''' <summary>
    ''' Like the MFUO share count, this is stored apart from the row's c1 column, and setting one
    ''' never updates the other.
    ''' </summary>
    Public Property _Line1QSBCSShares() As Integer
        Get
            Return m_Line1QSBCSShares
        End Get
        Set(ByVal Value As Integer)
            m_Line1QSBCSShares = Value
        End Set
    End Property

    Private m_Line1QSBCSc4 As Decimal
    Public Property _Line1QSBCSc4() As Decimal
        Get
            Return m_Line1QSBCSc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QSBCSc4 = Value
        End Set
    End Property

    Private m_Line1QSBCSc3 As Decimal
    Public Property _Line1QSBCSc3() As Decimal
        Get
            Return m_Line1QSBCSc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QSBCSc3 = Value
        End Set
    End Property

    Private m_Line3 As Decimal
    Public Property _Line3() As Decimal
        Get
            Return m_Line3
        End Get
        Set(ByVal Value As Decimal)
            m_Line3 = Value
        End Set
    End Property

    Private m_Line16 As Decimal
    Public Property _Line16() As Decimal
        Get
            Return m_Line16
        End Get
        Set(ByVal Value As Decimal)
            m_Line16 = Value
        End Set
    End Property

    Private m_Line1QSBCSc1 As Integer
    Public Property _Line1QSBCSc1() As Integer
        Get
            Return m_Line1QSBCSc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1QSBCSc1 = Value
        End Set
    End Property

    Private m_Line1BDPOc1 As Integer
    ''' <summary>
    ''' This c1 and BDPOValue are separate Integer fields, so assigning one leaves the other as it
    ''' was.
    ''' </summary>
    Public Property _Line1BDPOc1() As Integer
        Get
            Return m_Line1BDPOc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1BDPOc1 = Value
        End Set
    End Property

    Private m_Line1REDPc1 As Integer
    Public Property _Line1REDPc1() As Integer
        Get
            Return m_Line1REDPc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1REDPc1 = Value
        End Set
    End Property

    Private m_Line1PUPc1 As Integer
    Public Property _Line1PUPc1() As Integer
        Get
            Return m_Line1PUPc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1PUPc1 = Value
        End Set
    End Property

    Private m_Line18 As Decimal
    Public Property _Line18() As Decimal
        Get
            Return m_Line18
        End Get
        Set(ByVal Value As Decimal)
            m_Line18 = Value
        End Set
    End Property

    ''' <summary>
    ''' Category total. Setting any of the row's column properties does not change it.
    ''' </summary>
    Private m_LineQSBCSTotal As Decimal
    Public Property _LineQSBCSTotal() As Decimal
        Get
            Return m_LineQSBCSTotal
        End Get
        Set(ByVal Value As Decimal)
            m_LineQSBCSTotal = Value
        End Set
    End Property

    Private m_Line1QSBCSc2 As Decimal
    Public Property _Line1QSBCSc2() As Decimal
        Get
            Return m_Line1QSBCSc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QSBCSc2 = Value
        End Set
    End Property

    Private m_Line1QFFPc2 As Decimal
    Public Property _Line1QFFPc2() As Decimal
        Get
            Return m_Line1QFFPc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1QFFPc2 = Value
        End Set
    End Property

    Private m_LineQFFPTotal As Decimal
    ''' <summary>
    ''' On a freshly reset record, setting this row's c2 to 100 and c3 to 50 still leaves this total
    ''' at 0. Its value changes only through this setter.
    ''' </summary>
    Public Property _LineQFFPTotal() As Decimal
        Get
            Return m_LineQFFPTotal
        End Get
        Set(ByVal Value As Decimal)
            m_LineQFFPTotal = Value
        End Set
    End Property

    Private m_Line1MFUOc2 As Decimal
    Public Property _Line1MFUOc2() As Decimal
        Get
            Return m_Line1MFUOc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1MFUOc2 = Value
        End Set
    End Property

    Private m_LineMFUOTotal As Decimal
    Public Property _LineMFUOTotal() As Decimal
        Get
            Return m_LineMFUOTotal
        End Get
        Set(ByVal Value As Decimal)
            m_LineMFUOTotal = Value
        End Set
    End Property

    Private m_Line1BDPOc2 As Decimal
    Public Property _Line1BDPOc2() As Decimal
        Get
            Return m_Line1BDPOc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1BDPOc2 = Value
        End Set
    End Property

    Private m_LineBDPOTotal As Decimal
    ''' <summary>
    ''' This total is Decimal, although the row's c1 and Value columns are Integer. Adding an
    ''' Integer to a Decimal promotes the result to Decimal, so 3 + 0.5 gives 3.5 with nothing lost.
    ''' </summary>
    Public Property _LineBDPOTotal() As Decimal
        Get
            Return m_LineBDPOTotal
        End Get
        Set(ByVal Value As Decimal)
            m_LineBDPOTotal = Value
        End Set
    End Property

    Private m_Line1REDPc2 As Decimal
    Public Property _Line1REDPc2() As Decimal
        Get
            Return m_Line1REDPc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1REDPc2 = Value
        End Set
    End Property

    Private m_LineREDPTotal As Decimal
    Public Property _LineREDPTotal() As Decimal
        Get
            Return m_LineREDPTotal
        End Get
        Set(ByVal Value As Decimal)
            m_LineREDPTotal = Value
        End Set
    End Property

    Private m_Line1PUPc2 As Decimal
    Public Property _Line1PUPc2() As Decimal
        Get
            Return m_Line1PUPc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1PUPc2 = Value
        End Set
    End Property

    Private m_LinePUPTotal As Decimal
    Public Property _LinePUPTotal() As Decimal
        Get
            Return m_LinePUPTotal
        End Get
        Set(ByVal Value As Decimal)
            m_LinePUPTotal = Value
        End Set
    End Property

    Private m_Line1LPPc2 As Decimal
    Public Property _Line1LPPc2() As Decimal
        Get
            Return m_Line1LPPc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1LPPc2 = Value
        End Set
    End Property

    Private m_LineLPPTotal As Decimal
    Public Property _LineLPPTotal() As Decimal
        Get
            Return m_LineLPPTotal
        End Get
        Set(ByVal Value As Decimal)
            m_LineLPPTotal = Value
        End Set
    End Property

    Private m_Line17A As Decimal
    ''' <summary>
    ''' Setting m_Line17 to 500 leaves this field at its prior value, which is 0 right after a
    ''' reset.
    ''' </summary>
    Public Property _Line17A() As Decimal
        Get
            Return m_Line17A
        End Get
        Set(ByVal Value As Decimal)
            m_Line17A = Value
        End Set
    End Property

    Private m_Line20 As Decimal
    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = Value
        End Set
    End Property

    Private m_Line9A As Decimal
    Public Property _Line9A() As Decimal
        Get
            Return m_Line9A
        End Get
        Set(ByVal Value As Decimal)
            m_Line9A = Value
        End Set
    End Property

    Private m_Line1QSBCSName As String
    ''' <summary>
    ''' Visual Basic's Len returns 0 for Nothing, but calling .Length or .Trim on a value a caller
    ''' set to Nothing throws NullReferenceException. After InitFields the same calls return 0 and
    ''' "". VB's = operator treats Nothing and "" as equal, while String.Equals does not.
    ''' </summary>
    Public Property _Line1QSBCSName() As String
        Get
            Return m_Line1QSBCSName
        End Get
        Set(ByVal Value As String)
            m_Line1QSBCSName = Value
        End Set
    End Property

    Private m_Line1QFFPAddress As String
    ''' <summary>
    ''' No length limit or trimming is applied. An address with leading spaces or embedded line
    ''' breaks is stored and returned unchanged.
    ''' </summary>
    Public Property _Line1QFFPAddress() As String
        Get
            Return m_Line1QFFPAddress
        End Get
        Set(ByVal Value As String)
            m_Line1QFFPAddress = Value
        End Set
    End Property

    Private m_Line1MFUOName As String
    Public Property _Line1MFUOName() As String
        Get
            Return m_Line1MFUOName
        End Get
        Set(ByVal Value As String)
            m_Line1MFUOName = Value
        End Set
    End Property

    Private m_Line1BDPOName As String
    Public Property _Line1BDPOName() As String
        Get
            Return m_Line1BDPOName
        End Get
        Set(ByVal Value As String)
            m_Line1BDPOName = Value
        End Set
    End Property

    Private m_Line1REDPAddress As String
    Public Property _Line1REDPAddress() As String
        Get
            Return m_Line1REDPAddress
        End Get
        Set(ByVal Value As String)
            m_Line1REDPAddress = Value
        End Set
    End Property

    Private m_Line1PUPDescription As String
    Public Property _Line1PUPDescription() As String
        Get
            Return m_Line1PUPDescription
        End Get
        Set(ByVal Value As String)
            m_Line1PUPDescription = Value
        End Set
    End Property

    Private m_Line1LPPDescription As String
    Public Property _Line1LPPDescription() As String
        Get
            Return m_Line1LPPDescription
        End Get
        Set(ByVal Value As String)
            m_Line1LPPDescription = Value
        End Set
    End Property

    Private m_Line1TFSADescription As String
    Public Property _Line1TFSADescription() As String
        Get
            Return m_Line1TFSADescription
        End Get
        Set(ByVal Value As String)
            m_Line1TFSADescription = Value
        End Set
    End Property

    Private m_Line1TFSAc1 As Integer
    ''' <summary>
    ''' Like every other c1 column, this is an Integer, so a value such as 4.5 must be converted
    ''' before it fits. The row's c2 to c5 beside it are Decimal.
    ''' </summary>
    Public Property _Line1TFSAc1() As Integer
        Get
            Return m_Line1TFSAc1
        End Get
        Set(ByVal Value As Integer)
            m_Line1TFSAc1 = Value
        End Set
    End Property

    Private m_Line1TFSAc4 As Decimal
    Public Property _Line1TFSAc4() As Decimal
        Get
            Return m_Line1TFSAc4
        End Get
        Set(ByVal Value As Decimal)
            m_Line1TFSAc4 = Value
        End Set
    End Property

    Private m_Line1TFSAc3 As Decimal
    Public Property _Line1TFSAc3() As Decimal
        Get
            Return m_Line1TFSAc3
        End Get
        Set(ByVal Value As Decimal)
            m_Line1TFSAc3 = Value
        End Set
    End Property

    Private m_Line1TFSAc5 As Decimal
    Public Property _Line1TFSAc5() As Decimal
        Get
            Return m_Line1TFSAc5
        End Get
        Set(ByVal Value As Decimal)
            m_Line1TFSAc5 = Value
        End Set
    End Property

    Private m_Line1TFSAc2 As Decimal
    Public Property _Line1TFSAc2() As Decimal
        Get
            Return m_Line1TFSAc2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1TFSAc2 = Value
        End Set
    End Property

    Private m_LineTFSATotal As Decimal
    ''' <summary>
    ''' InitFields resets this together with its row. Like the other totals, it is never derived
    ''' here from the row's columns and changes only when assigned.
    ''' </summary>
    Public Property _LineTFSATotal() As Decimal
        Get
            Return m_LineTFSATotal
        End Get
        Set(ByVal Value As Decimal)
            m_LineTFSATotal = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a plain Integer with no range check. It reads 0 after a reset.
    ''' </summary>
    Private m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property

    Private m_ToBePrinted As Boolean
    ''' <summary>
    ''' Starts False on a new instance and again after InitFields. Only a caller's assignment turns
    ''' it on, and it is not linked to _NeedTotals or to any other field.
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

End Class
