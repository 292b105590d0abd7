' Holds one summary record's values as private fields behind public read/write properties, on top
' of the Crud base class it inherits. Each property only reads or writes its backing field, with
' no checks, conversions or derived calculations, so totals, differences and adjusted figures stay
' whatever a caller last stored. InitFields, reachable only from inside the assembly, sets every
' field except m_T4Sum_ID back to a fixed default: empty strings, zero numbers, False and a set
' DateSerial date. Until InitFields runs, the string fields are Nothing and the date is
' DateTime.MinValue, so a new instance and a reset instance do not compare equal field by field.
Option Strict Off
Imports DTobject
''' <summary>
''' Inheriting Crud puts this type wherever a Crud is accepted; the members declared here keep only
''' state and add no behaviour beyond InitFields.
''' </summary>
Public Class T4_Summary_Fields
    Inherits Crud

    ''' <summary>
    ''' The only field InitFields leaves alone, so a record keeps its identity through a reset and
    ''' callers must change it directly when the instance is reused for another row.
    ''' </summary>
    Private m_T4Sum_ID As Integer
    ''' <summary>
    ''' Starts as Nothing on construction and becomes an empty string only after InitFields, so code
    ''' testing for Nothing gives different answers before and after a reset.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' A plain flag that nothing in this class reads or sets on its own; InitFields sets it to
    ''' False, which is also its value on a new instance.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Stored as free text with no parsing or format check here; InitFields empties it.
    ''' </summary>
    Private m_OverRides As String
    ''' <summary>
    ''' Holds any Integer, including zero or negative numbers, because the setter does not check the
    ''' range; zero after InitFields means no year has been stored yet.
    ''' </summary>
    Private m_T4Year As Integer
    ''' <summary>
    ''' A count of its own, separate from m_SlipCount and m_T4SlipsAdjusted; none of the three
    ''' updates another, so callers keep them consistent.
    ''' </summary>
    Private m_T4Slips As Integer
    ''' <summary>
    ''' The Decimal amounts from here down keep exact base-ten values, so sums built from them avoid
    ''' the binary rounding drift a Double would bring.
    ''' </summary>
    Private m_T4Income As Decimal
    Private m_T4Rpp As Decimal
    Private m_T4Pension As Decimal
    Private m_T4EIEarn As Decimal
    Private m_T4EmpeCpp As Decimal
    Private m_T4EmprCpp As Decimal
    Private m_T4EmpeEI As Decimal
    Private m_T4EmprEI As Decimal
    Private m_T4EmpePPIP As Decimal
    Private m_T4EmprPPIP As Decimal
    ''' <summary>
    ''' Paired with m_T4EmprPPIP but never copied from it; an Orig field keeps only what a caller
    ''' put there.
    ''' </summary>
    Private m_T4EmprPPIPOrig As Decimal
    Private m_T4PPIPEarn As Decimal
    Private m_T4Tax As Decimal
    ''' <summary>
    ''' The Orig fields here and below are independent stores, and no shown code fills them from the
    ''' current values.
    ''' </summary>
    Private m_T4CPPOrig As Decimal
    Private m_T4EIOrig As Decimal
    Private m_T4PPIPOrig As Decimal
    Private m_T4TaxOrig As Decimal
    Private m_T4TaxXfr As Decimal
    Private m_T4Deductions As Decimal
    Private m_T4Remit As Decimal
    ''' <summary>
    ''' Not computed from other fields; a caller that changes any input amount must store a new
    ''' difference itself, or this stays stale.
    ''' </summary>
    Private m_T4Difference As Decimal
    ''' <summary>
    ''' m_T4OverPay and m_T4UnderPay are separate fields with no rule here that stops both being
    ''' non-zero at once.
    ''' </summary>
    Private m_T4OverPay As Decimal
    Private m_T4UnderPay As Decimal
    Private m_T4Enclosed As Decimal
    ''' <summary>
    ''' The contact and certification strings are Nothing until InitFields empties them, so string
    ''' joins on a fresh instance need to allow for Nothing.
    ''' </summary>
    Private m_ContactFirst As String
    Private m_ContactLast As String
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhone As String
    Private m_ContactPhoneExt As String
    Private m_CertName As String
    Private m_CertPosn As String
    ''' <summary>
    ''' m_SIN1 and m_SIN2 are held as plain strings with no length or digit check, so leading zeros
    ''' survive that an integer type would drop.
    ''' </summary>
    Private m_SIN1 As String
    Private m_SIN2 As String
    ''' <summary>
    ''' The m_MM_ amounts form their own group, kept apart from the m_T4 totals; nothing here adds
    ''' one group into the other.
    ''' </summary>
    Private m_MM_IncomeR1 As Decimal
    Private m_MM_QPP As Decimal
    Private m_MM_EI As Decimal
    Private m_MM_RPP As Decimal
    Private m_MM_TaxR1 As Decimal
    Private m_MM_UnionR1 As Decimal
    Private m_MM_QPPEarn As Decimal
    Private m_MM_Housing As Decimal
    Private m_MM_AutoR1 As Decimal
    Private m_MM_HealthR1 As Decimal
    Private m_MM_TravelR1 As Decimal
    Private m_MM_OtherTBR1 As Decimal
    Private m_MM_Commissions As Decimal
    Private m_MM_Charitable As Decimal
    Private m_MM_OtherInc As Decimal
    Private m_MM_Insurance As Decimal
    Private m_MM_Deferred As Decimal
    Private m_MM_IndianInc As Decimal
    Private m_MM_Tips As Decimal
    Private m_MM_TipsAllocated As Decimal
    Private m_MM_PhasedRetire As Decimal
    Private m_MM_PPIP As Decimal
    Private m_MM_PPIPEarn As Decimal
    ''' <summary>
    ''' The Adj fields sit beside their base amounts without being added to them; any combining is
    ''' left to the caller.
    ''' </summary>
    Private m_MM_IncomeR1Adj As Decimal
    Private m_MM_QPPAdj As Decimal
    Private m_MM_EIAdj As Decimal
    Private m_MM_TaxR1Adj As Decimal
    Private m_MM_PPIPAdj As Decimal
    Private m_MM_PPIPEarnAdj As Decimal
    ''' <summary>
    ''' An Integer like m_T4Slips but stored on its own; InitFields sets it back to zero.
    ''' </summary>
    Private m_T4SlipsAdjusted As Integer
    Private m_T4IncomeOrig As Decimal
    Private m_T4CPPAdjusted As Decimal
    Private m_T4EIAdjusted As Decimal
    Private m_T4TaxAdjusted As Decimal
    Private m_T4IncomeAdjusted As Decimal
    ''' <summary>
    ''' A DateTime is a value type and is never Nothing, so code needs the DateSerial default that
    ''' InitFields stores, not a Nothing check, to tell whether a real date has been set.
    ''' </summary>
    Private m_T4CertDate As DateTime
    Private m_T4SlipsAdjustedCode As String
    ''' <summary>
    ''' A second slip count next to m_T4Slips and m_T4SlipsAdjusted; storing one has no effect on
    ''' the others.
    ''' </summary>
    Private m_SlipCount As Integer
    ''' <summary>
    ''' Kept apart from m_ContactFirst and m_ContactLast and never built from them here, so changing
    ''' either name part leaves this text unchanged.
    ''' </summary>
    Private m_ContactNameToPrint As String
    ''' <summary>
    ''' Free text with no effect inside this class; InitFields empties it like the other strings.
    ''' </summary>
    Private m_InitRecordMethod As String

    ''' <summary>
    ''' This property and CompanyNumber are the two without a leading underscore; the rest follow
    ''' the _Name pattern around m_Name fields.
    ''' </summary>
    Public Property T4Sum_ID() As Integer
        Get
            Return m_T4Sum_ID
        End Get
        Set(ByVal Value As Integer)
            m_T4Sum_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Under Option Strict Off a caller may assign a number here and it converts to a string
    ''' without a cast.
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
    ''' The underscore is part of the public name, so callers use _NeedTotals exactly as written.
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
    ''' Returns whatever string was last stored, including Nothing on an instance that InitFields
    ''' has not reset.
    ''' </summary>
    Public Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(ByVal Value As String)
            m_OverRides = Value
        End Set
    End Property

    ''' <summary>
    ''' With Option Strict Off a String such as "12" assigned here converts to Integer at run time,
    ''' and text that does not parse throws an InvalidCastException at the assignment.
    ''' </summary>
    Public Property _T4Year() As Integer
        Get
            Return m_T4Year
        End Get
        Set(ByVal Value As Integer)
            m_T4Year = Value
        End Set
    End Property

    ''' <summary>
    ''' No lower bound is enforced, so a negative count is stored as given.
    ''' </summary>
    Public Property _T4Slips() As Integer
        Get
            Return m_T4Slips
        End Get
        Set(ByVal Value As Integer)
            m_T4Slips = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a Double here converts implicitly under Option Strict Off, rounding to Decimal
    ''' precision; for example 0.1 plus 0.2 computed as Double stores as 0.3.
    ''' </summary>
    Public Property _T4Income() As Decimal
        Get
            Return m_T4Income
        End Get
        Set(ByVal Value As Decimal)
            m_T4Income = Value
        End Set
    End Property

    Public Property _T4Rpp() As Decimal
        Get
            Return m_T4Rpp
        End Get
        Set(ByVal Value As Decimal)
            m_T4Rpp = Value
        End Set
    End Property

    Public Property _T4Pension() As Decimal
        Get
            Return m_T4Pension
        End Get
        Set(ByVal Value As Decimal)
            m_T4Pension = Value
        End Set
    End Property

    Public Property _T4EIEarn() As Decimal
        Get
            Return m_T4EIEarn
        End Get
        Set(ByVal Value As Decimal)
            m_T4EIEarn = Value
        End Set
    End Property

    Public Property _T4EmpeCpp() As Decimal
        Get
            Return m_T4EmpeCpp
        End Get
        Set(ByVal Value As Decimal)
            m_T4EmpeCpp = Value
        End Set
    End Property

    Public Property _T4EmprCpp() As Decimal
        Get
            Return m_T4EmprCpp
        End Get
        Set(ByVal Value As Decimal)
            m_T4EmprCpp = Value
        End Set
    End Property

    Public Property _T4EmpeEI() As Decimal
        Get
            Return m_T4EmpeEI
        End Get
        Set(ByVal Value As Decimal)
            m_T4EmpeEI = Value
        End Set
    End Property

    Public Property _T4EmprEI() As Decimal
        Get
            Return m_T4EmprEI
        End Get
        Set(ByVal Value As Decimal)
            m_T4EmprEI = Value
        End Set
    End Property

    Public Property _T4EmpePPIP() As Decimal
        Get
            Return m_T4EmpePPIP
        End Get
        Set(ByVal Value As Decimal)
            m_T4EmpePPIP = Value
        End Set
    End Property

    Public Property _T4EmprPPIP() As Decimal
        Get
            Return m_T4EmprPPIP
        End Get
        Set(ByVal Value As Decimal)
            m_T4EmprPPIP = Value
        End Set
    End Property

    Public Property _T4EmprPPIPOrig() As Decimal
        Get
            Return m_T4EmprPPIPOrig
        End Get
        Set(ByVal Value As Decimal)
            m_T4EmprPPIPOrig = Value
        End Set
    End Property

    Public Property _T4PPIPEarn() As Decimal
        Get
            Return m_T4PPIPEarn
        End Get
        Set(ByVal Value As Decimal)
            m_T4PPIPEarn = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter takes any Decimal, including negatives, so a sign check has to happen before the
    ''' value is stored.
    ''' </summary>
    Public Property _T4Tax() As Decimal
        Get
            Return m_T4Tax
        End Get
        Set(ByVal Value As Decimal)
            m_T4Tax = Value
        End Set
    End Property

    Public Property _T4CPPOrig() As Decimal
        Get
            Return m_T4CPPOrig
        End Get
        Set(ByVal Value As Decimal)
            m_T4CPPOrig = Value
        End Set
    End Property

    Public Property _T4EIOrig() As Decimal
        Get
            Return m_T4EIOrig
        End Get
        Set(ByVal Value As Decimal)
            m_T4EIOrig = Value
        End Set
    End Property

    Public Property _T4PPIPOrig() As Decimal
        Get
            Return m_T4PPIPOrig
        End Get
        Set(ByVal Value As Decimal)
            m_T4PPIPOrig = Value
        End Set
    End Property

    Public Property _T4TaxOrig() As Decimal
        Get
            Return m_T4TaxOrig
        End Get
        Set(ByVal Value As Decimal)
            m_T4TaxOrig = Value
        End Set
    End Property

    ''' <summary>
    ''' Has no link to m_T4Tax or m_T4TaxOrig; each of the three is written by its own setter only.
    ''' </summary>
    Public Property _T4TaxXfr() As Decimal
        Get
            Return m_T4TaxXfr
        End Get
        Set(ByVal Value As Decimal)
            m_T4TaxXfr = Value
        End Set
    End Property

    Public Property _T4Deductions() As Decimal
        Get
            Return m_T4Deductions
        End Get
        Set(ByVal Value As Decimal)
            m_T4Deductions = Value
        End Set
    End Property

    Public Property _T4Remit() As Decimal
        Get
            Return m_T4Remit
        End Get
        Set(ByVal Value As Decimal)
            m_T4Remit = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading this does not recompute anything; the returned value is only what the setter last
    ''' stored.
    ''' </summary>
    Public Property _T4Difference() As Decimal
        Get
            Return m_T4Difference
        End Get
        Set(ByVal Value As Decimal)
            m_T4Difference = Value
        End Set
    End Property

    Public Property _T4OverPay() As Decimal
        Get
            Return m_T4OverPay
        End Get
        Set(ByVal Value As Decimal)
            m_T4OverPay = Value
        End Set
    End Property

    Public Property _T4UnderPay() As Decimal
        Get
            Return m_T4UnderPay
        End Get
        Set(ByVal Value As Decimal)
            m_T4UnderPay = Value
        End Set
    End Property

    Public Property _T4Enclosed() As Decimal
        Get
            Return m_T4Enclosed
        End Get
        Set(ByVal Value As Decimal)
            m_T4Enclosed = Value
        End Set
    End Property

    ''' <summary>
    ''' Each contact part is read and written on its own, and no setter trims or joins the text.
    ''' </summary>
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property

    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property

    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property

    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property

    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property

    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property

    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as given, with any spaces or separators kept as they arrive.
    ''' </summary>
    Public Property _SIN1() As String
        Get
            Return m_SIN1
        End Get
        Set(ByVal Value As String)
            m_SIN1 = Value
        End Set
    End Property

    Public Property _SIN2() As String
        Get
            Return m_SIN2
        End Get
        Set(ByVal Value As String)
            m_SIN2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Like every property in this class, the getter and setter touch only the one backing field,
    ''' so setting values in any order gives the same final state.
    ''' </summary>
    Public Property _MM_IncomeR1() As Decimal
        Get
            Return m_MM_IncomeR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_IncomeR1 = Value
        End Set
    End Property

    Public Property _MM_QPP() As Decimal
        Get
            Return m_MM_QPP
        End Get
        Set(ByVal Value As Decimal)
            m_MM_QPP = Value
        End Set
    End Property

    Public Property _MM_EI() As Decimal
        Get
            Return m_MM_EI
        End Get
        Set(ByVal Value As Decimal)
            m_MM_EI = Value
        End Set
    End Property

    Public Property _MM_RPP() As Decimal
        Get
            Return m_MM_RPP
        End Get
        Set(ByVal Value As Decimal)
            m_MM_RPP = Value
        End Set
    End Property

    Public Property _MM_TaxR1() As Decimal
        Get
            Return m_MM_TaxR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TaxR1 = Value
        End Set
    End Property

    Public Property _MM_UnionR1() As Decimal
        Get
            Return m_MM_UnionR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_UnionR1 = Value
        End Set
    End Property

    Public Property _MM_QPPEarn() As Decimal
        Get
            Return m_MM_QPPEarn
        End Get
        Set(ByVal Value As Decimal)
            m_MM_QPPEarn = Value
        End Set
    End Property

    Public Property _MM_Housing() As Decimal
        Get
            Return m_MM_Housing
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Housing = Value
        End Set
    End Property

    Public Property _MM_AutoR1() As Decimal
        Get
            Return m_MM_AutoR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_AutoR1 = Value
        End Set
    End Property

    Public Property _MM_HealthR1() As Decimal
        Get
            Return m_MM_HealthR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_HealthR1 = Value
        End Set
    End Property

    Public Property _MM_TravelR1() As Decimal
        Get
            Return m_MM_TravelR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TravelR1 = Value
        End Set
    End Property

    Public Property _MM_OtherTBR1() As Decimal
        Get
            Return m_MM_OtherTBR1
        End Get
        Set(ByVal Value As Decimal)
            m_MM_OtherTBR1 = Value
        End Set
    End Property

    Public Property _MM_Commissions() As Decimal
        Get
            Return m_MM_Commissions
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Commissions = Value
        End Set
    End Property

    Public Property _MM_Charitable() As Decimal
        Get
            Return m_MM_Charitable
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Charitable = Value
        End Set
    End Property

    Public Property _MM_OtherInc() As Decimal
        Get
            Return m_MM_OtherInc
        End Get
        Set(ByVal Value As Decimal)
            m_MM_OtherInc = Value
        End Set
    End Property

    Public Property _MM_Insurance() As Decimal
        Get
            Return m_MM_Insurance
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Insurance = Value
        End Set
    End Property

    Public Property _MM_Deferred() As Decimal
        Get
            Return m_MM_Deferred
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Deferred = Value
        End Set
    End Property

    Public Property _MM_IndianInc() As Decimal
        Get
            Return m_MM_IndianInc
        End Get
        Set(ByVal Value As Decimal)
            m_MM_IndianInc = Value
        End Set
    End Property

    Public Property _MM_Tips() As Decimal
        Get
            Return m_MM_Tips
        End Get
        Set(ByVal Value As Decimal)
            m_MM_Tips = Value
        End Set
    End Property

    Public Property _MM_TipsAllocated() As Decimal
        Get
            Return m_MM_TipsAllocated
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TipsAllocated = Value
        End Set
    End Property

    Public Property _MM_PhasedRetire() As Decimal
        Get
            Return m_MM_PhasedRetire
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PhasedRetire = Value
        End Set
    End Property

    Public Property _MM_PPIP() As Decimal
        Get
            Return m_MM_PPIP
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIP = Value
        End Set
    End Property

    Public Property _MM_PPIPEarn() As Decimal
        Get
            Return m_MM_PPIPEarn
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIPEarn = Value
        End Set
    End Property

    ''' <summary>
    ''' Storing an adjustment here does not change _MM_IncomeR1; the two are read separately.
    ''' </summary>
    Public Property _MM_IncomeR1Adj() As Decimal
        Get
            Return m_MM_IncomeR1Adj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_IncomeR1Adj = Value
        End Set
    End Property

    Public Property _MM_QPPAdj() As Decimal
        Get
            Return m_MM_QPPAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_QPPAdj = Value
        End Set
    End Property

    Public Property _MM_EIAdj() As Decimal
        Get
            Return m_MM_EIAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_EIAdj = Value
        End Set
    End Property

    Public Property _MM_TaxR1Adj() As Decimal
        Get
            Return m_MM_TaxR1Adj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_TaxR1Adj = Value
        End Set
    End Property

    Public Property _MM_PPIPAdj() As Decimal
        Get
            Return m_MM_PPIPAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIPAdj = Value
        End Set
    End Property

    Public Property _MM_PPIPEarnAdj() As Decimal
        Get
            Return m_MM_PPIPEarnAdj
        End Get
        Set(ByVal Value As Decimal)
            m_MM_PPIPEarnAdj = Value
        End Set
    End Property

    ''' <summary>
    ''' Under Option Strict Off a Decimal assigned here narrows to Integer using banker's rounding,
    ''' so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Property _T4SlipsAdjusted() As Integer
        Get
            Return m_T4SlipsAdjusted
        End Get
        Set(ByVal Value As Integer)
            m_T4SlipsAdjusted = Value
        End Set
    End Property

    Public Property _T4IncomeOrig() As Decimal
        Get
            Return m_T4IncomeOrig
        End Get
        Set(ByVal Value As Decimal)
            m_T4IncomeOrig = Value
        End Set
    End Property

    Public Property _T4CPPAdjusted() As Decimal
        Get
            Return m_T4CPPAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_T4CPPAdjusted = Value
        End Set
    End Property

    Public Property _T4EIAdjusted() As Decimal
        Get
            Return m_T4EIAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_T4EIAdjusted = Value
        End Set
    End Property

    Public Property _T4TaxAdjusted() As Decimal
        Get
            Return m_T4TaxAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_T4TaxAdjusted = Value
        End Set
    End Property

    Public Property _T4IncomeAdjusted() As Decimal
        Get
            Return m_T4IncomeAdjusted
        End Get
        Set(ByVal Value As Decimal)
            m_T4IncomeAdjusted = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the DateTime as stored; on an instance never passed through InitFields this is
    ''' DateTime.MinValue rather than the DateSerial default.
    ''' </summary>
    Public Property _T4CertDate() As DateTime
        Get
            Return m_T4CertDate
        End Get
        Set(ByVal Value As DateTime)
            m_T4CertDate = Value
        End Set
    End Property

    ''' <summary>
    ''' A code string kept apart from the _T4SlipsAdjusted count; no shown code checks that the two
    ''' agree.
    ''' </summary>
    Public Property _T4SlipsAdjustedCode() As String
        Get
            Return m_T4SlipsAdjustedCode
        End Get
        Set(ByVal Value As String)
            m_T4SlipsAdjustedCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of _T4Slips; if both describe the same count, the caller has to write both.
    ''' </summary>
    Public Property _SlipCount() As Integer
        Get
            Return m_SlipCount
        End Get
        Set(ByVal Value As Integer)
            m_SlipCount = Value
        End Set
    End Property

    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text only; nothing in this class reads it or acts on its value.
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
    ''' Declared Friend, so only code in the same assembly can reset an instance; code outside must
    ''' set each property by hand to reach the same state.
    ''' </summary>
    Friend Sub InitFields()
        ' The assignments keep the order of the field declarations, so adding a field to the class
        ' also needs a line here or the new field keeps its old value through a reset.
        m_CompanyNumber = ""
        ' Setting False again matches a new instance, so a reset instance and a new one agree on
        ' this flag.
        m_NeedTotals = False
        m_OverRides = ""
        ' Zero here matches an Integer's default, so only the string and date fields actually
        ' differ between a new instance and a reset one.
        m_T4Year = 0
        m_T4Slips = 0
        ' The 0D suffix makes each literal a Decimal, so no conversion happens even with Option
        ' Strict Off.
        m_T4Income = 0D
        m_T4Rpp = 0D
        m_T4Pension = 0D
        m_T4EIEarn = 0D
        m_T4EmpeCpp = 0D
        m_T4EmprCpp = 0D
        m_T4EmpeEI = 0D
        m_T4EmprEI = 0D
        m_T4EmpePPIP = 0D
        m_T4EmprPPIP = 0D
        m_T4EmprPPIPOrig = 0D
        m_T4PPIPEarn = 0D
        m_T4Tax = 0D
        m_T4CPPOrig = 0D
        m_T4EIOrig = 0D
        m_T4PPIPOrig = 0D
        m_T4TaxOrig = 0D
        m_T4TaxXfr = 0D
        m_T4Deductions = 0D
        m_T4Remit = 0D
        m_T4Difference = 0D
        m_T4OverPay = 0D
        m_T4UnderPay = 0D
        m_T4Enclosed = 0D
        ' Empty strings rather than Nothing let callers join or measure these fields after a reset
        ' without checking for Nothing first.
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhone = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        m_SIN1 = ""
        m_SIN2 = ""
        ' Each m_MM_ amount goes back to zero along with the m_T4 totals, so no value from an
        ' earlier record carries over.
        m_MM_IncomeR1 = 0D
        m_MM_QPP = 0D
        m_MM_EI = 0D
        m_MM_RPP = 0D
        m_MM_TaxR1 = 0D
        m_MM_UnionR1 = 0D
        m_MM_QPPEarn = 0D
        m_MM_Housing = 0D
        m_MM_AutoR1 = 0D
        m_MM_HealthR1 = 0D
        m_MM_TravelR1 = 0D
        m_MM_OtherTBR1 = 0D
        m_MM_Commissions = 0D
        m_MM_Charitable = 0D
        m_MM_OtherInc = 0D
        m_MM_Insurance = 0D
        m_MM_Deferred = 0D
        m_MM_IndianInc = 0D
        m_MM_Tips = 0D
        m_MM_TipsAllocated = 0D
        m_MM_PhasedRetire = 0D
        m_MM_PPIP = 0D
        m_MM_PPIPEarn = 0D
        m_MM_IncomeR1Adj = 0D
        m_MM_QPPAdj = 0D
        m_MM_EIAdj = 0D
        m_MM_TaxR1Adj = 0D
        m_MM_PPIPAdj = 0D
        m_MM_PPIPEarnAdj = 0D
        ' Both the slip counts and their Adjusted forms go to zero, which keeps them equal right
        ' after a reset even though nothing keeps them equal afterwards.
        m_T4SlipsAdjusted = 0
        m_T4IncomeOrig = 0D
        m_T4CPPAdjusted = 0D
        m_T4EIAdjusted = 0D
        m_T4TaxAdjusted = 0D
        m_T4IncomeAdjusted = 0D
        ' DateSerial builds the value from year, month and day parts; a caller testing for an
        ' unset date has to compare against this exact value.
        m_T4CertDate = DateSerial(1900, 1, 1)
        m_T4SlipsAdjustedCode = ""
        ' m_SlipCount resets along with m_T4Slips, so both counts start from zero after
        ' InitFields.
        m_SlipCount = 0
        m_ContactNameToPrint = ""
        ' The last assignment finishes the reset; m_T4Sum_ID is left unchanged because no line in
        ' this method assigns it.
        m_InitRecordMethod = ""
    End Sub


End Class 'T4_Summary_Fields
