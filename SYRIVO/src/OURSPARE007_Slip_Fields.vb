' Holds one slip row as 29 private fields, each exposed through a plain get/set property, on a
' class that inherits Crud. InitFields resets every field to a blank value. LoadFromDataReader2
' copies the current row of an IDataReader into the fields and rebuilds a caller-supplied list of
' value/name pairs, one per field, in declaration order. A column that is DBNull leaves its field
' untouched. That means a reused instance keeps the previous row's value unless InitFields is
' called before loading.
Option Strict Off
Option Explicit On

Imports Common
Imports Common.CommonSpace


Public Class OURSPARE007_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' The two methods below write these fields directly, so they bypass the property setters.
    ''' Strings start out as Nothing until InitFields runs, and the numeric and Boolean fields start
    ''' at their type defaults.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_OURSPARE007_ID As Integer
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
    Private m_Payments As Decimal
    Private m_SIN As String
    Private m_RecType As String
    Private m_PartnershipID As String
    Private m_TextAtTop As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String

    ' Property for CompanyNumber
    Public Property CompanyNumber() As String
        Get
            Return Me.m_CompanyNumber
        End Get
        Set(value As String)
            ' The setters do no checking, so assigning Nothing through a property undoes the
            ' empty-string baseline that InitFields sets.
            Me.m_CompanyNumber = value
        End Set
    End Property

    ' Property for OURSPARE007_ID
    Public Property OURSPARE007_ID() As Integer
        Get
            Return Me.m_OURSPARE007_ID
        End Get
        Set(value As Integer)
            Me.m_OURSPARE007_ID = value
        End Set
    End Property

    ' Property for SlipNum
    Public Property _SlipNum() As Integer
        Get
            ' From this property on, every public name carries a leading underscore and its field
            ' does not. LoadFromDataReader2 records values under these underscored property names,
            ' so a rename here must be matched in that string.
            Return Me.m_SlipNum
        End Get
        Set(value As Integer)
            Me.m_SlipNum = value
        End Set
    End Property

    ' Property for SlipGuid
    Public Property _SlipGuid() As String
        Get
            Return Me.m_SlipGuid
        End Get
        Set(value As String)
            Me.m_SlipGuid = value
        End Set
    End Property

    ' Property for EmailAddress
    Public Property _EmailAddress() As String
        Get
            Return Me.m_EmailAddress
        End Get
        Set(value As String)
            Me.m_EmailAddress = value
        End Set
    End Property

    ' Property for OkToEmailSlip
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return Me.m_OkToEmailSlip
        End Get
        Set(value As Boolean)
            Me.m_OkToEmailSlip = value
        End Set
    End Property

    ' Property for PdfFilename
    Public Property _PdfFilename() As String
        Get
            Return Me.m_PdfFilename
        End Get
        Set(value As String)
            Me.m_PdfFilename = value
        End Set
    End Property

    ' Property for EmailStatus
    Public Property _EmailStatus() As String
        Get
            Return Me.m_EmailStatus
        End Get
        Set(value As String)
            Me.m_EmailStatus = value
        End Set
    End Property

    ' Property for Overrides
    Public Property _Overrides() As String
        Get
            Return Me.m_Overrides
        End Get
        Set(value As String)
            Me.m_Overrides = value
        End Set
    End Property

    ' Property for IsActive
    Public Property _IsActive() As Boolean
        Get
            Return Me.m_IsActive
        End Get
        Set(value As Boolean)
            Me.m_IsActive = value
        End Set
    End Property

    ' Property for SlipStatus
    Public Property _SlipStatus() As String
        Get
            Return Me.m_SlipStatus
        End Get
        Set(value As String)
            Me.m_SlipStatus = value
        End Set
    End Property

    ' Property for Year
    Public Property _Year() As Integer
        Get
            Return Me.m_Year
        End Get
        Set(value As Integer)
            Me.m_Year = value
        End Set
    End Property

    ' Property for FirstName
    Public Property _FirstName() As String
        Get
            Return Me.m_FirstName
        End Get
        Set(value As String)
            Me.m_FirstName = value
        End Set
    End Property

    ' Property for LastName
    Public Property _LastName() As String
        Get
            Return Me.m_LastName
        End Get
        Set(value As String)
            Me.m_LastName = value
        End Set
    End Property

    ' Property for Initial
    Public Property _Initial() As String
        Get
            Return Me.m_Initial
        End Get
        Set(value As String)
            Me.m_Initial = value
        End Set
    End Property

    ' Property for Name
    Public Property _Name() As String
        Get
            Return Me.m_Name
        End Get
        Set(value As String)
            Me.m_Name = value
        End Set
    End Property

    ' Property for Address1
    Public Property _Address1() As String
        Get
            Return Me.m_Address1
        End Get
        Set(value As String)
            Me.m_Address1 = value
        End Set
    End Property

    ' Property for Address2
    Public Property _Address2() As String
        Get
            Return Me.m_Address2
        End Get
        Set(value As String)
            Me.m_Address2 = value
        End Set
    End Property

    ' Property for City
    Public Property _City() As String
        Get
            Return Me.m_City
        End Get
        Set(value As String)
            Me.m_City = value
        End Set
    End Property

    ' Property for Prov
    Public Property _Prov() As String
        Get
            Return Me.m_Prov
        End Get
        Set(value As String)
            Me.m_Prov = value
        End Set
    End Property

    ' Property for Postal
    Public Property _Postal() As String
        Get
            Return Me.m_Postal
        End Get
        Set(value As String)
            Me.m_Postal = value
        End Set
    End Property

    ' Property for Country
    Public Property _Country() As String
        Get
            Return Me.m_Country
        End Get
        Set(value As String)
            Me.m_Country = value
        End Set
    End Property

    ' Property for Payments
    Public Property _Payments() As Decimal
        Get
            Return Me.m_Payments
        End Get
        Set(value As Decimal)
            Me.m_Payments = value
        End Set
    End Property

    ' Property for SIN
    Public Property _SIN() As String
        Get
            Return Me.m_SIN
        End Get
        Set(value As String)
            Me.m_SIN = value
        End Set
    End Property

    ' Property for RecType
    Public Property _RecType() As String
        Get
            Return Me.m_RecType
        End Get
        Set(value As String)
            Me.m_RecType = value
        End Set
    End Property

    ' Property for PartnershipID
    Public Property _PartnershipID() As String
        Get
            Return Me.m_PartnershipID
        End Get
        Set(value As String)
            Me.m_PartnershipID = value
        End Set
    End Property

    ' Property for TextAtTop
    Public Property _TextAtTop() As String
        Get
            Return Me.m_TextAtTop
        End Get
        Set(value As String)
            Me.m_TextAtTop = value
        End Set
    End Property

    ' Property for Name1ToPrint
    Public Property _Name1ToPrint() As String
        Get
            Return Me.m_Name1ToPrint
        End Get
        Set(value As String)
            Me.m_Name1ToPrint = value
        End Set
    End Property

    ' Property for SlipStatusText
    Public Property _SlipStatusText() As String
        Get
            Return Me.m_SlipStatusText
        End Get
        Set(value As String)
            Me.m_SlipStatusText = value
        End Set
    End Property

    ''' <summary>
    ''' Sets every field to an empty string, zero or False.
    ''' </summary>
    Friend Sub InitFields()
        ' This reset is the value that a DBNull column falls back to in LoadFromDataReader2.
        ' Without it, a nullable column keeps whatever an earlier load or assignment left behind.
        Me.m_CompanyNumber = ""
        Me.m_OURSPARE007_ID = 0
        Me.m_SlipNum = 0
        Me.m_SlipGuid = ""
        Me.m_EmailAddress = ""
        Me.m_OkToEmailSlip = False
        Me.m_PdfFilename = ""
        Me.m_EmailStatus = ""
        Me.m_Overrides = ""
        Me.m_IsActive = False
        Me.m_SlipStatus = ""
        Me.m_Year = 0
        Me.m_FirstName = ""
        Me.m_LastName = ""
        Me.m_Initial = ""
        Me.m_Name = ""
        Me.m_Address1 = ""
        Me.m_Address2 = ""
        Me.m_City = ""
        Me.m_Prov = ""
        Me.m_Postal = ""
        Me.m_Country = ""
        Me.m_Payments = 0
        Me.m_SIN = ""
        Me.m_RecType = ""
        Me.m_PartnershipID = ""
        Me.m_TextAtTop = ""
        Me.m_Name1ToPrint = ""
        Me.m_SlipStatusText = ""
    End Sub

    ''' <summary>
    ''' Reads only the row the reader is already on, since it never calls dr.Read, so the caller
    ''' must advance the reader first. origValues must not be Nothing. If a cast or lookup throws
    ''' partway, the fields and the list are left holding only the columns handled so far.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Emptying the list first means it describes only this row. After a full run it holds
        ' exactly 29 entries, one per field, in declaration order.
        origValues.Clear()

        ' In this guarded pattern a DBNull column skips the assignment and leaves the field as it
        ' was. For example, after InitFields a NULL CompanyNumber stays "".
        If Not IsDBNull(dr("CompanyNumber")) Then
            Me.m_CompanyNumber = CType(dr("CompanyNumber"), String)
        End If
        ' The pair is added after the If, so every field is recorded whether or not its column was
        ' null. The name is the property name (no underscore for the first two fields), not the
        ' column name.
        origValues.Add(New ArrayInfoElement(Me.m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr("OURSPARE007_ID")) Then
            Me.m_OURSPARE007_ID = CType(dr("OURSPARE007_ID"), Integer)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_OURSPARE007_ID, "OURSPARE007_ID"))
        ' SlipNum is read without a DBNull check, as are OkToEmailSlip, IsActive, Year and
        ' Payments. A NULL in any of these makes CType throw InvalidCastException, so those
        ' columns must always hold a value.
        Me.m_SlipNum = CType(dr("SlipNum"), Integer)
        origValues.Add(New ArrayInfoElement(Me.m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr("SlipGuid")) Then
            Me.m_SlipGuid = CType(dr("SlipGuid"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr("EmailAddress")) Then
            Me.m_EmailAddress = CType(dr("EmailAddress"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_EmailAddress, "_EmailAddress"))
        ' With Option Strict Off, CType on an Object converts through the runtime's Boolean rules,
        ' so a numeric column value of 1 becomes True and 0 becomes False.
        Me.m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        origValues.Add(New ArrayInfoElement(Me.m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr("PdfFilename")) Then
            Me.m_PdfFilename = CType(dr("PdfFilename"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr("EmailStatus")) Then
            Me.m_EmailStatus = CType(dr("EmailStatus"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_EmailStatus, "_EmailStatus"))
        If Not IsDBNull(dr("Overrides")) Then
            Me.m_Overrides = CType(dr("Overrides"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Overrides, "_Overrides"))
        ' This is the same unguarded Boolean conversion as OkToEmailSlip, and a NULL IsActive
        ' throws here.
        Me.m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New ArrayInfoElement(Me.m_IsActive, "_IsActive"))
        If Not IsDBNull(dr("SlipStatus")) Then
            Me.m_SlipStatus = CType(dr("SlipStatus"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_SlipStatus, "_SlipStatus"))
        ' Year is unguarded, like SlipNum. A numeric value that is not an Integer, such as a
        ' Decimal 2023.0, is converted to 2023.
        Me.m_Year = CType(dr("Year"), Integer)
        origValues.Add(New ArrayInfoElement(Me.m_Year, "_Year"))
        If Not IsDBNull(dr("FirstName")) Then
            Me.m_FirstName = CType(dr("FirstName"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_FirstName, "_FirstName"))
        If Not IsDBNull(dr("LastName")) Then
            Me.m_LastName = CType(dr("LastName"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_LastName, "_LastName"))
        If Not IsDBNull(dr("Initial")) Then
            Me.m_Initial = CType(dr("Initial"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Initial, "_Initial"))
        ' m_Name is read from its own column, separate from FirstName, LastName and Initial.
        ' Nothing here combines those parts into it.
        If Not IsDBNull(dr("Name")) Then
            Me.m_Name = CType(dr("Name"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Name, "_Name"))
        If Not IsDBNull(dr("Address1")) Then
            Me.m_Address1 = CType(dr("Address1"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Address1, "_Address1"))
        If Not IsDBNull(dr("Address2")) Then
            Me.m_Address2 = CType(dr("Address2"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Address2, "_Address2"))
        If Not IsDBNull(dr("City")) Then
            Me.m_City = CType(dr("City"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_City, "_City"))
        If Not IsDBNull(dr("Prov")) Then
            Me.m_Prov = CType(dr("Prov"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Prov, "_Prov"))
        If Not IsDBNull(dr("Postal")) Then
            Me.m_Postal = CType(dr("Postal"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Postal, "_Postal"))
        If Not IsDBNull(dr("Country")) Then
            Me.m_Country = CType(dr("Country"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Country, "_Country"))
        ' Payments is unguarded. A column returned as Double, such as 12.5, is converted to the
        ' Decimal 12.5.
        Me.m_Payments = CType(dr("Payments"), Decimal)
        origValues.Add(New ArrayInfoElement(Me.m_Payments, "_Payments"))
        ' Like every other text column, SIN is copied unchanged. No trimming or format check is
        ' applied.
        If Not IsDBNull(dr("SIN")) Then
            Me.m_SIN = CType(dr("SIN"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_SIN, "_SIN"))
        If Not IsDBNull(dr("RecType")) Then
            Me.m_RecType = CType(dr("RecType"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_RecType, "_RecType"))
        If Not IsDBNull(dr("PartnershipID")) Then
            Me.m_PartnershipID = CType(dr("PartnershipID"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_PartnershipID, "_PartnershipID"))
        If Not IsDBNull(dr("TextAtTop")) Then
            Me.m_TextAtTop = CType(dr("TextAtTop"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_TextAtTop, "_TextAtTop"))
        If Not IsDBNull(dr("Name1ToPrint")) Then
            Me.m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        End If
        origValues.Add(New ArrayInfoElement(Me.m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr("SlipStatusText")) Then
            Me.m_SlipStatusText = CType(dr("SlipStatusText"), String)
        End If
        ' This is the last pair. The list order matches the field declarations, so code reading
        ' origValues by position depends on this order being kept.
        origValues.Add(New ArrayInfoElement(Me.m_SlipStatusText, "_SlipStatusText"))
    End Sub

End Class
