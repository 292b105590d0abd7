''' <summary>
''' Holds one record of T5013S10 schedule data for a company and passes values through unchanged, so
''' it does no arithmetic or validation. CompanyNumber and T5013S10_ID identify the record; the
''' other fields hold election details and three groups of amounts whose names begin with A, B and
''' C. Each field has one property that reads and writes it directly, with no side effects, so
''' setting one amount never updates a related one. InitFields resets every field except T5013S10_ID
''' to an empty or zero default. Callers must therefore fill both the inputs and any derived amounts
''' themselves.
''' </summary>
Public Class T5013S10_Schedule_Fields
    Inherits Crud
    ' Order of declarations: Private declarations, internal, public declarations.
    ' Alphabetical Order by type of declaration
    ' Variables, Properties, Events, record get and set, initfields
    ' ----------------------
    ' Private Member Declarations:
    ' ----------------------
    Private m_CompanyNumber As String ' key
    ''' <summary>
    ''' InitFields never resets this key, so it keeps its last value there and is 0 only on a newly
    ''' created instance.
    ''' </summary>
    Private m_T5013S10_ID As Integer ' key

    ''' <summary>
    ''' Held as a plain string; nothing in this class parses or checks its contents, so any format
    ''' rules belong to the code that reads it.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' Boolean flags here start as False on a new instance and are set back to False by InitFields.
    ''' </summary>
    Private m_Amended As Boolean
    Private m_CapitalProperty As String
    Private m_ActualProceeds As Decimal
    Private m_EligibleCapital As Decimal
    Private m_Excess As Decimal
    Private m_ElectionName As String
    Private m_S141 As Boolean
    Private m_S142 As Boolean
    ''' <summary>
    ''' Date is a value type and can never be Nothing, so InitFields gives it a fixed early date in
    ''' place of an empty marker.
    ''' </summary>
    Private m_ElectionDate As Date

    ''' <summary>
    ''' The A group holds balances and deductions as Decimal, which keeps cents exact when callers
    ''' add or subtract them. The Calc fields are stored alongside their plain counterparts, and
    ''' neither is derived from the other here.
    ''' </summary>
    Private m_A_EndingBalance As Decimal
    Private m_A_CostEligible As Decimal
    Private m_A_CostEligibleCalc As Decimal
    Private m_A_SubTotal As Decimal
    Private m_A_DeductProceeds As Decimal
    Private m_A_DeductEligibleCapital As Decimal
    Private m_A_DeductForgivenDebt As Decimal
    Private m_A_DeductSubtotal As Decimal
    Private m_A_DeductSubtotalCalc As Decimal
    Private m_A_CECBalance As Decimal
    Private m_A_CECBalanceBF As Decimal
    Private m_A_CECBalanceEnd As Decimal

    ''' <summary>
    ''' The B group holds amounts whose names describe how other lines combine. Nothing here keeps
    ''' them consistent, so a caller that changes an input must also store the matching totals.
    ''' </summary>
    Private m_B_AmountAsPositive As Decimal
    Private m_B_TotalCECAAfterAdjTime As Decimal
    Private m_B_ForgivenDebt As Decimal
    Private m_B_TotalCECABeforeAdjTime As Decimal
    Private m_B_DeductBeforeAdjTime As Decimal
    ''' <summary>
    ''' A name such as 4minus5 records a relationship that no code in this class enforces. The
    ''' stored value is whatever the caller assigned, even if it disagrees with the related fields.
    ''' </summary>
    Private m_B_4minus5 As Decimal
    Private m_B_DeductSubTotal1 As Decimal
    Private m_B_DeductTotalBefore2000 As Decimal
    Private m_B_DeductTotalAfter2000 As Decimal
    Private m_B_8plus9 As Decimal

    Private m_B_7minus10 As Decimal
    Private m_B_Line14 As Decimal
    Private m_B_13Plus14 As Decimal
    Private m_B_12Minus15 As Decimal
    Private m_B_ResidualIncome As Decimal
    ''' <summary>
    ''' The C group follows the same pattern: starting balance, proceeds, deductions and derived
    ''' totals, each stored independently as Decimal.
    ''' </summary>
    Private m_C_BalanceAtStart As Decimal
    Private m_C_Proceeds As Decimal
    Private m_C_DeductEligible As Decimal
    Private m_C_DeductOutlays As Decimal
    Private m_C_3plus4 As Decimal
    Private m_C_2minus5 As Decimal
    ''' <summary>
    ''' Despite its name, no multiplication happens in this class. Whatever value the caller sets is
    ''' returned unchanged.
    ''' </summary>
    Private m_C_x50Percent As Decimal
    Private m_C_TaxableCapitalGains As Decimal
    Private m_C_TotalFarmingIncome As Decimal
    Private m_C_8plus9 As Decimal
    Private m_C_EndingBalance As Decimal
    Private m_C_LesserAmount As Decimal

    ''' <summary>
    ''' Unlike the other amounts, this is a Double. Multiplying it with a Decimal field yields
    ''' Double arithmetic in Visual Basic unless the caller converts it first, so rounding can
    ''' differ from the Decimal fields.
    ''' </summary>
    Private m_A_CECPercent As Double
    Private m_A_CECDeduction As Decimal

    ''' <summary>
    ''' Declared outside the B block, yet still included in InitFields like the other B amounts.
    ''' </summary>
    Private m_B_IncomeRecaptureInclusion As Decimal

    ''' <summary>
    ''' Declared last among the fields and reset last in InitFields. A new field should be added to
    ''' both places so a reset leaves no stale value.
    ''' </summary>
    Private m_A_CECCalculated As Decimal

    ' ----------------------
    ' Public Properties, RecordGet, RecordSet
    ' ----------------------
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter accepts any Integer, including zero or negative values, without checking it.
    ''' </summary>
    Public Property T5013S10_ID() As Integer
        Get
            Return m_T5013S10_ID
        End Get
        Set(ByVal Value As Integer)
            m_T5013S10_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Properties for non-key data use a leading underscore while the key properties do not. These
    ''' names are the public surface, so renaming one breaks every caller that uses it.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored flag directly; nothing in this class sets it on its own.
    ''' </summary>
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(value As Boolean)
            m_Amended = value
        End Set
    End Property
    Public Property _CapitalProperty() As String
        Get
            Return m_CapitalProperty
        End Get
        Set(value As String)
            m_CapitalProperty = value
        End Set
    End Property
    ''' <summary>
    ''' Decimal properties store and return values exactly as given, with no rounding or sign check,
    ''' so negative amounts are kept.
    ''' </summary>
    Public Property _ActualProceeds() As Decimal
        Get
            Return m_ActualProceeds
        End Get
        Set(value As Decimal)
            m_ActualProceeds = value
        End Set
    End Property
    Public Property _EligibleCapital() As Decimal
        Get
            Return m_EligibleCapital
        End Get
        Set(value As Decimal)
            m_EligibleCapital = value
        End Set
    End Property
    Public Property _Excess() As Decimal
        Get
            Return m_Excess
        End Get
        Set(value As Decimal)
            m_Excess = value
        End Set
    End Property
    ''' <summary>
    ''' The election name and date are stored separately, and setting one does not require or change
    ''' the other.
    ''' </summary>
    Public Property _ElectionName() As String
        Get
            Return m_ElectionName
        End Get
        Set(value As String)
            m_ElectionName = value
        End Set
    End Property
    Public Property _S141() As Boolean
        Get
            Return m_S141
        End Get
        Set(value As Boolean)
            m_S141 = value
        End Set
    End Property
    Public Property _S142() As Boolean
        Get
            Return m_S142
        End Get
        Set(value As Boolean)
            m_S142 = value
        End Set
    End Property
    ''' <summary>
    ''' After InitFields this returns the fixed placeholder date until a caller assigns a real one,
    ''' so callers that test for "no date" must compare against that value.
    ''' </summary>
    Public Property _ElectionDate() As Date
        Get
            Return m_ElectionDate
        End Get
        Set(value As Date)
            m_ElectionDate = value
        End Set
    End Property
    Public Property _A_EndingBalance() As Decimal
        Get
            Return m_A_EndingBalance
        End Get
        Set(value As Decimal)
            m_A_EndingBalance = value
        End Set
    End Property
    Public Property _A_CostEligible() As Decimal
        Get
            Return m_A_CostEligible
        End Get
        Set(value As Decimal)
            m_A_CostEligible = value
        End Set
    End Property
    ''' <summary>
    ''' Kept separate from _A_CostEligible. Reading one never falls back to the other, even when one
    ''' of them is zero.
    ''' </summary>
    Public Property _A_CostEligibleCalc() As Decimal
        Get
            Return m_A_CostEligibleCalc
        End Get
        Set(value As Decimal)
            m_A_CostEligibleCalc = value
        End Set
    End Property
    Public Property _A_SubTotal() As Decimal
        Get
            Return m_A_SubTotal
        End Get
        Set(value As Decimal)
            m_A_SubTotal = value
        End Set
    End Property
    Public Property _A_DeductProceeds() As Decimal
        Get
            Return m_A_DeductProceeds
        End Get
        Set(value As Decimal)
            m_A_DeductProceeds = value
        End Set
    End Property
    Public Property _A_DeductEligibleCapital() As Decimal
        Get
            Return m_A_DeductEligibleCapital
        End Get
        Set(value As Decimal)
            m_A_DeductEligibleCapital = value
        End Set
    End Property
    Public Property _A_DeductForgivenDebt() As Decimal
        Get
            Return m_A_DeductForgivenDebt
        End Get
        Set(value As Decimal)
            m_A_DeductForgivenDebt = value
        End Set
    End Property
    Public Property _A_DeductSubtotal() As Decimal
        Get
            Return m_A_DeductSubtotal
        End Get
        Set(value As Decimal)
            m_A_DeductSubtotal = value
        End Set
    End Property
    ''' <summary>
    ''' Like _A_CostEligibleCalc, this is stored independently of _A_DeductSubtotal.
    ''' </summary>
    Public Property _A_DeductSubtotalCalc() As Decimal
        Get
            Return m_A_DeductSubtotalCalc
        End Get
        Set(value As Decimal)
            m_A_DeductSubtotalCalc = value
        End Set
    End Property
    Public Property _A_CECBalance() As Decimal
        Get
            Return m_A_CECBalance
        End Get
        Set(value As Decimal)
            m_A_CECBalance = value
        End Set
    End Property
    Public Property _A_CECBalanceBF() As Decimal
        Get
            Return m_A_CECBalanceBF
        End Get
        Set(value As Decimal)
            m_A_CECBalanceBF = value
        End Set
    End Property
    Public Property _A_CECBalanceEnd() As Decimal
        Get
            Return m_A_CECBalanceEnd
        End Get
        Set(value As Decimal)
            m_A_CECBalanceEnd = value
        End Set
    End Property
    Public Property _B_AmountAsPositive() As Decimal
        Get
            Return m_B_AmountAsPositive
        End Get
        Set(value As Decimal)
            m_B_AmountAsPositive = value
        End Set
    End Property
    Public Property _B_TotalCECAAfterAdjTime() As Decimal
        Get
            Return m_B_TotalCECAAfterAdjTime
        End Get
        Set(value As Decimal)
            m_B_TotalCECAAfterAdjTime = value
        End Set
    End Property
    Public Property _B_ForgivenDebt() As Decimal
        Get
            Return m_B_ForgivenDebt
        End Get
        Set(value As Decimal)
            m_B_ForgivenDebt = value
        End Set
    End Property
    Public Property _B_TotalCECABeforeAdjTime() As Decimal
        Get
            Return m_B_TotalCECABeforeAdjTime
        End Get
        Set(value As Decimal)
            m_B_TotalCECABeforeAdjTime = value
        End Set
    End Property
    Public Property _B_DeductBeforeAdjTime() As Decimal
        Get
            Return m_B_DeductBeforeAdjTime
        End Get
        Set(value As Decimal)
            m_B_DeductBeforeAdjTime = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning this does not read _B_TotalCECABeforeAdjTime or _B_DeductBeforeAdjTime. The caller
    ''' supplies the difference.
    ''' </summary>
    Public Property _B_4minus5() As Decimal
        Get
            Return m_B_4minus5
        End Get
        Set(value As Decimal)
            m_B_4minus5 = value
        End Set
    End Property
    Public Property _B_DeductSubTotal1() As Decimal
        Get
            Return m_B_DeductSubTotal1
        End Get
        Set(value As Decimal)
            m_B_DeductSubTotal1 = value
        End Set
    End Property
    Public Property _B_DeductTotalBefore2000() As Decimal
        Get
            Return m_B_DeductTotalBefore2000
        End Get
        Set(value As Decimal)
            m_B_DeductTotalBefore2000 = value
        End Set
    End Property
    Public Property _B_DeductTotalAfter2000() As Decimal
        Get
            Return m_B_DeductTotalAfter2000
        End Get
        Set(value As Decimal)
            m_B_DeductTotalAfter2000 = value
        End Set
    End Property
    Public Property _B_8plus9() As Decimal
        Get
            Return m_B_8plus9
        End Get
        Set(value As Decimal)
            m_B_8plus9 = value
        End Set
    End Property
    Public Property _B_7minus10() As Decimal
        Get
            Return m_B_7minus10
        End Get
        Set(value As Decimal)
            m_B_7minus10 = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike its neighbours, this name refers to a line number only, and its value is not combined
    ''' with anything here.
    ''' </summary>
    Public Property _B_Line14() As Decimal
        Get
            Return m_B_Line14
        End Get
        Set(value As Decimal)
            m_B_Line14 = value
        End Set
    End Property
    Public Property _B_13Plus14() As Decimal
        Get
            Return m_B_13Plus14
        End Get
        Set(value As Decimal)
            m_B_13Plus14 = value
        End Set
    End Property
    Public Property _B_12Minus15() As Decimal
        Get
            Return m_B_12Minus15
        End Get
        Set(value As Decimal)
            m_B_12Minus15 = value
        End Set
    End Property
    Public Property _B_ResidualIncome() As Decimal
        Get
            Return m_B_ResidualIncome
        End Get
        Set(value As Decimal)
            m_B_ResidualIncome = value
        End Set
    End Property
    Public Property _C_BalanceAtStart() As Decimal
        Get
            Return m_C_BalanceAtStart
        End Get
        Set(value As Decimal)
            m_C_BalanceAtStart = value
        End Set
    End Property
    Public Property _C_Proceeds() As Decimal
        Get
            Return m_C_Proceeds
        End Get
        Set(value As Decimal)
            m_C_Proceeds = value
        End Set
    End Property
    Public Property _C_DeductEligible() As Decimal
        Get
            Return m_C_DeductEligible
        End Get
        Set(value As Decimal)
            m_C_DeductEligible = value
        End Set
    End Property
    Public Property _C_DeductOutlays() As Decimal
        Get
            Return m_C_DeductOutlays
        End Get
        Set(value As Decimal)
            m_C_DeductOutlays = value
        End Set
    End Property
    Public Property _C_3plus4() As Decimal
        Get
            Return m_C_3plus4
        End Get
        Set(value As Decimal)
            m_C_3plus4 = value
        End Set
    End Property
    Public Property _C_2minus5() As Decimal
        Get
            Return m_C_2minus5
        End Get
        Set(value As Decimal)
            m_C_2minus5 = value
        End Set
    End Property
    ''' <summary>
    ''' Holds whatever the caller computes. The property applies no percentage itself.
    ''' </summary>
    Public Property _C_x50Percent() As Decimal
        Get
            Return m_C_x50Percent
        End Get
        Set(value As Decimal)
            m_C_x50Percent = value
        End Set
    End Property
    Public Property _C_TaxableCapitalGains() As Decimal
        Get
            Return m_C_TaxableCapitalGains
        End Get
        Set(value As Decimal)
            m_C_TaxableCapitalGains = value
        End Set
    End Property
    Public Property _C_TotalFarmingIncome() As Decimal
        Get
            Return m_C_TotalFarmingIncome
        End Get
        Set(value As Decimal)
            m_C_TotalFarmingIncome = value
        End Set
    End Property
    Public Property _C_8plus9() As Decimal
        Get
            Return m_C_8plus9
        End Get
        Set(value As Decimal)
            m_C_8plus9 = value
        End Set
    End Property
    Public Property _C_EndingBalance() As Decimal
        Get
            Return m_C_EndingBalance
        End Get
        Set(value As Decimal)
            m_C_EndingBalance = value
        End Set
    End Property
    ''' <summary>
    ''' Returned as stored; choosing the lesser of any two amounts is left to the caller.
    ''' </summary>
    Public Property _C_LesserAmount() As Decimal
        Get
            Return m_C_LesserAmount
        End Get
        Set(value As Decimal)
            m_C_LesserAmount = value
        End Set
    End Property
    ''' <summary>
    ''' A Double setter, so callers passing a Decimal rely on implicit widening, which Option Strict
    ''' permits.
    ''' </summary>
    Public Property _A_CECPercent() As Double
        Get
            Return m_A_CECPercent
        End Get
        Set(value As Double)
            m_A_CECPercent = value
        End Set
    End Property
    Public Property _A_CECDeduction() As Decimal
        Get
            Return m_A_CECDeduction
        End Get
        Set(value As Decimal)
            m_A_CECDeduction = value
        End Set
    End Property
    Public Property _B_IncomeRecaptureInclusion() As Decimal
        Get
            Return m_B_IncomeRecaptureInclusion
        End Get
        Set(value As Decimal)
            m_B_IncomeRecaptureInclusion = value
        End Set
    End Property
    ''' <summary>
    ''' The last property; like the others, it returns the field with no calculation.
    ''' </summary>
    Public Property _A_CECCalculated() As Decimal
        Get
            Return m_A_CECCalculated
        End Get
        Set(value As Decimal)
            m_A_CECCalculated = value
        End Set
    End Property
    ' ---------------------
    ' Methods and Subs
    ' InitFields
    ' ---------------------
    ' initialize all fields to their default or empty values.
    Friend Sub InitFields() ' initialize all fields to their default or empty values.
        ' Friend limits this reset to code in the same assembly. The company key becomes an empty
        ' string rather than Nothing, so string comparisons on it do not meet a null reference.
        m_CompanyNumber = ""

        ' String fields are reset to empty strings, so callers can compare or concatenate them
        ' after a reset without checking for Nothing.
        m_Overrides = ""
        m_Amended = False
        m_CapitalProperty = ""
        m_ActualProceeds = 0D
        m_EligibleCapital = 0D
        m_Excess = 0D
        m_ElectionName = ""
        m_S141 = False
        m_S142 = False
        ' Date cannot be Nothing, so a fixed date stands in for an unset election date after a
        ' reset.
        m_ElectionDate = DateSerial(1900, 1, 1)
        ' Every Decimal field is set to 0D, so after a reset any total a caller forgets to assign
        ' reads as zero instead of a value left over from an earlier record.
        m_A_EndingBalance = 0D
        m_A_CostEligible = 0D
        m_A_CostEligibleCalc = 0D
        m_A_SubTotal = 0D
        m_A_DeductProceeds = 0D
        m_A_DeductEligibleCapital = 0D
        m_A_DeductForgivenDebt = 0D
        m_A_DeductSubtotal = 0D
        m_A_DeductSubtotalCalc = 0D
        m_A_CECBalance = 0D
        m_A_CECBalanceBF = 0D
        m_A_CECBalanceEnd = 0D
        m_B_AmountAsPositive = 0D
        m_B_TotalCECAAfterAdjTime = 0D
        m_B_ForgivenDebt = 0D
        m_B_TotalCECABeforeAdjTime = 0D
        m_B_DeductBeforeAdjTime = 0D
        m_B_4minus5 = 0D
        m_B_DeductSubTotal1 = 0D
        m_B_DeductTotalBefore2000 = 0D
        m_B_DeductTotalAfter2000 = 0D
        m_B_8plus9 = 0D
        m_B_7minus10 = 0D
        m_B_Line14 = 0D
        m_B_13Plus14 = 0D
        m_B_12Minus15 = 0D
        m_B_ResidualIncome = 0D
        m_C_BalanceAtStart = 0D
        m_C_Proceeds = 0D
        m_C_DeductEligible = 0D
        m_C_DeductOutlays = 0D
        m_C_3plus4 = 0D
        m_C_2minus5 = 0D
        m_C_x50Percent = 0D
        m_C_TaxableCapitalGains = 0D
        m_C_TotalFarmingIncome = 0D
        m_C_8plus9 = 0D
        m_C_EndingBalance = 0D
        m_C_LesserAmount = 0D
        ' Uses a Double literal to match the field's type; the Decimal fields use the D suffix.
        m_A_CECPercent = 0.0
        m_A_CECDeduction = 0D
        m_B_IncomeRecaptureInclusion = 0D
        ' Missing a field here would let a value from the previous record survive a reset, so this
        ' list must stay in step with the declarations.
        m_A_CECCalculated = 0D
    End Sub
End Class
