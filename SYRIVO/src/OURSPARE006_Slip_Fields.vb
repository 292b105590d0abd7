' Holds one slip row's column values in private fields behind plain get/set properties, and fills
' them from a data reader. InitFields puts every field back to a blank default (empty string, 0 or
' False). LoadFromDataReader2 then copies the current reader row into the fields and appends one
' name/value entry per field to a list the caller owns, giving a record of the values as read.
' Nullable columns are skipped when null and keep whatever the field already held, so calling
' InitFields before each load is what keeps one row's values from leaking into the next.
Imports Common.CommonSpace

''' <summary>
''' Gains the members of Crud. This class only adds the fields, the properties, the reset and the
''' reader load.
''' </summary>
Public Class OURSPARE006_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' One private field per column, 29 in all. LoadFromDataReader2 records them in the list in
    ''' this same order, one entry each.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' The load tags this field's entry "OURSPARE006_ID", the property's name without a leading
    ''' underscore. Every other entry's tag likewise matches its property's exact name.
    ''' </summary>
    Private m_OURSPARE006_ID As Integer
    Private m_SlipNum As Integer
    Private m_SlipGuid As String
    Private m_EmailAddress As String
    Private m_OkToEmailSlip As Boolean
    Private m_PdfFilename As String
    Private m_EmailStatus As String
    Private m_Overrides As String
    Private m_IsActive As Boolean
    Private m_SlipStatus As String
    Private m_Year As Integer
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    Private m_Name As String
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    ''' <summary>
    ''' Decimal, so amounts read from the column keep exact decimal digits with no binary rounding.
    ''' InitFields resets it to 0D.
    ''' </summary>
    Private m_Payments As Decimal
    Private m_SIN As String
    Private m_RecType As String
    Private m_PartnershipID As String
    Private m_TextAtTop As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String

#Region "Public Properties"
    ''' <summary>
    ''' Each property below returns and stores its field directly, with no validation, trimming or
    ''' change tracking. Setting one does not touch the list that LoadFromDataReader2 fills.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Public Property OURSPARE006_ID() As Integer
        Get
            Return m_OURSPARE006_ID
        End Get
        Set(ByVal value As Integer)
            m_OURSPARE006_ID = value
        End Set
    End Property

    ''' <summary>
    ''' The name carries a leading underscore, unlike CompanyNumber and OURSPARE006_ID. The tag
    ''' recorded for this field in the list is "_SlipNum", so renaming the property would leave the
    ''' two names out of step.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal value As Integer)
            m_SlipNum = value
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

    Public Property _PdfFilename() As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal value As String)
            m_PdfFilename = value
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

    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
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

    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal value As String)
            m_SlipStatus = value
        End Set
    End Property

    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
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

    Public Property _LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal value As String)
            m_LastName = value
        End Set
    End Property

    Public Property _Initial() As String
        Get
            Return m_Initial
        End Get
        Set(ByVal value As String)
            m_Initial = value
        End Set
    End Property

    Public Property _Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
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

    Public Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal value As String)
            m_Prov = value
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

    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal value As String)
            m_Country = value
        End Set
    End Property

    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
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

    Public Property _RecType() As String
        Get
            Return m_RecType
        End Get
        Set(ByVal value As String)
            m_RecType = value
        End Set
    End Property

    Public Property _PartnershipID() As String
        Get
            Return m_PartnershipID
        End Get
        Set(ByVal value As String)
            m_PartnershipID = value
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

    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal value As String)
            m_Name1ToPrint = value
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

#End Region

#Region "Private/Friend Methods"
    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. Run it before each
    ''' LoadFromDataReader2 on a reused instance; otherwise null columns keep the previous row's
    ''' values.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_OURSPARE006_ID = 0
        ' Assigning Nothing to a value type gives its default value, so m_SlipNum becomes 0 here.
        m_SlipNum = Nothing
        m_SlipGuid = ""
        m_EmailAddress = ""
        ' Nothing for a Boolean is False, so the flag starts as not allowed until a row says
        ' otherwise.
        m_OkToEmailSlip = Nothing
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = Nothing
        m_SlipStatus = ""
        m_Year = Nothing
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        m_Name = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        ' Nothing for a Decimal is 0D, the same as the zero used for the ID field above.
        m_Payments = Nothing
        m_SIN = ""
        m_RecType = ""
        m_PartnershipID = ""
        m_TextAtTop = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
    End Sub

    ''' <summary>
    ''' The reader must already sit on a row, with Read having returned True. Each column is looked
    ''' up by name, so a renamed or missing column makes that lookup fail. The list's contents are
    ''' replaced by 29 entries that pair each loaded value with its property name.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means the list describes only this row. Appending alone would pile
        ' entries from earlier loads ahead of the new ones.
        origValues.Clear()

        ' For each nullable column, a DBNull skips the assignment and the field keeps its current
        ' value. For example, if Address2 is null and the object still held "Suite 4" from an
        ' earlier row, "Suite 4" stays and is recorded, unless InitFields ran first and made it
        ' "".
        If Not IsDBNull(dr.Item("CompanyNumber")) Then m_CompanyNumber = CType(dr.Item("CompanyNumber"), String)
        ' The entry is built right after the field is set, so it holds the value as loaded,
        ' including the kept value when the column was null.
        origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr.Item("OURSPARE006_ID")) Then m_OURSPARE006_ID = CType(dr.Item("OURSPARE006_ID"), Integer)
        origValues.Add(New ArrayInfoElement(m_OURSPARE006_ID, "OURSPARE006_ID"))
        ' SlipNum has no DBNull check. CType of DBNull to Integer throws InvalidCastException, so
        ' this column must hold a value in every row, and the list built so far is left partly
        ' filled.
        m_SlipNum = CType(dr.Item("SlipNum"), Integer)
        origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr.Item("SlipGuid")) Then m_SlipGuid = CType(dr.Item("SlipGuid"), String)
        origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr.Item("EmailAddress")) Then m_EmailAddress = CType(dr.Item("EmailAddress"), String)
        origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' No DBNull check here either. The OkToEmailSlip column must be non-null for the load to
        ' finish.
        m_OkToEmailSlip = CType(dr.Item("OkToEmailSlip"), Boolean)
        origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr.Item("PdfFilename")) Then m_PdfFilename = CType(dr.Item("PdfFilename"), String)
        origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr.Item("EmailStatus")) Then m_EmailStatus = CType(dr.Item("EmailStatus"), String)
        origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        If Not IsDBNull(dr.Item("Overrides")) Then m_Overrides = CType(dr.Item("Overrides"), String)
        origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
        ' IsActive is also converted without a null check. A null value stops the load at this
        ' point with an InvalidCastException.
        m_IsActive = CType(dr.Item("IsActive"), Boolean)
        origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr.Item("SlipStatus")) Then m_SlipStatus = CType(dr.Item("SlipStatus"), String)
        origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        ' Year must be present as well. Its value goes straight into an Integer, with no null
        ' check.
        m_Year = CType(dr.Item("Year"), Integer)
        origValues.Add(New ArrayInfoElement(m_Year, "_Year"))
        If Not IsDBNull(dr.Item("FirstName")) Then m_FirstName = CType(dr.Item("FirstName"), String)
        origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))
        If Not IsDBNull(dr.Item("LastName")) Then m_LastName = CType(dr.Item("LastName"), String)
        origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))
        If Not IsDBNull(dr.Item("Initial")) Then m_Initial = CType(dr.Item("Initial"), String)
        origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))
        If Not IsDBNull(dr.Item("Name")) Then m_Name = CType(dr.Item("Name"), String)
        origValues.Add(New ArrayInfoElement(m_Name, "_Name"))
        If Not IsDBNull(dr.Item("Address1")) Then m_Address1 = CType(dr.Item("Address1"), String)
        origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr.Item("Address2")) Then m_Address2 = CType(dr.Item("Address2"), String)
        origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr.Item("City")) Then m_City = CType(dr.Item("City"), String)
        origValues.Add(New ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr.Item("Prov")) Then m_Prov = CType(dr.Item("Prov"), String)
        origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr.Item("Postal")) Then m_Postal = CType(dr.Item("Postal"), String)
        origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr.Item("Country")) Then m_Country = CType(dr.Item("Country"), String)
        origValues.Add(New ArrayInfoElement(m_Country, "_Country"))
        ' Payments is converted straight to Decimal. It is the last column that must be non-null
        ' for the load to get past this point.
        m_Payments = CType(dr.Item("Payments"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Payments, "_Payments"))
        ' The SIN and the remaining text columns follow the same rule as the other nullable ones:
        ' a null keeps the current field value rather than setting "".
        If Not IsDBNull(dr.Item("SIN")) Then m_SIN = CType(dr.Item("SIN"), String)
        origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))
        If Not IsDBNull(dr.Item("RecType")) Then m_RecType = CType(dr.Item("RecType"), String)
        origValues.Add(New ArrayInfoElement(m_RecType, "_RecType"))
        If Not IsDBNull(dr.Item("PartnershipID")) Then m_PartnershipID = CType(dr.Item("PartnershipID"), String)
        origValues.Add(New ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
        If Not IsDBNull(dr.Item("TextAtTop")) Then m_TextAtTop = CType(dr.Item("TextAtTop"), String)
        origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        If Not IsDBNull(dr.Item("Name1ToPrint")) Then m_Name1ToPrint = CType(dr.Item("Name1ToPrint"), String)
        origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr.Item("SlipStatusText")) Then m_SlipStatusText = CType(dr.Item("SlipStatusText"), String)
        ' This is the 29th and last entry. The list now has one entry per field, in field order,
        ' each tagged with its property's exact name.
        origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
    End Sub

#End Region


End Class
