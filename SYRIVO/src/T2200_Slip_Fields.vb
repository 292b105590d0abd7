' Holds one row of the T2200 slip table in memory: an employee's identity and address, email and
' PDF delivery state, slip status, and a long set of numbered question answers kept as paired
' Yes/No flags, amounts and free-text descriptions. Each column lives in a private field behind a
' pass-through property that does no validation. InitFields resets every field to an empty
' default: an empty string, False, zero, or 1 January 1900 for the two dates. LoadFromDataReader2
' then overwrites the fields from the current row of a data reader and records each loaded value,
' tagged with its property name, in a list the caller supplies. Null text columns leave their
' field untouched. Because of that, InitFields must run before LoadFromDataReader2 when an object
' is reused for another row, or values from the earlier row carry over.
Imports System.Data.SqlClient
Imports System



#Region "T2200_Slip_Fields Class"

''' <summary>
''' Adds only state and two assembly-visible methods on top of Crud. Every public property is a
''' plain get/set over one private field, so no setter trims, validates or cross-checks anything.
''' For example, setting both _Q1Yes and _Q1No to True is stored exactly as given.
''' </summary>
Public Class T2200_Slip_Fields : Inherits Crud
	'provides properties and methods for accessing the database table 'T2200_Slip'

#Region " Class Member Declarations "
	''' <summary>
	''' CompanyNumber and T2200_ID are the only members whose properties lack the leading
	''' underscore. LoadFromDataReader2 tags their snapshot entries without the underscore to match.
	''' </summary>
	Private m_CompanyNumber As String
	Private m_T2200_ID As Integer
	''' <summary>
	''' Stored and exposed as plain text; nothing here parses it or checks that it is a well-formed
	''' GUID.
	''' </summary>
	Private m_SlipGuid As String
	Private m_EmailAddress As String
	''' <summary>
	''' Declared together but read separately. Both are loaded without a null check, so their
	''' columns must always hold a value.
	''' </summary>
	Private m_OkToEmailSlip, m_IsActive As Boolean
	Private m_PdfFilename As String
	Private m_EmailStatus As String
	Private m_Overrides As String
	Private m_SlipStatus As String
	''' <summary>
	''' All the name and address text fields reset to an empty string. On load, a null column keeps
	''' whatever the field held before instead of blanking it.
	''' </summary>
	Private m_FirstName, m_LastName, m_Initial, m_Address1, m_Address2 As String
	Private m_City, m_Prov, m_Postal, m_Country, m_SIN, m_EmpNum, m_BusinessAddress, m_JobTitle As String
	''' <summary>
	''' Each answer is two independent Booleans rather than one value. This lets "neither ticked"
	''' (both False, the InitFields state) be told apart from an explicit No. Nothing in the class
	''' keeps Yes and No from both being True.
	''' </summary>
	Private m_Q1Yes, m_Q1No, m_Q2Yes, m_Q2No, m_Q6Yes, m_Q6No, m_Q9AYes, m_Q9ANo, m_Q9BYes, m_Q9BNo, m_Q9CYes, m_Q9CNo, m_Q9DYes, m_Q9DNo As Boolean
	Private m_Q9EYes, m_Q9ENo, m_Q10AYes, m_Q10ANo, m_Q10BYes, m_Q10BNo, m_Q11AYes, m_Q11ANo, m_Q11BYes, m_Q11BNo As Boolean
	Private m_Q12AYes, m_Q12ANo, m_Q12BYes, m_Q12BNo, m_Q13AYes, m_Q13ANo, m_Q13BYes, m_Q13BNo, m_Q3Yes, m_Q3No As Boolean
	Private m_Q2Area As String
	''' <summary>
	''' A Decimal with no null substitute. InitFields sets it to zero, and a null column makes the
	''' load fail.
	''' </summary>
	Private m_Q5AmtOnT4 As Decimal
	Private m_Name1ToPrint As String
	''' <summary>
	''' Read from its own column and held apart from m_SlipStatus. This class never derives one from
	''' the other, so the two can disagree.
	''' </summary>
	Private m_SlipStatusText As String
	''' <summary>
	''' The only field the load method converts with an explicit CBool rather than by implicit
	''' conversion.
	''' </summary>
	Private m_IsSelected As Boolean
	''' <summary>
	''' Zero after InitFields. It is loaded without a null check, so a row must always carry a tax
	''' year.
	''' </summary>
	Private m_TaxYear As Integer
	Private m_Q3HowFrequently As String
	''' <summary>
	''' A Date cannot be empty, so 1 January 1900 stands in for "no date". This holds both after
	''' InitFields and when the Q4From or Q4To column is null.
	''' </summary>
	Private m_Q4From As Date
	Private m_Q4To As Date
	''' <summary>
	''' Kept as text, not as a duration or date, so whatever the column holds passes through
	''' unparsed.
	''' </summary>
	Private m_Q4Break As String
	Private m_Q5AYes As Boolean
	Private m_Q5ANo As Boolean
	Private m_Q5AmtFixed As Decimal
	''' <summary>
	''' Rate and amount are stored side by side, and the class never multiplies one into the other.
	''' If the rate were 0.50 over 1,000 km, m_Q5AmtForKm would still hold only what the row says,
	''' not a computed 500.
	''' </summary>
	Private m_Q5PerKmRate As Decimal
	Private m_Q5AmtForKm As Decimal
	Private m_Q5BYes As Boolean
	Private m_Q5BNo As Boolean
	Private m_Q5CYes As Boolean
	Private m_Q5CNo As Boolean
	''' <summary>
	''' Slots 1 to 3 each pair an amount with a free-text type. A blank slot after InitFields is 0
	''' with an empty string.
	''' </summary>
	Private m_Q5Amt1 As Decimal
	Private m_Q5Type1 As String
	Private m_Q5Amt2 As Decimal
	Private m_Q5Type2 As String
	Private m_Q5Amt3 As Decimal
	Private m_Q5Type3 As String
	''' <summary>
	''' The proof and charged answers each carry an amount, a type string and their own Yes/No pair.
	''' All four flags are independent Booleans.
	''' </summary>
	Private m_Q6AmtProof As Decimal
	Private m_Q6AmtCharged As Decimal
	Private m_Q6TypeProof As String
	Private m_Q6TypeCharged As String
	Private m_Q6ProofYes As Boolean
	Private m_Q6ProofNo As Boolean
	Private m_Q6ChargedYes As Boolean
	Private m_Q6ChargedNo As Boolean
	''' <summary>
	''' Q7 has a Yes/No pair plus a free-text "other" description, with no amount field.
	''' </summary>
	Private m_Q7Yes As Boolean
	Private m_Q7No As Boolean
	Private m_Q7TypeOther As String
	Private m_Q8AYes As Boolean
	Private m_Q8ANo As Boolean
	''' <summary>
	''' Commission amount for Q8, loaded without a null check like the other Decimal fields.
	''' </summary>
	Private m_Q8Commissions As Decimal
	Private m_Q8TypeOfSales As String
	Private m_Q8BYes As Boolean
	Private m_Q8BNo As Boolean
	Private m_Q8CYes As Boolean
	Private m_Q8CNo As Boolean
	''' <summary>
	''' The Q9 slots each combine an amount, a type string and an included Yes/No pair. The slot
	''' number in the name is the only thing linking the four fields.
	''' </summary>
	Private m_Q9Amt1 As Decimal
	Private m_Q9Type1 As String
	Private m_Q9Included1Yes As Boolean
	Private m_Q9Included1No As Boolean
	Private m_Q9Amt2 As Decimal
	Private m_Q9Type2 As String
	Private m_Q9Included2Yes As Boolean
	Private m_Q9Included2No As Boolean
	Private m_Q9Amt3 As Decimal
	Private m_Q9Type3 As String
	Private m_Q9Included3Yes As Boolean
	Private m_Q9Included3No As Boolean
	''' <summary>
	''' Held as a String, not a number, so the percentage comes through exactly as text. No
	''' arithmetic or range check is done on it here.
	''' </summary>
	Private m_Q10Percentage As String
	Private m_Q10CYes As Boolean
	Private m_Q10CNo As Boolean
	''' <summary>
	''' The Q10 slots mirror the Q9 layout: amount, type and included Yes/No per slot.
	''' </summary>
	Private m_Q10Amt1 As Decimal
	Private m_Q10Type1 As String
	Private m_Q10Included1Yes As Boolean
	Private m_Q10Included1No As Boolean
	Private m_Q10Amt2 As Decimal
	Private m_Q10Type2 As String
	Private m_Q10Included2Yes As Boolean
	Private m_Q10Included2No As Boolean
	Private m_Q10Amt3 As Decimal
	Private m_Q10Type3 As String
	Private m_Q10Included3Yes As Boolean
	Private m_Q10Included3No As Boolean
    ''' <summary>
    ''' The C and D answers for Q11 and Q12 are separate fields from the A and B answers declared
    ''' above. They are reset and loaded the same way.
    ''' </summary>
    Private m_Q11CYes As Boolean
    Private m_Q11CNo As Boolean
    Private m_Q12CYes As Boolean
    Private m_Q12CNo As Boolean
    Private m_Q12DYes As Boolean
    Private m_Q12DNo As Boolean
    ''' <summary>
    ''' Zero after InitFields and loaded without a null check, so every row must carry a slip
    ''' number.
    ''' </summary>
    Private m_SlipNum As Integer
#End Region

#Region " Public Properties "
	''' <summary>
	''' Has no underscore prefix, and the snapshot tag "CompanyNumber" in LoadFromDataReader2
	''' matches it. If this property is renamed, that tag must be changed with it.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			' Assigning to the property name inside Get sets the value returned, which has the
			' same effect as the Return form used further down.
			CompanyNumber = m_CompanyNumber
		End Get
		Set(ByVal Value As String)
			m_CompanyNumber = Value
		End Set
	End Property 'CompanyNumber

	''' <summary>
	''' Zero after InitFields. The load method tags it "T2200_ID", matching this unprefixed name.
	''' </summary>
	Public Property T2200_ID() As Integer
		Get
			T2200_ID = m_T2200_ID
		End Get
		Set(ByVal Value As Integer)
			m_T2200_ID = Value
		End Set
	End Property 'T2200_ID

	''' <summary>
	''' From here on, property names start with an underscore, and the load method's snapshot tags
	''' copy those names exactly.
	''' </summary>
	Public Property _SlipGuid() As String
		Get
			_SlipGuid = m_SlipGuid
		End Get
		Set(ByVal Value As String)
			m_SlipGuid = Value
		End Set
	End Property 'SlipGuid

	Public Property _EmailAddress() As String
		Get
			_EmailAddress = m_EmailAddress
		End Get
		Set(ByVal Value As String)
			m_EmailAddress = Value
		End Set
	End Property 'EmailAddress

	''' <summary>
	''' The flag is only stored here. Nothing in this class checks that _EmailAddress is filled in
	''' when it is True.
	''' </summary>
	Public Property _OkToEmailSlip() As Boolean
		Get
			_OkToEmailSlip = m_OkToEmailSlip
		End Get
		Set(ByVal Value As Boolean)
			m_OkToEmailSlip = Value
		End Set
	End Property 'OkToEmailSlip

	''' <summary>
	''' Holds a file name string only; this class does not create, read or check the file.
	''' </summary>
	Public Property _PdfFilename() As String
		Get
			_PdfFilename = m_PdfFilename
		End Get
		Set(ByVal Value As String)
			m_PdfFilename = Value
		End Set
	End Property 'PdfFilename

	Public Property _EmailStatus() As String
		Get
			_EmailStatus = m_EmailStatus
		End Get
		Set(ByVal Value As String)
			m_EmailStatus = Value
		End Set
	End Property 'EmailStatus

	Public Property _Overrides() As String
		Get
			_Overrides = m_Overrides
		End Get
		Set(ByVal Value As String)
			m_Overrides = Value
		End Set
	End Property 'Overrides
	''' <summary>
	''' Loaded straight from the IsActive column with no null fallback.
	''' </summary>
	Public Property _IsActive() As Boolean
		Get
			_IsActive = m_IsActive
		End Get
		Set(ByVal Value As Boolean)
			m_IsActive = Value
		End Set
	End Property 'IsActive

	''' <summary>
	''' Raw status value, kept separately from _SlipStatusText.
	''' </summary>
	Public Property _SlipStatus() As String
		Get
			_SlipStatus = m_SlipStatus
		End Get
		Set(ByVal Value As String)
			m_SlipStatus = Value
		End Set
	End Property 'SlipStatus

	Public Property _FirstName() As String
		Get
			_FirstName = m_FirstName
		End Get
		Set(ByVal Value As String)
			m_FirstName = Value
		End Set
	End Property 'FirstName

	Public Property _LastName() As String
		Get
			_LastName = m_LastName
		End Get
		Set(ByVal Value As String)
			m_LastName = Value
		End Set
	End Property 'LastName

	Public Property _Initial() As String
		Get
			_Initial = m_Initial
		End Get
		Set(ByVal Value As String)
			m_Initial = Value
		End Set
	End Property 'Initial

	Public Property _Address1() As String
		Get
			_Address1 = m_Address1
		End Get
		Set(ByVal Value As String)
			m_Address1 = Value
		End Set
	End Property 'Address1

	Public Property _Address2() As String
		Get
			_Address2 = m_Address2
		End Get
		Set(ByVal Value As String)
			m_Address2 = Value
		End Set
	End Property 'Address2

	Public Property _City() As String
		Get
			_City = m_City
		End Get
		Set(ByVal Value As String)
			m_City = Value
		End Set
	End Property 'City

	Public Property _Prov() As String
		Get
			_Prov = m_Prov
		End Get
		Set(ByVal Value As String)
			m_Prov = Value
		End Set
	End Property 'Prov

	Public Property _Postal() As String
		Get
			_Postal = m_Postal
		End Get
		Set(ByVal Value As String)
			m_Postal = Value
		End Set
	End Property 'Postal

	Public Property _Country() As String
		Get
			_Country = m_Country
		End Get
		Set(ByVal Value As String)
			m_Country = Value
		End Set
	End Property 'Country

	''' <summary>
	''' Integer year, 0 until a row is loaded.
	''' </summary>
	Public Property _TaxYear() As Integer
		Get
			_TaxYear = m_TaxYear
		End Get
		Set(ByVal Value As Integer)
			m_TaxYear = Value
		End Set
	End Property 'TaxYear

	Public Property _SIN() As String
		Get
			_SIN = m_SIN
		End Get
		Set(ByVal Value As String)
			m_SIN = Value
		End Set
	End Property 'SIN

	Public Property _EmpNum() As String
		Get
			_EmpNum = m_EmpNum
		End Get
		Set(ByVal Value As String)
			m_EmpNum = Value
		End Set
	End Property 'EmpNum

	Public Property _BusinessAddress() As String
		Get
			_BusinessAddress = m_BusinessAddress
		End Get
		Set(ByVal Value As String)
			m_BusinessAddress = Value
		End Set
	End Property 'BusinessAddress

	Public Property _JobTitle() As String
		Get
			_JobTitle = m_JobTitle
		End Get
		Set(ByVal Value As String)
			m_JobTitle = Value
		End Set
	End Property 'JobTitle

	''' <summary>
	''' Reads and writes only this flag. Changing it does not clear _Q1No, so callers keep the pair
	''' consistent themselves.
	''' </summary>
	Public Property _Q1Yes() As Boolean
		Get
			_Q1Yes = m_Q1Yes
		End Get
		Set(ByVal Value As Boolean)
			m_Q1Yes = Value
		End Set
	End Property 'Q1Yes

	Public Property _Q1No() As Boolean
		Get
			_Q1No = m_Q1No
		End Get
		Set(ByVal Value As Boolean)
			m_Q1No = Value
		End Set
	End Property 'Q1No

	Public Property _Q2Yes() As Boolean
		Get
			_Q2Yes = m_Q2Yes
		End Get
		Set(ByVal Value As Boolean)
			m_Q2Yes = Value
		End Set
	End Property 'Q2Yes

	Public Property _Q2No() As Boolean
		Get
			_Q2No = m_Q2No
		End Get
		Set(ByVal Value As Boolean)
			m_Q2No = Value
		End Set
	End Property 'Q2No
	''' <summary>
	''' Free text with no link to _Q2Yes or _Q2No. It can hold text even when Q2 is answered No.
	''' </summary>
	Public Property _Q2Area() As String
		Get
			_Q2Area = m_Q2Area
		End Get
		Set(ByVal Value As String)
			m_Q2Area = Value
		End Set
	End Property 'Q2Area

	''' <summary>
	''' Decimal amount; reads as 0 after InitFields.
	''' </summary>
	Public Property _Q5AmtOnT4() As Decimal
		Get
			_Q5AmtOnT4 = m_Q5AmtOnT4
		End Get
		Set(ByVal Value As Decimal)
			m_Q5AmtOnT4 = Value
		End Set
	End Property 'Q5AmtOnT4

	Public Property _Q6Yes() As Boolean
		Get
			_Q6Yes = m_Q6Yes
		End Get
		Set(ByVal Value As Boolean)
			m_Q6Yes = Value
		End Set
	End Property 'Q6Yes

	Public Property _Q6No() As Boolean
		Get
			_Q6No = m_Q6No
		End Get
		Set(ByVal Value As Boolean)
			m_Q6No = Value
		End Set
	End Property 'Q6No

	Public Property _Q9AYes() As Boolean
		Get
			_Q9AYes = m_Q9AYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q9AYes = Value
		End Set
	End Property 'Q9AYes

	Public Property _Q9ANo() As Boolean
		Get
			_Q9ANo = m_Q9ANo
		End Get
		Set(ByVal Value As Boolean)
			m_Q9ANo = Value
		End Set
	End Property 'Q9ANo

	Public Property _Q9BYes() As Boolean
		Get
			_Q9BYes = m_Q9BYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q9BYes = Value
		End Set
	End Property 'Q9BYes

	Public Property _Q9BNo() As Boolean
		Get
			_Q9BNo = m_Q9BNo
		End Get
		Set(ByVal Value As Boolean)
			m_Q9BNo = Value
		End Set
	End Property 'Q9BNo

	Public Property _Q9CYes() As Boolean
		Get
			_Q9CYes = m_Q9CYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q9CYes = Value
		End Set
	End Property 'Q9CYes

	Public Property _Q9CNo() As Boolean
		Get
			_Q9CNo = m_Q9CNo
		End Get
		Set(ByVal Value As Boolean)
			m_Q9CNo = Value
		End Set
	End Property 'Q9CNo

	Public Property _Q9DYes() As Boolean
		Get
			_Q9DYes = m_Q9DYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q9DYes = Value
		End Set
	End Property 'Q9DYes

	Public Property _Q9DNo() As Boolean
		Get
			_Q9DNo = m_Q9DNo
		End Get
		Set(ByVal Value As Boolean)
			m_Q9DNo = Value
		End Set
	End Property 'Q9DNo
	Public Property _Q9EYes() As Boolean
		Get
			_Q9EYes = m_Q9EYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q9EYes = Value
		End Set
	End Property 'Q9EYes

	Public Property _Q9ENo() As Boolean
		Get
			_Q9ENo = m_Q9ENo
		End Get
		Set(ByVal Value As Boolean)
			m_Q9ENo = Value
		End Set
	End Property 'Q9ENo

	Public Property _Q10AYes() As Boolean
		Get
			_Q10AYes = m_Q10AYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q10AYes = Value
		End Set
	End Property 'Q10AYes

	Public Property _Q10ANo() As Boolean
		Get
			_Q10ANo = m_Q10ANo
		End Get
		Set(ByVal Value As Boolean)
			m_Q10ANo = Value
		End Set
	End Property 'Q10ANo

	Public Property _Q10BYes() As Boolean
		Get
			_Q10BYes = m_Q10BYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q10BYes = Value
		End Set
	End Property 'Q10BYes

	Public Property _Q10BNo() As Boolean
		Get
			_Q10BNo = m_Q10BNo
		End Get
		Set(ByVal Value As Boolean)
			m_Q10BNo = Value
		End Set
	End Property 'Q10BNo

	Public Property _Q11AYes() As Boolean
		Get
			_Q11AYes = m_Q11AYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q11AYes = Value
		End Set
	End Property 'Q11AYes
	Public Property _Q11ANo() As Boolean
		Get
			_Q11ANo = m_Q11ANo
		End Get
		Set(ByVal Value As Boolean)
			m_Q11ANo = Value
		End Set
	End Property 'Q11ANo
	Public Property _Q11BYes() As Boolean
		Get
			_Q11BYes = m_Q11BYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q11BYes = Value
		End Set
	End Property 'Q11BYes
	Public Property _Q11BNo() As Boolean
		Get
			_Q11BNo = m_Q11BNo
		End Get
		Set(ByVal Value As Boolean)
			m_Q11BNo = Value
		End Set
	End Property 'Q11BNo

	Public Property _Q12AYes() As Boolean
		Get
			_Q12AYes = m_Q12AYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q12AYes = Value
		End Set
	End Property 'Q12AYes

	Public Property _Q12ANo() As Boolean
		Get
			_Q12ANo = m_Q12ANo
		End Get
		Set(ByVal Value As Boolean)
			m_Q12ANo = Value
		End Set
	End Property 'Q12ANo
	Public Property _Q12BYes() As Boolean
		Get
			_Q12BYes = m_Q12BYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q12BYes = Value
		End Set
	End Property 'Q12BYes

	Public Property _Q12BNo() As Boolean
		Get
			_Q12BNo = m_Q12BNo
		End Get
		Set(ByVal Value As Boolean)
			m_Q12BNo = Value
		End Set
	End Property 'Q12BNo

	Public Property _Q13AYes() As Boolean
		Get
			_Q13AYes = m_Q13AYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q13AYes = Value
		End Set
	End Property 'Q13AYes

	Public Property _Q13ANo() As Boolean
		Get
			_Q13ANo = m_Q13ANo
		End Get
		Set(ByVal Value As Boolean)
			m_Q13ANo = Value
		End Set
	End Property 'Q13ANo

	Public Property _Q13BYes() As Boolean
		Get
			_Q13BYes = m_Q13BYes
		End Get
		Set(ByVal Value As Boolean)
			m_Q13BYes = Value
		End Set
	End Property 'Q13BYes

	Public Property _Q13BNo() As Boolean
		Get
			_Q13BNo = m_Q13BNo
		End Get
		Set(ByVal Value As Boolean)
			m_Q13BNo = Value
		End Set
	End Property 'Q13BNo

	''' <summary>
	''' A stored value loaded from its own column. This class does not build it from _FirstName,
	''' _Initial or _LastName.
	''' </summary>
	Public Property _Name1ToPrint() As String
		Get
			_Name1ToPrint = m_Name1ToPrint
		End Get
		Set(ByVal Value As String)
			m_Name1ToPrint = Value
		End Set
	End Property 'Name1ToPrint

	''' <summary>
	''' Loaded from the SlipStatusText column as given, not computed from _SlipStatus.
	''' </summary>
	Public Property _SlipStatusText() As String
		Get
			_SlipStatusText = m_SlipStatusText
		End Get
		Set(ByVal Value As String)
			m_SlipStatusText = Value
		End Set
	End Property 'SlipStatusText
	''' <summary>
	''' Set from the IsSelected column on load and writable by callers like any other flag.
	''' </summary>
	Public Property _IsSelected() As Boolean
		Get
			_IsSelected = m_IsSelected
		End Get
		Set(ByVal Value As Boolean)
			m_IsSelected = Value
		End Set
	End Property 'IsSelected
	''' <summary>
	''' Written in the Return style; it behaves the same as the older assign-to-name getters above.
	''' </summary>
	Public Property _Q3Yes() As Boolean
		Get
			Return m_Q3Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q3Yes = value
		End Set
	End Property
	Public Property _Q3No() As Boolean
		Get
			Return m_Q3No
		End Get
		Set(ByVal value As Boolean)
			m_Q3No = value
		End Set
	End Property
	Public Property _Q3HowFrequently() As String
		Get
			Return m_Q3HowFrequently
		End Get
		Set(ByVal value As String)
			m_Q3HowFrequently = value
		End Set
	End Property
	''' <summary>
	''' Reads 1 January 1900 when no date was stored, either after InitFields or when the column was
	''' null. Callers comparing dates should treat that value as empty.
	''' </summary>
	Public Property _Q4From() As Date
		Get
			Return m_Q4From
		End Get
		Set(ByVal value As Date)
			m_Q4From = value
		End Set
	End Property
	Public Property _Q4To() As Date
		Get
			Return m_Q4To
		End Get
		Set(ByVal value As Date)
			m_Q4To = value
		End Set
	End Property
	Public Property _Q4Break() As String
		Get
			Return m_Q4Break
		End Get
		Set(ByVal value As String)
			m_Q4Break = value
		End Set
	End Property
	Public Property _Q5AYes() As Boolean
		Get
			Return m_Q5AYes
		End Get
		Set(ByVal value As Boolean)
			m_Q5AYes = value
		End Set
	End Property
	Public Property _Q5ANo() As Boolean
		Get
			Return m_Q5ANo
		End Get
		Set(ByVal value As Boolean)
			m_Q5ANo = value
		End Set
	End Property
	Public Property _Q5AmtFixed() As Decimal
		Get
			Return m_Q5AmtFixed
		End Get
		Set(ByVal value As Decimal)
			m_Q5AmtFixed = value
		End Set
	End Property
	''' <summary>
	''' Stored rate only; setting it does not update _Q5AmtForKm.
	''' </summary>
	Public Property _Q5PerKmRate() As Decimal
		Get
			Return m_Q5PerKmRate
		End Get
		Set(ByVal value As Decimal)
			m_Q5PerKmRate = value
		End Set
	End Property
	Public Property _Q5AmtForKm() As Decimal
		Get
			Return m_Q5AmtForKm
		End Get
		Set(ByVal value As Decimal)
			m_Q5AmtForKm = value
		End Set
	End Property
	Public Property _Q5BYes() As Boolean
		Get
			Return m_Q5BYes
		End Get
		Set(ByVal value As Boolean)
			m_Q5BYes = value
		End Set
	End Property
	Public Property _Q5BNo() As Boolean
		Get
			Return m_Q5BNo
		End Get
		Set(ByVal value As Boolean)
			m_Q5BNo = value
		End Set
	End Property
	Public Property _Q5CYes() As Boolean
		Get
			Return m_Q5CYes
		End Get
		Set(ByVal value As Boolean)
			m_Q5CYes = value
		End Set
	End Property
	Public Property _Q5CNo() As Boolean
		Get
			Return m_Q5CNo
		End Get
		Set(ByVal value As Boolean)
			m_Q5CNo = value
		End Set
	End Property
	Public Property _Q5Amt1() As Decimal
		Get
			Return m_Q5Amt1
		End Get
		Set(ByVal value As Decimal)
			m_Q5Amt1 = value
		End Set
	End Property
	Public Property _Q5Type1() As String
		Get
			Return m_Q5Type1
		End Get
		Set(ByVal value As String)
			m_Q5Type1 = value
		End Set
	End Property
	Public Property _Q5Amt2() As Decimal
		Get
			Return m_Q5Amt2
		End Get
		Set(ByVal value As Decimal)
			m_Q5Amt2 = value
		End Set
	End Property
	Public Property _Q5Type2() As String
		Get
			Return m_Q5Type2
		End Get
		Set(ByVal value As String)
			m_Q5Type2 = value
		End Set
	End Property
	Public Property _Q5Amt3() As Decimal
		Get
			Return m_Q5Amt3
		End Get
		Set(ByVal value As Decimal)
			m_Q5Amt3 = value
		End Set
	End Property
	Public Property _Q5Type3() As String
		Get
			Return m_Q5Type3
		End Get
		Set(ByVal value As String)
			m_Q5Type3 = value
		End Set
	End Property
	Public Property _Q6AmtProof() As Decimal
		Get
			Return m_Q6AmtProof
		End Get
		Set(ByVal value As Decimal)
			m_Q6AmtProof = value
		End Set
	End Property
	Public Property _Q6AmtCharged() As Decimal
		Get
			Return m_Q6AmtCharged
		End Get
		Set(ByVal value As Decimal)
			m_Q6AmtCharged = value
		End Set
	End Property
	Public Property _Q6TypeProof() As String
		Get
			Return m_Q6TypeProof
		End Get
		Set(ByVal value As String)
			m_Q6TypeProof = value
		End Set
	End Property
	Public Property _Q6TypeCharged() As String
		Get
			Return m_Q6TypeCharged
		End Get
		Set(ByVal value As String)
			m_Q6TypeCharged = value
		End Set
	End Property
	Public Property _Q6ProofYes() As Boolean
		Get
			Return m_Q6ProofYes
		End Get
		Set(ByVal value As Boolean)
			m_Q6ProofYes = value
		End Set
	End Property
	Public Property _Q6ProofNo() As Boolean
		Get
			Return m_Q6ProofNo
		End Get
		Set(ByVal value As Boolean)
			m_Q6ProofNo = value
		End Set
	End Property
	Public Property _Q6ChargedYes() As Boolean
		Get
			Return m_Q6ChargedYes
		End Get
		Set(ByVal value As Boolean)
			m_Q6ChargedYes = value
		End Set
	End Property
	Public Property _Q6ChargedNo() As Boolean
		Get
			Return m_Q6ChargedNo
		End Get
		Set(ByVal value As Boolean)
			m_Q6ChargedNo = value
		End Set
	End Property
	Public Property _Q7Yes() As Boolean
		Get
			Return m_Q7Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q7Yes = value
		End Set
	End Property
	Public Property _Q7No() As Boolean
		Get
			Return m_Q7No
		End Get
		Set(ByVal value As Boolean)
			m_Q7No = value
		End Set
	End Property
	Public Property _Q7TypeOther() As String
		Get
			Return m_Q7TypeOther
		End Get
		Set(ByVal value As String)
			m_Q7TypeOther = value
		End Set
	End Property
	Public Property _Q8AYes() As Boolean
		Get
			Return m_Q8AYes
		End Get
		Set(ByVal value As Boolean)
			m_Q8AYes = value
		End Set
	End Property
	Public Property _Q8ANo() As Boolean
		Get
			Return m_Q8ANo
		End Get
		Set(ByVal value As Boolean)
			m_Q8ANo = value
		End Set
	End Property
	Public Property _Q8Commissions() As Decimal
		Get
			Return m_Q8Commissions
		End Get
		Set(ByVal value As Decimal)
			m_Q8Commissions = value
		End Set
	End Property
	Public Property _Q8TypeOfSales() As String
		Get
			Return m_Q8TypeOfSales
		End Get
		Set(ByVal value As String)
			m_Q8TypeOfSales = value
		End Set
	End Property
	Public Property _Q8BYes() As Boolean
		Get
			Return m_Q8BYes
		End Get
		Set(ByVal value As Boolean)
			m_Q8BYes = value
		End Set
	End Property
	Public Property _Q8BNo() As Boolean
		Get
			Return m_Q8BNo
		End Get
		Set(ByVal value As Boolean)
			m_Q8BNo = value
		End Set
	End Property
	Public Property _Q8CYes() As Boolean
		Get
			Return m_Q8CYes
		End Get
		Set(ByVal value As Boolean)
			m_Q8CYes = value
		End Set
	End Property
	Public Property _Q8CNo() As Boolean
		Get
			Return m_Q8CNo
		End Get
		Set(ByVal value As Boolean)
			m_Q8CNo = value
		End Set
	End Property
	Public Property _Q9Amt1() As Decimal
		Get
			Return m_Q9Amt1
		End Get
		Set(ByVal value As Decimal)
			m_Q9Amt1 = value
		End Set
	End Property
	Public Property _Q9Type1() As String
		Get
			Return m_Q9Type1
		End Get
		Set(ByVal value As String)
			m_Q9Type1 = value
		End Set
	End Property
	Public Property _Q9Included1Yes() As Boolean
		Get
			Return m_Q9Included1Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q9Included1Yes = value
		End Set
	End Property
	Public Property _Q9Included1No() As Boolean
		Get
			Return m_Q9Included1No
		End Get
		Set(ByVal value As Boolean)
			m_Q9Included1No = value
		End Set
	End Property
	Public Property _Q9Amt2() As Decimal
		Get
			Return m_Q9Amt2
		End Get
		Set(ByVal value As Decimal)
			m_Q9Amt2 = value
		End Set
	End Property
	Public Property _Q9Type2() As String
		Get
			Return m_Q9Type2
		End Get
		Set(ByVal value As String)
			m_Q9Type2 = value
		End Set
	End Property
	Public Property _Q9Included2Yes() As Boolean
		Get
			Return m_Q9Included2Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q9Included2Yes = value
		End Set
	End Property
	Public Property _Q9Included2No() As Boolean
		Get
			Return m_Q9Included2No
		End Get
		Set(ByVal value As Boolean)
			m_Q9Included2No = value
		End Set
	End Property
	Public Property _Q9Amt3() As Decimal
		Get
			Return m_Q9Amt3
		End Get
		Set(ByVal value As Decimal)
			m_Q9Amt3 = value
		End Set
	End Property
	Public Property _Q9Type3() As String
		Get
			Return m_Q9Type3
		End Get
		Set(ByVal value As String)
			m_Q9Type3 = value
		End Set
	End Property
	Public Property _Q9Included3Yes() As Boolean
		Get
			Return m_Q9Included3Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q9Included3Yes = value
		End Set
	End Property
	Public Property _Q9Included3No() As Boolean
		Get
			Return m_Q9Included3No
		End Get
		Set(ByVal value As Boolean)
			m_Q9Included3No = value
		End Set
	End Property
	''' <summary>
	''' A String, so a caller wanting a number must parse it. A value such as "50" is kept exactly
	''' as typed.
	''' </summary>
	Public Property _Q10Percentage() As String
		Get
			Return m_Q10Percentage
		End Get
		Set(ByVal value As String)
			m_Q10Percentage = value
		End Set
	End Property
	Public Property _Q10CYes() As Boolean
		Get
			Return m_Q10CYes
		End Get
		Set(ByVal value As Boolean)
			m_Q10CYes = value
		End Set
	End Property
	Public Property _Q10CNo() As Boolean
		Get
			Return m_Q10CNo
		End Get
		Set(ByVal value As Boolean)
			m_Q10CNo = value
		End Set
	End Property
	Public Property _Q10Amt1() As Decimal
		Get
			Return m_Q10Amt1
		End Get
		Set(ByVal value As Decimal)
			m_Q10Amt1 = value
		End Set
	End Property
	Public Property _Q10Type1() As String
		Get
			Return m_Q10Type1
		End Get
		Set(ByVal value As String)
			m_Q10Type1 = value
		End Set
	End Property
	Public Property _Q10Included1Yes() As Boolean
		Get
			Return m_Q10Included1Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q10Included1Yes = value
		End Set
	End Property
	Public Property _Q10Included1No() As Boolean
		Get
			Return m_Q10Included1No
		End Get
		Set(ByVal value As Boolean)
			m_Q10Included1No = value
		End Set
	End Property
	Public Property _Q10Amt2() As Decimal
		Get
			Return m_Q10Amt2
		End Get
		Set(ByVal value As Decimal)
			m_Q10Amt2 = value
		End Set
	End Property
	Public Property _Q10Type2() As String
		Get
			Return m_Q10Type2
		End Get
		Set(ByVal value As String)
			m_Q10Type2 = value
		End Set
	End Property
	Public Property _Q10Included2Yes() As Boolean
		Get
			Return m_Q10Included2Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q10Included2Yes = value
		End Set
	End Property
	Public Property _Q10Included2No() As Boolean
		Get
			Return m_Q10Included2No
		End Get
		Set(ByVal value As Boolean)
			m_Q10Included2No = value
		End Set
	End Property
	Public Property _Q10Amt3() As Decimal
		Get
			Return m_Q10Amt3
		End Get
		Set(ByVal value As Decimal)
			m_Q10Amt3 = value
		End Set
	End Property
	Public Property _Q10Type3() As String
		Get
			Return m_Q10Type3
		End Get
		Set(ByVal value As String)
			m_Q10Type3 = value
		End Set
	End Property
	Public Property _Q10Included3Yes() As Boolean
		Get
			Return m_Q10Included3Yes
		End Get
		Set(ByVal value As Boolean)
			m_Q10Included3Yes = value
		End Set
	End Property
	Public Property _Q10Included3No() As Boolean
		Get
			Return m_Q10Included3No
		End Get
		Set(ByVal value As Boolean)
			m_Q10Included3No = value
		End Set
	End Property
    Public Property _Q11CYes() As Boolean
        Get
            Return m_Q11CYes
        End Get
        Set(ByVal value As Boolean)
            m_Q11CYes = value
        End Set
    End Property
    Public Property _Q11CNo() As Boolean
        Get
            Return m_Q11CNo
        End Get
        Set(ByVal value As Boolean)
            m_Q11CNo = value
        End Set
    End Property
    Public Property _Q12CYes() As Boolean
        Get
            Return m_Q12CYes
        End Get
        Set(ByVal value As Boolean)
            m_Q12CYes = value
        End Set
    End Property
    Public Property _Q12CNo() As Boolean
        Get
            Return m_Q12CNo
        End Get
        Set(ByVal value As Boolean)
            m_Q12CNo = value
        End Set
    End Property
    Public Property _Q12DYes() As Boolean
        Get
            Return m_Q12DYes
        End Get
        Set(ByVal value As Boolean)
            m_Q12DYes = value
        End Set
    End Property
    Public Property _Q12DNo() As Boolean
        Get
            Return m_Q12DNo
        End Get
        Set(ByVal value As Boolean)
            m_Q12DNo = value
        End Set
    End Property
    ''' <summary>
    ''' Last field the load method reads, so its entry is always the final one in the snapshot list.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal value As Integer)
            m_SlipNum = value
        End Set
    End Property

#End Region

#Region " Private Methods "
	''' <summary>
	''' Friend, so it can be called from anywhere in the same assembly. Every field is set
	''' independently of the others, so the order of these lines does not matter. Callers should run
	''' it before LoadFromDataReader2 on a reused object, because null text columns leave fields
	''' unchanged during a load.
	''' </summary>
	Friend Sub InitFields()
		'init all fields
		m_CompanyNumber = ""
		' Assigning Nothing to a value type gives that type's default. Here that is 0, and the
		' same holds for m_TaxYear, m_SlipNum and every Decimal below.
		m_T2200_ID = Nothing
		m_SlipGuid = ""
		m_EmailAddress = ""
		' Boolean fields go to False, so every Yes/No pair starts with neither answer ticked.
		m_OkToEmailSlip = False
		m_PdfFilename = ""
		m_EmailStatus = ""
		m_Overrides = ""
		m_IsActive = False
		m_SlipStatus = ""
		m_FirstName = ""
		m_LastName = ""
		m_Initial = ""
		m_Address1 = ""
		m_Address2 = ""
		m_City = ""
		m_Prov = ""
		m_Postal = ""
		m_Country = ""
		m_TaxYear = Nothing
		m_SIN = ""
		m_EmpNum = ""
		m_BusinessAddress = ""
		m_JobTitle = ""
		m_Q1Yes = False
		m_Q1No = False
		m_Q2Yes = False
		m_Q2No = False
		m_Q2Area = ""
		m_Q5AmtOnT4 = Nothing
		m_Q6Yes = False
		m_Q6No = False
		m_Q9AYes = False
		m_Q9ANo = False
		m_Q9BYes = False
		m_Q9BNo = False
		m_Q9CYes = False
		m_Q9CNo = False
		m_Q9DYes = False
		m_Q9DNo = False
		m_Q9EYes = False
		m_Q9ENo = False
		m_Q10AYes = False
		m_Q10ANo = False
		m_Q10BYes = False
		m_Q10BNo = False
		m_Q11AYes = False
		m_Q11ANo = False
		m_Q11BYes = False
		m_Q11BNo = False
		m_Q12AYes = False
		m_Q12ANo = False
		m_Q12BYes = False
		m_Q12BNo = False
		m_Q13AYes = False
		m_Q13ANo = False
		m_Q13BYes = False
		m_Q13BNo = False
		m_Name1ToPrint = ""
		m_SlipStatusText = ""
		m_IsSelected = False
		m_Q3Yes = False
		m_Q3No = False
		m_Q3HowFrequently = ""
		' Uses the same 1 January 1900 value the load method puts in for a null date. A freshly
		' reset object and a row with null dates therefore hold identical values.
		m_Q4From = DateSerial(1900, 1, 1)
		m_Q4To = DateSerial(1900, 1, 1)
		m_Q4Break = ""
		m_Q5AYes = False
		m_Q5ANo = False
		' Nothing on a Decimal gives 0D, so every amount slot reads as zero until loaded.
		m_Q5AmtFixed = Nothing
		m_Q5PerKmRate = Nothing
		m_Q5AmtForKm = Nothing
		m_Q5BYes = False
		m_Q5BNo = False
		m_Q5CYes = False
		m_Q5CNo = False
		m_Q5Amt1 = Nothing
		m_Q5Type1 = ""
		m_Q5Amt2 = Nothing
		m_Q5Type2 = ""
		m_Q5Amt3 = Nothing
		m_Q5Type3 = ""
		m_Q6AmtProof = Nothing
		m_Q6AmtCharged = Nothing
		m_Q6TypeProof = ""
		m_Q6TypeCharged = ""
		m_Q6ProofYes = False
		m_Q6ProofNo = False
		m_Q6ChargedYes = False
		m_Q6ChargedNo = False
		m_Q7Yes = False
		m_Q7No = False
		m_Q7TypeOther = ""
		m_Q8AYes = False
		m_Q8ANo = False
		m_Q8Commissions = Nothing
		m_Q8TypeOfSales = ""
		m_Q8BYes = False
		m_Q8BNo = False
		m_Q8CYes = False
		m_Q8CNo = False
		m_Q9Amt1 = Nothing
		m_Q9Type1 = ""
		m_Q9Included1Yes = False
		m_Q9Included1No = False
		m_Q9Amt2 = Nothing
		m_Q9Type2 = ""
		m_Q9Included2Yes = False
		m_Q9Included2No = False
		m_Q9Amt3 = Nothing
		m_Q9Type3 = ""
		m_Q9Included3Yes = False
		m_Q9Included3No = False
		m_Q10Percentage = ""
		m_Q10CYes = False
		m_Q10CNo = False
		m_Q10Amt1 = Nothing
		m_Q10Type1 = ""
		m_Q10Included1Yes = False
		m_Q10Included1No = False
		m_Q10Amt2 = Nothing
		m_Q10Type2 = ""
		m_Q10Included2Yes = False
		m_Q10Included2No = False
		m_Q10Amt3 = Nothing
		m_Q10Type3 = ""
		m_Q10Included3Yes = False
		m_Q10Included3No = False
		m_Q11CYes = False
		m_Q11CNo = False
		m_Q12CYes = False
		m_Q12CNo = False
		m_Q12DYes = False
		m_Q12DNo = False

        ' SlipNum goes back to 0, completing the reset of every declared field.
        m_SlipNum = Nothing

    End Sub

	''' <summary>
	''' Preconditions: dr must already be positioned on a row, and origValues must be a live list.
	''' Every column named below must exist in the result set, or the indexer throws. Each field is
	''' read and then immediately recorded. As a result, origValues ends with exactly one entry per
	''' loaded field, in the order of these lines rather than the order the fields are declared.
	''' </summary>
	Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
		'caller passes in an IDataReader object positioned on the row to load'
		'and also the arraylist that the original values will be loaded into'
		'if we are using a datareader then the data has already been retrieved from the database'
		origValues.Clear()

		' Null-guarded pattern. If the column is null, the field is left as it was, which is ""
		' only if InitFields ran first. The snapshot entry is added either way, so null rows still
		' produce an entry.
		If Not IsDBNull(dr("CompanyNumber")) Then
			m_CompanyNumber = dr("CompanyNumber")
		End If
		' Each entry pairs the value just loaded with a tag. The tag is the property name, not the
		' column name; for this field both happen to be "CompanyNumber".
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
		If Not IsDBNull(dr("T2200_ID")) Then
			m_T2200_ID = dr("T2200_ID")
		End If
		' Tagged "T2200_ID" without an underscore, matching the unprefixed property.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T2200_ID, "T2200_ID"))
		If Not IsDBNull(dr("SlipGuid")) Then
			m_SlipGuid = dr("SlipGuid")
		End If
		' From here the tags carry the underscore prefix. For example, column "SlipGuid" is
		' recorded under "_SlipGuid", the name of the property that exposes it.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
		If Not IsDBNull(dr("EmailAddress")) Then
			m_EmailAddress = dr("EmailAddress")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
		' No null guard. The column value is converted to Boolean implicitly, and a null would
		' arrive as DBNull and fail that conversion with an InvalidCastException. The column is
		' therefore relied on to be non-null.
		m_OkToEmailSlip = dr("OkToEmailSlip")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
		If Not IsDBNull(dr("PdfFilename")) Then
			m_PdfFilename = dr("PdfFilename")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
		If Not IsDBNull(dr("EmailStatus")) Then
			m_EmailStatus = dr("EmailStatus")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
		If Not IsDBNull(dr("Overrides")) Then
			m_Overrides = dr("Overrides")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

		' Same unguarded Boolean read as OkToEmailSlip; a null IsActive makes the whole load throw
		' partway through.
		m_IsActive = dr("IsActive")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
		If Not IsDBNull(dr("SlipStatus")) Then
			m_SlipStatus = dr("SlipStatus")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
		If Not IsDBNull(dr("FirstName")) Then
			m_FirstName = dr("FirstName")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
		If Not IsDBNull(dr("LastName")) Then
			m_LastName = dr("LastName")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
		If Not IsDBNull(dr("Initial")) Then
			m_Initial = dr("Initial")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
		If Not IsDBNull(dr("Address1")) Then
			m_Address1 = dr("Address1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
		If Not IsDBNull(dr("Address2")) Then
			m_Address2 = dr("Address2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
		If Not IsDBNull(dr("City")) Then
			m_City = dr("City")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
		If Not IsDBNull(dr("Prov")) Then
			m_Prov = dr("Prov")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
		If Not IsDBNull(dr("Postal")) Then
			m_Postal = dr("Postal")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
		If Not IsDBNull(dr("Country")) Then
			m_Country = dr("Country")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))

		' Implicit conversion of the column value to Integer with no null guard. A null TaxYear
		' stops the load at this point, after the earlier fields have already been set.
		m_TaxYear = dr("TaxYear")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxYear, "_TaxYear"))
		If Not IsDBNull(dr("SIN")) Then
			m_SIN = dr("SIN")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
		If Not IsDBNull(dr("EmpNum")) Then
			m_EmpNum = dr("EmpNum")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmpNum, "_EmpNum"))
		If Not IsDBNull(dr("BusinessAddress")) Then
			m_BusinessAddress = dr("BusinessAddress")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_BusinessAddress, "_BusinessAddress"))
		If Not IsDBNull(dr("JobTitle")) Then
			m_JobTitle = dr("JobTitle")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_JobTitle, "_JobTitle"))

		' Each answer flag is read on its own, in Yes-then-No order. Whatever pair the row holds,
		' including both True or both False, is copied as is.
		m_Q1Yes = dr("Q1Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q1Yes, "_Q1Yes"))
		m_Q1No = dr("Q1No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q1No, "_Q1No"))
		m_Q2Yes = dr("Q2Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q2Yes, "_Q2Yes"))
		m_Q2No = dr("Q2No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q2No, "_Q2No"))
		' Area text is null-guarded, unlike the Q2 flags just read.
		If Not IsDBNull(dr("Q2Area")) Then
			m_Q2Area = dr("Q2Area")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q2Area, "_Q2Area"))

		' Decimal read with no null guard, so the column must hold a number; 0 is needed to mean
		' "none".
		m_Q5AmtOnT4 = dr("Q5AmtOnT4")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5AmtOnT4, "_Q5AmtOnT4"))

		' Q6 flags follow the same unguarded Boolean pattern as Q1 and Q2.
		m_Q6Yes = dr("Q6Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6Yes, "_Q6Yes"))
		m_Q6No = dr("Q6No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6No, "_Q6No"))

		' Q9 A to E and Q10 A and B flags are loaded here. The Q3 to Q8 reads come later in the
		' method, so snapshot order does not follow question number.
		m_Q9AYes = dr("Q9AYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9AYes, "_Q9AYes"))
		m_Q9ANo = dr("Q9ANo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9ANo, "_Q9ANo"))
		m_Q9BYes = dr("Q9BYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9BYes, "_Q9BYes"))
		m_Q9BNo = dr("Q9BNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9BNo, "_Q9BNo"))
		m_Q9CYes = dr("Q9CYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9CYes, "_Q9CYes"))
		m_Q9CNo = dr("Q9CNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9CNo, "_Q9CNo"))
		m_Q9DYes = dr("Q9DYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9DYes, "_Q9DYes"))
		m_Q9DNo = dr("Q9DNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9DNo, "_Q9DNo"))
		m_Q9EYes = dr("Q9EYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9EYes, "_Q9EYes"))
		m_Q9ENo = dr("Q9ENo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9ENo, "_Q9ENo"))
		m_Q10AYes = dr("Q10AYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10AYes, "_Q10AYes"))
		m_Q10ANo = dr("Q10ANo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10ANo, "_Q10ANo"))
		m_Q10BYes = dr("Q10BYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10BYes, "_Q10BYes"))
		m_Q10BNo = dr("Q10BNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10BNo, "_Q10BNo"))

		' Q11 to Q13 A and B flags, each unguarded and recorded right after it is read.
		m_Q11AYes = dr("Q11AYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q11AYes, "_Q11AYes"))
		m_Q11ANo = dr("Q11ANo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q11ANo, "_Q11ANo"))
		m_Q11BYes = dr("Q11BYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q11BYes, "_Q11BYes"))
		m_Q11BNo = dr("Q11BNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q11BNo, "_Q11BNo"))
		m_Q12AYes = dr("Q12AYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12AYes, "_Q12AYes"))
		m_Q12ANo = dr("Q12ANo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12ANo, "_Q12ANo"))
		m_Q12BYes = dr("Q12BYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12BYes, "_Q12BYes"))
		m_Q12BNo = dr("Q12BNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12BNo, "_Q12BNo"))
		m_Q13AYes = dr("Q13AYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q13AYes, "_Q13AYes"))
		m_Q13ANo = dr("Q13ANo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q13ANo, "_Q13ANo"))
		m_Q13BYes = dr("Q13BYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q13BYes, "_Q13BYes"))
		m_Q13BNo = dr("Q13BNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q13BNo, "_Q13BNo"))
		' Null-guarded text. A null keeps the previous value and records it in the snapshot.
		If Not IsDBNull(dr("Name1ToPrint")) Then
			m_Name1ToPrint = dr("Name1ToPrint")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
		If Not IsDBNull(dr("SlipStatusText")) Then
			m_SlipStatusText = dr("SlipStatusText")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
		' Explicit CBool conversion. For a numeric column, 1 becomes True and 0 becomes False, and
		' the strings "True" and "False" also convert. A null still fails, because CBool cannot
		' convert DBNull.
		m_IsSelected = CBool(dr("IsSelected"))
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
		' Back to implicit Boolean reads for the Q3 pair, added after the earlier flag blocks.
		m_Q3Yes = dr("Q3Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q3Yes, "_Q3Yes"))
		m_Q3No = dr("Q3No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q3No, "_Q3No"))
		' Frequency text is null-guarded like the other strings.
		If Not IsDBNull(dr("Q3HowFrequently")) Then
			m_Q3HowFrequently = dr("Q3HowFrequently")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q3HowFrequently, "_Q3HowFrequently"))
		' The null check is inverted here because a Date needs a definite value. A null column is
		' replaced with 1 January 1900 rather than left alone. So unlike the text fields, this one
		' never carries over a date from a previously loaded row.
		If IsDBNull(dr("Q4From")) Then
			m_Q4From = DateSerial(1900, 1, 1)
		Else
			m_Q4From = dr("Q4From")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q4From, "_Q4From"))
		' Same null-to-1900 substitution as Q4From, keeping both dates consistent with InitFields.
		If IsDBNull(dr("Q4To")) Then
			m_Q4To = DateSerial(1900, 1, 1)
		Else
			m_Q4To = dr("Q4To")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q4To, "_Q4To"))
		' Break text is null-guarded; a null keeps the prior string.
		If Not IsDBNull(dr("Q4Break")) Then
			m_Q4Break = dr("Q4Break")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q4Break, "_Q4Break"))
		' The Q5 flags and amounts that follow are all unguarded, so each must be non-null in the
		' row.
		m_Q5AYes = dr("Q5AYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5AYes, "_Q5AYes"))
		m_Q5ANo = dr("Q5ANo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5ANo, "_Q5ANo"))
		' The fixed amount, per-km rate and km amount are read in that order. Each is taken
		' straight from its own column, with no recomputation between them.
		m_Q5AmtFixed = dr("Q5AmtFixed")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5AmtFixed, "_Q5AmtFixed"))
		m_Q5PerKmRate = dr("Q5PerKmRate")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5PerKmRate, "_Q5PerKmRate"))
		m_Q5AmtForKm = dr("Q5AmtForKm")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5AmtForKm, "_Q5AmtForKm"))
		m_Q5BYes = dr("Q5BYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5BYes, "_Q5BYes"))
		m_Q5BNo = dr("Q5BNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5BNo, "_Q5BNo"))
		m_Q5CYes = dr("Q5CYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5CYes, "_Q5CYes"))
		m_Q5CNo = dr("Q5CNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5CNo, "_Q5CNo"))
		' In each slot the amount is unguarded but the type text is guarded. A null type keeps the
		' old string, while a null amount makes the load throw, so an empty slot must be stored as
		' 0 in the amount column.
		m_Q5Amt1 = dr("Q5Amt1")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5Amt1, "_Q5Amt1"))
		If Not IsDBNull(dr("Q5Type1")) Then
			m_Q5Type1 = dr("Q5Type1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5Type1, "_Q5Type1"))
		' Slot 2 repeats the slot 1 pattern: amount read directly, type null-guarded.
		m_Q5Amt2 = dr("Q5Amt2")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5Amt2, "_Q5Amt2"))
		If Not IsDBNull(dr("Q5Type2")) Then
			m_Q5Type2 = dr("Q5Type2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5Type2, "_Q5Type2"))
		' Slot 3 completes the Q5 slots with the same guarded and unguarded split.
		m_Q5Amt3 = dr("Q5Amt3")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5Amt3, "_Q5Amt3"))
		If Not IsDBNull(dr("Q5Type3")) Then
			m_Q5Type3 = dr("Q5Type3")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q5Type3, "_Q5Type3"))
		' Proof and charged amounts are unguarded Decimals, so both columns need values even when
		' unused.
		m_Q6AmtProof = dr("Q6AmtProof")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6AmtProof, "_Q6AmtProof"))
		m_Q6AmtCharged = dr("Q6AmtCharged")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6AmtCharged, "_Q6AmtCharged"))
		' Both Q6 type strings are null-guarded and keep prior text on null.
		If Not IsDBNull(dr("Q6TypeProof")) Then
			m_Q6TypeProof = dr("Q6TypeProof")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6TypeProof, "_Q6TypeProof"))
		If Not IsDBNull(dr("Q6TypeCharged")) Then
			m_Q6TypeCharged = dr("Q6TypeCharged")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6TypeCharged, "_Q6TypeCharged"))
		' Four independent Q6 flags, read in proof-then-charged order.
		m_Q6ProofYes = dr("Q6ProofYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6ProofYes, "_Q6ProofYes"))
		m_Q6ProofNo = dr("Q6ProofNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6ProofNo, "_Q6ProofNo"))
		m_Q6ChargedYes = dr("Q6ChargedYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6ChargedYes, "_Q6ChargedYes"))
		m_Q6ChargedNo = dr("Q6ChargedNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q6ChargedNo, "_Q6ChargedNo"))
		' Q7 pair read directly; its "other" text below is guarded.
		m_Q7Yes = dr("Q7Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q7Yes, "_Q7Yes"))
		m_Q7No = dr("Q7No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q7No, "_Q7No"))
		If Not IsDBNull(dr("Q7TypeOther")) Then
			m_Q7TypeOther = dr("Q7TypeOther")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q7TypeOther, "_Q7TypeOther"))
		' Q8A flags, then the unguarded commission amount, then the guarded sales-type text.
		m_Q8AYes = dr("Q8AYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8AYes, "_Q8AYes"))
		m_Q8ANo = dr("Q8ANo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8ANo, "_Q8ANo"))
		m_Q8Commissions = dr("Q8Commissions")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8Commissions, "_Q8Commissions"))
		If Not IsDBNull(dr("Q8TypeOfSales")) Then
			m_Q8TypeOfSales = dr("Q8TypeOfSales")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8TypeOfSales, "_Q8TypeOfSales"))
		' Q8B and Q8C pairs, each flag read on its own.
		m_Q8BYes = dr("Q8BYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8BYes, "_Q8BYes"))
		m_Q8BNo = dr("Q8BNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8BNo, "_Q8BNo"))
		m_Q8CYes = dr("Q8CYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8CYes, "_Q8CYes"))
		m_Q8CNo = dr("Q8CNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q8CNo, "_Q8CNo"))
		' Each Q9 slot reads amount, type, then included Yes and No. Only the type string
		' tolerates a null.
		m_Q9Amt1 = dr("Q9Amt1")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Amt1, "_Q9Amt1"))
		If Not IsDBNull(dr("Q9Type1")) Then
			m_Q9Type1 = dr("Q9Type1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Type1, "_Q9Type1"))
		m_Q9Included1Yes = dr("Q9Included1Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Included1Yes, "_Q9Included1Yes"))
		m_Q9Included1No = dr("Q9Included1No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Included1No, "_Q9Included1No"))
		' Second Q9 slot, same four-step pattern.
		m_Q9Amt2 = dr("Q9Amt2")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Amt2, "_Q9Amt2"))
		If Not IsDBNull(dr("Q9Type2")) Then
			m_Q9Type2 = dr("Q9Type2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Type2, "_Q9Type2"))
		m_Q9Included2Yes = dr("Q9Included2Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Included2Yes, "_Q9Included2Yes"))
		m_Q9Included2No = dr("Q9Included2No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Included2No, "_Q9Included2No"))
		' Third Q9 slot, same pattern, closing the Q9 group.
		m_Q9Amt3 = dr("Q9Amt3")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Amt3, "_Q9Amt3"))
		If Not IsDBNull(dr("Q9Type3")) Then
			m_Q9Type3 = dr("Q9Type3")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Type3, "_Q9Type3"))
		m_Q9Included3Yes = dr("Q9Included3Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Included3Yes, "_Q9Included3Yes"))
		m_Q9Included3No = dr("Q9Included3No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q9Included3No, "_Q9Included3No"))
		' Null-guarded because the percentage is text; a null keeps the previous string rather
		' than becoming 0.
		If Not IsDBNull(dr("Q10Percentage")) Then
			m_Q10Percentage = dr("Q10Percentage")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Percentage, "_Q10Percentage"))
		' Q10C flags are read before the Q10 slots, even though they are declared after Q10 A and
		' B.
		m_Q10CYes = dr("Q10CYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10CYes, "_Q10CYes"))
		m_Q10CNo = dr("Q10CNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10CNo, "_Q10CNo"))
		' First Q10 slot follows the Q9 layout: amount unguarded, type guarded, included pair
		' unguarded.
		m_Q10Amt1 = dr("Q10Amt1")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Amt1, "_Q10Amt1"))
		If Not IsDBNull(dr("Q10Type1")) Then
			m_Q10Type1 = dr("Q10Type1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Type1, "_Q10Type1"))
		m_Q10Included1Yes = dr("Q10Included1Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Included1Yes, "_Q10Included1Yes"))
		m_Q10Included1No = dr("Q10Included1No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Included1No, "_Q10Included1No"))
		' Second Q10 slot, same pattern.
		m_Q10Amt2 = dr("Q10Amt2")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Amt2, "_Q10Amt2"))
		If Not IsDBNull(dr("Q10Type2")) Then
			m_Q10Type2 = dr("Q10Type2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Type2, "_Q10Type2"))
		m_Q10Included2Yes = dr("Q10Included2Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Included2Yes, "_Q10Included2Yes"))
		m_Q10Included2No = dr("Q10Included2No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Included2No, "_Q10Included2No"))
		' Third Q10 slot, same pattern.
		m_Q10Amt3 = dr("Q10Amt3")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Amt3, "_Q10Amt3"))
		If Not IsDBNull(dr("Q10Type3")) Then
			m_Q10Type3 = dr("Q10Type3")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Type3, "_Q10Type3"))
		m_Q10Included3Yes = dr("Q10Included3Yes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Included3Yes, "_Q10Included3Yes"))
		m_Q10Included3No = dr("Q10Included3No")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q10Included3No, "_Q10Included3No"))
		' Q11C and Q12C and D flags, loaded after all the slot groups. Their snapshot entries
		' therefore sit near the end of the list.
		m_Q11CYes = dr("Q11CYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q11CYes, "_Q11CYes"))
		m_Q11CNo = dr("Q11CNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q11CNo, "_Q11CNo"))
		m_Q12CYes = dr("Q12CYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12CYes, "_Q12CYes"))
		m_Q12CNo = dr("Q12CNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12CNo, "_Q12CNo"))
		m_Q12DYes = dr("Q12DYes")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12DYes, "_Q12DYes"))
		m_Q12DNo = dr("Q12DNo")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Q12DNo, "_Q12DNo"))

        ' Unguarded Integer read, and the last snapshot entry. Once it is added, origValues holds
        ' one tagged entry for each field this method sets.
        m_SlipNum = dr("SlipNum")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

    End Sub

#End Region

#Region " Public Methods "

#End Region

End Class 'T2200_Slip_Fields class

#End Region
