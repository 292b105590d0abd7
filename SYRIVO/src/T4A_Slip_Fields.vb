''' <summary>
''' One slip row held as private fields behind pass-through properties. Every property except T4A_ID
''' and CompanyNumber carries a leading underscore. That exact property name, underscore included,
''' is the key each field is filed under in the original-values list built by LoadFromDataReader2.
''' </summary>
Public Class T4A_Slip_Fields
    Inherits Crud
    '-----*****T4A_Slip_Fields_Declarations_Start*****----- Do not modify this line
    '-----*****T4A_Slip_Fields_Declarations_End*****----- Do not modify this line

    Public Property T4A_ID() As Integer
        Get
            ' InitFields resets the ID to 0, its value on a fresh object, until it is set or loaded.
            Return m_T4A_ID
        End Get
        Set(Value As Integer)
            ' The setter stores the value unchecked. No property in this class validates, trims or
            ' range-checks what it is given.
            m_T4A_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' CompanyNumber has no leading underscore, unlike the slip-level properties below it, and its
    ''' original-values key is "CompanyNumber" to match. Renaming the property without renaming the
    ''' key breaks the pairing between the two.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            ' After a complete load this value is the second entry in the original-values list, at
            ' index 1, right after the ID at index 0. Any lookup of an original by position
            ' depends on that read order staying as it is.
            Return m_CompanyNumber
        End Get
        Set(Value As String)
            ' Nothing can be stored here directly. A later load with a NULL CompanyNumber column
            ' keeps that Nothing, so only InitFields or a non-NULL column turns the field back
            ' into text.
            m_CompanyNumber = Value
        End Set
    End Property
    Public Property _SlipNum() As Integer
        Get
            ' Index 2 of the original-values list. The load reads this column with no NULL guard.
            ' A value of 0 therefore comes from a reset object or a stored 0, never from a NULL
            ' column, because a NULL column would have stopped the load instead.
            Return m_SlipNum
        End Get
        Set(Value As Integer)
            ' The setter accepts any Integer, including 0 and negative numbers. Only the load
            ' insists on a value, by failing when the column is NULL.
            m_SlipNum = Value
        End Set
    End Property
    Public Property _OverRides() As String
        Get
            ' CStr passes string column text through unchanged, so a value such as "AB " keeps its
            ' trailing space. The class trims nothing before storing the value or recording it as
            ' an original.
            Return m_OverRides
        End Get
        Set(Value As String)
            m_OverRides = Value
        End Set
    End Property
    Public Property _FirstName() As String
        Get
            ' The first name is NULL-guarded on load. Reusing one object across rows without
            ' InitFields in between lets a NULL first name in the second row show the first row's
            ' name, and that name is also what gets recorded as the original for the second row.
            Return m_FirstName
        End Get
        Set(Value As String)
            m_FirstName = Value
        End Set
    End Property
    Public Property _LastName() As String
        Get
            ' Recorded at index 5 under the key "_LastName". The setter and the load both accept
            ' an empty last name, and this class does not require the field to be filled.
            Return m_LastName
        End Get
        Set(Value As String)
            m_LastName = Value
        End Set
    End Property
    Public Property _Initial() As String
        Get
            ' No length limit is applied. A whole word assigned here is stored and loaded as
            ' given, not cut down to one letter.
            Return m_Initial
        End Get
        Set(Value As String)
            m_Initial = Value
        End Set
    End Property
    Public Property _TInitial() As String
        Get
            ' Read from its own column and filed under its own key at index 7. Changing _Initial
            ' never affects this value or its recorded original, and the reverse also holds.
            Return m_TInitial
        End Get
        Set(Value As String)
            m_TInitial = Value
        End Set
    End Property
    Public Property _Year() As Integer
        Get
            ' The year is a plain Integer, not a date. Nothing in the class relates it to a
            ' calendar or checks that it is positive, so the 0 left by InitFields looks like any
            ' other stored year.
            Return m_Year
        End Get
        Set(Value As Integer)
            m_Year = Value
        End Set
    End Property
    Public Property _Address1() As String
        Get
            ' _Address1 through _Country are six NULL-guarded text fields read back to back at
            ' indexes 9 to 14. A NULL in any of them keeps the field's earlier content rather than
            ' stopping the load.
            Return m_Address1
        End Get
        Set(Value As String)
            m_Address1 = Value
        End Set
    End Property
    Public Property _Address2() As String
        Get
            ' After InitFields, a NULL column leaves "" here, not Nothing. A test for a missing
            ' second address line should therefore check for an empty string rather than for
            ' Nothing.
            Return m_Address2
        End Get
        Set(Value As String)
            m_Address2 = Value
        End Set
    End Property
    Public Property _City() As String
        Get
            ' Read at index 11 with a NULL guard. After InitFields a missing city is "", but on an
            ' object reused without a reset it is the previous row's city.
            Return m_City
        End Get
        Set(Value As String)
            m_City = Value
        End Set
    End Property
    Public Property _Prov() As String
        Get
            ' The value is not checked against any list of codes. Any text, including "", passes
            ' both the setter and the load.
            Return m_Prov
        End Get
        Set(Value As String)
            m_Prov = Value
        End Set
    End Property
    Public Property _Postal() As String
        Get
            ' Stored exactly as read, with no change to letter case or spacing. Two rows whose
            ' values differ only in spacing therefore hold different values here and compare as
            ' different.
            Return m_Postal
        End Get
        Set(Value As String)
            m_Postal = Value
        End Set
    End Property
    Public Property _Country() As String
        Get
            ' Index 14, the last field of the address block. The amounts begin right after it,
            ' with _Super at index 15.
            Return m_Country
        End Get
        Set(Value As String)
            m_Country = Value
        End Set
    End Property
    ''' <summary>
    ''' Amounts are Decimal, so cents add up exactly. For example, 0.10 added three times gives
    ''' 0.30, where Double arithmetic gives 0.30000000000000004.
    ''' </summary>
    Public Property _Super() As Decimal
        Get
            ' CDec applies no rounding to cents, so a row value of 10.005 stays 10.005 here and in
            ' the recorded original. Any rounding has to be done by whatever code consumes the
            ' amount.
            Return m_Super
        End Get
        Set(Value As Decimal)
            m_Super = Value
        End Set
    End Property
    Public Property _LumpSum() As Decimal
        Get
            ' A negative amount such as -25.00 passes the setter and the load unchanged, because
            ' this class enforces no rule on the sign of an amount.
            Return m_LumpSum
        End Get
        Set(Value As Decimal)
            m_LumpSum = Value
        End Set
    End Property
    Public Property _Self() As Decimal
        Get
            ' Unlike the text fields, an amount can never carry over from an earlier row. The load
            ' always either assigns it or throws, so after a successful load it reflects the
            ' current row.
            Return m_Self
        End Get
        Set(Value As Decimal)
            m_Self = Value
        End Set
    End Property
    Public Property _Tax() As Decimal
        Get
            ' Decimal keeps the scale a value arrives with. For example, 100 and 100.00 compare
            ' equal here but produce different text when formatted with ToString.
            Return m_Tax
        End Get
        Set(Value As Decimal)
            m_Tax = Value
        End Set
    End Property
    Public Property _Annuities() As Decimal
        Get
            Return m_Annuities
        End Get
        Set(Value As Decimal)
            m_Annuities = Value
        End Set
    End Property
    Public Property _Retiring() As Decimal
        Get
            ' _Retiring, _RetiringNon, _RetiringSI and _RetiringNonSI are four separate fields
            ' with separate columns and keys. The class keeps no total across them, so any sum has
            ' to be computed by the caller.
            Return m_Retiring
        End Get
        Set(Value As Decimal)
            m_Retiring = Value
        End Set
    End Property
    Public Property _Other() As Decimal
        Get
            ' Separate from the twelve _OtherAmtN fields further down. This one has its own
            ' column, "Other", and its own key, "_Other", at index 21 of the original-values list.
            Return m_Other
        End Get
        Set(Value As Decimal)
            m_Other = Value
        End Set
    End Property
    Public Property _Patronage() As Decimal
        Get
            Return m_Patronage
        End Get
        Set(Value As Decimal)
            m_Patronage = Value
        End Set
    End Property
    Public Property _Past() As Decimal
        Get
            Return m_Past
        End Get
        Set(Value As Decimal)
            m_Past = Value
        End Set
    End Property
    Public Property _Pension() As Decimal
        Get
            ' Holds an amount, while _PensionNo next to it holds text. The load reads them back to
            ' back: the amount at index 24 with no NULL guard, and the number at index 25 with
            ' one.
            Return m_Pension
        End Get
        Set(Value As Decimal)
            m_Pension = Value
        End Set
    End Property
    Public Property _PensionNo() As String
        Get
            ' Kept as text, so letters or separators in the number load exactly as written. A NULL
            ' column keeps the field's earlier content instead of clearing it.
            Return m_PensionNo
        End Get
        Set(Value As String)
            m_PensionNo = Value
        End Set
    End Property
    Public Property _Charitable() As Decimal
        Get
            ' Read with CDec between the text fields _PensionNo and _SIN. A NULL amount here stops
            ' the load before _SIN is reached, leaving _SIN with whatever it held before the call.
            Return m_Charitable
        End Get
        Set(Value As Decimal)
            m_Charitable = Value
        End Set
    End Property
    ''' <summary>
    ''' The number is held as text, so any leading zeros in the stored value are kept. They would be
    ''' lost if the field were numeric.
    ''' </summary>
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(Value As String)
            m_SIN = Value
        End Set
    End Property
    Public Property _FNoteCode() As String
        Get
            ' Tied to _FNoteDesc only by name. The two are read far apart, at indexes 28 and 59,
            ' and nothing here checks that a code has a matching description.
            Return m_FNoteCode
        End Get
        Set(Value As String)
            m_FNoteCode = Value
        End Set
    End Property
    Public Property _RecipientNo() As String
        Get
            ' NULL-guarded text at index 29. Like the other text fields, it is "" after a reset
            ' and is never checked for format or length.
            Return m_RecipientNo
        End Get
        Set(Value As String)
            m_RecipientNo = Value
        End Set
    End Property
    Public Property _Box16Code() As String
        Get
            ' The _BoxNNCode fields are free text. None is checked against the amount read beside
            ' it, so a code can be set while its amount is 0, or an amount set while its code is
            ' "".
            Return m_Box16Code
        End Get
        Set(Value As String)
            m_Box16Code = Value
        End Set
    End Property
    Public Property _UnregPen() As Decimal
        Get
            Return m_UnregPen
        End Get
        Set(Value As Decimal)
            m_UnregPen = Value
        End Set
    End Property
    Public Property _SIPension() As Decimal
        Get
            ' Index 32. _UnregPen and _SIPension are read back to back, so a NULL in the first
            ' stops the load before the second is reached and _SIPension keeps its earlier value.
            Return m_SIPension
        End Get
        Set(Value As Decimal)
            m_SIPension = Value
        End Set
    End Property
    Public Property _Box18Code() As String
        Get
            Return m_Box18Code
        End Get
        Set(Value As String)
            m_Box18Code = Value
        End Set
    End Property
    Public Property _LumpSumAcc() As Decimal
        Get
            ' _LumpSumAcc through _LumpSumNoTrans are seven amounts read one after another at
            ' indexes 34 to 40, each with no NULL guard. The class keeps no link between them and
            ' _LumpSum.
            Return m_LumpSumAcc
        End Get
        Set(Value As Decimal)
            m_LumpSumAcc = Value
        End Set
    End Property
    Public Property _LumpSumSI() As Decimal
        Get
            Return m_LumpSumSI
        End Get
        Set(Value As Decimal)
            m_LumpSumSI = Value
        End Set
    End Property
    Public Property _LumpSumRPP() As Decimal
        Get
            Return m_LumpSumRPP
        End Get
        Set(Value As Decimal)
            m_LumpSumRPP = Value
        End Set
    End Property
    Public Property _LumpSumDPSP() As Decimal
        Get
            Return m_LumpSumDPSP
        End Get
        Set(Value As Decimal)
            m_LumpSumDPSP = Value
        End Set
    End Property
    Public Property _LumpSumNonRes() As Decimal
        Get
            Return m_LumpSumNonRes
        End Get
        Set(Value As Decimal)
            m_LumpSumNonRes = Value
        End Set
    End Property
    Public Property _LumpSumUnreg() As Decimal
        Get
            Return m_LumpSumUnreg
        End Get
        Set(Value As Decimal)
            m_LumpSumUnreg = Value
        End Set
    End Property
    Public Property _LumpSumNoTrans() As Decimal
        Get
            Return m_LumpSumNoTrans
        End Get
        Set(Value As Decimal)
            m_LumpSumNoTrans = Value
        End Set
    End Property
    Public Property _Box24Code() As String
        Get
            Return m_Box24Code
        End Get
        Set(Value As String)
            m_Box24Code = Value
        End Set
    End Property
    Public Property _DPSPAnnuity() As Decimal
        Get
            Return m_DPSPAnnuity
        End Get
        Set(Value As Decimal)
            m_DPSPAnnuity = Value
        End Set
    End Property
    Public Property _IAACAnnuity() As Decimal
        Get
            Return m_IAACAnnuity
        End Get
        Set(Value As Decimal)
            m_IAACAnnuity = Value
        End Set
    End Property
    Public Property _Box26Code() As String
        Get
            Return m_Box26Code
        End Get
        Set(Value As String)
            m_Box26Code = Value
        End Set
    End Property
    Public Property _RetiringNon() As Decimal
        Get
            Return m_RetiringNon
        End Get
        Set(Value As Decimal)
            m_RetiringNon = Value
        End Set
    End Property
    Public Property _RetiringSI() As Decimal
        Get
            Return m_RetiringSI
        End Get
        Set(Value As Decimal)
            m_RetiringSI = Value
        End Set
    End Property
    Public Property _Box28Code() As String
        Get
            Return m_Box28Code
        End Get
        Set(Value As String)
            m_Box28Code = Value
        End Set
    End Property
    Public Property _OtherSI() As Decimal
        Get
            Return m_OtherSI
        End Get
        Set(Value As Decimal)
            m_OtherSI = Value
        End Set
    End Property
    Public Property _OtherDPSP() As Decimal
        Get
            Return m_OtherDPSP
        End Get
        Set(Value As Decimal)
            m_OtherDPSP = Value
        End Set
    End Property
    Public Property _BoardSite() As Decimal
        Get
            Return m_BoardSite
        End Get
        Set(Value As Decimal)
            m_BoardSite = Value
        End Set
    End Property
    Public Property _MedTravel() As Decimal
        Get
            Return m_MedTravel
        End Get
        Set(Value As Decimal)
            m_MedTravel = Value
        End Set
    End Property
    Public Property _LoanBenefit() As Decimal
        Get
            Return m_LoanBenefit
        End Get
        Set(Value As Decimal)
            m_LoanBenefit = Value
        End Set
    End Property
    Public Property _MedBenefit() As Decimal
        Get
            Return m_MedBenefit
        End Get
        Set(Value As Decimal)
            m_MedBenefit = Value
        End Set
    End Property
    Public Property _Research() As Decimal
        Get
            Return m_Research
        End Get
        Set(Value As Decimal)
            m_Research = Value
        End Set
    End Property
    Public Property _Scholarship() As Decimal
        Get
            Return m_Scholarship
        End Get
        Set(Value As Decimal)
            m_Scholarship = Value
        End Set
    End Property
    Public Property _WageLoss() As Decimal
        Get
            Return m_WageLoss
        End Get
        Set(Value As Decimal)
            m_WageLoss = Value
        End Set
    End Property
    Public Property _DeathBenefit() As Decimal
        Get
            Return m_DeathBenefit
        End Get
        Set(Value As Decimal)
            m_DeathBenefit = Value
        End Set
    End Property
    Public Property _RPPPre1990() As Decimal
        Get
            Return m_RPPPre1990
        End Get
        Set(Value As Decimal)
            m_RPPPre1990 = Value
        End Set
    End Property
    Public Property _FNoteDesc() As String
        Get
            Return m_FNoteDesc
        End Get
        Set(Value As String)
            m_FNoteDesc = Value
        End Set
    End Property
    Public Property _RecBN() As String
        Get
            Return m_RecBN
        End Get
        Set(Value As String)
            m_RecBN = Value
        End Set
    End Property
    Public Property _CorpName1() As String
        Get
            ' _CorpName1 and _CorpName2 are two separate text fields. The class never joins them,
            ' so any display that needs both lines has to combine them itself.
            Return m_CorpName1
        End Get
        Set(Value As String)
            m_CorpName1 = Value
        End Set
    End Property
    Public Property _CorpName2() As String
        Get
            Return m_CorpName2
        End Get
        Set(Value As String)
            m_CorpName2 = Value
        End Set
    End Property
    Public Property _Box27Code() As String
        Get
            Return m_Box27Code
        End Get
        Set(Value As String)
            m_Box27Code = Value
        End Set
    End Property
    Public Property _RetiringNonSI() As Decimal
        Get
            Return m_RetiringNonSI
        End Get
        Set(Value As Decimal)
            m_RetiringNonSI = Value
        End Set
    End Property
    Public Property _Disability() As Decimal
        Get
            ' Distinct from _RegisteredDisability further down. The two have separate columns,
            ' keys and list indexes, 65 and 80, and this class never combines them.
            Return m_Disability
        End Get
        Set(Value As Decimal)
            m_Disability = Value
        End Set
    End Property
    Public Property _Box32Code() As String
        Get
            Return m_Box32Code
        End Get
        Set(Value As String)
            m_Box32Code = Value
        End Set
    End Property
    Public Property _RESPAccum() As Decimal
        Get
            Return m_RESPAccum
        End Get
        Set(Value As Decimal)
            m_RESPAccum = Value
        End Set
    End Property
    Public Property _Box40Code() As String
        Get
            Return m_Box40Code
        End Get
        Set(Value As String)
            m_Box40Code = Value
        End Set
    End Property
    Public Property _RESPEd() As Decimal
        Get
            Return m_RESPEd
        End Get
        Set(Value As Decimal)
            m_RESPEd = Value
        End Set
    End Property
    Public Property _GroupTermLife() As Decimal
        Get
            Return m_GroupTermLife
        End Get
        Set(Value As Decimal)
            m_GroupTermLife = Value
        End Set
    End Property
    Public Property _VeteransBenefit() As Decimal
        Get
            Return m_VeteransBenefit
        End Get
        Set(Value As Decimal)
            m_VeteransBenefit = Value
        End Set
    End Property
    Public Property _TaxDefPatDividends() As Decimal
        Get
            Return m_TaxDefPatDividends
        End Get
        Set(Value As Decimal)
            m_TaxDefPatDividends = Value
        End Set
    End Property
    ''' <summary>
    ''' After InitFields this is False, because Nothing assigned to a Boolean is False. A freshly
    ''' initialised slip is therefore inactive until it is set or loaded.
    ''' </summary>
    Public Property _IsActive() As Boolean
        Get
            ' Loaded at index 73 through CBool. It is the first of three flags read that way; the
            ' other two are _OkToEmailSlip at index 86 and _IsSelected at index 89.
            Return m_IsActive
        End Get
        Set(Value As Boolean)
            m_IsActive = Value
        End Set
    End Property
    Public Property _SlipStatus() As String
        Get
            ' _SlipStatus and _SlipStatusText are separate columns and keys, at indexes 74 and 76.
            ' Setting one leaves the other unchanged, so the two can disagree.
            Return m_SlipStatus
        End Get
        Set(Value As String)
            m_SlipStatus = Value
        End Set
    End Property
    Public Property _ApprenticeshipIncentive() As Decimal
        Get
            ' Index 75, an unguarded amount read between the two text fields _SlipStatus and
            ' _SlipStatusText. A NULL here stops the load before _SlipStatusText is read.
            Return m_ApprenticeshipIncentive
        End Get
        Set(Value As Decimal)
            m_ApprenticeshipIncentive = Value
        End Set
    End Property
    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(Value As String)
            m_SlipStatusText = Value
        End Set
    End Property
    Public Property _Name1ToPrint() As String
        Get
            ' Held independently of _FirstName, _LastName and the corporate names. The class does
            ' not derive it from them, so it changes only when set directly or loaded from its own
            ' column.
            Return m_Name1ToPrint
        End Get
        Set(Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property
    Public Property _Name2ToPrint() As String
        Get
            Return m_Name2ToPrint
        End Get
        Set(Value As String)
            m_Name2ToPrint = Value
        End Set
    End Property
    Public Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(Value As String)
            m_TextAtTop = Value
        End Set
    End Property
    Public Property _RegisteredDisability() As Decimal
        Get
            Return m_RegisteredDisability
        End Get
        Set(Value As Decimal)
            m_RegisteredDisability = Value
        End Set
    End Property
    Public Property _WageEarnerProtection() As Decimal
        Get
            Return m_WageEarnerProtection
        End Get
        Set(Value As Decimal)
            m_WageEarnerProtection = Value
        End Set
    End Property
    Public Property _VariablePension() As Decimal
        Get
            ' Index 82, the last of three amounts that start with _RegisteredDisability at 80. The
            ' three text fields _SlipGuid, _PdfFilename and _EmailAddress are read right after it.
            Return m_VariablePension
        End Get
        Set(Value As Decimal)
            m_VariablePension = Value
        End Set
    End Property
    Public Property _SlipGuid() As String
        Get
            ' Held as a String, so the class neither parses nor checks the text. The "" left by
            ' InitFields is stored and recorded like any other value.
            Return m_SlipGuid
        End Get
        Set(Value As String)
            m_SlipGuid = Value
        End Set
    End Property
    Public Property _PdfFilename() As String
        Get
            ' Only text. Nothing in this class checks the path, opens the file or confirms that it
            ' exists.
            Return m_PdfFilename
        End Get
        Set(Value As String)
            m_PdfFilename = Value
        End Set
    End Property
    Public Property _EmailAddress() As String
        Get
            ' Not checked for format. Any text, including "", is stored by the setter and by the
            ' load.
            Return m_EmailAddress
        End Get
        Set(Value As String)
            m_EmailAddress = Value
        End Set
    End Property
    ''' <summary>
    ''' This flag and _EmailAddress are independent fields. Nothing in this class stops the flag
    ''' being True while the address is empty.
    ''' </summary>
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
    End Property
    Public Property _EmailStatus() As String
        Get
            ' NULL-guarded text at index 87, read right after the CBool of OkToEmailSlip and
            ' before the TFSATaxAmount amount.
            Return m_EmailStatus
        End Get
        Set(Value As String)
            m_EmailStatus = Value
        End Set
    End Property
    Public Property _TFSATaxAmount() As Decimal
        Get
            Return m_TFSATaxAmount
        End Get
        Set(Value As Decimal)
            m_TFSATaxAmount = Value
        End Set
    End Property
    Public Property _IsSelected() As Boolean
        Get
            ' Loaded from the row and recorded as an original at index 89. Ticking or clearing it
            ' on a loaded object therefore makes the current value differ from the value in the
            ' row.
            Return m_IsSelected
        End Get
        Set(Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property
    Public Property _Fees() As Decimal
        Get
            ' An amount with its own column and key. The class never adds it to or subtracts it
            ' from any other amount, so any net figure has to be worked out by the caller.
            Return m_Fees
        End Get
        Set(Value As Decimal)
            m_Fees = Value
        End Set
    End Property
    Public Property _RESPPaymentsOther() As Decimal
        Get
            Return m_RESPPaymentsOther
        End Get
        Set(Value As Decimal)
            m_RESPPaymentsOther = Value
        End Set
    End Property
    Public Property _RecipientPaidHealthPlans() As Decimal
        Get
            Return m_RecipientPaidHealthPlans
        End Get
        Set(Value As Decimal)
            m_RecipientPaidHealthPlans = Value
        End Set
    End Property
    Public Property _LabourAdjustmentBenefits() As Decimal
        Get
            Return m_LabourAdjustmentBenefits
        End Get
        Set(Value As Decimal)
            m_LabourAdjustmentBenefits = Value
        End Set
    End Property
    Public Property _SUBPQualified() As Decimal
        Get
            Return m_SUBPQualified
        End Get
        Set(Value As Decimal)
            m_SUBPQualified = Value
        End Set
    End Property
    Public Property _CashAward() As Decimal
        Get
            Return m_CashAward
        End Get
        Set(Value As Decimal)
            m_CashAward = Value
        End Set
    End Property
    Public Property _Bankruptcy() As Decimal
        Get
            ' Index 96, the last plain amount before the code and amount pairs begin at index 97.
            Return m_Bankruptcy
        End Get
        Set(Value As Decimal)
            m_Bankruptcy = Value
        End Set
    End Property
    ''' <summary>
    ''' The twelve _OtherCodeN/_OtherAmtN properties form pairs by their shared number. This class
    ''' neither links nor checks a code against its amount; each member is stored on its own.
    ''' </summary>
    Public Property _OtherCode1() As String
        Get
            Return m_OtherCode1
        End Get
        Set(Value As String)
            m_OtherCode1 = Value
        End Set
    End Property
    Public Property _OtherAmt1() As Decimal
        Get
            ' In the original-values list, code N sits at index 95 + 2N and amount N at 96 + 2N.
            ' For N = 1 that gives 97 and 98, and for N = 12 it gives 119 and 120.
            Return m_OtherAmt1
        End Get
        Set(Value As Decimal)
            m_OtherAmt1 = Value
        End Set
    End Property
    Public Property _OtherCode2() As String
        Get
            ' A NULL code column keeps the earlier text, while its amount is always overwritten.
            ' On a reused object without a reset, a stale code can therefore sit beside a fresh
            ' amount.
            Return m_OtherCode2
        End Get
        Set(Value As String)
            m_OtherCode2 = Value
        End Set
    End Property
    Public Property _OtherAmt2() As Decimal
        Get
            Return m_OtherAmt2
        End Get
        Set(Value As Decimal)
            m_OtherAmt2 = Value
        End Set
    End Property
    Public Property _OtherCode3() As String
        Get
            Return m_OtherCode3
        End Get
        Set(Value As String)
            m_OtherCode3 = Value
        End Set
    End Property
    Public Property _OtherAmt3() As Decimal
        Get
            Return m_OtherAmt3
        End Get
        Set(Value As Decimal)
            m_OtherAmt3 = Value
        End Set
    End Property
    Public Property _OtherCode4() As String
        Get
            Return m_OtherCode4
        End Get
        Set(Value As String)
            m_OtherCode4 = Value
        End Set
    End Property
    Public Property _OtherAmt4() As Decimal
        Get
            Return m_OtherAmt4
        End Get
        Set(Value As Decimal)
            m_OtherAmt4 = Value
        End Set
    End Property
    Public Property _OtherCode5() As String
        Get
            Return m_OtherCode5
        End Get
        Set(Value As String)
            m_OtherCode5 = Value
        End Set
    End Property
    Public Property _OtherAmt5() As Decimal
        Get
            Return m_OtherAmt5
        End Get
        Set(Value As Decimal)
            m_OtherAmt5 = Value
        End Set
    End Property
    Public Property _OtherCode6() As String
        Get
            Return m_OtherCode6
        End Get
        Set(Value As String)
            m_OtherCode6 = Value
        End Set
    End Property
    Public Property _OtherAmt6() As Decimal
        Get
            Return m_OtherAmt6
        End Get
        Set(Value As Decimal)
            m_OtherAmt6 = Value
        End Set
    End Property
    Public Property _OtherCode7() As String
        Get
            Return m_OtherCode7
        End Get
        Set(Value As String)
            m_OtherCode7 = Value
        End Set
    End Property
    Public Property _OtherAmt7() As Decimal
        Get
            Return m_OtherAmt7
        End Get
        Set(Value As Decimal)
            m_OtherAmt7 = Value
        End Set
    End Property
    Public Property _OtherCode8() As String
        Get
            Return m_OtherCode8
        End Get
        Set(Value As String)
            m_OtherCode8 = Value
        End Set
    End Property
    Public Property _OtherAmt8() As Decimal
        Get
            Return m_OtherAmt8
        End Get
        Set(Value As Decimal)
            m_OtherAmt8 = Value
        End Set
    End Property
    Public Property _OtherCode9() As String
        Get
            Return m_OtherCode9
        End Get
        Set(Value As String)
            m_OtherCode9 = Value
        End Set
    End Property
    Public Property _OtherAmt9() As Decimal
        Get
            Return m_OtherAmt9
        End Get
        Set(Value As Decimal)
            m_OtherAmt9 = Value
        End Set
    End Property
    Public Property _OtherCode10() As String
        Get
            Return m_OtherCode10
        End Get
        Set(Value As String)
            m_OtherCode10 = Value
        End Set
    End Property
    Public Property _OtherAmt10() As Decimal
        Get
            Return m_OtherAmt10
        End Get
        Set(Value As Decimal)
            m_OtherAmt10 = Value
        End Set
    End Property
    Public Property _OtherCode11() As String
        Get
            Return m_OtherCode11
        End Get
        Set(Value As String)
            m_OtherCode11 = Value
        End Set
    End Property
    Public Property _OtherAmt11() As Decimal
        Get
            Return m_OtherAmt11
        End Get
        Set(Value As Decimal)
            m_OtherAmt11 = Value
        End Set
    End Property
    Public Property _OtherCode12() As String
        Get
            Return m_OtherCode12
        End Get
        Set(Value As String)
            m_OtherCode12 = Value
        End Set
    End Property
    Public Property _OtherAmt12() As Decimal
        Get
            ' The last property of the class. Like _OtherAmt1 to _OtherAmt11, it is reset to 0 by
            ' InitFields and must be non-NULL in the row for the load to finish.
            Return m_OtherAmt12
        End Get
        Set(Value As Decimal)
            m_OtherAmt12 = Value
        End Set
    End Property
    '-----*****T4A_Slip_Fields_Property_End*****----- Do not modify this line

    '-----*****T4A_Slip_Fields_Field_Start*****----- Do not modify this line
    Private m_T4A_ID As Integer
    ''' <summary>
    ''' The declarations follow the same order as the properties, InitFields and the load routine.
    ''' Keeping all four in step makes an added column easy to place in each.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Integer fields start at 0 when the object is built, so they already hold what InitFields
    ''' assigns before it runs.
    ''' </summary>
    Private m_SlipNum As Integer
    ''' <summary>
    ''' String fields start as Nothing when the object is built and become "" only once InitFields
    ''' runs. A property read before InitFields or a load can therefore return Nothing.
    ''' </summary>
    Private m_OverRides As String
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    Private m_TInitial As String
    Private m_Year As Integer
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    ''' <summary>
    ''' Decimal fields start at 0D on construction, the same value InitFields assigns to them.
    ''' </summary>
    Private m_Super As Decimal
    Private m_LumpSum As Decimal
    Private m_Self As Decimal
    Private m_Tax As Decimal
    Private m_Annuities As Decimal
    Private m_Retiring As Decimal
    Private m_Other As Decimal
    Private m_Patronage As Decimal
    Private m_Past As Decimal
    Private m_Pension As Decimal
    Private m_PensionNo As String
    Private m_Charitable As Decimal
    Private m_SIN As String
    Private m_FNoteCode As String
    Private m_RecipientNo As String
    Private m_Box16Code As String
    Private m_UnregPen As Decimal
    Private m_SIPension As Decimal
    Private m_Box18Code As String
    Private m_LumpSumAcc As Decimal
    Private m_LumpSumSI As Decimal
    Private m_LumpSumRPP As Decimal
    Private m_LumpSumDPSP As Decimal
    Private m_LumpSumNonRes As Decimal
    Private m_LumpSumUnreg As Decimal
    Private m_LumpSumNoTrans As Decimal
    Private m_Box24Code As String
    Private m_DPSPAnnuity As Decimal
    Private m_IAACAnnuity As Decimal
    Private m_Box26Code As String
    Private m_RetiringNon As Decimal
    Private m_RetiringSI As Decimal
    Private m_Box28Code As String
    Private m_OtherSI As Decimal
    Private m_OtherDPSP As Decimal
    Private m_BoardSite As Decimal
    Private m_MedTravel As Decimal
    Private m_LoanBenefit As Decimal
    Private m_MedBenefit As Decimal
    Private m_Research As Decimal
    Private m_Scholarship As Decimal
    Private m_WageLoss As Decimal
    Private m_DeathBenefit As Decimal
    Private m_RPPPre1990 As Decimal
    Private m_FNoteDesc As String
    Private m_RecBN As String
    Private m_CorpName1 As String
    Private m_CorpName2 As String
    Private m_Box27Code As String
    Private m_RetiringNonSI As Decimal
    Private m_Disability As Decimal
    Private m_Box32Code As String
    Private m_RESPAccum As Decimal
    Private m_Box40Code As String
    Private m_RESPEd As Decimal
    Private m_GroupTermLife As Decimal
    Private m_VeteransBenefit As Decimal
    Private m_TaxDefPatDividends As Decimal
    ''' <summary>
    ''' Boolean fields start False on construction, and InitFields repeats that by assigning
    ''' Nothing.
    ''' </summary>
    Private m_IsActive As Boolean
    Private m_SlipStatus As String
    Private m_ApprenticeshipIncentive As Decimal
    Private m_SlipStatusText As String
    Private m_Name1ToPrint As String
    Private m_Name2ToPrint As String
    Private m_TextAtTop As String
    Private m_RegisteredDisability As Decimal
    Private m_WageEarnerProtection As Decimal
    Private m_VariablePension As Decimal
    Private m_SlipGuid As String
    Private m_PdfFilename As String
    Private m_EmailAddress As String
    Private m_OkToEmailSlip As Boolean
    Private m_EmailStatus As String
    Private m_TFSATaxAmount As Decimal
    Private m_IsSelected As Boolean
    Private m_Fees As Decimal
    Private m_RESPPaymentsOther As Decimal
    Private m_RecipientPaidHealthPlans As Decimal
    Private m_LabourAdjustmentBenefits As Decimal
    Private m_SUBPQualified As Decimal
    Private m_CashAward As Decimal
    Private m_Bankruptcy As Decimal
    ''' <summary>
    ''' The pair fields alternate code then amount, the same order in which the load reads them and
    ''' records their originals.
    ''' </summary>
    Private m_OtherCode1 As String
    Private m_OtherAmt1 As Decimal
    Private m_OtherCode2 As String
    Private m_OtherAmt2 As Decimal
    Private m_OtherCode3 As String
    Private m_OtherAmt3 As Decimal
    Private m_OtherCode4 As String
    Private m_OtherAmt4 As Decimal
    Private m_OtherCode5 As String
    Private m_OtherAmt5 As Decimal
    Private m_OtherCode6 As String
    Private m_OtherAmt6 As Decimal
    Private m_OtherCode7 As String
    Private m_OtherAmt7 As Decimal
    Private m_OtherCode8 As String
    Private m_OtherAmt8 As Decimal
    Private m_OtherCode9 As String
    Private m_OtherAmt9 As Decimal
    Private m_OtherCode10 As String
    Private m_OtherAmt10 As Decimal
    Private m_OtherCode11 As String
    Private m_OtherAmt11 As Decimal
    Private m_OtherCode12 As String
    Private m_OtherAmt12 As Decimal
    '-----*****T4A_Slip_Fields_Field_End*****----- Do not modify this line

    '-----*****T4A_Slip_Fields_InitFields_Start*****----- Do not modify this line
    Friend Overloads Sub InitFields()
        ' Friend limits callers to this assembly. The method only assigns fields and never touches
        ' an original-values list, so resetting an object leaves alone any originals that an
        ' earlier load recorded into a caller's list.
        m_T4A_ID = 0
        ' Clearing the company along with the slip fields means a reset object holds no company
        ' number until one is set or loaded.
        m_CompanyNumber = ""
        ' Text fields reset to "" rather than Nothing, and numbers reset to zero. If this runs
        ' before a load, a NULL text column leaves "" in the field instead of Nothing.
        m_SlipNum = 0
        ' Each text field is reset to "" so that members such as Length work before any load.
        ' "".Length gives 0, whereas calling Length on Nothing throws NullReferenceException.
        m_OverRides = ""
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        m_TInitial = ""
        ' Zero is the reset year. A successful load always replaces it, because Year is read
        ' without a NULL guard and is therefore always assigned when the read succeeds.
        m_Year = 0
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        ' The literal 0.0 is a Double converted to Decimal zero. The stored value is exactly 0D.
        m_Super = 0.0
        m_LumpSum = 0.0
        m_Self = 0.0
        m_Tax = 0.0
        m_Annuities = 0.0
        m_Retiring = 0.0
        m_Other = 0.0
        m_Patronage = 0.0
        m_Past = 0.0
        m_Pension = 0.0
        m_PensionNo = ""
        m_Charitable = 0.0
        ' Resetting the SIN to "" here is what keeps a NULL SIN column in the next load from
        ' showing a previous row's number.
        m_SIN = ""
        m_FNoteCode = ""
        m_RecipientNo = ""
        m_Box16Code = ""
        m_UnregPen = 0.0
        m_SIPension = 0.0
        m_Box18Code = ""
        m_LumpSumAcc = 0.0
        m_LumpSumSI = 0.0
        m_LumpSumRPP = 0.0
        m_LumpSumDPSP = 0.0
        m_LumpSumNonRes = 0.0
        m_LumpSumUnreg = 0.0
        m_LumpSumNoTrans = 0.0
        m_Box24Code = ""
        m_DPSPAnnuity = 0.0
        m_IAACAnnuity = 0.0
        m_Box26Code = ""
        m_RetiringNon = 0.0
        m_RetiringSI = 0.0
        m_Box28Code = ""
        m_OtherSI = 0.0
        m_OtherDPSP = 0.0
        m_BoardSite = 0.0
        m_MedTravel = 0.0
        m_LoanBenefit = 0.0
        m_MedBenefit = 0.0
        m_Research = 0.0
        m_Scholarship = 0.0
        m_WageLoss = 0.0
        m_DeathBenefit = 0.0
        m_RPPPre1990 = 0.0
        m_FNoteDesc = ""
        m_RecBN = ""
        m_CorpName1 = ""
        m_CorpName2 = ""
        m_Box27Code = ""
        m_RetiringNonSI = 0.0
        m_Disability = 0.0
        m_Box32Code = ""
        m_RESPAccum = 0.0
        m_Box40Code = ""
        m_RESPEd = 0.0
        m_GroupTermLife = 0.0
        m_VeteransBenefit = 0.0
        m_TaxDefPatDividends = 0.0
        ' Nothing assigned to a Boolean yields False, the same as writing False here.
        m_IsActive = Nothing
        m_SlipStatus = ""
        m_ApprenticeshipIncentive = 0.0
        m_SlipStatusText = ""
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_TextAtTop = ""
        m_RegisteredDisability = 0.0
        m_WageEarnerProtection = 0.0
        m_VariablePension = 0.0
        ' A reset slip has "" as its identifier text. A caller that needs a real value must assign
        ' one or load it from a row.
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        ' This also becomes False, so a reset slip is not marked OK to email until the flag is set
        ' or loaded.
        m_OkToEmailSlip = Nothing
        m_EmailStatus = ""
        m_TFSATaxAmount = 0.0
        ' This also becomes False, so InitFields clears any selection the object held.
        m_IsSelected = Nothing
        ' The amounts from _Fees to _Bankruptcy reset to 0 together, matching the block of seven
        ' amounts the load reads in the same order.
        m_Fees = 0.0
        m_RESPPaymentsOther = 0.0
        m_RecipientPaidHealthPlans = 0.0
        m_LabourAdjustmentBenefits = 0.0
        m_SUBPQualified = 0.0
        m_CashAward = 0.0
        m_Bankruptcy = 0.0
        ' The twelve code and amount pairs reset to "" and 0 together, so right after InitFields
        ' no pair holds a code without an amount or an amount without a code.
        m_OtherCode1 = ""
        m_OtherAmt1 = 0.0
        m_OtherCode2 = ""
        m_OtherAmt2 = 0.0
        m_OtherCode3 = ""
        m_OtherAmt3 = 0.0
        m_OtherCode4 = ""
        m_OtherAmt4 = 0.0
        m_OtherCode5 = ""
        m_OtherAmt5 = 0.0
        m_OtherCode6 = ""
        m_OtherAmt6 = 0.0
        m_OtherCode7 = ""
        m_OtherAmt7 = 0.0
        m_OtherCode8 = ""
        m_OtherAmt8 = 0.0
        m_OtherCode9 = ""
        m_OtherAmt9 = 0.0
        m_OtherCode10 = ""
        m_OtherAmt10 = 0.0
        m_OtherCode11 = ""
        m_OtherAmt11 = 0.0
        m_OtherCode12 = ""
        ' This is the last assignment. A field added to the class needs its own line here, or a
        ' reset will leave it holding whatever it held before.
        m_OtherAmt12 = 0.0
    End Sub
    '-----*****T4A_Slip_Fields_InitFields_End*****----- Do not modify this line
    '-----*****T4A_Slip_Fields_LoadFromDataReader2_Start*****----- Do not modify this line
    Friend Overloads Sub LoadFromDataReader2(dr As System.Data.IDataReader, origValues As ArrayList)
        ' The list is emptied first so it ends up describing only this row. If a column is missing
        ' or a cast throws partway through, the method stops. The list then holds entries only for
        ' the columns read so far, and the fields before that point already carry the new row's
        ' values.
        origValues.Clear()
        ' When the ID column is NULL the field keeps whatever it held before the call, and that
        ' earlier value is what gets recorded as the original.
        If Not IsDBNull(dr("T4A_ID")) Then
            ' CInt accepts any numeric column type. A value above 2,147,483,647, for example from
            ' a bigint column, raises OverflowException, and the list stays empty because Clear
            ' has already run.
            m_T4A_ID = CInt(dr("T4A_ID"))
        End If
        ' The key is "T4A_ID", with no underscore, matching the property name rather than the
        ' underscore pattern used by the later entries.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T4A_ID, "T4A_ID"))

        ' Columns are looked up by name, so their order in the query does not matter. Every name
        ' read in this method must exist in the reader, or the lookup fails.
        If Not IsDBNull(dr("CompanyNumber")) Then
            ' CStr of a numeric column gives its text form, so a company number stored as the
            ' integer 42 loads as "42".
            m_CompanyNumber = CStr(dr("CompanyNumber"))
        End If
        ' The value recorded is the field after the NULL check. For a NULL column it is the
        ' field's prior content, not DBNull.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        ' SlipNum is read without a NULL check. A NULL here makes CInt raise InvalidCastException,
        ' so the column must always hold a value. CInt also rounds half to even, so a fractional
        ' 2.5 would load as 2.
        m_SlipNum = CInt(dr("SlipNum"))
        ' From this entry on, every key is the property name with its leading underscore, not the
        ' bare column name.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

        ' Text columns are guarded against NULL. A NULL leaves the field unchanged: "" if
        ' InitFields ran first, otherwise whatever the object already held.
        If Not IsDBNull(dr("OverRides")) Then
            ' Reached only for a non-NULL column. The column is looked up by name once for the
            ' test and again here for the value.
            m_OverRides = CStr(dr("OverRides"))
        End If
        ' The entry records the field after the guard, so after InitFields a NULL OverRides column
        ' is recorded as "".
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OverRides, "_OverRides"))

        If Not IsDBNull(dr("FirstName")) Then
            m_FirstName = CStr(dr("FirstName"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))

        If Not IsDBNull(dr("LastName")) Then
            m_LastName = CStr(dr("LastName"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))

        If Not IsDBNull(dr("Initial")) Then
            m_Initial = CStr(dr("Initial"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))

        If Not IsDBNull(dr("TInitial")) Then
            m_TInitial = CStr(dr("TInitial"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TInitial, "_TInitial"))

        ' Year has no NULL guard, so a NULL Year raises InvalidCastException from CInt.
        m_Year = CInt(dr("Year"))
        ' Recorded at index 8, but only after CInt succeeds. If the Year value is NULL or exceeds
        ' 2,147,483,647, the exception leaves eight entries, indexes 0 to 7, in the list.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))

        If Not IsDBNull(dr("Address1")) Then
            m_Address1 = CStr(dr("Address1"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

        If Not IsDBNull(dr("Address2")) Then
            m_Address2 = CStr(dr("Address2"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

        If Not IsDBNull(dr("City")) Then
            m_City = CStr(dr("City"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))

        If Not IsDBNull(dr("Prov")) Then
            m_Prov = CStr(dr("Prov"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

        If Not IsDBNull(dr("Postal")) Then
            m_Postal = CStr(dr("Postal"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

        If Not IsDBNull(dr("Country")) Then
            m_Country = CStr(dr("Country"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))

        ' Amount columns have no NULL guard. CDec of DBNull raises InvalidCastException, so every
        ' amount column read below must be non-NULL in the row.
        m_Super = CDec(dr("Super"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Super, "_Super"))

        ' Each amount read is two steps, assign then record. If the CDec throws, the field keeps
        ' its old value and no entry is added for it.
        m_LumpSum = CDec(dr("LumpSum"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSum, "_LumpSum"))

        m_Self = CDec(dr("Self"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Self, "_Self"))

        m_Tax = CDec(dr("Tax"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Tax, "_Tax"))

        m_Annuities = CDec(dr("Annuities"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Annuities, "_Annuities"))

        m_Retiring = CDec(dr("Retiring"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Retiring, "_Retiring"))

        m_Other = CDec(dr("Other"))
        ' The key "_Other" is distinct from "_OtherSI", "_OtherDPSP" and every "_OtherCodeN" and
        ' "_OtherAmtN" key. A search for it must match the whole key, because a prefix match would
        ' also hit those.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Other, "_Other"))

        m_Patronage = CDec(dr("Patronage"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Patronage, "_Patronage"))

        m_Past = CDec(dr("Past"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Past, "_Past"))

        m_Pension = CDec(dr("Pension"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Pension, "_Pension"))

        If Not IsDBNull(dr("PensionNo")) Then
            ' PensionNo is the one text column between the Pension and Charitable amounts. A NULL
            ' here does not stop the load, unlike a NULL in either neighbouring amount.
            m_PensionNo = CStr(dr("PensionNo"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PensionNo, "_PensionNo"))

        m_Charitable = CDec(dr("Charitable"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Charitable, "_Charitable"))

        ' The NULL guard here keeps the prior field value when the column is empty, so a reused
        ' object can carry the previous row's value forward into this one.
        If Not IsDBNull(dr("SIN")) Then
            ' The SIN is stored as CStr returns it. No check is made here on its length or on
            ' whether it holds only digits.
            m_SIN = CStr(dr("SIN"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

        If Not IsDBNull(dr("FNoteCode")) Then
            m_FNoteCode = CStr(dr("FNoteCode"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FNoteCode, "_FNoteCode"))

        If Not IsDBNull(dr("RecipientNo")) Then
            m_RecipientNo = CStr(dr("RecipientNo"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecipientNo, "_RecipientNo"))

        If Not IsDBNull(dr("Box16Code")) Then
            m_Box16Code = CStr(dr("Box16Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box16Code, "_Box16Code"))

        ' Like the other amounts, this value must be present in the row. The same holds for every
        ' CDec read that follows.
        m_UnregPen = CDec(dr("UnregPen"))
        ' Recorded at index 31. If the UnregPen read had thrown, the list would hold 31 entries,
        ' indexes 0 to 30.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_UnregPen, "_UnregPen"))

        m_SIPension = CDec(dr("SIPension"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIPension, "_SIPension"))

        If Not IsDBNull(dr("Box18Code")) Then
            m_Box18Code = CStr(dr("Box18Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box18Code, "_Box18Code"))

        ' The seven lump-sum reads run back to back. A NULL in the first, LumpSumAcc, stops the
        ' load with entries 0 to 33 in the list and all seven lump-sum fields unchanged.
        m_LumpSumAcc = CDec(dr("LumpSumAcc"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSumAcc, "_LumpSumAcc"))

        m_LumpSumSI = CDec(dr("LumpSumSI"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSumSI, "_LumpSumSI"))

        m_LumpSumRPP = CDec(dr("LumpSumRPP"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSumRPP, "_LumpSumRPP"))

        m_LumpSumDPSP = CDec(dr("LumpSumDPSP"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSumDPSP, "_LumpSumDPSP"))

        m_LumpSumNonRes = CDec(dr("LumpSumNonRes"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSumNonRes, "_LumpSumNonRes"))

        m_LumpSumUnreg = CDec(dr("LumpSumUnreg"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSumUnreg, "_LumpSumUnreg"))

        m_LumpSumNoTrans = CDec(dr("LumpSumNoTrans"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LumpSumNoTrans, "_LumpSumNoTrans"))

        If Not IsDBNull(dr("Box24Code")) Then
            m_Box24Code = CStr(dr("Box24Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box24Code, "_Box24Code"))

        m_DPSPAnnuity = CDec(dr("DPSPAnnuity"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_DPSPAnnuity, "_DPSPAnnuity"))

        m_IAACAnnuity = CDec(dr("IAACAnnuity"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IAACAnnuity, "_IAACAnnuity"))

        If Not IsDBNull(dr("Box26Code")) Then
            m_Box26Code = CStr(dr("Box26Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box26Code, "_Box26Code"))

        m_RetiringNon = CDec(dr("RetiringNon"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RetiringNon, "_RetiringNon"))

        m_RetiringSI = CDec(dr("RetiringSI"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RetiringSI, "_RetiringSI"))

        If Not IsDBNull(dr("Box28Code")) Then
            m_Box28Code = CStr(dr("Box28Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box28Code, "_Box28Code"))

        ' OtherSI starts a run of eleven amounts, indexes 48 to 58, that ends with RPPPre1990.
        ' None is NULL-guarded, so every column in the run must be filled in the row.
        m_OtherSI = CDec(dr("OtherSI"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherSI, "_OtherSI"))

        m_OtherDPSP = CDec(dr("OtherDPSP"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherDPSP, "_OtherDPSP"))

        m_BoardSite = CDec(dr("BoardSite"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_BoardSite, "_BoardSite"))

        m_MedTravel = CDec(dr("MedTravel"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_MedTravel, "_MedTravel"))

        m_LoanBenefit = CDec(dr("LoanBenefit"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LoanBenefit, "_LoanBenefit"))

        m_MedBenefit = CDec(dr("MedBenefit"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_MedBenefit, "_MedBenefit"))

        m_Research = CDec(dr("Research"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Research, "_Research"))

        m_Scholarship = CDec(dr("Scholarship"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Scholarship, "_Scholarship"))

        m_WageLoss = CDec(dr("WageLoss"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_WageLoss, "_WageLoss"))

        m_DeathBenefit = CDec(dr("DeathBenefit"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_DeathBenefit, "_DeathBenefit"))

        m_RPPPre1990 = CDec(dr("RPPPre1990"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RPPPre1990, "_RPPPre1990"))

        ' FNoteDesc begins five NULL-guarded text reads at indexes 59 to 63, ending with
        ' Box27Code. Any of them may be NULL without stopping the load.
        If Not IsDBNull(dr("FNoteDesc")) Then
            m_FNoteDesc = CStr(dr("FNoteDesc"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FNoteDesc, "_FNoteDesc"))

        If Not IsDBNull(dr("RecBN")) Then
            m_RecBN = CStr(dr("RecBN"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecBN, "_RecBN"))

        If Not IsDBNull(dr("CorpName1")) Then
            m_CorpName1 = CStr(dr("CorpName1"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CorpName1, "_CorpName1"))

        If Not IsDBNull(dr("CorpName2")) Then
            m_CorpName2 = CStr(dr("CorpName2"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CorpName2, "_CorpName2"))

        If Not IsDBNull(dr("Box27Code")) Then
            m_Box27Code = CStr(dr("Box27Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box27Code, "_Box27Code"))

        m_RetiringNonSI = CDec(dr("RetiringNonSI"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RetiringNonSI, "_RetiringNonSI"))

        m_Disability = CDec(dr("Disability"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Disability, "_Disability"))

        If Not IsDBNull(dr("Box32Code")) Then
            m_Box32Code = CStr(dr("Box32Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box32Code, "_Box32Code"))

        m_RESPAccum = CDec(dr("RESPAccum"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RESPAccum, "_RESPAccum"))

        If Not IsDBNull(dr("Box40Code")) Then
            m_Box40Code = CStr(dr("Box40Code"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box40Code, "_Box40Code"))

        ' RESPEd, GroupTermLife, VeteransBenefit and TaxDefPatDividends are four unguarded amounts
        ' at indexes 69 to 72, read just before the IsActive flag.
        m_RESPEd = CDec(dr("RESPEd"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RESPEd, "_RESPEd"))

        m_GroupTermLife = CDec(dr("GroupTermLife"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_GroupTermLife, "_GroupTermLife"))

        m_VeteransBenefit = CDec(dr("VeteransBenefit"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_VeteransBenefit, "_VeteransBenefit"))

        m_TaxDefPatDividends = CDec(dr("TaxDefPatDividends"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxDefPatDividends, "_TaxDefPatDividends"))

        ' IsActive is read with CBool and no NULL guard. A bit column converts directly and a
        ' nonzero number converts to True, but DBNull raises InvalidCastException.
        m_IsActive = CBool(dr("IsActive"))
        ' The flag is recorded as the Boolean that CBool produced, not as the raw column value. A
        ' stored 5 is therefore recorded as True.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

        If Not IsDBNull(dr("SlipStatus")) Then
            m_SlipStatus = CStr(dr("SlipStatus"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

        m_ApprenticeshipIncentive = CDec(dr("ApprenticeshipIncentive"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ApprenticeshipIncentive, "_ApprenticeshipIncentive"))

        If Not IsDBNull(dr("SlipStatusText")) Then
            m_SlipStatusText = CStr(dr("SlipStatusText"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        If Not IsDBNull(dr("Name1ToPrint")) Then
            m_Name1ToPrint = CStr(dr("Name1ToPrint"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If Not IsDBNull(dr("Name2ToPrint")) Then
            m_Name2ToPrint = CStr(dr("Name2ToPrint"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))

        If Not IsDBNull(dr("TextAtTop")) Then
            m_TextAtTop = CStr(dr("TextAtTop"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        m_RegisteredDisability = CDec(dr("RegisteredDisability"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RegisteredDisability, "_RegisteredDisability"))

        m_WageEarnerProtection = CDec(dr("WageEarnerProtection"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_WageEarnerProtection, "_WageEarnerProtection"))

        m_VariablePension = CDec(dr("VariablePension"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_VariablePension, "_VariablePension"))

        If Not IsDBNull(dr("SlipGuid")) Then
            m_SlipGuid = CStr(dr("SlipGuid"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If Not IsDBNull(dr("PdfFilename")) Then
            m_PdfFilename = CStr(dr("PdfFilename"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailAddress")) Then
            ' EmailAddress keeps its earlier text when the column is NULL. On an object reused
            ' without InitFields, an address from a previous row can appear here beside this row's
            ' OkToEmailSlip flag.
            m_EmailAddress = CStr(dr("EmailAddress"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' Same rule as IsActive: the column must be non-NULL. Zero loads as False and any other
        ' number loads as True.
        m_OkToEmailSlip = CBool(dr("OkToEmailSlip"))
        ' OkToEmailSlip is recorded at index 86, next to EmailAddress at 85. The two come from
        ' separate columns and are never compared in this method.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If Not IsDBNull(dr("EmailStatus")) Then
            m_EmailStatus = CStr(dr("EmailStatus"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        m_TFSATaxAmount = CDec(dr("TFSATaxAmount"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TFSATaxAmount, "_TFSATaxAmount"))

        ' Same rule as IsActive: the column must be non-NULL. Zero loads as False and any other
        ' number loads as True.
        m_IsSelected = CBool(dr("IsSelected"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

        m_Fees = CDec(dr("Fees"))
        ' Fees through Bankruptcy, indexes 90 to 96, are seven unguarded amount reads. The first
        ' NULL among them stops the load before any code and amount pair is read, so all twelve
        ' pairs keep their earlier values.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Fees, "_Fees"))

        m_RESPPaymentsOther = CDec(dr("RESPPaymentsOther"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RESPPaymentsOther, "_RESPPaymentsOther"))

        m_RecipientPaidHealthPlans = CDec(dr("RecipientPaidHealthPlans"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecipientPaidHealthPlans, "_RecipientPaidHealthPlans"))

        m_LabourAdjustmentBenefits = CDec(dr("LabourAdjustmentBenefits"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LabourAdjustmentBenefits, "_LabourAdjustmentBenefits"))

        m_SUBPQualified = CDec(dr("SUBPQualified"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SUBPQualified, "_SUBPQualified"))

        m_CashAward = CDec(dr("CashAward"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CashAward, "_CashAward"))

        m_Bankruptcy = CDec(dr("Bankruptcy"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Bankruptcy, "_Bankruptcy"))

        ' Each code column may be NULL and keeps the prior field value if it is. Its paired amount
        ' column, read next, may not be NULL.
        If Not IsDBNull(dr("OtherCode1")) Then
            m_OtherCode1 = CStr(dr("OtherCode1"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode1, "_OtherCode1"))

        ' Entries are appended in read order. Adding or moving a column in this method shifts the
        ' position of every later entry in the list.
        m_OtherAmt1 = CDec(dr("OtherAmt1"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt1, "_OtherAmt1"))

        If Not IsDBNull(dr("OtherCode2")) Then
            m_OtherCode2 = CStr(dr("OtherCode2"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode2, "_OtherCode2"))

        m_OtherAmt2 = CDec(dr("OtherAmt2"))
        ' Each pair is read code first, then amount. A NULL in OtherAmt2 stops the load after
        ' OtherCode2 has already been updated, leaving pairs 3 to 12 as they were.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt2, "_OtherAmt2"))

        If Not IsDBNull(dr("OtherCode3")) Then
            m_OtherCode3 = CStr(dr("OtherCode3"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode3, "_OtherCode3"))

        m_OtherAmt3 = CDec(dr("OtherAmt3"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt3, "_OtherAmt3"))

        If Not IsDBNull(dr("OtherCode4")) Then
            m_OtherCode4 = CStr(dr("OtherCode4"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode4, "_OtherCode4"))

        m_OtherAmt4 = CDec(dr("OtherAmt4"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt4, "_OtherAmt4"))

        If Not IsDBNull(dr("OtherCode5")) Then
            m_OtherCode5 = CStr(dr("OtherCode5"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode5, "_OtherCode5"))

        m_OtherAmt5 = CDec(dr("OtherAmt5"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt5, "_OtherAmt5"))

        If Not IsDBNull(dr("OtherCode6")) Then
            m_OtherCode6 = CStr(dr("OtherCode6"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode6, "_OtherCode6"))

        m_OtherAmt6 = CDec(dr("OtherAmt6"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt6, "_OtherAmt6"))

        If Not IsDBNull(dr("OtherCode7")) Then
            m_OtherCode7 = CStr(dr("OtherCode7"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode7, "_OtherCode7"))

        m_OtherAmt7 = CDec(dr("OtherAmt7"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt7, "_OtherAmt7"))

        If Not IsDBNull(dr("OtherCode8")) Then
            m_OtherCode8 = CStr(dr("OtherCode8"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode8, "_OtherCode8"))

        m_OtherAmt8 = CDec(dr("OtherAmt8"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt8, "_OtherAmt8"))

        If Not IsDBNull(dr("OtherCode9")) Then
            m_OtherCode9 = CStr(dr("OtherCode9"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode9, "_OtherCode9"))

        m_OtherAmt9 = CDec(dr("OtherAmt9"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt9, "_OtherAmt9"))

        If Not IsDBNull(dr("OtherCode10")) Then
            m_OtherCode10 = CStr(dr("OtherCode10"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode10, "_OtherCode10"))

        m_OtherAmt10 = CDec(dr("OtherAmt10"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt10, "_OtherAmt10"))

        If Not IsDBNull(dr("OtherCode11")) Then
            m_OtherCode11 = CStr(dr("OtherCode11"))
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode11, "_OtherCode11"))

        m_OtherAmt11 = CDec(dr("OtherAmt11"))
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt11, "_OtherAmt11"))

        If Not IsDBNull(dr("OtherCode12")) Then
            m_OtherCode12 = CStr(dr("OtherCode12"))
        End If
        ' Code 12 is recorded at index 119, and only its amount remains to be read.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode12, "_OtherCode12"))

        ' This is the last column read. When a new column is added, read it and record its
        ' original value after the existing ones unless the field order elsewhere is changed to
        ' match.
        m_OtherAmt12 = CDec(dr("OtherAmt12"))
        ' This is the final entry, at index 120. Once it is added, the list holds 121 entries, one
        ' for each field of the class, in the order the fields are declared.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt12, "_OtherAmt12"))

    End Sub
    '-----*****T4A_Slip_Fields_LoadFromDataReader2_End*****----- Do not modify this line
End Class
