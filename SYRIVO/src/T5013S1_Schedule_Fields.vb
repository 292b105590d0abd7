''' <summary>
''' Fields for one partnership's reconciliation schedule. Every amount and text line is a plain
''' stored value. No property reads or derives from another, so totals and net income figures change
''' only when a caller sets them.
''' </summary>
Public Class T5013S1_Schedule_Fields
    Inherits Crud
#Region "Member Variables"
    ''' <summary>
    ''' Until InitFields runs, this and every other String field is Nothing, not "", because that is
    ''' the default Visual Basic gives an unassigned String field.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Starts at zero like any Integer field. InitFields never assigns it, so a reset keeps
    ''' whatever identifier was last stored here.
    ''' </summary>
    Private m_T5013S1_ID As Integer
    ''' <summary>
    ''' Held as raw text. Nothing in this class parses, validates or applies it to the amount lines.
    ''' </summary>
    Private m_Overrides As String
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each setter stores the value exactly as given: no trimming, range check, rounding or change
    ''' notification. A Nothing string or a negative amount is kept as is.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            ' The getter applies no fallback, so before any reset it hands back Nothing, and
            ' calling .Trim on the result would then throw a NullReferenceException.
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing after a reset replaces the "" that InitFields stored, so the field
            ' can become Nothing again at any time, not only before the first reset.
            m_CompanyNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Not touched by InitFields. A reset record still carries this value unless the caller clears
    ''' it.
    ''' </summary>
    Public Property T5013S1_ID() As Integer
        Get
            ' Reads 0 on a new object until a caller assigns an identifier.
            Return m_T5013S1_ID
        End Get
        Set(ByVal value As Integer)
            ' Any Integer is accepted, including 0 and negative values. Nothing here checks it
            ' against other records or against CompanyNumber.
            m_T5013S1_ID = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by m_Overrides, which is declared in the Member Variables region at the top rather
    ''' than next to its property, unlike the fields from here on. InitFields resets it to "".
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            ' Stored verbatim, whitespace included. After setting " ", a test such as _Overrides =
            ' "" is False, because one space is not an empty string.
            m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field sits below the property. Visual Basic resolves class members regardless of
    ''' declaration order, so this layout behaves the same as declaring the field first.
    ''' </summary>
    Public Property _PartnershipName() As String
        Get
            Return m_PartnershipName
        End Get
        Set(ByVal value As String)
            m_PartnershipName = value
        End Set
    End Property
    Private m_PartnershipName As String

    ''' <summary>
    ''' Held as text, so an identifier such as "007" keeps its leading zeros. Converting it to a
    ''' number would turn it into 7, and two identifiers that differ only in those zeros would then
    ''' compare equal.
    ''' </summary>
    Public Property _PartnershipID() As String
        Get
            Return m_PartnershipID
        End Get
        Set(ByVal value As String)
            m_PartnershipID = value
        End Set
    End Property
    ''' <summary>
    ''' This field and the three String fields declared before it are the first four assignments in
    ''' InitFields, and each is set to "".
    ''' </summary>
    Private m_PartnershipID As String

    ''' <summary>
    ''' Reads Date.MinValue before InitFields has run, and the DateSerial value set there
    ''' afterwards. A test for "no year end entered" has to treat both values as unset.
    ''' </summary>
    Public Property _YearEnd() As Date
        Get
            ' Date is a value type, so this getter can never return Nothing. An unset year end
            ' always shows up as some real date.
            Return m_YearEnd
        End Get
        Set(ByVal value As Date)
            ' Assigning Nothing here stores Date.MinValue, because Visual Basic converts Nothing
            ' to the default of a value type. A caller that clears the year end this way gets the
            ' same value as a field that was never set.
            m_YearEnd = value
        End Set
    End Property
    Private m_YearEnd As Date

    ''' <summary>
    ''' Only this setter and InitFields write the flag. It stays True until a caller sets False or a
    ''' reset runs.
    ''' </summary>
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal value As Boolean)
            m_Amended = value
        End Set
    End Property
    Private m_Amended As Boolean

    ''' <summary>
    ''' Decimal, like every amount line here, keeps cents exact. Adding 0.10 ten times gives exactly
    ''' 1.00, which a Double would not, so sums of lines match to the cent.
    ''' </summary>
    Public Property _NetIncomeFS() As Decimal
        Get
            Return m_NetIncomeFS
        End Get
        Set(ByVal value As Decimal)
            ' Decimal keeps the scale it is given. Storing 1250.50 reads back as 1250.50 with both
            ' places, and a negative amount such as -1250.50 keeps its sign.
            m_NetIncomeFS = value
        End Set
    End Property
    Private m_NetIncomeFS As Decimal

    ''' <summary>
    ''' The Decimal line properties from here on share one shape: a private field, a getter that
    ''' returns it and a setter that stores it unchanged, with no effect on any other member.
    ''' </summary>
    Public Property _A104() As Decimal
        Get
            Return m_A104
        End Get
        Set(ByVal value As Decimal)
            m_A104 = value
        End Set
    End Property
    ''' <summary>
    ''' Read before any assignment, this field is 0, the default of a Decimal field, which is also
    ''' the value InitFields gives it.
    ''' </summary>
    Private m_A104 As Decimal

    Public Property _A105() As Decimal
        Get
            Return m_A105
        End Get
        Set(ByVal value As Decimal)
            m_A105 = value
        End Set
    End Property
    Private m_A105 As Decimal

    ''' <summary>
    ''' The setters have no side effects, so the line properties can be filled in any order. Loading
    ''' _A106 before _A104 leaves the same end state.
    ''' </summary>
    Public Property _A106() As Decimal
        Get
            Return m_A106
        End Get
        Set(ByVal value As Decimal)
            m_A106 = value
        End Set
    End Property
    Private m_A106 As Decimal


    ''' <summary>
    ''' A stored zero cannot be told apart from a line that was never set, since both read 0. Code
    ''' that must know whether a line was entered has to track that itself.
    ''' </summary>
    Public Property _A107() As Decimal
        Get
            Return m_A107
        End Get
        Set(ByVal value As Decimal)
            m_A107 = value
        End Set
    End Property
    Private m_A107 As Decimal


    ''' <summary>
    ''' Decimal equality ignores scale. Setting this to 0.00 compares equal to the 0 that InitFields
    ''' stores, yet ToString gives "0.00" for one and "0" for the other.
    ''' </summary>
    Public Property _A108() As Decimal
        Get
            Return m_A108
        End Get
        Set(ByVal value As Decimal)
            m_A108 = value
        End Set
    End Property
    Private m_A108 As Decimal

    ''' <summary>
    ''' No range is enforced, so any Decimal value is accepted. Overflow can only arise in a
    ''' caller's arithmetic, where a sum beyond about 7.9 times ten to the 28th raises an
    ''' OverflowException.
    ''' </summary>
    Public Property _A109() As Decimal
        Get
            Return m_A109
        End Get
        Set(ByVal value As Decimal)
            m_A109 = value
        End Set
    End Property
    Private m_A109 As Decimal

    ''' <summary>
    ''' _A111 follows _A109 directly. The _A110 property is declared near the end of the class,
    ''' after the transfer flag, and InitFields clears it in that same late position.
    ''' </summary>
    Public Property _A111() As Decimal
        Get
            Return m_A111
        End Get
        Set(ByVal value As Decimal)
            m_A111 = value
        End Set
    End Property
    Private m_A111 As Decimal

    ''' <summary>
    ''' Decimal is a value type, so the getter returns a copy. Changing the value a caller received
    ''' leaves the stored line untouched; only the setter changes it.
    ''' </summary>
    Public Property _A112() As Decimal
        Get
            Return m_A112
        End Get
        Set(ByVal value As Decimal)
            m_A112 = value
        End Set
    End Property
    Private m_A112 As Decimal

    Public Property _A114() As Decimal
        Get
            Return m_A114
        End Get
        Set(ByVal value As Decimal)
            m_A114 = value
        End Set
    End Property
    Private m_A114 As Decimal

    Public Property _A115() As Decimal
        Get
            Return m_A115
        End Get
        Set(ByVal value As Decimal)
            m_A115 = value
        End Set
    End Property
    Private m_A115 As Decimal

    Public Property _A116() As Decimal
        Get
            Return m_A116
        End Get
        Set(ByVal value As Decimal)
            m_A116 = value
        End Set
    End Property
    Private m_A116 As Decimal

    ''' <summary>
    ''' No rounding to cents takes place. Storing 10.005 keeps all three decimal places, and the
    ''' getter returns them as stored.
    ''' </summary>
    Public Property _A117() As Decimal
        Get
            Return m_A117
        End Get
        Set(ByVal value As Decimal)
            m_A117 = value
        End Set
    End Property
    Private m_A117 As Decimal

    Public Property _A118() As Decimal
        Get
            Return m_A118
        End Get
        Set(ByVal value As Decimal)
            m_A118 = value
        End Set
    End Property
    Private m_A118 As Decimal

    Public Property _A119() As Decimal
        Get
            Return m_A119
        End Get
        Set(ByVal value As Decimal)
            m_A119 = value
        End Set
    End Property
    Private m_A119 As Decimal

    ''' <summary>
    ''' A caller that rounds a line to cents with Math.Round gets banker's rounding by default:
    ''' 2.345 becomes 2.34, while passing MidpointRounding.AwayFromZero gives 2.35.
    ''' </summary>
    Public Property _A120() As Decimal
        Get
            Return m_A120
        End Get
        Set(ByVal value As Decimal)
            m_A120 = value
        End Set
    End Property
    Private m_A120 As Decimal

    Public Property _A121() As Decimal
        Get
            Return m_A121
        End Get
        Set(ByVal value As Decimal)
            m_A121 = value
        End Set
    End Property
    Private m_A121 As Decimal

    Public Property _A122() As Decimal
        Get
            Return m_A122
        End Get
        Set(ByVal value As Decimal)
            m_A122 = value
        End Set
    End Property
    Private m_A122 As Decimal

    Public Property _A123() As Decimal
        Get
            Return m_A123
        End Get
        Set(ByVal value As Decimal)
            m_A123 = value
        End Set
    End Property
    Private m_A123 As Decimal

    ''' <summary>
    ''' Negative values pass through unchanged. Whether a caller's sum of 500 and this line gives
    ''' 620 or 380 depends on the sign the caller chose when storing 120.
    ''' </summary>
    Public Property _A124() As Decimal
        Get
            Return m_A124
        End Get
        Set(ByVal value As Decimal)
            m_A124 = value
        End Set
    End Property
    Private m_A124 As Decimal

    Public Property _A126() As Decimal
        Get
            Return m_A126
        End Get
        Set(ByVal value As Decimal)
            m_A126 = value
        End Set
    End Property
    Private m_A126 As Decimal

    Public Property _A127() As Decimal
        Get
            Return m_A127
        End Get
        Set(ByVal value As Decimal)
            m_A127 = value
        End Set
    End Property
    Private m_A127 As Decimal

    ''' <summary>
    ''' The OAdd lines are text, not Decimal. Any total that takes them in must convert each one
    ''' first and decide how an empty string counts, since "" does not convert to a number.
    ''' </summary>
    Public Property _OAdd636() As String
        Get
            ' Returns Nothing before a reset and "" after one. String.IsNullOrEmpty treats both as
            ' empty, so it is a test that works in both states.
            Return m_OAdd636
        End Get
        Set(ByVal value As String)
            ' Text is kept exactly as set. "1,234.50" stays a string with a comma, and parsing it
            ' later depends on the culture the conversion uses.
            m_OAdd636 = value
        End Set
    End Property
    Private m_OAdd636 As String

    ''' <summary>
    ''' Decimal.TryParse on "" returns False and leaves its result at 0, while Decimal.Parse on ""
    ''' throws a FormatException. The conversion a caller picks decides whether a blank line counts
    ''' as zero or as an error.
    ''' </summary>
    Public Property _OAdd637() As String
        Get
            Return m_OAdd637
        End Get
        Set(ByVal value As String)
            m_OAdd637 = value
        End Set
    End Property
    Private m_OAdd637 As String

    ''' <summary>
    ''' The Visual Basic = operator treats Nothing as equal to "", so _OAdd638 = "" is True both
    ''' before and after InitFields. A call to .Equals on a Nothing value would throw instead.
    ''' </summary>
    Public Property _OAdd638() As String
        Get
            Return m_OAdd638
        End Get
        Set(ByVal value As String)
            m_OAdd638 = value
        End Set
    End Property
    Private m_OAdd638 As String


    Public Property _OAdd639() As String
        Get
            Return m_OAdd639
        End Get
        Set(ByVal value As String)
            m_OAdd639 = value
        End Set
    End Property
    Private m_OAdd639 As String

    ''' <summary>
    ''' _OAdd636 to _OAdd640, _OAdd690 to _OAdd694 and _ODed790 to _ODed794 are three groups of five
    ''' String properties with the same layout. InitFields resets every one of them to "".
    ''' </summary>
    Public Property _OAdd640() As String
        Get
            Return m_OAdd640
        End Get
        Set(ByVal value As String)
            m_OAdd640 = value
        End Set
    End Property
    Private m_OAdd640 As String

    ''' <summary>
    ''' _A136 to _A140 return to Decimal storage. A total that mixes these with the OAdd text above
    ''' has to convert only the text lines.
    ''' </summary>
    Public Property _A136() As Decimal
        Get
            Return m_A136
        End Get
        Set(ByVal value As Decimal)
            m_A136 = value
        End Set
    End Property
    Private m_A136 As Decimal

    Public Property _A137() As Decimal
        Get
            Return m_A137
        End Get
        Set(ByVal value As Decimal)
            m_A137 = value
        End Set
    End Property
    Private m_A137 As Decimal

    Public Property _A138() As Decimal
        Get
            Return m_A138
        End Get
        Set(ByVal value As Decimal)
            m_A138 = value
        End Set
    End Property
    Private m_A138 As Decimal

    Public Property _A139() As Decimal
        Get
            Return m_A139
        End Get
        Set(ByVal value As Decimal)
            m_A139 = value
        End Set
    End Property
    Private m_A139 As Decimal

    Public Property _A140() As Decimal
        Get
            Return m_A140
        End Get
        Set(ByVal value As Decimal)
            m_A140 = value
        End Set
    End Property
    Private m_A140 As Decimal

    ''' <summary>
    ''' Stored like every other line. A caller that keeps it equal to a sum of earlier lines must
    ''' recompute it and set it again after each change.
    ''' </summary>
    Public Property _A199() As Decimal
        Get
            Return m_A199
        End Get
        Set(ByVal value As Decimal)
            m_A199 = value
        End Set
    End Property
    Private m_A199 As Decimal

    ''' <summary>
    ''' Declared between _A199 and _TotalDeductions, and InitFields resets it in that same position.
    ''' </summary>
    Public Property _A500() As Decimal
        Get
            Return m_A500
        End Get
        Set(ByVal value As Decimal)
            m_A500 = value
        End Set
    End Property
    Private m_A500 As Decimal

    ''' <summary>
    ''' Holds whatever the caller last set. It is not summed from the deduction lines, so changing
    ''' any one of them without setting this too leaves the two out of step.
    ''' </summary>
    Public Property _TotalDeductions() As Decimal
        Get
            Return m_TotalDeductions
        End Get
        Set(ByVal value As Decimal)
            ' Worked case: with two lines set to 100 and 50 and this property never assigned, it
            ' reads 0, not 150, until a caller stores 150 here.
            m_TotalDeductions = value
        End Set
    End Property
    Private m_TotalDeductions As Decimal

    ''' <summary>
    ''' Stored independently, like the other net income figures. Setting the financial statement
    ''' income or any adjustment does not update it.
    ''' </summary>
    Public Property _NetIncomeGeneral() As Decimal
        Get
            Return m_NetIncomeGeneral
        End Get
        Set(ByVal value As Decimal)
            ' For example, setting _NetIncomeFS to 1000 and adjustments totalling 200 leaves this
            ' at its last assigned value, 0 after a reset, until a caller stores 1200 itself.
            m_NetIncomeGeneral = value
        End Set
    End Property
    Private m_NetIncomeGeneral As Decimal

    ''' <summary>
    ''' Gains and losses are separate Decimal fields. A loss may be stored as a positive or a
    ''' negative number, since nothing here fixes the sign.
    ''' </summary>
    Public Property _CapitalGains() As Decimal
        Get
            Return m_CapitalGains
        End Get
        Set(ByVal value As Decimal)
            m_CapitalGains = value
        End Set
    End Property
    Private m_CapitalGains As Decimal

    Public Property _CapitalLosses() As Decimal
        Get
            Return m_CapitalLosses
        End Get
        Set(ByVal value As Decimal)
            m_CapitalLosses = value
        End Set
    End Property
    Private m_CapitalLosses As Decimal

    ''' <summary>
    ''' Set only by callers. Changing capital gains or losses does not recompute this value.
    ''' </summary>
    Public Property _NetIncomeLimited() As Decimal
        Get
            Return m_NetIncomeLimited
        End Get
        Set(ByVal value As Decimal)
            ' With gains at 500 and losses at 200, this still holds whatever was last set. A
            ' caller that wants 300 here has to assign it.
            m_NetIncomeLimited = value
        End Set
    End Property
    Private m_NetIncomeLimited As Decimal

    ''' <summary>
    ''' _A150 to _A159 form the next group of Decimal lines. InitFields zeroes them right after
    ''' _NetIncomeLimited, matching this declaration order.
    ''' </summary>
    Public Property _A150() As Decimal
        Get
            Return m_A150
        End Get
        Set(ByVal value As Decimal)
            m_A150 = value
        End Set
    End Property
    Private m_A150 As Decimal

    Public Property _A151() As Decimal
        Get
            Return m_A151
        End Get
        Set(ByVal value As Decimal)
            m_A151 = value
        End Set
    End Property
    Private m_A151 As Decimal

    Public Property _A152() As Decimal
        Get
            Return m_A152
        End Get
        Set(ByVal value As Decimal)
            m_A152 = value
        End Set
    End Property
    Private m_A152 As Decimal


    Public Property _A153() As Decimal
        Get
            Return m_A153
        End Get
        Set(ByVal value As Decimal)
            m_A153 = value
        End Set
    End Property
    Private m_A153 As Decimal

    Public Property _A154() As Decimal
        Get
            Return m_A154
        End Get
        Set(ByVal value As Decimal)
            m_A154 = value
        End Set
    End Property
    Private m_A154 As Decimal

    Public Property _A155() As Decimal
        Get
            Return m_A155
        End Get
        Set(ByVal value As Decimal)
            m_A155 = value
        End Set
    End Property
    Private m_A155 As Decimal

    Public Property _A156() As Decimal
        Get
            Return m_A156
        End Get
        Set(ByVal value As Decimal)
            m_A156 = value
        End Set
    End Property
    Private m_A156 As Decimal

    Public Property _A159() As Decimal
        Get
            Return m_A159
        End Get
        Set(ByVal value As Decimal)
            m_A159 = value
        End Set
    End Property
    Private m_A159 As Decimal

    ''' <summary>
    ''' Named by a letter rather than a number, but stored like the numbered lines: a plain Decimal
    ''' that InitFields resets to zero.
    ''' </summary>
    Public Property _LineI() As Decimal
        Get
            Return m_LineI
        End Get
        Set(ByVal value As Decimal)
            m_LineI = value
        End Set
    End Property
    Private m_LineI As Decimal

    ''' <summary>
    ''' The _A2xx lines start here. InitFields zeroes them in the same sequence, so the declarations
    ''' and the reset list can be checked side by side.
    ''' </summary>
    Public Property _A201() As Decimal
        Get
            Return m_A201
        End Get
        Set(ByVal value As Decimal)
            m_A201 = value
        End Set
    End Property
    Private m_A201 As Decimal

    Public Property _A202() As Decimal
        Get
            Return m_A202
        End Get
        Set(ByVal value As Decimal)
            m_A202 = value
        End Set
    End Property
    Private m_A202 As Decimal

    Public Property _A203() As Decimal
        Get
            Return m_A203
        End Get
        Set(ByVal value As Decimal)
            m_A203 = value
        End Set
    End Property
    Private m_A203 As Decimal

    Public Property _A204() As Decimal
        Get
            Return m_A204
        End Get
        Set(ByVal value As Decimal)
            m_A204 = value
        End Set
    End Property
    Private m_A204 As Decimal

    Public Property _A205() As Decimal
        Get
            Return m_A205
        End Get
        Set(ByVal value As Decimal)
            m_A205 = value
        End Set
    End Property
    Private m_A205 As Decimal

    Public Property _A206() As Decimal
        Get
            Return m_A206
        End Get
        Set(ByVal value As Decimal)
            m_A206 = value
        End Set
    End Property
    Private m_A206 As Decimal

    Public Property _A207() As Decimal
        Get
            Return m_A207
        End Get
        Set(ByVal value As Decimal)
            m_A207 = value
        End Set
    End Property
    Private m_A207 As Decimal

    Public Property _A208() As Decimal
        Get
            Return m_A208
        End Get
        Set(ByVal value As Decimal)
            m_A208 = value
        End Set
    End Property
    Private m_A208 As Decimal

    Public Property _A209() As Decimal
        Get
            Return m_A209
        End Get
        Set(ByVal value As Decimal)
            m_A209 = value
        End Set
    End Property
    Private m_A209 As Decimal

    Public Property _A210() As Decimal
        Get
            Return m_A210
        End Get
        Set(ByVal value As Decimal)
            m_A210 = value
        End Set
    End Property
    Private m_A210 As Decimal

    Public Property _A211() As Decimal
        Get
            Return m_A211
        End Get
        Set(ByVal value As Decimal)
            m_A211 = value
        End Set
    End Property
    Private m_A211 As Decimal

    Public Property _A212() As Decimal
        Get
            Return m_A212
        End Get
        Set(ByVal value As Decimal)
            m_A212 = value
        End Set
    End Property
    Private m_A212 As Decimal

    ''' <summary>
    ''' Outside code can reach m_A213 only through this property, because the field is Private.
    ''' Inside the class, InitFields writes the field directly and never calls the setter.
    ''' </summary>
    Public Property _A213() As Decimal
        Get
            Return m_A213
        End Get
        Set(ByVal value As Decimal)
            m_A213 = value
        End Set
    End Property
    Private m_A213 As Decimal

    Public Property _A214() As Decimal
        Get
            Return m_A214
        End Get
        Set(ByVal value As Decimal)
            m_A214 = value
        End Set
    End Property
    Private m_A214 As Decimal

    Public Property _A215() As Decimal
        Get
            Return m_A215
        End Get
        Set(ByVal value As Decimal)
            m_A215 = value
        End Set
    End Property
    Private m_A215 As Decimal

    Public Property _A216() As Decimal
        Get
            Return m_A216
        End Get
        Set(ByVal value As Decimal)
            m_A216 = value
        End Set
    End Property
    Private m_A216 As Decimal

    Public Property _A217() As Decimal
        Get
            Return m_A217
        End Get
        Set(ByVal value As Decimal)
            m_A217 = value
        End Set
    End Property
    Private m_A217 As Decimal

    Public Property _A218() As Decimal
        Get
            Return m_A218
        End Get
        Set(ByVal value As Decimal)
            m_A218 = value
        End Set
    End Property
    Private m_A218 As Decimal

    Public Property _A219() As Decimal
        Get
            Return m_A219
        End Get
        Set(ByVal value As Decimal)
            m_A219 = value
        End Set
    End Property
    Private m_A219 As Decimal

    Public Property _A220() As Decimal
        Get
            Return m_A220
        End Get
        Set(ByVal value As Decimal)
            m_A220 = value
        End Set
    End Property
    Private m_A220 As Decimal

    Public Property _A221() As Decimal
        Get
            Return m_A221
        End Get
        Set(ByVal value As Decimal)
            m_A221 = value
        End Set
    End Property
    Private m_A221 As Decimal

    Public Property _A222() As Decimal
        Get
            Return m_A222
        End Get
        Set(ByVal value As Decimal)
            m_A222 = value
        End Set
    End Property
    Private m_A222 As Decimal

    Public Property _A223() As Decimal
        Get
            Return m_A223
        End Get
        Set(ByVal value As Decimal)
            m_A223 = value
        End Set
    End Property
    Private m_A223 As Decimal

    Public Property _A224() As Decimal
        Get
            Return m_A224
        End Get
        Set(ByVal value As Decimal)
            m_A224 = value
        End Set
    End Property
    Private m_A224 As Decimal

    Public Property _A225() As Decimal
        Get
            Return m_A225
        End Get
        Set(ByVal value As Decimal)
            m_A225 = value
        End Set
    End Property
    Private m_A225 As Decimal

    Public Property _A226() As Decimal
        Get
            Return m_A226
        End Get
        Set(ByVal value As Decimal)
            m_A226 = value
        End Set
    End Property
    Private m_A226 As Decimal

    Public Property _A227() As Decimal
        Get
            Return m_A227
        End Get
        Set(ByVal value As Decimal)
            m_A227 = value
        End Set
    End Property
    Private m_A227 As Decimal

    Public Property _A228() As Decimal
        Get
            Return m_A228
        End Get
        Set(ByVal value As Decimal)
            m_A228 = value
        End Set
    End Property
    Private m_A228 As Decimal

    Public Property _A229() As Decimal
        Get
            Return m_A229
        End Get
        Set(ByVal value As Decimal)
            m_A229 = value
        End Set
    End Property
    Private m_A229 As Decimal

    Public Property _A230() As Decimal
        Get
            Return m_A230
        End Get
        Set(ByVal value As Decimal)
            m_A230 = value
        End Set
    End Property
    Private m_A230 As Decimal

    Public Property _A231() As Decimal
        Get
            Return m_A231
        End Get
        Set(ByVal value As Decimal)
            m_A231 = value
        End Set
    End Property
    Private m_A231 As Decimal

    Public Property _A232() As Decimal
        Get
            Return m_A232
        End Get
        Set(ByVal value As Decimal)
            m_A232 = value
        End Set
    End Property
    Private m_A232 As Decimal

    ''' <summary>
    ''' _A234 follows _A232, and _A236 follows _A234. _A239 is declared near the end of the class
    ''' and reset near the end of InitFields.
    ''' </summary>
    Public Property _A234() As Decimal
        Get
            Return m_A234
        End Get
        Set(ByVal value As Decimal)
            m_A234 = value
        End Set
    End Property
    Private m_A234 As Decimal

    Public Property _A236() As Decimal
        Get
            Return m_A236
        End Get
        Set(ByVal value As Decimal)
            m_A236 = value
        End Set
    End Property
    Private m_A236 As Decimal

    Public Property _A237() As Decimal
        Get
            Return m_A237
        End Get
        Set(ByVal value As Decimal)
            m_A237 = value
        End Set
    End Property
    Private m_A237 As Decimal

    Public Property _A238() As Decimal
        Get
            Return m_A238
        End Get
        Set(ByVal value As Decimal)
            m_A238 = value
        End Set
    End Property
    Private m_A238 As Decimal

    ''' <summary>
    ''' This is the second group of five text lines. The same rule applies as in the first group:
    ''' Nothing before a reset, "" after it.
    ''' </summary>
    Public Property _OAdd690() As String
        Get
            Return m_OAdd690
        End Get
        Set(ByVal value As String)
            m_OAdd690 = value
        End Set
    End Property
    Private m_OAdd690 As String

    Public Property _OAdd691() As String
        Get
            Return m_OAdd691
        End Get
        Set(ByVal value As String)
            m_OAdd691 = value
        End Set
    End Property
    Private m_OAdd691 As String

    Public Property _OAdd692() As String
        Get
            Return m_OAdd692
        End Get
        Set(ByVal value As String)
            m_OAdd692 = value
        End Set
    End Property
    Private m_OAdd692 As String

    Public Property _OAdd693() As String
        Get
            Return m_OAdd693
        End Get
        Set(ByVal value As String)
            m_OAdd693 = value
        End Set
    End Property
    Private m_OAdd693 As String


    Public Property _OAdd694() As String
        Get
            Return m_OAdd694
        End Get
        Set(ByVal value As String)
            m_OAdd694 = value
        End Set
    End Property
    Private m_OAdd694 As String


    ''' <summary>
    ''' Nothing in the class pairs _A290 with _OAdd690 or with any other text line. Any link between
    ''' an amount and a text line exists only in the callers.
    ''' </summary>
    Public Property _A290() As Decimal
        Get
            Return m_A290
        End Get
        Set(ByVal value As Decimal)
            m_A290 = value
        End Set
    End Property
    Private m_A290 As Decimal

    Public Property _A291() As Decimal
        Get
            Return m_A291
        End Get
        Set(ByVal value As Decimal)
            m_A291 = value
        End Set
    End Property
    Private m_A291 As Decimal

    Public Property _A292() As Decimal
        Get
            Return m_A292
        End Get
        Set(ByVal value As Decimal)
            m_A292 = value
        End Set
    End Property
    Private m_A292 As Decimal

    Public Property _A293() As Decimal
        Get
            Return m_A293
        End Get
        Set(ByVal value As Decimal)
            m_A293 = value
        End Set
    End Property
    Private m_A293 As Decimal


    Public Property _A294() As Decimal
        Get
            Return m_A294
        End Get
        Set(ByVal value As Decimal)
            m_A294 = value
        End Set
    End Property
    Private m_A294 As Decimal

    ''' <summary>
    ''' Like _LineI, the letter-named _LineJ and _LineK are plain Decimal values that no other
    ''' member of the class reads.
    ''' </summary>
    Public Property _LineJ() As Decimal
        Get
            Return m_LineJ
        End Get
        Set(ByVal value As Decimal)
            m_LineJ = value
        End Set
    End Property
    Private m_LineJ As Decimal

    Public Property _LineK() As Decimal
        Get
            Return m_LineK
        End Get
        Set(ByVal value As Decimal)
            m_LineK = value
        End Set
    End Property
    Private m_LineK As Decimal

    ''' <summary>
    ''' _A300 to _A316 run without a gap, seventeen Decimal lines that InitFields resets in the same
    ''' order.
    ''' </summary>
    Public Property _A300() As Decimal
        Get
            Return m_A300
        End Get
        Set(ByVal value As Decimal)
            m_A300 = value
        End Set
    End Property
    Private m_A300 As Decimal

    Public Property _A301() As Decimal
        Get
            Return m_A301
        End Get
        Set(ByVal value As Decimal)
            m_A301 = value
        End Set
    End Property
    Private m_A301 As Decimal

    Public Property _A302() As Decimal
        Get
            Return m_A302
        End Get
        Set(ByVal value As Decimal)
            m_A302 = value
        End Set
    End Property
    Private m_A302 As Decimal

    Public Property _A303() As Decimal
        Get
            Return m_A303
        End Get
        Set(ByVal value As Decimal)
            m_A303 = value
        End Set
    End Property
    Private m_A303 As Decimal

    Public Property _A304() As Decimal
        Get
            Return m_A304
        End Get
        Set(ByVal value As Decimal)
            m_A304 = value
        End Set
    End Property
    Private m_A304 As Decimal

    Public Property _A305() As Decimal
        Get
            Return m_A305
        End Get
        Set(ByVal value As Decimal)
            m_A305 = value
        End Set
    End Property
    Private m_A305 As Decimal

    Public Property _A306() As Decimal
        Get
            Return m_A306
        End Get
        Set(ByVal value As Decimal)
            m_A306 = value
        End Set
    End Property
    Private m_A306 As Decimal

    Public Property _A307() As Decimal
        Get
            Return m_A307
        End Get
        Set(ByVal value As Decimal)
            m_A307 = value
        End Set
    End Property
    Private m_A307 As Decimal

    Public Property _A308() As Decimal
        Get
            Return m_A308
        End Get
        Set(ByVal value As Decimal)
            m_A308 = value
        End Set
    End Property
    Private m_A308 As Decimal

    Public Property _A309() As Decimal
        Get
            Return m_A309
        End Get
        Set(ByVal value As Decimal)
            m_A309 = value
        End Set
    End Property
    Private m_A309 As Decimal

    Public Property _A310() As Decimal
        Get
            Return m_A310
        End Get
        Set(ByVal value As Decimal)
            m_A310 = value
        End Set
    End Property
    Private m_A310 As Decimal

    Public Property _A311() As Decimal
        Get
            Return m_A311
        End Get
        Set(ByVal value As Decimal)
            m_A311 = value
        End Set
    End Property
    Private m_A311 As Decimal

    Public Property _A312() As Decimal
        Get
            Return m_A312
        End Get
        Set(ByVal value As Decimal)
            m_A312 = value
        End Set
    End Property
    Private m_A312 As Decimal

    Public Property _A313() As Decimal
        Get
            Return m_A313
        End Get
        Set(ByVal value As Decimal)
            m_A313 = value
        End Set
    End Property
    Private m_A313 As Decimal


    Public Property _A314() As Decimal
        Get
            Return m_A314
        End Get
        Set(ByVal value As Decimal)
            m_A314 = value
        End Set
    End Property
    Private m_A314 As Decimal

    Public Property _A315() As Decimal
        Get
            Return m_A315
        End Get
        Set(ByVal value As Decimal)
            m_A315 = value
        End Set
    End Property
    Private m_A315 As Decimal
    ''' <summary>
    ''' _A316 ends that run. InitFields clears it just before the first ODed text line.
    ''' </summary>
    Public Property _A316() As Decimal
        Get
            Return m_A316
        End Get
        Set(ByVal value As Decimal)
            m_A316 = value
        End Set
    End Property
    Private m_A316 As Decimal

    ''' <summary>
    ''' The ODed lines are text, like the OAdd lines. Code that adds them to a Decimal total must
    ''' convert them and handle "" and Nothing, because a caller may have set Nothing.
    ''' </summary>
    Public Property _ODed790() As String
        Get
            ' Returns Nothing before a reset, so code that adds this line to a total and skips the
            ' IsNullOrEmpty check will fail on a record that was never reset.
            Return m_ODed790
        End Get
        Set(ByVal value As String)
            m_ODed790 = value
        End Set
    End Property
    Private m_ODed790 As String

    Public Property _ODed791() As String
        Get
            Return m_ODed791
        End Get
        Set(ByVal value As String)
            m_ODed791 = value
        End Set
    End Property
    Private m_ODed791 As String

    Public Property _ODed792() As String
        Get
            Return m_ODed792
        End Get
        Set(ByVal value As String)
            m_ODed792 = value
        End Set
    End Property
    Private m_ODed792 As String

    Public Property _ODed793() As String
        Get
            Return m_ODed793
        End Get
        Set(ByVal value As String)
            m_ODed793 = value
        End Set
    End Property
    Private m_ODed793 As String


    Public Property _ODed794() As String
        Get
            Return m_ODed794
        End Get
        Set(ByVal value As String)
            m_ODed794 = value
        End Set
    End Property
    Private m_ODed794 As String


    Public Property _A390() As Decimal
        Get
            Return m_A390
        End Get
        Set(ByVal value As Decimal)
            m_A390 = value
        End Set
    End Property
    Private m_A390 As Decimal

    Public Property _A391() As Decimal
        Get
            Return m_A391
        End Get
        Set(ByVal value As Decimal)
            m_A391 = value
        End Set
    End Property
    Private m_A391 As Decimal

    Public Property _A392() As Decimal
        Get
            Return m_A392
        End Get
        Set(ByVal value As Decimal)
            m_A392 = value
        End Set
    End Property
    Private m_A392 As Decimal

    Public Property _A393() As Decimal
        Get
            Return m_A393
        End Get
        Set(ByVal value As Decimal)
            m_A393 = value
        End Set
    End Property
    Private m_A393 As Decimal


    Public Property _A394() As Decimal
        Get
            Return m_A394
        End Get
        Set(ByVal value As Decimal)
            m_A394 = value
        End Set
    End Property
    Private m_A394 As Decimal

    ''' <summary>
    ''' Declared between _A394 and _A401. Like _A199 and _A500, it holds only what a caller sets.
    ''' </summary>
    Public Property _A499() As Decimal
        Get
            Return m_A499
        End Get
        Set(ByVal value As Decimal)
            m_A499 = value
        End Set
    End Property
    Private m_A499 As Decimal

    Public Property _A401() As Decimal
        Get
            Return m_A401
        End Get
        Set(ByVal value As Decimal)
            m_A401 = value
        End Set
    End Property
    Private m_A401 As Decimal

    Public Property _A402() As Decimal
        Get
            Return m_A402
        End Get
        Set(ByVal value As Decimal)
            m_A402 = value
        End Set
    End Property
    Private m_A402 As Decimal

    Public Property _A403() As Decimal
        Get
            Return m_A403
        End Get
        Set(ByVal value As Decimal)
            m_A403 = value
        End Set
    End Property
    Private m_A403 As Decimal


    Public Property _A404() As Decimal
        Get
            Return m_A404
        End Get
        Set(ByVal value As Decimal)
            m_A404 = value
        End Set
    End Property
    Private m_A404 As Decimal

    Public Property _A405() As Decimal
        Get
            Return m_A405
        End Get
        Set(ByVal value As Decimal)
            m_A405 = value
        End Set
    End Property
    Private m_A405 As Decimal

    Public Property _A407() As Decimal
        Get
            Return m_A407
        End Get
        Set(ByVal value As Decimal)
            m_A407 = value
        End Set
    End Property
    Private m_A407 As Decimal

    Public Property _A408() As Decimal
        Get
            Return m_A408
        End Get
        Set(ByVal value As Decimal)
            m_A408 = value
        End Set
    End Property
    Private m_A408 As Decimal

    Public Property _A409() As Decimal
        Get
            Return m_A409
        End Get
        Set(ByVal value As Decimal)
            m_A409 = value
        End Set
    End Property
    Private m_A409 As Decimal

    Public Property _A410() As Decimal
        Get
            Return m_A410
        End Get
        Set(ByVal value As Decimal)
            m_A410 = value
        End Set
    End Property
    Private m_A410 As Decimal

    Public Property _A411() As Decimal
        Get
            Return m_A411
        End Get
        Set(ByVal value As Decimal)
            m_A411 = value
        End Set
    End Property
    Private m_A411 As Decimal

    Public Property _A414() As Decimal
        Get
            Return m_A414
        End Get
        Set(ByVal value As Decimal)
            m_A414 = value
        End Set
    End Property
    Private m_A414 As Decimal

    Public Property _A416() As Decimal
        Get
            Return m_A416
        End Get
        Set(ByVal value As Decimal)
            m_A416 = value
        End Set
    End Property
    Private m_A416 As Decimal


    Public Property _A417() As Decimal
        Get
            Return m_A417
        End Get
        Set(ByVal value As Decimal)
            m_A417 = value
        End Set
    End Property
    Private m_A417 As Decimal


    ''' <summary>
    ''' This is the last Decimal line before the transfer flag. The four lines declared after the
    ''' flag, _A101, _A110, _A239 and _A347, are reset after it in InitFields as well.
    ''' </summary>
    Public Property _A510() As Decimal
        Get
            Return m_A510
        End Get
        Set(ByVal value As Decimal)
            m_A510 = value
        End Set
    End Property
    Private m_A510 As Decimal

    ''' <summary>
    ''' Kept as a String rather than a Boolean. After a reset it reads "", so code testing it must
    ''' compare text, not truth.
    ''' </summary>
    Public Property _TransferItemDToSummaryBox() As String
        Get
            ' Before InitFields this returns Nothing, and after it "". With the Visual Basic =
            ' operator both compare equal to "", while calling .Equals("") on the Nothing value
            ' would throw.
            Return m_TransferItemDToSummaryBox
        End Get
        Set(ByVal value As String)
            ' Any text is kept, so "True", "true" and "Y" are three different values here. No
            ' parsing maps them to a Boolean.
            m_TransferItemDToSummaryBox = value
        End Set
    End Property
    Private m_TransferItemDToSummaryBox As String


    ''' <summary>
    ''' Its place near the end of the class is mirrored in InitFields, where it is cleared after the
    ''' transfer flag, not with the other low-numbered lines at the top.
    ''' </summary>
    Public Property _A101() As Decimal
        Get
            Return m_A101
        End Get
        Set(ByVal value As Decimal)
            m_A101 = value
        End Set
    End Property
    Private m_A101 As Decimal

    Public Property _A110() As Decimal
        Get
            Return m_A110
        End Get
        Set(ByVal value As Decimal)
            m_A110 = value
        End Set
    End Property
    Private m_A110 As Decimal

    Public Property _A239() As Decimal
        Get
            Return m_A239
        End Get
        Set(ByVal value As Decimal)
            m_A239 = value
        End Set
    End Property
    Private m_A239 As Decimal


    ''' <summary>
    ''' This is the last numbered line. InitFields clears it just before the final assignment to
    ''' _NetIncomeForTax.
    ''' </summary>
    Public Property _A347() As Decimal
        Get
            Return m_A347
        End Get
        Set(ByVal value As Decimal)
            m_A347 = value
        End Set
    End Property
    Private m_A347 As Decimal

    ''' <summary>
    ''' Not derived from the lines above. It keeps its last set value until a caller assigns it or
    ''' InitFields sets it back to zero.
    ''' </summary>
    Public Property _NetIncomeForTax() As Decimal
        Get
            Return m_NetIncomeForTax
        End Get
        Set(ByVal value As Decimal)
            ' Example: after InitFields this reads 0, and setting lines to 900 and 100 leaves it
            ' at 0 until a caller stores the 1000 it expects.
            m_NetIncomeForTax = value
        End Set
    End Property
    Private m_NetIncomeForTax As Decimal

#End Region
#Region "Constructor"
    ''' <summary>
    ''' Puts every schedule field back to its empty state: strings to "", amounts to zero, Amended
    ''' to False and the year end to a fixed date. Despite the region name this is a Sub, not a
    ''' constructor, and Friend limits callers to the same assembly. Each assignment stands alone,
    ''' so their order does not matter. A field added to the class must also be added here, or a
    ''' reset will carry its old value into the next schedule.
    ''' </summary>
    Friend Sub InitFields()
        ' T5013S1_ID is deliberately absent from the assignments below. It is the one field a
        ' reset leaves unchanged.
        m_CompanyNumber = ""

        ' Resetting to "" drops any override text a caller stored, so a reused object carries none
        ' into the next schedule.
        m_Overrides = ""
        m_PartnershipName = ""
        m_PartnershipID = ""
        ' The year end is set to a fixed past date instead of Date.MinValue. After a reset, a
        ' comparison with Nothing or Date.MinValue will not see the year end as empty.
        m_YearEnd = DateSerial(1900, 1, 1)
        ' This matches the default of a new Boolean field, so a fresh object and a reset one agree
        ' on this flag.
        m_Amended = False
        ' Zero is already the default of a new Decimal field. These assignments matter when an
        ' object is reused, where they clear amounts left from the previous schedule.
        m_NetIncomeFS = 0
        ' InitFields writes the backing fields directly rather than through the properties, so any
        ' logic added to a setter would not run during a reset. The Integer literal 0 widens to
        ' Decimal exactly.
        m_A104 = 0
        m_A105 = 0
        m_A106 = 0
        m_A107 = 0
        m_A108 = 0
        m_A109 = 0
        m_A111 = 0
        m_A112 = 0
        m_A114 = 0
        m_A115 = 0
        m_A116 = 0
        m_A117 = 0
        m_A118 = 0
        m_A119 = 0
        m_A120 = 0
        m_A121 = 0
        m_A122 = 0
        m_A123 = 0
        m_A124 = 0
        m_A126 = 0
        m_A127 = 0
        ' Setting "" here means text lines read back as empty strings after a reset. Before any
        ' reset they are Nothing, and calls such as .Length would fail on them.
        m_OAdd636 = ""
        m_OAdd637 = ""
        m_OAdd638 = ""
        m_OAdd639 = ""
        m_OAdd640 = ""
        ' The amount lines resume here in declaration order, so each field appears in the same
        ' relative place as its property above.
        m_A136 = 0
        m_A137 = 0
        m_A138 = 0
        m_A139 = 0
        m_A140 = 0
        m_A199 = 0
        m_A500 = 0
        ' Zeroing the stored total along with the lines keeps the two consistent after a reset,
        ' since a total of 0 agrees with lines that are all 0.
        m_TotalDeductions = 0
        m_NetIncomeGeneral = 0
        m_CapitalGains = 0
        m_CapitalLosses = 0
        ' From here on, the five figures from _TotalDeductions to _NetIncomeLimited all read 0,
        ' the same as on a new object.
        m_NetIncomeLimited = 0
        m_A150 = 0
        m_A151 = 0
        m_A152 = 0
        m_A153 = 0
        m_A154 = 0
        m_A155 = 0
        m_A156 = 0
        m_A159 = 0
        m_LineI = 0
        m_A201 = 0
        m_A202 = 0
        m_A203 = 0
        m_A204 = 0
        m_A205 = 0
        m_A206 = 0
        m_A207 = 0
        m_A208 = 0
        m_A209 = 0
        m_A210 = 0
        m_A211 = 0
        m_A212 = 0
        m_A213 = 0
        m_A214 = 0
        m_A215 = 0
        m_A216 = 0
        m_A217 = 0
        m_A218 = 0
        m_A219 = 0
        m_A220 = 0
        m_A221 = 0
        m_A222 = 0
        m_A223 = 0
        m_A224 = 0
        m_A225 = 0
        m_A226 = 0
        m_A227 = 0
        m_A228 = 0
        m_A229 = 0
        m_A230 = 0
        m_A231 = 0
        m_A232 = 0
        m_A234 = 0
        m_A236 = 0
        m_A237 = 0
        m_A238 = 0
        m_OAdd690 = ""
        m_OAdd691 = ""
        m_OAdd692 = ""
        m_OAdd693 = ""
        m_OAdd694 = ""
        m_A290 = 0
        m_A291 = 0
        m_A292 = 0
        m_A293 = 0
        m_A294 = 0
        m_LineJ = 0
        m_LineK = 0
        m_A300 = 0
        m_A301 = 0
        m_A302 = 0
        m_A303 = 0
        m_A304 = 0
        m_A305 = 0
        m_A306 = 0
        m_A307 = 0
        m_A308 = 0
        m_A309 = 0
        m_A310 = 0
        m_A311 = 0
        m_A312 = 0
        m_A313 = 0
        m_A314 = 0
        m_A315 = 0
        m_A316 = 0
        ' The ODed text lines get the same "" reset. A caller that parses them right after a reset
        ' sees empty strings, which Decimal.Parse rejects.
        m_ODed790 = ""
        m_ODed791 = ""
        m_ODed792 = ""
        m_ODed793 = ""
        m_ODed794 = ""
        m_A390 = 0
        m_A391 = 0
        m_A392 = 0
        m_A393 = 0
        m_A394 = 0
        m_A499 = 0
        m_A401 = 0
        m_A402 = 0
        m_A403 = 0
        m_A404 = 0
        m_A405 = 0
        m_A407 = 0
        m_A408 = 0
        m_A409 = 0
        m_A410 = 0
        m_A411 = 0
        m_A414 = 0
        m_A416 = 0
        m_A417 = 0
        m_A510 = 0
        ' Clearing the flag to "" rather than to a word such as "False" means a reset record holds
        ' no value at all for this setting.
        m_TransferItemDToSummaryBox = ""
        m_A101 = 0
        m_A110 = 0
        m_A239 = 0
        m_A347 = 0
        ' This is the last assignment. The Sub only stores values, reads no field and returns
        ' nothing, so calling it twice leaves the same state as calling it once.
        m_NetIncomeForTax = 0
    End Sub
#End Region
End Class
