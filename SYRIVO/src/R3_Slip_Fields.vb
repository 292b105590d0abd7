' Stores one slip as 71 private fields that the properties, InitFields and LoadFromDataReader2 all
' read or write directly. A typical load calls InitFields first and then LoadFromDataReader2 on a
' reader already on a row, because the loader keeps a field's existing value when its text column
' is NULL. After loading, the caller has two records of the row. The fields may change later
' through the setters. The origValues list keeps, for each field, its property name and the value
' it held when the load finished. Declaration order, reset order and read order are the same, and
' each field's column, property name and list entry are joined by hand in the loader.
Imports Common

''' <summary>
''' One slip's values are held in private fields behind plain properties. InitFields sets 70 of
''' the 71 fields to "", 0 or False. LoadFromDataReader2 fills all 71 from the current row of a
''' data reader. It also records each loaded value, with its property name, in a list the caller
''' supplies.
''' </summary>
Public Class R3_Slip_Fields
    Inherits Crud

#Region "Fields"


    ''' <summary>
    ''' String fields are Nothing on a new instance, because the class sets no initial values. Only
    ''' InitFields, or a non-NULL column in a load, turns one into a real string. A load on a fresh
    ''' instance without InitFields leaves Nothing in any string field whose column is NULL.
    ''' </summary>
    Private m_CompanyNumber As String


    ''' <summary>
    ''' InitFields resets m_R3_ID to 0, its value on a new instance.
    ''' </summary>
    Private m_R3_ID As Integer

    Private m_SlipNum As Integer


    Private m_SlipGuid As String


    Private m_EmailAddress As String


    ''' <summary>
    ''' This is one of six Boolean fields. None of them has a NULL check in the loader, so a load
    ''' that finishes has overwritten all six.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean

    Private m_PdfFilename As String


    Private m_EmailStatus As String


    Private m_Overrides As String


    Private m_IsActive As Boolean


    ''' <summary>
    ''' The name parts, m_Name1 and m_Name1ToPrint are each stored separately. Nothing in this class
    ''' builds one from the others.
    ''' </summary>
    Private m_FirstName1 As String


    Private m_LastName1 As String


    Private m_Initial1 As String


    Private m_FirstName2 As String


    Private m_LastName2 As String


    Private m_Initial2 As String

    Private m_Name1 As String

    Private m_Name2 As String

    Private m_Address1 As String


    Private m_Address2 As String


    Private m_City As String


    Private m_Postal As String


    Private m_Prov As String


    Private m_Country As String


    ''' <summary>
    ''' This is one of eight Integer fields. Only m_R3_ID among them tolerates a NULL column in the
    ''' loader.
    ''' </summary>
    Private m_TaxYear As Integer

    Private m_Transit As String


    Private m_Currency As String


    Private m_SIN As String


    Private m_FirstIndividual As Boolean


    Private m_SecondIndividual As Boolean


    ''' <summary>
    ''' This is one of fifteen Decimal fields, counting XAmt01 to XAmt04. Decimal holds an amount
    ''' such as 12.35 exactly, without the binary rounding a Double would add.
    ''' </summary>
    Private m_ActualR3 As Decimal

    Private m_ActualR3_E As Decimal

    Private m_TaxableR3 As Decimal


    Private m_CreditR3 As Decimal


    Private m_IsInterestSavingsBonds As Boolean


    Private m_InterestR3 As Decimal


    Private m_OtherR3 As Decimal


    Private m_ForIncR3 As Decimal


    Private m_ForTaxR3 As Decimal


    Private m_RoyaltiesR3 As Decimal


    Private m_CapGainsR3 As Decimal


    Private m_AccruedR3 As Decimal

    Private m_Serial As Integer


    Private m_SerialOriginal As Integer


    Private m_SerialMM As Integer


    Private m_SerialMMPrevious As Integer


    ''' <summary>
    ''' m_SIN2 is held apart from m_SIN. The class neither compares nor copies one into the other.
    ''' </summary>
    Private m_SIN2 As String


    Private m_RecTypeR3 As String


    Private m_ReportCodeR3 As String


    Private m_AccountNoR3 As String


    Private m_TextAtTopR3 As String


    Private m_Name1ToPrint As String


    Private m_Name2ToPrint As String


    ''' <summary>
    ''' The status code and its text are two stored values. The text is not looked up from the code
    ''' anywhere in this class.
    ''' </summary>
    Private m_SlipStatus As String


    Private m_SlipStatusText As String


    Private m_SerialOriginalToPrint As Integer


    Private m_T5SlipGuid As String


    Private m_IsSelected As Boolean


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


    ''' <summary>
    ''' This is the last declared field. It also comes last in InitFields and in the loader, so the
    ''' three lists can be compared line by line when a field is added.
    ''' </summary>
    Private m_PayerAssignedID As String


#End Region

#Region "Properties"

    ''' <summary>
    ''' Every property below passes straight through to its field. Setters store the value as
    ''' given, with no trimming or range or format check. Setting a property never touches the
    ''' list of original values built by LoadFromDataReader2.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            ' This returns Nothing, not "", on an instance that has had neither InitFields nor a
            ' load with a non-NULL CompanyNumber.
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' InitFields and LoadFromDataReader2 write the field directly and bypass this setter.
            ' Any logic added to a setter would not run during a reset or a load.
            m_CompanyNumber = Value
        End Set
    End Property


    Public Property R3_ID() As Integer
        Get
            Return m_R3_ID
        End Get
        Set(ByVal Value As Integer)
            m_R3_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' From here on, property names carry a leading underscore. LoadFromDataReader2 records
    ''' that same underscored name for each field, so keep the two matching if either is
    ''' renamed.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
    End Property


    Public Property _SlipGuid() As String
        Get
            Return m_SlipGuid
        End Get
        Set(ByVal Value As String)
            m_SlipGuid = Value
        End Set
    End Property


    Public Property _EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
    End Property


    Public Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
    End Property

    Public Property _PdfFilename() As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal Value As String)
            m_PdfFilename = Value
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


    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property


    Public Property _IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
    End Property


    Public Property _FirstName1() As String
        Get
            Return m_FirstName1
        End Get
        Set(ByVal Value As String)
            m_FirstName1 = Value
        End Set
    End Property


    Public Property _LastName1() As String
        Get
            Return m_LastName1
        End Get
        Set(ByVal Value As String)
            m_LastName1 = Value
        End Set
    End Property


    Public Property _Initial1() As String
        Get
            Return m_Initial1
        End Get
        Set(ByVal Value As String)
            m_Initial1 = Value
        End Set
    End Property


    Public Property _FirstName2() As String
        Get
            Return m_FirstName2
        End Get
        Set(ByVal Value As String)
            m_FirstName2 = Value
        End Set
    End Property


    Public Property _LastName2() As String
        Get
            Return m_LastName2
        End Get
        Set(ByVal Value As String)
            m_LastName2 = Value
        End Set
    End Property


    Public Property _Initial2() As String
        Get
            Return m_Initial2
        End Get
        Set(ByVal Value As String)
            m_Initial2 = Value
        End Set
    End Property

    Public Property _Name1() As String
        Get
            Return m_Name1
        End Get
        Set(ByVal Value As String)
            m_Name1 = Value
        End Set
    End Property

    Public Property _Name2() As String
        Get
            Return m_Name2
        End Get
        Set(ByVal Value As String)
            m_Name2 = Value
        End Set
    End Property

    Public Property _Address1() As String
        Get
            Return m_Address1
        End Get
        Set(ByVal Value As String)
            m_Address1 = Value
        End Set
    End Property


    Public Property _Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal Value As String)
            m_Address2 = Value
        End Set
    End Property


    Public Property _City() As String
        Get
            Return m_City
        End Get
        Set(ByVal Value As String)
            m_City = Value
        End Set
    End Property


    Public Property _Postal() As String
        Get
            Return m_Postal
        End Get
        Set(ByVal Value As String)
            m_Postal = Value
        End Set
    End Property


    Public Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal Value As String)
            m_Prov = Value
        End Set
    End Property


    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property

    ''' <summary>
    ''' This reads 0 after InitFields until a load supplies a year. A caller cannot tell "not
    ''' loaded" from a stored 0 by this value alone.
    ''' </summary>
    Public Property _TaxYear() As Integer
        Get
            Return m_TaxYear
        End Get
        Set(ByVal Value As Integer)
            m_TaxYear = Value
        End Set
    End Property

    Public Property _Transit() As String
        Get
            Return m_Transit
        End Get
        Set(ByVal Value As String)
            m_Transit = Value
        End Set
    End Property


    Public Property _Currency() As String
        Get
            Return m_Currency
        End Get
        Set(ByVal Value As String)
            m_Currency = Value
        End Set
    End Property


    ''' <summary>
    ''' The stored text comes back as loaded, with no masking or formatting applied by this class.
    ''' </summary>
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property


    Public Property _FirstIndividual() As Boolean
        Get
            Return m_FirstIndividual
        End Get
        Set(ByVal Value As Boolean)
            m_FirstIndividual = Value
        End Set
    End Property


    Public Property _SecondIndividual() As Boolean
        Get
            Return m_SecondIndividual
        End Get
        Set(ByVal Value As Boolean)
            m_SecondIndividual = Value
        End Set
    End Property


    Public Property _ActualR3() As Decimal
        Get
            Return m_ActualR3
        End Get
        Set(ByVal Value As Decimal)
            m_ActualR3 = Value
        End Set
    End Property

    Public Property _ActualR3_E() As Decimal
        Get
            Return m_ActualR3_E
        End Get
        Set(ByVal Value As Decimal)
            m_ActualR3_E = Value
        End Set
    End Property

    Public Property _TaxableR3() As Decimal
        Get
            Return m_TaxableR3
        End Get
        Set(ByVal Value As Decimal)
            m_TaxableR3 = Value
        End Set
    End Property


    Public Property _CreditR3() As Decimal
        Get
            Return m_CreditR3
        End Get
        Set(ByVal Value As Decimal)
            m_CreditR3 = Value
        End Set
    End Property


    Public Property _IsInterestSavingsBonds() As Boolean
        Get
            Return m_IsInterestSavingsBonds
        End Get
        Set(ByVal Value As Boolean)
            m_IsInterestSavingsBonds = Value
        End Set
    End Property


    Public Property _InterestR3() As Decimal
        Get
            Return m_InterestR3
        End Get
        Set(ByVal Value As Decimal)
            m_InterestR3 = Value
        End Set
    End Property


    Public Property _OtherR3() As Decimal
        Get
            Return m_OtherR3
        End Get
        Set(ByVal Value As Decimal)
            m_OtherR3 = Value
        End Set
    End Property


    Public Property _ForIncR3() As Decimal
        Get
            Return m_ForIncR3
        End Get
        Set(ByVal Value As Decimal)
            m_ForIncR3 = Value
        End Set
    End Property


    Public Property _ForTaxR3() As Decimal
        Get
            Return m_ForTaxR3
        End Get
        Set(ByVal Value As Decimal)
            m_ForTaxR3 = Value
        End Set
    End Property


    Public Property _RoyaltiesR3() As Decimal
        Get
            Return m_RoyaltiesR3
        End Get
        Set(ByVal Value As Decimal)
            m_RoyaltiesR3 = Value
        End Set
    End Property


    Public Property _CapGainsR3() As Decimal
        Get
            Return m_CapGainsR3
        End Get
        Set(ByVal Value As Decimal)
            m_CapGainsR3 = Value
        End Set
    End Property


    Public Property _AccruedR3() As Decimal
        Get
            Return m_AccruedR3
        End Get
        Set(ByVal Value As Decimal)
            m_AccruedR3 = Value
        End Set
    End Property


    Public Property _Serial() As Integer
        Get
            Return m_Serial
        End Get
        Set(ByVal Value As Integer)
            m_Serial = Value
        End Set
    End Property


    Public Property _SerialOriginal() As Integer
        Get
            Return m_SerialOriginal
        End Get
        Set(ByVal Value As Integer)
            m_SerialOriginal = Value
        End Set
    End Property


    Public Property _SerialMM() As Integer
        Get
            Return m_SerialMM
        End Get
        Set(ByVal Value As Integer)
            m_SerialMM = Value
        End Set
    End Property


    Public Property _SerialMMPrevious() As Integer
        Get
            Return m_SerialMMPrevious
        End Get
        Set(ByVal Value As Integer)
            m_SerialMMPrevious = Value
        End Set
    End Property


    Public Property _SIN2() As String
        Get
            Return m_SIN2
        End Get
        Set(ByVal Value As String)
            m_SIN2 = Value
        End Set
    End Property


    Public Property _RecTypeR3() As String
        Get
            Return m_RecTypeR3
        End Get
        Set(ByVal Value As String)
            m_RecTypeR3 = Value
        End Set
    End Property


    Public Property _ReportCodeR3() As String
        Get
            Return m_ReportCodeR3
        End Get
        Set(ByVal Value As String)
            m_ReportCodeR3 = Value
        End Set
    End Property


    Public Property _AccountNoR3() As String
        Get
            Return m_AccountNoR3
        End Get
        Set(ByVal Value As String)
            m_AccountNoR3 = Value
        End Set
    End Property


    Public Property _TextAtTopR3() As String
        Get
            Return m_TextAtTopR3
        End Get
        Set(ByVal Value As String)
            m_TextAtTopR3 = Value
        End Set
    End Property


    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property


    Public Property _Name2ToPrint() As String
        Get
            Return m_Name2ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name2ToPrint = Value
        End Set
    End Property


    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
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


    Public Property _SerialOriginalToPrint() As Integer
        Get
            Return m_SerialOriginalToPrint
        End Get
        Set(ByVal Value As Integer)
            m_SerialOriginalToPrint = Value
        End Set
    End Property


    Public Property _T5SlipGuid() As String
        Get
            Return m_T5SlipGuid
        End Get
        Set(ByVal Value As String)
            m_T5SlipGuid = Value
        End Set
    End Property


    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property


    Public Property _XBox01() As String
        Get
            Return m_XBox01
        End Get
        Set(ByVal Value As String)
            m_XBox01 = Value
        End Set
    End Property


    Public Property _XBox02() As String
        Get
            Return m_XBox02
        End Get
        Set(ByVal Value As String)
            m_XBox02 = Value
        End Set
    End Property


    Public Property _XBox03() As String
        Get
            Return m_XBox03
        End Get
        Set(ByVal Value As String)
            m_XBox03 = Value
        End Set
    End Property


    Public Property _XBox04() As String
        Get
            Return m_XBox04
        End Get
        Set(ByVal Value As String)
            m_XBox04 = Value
        End Set
    End Property


    Public Property _XAmt01() As Decimal
        Get
            Return m_XAmt01
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt01 = Value
        End Set
    End Property


    Public Property _XAmt02() As Decimal
        Get
            Return m_XAmt02
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt02 = Value
        End Set
    End Property


    Public Property _XAmt03() As Decimal
        Get
            Return m_XAmt03
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt03 = Value
        End Set
    End Property


    Public Property _XAmt04() As Decimal
        Get
            Return m_XAmt04
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt04 = Value
        End Set
    End Property


    Public Property _XTxt01() As String
        Get
            Return m_XTxt01
        End Get
        Set(ByVal Value As String)
            m_XTxt01 = Value
        End Set
    End Property


    Public Property _XTxt02() As String
        Get
            Return m_XTxt02
        End Get
        Set(ByVal Value As String)
            m_XTxt02 = Value
        End Set
    End Property


    Public Property _XTxt03() As String
        Get
            Return m_XTxt03
        End Get
        Set(ByVal Value As String)
            m_XTxt03 = Value
        End Set
    End Property


    Public Property _XTxt04() As String
        Get
            Return m_XTxt04
        End Get
        Set(ByVal Value As String)
            m_XTxt04 = Value
        End Set
    End Property


    Public Property _PayerAssignedID() As String
        Get
            Return m_PayerAssignedID
        End Get
        Set(ByVal Value As String)
            m_PayerAssignedID = Value
        End Set
    End Property


#End Region

#Region "InitFields"

    ''' <summary>
    ''' Leaves no string field as Nothing, so callers can read any text property without a null
    ''' check. m_R3_ID is not listed here. Call this before LoadFromDataReader2 when reusing an
    ''' instance, because that method skips NULL text columns and would otherwise leave the
    ''' previous row's text in place. A new field needs a line here, a read in
    ''' LoadFromDataReader2 and an entry in origValues.
    ''' </summary>
    Friend Sub InitFields()
        ' The empty strings set here are what a NULL text column leaves behind in the next load.
        ' That load then records "" rather than Nothing, or text from an earlier row, in
        ' origValues.
        m_CompanyNumber = ""
        ' Resetting R3_ID means that a later load with a NULL R3_ID records 0 in origValues, not
        ' an id kept from an earlier row.
        m_R3_ID = 0
        m_SlipNum = 0
        m_SlipGuid = ""
        m_EmailAddress = ""
        ' The loader overwrites Boolean and numeric fields unconditionally or throws. Their reset
        ' here therefore shows only when a load stops partway, or when the instance is used
        ' without loading.
        m_OkToEmailSlip = False
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = False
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
        ' Zero is a placeholder, not a real year, until a load replaces it.
        m_TaxYear = 0
        m_Transit = ""
        m_Currency = ""
        m_SIN = ""
        m_FirstIndividual = False
        m_SecondIndividual = False
        m_ActualR3 = 0
        m_ActualR3_E = 0
        m_TaxableR3 = 0
        m_CreditR3 = 0
        m_IsInterestSavingsBonds = False
        m_InterestR3 = 0
        m_OtherR3 = 0
        m_ForIncR3 = 0
        m_ForTaxR3 = 0
        m_RoyaltiesR3 = 0
        m_CapGainsR3 = 0
        m_AccruedR3 = 0
        m_Serial = 0
        m_SerialOriginal = 0
        m_SerialMM = 0
        m_SerialMMPrevious = 0
        m_SIN2 = ""
        m_RecTypeR3 = ""
        m_ReportCodeR3 = ""
        m_AccountNoR3 = ""
        m_TextAtTopR3 = ""
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_SlipStatus = ""
        m_SlipStatusText = ""
        m_SerialOriginalToPrint = 0
        m_T5SlipGuid = ""
        m_IsSelected = False
        m_XBox01 = ""
        m_XBox02 = ""
        m_XBox03 = ""
        m_XBox04 = ""
        ' The extra amounts go back to 0 along with their XBox and XTxt fields, so a reset
        ' instance has no leftover extra-box data.
        m_XAmt01 = 0
        m_XAmt02 = 0
        m_XAmt03 = 0
        m_XAmt04 = 0
        m_XTxt01 = ""
        m_XTxt02 = ""
        m_XTxt03 = ""
        m_XTxt04 = ""
        ' The assignments follow declaration order, which is also the order the loader reads in.
        m_PayerAssignedID = ""
    End Sub

#End Region

#Region "LoadFromDataReader2"


    ''' <summary>
    ''' Reads the row the reader is already positioned on; it never calls Read, so dr must have
    ''' a current row. Every column named below must exist in the result set, because reading by
    ''' a name that is not there throws. For each field the value is assigned first and then
    ''' added to origValues. The list therefore holds what the field held after loading, in the
    ''' same order the fields are read. A complete load adds 71 entries.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, _
     ByVal origValues As ArrayList)

        ' Clearing first means a list reused between loads holds only this row's values. A
        ' Nothing list throws here, before any field is changed.
        origValues.Clear()
        ' Text columns follow this pattern. On DBNull the assignment is skipped, so the field
        ' keeps what it had, and that same value is recorded as the original. For example, a
        ' NULL Address2 after InitFields leaves m_Address2 as "" and records "".
        If Not IsDBNull(dr("CompanyNumber")) Then
            ' The column value arrives as Object and is converted to String at run time. A numeric
            ' column would be stored as its text form rather than rejected.
            m_CompanyNumber = dr("CompanyNumber")
        End If
        ' The recorded name is the property name, not the column name. The CompanyNumber and
        ' R3_ID properties have no leading underscore, so their entries have none either.
        ' Every other entry is "_" followed by the column name.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        ' R3_ID is null-checked, unlike the other Integer columns. A NULL R3_ID leaves m_R3_ID
        ' at its previous value, which InitFields does not clear.
        If Not IsDBNull(dr("R3_ID")) Then
            m_R3_ID = dr("R3_ID")
        End If
        ' The Add sits outside the If, so each field yields exactly one entry whether or not its
        ' column is NULL. Entry positions are therefore fixed in a complete load: CompanyNumber is
        ' at index 0 and R3_ID at index 1.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_R3_ID, "R3_ID"))


        ' Columns read without an IsDBNull check must never be NULL. Converting DBNull to
        ' Integer, Boolean or Decimal throws InvalidCastException and stops the load partway.
        ' Fields read before that point stay updated, and origValues stays partly filled. This
        ' rule covers SlipNum, OkToEmailSlip, IsActive, TaxYear, both individual flags, every
        ' R3 amount, the four serials, SerialOriginalToPrint, IsSelected and XAmt01 to XAmt04.
        m_SlipNum = dr("SlipNum")
        ' If the column holds a fractional number, Visual Basic rounds it to a whole number with
        ' halves going to even. For example, 4.5 becomes 4 and 5.5 becomes 6.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        ' Text columns are fetched twice, once for the DBNull test and once for the value. Each
        ' fetch goes through the reader's lookup by name.
        If Not IsDBNull(dr("SlipGuid")) Then
            m_SlipGuid = dr("SlipGuid")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        ' The address is stored and recorded as read. No format check is made on it before use.
        If Not IsDBNull(dr("EmailAddress")) Then
            m_EmailAddress = dr("EmailAddress")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' Each column value arrives as Object and is converted to the field's type at run time
        ' by Visual Basic rules. For a numeric column, zero becomes False and any other value
        ' becomes True.
        m_OkToEmailSlip = dr("OkToEmailSlip")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If Not IsDBNull(dr("PdfFilename")) Then
            m_PdfFilename = dr("PdfFilename")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailStatus")) Then
            m_EmailStatus = dr("EmailStatus")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        If Not IsDBNull(dr("Overrides")) Then
            m_Overrides = dr("Overrides")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))


        ' Text columns convert too. "True" or "False" in any case works, and so does a numeric
        ' string such as "1". Any other text throws InvalidCastException.
        m_IsActive = dr("IsActive")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        ' Name parts are kept exactly as stored, including any surrounding spaces. Nothing here
        ' trims them.
        If Not IsDBNull(dr("FirstName1")) Then
            m_FirstName1 = dr("FirstName1")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName1, "_FirstName1"))
        If Not IsDBNull(dr("LastName1")) Then
            m_LastName1 = dr("LastName1")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName1, "_LastName1"))
        If Not IsDBNull(dr("Initial1")) Then
            m_Initial1 = dr("Initial1")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial1, "_Initial1"))
        If Not IsDBNull(dr("FirstName2")) Then
            m_FirstName2 = dr("FirstName2")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName2, "_FirstName2"))
        If Not IsDBNull(dr("LastName2")) Then
            m_LastName2 = dr("LastName2")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName2, "_LastName2"))
        If Not IsDBNull(dr("Initial2")) Then
            m_Initial2 = dr("Initial2")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial2, "_Initial2"))
        ' Name1 comes from its own column and is not rebuilt from FirstName1, LastName1 and
        ' Initial1. The two can drift apart if only one side is later edited through the setters.
        If Not IsDBNull(dr("Name1")) Then
            m_Name1 = dr("Name1")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))
        If Not IsDBNull(dr("Name2")) Then
            m_Name2 = dr("Name2")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))

        If Not IsDBNull(dr("Address1")) Then
            m_Address1 = dr("Address1")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr("Address2")) Then
            m_Address2 = dr("Address2")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr("City")) Then
            m_City = dr("City")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))
        ' The postal code is loaded as is. This class applies no pattern, spacing or case rule to
        ' it.
        If Not IsDBNull(dr("Postal")) Then
            m_Postal = dr("Postal")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr("Prov")) Then
            m_Prov = dr("Prov")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr("Country")) Then
            m_Country = dr("Country")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))


        ' A NULL TaxYear throws here after every name and address field has already been replaced.
        ' Fields from Transit onward then keep their earlier values, so the instance mixes this
        ' row with older data.
        m_TaxYear = dr("TaxYear")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TaxYear, "_TaxYear"))
        If Not IsDBNull(dr("Transit")) Then
            m_Transit = dr("Transit")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Transit, "_Transit"))
        If Not IsDBNull(dr("Currency")) Then
            m_Currency = dr("Currency")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Currency, "_Currency"))
        If Not IsDBNull(dr("SIN")) Then
            m_SIN = dr("SIN")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

        ' The two individual flags are independent. The loader does not require exactly one of
        ' them, both or neither to be set.
        m_FirstIndividual = dr("FirstIndividual")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstIndividual, "_FirstIndividual"))
        m_SecondIndividual = dr("SecondIndividual")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SecondIndividual, "_SecondIndividual"))
        ' ActualR3 and ActualR3_E are separate columns. Neither is derived from the other or from
        ' TaxableR3 in this method.
        m_ActualR3 = dr("ActualR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ActualR3, "_ActualR3"))
        m_ActualR3_E = dr("ActualR3_E")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ActualR3_E, "_ActualR3_E"))
        ' No total or cross-check is made across the amounts. TaxableR3 and CreditR3 are stored
        ' exactly as the row gives them.
        m_TaxableR3 = dr("TaxableR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TaxableR3, "_TaxableR3"))
        m_CreditR3 = dr("CreditR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CreditR3, "_CreditR3"))
        ' This flag is loaded independently and does not change how InterestR3 is read or
        ' recorded.
        m_IsInterestSavingsBonds = dr("IsInterestSavingsBonds")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsInterestSavingsBonds, "_IsInterestSavingsBonds"))
        m_InterestR3 = dr("InterestR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_InterestR3, "_InterestR3"))
        m_OtherR3 = dr("OtherR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherR3, "_OtherR3"))
        m_ForIncR3 = dr("ForIncR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ForIncR3, "_ForIncR3"))
        m_ForTaxR3 = dr("ForTaxR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ForTaxR3, "_ForTaxR3"))
        m_RoyaltiesR3 = dr("RoyaltiesR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RoyaltiesR3, "_RoyaltiesR3"))
        m_CapGainsR3 = dr("CapGainsR3")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CapGainsR3, "_CapGainsR3"))
        m_AccruedR3 = dr("AccruedR3")
        ' After this Add, a load that has not failed holds 42 entries, at index 0 to 41, with
        ' _AccruedR3 at index 41. After a caught exception, a list shorter than 71 shows how far
        ' the load got.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AccruedR3, "_AccruedR3"))


        ' Serial, SerialOriginal, SerialMM and SerialMMPrevious are each read from their own
        ' column and recorded separately. None of them is derived from another in this class.
        m_Serial = dr("Serial")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Serial, "_Serial"))


        m_SerialOriginal = dr("SerialOriginal")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))


        m_SerialMM = dr("SerialMM")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialMM, "_SerialMM"))


        m_SerialMMPrevious = dr("SerialMMPrevious")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious"))
        ' SIN2 is read separately from SIN. Nothing here requires them to match or to differ.
        If Not IsDBNull(dr("SIN2")) Then
            m_SIN2 = dr("SIN2")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN2, "_SIN2"))
        ' Record type and report code are stored as text. They are not checked against any list of
        ' allowed codes.
        If Not IsDBNull(dr("RecTypeR3")) Then
            m_RecTypeR3 = dr("RecTypeR3")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RecTypeR3, "_RecTypeR3"))
        If Not IsDBNull(dr("ReportCodeR3")) Then
            m_ReportCodeR3 = dr("ReportCodeR3")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ReportCodeR3, "_ReportCodeR3"))
        If Not IsDBNull(dr("AccountNoR3")) Then
            m_AccountNoR3 = dr("AccountNoR3")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountNoR3, "_AccountNoR3"))
        If Not IsDBNull(dr("TextAtTopR3")) Then
            m_TextAtTopR3 = dr("TextAtTopR3")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTopR3, "_TextAtTopR3"))
        ' Print names come from their own columns, so they can differ from Name1 and Name2. A NULL
        ' print name is not filled from Name1; it keeps the previous value, which is "" after
        ' InitFields.
        If Not IsDBNull(dr("Name1ToPrint")) Then
            m_Name1ToPrint = dr("Name1ToPrint")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr("Name2ToPrint")) Then
            m_Name2ToPrint = dr("Name2ToPrint")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))
        If Not IsDBNull(dr("SlipStatus")) Then
            m_SlipStatus = dr("SlipStatus")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If Not IsDBNull(dr("SlipStatusText")) Then
            m_SlipStatusText = dr("SlipStatusText")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        ' SerialOriginalToPrint is read from its own column, not computed from
        ' m_SerialOriginal here.
        m_SerialOriginalToPrint = dr("SerialOriginalToPrint")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))
        If Not IsDBNull(dr("T5SlipGuid")) Then
            m_T5SlipGuid = dr("T5SlipGuid")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T5SlipGuid, "_T5SlipGuid"))

        ' The selection flag is taken from the row like any data column, so its loaded value also
        ' appears in origValues.
        m_IsSelected = dr("IsSelected")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
        ' The four XBox, XAmt and XTxt sets are loaded and recorded as separate fields. The
        ' code does not link the box, amount and text that share a number.
        If Not IsDBNull(dr("XBox01")) Then
            m_XBox01 = dr("XBox01")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox01, "_XBox01"))
        If Not IsDBNull(dr("XBox02")) Then
            m_XBox02 = dr("XBox02")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox02, "_XBox02"))
        If Not IsDBNull(dr("XBox03")) Then
            m_XBox03 = dr("XBox03")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox03, "_XBox03"))
        If Not IsDBNull(dr("XBox04")) Then
            m_XBox04 = dr("XBox04")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox04, "_XBox04"))


        ' Unlike XBox and XTxt, these amounts have no NULL check. A row with an unused extra box
        ' still needs a non-NULL value, such as 0, in each XAmt column.
        m_XAmt01 = dr("XAmt01")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt01, "_XAmt01"))
        m_XAmt02 = dr("XAmt02")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt02, "_XAmt02"))
        m_XAmt03 = dr("XAmt03")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt03, "_XAmt03"))
        m_XAmt04 = dr("XAmt04")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt04, "_XAmt04"))
        ' Extra text is read after all four amounts. A NULL XAmt therefore leaves XTxt01 to XTxt04
        ' and PayerAssignedID holding their earlier values.
        If Not IsDBNull(dr("XTxt01")) Then
            m_XTxt01 = dr("XTxt01")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt01, "_XTxt01"))
        If Not IsDBNull(dr("XTxt02")) Then
            m_XTxt02 = dr("XTxt02")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt02, "_XTxt02"))
        If Not IsDBNull(dr("XTxt03")) Then
            m_XTxt03 = dr("XTxt03")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt03, "_XTxt03"))
        If Not IsDBNull(dr("XTxt04")) Then
            m_XTxt04 = dr("XTxt04")
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt04, "_XTxt04"))
        ' This is the last column read.
        If Not IsDBNull(dr("PayerAssignedID")) Then
            m_PayerAssignedID = dr("PayerAssignedID")
        End If
        ' In a complete load this Add places _PayerAssignedID at index 70 as the 71st entry,
        ' matching the number of fields declared.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PayerAssignedID, "_PayerAssignedID"))


    End Sub

#End Region
End Class
