' Holds one database row in memory as a Crud subclass, with one private field per column and a
' public property over each field. InitFields sets every field except m_ReportInfo_ID back to an
' empty string, zero or False. LoadFromDataReader2 then fills the fields from the current row of
' an IDataReader. For each column it also appends the value it ended up with, paired with the
' matching property name, to an ArrayList the caller supplies. A DBNull in a nullable column
' leaves that field unchanged, so whether InitFields ran first decides what a null column turns
' into.
Imports Common.CommonSpace

''' <summary>
''' Besides the inherited Crud members, this class's own state is the 33 private fields below.
''' Nothing here runs on construction, so the fields start at the .NET defaults: Nothing for
''' strings, 0 for numbers and False for Boolean.
''' </summary>
Public Class REPORTINFO_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' String fields start as Nothing, not "", until InitFields runs. Code that reads a property
    ''' before either initialiser has run can receive Nothing.
    ''' </summary>
    Private m_Report As String
    Private m_Section As String
    Private m_TableName As String
    Private m_FieldName As String
    ''' <summary>
    ''' Declared Single while other numeric columns are Integer. A value such as 1.5 therefore
    ''' survives loading, and ordering by this property can fall between whole numbers.
    ''' </summary>
    Private m_Sequence As Single
    Private m_AddressLineNumber As Integer
    Private m_HeaderText As String
    Private m_WidthInChars As Integer
    Private m_Format As String
    Private m_SuppressOnCopies As String
    Private m_SuppressOnSlips As String
    Private m_Alignment As String
    Private m_x As Double
    Private m_y As Double
    Private m_Page As Integer
    Private m_Fontsize As Single
    Private m_Bold As Boolean
    Private m_RowsPerForm As Integer
    Private m_YOffset As Single
    Private m_OrderBy As String
    Private m_OrderByText As String
    Private m_CopyDescription As String
    Private m_CopySlipsPerRecipient As String
    Private m_Length As Single
    Private m_Width As Single
    Private m_Orientation As Integer
    Private m_RecipientCopy As Integer
    Private m_FileNameFields As String
    Private m_FileNameFieldsText As String
    Private m_Special As String
    Private m_xFr As Double
    Private m_yFr As Double
    ''' <summary>
    ''' This is the only field that InitFields does not touch, so it keeps whatever value it held
    ''' before. That may be 0, a value set through the property, or a value from an earlier load.
    ''' </summary>
    Private m_ReportInfo_ID As Integer

    Public Property Report() As String
        Get
            Return m_Report
        End Get
        Set(ByVal Value As String)
            m_Report = Value
        End Set
    End Property

    ''' <summary>
    ''' The property names, leading underscore included, are the exact strings LoadFromDataReader2
    ''' records in origValues. Renaming a property without changing the matching string literal
    ''' there would leave the two out of step.
    ''' </summary>
    Public Property _Section() As String
        Get
            Return m_Section
        End Get
        Set(ByVal Value As String)
            m_Section = Value
        End Set
    End Property

    Public Property _TableName() As String
        Get
            Return m_TableName
        End Get
        Set(ByVal Value As String)
            m_TableName = Value
        End Set
    End Property

    Public Property _FieldName() As String
        Get
            Return m_FieldName
        End Get
        Set(ByVal Value As String)
            m_FieldName = Value
        End Set
    End Property

    Public Property _Sequence() As Single
        Get
            Return m_Sequence
        End Get
        Set(ByVal Value As Single)
            m_Sequence = Value
        End Set
    End Property

    Public Property _AddressLineNumber() As Integer
        Get
            Return m_AddressLineNumber
        End Get
        Set(ByVal Value As Integer)
            m_AddressLineNumber = Value
        End Set
    End Property

    Public Property _HeaderText() As String
        Get
            Return m_HeaderText
        End Get
        Set(ByVal Value As String)
            m_HeaderText = Value
        End Set
    End Property

    Public Property _WidthInChars() As Integer
        Get
            Return m_WidthInChars
        End Get
        Set(ByVal Value As Integer)
            m_WidthInChars = Value
        End Set
    End Property

    Public Property _Format() As String
        Get
            Return m_Format
        End Get
        Set(ByVal Value As String)
            m_Format = Value
        End Set
    End Property

    Public Property _SuppressOnCopies() As String
        Get
            Return m_SuppressOnCopies
        End Get
        Set(ByVal Value As String)
            m_SuppressOnCopies = Value
        End Set
    End Property

    Public Property _SuppressOnSlips() As String
        Get
            Return m_SuppressOnSlips
        End Get
        Set(ByVal Value As String)
            m_SuppressOnSlips = Value
        End Set
    End Property

    Public Property _Alignment() As String
        Get
            Return m_Alignment
        End Get
        Set(ByVal Value As String)
            m_Alignment = Value
        End Set
    End Property

    Public Property _x() As Double
        Get
            Return m_x
        End Get
        Set(ByVal Value As Double)
            m_x = Value
        End Set
    End Property

    Public Property _y() As Double
        Get
            Return m_y
        End Get
        Set(ByVal Value As Double)
            m_y = Value
        End Set
    End Property

    Public Property _Page() As Integer
        Get
            Return m_Page
        End Get
        Set(ByVal Value As Integer)
            m_Page = Value
        End Set
    End Property

    Public Property _Fontsize() As Single
        Get
            Return m_Fontsize
        End Get
        Set(ByVal Value As Single)
            m_Fontsize = Value
        End Set
    End Property

    Public Property _Bold() As Boolean
        Get
            Return m_Bold
        End Get
        Set(ByVal Value As Boolean)
            m_Bold = Value
        End Set
    End Property

    Public Property _RowsPerForm() As Integer
        Get
            Return m_RowsPerForm
        End Get
        Set(ByVal Value As Integer)
            m_RowsPerForm = Value
        End Set
    End Property

    Public Property _YOffset() As Single
        Get
            Return m_YOffset
        End Get
        Set(ByVal Value As Single)
            m_YOffset = Value
        End Set
    End Property

    Public Property _OrderBy() As String
        Get
            Return m_OrderBy
        End Get
        Set(ByVal Value As String)
            m_OrderBy = Value
        End Set
    End Property

    Public Property _OrderByText() As String
        Get
            Return m_OrderByText
        End Get
        Set(ByVal Value As String)
            m_OrderByText = Value
        End Set
    End Property

    Public Property _CopyDescription() As String
        Get
            Return m_CopyDescription
        End Get
        Set(ByVal Value As String)
            m_CopyDescription = Value
        End Set
    End Property

    Public Property _CopySlipsPerRecipient() As String
        Get
            Return m_CopySlipsPerRecipient
        End Get
        Set(ByVal Value As String)
            m_CopySlipsPerRecipient = Value
        End Set
    End Property

    Public Property _Length() As Single
        Get
            Return m_Length
        End Get
        Set(ByVal Value As Single)
            m_Length = Value
        End Set
    End Property

    Public Property _Width() As Single
        Get
            Return m_Width
        End Get
        Set(ByVal Value As Single)
            m_Width = Value
        End Set
    End Property

    Public Property _Orientation() As Integer
        Get
            Return m_Orientation
        End Get
        Set(ByVal Value As Integer)
            m_Orientation = Value
        End Set
    End Property

    Public Property _RecipientCopy() As Integer
        Get
            Return m_RecipientCopy
        End Get
        Set(ByVal Value As Integer)
            m_RecipientCopy = Value
        End Set
    End Property

    Public Property _FileNameFields() As String
        Get
            Return m_FileNameFields
        End Get
        Set(ByVal Value As String)
            m_FileNameFields = Value
        End Set
    End Property

    Public Property _FileNameFieldsText() As String
        Get
            Return m_FileNameFieldsText
        End Get
        Set(ByVal Value As String)
            m_FileNameFieldsText = Value
        End Set
    End Property

    Public Property _Special() As String
        Get
            Return m_Special
        End Get
        Set(ByVal Value As String)
            m_Special = Value
        End Set
    End Property

    Public Property _xFr() As Double
        Get
            Return m_xFr
        End Get
        Set(ByVal Value As Double)
            m_xFr = Value
        End Set
    End Property

    Public Property _yFr() As Double
        Get
            Return m_yFr
        End Get
        Set(ByVal Value As Double)
            m_yFr = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other properties, this one has no leading underscore. Its origValues entry is
    ''' likewise recorded as "ReportInfo_ID", as Report's is recorded as "Report".
    ''' </summary>
    Public Property ReportInfo_ID() As Integer
        Get
            Return m_ReportInfo_ID
        End Get
        Set(ByVal Value As Integer)
            m_ReportInfo_ID = Value
        End Set
    End Property


    ''' <summary>
    ''' Gives the nullable columns a known fallback before loading, because LoadFromDataReader2
    ''' skips assignment when a column is DBNull. Example: with InitFields called first, a null
    ''' HeaderText loads as "". Without it, the field stays Nothing, or keeps the previous row's
    ''' text if the object is reused.
    ''' </summary>
    Friend Sub InitFields()
        m_Report = ""
        m_Section = ""
        m_TableName = ""
        m_FieldName = ""
        ' Numeric literals like 0 widen implicitly to Single or Double, so one literal serves
        ' every numeric type here.
        m_Sequence = 0
        m_AddressLineNumber = 0
        m_HeaderText = ""
        m_WidthInChars = 0
        m_Format = ""
        m_SuppressOnCopies = ""
        m_SuppressOnSlips = ""
        m_Alignment = ""
        m_x = 0
        m_y = 0
        m_Page = 0
        m_Fontsize = 0
        ' Bold is read without a null check during loading, so this default matters only for code
        ' that reads the property before a load.
        m_Bold = False
        m_RowsPerForm = 0
        m_YOffset = 0
        m_OrderBy = ""
        m_OrderByText = ""
        m_CopyDescription = ""
        m_CopySlipsPerRecipient = ""
        m_Length = 0
        m_Width = 0
        m_Orientation = 0
        m_RecipientCopy = 0
        m_FileNameFields = ""
        m_FileNameFieldsText = ""
        m_Special = ""
        m_xFr = 0
        m_yFr = 0
    End Sub


    ''' <summary>
    ''' Requires origValues to be non-null, since the first step calls Clear on it. Fields are read
    ''' by column name in a fixed order, so the reader must expose every named column or the lookup
    ''' throws. Assigning the Object returned by dr(...) straight into typed fields relies on
    ''' implicit late-bound conversion. A stored value of, say, 12.0 for Page converts to the
    ''' Integer 12.
    ''' </summary>
    Friend Overloads Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means origValues describes only this row, never an earlier load. After a
        ' successful call it holds exactly one entry per field, 33 in all, in declaration order.
        origValues.Clear()
        ' This guard repeats for every nullable column: a DBNull leaves the field as it was, and
        ' the unchanged value is what gets recorded next.
        If Not IsDBNull(dr("Report")) Then
            m_Report = dr("Report")
        End If
        ' The entry is added after the conditional, so it captures the final field value rather
        ' than the raw reader value. Example: if Report is DBNull right after InitFields, the
        ' recorded value is "".
        origValues.Add(New ArrayInfoElement(m_Report, "Report"))
        If Not IsDBNull(dr("Section")) Then
            m_Section = dr("Section")
        End If
        origValues.Add(New ArrayInfoElement(m_Section, "_Section"))
        If Not IsDBNull(dr("TableName")) Then
            m_TableName = dr("TableName")
        End If
        origValues.Add(New ArrayInfoElement(m_TableName, "_TableName"))
        If Not IsDBNull(dr("FieldName")) Then
            m_FieldName = dr("FieldName")
        End If
        origValues.Add(New ArrayInfoElement(m_FieldName, "_FieldName"))
        If Not IsDBNull(dr("Sequence")) Then
            m_Sequence = dr("Sequence")
        End If
        origValues.Add(New ArrayInfoElement(m_Sequence, "_Sequence"))
        ' AddressLineNumber is read without a DBNull check, as are WidthInChars, x, y, Page, Bold,
        ' RowsPerForm, Orientation, RecipientCopy, xFr and yFr. A DBNull in any of them fails the
        ' conversion and throws. Entries already added stay in origValues, and fields loaded so
        ' far keep their new values.
        m_AddressLineNumber = dr("AddressLineNumber")
        origValues.Add(New ArrayInfoElement(m_AddressLineNumber, "_AddressLineNumber"))
        If Not IsDBNull(dr("HeaderText")) Then
            m_HeaderText = dr("HeaderText")
        End If
        origValues.Add(New ArrayInfoElement(m_HeaderText, "_HeaderText"))
        ' The reader's value converts to Integer here. A fractional stored value such as 12.5
        ' would be rounded by Visual Basic's banker's rounding to 12, not truncated.
        m_WidthInChars = dr("WidthInChars")
        origValues.Add(New ArrayInfoElement(m_WidthInChars, "_WidthInChars"))
        If Not IsDBNull(dr("Format")) Then
            m_Format = dr("Format")
        End If
        origValues.Add(New ArrayInfoElement(m_Format, "_Format"))
        If Not IsDBNull(dr("SuppressOnCopies")) Then
            m_SuppressOnCopies = dr("SuppressOnCopies")
        End If
        origValues.Add(New ArrayInfoElement(m_SuppressOnCopies, "_SuppressOnCopies"))
        If Not IsDBNull(dr("SuppressOnSlips")) Then
            m_SuppressOnSlips = dr("SuppressOnSlips")
        End If
        origValues.Add(New ArrayInfoElement(m_SuppressOnSlips, "_SuppressOnSlips"))
        If Not IsDBNull(dr("Alignment")) Then
            m_Alignment = dr("Alignment")
        End If
        origValues.Add(New ArrayInfoElement(m_Alignment, "_Alignment"))
        ' x and y are Double fields, so coordinate values keep full double precision. Fontsize and
        ' YOffset, by contrast, narrow into Single.
        m_x = dr("x")
        origValues.Add(New ArrayInfoElement(m_x, "_x"))
        m_y = dr("y")
        origValues.Add(New ArrayInfoElement(m_y, "_y"))
        m_Page = dr("Page")
        origValues.Add(New ArrayInfoElement(m_Page, "_Page"))
        If Not IsDBNull(dr("Fontsize")) Then
            m_Fontsize = dr("Fontsize")
        End If
        origValues.Add(New ArrayInfoElement(m_Fontsize, "_Fontsize"))
        ' Conversion to Boolean follows Visual Basic rules: a numeric column value of 0 gives
        ' False and any nonzero value gives True.
        m_Bold = dr("Bold")
        origValues.Add(New ArrayInfoElement(m_Bold, "_Bold"))
        m_RowsPerForm = dr("RowsPerForm")
        origValues.Add(New ArrayInfoElement(m_RowsPerForm, "_RowsPerForm"))
        If Not IsDBNull(dr("YOffset")) Then
            m_YOffset = dr("YOffset")
        End If
        origValues.Add(New ArrayInfoElement(m_YOffset, "_YOffset"))
        If Not IsDBNull(dr("OrderBy")) Then
            m_OrderBy = dr("OrderBy")
        End If
        origValues.Add(New ArrayInfoElement(m_OrderBy, "_OrderBy"))
        If Not IsDBNull(dr("OrderByText")) Then
            m_OrderByText = dr("OrderByText")
        End If
        origValues.Add(New ArrayInfoElement(m_OrderByText, "_OrderByText"))
        If Not IsDBNull(dr("CopyDescription")) Then
            m_CopyDescription = dr("CopyDescription")
        End If
        origValues.Add(New ArrayInfoElement(m_CopyDescription, "_CopyDescription"))
        If Not IsDBNull(dr("CopySlipsPerRecipient")) Then
            m_CopySlipsPerRecipient = dr("CopySlipsPerRecipient")
        End If
        origValues.Add(New ArrayInfoElement(m_CopySlipsPerRecipient, "_CopySlipsPerRecipient"))
        ' Length and Width convert into Single. A database double such as 8.5 fits exactly, but
        ' values with many significant digits lose precision.
        If Not IsDBNull(dr("Length")) Then
            m_Length = dr("Length")
        End If
        origValues.Add(New ArrayInfoElement(m_Length, "_Length"))
        If Not IsDBNull(dr("Width")) Then
            m_Width = dr("Width")
        End If
        origValues.Add(New ArrayInfoElement(m_Width, "_Width"))
        m_Orientation = dr("Orientation")
        origValues.Add(New ArrayInfoElement(m_Orientation, "_Orientation"))
        m_RecipientCopy = dr("RecipientCopy")
        origValues.Add(New ArrayInfoElement(m_RecipientCopy, "_RecipientCopy"))
        If Not IsDBNull(dr("FileNameFields")) Then
            m_FileNameFields = dr("FileNameFields")
        End If
        origValues.Add(New ArrayInfoElement(m_FileNameFields, "_FileNameFields"))
        If Not IsDBNull(dr("FileNameFieldsText")) Then
            m_FileNameFieldsText = dr("FileNameFieldsText")
        End If
        origValues.Add(New ArrayInfoElement(m_FileNameFieldsText, "_FileNameFieldsText"))
        If Not IsDBNull(dr("Special")) Then
            m_Special = dr("Special")
        End If
        origValues.Add(New ArrayInfoElement(m_Special, "_Special"))
        m_xFr = dr("xFr")
        origValues.Add(New ArrayInfoElement(m_xFr, "_xFr"))
        m_yFr = dr("yFr")
        origValues.Add(New ArrayInfoElement(m_yFr, "_yFr"))
        ' ReportInfo_ID is the only field InitFields leaves alone. When this column is DBNull, the
        ' field therefore keeps the value it had before the call rather than a reset default.
        If Not IsDBNull(dr("ReportInfo_ID")) Then
            m_ReportInfo_ID = dr("ReportInfo_ID")
        End If
        ' This last entry closes the snapshot. Code reading origValues can rely on the same entry
        ' order and names after every successful call.
        origValues.Add(New ArrayInfoElement(m_ReportInfo_ID, "ReportInfo_ID"))

    End Sub

End Class
