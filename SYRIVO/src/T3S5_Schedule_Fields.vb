''' <summary>
''' Holds one record's data, inheriting from Crud: identifying and personal text fields, a date, a
''' year, flags, and a long run of Decimal amounts keyed by line numbers and letters. Each property
''' only reads or writes its own private backing field, with no validation, conversion, side effect
''' or link to any other property. Setting one amount never changes another, so any total has to be
''' worked out and stored by the caller. InitFields sets every field except the ID to a known
''' starting value: empty strings, zero amounts, False flags, year 0 and 1 January 1900 for the
''' date.
''' </summary>
Public Class T3S5_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' Returns the stored text exactly as given, with no trimming or format check. Before
    ''' InitFields or the setter runs, the getter returns Nothing, because a String field starts as
    ''' Nothing.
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
    ''' Plain text holder. Nothing in this class reads the value, so any meaning it has comes from
    ''' the code that sets and reads it.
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
    ''' The identifier is the only field that InitFields does not assign. It is 0 on a new instance
    ''' and otherwise keeps whatever value was last set.
    ''' </summary>
    Public Property T3S5_ID() As Int32
        Get
            Return m_T3S5_ID
        End Get
        Set(ByVal Value As Int32)
            m_T3S5_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Only stores the flag. This class computes no totals itself, and InitFields sets the flag
    ''' back to False.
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
    ''' Stored and returned unchanged. No code in this class acts on the text or chooses a method
    ''' from it.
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
    ''' Decimal keeps base-10 amounts exact, so 0.10 + 0.20 gives exactly 0.30 here, where Double
    ''' arithmetic would not. Negative values are accepted, because the setter does no range check.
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
    ''' Date is a value type, so this can never be Nothing. A new instance holds 1 January 0001
    ''' until InitFields sets 1 January 1900, so code testing for an unset date must compare against
    ''' whichever of those two applies.
    ''' </summary>
    Public Property _DateOfBirth() As Date
        Get
            Return m_DateOfBirth
        End Get
        Set(ByVal Value As Date)
            m_DateOfBirth = Value
        End Set
    End Property
    ''' <summary>
    ''' Free text with no length or format check. An assigned Nothing is stored and returned as
    ''' Nothing.
    ''' </summary>
    Public Property _Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal Value As String)
            m_Address = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pass-through pattern as the other text properties. InitFields sets it back to an empty
    ''' string.
    ''' </summary>
    Public Property _NameOfDeceasedPartner() As String
        Get
            Return m_NameOfDeceasedPartner
        End Get
        Set(ByVal Value As String)
            m_NameOfDeceasedPartner = Value
        End Set
    End Property
    ''' <summary>
    ''' The numbered amount properties are declared out of numeric order, so search by name rather
    ''' than by position. Each one is independent: for example, setting this to 100 and another line
    ''' to 50 leaves every other line unchanged.
    ''' </summary>
    Public Property _Line7() As Decimal
        Get
            Return m_Line7
        End Get
        Set(ByVal Value As Decimal)
            m_Line7 = Value
        End Set
    End Property
    Public Property _Line6() As Decimal
        Get
            Return m_Line6
        End Get
        Set(ByVal Value As Decimal)
            m_Line6 = Value
        End Set
    End Property
    Public Property _Line3() As Decimal
        Get
            Return m_Line3
        End Get
        Set(ByVal Value As Decimal)
            m_Line3 = Value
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
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = Value
        End Set
    End Property
    Public Property _Line8() As Decimal
        Get
            Return m_Line8
        End Get
        Set(ByVal Value As Decimal)
            m_Line8 = Value
        End Set
    End Property
    Public Property _Line5() As Decimal
        Get
            Return m_Line5
        End Get
        Set(ByVal Value As Decimal)
            m_Line5 = Value
        End Set
    End Property
    Public Property _Line4() As Decimal
        Get
            Return m_Line4
        End Get
        Set(ByVal Value As Decimal)
            m_Line4 = Value
        End Set
    End Property
    Public Property _Line2() As Decimal
        Get
            Return m_Line2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2 = Value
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
    ''' <summary>
    ''' Kept as a String rather than a number, so leading zeros and any separators survive as
    ''' entered. No length or digit check is done.
    ''' </summary>
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property
    ''' <summary>
    ''' Same independent Decimal pattern. A value set here reaches no other line unless a caller
    ''' copies or sums it.
    ''' </summary>
    Public Property _Line12() As Decimal
        Get
            Return m_Line12
        End Get
        Set(ByVal Value As Decimal)
            m_Line12 = Value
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
    Public Property _Line14() As Decimal
        Get
            Return m_Line14
        End Get
        Set(ByVal Value As Decimal)
            m_Line14 = Value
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
    Public Property _Line17() As Decimal
        Get
            Return m_Line17
        End Get
        Set(ByVal Value As Decimal)
            m_Line17 = Value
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
    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = Value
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
    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = Value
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
    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal Value As Decimal)
            m_Line23 = Value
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
    ''' <summary>
    ''' The letter-suffixed amounts follow the same pattern as the numbered ones and are zeroed by
    ''' InitFields in the same order.
    ''' </summary>
    Public Property _LineA() As Decimal
        Get
            Return m_LineA
        End Get
        Set(ByVal Value As Decimal)
            m_LineA = Value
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
    Public Property _LineC() As Decimal
        Get
            Return m_LineC
        End Get
        Set(ByVal Value As Decimal)
            m_LineC = Value
        End Set
    End Property
    Public Property _LineD() As Decimal
        Get
            Return m_LineD
        End Get
        Set(ByVal Value As Decimal)
            m_LineD = Value
        End Set
    End Property
    Public Property _LineE() As Decimal
        Get
            Return m_LineE
        End Get
        Set(ByVal Value As Decimal)
            m_LineE = Value
        End Set
    End Property
    Public Property _LineF() As Decimal
        Get
            Return m_LineF
        End Get
        Set(ByVal Value As Decimal)
            m_LineF = Value
        End Set
    End Property
    Public Property _LineG() As Decimal
        Get
            Return m_LineG
        End Get
        Set(ByVal Value As Decimal)
            m_LineG = Value
        End Set
    End Property
    Public Property _LineH() As Decimal
        Get
            Return m_LineH
        End Get
        Set(ByVal Value As Decimal)
            m_LineH = Value
        End Set
    End Property
    Public Property _LineI() As Decimal
        Get
            Return m_LineI
        End Get
        Set(ByVal Value As Decimal)
            m_LineI = Value
        End Set
    End Property
    Public Property _LineJ() As Decimal
        Get
            Return m_LineJ
        End Get
        Set(ByVal Value As Decimal)
            m_LineJ = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared between the letter-suffixed lines and the later numbered lines. Its position has no
    ''' effect on behaviour, because every property is reached by name.
    ''' </summary>
    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = Value
        End Set
    End Property
    Public Property _LineK() As Decimal
        Get
            Return m_LineK
        End Get
        Set(ByVal Value As Decimal)
            m_LineK = Value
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
    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value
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
    Public Property _Line28() As Decimal
        Get
            Return m_Line28
        End Get
        Set(ByVal Value As Decimal)
            m_Line28 = Value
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
    ''' Names with extra suffixes are separate fields from the plain numbered ones. This value and
    ''' the plain first line are stored apart and never kept in step.
    ''' </summary>
    Public Property _Line1c3S2() As Decimal
        Get
            Return m_Line1c3S2
        End Get
        Set(ByVal Value As Decimal)
            m_Line1c3S2 = Value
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
    ''' <summary>
    ''' A distinct field from the plain line of the same number. Setting one leaves the other at its
    ''' own value.
    ''' </summary>
    Public Property _Line34x() As Decimal
        Get
            Return m_Line34x
        End Get
        Set(ByVal Value As Decimal)
            m_Line34x = Value
        End Set
    End Property
    ''' <summary>
    ''' Independent amount like the others. Nothing here derives it from, or copies it to, any other
    ''' line.
    ''' </summary>
    Public Property _Line2T1055() As Decimal
        Get
            Return m_Line2T1055
        End Get
        Set(ByVal Value As Decimal)
            m_Line2T1055 = Value
        End Set
    End Property
    Public Property _Line6c3S2() As Decimal
        Get
            Return m_Line6c3S2
        End Get
        Set(ByVal Value As Decimal)
            m_Line6c3S2 = Value
        End Set
    End Property
    Public Property _Line4c3S2() As Decimal
        Get
            Return m_Line4c3S2
        End Get
        Set(ByVal Value As Decimal)
            m_Line4c3S2 = Value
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
    Public Property _Line2c3S2() As Decimal
        Get
            Return m_Line2c3S2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2c3S2 = Value
        End Set
    End Property
    Public Property _Line2S1() As Decimal
        Get
            Return m_Line2S1
        End Get
        Set(ByVal Value As Decimal)
            m_Line2S1 = Value
        End Set
    End Property
    Public Property _Line1S1() As Decimal
        Get
            Return m_Line1S1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1S1 = Value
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
    Public Property _Line31() As Decimal
        Get
            Return m_Line31
        End Get
        Set(ByVal Value As Decimal)
            m_Line31 = Value
        End Set
    End Property
    Public Property _Line5c3S2() As Decimal
        Get
            Return m_Line5c3S2
        End Get
        Set(ByVal Value As Decimal)
            m_Line5c3S2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Separate from the plain line of the same number, and reset to zero alongside it in
    ''' InitFields.
    ''' </summary>
    Public Property _Line29x() As Decimal
        Get
            Return m_Line29x
        End Get
        Set(ByVal Value As Decimal)
            m_Line29x = Value
        End Set
    End Property
    Public Property _Line3c3S2() As Decimal
        Get
            Return m_Line3c3S2
        End Get
        Set(ByVal Value As Decimal)
            m_Line3c3S2 = Value
        End Set
    End Property
    Public Property _Line1T1055() As Decimal
        Get
            Return m_Line1T1055
        End Get
        Set(ByVal Value As Decimal)
            m_Line1T1055 = Value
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
    ''' <summary>
    ''' Int32 with no range check. InitFields sets 0, so a caller can read 0 as "no year set yet"
    ''' only if nothing else stores 0 on purpose.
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
    ''' Boolean pass-through, set to False by InitFields. This class never reads it to print
    ''' anything.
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
    ''' The backing fields below start with the runtime defaults until InitFields runs: Nothing for
    ''' strings, zero for numbers, False for Booleans and 1 January 0001 for the Date.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' Only InitFields skips this field, so reusing an instance after InitFields still carries the
    ''' earlier ID.
    ''' </summary>
    Private m_T3S5_ID As Int32
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Payments As Decimal
    ''' <summary>
    ''' InitFields moves this from its 0001 default to 1900. Comparisons against an "empty" date
    ''' depend on whether InitFields has already run.
    ''' </summary>
    Private m_DateOfBirth As Date
    Private m_Address As String
    Private m_NameOfDeceasedPartner As String
    Private m_Line7 As Decimal
    Private m_Line6 As Decimal
    Private m_Line3 As Decimal
    Private m_Line10 As Decimal
    Private m_Line9 As Decimal
    Private m_Line8 As Decimal
    Private m_Line5 As Decimal
    Private m_Line4 As Decimal
    Private m_Line2 As Decimal
    Private m_Line1 As Decimal
    ''' <summary>
    ''' Held as text, like the other string fields, and set to an empty string by InitFields.
    ''' </summary>
    Private m_SIN As String
    Private m_Line12 As Decimal
    Private m_Line13 As Decimal
    Private m_Line14 As Decimal
    Private m_Line15 As Decimal
    Private m_Line17 As Decimal
    Private m_Line18 As Decimal
    Private m_Line19 As Decimal
    Private m_Line20 As Decimal
    Private m_Line21 As Decimal
    Private m_Line22 As Decimal
    Private m_Line23 As Decimal
    Private m_Line24 As Decimal
    Private m_LineA As Decimal
    Private m_LineB As Decimal
    Private m_LineC As Decimal
    Private m_LineD As Decimal
    Private m_LineE As Decimal
    Private m_LineF As Decimal
    Private m_LineG As Decimal
    Private m_LineH As Decimal
    Private m_LineI As Decimal
    Private m_LineJ As Decimal
    Private m_Line25 As Decimal
    Private m_LineK As Decimal
    Private m_Line16 As Decimal
    Private m_Line11 As Decimal
    Private m_Line27 As Decimal
    Private m_Line28 As Decimal
    Private m_Line26 As Decimal
    Private m_Line1c3S2 As Decimal
    Private m_Line29 As Decimal
    Private m_Line40 As Decimal
    Private m_Line39 As Decimal
    Private m_Line38 As Decimal
    Private m_Line37 As Decimal
    Private m_Line36 As Decimal
    Private m_Line35 As Decimal
    Private m_Line34 As Decimal
    Private m_Line34x As Decimal
    Private m_Line2T1055 As Decimal
    Private m_Line6c3S2 As Decimal
    Private m_Line4c3S2 As Decimal
    Private m_Line33 As Decimal
    Private m_Line2c3S2 As Decimal
    Private m_Line2S1 As Decimal
    Private m_Line1S1 As Decimal
    Private m_Line32 As Decimal
    Private m_Line31 As Decimal
    Private m_Line5c3S2 As Decimal
    Private m_Line29x As Decimal
    Private m_Line3c3S2 As Decimal
    Private m_Line1T1055 As Decimal
    Private m_Line30 As Decimal
    ''' <summary>
    ''' A plain Int32, so a year outside any expected range is stored without complaint.
    ''' </summary>
    Private m_Year As Int32
    Private m_ToBePrinted As Boolean
    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. It writes every backing field except
    ''' the ID directly, bypassing the property setters. When adding a field, add it here too, or
    ''' the field keeps its runtime default or its previous value after a reset.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings become empty rather than Nothing, so calls such as Length or Trim on the
        ' properties do not throw NullReferenceException after a reset.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' The literal 0.0 is converted to Decimal zero, so every amount compares equal to 0D after
        ' this runs.
        m_Payments = 0.0
        ' DateSerial(1900, 1, 1) yields midnight on 1 January 1900, not the runtime Date default
        ' of 1 January 0001.
        m_DateOfBirth = DateSerial(1900, 1, 1)
        m_Address = ""
        m_NameOfDeceasedPartner = ""
        ' The amount resets follow the declaration order, which makes it easier to confirm that no
        ' field was left out.
        m_Line7 = 0.0
        m_Line6 = 0.0
        m_Line3 = 0.0
        m_Line10 = 0.0
        m_Line9 = 0.0
        m_Line8 = 0.0
        m_Line5 = 0.0
        m_Line4 = 0.0
        m_Line2 = 0.0
        m_Line1 = 0.0
        ' Reset to an empty string, not Nothing, like the other text fields.
        m_SIN = ""
        m_Line12 = 0.0
        m_Line13 = 0.0
        m_Line14 = 0.0
        m_Line15 = 0.0
        m_Line17 = 0.0
        m_Line18 = 0.0
        m_Line19 = 0.0
        m_Line20 = 0.0
        m_Line21 = 0.0
        m_Line22 = 0.0
        m_Line23 = 0.0
        m_Line24 = 0.0
        ' The letter-suffixed amounts are zeroed in the same declaration order as the numbered
        ' ones.
        m_LineA = 0.0
        m_LineB = 0.0
        m_LineC = 0.0
        m_LineD = 0.0
        m_LineE = 0.0
        m_LineF = 0.0
        m_LineG = 0.0
        m_LineH = 0.0
        m_LineI = 0.0
        m_LineJ = 0.0
        m_Line25 = 0.0
        m_LineK = 0.0
        m_Line16 = 0.0
        m_Line11 = 0.0
        m_Line27 = 0.0
        m_Line28 = 0.0
        m_Line26 = 0.0
        ' The suffixed and plain lines of the same number are each reset here on their own,
        ' because none is derived from another.
        m_Line1c3S2 = 0.0
        m_Line29 = 0.0
        m_Line40 = 0.0
        m_Line39 = 0.0
        m_Line38 = 0.0
        m_Line37 = 0.0
        m_Line36 = 0.0
        m_Line35 = 0.0
        m_Line34 = 0.0
        m_Line34x = 0.0
        m_Line2T1055 = 0.0
        m_Line6c3S2 = 0.0
        m_Line4c3S2 = 0.0
        m_Line33 = 0.0
        m_Line2c3S2 = 0.0
        m_Line2S1 = 0.0
        m_Line1S1 = 0.0
        m_Line32 = 0.0
        m_Line31 = 0.0
        m_Line5c3S2 = 0.0
        m_Line29x = 0.0
        m_Line3c3S2 = 0.0
        m_Line1T1055 = 0.0
        m_Line30 = 0.0
        ' Year 0 is the starting value, not a real year, and it is the value left after every
        ' reset.
        m_Year = 0
        ' Set last, and the method then ends without touching the ID, so a reset keeps the
        ' record's identity while clearing its data.
        m_ToBePrinted = False
    End Sub
End Class
