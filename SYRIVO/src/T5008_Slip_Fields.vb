' Holds one slip record as private fields behind public properties and fills them from a database
' row. InitFields puts every field into a known empty state: empty strings, zero numbers, False
' flags and 1 January 1900 for the date. LoadFromDataReader2 then copies the current row of a data
' reader into the fields. For each field, in declaration order, it also appends the field's value
' and a label to a list the caller supplies, so the caller gets a record of what was loaded. For
' nullable text columns a NULL leaves the field untouched, so which values survive a load depends
' on whether InitFields ran first.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Common.CommonSpace

''' <summary>
''' All of the class's state is in the private fields below. Each public property reads and writes
''' its field directly, with no validation and no change tracking of its own.
''' </summary>
Public Class T5008_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' Key text for the row, loaded with a NULL check, so a NULL column keeps whatever value the
    ''' field already held.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' This property and T5008_ID have no leading underscore, unlike the rest. The labels that
    ''' LoadFromDataReader2 writes to origValues match the property names exactly, so renaming a
    ''' property needs its label string changed there to keep that match.
    ''' </summary>
    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer identifier read from the T5008_ID column. A NULL there leaves the previous value,
    ''' which is 0 after InitFields.
    ''' </summary>
    Private m_T5008_ID As Integer
    Public Property T5008_ID As Integer
        Get
            Return m_T5008_ID
        End Get
        Set(ByVal Value As Integer)
            m_T5008_ID = Value
        End Set
    End Property

    Private m_SlipNum As Integer
    Public Property _SlipNum As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string, so this class does no parsing or format check on the SlipGuid column's
    ''' value.
    ''' </summary>
    Private m_SlipGuid As String
    Public Property _SlipGuid As String
        Get
            Return m_SlipGuid
        End Get
        Set(ByVal Value As String)
            m_SlipGuid = Value
        End Set
    End Property

    Private m_EmailAddress As String
    Public Property _EmailAddress As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag, like IsActive, RecipientFlag and IsSelected, starts as False and is overwritten
    ''' by every load, because its column is read without a NULL check.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Public Property _OkToEmailSlip As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
    End Property

    Private m_PdfFilename As String
    Public Property _PdfFilename As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal Value As String)
            m_PdfFilename = Value
        End Set
    End Property

    Private m_EmailStatus As String
    Public Property _EmailStatus As String
        Get
            Return m_EmailStatus
        End Get
        Set(ByVal Value As String)
            m_EmailStatus = Value
        End Set
    End Property

    Private m_Overrides As String
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    Private m_IsActive As Boolean
    Public Property _IsActive As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
    End Property

    Private m_SlipStatus As String
    Public Property _SlipStatus As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property

    Private m_RecType As String
    Public Property _RecType As String
        Get
            Return m_RecType
        End Get
        Set(ByVal Value As String)
            m_RecType = Value
        End Set
    End Property

    ''' <summary>
    ''' The two names are stored as separate first, last and initial parts, plus the combined Name1
    ''' and Name2. Each one is filled from its own column, and this class never builds one from
    ''' another.
    ''' </summary>
    Private m_FirstName1 As String
    Public Property _FirstName1 As String
        Get
            Return m_FirstName1
        End Get
        Set(ByVal Value As String)
            m_FirstName1 = Value
        End Set
    End Property

    Private m_LastName1 As String
    Public Property _LastName1 As String
        Get
            Return m_LastName1
        End Get
        Set(ByVal Value As String)
            m_LastName1 = Value
        End Set
    End Property

    Private m_Initial1 As String
    Public Property _Initial1 As String
        Get
            Return m_Initial1
        End Get
        Set(ByVal Value As String)
            m_Initial1 = Value
        End Set
    End Property

    Private m_FirstName2 As String
    Public Property _FirstName2 As String
        Get
            Return m_FirstName2
        End Get
        Set(ByVal Value As String)
            m_FirstName2 = Value
        End Set
    End Property

    Private m_LastName2 As String
    Public Property _LastName2 As String
        Get
            Return m_LastName2
        End Get
        Set(ByVal Value As String)
            m_LastName2 = Value
        End Set
    End Property

    Private m_Name1 As String
    Public Property _Name1 As String
        Get
            Return m_Name1
        End Get
        Set(ByVal Value As String)
            m_Name1 = Value
        End Set
    End Property

    Private m_Name2 As String
    Public Property _Name2 As String
        Get
            Return m_Name2
        End Get
        Set(ByVal Value As String)
            m_Name2 = Value
        End Set
    End Property

    Private m_Initial2 As String
    Public Property _Initial2 As String
        Get
            Return m_Initial2
        End Get
        Set(ByVal Value As String)
            m_Initial2 = Value
        End Set
    End Property

    Private m_Address1 As String
    Public Property _Address1 As String
        Get
            Return m_Address1
        End Get
        Set(ByVal Value As String)
            m_Address1 = Value
        End Set
    End Property

    Private m_Address2 As String
    Public Property _Address2 As String
        Get
            Return m_Address2
        End Get
        Set(ByVal Value As String)
            m_Address2 = Value
        End Set
    End Property

    Private m_City As String
    Public Property _City As String
        Get
            Return m_City
        End Get
        Set(ByVal Value As String)
            m_City = Value
        End Set
    End Property

    Private m_Prov As String
    Public Property _Prov As String
        Get
            Return m_Prov
        End Get
        Set(ByVal Value As String)
            m_Prov = Value
        End Set
    End Property

    Private m_Postal As String
    Public Property _Postal As String
        Get
            Return m_Postal
        End Get
        Set(ByVal Value As String)
            m_Postal = Value
        End Set
    End Property

    Private m_Country As String
    Public Property _Country As String
        Get
            Return m_Country
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property

    ''' <summary>
    ''' The empty value for this date is 1 January 1900, built with DateSerial, rather than the
    ''' type's default of 1 January year 1. Both InitFields and a NULL Date column produce that
    ''' value.
    ''' </summary>
    Private m_Date As Date
    Public Property _Date As Date
        Get
            Return m_Date
        End Get
        Set(ByVal Value As Date)
            m_Date = Value
        End Set
    End Property

    Private m_SIN As String
    Public Property _SIN As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property

    Private m_Currency As String
    Public Property _Currency As String
        Get
            Return m_Currency
        End Get
        Set(ByVal Value As String)
            m_Currency = Value
        End Set
    End Property

    ''' <summary>
    ''' Money amounts are Decimal and start at 0. FaceAmount, BookValue and ProceedsAmount are read
    ''' without a NULL check, so a load always replaces them.
    ''' </summary>
    Private m_FaceAmount As Decimal
    Public Property _FaceAmount As Decimal
        Get
            Return m_FaceAmount
        End Get
        Set(ByVal Value As Decimal)
            m_FaceAmount = Value
        End Set
    End Property

    Private m_BookValue As Decimal
    Public Property _BookValue As Decimal
        Get
            Return m_BookValue
        End Get
        Set(ByVal Value As Decimal)
            m_BookValue = Value
        End Set
    End Property

    Private m_ProceedsAmount As Decimal
    Public Property _ProceedsAmount As Decimal
        Get
            Return m_ProceedsAmount
        End Get
        Set(ByVal Value As Decimal)
            m_ProceedsAmount = Value
        End Set
    End Property

    Private m_SettlementSecurityCode As String
    Public Property _SettlementSecurityCode As String
        Get
            Return m_SettlementSecurityCode
        End Get
        Set(ByVal Value As String)
            m_SettlementSecurityCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Quantities are Decimal rather than Integer, so this class does not round fractional amounts
    ''' from the row to whole units.
    ''' </summary>
    Private m_SettlementSecurityQuantity As Decimal
    Public Property _SettlementSecurityQuantity As Decimal
        Get
            Return m_SettlementSecurityQuantity
        End Get
        Set(ByVal Value As Decimal)
            m_SettlementSecurityQuantity = Value
        End Set
    End Property

    Private m_SettlementSecurityID As String
    Public Property _SettlementSecurityID As String
        Get
            Return m_SettlementSecurityID
        End Get
        Set(ByVal Value As String)
            m_SettlementSecurityID = Value
        End Set
    End Property

    Private m_SecurityCode As String
    Public Property _SecurityCode As String
        Get
            Return m_SecurityCode
        End Get
        Set(ByVal Value As String)
            m_SecurityCode = Value
        End Set
    End Property

    Private m_SecurityQuantity As Decimal
    Public Property _SecurityQuantity As Decimal
        Get
            Return m_SecurityQuantity
        End Get
        Set(ByVal Value As Decimal)
            m_SecurityQuantity = Value
        End Set
    End Property

    Private m_SecurityID As String
    Public Property _SecurityID As String
        Get
            Return m_SecurityID
        End Get
        Set(ByVal Value As String)
            m_SecurityID = Value
        End Set
    End Property

    Private m_SettlementISIN As String
    Public Property _SettlementISIN As String
        Get
            Return m_SettlementISIN
        End Get
        Set(ByVal Value As String)
            m_SettlementISIN = Value
        End Set
    End Property

    Private m_SettlementISINIndicator As String
    Public Property _SettlementISINIndicator As String
        Get
            Return m_SettlementISINIndicator
        End Get
        Set(ByVal Value As String)
            m_SettlementISINIndicator = Value
        End Set
    End Property

    Private m_ISIN As String
    Public Property _ISIN As String
        Get
            Return m_ISIN
        End Get
        Set(ByVal Value As String)
            m_ISIN = Value
        End Set
    End Property

    Private m_ISINIndicator As String
    Public Property _ISINIndicator As String
        Get
            Return m_ISINIndicator
        End Get
        Set(ByVal Value As String)
            m_ISINIndicator = Value
        End Set
    End Property

    Private m_RecipientAccountNumber As String
    Public Property _RecipientAccountNumber As String
        Get
            Return m_RecipientAccountNumber
        End Get
        Set(ByVal Value As String)
            m_RecipientAccountNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer count read without a NULL check. A value outside the Integer range fails the
    ''' implicit conversion during a load.
    ''' </summary>
    Private m_RecipientTotalTransactions As Integer
    Public Property _RecipientTotalTransactions As Integer
        Get
            Return m_RecipientTotalTransactions
        End Get
        Set(ByVal Value As Integer)
            m_RecipientTotalTransactions = Value
        End Set
    End Property

    Private m_RecipientTotalProceeds As Decimal
    Public Property _RecipientTotalProceeds As Decimal
        Get
            Return m_RecipientTotalProceeds
        End Get
        Set(ByVal Value As Decimal)
            m_RecipientTotalProceeds = Value
        End Set
    End Property

    Private m_RecipientFlag As Boolean
    Public Property _RecipientFlag As Boolean
        Get
            Return m_RecipientFlag
        End Get
        Set(ByVal Value As Boolean)
            m_RecipientFlag = Value
        End Set
    End Property

    Private m_TextAtTop As String
    Public Property _TextAtTop As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
    End Property

    Private m_IsSelected As Boolean
    Public Property _IsSelected As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property

    Private m_Name1ToPrint As String
    Public Property _Name1ToPrint As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property

    Private m_Name2ToPrint As String
    Public Property _Name2ToPrint As String
        Get
            Return m_Name2ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name2ToPrint = Value
        End Set
    End Property

    ''' <summary>
    ''' The print names and status text at the end are loaded and recorded like the other fields.
    ''' Nothing here derives them from Name1, Name2 or SlipStatus.
    ''' </summary>
    Private m_SlipStatusText As String
    Public Property _SlipStatusText As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets all 51 fields to their empty values without touching the database. Call it before
    ''' LoadFromDataReader2 when an object is reused, because the loader skips NULL text columns.
    ''' For example, if a previous row set EmailAddress and the next row has NULL there, the old
    ''' address stays unless this reset ran first.
    ''' </summary>
    Friend Overloads Sub InitFields()

        m_CompanyNumber = ""
        m_T5008_ID = 0
        m_SlipNum = 0
        m_SlipGuid = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = False
        m_SlipStatus = ""
        m_RecType = ""
        m_FirstName1 = ""
        m_LastName1 = ""
        m_Initial1 = ""
        m_FirstName2 = ""
        m_LastName2 = ""
        m_Name1 = ""
        m_Name2 = ""
        m_Initial2 = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        ' Sentinel date. The loader writes this same value for a NULL Date column, so both paths
        ' agree on what a missing date looks like.
        m_Date = DateSerial(1900, 1, 1)
        m_SIN = ""
        m_Currency = ""
        m_FaceAmount = 0
        m_BookValue = 0
        m_ProceedsAmount = 0
        m_SettlementSecurityCode = ""
        m_SettlementSecurityQuantity = 0
        m_SettlementSecurityID = ""
        m_SecurityCode = ""
        m_SecurityQuantity = 0
        m_SecurityID = ""
        m_SettlementISIN = ""
        m_SettlementISINIndicator = ""
        m_ISIN = ""
        m_ISINIndicator = ""
        m_RecipientAccountNumber = ""
        m_RecipientTotalTransactions = 0
        m_RecipientTotalProceeds = 0
        m_RecipientFlag = False
        m_TextAtTop = ""
        m_IsSelected = False
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_SlipStatusText = ""

    End Sub

    ''' <summary>
    ''' Copies one row from dr into the fields and rebuilds origValues as a list of ArrayInfoElement
    ''' entries, each pairing a field's value just after loading with its property-name label. The
    ''' reader must already be positioned on a row, and every column named here must exist in it,
    ''' since each lookup is by column name. Column values arrive as Object and are converted to the
    ''' field types implicitly at assignment. A value that cannot convert throws partway through,
    ''' leaving earlier fields already updated and origValues only partly filled.
    ''' </summary>
    Friend Overloads Sub LoadFromDataReader2(ByVal dr As IDataReader,
                                       ByVal origValues As ArrayList)

        ' Clearing first means the list ends with exactly one entry per field, 51 in all, in
        ' declaration order, however many times the object is loaded. origValues must not be
        ' Nothing.
        origValues.Clear()

        ' Pattern for nullable columns: assign only when the column is not DBNull, then record the
        ' field, which still holds its prior value when the column was NULL. With InitFields run
        ' first, a NULL CompanyNumber is recorded as an empty string.
        If (Not IsDBNull(dr("CompanyNumber"))) Then m_CompanyNumber = dr("CompanyNumber")
        ' This label has no underscore, to match the CompanyNumber property. Most later labels
        ' start with an underscore because their properties do.
        origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If (Not IsDBNull(dr("T5008_ID"))) Then m_T5008_ID = dr("T5008_ID")
        origValues.Add(New ArrayInfoElement(m_T5008_ID, "T5008_ID"))
        ' No DBNull check here. A NULL SlipNum cannot convert to Integer, so the assignment
        ' throws, which means this column has to be non-null in every row read here. The same
        ' holds for the other columns assigned directly below, such as OkToEmailSlip, IsActive and
        ' the amount, quantity and total columns.
        m_SlipNum = dr("SlipNum")
        origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If (Not IsDBNull(dr("SlipGuid"))) Then m_SlipGuid = dr("SlipGuid")
        origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If (Not IsDBNull(dr("EmailAddress"))) Then m_EmailAddress = dr("EmailAddress")
        origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        m_OkToEmailSlip = dr("OkToEmailSlip")
        origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If (Not IsDBNull(dr("PdfFilename"))) Then m_PdfFilename = dr("PdfFilename")
        origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If (Not IsDBNull(dr("EmailStatus"))) Then m_EmailStatus = dr("EmailStatus")
        origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        If (Not IsDBNull(dr("Overrides"))) Then m_Overrides = dr("Overrides")
        origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
        m_IsActive = dr("IsActive")
        origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))
        If (Not IsDBNull(dr("SlipStatus"))) Then m_SlipStatus = dr("SlipStatus")
        origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If (Not IsDBNull(dr("RecType"))) Then m_RecType = dr("RecType")
        origValues.Add(New ArrayInfoElement(m_RecType, "_RecType"))
        If (Not IsDBNull(dr("FirstName1"))) Then m_FirstName1 = dr("FirstName1")
        origValues.Add(New ArrayInfoElement(m_FirstName1, "_FirstName1"))
        If (Not IsDBNull(dr("LastName1"))) Then m_LastName1 = dr("LastName1")
        origValues.Add(New ArrayInfoElement(m_LastName1, "_LastName1"))
        If (Not IsDBNull(dr("Initial1"))) Then m_Initial1 = dr("Initial1")
        origValues.Add(New ArrayInfoElement(m_Initial1, "_Initial1"))
        If (Not IsDBNull(dr("FirstName2"))) Then m_FirstName2 = dr("FirstName2")
        origValues.Add(New ArrayInfoElement(m_FirstName2, "_FirstName2"))
        If (Not IsDBNull(dr("LastName2"))) Then m_LastName2 = dr("LastName2")
        origValues.Add(New ArrayInfoElement(m_LastName2, "_LastName2"))
        If (Not IsDBNull(dr("Name1"))) Then m_Name1 = dr("Name1")
        origValues.Add(New ArrayInfoElement(m_Name1, "_Name1"))
        If (Not IsDBNull(dr("Name2"))) Then m_Name2 = dr("Name2")
        origValues.Add(New ArrayInfoElement(m_Name2, "_Name2"))
        If (Not IsDBNull(dr("Initial2"))) Then m_Initial2 = dr("Initial2")
        origValues.Add(New ArrayInfoElement(m_Initial2, "_Initial2"))
        If (Not IsDBNull(dr("Address1"))) Then m_Address1 = dr("Address1")
        origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))
        If (Not IsDBNull(dr("Address2"))) Then m_Address2 = dr("Address2")
        origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))
        If (Not IsDBNull(dr("City"))) Then m_City = dr("City")
        origValues.Add(New ArrayInfoElement(m_City, "_City"))
        If (Not IsDBNull(dr("Prov"))) Then m_Prov = dr("Prov")
        origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))
        If (Not IsDBNull(dr("Postal"))) Then m_Postal = dr("Postal")
        origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))
        If (Not IsDBNull(dr("Country"))) Then m_Country = dr("Country")
        origValues.Add(New ArrayInfoElement(m_Country, "_Country"))
        ' Unlike the text columns, the date is set on both branches. A NULL Date therefore yields
        ' 1 January 1900 even when InitFields was not called, and the recorded value is never a
        ' date left over from an earlier row.
        If (IsDBNull(dr("Date"))) Then m_Date = DateSerial(1900, 1, 1) Else m_Date = dr("Date")
        origValues.Add(New ArrayInfoElement(m_Date, "_Date"))
        If (Not IsDBNull(dr("SIN"))) Then m_SIN = dr("SIN")
        origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))
        If (Not IsDBNull(dr("Currency"))) Then m_Currency = dr("Currency")
        origValues.Add(New ArrayInfoElement(m_Currency, "_Currency"))
        ' The three amount columns are assigned directly. Each must be non-null and convertible to
        ' Decimal, or the load stops here.
        m_FaceAmount = dr("FaceAmount")
        origValues.Add(New ArrayInfoElement(m_FaceAmount, "_FaceAmount"))
        m_BookValue = dr("BookValue")
        origValues.Add(New ArrayInfoElement(m_BookValue, "_BookValue"))
        m_ProceedsAmount = dr("ProceedsAmount")
        origValues.Add(New ArrayInfoElement(m_ProceedsAmount, "_ProceedsAmount"))
        If (Not IsDBNull(dr("SettlementSecurityCode"))) Then m_SettlementSecurityCode = dr("SettlementSecurityCode")
        origValues.Add(New ArrayInfoElement(m_SettlementSecurityCode, "_SettlementSecurityCode"))
        ' Quantity columns get no NULL check, while the code and identifier text beside them do.
        ' So a row with no security code must still carry a numeric quantity, such as 0.
        m_SettlementSecurityQuantity = dr("SettlementSecurityQuantity")
        origValues.Add(New ArrayInfoElement(m_SettlementSecurityQuantity, "_SettlementSecurityQuantity"))
        If (Not IsDBNull(dr("SettlementSecurityID"))) Then m_SettlementSecurityID = dr("SettlementSecurityID")
        origValues.Add(New ArrayInfoElement(m_SettlementSecurityID, "_SettlementSecurityID"))
        If (Not IsDBNull(dr("SecurityCode"))) Then m_SecurityCode = dr("SecurityCode")
        origValues.Add(New ArrayInfoElement(m_SecurityCode, "_SecurityCode"))
        m_SecurityQuantity = dr("SecurityQuantity")
        origValues.Add(New ArrayInfoElement(m_SecurityQuantity, "_SecurityQuantity"))
        If (Not IsDBNull(dr("SecurityID"))) Then m_SecurityID = dr("SecurityID")
        origValues.Add(New ArrayInfoElement(m_SecurityID, "_SecurityID"))
        If (Not IsDBNull(dr("SettlementISIN"))) Then m_SettlementISIN = dr("SettlementISIN")
        origValues.Add(New ArrayInfoElement(m_SettlementISIN, "_SettlementISIN"))
        If (Not IsDBNull(dr("SettlementISINIndicator"))) Then m_SettlementISINIndicator = dr("SettlementISINIndicator")
        origValues.Add(New ArrayInfoElement(m_SettlementISINIndicator, "_SettlementISINIndicator"))
        If (Not IsDBNull(dr("ISIN"))) Then m_ISIN = dr("ISIN")
        origValues.Add(New ArrayInfoElement(m_ISIN, "_ISIN"))
        If (Not IsDBNull(dr("ISINIndicator"))) Then m_ISINIndicator = dr("ISINIndicator")
        origValues.Add(New ArrayInfoElement(m_ISINIndicator, "_ISINIndicator"))
        If (Not IsDBNull(dr("RecipientAccountNumber"))) Then m_RecipientAccountNumber = dr("RecipientAccountNumber")
        origValues.Add(New ArrayInfoElement(m_RecipientAccountNumber, "_RecipientAccountNumber"))
        ' The recipient totals are read directly. RecipientTotalTransactions must fit in Integer,
        ' and RecipientTotalProceeds must convert to Decimal.
        m_RecipientTotalTransactions = dr("RecipientTotalTransactions")
        origValues.Add(New ArrayInfoElement(m_RecipientTotalTransactions, "_RecipientTotalTransactions"))
        m_RecipientTotalProceeds = dr("RecipientTotalProceeds")
        origValues.Add(New ArrayInfoElement(m_RecipientTotalProceeds, "_RecipientTotalProceeds"))
        ' RecipientFlag and IsSelected are read directly, so their columns must be non-null and
        ' convertible to Boolean.
        m_RecipientFlag = dr("RecipientFlag")
        origValues.Add(New ArrayInfoElement(m_RecipientFlag, "_RecipientFlag"))
        If (Not IsDBNull(dr("TextAtTop"))) Then m_TextAtTop = dr("TextAtTop")
        origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        m_IsSelected = dr("IsSelected")
        origValues.Add(New ArrayInfoElement(m_IsSelected, "_IsSelected"))
        If (Not IsDBNull(dr("Name1ToPrint"))) Then m_Name1ToPrint = dr("Name1ToPrint")
        origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If (Not IsDBNull(dr("Name2ToPrint"))) Then m_Name2ToPrint = dr("Name2ToPrint")
        origValues.Add(New ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))
        ' After the last pair of lines, origValues holds 51 entries, one per field, and the final
        ' entry is labelled _SlipStatusText.
        If (Not IsDBNull(dr("SlipStatusText"))) Then m_SlipStatusText = dr("SlipStatusText")
        origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

    End Sub

End Class
