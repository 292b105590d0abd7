''' <summary>
''' Holds one slip record as a set of property-backed fields and moves it between a data reader row
''' and memory. InitFields puts every field back to an empty string, zero, False or the
''' DateSerial(1900, 1, 1) value. LoadFromDataReader2 then overwrites the fields from the reader's
''' current row and appends each resulting value, with its property name, to a list the caller
''' supplies. The two methods share the private m_ fields. For columns that are read only when not
''' null, whatever InitFields left behind is what stays, so InitFields should run before each load
''' to keep an earlier row's values out.
''' </summary>
Public Class R11_Slip_Fields : Inherits Crud

    ''' <summary>
    ''' Every property in this class only reads or writes its backing field, with no checks, so
    ''' callers can set any value, including Nothing for the strings, and nothing is validated until
    ''' the data is used elsewhere.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' R11_ID is the only Integer field whose column is null-checked on load; the other Integer
    ''' columns must hold a value or the load throws.
    ''' </summary>
    Private m_R11_ID As Integer
    Public Property R11_ID() As Integer
        Get
            Return m_R11_ID
        End Get
        Set(ByVal value As Integer)
            m_R11_ID = value
        End Set
    End Property

    ''' <summary>
    ''' SlipNum has no null guard in LoadFromDataReader2, so its column must be non-null in every
    ''' row. The same holds for OkToEmailSlip, IsActive, Year, Serial, SerialOriginal, IsSelected,
    ''' SerialOriginalToPrint and every Decimal amount.
    ''' </summary>
    Private m_SlipNum As Integer
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal value As Integer)
            m_SlipNum = value
        End Set
    End Property

    Private m_SlipGuid As String
    Public Property _SlipGuid() As String
        Get
            Return m_SlipGuid
        End Get
        Set(ByVal value As String)
            m_SlipGuid = value
        End Set
    End Property

    Private m_EmailAddress As String
    Public Property _EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal value As String)
            m_EmailAddress = value
        End Set
    End Property

    Private m_OkToEmailSlip As Boolean
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal value As Boolean)
            m_OkToEmailSlip = value
        End Set
    End Property

    Private m_PdfFilename As String
    Public Property _PdfFilename() As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal value As String)
            m_PdfFilename = value
        End Set
    End Property

    Private m_EmailStatus As String
    Public Property _EmailStatus() As String
        Get
            Return m_EmailStatus
        End Get
        Set(ByVal value As String)
            m_EmailStatus = value
        End Set
    End Property

    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    Private m_IsActive As Boolean
    Public Property _IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal value As Boolean)
            m_IsActive = value
        End Set
    End Property

    Private m_SlipStatus As String
    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal value As String)
            m_SlipStatus = value
        End Set
    End Property

    Private m_FirstName As String
    Public Property _FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal value As String)
            m_FirstName = value
        End Set
    End Property

    Private m_LastName As String
    Public Property _LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal value As String)
            m_LastName = value
        End Set
    End Property

    Private m_Initial As String
    Public Property _Initial() As String
        Get
            Return m_Initial
        End Get
        Set(ByVal value As String)
            m_Initial = value
        End Set
    End Property

    Private m_Address1 As String
    Public Property _Address1() As String
        Get
            Return m_Address1
        End Get
        Set(ByVal value As String)
            m_Address1 = value
        End Set
    End Property

    Private m_Address2 As String
    Public Property _Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal value As String)
            m_Address2 = value
        End Set
    End Property

    Private m_City As String
    Public Property _City() As String
        Get
            Return m_City
        End Get
        Set(ByVal value As String)
            m_City = value
        End Set
    End Property

    Private m_Postal As String
    Public Property _Postal() As String
        Get
            Return m_Postal
        End Get
        Set(ByVal value As String)
            m_Postal = value
        End Set
    End Property

    Private m_Prov As String
    Public Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal value As String)
            m_Prov = value
        End Set
    End Property

    Private m_Country As String
    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal value As String)
            m_Country = value
        End Set
    End Property

    Private m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property

    Private m_SIN As String
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal value As String)
            m_SIN = value
        End Set
    End Property

    Private m_Serial As Integer
    Public Property _Serial() As Integer
        Get
            Return m_Serial
        End Get
        Set(ByVal value As Integer)
            m_Serial = value
        End Set
    End Property

    Private m_SerialOriginal As Integer
    Public Property _SerialOriginal() As Integer
        Get
            Return m_SerialOriginal
        End Get
        Set(ByVal value As Integer)
            m_SerialOriginal = value
        End Set
    End Property

    Private m_TextAtTop As String
    Public Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal value As String)
            m_TextAtTop = value
        End Set
    End Property

    Private m_ReportCode As String
    Public Property _ReportCode() As String
        Get
            Return m_ReportCode
        End Get
        Set(ByVal value As String)
            m_ReportCode = value
        End Set
    End Property

    Private m_IsSelected As Boolean
    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal value As Boolean)
            m_IsSelected = value
        End Set
    End Property

    Private m_Name1ToPrint As String
    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal value As String)
            m_Name1ToPrint = value
        End Set
    End Property

    Private m_SlipStatusText As String
    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal value As String)
            m_SlipStatusText = value
        End Set
    End Property

    Private m_SerialOriginalToPrint As Integer
    Public Property _SerialOriginalToPrint() As Integer
        Get
            Return m_SerialOriginalToPrint
        End Get
        Set(ByVal value As Integer)
            m_SerialOriginalToPrint = value
        End Set
    End Property

    ''' <summary>
    ''' The seven Decimal amount fields from here on start at 0 after InitFields and are loaded
    ''' without a null check, so a loaded zero and a reset zero look identical.
    ''' </summary>
    Private m_ExplorationExpensesCanadian As Decimal
    Public Property _ExplorationExpensesCanadian() As Decimal
        Get
            Return m_ExplorationExpensesCanadian
        End Get
        Set(ByVal value As Decimal)
            m_ExplorationExpensesCanadian = value
        End Set
    End Property

    Private m_DevelopmentExpensesCanadian As Decimal
    Public Property _DevelopmentExpensesCanadian() As Decimal
        Get
            Return m_DevelopmentExpensesCanadian
        End Get
        Set(ByVal value As Decimal)
            m_DevelopmentExpensesCanadian = value
        End Set
    End Property

    Private m_ExplorationExpensesQuebec As Decimal
    Public Property _ExplorationExpensesQuebec() As Decimal
        Get
            Return m_ExplorationExpensesQuebec
        End Get
        Set(ByVal value As Decimal)
            m_ExplorationExpensesQuebec = value
        End Set
    End Property

    Private m_ExplorationExpensesQuebecMining As Decimal
    Public Property _ExplorationExpensesQuebecMining() As Decimal
        Get
            Return m_ExplorationExpensesQuebecMining
        End Get
        Set(ByVal value As Decimal)
            m_ExplorationExpensesQuebecMining = value
        End Set
    End Property

    Private m_ExplorationExpensesNorthernQuebec As Decimal
    Public Property _ExplorationExpensesNorthernQuebec() As Decimal
        Get
            Return m_ExplorationExpensesNorthernQuebec
        End Get
        Set(ByVal value As Decimal)
            m_ExplorationExpensesNorthernQuebec = value
        End Set
    End Property

    Private m_ExpensesAssistance As Decimal
    Public Property _ExpensesAssistance() As Decimal
        Get
            Return m_ExpensesAssistance
        End Get
        Set(ByVal value As Decimal)
            m_ExpensesAssistance = value
        End Set
    End Property

    Private m_ExpensesIssue As Decimal
    Public Property _ExpensesIssue() As Decimal
        Get
            Return m_ExpensesIssue
        End Get
        Set(ByVal value As Decimal)
            m_ExpensesIssue = value
        End Set
    End Property

    ''' <summary>
    ''' DateSerial(1900, 1, 1) serves as the no-date value in both InitFields and
    ''' LoadFromDataReader2, so code reading _DateRenunciation must compare against that value, not
    ''' Date.MinValue or Nothing, to detect a missing date.
    ''' </summary>
    Private m_DateRenunciation As Date
    Public Property _DateRenunciation() As Date
        Get
            Return m_DateRenunciation
        End Get
        Set(ByVal value As Date)
            m_DateRenunciation = value
        End Set
    End Property


    ''' <summary>
    ''' Resets every field, R11_ID included, to an empty or zero value.
    ''' </summary>
    Friend Sub InitFields()

        ' Strings become "" rather than Nothing, so after a load in which a nullable text column
        ' is null, the property returns an empty string that callers can use without a Nothing
        ' check.
        m_CompanyNumber = ""
        m_R11_ID = 0
        m_SlipNum = 0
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
        m_SIN = ""
        m_Serial = 0
        m_SerialOriginal = 0
        m_TextAtTop = ""
        m_ReportCode = ""
        m_IsSelected = False
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
        m_SerialOriginalToPrint = 0
        m_ExplorationExpensesCanadian = 0
        m_DevelopmentExpensesCanadian = 0
        m_ExplorationExpensesQuebec = 0
        m_ExplorationExpensesQuebecMining = 0
        m_ExplorationExpensesNorthernQuebec = 0
        m_ExpensesAssistance = 0
        m_ExpensesIssue = 0
        ' Matches the value LoadFromDataReader2 assigns for a null DateRenunciation, so a freshly
        ' reset record and a row with no date hold the same value.
        m_DateRenunciation = DateSerial(1900, 1, 1)

    End Sub


    ''' <summary>
    ''' Reads the reader's current row without calling Read, so the caller must already have
    ''' advanced the reader onto a row. Every column named below must exist in the result set, or
    ''' the name lookup fails before the remaining fields are set.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)

        ' Clearing first makes origValues describe only this row. After a successful call it holds
        ' exactly 38 entries, one per field, in the same order as the assignments below, so moving
        ' a block changes the position of each entry in the list.
        origValues.Clear()

        If Not IsDBNull(dr("CompanyNumber")) Then
            m_CompanyNumber = CType(dr("CompanyNumber"), String)
        End If
        ' The label stored with each value is the property name, not the column name. For
        ' CompanyNumber and R11_ID the two coincide, but from SlipNum onward the label carries a
        ' leading underscore ("_SlipNum") that the reader column lacks. A renamed property keeps
        ' its old label unless this string is edited too.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        ' R11_ID keeps its earlier value when the column is null: 0 after InitFields.
        If Not IsDBNull(dr("R11_ID")) Then
            m_R11_ID = CType(dr("R11_ID"), Integer)
        End If
        ' The entry is added whether or not the column was null. A null R11_ID is therefore
        ' recorded as whatever the field already held, and in the list it cannot be told apart
        ' from a stored value of the same number.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_R11_ID, "R11_ID"))

        ' This is the first column read without an IsDBNull guard, and CType on DBNull.Value
        ' throws InvalidCastException. If SlipNum is null, CompanyNumber and R11_ID stay loaded,
        ' origValues holds only their two entries, and the exception reaches the caller.
        m_SlipNum = CType(dr("SlipNum"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

        If Not IsDBNull(dr("SlipGuid")) Then
            m_SlipGuid = CType(dr("SlipGuid"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If Not IsDBNull(dr("EmailAddress")) Then
            m_EmailAddress = CType(dr("EmailAddress"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' CType to Boolean on a boxed number turns nonzero into True and zero into False, so
        ' either a bit or an integer column works here; a null still throws.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If Not IsDBNull(dr("PdfFilename")) Then
            m_PdfFilename = CType(dr("PdfFilename"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailStatus")) Then
            m_EmailStatus = CType(dr("EmailStatus"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        If Not IsDBNull(dr("Overrides")) Then
            m_Overrides = CType(dr("Overrides"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

        m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

        If Not IsDBNull(dr("SlipStatus")) Then
            m_SlipStatus = CType(dr("SlipStatus"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

        ' Like every null-guarded string, FirstName keeps its previous value when the column is
        ' null, and that previous value is what gets recorded in the list.
        If Not IsDBNull(dr("FirstName")) Then
            m_FirstName = CType(dr("FirstName"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))

        If Not IsDBNull(dr("LastName")) Then
            m_LastName = CType(dr("LastName"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))

        If Not IsDBNull(dr("Initial")) Then
            m_Initial = CType(dr("Initial"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))

        If Not IsDBNull(dr("Address1")) Then
            m_Address1 = CType(dr("Address1"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

        If Not IsDBNull(dr("Address2")) Then
            m_Address2 = CType(dr("Address2"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

        ' As a worked case: if one row loads City as "A" and the next row has a null City without
        ' InitFields in between, m_City stays "A" and origValues records "A" for _City.
        If Not IsDBNull(dr("City")) Then
            m_City = CType(dr("City"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))

        If Not IsDBNull(dr("Postal")) Then
            m_Postal = CType(dr("Postal"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

        If Not IsDBNull(dr("Prov")) Then
            m_Prov = CType(dr("Prov"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

        If Not IsDBNull(dr("Country")) Then
            m_Country = CType(dr("Country"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))

        ' Year, Serial and SerialOriginal are converted by CType from whatever numeric type the
        ' provider returns. A value outside the Integer range raises OverflowException, leaving
        ' the earlier fields set and the list partly filled.
        m_Year = CType(dr("Year"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))

        If Not IsDBNull(dr("SIN")) Then
            m_SIN = CType(dr("SIN"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

        m_Serial = CType(dr("Serial"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Serial, "_Serial"))

        m_SerialOriginal = CType(dr("SerialOriginal"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))

        If Not IsDBNull(dr("TextAtTop")) Then
            m_TextAtTop = CType(dr("TextAtTop"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        If Not IsDBNull(dr("ReportCode")) Then
            m_ReportCode = CType(dr("ReportCode"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ReportCode, "_ReportCode"))

        m_IsSelected = CType(dr("IsSelected"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

        If Not IsDBNull(dr("Name1ToPrint")) Then
            m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If Not IsDBNull(dr("SlipStatusText")) Then
            m_SlipStatusText = CType(dr("SlipStatusText"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        ' SerialOriginalToPrint is read from its own column rather than derived from
        ' SerialOriginal, so the two fields can differ when the query returns different values for
        ' them.
        m_SerialOriginalToPrint = CType(dr("SerialOriginalToPrint"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))

        ' CType to Decimal accepts a boxed Double or Integer as well as a Decimal, so the amount
        ' columns need not be stored as Decimal. Each of the seven must still be non-null.
        m_ExplorationExpensesCanadian = CType(dr("ExplorationExpensesCanadian"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExplorationExpensesCanadian, "_ExplorationExpensesCanadian"))

        m_DevelopmentExpensesCanadian = CType(dr("DevelopmentExpensesCanadian"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_DevelopmentExpensesCanadian, "_DevelopmentExpensesCanadian"))

        m_ExplorationExpensesQuebec = CType(dr("ExplorationExpensesQuebec"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExplorationExpensesQuebec, "_ExplorationExpensesQuebec"))

        m_ExplorationExpensesQuebecMining = CType(dr("ExplorationExpensesQuebecMining"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExplorationExpensesQuebecMining, "_ExplorationExpensesQuebecMining"))

        m_ExplorationExpensesNorthernQuebec = CType(dr("ExplorationExpensesNorthernQuebec"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExplorationExpensesNorthernQuebec, "_ExplorationExpensesNorthernQuebec"))

        m_ExpensesAssistance = CType(dr("ExpensesAssistance"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExpensesAssistance, "_ExpensesAssistance"))

        m_ExpensesIssue = CType(dr("ExpensesIssue"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ExpensesIssue, "_ExpensesIssue"))

        ' Unlike the other null-checked columns, DateRenunciation is not left at its previous
        ' value when null; it is always assigned. This field therefore gives the same result
        ' whether or not InitFields ran first.
        If IsDBNull(dr("DateRenunciation")) Then
            m_DateRenunciation = DateSerial(1900, 1, 1)
        Else
            m_DateRenunciation = CType(dr("DateRenunciation"), Date)
        End If
        ' When the column was null, the recorded value is the DateSerial(1900, 1, 1) sentinel, so
        ' consumers of origValues must treat that date as "no date" just as readers of the
        ' property do.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_DateRenunciation, "_DateRenunciation"))

    End Sub

End Class
