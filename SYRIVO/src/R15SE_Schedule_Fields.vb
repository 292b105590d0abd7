''' <summary>
''' Holds one set of schedule values as plain private fields, each exposed through a read/write
''' property that stores and returns the value with no validation, rounding or change notification.
''' The values fall into groups: identifying strings, promoter contact text, paired inactivity
''' flags, gross and net income, and parallel Decimal amounts for expenses, assistance and
''' adjustments, where the expense and assistance groups each carry their own Boolean cheque flag.
''' InitFields returns every field except the R15SE_ID key to an empty baseline: strings to "",
''' Decimals to 0 and Booleans to False. A new instance starts with its String fields as Nothing, so
''' callers that need empty strings must call InitFields before reading them.
''' </summary>
Public Class R15SE_Schedule_Fields
    Inherits Crud
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Integer key of the record and the only field InitFields leaves alone, so a reset keeps it; a
    ''' new instance holds 0 here until it is set.
    ''' </summary>
    Private m_R15SE_ID As Integer
    Private m_Overrides As String
    Private m_Amended As Boolean
    Private m_PromotersName As String
    Private m_PromotersPhone As String
    Private m_PromotersPhoneAreaCode As String
    ''' <summary>
    ''' This flag and m_WasInactiveNo are stored independently, and nothing in this class keeps them
    ''' exclusive, so both can be True or both False at the same time.
    ''' </summary>
    Private m_WasInactive As Boolean
    Private m_WasInactiveNo As Boolean
    ''' <summary>
    ''' Decimal amounts accept any value, negatives included, and are kept exactly as set; this
    ''' class computes no totals or net figures from them.
    ''' </summary>
    Private m_GrossIncome As Decimal
    Private m_NetIncome As Decimal
    Private m_ExpensesCEE As Decimal
    Private m_ExpensesCDE As Decimal
    Private m_ExpensesShare As Decimal
    Private m_ExpensesExploration As Decimal
    Private m_ExpensesSurface As Decimal
    Private m_ExpensesNorth As Decimal
    Private m_ExpensesSecurity As Decimal
    Private m_ExpensesPenalty As Decimal
    ''' <summary>
    ''' The cheque flag is a separate Boolean beside the expense amounts; setting or clearing any
    ''' amount does not change it.
    ''' </summary>
    Private m_ExpensesCheque As Boolean
    ''' <summary>
    ''' The assistance group has six amounts, including Penalty, but no Share or Security
    ''' counterpart to the expense group.
    ''' </summary>
    Private m_AssistanceCEE As Decimal
    Private m_AssistanceCDE As Decimal
    Private m_AssistanceExploration As Decimal
    Private m_AssistanceSurface As Decimal
    Private m_AssistanceNorth As Decimal
    Private m_AssistancePenalty As Decimal
    Private m_AssistanceCheque As Boolean
    ''' <summary>
    ''' The adjustments group repeats five of the expense categories and has no Share, Security,
    ''' Penalty or cheque field.
    ''' </summary>
    Private m_AdjustmentsCEE As Decimal
    Private m_AdjustmentsCDE As Decimal
    Private m_AdjustmentsExploration As Decimal
    Private m_AdjustmentsSurface As Decimal
    Private m_AdjustmentsNorth As Decimal
    Private m_IdentificationNumber As String
    ''' <summary>
    ''' Setters store whatever is passed, including Nothing for strings, so a string can read back
    ''' as Nothing even after InitFields has run.
    ''' </summary>
    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property R15SE_ID As Integer
        Get
            Return m_R15SE_ID
        End Get
        Set(value As Integer)
            m_R15SE_ID = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as free-form text; nothing in this class parses or checks its contents.
    ''' </summary>
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property
    Public Property _Amended As Boolean
        Get
            Return m_Amended
        End Get
        Set(value As Boolean)
            m_Amended = value
        End Set
    End Property
    Public Property _PromotersName As String
        Get
            Return m_PromotersName
        End Get
        Set(value As String)
            m_PromotersName = value
        End Set
    End Property
    Public Property _PromotersPhone As String
        Get
            Return m_PromotersPhone
        End Get
        Set(value As String)
            m_PromotersPhone = value
        End Set
    End Property
    Public Property _PromotersPhoneAreaCode As String
        Get
            Return m_PromotersPhoneAreaCode
        End Get
        Set(value As String)
            m_PromotersPhoneAreaCode = value
        End Set
    End Property
    Public Property _WasInactive As Boolean
        Get
            Return m_WasInactive
        End Get
        Set(value As Boolean)
            m_WasInactive = value
        End Set
    End Property
    Public Property _WasInactiveNo As Boolean
        Get
            Return m_WasInactiveNo
        End Get
        Set(value As Boolean)
            m_WasInactiveNo = value
        End Set
    End Property
    Public Property _GrossIncome As Decimal
        Get
            Return m_GrossIncome
        End Get
        Set(value As Decimal)
            m_GrossIncome = value
        End Set
    End Property
    Public Property _NetIncome As Decimal
        Get
            Return m_NetIncome
        End Get
        Set(value As Decimal)
            m_NetIncome = value
        End Set
    End Property
    Public Property _ExpensesCEE As Decimal
        Get
            Return m_ExpensesCEE
        End Get
        Set(value As Decimal)
            m_ExpensesCEE = value
        End Set
    End Property
    Public Property _ExpensesCDE As Decimal
        Get
            Return m_ExpensesCDE
        End Get
        Set(value As Decimal)
            m_ExpensesCDE = value
        End Set
    End Property
    Public Property _ExpensesShare As Decimal
        Get
            Return m_ExpensesShare
        End Get
        Set(value As Decimal)
            m_ExpensesShare = value
        End Set
    End Property
    Public Property _ExpensesExploration As Decimal
        Get
            Return m_ExpensesExploration
        End Get
        Set(value As Decimal)
            m_ExpensesExploration = value
        End Set
    End Property
    Public Property _ExpensesSurface As Decimal
        Get
            Return m_ExpensesSurface
        End Get
        Set(value As Decimal)
            m_ExpensesSurface = value
        End Set
    End Property
    Public Property _ExpensesNorth As Decimal
        Get
            Return m_ExpensesNorth
        End Get
        Set(value As Decimal)
            m_ExpensesNorth = value
        End Set
    End Property
    Public Property _ExpensesSecurity As Decimal
        Get
            Return m_ExpensesSecurity
        End Get
        Set(value As Decimal)
            m_ExpensesSecurity = value
        End Set
    End Property
    Public Property _ExpensesPenalty As Decimal
        Get
            Return m_ExpensesPenalty
        End Get
        Set(value As Decimal)
            m_ExpensesPenalty = value
        End Set
    End Property
    Public Property _ExpensesCheque As Boolean
        Get
            Return m_ExpensesCheque
        End Get
        Set(value As Boolean)
            m_ExpensesCheque = value
        End Set
    End Property
    Public Property _AssistanceCEE As Decimal
        Get
            Return m_AssistanceCEE
        End Get
        Set(value As Decimal)
            m_AssistanceCEE = value
        End Set
    End Property
    Public Property _AssistanceCDE As Decimal
        Get
            Return m_AssistanceCDE
        End Get
        Set(value As Decimal)
            m_AssistanceCDE = value
        End Set
    End Property
    Public Property _AssistanceExploration As Decimal
        Get
            Return m_AssistanceExploration
        End Get
        Set(value As Decimal)
            m_AssistanceExploration = value
        End Set
    End Property
    Public Property _AssistanceSurface As Decimal
        Get
            Return m_AssistanceSurface
        End Get
        Set(value As Decimal)
            m_AssistanceSurface = value
        End Set
    End Property
    Public Property _AssistanceNorth As Decimal
        Get
            Return m_AssistanceNorth
        End Get
        Set(value As Decimal)
            m_AssistanceNorth = value
        End Set
    End Property
    Public Property _AssistancePenalty As Decimal
        Get
            Return m_AssistancePenalty
        End Get
        Set(value As Decimal)
            m_AssistancePenalty = value
        End Set
    End Property
    Public Property _AssistanceCheque As Boolean
        Get
            Return m_AssistanceCheque
        End Get
        Set(value As Boolean)
            m_AssistanceCheque = value
        End Set
    End Property
    Public Property _AdjustmentsCEE As Decimal
        Get
            Return m_AdjustmentsCEE
        End Get
        Set(value As Decimal)
            m_AdjustmentsCEE = value
        End Set
    End Property
    Public Property _AdjustmentsCDE As Decimal
        Get
            Return m_AdjustmentsCDE
        End Get
        Set(value As Decimal)
            m_AdjustmentsCDE = value
        End Set
    End Property
    Public Property _AdjustmentsExploration As Decimal
        Get
            Return m_AdjustmentsExploration
        End Get
        Set(value As Decimal)
            m_AdjustmentsExploration = value
        End Set
    End Property
    Public Property _AdjustmentsSurface As Decimal
        Get
            Return m_AdjustmentsSurface
        End Get
        Set(value As Decimal)
            m_AdjustmentsSurface = value
        End Set
    End Property
    Public Property _AdjustmentsNorth As Decimal
        Get
            Return m_AdjustmentsNorth
        End Get
        Set(value As Decimal)
            m_AdjustmentsNorth = value
        End Set
    End Property
    Public Property _IdentificationNumber As String
        Get
            Return m_IdentificationNumber
        End Get
        Set(value As String)
            m_IdentificationNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Friend scope limits callers to the same assembly. Example: after _GrossIncome is set to
    ''' 1500, _Amended to True and R15SE_ID to 42, a call sets the first two back to 0 and False
    ''' while R15SE_ID stays 42.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are reset to "" rather than Nothing, so code that reads them after a reset can
        ' call members such as Length without a null check.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        m_PromotersName = ""
        m_PromotersPhone = ""
        m_PromotersPhoneAreaCode = ""
        ' Both inactivity flags are cleared together, so after a reset neither one is set.
        m_WasInactive = False
        m_WasInactiveNo = False
        ' The literal 0 widens to Decimal zero. An untouched Decimal field would also be 0, so
        ' these lines matter chiefly when an instance that is already in use is reset.
        m_GrossIncome = 0
        m_NetIncome = 0
        m_ExpensesCEE = 0
        m_ExpensesCDE = 0
        m_ExpensesShare = 0
        m_ExpensesExploration = 0
        m_ExpensesSurface = 0
        m_ExpensesNorth = 0
        m_ExpensesSecurity = 0
        m_ExpensesPenalty = 0
        ' The cheque flags are reset in step with their groups, so a reset instance shows no
        ' cheque for either expenses or assistance.
        m_ExpensesCheque = False
        m_AssistanceCEE = 0
        m_AssistanceCDE = 0
        m_AssistanceExploration = 0
        m_AssistanceSurface = 0
        m_AssistanceNorth = 0
        m_AssistancePenalty = 0
        m_AssistanceCheque = False
        m_AdjustmentsCEE = 0
        m_AdjustmentsCDE = 0
        m_AdjustmentsExploration = 0
        m_AdjustmentsSurface = 0
        m_AdjustmentsNorth = 0
        ' This is the last field reset. A field added to the class needs a matching line in this
        ' method, or it will keep its old value through a reset.
        m_IdentificationNumber = ""
    End Sub
End Class
