' Holds one schedule record as plain property and field pairs on a class derived from Crud. No
' accessor validates or computes anything: each public property reads and writes only its own
' private m_ field. The record has a company number and issuer string, an integer ID, a Boolean
' flag, several free-form strings, a run of Decimal amounts, and country strings named after some
' of the foreign amounts. InitFields writes a blank state straight into the fields: empty strings,
' False and zeros. It leaves the ID untouched, so a reused instance keeps its identity.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
#Region " OURSPARESCH003_Schedule_Fields "
''' <summary>
''' No member here overrides or calls into Crud. The class only adds storage and one reset routine,
''' so anything Crud does works on top of these fields unchanged.
''' </summary>
Public Class OURSPARESCH003_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' CompanyNumber and OURSPARESCH003_ID are the only properties exposed without a leading
    ''' underscore. Every other public name starts with "_", while its backing field uses the m_
    ''' prefix instead.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property [CompanyNumber]() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Square brackets mark an escaped identifier, which lets a name match a keyword such as
    ''' Overrides. The leading underscore already makes _Overrides legal, so callers still refer to
    ''' it as _Overrides. The String starts as Nothing until InitFields sets it to "".
    ''' </summary>
    Private m_Overrides As String
    Public Property [_Overrides]() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 on construction like any Integer field. InitFields never assigns it, so a record
    ''' reset after being given an ID, for example 42, still reports 42 afterwards.
    ''' </summary>
    Private m_OURSPARESCH003_ID As Integer
    Public Property [OURSPARESCH003_ID]() As Integer
        Get
            Return m_OURSPARESCH003_ID
        End Get
        Set(ByVal Value As Integer)
            m_OURSPARESCH003_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts False both by the language default and after InitFields. Nothing in this class reads
    ''' it, so any effect it has comes from code that checks the property.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property [_NeedTotals]() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds text with no checks on what it contains. It is Nothing on a new instance and "" once
    ''' InitFields has run.
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property [_InitRecordMethod]() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    ''' <summary>
    ''' Because Option Strict is Off, callers may assign a String or Double to this and every other
    ''' Decimal property, and VB converts it at run time. For example, "12.50" becomes 12.5D, while
    ''' a non-numeric string throws InvalidCastException at the assignment instead of failing to
    ''' compile.
    ''' </summary>
    Private m_Payments As Decimal
    Public Property [_Payments]() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property
    Private m_Issuer As String
    Public Property [_Issuer]() As String
        Get
            Return m_Issuer
        End Get
        Set(ByVal Value As String)
            m_Issuer = Value
        End Set
    End Property
    Private m_NetBusiness As Decimal
    Public Property [_NetBusiness]() As Decimal
        Get
            Return m_NetBusiness
        End Get
        Set(ByVal Value As Decimal)
            m_NetBusiness = Value
        End Set
    End Property
    Private m_GrossBusiness As Decimal
    Public Property [_GrossBusiness]() As Decimal
        Get
            Return m_GrossBusiness
        End Get
        Set(ByVal Value As Decimal)
            m_GrossBusiness = Value
        End Set
    End Property
    Private m_NetProfessional As Decimal
    Public Property [_NetProfessional]() As Decimal
        Get
            Return m_NetProfessional
        End Get
        Set(ByVal Value As Decimal)
            m_NetProfessional = Value
        End Set
    End Property
    Private m_GrossProfessional As Decimal
    Public Property [_GrossProfessional]() As Decimal
        Get
            Return m_GrossProfessional
        End Get
        Set(ByVal Value As Decimal)
            m_GrossProfessional = Value
        End Set
    End Property
    Private m_NetCommission As Decimal
    Public Property [_NetCommission]() As Decimal
        Get
            Return m_NetCommission
        End Get
        Set(ByVal Value As Decimal)
            m_NetCommission = Value
        End Set
    End Property
    Private m_GrossCommission As Decimal
    Public Property [_GrossCommission]() As Decimal
        Get
            Return m_GrossCommission
        End Get
        Set(ByVal Value As Decimal)
            m_GrossCommission = Value
        End Set
    End Property
    Private m_NetFarming As Decimal
    Public Property [_NetFarming]() As Decimal
        Get
            Return m_NetFarming
        End Get
        Set(ByVal Value As Decimal)
            m_NetFarming = Value
        End Set
    End Property
    Private m_GrossFarming As Decimal
    Public Property [_GrossFarming]() As Decimal
        Get
            Return m_GrossFarming
        End Get
        Set(ByVal Value As Decimal)
            m_GrossFarming = Value
        End Set
    End Property
    Private m_NetFishing As Decimal
    Public Property [_NetFishing]() As Decimal
        Get
            Return m_NetFishing
        End Get
        Set(ByVal Value As Decimal)
            m_NetFishing = Value
        End Set
    End Property
    Private m_GrossFishing As Decimal
    Public Property [_GrossFishing]() As Decimal
        Get
            Return m_GrossFishing
        End Get
        Set(ByVal Value As Decimal)
            m_GrossFishing = Value
        End Set
    End Property
    Private m_ForeignNetBusiness As Decimal
    Public Property [_ForeignNetBusiness]() As Decimal
        Get
            Return m_ForeignNetBusiness
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignNetBusiness = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored on its own like every amount here. No setter derives it from the per-category values,
    ''' so setting _NetBusiness to 100 leaves _NetTotalIncome at whatever it held, such as 0 after a
    ''' reset.
    ''' </summary>
    Private m_NetTotalIncome As Decimal
    Public Property [_NetTotalIncome]() As Decimal
        Get
            Return m_NetTotalIncome
        End Get
        Set(ByVal Value As Decimal)
            m_NetTotalIncome = Value
        End Set
    End Property
    ''' <summary>
    ''' Also independent of the gross category amounts. Setting _GrossBusiness and _GrossRental does
    ''' not change it, so any total must be assigned explicitly.
    ''' </summary>
    Private m_GrossTotalIncome As Decimal
    Public Property [_GrossTotalIncome]() As Decimal
        Get
            Return m_GrossTotalIncome
        End Get
        Set(ByVal Value As Decimal)
            m_GrossTotalIncome = Value
        End Set
    End Property
    Private m_LossCarryForward As Decimal
    Public Property [_LossCarryForward]() As Decimal
        Get
            Return m_LossCarryForward
        End Get
        Set(ByVal Value As Decimal)
            m_LossCarryForward = Value
        End Set
    End Property
    Private m_NetRental As Decimal
    Public Property [_NetRental]() As Decimal
        Get
            Return m_NetRental
        End Get
        Set(ByVal Value As Decimal)
            m_NetRental = Value
        End Set
    End Property
    Private m_GrossRental As Decimal
    Public Property [_GrossRental]() As Decimal
        Get
            Return m_GrossRental
        End Get
        Set(ByVal Value As Decimal)
            m_GrossRental = Value
        End Set
    End Property
    Private m_ForeignNetRental As Decimal
    Public Property [_ForeignNetRental]() As Decimal
        Get
            Return m_ForeignNetRental
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignNetRental = Value
        End Set
    End Property
    Private m_Interest As Decimal
    Public Property [_Interest]() As Decimal
        Get
            Return m_Interest
        End Get
        Set(ByVal Value As Decimal)
            m_Interest = Value
        End Set
    End Property
    Private m_Dividends As Decimal
    Public Property [_Dividends]() As Decimal
        Get
            Return m_Dividends
        End Get
        Set(ByVal Value As Decimal)
            m_Dividends = Value
        End Set
    End Property
    ''' <summary>
    ''' Separate storage from _Dividends. Writing one leaves the other unchanged, and InitFields
    ''' zeroes both.
    ''' </summary>
    Private m_Dividends_E As Decimal
    Public Property [_Dividends_E]() As Decimal
        Get
            Return m_Dividends_E
        End Get
        Set(ByVal Value As Decimal)
            m_Dividends_E = Value
        End Set
    End Property
    Private m_ForeignDividends As Decimal
    Public Property [_ForeignDividends]() As Decimal
        Get
            Return m_ForeignDividends
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignDividends = Value
        End Set
    End Property
    Private m_BusinessInvestmentLoss As Decimal
    Public Property [_BusinessInvestmentLoss]() As Decimal
        Get
            Return m_BusinessInvestmentLoss
        End Get
        Set(ByVal Value As Decimal)
            m_BusinessInvestmentLoss = Value
        End Set
    End Property
    Private m_CarryingCharges As Decimal
    Public Property [_CarryingCharges]() As Decimal
        Get
            Return m_CarryingCharges
        End Get
        Set(ByVal Value As Decimal)
            m_CarryingCharges = Value
        End Set
    End Property
    Private m_CapGains As Decimal
    Public Property [_CapGains]() As Decimal
        Get
            Return m_CapGains
        End Get
        Set(ByVal Value As Decimal)
            m_CapGains = Value
        End Set
    End Property
    Private m_CapGainsRes As Decimal
    Public Property [_CapGainsRes]() As Decimal
        Get
            Return m_CapGainsRes
        End Get
        Set(ByVal Value As Decimal)
            m_CapGainsRes = Value
        End Set
    End Property
    Private m_Charitable As Decimal
    Public Property [_Charitable]() As Decimal
        Get
            Return m_Charitable
        End Get
        Set(ByVal Value As Decimal)
            m_Charitable = Value
        End Set
    End Property
    Private m_Cultural As Decimal
    Public Property [_Cultural]() As Decimal
        Get
            Return m_Cultural
        End Get
        Set(ByVal Value As Decimal)
            m_Cultural = Value
        End Set
    End Property
    Private m_FederalTax As Decimal
    Public Property [_FederalTax]() As Decimal
        Get
            Return m_FederalTax
        End Get
        Set(ByVal Value As Decimal)
            m_FederalTax = Value
        End Set
    End Property
    ''' <summary>
    ''' Country fields are plain strings that share part of a name with the foreign amounts, but no
    ''' code links them. A foreign amount can be non-zero while its country is "", and the reverse
    ''' is also possible.
    ''' </summary>
    Private m_ForeignNetBusIncCountry As String
    Public Property [_ForeignNetBusIncCountry]() As String
        Get
            Return m_ForeignNetBusIncCountry
        End Get
        Set(ByVal Value As String)
            m_ForeignNetBusIncCountry = Value
        End Set
    End Property
    Private m_PartnersShareOfCCA As Decimal
    Public Property [_PartnersShareOfCCA]() As Decimal
        Get
            Return m_PartnersShareOfCCA
        End Get
        Set(ByVal Value As Decimal)
            m_PartnersShareOfCCA = Value
        End Set
    End Property
    Private m_ForeignNetRentalCountry As String
    Public Property [_ForeignNetRentalCountry]() As String
        Get
            Return m_ForeignNetRentalCountry
        End Get
        Set(ByVal Value As String)
            m_ForeignNetRentalCountry = Value
        End Set
    End Property
    Private m_ForeignDividendsCountry As String
    Public Property [_ForeignDividendsCountry]() As String
        Get
            Return m_ForeignDividendsCountry
        End Get
        Set(ByVal Value As String)
            m_ForeignDividendsCountry = Value
        End Set
    End Property
    Private m_ForeignInvestmentIncomeTaxPaid As Decimal
    Public Property [_ForeignInvestmentIncomeTaxPaid]() As Decimal
        Get
            Return m_ForeignInvestmentIncomeTaxPaid
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignInvestmentIncomeTaxPaid = Value
        End Set
    End Property
    Private m_ForeignRentalIncomeTaxPaid As Decimal
    Public Property [_ForeignRentalIncomeTaxPaid]() As Decimal
        Get
            Return m_ForeignRentalIncomeTaxPaid
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignRentalIncomeTaxPaid = Value
        End Set
    End Property
    Private m_ForeignBusinessIncomeTaxPaid As Decimal
    Public Property [_ForeignBusinessIncomeTaxPaid]() As Decimal
        Get
            Return m_ForeignBusinessIncomeTaxPaid
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignBusinessIncomeTaxPaid = Value
        End Set
    End Property
    ''' <summary>
    ''' Friend scope limits calls to code in the same assembly. It assigns the private fields
    ''' directly rather than going through the setters, which hold no extra logic here. For example,
    ''' a record with _GrossRental = 1500 and _ForeignNetRentalCountry = "X" reads 0 and "" after
    ''' the call.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are set to "" rather than left as Nothing. After this call, callers can use
        ' .Length or String methods on them without a NullReferenceException.
        m_CompanyNumber = ""
        m_Overrides = ""
        ' Redundant on a brand-new instance but needed when an instance is reused, because a flag
        ' left True from earlier use would otherwise survive the reset.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Decimal fields already start at 0 when constructed. Zeroing them here matters only for
        ' an instance that held earlier values, and the Integer literal widens to an exact Decimal
        ' zero.
        m_Payments = 0
        m_Issuer = ""
        m_NetBusiness = 0
        m_GrossBusiness = 0
        m_NetProfessional = 0
        m_GrossProfessional = 0
        m_NetCommission = 0
        m_GrossCommission = 0
        m_NetFarming = 0
        m_GrossFarming = 0
        m_NetFishing = 0
        m_GrossFishing = 0
        m_ForeignNetBusiness = 0
        m_NetTotalIncome = 0
        m_GrossTotalIncome = 0
        m_LossCarryForward = 0
        m_NetRental = 0
        m_GrossRental = 0
        m_ForeignNetRental = 0
        m_Interest = 0
        m_Dividends = 0
        m_Dividends_E = 0
        m_ForeignDividends = 0
        m_BusinessInvestmentLoss = 0
        m_CarryingCharges = 0
        m_CapGains = 0
        m_CapGainsRes = 0
        m_Charitable = 0
        m_Cultural = 0
        m_FederalTax = 0
        ' The three country strings are cleared together with the other strings. Their matching
        ' foreign amounts are zeroed in the same pass, so no country survives a reset.
        m_ForeignNetBusIncCountry = ""
        m_PartnersShareOfCCA = 0
        m_ForeignNetRentalCountry = ""
        m_ForeignDividendsCountry = ""
        m_ForeignInvestmentIncomeTaxPaid = 0
        m_ForeignRentalIncomeTaxPaid = 0
        ' Last reset in the list. Any field added to the class must also be assigned here, or it
        ' will keep its previous value across a reset, just as OURSPARESCH003_ID does now.
        m_ForeignBusinessIncomeTaxPaid = 0
    End Sub
End Class
#End Region
