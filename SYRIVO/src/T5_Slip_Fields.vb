' Holds one slip record from a data-reader row as private fields behind plain get/set properties,
' and fills those fields from an IDataReader. InitFields resets every field to an empty string,
' zero or False. LoadFromDataReader2 clears the caller's origValues list, copies each column of
' the reader's current row into its field, and appends a value-and-name element for every field.
' Null-guarded columns leave a field untouched on DBNull, so the value after a load depends on
' what InitFields or an earlier load left there. Calling InitFields before each load gives blank
' defaults, and the properties only read and write fields, never origValues.
Option Explicit On

''' <summary>
''' This class declares no constructor, so until InitFields or LoadFromDataReader2 runs, its String
''' fields hold Nothing rather than an empty string, its numbers hold 0 and its Booleans hold False.
''' </summary>
Public Class T5_Slip_Fields
    Inherits Crud

#Region " Private Fields"
    ''' <summary>
    ''' These fields are declared in exactly the order LoadFromDataReader2 reads them and adds them
    ''' to origValues, so a new field should go in the same position in all three places: this list,
    ''' InitFields and the load.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Unlike every other numeric field, this Integer is read under a DBNull guard, so a null T5_ID
    ''' column leaves it at its prior value (0 after InitFields) instead of stopping the load.
    ''' </summary>
    Private m_T5_ID As Integer
    ''' <summary>
    ''' Read with no DBNull check, like every Boolean, Decimal and Integer field here except
    ''' m_T5_ID, so the row must hold a non-null value for it.
    ''' </summary>
    Private m_SlipNum As Integer
    Private m_OverRides As String
    ''' <summary>
    ''' The 1-suffixed name parts; the 2-suffixed set follows with the same three members, and each
    ''' part is loaded from its own column with a null guard.
    ''' </summary>
    Private m_FirstName1 As String
    Private m_LastName1 As String
    Private m_Initial1 As String
    Private m_FirstName2 As String
    Private m_LastName2 As String
    Private m_Initial2 As String
    ''' <summary>
    ''' Kept apart from the split name parts and from m_Name1ToPrint/m_Name2ToPrint; nothing in this
    ''' class derives one from another, so each holds only what the row or a caller put there.
    ''' </summary>
    Private m_Name1 As String
    Private m_Name2 As String
    ''' <summary>
    ''' Address fields are all Strings read under null guards, so a missing part ends up as "" after
    ''' InitFields rather than Nothing.
    ''' </summary>
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Postal As String
    Private m_Prov As String
    Private m_Country As String
    ''' <summary>
    ''' Stored independently of the R3-suffixed fields further down; neither the property nor the
    ''' load ties their values to this flag.
    ''' </summary>
    Private m_NeedR3 As Boolean
    ''' <summary>
    ''' Actual, Taxable and Credit each have an _E twin below, read from its own column; no code
    ''' here keeps a value and its twin consistent.
    ''' </summary>
    Private m_Actual As Decimal
    Private m_Taxable As Decimal
    Private m_Credit As Decimal
    Private m_Actual_E As Decimal
    Private m_Taxable_E As Decimal
    Private m_Credit_E As Decimal
    ''' <summary>
    ''' The amount and the Boolean beside it are separate columns, both read without a null guard.
    ''' </summary>
    Private m_Interest As Decimal
    Private m_IsInterestSavingsBonds As Boolean
    Private m_Other As Decimal
    Private m_ForInc As Decimal
    Private m_ForTax As Decimal
    Private m_Royalties As Decimal
    Private m_CapGains As Decimal
    Private m_Accrued As Decimal
    ''' <summary>
    ''' An Integer read without a null guard, so a loaded row always overwrites it; only an object
    ''' that has been reset and not loaded shows 0.
    ''' </summary>
    Private m_TaxYear As Integer
    Private m_Resource As Decimal
    ''' <summary>
    ''' From here the String fields are null-guarded on load; the Booleans declared among them are
    ''' not.
    ''' </summary>
    Private m_ReportCode As String
    Private m_SIN As String
    Private m_RecType As String
    Private m_AccountNo As String
    Private m_Transit As String
    Private m_Currency As String
    ''' <summary>
    ''' Two independent Booleans, each loaded from its own column and both required non-null.
    ''' </summary>
    Private m_SecondIndividual As Boolean
    Private m_IsActive As Boolean
    ''' <summary>
    ''' Three numbered code/amount pairs: each code is null-guarded but each amount is not, so a row
    ''' may hold a null code yet must still hold a non-null amount beside it.
    ''' </summary>
    Private m_OtherCode1 As String
    Private m_OtherAmt1 As Decimal
    Private m_OtherCode2 As String
    Private m_OtherAmt2 As Decimal
    Private m_OtherCode3 As String
    Private m_OtherAmt3 As Decimal
    ''' <summary>
    ''' Separate from m_Name1/m_Name2 and from the split name parts; no member here builds these
    ''' from the others.
    ''' </summary>
    Private m_Name1ToPrint As String
    Private m_Name2ToPrint As String
    ''' <summary>
    ''' Status and status text are loaded from two columns and set through two properties; changing
    ''' one never updates the other.
    ''' </summary>
    Private m_SlipStatus As String
    Private m_SlipStatusText As String
    ''' <summary>
    ''' Set from its own column, separate from m_SecondIndividual; nothing here stops both being
    ''' True or both False.
    ''' </summary>
    Private m_FirstIndividual As Boolean
    Private m_TextAtTop As String
    ''' <summary>
    ''' Kept apart from m_SerialOriginal; the two are read from different columns and never copied
    ''' into each other here.
    ''' </summary>
    Private m_SerialOriginalToPrint As Integer
    ''' <summary>
    ''' Held as a String, not a System.Guid, so it is "" after InitFields and no format check is
    ''' applied on load or set.
    ''' </summary>
    Private m_SlipGuid As String
    Private m_EmailAddress As String
    ''' <summary>
    ''' Loaded and set independently of m_EmailAddress, so this flag can be True while the address
    ''' is empty.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Private m_PdfFilename As String
    Private m_EmailStatus As String
    ''' <summary>
    ''' A second identifier string, null-guarded on load and held apart from m_SlipGuid.
    ''' </summary>
    Private m_R3SlipGuid As String
    ''' <summary>
    ''' Loaded from its own column like the rest, so the stored selection state also appears in
    ''' origValues after a load.
    ''' </summary>
    Private m_IsSelected As Boolean
    ''' <summary>
    ''' R3-suffixed text fields, each null-guarded and each set from its own column.
    ''' </summary>
    Private m_RecTypeR3 As String
    Private m_AccountNoR3 As String
    Private m_TextAtTopR3 As String
    ''' <summary>
    ''' A second SIN string, read from its own column and not tied to m_SecondIndividual by any code
    ''' here.
    ''' </summary>
    Private m_SIN2 As String
    ''' <summary>
    ''' XBox, XAmt and XTxt form four sets numbered 01 to 04; every member loads from the column
    ''' with its own name, so the sets line up only by their suffix.
    ''' </summary>
    Private m_XBox01 As String
    Private m_XBox02 As String
    Private m_XBox03 As String
    Private m_XBox04 As String
    ''' <summary>
    ''' The four XAmt Decimals are read without null guards, unlike the XBox and XTxt strings around
    ''' them.
    ''' </summary>
    Private m_XAmt01 As Decimal
    Private m_XAmt02 As Decimal
    Private m_XAmt03 As Decimal
    Private m_XAmt04 As Decimal
    Private m_XTxt01 As String
    Private m_XTxt02 As String
    Private m_XTxt03 As String
    Private m_XTxt04 As String
    ''' <summary>
    ''' Four Integers read without null guards; the class keeps no relation between them, so a
    ''' loaded SerialMMPrevious need not differ from SerialMM.
    ''' </summary>
    Private m_Serial As Integer
    Private m_SerialOriginal As Integer
    Private m_SerialMM As Integer
    Private m_SerialMMPrevious As Integer
    ''' <summary>
    ''' Nine R3-suffixed Decimals; most share a base name with an unsuffixed amount (ActualR3_E
    ''' matches Actual_E), while Taxable, Credit, their _E twins and Resource have no R3
    ''' counterpart.
    ''' </summary>
    Private m_ActualR3 As Decimal
    Private m_ActualR3_E As Decimal
    Private m_InterestR3 As Decimal
    Private m_OtherR3 As Decimal
    Private m_ForIncR3 As Decimal
    Private m_ForTaxR3 As Decimal
    Private m_RoyaltiesR3 As Decimal
    Private m_CapGainsR3 As Decimal
    Private m_AccruedR3 As Decimal
#End Region
#Region " Public Properties"

    ''' <summary>
    ''' Every property is a plain get/set over its m_ field with no validation, conversion or change
    ''' tracking; a setter touches only its field, so an origValues list filled by the last load
    ''' still holds the value as loaded.
    ''' </summary>
    Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' CompanyNumber and T5_ID are the only property names without a leading underscore, matching
    ''' the unprefixed names LoadFromDataReader2 stores for these two fields in origValues.
    ''' </summary>
    Property T5_ID() As Integer
        Get
            Return m_T5_ID
        End Get
        Set(ByVal Value As Integer)
            m_T5_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' From here on each property name begins with an underscore and equals the name string stored
    ''' with its value in origValues, so renaming a property means changing that string too to keep
    ''' them matched.
    ''' </summary>
    Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
    End Property

    Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(ByVal Value As String)
            m_OverRides = Value
        End Set
    End Property

    Property _FirstName1() As String
        Get
            Return m_FirstName1
        End Get
        Set(ByVal Value As String)
            m_FirstName1 = Value
        End Set
    End Property

    Property _LastName1() As String
        Get
            Return m_LastName1
        End Get
        Set(ByVal Value As String)
            m_LastName1 = Value
        End Set
    End Property

    Property _Initial1() As String
        Get
            Return m_Initial1
        End Get
        Set(ByVal Value As String)
            m_Initial1 = Value
        End Set
    End Property

    Property _FirstName2() As String
        Get
            Return m_FirstName2
        End Get
        Set(ByVal Value As String)
            m_FirstName2 = Value
        End Set
    End Property

    Property _LastName2() As String
        Get
            Return m_LastName2
        End Get
        Set(ByVal Value As String)
            m_LastName2 = Value
        End Set
    End Property

    Property _Initial2() As String
        Get
            Return m_Initial2
        End Get
        Set(ByVal Value As String)
            m_Initial2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not rebuild _Name1ToPrint or the split name parts; each name property is
    ''' stored on its own.
    ''' </summary>
    Property _Name1() As String
        Get
            Return m_Name1
        End Get
        Set(ByVal Value As String)
            m_Name1 = Value
        End Set
    End Property

    Property _Name2() As String
        Get
            Return m_Name2
        End Get
        Set(ByVal Value As String)
            m_Name2 = Value
        End Set
    End Property

    Property _Address1() As String
        Get
            Return m_Address1
        End Get
        Set(ByVal Value As String)
            m_Address1 = Value
        End Set
    End Property

    Property _Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal Value As String)
            m_Address2 = Value
        End Set
    End Property

    Property _City() As String
        Get
            Return m_City
        End Get
        Set(ByVal Value As String)
            m_City = Value
        End Set
    End Property

    Property _Postal() As String
        Get
            Return m_Postal
        End Get
        Set(ByVal Value As String)
            m_Postal = Value
        End Set
    End Property

    Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal Value As String)
            m_Prov = Value
        End Set
    End Property

    Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing this flag leaves every R3-suffixed amount and text property as it was.
    ''' </summary>
    Property _NeedR3() As Boolean
        Get
            Return m_NeedR3
        End Get
        Set(ByVal Value As Boolean)
            m_NeedR3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal setters accept any value, including negative ones, with no rounding or range check
    ''' here.
    ''' </summary>
    Property _Actual() As Decimal
        Get
            Return m_Actual
        End Get
        Set(ByVal Value As Decimal)
            m_Actual = Value
        End Set
    End Property

    Property _Taxable() As Decimal
        Get
            Return m_Taxable
        End Get
        Set(ByVal Value As Decimal)
            m_Taxable = Value
        End Set
    End Property

    Property _Credit() As Decimal
        Get
            Return m_Credit
        End Get
        Set(ByVal Value As Decimal)
            m_Credit = Value
        End Set
    End Property

    Property _Actual_E() As Decimal
        Get
            Return m_Actual_E
        End Get
        Set(ByVal Value As Decimal)
            m_Actual_E = Value
        End Set
    End Property

    Property _Taxable_E() As Decimal
        Get
            Return m_Taxable_E
        End Get
        Set(ByVal Value As Decimal)
            m_Taxable_E = Value
        End Set
    End Property

    Property _Credit_E() As Decimal
        Get
            Return m_Credit_E
        End Get
        Set(ByVal Value As Decimal)
            m_Credit_E = Value
        End Set
    End Property

    Property _Interest() As Decimal
        Get
            Return m_Interest
        End Get
        Set(ByVal Value As Decimal)
            m_Interest = Value
        End Set
    End Property

    Property _IsInterestSavingsBonds() As Boolean
        Get
            Return m_IsInterestSavingsBonds
        End Get
        Set(ByVal Value As Boolean)
            m_IsInterestSavingsBonds = Value
        End Set
    End Property

    Property _Other() As Decimal
        Get
            Return m_Other
        End Get
        Set(ByVal Value As Decimal)
            m_Other = Value
        End Set
    End Property

    Property _ForInc() As Decimal
        Get
            Return m_ForInc
        End Get
        Set(ByVal Value As Decimal)
            m_ForInc = Value
        End Set
    End Property

    Property _ForTax() As Decimal
        Get
            Return m_ForTax
        End Get
        Set(ByVal Value As Decimal)
            m_ForTax = Value
        End Set
    End Property

    Property _Royalties() As Decimal
        Get
            Return m_Royalties
        End Get
        Set(ByVal Value As Decimal)
            m_Royalties = Value
        End Set
    End Property

    Property _CapGains() As Decimal
        Get
            Return m_CapGains
        End Get
        Set(ByVal Value As Decimal)
            m_CapGains = Value
        End Set
    End Property

    Property _Accrued() As Decimal
        Get
            Return m_Accrued
        End Get
        Set(ByVal Value As Decimal)
            m_Accrued = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer; nothing here limits it to a span of years.
    ''' </summary>
    Property _TaxYear() As Integer
        Get
            Return m_TaxYear
        End Get
        Set(ByVal Value As Integer)
            m_TaxYear = Value
        End Set
    End Property

    Property _Resource() As Decimal
        Get
            Return m_Resource
        End Get
        Set(ByVal Value As Decimal)
            m_Resource = Value
        End Set
    End Property

    Property _ReportCode() As String
        Get
            Return m_ReportCode
        End Get
        Set(ByVal Value As String)
            m_ReportCode = Value
        End Set
    End Property

    Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property

    Property _RecType() As String
        Get
            Return m_RecType
        End Get
        Set(ByVal Value As String)
            m_RecType = Value
        End Set
    End Property

    Property _AccountNo() As String
        Get
            Return m_AccountNo
        End Get
        Set(ByVal Value As String)
            m_AccountNo = Value
        End Set
    End Property

    Property _Transit() As String
        Get
            Return m_Transit
        End Get
        Set(ByVal Value As String)
            m_Transit = Value
        End Set
    End Property

    Property _Currency() As String
        Get
            Return m_Currency
        End Get
        Set(ByVal Value As String)
            m_Currency = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to False does not clear the 2-suffixed name parts or _SIN2; they keep their
    ''' values.
    ''' </summary>
    Property _SecondIndividual() As Boolean
        Get
            Return m_SecondIndividual
        End Get
        Set(ByVal Value As Boolean)
            m_SecondIndividual = Value
        End Set
    End Property

    Property _IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
    End Property

    Property _OtherCode1() As String
        Get
            Return m_OtherCode1
        End Get
        Set(ByVal Value As String)
            m_OtherCode1 = Value
        End Set
    End Property

    Property _OtherAmt1() As Decimal
        Get
            Return m_OtherAmt1
        End Get
        Set(ByVal Value As Decimal)
            m_OtherAmt1 = Value
        End Set
    End Property

    Property _OtherCode2() As String
        Get
            Return m_OtherCode2
        End Get
        Set(ByVal Value As String)
            m_OtherCode2 = Value
        End Set
    End Property

    Property _OtherAmt2() As Decimal
        Get
            Return m_OtherAmt2
        End Get
        Set(ByVal Value As Decimal)
            m_OtherAmt2 = Value
        End Set
    End Property

    Property _OtherCode3() As String
        Get
            Return m_OtherCode3
        End Get
        Set(ByVal Value As String)
            m_OtherCode3 = Value
        End Set
    End Property

    Property _OtherAmt3() As Decimal
        Get
            Return m_OtherAmt3
        End Get
        Set(ByVal Value As Decimal)
            m_OtherAmt3 = Value
        End Set
    End Property

    Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property

    Property _Name2ToPrint() As String
        Get
            Return m_Name2ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name2ToPrint = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the status code does not update _SlipStatusText, which has its own property.
    ''' </summary>
    Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property

    Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property

    Property _FirstIndividual() As Boolean
        Get
            Return m_FirstIndividual
        End Get
        Set(ByVal Value As Boolean)
            m_FirstIndividual = Value
        End Set
    End Property

    Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
    End Property

    Property _SerialOriginalToPrint() As Integer
        Get
            Return m_SerialOriginalToPrint
        End Get
        Set(ByVal Value As Integer)
            m_SerialOriginalToPrint = Value
        End Set
    End Property

    ''' <summary>
    ''' Any string is accepted, including "", with no format check.
    ''' </summary>
    Property _SlipGuid() As String
        Get
            Return m_SlipGuid
        End Get
        Set(ByVal Value As String)
            m_SlipGuid = Value
        End Set
    End Property

    Property _EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of _EmailAddress; the setter does not check that an address is present.
    ''' </summary>
    Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
    End Property

    Property _PdfFilename() As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal Value As String)
            m_PdfFilename = Value
        End Set
    End Property

    Property _EmailStatus() As String
        Get
            Return m_EmailStatus
        End Get
        Set(ByVal Value As String)
            m_EmailStatus = Value
        End Set
    End Property

    Property _R3SlipGuid() As String
        Get
            Return m_R3SlipGuid
        End Get
        Set(ByVal Value As String)
            m_R3SlipGuid = Value
        End Set
    End Property

    Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property

    Property _RecTypeR3() As String
        Get
            Return m_RecTypeR3
        End Get
        Set(ByVal Value As String)
            m_RecTypeR3 = Value
        End Set
    End Property

    Property _AccountNoR3() As String
        Get
            Return m_AccountNoR3
        End Get
        Set(ByVal Value As String)
            m_AccountNoR3 = Value
        End Set
    End Property

    Property _TextAtTopR3() As String
        Get
            Return m_TextAtTopR3
        End Get
        Set(ByVal Value As String)
            m_TextAtTopR3 = Value
        End Set
    End Property

    Property _SIN2() As String
        Get
            Return m_SIN2
        End Get
        Set(ByVal Value As String)
            m_SIN2 = Value
        End Set
    End Property

    Property _XBox01() As String
        Get
            Return m_XBox01
        End Get
        Set(ByVal Value As String)
            m_XBox01 = Value
        End Set
    End Property

    Property _XBox02() As String
        Get
            Return m_XBox02
        End Get
        Set(ByVal Value As String)
            m_XBox02 = Value
        End Set
    End Property

    Property _XBox03() As String
        Get
            Return m_XBox03
        End Get
        Set(ByVal Value As String)
            m_XBox03 = Value
        End Set
    End Property

    Property _XBox04() As String
        Get
            Return m_XBox04
        End Get
        Set(ByVal Value As String)
            m_XBox04 = Value
        End Set
    End Property

    Property _XAmt01() As Decimal
        Get
            Return m_XAmt01
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt01 = Value
        End Set
    End Property

    Property _XAmt02() As Decimal
        Get
            Return m_XAmt02
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt02 = Value
        End Set
    End Property

    Property _XAmt03() As Decimal
        Get
            Return m_XAmt03
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt03 = Value
        End Set
    End Property

    Property _XAmt04() As Decimal
        Get
            Return m_XAmt04
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt04 = Value
        End Set
    End Property

    Property _XTxt01() As String
        Get
            Return m_XTxt01
        End Get
        Set(ByVal Value As String)
            m_XTxt01 = Value
        End Set
    End Property

    Property _XTxt02() As String
        Get
            Return m_XTxt02
        End Get
        Set(ByVal Value As String)
            m_XTxt02 = Value
        End Set
    End Property

    Property _XTxt03() As String
        Get
            Return m_XTxt03
        End Get
        Set(ByVal Value As String)
            m_XTxt03 = Value
        End Set
    End Property

    Property _XTxt04() As String
        Get
            Return m_XTxt04
        End Get
        Set(ByVal Value As String)
            m_XTxt04 = Value
        End Set
    End Property

    ''' <summary>
    ''' The four serial properties are independent; setting _SerialMM, for example, leaves
    ''' _SerialMMPrevious unchanged.
    ''' </summary>
    Property _Serial() As Integer
        Get
            Return m_Serial
        End Get
        Set(ByVal Value As Integer)
            m_Serial = Value
        End Set
    End Property

    Property _SerialOriginal() As Integer
        Get
            Return m_SerialOriginal
        End Get
        Set(ByVal Value As Integer)
            m_SerialOriginal = Value
        End Set
    End Property

    Property _SerialMM() As Integer
        Get
            Return m_SerialMM
        End Get
        Set(ByVal Value As Integer)
            m_SerialMM = Value
        End Set
    End Property

    Property _SerialMMPrevious() As Integer
        Get
            Return m_SerialMMPrevious
        End Get
        Set(ByVal Value As Integer)
            m_SerialMMPrevious = Value
        End Set
    End Property

    ''' <summary>
    ''' Each R3 amount property sets only its own field; no total or matching unsuffixed amount is
    ''' recomputed.
    ''' </summary>
    Property _ActualR3() As Decimal
        Get
            Return m_ActualR3
        End Get
        Set(ByVal Value As Decimal)
            m_ActualR3 = Value
        End Set
    End Property

    Property _ActualR3_E() As Decimal
        Get
            Return m_ActualR3_E
        End Get
        Set(ByVal Value As Decimal)
            m_ActualR3_E = Value
        End Set
    End Property

    Property _InterestR3() As Decimal
        Get
            Return m_InterestR3
        End Get
        Set(ByVal Value As Decimal)
            m_InterestR3 = Value
        End Set
    End Property

    Property _OtherR3() As Decimal
        Get
            Return m_OtherR3
        End Get
        Set(ByVal Value As Decimal)
            m_OtherR3 = Value
        End Set
    End Property

    Property _ForIncR3() As Decimal
        Get
            Return m_ForIncR3
        End Get
        Set(ByVal Value As Decimal)
            m_ForIncR3 = Value
        End Set
    End Property

    Property _ForTaxR3() As Decimal
        Get
            Return m_ForTaxR3
        End Get
        Set(ByVal Value As Decimal)
            m_ForTaxR3 = Value
        End Set
    End Property

    Property _RoyaltiesR3() As Decimal
        Get
            Return m_RoyaltiesR3
        End Get
        Set(ByVal Value As Decimal)
            m_RoyaltiesR3 = Value
        End Set
    End Property

    Property _CapGainsR3() As Decimal
        Get
            Return m_CapGainsR3
        End Get
        Set(ByVal Value As Decimal)
            m_CapGainsR3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Last property, matching the last field LoadFromDataReader2 reads and records.
    ''' </summary>
    Property _AccruedR3() As Decimal
        Get
            Return m_AccruedR3
        End Get
        Set(ByVal Value As Decimal)
            m_AccruedR3 = Value
        End Set
    End Property

#End Region

#Region " Load, LoadRecord and LoadCollection"

    ''' <summary>
    ''' Returns every field to a blank state: each String becomes "" (not Nothing), each number 0
    ''' and each Boolean False. LoadFromDataReader2 skips DBNull String columns and a DBNull T5_ID,
    ''' so calling this first is what makes those fields read "" or 0 instead of keeping values from
    ''' a previously loaded row. It does not clear any origValues list.
    ''' </summary>
    Friend Sub InitFields()
        ' These two are the only fields that LoadFromDataReader2 records in origValues under names
        ' without a leading underscore.
        m_CompanyNumber = ""
        ' The only Integer reset here that a load can leave in place, since its column is read
        ' under a null guard.
        m_T5_ID = 0
        m_SlipNum = 0
        m_OverRides = ""
        m_FirstName1 = ""
        m_LastName1 = ""
        m_Initial1 = ""
        m_FirstName2 = ""
        m_LastName2 = ""
        m_Initial2 = ""
        m_Name1 = ""
        m_Name2 = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Postal = ""
        m_Prov = ""
        m_Country = ""
        ' Boolean and Decimal resets are overwritten by every load that completes, because those
        ' columns are read without a null check.
        m_NeedR3 = False
        m_Actual = 0
        m_Taxable = 0
        m_Credit = 0
        m_Actual_E = 0
        m_Taxable_E = 0
        m_Credit_E = 0
        m_Interest = 0
        m_IsInterestSavingsBonds = False
        m_Other = 0
        m_ForInc = 0
        m_ForTax = 0
        m_Royalties = 0
        m_CapGains = 0
        m_Accrued = 0
        ' Zero after a reset; any loaded row overwrites it.
        m_TaxYear = 0
        m_Resource = 0
        m_ReportCode = ""
        m_SIN = ""
        m_RecType = ""
        m_AccountNo = ""
        m_Transit = ""
        m_Currency = ""
        m_SecondIndividual = False
        m_IsActive = False
        m_OtherCode1 = ""
        m_OtherAmt1 = 0
        m_OtherCode2 = ""
        m_OtherAmt2 = 0
        m_OtherCode3 = ""
        m_OtherAmt3 = 0
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_SlipStatus = ""
        m_SlipStatusText = ""
        m_FirstIndividual = False
        m_TextAtTop = ""
        m_SerialOriginalToPrint = 0
        ' An empty string, not a new Guid, so a reset record carries no identifier until one is
        ' loaded or set.
        m_SlipGuid = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_R3SlipGuid = ""
        m_IsSelected = False
        m_RecTypeR3 = ""
        m_AccountNoR3 = ""
        m_TextAtTopR3 = ""
        m_SIN2 = ""
        m_XBox01 = ""
        m_XBox02 = ""
        m_XBox03 = ""
        m_XBox04 = ""
        m_XAmt01 = 0
        m_XAmt02 = 0
        m_XAmt03 = 0
        m_XAmt04 = 0
        m_XTxt01 = ""
        m_XTxt02 = ""
        m_XTxt03 = ""
        m_XTxt04 = ""
        ' All four serial counters reset to 0 together; a completed load replaces each of them.
        m_Serial = 0
        m_SerialOriginal = 0
        m_SerialMM = 0
        m_SerialMMPrevious = 0
        m_ActualR3 = 0
        m_ActualR3_E = 0
        m_InterestR3 = 0
        m_OtherR3 = 0
        m_ForIncR3 = 0
        m_ForTaxR3 = 0
        m_RoyaltiesR3 = 0
        m_CapGainsR3 = 0
        ' Last reset, mirroring the last field in the declaration list and the load order.
        m_AccruedR3 = 0
    End Sub 'InitFields


    ''' <summary>
    ''' Reads the reader's current row and does not call Read, so the caller must move dr onto a row
    ''' first. Columns are fetched by name through dr.Item, and each assignment converts the
    ''' returned Object to the field's type implicitly, which compiles only with Option Strict Off.
    ''' If a conversion throws, fields already read keep their new values and origValues holds only
    ''' the elements added so far.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first makes origValues describe only this row; after a complete load it holds
        ' exactly 92 elements, one per field, in declaration order, so both the position and the
        ' name identify a field.
        origValues.Clear()
        ' A guarded read leaves the field unchanged on DBNull, and the Add records whatever the
        ' field then holds; after InitFields, a null CompanyNumber gives m_CompanyNumber = "" and
        ' an element ("", "CompanyNumber").
        If Not IsDBNull(dr.Item("CompanyNumber")) Then m_CompanyNumber = dr.Item("CompanyNumber")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber")) ' CompanyNumber
        ' Guarded unlike the other Integers; after InitFields, a null T5_ID gives 0 and the
        ' element (0, "T5_ID").
        If Not IsDBNull(dr.Item("T5_ID")) Then m_T5_ID = dr.Item("T5_ID")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T5_ID, "T5_ID")) ' T5_ID
        ' No null guard: a DBNull SlipNum makes the implicit Integer conversion throw
        ' InvalidCastException, and origValues is left with only the two elements added before it.
        m_SlipNum = dr.Item("SlipNum")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum")) ' SlipNum
        If Not IsDBNull(dr.Item("OverRides")) Then m_OverRides = dr.Item("OverRides")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OverRides, "_OverRides")) ' OverRides
        If Not IsDBNull(dr.Item("FirstName1")) Then m_FirstName1 = dr.Item("FirstName1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName1, "_FirstName1")) ' FirstName1
        If Not IsDBNull(dr.Item("LastName1")) Then m_LastName1 = dr.Item("LastName1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName1, "_LastName1")) ' LastName1
        If Not IsDBNull(dr.Item("Initial1")) Then m_Initial1 = dr.Item("Initial1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial1, "_Initial1")) ' Initial1
        If Not IsDBNull(dr.Item("FirstName2")) Then m_FirstName2 = dr.Item("FirstName2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName2, "_FirstName2")) ' FirstName2
        If Not IsDBNull(dr.Item("LastName2")) Then m_LastName2 = dr.Item("LastName2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName2, "_LastName2")) ' LastName2
        If Not IsDBNull(dr.Item("Initial2")) Then m_Initial2 = dr.Item("Initial2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial2, "_Initial2")) ' Initial2
        ' Name1 and Name2 are read as plain columns; nothing here combines the split name parts
        ' into them.
        If Not IsDBNull(dr.Item("Name1")) Then m_Name1 = dr.Item("Name1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1, "_Name1")) ' Name1

        If Not IsDBNull(dr.Item("Name2")) Then m_Name2 = dr.Item("Name2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2, "_Name2")) ' Name2
        If Not IsDBNull(dr.Item("Address1")) Then m_Address1 = dr.Item("Address1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1")) ' Address1
        If Not IsDBNull(dr.Item("Address2")) Then m_Address2 = dr.Item("Address2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2")) ' Address2
        If Not IsDBNull(dr.Item("City")) Then m_City = dr.Item("City")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City")) ' City
        If Not IsDBNull(dr.Item("Postal")) Then m_Postal = dr.Item("Postal")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal")) ' Postal
        If Not IsDBNull(dr.Item("Prov")) Then m_Prov = dr.Item("Prov")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov")) ' Prov
        If Not IsDBNull(dr.Item("Country")) Then m_Country = dr.Item("Country")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country")) ' Country
        ' Booleans are read without a guard, so the column must be non-null; a DBNull here throws
        ' before the NeedR3 element is added.
        m_NeedR3 = dr.Item("NeedR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedR3, "_NeedR3")) ' NeedR3
        ' Decimal reads convert the column value implicitly; a non-null numeric such as 12.5 is
        ' stored as 12.5 and that converted value, not the raw column object, is recorded.
        m_Actual = dr.Item("Actual")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Actual, "_Actual")) ' Actual
        m_Taxable = dr.Item("Taxable")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Taxable, "_Taxable")) ' Taxable
        m_Credit = dr.Item("Credit")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Credit, "_Credit")) ' Credit
        m_Actual_E = dr.Item("Actual_E")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Actual_E, "_Actual_E")) ' Actual_E
        m_Taxable_E = dr.Item("Taxable_E")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Taxable_E, "_Taxable_E")) ' Taxable_E
        m_Credit_E = dr.Item("Credit_E")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Credit_E, "_Credit_E")) ' Credit_E
        m_Interest = dr.Item("Interest")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Interest, "_Interest")) ' Interest
        m_IsInterestSavingsBonds = dr.Item("IsInterestSavingsBonds")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsInterestSavingsBonds, "_IsInterestSavingsBonds")) ' IsInterestSavingsBonds
        m_Other = dr.Item("Other")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Other, "_Other")) ' Other
        m_ForInc = dr.Item("ForInc")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForInc, "_ForInc")) ' ForInc
        m_ForTax = dr.Item("ForTax")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForTax, "_ForTax")) ' ForTax
        m_Royalties = dr.Item("Royalties")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Royalties, "_Royalties")) ' Royalties
        m_CapGains = dr.Item("CapGains")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapGains, "_CapGains")) ' CapGains
        m_Accrued = dr.Item("Accrued")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Accrued, "_Accrued")) ' Accrued
        ' Converted to Integer without a guard; a null value throws InvalidCastException and a
        ' value beyond the Integer range throws OverflowException.
        m_TaxYear = dr.Item("TaxYear")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxYear, "_TaxYear")) ' TaxYear
        m_Resource = dr.Item("Resource")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Resource, "_Resource")) ' Resource
        ' Every String column from here on is null-guarded, so a DBNull leaves the field as
        ' InitFields or the prior load left it.
        If Not IsDBNull(dr.Item("ReportCode")) Then m_ReportCode = dr.Item("ReportCode")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ReportCode, "_ReportCode")) ' ReportCode
        If Not IsDBNull(dr.Item("SIN")) Then m_SIN = dr.Item("SIN")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN")) ' SIN
        If Not IsDBNull(dr.Item("RecType")) Then m_RecType = dr.Item("RecType")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType")) ' RecType
        If Not IsDBNull(dr.Item("AccountNo")) Then m_AccountNo = dr.Item("AccountNo")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AccountNo, "_AccountNo")) ' AccountNo
        If Not IsDBNull(dr.Item("Transit")) Then m_Transit = dr.Item("Transit")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Transit, "_Transit")) ' Transit
        If Not IsDBNull(dr.Item("Currency")) Then m_Currency = dr.Item("Currency")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Currency, "_Currency")) ' Currency
        ' Both flags are read without guards and recorded even when False.
        m_SecondIndividual = dr.Item("SecondIndividual")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SecondIndividual, "_SecondIndividual")) ' SecondIndividual
        m_IsActive = dr.Item("IsActive")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive")) ' IsActive
        ' Each code is guarded but the amount after it is not, so a row with a null OtherCode1
        ' still loads as long as OtherAmt1 is non-null.
        If Not IsDBNull(dr.Item("OtherCode1")) Then m_OtherCode1 = dr.Item("OtherCode1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode1, "_OtherCode1")) ' OtherCode1
        m_OtherAmt1 = dr.Item("OtherAmt1")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt1, "_OtherAmt1")) ' OtherAmt1
        If Not IsDBNull(dr.Item("OtherCode2")) Then m_OtherCode2 = dr.Item("OtherCode2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode2, "_OtherCode2")) ' OtherCode2
        m_OtherAmt2 = dr.Item("OtherAmt2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt2, "_OtherAmt2")) ' OtherAmt2
        If Not IsDBNull(dr.Item("OtherCode3")) Then m_OtherCode3 = dr.Item("OtherCode3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherCode3, "_OtherCode3")) ' OtherCode3
        m_OtherAmt3 = dr.Item("OtherAmt3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAmt3, "_OtherAmt3")) ' OtherAmt3
        ' The print names are read from their own columns, not built from Name1/Name2 or the split
        ' parts.
        If Not IsDBNull(dr.Item("Name1ToPrint")) Then m_Name1ToPrint = dr.Item("Name1ToPrint")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint")) ' Name1ToPrint
        If Not IsDBNull(dr.Item("Name2ToPrint")) Then m_Name2ToPrint = dr.Item("Name2ToPrint")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint")) ' Name2ToPrint
        If Not IsDBNull(dr.Item("SlipStatus")) Then m_SlipStatus = dr.Item("SlipStatus")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus")) ' SlipStatus
        If Not IsDBNull(dr.Item("SlipStatusText")) Then m_SlipStatusText = dr.Item("SlipStatusText")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText")) ' SlipStatusText
        ' Read without a guard, independently of SecondIndividual loaded above.
        m_FirstIndividual = dr.Item("FirstIndividual")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstIndividual, "_FirstIndividual")) ' FirstIndividual
        If Not IsDBNull(dr.Item("TextAtTop")) Then m_TextAtTop = dr.Item("TextAtTop")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop")) ' TextAtTop
        ' An unguarded Integer read from its own column, separate from SerialOriginal, which is
        ' read later.
        m_SerialOriginalToPrint = dr.Item("SerialOriginalToPrint")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint")) ' SerialOriginalToPrint
        ' Stored as text; a null column leaves "" after InitFields, so callers cannot tell a null
        ' from an empty value by this field alone.
        If Not IsDBNull(dr.Item("SlipGuid")) Then m_SlipGuid = dr.Item("SlipGuid")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid")) ' SlipGuid
        If Not IsDBNull(dr.Item("EmailAddress")) Then m_EmailAddress = dr.Item("EmailAddress")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress")) ' EmailAddress
        ' Unguarded and independent of EmailAddress, which may still be "" after a null column.
        m_OkToEmailSlip = dr.Item("OkToEmailSlip")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip")) ' OkToEmailSlip
        If Not IsDBNull(dr.Item("PdfFilename")) Then m_PdfFilename = dr.Item("PdfFilename")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename")) ' PdfFilename
        If Not IsDBNull(dr.Item("EmailStatus")) Then m_EmailStatus = dr.Item("EmailStatus")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus")) ' EmailStatus
        If Not IsDBNull(dr.Item("R3SlipGuid")) Then m_R3SlipGuid = dr.Item("R3SlipGuid")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_R3SlipGuid, "_R3SlipGuid")) ' R3SlipGuid
        m_IsSelected = dr.Item("IsSelected")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected")) ' IsSelected
        If Not IsDBNull(dr.Item("RecTypeR3")) Then m_RecTypeR3 = dr.Item("RecTypeR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecTypeR3, "_RecTypeR3")) ' RecTypeR3
        If Not IsDBNull(dr.Item("AccountNoR3")) Then m_AccountNoR3 = dr.Item("AccountNoR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AccountNoR3, "_AccountNoR3")) ' AccountNoR3
        If Not IsDBNull(dr.Item("TextAtTopR3")) Then m_TextAtTopR3 = dr.Item("TextAtTopR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTopR3, "_TextAtTopR3")) ' TextAtTopR3
        If Not IsDBNull(dr.Item("SIN2")) Then m_SIN2 = dr.Item("SIN2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN2, "_SIN2")) ' SIN2
        ' The four XBox strings are read first, then the four XAmt amounts, then the four XTxt
        ' strings, so their origValues elements are grouped by kind, not by set number.
        If Not IsDBNull(dr.Item("XBox01")) Then m_XBox01 = dr.Item("XBox01")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox01, "_XBox01")) ' XBox01
        If Not IsDBNull(dr.Item("XBox02")) Then m_XBox02 = dr.Item("XBox02")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox02, "_XBox02")) ' XBox02
        If Not IsDBNull(dr.Item("XBox03")) Then m_XBox03 = dr.Item("XBox03")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox03, "_XBox03")) ' XBox03
        If Not IsDBNull(dr.Item("XBox04")) Then m_XBox04 = dr.Item("XBox04")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox04, "_XBox04")) ' XBox04
        ' Unlike the XBox and XTxt columns, these amounts have no null guard and must be non-null.
        m_XAmt01 = dr.Item("XAmt01")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt01, "_XAmt01")) ' XAmt01
        m_XAmt02 = dr.Item("XAmt02")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt02, "_XAmt02")) ' XAmt02
        m_XAmt03 = dr.Item("XAmt03")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt03, "_XAmt03")) ' XAmt03
        m_XAmt04 = dr.Item("XAmt04")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt04, "_XAmt04")) ' XAmt04
        If Not IsDBNull(dr.Item("XTxt01")) Then m_XTxt01 = dr.Item("XTxt01")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt01, "_XTxt01")) ' XTxt01
        If Not IsDBNull(dr.Item("XTxt02")) Then m_XTxt02 = dr.Item("XTxt02")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt02, "_XTxt02")) ' XTxt02
        If Not IsDBNull(dr.Item("XTxt03")) Then m_XTxt03 = dr.Item("XTxt03")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt03, "_XTxt03")) ' XTxt03
        If Not IsDBNull(dr.Item("XTxt04")) Then m_XTxt04 = dr.Item("XTxt04")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt04, "_XTxt04")) ' XTxt04
        ' Four unguarded Integer reads; each counter is taken as stored, with no check of how they
        ' relate.
        m_Serial = dr.Item("Serial")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Serial, "_Serial")) ' Serial
        m_SerialOriginal = dr.Item("SerialOriginal")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginal, "_SerialOriginal")) ' SerialOriginal
        m_SerialMM = dr.Item("SerialMM")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMM, "_SerialMM")) ' SerialMM
        m_SerialMMPrevious = dr.Item("SerialMMPrevious")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious")) ' SerialMMPrevious
        ' R3 amounts are read last and without guards, so a DBNull in any of them throws only
        ' after every earlier field and element has already been set.
        m_ActualR3 = dr.Item("ActualR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ActualR3, "_ActualR3")) ' ActualR3
        m_ActualR3_E = dr.Item("ActualR3_E")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ActualR3_E, "_ActualR3_E")) ' ActualR3_E
        m_InterestR3 = dr.Item("InterestR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InterestR3, "_InterestR3")) ' InterestR3
        m_OtherR3 = dr.Item("OtherR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherR3, "_OtherR3")) ' OtherR3
        m_ForIncR3 = dr.Item("ForIncR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForIncR3, "_ForIncR3")) ' ForIncR3
        m_ForTaxR3 = dr.Item("ForTaxR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForTaxR3, "_ForTaxR3")) ' ForTaxR3
        m_RoyaltiesR3 = dr.Item("RoyaltiesR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RoyaltiesR3, "_RoyaltiesR3")) ' RoyaltiesR3
        m_CapGainsR3 = dr.Item("CapGainsR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapGainsR3, "_CapGainsR3")) ' CapGainsR3
        ' The final read; a load that gets here leaves origValues with its full set of 92
        ' elements, ending with the AccruedR3 entry.
        m_AccruedR3 = dr.Item("AccruedR3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AccruedR3, "_AccruedR3")) ' AccruedR3
    End Sub
#End Region

End Class
