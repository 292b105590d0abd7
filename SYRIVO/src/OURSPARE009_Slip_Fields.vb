''' <summary>
''' Holds one slip record's column values as private fields behind plain get/set properties, and
''' fills them from the current row of an IDataReader. InitFields resets every field to an empty
''' string, zero or False. LoadFromDataReader2 then overwrites each field from its column and
''' appends one ArrayInfoElement per field to a caller-supplied list, giving a snapshot of the
''' values as loaded. Calling InitFields before each load matters because a null column leaves its
''' field unchanged, so without the reset a value from an earlier row would survive. Property names
''' carry a leading underscore except CompanyNumber and OURSPARE009_ID, and the snapshot entries are
''' tagged with these property names rather than the column names.
''' </summary>
Public Class OURSPARE009_Slip_Fields
Inherits Crud

''' <summary>
''' Like every String field here, this starts as Nothing until InitFields or a load assigns it.
''' </summary>
Private m_CompanyNumber As String
''' <summary>
''' This property and OURSPARE009_ID have no leading underscore, and LoadFromDataReader2 tags their
''' snapshot entries with these same unprefixed names.
''' </summary>
Public Property CompanyNumber() As String
    Get
        Return m_CompanyNumber
    End Get
    Set(ByVal Value As String)
        m_CompanyNumber = Value
    End Set
End Property

Private m_OURSPARE009_ID As Int32
Public Property OURSPARE009_ID() As Int32
    Get
        Return m_OURSPARE009_ID
    End Get
    Set(ByVal Value As Int32)
        m_OURSPARE009_ID = Value
    End Set
End Property

Private m_SlipNum As Int32
''' <summary>
''' The property name adds an underscore to the column name SlipNum. The snapshot entry uses this
''' underscored name, so code matching entries to properties must use it, not the column name.
''' </summary>
Public Property _SlipNum() As Int32
    Get
        Return m_SlipNum
    End Get
    Set(ByVal Value As Int32)
        m_SlipNum = Value
    End Set
End Property

Private m_SlipGuid As String
Public Property _SlipGuid() As String
    Get
        Return m_SlipGuid
    End Get
    Set(ByVal Value As String)
        m_SlipGuid = Value
    End Set
End Property

Private m_EmailAddress As String
Public Property _EmailAddress() As String
    Get
        Return m_EmailAddress
    End Get
    Set(ByVal Value As String)
        m_EmailAddress = Value
    End Set
End Property

Private m_OkToEmailSlip As Boolean
Public Property _OkToEmailSlip() As Boolean
    Get
        Return m_OkToEmailSlip
    End Get
    Set(ByVal Value As Boolean)
        m_OkToEmailSlip = Value
    End Set
End Property

Private m_PdfFilename As String
Public Property _PdfFilename() As String
    Get
        Return m_PdfFilename
    End Get
    Set(ByVal Value As String)
        m_PdfFilename = Value
    End Set
End Property

Private m_EmailStatus As String
Public Property _EmailStatus() As String
    Get
        Return m_EmailStatus
    End Get
    Set(ByVal Value As String)
        m_EmailStatus = Value
    End Set
End Property

Private m_Overrides As String
Public Property _Overrides() As String
    Get
        Return m_Overrides
    End Get
    Set(ByVal Value As String)
        m_Overrides = Value
    End Set
End Property

Private m_IsActive As Boolean
Public Property _IsActive() As Boolean
    Get
        Return m_IsActive
    End Get
    Set(ByVal Value As Boolean)
        m_IsActive = Value
    End Set
End Property

Private m_SlipStatus As String
Public Property _SlipStatus() As String
    Get
        Return m_SlipStatus
    End Get
    Set(ByVal Value As String)
        m_SlipStatus = Value
    End Set
End Property

Private m_Year As Int32
Public Property _Year() As Int32
    Get
        Return m_Year
    End Get
    Set(ByVal Value As Int32)
        m_Year = Value
    End Set
End Property

Private m_FirstName As String
Public Property _FirstName() As String
    Get
        Return m_FirstName
    End Get
    Set(ByVal Value As String)
        m_FirstName = Value
    End Set
End Property

Private m_LastName As String
Public Property _LastName() As String
    Get
        Return m_LastName
    End Get
    Set(ByVal Value As String)
        m_LastName = Value
    End Set
End Property

Private m_Initial As String
Public Property _Initial() As String
    Get
        Return m_Initial
    End Get
    Set(ByVal Value As String)
        m_Initial = Value
    End Set
End Property

Private m_Name As String
Public Property _Name() As String
    Get
        Return m_Name
    End Get
    Set(ByVal Value As String)
        m_Name = Value
    End Set
End Property

Private m_Address1 As String
Public Property _Address1() As String
    Get
        Return m_Address1
    End Get
    Set(ByVal Value As String)
        m_Address1 = Value
    End Set
End Property

Private m_Address2 As String
Public Property _Address2() As String
    Get
        Return m_Address2
    End Get
    Set(ByVal Value As String)
        m_Address2 = Value
    End Set
End Property

Private m_City As String
Public Property _City() As String
    Get
        Return m_City
    End Get
    Set(ByVal Value As String)
        m_City = Value
    End Set
End Property

Private m_Prov As String
Public Property _Prov() As String
    Get
        Return m_Prov
    End Get
    Set(ByVal Value As String)
        m_Prov = Value
    End Set
End Property

Private m_Postal As String
Public Property _Postal() As String
    Get
        Return m_Postal
    End Get
    Set(ByVal Value As String)
        m_Postal = Value
    End Set
End Property

Private m_Country As String
Public Property _Country() As String
    Get
        Return m_Country
    End Get
    Set(ByVal Value As String)
        m_Country = Value
    End Set
End Property

''' <summary>
''' Decimal keeps the amount exact, with none of the binary rounding a Double would introduce.
''' </summary>
Private m_Payments As Decimal
Public Property _Payments() As Decimal
    Get
        Return m_Payments
    End Get
    Set(ByVal Value As Decimal)
        m_Payments = Value
    End Set
End Property

Private m_SIN As String
Public Property _SIN() As String
    Get
        Return m_SIN
    End Get
    Set(ByVal Value As String)
        m_SIN = Value
    End Set
End Property

Private m_RecType As String
Public Property _RecType() As String
    Get
        Return m_RecType
    End Get
    Set(ByVal Value As String)
        m_RecType = Value
    End Set
End Property

Private m_PartnershipID As String
Public Property _PartnershipID() As String
    Get
        Return m_PartnershipID
    End Get
    Set(ByVal Value As String)
        m_PartnershipID = Value
    End Set
End Property

Private m_TextAtTop As String
Public Property _TextAtTop() As String
    Get
        Return m_TextAtTop
    End Get
    Set(ByVal Value As String)
        m_TextAtTop = Value
    End Set
End Property

Private m_Name1ToPrint As String
Public Property _Name1ToPrint() As String
    Get
        Return m_Name1ToPrint
    End Get
    Set(ByVal Value As String)
        m_Name1ToPrint = Value
    End Set
End Property

Private m_SlipStatusText As String
Public Property _SlipStatusText() As String
    Get
        Return m_SlipStatusText
    End Get
    Set(ByVal Value As String)
        m_SlipStatusText = Value
    End Set
End Property

''' <summary>
''' Resets each of the 29 fields to its empty value: strings to "", numbers to 0 and flags to False.
''' LoadFromDataReader2 relies on this for nullable columns, which it skips when null. For example,
''' a reset record loading a row whose City is null ends with City = "" rather than the previous
''' row's city.
''' </summary>
Friend Sub InitFields()

m_CompanyNumber = ""
m_OURSPARE009_ID = 0
m_SlipNum = 0
m_SlipGuid = ""
m_EmailAddress = ""
m_OkToEmailSlip = False
m_PdfFilename = ""
m_EmailStatus = ""
m_Overrides = ""
m_IsActive = False
m_SlipStatus = ""
m_Year = 0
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
m_Payments = 0D
m_SIN = ""
m_RecType = ""
m_PartnershipID = ""
m_TextAtTop = ""
m_Name1ToPrint = ""
m_SlipStatusText = ""

End Sub

''' <summary>
''' Reads the reader's current row, so the caller must already have advanced it with Read. Columns
''' are looked up by name, and a name missing from the result set makes the indexer throw. Each
''' field is set and then appended to origValues in the same fixed order, giving 29 entries whose
''' order matches the field declarations.
''' </summary>
Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
    ' Clearing first means the list holds only this row's values; any contents the caller left in
    ' it are discarded.
    origValues.Clear()

    Dim element As Common.CommonSpace.ArrayInfoElement

    ' Nullable columns are guarded. When the column is DBNull, the field keeps whatever it held
    ' before, and the snapshot records that kept value, never DBNull itself.
    If Not IsDBNull(dr.Item("CompanyNumber")) Then
        m_CompanyNumber = CStr(dr.Item("CompanyNumber"))
    End If
    ' The element is built after the guard so it captures the field's final value, whether loaded
    ' or kept.
    element = New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("OURSPARE009_ID")) Then
        m_OURSPARE009_ID = CInt(dr.Item("OURSPARE009_ID"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_OURSPARE009_ID, "OURSPARE009_ID")
    origValues.Add(element)


    ' There is no DBNull check here, nor for OkToEmailSlip, IsActive, Year and Payments. CInt,
    ' CBool and CDec throw InvalidCastException on DBNull, so these columns must hold a value.
    ' Such a throw leaves the earlier fields already set and their entries already in origValues.
    m_SlipNum = CInt(dr.Item("SlipNum"))
    ' From here on the entry names carry the underscore; for example, column SlipNum is recorded
    ' as _SlipNum.
    element = New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("SlipGuid")) Then
        m_SlipGuid = CStr(dr.Item("SlipGuid"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("EmailAddress")) Then
        m_EmailAddress = CStr(dr.Item("EmailAddress"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress")
    origValues.Add(element)


    ' CBool accepts a bit or numeric column: 0 gives False and any other number, such as 1, gives
    ' True.
    m_OkToEmailSlip = CBool(dr.Item("OkToEmailSlip"))
    element = New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("PdfFilename")) Then
        m_PdfFilename = CStr(dr.Item("PdfFilename"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("EmailStatus")) Then
        m_EmailStatus = CStr(dr.Item("EmailStatus"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Overrides")) Then
        m_Overrides = CStr(dr.Item("Overrides"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides")
    origValues.Add(element)


    ' Read the same way as OkToEmailSlip, so IsActive is False only when the column holds a false
    ' or zero value.
    m_IsActive = CBool(dr.Item("IsActive"))
    element = New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("SlipStatus")) Then
        m_SlipStatus = CStr(dr.Item("SlipStatus"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus")
    origValues.Add(element)


    ' CInt rounds any fractional value to the nearest integer, with halves going to the even
    ' neighbour; for example, 2024.5 becomes 2024.
    m_Year = CInt(dr.Item("Year"))
    element = New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("FirstName")) Then
        m_FirstName = CStr(dr.Item("FirstName"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("LastName")) Then
        m_LastName = CStr(dr.Item("LastName"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Initial")) Then
        m_Initial = CStr(dr.Item("Initial"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Name")) Then
        m_Name = CStr(dr.Item("Name"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Name, "_Name")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Address1")) Then
        m_Address1 = CStr(dr.Item("Address1"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Address2")) Then
        m_Address2 = CStr(dr.Item("Address2"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("City")) Then
        m_City = CStr(dr.Item("City"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_City, "_City")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Prov")) Then
        m_Prov = CStr(dr.Item("Prov"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Postal")) Then
        m_Postal = CStr(dr.Item("Postal"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Country")) Then
        m_Country = CStr(dr.Item("Country"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country")
    origValues.Add(element)


    ' CDec turns an integer or floating column into Decimal; for example, a stored 125 becomes
    ' 125D, keeping later sums exact.
    m_Payments = CDec(dr.Item("Payments"))
    element = New Common.CommonSpace.ArrayInfoElement(m_Payments, "_Payments")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("SIN")) Then
        m_SIN = CStr(dr.Item("SIN"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("RecType")) Then
        m_RecType = CStr(dr.Item("RecType"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("PartnershipID")) Then
        m_PartnershipID = CStr(dr.Item("PartnershipID"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_PartnershipID, "_PartnershipID")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("TextAtTop")) Then
        m_TextAtTop = CStr(dr.Item("TextAtTop"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop")
    origValues.Add(element)


    If Not IsDBNull(dr.Item("Name1ToPrint")) Then
        m_Name1ToPrint = CStr(dr.Item("Name1ToPrint"))
    End If
    element = New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint")
    origValues.Add(element)


    ' This column is guarded like the other strings, so a null keeps the field's previous value.
    If Not IsDBNull(dr.Item("SlipStatusText")) Then
        m_SlipStatusText = CStr(dr.Item("SlipStatusText"))
    End If
    ' This final entry makes 29 in total, so code reading origValues by position depends on this
    ' order.
    element = New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText")
    origValues.Add(element)


End Sub

End Class
