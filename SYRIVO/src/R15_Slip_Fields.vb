''' <summary>
''' Holds one partnership slip record. The public properties are plain get/set wrappers over the
''' private m_ fields, with no validation or conversion. InitFields resets the fields, and
''' LoadFromDataReader2 fills them from a data row while recording the loaded values in a list the
''' caller supplies. Setting a property never touches that list, so after a load the list keeps the
''' loaded values even when properties are changed later.
''' </summary>
Public Class R15_Slip_Fields
	Inherits Crud

#Region "Public CRUD Variables"
	''' <summary>
	''' CompanyNumber and R15_ID carry no leading underscore, unlike the other members. The tags
	''' stored in origValues use these exact names.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			' Returns Nothing on a new object until InitFields, a load of a non-null CompanyNumber
			' column or the setter assigns the field, because no field in this class has an
			' initializer. Code that reads this on an object that was never reset or loaded has to
			' allow for Nothing. After InitFields the value is "" instead.
			Return m_CompanyNumber
		End Get
		Set(ByVal value As String)
			' The value is stored unchanged, with no trimming, case change, length limit or null
			' guard. Passing Nothing puts the field back into the state of a new object, even
			' after InitFields has set it to "", so a later read can again return Nothing.
			m_CompanyNumber = value
		End Set
	End Property
	Public Property R15_ID() As Integer
		Get
			' InitFields sets this to 0, and a load keeps that 0 when the R15_ID column is null. A
			' reset object loaded from a row with a null id therefore reports 0, the same as a row
			' whose stored id really is 0.
			Return m_R15_ID
		End Get
		Set(ByVal value As Integer)
			' Only the field changes. The R15_ID entry that the last load added to origValues
			' still holds the loaded number. After setting 15 on a record loaded with 12, the
			' field reads 15 while the list entry still shows 12.
			m_R15_ID = value
		End Set
	End Property
	Public Property _SlipNum() As Integer
		Get
			' Always a whole number. A load that met a fractional column value has already rounded
			' it half to even, so a stored 7.5 arrives here as 8 and 6.5 as 6.
			Return m_SlipNum
		End Get
		Set(ByVal value As Integer)
			' Any Integer is accepted, including 0 and negative numbers. No uniqueness or ordering
			' against other slips is checked in this class.
			m_SlipNum = value
		End Set
	End Property
	Public Property _ReportCode() As String
		Get
			' ReportCode is returned exactly as stored, so codes that differ only in case or in
			' trailing spaces, such as "A" and "A ", stay different values.
			Return m_ReportCode
		End Get
		Set(ByVal value As String)
			' The change takes effect at once. This class keeps no flag of its own marking
			' ReportCode as changed, so the _ReportCode entry in origValues is its only copy of
			' the loaded code.
			m_ReportCode = value
		End Set
	End Property
	Public Property _Serial() As Integer
		Get
			' Serial holds the loaded or last set number. No counter or sequence in this class
			' assigns it.
			Return m_Serial
		End Get
		Set(ByVal value As Integer)
			' Serial, SerialOriginal, SerialOriginalToPrint, SerialMM and SerialMMPrevious are
			' five separate Integer fields. Setting Serial here leaves the other four as they
			' were, and nothing in this class keeps them in step.
			m_Serial = value
		End Set
	End Property
	Public Property _City() As String
		Get
			' City, Postal, Prov and Country are independent strings. No combined address is built
			' in this class, so each getter returns only its own part, and City can be filled
			' while Postal is "".
			Return m_City
		End Get
		Set(ByVal value As String)
			' Setting City does not touch Prov, Postal or Country, so a new city leaves the old
			' province and postal code in place.
			m_City = value
		End Set
	End Property
	Public Property _Postal() As String
		Get
			Return m_Postal
		End Get
		Set(ByVal value As String)
			' The value is stored exactly as passed, with no check of format, case or spacing. A
			' postal code set as "a1a 1a1" stays in lower case with its inner space.
			m_Postal = value
		End Set
	End Property
	Public Property _Prov() As String
		Get
			' No list of province codes is consulted. A two-letter code, a full name and "" all
			' come back exactly as they were stored.
			Return m_Prov
		End Get
		Set(ByVal value As String)
			m_Prov = value
		End Set
	End Property
	Public Property _Country() As String
		Get
			Return m_Country
		End Get
		Set(ByVal value As String)
			' Setting Country does not touch Prov or Postal, so after a change of country the old
			' province and postal code remain until they are set too.
			m_Country = value
		End Set
	End Property
	Public Property _PartnerID() As String
		Get
			' PartnerID is a String, so an identifier such as "007" keeps its leading zeros here.
			' An Integer member loaded from the text "007" would hold 7 instead.
			Return m_PartnerID
		End Get
		Set(ByVal value As String)
			m_PartnerID = value
		End Set
	End Property
	''' <summary>
	''' PartnersShare is a Double, not a Decimal like the amount boxes, so it holds a binary
	''' approximation. For example, 0.1 is stored as the nearest Double rather than exactly one
	''' tenth.
	''' </summary>
	Public Property _PartnersShare() As Double
		Get
			' Sums of shares drift in the last digits. As Doubles, 0.1 + 0.2 gives
			' 0.30000000000000004, so an exact equality test of such a total against 0.3 is False.
			Return m_PartnersShare
		End Get
		Set(ByVal value As Double)
			' No range check is made, so -0.5 and 250 are stored as readily as 0.5.
			m_PartnersShare = value
		End Set
	End Property
	Public Property _UnitsOwned() As Integer
		Get
			' Returns 0 after InitFields and after a load whose column held 0. A null UnitsOwned
			' column never reaches this field, because the load throws at that column first.
			Return m_UnitsOwned
		End Get
		Set(ByVal value As Integer)
			' Negative counts are accepted, because the setter makes no range check.
			m_UnitsOwned = value
		End Set
	End Property
	Public Property _MemberCode() As String
		Get
			Return m_MemberCode
		End Get
		Set(ByVal value As String)
			' MemberCode is stored as given. No code list is checked, and no other member is
			' updated when it changes.
			m_MemberCode = value
		End Set
	End Property
	Public Property _RecType() As String
		Get
			' RecType is neither tested nor mapped here, so any code or spelling stored in the
			' column comes back unchanged.
			Return m_RecType
		End Get
		Set(ByVal value As String)
			m_RecType = value
		End Set
	End Property
	Public Property _Box1() As Decimal
		Get
			' Decimal keeps base-ten amounts exact, so 0.10 + 0.20 gives exactly 0.30. On a new
			' object that has had neither InitFields nor a load, every Decimal box already reads
			' 0, the default for the type.
			Return m_Box1
		End Get
		Set(ByVal value As Decimal)
			' Any Decimal is accepted, including negative amounts and values with more than two
			' decimal places. 12.345 is kept as 12.345 and is not rounded to cents.
			m_Box1 = value
		End Set
	End Property
	Public Property _Box2() As Decimal
		Get
			Return m_Box2
		End Get
		Set(ByVal value As Decimal)
			m_Box2 = value
		End Set
	End Property
	Public Property _Box3() As Decimal
		Get
			Return m_Box3
		End Get
		Set(ByVal value As Decimal)
			m_Box3 = value
		End Set
	End Property
	Public Property _Box4() As Decimal
		Get
			Return m_Box4
		End Get
		Set(ByVal value As Decimal)
			m_Box4 = value
		End Set
	End Property
	Public Property _Box5() As Decimal
		Get
			Return m_Box5
		End Get
		Set(ByVal value As Decimal)
			m_Box5 = value
		End Set
	End Property
	Public Property _Box6A() As Decimal
		Get
			' Box6A and Box6B, like the other lettered boxes, are separate fields read from
			' separate columns. This class neither derives one from the other nor adds one into
			' the other.
			Return m_Box6A
		End Get
		Set(ByVal value As Decimal)
			m_Box6A = value
		End Set
	End Property
	Public Property _Box6B() As Decimal
		Get
			Return m_Box6B
		End Get
		Set(ByVal value As Decimal)
			m_Box6B = value
		End Set
	End Property
	Public Property _Box7() As Decimal
		Get
			Return m_Box7
		End Get
		Set(ByVal value As Decimal)
			m_Box7 = value
		End Set
	End Property
	Public Property _Box8() As Decimal
		Get
			Return m_Box8
		End Get
		Set(ByVal value As Decimal)
			m_Box8 = value
		End Set
	End Property
	Public Property _Box9() As Decimal
		Get
			Return m_Box9
		End Get
		Set(ByVal value As Decimal)
			m_Box9 = value
		End Set
	End Property
	Public Property _Box10() As Decimal
		Get
			Return m_Box10
		End Get
		Set(ByVal value As Decimal)
			m_Box10 = value
		End Set
	End Property
	Public Property _Box11() As Decimal
		Get
			Return m_Box11
		End Get
		Set(ByVal value As Decimal)
			m_Box11 = value
		End Set
	End Property
	Public Property _Box12() As Decimal
		Get
			Return m_Box12
		End Get
		Set(ByVal value As Decimal)
			m_Box12 = value
		End Set
	End Property
	Public Property _Box13() As Decimal
		Get
			Return m_Box13
		End Get
		Set(ByVal value As Decimal)
			m_Box13 = value
		End Set
	End Property
	Public Property _Box14() As Decimal
		Get
			Return m_Box14
		End Get
		Set(ByVal value As Decimal)
			m_Box14 = value
		End Set
	End Property
	Public Property _Box15A() As Decimal
		Get
			Return m_Box15A
		End Get
		Set(ByVal value As Decimal)
			m_Box15A = value
		End Set
	End Property
	Public Property _Box15B() As Decimal
		Get
			Return m_Box15B
		End Get
		Set(ByVal value As Decimal)
			m_Box15B = value
		End Set
	End Property
	Public Property _Box16() As Decimal
		Get
			Return m_Box16
		End Get
		Set(ByVal value As Decimal)
			m_Box16 = value
		End Set
	End Property
	Public Property _Box17() As Decimal
		Get
			Return m_Box17
		End Get
		Set(ByVal value As Decimal)
			m_Box17 = value
		End Set
	End Property
	Public Property _Box18() As Decimal
		Get
			Return m_Box18
		End Get
		Set(ByVal value As Decimal)
			m_Box18 = value
		End Set
	End Property
	Public Property _Box19() As Decimal
		Get
			Return m_Box19
		End Get
		Set(ByVal value As Decimal)
			m_Box19 = value
		End Set
	End Property
	Public Property _Box20() As Decimal
		Get
			Return m_Box20
		End Get
		Set(ByVal value As Decimal)
			m_Box20 = value
		End Set
	End Property
	Public Property _Box21A() As Decimal
		Get
			Return m_Box21A
		End Get
		Set(ByVal value As Decimal)
			m_Box21A = value
		End Set
	End Property
	Public Property _Box21B() As Decimal
		Get
			Return m_Box21B
		End Get
		Set(ByVal value As Decimal)
			m_Box21B = value
		End Set
	End Property
	Public Property _Box24A() As Decimal
		Get
			Return m_Box24A
		End Get
		Set(ByVal value As Decimal)
			m_Box24A = value
		End Set
	End Property
	Public Property _Box24B() As Decimal
		Get
			Return m_Box24B
		End Get
		Set(ByVal value As Decimal)
			m_Box24B = value
		End Set
	End Property
	Public Property _Box24C() As Decimal
		Get
			Return m_Box24C
		End Get
		Set(ByVal value As Decimal)
			m_Box24C = value
		End Set
	End Property
	Public Property _Box25() As Decimal
		Get
			Return m_Box25
		End Get
		Set(ByVal value As Decimal)
			m_Box25 = value
		End Set
	End Property
	Public Property _Box26() As Decimal
		Get
			Return m_Box26
		End Get
		Set(ByVal value As Decimal)
			m_Box26 = value
		End Set
	End Property
	Public Property _Box27() As Decimal
		Get
			Return m_Box27
		End Get
		Set(ByVal value As Decimal)
			m_Box27 = value
		End Set
	End Property
	Public Property _Box28() As Decimal
		Get
			Return m_Box28
		End Get
		Set(ByVal value As Decimal)
			m_Box28 = value
		End Set
	End Property
	Public Property _Box29() As Decimal
		Get
			Return m_Box29
		End Get
		Set(ByVal value As Decimal)
			m_Box29 = value
		End Set
	End Property
	Public Property _Box30() As Decimal
		Get
			Return m_Box30
		End Get
		Set(ByVal value As Decimal)
			m_Box30 = value
		End Set
	End Property
	Public Property _Box31() As Decimal
		Get
			Return m_Box31
		End Get
		Set(ByVal value As Decimal)
			m_Box31 = value
		End Set
	End Property
	Public Property _Box32() As Decimal
		Get
			Return m_Box32
		End Get
		Set(ByVal value As Decimal)
			m_Box32 = value
		End Set
	End Property
	Public Property _Box33() As Decimal
		Get
			Return m_Box33
		End Get
		Set(ByVal value As Decimal)
			m_Box33 = value
		End Set
	End Property
	Public Property _Box34() As Decimal
		Get
			Return m_Box34
		End Get
		Set(ByVal value As Decimal)
			m_Box34 = value
		End Set
	End Property
	Public Property _Box35_28() As Decimal
		Get
			' Each Box35_ member maps to a column of the same name, such as Box35_28. It is a
			' plain Decimal like Box28, and nothing in this class links the two.
			Return m_Box35_28
		End Get
		Set(ByVal value As Decimal)
			m_Box35_28 = value
		End Set
	End Property
	Public Property _Box35_29() As Decimal
		Get
			Return m_Box35_29
		End Get
		Set(ByVal value As Decimal)
			m_Box35_29 = value
		End Set
	End Property
	Public Property _Box35_30() As Decimal
		Get
			Return m_Box35_30
		End Get
		Set(ByVal value As Decimal)
			m_Box35_30 = value
		End Set
	End Property
	Public Property _Box35_32() As Decimal
		Get
			Return m_Box35_32
		End Get
		Set(ByVal value As Decimal)
			m_Box35_32 = value
		End Set
	End Property
	Public Property _Box35_33() As Decimal
		Get
			Return m_Box35_33
		End Get
		Set(ByVal value As Decimal)
			m_Box35_33 = value
		End Set
	End Property
	Public Property _Box42() As Decimal
		Get
			Return m_Box42
		End Get
		Set(ByVal value As Decimal)
			m_Box42 = value
		End Set
	End Property
	Public Property _Box43() As Decimal
		Get
			Return m_Box43
		End Get
		Set(ByVal value As Decimal)
			m_Box43 = value
		End Set
	End Property
	Public Property _Box44() As Decimal
		Get
			Return m_Box44
		End Get
		Set(ByVal value As Decimal)
			m_Box44 = value
		End Set
	End Property
	Public Property _Box45() As Decimal
		Get
			Return m_Box45
		End Get
		Set(ByVal value As Decimal)
			m_Box45 = value
		End Set
	End Property
	Public Property _Box50() As Decimal
		Get
			Return m_Box50
		End Get
		Set(ByVal value As Decimal)
			m_Box50 = value
		End Set
	End Property
	Public Property _Box51() As Decimal
		Get
			Return m_Box51
		End Get
		Set(ByVal value As Decimal)
			m_Box51 = value
		End Set
	End Property
	Public Property _Box52() As Decimal
		Get
			Return m_Box52
		End Get
		Set(ByVal value As Decimal)
			m_Box52 = value
		End Set
	End Property
	Public Property _Box53() As Decimal
		Get
			Return m_Box53
		End Get
		Set(ByVal value As Decimal)
			m_Box53 = value
		End Set
	End Property
	Public Property _Box54() As Decimal
		Get
			Return m_Box54
		End Get
		Set(ByVal value As Decimal)
			m_Box54 = value
		End Set
	End Property
	Public Property _Box55() As Decimal
		Get
			Return m_Box55
		End Get
		Set(ByVal value As Decimal)
			m_Box55 = value
		End Set
	End Property
	Public Property _Box60() As Decimal
		Get
			Return m_Box60
		End Get
		Set(ByVal value As Decimal)
			m_Box60 = value
		End Set
	End Property
	Public Property _Box61() As Decimal
		Get
			Return m_Box61
		End Get
		Set(ByVal value As Decimal)
			m_Box61 = value
		End Set
	End Property
	Public Property _Box62() As Decimal
		Get
			Return m_Box62
		End Get
		Set(ByVal value As Decimal)
			m_Box62 = value
		End Set
	End Property
	Public Property _Box63() As Decimal
		Get
			Return m_Box63
		End Get
		Set(ByVal value As Decimal)
			m_Box63 = value
		End Set
	End Property
	Public Property _Box64() As Decimal
		Get
			Return m_Box64
		End Get
		Set(ByVal value As Decimal)
			m_Box64 = value
		End Set
	End Property
	Public Property _Box65() As Decimal
		Get
			Return m_Box65
		End Get
		Set(ByVal value As Decimal)
			m_Box65 = value
		End Set
	End Property
	Public Property _Box66_60() As Decimal
		Get
			' Box66_60 to Box66_64 are named like the Box35_ members. They are loaded straight
			' after Box65, each from its own column.
			Return m_Box66_60
		End Get
		Set(ByVal value As Decimal)
			m_Box66_60 = value
		End Set
	End Property
	Public Property _Box66_61() As Decimal
		Get
			Return m_Box66_61
		End Get
		Set(ByVal value As Decimal)
			m_Box66_61 = value
		End Set
	End Property
	Public Property _Box66_62() As Decimal
		Get
			Return m_Box66_62
		End Get
		Set(ByVal value As Decimal)
			m_Box66_62 = value
		End Set
	End Property
	Public Property _Box66_63() As Decimal
		Get
			Return m_Box66_63
		End Get
		Set(ByVal value As Decimal)
			m_Box66_63 = value
		End Set
	End Property
	Public Property _Box66_64() As Decimal
		Get
			Return m_Box66_64
		End Get
		Set(ByVal value As Decimal)
			m_Box66_64 = value
		End Set
	End Property
	Public Property _CapitalStart() As Decimal
		Get
			' CapitalStart, Drawings and CapitalEnd are returned as stored. None of these getters
			' computes anything from the others.
			Return m_CapitalStart
		End Get
		Set(ByVal value As Decimal)
			m_CapitalStart = value
		End Set
	End Property
	Public Property _Drawings() As Decimal
		Get
			Return m_Drawings
		End Get
		Set(ByVal value As Decimal)
			' Setting Drawings leaves CapitalEnd alone. With CapitalStart at 1000 and CapitalEnd
			' at 800, changing Drawings from 200 to 300 still leaves CapitalEnd at 800 until
			' CapitalEnd is set separately.
			m_Drawings = value
		End Set
	End Property
	Public Property _CapitalEnd() As Decimal
		Get
			Return m_CapitalEnd
		End Get
		Set(ByVal value As Decimal)
			m_CapitalEnd = value
		End Set
	End Property
	Public Property _IsActive() As Boolean
		Get
			' A new object, a reset object and a loaded row whose column was False all read False
			' here. This getter alone therefore cannot tell a never-loaded object from an inactive
			' row.
			Return m_IsActive
		End Get
		Set(ByVal value As Boolean)
			' Setting IsActive changes only this flag. OkToEmailSlip and SlipStatus stay as they
			' were.
			m_IsActive = value
		End Set
	End Property
	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set(ByVal value As String)
			' Setting Overrides replaces the whole string. Nothing is merged with the text that
			' was loaded.
			m_Overrides = value
		End Set
	End Property
	Public Property _CapitalContributed() As Decimal
		Get
			' CapitalContributed is held apart from CapitalStart and CapitalEnd, and this class
			' does not add it into either.
			Return m_CapitalContributed
		End Get
		Set(ByVal value As Decimal)
			m_CapitalContributed = value
		End Set
	End Property
	Public Property _IncomeAllocated() As Decimal
		Get
			' IncomeAllocated is returned as loaded or set. It is not the sum of any boxes here.
			Return m_IncomeAllocated
		End Get
		Set(ByVal value As Decimal)
			m_IncomeAllocated = value
		End Set
	End Property
	Public Property _SlipStatus() As String
		Get
			' SlipStatus and SlipStatusText are loaded and stored separately. A change through
			' either setter leaves the other untouched, so the two can disagree after a change.
			Return m_SlipStatus
		End Get
		Set(ByVal value As String)
			m_SlipStatus = value
		End Set
	End Property
	Public Property _Name1ToPrint() As String
		Get
			' Name1ToPrint is held apart from FirstName and LastName. Setting either name part
			' does not rebuild it, so the printed name and the name parts can differ.
			Return m_Name1ToPrint
		End Get
		Set(ByVal value As String)
			m_Name1ToPrint = value
		End Set
	End Property
	Public Property _OtherAdjustments() As Decimal
		Get
			' OtherAdjustments is a separate Decimal. This class does not apply it to the capital
			' figures.
			Return m_OtherAdjustments
		End Get
		Set(ByVal value As Decimal)
			m_OtherAdjustments = value
		End Set
	End Property
	Public Property _SlipStatusText() As String
		Get
			Return m_SlipStatusText
		End Get
		Set(ByVal value As String)
			m_SlipStatusText = value
		End Set
	End Property
	Public Property _SerialOriginal() As Integer
		Get
			Return m_SerialOriginal
		End Get
		Set(ByVal value As Integer)
			' Setting SerialOriginal does not change Serial or SerialOriginalToPrint.
			m_SerialOriginal = value
		End Set
	End Property
	Public Property _SerialOriginalToPrint() As Integer
		Get
			' SerialOriginalToPrint is its own Integer, so it can differ from SerialOriginal once
			' either one is set.
			Return m_SerialOriginalToPrint
		End Get
		Set(ByVal value As Integer)
			m_SerialOriginalToPrint = value
		End Set
	End Property
	Public Property _SlipGuid() As String
		Get
			' SlipGuid is held as text rather than as a System.Guid, so no format is checked on
			' load or in the setter. Code that needs a Guid value has to parse this string itself.
			Return m_SlipGuid
		End Get
		Set(ByVal value As String)
			m_SlipGuid = value
		End Set
	End Property
	Public Property _PdfFilename() As String
		Get
			' Only the name is held. This class neither checks that such a file exists nor reads
			' or writes it.
			Return m_PdfFilename
		End Get
		Set(ByVal value As String)
			m_PdfFilename = value
		End Set
	End Property
	Public Property _EmailAddress() As String
		Get
			' No address format is checked on load or set. Any string, including one with spaces
			' or with no at sign, is stored as given.
			Return m_EmailAddress
		End Get
		Set(ByVal value As String)
			m_EmailAddress = value
		End Set
	End Property
	Public Property _OkToEmailSlip() As Boolean
		Get
			' This flag does not depend on EmailAddress here. It can be True while EmailAddress is
			' "", since each comes from its own column or setter.
			Return m_OkToEmailSlip
		End Get
		Set(ByVal value As Boolean)
			m_OkToEmailSlip = value
		End Set
	End Property
	Public Property _EmailStatus() As String
		Get
			' EmailStatus is free text to this class. Setting it does not change OkToEmailSlip or
			' EmailAddress.
			Return m_EmailStatus
		End Get
		Set(ByVal value As String)
			m_EmailStatus = value
		End Set
	End Property
	Public Property _LastName() As String
		Get
			' LastName and FirstName are separate strings, and this class does not put a full name
			' together from them.
			Return m_LastName
		End Get
		Set(ByVal value As String)
			m_LastName = value
		End Set
	End Property
	Public Property _FirstName() As String
		Get
			Return m_FirstName
		End Get
		Set(ByVal value As String)
			m_FirstName = value
		End Set
	End Property
	Public Property _Apartment() As String
		Get
			' Apartment and StreetNo are Strings, so values such as "12B" or "0012" are kept
			' exactly as stored.
			Return m_Apartment
		End Get
		Set(ByVal value As String)
			m_Apartment = value
		End Set
	End Property
	Public Property _StreetNo() As String
		Get
			Return m_StreetNo
		End Get
		Set(ByVal value As String)
			m_StreetNo = value
		End Set
	End Property
	Public Property _Street() As String
		Get
			Return m_Street
		End Get
		Set(ByVal value As String)
			m_Street = value
		End Set
	End Property
	Public Property _Box35_34() As Decimal
		Get
			' Box35_34 behaves like the other amount boxes. It reads 0 on a new object and after
			' InitFields, and a null column stops the load when it is reached.
			Return m_Box35_34
		End Get
		Set(ByVal value As Decimal)
			m_Box35_34 = value
		End Set
	End Property
	''' <summary>
	''' Box70, Box72 and Box73 are strings despite the Box name, while Box71 is a Decimal and Box74
	''' a Double. The loader null-checks the three strings but not Box71 or Box74.
	''' </summary>
	Public Property _Box70() As String
		Get
			' Although it is named as a box, Box70 is returned as text. Arithmetic on it relies on
			' run-time conversion under Option Strict Off, which throws InvalidCastException when
			' the text is not a number, such as "N/A".
			Return m_Box70
		End Get
		Set(ByVal value As String)
			m_Box70 = value
		End Set
	End Property
	Public Property _Box71() As Decimal
		Get
			' Box71 is a Decimal placed between the string boxes Box70 and Box72, so it reads 0
			' rather than "" when nothing has been loaded.
			Return m_Box71
		End Get
		Set(ByVal value As Decimal)
			m_Box71 = value
		End Set
	End Property
	Public Property _Box72() As String
		Get
			Return m_Box72
		End Get
		Set(ByVal value As String)
			m_Box72 = value
		End Set
	End Property
	Public Property _Box73() As String
		Get
			Return m_Box73
		End Get
		Set(ByVal value As String)
			m_Box73 = value
		End Set
	End Property
	Public Property _Box74() As Double
		Get
			' Box74 is returned as a Double, so the same binary rounding as PartnersShare applies.
			' A Decimal column value of 0.1 loads as the nearest Double to 0.1.
			Return m_Box74
		End Get
		Set(ByVal value As Double)
			m_Box74 = value
		End Set
	End Property
	''' <summary>
	''' Box75 holds 1 January 1900 when no date is set, both after InitFields and when the column
	''' was null. Box76 follows the same rule.
	''' </summary>
	Public Property _Box75() As DateTime
		Get
			' DateSerial(1900, 1, 1) is midnight, so the empty date equals only 1 January 1900 at
			' 00:00. A loaded value on that day with a later time of day is not equal to it.
			Return m_Box75
		End Get
		Set(ByVal value As DateTime)
			' Any DateTime is accepted. Setting 1 January 1900 at midnight here makes the field
			' identical to an empty date, and nothing distinguishes the two afterwards.
			m_Box75 = value
		End Set
	End Property
	Public Property _Box76() As DateTime
		Get
			Return m_Box76
		End Get
		Set(ByVal value As DateTime)
			m_Box76 = value
		End Set
	End Property
	''' <summary>
	''' XBox, XTxt and XAmt come in three sets of 28 with two-digit suffixes. The column names keep
	''' the leading zero, so the loader reads "XBox01", not "XBox1". XBox and XTxt are strings and
	''' are null-checked on load. XAmt values are Decimals read without a test.
	''' </summary>
	Public Property _XBox01() As String
		Get
			' Each XBox getter returns a String, so a value such as "05" keeps its leading zero
			' and is compared as text, not as a number.
			Return m_XBox01
		End Get
		Set(ByVal value As String)
			m_XBox01 = value
		End Set
	End Property
	Public Property _XBox02() As String
		Get
			Return m_XBox02
		End Get
		Set(ByVal value As String)
			m_XBox02 = value
		End Set
	End Property
	Public Property _XBox03() As String
		Get
			Return m_XBox03
		End Get
		Set(ByVal value As String)
			m_XBox03 = value
		End Set
	End Property
	Public Property _XBox04() As String
		Get
			Return m_XBox04
		End Get
		Set(ByVal value As String)
			m_XBox04 = value
		End Set
	End Property
	Public Property _XBox05() As String
		Get
			Return m_XBox05
		End Get
		Set(ByVal value As String)
			m_XBox05 = value
		End Set
	End Property
	Public Property _XBox06() As String
		Get
			Return m_XBox06
		End Get
		Set(ByVal value As String)
			m_XBox06 = value
		End Set
	End Property
	Public Property _XBox07() As String
		Get
			Return m_XBox07
		End Get
		Set(ByVal value As String)
			m_XBox07 = value
		End Set
	End Property
	Public Property _XBox08() As String
		Get
			Return m_XBox08
		End Get
		Set(ByVal value As String)
			m_XBox08 = value
		End Set
	End Property
	Public Property _XBox09() As String
		Get
			Return m_XBox09
		End Get
		Set(ByVal value As String)
			m_XBox09 = value
		End Set
	End Property
	Public Property _XBox10() As String
		Get
			Return m_XBox10
		End Get
		Set(ByVal value As String)
			m_XBox10 = value
		End Set
	End Property
	Public Property _XBox11() As String
		Get
			Return m_XBox11
		End Get
		Set(ByVal value As String)
			m_XBox11 = value
		End Set
	End Property
	Public Property _XBox12() As String
		Get
			Return m_XBox12
		End Get
		Set(ByVal value As String)
			m_XBox12 = value
		End Set
	End Property
	Public Property _XBox13() As String
		Get
			Return m_XBox13
		End Get
		Set(ByVal value As String)
			m_XBox13 = value
		End Set
	End Property
	Public Property _XBox14() As String
		Get
			Return m_XBox14
		End Get
		Set(ByVal value As String)
			m_XBox14 = value
		End Set
	End Property
	Public Property _XBox15() As String
		Get
			Return m_XBox15
		End Get
		Set(ByVal value As String)
			m_XBox15 = value
		End Set
	End Property
	Public Property _XBox16() As String
		Get
			Return m_XBox16
		End Get
		Set(ByVal value As String)
			m_XBox16 = value
		End Set
	End Property
	Public Property _XBox17() As String
		Get
			Return m_XBox17
		End Get
		Set(ByVal value As String)
			m_XBox17 = value
		End Set
	End Property
	Public Property _XBox18() As String
		Get
			Return m_XBox18
		End Get
		Set(ByVal value As String)
			m_XBox18 = value
		End Set
	End Property
	Public Property _XBox19() As String
		Get
			Return m_XBox19
		End Get
		Set(ByVal value As String)
			m_XBox19 = value
		End Set
	End Property
	Public Property _XBox20() As String
		Get
			Return m_XBox20
		End Get
		Set(ByVal value As String)
			m_XBox20 = value
		End Set
	End Property
	Public Property _XBox21() As String
		Get
			Return m_XBox21
		End Get
		Set(ByVal value As String)
			m_XBox21 = value
		End Set
	End Property
	Public Property _XBox22() As String
		Get
			Return m_XBox22
		End Get
		Set(ByVal value As String)
			m_XBox22 = value
		End Set
	End Property
	Public Property _XBox23() As String
		Get
			Return m_XBox23
		End Get
		Set(ByVal value As String)
			m_XBox23 = value
		End Set
	End Property
	Public Property _XBox24() As String
		Get
			Return m_XBox24
		End Get
		Set(ByVal value As String)
			m_XBox24 = value
		End Set
	End Property
	Public Property _XBox25() As String
		Get
			Return m_XBox25
		End Get
		Set(ByVal value As String)
			m_XBox25 = value
		End Set
	End Property
	Public Property _XBox26() As String
		Get
			Return m_XBox26
		End Get
		Set(ByVal value As String)
			m_XBox26 = value
		End Set
	End Property
	Public Property _XBox27() As String
		Get
			Return m_XBox27
		End Get
		Set(ByVal value As String)
			m_XBox27 = value
		End Set
	End Property
	Public Property _XBox28() As String
		Get
			Return m_XBox28
		End Get
		Set(ByVal value As String)
			m_XBox28 = value
		End Set
	End Property
	Public Property _XTxt01() As String
		Get
			' Like the XBox members, this reads "" after a reset, or after a load from a null
			' column on a reset object. It is Nothing only when the setter was given Nothing or
			' the object was never reset.
			Return m_XTxt01
		End Get
		Set(ByVal value As String)
			m_XTxt01 = value
		End Set
	End Property
	Public Property _XTxt02() As String
		Get
			Return m_XTxt02
		End Get
		Set(ByVal value As String)
			m_XTxt02 = value
		End Set
	End Property
	Public Property _XTxt03() As String
		Get
			Return m_XTxt03
		End Get
		Set(ByVal value As String)
			m_XTxt03 = value
		End Set
	End Property
	Public Property _XTxt04() As String
		Get
			Return m_XTxt04
		End Get
		Set(ByVal value As String)
			m_XTxt04 = value
		End Set
	End Property
	Public Property _XTxt05() As String
		Get
			Return m_XTxt05
		End Get
		Set(ByVal value As String)
			m_XTxt05 = value
		End Set
	End Property
	Public Property _XTxt06() As String
		Get
			Return m_XTxt06
		End Get
		Set(ByVal value As String)
			m_XTxt06 = value
		End Set
	End Property
	Public Property _XTxt07() As String
		Get
			Return m_XTxt07
		End Get
		Set(ByVal value As String)
			m_XTxt07 = value
		End Set
	End Property
	Public Property _XTxt08() As String
		Get
			Return m_XTxt08
		End Get
		Set(ByVal value As String)
			m_XTxt08 = value
		End Set
	End Property
	Public Property _XTxt09() As String
		Get
			Return m_XTxt09
		End Get
		Set(ByVal value As String)
			m_XTxt09 = value
		End Set
	End Property
	Public Property _XTxt10() As String
		Get
			Return m_XTxt10
		End Get
		Set(ByVal value As String)
			m_XTxt10 = value
		End Set
	End Property
	Public Property _XTxt11() As String
		Get
			Return m_XTxt11
		End Get
		Set(ByVal value As String)
			m_XTxt11 = value
		End Set
	End Property
	Public Property _XTxt12() As String
		Get
			Return m_XTxt12
		End Get
		Set(ByVal value As String)
			m_XTxt12 = value
		End Set
	End Property
	Public Property _XTxt13() As String
		Get
			Return m_XTxt13
		End Get
		Set(ByVal value As String)
			m_XTxt13 = value
		End Set
	End Property
	Public Property _XTxt14() As String
		Get
			Return m_XTxt14
		End Get
		Set(ByVal value As String)
			m_XTxt14 = value
		End Set
	End Property
	Public Property _XTxt15() As String
		Get
			Return m_XTxt15
		End Get
		Set(ByVal value As String)
			m_XTxt15 = value
		End Set
	End Property
	Public Property _XTxt16() As String
		Get
			Return m_XTxt16
		End Get
		Set(ByVal value As String)
			m_XTxt16 = value
		End Set
	End Property
	Public Property _XTxt17() As String
		Get
			Return m_XTxt17
		End Get
		Set(ByVal value As String)
			m_XTxt17 = value
		End Set
	End Property
	Public Property _XTxt18() As String
		Get
			Return m_XTxt18
		End Get
		Set(ByVal value As String)
			m_XTxt18 = value
		End Set
	End Property
	Public Property _XTxt19() As String
		Get
			Return m_XTxt19
		End Get
		Set(ByVal value As String)
			m_XTxt19 = value
		End Set
	End Property
	Public Property _XTxt20() As String
		Get
			Return m_XTxt20
		End Get
		Set(ByVal value As String)
			m_XTxt20 = value
		End Set
	End Property
	Public Property _XTxt21() As String
		Get
			Return m_XTxt21
		End Get
		Set(ByVal value As String)
			m_XTxt21 = value
		End Set
	End Property
	Public Property _XTxt22() As String
		Get
			Return m_XTxt22
		End Get
		Set(ByVal value As String)
			m_XTxt22 = value
		End Set
	End Property
	Public Property _XTxt23() As String
		Get
			Return m_XTxt23
		End Get
		Set(ByVal value As String)
			m_XTxt23 = value
		End Set
	End Property
	Public Property _XTxt24() As String
		Get
			Return m_XTxt24
		End Get
		Set(ByVal value As String)
			m_XTxt24 = value
		End Set
	End Property
	Public Property _XTxt25() As String
		Get
			Return m_XTxt25
		End Get
		Set(ByVal value As String)
			m_XTxt25 = value
		End Set
	End Property
	Public Property _XTxt26() As String
		Get
			Return m_XTxt26
		End Get
		Set(ByVal value As String)
			m_XTxt26 = value
		End Set
	End Property
	Public Property _XTxt27() As String
		Get
			Return m_XTxt27
		End Get
		Set(ByVal value As String)
			m_XTxt27 = value
		End Set
	End Property
	Public Property _XTxt28() As String
		Get
			Return m_XTxt28
		End Get
		Set(ByVal value As String)
			m_XTxt28 = value
		End Set
	End Property
	Public Property _XAmt01() As Decimal
		Get
			' Unlike the XBox and XTxt members with the same suffix, this reads 0 when empty. A
			' load leaves it at the previous row's value only if the load threw before reaching
			' it.
			Return m_XAmt01
		End Get
		Set(ByVal value As Decimal)
			m_XAmt01 = value
		End Set
	End Property
	Public Property _XAmt02() As Decimal
		Get
			Return m_XAmt02
		End Get
		Set(ByVal value As Decimal)
			m_XAmt02 = value
		End Set
	End Property
	Public Property _XAmt03() As Decimal
		Get
			Return m_XAmt03
		End Get
		Set(ByVal value As Decimal)
			m_XAmt03 = value
		End Set
	End Property
	Public Property _XAmt04() As Decimal
		Get
			Return m_XAmt04
		End Get
		Set(ByVal value As Decimal)
			m_XAmt04 = value
		End Set
	End Property
	Public Property _XAmt05() As Decimal
		Get
			Return m_XAmt05
		End Get
		Set(ByVal value As Decimal)
			m_XAmt05 = value
		End Set
	End Property
	Public Property _XAmt06() As Decimal
		Get
			Return m_XAmt06
		End Get
		Set(ByVal value As Decimal)
			m_XAmt06 = value
		End Set
	End Property
	Public Property _XAmt07() As Decimal
		Get
			Return m_XAmt07
		End Get
		Set(ByVal value As Decimal)
			m_XAmt07 = value
		End Set
	End Property
	Public Property _XAmt08() As Decimal
		Get
			Return m_XAmt08
		End Get
		Set(ByVal value As Decimal)
			m_XAmt08 = value
		End Set
	End Property
	Public Property _XAmt09() As Decimal
		Get
			Return m_XAmt09
		End Get
		Set(ByVal value As Decimal)
			m_XAmt09 = value
		End Set
	End Property
	Public Property _XAmt10() As Decimal
		Get
			Return m_XAmt10
		End Get
		Set(ByVal value As Decimal)
			m_XAmt10 = value
		End Set
	End Property
	Public Property _XAmt11() As Decimal
		Get
			Return m_XAmt11
		End Get
		Set(ByVal value As Decimal)
			m_XAmt11 = value
		End Set
	End Property
	Public Property _XAmt12() As Decimal
		Get
			Return m_XAmt12
		End Get
		Set(ByVal value As Decimal)
			m_XAmt12 = value
		End Set
	End Property
	Public Property _XAmt13() As Decimal
		Get
			Return m_XAmt13
		End Get
		Set(ByVal value As Decimal)
			m_XAmt13 = value
		End Set
	End Property
	Public Property _XAmt14() As Decimal
		Get
			Return m_XAmt14
		End Get
		Set(ByVal value As Decimal)
			m_XAmt14 = value
		End Set
	End Property
	Public Property _XAmt15() As Decimal
		Get
			Return m_XAmt15
		End Get
		Set(ByVal value As Decimal)
			m_XAmt15 = value
		End Set
	End Property
	Public Property _XAmt16() As Decimal
		Get
			Return m_XAmt16
		End Get
		Set(ByVal value As Decimal)
			m_XAmt16 = value
		End Set
	End Property
	Public Property _XAmt17() As Decimal
		Get
			Return m_XAmt17
		End Get
		Set(ByVal value As Decimal)
			m_XAmt17 = value
		End Set
	End Property
	Public Property _XAmt18() As Decimal
		Get
			Return m_XAmt18
		End Get
		Set(ByVal value As Decimal)
			m_XAmt18 = value
		End Set
	End Property
	Public Property _XAmt19() As Decimal
		Get
			Return m_XAmt19
		End Get
		Set(ByVal value As Decimal)
			m_XAmt19 = value
		End Set
	End Property
	Public Property _XAmt20() As Decimal
		Get
			Return m_XAmt20
		End Get
		Set(ByVal value As Decimal)
			m_XAmt20 = value
		End Set
	End Property
	Public Property _XAmt21() As Decimal
		Get
			Return m_XAmt21
		End Get
		Set(ByVal value As Decimal)
			m_XAmt21 = value
		End Set
	End Property
	Public Property _XAmt22() As Decimal
		Get
			Return m_XAmt22
		End Get
		Set(ByVal value As Decimal)
			m_XAmt22 = value
		End Set
	End Property
	Public Property _XAmt23() As Decimal
		Get
			Return m_XAmt23
		End Get
		Set(ByVal value As Decimal)
			m_XAmt23 = value
		End Set
	End Property
	Public Property _XAmt24() As Decimal
		Get
			Return m_XAmt24
		End Get
		Set(ByVal value As Decimal)
			m_XAmt24 = value
		End Set
	End Property
	Public Property _XAmt25() As Decimal
		Get
			Return m_XAmt25
		End Get
		Set(ByVal value As Decimal)
			m_XAmt25 = value
		End Set
	End Property
	Public Property _XAmt26() As Decimal
		Get
			Return m_XAmt26
		End Get
		Set(ByVal value As Decimal)
			m_XAmt26 = value
		End Set
	End Property
	Public Property _XAmt27() As Decimal
		Get
			Return m_XAmt27
		End Get
		Set(ByVal value As Decimal)
			m_XAmt27 = value
		End Set
	End Property
	Public Property _XAmt28() As Decimal
		Get
			Return m_XAmt28
		End Get
		Set(ByVal value As Decimal)
			m_XAmt28 = value
		End Set
	End Property
	Public Property _Box70Desc() As String
		Get
			' Box70Desc is separate from Box70, so setting Box70 does not change it. It is loaded
			' late in the row, after the last XAmt value.
			Return m_Box70Desc
		End Get
		Set(ByVal value As String)
			m_Box70Desc = value
		End Set
	End Property
	Public Property _SerialMM() As Integer
		Get
			' SerialMM holds whole numbers only and is loaded without a null test, like Serial. A
			' value set here is not compared with SerialMMPrevious.
			Return m_SerialMM
		End Get
		Set(ByVal value As Integer)
			m_SerialMM = value
		End Set
	End Property
	Public Property _SerialMMPrevious() As Integer
		Get
			' Nothing in this class copies SerialMM into SerialMMPrevious. Each keeps what its own
			' column or setter gave it.
			Return m_SerialMMPrevious
		End Get
		Set(ByVal value As Integer)
			m_SerialMMPrevious = value
		End Set
	End Property
	Public Property _BusinessCode() As String
		Get
			Return m_BusinessCode
		End Get
		Set(ByVal value As String)
			' BusinessCode is stored as given, with no check against a code list.
			m_BusinessCode = value
		End Set
	End Property
	''' <summary>
	''' PartnershipCode is the last member declared, loaded and reset. Keeping the three lists in
	''' the same order makes a missing line easy to spot when fields are added.
	''' </summary>
	Public Property _PartnershipCode() As String
		Get
			Return m_PartnershipCode
		End Get
		Set(ByVal value As String)
			m_PartnershipCode = value
		End Set
	End Property
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Sets the fields back to their empty values: "" for strings, 0 for numbers, False for
    ''' Booleans and 1 January 1900 for the two dates. Strings get "" rather than being left as
    ''' Nothing, so once this has run any string member can be read without a null check. R15_ID is
    ''' not set here and keeps whatever it held. Run this before LoadFromDataReader2 when an object
    ''' is reused, because the loader skips null columns for the string fields and R15_ID.
    ''' </summary>
    Friend Sub InitFields()
		' Fields
		m_CompanyNumber = ""
		' R15_ID is reset to 0 here like the other members. After this call, a load from a row
		' with a null R15_ID column leaves 0 in the field and records 0 in origValues.
		m_R15_ID = 0
		m_SlipNum = 0
		m_ReportCode = ""
		m_Serial = 0
		m_City = ""
		m_Postal = ""
		m_Prov = ""
		m_Country = ""
		m_PartnerID = ""
		' The Integer literal 0 widens to the Double 0.0 here, and in the lines below to the
		' Decimal 0 for each amount, so none of these assignments can fail.
		m_PartnersShare = 0
		m_UnitsOwned = 0
		m_MemberCode = ""
		m_RecType = ""
		m_Box1 = 0
		m_Box2 = 0
		m_Box3 = 0
		m_Box4 = 0
		m_Box5 = 0
		m_Box6A = 0
		m_Box6B = 0
		m_Box7 = 0
		m_Box8 = 0
		m_Box9 = 0
		m_Box10 = 0
		m_Box11 = 0
		m_Box12 = 0
		m_Box13 = 0
		m_Box14 = 0
		m_Box15A = 0
		m_Box15B = 0
		m_Box16 = 0
		m_Box17 = 0
		m_Box18 = 0
		m_Box19 = 0
		m_Box20 = 0
		m_Box21A = 0
		m_Box21B = 0
		m_Box24A = 0
		m_Box24B = 0
		m_Box24C = 0
		m_Box25 = 0
		m_Box26 = 0
		m_Box27 = 0
		m_Box28 = 0
		m_Box29 = 0
		m_Box30 = 0
		m_Box31 = 0
		m_Box32 = 0
		m_Box33 = 0
		m_Box34 = 0
		' The Box35_ fields are reset in declaration order. Box35_34 is reset further down, after
		' Street, which is also where it is declared.
		m_Box35_28 = 0
		m_Box35_29 = 0
		m_Box35_30 = 0
		m_Box35_32 = 0
		m_Box35_33 = 0
		m_Box42 = 0
		m_Box43 = 0
		m_Box44 = 0
		m_Box45 = 0
		m_Box50 = 0
		m_Box51 = 0
		m_Box52 = 0
		m_Box53 = 0
		m_Box54 = 0
		m_Box55 = 0
		m_Box60 = 0
		m_Box61 = 0
		m_Box62 = 0
		m_Box63 = 0
		m_Box64 = 0
		m_Box65 = 0
		m_Box66_60 = 0
		m_Box66_61 = 0
		m_Box66_62 = 0
		m_Box66_63 = 0
		m_Box66_64 = 0
		' Each capital figure is set to 0 on its own, and none is computed from the others. A
		' reset object therefore shows 0 for start, drawings and end alike.
		m_CapitalStart = 0
		m_Drawings = 0
		m_CapitalEnd = 0
		' After a reset the record counts as inactive, and OkToEmailSlip is False too, until a
		' load sets them.
		m_IsActive = False
		m_Overrides = ""
		m_CapitalContributed = 0
		m_IncomeAllocated = 0
		m_SlipStatus = ""
		m_Name1ToPrint = ""
		m_OtherAdjustments = 0
		m_SlipStatusText = ""
		' SerialOriginal and SerialOriginalToPrint go to 0 like Serial, so after a reset every
		' serial member reads 0 until a load sets it.
		m_SerialOriginal = 0
		m_SerialOriginalToPrint = 0
		' SlipGuid becomes "" rather than a new identifier. No Guid is generated anywhere in this
		' class.
		m_SlipGuid = ""
		m_PdfFilename = ""
		m_EmailAddress = ""
		m_OkToEmailSlip = False
		m_EmailStatus = ""
		m_LastName = ""
		m_FirstName = ""
		m_Apartment = ""
		m_StreetNo = ""
		m_Street = ""
		m_Box35_34 = 0
		' Box70, Box72 and Box73 get "" because they are Strings, while Box71 and Box74 get 0.
		' Writing "" into the Decimal Box71 by mistake would still compile with Option Strict Off,
		' but it would throw InvalidCastException when this method runs.
		m_Box70 = ""
		m_Box71 = 0
		m_Box72 = ""
		m_Box73 = ""
		m_Box74 = 0
		' This is the same 1 January 1900 value the loader stores for a null Box75 or Box76
		' column, so keep the two in step.
		m_Box75 = DateSerial(1900, 1, 1)
		m_Box76 = DateSerial(1900, 1, 1)
		' The 28 XBox fields are reset first, then the 28 XTxt fields, then the 28 XAmt fields,
		' each group in suffix order. This is also the order in which the loader reads them.
		m_XBox01 = ""
		m_XBox02 = ""
		m_XBox03 = ""
		m_XBox04 = ""
		m_XBox05 = ""
		m_XBox06 = ""
		m_XBox07 = ""
		m_XBox08 = ""
		m_XBox09 = ""
		m_XBox10 = ""
		m_XBox11 = ""
		m_XBox12 = ""
		m_XBox13 = ""
		m_XBox14 = ""
		m_XBox15 = ""
		m_XBox16 = ""
		m_XBox17 = ""
		m_XBox18 = ""
		m_XBox19 = ""
		m_XBox20 = ""
		m_XBox21 = ""
		m_XBox22 = ""
		m_XBox23 = ""
		m_XBox24 = ""
		m_XBox25 = ""
		m_XBox26 = ""
		m_XBox27 = ""
		m_XBox28 = ""
		m_XTxt01 = ""
		m_XTxt02 = ""
		m_XTxt03 = ""
		m_XTxt04 = ""
		m_XTxt05 = ""
		m_XTxt06 = ""
		m_XTxt07 = ""
		m_XTxt08 = ""
		m_XTxt09 = ""
		m_XTxt10 = ""
		m_XTxt11 = ""
		m_XTxt12 = ""
		m_XTxt13 = ""
		m_XTxt14 = ""
		m_XTxt15 = ""
		m_XTxt16 = ""
		m_XTxt17 = ""
		m_XTxt18 = ""
		m_XTxt19 = ""
		m_XTxt20 = ""
		m_XTxt21 = ""
		m_XTxt22 = ""
		m_XTxt23 = ""
		m_XTxt24 = ""
		m_XTxt25 = ""
		m_XTxt26 = ""
		m_XTxt27 = ""
		m_XTxt28 = ""
		' After this reset, an XAmt that was never loaded and one loaded as 0 look the same.
		m_XAmt01 = 0
		m_XAmt02 = 0
		m_XAmt03 = 0
		m_XAmt04 = 0
		m_XAmt05 = 0
		m_XAmt06 = 0
		m_XAmt07 = 0
		m_XAmt08 = 0
		m_XAmt09 = 0
		m_XAmt10 = 0
		m_XAmt11 = 0
		m_XAmt12 = 0
		m_XAmt13 = 0
		m_XAmt14 = 0
		m_XAmt15 = 0
		m_XAmt16 = 0
		m_XAmt17 = 0
		m_XAmt18 = 0
		m_XAmt19 = 0
		m_XAmt20 = 0
		m_XAmt21 = 0
		m_XAmt22 = 0
		m_XAmt23 = 0
		m_XAmt24 = 0
		m_XAmt25 = 0
		m_XAmt26 = 0
		m_XAmt27 = 0
		m_XAmt28 = 0
		' Box70Desc is reset here, late in the method, matching where it is declared and loaded
		' rather than sitting next to Box70.
		m_Box70Desc = ""
		m_SerialMM = 0
		m_SerialMMPrevious = 0
		m_BusinessCode = ""
		' Each private field declared in this class has an assignment in this method. A field
		' added without one here would keep the previous row's value across a reset, and a String
		' field could still be Nothing.
		m_PartnershipCode = ""
    End Sub

    ''' <summary>
    ''' Fills the fields from the current row of dr and rebuilds origValues as a record of what was
    ''' loaded. dr must already be positioned on a row, because this method never calls Read; the
    ''' caller advances the reader. origValues must not be Nothing, since Clear is called on it
    ''' straight away, and anything the caller had in the list is discarded. Columns are looked up
    ''' by name, so the reader must supply every column named below, and an absent name makes the
    ''' indexer throw. If any read throws part way, the fields read so far keep their new values and
    ''' the rest keep their old ones. In that case origValues holds only the entries added before
    ''' the failure.
    ''' </summary>
    Friend Sub LoadFromDataReader2(dr As System.Data.IDataReader, origValues As ArrayList)
        ' Clearing first makes origValues describe only this row. Without it, a second load would
        ' leave two entries per field in the list.
        origValues.Clear()

        ' For columns tested with IsDBNull, a null leaves the field untouched rather than clearing
        ' it. The field is only an empty string if InitFields ran first. On a reused object that
        ' skipped InitFields, a null column keeps the value from the previously loaded row, and
        ' that value is also what gets recorded in origValues.
        If (Not IsDBNull(dr.Item("CompanyNumber"))) Then
            ' For each null-checked column, the name is looked up twice on the current row, once
            ' for IsDBNull and once for the value. The assignment converts the returned Object at
            ' run time: a text value is stored as is, and a numeric one becomes its text form, so
            ' 42 would be stored as "42".
            m_CompanyNumber = dr.Item("CompanyNumber")
        End If
        ' Each entry is added after its field is set, so it records the value the object holds
        ' once that column is done. That includes the value kept when the column was null. Exactly
        ' one entry is added per field, in the same order as the fields are read. The list
        ' therefore has the same length and order for every row, whatever nulls the row contains.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If (Not IsDBNull(dr.Item("R15_ID"))) Then
            ' The id goes through the run-time Integer conversion. A 32-bit value is stored as is,
            ' while a 64-bit value above 2,147,483,647 throws OverflowException and leaves the
            ' field with its previous id.
            m_R15_ID = dr.Item("R15_ID")
        End If
        ' R15_ID is null-checked. A null column leaves the id the object already had, and
        ' InitFields does not clear it beforehand.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_R15_ID, "R15_ID"))
        ' Columns read without an IsDBNull test, like this one, must never be null. Converting
        ' DBNull to Integer, Decimal, Double or Boolean throws InvalidCastException, so one null
        ' in any of them stops the load. Assigning the Object returned by dr.Item to a typed field
        ' compiles only with Option Strict Off, and the conversion happens at run time. For an
        ' Integer field, a value outside the Integer range throws OverflowException. A fractional
        ' value is rounded to the nearest even number: 2.5 becomes 2 and 3.5 becomes 4.
        m_SlipNum = dr.Item("SlipNum")
        ' The tag is the public property name, not the column name. Column "SlipNum" is read into
        ' m_SlipNum and recorded as "_SlipNum", matching the _SlipNum property. CompanyNumber and
        ' R15_ID have no underscore because their properties have none. Keep each tag equal to its
        ' property name when a field is added or renamed.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If (Not IsDBNull(dr.Item("ReportCode"))) Then
            m_ReportCode = dr.Item("ReportCode")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ReportCode, "_ReportCode"))
        ' Serial, SerialOriginal, SerialOriginalToPrint, SerialMM and SerialMMPrevious are all
        ' Integer fields read without a null test. Each one must hold a non-null whole number
        ' within the Integer range.
        m_Serial = dr.Item("Serial")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Serial, "_Serial"))
        ' City, Postal, Prov and Country are each null-checked separately. A partly filled address
        ' loads with "" in the missing parts, as long as InitFields ran first.
        If (Not IsDBNull(dr.Item("City"))) Then
            m_City = dr.Item("City")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
        If (Not IsDBNull(dr.Item("Postal"))) Then
            m_Postal = dr.Item("Postal")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If (Not IsDBNull(dr.Item("Prov"))) Then
            m_Prov = dr.Item("Prov")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If (Not IsDBNull(dr.Item("Country"))) Then
            m_Country = dr.Item("Country")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))
        If (Not IsDBNull(dr.Item("PartnerID"))) Then
            m_PartnerID = dr.Item("PartnerID")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnerID, "_PartnerID"))
        ' The column value is converted to Double at run time, whatever the column type. A null
        ' throws because there is no IsDBNull test.
        m_PartnersShare = dr.Item("PartnersShare")
        ' The _PartnersShare entry records the Double after conversion. A Decimal column value of
        ' 0.1 therefore appears in origValues as the nearest Double, the same value the getter
        ' returns.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnersShare, "_PartnersShare"))
        ' UnitsOwned is an Integer read without a null test. The Integer range, rounding and null
        ' rules given for SlipNum apply here too.
        m_UnitsOwned = dr.Item("UnitsOwned")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_UnitsOwned, "_UnitsOwned"))
        If (Not IsDBNull(dr.Item("MemberCode"))) Then
            ' MemberCode and RecType follow the same null-checked pattern, and a null in one does
            ' not affect the other.
            m_MemberCode = dr.Item("MemberCode")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_MemberCode, "_MemberCode"))
        If (Not IsDBNull(dr.Item("RecType"))) Then
            m_RecType = dr.Item("RecType")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
        ' From here through Box66_64, every amount is read straight into a Decimal field with no
        ' null test. A new amount column that can be null needs the IsDBNull pattern used for the
        ' string fields.
        m_Box1 = dr.Item("Box1")
        ' Each box is converted to Decimal at run time. A Decimal column value is stored as is and
        ' a Double one is converted, while a value beyond the Decimal range throws
        ' OverflowException rather than being clamped.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box1, "_Box1"))
        m_Box2 = dr.Item("Box2")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box2, "_Box2"))
        m_Box3 = dr.Item("Box3")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box3, "_Box3"))
        m_Box4 = dr.Item("Box4")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box4, "_Box4"))
        m_Box5 = dr.Item("Box5")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box5, "_Box5"))
        m_Box6A = dr.Item("Box6A")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box6A, "_Box6A"))
        m_Box6B = dr.Item("Box6B")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box6B, "_Box6B"))
        m_Box7 = dr.Item("Box7")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box7, "_Box7"))
        m_Box8 = dr.Item("Box8")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box8, "_Box8"))
        m_Box9 = dr.Item("Box9")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box9, "_Box9"))
        m_Box10 = dr.Item("Box10")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box10, "_Box10"))
        m_Box11 = dr.Item("Box11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box11, "_Box11"))
        m_Box12 = dr.Item("Box12")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box12, "_Box12"))
        m_Box13 = dr.Item("Box13")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box13, "_Box13"))
        m_Box14 = dr.Item("Box14")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box14, "_Box14"))
        m_Box15A = dr.Item("Box15A")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box15A, "_Box15A"))
        m_Box15B = dr.Item("Box15B")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box15B, "_Box15B"))
        m_Box16 = dr.Item("Box16")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box16, "_Box16"))
        m_Box17 = dr.Item("Box17")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box17, "_Box17"))
        m_Box18 = dr.Item("Box18")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box18, "_Box18"))
        m_Box19 = dr.Item("Box19")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box19, "_Box19"))
        m_Box20 = dr.Item("Box20")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box20, "_Box20"))
        m_Box21A = dr.Item("Box21A")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box21A, "_Box21A"))
        m_Box21B = dr.Item("Box21B")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box21B, "_Box21B"))
        m_Box24A = dr.Item("Box24A")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box24A, "_Box24A"))
        m_Box24B = dr.Item("Box24B")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box24B, "_Box24B"))
        m_Box24C = dr.Item("Box24C")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box24C, "_Box24C"))
        m_Box25 = dr.Item("Box25")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box25, "_Box25"))
        m_Box26 = dr.Item("Box26")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box26, "_Box26"))
        m_Box27 = dr.Item("Box27")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box27, "_Box27"))
        m_Box28 = dr.Item("Box28")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box28, "_Box28"))
        m_Box29 = dr.Item("Box29")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box29, "_Box29"))
        m_Box30 = dr.Item("Box30")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box30, "_Box30"))
        m_Box31 = dr.Item("Box31")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box31, "_Box31"))
        m_Box32 = dr.Item("Box32")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box32, "_Box32"))
        m_Box33 = dr.Item("Box33")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box33, "_Box33"))
        m_Box34 = dr.Item("Box34")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box34, "_Box34"))
        ' The Box35_ amounts are read in the order 28, 29, 30, 32, 33. Box35_34 is read much
        ' later, after Street, so its origValues entry does not sit with these five.
        m_Box35_28 = dr.Item("Box35_28")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box35_28, "_Box35_28"))
        m_Box35_29 = dr.Item("Box35_29")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box35_29, "_Box35_29"))
        m_Box35_30 = dr.Item("Box35_30")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box35_30, "_Box35_30"))
        m_Box35_32 = dr.Item("Box35_32")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box35_32, "_Box35_32"))
        m_Box35_33 = dr.Item("Box35_33")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box35_33, "_Box35_33"))
        m_Box42 = dr.Item("Box42")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box42, "_Box42"))
        m_Box43 = dr.Item("Box43")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box43, "_Box43"))
        m_Box44 = dr.Item("Box44")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box44, "_Box44"))
        m_Box45 = dr.Item("Box45")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box45, "_Box45"))
        m_Box50 = dr.Item("Box50")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box50, "_Box50"))
        m_Box51 = dr.Item("Box51")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box51, "_Box51"))
        m_Box52 = dr.Item("Box52")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box52, "_Box52"))
        m_Box53 = dr.Item("Box53")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box53, "_Box53"))
        m_Box54 = dr.Item("Box54")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box54, "_Box54"))
        m_Box55 = dr.Item("Box55")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box55, "_Box55"))
        m_Box60 = dr.Item("Box60")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box60, "_Box60"))
        m_Box61 = dr.Item("Box61")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box61, "_Box61"))
        m_Box62 = dr.Item("Box62")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box62, "_Box62"))
        m_Box63 = dr.Item("Box63")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box63, "_Box63"))
        m_Box64 = dr.Item("Box64")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box64, "_Box64"))
        m_Box65 = dr.Item("Box65")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box65, "_Box65"))
        ' The five Box66_ amounts follow Box65 here, in the same order as their declarations and
        ' their reset lines.
        m_Box66_60 = dr.Item("Box66_60")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box66_60, "_Box66_60"))
        m_Box66_61 = dr.Item("Box66_61")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box66_61, "_Box66_61"))
        m_Box66_62 = dr.Item("Box66_62")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box66_62, "_Box66_62"))
        m_Box66_63 = dr.Item("Box66_63")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box66_63, "_Box66_63"))
        m_Box66_64 = dr.Item("Box66_64")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box66_64, "_Box66_64"))
        ' The capital figures, OtherAdjustments and IncomeAllocated are Decimal columns read
        ' without a null test. None of them is computed from the others here, so a column holding
        ' a total is taken as stored.
        m_CapitalStart = dr.Item("CapitalStart")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapitalStart, "_CapitalStart"))
        m_Drawings = dr.Item("Drawings")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Drawings, "_Drawings"))
        m_CapitalEnd = dr.Item("CapitalEnd")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapitalEnd, "_CapitalEnd"))
        ' IsActive and OkToEmailSlip are read without a null test. A null column throws instead of
        ' being read as False.
        m_IsActive = dr.Item("IsActive")
        ' The Boolean conversion takes a Boolean value as is and turns a number into True when it
        ' is non-zero. A column holding 0 gives False, and one holding 1 gives True.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        ' Overrides is a free-form string kept as read. A null leaves "" after InitFields.
        If (Not IsDBNull(dr.Item("Overrides"))) Then
            m_Overrides = dr.Item("Overrides")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        m_CapitalContributed = dr.Item("CapitalContributed")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapitalContributed, "_CapitalContributed"))
        ' IncomeAllocated is taken from its column as is, and no box total is compared with it
        ' here.
        m_IncomeAllocated = dr.Item("IncomeAllocated")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeAllocated, "_IncomeAllocated"))
        If (Not IsDBNull(dr.Item("SlipStatus"))) Then
            m_SlipStatus = dr.Item("SlipStatus")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If (Not IsDBNull(dr.Item("Name1ToPrint"))) Then
            m_Name1ToPrint = dr.Item("Name1ToPrint")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        ' OtherAdjustments is read between Name1ToPrint and SlipStatusText. If it is null, the
        ' load stops after Name1ToPrint has taken the new row's value, while SlipStatusText and
        ' every later field keep their previous values.
        m_OtherAdjustments = dr.Item("OtherAdjustments")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherAdjustments, "_OtherAdjustments"))
        If (Not IsDBNull(dr.Item("SlipStatusText"))) Then
            m_SlipStatusText = dr.Item("SlipStatusText")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        ' SerialOriginal and SerialOriginalToPrint are loaded and tracked as separate values.
        ' Neither is derived from Serial here, so each comes only from its own column.
        m_SerialOriginal = dr.Item("SerialOriginal")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))
        m_SerialOriginalToPrint = dr.Item("SerialOriginalToPrint")
        ' A null SerialOriginalToPrint throws after SerialOriginal has already been set and
        ' recorded. After such a failed load on a reused object, the two values can come from
        ' different rows.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))
        ' SlipGuid and PdfFilename are held as strings and null-checked. After InitFields, an
        ' empty string means the column was null.
        If (Not IsDBNull(dr.Item("SlipGuid"))) Then
            m_SlipGuid = dr.Item("SlipGuid")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If (Not IsDBNull(dr.Item("PdfFilename"))) Then
            ' PdfFilename is taken as a String from its own column. No path is built from SlipGuid
            ' or from any other field here.
            m_PdfFilename = dr.Item("PdfFilename")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If (Not IsDBNull(dr.Item("EmailAddress"))) Then
            m_EmailAddress = dr.Item("EmailAddress")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' OkToEmailSlip is a Boolean read without a null test. EmailAddress and EmailStatus around
        ' it are strings with the IsDBNull pattern. A row with no e-mail details therefore still
        ' needs a non-null value in this column.
        m_OkToEmailSlip = dr.Item("OkToEmailSlip")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If (Not IsDBNull(dr.Item("EmailStatus"))) Then
            m_EmailStatus = dr.Item("EmailStatus")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        ' The name and street fields are null-checked one by one. Any of them can be "" while the
        ' others are filled.
        If (Not IsDBNull(dr.Item("LastName"))) Then
            m_LastName = dr.Item("LastName")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
        If (Not IsDBNull(dr.Item("FirstName"))) Then
            m_FirstName = dr.Item("FirstName")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
        If (Not IsDBNull(dr.Item("Apartment"))) Then
            m_Apartment = dr.Item("Apartment")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Apartment, "_Apartment"))
        If (Not IsDBNull(dr.Item("StreetNo"))) Then
            m_StreetNo = dr.Item("StreetNo")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_StreetNo, "_StreetNo"))
        If (Not IsDBNull(dr.Item("Street"))) Then
            m_Street = dr.Item("Street")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Street, "_Street"))
        m_Box35_34 = dr.Item("Box35_34")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box35_34, "_Box35_34"))
        ' Box70 is one of the string boxes, so it gets the IsDBNull pattern. Box71 and Box74
        ' around it do not, and a null in either of those throws.
        If (Not IsDBNull(dr.Item("Box70"))) Then
            m_Box70 = dr.Item("Box70")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box70, "_Box70"))
        m_Box71 = dr.Item("Box71")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box71, "_Box71"))
        If (Not IsDBNull(dr.Item("Box72"))) Then
            ' Box72 and Box73 are tested separately. A null in one leaves that field at "" after
            ' InitFields, while the other still takes its column value.
            m_Box72 = dr.Item("Box72")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box72, "_Box72"))
        If (Not IsDBNull(dr.Item("Box73"))) Then
            m_Box73 = dr.Item("Box73")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box73, "_Box73"))
        ' Box74 is loaded into a Double like PartnersShare. It is read without a null test, so the
        ' column must never be null.
        m_Box74 = dr.Item("Box74")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box74, "_Box74"))
        ' Box75 and Box76 are DateTime values and cannot be null the way a database date can. A
        ' null column is therefore stored as 1 January 1900. InitFields uses the same date. If
        ' either place changes, change both, or a reset object and one loaded from a null column
        ' will stop holding the same value.
        If (IsDBNull(dr.Item("Box75"))) Then
            m_Box75 = DateSerial(1900, 1, 1)
        Else
            ' The run-time conversion to DateTime takes a date value as is, time of day included.
            ' Text would be parsed, and text that is not a date throws InvalidCastException.
            m_Box75 = dr.Item("Box75")
        End If
        ' For a null column the entry holds 1 January 1900, so origValues cannot tell a null Box75
        ' from a row that really stores that date at midnight.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box75, "_Box75"))
        If (IsDBNull(dr.Item("Box76"))) Then
            m_Box76 = DateSerial(1900, 1, 1)
        Else
            ' Box76 has its own test, so one date can hold the 1900 value while the other holds a
            ' real date from the row.
            m_Box76 = dr.Item("Box76")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box76, "_Box76"))
        ' The XBox and XTxt columns all use the IsDBNull pattern. A null leaves the "" set by
        ' InitFields, or the earlier value if InitFields was skipped.
        If (Not IsDBNull(dr.Item("XBox01"))) Then
            ' The 56 XBox and XTxt columns are read in suffix order, all XBox first and then all
            ' XTxt. Each uses the same String conversion as the other text columns.
            m_XBox01 = dr.Item("XBox01")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox01, "_XBox01"))
        If (Not IsDBNull(dr.Item("XBox02"))) Then
            m_XBox02 = dr.Item("XBox02")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox02, "_XBox02"))
        If (Not IsDBNull(dr.Item("XBox03"))) Then
            m_XBox03 = dr.Item("XBox03")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox03, "_XBox03"))
        If (Not IsDBNull(dr.Item("XBox04"))) Then
            m_XBox04 = dr.Item("XBox04")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox04, "_XBox04"))
        If (Not IsDBNull(dr.Item("XBox05"))) Then
            m_XBox05 = dr.Item("XBox05")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox05, "_XBox05"))
        If (Not IsDBNull(dr.Item("XBox06"))) Then
            m_XBox06 = dr.Item("XBox06")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox06, "_XBox06"))
        If (Not IsDBNull(dr.Item("XBox07"))) Then
            m_XBox07 = dr.Item("XBox07")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox07, "_XBox07"))
        If (Not IsDBNull(dr.Item("XBox08"))) Then
            m_XBox08 = dr.Item("XBox08")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox08, "_XBox08"))
        If (Not IsDBNull(dr.Item("XBox09"))) Then
            m_XBox09 = dr.Item("XBox09")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox09, "_XBox09"))
        If (Not IsDBNull(dr.Item("XBox10"))) Then
            m_XBox10 = dr.Item("XBox10")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox10, "_XBox10"))
        If (Not IsDBNull(dr.Item("XBox11"))) Then
            m_XBox11 = dr.Item("XBox11")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox11, "_XBox11"))
        If (Not IsDBNull(dr.Item("XBox12"))) Then
            m_XBox12 = dr.Item("XBox12")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox12, "_XBox12"))
        If (Not IsDBNull(dr.Item("XBox13"))) Then
            m_XBox13 = dr.Item("XBox13")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox13, "_XBox13"))
        If (Not IsDBNull(dr.Item("XBox14"))) Then
            m_XBox14 = dr.Item("XBox14")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox14, "_XBox14"))
        If (Not IsDBNull(dr.Item("XBox15"))) Then
            m_XBox15 = dr.Item("XBox15")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox15, "_XBox15"))
        If (Not IsDBNull(dr.Item("XBox16"))) Then
            m_XBox16 = dr.Item("XBox16")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox16, "_XBox16"))
        If (Not IsDBNull(dr.Item("XBox17"))) Then
            m_XBox17 = dr.Item("XBox17")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox17, "_XBox17"))
        If (Not IsDBNull(dr.Item("XBox18"))) Then
            m_XBox18 = dr.Item("XBox18")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox18, "_XBox18"))
        If (Not IsDBNull(dr.Item("XBox19"))) Then
            m_XBox19 = dr.Item("XBox19")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox19, "_XBox19"))
        If (Not IsDBNull(dr.Item("XBox20"))) Then
            m_XBox20 = dr.Item("XBox20")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox20, "_XBox20"))
        If (Not IsDBNull(dr.Item("XBox21"))) Then
            m_XBox21 = dr.Item("XBox21")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox21, "_XBox21"))
        If (Not IsDBNull(dr.Item("XBox22"))) Then
            m_XBox22 = dr.Item("XBox22")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox22, "_XBox22"))
        If (Not IsDBNull(dr.Item("XBox23"))) Then
            m_XBox23 = dr.Item("XBox23")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox23, "_XBox23"))
        If (Not IsDBNull(dr.Item("XBox24"))) Then
            m_XBox24 = dr.Item("XBox24")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox24, "_XBox24"))
        If (Not IsDBNull(dr.Item("XBox25"))) Then
            m_XBox25 = dr.Item("XBox25")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox25, "_XBox25"))
        If (Not IsDBNull(dr.Item("XBox26"))) Then
            m_XBox26 = dr.Item("XBox26")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox26, "_XBox26"))
        If (Not IsDBNull(dr.Item("XBox27"))) Then
            m_XBox27 = dr.Item("XBox27")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox27, "_XBox27"))
        If (Not IsDBNull(dr.Item("XBox28"))) Then
            m_XBox28 = dr.Item("XBox28")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox28, "_XBox28"))
        ' From XTxt01 on, each origValues entry sits 28 places after the XBox entry with the same
        ' suffix. The XAmt entries sit another 28 places further on.
        If (Not IsDBNull(dr.Item("XTxt01"))) Then
            m_XTxt01 = dr.Item("XTxt01")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt01, "_XTxt01"))
        If (Not IsDBNull(dr.Item("XTxt02"))) Then
            m_XTxt02 = dr.Item("XTxt02")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt02, "_XTxt02"))
        If (Not IsDBNull(dr.Item("XTxt03"))) Then
            m_XTxt03 = dr.Item("XTxt03")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt03, "_XTxt03"))
        If (Not IsDBNull(dr.Item("XTxt04"))) Then
            m_XTxt04 = dr.Item("XTxt04")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt04, "_XTxt04"))
        If (Not IsDBNull(dr.Item("XTxt05"))) Then
            m_XTxt05 = dr.Item("XTxt05")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt05, "_XTxt05"))
        If (Not IsDBNull(dr.Item("XTxt06"))) Then
            m_XTxt06 = dr.Item("XTxt06")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt06, "_XTxt06"))
        If (Not IsDBNull(dr.Item("XTxt07"))) Then
            m_XTxt07 = dr.Item("XTxt07")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt07, "_XTxt07"))
        If (Not IsDBNull(dr.Item("XTxt08"))) Then
            m_XTxt08 = dr.Item("XTxt08")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt08, "_XTxt08"))
        If (Not IsDBNull(dr.Item("XTxt09"))) Then
            m_XTxt09 = dr.Item("XTxt09")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt09, "_XTxt09"))
        If (Not IsDBNull(dr.Item("XTxt10"))) Then
            m_XTxt10 = dr.Item("XTxt10")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt10, "_XTxt10"))
        If (Not IsDBNull(dr.Item("XTxt11"))) Then
            m_XTxt11 = dr.Item("XTxt11")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt11, "_XTxt11"))
        If (Not IsDBNull(dr.Item("XTxt12"))) Then
            m_XTxt12 = dr.Item("XTxt12")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt12, "_XTxt12"))
        If (Not IsDBNull(dr.Item("XTxt13"))) Then
            m_XTxt13 = dr.Item("XTxt13")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt13, "_XTxt13"))
        If (Not IsDBNull(dr.Item("XTxt14"))) Then
            m_XTxt14 = dr.Item("XTxt14")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt14, "_XTxt14"))
        If (Not IsDBNull(dr.Item("XTxt15"))) Then
            m_XTxt15 = dr.Item("XTxt15")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt15, "_XTxt15"))
        If (Not IsDBNull(dr.Item("XTxt16"))) Then
            m_XTxt16 = dr.Item("XTxt16")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt16, "_XTxt16"))
        If (Not IsDBNull(dr.Item("XTxt17"))) Then
            m_XTxt17 = dr.Item("XTxt17")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt17, "_XTxt17"))
        If (Not IsDBNull(dr.Item("XTxt18"))) Then
            m_XTxt18 = dr.Item("XTxt18")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt18, "_XTxt18"))
        If (Not IsDBNull(dr.Item("XTxt19"))) Then
            m_XTxt19 = dr.Item("XTxt19")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt19, "_XTxt19"))
        If (Not IsDBNull(dr.Item("XTxt20"))) Then
            m_XTxt20 = dr.Item("XTxt20")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt20, "_XTxt20"))
        If (Not IsDBNull(dr.Item("XTxt21"))) Then
            m_XTxt21 = dr.Item("XTxt21")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt21, "_XTxt21"))
        If (Not IsDBNull(dr.Item("XTxt22"))) Then
            m_XTxt22 = dr.Item("XTxt22")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt22, "_XTxt22"))
        If (Not IsDBNull(dr.Item("XTxt23"))) Then
            m_XTxt23 = dr.Item("XTxt23")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt23, "_XTxt23"))
        If (Not IsDBNull(dr.Item("XTxt24"))) Then
            m_XTxt24 = dr.Item("XTxt24")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt24, "_XTxt24"))
        If (Not IsDBNull(dr.Item("XTxt25"))) Then
            m_XTxt25 = dr.Item("XTxt25")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt25, "_XTxt25"))
        If (Not IsDBNull(dr.Item("XTxt26"))) Then
            m_XTxt26 = dr.Item("XTxt26")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt26, "_XTxt26"))
        If (Not IsDBNull(dr.Item("XTxt27"))) Then
            m_XTxt27 = dr.Item("XTxt27")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt27, "_XTxt27"))
        If (Not IsDBNull(dr.Item("XTxt28"))) Then
            m_XTxt28 = dr.Item("XTxt28")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt28, "_XTxt28"))
        ' The XAmt columns, unlike the XBox and XTxt columns before them, are assigned without a
        ' null test. A null in any of the 28 throws InvalidCastException.
        m_XAmt01 = dr.Item("XAmt01")
        ' If XAmt05 throws, XAmt01 to XAmt04 already hold the new row's amounts, while XAmt05 to
        ' XAmt28 keep their earlier values. In that case origValues ends with the _XAmt04 entry.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt01, "_XAmt01"))
        m_XAmt02 = dr.Item("XAmt02")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt02, "_XAmt02"))
        m_XAmt03 = dr.Item("XAmt03")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt03, "_XAmt03"))
        m_XAmt04 = dr.Item("XAmt04")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt04, "_XAmt04"))
        m_XAmt05 = dr.Item("XAmt05")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt05, "_XAmt05"))
        m_XAmt06 = dr.Item("XAmt06")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt06, "_XAmt06"))
        m_XAmt07 = dr.Item("XAmt07")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt07, "_XAmt07"))
        m_XAmt08 = dr.Item("XAmt08")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt08, "_XAmt08"))
        m_XAmt09 = dr.Item("XAmt09")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt09, "_XAmt09"))
        m_XAmt10 = dr.Item("XAmt10")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt10, "_XAmt10"))
        m_XAmt11 = dr.Item("XAmt11")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt11, "_XAmt11"))
        m_XAmt12 = dr.Item("XAmt12")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt12, "_XAmt12"))
        m_XAmt13 = dr.Item("XAmt13")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt13, "_XAmt13"))
        m_XAmt14 = dr.Item("XAmt14")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt14, "_XAmt14"))
        m_XAmt15 = dr.Item("XAmt15")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt15, "_XAmt15"))
        m_XAmt16 = dr.Item("XAmt16")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt16, "_XAmt16"))
        m_XAmt17 = dr.Item("XAmt17")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt17, "_XAmt17"))
        m_XAmt18 = dr.Item("XAmt18")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt18, "_XAmt18"))
        m_XAmt19 = dr.Item("XAmt19")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt19, "_XAmt19"))
        m_XAmt20 = dr.Item("XAmt20")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt20, "_XAmt20"))
        m_XAmt21 = dr.Item("XAmt21")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt21, "_XAmt21"))
        m_XAmt22 = dr.Item("XAmt22")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt22, "_XAmt22"))
        m_XAmt23 = dr.Item("XAmt23")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt23, "_XAmt23"))
        m_XAmt24 = dr.Item("XAmt24")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt24, "_XAmt24"))
        m_XAmt25 = dr.Item("XAmt25")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt25, "_XAmt25"))
        m_XAmt26 = dr.Item("XAmt26")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt26, "_XAmt26"))
        m_XAmt27 = dr.Item("XAmt27")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt27, "_XAmt27"))
        m_XAmt28 = dr.Item("XAmt28")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt28, "_XAmt28"))
        ' Box70Desc is read near the end of the row but follows the same IsDBNull pattern as
        ' Box70. A null leaves it "" after InitFields.
        If (Not IsDBNull(dr.Item("Box70Desc"))) Then
            m_Box70Desc = dr.Item("Box70Desc")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Box70Desc, "_Box70Desc"))
        ' SerialMM and SerialMMPrevious come straight from their columns as Integers. A null or an
        ' out-of-range value throws, as for the other serial fields.
        m_SerialMM = dr.Item("SerialMM")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMM, "_SerialMM"))
        m_SerialMMPrevious = dr.Item("SerialMMPrevious")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious"))
        ' BusinessCode and PartnershipCode are the last two entries added to origValues. They are
        ' null-checked strings like the address fields.
        If (Not IsDBNull(dr.Item("BusinessCode"))) Then
            m_BusinessCode = dr.Item("BusinessCode")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_BusinessCode, "_BusinessCode"))
        If (Not IsDBNull(dr.Item("PartnershipCode"))) Then
            m_PartnershipCode = dr.Item("PartnershipCode")
        End If
        ' After this last Add, a load that ran to the end leaves 197 entries in origValues, one
        ' per private field, with the last one tagged _PartnershipCode.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnershipCode, "_PartnershipCode"))

    End Sub
#End Region

#Region "Private Variables"
	''' <summary>
	''' There is one private field per public property. InitFields and LoadFromDataReader2 use these
	''' fields directly. A new member therefore needs a property, a reset line in InitFields, and a
	''' load line plus its origValues entry in LoadFromDataReader2, with the tag equal to the
	''' property name.
	''' </summary>
	Private m_CompanyNumber As String
	''' <summary>
	''' Integer fields such as this start at 0 on a new object, the default for the type, which is
	''' also what InitFields assigns.
	''' </summary>
	Private m_R15_ID As Integer
	Private m_SlipNum As Integer
	Private m_ReportCode As String
	Private m_Serial As Integer
	Private m_City As String
	Private m_Postal As String
	Private m_Prov As String
	Private m_Country As String
	Private m_PartnerID As String
	''' <summary>
	''' This is one of the two Double fields, with m_Box74 the other. Every other amount in this
	''' class is a Decimal.
	''' </summary>
	Private m_PartnersShare As Double
	Private m_UnitsOwned As Integer
	Private m_MemberCode As String
	Private m_RecType As String
	''' <summary>
	''' The Decimal fields from m_Box1 to m_Box66_64 are declared in the order their columns are
	''' read, which is also the order of their origValues entries.
	''' </summary>
	Private m_Box1 As Decimal
	Private m_Box2 As Decimal
	Private m_Box3 As Decimal
	Private m_Box4 As Decimal
	Private m_Box5 As Decimal
	Private m_Box6A As Decimal
	Private m_Box6B As Decimal
	Private m_Box7 As Decimal
	Private m_Box8 As Decimal
	Private m_Box9 As Decimal
	Private m_Box10 As Decimal
	Private m_Box11 As Decimal
	Private m_Box12 As Decimal
	Private m_Box13 As Decimal
	Private m_Box14 As Decimal
	Private m_Box15A As Decimal
	Private m_Box15B As Decimal
	Private m_Box16 As Decimal
	Private m_Box17 As Decimal
	Private m_Box18 As Decimal
	Private m_Box19 As Decimal
	Private m_Box20 As Decimal
	Private m_Box21A As Decimal
	Private m_Box21B As Decimal
	Private m_Box24A As Decimal
	Private m_Box24B As Decimal
	Private m_Box24C As Decimal
	Private m_Box25 As Decimal
	Private m_Box26 As Decimal
	Private m_Box27 As Decimal
	Private m_Box28 As Decimal
	Private m_Box29 As Decimal
	Private m_Box30 As Decimal
	Private m_Box31 As Decimal
	Private m_Box32 As Decimal
	Private m_Box33 As Decimal
	Private m_Box34 As Decimal
	Private m_Box35_28 As Decimal
	Private m_Box35_29 As Decimal
	Private m_Box35_30 As Decimal
	Private m_Box35_32 As Decimal
	Private m_Box35_33 As Decimal
	Private m_Box42 As Decimal
	Private m_Box43 As Decimal
	Private m_Box44 As Decimal
	Private m_Box45 As Decimal
	Private m_Box50 As Decimal
	Private m_Box51 As Decimal
	Private m_Box52 As Decimal
	Private m_Box53 As Decimal
	Private m_Box54 As Decimal
	Private m_Box55 As Decimal
	Private m_Box60 As Decimal
	Private m_Box61 As Decimal
	Private m_Box62 As Decimal
	Private m_Box63 As Decimal
	Private m_Box64 As Decimal
	Private m_Box65 As Decimal
	Private m_Box66_60 As Decimal
	Private m_Box66_61 As Decimal
	Private m_Box66_62 As Decimal
	Private m_Box66_63 As Decimal
	Private m_Box66_64 As Decimal
	Private m_CapitalStart As Decimal
	Private m_Drawings As Decimal
	Private m_CapitalEnd As Decimal
	''' <summary>
	''' m_IsActive and m_OkToEmailSlip are the only Boolean fields. Both start False on a new
	''' object, and InitFields sets both to False.
	''' </summary>
	Private m_IsActive As Boolean
	Private m_Overrides As String
	Private m_CapitalContributed As Decimal
	Private m_IncomeAllocated As Decimal
	Private m_SlipStatus As String
	Private m_Name1ToPrint As String
	Private m_OtherAdjustments As Decimal
	Private m_SlipStatusText As String
	Private m_SerialOriginal As Integer
	Private m_SerialOriginalToPrint As Integer
	Private m_SlipGuid As String
	Private m_PdfFilename As String
	Private m_EmailAddress As String
	Private m_OkToEmailSlip As Boolean
	Private m_EmailStatus As String
	Private m_LastName As String
	Private m_FirstName As String
	Private m_Apartment As String
	Private m_StreetNo As String
	Private m_Street As String
	Private m_Box35_34 As Decimal
	''' <summary>
	''' m_Box70, m_Box72 and m_Box73 are Strings and start as Nothing, whereas m_Box71 starts at 0
	''' and m_Box74 at 0.0.
	''' </summary>
	Private m_Box70 As String
	Private m_Box71 As Decimal
	Private m_Box72 As String
	Private m_Box73 As String
	Private m_Box74 As Double
	''' <summary>
	''' m_Box75 and m_Box76 are the only DateTime fields. On a new object they hold 1 January of
	''' year 1, not 1 January 1900, until InitFields or a load assigns them.
	''' </summary>
	Private m_Box75 As DateTime
	Private m_Box76 As DateTime
	''' <summary>
	''' The 28 m_XBox fields, like the 28 m_XTxt fields after them, start as Nothing on a new object
	''' until InitFields, a load or a setter assigns them.
	''' </summary>
	Private m_XBox01 As String
	Private m_XBox02 As String
	Private m_XBox03 As String
	Private m_XBox04 As String
	Private m_XBox05 As String
	Private m_XBox06 As String
	Private m_XBox07 As String
	Private m_XBox08 As String
	Private m_XBox09 As String
	Private m_XBox10 As String
	Private m_XBox11 As String
	Private m_XBox12 As String
	Private m_XBox13 As String
	Private m_XBox14 As String
	Private m_XBox15 As String
	Private m_XBox16 As String
	Private m_XBox17 As String
	Private m_XBox18 As String
	Private m_XBox19 As String
	Private m_XBox20 As String
	Private m_XBox21 As String
	Private m_XBox22 As String
	Private m_XBox23 As String
	Private m_XBox24 As String
	Private m_XBox25 As String
	Private m_XBox26 As String
	Private m_XBox27 As String
	Private m_XBox28 As String
	Private m_XTxt01 As String
	Private m_XTxt02 As String
	Private m_XTxt03 As String
	Private m_XTxt04 As String
	Private m_XTxt05 As String
	Private m_XTxt06 As String
	Private m_XTxt07 As String
	Private m_XTxt08 As String
	Private m_XTxt09 As String
	Private m_XTxt10 As String
	Private m_XTxt11 As String
	Private m_XTxt12 As String
	Private m_XTxt13 As String
	Private m_XTxt14 As String
	Private m_XTxt15 As String
	Private m_XTxt16 As String
	Private m_XTxt17 As String
	Private m_XTxt18 As String
	Private m_XTxt19 As String
	Private m_XTxt20 As String
	Private m_XTxt21 As String
	Private m_XTxt22 As String
	Private m_XTxt23 As String
	Private m_XTxt24 As String
	Private m_XTxt25 As String
	Private m_XTxt26 As String
	Private m_XTxt27 As String
	Private m_XTxt28 As String
	''' <summary>
	''' m_XAmt01 to m_XAmt28 are Decimals that start at 0. Their two-digit suffixes match the column
	''' names the loader reads.
	''' </summary>
	Private m_XAmt01 As Decimal
	Private m_XAmt02 As Decimal
	Private m_XAmt03 As Decimal
	Private m_XAmt04 As Decimal
	Private m_XAmt05 As Decimal
	Private m_XAmt06 As Decimal
	Private m_XAmt07 As Decimal
	Private m_XAmt08 As Decimal
	Private m_XAmt09 As Decimal
	Private m_XAmt10 As Decimal
	Private m_XAmt11 As Decimal
	Private m_XAmt12 As Decimal
	Private m_XAmt13 As Decimal
	Private m_XAmt14 As Decimal
	Private m_XAmt15 As Decimal
	Private m_XAmt16 As Decimal
	Private m_XAmt17 As Decimal
	Private m_XAmt18 As Decimal
	Private m_XAmt19 As Decimal
	Private m_XAmt20 As Decimal
	Private m_XAmt21 As Decimal
	Private m_XAmt22 As Decimal
	Private m_XAmt23 As Decimal
	Private m_XAmt24 As Decimal
	Private m_XAmt25 As Decimal
	Private m_XAmt26 As Decimal
	Private m_XAmt27 As Decimal
	Private m_XAmt28 As Decimal
	''' <summary>
	''' m_Box70Desc is declared apart from m_Box70, in the same late position it takes in InitFields
	''' and in the loader.
	''' </summary>
	Private m_Box70Desc As String
	Private m_SerialMM As Integer
	''' <summary>
	''' Like m_Serial, the two MM serial fields hold whole numbers from -2,147,483,648 to
	''' 2,147,483,647.
	''' </summary>
	Private m_SerialMMPrevious As Integer
	Private m_BusinessCode As String
	Private m_PartnershipCode As String
#End Region

End Class
