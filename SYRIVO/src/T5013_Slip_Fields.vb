' Carries every column of a T5013 slip row between the data reader and the slip calculations.
' LoadFromDataReader2 fills the m_ fields, and T5013Slip then reads and writes them through the
' underscore properties, many of them by name strings held in its FieldMappings. A new row is
' built by InitFields followed by T5013Slip.InitFieldsDef, which replaces several reset values; a
' reused instance needs InitFields before each load. The declarations, the reset and the load list
' the fields in the same order, which is also the order of the origValues entries.
Imports Microsoft.VisualBasic
Imports System.Collections

''' <summary>
''' This class holds one slip row as private fields behind public properties, plus one routine to
''' reset them and one to fill them from a data reader. The properties store whatever they are
''' given. The only record of the values as read is the ArrayList that LoadFromDataReader2 fills,
''' and setting a property never updates it.
''' </summary>
Public Class T5013_Slip_Fields
    Inherits Crud
	''' <summary>
	''' CompanyNumber and T5013_ID are the only fields whose properties lack the leading underscore.
	''' The names recorded for them in origValues lack it too, so renaming either property means
	''' changing its string in the load as well.
	''' </summary>
	Dim m_CompanyNumber As String
	''' <summary>
	''' InitFields does not assign this field, so a reset leaves it as it was. On a new instance it
	''' starts at 0, as every Int32 field does.
	''' </summary>
	Dim m_T5013_ID As Int32

	''' <summary>
	''' From here on, each field m_X has a property _X, the load reads column X, and its origValues
	''' entry is named _X. All four must stay in step when a field is added or renamed.
	''' </summary>
	Dim m_SlipNum As Int32
	''' <summary>
	''' T5013Slip overwrites this from IsActiveSlip on each recalculation, so a stored value
	''' reflects the last save rather than the current name and address.
	''' </summary>
	Dim m_IsActive As Boolean
	Dim m_TypeOfSlip As String
	Dim m_CountryCode As String
	''' <summary>
	''' T5013Slip's snapshot carries this value into the next new slip, along with province,
	''' country, record type and overrides.
	''' </summary>
	Dim m_MemberCode As String
	''' <summary>
	''' These two are Double, while every other quantity and amount is Decimal. They carry binary
	''' rounding, so 0.1 is not held exactly, and mixing them with Decimal figures needs an explicit
	''' conversion.
	''' </summary>
	Dim m_UnitsOwned As Double
	''' <summary>
	''' Held as a percentage, not a fraction: 25 means a quarter. T5013Slip divides it by 100 before
	''' allocating, and caps a derived share at 100.
	''' </summary>
	Dim m_PartnersShare As Double
	''' <summary>
	''' First of the seven texts whose trimmed concatenation decides whether T5013Slip treats the
	''' form as blank. It also leads the pick-list name under the PartnerID sort.
	''' </summary>
	Dim m_PartnerID As String
	''' <summary>
	''' Source of Name1ToPrint, which T5013Slip sets to the trimmed Name1. The two are stored
	''' separately and can differ until the next recalculation.
	''' </summary>
	Dim m_Name1 As String
	Dim m_Name2 As String
	Dim m_Address1 As String
	Dim m_Address2 As String
	Dim m_City As String
	Dim m_Postal As String
	''' <summary>
	''' Province and country are copied into a new slip from the last slip recalculated, and both
	''' move with T5013Slip's address copy and paste.
	''' </summary>
	Dim m_Prov As String
	Dim m_Country As String
	Dim m_ComplexSharing As String
	''' <summary>
	''' From here the figures are Decimal. InitFields sets them to 0, and the load requires a value
	''' in each column.
	''' </summary>
	Dim m_LimitedFarming As Decimal
	''' <summary>
	''' From LimitedFarming to ReturnOfCapital, each figure is named in T5013Slip's allocated
	''' mapping list and so is scaled by the share: 5,000.00 at a share of 30 becomes 1,500.00.
	''' </summary>
	Dim m_LimitedCAIS As Decimal
	Dim m_LimitedFishing As Decimal
	Dim m_LimitedBusiness As Decimal
	Dim m_LimitedAtRisk As Decimal
	Dim m_LimitedAdjustedAtRisk As Decimal
	Dim m_LimitedRental As Decimal
	Dim m_LossCarryFwd As Decimal
	Dim m_PrevLossCarryFwd As Decimal
	Dim m_ReturnOfCapital As Decimal
	''' <summary>
	''' The lettered lines repeat Text1, Text2 and Amount. The declarations fix the counts: A has 4,
	''' C 3, X 25, F 2, G 1 and B 8. Adding a line needs a field, a property, a reset and a
	''' read-and-record pair in the load.
	''' </summary>
	Dim m_A01Text1 As String
	''' <summary>
	''' The A texts take the summary's AT_GB_A texts unchanged, while each A amount is the summary
	''' amount times the share. A01 maps from AT_GB_A01_TEXT1, AT_GB_A01_TEXT2 and AT_GB_A01_AMOUNT.
	''' </summary>
	Dim m_A01Text2 As String
	Dim m_A01Amount As Decimal
	Dim m_A02Text1 As String
	Dim m_A02Text2 As String
	Dim m_A02Amount As Decimal
	Dim m_A03Text1 As String
	Dim m_A03Text2 As String
	Dim m_A03Amount As Decimal
	Dim m_A04Text1 As String
	Dim m_A04Text2 As String
	Dim m_A04Amount As Decimal
	''' <summary>
	''' NetBusiness through NetRental, GrossTotalIncome included, are each allocated by share on
	''' their own. GrossTotalIncome is scaled from the summary's figure, not summed from the slip's
	''' nets.
	''' </summary>
	Dim m_NetBusiness As Decimal
	Dim m_NetProfessional As Decimal
	Dim m_NetFarming As Decimal
	Dim m_NetFishing As Decimal
	Dim m_NetOther As Decimal
	Dim m_GrossTotalIncome As Decimal
	Dim m_NetRental As Decimal

	''' <summary>
	''' Dividends, Taxable and Credit are independent fields. A stored Taxable that disagrees with
	''' Dividends is kept as is.
	''' </summary>
	Dim m_Dividends As Decimal
	Dim m_Taxable As Decimal
	Dim m_Credit As Decimal

	''' <summary>
	''' This trio mirrors the three above. It is reset and read in the same position relative to
	''' them.
	''' </summary>
	Dim m_Dividends_E As Decimal
	Dim m_Taxable_E As Decimal
	Dim m_Credit_E As Decimal

	''' <summary>
	''' Interest, FrnDividends, BusInvestLoss and CarryingCharges are allocated by share like the
	''' income figures.
	''' </summary>
	Dim m_Interest As Decimal
	Dim m_FrnDividends As Decimal
	Dim m_BusInvestLoss As Decimal
	Dim m_CarryingCharges As Decimal
	''' <summary>
	''' The C lines map from the summary's AT_GB_C01 to AT_GB_C03: texts copied, amounts scaled.
	''' </summary>
	Dim m_C01Text1 As String
	Dim m_C01Text2 As String
	Dim m_C01Amount As Decimal
	Dim m_C02Text1 As String
	Dim m_C02Text2 As String
	Dim m_C02Amount As Decimal
	Dim m_C03Text1 As String
	Dim m_C03Text2 As String
	Dim m_C03Amount As Decimal

	''' <summary>
	''' CapGains, CapGainsRes and CCA are allocated by share.
	''' </summary>
	Dim m_CapGains As Decimal
	Dim m_CapGainsRes As Decimal
	Dim m_CCA As Decimal

	''' <summary>
	''' The summary has no X group: the X lines are fed from its D lines, so X07 takes
	''' AT_GB_D07_TEXT1, AT_GB_D07_TEXT2 and AT_GB_D07_AMOUNT.
	''' </summary>
	Dim m_X01Text1 As String
	Dim m_X01Text2 As String
	Dim m_X01Amount As Decimal
	Dim m_X02Text1 As String
	Dim m_X02Text2 As String
	Dim m_X02Amount As Decimal
	Dim m_X03Text1 As String
	Dim m_X03Text2 As String
	Dim m_X03Amount As Decimal
	Dim m_X04Text1 As String
	Dim m_X04Text2 As String
	Dim m_X04Amount As Decimal
	Dim m_X05Text1 As String
	Dim m_X05Text2 As String
	Dim m_X05Amount As Decimal
	Dim m_X06Text1 As String
	Dim m_X06Text2 As String
	Dim m_X06Amount As Decimal
	Dim m_X07Text1 As String
	Dim m_X07Text2 As String
	Dim m_X07Amount As Decimal
	Dim m_X08Text1 As String
	Dim m_X08Text2 As String
	Dim m_X08Amount As Decimal
	Dim m_X09Text1 As String
	Dim m_X09Text2 As String
	Dim m_X09Amount As Decimal
	Dim m_X10Text1 As String
	Dim m_X10Text2 As String
	Dim m_X10Amount As Decimal
	Dim m_X11Text1 As String
	Dim m_X11Text2 As String
	Dim m_X11Amount As Decimal
	Dim m_X12Text1 As String
	Dim m_X12Text2 As String
	Dim m_X12Amount As Decimal
	Dim m_X13Text1 As String
	Dim m_X13Text2 As String
	Dim m_X13Amount As Decimal
	Dim m_X14Text1 As String
	Dim m_X14Text2 As String
	Dim m_X14Amount As Decimal
	Dim m_X15Text1 As String
	Dim m_X15Text2 As String
	Dim m_X15Amount As Decimal
	Dim m_X16Text1 As String
	Dim m_X16Text2 As String
	Dim m_X16Amount As Decimal
	Dim m_X17Text1 As String
	Dim m_X17Text2 As String
	Dim m_X17Amount As Decimal
	Dim m_X18Text1 As String
	Dim m_X18Text2 As String
	Dim m_X18Amount As Decimal
	Dim m_X19Text1 As String
	Dim m_X19Text2 As String
	Dim m_X19Amount As Decimal
	Dim m_X20Text1 As String
	Dim m_X20Text2 As String
	Dim m_X20Amount As Decimal
	Dim m_X21Text1 As String
	Dim m_X21Text2 As String
	Dim m_X21Amount As Decimal
	Dim m_X22Text1 As String
	Dim m_X22Text2 As String
	Dim m_X22Amount As Decimal
	Dim m_X23Text1 As String
	Dim m_X23Text2 As String
	Dim m_X23Amount As Decimal
	Dim m_X24Text1 As String
	Dim m_X24Text2 As String
	Dim m_X24Amount As Decimal
	Dim m_X25Text1 As String
	Dim m_X25Text2 As String
	Dim m_X25Amount As Decimal
	''' <summary>
	''' The E lines differ from the other lettered groups: they have Text2 and Text3 but neither
	''' Text1 nor an Amount. All twenty are strings, so any of them may be null in the row and then
	''' keep its previous value.
	''' </summary>
	Dim m_E01Text2 As String
	Dim m_E01Text3 As String
	Dim m_E02Text2 As String
	Dim m_E02Text3 As String
	Dim m_E03Text2 As String
	Dim m_E03Text3 As String
	Dim m_E04Text2 As String
	Dim m_E04Text3 As String
	Dim m_E05Text2 As String
	Dim m_E05Text3 As String
	Dim m_E06Text2 As String
	Dim m_E06Text3 As String
	Dim m_E07Text2 As String
	Dim m_E07Text3 As String
	Dim m_E08Text2 As String
	Dim m_E08Text3 As String
	Dim m_E09Text2 As String
	Dim m_E09Text3 As String
	Dim m_E10Text2 As String
	Dim m_E10Text3 As String
	''' <summary>
	''' From RenouncedCEE to ExpensesONtaxCredit, every figure is allocated by share except
	''' AdjustedAtRiskAmt. That one is absent from T5013Slip's mapping list, so allocation leaves
	''' whatever was keyed or loaded.
	''' </summary>
	Dim m_RenouncedCEE As Decimal
	Dim m_RenouncedCDE As Decimal
	Dim m_AssistanceCEE As Decimal
	Dim m_AssistanceCDE As Decimal
	Dim m_PortionIntFreeCEE As Decimal
	Dim m_ExpensesITC As Decimal
	Dim m_PortionIntFreeITC As Decimal
	Dim m_AdjustedAtRiskAmt As Decimal
	Dim m_ExpensesBCtaxCredit As Decimal
	Dim m_ExpensesSKtaxCredit As Decimal
	Dim m_ExpensesMBtaxCredit As Decimal
	Dim m_ExpensesONtaxCredit As Decimal
	''' <summary>
	''' The F lines map from the summary's AT_GB_F01 and AT_GB_F02.
	''' </summary>
	Dim m_F01Text1 As String
	Dim m_F01Text2 As String
	Dim m_F01Amount As Decimal
	Dim m_F02Text1 As String
	Dim m_F02Text2 As String
	Dim m_F02Amount As Decimal
	''' <summary>
	''' UnitsAcquired is Decimal, unlike UnitsOwned, which is Double. Copying one into the other
	''' needs a conversion.
	''' </summary>
	Dim m_UnitsAcquired As Decimal
	''' <summary>
	''' Copied from the summary unchanged rather than scaled. T5013Slip multiplies it by
	''' UnitsAcquired to get TotalCostOfUnits.
	''' </summary>
	Dim m_CostPerUnit As Decimal
	''' <summary>
	''' TotalCostOfUnits is a stored figure. This class never multiplies UnitsAcquired by
	''' CostPerUnit.
	''' </summary>
	Dim m_TotalCostOfUnits As Decimal
	''' <summary>
	''' These three figures, like UnitsAcquired, are absent from T5013Slip's mapping list, so
	''' allocation does not write them.
	''' </summary>
	Dim m_LimitedRecourseAmounts As Decimal
	Dim m_AtRiskAdjustments As Decimal
	Dim m_OtherIndirectReductions As Decimal
	''' <summary>
	''' The single G line maps from the summary's AT_GB_G01.
	''' </summary>
	Dim m_G01Text1 As String
	Dim m_G01Text2 As String
	Dim m_G01Amount As Decimal
	''' <summary>
	''' The capital figures are six separate fields. No figure here is computed from the others, and
	''' nothing checks that they agree.
	''' </summary>
	Dim m_CapitalStart As Decimal
	Dim m_CapitalContributed As Decimal
	Dim m_OtherAdjustments As Decimal
	Dim m_IncomeAllocated As Decimal
	Dim m_Drawings As Decimal
	Dim m_CapitalEnd As Decimal

	''' <summary>
	''' In these status and control fields, NeedTotals and DoNotAllocate are Boolean and read
	''' without a null check. The string fields may be null in the row.
	''' </summary>
	Dim m_SlipStatus As String
	''' <summary>
	''' Derived by T5013Slip as Trim(Name1). It is the column the pick-list query selects, and the
	''' one it orders by under the Name sort.
	''' </summary>
	Dim m_Name1ToPrint As String
	Dim m_NeedTotals As Boolean
	''' <summary>
	''' A string carried from the last recalculated slip into new ones by T5013Slip's snapshot.
	''' </summary>
	Dim m_Overrides As String
	''' <summary>
	''' Reset to "" here. For a new row, T5013Slip's InitFieldsDef then sets "1", or the snapshot's
	''' value when one is held.
	''' </summary>
	Dim m_RecType As String
	''' <summary>
	''' Stored, yet rewritten from SlipStatus each time T5013Slip.isValid runs, so a loaded value
	''' lasts only until then.
	''' </summary>
	Dim m_SlipStatusText As String
	''' <summary>
	''' When True, T5013Slip's allocation stops after the share and income allocated are computed,
	''' and every mapped box keeps its keyed value.
	''' </summary>
	Dim m_DoNotAllocate As Boolean
	Dim m_SourceX As String
	Dim m_SourceE As String


	''' <summary>
	''' The B group is declared, reset and read after the status fields rather than beside A and C.
	''' Its origValues entries therefore come near the end of the list.
	''' </summary>
	Dim m_B01Text1 As String
	''' <summary>
	''' The B lines map from the summary's AT_GB_B01 to AT_GB_B08, with texts copied and amounts
	''' scaled by the share.
	''' </summary>
	Dim m_B01Text2 As String
	Dim m_B01Amount As Decimal
	Dim m_B02Text1 As String
	Dim m_B02Text2 As String
	Dim m_B02Amount As Decimal
	Dim m_B03Text1 As String
	Dim m_B03Text2 As String
	Dim m_B03Amount As Decimal
	Dim m_B04Text1 As String
	Dim m_B04Text2 As String
	Dim m_B04Amount As Decimal
	Dim m_B05Text1 As String
	Dim m_B05Text2 As String
	Dim m_B05Amount As Decimal
	Dim m_B06Text1 As String
	Dim m_B06Text2 As String
	Dim m_B06Amount As Decimal
	Dim m_B07Text1 As String
	Dim m_B07Text2 As String
	Dim m_B07Amount As Decimal
	Dim m_B08Text1 As String
	Dim m_B08Text2 As String
	Dim m_B08Amount As Decimal

	''' <summary>
	''' SlipGuid is held as a String, not a Guid, so no format is checked on set or on load.
	''' </summary>
	Dim m_SlipGuid As String
	Dim m_PdfFilename As String
	Dim m_EmailAddress As String
	''' <summary>
	''' OkToEmailSlip is Boolean and its column is read without a null check.
	''' </summary>
	Dim m_OkToEmailSlip As Boolean
	Dim m_EmailStatus As String

	''' <summary>
	''' This property is a plain pass-through: no trimming, null check or change flag. Setting
	''' Nothing stores Nothing, which differs from the "" that InitFields uses.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set(Value As String)
			' T5013Slip sets this from the current company in Setup and in InitFieldsDef, and the
			' pick-list SQL filters its rows on it.
			m_CompanyNumber = Value
		End Set
	End Property

	''' <summary>
	''' InitFields resets this property's field to 0.
	''' </summary>
	Public Property T5013_ID() As Int32
		Get
			Return m_T5013_ID
		End Get
		Set(Value As Int32)
			' T5013Slip names this column as its identity field and second key, and passes the
			' value with each pick-list update.
			m_T5013_ID = Value
		End Set
	End Property

	''' <summary>
	''' The remaining properties follow the same pass-through form. Setting one changes only the
	''' field; the origValues entry taken at load keeps the value as read, so after any edit the
	''' list and the fields differ.
	''' </summary>
	Public Property _SlipNum() As Int32
		Get
			Return (m_SlipNum)
		End Get
		Set(ByVal Value As Int32)
			m_SlipNum = Value
		End Set
	End Property

	Public Property _IsActive() As Boolean
		Get
			Return (m_IsActive)
		End Get
		Set(ByVal Value As Boolean)
			m_IsActive = Value
		End Set
	End Property

	Public Property _TypeOfSlip() As String
		Get
			Return (m_TypeOfSlip)
		End Get
		Set(ByVal Value As String)
			m_TypeOfSlip = Value
		End Set
	End Property

	Public Property _CountryCode() As String
		Get
			Return (m_CountryCode)
		End Get
		Set(ByVal Value As String)
			m_CountryCode = Value
		End Set
	End Property

	Public Property _MemberCode() As String
		Get
			Return (m_MemberCode)
		End Get
		Set(ByVal Value As String)
			m_MemberCode = Value
		End Set
	End Property

	''' <summary>
	''' This property accepts any Double, including fractions that Double cannot hold exactly.
	''' </summary>
	Public Property _UnitsOwned() As Double
		Get
			Return (m_UnitsOwned)
		End Get
		Set(ByVal Value As Double)
			' T5013Slip rounds this to a whole number on each recalculation: 12.5 becomes 12 and
			' 13.5 becomes 14, as Math.Round takes halves to even. Under method U it is the
			' numerator of the share.
			m_UnitsOwned = Value
		End Set
	End Property

	''' <summary>
	''' Like UnitsOwned, this is stored as Double with no range check.
	''' </summary>
	Public Property _PartnersShare() As Double
		Get
			Return (m_PartnersShare)
		End Get
		Set(ByVal Value As Double)
			' When T5013Slip derives the share it rounds to four places and caps at 100. A value
			' set directly here skips both until the next recalculation.
			m_PartnersShare = Value
		End Set
	End Property

	Public Property _PartnerID() As String
		Get
			Return (m_PartnerID)
		End Get
		Set(ByVal Value As String)
			m_PartnerID = Value
		End Set
	End Property

	Public Property _Name1() As String
		Get
			Return (m_Name1)
		End Get
		Set(ByVal Value As String)
			m_Name1 = Value
		End Set
	End Property

	Public Property _Name2() As String
		Get
			Return (m_Name2)
		End Get
		Set(ByVal Value As String)
			m_Name2 = Value
		End Set
	End Property

	Public Property _Address1() As String
		Get
			Return (m_Address1)
		End Get
		Set(ByVal Value As String)
			m_Address1 = Value
		End Set
	End Property

	Public Property _Address2() As String
		Get
			Return (m_Address2)
		End Get
		Set(ByVal Value As String)
			m_Address2 = Value
		End Set
	End Property

	Public Property _City() As String
		Get
			Return (m_City)
		End Get
		Set(ByVal Value As String)
			m_City = Value
		End Set
	End Property

	Public Property _Postal() As String
		Get
			Return (m_Postal)
		End Get
		Set(ByVal Value As String)
			m_Postal = Value
		End Set
	End Property

	Public Property _Prov() As String
		Get
			Return (m_Prov)
		End Get
		Set(ByVal Value As String)
			m_Prov = Value
		End Set
	End Property

	Public Property _Country() As String
		Get
			Return (m_Country)
		End Get
		Set(ByVal Value As String)
			m_Country = Value
		End Set
	End Property

	Public Property _ComplexSharing() As String
		Get
			Return (m_ComplexSharing)
		End Get
		Set(ByVal Value As String)
			m_ComplexSharing = Value
		End Set
	End Property

	''' <summary>
	''' T5013Slip writes this through SetValueByProperty under the string "_LimitedFarming".
	''' Renaming the property means changing that string in its mapping list as well.
	''' </summary>
	Public Property _LimitedFarming() As Decimal
		Get
			Return (m_LimitedFarming)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedFarming = Value
		End Set
	End Property

	Public Property _LimitedCAIS() As Decimal
		Get
			Return (m_LimitedCAIS)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedCAIS = Value
		End Set
	End Property

	Public Property _LimitedFishing() As Decimal
		Get
			Return (m_LimitedFishing)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedFishing = Value
		End Set
	End Property

	Public Property _LimitedBusiness() As Decimal
		Get
			Return (m_LimitedBusiness)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedBusiness = Value
		End Set
	End Property

	Public Property _LimitedAtRisk() As Decimal
		Get
			Return (m_LimitedAtRisk)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedAtRisk = Value
		End Set
	End Property

	Public Property _LimitedAdjustedAtRisk() As Decimal
		Get
			Return (m_LimitedAdjustedAtRisk)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedAdjustedAtRisk = Value
		End Set
	End Property

	Public Property _LimitedRental() As Decimal
		Get
			Return (m_LimitedRental)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedRental = Value
		End Set
	End Property

	Public Property _LossCarryFwd() As Decimal
		Get
			Return (m_LossCarryFwd)
		End Get
		Set(ByVal Value As Decimal)
			m_LossCarryFwd = Value
		End Set
	End Property

	Public Property _PrevLossCarryFwd() As Decimal
		Get
			Return (m_PrevLossCarryFwd)
		End Get
		Set(ByVal Value As Decimal)
			m_PrevLossCarryFwd = Value
		End Set
	End Property

	Public Property _ReturnOfCapital() As Decimal
		Get
			Return (m_ReturnOfCapital)
		End Get
		Set(ByVal Value As Decimal)
			m_ReturnOfCapital = Value
		End Set
	End Property

	Public Property _A01Text1() As String
		Get
			Return (m_A01Text1)
		End Get
		Set(ByVal Value As String)
			m_A01Text1 = Value
		End Set
	End Property

	Public Property _A01Text2() As String
		Get
			Return (m_A01Text2)
		End Get
		Set(ByVal Value As String)
			m_A01Text2 = Value
		End Set
	End Property

	''' <summary>
	''' Example of the allocation rule: a summary AT_GB_A01_AMOUNT of 1,000.00 at a share of 33.3333
	''' gives 333.333, stored as 333.33.
	''' </summary>
	Public Property _A01Amount() As Decimal
		Get
			Return (m_A01Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_A01Amount = Value
		End Set
	End Property

	Public Property _A02Text1() As String
		Get
			Return (m_A02Text1)
		End Get
		Set(ByVal Value As String)
			m_A02Text1 = Value
		End Set
	End Property

	Public Property _A02Text2() As String
		Get
			Return (m_A02Text2)
		End Get
		Set(ByVal Value As String)
			m_A02Text2 = Value
		End Set
	End Property

	Public Property _A02Amount() As Decimal
		Get
			Return (m_A02Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_A02Amount = Value
		End Set
	End Property

	Public Property _A03Text1() As String
		Get
			Return (m_A03Text1)
		End Get
		Set(ByVal Value As String)
			m_A03Text1 = Value
		End Set
	End Property

	Public Property _A03Text2() As String
		Get
			Return (m_A03Text2)
		End Get
		Set(ByVal Value As String)
			m_A03Text2 = Value
		End Set
	End Property

	Public Property _A03Amount() As Decimal
		Get
			Return (m_A03Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_A03Amount = Value
		End Set
	End Property

	Public Property _A04Text1() As String
		Get
			Return (m_A04Text1)
		End Get
		Set(ByVal Value As String)
			m_A04Text1 = Value
		End Set
	End Property

	Public Property _A04Text2() As String
		Get
			Return (m_A04Text2)
		End Get
		Set(ByVal Value As String)
			m_A04Text2 = Value
		End Set
	End Property

	Public Property _A04Amount() As Decimal
		Get
			Return (m_A04Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_A04Amount = Value
		End Set
	End Property

	Public Property _NetBusiness() As Decimal
		Get
			Return (m_NetBusiness)
		End Get
		Set(ByVal Value As Decimal)
			m_NetBusiness = Value
		End Set
	End Property

	Public Property _NetProfessional() As Decimal
		Get
			Return (m_NetProfessional)
		End Get
		Set(ByVal Value As Decimal)
			m_NetProfessional = Value
		End Set
	End Property

	Public Property _NetFarming() As Decimal
		Get
			Return (m_NetFarming)
		End Get
		Set(ByVal Value As Decimal)
			m_NetFarming = Value
		End Set
	End Property

	Public Property _NetFishing() As Decimal
		Get
			Return (m_NetFishing)
		End Get
		Set(ByVal Value As Decimal)
			m_NetFishing = Value
		End Set
	End Property

	Public Property _NetOther() As Decimal
		Get
			Return (m_NetOther)
		End Get
		Set(ByVal Value As Decimal)
			m_NetOther = Value
		End Set
	End Property

	Public Property _GrossTotalIncome() As Decimal
		Get
			Return (m_GrossTotalIncome)
		End Get
		Set(ByVal Value As Decimal)
			m_GrossTotalIncome = Value
		End Set
	End Property

	Public Property _NetRental() As Decimal
		Get
			Return (m_NetRental)
		End Get
		Set(ByVal Value As Decimal)
			m_NetRental = Value
		End Set
	End Property

	Public Property _Dividends() As Decimal
		Get
			Return (m_Dividends)
		End Get
		Set(ByVal Value As Decimal)
			m_Dividends = Value
		End Set
	End Property

	Public Property _Taxable() As Decimal
		Get
			Return (m_Taxable)
		End Get
		Set(ByVal Value As Decimal)
			m_Taxable = Value
		End Set
	End Property

	Public Property _Credit() As Decimal
		Get
			Return (m_Credit)
		End Get
		Set(ByVal Value As Decimal)
			m_Credit = Value
		End Set
	End Property

	Public Property _Dividends_E() As Decimal
		Get
			Return (m_Dividends_E)
		End Get
		Set(ByVal Value As Decimal)
			m_Dividends_E = Value
		End Set
	End Property

	Public Property _Taxable_E() As Decimal
		Get
			Return (m_Taxable_E)
		End Get
		Set(ByVal Value As Decimal)
			m_Taxable_E = Value
		End Set
	End Property

	Public Property _Credit_E() As Decimal
		Get
			Return (m_Credit_E)
		End Get
		Set(ByVal Value As Decimal)
			m_Credit_E = Value
		End Set
	End Property

	Public Property _Interest() As Decimal
		Get
			Return (m_Interest)
		End Get
		Set(ByVal Value As Decimal)
			m_Interest = Value
		End Set
	End Property

	Public Property _FrnDividends() As Decimal
		Get
			Return (m_FrnDividends)
		End Get
		Set(ByVal Value As Decimal)
			m_FrnDividends = Value
		End Set
	End Property

	Public Property _BusInvestLoss() As Decimal
		Get
			Return (m_BusInvestLoss)
		End Get
		Set(ByVal Value As Decimal)
			m_BusInvestLoss = Value
		End Set
	End Property

	Public Property _CarryingCharges() As Decimal
		Get
			Return (m_CarryingCharges)
		End Get
		Set(ByVal Value As Decimal)
			m_CarryingCharges = Value
		End Set
	End Property

	Public Property _C01Text1() As String
		Get
			Return (m_C01Text1)
		End Get
		Set(ByVal Value As String)
			m_C01Text1 = Value
		End Set
	End Property

	Public Property _C01Text2() As String
		Get
			Return (m_C01Text2)
		End Get
		Set(ByVal Value As String)
			m_C01Text2 = Value
		End Set
	End Property

	Public Property _C01Amount() As Decimal
		Get
			Return (m_C01Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_C01Amount = Value
		End Set
	End Property

	Public Property _C02Text1() As String
		Get
			Return (m_C02Text1)
		End Get
		Set(ByVal Value As String)
			m_C02Text1 = Value
		End Set
	End Property

	Public Property _C02Text2() As String
		Get
			Return (m_C02Text2)
		End Get
		Set(ByVal Value As String)
			m_C02Text2 = Value
		End Set
	End Property

	Public Property _C02Amount() As Decimal
		Get
			Return (m_C02Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_C02Amount = Value
		End Set
	End Property

	Public Property _C03Text1() As String
		Get
			Return (m_C03Text1)
		End Get
		Set(ByVal Value As String)
			m_C03Text1 = Value
		End Set
	End Property

	Public Property _C03Text2() As String
		Get
			Return (m_C03Text2)
		End Get
		Set(ByVal Value As String)
			m_C03Text2 = Value
		End Set
	End Property

	Public Property _C03Amount() As Decimal
		Get
			Return (m_C03Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_C03Amount = Value
		End Set
	End Property

	Public Property _CapGains() As Decimal
		Get
			Return (m_CapGains)
		End Get
		Set(ByVal Value As Decimal)
			m_CapGains = Value
		End Set
	End Property

	Public Property _CapGainsRes() As Decimal
		Get
			Return (m_CapGainsRes)
		End Get
		Set(ByVal Value As Decimal)
			m_CapGainsRes = Value
		End Set
	End Property

	Public Property _CCA() As Decimal
		Get
			Return (m_CCA)
		End Get
		Set(ByVal Value As Decimal)
			m_CCA = Value
		End Set
	End Property

	Public Property _X01Text1() As String
		Get
			Return (m_X01Text1)
		End Get
		Set(ByVal Value As String)
			m_X01Text1 = Value
		End Set
	End Property

	Public Property _X01Text2() As String
		Get
			Return (m_X01Text2)
		End Get
		Set(ByVal Value As String)
			m_X01Text2 = Value
		End Set
	End Property

	Public Property _X01Amount() As Decimal
		Get
			Return (m_X01Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X01Amount = Value
		End Set
	End Property

	Public Property _X02Text1() As String
		Get
			Return (m_X02Text1)
		End Get
		Set(ByVal Value As String)
			m_X02Text1 = Value
		End Set
	End Property

	Public Property _X02Text2() As String
		Get
			Return (m_X02Text2)
		End Get
		Set(ByVal Value As String)
			m_X02Text2 = Value
		End Set
	End Property

	Public Property _X02Amount() As Decimal
		Get
			Return (m_X02Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X02Amount = Value
		End Set
	End Property

	Public Property _X03Text1() As String
		Get
			Return (m_X03Text1)
		End Get
		Set(ByVal Value As String)
			m_X03Text1 = Value
		End Set
	End Property

	Public Property _X03Text2() As String
		Get
			Return (m_X03Text2)
		End Get
		Set(ByVal Value As String)
			m_X03Text2 = Value
		End Set
	End Property

	Public Property _X03Amount() As Decimal
		Get
			Return (m_X03Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X03Amount = Value
		End Set
	End Property

	Public Property _X04Text1() As String
		Get
			Return (m_X04Text1)
		End Get
		Set(ByVal Value As String)
			m_X04Text1 = Value
		End Set
	End Property

	Public Property _X04Text2() As String
		Get
			Return (m_X04Text2)
		End Get
		Set(ByVal Value As String)
			m_X04Text2 = Value
		End Set
	End Property

	Public Property _X04Amount() As Decimal
		Get
			Return (m_X04Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X04Amount = Value
		End Set
	End Property

	Public Property _X05Text1() As String
		Get
			Return (m_X05Text1)
		End Get
		Set(ByVal Value As String)
			m_X05Text1 = Value
		End Set
	End Property

	Public Property _X05Text2() As String
		Get
			Return (m_X05Text2)
		End Get
		Set(ByVal Value As String)
			m_X05Text2 = Value
		End Set
	End Property

	Public Property _X05Amount() As Decimal
		Get
			Return (m_X05Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X05Amount = Value
		End Set
	End Property

	Public Property _X06Text1() As String
		Get
			Return (m_X06Text1)
		End Get
		Set(ByVal Value As String)
			m_X06Text1 = Value
		End Set
	End Property

	Public Property _X06Text2() As String
		Get
			Return (m_X06Text2)
		End Get
		Set(ByVal Value As String)
			m_X06Text2 = Value
		End Set
	End Property

	Public Property _X06Amount() As Decimal
		Get
			Return (m_X06Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X06Amount = Value
		End Set
	End Property

	Public Property _X07Text1() As String
		Get
			Return (m_X07Text1)
		End Get
		Set(ByVal Value As String)
			m_X07Text1 = Value
		End Set
	End Property

	Public Property _X07Text2() As String
		Get
			Return (m_X07Text2)
		End Get
		Set(ByVal Value As String)
			m_X07Text2 = Value
		End Set
	End Property

	Public Property _X07Amount() As Decimal
		Get
			Return (m_X07Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X07Amount = Value
		End Set
	End Property

	Public Property _X08Text1() As String
		Get
			Return (m_X08Text1)
		End Get
		Set(ByVal Value As String)
			m_X08Text1 = Value
		End Set
	End Property

	Public Property _X08Text2() As String
		Get
			Return (m_X08Text2)
		End Get
		Set(ByVal Value As String)
			m_X08Text2 = Value
		End Set
	End Property

	Public Property _X08Amount() As Decimal
		Get
			Return (m_X08Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X08Amount = Value
		End Set
	End Property

	Public Property _X09Text1() As String
		Get
			Return (m_X09Text1)
		End Get
		Set(ByVal Value As String)
			m_X09Text1 = Value
		End Set
	End Property

	Public Property _X09Text2() As String
		Get
			Return (m_X09Text2)
		End Get
		Set(ByVal Value As String)
			m_X09Text2 = Value
		End Set
	End Property

	Public Property _X09Amount() As Decimal
		Get
			Return (m_X09Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X09Amount = Value
		End Set
	End Property

	Public Property _X10Text1() As String
		Get
			Return (m_X10Text1)
		End Get
		Set(ByVal Value As String)
			m_X10Text1 = Value
		End Set
	End Property

	Public Property _X10Text2() As String
		Get
			Return (m_X10Text2)
		End Get
		Set(ByVal Value As String)
			m_X10Text2 = Value
		End Set
	End Property

	Public Property _X10Amount() As Decimal
		Get
			Return (m_X10Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X10Amount = Value
		End Set
	End Property

	Public Property _X11Text1() As String
		Get
			Return (m_X11Text1)
		End Get
		Set(ByVal Value As String)
			m_X11Text1 = Value
		End Set
	End Property

	Public Property _X11Text2() As String
		Get
			Return (m_X11Text2)
		End Get
		Set(ByVal Value As String)
			m_X11Text2 = Value
		End Set
	End Property

	Public Property _X11Amount() As Decimal
		Get
			Return (m_X11Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X11Amount = Value
		End Set
	End Property

	Public Property _X12Text1() As String
		Get
			Return (m_X12Text1)
		End Get
		Set(ByVal Value As String)
			m_X12Text1 = Value
		End Set
	End Property

	Public Property _X12Text2() As String
		Get
			Return (m_X12Text2)
		End Get
		Set(ByVal Value As String)
			m_X12Text2 = Value
		End Set
	End Property

	Public Property _X12Amount() As Decimal
		Get
			Return (m_X12Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X12Amount = Value
		End Set
	End Property

	Public Property _X13Text1() As String
		Get
			Return (m_X13Text1)
		End Get
		Set(ByVal Value As String)
			m_X13Text1 = Value
		End Set
	End Property

	Public Property _X13Text2() As String
		Get
			Return (m_X13Text2)
		End Get
		Set(ByVal Value As String)
			m_X13Text2 = Value
		End Set
	End Property

	Public Property _X13Amount() As Decimal
		Get
			Return (m_X13Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X13Amount = Value
		End Set
	End Property

	Public Property _X14Text1() As String
		Get
			Return (m_X14Text1)
		End Get
		Set(ByVal Value As String)
			m_X14Text1 = Value
		End Set
	End Property

	Public Property _X14Text2() As String
		Get
			Return (m_X14Text2)
		End Get
		Set(ByVal Value As String)
			m_X14Text2 = Value
		End Set
	End Property

	Public Property _X14Amount() As Decimal
		Get
			Return (m_X14Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X14Amount = Value
		End Set
	End Property

	Public Property _X15Text1() As String
		Get
			Return (m_X15Text1)
		End Get
		Set(ByVal Value As String)
			m_X15Text1 = Value
		End Set
	End Property

	Public Property _X15Text2() As String
		Get
			Return (m_X15Text2)
		End Get
		Set(ByVal Value As String)
			m_X15Text2 = Value
		End Set
	End Property

	Public Property _X15Amount() As Decimal
		Get
			Return (m_X15Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X15Amount = Value
		End Set
	End Property

	Public Property _X16Text1() As String
		Get
			Return (m_X16Text1)
		End Get
		Set(ByVal Value As String)
			m_X16Text1 = Value
		End Set
	End Property

	Public Property _X16Text2() As String
		Get
			Return (m_X16Text2)
		End Get
		Set(ByVal Value As String)
			m_X16Text2 = Value
		End Set
	End Property

	Public Property _X16Amount() As Decimal
		Get
			Return (m_X16Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X16Amount = Value
		End Set
	End Property

	Public Property _X17Text1() As String
		Get
			Return (m_X17Text1)
		End Get
		Set(ByVal Value As String)
			m_X17Text1 = Value
		End Set
	End Property

	Public Property _X17Text2() As String
		Get
			Return (m_X17Text2)
		End Get
		Set(ByVal Value As String)
			m_X17Text2 = Value
		End Set
	End Property

	Public Property _X17Amount() As Decimal
		Get
			Return (m_X17Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X17Amount = Value
		End Set
	End Property

	Public Property _X18Text1() As String
		Get
			Return (m_X18Text1)
		End Get
		Set(ByVal Value As String)
			m_X18Text1 = Value
		End Set
	End Property

	Public Property _X18Text2() As String
		Get
			Return (m_X18Text2)
		End Get
		Set(ByVal Value As String)
			m_X18Text2 = Value
		End Set
	End Property

	Public Property _X18Amount() As Decimal
		Get
			Return (m_X18Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X18Amount = Value
		End Set
	End Property

	Public Property _X19Text1() As String
		Get
			Return (m_X19Text1)
		End Get
		Set(ByVal Value As String)
			m_X19Text1 = Value
		End Set
	End Property

	Public Property _X19Text2() As String
		Get
			Return (m_X19Text2)
		End Get
		Set(ByVal Value As String)
			m_X19Text2 = Value
		End Set
	End Property

	Public Property _X19Amount() As Decimal
		Get
			Return (m_X19Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X19Amount = Value
		End Set
	End Property

	Public Property _X20Text1() As String
		Get
			Return (m_X20Text1)
		End Get
		Set(ByVal Value As String)
			m_X20Text1 = Value
		End Set
	End Property

	Public Property _X20Text2() As String
		Get
			Return (m_X20Text2)
		End Get
		Set(ByVal Value As String)
			m_X20Text2 = Value
		End Set
	End Property

	Public Property _X20Amount() As Decimal
		Get
			Return (m_X20Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X20Amount = Value
		End Set
	End Property

	Public Property _X21Text1() As String
		Get
			Return (m_X21Text1)
		End Get
		Set(ByVal Value As String)
			m_X21Text1 = Value
		End Set
	End Property

	Public Property _X21Text2() As String
		Get
			Return (m_X21Text2)
		End Get
		Set(ByVal Value As String)
			m_X21Text2 = Value
		End Set
	End Property

	Public Property _X21Amount() As Decimal
		Get
			Return (m_X21Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X21Amount = Value
		End Set
	End Property

	Public Property _X22Text1() As String
		Get
			Return (m_X22Text1)
		End Get
		Set(ByVal Value As String)
			m_X22Text1 = Value
		End Set
	End Property

	Public Property _X22Text2() As String
		Get
			Return (m_X22Text2)
		End Get
		Set(ByVal Value As String)
			m_X22Text2 = Value
		End Set
	End Property

	Public Property _X22Amount() As Decimal
		Get
			Return (m_X22Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X22Amount = Value
		End Set
	End Property

	Public Property _X23Text1() As String
		Get
			Return (m_X23Text1)
		End Get
		Set(ByVal Value As String)
			m_X23Text1 = Value
		End Set
	End Property

	Public Property _X23Text2() As String
		Get
			Return (m_X23Text2)
		End Get
		Set(ByVal Value As String)
			m_X23Text2 = Value
		End Set
	End Property

	Public Property _X23Amount() As Decimal
		Get
			Return (m_X23Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X23Amount = Value
		End Set
	End Property

	Public Property _X24Text1() As String
		Get
			Return (m_X24Text1)
		End Get
		Set(ByVal Value As String)
			m_X24Text1 = Value
		End Set
	End Property

	Public Property _X24Text2() As String
		Get
			Return (m_X24Text2)
		End Get
		Set(ByVal Value As String)
			m_X24Text2 = Value
		End Set
	End Property

	Public Property _X24Amount() As Decimal
		Get
			Return (m_X24Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X24Amount = Value
		End Set
	End Property

	Public Property _X25Text1() As String
		Get
			Return (m_X25Text1)
		End Get
		Set(ByVal Value As String)
			m_X25Text1 = Value
		End Set
	End Property

	Public Property _X25Text2() As String
		Get
			Return (m_X25Text2)
		End Get
		Set(ByVal Value As String)
			m_X25Text2 = Value
		End Set
	End Property

	Public Property _X25Amount() As Decimal
		Get
			Return (m_X25Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_X25Amount = Value
		End Set
	End Property

	''' <summary>
	''' Copied from the summary's AT_GB_E01_TEXT2 when T5013Slip allocates, unless the box is
	''' overridden.
	''' </summary>
	Public Property _E01Text2() As String
		Get
			Return (m_E01Text2)
		End Get
		Set(ByVal Value As String)
			m_E01Text2 = Value
		End Set
	End Property

	Public Property _E01Text3() As String
		Get
			Return (m_E01Text3)
		End Get
		Set(ByVal Value As String)
			m_E01Text3 = Value
		End Set
	End Property

	Public Property _E02Text2() As String
		Get
			Return (m_E02Text2)
		End Get
		Set(ByVal Value As String)
			m_E02Text2 = Value
		End Set
	End Property

	Public Property _E02Text3() As String
		Get
			Return (m_E02Text3)
		End Get
		Set(ByVal Value As String)
			m_E02Text3 = Value
		End Set
	End Property

	Public Property _E03Text2() As String
		Get
			Return (m_E03Text2)
		End Get
		Set(ByVal Value As String)
			m_E03Text2 = Value
		End Set
	End Property

	Public Property _E03Text3() As String
		Get
			Return (m_E03Text3)
		End Get
		Set(ByVal Value As String)
			m_E03Text3 = Value
		End Set
	End Property

	Public Property _E04Text2() As String
		Get
			Return (m_E04Text2)
		End Get
		Set(ByVal Value As String)
			m_E04Text2 = Value
		End Set
	End Property

	Public Property _E04Text3() As String
		Get
			Return (m_E04Text3)
		End Get
		Set(ByVal Value As String)
			m_E04Text3 = Value
		End Set
	End Property

	Public Property _E05Text2() As String
		Get
			Return (m_E05Text2)
		End Get
		Set(ByVal Value As String)
			m_E05Text2 = Value
		End Set
	End Property

	Public Property _E05Text3() As String
		Get
			Return (m_E05Text3)
		End Get
		Set(ByVal Value As String)
			m_E05Text3 = Value
		End Set
	End Property

	Public Property _E06Text2() As String
		Get
			Return (m_E06Text2)
		End Get
		Set(ByVal Value As String)
			m_E06Text2 = Value
		End Set
	End Property

	Public Property _E06Text3() As String
		Get
			Return (m_E06Text3)
		End Get
		Set(ByVal Value As String)
			m_E06Text3 = Value
		End Set
	End Property

	Public Property _E07Text2() As String
		Get
			Return (m_E07Text2)
		End Get
		Set(ByVal Value As String)
			m_E07Text2 = Value
		End Set
	End Property

	Public Property _E07Text3() As String
		Get
			Return (m_E07Text3)
		End Get
		Set(ByVal Value As String)
			m_E07Text3 = Value
		End Set
	End Property

	Public Property _E08Text2() As String
		Get
			Return (m_E08Text2)
		End Get
		Set(ByVal Value As String)
			m_E08Text2 = Value
		End Set
	End Property

	Public Property _E08Text3() As String
		Get
			Return (m_E08Text3)
		End Get
		Set(ByVal Value As String)
			m_E08Text3 = Value
		End Set
	End Property

	Public Property _E09Text2() As String
		Get
			Return (m_E09Text2)
		End Get
		Set(ByVal Value As String)
			m_E09Text2 = Value
		End Set
	End Property

	Public Property _E09Text3() As String
		Get
			Return (m_E09Text3)
		End Get
		Set(ByVal Value As String)
			m_E09Text3 = Value
		End Set
	End Property

	Public Property _E10Text2() As String
		Get
			Return (m_E10Text2)
		End Get
		Set(ByVal Value As String)
			m_E10Text2 = Value
		End Set
	End Property

	Public Property _E10Text3() As String
		Get
			Return (m_E10Text3)
		End Get
		Set(ByVal Value As String)
			m_E10Text3 = Value
		End Set
	End Property

	Public Property _RenouncedCEE() As Decimal
		Get
			Return (m_RenouncedCEE)
		End Get
		Set(ByVal Value As Decimal)
			m_RenouncedCEE = Value
		End Set
	End Property

	Public Property _RenouncedCDE() As Decimal
		Get
			Return (m_RenouncedCDE)
		End Get
		Set(ByVal Value As Decimal)
			m_RenouncedCDE = Value
		End Set
	End Property

	Public Property _AssistanceCEE() As Decimal
		Get
			Return (m_AssistanceCEE)
		End Get
		Set(ByVal Value As Decimal)
			m_AssistanceCEE = Value
		End Set
	End Property

	Public Property _AssistanceCDE() As Decimal
		Get
			Return (m_AssistanceCDE)
		End Get
		Set(ByVal Value As Decimal)
			m_AssistanceCDE = Value
		End Set
	End Property

	Public Property _PortionIntFreeCEE() As Decimal
		Get
			Return (m_PortionIntFreeCEE)
		End Get
		Set(ByVal Value As Decimal)
			m_PortionIntFreeCEE = Value
		End Set
	End Property

	Public Property _ExpensesITC() As Decimal
		Get
			Return (m_ExpensesITC)
		End Get
		Set(ByVal Value As Decimal)
			m_ExpensesITC = Value
		End Set
	End Property

	Public Property _PortionIntFreeITC() As Decimal
		Get
			Return (m_PortionIntFreeITC)
		End Get
		Set(ByVal Value As Decimal)
			m_PortionIntFreeITC = Value
		End Set
	End Property

	Public Property _AdjustedAtRiskAmt() As Decimal
		Get
			Return (m_AdjustedAtRiskAmt)
		End Get
		Set(ByVal Value As Decimal)
			m_AdjustedAtRiskAmt = Value
		End Set
	End Property

	Public Property _ExpensesBCtaxCredit() As Decimal
		Get
			Return (m_ExpensesBCtaxCredit)
		End Get
		Set(ByVal Value As Decimal)
			m_ExpensesBCtaxCredit = Value
		End Set
	End Property

	Public Property _ExpensesSKtaxCredit() As Decimal
		Get
			Return (m_ExpensesSKtaxCredit)
		End Get
		Set(ByVal Value As Decimal)
			m_ExpensesSKtaxCredit = Value
		End Set
	End Property

	Public Property _ExpensesMBtaxCredit() As Decimal
		Get
			Return (m_ExpensesMBtaxCredit)
		End Get
		Set(ByVal Value As Decimal)
			m_ExpensesMBtaxCredit = Value
		End Set
	End Property

	Public Property _ExpensesONtaxCredit() As Decimal
		Get
			Return (m_ExpensesONtaxCredit)
		End Get
		Set(ByVal Value As Decimal)
			m_ExpensesONtaxCredit = Value
		End Set
	End Property

	Public Property _F01Text1() As String
		Get
			Return (m_F01Text1)
		End Get
		Set(ByVal Value As String)
			m_F01Text1 = Value
		End Set
	End Property

	Public Property _F01Text2() As String
		Get
			Return (m_F01Text2)
		End Get
		Set(ByVal Value As String)
			m_F01Text2 = Value
		End Set
	End Property

	Public Property _F01Amount() As Decimal
		Get
			Return (m_F01Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_F01Amount = Value
		End Set
	End Property

	Public Property _F02Text1() As String
		Get
			Return (m_F02Text1)
		End Get
		Set(ByVal Value As String)
			m_F02Text1 = Value
		End Set
	End Property

	Public Property _F02Text2() As String
		Get
			Return (m_F02Text2)
		End Get
		Set(ByVal Value As String)
			m_F02Text2 = Value
		End Set
	End Property

	Public Property _F02Amount() As Decimal
		Get
			Return (m_F02Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_F02Amount = Value
		End Set
	End Property

	''' <summary>
	''' Decimal units times the Decimal CostPerUnit keep T5013Slip's TotalCostOfUnits product in
	''' Decimal.
	''' </summary>
	Public Property _UnitsAcquired() As Decimal
		Get
			Return (m_UnitsAcquired)
		End Get
		Set(ByVal Value As Decimal)
			m_UnitsAcquired = Value
		End Set
	End Property

	Public Property _CostPerUnit() As Decimal
		Get
			Return (m_CostPerUnit)
		End Get
		Set(ByVal Value As Decimal)
			m_CostPerUnit = Value
		End Set
	End Property

	''' <summary>
	''' T5013Slip recomputes this from UnitsAcquired × CostPerUnit unless it is overridden: 150
	''' units at 12.3456 give 1,851.84.
	''' </summary>
	Public Property _TotalCostOfUnits() As Decimal
		Get
			Return (m_TotalCostOfUnits)
		End Get
		Set(ByVal Value As Decimal)
			m_TotalCostOfUnits = Value
		End Set
	End Property

	Public Property _LimitedRecourseAmounts() As Decimal
		Get
			Return (m_LimitedRecourseAmounts)
		End Get
		Set(ByVal Value As Decimal)
			m_LimitedRecourseAmounts = Value
		End Set
	End Property

	Public Property _AtRiskAdjustments() As Decimal
		Get
			Return (m_AtRiskAdjustments)
		End Get
		Set(ByVal Value As Decimal)
			m_AtRiskAdjustments = Value
		End Set
	End Property

	Public Property _OtherIndirectReductions() As Decimal
		Get
			Return (m_OtherIndirectReductions)
		End Get
		Set(ByVal Value As Decimal)
			m_OtherIndirectReductions = Value
		End Set
	End Property

	Public Property _G01Text1() As String
		Get
			Return (m_G01Text1)
		End Get
		Set(ByVal Value As String)
			m_G01Text1 = Value
		End Set
	End Property

	Public Property _G01Text2() As String
		Get
			Return (m_G01Text2)
		End Get
		Set(ByVal Value As String)
			m_G01Text2 = Value
		End Set
	End Property

	Public Property _G01Amount() As Decimal
		Get
			Return (m_G01Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_G01Amount = Value
		End Set
	End Property

	Public Property _CapitalStart() As Decimal
		Get
			Return (m_CapitalStart)
		End Get
		Set(ByVal Value As Decimal)
			m_CapitalStart = Value
		End Set
	End Property

	Public Property _CapitalContributed() As Decimal
		Get
			Return (m_CapitalContributed)
		End Get
		Set(ByVal Value As Decimal)
			m_CapitalContributed = Value
		End Set
	End Property

	Public Property _OtherAdjustments() As Decimal
		Get
			Return (m_OtherAdjustments)
		End Get
		Set(ByVal Value As Decimal)
			m_OtherAdjustments = Value
		End Set
	End Property

	''' <summary>
	''' Keyed under allocation method A. Under U and P, T5013Slip recomputes it from the summary's
	''' total and the share unless it is overridden.
	''' </summary>
	Public Property _IncomeAllocated() As Decimal
		Get
			Return (m_IncomeAllocated)
		End Get
		Set(ByVal Value As Decimal)
			m_IncomeAllocated = Value
		End Set
	End Property

	Public Property _Drawings() As Decimal
		Get
			Return (m_Drawings)
		End Get
		Set(ByVal Value As Decimal)
			m_Drawings = Value
		End Set
	End Property

	''' <summary>
	''' T5013Slip recomputes it on every calculation as start + contributed + other adjustments +
	''' income allocated − drawings. Example: 0 + 5,000 − 200 + 1,000 − 800 = 5,000.
	''' </summary>
	Public Property _CapitalEnd() As Decimal
		Get
			Return (m_CapitalEnd)
		End Get
		Set(ByVal Value As Decimal)
			m_CapitalEnd = Value
		End Set
	End Property

	''' <summary>
	''' T5013Slip accepts only codes in the SLIPSTATUS list, and InitFieldsDef starts a new slip at
	''' O.
	''' </summary>
	Public Property _SlipStatus() As String
		Get
			Return (m_SlipStatus)
		End Get
		Set(ByVal Value As String)
			m_SlipStatus = Value
		End Set
	End Property

	Public Property _Name1ToPrint() As String
		Get
			Return (m_Name1ToPrint)
		End Get
		Set(ByVal Value As String)
			m_Name1ToPrint = Value
		End Set
	End Property

	''' <summary>
	''' This flag has only True and False; the load rejects a null column rather than mapping it to
	''' either.
	''' </summary>
	Public Property _NeedTotals() As Boolean
		Get
			Return (m_NeedTotals)
		End Get
		Set(ByVal Value As Boolean)
			m_NeedTotals = Value
		End Set
	End Property

	Public Property _Overrides() As String
		Get
			Return (m_Overrides)
		End Get
		Set(ByVal Value As String)
			m_Overrides = Value
		End Set
	End Property

	Public Property _RecType() As String
		Get
			Return m_RecType
		End Get
		Set(ByVal Value As String)
			m_RecType = Value
		End Set
	End Property

	Public Property _SlipStatusText() As String
		Get
			Return m_SlipStatusText
		End Get
		Set(ByVal Value As String)
			m_SlipStatusText = Value
		End Set
	End Property

	''' <summary>
	''' The property stores the flag as given. Its column, like NeedTotals, must not be null on
	''' load.
	''' </summary>
	Public Property _DoNotAllocate() As Boolean
		Get
			Return (m_DoNotAllocate)
		End Get
		Set(ByVal Value As Boolean)
			m_DoNotAllocate = Value
		End Set
	End Property

	Public Property _SourceX() As String
		Get
			Return (m_SourceX)
		End Get
		Set(ByVal Value As String)
			m_SourceX = Value
		End Set
	End Property

	Public Property _SourceE() As String
		Get
			Return (m_SourceE)
		End Get
		Set(ByVal Value As String)
			m_SourceE = Value
		End Set
	End Property

	Public Property _B01Text1() As String
		Get
			Return (m_B01Text1)
		End Get
		Set(ByVal Value As String)
			m_B01Text1 = Value
		End Set
	End Property

	Public Property _B01Text2() As String
		Get
			Return (m_B01Text2)
		End Get
		Set(ByVal Value As String)
			m_B01Text2 = Value
		End Set
	End Property

	Public Property _B01Amount() As Decimal
		Get
			Return (m_B01Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B01Amount = Value
		End Set
	End Property

	Public Property _B02Text1() As String
		Get
			Return (m_B02Text1)
		End Get
		Set(ByVal Value As String)
			m_B02Text1 = Value
		End Set
	End Property

	Public Property _B02Text2() As String
		Get
			Return (m_B02Text2)
		End Get
		Set(ByVal Value As String)
			m_B02Text2 = Value
		End Set
	End Property

	Public Property _B02Amount() As Decimal
		Get
			Return (m_B02Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B02Amount = Value
		End Set
	End Property

	Public Property _B03Text1() As String
		Get
			Return (m_B03Text1)
		End Get
		Set(ByVal Value As String)
			m_B03Text1 = Value
		End Set
	End Property

	Public Property _B03Text2() As String
		Get
			Return (m_B03Text2)
		End Get
		Set(ByVal Value As String)
			m_B03Text2 = Value
		End Set
	End Property

	Public Property _B03Amount() As Decimal
		Get
			Return (m_B03Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B03Amount = Value
		End Set
	End Property

	Public Property _B04Text1() As String
		Get
			Return (m_B04Text1)
		End Get
		Set(ByVal Value As String)
			m_B04Text1 = Value
		End Set
	End Property

	Public Property _B04Text2() As String
		Get
			Return (m_B04Text2)
		End Get
		Set(ByVal Value As String)
			m_B04Text2 = Value
		End Set
	End Property

	Public Property _B04Amount() As Decimal
		Get
			Return (m_B04Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B04Amount = Value
		End Set
	End Property

	Public Property _B05Text1() As String
		Get
			Return (m_B05Text1)
		End Get
		Set(ByVal Value As String)
			m_B05Text1 = Value
		End Set
	End Property

	Public Property _B05Text2() As String
		Get
			Return (m_B05Text2)
		End Get
		Set(ByVal Value As String)
			m_B05Text2 = Value
		End Set
	End Property

	Public Property _B05Amount() As Decimal
		Get
			Return (m_B05Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B05Amount = Value
		End Set
	End Property

	Public Property _B06Text1() As String
		Get
			Return (m_B06Text1)
		End Get
		Set(ByVal Value As String)
			m_B06Text1 = Value
		End Set
	End Property

	Public Property _B06Text2() As String
		Get
			Return (m_B06Text2)
		End Get
		Set(ByVal Value As String)
			m_B06Text2 = Value
		End Set
	End Property

	Public Property _B06Amount() As Decimal
		Get
			Return (m_B06Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B06Amount = Value
		End Set
	End Property

	Public Property _B07Text1() As String
		Get
			Return (m_B07Text1)
		End Get
		Set(ByVal Value As String)
			m_B07Text1 = Value
		End Set
	End Property

	Public Property _B07Text2() As String
		Get
			Return (m_B07Text2)
		End Get
		Set(ByVal Value As String)
			m_B07Text2 = Value
		End Set
	End Property

	Public Property _B07Amount() As Decimal
		Get
			Return (m_B07Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B07Amount = Value
		End Set
	End Property

	Public Property _B08Text1() As String
		Get
			Return (m_B08Text1)
		End Get
		Set(ByVal Value As String)
			m_B08Text1 = Value
		End Set
	End Property

	Public Property _B08Text2() As String
		Get
			Return (m_B08Text2)
		End Get
		Set(ByVal Value As String)
			m_B08Text2 = Value
		End Set
	End Property

	Public Property _B08Amount() As Decimal
		Get
			Return (m_B08Amount)
		End Get
		Set(ByVal Value As Decimal)
			m_B08Amount = Value
		End Set
	End Property

	''' <summary>
	''' This property accepts any text; nothing checks that it is a GUID.
	''' </summary>
	Public Property _SlipGuid() As String
		Get
			Return (m_SlipGuid)
		End Get
		Set(ByVal Value As String)
			m_SlipGuid = Value
		End Set
	End Property

	Public Property _PdfFilename() As String
		Get
			Return (m_PdfFilename)
		End Get
		Set(ByVal Value As String)
			m_PdfFilename = Value
		End Set
	End Property

	Public Property _EmailAddress() As String
		Get
			Return (m_EmailAddress)
		End Get
		Set(ByVal Value As String)
			m_EmailAddress = Value
		End Set
	End Property

	''' <summary>
	''' Resets and loads set this flag; the property stores it with no further check.
	''' </summary>
	Public Property _OkToEmailSlip() As Boolean
		Get
			Return (m_OkToEmailSlip)
		End Get
		Set(ByVal Value As Boolean)
			m_OkToEmailSlip = Value
		End Set
	End Property

	Public Property _EmailStatus() As String
		Get
			Return m_EmailStatus
		End Get
		Set(ByVal Value As String)
			m_EmailStatus = Value
		End Set
	End Property

	''' <summary>
	''' This routine puts every field back to "", 0 or False. It is Friend, so
	''' only code in the same assembly can call it. Call it before LoadFromDataReader2 when an
	''' instance is reused: the load skips null string columns and leaves those fields as they were.
	''' Without a reset, a null in the new row shows the old row's text.
	''' </summary>
	Friend Sub InitFields()
		' Strings are reset to "" rather than Nothing, so a fresh record can be read with Length
		' or compared with "" without a null check.
		m_CompanyNumber = ""
		m_T5013_ID = 0
		' SlipNum is reset to 0 here, but the load always overwrites it or throws.
		m_SlipNum = 0
		' A reset row reads as inactive until T5013Slip recomputes IsActive from the name and
		' address.
		m_IsActive = False
		m_TypeOfSlip = ""
		m_CountryCode = ""
		m_MemberCode = ""
		' The two Double fields get 0.0. The Decimal fields below get the Integer literal 0, which
		' widens to a Decimal zero.
		m_UnitsOwned = 0.0
		' A zero share would make every allocated box 0.00. AllocateSumToSlip derives the share
		' before it scales anything.
		m_PartnersShare = 0.0
		' With PartnerID, the names and the address lines all "", T5013Slip's BlankForm sees a
		' blank form.
		m_PartnerID = ""
		m_Name1 = ""
		m_Name2 = ""
		m_Address1 = ""
		m_Address2 = ""
		m_City = ""
		m_Postal = ""
		m_Prov = ""
		m_Country = ""
		m_ComplexSharing = ""
		' The Decimal figures are zeroed here. Since the load requires a value in each of these
		' columns, a 0 after a load is a stored zero.
		m_LimitedFarming = 0
		m_LimitedCAIS = 0
		m_LimitedFishing = 0
		m_LimitedBusiness = 0
		m_LimitedAtRisk = 0
		m_LimitedAdjustedAtRisk = 0
		m_LimitedRental = 0
		m_LossCarryFwd = 0
		m_PrevLossCarryFwd = 0
		m_ReturnOfCapital = 0
		m_A01Text1 = ""
		m_A01Text2 = ""
		m_A01Amount = 0
		m_A02Text1 = ""
		m_A02Text2 = ""
		m_A02Amount = 0
		m_A03Text1 = ""
		m_A03Text2 = ""
		m_A03Amount = 0
		m_A04Text1 = ""
		m_A04Text2 = ""
		m_A04Amount = 0
		m_NetBusiness = 0
		m_NetProfessional = 0
		m_NetFarming = 0
		m_NetFishing = 0
		m_NetOther = 0
		m_GrossTotalIncome = 0
		m_NetRental = 0
		m_Dividends = 0
		m_Taxable = 0
		m_Credit = 0
		m_Dividends_E = 0
		m_Taxable_E = 0
		m_Credit_E = 0
		m_Interest = 0
		m_FrnDividends = 0
		m_BusInvestLoss = 0
		m_CarryingCharges = 0
		m_C01Text1 = ""
		m_C01Text2 = ""
		m_C01Amount = 0
		m_C02Text1 = ""
		m_C02Text2 = ""
		m_C02Amount = 0
		m_C03Text1 = ""
		m_C03Text2 = ""
		m_C03Amount = 0
		m_CapGains = 0
		m_CapGainsRes = 0
		m_CCA = 0
		m_X01Text1 = ""
		m_X01Text2 = ""
		m_X01Amount = 0
		m_X02Text1 = ""
		m_X02Text2 = ""
		m_X02Amount = 0
		m_X03Text1 = ""
		m_X03Text2 = ""
		m_X03Amount = 0
		m_X04Text1 = ""
		m_X04Text2 = ""
		m_X04Amount = 0
		m_X05Text1 = ""
		m_X05Text2 = ""
		m_X05Amount = 0
		m_X06Text1 = ""
		m_X06Text2 = ""
		m_X06Amount = 0
		m_X07Text1 = ""
		m_X07Text2 = ""
		m_X07Amount = 0
		m_X08Text1 = ""
		m_X08Text2 = ""
		m_X08Amount = 0
		m_X09Text1 = ""
		m_X09Text2 = ""
		m_X09Amount = 0
		m_X10Text1 = ""
		m_X10Text2 = ""
		m_X10Amount = 0
		m_X11Text1 = ""
		m_X11Text2 = ""
		m_X11Amount = 0
		m_X12Text1 = ""
		m_X12Text2 = ""
		m_X12Amount = 0
		m_X13Text1 = ""
		m_X13Text2 = ""
		m_X13Amount = 0
		m_X14Text1 = ""
		m_X14Text2 = ""
		m_X14Amount = 0
		m_X15Text1 = ""
		m_X15Text2 = ""
		m_X15Amount = 0
		m_X16Text1 = ""
		m_X16Text2 = ""
		m_X16Amount = 0
		m_X17Text1 = ""
		m_X17Text2 = ""
		m_X17Amount = 0
		m_X18Text1 = ""
		m_X18Text2 = ""
		m_X18Amount = 0
		m_X19Text1 = ""
		m_X19Text2 = ""
		m_X19Amount = 0
		m_X20Text1 = ""
		m_X20Text2 = ""
		m_X20Amount = 0
		m_X21Text1 = ""
		m_X21Text2 = ""
		m_X21Amount = 0
		m_X22Text1 = ""
		m_X22Text2 = ""
		m_X22Amount = 0
		m_X23Text1 = ""
		m_X23Text2 = ""
		m_X23Amount = 0
		m_X24Text1 = ""
		m_X24Text2 = ""
		m_X24Amount = 0
		m_X25Text1 = ""
		m_X25Text2 = ""
		m_X25Amount = 0
		m_E01Text2 = ""
		m_E01Text3 = ""
		m_E02Text2 = ""
		m_E02Text3 = ""
		m_E03Text2 = ""
		m_E03Text3 = ""
		m_E04Text2 = ""
		m_E04Text3 = ""
		m_E05Text2 = ""
		m_E05Text3 = ""
		m_E06Text2 = ""
		m_E06Text3 = ""
		m_E07Text2 = ""
		m_E07Text3 = ""
		m_E08Text2 = ""
		m_E08Text3 = ""
		m_E09Text2 = ""
		m_E09Text3 = ""
		m_E10Text2 = ""
		m_E10Text3 = ""
		m_RenouncedCEE = 0
		m_RenouncedCDE = 0
		m_AssistanceCEE = 0
		m_AssistanceCDE = 0
		m_PortionIntFreeCEE = 0
		m_ExpensesITC = 0
		m_PortionIntFreeITC = 0
		m_AdjustedAtRiskAmt = 0
		m_ExpensesBCtaxCredit = 0
		m_ExpensesSKtaxCredit = 0
		m_ExpensesMBtaxCredit = 0
		m_ExpensesONtaxCredit = 0
		m_F01Text1 = ""
		m_F01Text2 = ""
		m_F01Amount = 0
		m_F02Text1 = ""
		m_F02Text2 = ""
		m_F02Amount = 0
		m_UnitsAcquired = 0
		m_CostPerUnit = 0
		m_TotalCostOfUnits = 0
		m_LimitedRecourseAmounts = 0
		m_AtRiskAdjustments = 0
		m_OtherIndirectReductions = 0
		m_G01Text1 = ""
		m_G01Text2 = ""
		m_G01Amount = 0
		m_CapitalStart = 0
		m_CapitalContributed = 0
		m_OtherAdjustments = 0
		' Under method A a zero here gives a zero share on the next recalculation, since the share
		' is this figure over the summary's total: 0 of 10,000 is 0.
		m_IncomeAllocated = 0
		m_Drawings = 0
		m_CapitalEnd = 0
		' For a new row, T5013Slip's InitFieldsDef runs right after this in BeforeAdd and replaces
		' the empty status with O.
		m_SlipStatus = ""
		m_Name1ToPrint = ""
		m_NeedTotals = False
		m_Overrides = ""
		m_RecType = ""
		m_SlipStatusText = ""
		' A reset slip takes part in allocation.
		m_DoNotAllocate = False
		m_SourceX = ""
		m_SourceE = ""

		' The B group is reset here to match its declaration order after the status fields.
		m_B01Text1 = ""
		m_B01Text2 = ""
		m_B01Amount = 0
		m_B02Text1 = ""
		m_B02Text2 = ""
		m_B02Amount = 0
		m_B03Text1 = ""
		m_B03Text2 = ""
		m_B03Amount = 0
		m_B04Text1 = ""
		m_B04Text2 = ""
		m_B04Amount = 0
		m_B05Text1 = ""
		m_B05Text2 = ""
		m_B05Amount = 0
		m_B06Text1 = ""
		m_B06Text2 = ""
		m_B06Amount = 0
		m_B07Text1 = ""
		m_B07Text2 = ""
		m_B07Amount = 0
		m_B08Text1 = ""
		m_B08Text2 = ""
		m_B08Amount = 0

		' The email and file fields end the reset. OkToEmailSlip goes back to False, so a reset
		' record is never marked for email.
		m_SlipGuid = ""
		m_PdfFilename = ""
		m_EmailAddress = ""
		' For a slip added on the form, BeforeAdd follows this reset with InitFieldsDef, which
		' sets the flag back to True.
		m_OkToEmailSlip = False
		m_EmailStatus = ""

	End Sub

	''' <summary>
	''' Fills every field from the current row of dr and rebuilds origValues as name/value pairs in
	''' read order. dr must already be on a row. origValues must not be Nothing; the caller's list
	''' is changed in place. String columns may be null, but Int32, Double, Decimal and Boolean
	''' columns may not. A column missing from the reader makes the indexer throw.
	''' </summary>
	Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, origValues As ArrayList)

		' The list is emptied first so entries from an earlier load do not sit ahead of this row's
		' entries. Without it the list would grow by one full set on every load.
		origValues.Clear()


		' A null string column is skipped rather than turned into "", because converting DBNull to
		' String with CType throws InvalidCastException. The field keeps its prior value, and the
		' entry added next records that prior value, not the null.
		If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
		' The entry is added whether or not the column was null. After InitFields, a null
		' CompanyNumber is recorded as "". On an instance that was never reset it is recorded as
		' Nothing.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

		' This is guarded like the strings, so a null ID leaves m_T5013_ID unchanged: 0 after
		' InitFields.
		If Not IsDBNull(dr("T5013_ID")) Then m_T5013_ID = CType(dr("T5013_ID"), Int32)
		' The recorded names for CompanyNumber and T5013_ID have no underscore, matching their
		' property names. Every later entry carries the underscore of its property.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T5013_ID, "T5013_ID"))

		' There is no null check here. CType of DBNull to Int32 throws, so SlipNum must hold a
		' value in every row. If it throws, origValues holds only the two entries above, and the
		' two fields above are already overwritten.
		m_SlipNum = CType(dr("SlipNum"), Int32)
		' Each pair is built after the field is set, value first and name second, so the recorded
		' value is the field's. SlipNum's conversion rounds a Decimal or Double column half to
		' even, so 2.5 loads as 2. A value outside the Int32 range throws OverflowException.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
		' IsActive is read without a null check, so a null here also stops the load partway.
		m_IsActive = CType(dr("IsActive"), Boolean)
		' IsActive's conversion also accepts a numeric column: 0 gives False and any other number
		' True.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
		' TypeOfSlip, CountryCode and MemberCode are guarded strings. Each null keeps the previous
		' text and records that text.
		If Not IsDBNull(dr("TypeOfSlip")) Then m_TypeOfSlip = CType(dr("TypeOfSlip"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TypeOfSlip, "_TypeOfSlip"))
		' Each guarded read looks the column up twice, once for the IsDBNull test and once for the
		' value.
		If Not IsDBNull(dr("CountryCode")) Then m_CountryCode = CType(dr("CountryCode"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CountryCode, "_CountryCode"))
		If Not IsDBNull(dr("MemberCode")) Then m_MemberCode = CType(dr("MemberCode"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_MemberCode, "_MemberCode"))
		' This column must not be null. CType from Object goes through the runtime conversion, so
		' a Decimal or Single column also gives a Double, with the binary rounding Double brings.
		m_UnitsOwned = CType(dr("UnitsOwned"), Double)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_UnitsOwned, "_UnitsOwned"))
		' PartnersShare follows the same rule as UnitsOwned: it must not be null, and it is held
		' as Double.
		m_PartnersShare = CType(dr("PartnersShare"), Double)
		' After the load the share is used as stored. T5013Slip rounds it to four places only on
		' its next recalculation.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnersShare, "_PartnersShare"))
		' PartnerID, both names and the address lines are guarded strings. A null in one of them
		' leaves that field as it was before the call.
		If Not IsDBNull(dr("PartnerID")) Then m_PartnerID = CType(dr("PartnerID"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnerID, "_PartnerID"))
		' Name1ToPrint is read from its own column further down; it is not rebuilt from Name1
		' here.
		If Not IsDBNull(dr("Name1")) Then m_Name1 = CType(dr("Name1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))
		If Not IsDBNull(dr("Name2")) Then m_Name2 = CType(dr("Name2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))
		If Not IsDBNull(dr("Address1")) Then m_Address1 = CType(dr("Address1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
		If Not IsDBNull(dr("Address2")) Then m_Address2 = CType(dr("Address2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
		If Not IsDBNull(dr("City")) Then m_City = CType(dr("City"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
		If Not IsDBNull(dr("Postal")) Then m_Postal = CType(dr("Postal"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
		If Not IsDBNull(dr("Prov")) Then m_Prov = CType(dr("Prov"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
		If Not IsDBNull(dr("Country")) Then m_Country = CType(dr("Country"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))
		If Not IsDBNull(dr("ComplexSharing")) Then m_ComplexSharing = CType(dr("ComplexSharing"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ComplexSharing, "_ComplexSharing"))
		' The Limited figures, the loss carry-forwards and ReturnOfCapital are Decimal and read
		' without a null check. Any null among them throws, leaving the fields above updated and
		' the ones below untouched.
		m_LimitedFarming = CType(dr("LimitedFarming"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedFarming, "_LimitedFarming"))
		' CType from Object to Decimal uses the VB runtime conversion. A string column holding
		' digits would convert under the current culture, and a non-numeric string throws
		' InvalidCastException.
		m_LimitedCAIS = CType(dr("LimitedCAIS"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedCAIS, "_LimitedCAIS"))
		m_LimitedFishing = CType(dr("LimitedFishing"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedFishing, "_LimitedFishing"))
		m_LimitedBusiness = CType(dr("LimitedBusiness"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedBusiness, "_LimitedBusiness"))
		m_LimitedAtRisk = CType(dr("LimitedAtRisk"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedAtRisk, "_LimitedAtRisk"))
		m_LimitedAdjustedAtRisk = CType(dr("LimitedAdjustedAtRisk"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedAdjustedAtRisk, "_LimitedAdjustedAtRisk"))
		m_LimitedRental = CType(dr("LimitedRental"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedRental, "_LimitedRental"))
		m_LossCarryFwd = CType(dr("LossCarryFwd"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LossCarryFwd, "_LossCarryFwd"))
		m_PrevLossCarryFwd = CType(dr("PrevLossCarryFwd"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PrevLossCarryFwd, "_PrevLossCarryFwd"))
		m_ReturnOfCapital = CType(dr("ReturnOfCapital"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ReturnOfCapital, "_ReturnOfCapital"))
		' Each A line reads two guarded texts and then an unguarded amount. A line whose texts are
		' null still needs a value in its amount column.
		If Not IsDBNull(dr("A01Text1")) Then m_A01Text1 = CType(dr("A01Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A01Text1, "_A01Text1"))
		If Not IsDBNull(dr("A01Text2")) Then m_A01Text2 = CType(dr("A01Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A01Text2, "_A01Text2"))
		' A numeric column of another type, such as Double or Int32, converts to Decimal here
		' rather than being rejected.
		m_A01Amount = CType(dr("A01Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A01Amount, "_A01Amount"))
		If Not IsDBNull(dr("A02Text1")) Then m_A02Text1 = CType(dr("A02Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A02Text1, "_A02Text1"))
		If Not IsDBNull(dr("A02Text2")) Then m_A02Text2 = CType(dr("A02Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A02Text2, "_A02Text2"))
		m_A02Amount = CType(dr("A02Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A02Amount, "_A02Amount"))
		If Not IsDBNull(dr("A03Text1")) Then m_A03Text1 = CType(dr("A03Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A03Text1, "_A03Text1"))
		If Not IsDBNull(dr("A03Text2")) Then m_A03Text2 = CType(dr("A03Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A03Text2, "_A03Text2"))
		m_A03Amount = CType(dr("A03Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A03Amount, "_A03Amount"))
		If Not IsDBNull(dr("A04Text1")) Then m_A04Text1 = CType(dr("A04Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A04Text1, "_A04Text1"))
		If Not IsDBNull(dr("A04Text2")) Then m_A04Text2 = CType(dr("A04Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A04Text2, "_A04Text2"))
		m_A04Amount = CType(dr("A04Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_A04Amount, "_A04Amount"))
		' The net income figures and GrossTotalIncome are read as stored. None of them is computed
		' from another here.
		m_NetBusiness = CType(dr("NetBusiness"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetBusiness, "_NetBusiness"))
		m_NetProfessional = CType(dr("NetProfessional"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetProfessional, "_NetProfessional"))
		m_NetFarming = CType(dr("NetFarming"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetFarming, "_NetFarming"))
		m_NetFishing = CType(dr("NetFishing"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetFishing, "_NetFishing"))
		m_NetOther = CType(dr("NetOther"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetOther, "_NetOther"))
		m_GrossTotalIncome = CType(dr("GrossTotalIncome"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_GrossTotalIncome, "_GrossTotalIncome"))
		m_NetRental = CType(dr("NetRental"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetRental, "_NetRental"))
		' Dividends, Taxable and Credit are read as three separate columns. No relation between
		' them is checked.
		m_Dividends = CType(dr("Dividends"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Dividends, "_Dividends"))
		m_Taxable = CType(dr("Taxable"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Taxable, "_Taxable"))
		m_Credit = CType(dr("Credit"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Credit, "_Credit"))
		' The _E trio is read right after its counterpart and under the same rule that no column
		' may be null.
		m_Dividends_E = CType(dr("Dividends_E"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Dividends_E, "_Dividends_E"))
		m_Taxable_E = CType(dr("Taxable_E"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Taxable_E, "_Taxable_E"))
		m_Credit_E = CType(dr("Credit_E"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Credit_E, "_Credit_E"))
		' Interest through CarryingCharges are Decimal with no null check.
		m_Interest = CType(dr("Interest"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Interest, "_Interest"))
		m_FrnDividends = CType(dr("FrnDividends"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FrnDividends, "_FrnDividends"))
		m_BusInvestLoss = CType(dr("BusInvestLoss"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_BusInvestLoss, "_BusInvestLoss"))
		m_CarryingCharges = CType(dr("CarryingCharges"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CarryingCharges, "_CarryingCharges"))
		' The C lines follow the A pattern: two guarded texts, then an amount that must not be
		' null.
		If Not IsDBNull(dr("C01Text1")) Then m_C01Text1 = CType(dr("C01Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C01Text1, "_C01Text1"))
		If Not IsDBNull(dr("C01Text2")) Then m_C01Text2 = CType(dr("C01Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C01Text2, "_C01Text2"))
		m_C01Amount = CType(dr("C01Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C01Amount, "_C01Amount"))
		If Not IsDBNull(dr("C02Text1")) Then m_C02Text1 = CType(dr("C02Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C02Text1, "_C02Text1"))
		If Not IsDBNull(dr("C02Text2")) Then m_C02Text2 = CType(dr("C02Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C02Text2, "_C02Text2"))
		m_C02Amount = CType(dr("C02Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C02Amount, "_C02Amount"))
		If Not IsDBNull(dr("C03Text1")) Then m_C03Text1 = CType(dr("C03Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C03Text1, "_C03Text1"))
		If Not IsDBNull(dr("C03Text2")) Then m_C03Text2 = CType(dr("C03Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C03Text2, "_C03Text2"))
		m_C03Amount = CType(dr("C03Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_C03Amount, "_C03Amount"))
		' CapGains, CapGainsRes and CCA are unguarded Decimal reads.
		m_CapGains = CType(dr("CapGains"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapGains, "_CapGains"))
		m_CapGainsRes = CType(dr("CapGainsRes"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapGainsRes, "_CapGainsRes"))
		m_CCA = CType(dr("CCA"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CCA, "_CCA"))
		' The 25 X lines follow the same pattern, X01 through X25 in order, adding 75 entries to
		' origValues.
		If Not IsDBNull(dr("X01Text1")) Then m_X01Text1 = CType(dr("X01Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X01Text1, "_X01Text1"))
		If Not IsDBNull(dr("X01Text2")) Then m_X01Text2 = CType(dr("X01Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X01Text2, "_X01Text2"))
		' This is the slip's stored value. The next allocation from the summary's AT_GB_D01_AMOUNT
		' overwrites it unless the box is overridden.
		m_X01Amount = CType(dr("X01Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X01Amount, "_X01Amount"))
		If Not IsDBNull(dr("X02Text1")) Then m_X02Text1 = CType(dr("X02Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X02Text1, "_X02Text1"))
		If Not IsDBNull(dr("X02Text2")) Then m_X02Text2 = CType(dr("X02Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X02Text2, "_X02Text2"))
		m_X02Amount = CType(dr("X02Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X02Amount, "_X02Amount"))
		If Not IsDBNull(dr("X03Text1")) Then m_X03Text1 = CType(dr("X03Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X03Text1, "_X03Text1"))
		If Not IsDBNull(dr("X03Text2")) Then m_X03Text2 = CType(dr("X03Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X03Text2, "_X03Text2"))
		m_X03Amount = CType(dr("X03Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X03Amount, "_X03Amount"))
		If Not IsDBNull(dr("X04Text1")) Then m_X04Text1 = CType(dr("X04Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X04Text1, "_X04Text1"))
		If Not IsDBNull(dr("X04Text2")) Then m_X04Text2 = CType(dr("X04Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X04Text2, "_X04Text2"))
		m_X04Amount = CType(dr("X04Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X04Amount, "_X04Amount"))
		If Not IsDBNull(dr("X05Text1")) Then m_X05Text1 = CType(dr("X05Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X05Text1, "_X05Text1"))
		If Not IsDBNull(dr("X05Text2")) Then m_X05Text2 = CType(dr("X05Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X05Text2, "_X05Text2"))
		m_X05Amount = CType(dr("X05Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X05Amount, "_X05Amount"))
		If Not IsDBNull(dr("X06Text1")) Then m_X06Text1 = CType(dr("X06Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X06Text1, "_X06Text1"))
		If Not IsDBNull(dr("X06Text2")) Then m_X06Text2 = CType(dr("X06Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X06Text2, "_X06Text2"))
		m_X06Amount = CType(dr("X06Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X06Amount, "_X06Amount"))
		If Not IsDBNull(dr("X07Text1")) Then m_X07Text1 = CType(dr("X07Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X07Text1, "_X07Text1"))
		If Not IsDBNull(dr("X07Text2")) Then m_X07Text2 = CType(dr("X07Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X07Text2, "_X07Text2"))
		m_X07Amount = CType(dr("X07Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X07Amount, "_X07Amount"))
		If Not IsDBNull(dr("X08Text1")) Then m_X08Text1 = CType(dr("X08Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X08Text1, "_X08Text1"))
		If Not IsDBNull(dr("X08Text2")) Then m_X08Text2 = CType(dr("X08Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X08Text2, "_X08Text2"))
		m_X08Amount = CType(dr("X08Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X08Amount, "_X08Amount"))
		If Not IsDBNull(dr("X09Text1")) Then m_X09Text1 = CType(dr("X09Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X09Text1, "_X09Text1"))
		If Not IsDBNull(dr("X09Text2")) Then m_X09Text2 = CType(dr("X09Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X09Text2, "_X09Text2"))
		m_X09Amount = CType(dr("X09Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X09Amount, "_X09Amount"))
		If Not IsDBNull(dr("X10Text1")) Then m_X10Text1 = CType(dr("X10Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X10Text1, "_X10Text1"))
		If Not IsDBNull(dr("X10Text2")) Then m_X10Text2 = CType(dr("X10Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X10Text2, "_X10Text2"))
		m_X10Amount = CType(dr("X10Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X10Amount, "_X10Amount"))
		If Not IsDBNull(dr("X11Text1")) Then m_X11Text1 = CType(dr("X11Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X11Text1, "_X11Text1"))
		If Not IsDBNull(dr("X11Text2")) Then m_X11Text2 = CType(dr("X11Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X11Text2, "_X11Text2"))
		m_X11Amount = CType(dr("X11Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X11Amount, "_X11Amount"))
		If Not IsDBNull(dr("X12Text1")) Then m_X12Text1 = CType(dr("X12Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X12Text1, "_X12Text1"))
		If Not IsDBNull(dr("X12Text2")) Then m_X12Text2 = CType(dr("X12Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X12Text2, "_X12Text2"))
		m_X12Amount = CType(dr("X12Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X12Amount, "_X12Amount"))
		If Not IsDBNull(dr("X13Text1")) Then m_X13Text1 = CType(dr("X13Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X13Text1, "_X13Text1"))
		If Not IsDBNull(dr("X13Text2")) Then m_X13Text2 = CType(dr("X13Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X13Text2, "_X13Text2"))
		m_X13Amount = CType(dr("X13Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X13Amount, "_X13Amount"))
		If Not IsDBNull(dr("X14Text1")) Then m_X14Text1 = CType(dr("X14Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X14Text1, "_X14Text1"))
		If Not IsDBNull(dr("X14Text2")) Then m_X14Text2 = CType(dr("X14Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X14Text2, "_X14Text2"))
		m_X14Amount = CType(dr("X14Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X14Amount, "_X14Amount"))
		If Not IsDBNull(dr("X15Text1")) Then m_X15Text1 = CType(dr("X15Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X15Text1, "_X15Text1"))
		If Not IsDBNull(dr("X15Text2")) Then m_X15Text2 = CType(dr("X15Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X15Text2, "_X15Text2"))
		m_X15Amount = CType(dr("X15Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X15Amount, "_X15Amount"))
		If Not IsDBNull(dr("X16Text1")) Then m_X16Text1 = CType(dr("X16Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X16Text1, "_X16Text1"))
		If Not IsDBNull(dr("X16Text2")) Then m_X16Text2 = CType(dr("X16Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X16Text2, "_X16Text2"))
		m_X16Amount = CType(dr("X16Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X16Amount, "_X16Amount"))
		If Not IsDBNull(dr("X17Text1")) Then m_X17Text1 = CType(dr("X17Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X17Text1, "_X17Text1"))
		If Not IsDBNull(dr("X17Text2")) Then m_X17Text2 = CType(dr("X17Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X17Text2, "_X17Text2"))
		m_X17Amount = CType(dr("X17Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X17Amount, "_X17Amount"))
		If Not IsDBNull(dr("X18Text1")) Then m_X18Text1 = CType(dr("X18Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X18Text1, "_X18Text1"))
		If Not IsDBNull(dr("X18Text2")) Then m_X18Text2 = CType(dr("X18Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X18Text2, "_X18Text2"))
		m_X18Amount = CType(dr("X18Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X18Amount, "_X18Amount"))
		If Not IsDBNull(dr("X19Text1")) Then m_X19Text1 = CType(dr("X19Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X19Text1, "_X19Text1"))
		If Not IsDBNull(dr("X19Text2")) Then m_X19Text2 = CType(dr("X19Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X19Text2, "_X19Text2"))
		m_X19Amount = CType(dr("X19Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X19Amount, "_X19Amount"))
		If Not IsDBNull(dr("X20Text1")) Then m_X20Text1 = CType(dr("X20Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X20Text1, "_X20Text1"))
		If Not IsDBNull(dr("X20Text2")) Then m_X20Text2 = CType(dr("X20Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X20Text2, "_X20Text2"))
		m_X20Amount = CType(dr("X20Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X20Amount, "_X20Amount"))
		If Not IsDBNull(dr("X21Text1")) Then m_X21Text1 = CType(dr("X21Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X21Text1, "_X21Text1"))
		If Not IsDBNull(dr("X21Text2")) Then m_X21Text2 = CType(dr("X21Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X21Text2, "_X21Text2"))
		m_X21Amount = CType(dr("X21Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X21Amount, "_X21Amount"))
		If Not IsDBNull(dr("X22Text1")) Then m_X22Text1 = CType(dr("X22Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X22Text1, "_X22Text1"))
		If Not IsDBNull(dr("X22Text2")) Then m_X22Text2 = CType(dr("X22Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X22Text2, "_X22Text2"))
		m_X22Amount = CType(dr("X22Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X22Amount, "_X22Amount"))
		If Not IsDBNull(dr("X23Text1")) Then m_X23Text1 = CType(dr("X23Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X23Text1, "_X23Text1"))
		If Not IsDBNull(dr("X23Text2")) Then m_X23Text2 = CType(dr("X23Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X23Text2, "_X23Text2"))
		m_X23Amount = CType(dr("X23Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X23Amount, "_X23Amount"))
		If Not IsDBNull(dr("X24Text1")) Then m_X24Text1 = CType(dr("X24Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X24Text1, "_X24Text1"))
		If Not IsDBNull(dr("X24Text2")) Then m_X24Text2 = CType(dr("X24Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X24Text2, "_X24Text2"))
		m_X24Amount = CType(dr("X24Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X24Amount, "_X24Amount"))
		If Not IsDBNull(dr("X25Text1")) Then m_X25Text1 = CType(dr("X25Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X25Text1, "_X25Text1"))
		If Not IsDBNull(dr("X25Text2")) Then m_X25Text2 = CType(dr("X25Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X25Text2, "_X25Text2"))
		m_X25Amount = CType(dr("X25Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_X25Amount, "_X25Amount"))
		' The E lines read only Text2 and Text3, all guarded. They add 20 string entries and no
		' amounts.
		If Not IsDBNull(dr("E01Text2")) Then m_E01Text2 = CType(dr("E01Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E01Text2, "_E01Text2"))
		If Not IsDBNull(dr("E01Text3")) Then m_E01Text3 = CType(dr("E01Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E01Text3, "_E01Text3"))
		If Not IsDBNull(dr("E02Text2")) Then m_E02Text2 = CType(dr("E02Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E02Text2, "_E02Text2"))
		If Not IsDBNull(dr("E02Text3")) Then m_E02Text3 = CType(dr("E02Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E02Text3, "_E02Text3"))
		If Not IsDBNull(dr("E03Text2")) Then m_E03Text2 = CType(dr("E03Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E03Text2, "_E03Text2"))
		If Not IsDBNull(dr("E03Text3")) Then m_E03Text3 = CType(dr("E03Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E03Text3, "_E03Text3"))
		If Not IsDBNull(dr("E04Text2")) Then m_E04Text2 = CType(dr("E04Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E04Text2, "_E04Text2"))
		If Not IsDBNull(dr("E04Text3")) Then m_E04Text3 = CType(dr("E04Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E04Text3, "_E04Text3"))
		If Not IsDBNull(dr("E05Text2")) Then m_E05Text2 = CType(dr("E05Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E05Text2, "_E05Text2"))
		If Not IsDBNull(dr("E05Text3")) Then m_E05Text3 = CType(dr("E05Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E05Text3, "_E05Text3"))
		If Not IsDBNull(dr("E06Text2")) Then m_E06Text2 = CType(dr("E06Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E06Text2, "_E06Text2"))
		If Not IsDBNull(dr("E06Text3")) Then m_E06Text3 = CType(dr("E06Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E06Text3, "_E06Text3"))
		If Not IsDBNull(dr("E07Text2")) Then m_E07Text2 = CType(dr("E07Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E07Text2, "_E07Text2"))
		If Not IsDBNull(dr("E07Text3")) Then m_E07Text3 = CType(dr("E07Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E07Text3, "_E07Text3"))
		If Not IsDBNull(dr("E08Text2")) Then m_E08Text2 = CType(dr("E08Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E08Text2, "_E08Text2"))
		If Not IsDBNull(dr("E08Text3")) Then m_E08Text3 = CType(dr("E08Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E08Text3, "_E08Text3"))
		If Not IsDBNull(dr("E09Text2")) Then m_E09Text2 = CType(dr("E09Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E09Text2, "_E09Text2"))
		If Not IsDBNull(dr("E09Text3")) Then m_E09Text3 = CType(dr("E09Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E09Text3, "_E09Text3"))
		If Not IsDBNull(dr("E10Text2")) Then m_E10Text2 = CType(dr("E10Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E10Text2, "_E10Text2"))
		If Not IsDBNull(dr("E10Text3")) Then m_E10Text3 = CType(dr("E10Text3"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_E10Text3, "_E10Text3"))
		' The renounced, assistance and provincial expense figures are Decimal with no null check.
		m_RenouncedCEE = CType(dr("RenouncedCEE"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RenouncedCEE, "_RenouncedCEE"))
		m_RenouncedCDE = CType(dr("RenouncedCDE"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RenouncedCDE, "_RenouncedCDE"))
		m_AssistanceCEE = CType(dr("AssistanceCEE"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AssistanceCEE, "_AssistanceCEE"))
		m_AssistanceCDE = CType(dr("AssistanceCDE"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AssistanceCDE, "_AssistanceCDE"))
		m_PortionIntFreeCEE = CType(dr("PortionIntFreeCEE"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PortionIntFreeCEE, "_PortionIntFreeCEE"))
		m_ExpensesITC = CType(dr("ExpensesITC"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExpensesITC, "_ExpensesITC"))
		m_PortionIntFreeITC = CType(dr("PortionIntFreeITC"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PortionIntFreeITC, "_PortionIntFreeITC"))
		m_AdjustedAtRiskAmt = CType(dr("AdjustedAtRiskAmt"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AdjustedAtRiskAmt, "_AdjustedAtRiskAmt"))
		m_ExpensesBCtaxCredit = CType(dr("ExpensesBCtaxCredit"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExpensesBCtaxCredit, "_ExpensesBCtaxCredit"))
		m_ExpensesSKtaxCredit = CType(dr("ExpensesSKtaxCredit"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExpensesSKtaxCredit, "_ExpensesSKtaxCredit"))
		m_ExpensesMBtaxCredit = CType(dr("ExpensesMBtaxCredit"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExpensesMBtaxCredit, "_ExpensesMBtaxCredit"))
		m_ExpensesONtaxCredit = CType(dr("ExpensesONtaxCredit"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExpensesONtaxCredit, "_ExpensesONtaxCredit"))
		' Each of the two F lines reads two guarded texts and one amount that must not be null.
		If Not IsDBNull(dr("F01Text1")) Then m_F01Text1 = CType(dr("F01Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_F01Text1, "_F01Text1"))
		If Not IsDBNull(dr("F01Text2")) Then m_F01Text2 = CType(dr("F01Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_F01Text2, "_F01Text2"))
		m_F01Amount = CType(dr("F01Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_F01Amount, "_F01Amount"))
		If Not IsDBNull(dr("F02Text1")) Then m_F02Text1 = CType(dr("F02Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_F02Text1, "_F02Text1"))
		If Not IsDBNull(dr("F02Text2")) Then m_F02Text2 = CType(dr("F02Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_F02Text2, "_F02Text2"))
		m_F02Amount = CType(dr("F02Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_F02Amount, "_F02Amount"))
		' The unit and cost figures are stored as read. TotalCostOfUnits is not recomputed from
		' UnitsAcquired and CostPerUnit.
		m_UnitsAcquired = CType(dr("UnitsAcquired"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_UnitsAcquired, "_UnitsAcquired"))
		m_CostPerUnit = CType(dr("CostPerUnit"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CostPerUnit, "_CostPerUnit"))
		m_TotalCostOfUnits = CType(dr("TotalCostOfUnits"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TotalCostOfUnits, "_TotalCostOfUnits"))
		m_LimitedRecourseAmounts = CType(dr("LimitedRecourseAmounts"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LimitedRecourseAmounts, "_LimitedRecourseAmounts"))
		m_AtRiskAdjustments = CType(dr("AtRiskAdjustments"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AtRiskAdjustments, "_AtRiskAdjustments"))
		m_OtherIndirectReductions = CType(dr("OtherIndirectReductions"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherIndirectReductions, "_OtherIndirectReductions"))
		' The single G line reads two guarded texts and one amount that must not be null.
		If Not IsDBNull(dr("G01Text1")) Then m_G01Text1 = CType(dr("G01Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_G01Text1, "_G01Text1"))
		If Not IsDBNull(dr("G01Text2")) Then m_G01Text2 = CType(dr("G01Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_G01Text2, "_G01Text2"))
		m_G01Amount = CType(dr("G01Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_G01Amount, "_G01Amount"))
		' The six capital figures are stored as read. None is derived from the others in this
		' class.
		m_CapitalStart = CType(dr("CapitalStart"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapitalStart, "_CapitalStart"))
		m_CapitalContributed = CType(dr("CapitalContributed"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapitalContributed, "_CapitalContributed"))
		m_OtherAdjustments = CType(dr("OtherAdjustments"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAdjustments, "_OtherAdjustments"))
		' Under methods U and P, the loaded figure stands only until T5013Slip recomputes it from
		' the share.
		m_IncomeAllocated = CType(dr("IncomeAllocated"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeAllocated, "_IncomeAllocated"))
		m_Drawings = CType(dr("Drawings"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Drawings, "_Drawings"))
		' The loaded figure is replaced the next time T5013Slip runs its internal calculations.
		m_CapitalEnd = CType(dr("CapitalEnd"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapitalEnd, "_CapitalEnd"))
		' The status strings are guarded, so a null SlipStatus or SlipStatusText keeps the earlier
		' text.
		If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = CType(dr("SlipStatus"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
		' A null keeps the prior text, which is "" after InitFields. T5013Slip's pick-list name
		' shows that value until the next recalculation.
		If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
		' NeedTotals must not be null; Boolean has no third state to hold one.
		m_NeedTotals = CType(dr("NeedTotals"), Boolean)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
		If Not IsDBNull(dr("Overrides")) Then m_Overrides = CType(dr("Overrides"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
		If Not IsDBNull(dr("RecType")) Then m_RecType = CType(dr("RecType"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
		If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = CType(dr("SlipStatusText"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
		' DoNotAllocate must not be null either.
		m_DoNotAllocate = CType(dr("DoNotAllocate"), Boolean)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_DoNotAllocate, "_DoNotAllocate"))
		If Not IsDBNull(dr("SourceX")) Then m_SourceX = CType(dr("SourceX"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SourceX, "_SourceX"))
		If Not IsDBNull(dr("SourceE")) Then m_SourceE = CType(dr("SourceE"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SourceE, "_SourceE"))
		' The B lines are read after SourceE, matching their place in the declarations. Their
		' entries therefore come after _SourceE in the list.
		If Not IsDBNull(dr("B01Text1")) Then m_B01Text1 = CType(dr("B01Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B01Text1, "_B01Text1"))
		If Not IsDBNull(dr("B01Text2")) Then m_B01Text2 = CType(dr("B01Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B01Text2, "_B01Text2"))
		m_B01Amount = CType(dr("B01Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B01Amount, "_B01Amount"))
		If Not IsDBNull(dr("B02Text1")) Then m_B02Text1 = CType(dr("B02Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B02Text1, "_B02Text1"))
		If Not IsDBNull(dr("B02Text2")) Then m_B02Text2 = CType(dr("B02Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B02Text2, "_B02Text2"))
		m_B02Amount = CType(dr("B02Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B02Amount, "_B02Amount"))
		If Not IsDBNull(dr("B03Text1")) Then m_B03Text1 = CType(dr("B03Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B03Text1, "_B03Text1"))
		If Not IsDBNull(dr("B03Text2")) Then m_B03Text2 = CType(dr("B03Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B03Text2, "_B03Text2"))
		m_B03Amount = CType(dr("B03Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B03Amount, "_B03Amount"))
		If Not IsDBNull(dr("B04Text1")) Then m_B04Text1 = CType(dr("B04Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B04Text1, "_B04Text1"))
		If Not IsDBNull(dr("B04Text2")) Then m_B04Text2 = CType(dr("B04Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B04Text2, "_B04Text2"))
		m_B04Amount = CType(dr("B04Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B04Amount, "_B04Amount"))
		If Not IsDBNull(dr("B05Text1")) Then m_B05Text1 = CType(dr("B05Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B05Text1, "_B05Text1"))
		If Not IsDBNull(dr("B05Text2")) Then m_B05Text2 = CType(dr("B05Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B05Text2, "_B05Text2"))
		m_B05Amount = CType(dr("B05Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B05Amount, "_B05Amount"))
		If Not IsDBNull(dr("B06Text1")) Then m_B06Text1 = CType(dr("B06Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B06Text1, "_B06Text1"))
		If Not IsDBNull(dr("B06Text2")) Then m_B06Text2 = CType(dr("B06Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B06Text2, "_B06Text2"))
		m_B06Amount = CType(dr("B06Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B06Amount, "_B06Amount"))
		If Not IsDBNull(dr("B07Text1")) Then m_B07Text1 = CType(dr("B07Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B07Text1, "_B07Text1"))
		If Not IsDBNull(dr("B07Text2")) Then m_B07Text2 = CType(dr("B07Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B07Text2, "_B07Text2"))
		m_B07Amount = CType(dr("B07Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B07Amount, "_B07Amount"))
		If Not IsDBNull(dr("B08Text1")) Then m_B08Text1 = CType(dr("B08Text1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B08Text1, "_B08Text1"))
		If Not IsDBNull(dr("B08Text2")) Then m_B08Text2 = CType(dr("B08Text2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B08Text2, "_B08Text2"))
		m_B08Amount = CType(dr("B08Amount"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_B08Amount, "_B08Amount"))
		' SlipGuid is read as plain text. Nothing parses or checks it as a GUID.
		If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = CType(dr("SlipGuid"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
		If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = CType(dr("PdfFilename"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
		If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = CType(dr("EmailAddress"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
		' OkToEmailSlip is read without a null check, so every row needs a value there.
		m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
		' This is the last entry. The list's order and length are set by this sequence alone, so
		' inserting a read anywhere shifts every later position.
		If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = CType(dr("EmailStatus"), String)
		' A full load ends with 236 entries, with _CompanyNumber's entry at index 0 and
		' _EmailStatus's at index 235.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
	End Sub

End Class
