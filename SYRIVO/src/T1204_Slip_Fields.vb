''' <summary>
''' Holds one slip row as typed backing fields behind public properties, and fills them from a data
''' reader while recording each loaded value in a list the caller supplies. InitFields resets all 37
''' fields to blank defaults, and LoadFromDataReader2 then overwrites them from the reader's current
''' row. Where a nullable column is DBNull, the load leaves the field untouched, so calling
''' InitFields first is what makes a NULL read as "" rather than an earlier value. Each load empties
''' the caller's list, then appends one value/name pair per property in declaration order, so the
''' list matches the object's state right after the load.
''' </summary>
Public Class T1204_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' Property bodies only read or write their backing field, with no checks, so a caller can
    ''' store Nothing in a string property; InitFields and LoadFromDataReader2 are the only places
    ''' in this class that overwrite fields on their own.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Private m_CompanyNumber As String
    Public Property T1204_ID() As Integer
        Get
            Return m_T1204_ID
        End Get
        Set(ByVal Value As Integer)
            m_T1204_ID = Value
        End Set
    End Property
    Private m_T1204_ID As Integer
    ''' <summary>
    ''' _SlipNum, _IsActive, _Year, _ServicePayments, _MixedPayments, _OkToEmailSlip and _IsSelected
    ''' are the seven properties whose columns LoadFromDataReader2 reads without a DBNull check, so
    ''' those columns must hold a value in every row loaded.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
    End Property
    Private m_SlipNum As Integer
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Private m_Overrides As String
    ''' <summary>
    ''' The Nothing that InitFields assigns to this Boolean field gives False, the Boolean default,
    ''' so a reset record reads as inactive until a row is loaded.
    ''' </summary>
    Public Property _IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
    End Property
    Private m_IsActive As Boolean
    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property
    Private m_SlipStatus As String
    Public Property _Name1() As String
        Get
            Return m_Name1
        End Get
        Set(ByVal Value As String)
            m_Name1 = Value
        End Set
    End Property
    Private m_Name1 As String
    Public Property _Name2() As String
        Get
            Return m_Name2
        End Get
        Set(ByVal Value As String)
            m_Name2 = Value
        End Set
    End Property
    Private m_Name2 As String
    Public Property _Address1() As String
        Get
            Return m_Address1
        End Get
        Set(ByVal Value As String)
            m_Address1 = Value
        End Set
    End Property
    Private m_Address1 As String
    Public Property _Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal Value As String)
            m_Address2 = Value
        End Set
    End Property
    Private m_Address2 As String
    Public Property _City() As String
        Get
            Return m_City
        End Get
        Set(ByVal Value As String)
            m_City = Value
        End Set
    End Property
    Private m_City As String
    Public Property _Postal() As String
        Get
            Return m_Postal
        End Get
        Set(ByVal Value As String)
            m_Postal = Value
        End Set
    End Property
    Private m_Postal As String
    Public Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal Value As String)
            m_Prov = Value
        End Set
    End Property
    Private m_Prov As String
    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property
    Private m_Country As String
    ''' <summary>
    ''' Integer field, so the reader value is narrowed on assignment; a column value outside the
    ''' Integer range makes that conversion throw OverflowException.
    ''' </summary>
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    Private m_Year As Integer
    Public Property _RecType() As String
        Get
            Return m_RecType
        End Get
        Set(ByVal Value As String)
            m_RecType = Value
        End Set
    End Property
    Private m_RecType As String
    ''' <summary>
    ''' The Nothing that InitFields assigns to this Decimal field yields 0D, so a reset record
    ''' reports an amount of zero rather than a missing one.
    ''' </summary>
    Public Property _ServicePayments() As Decimal
        Get
            Return m_ServicePayments
        End Get
        Set(ByVal Value As Decimal)
            m_ServicePayments = Value
        End Set
    End Property
    Private m_ServicePayments As Decimal
    Public Property _MixedPayments() As Decimal
        Get
            Return m_MixedPayments
        End Get
        Set(ByVal Value As Decimal)
            m_MixedPayments = Value
        End Set
    End Property
    Private m_MixedPayments As Decimal
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property
    Private m_SIN As String
    Public Property _BN() As String
        Get
            Return m_BN
        End Get
        Set(ByVal Value As String)
            m_BN = Value
        End Set
    End Property
    Private m_BN As String
    Public Property _PartnershipID() As String
        Get
            Return m_PartnershipID
        End Get
        Set(ByVal Value As String)
            m_PartnershipID = Value
        End Set
    End Property
    Private m_PartnershipID As String
    Public Property _LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal Value As String)
            m_LastName = Value
        End Set
    End Property
    Private m_LastName As String
    Public Property _FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal Value As String)
            m_FirstName = Value
        End Set
    End Property
    Private m_FirstName As String
    Public Property _Initial() As String
        Get
            Return m_Initial
        End Get
        Set(ByVal Value As String)
            m_Initial = Value
        End Set
    End Property
    Private m_Initial As String
    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property
    Private m_Name1ToPrint As String
    Public Property _Name2ToPrint() As String
        Get
            Return m_Name2ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name2ToPrint = Value
        End Set
    End Property
    Private m_Name2ToPrint As String
    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property
    Private m_SlipStatusText As String
    Public Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
    End Property
    Private m_TextAtTop As String
    Public Property _SoleLastName() As String
        Get
            Return m_SoleLastName
        End Get
        Set(ByVal Value As String)
            m_SoleLastName = Value
        End Set
    End Property
    Private m_SoleLastName As String
    Public Property _SoleFirstName() As String
        Get
            Return m_SoleFirstName
        End Get
        Set(ByVal Value As String)
            m_SoleFirstName = Value
        End Set
    End Property
    Private m_SoleFirstName As String
    Public Property _SoleInitial() As String
        Get
            Return m_SoleInitial
        End Get
        Set(ByVal Value As String)
            m_SoleInitial = Value
        End Set
    End Property
    Private m_SoleInitial As String
    ''' <summary>
    ''' Kept as a String rather than a Guid, so whatever text the SlipGuid column holds is stored
    ''' without parsing or format checks.
    ''' </summary>
    Public Property _SlipGuid() As String
        Get
            Return m_SlipGuid
        End Get
        Set(ByVal Value As String)
            m_SlipGuid = Value
        End Set
    End Property
    Private m_SlipGuid As String
    Public Property _PdfFilename() As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal Value As String)
            m_PdfFilename = Value
        End Set
    End Property
    Private m_PdfFilename As String
    Public Property _EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
    End Property
    Private m_EmailAddress As String
    ''' <summary>
    ''' Read unguarded like _IsActive, so unlike the guarded text fields a load can never leave this
    ''' flag at its earlier value; it either takes the row's value or the load throws.
    ''' </summary>
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
    End Property
    Private m_OkToEmailSlip As Boolean
    Public Property _EmailStatus() As String
        Get
            Return m_EmailStatus
        End Get
        Set(ByVal Value As String)
            m_EmailStatus = Value
        End Set
    End Property
    Private m_EmailStatus As String
    ''' <summary>
    ''' Filled from an IsSelected column like every other property, so whatever query feeds
    ''' LoadFromDataReader2 must return that column as well.
    ''' </summary>
    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property
    Private m_IsSelected As Boolean

    ''' <summary>
    ''' Sets each backing field to a blank default so that a later LoadFromDataReader2 starts from
    ''' known values: strings become "" and Integers 0, and the Booleans and Decimals get Nothing,
    ''' which VB turns into False and 0D.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_T1204_ID = 0
        m_SlipNum = 0
        m_Overrides = ""
        m_IsActive = Nothing
        m_SlipStatus = ""
        m_Name1 = ""
        m_Name2 = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Postal = ""
        m_Prov = ""
        m_Country = ""
        m_Year = 0
        m_RecType = ""
        m_ServicePayments = Nothing
        m_MixedPayments = Nothing
        m_SIN = ""
        m_BN = ""
        m_PartnershipID = ""
        m_LastName = ""
        m_FirstName = ""
        m_Initial = ""
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_SlipStatusText = ""
        m_TextAtTop = ""
        m_SoleLastName = ""
        m_SoleFirstName = ""
        m_SoleInitial = ""
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = Nothing
        m_EmailStatus = ""
        m_IsSelected = Nothing
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into the fields and rebuilds origValues with one entry per
    ''' property. Each entry pairs the stored value with the property's name: CompanyNumber and
    ''' T1204_ID carry no underscore, and all the others keep the leading underscore of their
    ''' property names. The reader must already be on a row, and every column named below must exist
    ''' in it.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As System.Collections.ArrayList)
        ' Clearing first makes the list describe only this load; otherwise a second load into the
        ' same list would leave two entries per property. Passing Nothing for origValues throws
        ' here, before any field changes.
        origValues.Clear()

        ' dr!CompanyNumber is VB shorthand for dr("CompanyNumber"). On DBNull the field keeps its
        ' prior value: "" after InitFields, Nothing on a new object that never had InitFields
        ' called, or the previous row's value on a reused object.
        If Not IsDBNull(dr!CompanyNumber) Then
            m_CompanyNumber = dr!CompanyNumber
        End If
        ' The entry is added after the null check, so it records what the field actually holds.
        ' For example, a NULL CompanyNumber after InitFields produces the pair "" and
        ' "CompanyNumber", not DBNull.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr!T1204_ID) Then
            m_T1204_ID = dr!T1204_ID
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T1204_ID, "T1204_ID"))
        ' No DBNull guard here. A NULL SlipNum cannot convert to Integer, so the assignment throws
        ' InvalidCastException and the method exits with origValues holding only the two entries
        ' added above.
        m_SlipNum = dr!SlipNum
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr!Overrides) Then
            m_Overrides = dr!Overrides
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        ' Read unguarded like SlipNum. A non-null value goes through VB's Boolean conversion, so a
        ' numeric 1 would become True.
        m_IsActive = dr!IsActive
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr!SlipStatus) Then
            m_SlipStatus = dr!SlipStatus
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If Not IsDBNull(dr!Name1) Then
            m_Name1 = dr!Name1
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))
        If Not IsDBNull(dr!Name2) Then
            m_Name2 = dr!Name2
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))
        If Not IsDBNull(dr!Address1) Then
            m_Address1 = dr!Address1
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr!Address2) Then
            m_Address2 = dr!Address2
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr!City) Then
            m_City = dr!City
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr!Postal) Then
            m_Postal = dr!Postal
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr!Prov) Then
            m_Prov = dr!Prov
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr!Country) Then
            m_Country = dr!Country
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))
        ' Read unguarded. A NULL Year throws after fourteen entries are already in origValues, and
        ' the later fields still hold their earlier values.
        m_Year = dr!Year
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))
        If Not IsDBNull(dr!RecType) Then
            m_RecType = dr!RecType
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
        ' Both payment columns are read unguarded, so unlike the text columns a NULL amount is not
        ' kept as the 0D default; the assignment throws instead.
        m_ServicePayments = dr!ServicePayments
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ServicePayments, "_ServicePayments"))
        m_MixedPayments = dr!MixedPayments
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_MixedPayments, "_MixedPayments"))
        If Not IsDBNull(dr!SIN) Then
            m_SIN = dr!SIN
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
        If Not IsDBNull(dr!BN) Then
            m_BN = dr!BN
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_BN, "_BN"))
        If Not IsDBNull(dr!PartnershipID) Then
            m_PartnershipID = dr!PartnershipID
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
        If Not IsDBNull(dr!LastName) Then
            m_LastName = dr!LastName
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
        If Not IsDBNull(dr!FirstName) Then
            m_FirstName = dr!FirstName
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
        If Not IsDBNull(dr!Initial) Then
            m_Initial = dr!Initial
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
        If Not IsDBNull(dr!Name1ToPrint) Then
            m_Name1ToPrint = dr!Name1ToPrint
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr!Name2ToPrint) Then
            m_Name2ToPrint = dr!Name2ToPrint
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))
        If Not IsDBNull(dr!SlipStatusText) Then
            m_SlipStatusText = dr!SlipStatusText
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        If Not IsDBNull(dr!TextAtTop) Then
            m_TextAtTop = dr!TextAtTop
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        If Not IsDBNull(dr!SoleLastName) Then
            m_SoleLastName = dr!SoleLastName
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SoleLastName, "_SoleLastName"))
        If Not IsDBNull(dr!SoleFirstName) Then
            m_SoleFirstName = dr!SoleFirstName
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SoleFirstName, "_SoleFirstName"))
        If Not IsDBNull(dr!SoleInitial) Then
            m_SoleInitial = dr!SoleInitial
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SoleInitial, "_SoleInitial"))
        If Not IsDBNull(dr!SlipGuid) Then
            m_SlipGuid = dr!SlipGuid
        End If
        ' SlipGuid, PdfFilename and EmailAddress follow the guarded pattern, so after InitFields a
        ' NULL in any of them leaves the field as "".
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr!PdfFilename) Then
            m_PdfFilename = dr!PdfFilename
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr!EmailAddress) Then
            m_EmailAddress = dr!EmailAddress
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' Unguarded. If this throws, the fields up to _EmailAddress already hold this row while
        ' _OkToEmailSlip, _EmailStatus and _IsSelected keep earlier values, leaving a mixed
        ' record.
        m_OkToEmailSlip = dr!OkToEmailSlip
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr!EmailStatus) Then
            m_EmailStatus = dr!EmailStatus
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        ' Last unguarded read. Once it and the Add below succeed, origValues holds exactly 37
        ' entries in property declaration order, matching the fields one for one.
        m_IsSelected = dr!IsSelected
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

    End Sub
End Class
