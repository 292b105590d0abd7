' Holds one row of slip data as private fields behind read-write properties, and inherits from
' Crud. InitFields sets every field to an empty string, zero or False. LoadFromDataReader2 then
' copies the current row of an IDataReader into the fields and appends each loaded value, paired
' with its property name, to a caller-supplied ArrayList. A guarded text column that is NULL
' leaves its field untouched, so the value recorded for it is whatever the field held before the
' load. Calling InitFields first makes that value an empty string.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Collections
Imports Common.CommonSpace
''' <summary>
''' Each property reads and writes its m_ field directly. Values set through properties after a load
''' can therefore differ from the snapshot in origValues until the next load clears and rebuilds it.
''' </summary>
Public Class R8_Slip_Fields
	Inherits Crud
	''' <summary>
	''' In the shown code, fields are assigned only by InitFields, LoadFromDataReader2 and the
	''' property setters.
	''' </summary>
	Private m_CompanyNumber As String
	Private m_R8_ID As Integer
	Private m_SlipGuid As String
	Private m_EmailAddress As String
	Private m_OkToEmailSlip As Boolean
	Private m_PdfFilename As String
	Private m_EmailStatus As String
	Private m_Overrides As String
	Private m_IsActive As Boolean
	Private m_SlipStatus As String
	Private m_FirstName As String
	Private m_LastName As String
	Private m_Initial As String
	Private m_Address1 As String
	Private m_Address2 As String
	Private m_City As String
	Private m_Postal As String
	Private m_Prov As String
	Private m_Country As String
	Private m_Year As Integer
	Private m_AmountForStudies As Decimal
	Private m_TuitionFees As Decimal
	Private m_Donations As Decimal
	Private m_SIN As String
	Private m_StudentNumber As String
	Private m_Serial As Integer
	Private m_SerialOriginal As Integer
	Private m_TextAtTop As String
	Private m_ReportCode As String
	Private m_SlipStatusText As String
	Private m_SerialOriginalToPrint As Integer
	Private m_SlipNum As Integer
	Private m_Name1ToPrint As String
	Private m_SerialMM As Integer
	Private m_SerialMMPrevious As Integer
	Private m_InternalStudentNumber As String
	Private m_IsSelected As Boolean

	''' <summary>
	''' Every property except CompanyNumber and R8_ID has a leading underscore. The labels passed to
	''' ArrayInfoElement repeat these property names exactly, so renaming a property means changing
	''' its label string in LoadFromDataReader2 as well.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set(Value As String)
			m_CompanyNumber = Value
		End Set
	End Property
	Public Property R8_ID() As Integer
		Get
			Return m_R8_ID
		End Get
		Set(Value As Integer)
			m_R8_ID = Value
		End Set
	End Property
	Public Property _SlipGuid() As String
		Get
			Return m_SlipGuid
		End Get
		Set(Value As String)
			m_SlipGuid = Value
		End Set
	End Property
	Public Property _EmailAddress() As String
		Get
			Return m_EmailAddress
		End Get
		Set(Value As String)
			m_EmailAddress = Value
		End Set
	End Property
	Public Property _OkToEmailSlip() As Boolean
		Get
			Return m_OkToEmailSlip
		End Get
		Set(Value As Boolean)
			m_OkToEmailSlip = Value
		End Set
	End Property
	Public Property _PdfFilename() As String
		Get
			Return m_PdfFilename
		End Get
		Set(Value As String)
			m_PdfFilename = Value
		End Set
	End Property
	Public Property _EmailStatus() As String
		Get
			Return m_EmailStatus
		End Get
		Set(Value As String)
			m_EmailStatus = Value
		End Set
	End Property
	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set(Value As String)
			m_Overrides = Value
		End Set
	End Property
	Public Property _IsActive() As Boolean
		Get
			Return m_IsActive
		End Get
		Set(Value As Boolean)
			m_IsActive = Value
		End Set
	End Property
	Public Property _SlipStatus() As String
		Get
			Return m_SlipStatus
		End Get
		Set(Value As String)
			m_SlipStatus = Value
		End Set
	End Property
	Public Property _FirstName() As String
		Get
			Return m_FirstName
		End Get
		Set(Value As String)
			m_FirstName = Value
		End Set
	End Property
	Public Property _LastName() As String
		Get
			Return m_LastName
		End Get
		Set(Value As String)
			m_LastName = Value
		End Set
	End Property
	Public Property _Initial() As String
		Get
			Return m_Initial
		End Get
		Set(Value As String)
			m_Initial = Value
		End Set
	End Property
	Public Property _Address1() As String
		Get
			Return m_Address1
		End Get
		Set(Value As String)
			m_Address1 = Value
		End Set
	End Property
	Public Property _Address2() As String
		Get
			Return m_Address2
		End Get
		Set(Value As String)
			m_Address2 = Value
		End Set
	End Property
	Public Property _City() As String
		Get
			Return m_City
		End Get
		Set(Value As String)
			m_City = Value
		End Set
	End Property
	Public Property _Postal() As String
		Get
			Return m_Postal
		End Get
		Set(Value As String)
			m_Postal = Value
		End Set
	End Property
	Public Property _Prov() As String
		Get
			Return m_Prov
		End Get
		Set(Value As String)
			m_Prov = Value
		End Set
	End Property
	Public Property _Country() As String
		Get
			Return m_Country
		End Get
		Set(Value As String)
			m_Country = Value
		End Set
	End Property
	Public Property _Year() As Integer
		Get
			Return m_Year
		End Get
		Set(Value As Integer)
			m_Year = Value
		End Set
	End Property
	Public Property _AmountForStudies() As Decimal
		Get
			Return m_AmountForStudies
		End Get
		Set(Value As Decimal)
			m_AmountForStudies = Value
		End Set
	End Property
	Public Property _TuitionFees() As Decimal
		Get
			Return m_TuitionFees
		End Get
		Set(Value As Decimal)
			m_TuitionFees = Value
		End Set
	End Property
	Public Property _Donations() As Decimal
		Get
			Return m_Donations
		End Get
		Set(Value As Decimal)
			m_Donations = Value
		End Set
	End Property
	Public Property _SIN() As String
		Get
			Return m_SIN
		End Get
		Set(Value As String)
			m_SIN = Value
		End Set
	End Property
	Public Property _StudentNumber() As String
		Get
			Return m_StudentNumber
		End Get
		Set(Value As String)
			m_StudentNumber = Value
		End Set
	End Property
	Public Property _Serial() As Integer
		Get
			Return m_Serial
		End Get
		Set(Value As Integer)
			m_Serial = Value
		End Set
	End Property
	Public Property _SerialOriginal() As Integer
		Get
			Return m_SerialOriginal
		End Get
		Set(Value As Integer)
			m_SerialOriginal = Value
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
	Public Property _ReportCode() As String
		Get
			Return m_ReportCode
		End Get
		Set(Value As String)
			m_ReportCode = Value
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
	Public Property _SerialOriginalToPrint() As Integer
		Get
			Return m_SerialOriginalToPrint
		End Get
		Set(Value As Integer)
			m_SerialOriginalToPrint = Value
		End Set
	End Property
	Public Property _SlipNum() As Integer
		Get
			Return m_SlipNum
		End Get
		Set(Value As Integer)
			m_SlipNum = Value
		End Set
	End Property
	Public Property _Name1ToPrint() As String
		Get
			Return m_Name1ToPrint
		End Get
		Set(Value As String)
			m_Name1ToPrint = Value
		End Set
	End Property
	Public Property _SerialMM() As Integer
		Get
			Return m_SerialMM
		End Get
		Set(Value As Integer)
			m_SerialMM = Value
		End Set
	End Property
	Public Property _SerialMMPrevious() As Integer
		Get
			Return m_SerialMMPrevious
		End Get
		Set(Value As Integer)
			m_SerialMMPrevious = Value
		End Set
	End Property
	Public Property _InternalStudentNumber() As String
		Get
			Return m_InternalStudentNumber
		End Get
		Set(Value As String)
			m_InternalStudentNumber = Value
		End Set
	End Property
	Public Property _IsSelected() As Boolean
		Get
			Return m_IsSelected
		End Get
		Set(Value As Boolean)
			m_IsSelected = Value
		End Set
	End Property

	''' <summary>
	''' Resets every field, R8_ID included, to an empty string, zero or False.
	''' </summary>
	Friend Sub InitFields()
		' Strings get "" rather than Nothing, so a NULL text column skipped during a later load
		' still leaves an empty value.
		m_CompanyNumber = ""
		m_R8_ID = 0
		m_SlipGuid = ""
		m_EmailAddress = ""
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
		m_Postal = ""
		m_Prov = ""
		m_Country = ""
		m_Year = 0
		m_AmountForStudies = 0
		m_TuitionFees = 0
		m_Donations = 0
		m_SIN = ""
		m_StudentNumber = ""
		m_Serial = 0
		m_SerialOriginal = 0
		m_TextAtTop = ""
		m_ReportCode = ""
		m_SlipStatusText = ""
		m_SerialOriginalToPrint = 0
		m_SlipNum = 0
		m_Name1ToPrint = ""
		m_SerialMM = 0
		m_SerialMMPrevious = 0
		m_InternalStudentNumber = ""
		m_IsSelected = False

	End Sub

	''' <summary>
	''' Works on the reader's current row, so the caller must already have moved to a row, and the
	''' result set must contain every column named here. Each value is assigned to its field before
	''' its entry is appended. This gives 37 entries in field declaration order: entry 0 is
	''' CompanyNumber and entry 36 is _IsSelected.
	''' </summary>
	Friend Sub LoadFromDataReader2(dr As System.Data.IDataReader, origValues As ArrayList)
		' Emptying the list first makes it hold only this row's entries, so repeated loads into
		' the same list do not pile up. The caller must pass an existing list, because Clear on
		' Nothing throws.
		origValues.Clear
		' Text columns are guarded with IsDBNull. On NULL the assignment is skipped and the field
		' keeps its prior value. For example, after InitFields a NULL CompanyNumber leaves "" and
		' records "". Without InitFields, a company number loaded from an earlier row would stay
		' in the field and be recorded instead.
		If Not IsDBNull(dr("CompanyNumber")) Then
			' The reader returns Object, and the assignment converts it implicitly to the field's
			' type.
			m_CompanyNumber = dr("CompanyNumber")
		End If
		' This label and the next have no underscore because their properties have none; every
		' later label carries its property's underscore.
		origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
		If Not IsDBNull(dr("R8_ID")) Then
			m_R8_ID = dr("R8_ID")
		End If
		origValues.Add(New ArrayInfoElement(m_R8_ID, "R8_ID"))
		If Not IsDBNull(dr("SlipGuid")) Then
			m_SlipGuid = dr("SlipGuid")
		End If
		origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
		If Not IsDBNull(dr("EmailAddress")) Then
			m_EmailAddress = dr("EmailAddress")
		End If
		origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
		' OkToEmailSlip has no IsDBNull guard, so the column must hold a non-null value that
		' converts to Boolean. The same applies below to IsActive, Year, the three amounts, the
		' serial and slip-number columns, and IsSelected.
		m_OkToEmailSlip = dr("OkToEmailSlip")
		origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
		If Not IsDBNull(dr("PdfFilename")) Then
			m_PdfFilename = dr("PdfFilename")
		End If
		origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
		If Not IsDBNull(dr("EmailStatus")) Then
			m_EmailStatus = dr("EmailStatus")
		End If
		origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
		If Not IsDBNull(dr("Overrides")) Then
			m_Overrides = dr("Overrides")
		End If
		origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
		' Like OkToEmailSlip, IsActive overwrites the field on every load, so the False set by
		' InitFields never survives a successful read.
		m_IsActive = dr("IsActive")
		origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))
		If Not IsDBNull(dr("SlipStatus")) Then
			m_SlipStatus = dr("SlipStatus")
		End If
		origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
		If Not IsDBNull(dr("FirstName")) Then
			m_FirstName = dr("FirstName")
		End If
		origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))
		If Not IsDBNull(dr("LastName")) Then
			m_LastName = dr("LastName")
		End If
		origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))
		If Not IsDBNull(dr("Initial")) Then
			m_Initial = dr("Initial")
		End If
		origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))
		If Not IsDBNull(dr("Address1")) Then
			m_Address1 = dr("Address1")
		End If
		origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))
		If Not IsDBNull(dr("Address2")) Then
			m_Address2 = dr("Address2")
		End If
		origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))
		If Not IsDBNull(dr("City")) Then
			m_City = dr("City")
		End If
		origValues.Add(New ArrayInfoElement(m_City, "_City"))
		If Not IsDBNull(dr("Postal")) Then
			m_Postal = dr("Postal")
		End If
		origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))
		If Not IsDBNull(dr("Prov")) Then
			m_Prov = dr("Prov")
		End If
		origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))
		If Not IsDBNull(dr("Country")) Then
			m_Country = dr("Country")
		End If
		origValues.Add(New ArrayInfoElement(m_Country, "_Country"))
		' From here, each numeric column is copied without a guard, so the zeros set by InitFields
		' are always replaced by the row's values.
		m_Year = dr("Year")
		origValues.Add(New ArrayInfoElement(m_Year, "_Year"))
		' AmountForStudies, TuitionFees and Donations must each convert to Decimal. Each becomes
		' its own entry, so the three can be compared separately.
		m_AmountForStudies = dr("AmountForStudies")
		origValues.Add(New ArrayInfoElement(m_AmountForStudies, "_AmountForStudies"))
		m_TuitionFees = dr("TuitionFees")
		origValues.Add(New ArrayInfoElement(m_TuitionFees, "_TuitionFees"))
		m_Donations = dr("Donations")
		origValues.Add(New ArrayInfoElement(m_Donations, "_Donations"))
		If Not IsDBNull(dr("SIN")) Then
			m_SIN = dr("SIN")
		End If
		origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))
		If Not IsDBNull(dr("StudentNumber")) Then
			m_StudentNumber = dr("StudentNumber")
		End If
		origValues.Add(New ArrayInfoElement(m_StudentNumber, "_StudentNumber"))
		' Serial and SerialOriginal come from separate columns into separate fields, and nothing
		' here derives one from the other.
		m_Serial = dr("Serial")
		origValues.Add(New ArrayInfoElement(m_Serial, "_Serial"))
		m_SerialOriginal = dr("SerialOriginal")
		origValues.Add(New ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))
		If Not IsDBNull(dr("TextAtTop")) Then
			m_TextAtTop = dr("TextAtTop")
		End If
		origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
		If Not IsDBNull(dr("ReportCode")) Then
			m_ReportCode = dr("ReportCode")
		End If
		origValues.Add(New ArrayInfoElement(m_ReportCode, "_ReportCode"))
		If Not IsDBNull(dr("SlipStatusText")) Then
			m_SlipStatusText = dr("SlipStatusText")
		End If
		origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
		' SerialOriginalToPrint is read from its own column and is not computed from
		' SerialOriginal in this class.
		m_SerialOriginalToPrint = dr("SerialOriginalToPrint")
		origValues.Add(New ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))
		m_SlipNum = dr("SlipNum")
		origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))
		If Not IsDBNull(dr("Name1ToPrint")) Then
			m_Name1ToPrint = dr("Name1ToPrint")
		End If
		origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
		' SerialMM and SerialMMPrevious are likewise two independent columns, each recorded as its
		' own entry.
		m_SerialMM = dr("SerialMM")
		origValues.Add(New ArrayInfoElement(m_SerialMM, "_SerialMM"))
		m_SerialMMPrevious = dr("SerialMMPrevious")
		origValues.Add(New ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious"))
		If Not IsDBNull(dr("InternalStudentNumber")) Then
			m_InternalStudentNumber = dr("InternalStudentNumber")
		End If
		origValues.Add(New ArrayInfoElement(m_InternalStudentNumber, "_InternalStudentNumber"))
		' IsSelected is the last of the 37 entries. A new column added here should follow the
		' field declaration order, so that list positions keep matching it.
		m_IsSelected = dr("IsSelected")
		origValues.Add(New ArrayInfoElement(m_IsSelected, "_IsSelected"))
	End Sub

End Class
