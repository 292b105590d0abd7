' Holds one slip row in memory and fills it from a data reader while recording what was read. Each
' column has a private field and a public property that only gets and sets that field. InitFields
' gives every field an empty value, and LoadFromDataReader2 then copies the reader's current row
' into the fields in a fixed column order. As each column is copied, the load appends that field's
' value and a name to the caller's origValues list, so after a full load the list mirrors the
' fields as they stood when read. The expected order is InitFields, then LoadFromDataReader2 with
' a reader already on a row; setter calls made later change only the fields.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Data
Imports Common
''' <summary>
''' Holds one slip row. Each private field corresponds to the reader column of the same name used in
''' LoadFromDataReader2. The properties only get and set those fields, with no checks, so they
''' accept any value, including negative amounts and empty identifiers.
''' </summary>
Public Class R25_Slip_Fields
	Inherits Crud

	#Region " R25_Slip public class fields. "
	''' <summary>
	''' None of these declarations has an initializer, so until InitFields runs every String field
	''' is Nothing, while Integer and Decimal fields are 0 and Boolean fields False by language
	''' default. A getter called on a new instance before InitFields therefore returns Nothing for
	''' text rather than "".
	''' </summary>
	Private m_CompanyNumber As String
	Private m_R25_ID As Integer
	Private m_Year As Integer
	Private m_Name1 As String
	Private m_Name2 As String
	Private m_Address1 As String
	Private m_Address2 As String
	Private m_City As String
	Private m_Postal As String
	Private m_Prov As String
	Private m_Country As String
	Private m_BeneficiaryNum As String
	Private m_Transit As String
	Private m_RecType As String
	Private m_ReportCode As String
	Private m_SIN2 As String
	''' <summary>
	''' The Decimal fields from here to m_QuebecTax, like m_XAmt01 to m_XAmt04, keep amounts exactly
	''' as read or set; nothing in this class rounds, totals or compares them with one another.
	''' </summary>
	Private m_ActualDividends As Decimal
	Private m_ActualDividends_E As Decimal
	Private m_CapGains As Decimal
	Private m_CapGainsExemption As Decimal
	Private m_Other As Decimal
	Private m_Cancelled As Decimal
	Private m_TaxableDividends As Decimal
	Private m_TaxCredit As Decimal
	Private m_ForeignTax As Decimal
	Private m_QuebecTax As Decimal
	Private m_NamesPrincipal As String
	Private m_SIN As String
	''' <summary>
	''' The Integer serial fields are stored independently. No code here derives one from another,
	''' so m_SerialMMPrevious is not computed from m_SerialMM, nor m_SerialOriginalToPrint from
	''' m_SerialOriginal; each comes from its own column or setter.
	''' </summary>
	Private m_SerialMM As Integer
	Private m_SerialMMPrevious As Integer
	''' <summary>
	''' m_SecondIndividual and m_FirstIndividual are separate flags with no rule linking them in
	''' this class, so both may be True, or both False, at the same time.
	''' </summary>
	Private m_SecondIndividual As Boolean
	Private m_IsActive As Boolean
	Private m_SlipNum As Integer
	Private m_Overrides As String
	''' <summary>
	''' The split name parts for each person are kept apart from m_Name1, m_Name2 and the ToPrint
	''' and Line2 fields below. No code here builds one from the others, so changing one leaves the
	''' rest as they were.
	''' </summary>
	Private m_FirstName1 As String
	Private m_LastName1 As String
	Private m_Initial1 As String
	Private m_FirstName2 As String
	Private m_LastName2 As String
	Private m_Initial2 As String
	Private m_Serial As Integer
	Private m_SlipStatus As String
	Private m_FirstIndividual As Boolean
	Private m_Name1ToPrint As String
	Private m_Name2ToPrint As String
	Private m_SlipStatusText As String
	Private m_TextAtTop As String
	Private m_SerialOriginal As Integer
	Private m_SerialOriginalToPrint As Integer
	Private m_SlipGuid As String
	Private m_PdfFilename As String
	Private m_EmailAddress As String
	Private m_OkToEmailSlip As Boolean
	Private m_EmailStatus As String
	Private m_IsSelected As Boolean
	Private m_Name1Line2 As String
	Private m_Name2Line2 As String
	''' <summary>
	''' Four numbered groups of extra slots follow: XBox, XAmt and XTxt, each from 01 to 04. Each
	''' slot is loaded from the column of the same name, and nothing in this class links a slot to
	''' the others with the same number.
	''' </summary>
	Private m_XBox01 As String
	Private m_XBox02 As String
	Private m_XBox03 As String
	Private m_XBox04 As String
	Private m_XAmt01 As Decimal
	Private m_XAmt02 As Decimal
	Private m_XAmt03 As Decimal
	Private m_XAmt04 As Decimal
	Private m_XTxt01 As String
	Private m_XTxt02 As String
	Private m_XTxt03 As String
	Private m_XTxt04 As String
	#End Region
	
	#Region " R25_Slip public Properties. "
	
	''' <summary>
	''' Setters write only the private field and never touch the origValues list filled by
	''' LoadFromDataReader2, so that list stays as the last load built it until the next load.
	''' </summary>
	Public Property CompanyNumber() As String
		
		Get
			Return m_CompanyNumber
		End Get
		
		Set(ByVal value As String)
			m_CompanyNumber = value
		End Set
		
	End Property
	
	Public Property R25_ID() As Integer
		
		Get
			Return m_R25_ID
		End Get
		
		Set(ByVal value As Integer)
			m_R25_ID = value
		End Set
		
	End Property
	
	''' <summary>
	''' This property reads column "Year". Like every property here except CompanyNumber and R25_ID,
	''' its name carries a leading underscore, and that same name labels its origValues entry.
	''' </summary>
	Public Property _Year() As Integer
		
		Get
			Return m_Year
		End Get
		
		Set(ByVal value As Integer)
			m_Year = value
		End Set
		
	End Property
	
	Public Property _Name1() As String
		
		Get
			Return m_Name1
		End Get
		
		Set(ByVal value As String)
			m_Name1 = value
		End Set
		
	End Property
	
	Public Property _Name2() As String
		
		Get
			Return m_Name2
		End Get
		
		Set(ByVal value As String)
			m_Name2 = value
		End Set
		
	End Property
	
	Public Property _Address1() As String
		
		Get
			Return m_Address1
		End Get
		
		Set(ByVal value As String)
			m_Address1 = value
		End Set
		
	End Property
	
	Public Property _Address2() As String
		
		Get
			Return m_Address2
		End Get
		
		Set(ByVal value As String)
			m_Address2 = value
		End Set
		
	End Property
	
	Public Property _City() As String
		
		Get
			Return m_City
		End Get
		
		Set(ByVal value As String)
			m_City = value
		End Set
		
	End Property
	
	Public Property _Postal() As String
		
		Get
			Return m_Postal
		End Get
		
		Set(ByVal value As String)
			m_Postal = value
		End Set
		
	End Property
	
	Public Property _Prov() As String
		
		Get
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
			m_Country = value
		End Set
		
	End Property
	
	Public Property _BeneficiaryNum() As String
		
		Get
			Return m_BeneficiaryNum
		End Get
		
		Set(ByVal value As String)
			m_BeneficiaryNum = value
		End Set
		
	End Property
	
	Public Property _Transit() As String
		
		Get
			Return m_Transit
		End Get
		
		Set(ByVal value As String)
			m_Transit = value
		End Set
		
	End Property
	
	Public Property _RecType() As String
		
		Get
			Return m_RecType
		End Get
		
		Set(ByVal value As String)
			m_RecType = value
		End Set
		
	End Property
	
	Public Property _ReportCode() As String
		
		Get
			Return m_ReportCode
		End Get
		
		Set(ByVal value As String)
			m_ReportCode = value
		End Set
		
	End Property
	
	Public Property _SIN2() As String
		
		Get
			Return m_SIN2
		End Get
		
		Set(ByVal value As String)
			m_SIN2 = value
		End Set
		
	End Property
	
	Public Property _ActualDividends() As Decimal
		
		Get
			Return m_ActualDividends
		End Get
		
		Set(ByVal value As Decimal)
			m_ActualDividends = value
		End Set
		
	End Property
	
	Public Property _ActualDividends_E() As Decimal
		
		Get
			Return m_ActualDividends_E
		End Get
		
		Set(ByVal value As Decimal)
			m_ActualDividends_E = value
		End Set
		
	End Property
	
	Public Property _CapGains() As Decimal
		
		Get
			Return m_CapGains
		End Get
		
		Set(ByVal value As Decimal)
			m_CapGains = value
		End Set
		
	End Property
	
	Public Property _CapGainsExemption() As Decimal
		
		Get
			Return m_CapGainsExemption
		End Get
		
		Set(ByVal value As Decimal)
			m_CapGainsExemption = value
		End Set
		
	End Property
	
	Public Property _Other() As Decimal
		
		Get
			Return m_Other
		End Get
		
		Set(ByVal value As Decimal)
			m_Other = value
		End Set
		
	End Property
	
	Public Property _Cancelled() As Decimal
		
		Get
			Return m_Cancelled
		End Get
		
		Set(ByVal value As Decimal)
			m_Cancelled = value
		End Set
		
	End Property
	
	Public Property _TaxableDividends() As Decimal
		
		Get
			Return m_TaxableDividends
		End Get
		
		Set(ByVal value As Decimal)
			m_TaxableDividends = value
		End Set
		
	End Property
	
	Public Property _TaxCredit() As Decimal
		
		Get
			Return m_TaxCredit
		End Get
		
		Set(ByVal value As Decimal)
			m_TaxCredit = value
		End Set
		
	End Property
	
	Public Property _ForeignTax() As Decimal
		
		Get
			Return m_ForeignTax
		End Get
		
		Set(ByVal value As Decimal)
			m_ForeignTax = value
		End Set
		
	End Property
	
	Public Property _QuebecTax() As Decimal
		
		Get
			Return m_QuebecTax
		End Get
		
		Set(ByVal value As Decimal)
			m_QuebecTax = value
		End Set
		
	End Property
	
	Public Property _NamesPrincipal() As String
		
		Get
			Return m_NamesPrincipal
		End Get
		
		Set(ByVal value As String)
			m_NamesPrincipal = value
		End Set
		
	End Property
	
	Public Property _SIN() As String
		
		Get
			Return m_SIN
		End Get
		
		Set(ByVal value As String)
			m_SIN = value
		End Set
		
	End Property
	
	Public Property _SerialMM() As Integer
		
		Get
			Return m_SerialMM
		End Get
		
		Set(ByVal value As Integer)
			m_SerialMM = value
		End Set
		
	End Property
	
	Public Property _SerialMMPrevious() As Integer
		
		Get
			Return m_SerialMMPrevious
		End Get
		
		Set(ByVal value As Integer)
			m_SerialMMPrevious = value
		End Set
		
	End Property
	
	Public Property _SecondIndividual() As Boolean
		
		Get
			Return m_SecondIndividual
		End Get
		
		Set(ByVal value As Boolean)
			m_SecondIndividual = value
		End Set
		
	End Property
	
	Public Property _IsActive() As Boolean
		
		Get
			Return m_IsActive
		End Get
		
		Set(ByVal value As Boolean)
			m_IsActive = value
		End Set
		
	End Property
	
	Public Property _SlipNum() As Integer
		
		Get
			Return m_SlipNum
		End Get
		
		Set(ByVal value As Integer)
			m_SlipNum = value
		End Set
		
	End Property
	
	Public Property _Overrides() As String
		
		Get
			Return m_Overrides
		End Get
		
		Set(ByVal value As String)
			m_Overrides = value
		End Set
		
	End Property
	
	Public Property _FirstName1() As String
		
		Get
			Return m_FirstName1
		End Get
		
		Set(ByVal value As String)
			m_FirstName1 = value
		End Set
		
	End Property
	
	Public Property _LastName1() As String
		
		Get
			Return m_LastName1
		End Get
		
		Set(ByVal value As String)
			m_LastName1 = value
		End Set
		
	End Property
	
	Public Property _Initial1() As String
		
		Get
			Return m_Initial1
		End Get
		
		Set(ByVal value As String)
			m_Initial1 = value
		End Set
		
	End Property
	
	Public Property _FirstName2() As String
		
		Get
			Return m_FirstName2
		End Get
		
		Set(ByVal value As String)
			m_FirstName2 = value
		End Set
		
	End Property
	
	Public Property _LastName2() As String
		
		Get
			Return m_LastName2
		End Get
		
		Set(ByVal value As String)
			m_LastName2 = value
		End Set
		
	End Property
	
	Public Property _Initial2() As String
		
		Get
			Return m_Initial2
		End Get
		
		Set(ByVal value As String)
			m_Initial2 = value
		End Set
		
	End Property
	
	Public Property _Serial() As Integer
		
		Get
			Return m_Serial
		End Get
		
		Set(ByVal value As Integer)
			m_Serial = value
		End Set
		
	End Property
	
	Public Property _SlipStatus() As String
		
		Get
			Return m_SlipStatus
		End Get
		
		Set(ByVal value As String)
			m_SlipStatus = value
		End Set
		
	End Property
	
	Public Property _FirstIndividual() As Boolean
		
		Get
			Return m_FirstIndividual
		End Get
		
		Set(ByVal value As Boolean)
			m_FirstIndividual = value
		End Set
		
	End Property
	
	Public Property _Name1ToPrint() As String
		
		Get
			Return m_Name1ToPrint
		End Get
		
		Set(ByVal value As String)
			m_Name1ToPrint = value
		End Set
		
	End Property
	
	Public Property _Name2ToPrint() As String
		
		Get
			Return m_Name2ToPrint
		End Get
		
		Set(ByVal value As String)
			m_Name2ToPrint = value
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
	
	Public Property _TextAtTop() As String
		
		Get
			Return m_TextAtTop
		End Get
		
		Set(ByVal value As String)
			m_TextAtTop = value
		End Set
		
	End Property
	
	Public Property _SerialOriginal() As Integer
		
		Get
			Return m_SerialOriginal
		End Get
		
		Set(ByVal value As Integer)
			m_SerialOriginal = value
		End Set
		
	End Property
	
	Public Property _SerialOriginalToPrint() As Integer
		
		Get
			Return m_SerialOriginalToPrint
		End Get
		
		Set(ByVal value As Integer)
			m_SerialOriginalToPrint = value
		End Set
		
	End Property
	
	Public Property _SlipGuid() As String
		
		Get
			Return m_SlipGuid
		End Get
		
		Set(ByVal value As String)
			m_SlipGuid = value
		End Set
		
	End Property
	
	Public Property _PdfFilename() As String
		
		Get
			Return m_PdfFilename
		End Get
		
		Set(ByVal value As String)
			m_PdfFilename = value
		End Set
		
	End Property
	
	Public Property _EmailAddress() As String
		
		Get
			Return m_EmailAddress
		End Get
		
		Set(ByVal value As String)
			m_EmailAddress = value
		End Set
		
	End Property
	
	Public Property _OkToEmailSlip() As Boolean
		
		Get
			Return m_OkToEmailSlip
		End Get
		
		Set(ByVal value As Boolean)
			m_OkToEmailSlip = value
		End Set
		
	End Property
	
	Public Property _EmailStatus() As String
		
		Get
			Return m_EmailStatus
		End Get
		
		Set(ByVal value As String)
			m_EmailStatus = value
		End Set
		
	End Property
	
	''' <summary>
	''' A value set here lasts only until the next LoadFromDataReader2, which replaces it with the
	''' row's IsSelected column.
	''' </summary>
	Public Property _IsSelected() As Boolean
		
		Get
			Return m_IsSelected
		End Get
		
		Set(ByVal value As Boolean)
			m_IsSelected = value
		End Set
		
	End Property
	
	Public Property _Name1Line2() As String
		
		Get
			Return m_Name1Line2
		End Get
		
		Set(ByVal value As String)
			m_Name1Line2 = value
		End Set
		
	End Property
	
	Public Property _Name2Line2() As String
		
		Get
			Return m_Name2Line2
		End Get
		
		Set(ByVal value As String)
			m_Name2Line2 = value
		End Set
		
	End Property
	
	Public Property _XBox01() As String
		
		Get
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
	
	Public Property _XAmt01() As Decimal
		
		Get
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
	
	Public Property _XTxt01() As String
		
		Get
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
	
	#End Region
	
	#Region " Friend Methods for InitFields (for defaults) and loading from a data reader. "
	
	''' <summary>
	''' Resets the fields to empty values: "" for strings, 0 for numbers and False for Booleans.
	''' m_R25_ID becomes 0.
	''' </summary>
	Friend Sub InitFields()
		' Running this before a load matters for text. It replaces the Nothing that an unset
		' String field holds with "", so when a string column is DBNull, the field, its getter and
		' its origValues entry all show "" rather than Nothing.
		m_CompanyNumber = ""
		m_R25_ID = 0
		m_Year = 0
		m_Name1 = ""
		m_Name2 = ""
		m_Address1 = ""
		m_Address2 = ""
		m_City = ""
		m_Postal = ""
		m_Prov = ""
		m_Country = ""
		m_BeneficiaryNum = ""
		m_Transit = ""
		m_RecType = ""
		m_ReportCode = ""
		m_SIN2 = ""
		m_ActualDividends = 0
		m_ActualDividends_E = 0
		m_CapGains = 0
		m_CapGainsExemption = 0
		m_Other = 0
		m_Cancelled = 0
		m_TaxableDividends = 0
		m_TaxCredit = 0
		m_ForeignTax = 0
		m_QuebecTax = 0
		m_NamesPrincipal = ""
		m_SIN = ""
		m_SerialMM = 0
		m_SerialMMPrevious = 0
		' Assigning Nothing to a Boolean gives False. A Boolean is a value type, so this does not
		' mark the value as unknown.
		m_SecondIndividual = Nothing
		m_IsActive = Nothing
		m_SlipNum = 0
		m_Overrides = ""
		m_FirstName1 = ""
		m_LastName1 = ""
		m_Initial1 = ""
		m_FirstName2 = ""
		m_LastName2 = ""
		m_Initial2 = ""
		m_Serial = 0
		m_SlipStatus = ""
		m_FirstIndividual = Nothing
		m_Name1ToPrint = ""
		m_Name2ToPrint = ""
		m_SlipStatusText = ""
		m_TextAtTop = ""
		m_SerialOriginal = 0
		m_SerialOriginalToPrint = 0
		m_SlipGuid = ""
		m_PdfFilename = ""
		m_EmailAddress = ""
		m_OkToEmailSlip = Nothing
		m_EmailStatus = ""
		m_IsSelected = Nothing
		m_Name1Line2 = ""
		m_Name2Line2 = ""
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
		' Each assignment here touches only its own field, so their order has no effect. In
		' LoadFromDataReader2, by contrast, the order of reads sets the order of entries in
		' origValues.
		m_XTxt04 = ""
	End Sub
	
	''' <summary>
	''' Loads the row dr is positioned on into the fields and rebuilds origValues with one
	''' name/value entry per field, 69 in all, in the order the columns are read. dr must already be
	''' on a row, and every column named below must exist in it. Call InitFields first: a DBNull
	''' string column leaves its field unchanged, so a reused instance would otherwise keep the
	''' previous row's text.
	''' </summary>
	Friend Sub LoadFromDataReader2 _
			(ByVal dr As IDataReader _
			, ByVal origValues As ArrayList)
		' Cleared first so a second load into the same list replaces the snapshot instead of
		' adding another 69 entries after the old ones.
		origValues.Clear()
		' Each column is looked up by name twice, once for the DBNull test and once for the value.
		' If dr has no column with that name, the first lookup throws before this column's field
		' or entry changes, but the columns before it have already been loaded and recorded.
		If Not IsDBNull(dr("CompanyNumber")) Then
			' CType to String uses Visual Basic conversion rules, so a non-text column value such
			' as a number arrives as its text form instead of failing.
			m_CompanyNumber = CType(dr("CompanyNumber"), String)
		End If
		' Each entry name matches its public property name. CompanyNumber and R25_ID have no
		' underscore, and every later entry starts with one. Keep these strings in step when a
		' property is renamed.
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_CompanyNumber, "CompanyNumber"))
		If Not IsDBNull(dr("R25_ID")) Then
			m_R25_ID = CType(dr("R25_ID"), Integer)
		End If
		' R25_ID is the only integer column with a DBNull check. A null ID leaves m_R25_ID at its
		' prior value, 0 after InitFields.
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_R25_ID, "R25_ID"))
		' Year has no DBNull check, and neither does any numeric or Boolean column below except
		' R25_ID. A DBNull in any of them makes CType throw InvalidCastException, which stops the
		' load part-way. The fields are then partly updated and origValues holds only the entries
		' added so far.
		m_Year = CType(dr("Year"), Integer)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Year, "_Year"))
		If Not IsDBNull(dr("Name1")) Then
			m_Name1 = CType(dr("Name1"), String)
		End If
		' For a DBNull string column the recorded value is whatever the field already held, which
		' is "" after InitFields. A null column and an empty string therefore record the same
		' original value.
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Name1, "_Name1"))
		If Not IsDBNull(dr("Name2")) Then
			m_Name2 = CType(dr("Name2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Name2, "_Name2"))
		If Not IsDBNull(dr("Address1")) Then
			m_Address1 = CType(dr("Address1"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Address1, "_Address1"))
		If Not IsDBNull(dr("Address2")) Then
			m_Address2 = CType(dr("Address2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Address2, "_Address2"))
		If Not IsDBNull(dr("City")) Then
			m_City = CType(dr("City"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_City, "_City"))
		If Not IsDBNull(dr("Postal")) Then
			m_Postal = CType(dr("Postal"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Postal, "_Postal"))
		If Not IsDBNull(dr("Prov")) Then
			m_Prov = CType(dr("Prov"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Prov, "_Prov"))
		If Not IsDBNull(dr("Country")) Then
			m_Country = CType(dr("Country"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Country, "_Country"))
		If Not IsDBNull(dr("BeneficiaryNum")) Then
			m_BeneficiaryNum = CType(dr("BeneficiaryNum"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_BeneficiaryNum, "_BeneficiaryNum"))
		If Not IsDBNull(dr("Transit")) Then
			m_Transit = CType(dr("Transit"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Transit, "_Transit"))
		If Not IsDBNull(dr("RecType")) Then
			m_RecType = CType(dr("RecType"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_RecType, "_RecType"))
		If Not IsDBNull(dr("ReportCode")) Then
			m_ReportCode = CType(dr("ReportCode"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_ReportCode, "_ReportCode"))
		If Not IsDBNull(dr("SIN2")) Then
			m_SIN2 = CType(dr("SIN2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SIN2, "_SIN2"))
		' The amount columns must be non-null. A zero amount is stored as 0 and recorded as the
		' original value like any other amount.
		m_ActualDividends = CType(dr("ActualDividends"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_ActualDividends, "_ActualDividends"))
		' The _E amount is read from its own column and is not derived from m_ActualDividends, so
		' the two may hold unrelated values.
		m_ActualDividends_E = CType(dr("ActualDividends_E"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_ActualDividends_E, "_ActualDividends_E"))
		m_CapGains = CType(dr("CapGains"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_CapGains, "_CapGains"))
		m_CapGainsExemption = CType(dr("CapGainsExemption"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_CapGainsExemption, "_CapGainsExemption"))
		m_Other = CType(dr("Other"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Other, "_Other"))
		' Cancelled is a Decimal amount here, not a flag, and it is read under the same non-null
		' rule as the amounts around it.
		m_Cancelled = CType(dr("Cancelled"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Cancelled, "_Cancelled"))
		m_TaxableDividends = CType(dr("TaxableDividends"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_TaxableDividends, "_TaxableDividends"))
		m_TaxCredit = CType(dr("TaxCredit"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_TaxCredit, "_TaxCredit"))
		m_ForeignTax = CType(dr("ForeignTax"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_ForeignTax, "_ForeignTax"))
		m_QuebecTax = CType(dr("QuebecTax"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_QuebecTax, "_QuebecTax"))
		If Not IsDBNull(dr("NamesPrincipal")) Then
			m_NamesPrincipal = CType(dr("NamesPrincipal"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_NamesPrincipal, "_NamesPrincipal"))
		If Not IsDBNull(dr("SIN")) Then
			m_SIN = CType(dr("SIN"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SIN, "_SIN"))
		' Entries are appended in read order, so positions in the list follow the column sequence
		' of this method: _SerialMM comes right after _SIN and before _SerialMMPrevious. Code
		' reading the list by index would depend on that order staying fixed.
		m_SerialMM = CType(dr("SerialMM"), Integer)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SerialMM, "_SerialMM"))
		m_SerialMMPrevious = CType(dr("SerialMMPrevious"), Integer)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SerialMMPrevious, "_SerialMMPrevious"))
		' SecondIndividual, IsActive, FirstIndividual, OkToEmailSlip and IsSelected are cast
		' straight to Boolean, so a null in any of them throws rather than reading as False.
		m_SecondIndividual = CType(dr("SecondIndividual"), Boolean)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SecondIndividual, "_SecondIndividual"))
		' IsActive is read straight from the row, so an instance that has only been through
		' InitFields reports False until a load sets it.
		m_IsActive = CType(dr("IsActive"), Boolean)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_IsActive, "_IsActive"))
		m_SlipNum = CType(dr("SlipNum"), Integer)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SlipNum, "_SlipNum"))
		If Not IsDBNull(dr("Overrides")) Then
			m_Overrides = CType(dr("Overrides"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Overrides, "_Overrides"))
		' The first person's name parts are read one by one and never checked against Name1, so a
		' row whose parts disagree with Name1 loads without complaint.
		If Not IsDBNull(dr("FirstName1")) Then
			m_FirstName1 = CType(dr("FirstName1"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_FirstName1, "_FirstName1"))
		If Not IsDBNull(dr("LastName1")) Then
			m_LastName1 = CType(dr("LastName1"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_LastName1, "_LastName1"))
		If Not IsDBNull(dr("Initial1")) Then
			m_Initial1 = CType(dr("Initial1"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Initial1, "_Initial1"))
		' The second person's parts are loaded even when SecondIndividual is False; the flag does
		' not control whether any column is read.
		If Not IsDBNull(dr("FirstName2")) Then
			m_FirstName2 = CType(dr("FirstName2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_FirstName2, "_FirstName2"))
		If Not IsDBNull(dr("LastName2")) Then
			m_LastName2 = CType(dr("LastName2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_LastName2, "_LastName2"))
		If Not IsDBNull(dr("Initial2")) Then
			m_Initial2 = CType(dr("Initial2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Initial2, "_Initial2"))
		' Serial, SerialOriginal and SerialOriginalToPrint must be non-null in every row, as must
		' SerialMM and SerialMMPrevious above. Each is cast straight to Integer.
		m_Serial = CType(dr("Serial"), Integer)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Serial, "_Serial"))
		If Not IsDBNull(dr("SlipStatus")) Then
			m_SlipStatus = CType(dr("SlipStatus"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SlipStatus, "_SlipStatus"))
		' FirstIndividual is read well after SecondIndividual. The load never compares the two, so
		' a row with both flags True loads without error.
		m_FirstIndividual = CType(dr("FirstIndividual"), Boolean)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_FirstIndividual, "_FirstIndividual"))
		If Not IsDBNull(dr("Name1ToPrint")) Then
			m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Name1ToPrint, "_Name1ToPrint"))
		If Not IsDBNull(dr("Name2ToPrint")) Then
			m_Name2ToPrint = CType(dr("Name2ToPrint"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Name2ToPrint, "_Name2ToPrint"))
		If Not IsDBNull(dr("SlipStatusText")) Then
			m_SlipStatusText = CType(dr("SlipStatusText"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SlipStatusText, "_SlipStatusText"))
		If Not IsDBNull(dr("TextAtTop")) Then
			m_TextAtTop = CType(dr("TextAtTop"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_TextAtTop, "_TextAtTop"))
		' SerialOriginal and SerialOriginalToPrint come from separate columns. For example, a row
		' with SerialOriginal 5 and SerialOriginalToPrint 0 loads both numbers as they are, and
		' neither entry is adjusted to match the other.
		m_SerialOriginal = CType(dr("SerialOriginal"), Integer)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SerialOriginal, "_SerialOriginal"))
		m_SerialOriginalToPrint = CType(dr("SerialOriginalToPrint"), Integer)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))
		' The identifier is kept as text with no format check, so any string, including "", is
		' accepted and recorded.
		If Not IsDBNull(dr("SlipGuid")) Then
			m_SlipGuid = CType(dr("SlipGuid"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_SlipGuid, "_SlipGuid"))
		' Only the file name text is stored. The load does not look for such a file or check the
		' form of the name.
		If Not IsDBNull(dr("PdfFilename")) Then
			m_PdfFilename = CType(dr("PdfFilename"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_PdfFilename, "_PdfFilename"))
		' EmailAddress is stored as read, with no format check on the text.
		If Not IsDBNull(dr("EmailAddress")) Then
			m_EmailAddress = CType(dr("EmailAddress"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_EmailAddress, "_EmailAddress"))
		' OkToEmailSlip is taken as stored. It can be True while EmailAddress is "", because the
		' load never checks the two together.
		m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_OkToEmailSlip, "_OkToEmailSlip"))
		If Not IsDBNull(dr("EmailStatus")) Then
			m_EmailStatus = CType(dr("EmailStatus"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_EmailStatus, "_EmailStatus"))
		' This overwrites any selection made through _IsSelected before the load with the stored
		' column value.
		m_IsSelected = CType(dr("IsSelected"), Boolean)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_IsSelected, "_IsSelected"))
		If Not IsDBNull(dr("Name1Line2")) Then
			m_Name1Line2 = CType(dr("Name1Line2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Name1Line2, "_Name1Line2"))
		If Not IsDBNull(dr("Name2Line2")) Then
			m_Name2Line2 = CType(dr("Name2Line2"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_Name2Line2, "_Name2Line2"))
		' The XBox, XAmt and XTxt columns are read like the fixed fields. Strings keep their prior
		' value on DBNull, and the XAmt amounts must be non-null.
		If Not IsDBNull(dr("XBox01")) Then
			m_XBox01 = CType(dr("XBox01"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XBox01, "_XBox01"))
		If Not IsDBNull(dr("XBox02")) Then
			m_XBox02 = CType(dr("XBox02"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XBox02, "_XBox02"))
		If Not IsDBNull(dr("XBox03")) Then
			m_XBox03 = CType(dr("XBox03"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XBox03, "_XBox03"))
		If Not IsDBNull(dr("XBox04")) Then
			m_XBox04 = CType(dr("XBox04"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XBox04, "_XBox04"))
		' For example, if XAmt01 holds 12.50 and XAmt02 is DBNull, m_XAmt01 is set and its entry
		' added, and then the XAmt02 cast throws. origValues then holds 62 entries, and XAmt02 to
		' XAmt04 and the four XTxt fields keep whatever they held before the call.
		m_XAmt01 = CType(dr("XAmt01"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XAmt01, "_XAmt01"))
		m_XAmt02 = CType(dr("XAmt02"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XAmt02, "_XAmt02"))
		m_XAmt03 = CType(dr("XAmt03"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XAmt03, "_XAmt03"))
		m_XAmt04 = CType(dr("XAmt04"), Decimal)
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XAmt04, "_XAmt04"))
		' The four XTxt columns are read last, so _XTxt04 is the final entry of every completed
		' load.
		If Not IsDBNull(dr("XTxt01")) Then
			m_XTxt01 = CType(dr("XTxt01"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XTxt01, "_XTxt01"))
		If Not IsDBNull(dr("XTxt02")) Then
			m_XTxt02 = CType(dr("XTxt02"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XTxt02, "_XTxt02"))
		If Not IsDBNull(dr("XTxt03")) Then
			m_XTxt03 = CType(dr("XTxt03"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XTxt03, "_XTxt03"))
		If Not IsDBNull(dr("XTxt04")) Then
			m_XTxt04 = CType(dr("XTxt04"), String)
		End If
		origValues.Add(New CommonSpace.ArrayInfoElement _
				(m_XTxt04, "_XTxt04"))
	End Sub
	
	#End Region
	
End Class
