''' <summary>
''' Holds one year-end summary as plain stored values. No property setter checks a range or
''' updates another field, so every subtotal, total and balance keeps whatever the caller last
''' assigned.
''' </summary>
Public Class R1_Summary_Fields
    Inherits Crud

#Region "members"
    ''' <summary>
    ''' Class-level Dim fields are Private. The properties below are the only outside access to
    ''' them.
    ''' </summary>
    Dim m_R1Sum_ID As Integer
    ''' <summary>
    ''' Backs the Shadows CompanyNumber property. A write made through a Crud-typed reference
    ''' reaches the base member and cannot touch this Private field, so this field holds only what
    ''' the derived-typed property last set.
    ''' </summary>
    Dim m_CompanyNumber As String
    ''' <summary>
    ''' A new object already holds False here, because Boolean fields start at their default. A
    ''' fresh instance and one that has just been through InitFields therefore agree on this flag.
    ''' </summary>
    Dim m_NeedTotals As Boolean
    ''' <summary>
    ''' Stored exactly as given. The setter does no trimming, case change or splitting, so two
    ''' values that differ only by a trailing space stay different.
    ''' </summary>
    Dim m_OverRides As String
    ''' <summary>
    ''' Slip counts are Integer while money fields are Decimal. Where Option Strict is off and a
    ''' fractional number reaches an Integer setter, VB rounds half to even first, so 2.5 is stored
    ''' as 2 and 3.5 as 4.
    ''' </summary>
    Dim m_R1SlipsAdjusted As Integer
    ''' <summary>
    ''' Money fields are Decimal, so cent amounts add exactly. For example, 0.10 + 0.20 gives
    ''' exactly 0.30, where Double would not.
    ''' </summary>
    Dim m_R1TAXAdjusted As Decimal
    ''' <summary>
    ''' Each Adjusted amount sits beside an Orig amount a few fields further down, with no link
    ''' between them. Storing 100.00 as Orig and 90.00 as Adjusted records no difference of -10.00
    ''' anywhere in this class.
    ''' </summary>
    Dim m_R1QPPAdjusted As Decimal
    Dim m_R1PPIPAdjusted As Decimal
    Dim m_R1PPIPOrig As Decimal
    Dim m_R1QPPOrig As Decimal
    Dim m_R1TaxR1Orig As Decimal
    ''' <summary>
    ''' Kept apart from the Orig and Adjusted tax amounts around it. No member here moves value from
    ''' one of these tax fields into another.
    ''' </summary>
    Dim m_R1TaxR1Xfr As Decimal
    ''' <summary>
    ''' The identifier is text, so leading zeros survive. "0012345" keeps all seven characters,
    ''' whereas the same digits held as an Integer would read back as 12345.
    ''' </summary>
    Dim m_R1IdNo As String
    ''' <summary>
    ''' Date is a value type and can never be Nothing. An unset date is shown only by the 1900
    ''' marker that InitFields assigns.
    ''' </summary>
    Dim m_R1StmtDate As Date
    ''' <summary>
    ''' Nothing before any assignment on a new object, and "" after InitFields. A caller can still
    ''' write Nothing back through the property.
    ''' </summary>
    Dim m_R1PrevName As String
    ''' <summary>
    ''' As an Integer, the year takes any value from -2,147,483,648 to 2,147,483,647. The setter
    ''' rejects nothing, so a two-digit entry such as 24 is kept as 24.
    ''' </summary>
    Dim m_R1Year As Integer
    Dim m_R1Slips As Integer
    ''' <summary>
    ''' Worked case: with 10 paper slips, 3 in _R1SlipsMM and 7 internet slips stored, _R1Slips
    ''' still reads 0 after a reset until a caller assigns 20 to it.
    ''' </summary>
    Dim m_R1SlipsPaper As Integer
    Dim m_R1SlipsMM As Integer
    Dim m_R1SlipsInternet As Integer
    ''' <summary>
    ''' The serial bounds are plain Integers with no link to any slip count. A span from 1001 to
    ''' 1050 does not make _R1Slips or _SlipCount read 50.
    ''' </summary>
    Dim m_SerialFirst As Integer
    Dim m_SerialLast As Integer
    Dim m_R1EmpeQPP As Decimal
    Dim m_R1EmprQPP As Decimal
    ''' <summary>
    ''' Worked case: after a reset, storing 1,200.50 in both the employee and employer parts leaves
    ''' this total at 0. It reads 2,401.00 only once a caller assigns that sum.
    ''' </summary>
    Dim m_R1TotalQPP As Decimal
    Dim m_R1EmpePPIP As Decimal
    Dim m_R1EmprPPIP As Decimal
    ''' <summary>
    ''' Behaves like the QPP total. With employee and employer parts of 300.00 each, this stays at
    ''' its previous value until 600.00 is written to it.
    ''' </summary>
    Dim m_R1TotalPPIP As Decimal
    Dim m_R1TaxR1 As Decimal
    Dim m_R1TaxR25 As Decimal
    ''' <summary>
    ''' With _R1TaxR1 at 500.00 and _R1TaxR25 at 25.00, this field still reads whatever was last
    ''' assigned, which is 0 after a reset, and not 525.00.
    ''' </summary>
    Dim m_R1TaxR1_R25 As Decimal
    Dim m_R1TaxR2 As Decimal
    ''' <summary>
    ''' Decimal holds magnitudes up to about 7.9 × 10^28 with 28 to 29 significant digits. Sums of
    ''' payroll size, such as 12,345,678.91 plus 0.09, give 12,345,679.00 with no binary rounding.
    ''' </summary>
    Dim m_R1TotalTAX As Decimal
    ''' <summary>
    ''' The exempt flag zeroes no wage or tax field. With it set to True, a subject-wage value of
    ''' 80,000.00 stays 80,000.00.
    ''' </summary>
    Dim m_R1CompExempt As Boolean
    Dim m_R1CompWagesSubject As Decimal
    Dim m_R1CompWagesSubjectOrig As Decimal
    Dim m_R1CompWagesSubjectAdjusted As Decimal
    Dim m_R1CompWagesSubjectCalculated As Decimal
    Dim m_R1CompSubTotal As Decimal
    ''' <summary>
    ''' This remitted-tax amount and _R1RemitTAX further down are two distinct fields. Writing one
    ''' leaves the other unchanged.
    ''' </summary>
    Dim m_R1TaxRemitted As Decimal
    Dim m_R1DeductionsTotal As Decimal
    ''' <summary>
    ''' Not built from the twelve monthly amounts or from any other field. It changes only through
    ''' its own property or InitFields.
    ''' </summary>
    Dim m_R1TotalPay As Decimal
    Dim m_R1FSSEarn As Decimal
    ''' <summary>
    ''' The exemption code is text and the exemption amount is Decimal. A code with a zero amount,
    ''' or an amount with an empty code, is stored as given, because neither setter checks the other
    ''' field.
    ''' </summary>
    Dim m_R1FSSExemptCode As String
    Dim m_R1FSSExempt As Decimal
    Dim m_R1FSSSubjectSubtotal As Decimal
    ''' <summary>
    ''' Decimal keeps the factor exact to its last digit, and a product with it keeps both scales.
    ''' For example, 0.0426 × 150,000.00 gives 6,390.000000, with six decimal places, unless the
    ''' caller rounds it.
    ''' </summary>
    Dim m_R1FSSFactor As Decimal
    Dim m_R1FSSSubject As Decimal
    Dim m_R1FSSRemit As Decimal
    ''' <summary>
    ''' Owing is not computed here from the subject amount, the factor or the remitted amount. Each
    ''' of these holds whatever a caller stores.
    ''' </summary>
    Dim m_R1FSSOwing As Decimal
    Dim m_R1FSSAdjustments As Decimal
    Dim m_R1BoxesAQ As Decimal
    Dim m_R1BoxesAQOrig As Decimal
    Dim m_R1BoxesAQAdjusted As Decimal
    Dim m_R1CNTSubject As Decimal
    ''' <summary>
    ''' The Calculated figure sits next to _R1CNTSubject without replacing it. A calculated value
    ''' and the plain one can both be held at the same time and can differ.
    ''' </summary>
    Dim m_R1CNTSubjectCalculated As Decimal
    Dim m_R1FNFPayrollAdjusted As Decimal
    Dim m_R1FNFPayrollORIG As Decimal
    Dim m_R1FNFPayroll As Decimal
    Dim m_R1FNFCalculated As Decimal
    Dim m_R1FNFTraining As Decimal
    ''' <summary>
    ''' The subtotal is not the sum of the payroll and training amounts above it. Those amounts can
    ''' be 10,000.00 and 500.00 while this field still reads 0.
    ''' </summary>
    Dim m_R1FNFSubTotal As Decimal
    Dim m_R1FNF As Decimal
    Dim m_R1Balance As Decimal
    ''' <summary>
    ''' Until InitFields runs, this Date holds the type default of 1 January 0001, not the 1900
    ''' marker. A test for "unset" that compares against the marker is false on an object that was
    ''' never reset.
    ''' </summary>
    Dim m_R1CertDate As Date
    ''' <summary>
    ''' The area code and number are separate strings, so a number typed with a hyphen or spaces
    ''' keeps them. The class never strips non-digits.
    ''' </summary>
    Dim m_R1CertPhoneAreaCode As String
    Dim m_R1CertPhone As String
    ''' <summary>
    ''' A refund and an amount due can both be non-zero at once in this class. The setters do not
    ''' clear one when the other is written.
    ''' </summary>
    Dim m_R1Refund As Decimal
    Dim m_R1BalanceDue As Decimal
    ''' <summary>
    ''' The previous and current training amounts are separate fields. Nothing carries a value into
    ''' this one from _R1WorkTraining or from any other field.
    ''' </summary>
    Dim m_R1WorkTrainingPrev As Decimal
    Dim m_R1WorkTraining As Decimal
    Dim m_R1WorkSubTotal As Decimal
    Dim m_R1WorkReduced As Decimal
    ''' <summary>
    ''' Not derived from the subtotal and reduced amounts above it. With a subtotal of 1,000.00 and
    ''' a reduction of 200.00, it reads 800.00 only if a caller stores that value.
    ''' </summary>
    Dim m_R1WorkTotal As Decimal
    ''' <summary>
    ''' Each remittance amount is independent. _R1RemitPAYABLE is not summed from the tax, FSS, CNT
    ''' and FNF remittances, so those four can total 900.00 while it still reads 0.
    ''' </summary>
    Dim m_R1RemitFSSPAYROLL As Decimal
    Dim m_R1RemitTAX As Decimal
    Dim m_R1RemitFSS As Decimal
    Dim m_R1RemitCNT As Decimal
    Dim m_R1RemitFNF As Decimal
    Dim m_R1RemitPAYABLE As Decimal
    ''' <summary>
    ''' The twelve months are twenty-four separate scalar fields rather than an array. Any loop over
    ''' them has to name each pair, so a yearly sum of the amounts is twelve explicit terms.
    ''' </summary>
    Dim m_R1Month01 As String
    Dim m_R1Amount01 As Decimal
    Dim m_R1Month02 As String
    Dim m_R1Amount02 As Decimal
    Dim m_R1Month03 As String
    Dim m_R1Amount03 As Decimal
    Dim m_R1Month04 As String
    Dim m_R1Amount04 As Decimal
    Dim m_R1Month05 As String
    Dim m_R1Amount05 As Decimal
    Dim m_R1Month06 As String
    Dim m_R1Amount06 As Decimal
    Dim m_R1Month07 As String
    Dim m_R1Amount07 As Decimal
    Dim m_R1Month08 As String
    Dim m_R1Amount08 As Decimal
    Dim m_R1Month09 As String
    Dim m_R1Amount09 As Decimal
    Dim m_R1Month10 As String
    Dim m_R1Amount10 As Decimal
    Dim m_R1Month11 As String
    Dim m_R1Amount11 As Decimal
    Dim m_R1Month12 As String
    Dim m_R1Amount12 As Decimal
    ''' <summary>
    ''' Not the sum of the twelve monthly amounts. Twelve amounts of 100.00 leave this at 0 after a
    ''' reset until a caller assigns 1,200.00.
    ''' </summary>
    Dim m_R1TotalDuties As Decimal
    ''' <summary>
    ''' A Boolean that starts as False on a new object, the same value InitFields gives it.
    ''' </summary>
    Dim m_R1MagFiled As Boolean
    ''' <summary>
    ''' The MM_ amounts form one group of twenty-three Decimal fields, each with its own property.
    ''' They have no link to the totals above, so _MM_QPP and _R1TotalQPP can hold different values
    ''' at the same time.
    ''' </summary>
    Dim m_MM_IncomeR1 As Decimal
    Dim m_MM_QPP As Decimal
    Dim m_MM_EI As Decimal
    Dim m_MM_RPP As Decimal
    Dim m_MM_TaxR1 As Decimal
    Dim m_MM_UnionR1 As Decimal
    Dim m_MM_QPPEarn As Decimal
    Dim m_MM_Housing As Decimal
    Dim m_MM_AutoR1 As Decimal
    Dim m_MM_HealthR1 As Decimal
    Dim m_MM_TravelR1 As Decimal
    Dim m_MM_OtherTBR1 As Decimal
    Dim m_MM_Commissions As Decimal
    Dim m_MM_Charitable As Decimal
    Dim m_MM_OtherInc As Decimal
    Dim m_MM_Insurance As Decimal
    Dim m_MM_Deferred As Decimal
    Dim m_MM_IndianInc As Decimal
    Dim m_MM_Tips As Decimal
    Dim m_MM_TipsAllocated As Decimal
    Dim m_MM_PhasedRetire As Decimal
    Dim m_MM_PPIP As Decimal
    Dim m_MM_PPIPEarn As Decimal
    ''' <summary>
    ''' Only six MM_ amounts have an Adj partner: IncomeR1, QPP, EI, TaxR1, PPIP and PPIPEarn. The
    ''' others have no adjustment field at all.
    ''' </summary>
    Dim m_MM_IncomeR1Adj As Decimal
    Dim m_MM_QPPAdj As Decimal
    Dim m_MM_EIAdj As Decimal
    Dim m_MM_TaxR1Adj As Decimal
    Dim m_MM_PPIPAdj As Decimal
    Dim m_MM_PPIPEarnAdj As Decimal
    ''' <summary>
    ''' Free text stored next to the Integer _R1SlipsAdjusted. A code can be set while that count is
    ''' 0, and the reverse is also possible.
    ''' </summary>
    Dim m_R1SlipsAdjustedCode As String
    ''' <summary>
    ''' A second count, separate from _R1Slips and the paper, MM and internet counts. InitFields
    ''' sets it to 0 along with them.
    ''' </summary>
    Dim m_SlipCount As Integer
    ''' <summary>
    ''' Held as given. Nothing in this class formats, trims or truncates it.
    ''' </summary>
    Dim m_ContactNameToPrint As String
    ''' <summary>
    ''' Only stored and returned. InitFields does not read it to decide how to reset, and it clears
    ''' this field to "" like the other strings.
    ''' </summary>
    Dim m_InitRecordMethod As String
    Dim m_MagXmitterNoRL As String
    ''' <summary>
    ''' A plain string, like the transmitter number above it. It is not checked against any slip
    ''' count.
    ''' </summary>
    Dim m_SlipsFiledBy As String

    ''' <summary>
    ''' These four wage figures are reset together at the end of InitFields, after the MM_ groups.
    ''' InitFields writes zero to them and reads none of them.
    ''' </summary>
    Dim m_R1CompWagesSubjectBEFORE As Decimal
    Dim m_R1CompWagesSubjectAFTER As Decimal
    Dim m_R1CompWagesSubjectCalculatedBEFORE As Decimal
    Dim m_R1CompWagesSubjectCalculatedAFTER As Decimal

    ''' <summary>
    ''' Because the extension is text, a value such as "0042" keeps its leading zeros, and an empty
    ''' extension stays distinct from "0".
    ''' </summary>
    Dim m_R1CertPhoneExt As String

#End Region

#Region "Properties"
    ''' <summary>
    ''' Shadows hides any member of the same name declared on Crud. A caller holding this object
    ''' through a Crud-typed reference reaches the base member, not this property.
    ''' </summary>
    Public Shadows Property R1Sum_ID() As Integer
        Get
            ' Assigning to the property's own name inside Get sets the value the getter returns.
            ' It is not a recursive call, so the getter just hands back the field.
            R1Sum_ID = m_R1Sum_ID
        End Get
        Set(ByVal Value As Integer)
            ' Stores whatever it receives: 0 or a negative ID such as -1 is accepted. Because
            ' InitFields never assigns this field, a value set here outlasts later resets.
            m_R1Sum_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows also applies here, so which CompanyNumber is read or written depends on the
    ''' static type of the reference used.
    ''' </summary>
    Public Shadows Property CompanyNumber() As String
        Get
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' Writes only this class's field. The base member of the same name on Crud is left as
            ' it was.
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag only records whether totals are needed. Setting it runs no calculation in this
    ''' class.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            _NeedTotals = m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    ''' <summary>
    ''' Held as a single free-form string that this class does not parse.
    ''' </summary>
    Public Property _OverRides() As String
        Get
            _OverRides = m_OverRides
        End Get
        Set(ByVal Value As String)
            ' Nothing is rejected here. Nothing, "" and text of any length are all stored as
            ' passed.
            m_OverRides = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds a count of adjusted slips as an Integer. It has no bearing on _R1Slips or _SlipCount.
    ''' </summary>
    Public Property _R1SlipsAdjusted() As Integer
        Get
            _R1SlipsAdjusted = m_R1SlipsAdjusted
        End Get
        Set(ByVal Value As Integer)
            m_R1SlipsAdjusted = Value
        End Set
    End Property
    Public Property _R1TAXAdjusted() As Decimal
        Get
            _R1TAXAdjusted = m_R1TAXAdjusted
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal keeps the scale it is given. 12.50 is stored as 12.50 and prints with two
            ' decimals, while 12.5 prints as 12.5, although the two compare equal.
            m_R1TAXAdjusted = Value
        End Set
    End Property
    Public Property _R1QPPAdjusted() As Decimal
        Get
            _R1QPPAdjusted = m_R1QPPAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_R1QPPAdjusted = Value
        End Set
    End Property
    Public Property _R1PPIPAdjusted() As Decimal
        Get
            _R1PPIPAdjusted = m_R1PPIPAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_R1PPIPAdjusted = Value
        End Set
    End Property
    Public Property _R1PPIPOrig() As Decimal
        Get
            _R1PPIPOrig = m_R1PPIPOrig
        End Get
        Set(ByVal Value As Decimal)
            ' Writing the Orig amount leaves _R1PPIPAdjusted untouched. Updating one of the pair
            ' never moves the other.
            m_R1PPIPOrig = Value
        End Set
    End Property
    Public Property _R1QPPOrig() As Decimal
        Get
            _R1QPPOrig = m_R1QPPOrig
        End Get
        Set(ByVal Value As Decimal)
            m_R1QPPOrig = Value
        End Set
    End Property
    Public Property _R1TaxR1Orig() As Decimal
        Get
            _R1TaxR1Orig = m_R1TaxR1Orig
        End Get
        Set(ByVal Value As Decimal)
            m_R1TaxR1Orig = Value
        End Set
    End Property
    Public Property _R1TaxR1Xfr() As Decimal
        Get
            _R1TaxR1Xfr = m_R1TaxR1Xfr
        End Get
        Set(ByVal Value As Decimal)
            m_R1TaxR1Xfr = Value
        End Set
    End Property
    Public Property _R1IdNo() As String
        Get
            _R1IdNo = m_R1IdNo
        End Get
        Set(ByVal Value As String)
            ' A caller can assign Nothing here and undo the "" that InitFields left. Code that
            ' reads the string after such a write needs its null check again.
            m_R1IdNo = Value
        End Set
    End Property
    Public Property _R1StmtDate() As Date
        Get
            _R1StmtDate = m_R1StmtDate
        End Get
        Set(ByVal Value As Date)
            ' Any Date is accepted. A statement date set on purpose to the same day as the reset
            ' marker cannot be told apart from an unset one.
            m_R1StmtDate = Value
        End Set
    End Property
    Public Property _R1PrevName() As String
        Get
            _R1PrevName = m_R1PrevName
        End Get
        Set(ByVal Value As String)
            m_R1PrevName = Value
        End Set
    End Property
    Public Property _R1Year() As Integer
        Get
            _R1Year = m_R1Year
        End Get
        Set(ByVal Value As Integer)
            ' Writing 0 makes the year look unset again, because 0 is the value InitFields gives
            ' it.
            m_R1Year = Value
        End Set
    End Property
    ''' <summary>
    ''' The overall slip count is independent of the paper, MM and internet counts below. No
    ''' rule here makes it their sum.
    ''' </summary>
    Public Property _R1Slips() As Integer
        Get
            _R1Slips = m_R1Slips
        End Get
        Set(ByVal Value As Integer)
            m_R1Slips = Value
        End Set
    End Property
    Public Property _R1SlipsPaper() As Integer
        Get
            _R1SlipsPaper = m_R1SlipsPaper
        End Get
        Set(ByVal Value As Integer)
            m_R1SlipsPaper = Value
        End Set
    End Property
    Public Property _R1SlipsMM() As Integer
        Get
            _R1SlipsMM = m_R1SlipsMM
        End Get
        Set(ByVal Value As Integer)
            m_R1SlipsMM = Value
        End Set
    End Property
    Public Property _R1SlipsInternet() As Integer
        Get
            _R1SlipsInternet = m_R1SlipsInternet
        End Get
        Set(ByVal Value As Integer)
            m_R1SlipsInternet = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing here requires _SerialFirst to be less than or equal to _SerialLast. Both are 0
    ''' after a reset.
    ''' </summary>
    Public Property _SerialFirst() As Integer
        Get
            _SerialFirst = m_SerialFirst
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted, including negatives and values above _SerialLast.
            m_SerialFirst = Value
        End Set
    End Property
    Public Property _SerialLast() As Integer
        Get
            _SerialLast = m_SerialLast
        End Get
        Set(ByVal Value As Integer)
            m_SerialLast = Value
        End Set
    End Property
    Public Property _R1EmpeQPP() As Decimal
        Get
            _R1EmpeQPP = m_R1EmpeQPP
        End Get
        Set(ByVal Value As Decimal)
            m_R1EmpeQPP = Value
        End Set
    End Property
    Public Property _R1EmprQPP() As Decimal
        Get
            _R1EmprQPP = m_R1EmprQPP
        End Get
        Set(ByVal Value As Decimal)
            m_R1EmprQPP = Value
        End Set
    End Property
    ''' <summary>
    ''' The total is stored on its own. The class does not keep _R1TotalQPP equal to _R1EmpeQPP
    ''' plus _R1EmprQPP, so whoever sets the parts must also set this value.
    ''' </summary>
    Public Property _R1TotalQPP() As Decimal
        Get
            _R1TotalQPP = m_R1TotalQPP
        End Get
        Set(ByVal Value As Decimal)
            ' Storing a new total here pushes nothing back into _R1EmpeQPP or _R1EmprQPP. The
            ' parts keep their values.
            m_R1TotalQPP = Value
        End Set
    End Property
    Public Property _R1EmpePPIP() As Decimal
        Get
            _R1EmpePPIP = m_R1EmpePPIP
        End Get
        Set(ByVal Value As Decimal)
            m_R1EmpePPIP = Value
        End Set
    End Property
    Public Property _R1EmprPPIP() As Decimal
        Get
            _R1EmprPPIP = m_R1EmprPPIP
        End Get
        Set(ByVal Value As Decimal)
            m_R1EmprPPIP = Value
        End Set
    End Property
    ''' <summary>
    ''' Like the QPP total, this is not derived from the employee and employer parts. It changes
    ''' only when assigned.
    ''' </summary>
    Public Property _R1TotalPPIP() As Decimal
        Get
            _R1TotalPPIP = m_R1TotalPPIP
        End Get
        Set(ByVal Value As Decimal)
            ' Writing the PPIP total leaves the employee and employer PPIP parts as they were.
            m_R1TotalPPIP = Value
        End Set
    End Property
    Public Property _R1TaxR1() As Decimal
        Get
            _R1TaxR1 = m_R1TaxR1
        End Get
        Set(ByVal Value As Decimal)
            m_R1TaxR1 = Value
        End Set
    End Property
    Public Property _R1TaxR25() As Decimal
        Get
            _R1TaxR25 = m_R1TaxR25
        End Get
        Set(ByVal Value As Decimal)
            m_R1TaxR25 = Value
        End Set
    End Property
    ''' <summary>
    ''' This combined tax figure is its own field. Setting _R1TaxR1 or _R1TaxR25 does not update
    ''' it.
    ''' </summary>
    Public Property _R1TaxR1_R25() As Decimal
        Get
            _R1TaxR1_R25 = m_R1TaxR1_R25
        End Get
        Set(ByVal Value As Decimal)
            m_R1TaxR1_R25 = Value
        End Set
    End Property
    Public Property _R1TaxR2() As Decimal
        Get
            _R1TaxR2 = m_R1TaxR2
        End Get
        Set(ByVal Value As Decimal)
            m_R1TaxR2 = Value
        End Set
    End Property
    ''' <summary>
    ''' _R1TotalTAX is not recomputed from the separate tax fields. It holds only what was last
    ''' assigned.
    ''' </summary>
    Public Property _R1TotalTAX() As Decimal
        Get
            _R1TotalTAX = m_R1TotalTAX
        End Get
        Set(ByVal Value As Decimal)
            ' Assigning 0 here does not clear _R1TaxR1, _R1TaxR25, _R1TaxR1_R25 or _R1TaxR2. Each
            ' keeps its own value.
            m_R1TotalTAX = Value
        End Set
    End Property
    Public Property _R1CompExempt() As Boolean
        Get
            _R1CompExempt = m_R1CompExempt
        End Get
        Set(ByVal Value As Boolean)
            ' Only the flag changes. The subject-wage fields and the tax totals are not touched.
            m_R1CompExempt = Value
        End Set
    End Property
    ''' <summary>
    ''' The subject-wage figure and its Orig, Adjusted and Calculated variants are four separate
    ''' stored values. Changing one leaves the others as they were.
    ''' </summary>
    Public Property _R1CompWagesSubject() As Decimal
        Get
            _R1CompWagesSubject = m_R1CompWagesSubject
        End Get
        Set(ByVal Value As Decimal)
            m_R1CompWagesSubject = Value
        End Set
    End Property
    Public Property _R1CompWagesSubjectOrig() As Decimal
        Get
            _R1CompWagesSubjectOrig = m_R1CompWagesSubjectOrig
        End Get
        Set(ByVal Value As Decimal)
            m_R1CompWagesSubjectOrig = Value
        End Set
    End Property
    Public Property _R1CompWagesSubjectAdjusted() As Decimal
        Get
            _R1CompWagesSubjectAdjusted = m_R1CompWagesSubjectAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_R1CompWagesSubjectAdjusted = Value
        End Set
    End Property
    Public Property _R1CompWagesSubjectCalculated() As Decimal
        Get
            _R1CompWagesSubjectCalculated = m_R1CompWagesSubjectCalculated
        End Get
        Set(ByVal Value As Decimal)
            m_R1CompWagesSubjectCalculated = Value
        End Set
    End Property
    Public Property _R1CompSubTotal() As Decimal
        Get
            _R1CompSubTotal = m_R1CompSubTotal
        End Get
        Set(ByVal Value As Decimal)
            ' The subtotal is stored as passed. It is not checked against the subject-wage fields.
            m_R1CompSubTotal = Value
        End Set
    End Property
    Public Property _R1TaxRemitted() As Decimal
        Get
            _R1TaxRemitted = m_R1TaxRemitted
        End Get
        Set(ByVal Value As Decimal)
            m_R1TaxRemitted = Value
        End Set
    End Property
    Public Property _R1DeductionsTotal() As Decimal
        Get
            _R1DeductionsTotal = m_R1DeductionsTotal
        End Get
        Set(ByVal Value As Decimal)
            m_R1DeductionsTotal = Value
        End Set
    End Property
    Public Property _R1TotalPay() As Decimal
        Get
            _R1TotalPay = m_R1TotalPay
        End Get
        Set(ByVal Value As Decimal)
            m_R1TotalPay = Value
        End Set
    End Property
    Public Property _R1FSSEarn() As Decimal
        Get
            _R1FSSEarn = m_R1FSSEarn
        End Get
        Set(ByVal Value As Decimal)
            m_R1FSSEarn = Value
        End Set
    End Property
    Public Property _R1FSSExemptCode() As String
        Get
            _R1FSSExemptCode = m_R1FSSExemptCode
        End Get
        Set(ByVal Value As String)
            m_R1FSSExemptCode = Value
        End Set
    End Property
    Public Property _R1FSSExempt() As Decimal
        Get
            _R1FSSExempt = m_R1FSSExempt
        End Get
        Set(ByVal Value As Decimal)
            m_R1FSSExempt = Value
        End Set
    End Property
    Public Property _R1FSSSubjectSubtotal() As Decimal
        Get
            _R1FSSSubjectSubtotal = m_R1FSSSubjectSubtotal
        End Get
        Set(ByVal Value As Decimal)
            m_R1FSSSubjectSubtotal = Value
        End Set
    End Property
    ''' <summary>
    ''' The factor resets to zero. Any product formed with it is zero until a real factor is
    ''' assigned; for example, 0 × 150,000.00 = 0.
    ''' </summary>
    Public Property _R1FSSFactor() As Decimal
        Get
            _R1FSSFactor = m_R1FSSFactor
        End Get
        Set(ByVal Value As Decimal)
            ' The setter applies no bounds, so a factor above 1 or below 0 is stored as given. A
            ' factor of 1 leaves any amount multiplied by it unchanged.
            m_R1FSSFactor = Value
        End Set
    End Property
    Public Property _R1FSSSubject() As Decimal
        Get
            _R1FSSSubject = m_R1FSSSubject
        End Get
        Set(ByVal Value As Decimal)
            m_R1FSSSubject = Value
        End Set
    End Property
    Public Property _R1FSSRemit() As Decimal
        Get
            _R1FSSRemit = m_R1FSSRemit
        End Get
        Set(ByVal Value As Decimal)
            m_R1FSSRemit = Value
        End Set
    End Property
    Public Property _R1FSSOwing() As Decimal
        Get
            _R1FSSOwing = m_R1FSSOwing
        End Get
        Set(ByVal Value As Decimal)
            ' An amount owing of any sign is stored. A negative value is not moved to _R1Refund or
            ' to any other field.
            m_R1FSSOwing = Value
        End Set
    End Property
    Public Property _R1FSSAdjustments() As Decimal
        Get
            _R1FSSAdjustments = m_R1FSSAdjustments
        End Get
        Set(ByVal Value As Decimal)
            m_R1FSSAdjustments = Value
        End Set
    End Property
    ''' <summary>
    ''' The current, Orig and Adjusted box totals are stored side by side. None of them is
    ''' derived from the others here.
    ''' </summary>
    Public Property _R1BoxesAQ() As Decimal
        Get
            _R1BoxesAQ = m_R1BoxesAQ
        End Get
        Set(ByVal Value As Decimal)
            m_R1BoxesAQ = Value
        End Set
    End Property
    Public Property _R1BoxesAQOrig() As Decimal
        Get
            _R1BoxesAQOrig = m_R1BoxesAQOrig
        End Get
        Set(ByVal Value As Decimal)
            m_R1BoxesAQOrig = Value
        End Set
    End Property
    Public Property _R1BoxesAQAdjusted() As Decimal
        Get
            _R1BoxesAQAdjusted = m_R1BoxesAQAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_R1BoxesAQAdjusted = Value
        End Set
    End Property
    Public Property _R1CNTSubject() As Decimal
        Get
            _R1CNTSubject = m_R1CNTSubject
        End Get
        Set(ByVal Value As Decimal)
            m_R1CNTSubject = Value
        End Set
    End Property
    Public Property _R1CNTSubjectCalculated() As Decimal
        Get
            _R1CNTSubjectCalculated = m_R1CNTSubjectCalculated
        End Get
        Set(ByVal Value As Decimal)
            m_R1CNTSubjectCalculated = Value
        End Set
    End Property
    ''' <summary>
    ''' The Adjusted, ORIG, plain and Calculated payroll figures are kept separately, with no
    ''' relation enforced between them.
    ''' </summary>
    Public Property _R1FNFPayrollAdjusted() As Decimal
        Get
            _R1FNFPayrollAdjusted = m_R1FNFPayrollAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_R1FNFPayrollAdjusted = Value
        End Set
    End Property
    Public Property _R1FNFPayrollORIG() As Decimal
        Get
            _R1FNFPayrollORIG = m_R1FNFPayrollORIG
        End Get
        Set(ByVal Value As Decimal)
            m_R1FNFPayrollORIG = Value
        End Set
    End Property
    Public Property _R1FNFPayroll() As Decimal
        Get
            _R1FNFPayroll = m_R1FNFPayroll
        End Get
        Set(ByVal Value As Decimal)
            m_R1FNFPayroll = Value
        End Set
    End Property
    Public Property _R1FNFCalculated() As Decimal
        Get
            _R1FNFCalculated = m_R1FNFCalculated
        End Get
        Set(ByVal Value As Decimal)
            m_R1FNFCalculated = Value
        End Set
    End Property
    Public Property _R1FNFTraining() As Decimal
        Get
            _R1FNFTraining = m_R1FNFTraining
        End Get
        Set(ByVal Value As Decimal)
            m_R1FNFTraining = Value
        End Set
    End Property
    Public Property _R1FNFSubTotal() As Decimal
        Get
            _R1FNFSubTotal = m_R1FNFSubTotal
        End Get
        Set(ByVal Value As Decimal)
            m_R1FNFSubTotal = Value
        End Set
    End Property
    Public Property _R1FNF() As Decimal
        Get
            _R1FNF = m_R1FNF
        End Get
        Set(ByVal Value As Decimal)
            m_R1FNF = Value
        End Set
    End Property
    ''' <summary>
    ''' _R1Balance, _R1Refund and _R1BalanceDue are independent fields. No sign rule or mutual
    ''' exclusion between a refund and an amount due is applied here.
    ''' </summary>
    Public Property _R1Balance() As Decimal
        Get
            _R1Balance = m_R1Balance
        End Get
        Set(ByVal Value As Decimal)
            ' Negative balances are kept as they come. A value of -150.00 stays here, and no
            ' amount is written into _R1Refund or _R1BalanceDue.
            m_R1Balance = Value
        End Set
    End Property
    Public Property _R1CertDate() As Date
        Get
            _R1CertDate = m_R1CertDate
        End Get
        Set(ByVal Value As Date)
            ' Accepts any Date, including the type default of 1 January 0001, which differs from
            ' the marker that InitFields uses.
            m_R1CertDate = Value
        End Set
    End Property
    ''' <summary>
    ''' The certification phone is split into area code, number and extension, all held as
    ''' strings. Leading zeros and any entered formatting are kept as given.
    ''' </summary>
    Public Property _R1CertPhoneAreaCode() As String
        Get
            _R1CertPhoneAreaCode = m_R1CertPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_R1CertPhoneAreaCode = Value
        End Set
    End Property
    Public Property _R1CertPhone() As String
        Get
            _R1CertPhone = m_R1CertPhone
        End Get
        Set(ByVal Value As String)
            m_R1CertPhone = Value
        End Set
    End Property
    Public Property _R1Refund() As Decimal
        Get
            _R1Refund = m_R1Refund
        End Get
        Set(ByVal Value As Decimal)
            m_R1Refund = Value
        End Set
    End Property
    Public Property _R1BalanceDue() As Decimal
        Get
            _R1BalanceDue = m_R1BalanceDue
        End Get
        Set(ByVal Value As Decimal)
            ' Setting an amount due leaves _R1Refund as it was, so both can be positive at once.
            m_R1BalanceDue = Value
        End Set
    End Property
    Public Property _R1WorkTrainingPrev() As Decimal
        Get
            _R1WorkTrainingPrev = m_R1WorkTrainingPrev
        End Get
        Set(ByVal Value As Decimal)
            m_R1WorkTrainingPrev = Value
        End Set
    End Property
    Public Property _R1WorkTraining() As Decimal
        Get
            _R1WorkTraining = m_R1WorkTraining
        End Get
        Set(ByVal Value As Decimal)
            m_R1WorkTraining = Value
        End Set
    End Property
    Public Property _R1WorkSubTotal() As Decimal
        Get
            _R1WorkSubTotal = m_R1WorkSubTotal
        End Get
        Set(ByVal Value As Decimal)
            m_R1WorkSubTotal = Value
        End Set
    End Property
    Public Property _R1WorkReduced() As Decimal
        Get
            _R1WorkReduced = m_R1WorkReduced
        End Get
        Set(ByVal Value As Decimal)
            m_R1WorkReduced = Value
        End Set
    End Property
    Public Property _R1WorkTotal() As Decimal
        Get
            _R1WorkTotal = m_R1WorkTotal
        End Get
        Set(ByVal Value As Decimal)
            m_R1WorkTotal = Value
        End Set
    End Property
    Public Property _R1RemitFSSPAYROLL() As Decimal
        Get
            _R1RemitFSSPAYROLL = m_R1RemitFSSPAYROLL
        End Get
        Set(ByVal Value As Decimal)
            m_R1RemitFSSPAYROLL = Value
        End Set
    End Property
    Public Property _R1RemitTAX() As Decimal
        Get
            _R1RemitTAX = m_R1RemitTAX
        End Get
        Set(ByVal Value As Decimal)
            m_R1RemitTAX = Value
        End Set
    End Property
    Public Property _R1RemitFSS() As Decimal
        Get
            _R1RemitFSS = m_R1RemitFSS
        End Get
        Set(ByVal Value As Decimal)
            m_R1RemitFSS = Value
        End Set
    End Property
    Public Property _R1RemitCNT() As Decimal
        Get
            _R1RemitCNT = m_R1RemitCNT
        End Get
        Set(ByVal Value As Decimal)
            m_R1RemitCNT = Value
        End Set
    End Property
    Public Property _R1RemitFNF() As Decimal
        Get
            _R1RemitFNF = m_R1RemitFNF
        End Get
        Set(ByVal Value As Decimal)
            m_R1RemitFNF = Value
        End Set
    End Property
    Public Property _R1RemitPAYABLE() As Decimal
        Get
            _R1RemitPAYABLE = m_R1RemitPAYABLE
        End Get
        Set(ByVal Value As Decimal)
            ' The payable remittance is written on its own. The other remittance fields are not
            ' read or changed.
            m_R1RemitPAYABLE = Value
        End Set
    End Property
    ''' <summary>
    ''' The month is text, not a Date, so its format and any ordering across the twelve slots
    ''' are up to the caller.
    ''' </summary>
    Public Property _R1Month01() As String
        Get
            _R1Month01 = m_R1Month01
        End Get
        Set(ByVal Value As String)
            ' Month text such as "01", "1" or "January" is stored exactly as given. Nothing
            ' normalises it, so comparing two month fields compares the raw strings.
            m_R1Month01 = Value
        End Set
    End Property
    Public Property _R1Amount01() As Decimal
        Get
            _R1Amount01 = m_R1Amount01
        End Get
        Set(ByVal Value As Decimal)
            ' Each monthly amount is written independently. _R1TotalDuties and _R1TotalPay are not
            ' updated.
            m_R1Amount01 = Value
        End Set
    End Property
    Public Property _R1Month02() As String
        Get
            _R1Month02 = m_R1Month02
        End Get
        Set(ByVal Value As String)
            m_R1Month02 = Value
        End Set
    End Property
    Public Property _R1Amount02() As Decimal
        Get
            _R1Amount02 = m_R1Amount02
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount02 = Value
        End Set
    End Property
    Public Property _R1Month03() As String
        Get
            _R1Month03 = m_R1Month03
        End Get
        Set(ByVal Value As String)
            m_R1Month03 = Value
        End Set
    End Property
    Public Property _R1Amount03() As Decimal
        Get
            _R1Amount03 = m_R1Amount03
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount03 = Value
        End Set
    End Property
    Public Property _R1Month04() As String
        Get
            _R1Month04 = m_R1Month04
        End Get
        Set(ByVal Value As String)
            m_R1Month04 = Value
        End Set
    End Property
    Public Property _R1Amount04() As Decimal
        Get
            _R1Amount04 = m_R1Amount04
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount04 = Value
        End Set
    End Property
    Public Property _R1Month05() As String
        Get
            _R1Month05 = m_R1Month05
        End Get
        Set(ByVal Value As String)
            m_R1Month05 = Value
        End Set
    End Property
    Public Property _R1Amount05() As Decimal
        Get
            _R1Amount05 = m_R1Amount05
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount05 = Value
        End Set
    End Property
    Public Property _R1Month06() As String
        Get
            _R1Month06 = m_R1Month06
        End Get
        Set(ByVal Value As String)
            m_R1Month06 = Value
        End Set
    End Property
    Public Property _R1Amount06() As Decimal
        Get
            _R1Amount06 = m_R1Amount06
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount06 = Value
        End Set
    End Property
    Public Property _R1Month07() As String
        Get
            _R1Month07 = m_R1Month07
        End Get
        Set(ByVal Value As String)
            m_R1Month07 = Value
        End Set
    End Property
    Public Property _R1Amount07() As Decimal
        Get
            _R1Amount07 = m_R1Amount07
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount07 = Value
        End Set
    End Property
    Public Property _R1Month08() As String
        Get
            _R1Month08 = m_R1Month08
        End Get
        Set(ByVal Value As String)
            m_R1Month08 = Value
        End Set
    End Property
    Public Property _R1Amount08() As Decimal
        Get
            _R1Amount08 = m_R1Amount08
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount08 = Value
        End Set
    End Property
    Public Property _R1Month09() As String
        Get
            _R1Month09 = m_R1Month09
        End Get
        Set(ByVal Value As String)
            m_R1Month09 = Value
        End Set
    End Property
    Public Property _R1Amount09() As Decimal
        Get
            _R1Amount09 = m_R1Amount09
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount09 = Value
        End Set
    End Property
    Public Property _R1Month10() As String
        Get
            _R1Month10 = m_R1Month10
        End Get
        Set(ByVal Value As String)
            m_R1Month10 = Value
        End Set
    End Property
    Public Property _R1Amount10() As Decimal
        Get
            _R1Amount10 = m_R1Amount10
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount10 = Value
        End Set
    End Property
    Public Property _R1Month11() As String
        Get
            _R1Month11 = m_R1Month11
        End Get
        Set(ByVal Value As String)
            m_R1Month11 = Value
        End Set
    End Property
    Public Property _R1Amount11() As Decimal
        Get
            _R1Amount11 = m_R1Amount11
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount11 = Value
        End Set
    End Property
    Public Property _R1Month12() As String
        Get
            _R1Month12 = m_R1Month12
        End Get
        Set(ByVal Value As String)
            m_R1Month12 = Value
        End Set
    End Property
    Public Property _R1Amount12() As Decimal
        Get
            _R1Amount12 = m_R1Amount12
        End Get
        Set(ByVal Value As Decimal)
            m_R1Amount12 = Value
        End Set
    End Property
    Public Property _R1TotalDuties() As Decimal
        Get
            _R1TotalDuties = m_R1TotalDuties
        End Get
        Set(ByVal Value As Decimal)
            ' Writing the total leaves the twelve monthly amounts as they were.
            m_R1TotalDuties = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a plain flag that InitFields resets to False. It does not change the slip counts
    ''' or totals.
    ''' </summary>
    Public Property _R1MagFiled() As Boolean
        Get
            _R1MagFiled = m_R1MagFiled
        End Get
        Set(ByVal Value As Boolean)
            ' Only the flag is set. The slip counts and _MagXmitterNoRL are left as they are.
            m_R1MagFiled = Value
        End Set
    End Property
    Public Property _MM_IncomeR1() As Decimal
        Get
            _MM_IncomeR1 = m_MM_IncomeR1
        End Get
        Set(ByVal Value As Decimal)
            ' Writing this amount leaves its partner _MM_IncomeR1Adj unchanged.
            m_MM_IncomeR1 = Value
        End Set
    End Property

    Public Property _MM_QPP() As Decimal
        Get
            _MM_QPP = m_MM_QPP
        End Get
        Set(ByVal Value As Decimal)
            m_MM_QPP = Value
        End Set
    End Property

    Public Property _MM_EI() As Decimal
        Get
            _MM_EI = m_MM_EI
        End Get
        Set(ByVal Value As Decimal)
            m_MM_EI = Value
        End Set
    End Property

    Public Property _MM_RPP() As Decimal
        Get
            _MM_RPP = m_MM_RPP
        End Get
        Set(ByVal Value As Decimal)
            m_MM_RPP = Value
        End Set
    End Property

    Public Property _MM_TaxR1() As Decimal
        Get
            _MM_TaxR1 = m_MM_TaxR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TaxR1 = Value
        End Set
    End Property

    Public Property _MM_UnionR1() As Decimal
        Get
            _MM_UnionR1 = m_MM_UnionR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_UnionR1 = Value
        End Set
    End Property

    Public Property _MM_QPPEarn() As Decimal
        Get
            _MM_QPPEarn = m_MM_QPPEarn
        End Get
        Set(ByVal Value As Decimal)
            m_MM_QPPEarn = Value
        End Set
    End Property

    Public Property _MM_Housing() As Decimal
        Get
            _MM_Housing = m_MM_Housing
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Housing = Value
        End Set
    End Property

    Public Property _MM_AutoR1() As Decimal
        Get
            _MM_AutoR1 = m_MM_AutoR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_AutoR1 = Value
        End Set
    End Property

    Public Property _MM_HealthR1() As Decimal
        Get
            _MM_HealthR1 = m_MM_HealthR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_HealthR1 = Value
        End Set
    End Property

    Public Property _MM_TravelR1() As Decimal
        Get
            _MM_TravelR1 = m_MM_TravelR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TravelR1 = Value
        End Set
    End Property

    Public Property _MM_OtherTBR1() As Decimal
        Get
            _MM_OtherTBR1 = m_MM_OtherTBR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_OtherTBR1 = Value
        End Set
    End Property

    Public Property _MM_Commissions() As Decimal
        Get
            _MM_Commissions = m_MM_Commissions
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Commissions = Value
        End Set
    End Property

    Public Property _MM_Charitable() As Decimal
        Get
            _MM_Charitable = m_MM_Charitable
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Charitable = Value
        End Set
    End Property

    Public Property _MM_OtherInc() As Decimal
        Get
            _MM_OtherInc = m_MM_OtherInc
        End Get
        Set(ByVal Value As Decimal)
            m_MM_OtherInc = Value
        End Set
    End Property

    Public Property _MM_Insurance() As Decimal
        Get
            _MM_Insurance = m_MM_Insurance
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Insurance = Value
        End Set
    End Property

    Public Property _MM_Deferred() As Decimal
        Get
            _MM_Deferred = m_MM_Deferred
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Deferred = Value
        End Set
    End Property

    Public Property _MM_IndianInc() As Decimal
        Get
            _MM_IndianInc = m_MM_IndianInc
        End Get
        Set(ByVal Value As Decimal)
            m_MM_IndianInc = Value
        End Set
    End Property

    Public Property _MM_Tips() As Decimal
        Get
            _MM_Tips = m_MM_Tips
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Tips = Value
        End Set
    End Property

    Public Property _MM_TipsAllocated() As Decimal
        Get
            _MM_TipsAllocated = m_MM_TipsAllocated
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TipsAllocated = Value
        End Set
    End Property

    Public Property _MM_PhasedRetire() As Decimal
        Get
            _MM_PhasedRetire = m_MM_PhasedRetire
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PhasedRetire = Value
        End Set
    End Property

    Public Property _MM_PPIP() As Decimal
        Get
            _MM_PPIP = m_MM_PPIP
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIP = Value
        End Set
    End Property

    Public Property _MM_PPIPEarn() As Decimal
        Get
            _MM_PPIPEarn = m_MM_PPIPEarn
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIPEarn = Value
        End Set
    End Property

    Public Property _MM_IncomeR1Adj() As Decimal
        Get
            _MM_IncomeR1Adj = m_MM_IncomeR1Adj
        End Get
        Set(ByVal Value As Decimal)
            ' Writing the Adj amount leaves _MM_IncomeR1 unchanged. A base of 50,000.00 and an Adj
            ' of -500.00 are stored as two numbers, and no net 49,500.00 is kept anywhere here.
            m_MM_IncomeR1Adj = Value
        End Set
    End Property

    Public Property _MM_QPPAdj() As Decimal
        Get
            _MM_QPPAdj = m_MM_QPPAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_QPPAdj = Value
        End Set
    End Property

    Public Property _MM_EIAdj() As Decimal
        Get
            _MM_EIAdj = m_MM_EIAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_EIAdj = Value
        End Set
    End Property

    Public Property _MM_TaxR1Adj() As Decimal
        Get
            _MM_TaxR1Adj = m_MM_TaxR1Adj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TaxR1Adj = Value
        End Set
    End Property

    Public Property _MM_PPIPAdj() As Decimal
        Get
            _MM_PPIPAdj = m_MM_PPIPAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIPAdj = Value
        End Set
    End Property

    Public Property _MM_PPIPEarnAdj() As Decimal
        Get
            _MM_PPIPEarnAdj = m_MM_PPIPEarnAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIPEarnAdj = Value
        End Set
    End Property

    ''' <summary>
    ''' The adjustment code is free text and is not checked against _R1SlipsAdjusted.
    ''' </summary>
    Public Property _R1SlipsAdjustedCode() As String
        Get
            _R1SlipsAdjustedCode = m_R1SlipsAdjustedCode
        End Get
        Set(ByVal Value As String)
            m_R1SlipsAdjustedCode = Value
        End Set
    End Property

    ''' <summary>
    ''' _SlipCount is a separate field from _R1Slips, and neither one updates the other.
    ''' </summary>
    Public Property _SlipCount() As Integer
        Get
            _SlipCount = m_SlipCount
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted, including negatives. No other count changes.
            m_SlipCount = Value
        End Set
    End Property

    Public Property _ContactNameToPrint() As String
        Get
            _ContactNameToPrint = m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property
    Public Property _InitRecordMethod() As String
        Get
            _InitRecordMethod = m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Public Property _MagXmitterNoRL() As String
        Get
            _MagXmitterNoRL = m_MagXmitterNoRL
        End Get
        Set(ByVal Value As String)
            m_MagXmitterNoRL = Value
        End Set
    End Property
    Public Property _SlipsFiledBy() As String
        Get
            _SlipsFiledBy = m_SlipsFiledBy
        End Get
        Set(ByVal Value As String)
            m_SlipsFiledBy = Value
        End Set
    End Property

    ''' <summary>
    ''' The BEFORE and AFTER values, and their Calculated counterparts, are four separate
    ''' fields. None is computed from another.
    ''' </summary>
    Public Property _R1CompWagesSubjectBEFORE() As Decimal
        Get
            _R1CompWagesSubjectBEFORE = m_R1CompWagesSubjectBEFORE
        End Get
        Set(ByVal Value As Decimal)
            ' Each of the four BEFORE and AFTER setters writes only its own field.
            m_R1CompWagesSubjectBEFORE = Value
        End Set
    End Property
    Public Property _R1CompWagesSubjectAFTER() As Decimal
        Get
            _R1CompWagesSubjectAFTER = m_R1CompWagesSubjectAFTER
        End Get
        Set(ByVal Value As Decimal)
            m_R1CompWagesSubjectAFTER = Value
        End Set
    End Property
    Public Property _R1CompWagesSubjectCalculatedBEFORE() As Decimal
        Get
            _R1CompWagesSubjectCalculatedBEFORE = m_R1CompWagesSubjectCalculatedBEFORE
        End Get
        Set(ByVal Value As Decimal)
            m_R1CompWagesSubjectCalculatedBEFORE = Value
        End Set
    End Property
    Public Property _R1CompWagesSubjectCalculatedAFTER() As Decimal
        Get
            _R1CompWagesSubjectCalculatedAFTER = m_R1CompWagesSubjectCalculatedAFTER
        End Get
        Set(ByVal Value As Decimal)
            m_R1CompWagesSubjectCalculatedAFTER = Value
        End Set
    End Property

    ''' <summary>
    ''' The extension is kept apart from _R1CertPhone, so building the full number means joining
    ''' the area code, number and extension.
    ''' </summary>
    Public Property _R1CertPhoneExt() As String
        Get
            _R1CertPhoneExt = m_R1CertPhoneExt
        End Get
        Set(ByVal Value As String)
            ' An extension can be set while the area code and number are still "". No setter
            ' checks that the phone parts are complete.
            m_R1CertPhoneExt = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resets the summary to its empty state before a new one is filled in. Strings become "",
    ''' numbers become zero, flags become False and dates become 1 January 1900. Being Friend,
    ''' it can only be called from inside this assembly.
    ''' </summary>
    Friend Sub InitFields()
        ' m_R1Sum_ID is not assigned in this method, so the record's ID keeps its current
        ' value through a reset.
        m_CompanyNumber = ""
        ' None of the assignments in this method reads another field, and each writes a backing
        ' field directly. Their order therefore has no effect, and bypassing the plain setters
        ' gives the same result.
        m_NeedTotals = False
        ' Every field declared above except m_R1Sum_ID is assigned somewhere in this method. A
        ' newly added field needs a line here too, or a reset leaves its previous value in place.
        m_OverRides = ""
        m_R1SlipsAdjusted = 0
        ' 0.0 is a Double literal converted to Decimal. Zero converts exactly, so the field ends
        ' at Decimal zero with nothing lost.
        m_R1TAXAdjusted = 0.0
        m_R1QPPAdjusted = 0.0
        m_R1PPIPAdjusted = 0.0
        m_R1PPIPOrig = 0.0
        m_R1QPPOrig = 0.0
        m_R1TaxR1Orig = 0.0
        m_R1TaxR1Xfr = 0.0
        ' The identifier becomes "", so its length is 0 after a reset rather than the call failing
        ' on Nothing.
        m_R1IdNo = ""
        ' The empty date is 1 January 1900, not the Date type's default of 1 January 0001. Any
        ' check for an unset statement date has to compare against DateSerial(1900, 1, 1).
        m_R1StmtDate = DateSerial(1900, 1, 1)
        m_R1PrevName = ""
        ' A year of 0 marks an unset summary. No valid year is assigned here.
        m_R1Year = 0
        ' All four slip counts go to 0 together. Right after a reset, the paper, MM and internet
        ' counts add up to _R1Slips, 0 + 0 + 0 = 0, which this class does not otherwise keep true.
        m_R1Slips = 0
        m_R1SlipsPaper = 0
        m_R1SlipsMM = 0
        m_R1SlipsInternet = 0
        m_SerialFirst = 0
        m_SerialLast = 0
        m_R1EmpeQPP = 0.0
        m_R1EmprQPP = 0.0
        ' Parts and totals are zeroed together, so right after a reset 0 + 0 = 0 holds for both
        ' QPP and PPIP. Any later change to a part breaks that until the matching total is also
        ' set.
        m_R1TotalQPP = 0.0
        m_R1EmpePPIP = 0.0
        m_R1EmprPPIP = 0.0
        m_R1TotalPPIP = 0.0
        m_R1TaxR1 = 0.0
        m_R1TaxR25 = 0.0
        m_R1TaxR1_R25 = 0.0
        m_R1TaxR2 = 0.0
        ' The total tax and every separate tax field reach 0 in the same call, so they agree only
        ' at this point.
        m_R1TotalTAX = 0.0
        ' The exempt flag returns to False, the same value a new object starts with.
        m_R1CompExempt = False
        m_R1CompWagesSubject = 0.0
        m_R1CompWagesSubjectOrig = 0.0
        m_R1CompWagesSubjectAdjusted = 0.0
        m_R1CompWagesSubjectCalculated = 0.0
        m_R1CompSubTotal = 0.0
        m_R1TaxRemitted = 0.0
        m_R1DeductionsTotal = 0.0
        m_R1TotalPay = 0.0
        m_R1FSSEarn = 0.0
        ' String fields are reset to "" rather than Nothing. After InitFields, they can be
        ' compared or concatenated without a null check.
        m_R1FSSExemptCode = ""
        m_R1FSSExempt = 0.0
        m_R1FSSSubjectSubtotal = 0.0
        m_R1FSSFactor = 0.0
        m_R1FSSSubject = 0.0
        m_R1FSSRemit = 0.0
        m_R1FSSOwing = 0.0
        m_R1FSSAdjustments = 0.0
        m_R1BoxesAQ = 0.0
        m_R1BoxesAQOrig = 0.0
        m_R1BoxesAQAdjusted = 0.0
        m_R1CNTSubject = 0.0
        m_R1CNTSubjectCalculated = 0.0
        m_R1FNFPayrollAdjusted = 0.0
        m_R1FNFPayrollORIG = 0.0
        m_R1FNFPayroll = 0.0
        m_R1FNFCalculated = 0.0
        m_R1FNFTraining = 0.0
        m_R1FNFSubTotal = 0.0
        m_R1FNF = 0.0
        ' The balance goes to 0 before the certification fields are cleared. The order is
        ' immaterial because no line here reads another field.
        m_R1Balance = 0.0
        ' The certification date uses the same 1 January 1900 empty marker as the statement
        ' date. Code that tests either date for "not set" should treat them the same way.
        m_R1CertDate = DateSerial(1900, 1, 1)
        m_R1CertPhoneAreaCode = ""
        m_R1CertPhone = ""
        ' Refund and amount due both become 0, so directly after a reset neither one is positive.
        m_R1Refund = 0.0
        m_R1BalanceDue = 0.0
        m_R1WorkTrainingPrev = 0.0
        m_R1WorkTraining = 0.0
        m_R1WorkSubTotal = 0.0
        m_R1WorkReduced = 0.0
        m_R1WorkTotal = 0.0
        m_R1RemitFSSPAYROLL = 0.0
        m_R1RemitTAX = 0.0
        m_R1RemitFSS = 0.0
        m_R1RemitCNT = 0.0
        m_R1RemitFNF = 0.0
        ' All six remittance amounts are now zero, payable included, so the payable amount equals
        ' their sum only at this point.
        m_R1RemitPAYABLE = 0.0
        ' Each monthly remittance is a Month string paired with an Amount. They are reset
        ' together, but nothing here ties a month's text to its amount or checks that the
        ' twelve amounts add up to any total.
        m_R1Month01 = ""
        m_R1Amount01 = 0.0
        m_R1Month02 = ""
        m_R1Amount02 = 0.0
        m_R1Month03 = ""
        m_R1Amount03 = 0.0
        m_R1Month04 = ""
        m_R1Amount04 = 0.0
        m_R1Month05 = ""
        m_R1Amount05 = 0.0
        m_R1Month06 = ""
        m_R1Amount06 = 0.0
        m_R1Month07 = ""
        m_R1Amount07 = 0.0
        m_R1Month08 = ""
        m_R1Amount08 = 0.0
        m_R1Month09 = ""
        m_R1Amount09 = 0.0
        m_R1Month10 = ""
        m_R1Amount10 = 0.0
        m_R1Month11 = ""
        m_R1Amount11 = 0.0
        m_R1Month12 = ""
        m_R1Amount12 = 0.0
        ' With the twelve amounts just zeroed, this total matches their sum, 12 × 0 = 0, until any
        ' amount is written again.
        m_R1TotalDuties = 0.0
        ' The flag goes back to False, as on a new object.
        m_R1MagFiled = False

        ' All the MM_ amounts are reset to zero along with the rest. Any figure built from
        ' them starts from zero after a reset.
        m_MM_IncomeR1 = 0.0
        m_MM_QPP = 0.0
        m_MM_EI = 0.0
        m_MM_RPP = 0.0
        m_MM_TaxR1 = 0.0
        m_MM_UnionR1 = 0.0
        m_MM_QPPEarn = 0.0
        m_MM_Housing = 0.0
        m_MM_AutoR1 = 0.0
        m_MM_HealthR1 = 0.0
        m_MM_TravelR1 = 0.0
        m_MM_OtherTBR1 = 0.0
        m_MM_Commissions = 0.0
        m_MM_Charitable = 0.0
        m_MM_OtherInc = 0.0
        m_MM_Insurance = 0.0
        m_MM_Deferred = 0.0
        m_MM_IndianInc = 0.0
        m_MM_Tips = 0.0
        m_MM_TipsAllocated = 0.0
        m_MM_PhasedRetire = 0.0
        m_MM_PPIP = 0.0
        m_MM_PPIPEarn = 0.0

        ' The Adj counterparts are reset separately from their base MM_ values. Each pair is
        ' stored independently, and neither is computed from the other.
        m_MM_IncomeR1Adj = 0.0
        m_MM_QPPAdj = 0.0
        m_MM_EIAdj = 0.0
        m_MM_TaxR1Adj = 0.0
        m_MM_PPIPAdj = 0.0
        m_MM_PPIPEarnAdj = 0.0

        ' The adjustment code becomes "", while _R1SlipsAdjusted was already set to 0 near the
        ' start of this method.
        m_R1SlipsAdjustedCode = ""
        ' The count returns to 0, alongside _R1Slips, which was cleared earlier in this method.
        m_SlipCount = 0
        m_ContactNameToPrint = ""
        ' Cleared like the other strings. Its previous content has no influence on how this reset
        ' runs.
        m_InitRecordMethod = ""
        m_MagXmitterNoRL = ""
        m_SlipsFiledBy = ""

        ' The BEFORE and AFTER wage figures are cleared together with the rest. A comparison
        ' between them after a reset sees zero on both sides.
        m_R1CompWagesSubjectBEFORE = 0.0
        ' The AFTER figure is cleared in the same pass as BEFORE, so no earlier pair survives a
        ' reset.
        m_R1CompWagesSubjectAFTER = 0.0
        m_R1CompWagesSubjectCalculatedBEFORE = 0.0
        m_R1CompWagesSubjectCalculatedAFTER = 0.0

        ' The extension is cleared like the other phone parts, leaving "" rather than Nothing.
        m_R1CertPhoneExt = ""
    End Sub
End Class
