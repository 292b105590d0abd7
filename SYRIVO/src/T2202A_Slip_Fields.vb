' Holds one slip record in memory as 58 private fields, each behind a pass-through property,
' including four repeated period groups (from and to year and month, tuition fees, part-time and
' full-time months), their totals, and print and email bookkeeping values. InitFields puts every
' field into an empty state. LoadFromDataReader2 then copies the reader's current row into the
' fields and records each loaded value, tagged with its property name, in a list the caller
' supplies. Callers should run InitFields before each load, because the loader skips null text
' columns and a null T2202A_ID, and those fields would otherwise keep values from an earlier row.
Imports Common.CommonSpace

''' <summary>
''' Setting any property only overwrites its backing field, with no validation and no recalculation
''' of related fields. Comparing current property values with the origValues list from
''' LoadFromDataReader2 can show which values changed since the load.
''' </summary>
Public Class T2202A_Slip_Fields
    Inherits Crud
    ''' <summary>
    ''' CompanyNumber and T2202A_ID are the only fields whose properties have no leading underscore.
    ''' Their origValues tags follow the same pattern: "CompanyNumber" and "T2202A_ID" without the
    ''' underscore, and every other tag with it.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_T2202A_ID As Integer
    ''' <summary>
    ''' The slip identifier is kept as text, not as a Guid. The loader applies CStr to the column,
    ''' so it stores whatever text form the reader gives.
    ''' </summary>
    Private m_SlipGuid As String
    Private m_EmailAddress As String
    ''' <summary>
    ''' Loaded without a DBNull check, so the OkToEmailSlip column must never be null for a load to
    ''' succeed.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Private m_PdfFilename As String
    Private m_EmailStatus As String
    Private m_Overrides As String
    ''' <summary>
    ''' Like m_OkToEmailSlip and m_IsSelected, this Boolean is converted with CBool and no null
    ''' check. A numeric column value converts to True when it is nonzero and False when it is zero.
    ''' </summary>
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
    Private m_ProgramName As String
    Private m_StudentNumber As String
    ''' <summary>
    ''' Each of the four period groups keeps its start and end as separate year and month strings.
    ''' Nothing here parses them or checks that a start comes before its end.
    ''' </summary>
    Private m_FromYear1 As String
    Private m_FromMonth1 As String
    Private m_ToYear1 As String
    Private m_ToMonth1 As String
    ''' <summary>
    ''' Period amounts are Decimal, so sums of money stay exact. For example, 0.10 plus 0.20 gives
    ''' exactly 0.30, with no binary rounding drift.
    ''' </summary>
    Private m_TuitionFees1 As Decimal
    ''' <summary>
    ''' Month counts are Integer. The loader converts them with CInt, which rounds a fractional
    ''' column value to the nearest even whole number when it sits exactly halfway.
    ''' </summary>
    Private m_PartTimeMonths1 As Integer
    Private m_FullTimeMonths1 As Integer
    Private m_FromYear2 As String
    Private m_FromMonth2 As String
    Private m_ToYear2 As String
    Private m_ToMonth2 As String
    Private m_TuitionFees2 As Decimal
    Private m_PartTimeMonths2 As Integer
    Private m_FullTimeMonths2 As Integer
    Private m_FromYear3 As String
    Private m_FromMonth3 As String
    Private m_ToYear3 As String
    Private m_ToMonth3 As String
    Private m_TuitionFees3 As Decimal
    Private m_PartTimeMonths3 As Integer
    Private m_FullTimeMonths3 As Integer
    Private m_FromYear4 As String
    Private m_FromMonth4 As String
    Private m_ToYear4 As String
    Private m_ToMonth4 As String
    Private m_TuitionFees4 As Decimal
    Private m_PartTimeMonths4 As Integer
    Private m_FullTimeMonths4 As Integer
    ''' <summary>
    ''' The three totals are stored fields, filled from their own columns, not computed from the
    ''' four periods. If TuitionFees1 is 1000.00, TuitionFees2 is 500.00 and the TuitionFeesTotal
    ''' column holds 1500.00, then setting _TuitionFees1 to 1200.00 leaves _TuitionFeesTotal at
    ''' 1500.00 until it is set as well.
    ''' </summary>
    Private m_TuitionFeesTotal As Decimal
    Private m_PartTimeMonthsTotal As Integer
    Private m_FullTimeMonthsTotal As Integer
    Private m_TextAtTop As String
    Private m_SlipStatusText As String
    ''' <summary>
    ''' Numeric print value loaded with CInt and no null check, so its column must hold a value
    ''' convertible to Integer.
    ''' </summary>
    Private m_SerialOriginalToPrint As Integer
    Private m_SlipNum As Integer
    Private m_Name1ToPrint As String
    ''' <summary>
    ''' Loaded last by LoadFromDataReader2, so its snapshot entry is the final element of
    ''' origValues.
    ''' </summary>
    Private m_IsSelected As Boolean

    ''' <summary>
    ''' One of the two properties named without an underscore, matching its origValues tag exactly.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Public Property T2202A_ID() As Integer
        Get
            Return m_T2202A_ID
        End Get
        Set(ByVal Value As Integer)
            m_T2202A_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the text exactly as loaded or set, with no format check. An empty string after
    ''' InitFields means no identifier has been loaded.
    ''' </summary>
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
    ''' <summary>
    ''' Reflects the column value after CBool conversion. After InitFields and before any load it
    ''' reads False.
    ''' </summary>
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
    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property
    Public Property _FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal Value As String)
            m_FirstName = Value
        End Set
    End Property
    Public Property _LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal Value As String)
            m_LastName = Value
        End Set
    End Property
    Public Property _Initial() As String
        Get
            Return m_Initial
        End Get
        Set(ByVal Value As String)
            m_Initial = Value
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
    Public Property _ProgramName() As String
        Get
            Return m_ProgramName
        End Get
        Set(ByVal Value As String)
            m_ProgramName = Value
        End Set
    End Property
    Public Property _StudentNumber() As String
        Get
            Return m_StudentNumber
        End Get
        Set(ByVal Value As String)
            m_StudentNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' The period 1 properties read and write their fields directly. Changing one does not update
    ''' the matching total properties.
    ''' </summary>
    Public Property _FromYear1() As String
        Get
            Return m_FromYear1
        End Get
        Set(ByVal Value As String)
            m_FromYear1 = Value
        End Set
    End Property
    Public Property _FromMonth1() As String
        Get
            Return m_FromMonth1
        End Get
        Set(ByVal Value As String)
            m_FromMonth1 = Value
        End Set
    End Property
    Public Property _ToYear1() As String
        Get
            Return m_ToYear1
        End Get
        Set(ByVal Value As String)
            m_ToYear1 = Value
        End Set
    End Property
    Public Property _ToMonth1() As String
        Get
            Return m_ToMonth1
        End Get
        Set(ByVal Value As String)
            m_ToMonth1 = Value
        End Set
    End Property
    ''' <summary>
    ''' After InitFields and before a load this returns 0D. A null TuitionFees1 column cannot reach
    ''' it, because the loader's CDec call on a null value raises an InvalidCastException first.
    ''' </summary>
    Public Property _TuitionFees1() As Decimal
        Get
            Return m_TuitionFees1
        End Get
        Set(ByVal Value As Decimal)
            m_TuitionFees1 = Value
        End Set
    End Property
    Public Property _PartTimeMonths1() As Integer
        Get
            Return m_PartTimeMonths1
        End Get
        Set(ByVal Value As Integer)
            m_PartTimeMonths1 = Value
        End Set
    End Property
    Public Property _FullTimeMonths1() As Integer
        Get
            Return m_FullTimeMonths1
        End Get
        Set(ByVal Value As Integer)
            m_FullTimeMonths1 = Value
        End Set
    End Property
    Public Property _FromYear2() As String
        Get
            Return m_FromYear2
        End Get
        Set(ByVal Value As String)
            m_FromYear2 = Value
        End Set
    End Property
    Public Property _FromMonth2() As String
        Get
            Return m_FromMonth2
        End Get
        Set(ByVal Value As String)
            m_FromMonth2 = Value
        End Set
    End Property
    Public Property _ToYear2() As String
        Get
            Return m_ToYear2
        End Get
        Set(ByVal Value As String)
            m_ToYear2 = Value
        End Set
    End Property
    Public Property _ToMonth2() As String
        Get
            Return m_ToMonth2
        End Get
        Set(ByVal Value As String)
            m_ToMonth2 = Value
        End Set
    End Property
    Public Property _TuitionFees2() As Decimal
        Get
            Return m_TuitionFees2
        End Get
        Set(ByVal Value As Decimal)
            m_TuitionFees2 = Value
        End Set
    End Property
    Public Property _PartTimeMonths2() As Integer
        Get
            Return m_PartTimeMonths2
        End Get
        Set(ByVal Value As Integer)
            m_PartTimeMonths2 = Value
        End Set
    End Property
    Public Property _FullTimeMonths2() As Integer
        Get
            Return m_FullTimeMonths2
        End Get
        Set(ByVal Value As Integer)
            m_FullTimeMonths2 = Value
        End Set
    End Property
    Public Property _FromYear3() As String
        Get
            Return m_FromYear3
        End Get
        Set(ByVal Value As String)
            m_FromYear3 = Value
        End Set
    End Property
    Public Property _FromMonth3() As String
        Get
            Return m_FromMonth3
        End Get
        Set(ByVal Value As String)
            m_FromMonth3 = Value
        End Set
    End Property
    Public Property _ToYear3() As String
        Get
            Return m_ToYear3
        End Get
        Set(ByVal Value As String)
            m_ToYear3 = Value
        End Set
    End Property
    Public Property _ToMonth3() As String
        Get
            Return m_ToMonth3
        End Get
        Set(ByVal Value As String)
            m_ToMonth3 = Value
        End Set
    End Property
    Public Property _TuitionFees3() As Decimal
        Get
            Return m_TuitionFees3
        End Get
        Set(ByVal Value As Decimal)
            m_TuitionFees3 = Value
        End Set
    End Property
    Public Property _PartTimeMonths3() As Integer
        Get
            Return m_PartTimeMonths3
        End Get
        Set(ByVal Value As Integer)
            m_PartTimeMonths3 = Value
        End Set
    End Property
    Public Property _FullTimeMonths3() As Integer
        Get
            Return m_FullTimeMonths3
        End Get
        Set(ByVal Value As Integer)
            m_FullTimeMonths3 = Value
        End Set
    End Property
    Public Property _FromYear4() As String
        Get
            Return m_FromYear4
        End Get
        Set(ByVal Value As String)
            m_FromYear4 = Value
        End Set
    End Property
    Public Property _FromMonth4() As String
        Get
            Return m_FromMonth4
        End Get
        Set(ByVal Value As String)
            m_FromMonth4 = Value
        End Set
    End Property
    Public Property _ToYear4() As String
        Get
            Return m_ToYear4
        End Get
        Set(ByVal Value As String)
            m_ToYear4 = Value
        End Set
    End Property
    Public Property _ToMonth4() As String
        Get
            Return m_ToMonth4
        End Get
        Set(ByVal Value As String)
            m_ToMonth4 = Value
        End Set
    End Property
    Public Property _TuitionFees4() As Decimal
        Get
            Return m_TuitionFees4
        End Get
        Set(ByVal Value As Decimal)
            m_TuitionFees4 = Value
        End Set
    End Property
    Public Property _PartTimeMonths4() As Integer
        Get
            Return m_PartTimeMonths4
        End Get
        Set(ByVal Value As Integer)
            m_PartTimeMonths4 = Value
        End Set
    End Property
    Public Property _FullTimeMonths4() As Integer
        Get
            Return m_FullTimeMonths4
        End Get
        Set(ByVal Value As Integer)
            m_FullTimeMonths4 = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds whatever was loaded or last set. Keeping it consistent with the four period amounts is
    ''' up to the caller.
    ''' </summary>
    Public Property _TuitionFeesTotal() As Decimal
        Get
            Return m_TuitionFeesTotal
        End Get
        Set(ByVal Value As Decimal)
            m_TuitionFeesTotal = Value
        End Set
    End Property
    Public Property _PartTimeMonthsTotal() As Integer
        Get
            Return m_PartTimeMonthsTotal
        End Get
        Set(ByVal Value As Integer)
            m_PartTimeMonthsTotal = Value
        End Set
    End Property
    Public Property _FullTimeMonthsTotal() As Integer
        Get
            Return m_FullTimeMonthsTotal
        End Get
        Set(ByVal Value As Integer)
            m_FullTimeMonthsTotal = Value
        End Set
    End Property
    Public Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
    End Property
    ''' <summary>
    ''' A text field with a DBNull guard in the loader, so a null column leaves its value unchanged.
    ''' </summary>
    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer value converted with CInt at load time. Its reset value is 0.
    ''' </summary>
    Public Property _SerialOriginalToPrint() As Integer
        Get
            Return m_SerialOriginalToPrint
        End Get
        Set(ByVal Value As Integer)
            m_SerialOriginalToPrint = Value
        End Set
    End Property
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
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
    ''' <summary>
    ''' Selection flag stored on the object. It is reset to False by InitFields and overwritten from
    ''' the IsSelected column on each load.
    ''' </summary>
    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets every field back to an empty state. Strings become "" rather than
    ''' Nothing, so a null text column skipped by LoadFromDataReader2 reads back as "". For a
    ''' Boolean, Decimal or Integer, Nothing means the type's default: m_OkToEmailSlip becomes
    ''' False, m_TuitionFees1 becomes 0D and m_SlipNum becomes 0.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        ' This is the one numeric field reset with a literal 0; the others use Nothing. Both give
        ' an Integer value of 0, which is also what a null T2202A_ID column leaves in place.
        m_T2202A_ID = 0
        m_SlipGuid = ""
        m_EmailAddress = ""
        ' The two Booleans reset here, together with m_IsSelected, are always overwritten by the
        ' loader, because their columns are read without a null check.
        m_OkToEmailSlip = Nothing
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = Nothing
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
        m_ProgramName = ""
        m_StudentNumber = ""
        m_FromYear1 = ""
        m_FromMonth1 = ""
        m_ToYear1 = ""
        m_ToMonth1 = ""
        ' Each period group's amount and month counts reset to zero, so a freshly reset object
        ' reports no fees and no months for every period.
        m_TuitionFees1 = Nothing
        m_PartTimeMonths1 = Nothing
        m_FullTimeMonths1 = Nothing
        m_FromYear2 = ""
        m_FromMonth2 = ""
        m_ToYear2 = ""
        m_ToMonth2 = ""
        m_TuitionFees2 = Nothing
        m_PartTimeMonths2 = Nothing
        m_FullTimeMonths2 = Nothing
        m_FromYear3 = ""
        m_FromMonth3 = ""
        m_ToYear3 = ""
        m_ToMonth3 = ""
        m_TuitionFees3 = Nothing
        m_PartTimeMonths3 = Nothing
        m_FullTimeMonths3 = Nothing
        m_FromYear4 = ""
        m_FromMonth4 = ""
        m_ToYear4 = ""
        m_ToMonth4 = ""
        m_TuitionFees4 = Nothing
        m_PartTimeMonths4 = Nothing
        m_FullTimeMonths4 = Nothing
        ' The totals reset to zero on their own; nothing here derives them from the period fields
        ' being reset just above.
        m_TuitionFeesTotal = Nothing
        m_PartTimeMonthsTotal = Nothing
        m_FullTimeMonthsTotal = Nothing
        ' These two text fields reset to "". Because the loader guards their columns against
        ' DBNull, a null column after a reset leaves "".
        m_TextAtTop = ""
        m_SlipStatusText = ""
        m_SerialOriginalToPrint = Nothing
        m_SlipNum = Nothing
        m_Name1ToPrint = ""
        m_IsSelected = Nothing
    End Sub

    ''' <summary>
    ''' Reads the reader's current row by column name, so the reader must already sit on a row and
    ''' every named column must exist in its result. Text columns, and T2202A_ID, are copied only
    ''' when not DBNull. Boolean, Decimal and the other Integer columns are converted directly, and
    ''' a DBNull there raises an InvalidCastException partway through. Fields assigned before the
    ''' failing column keep their new values, and origValues keeps the entries added before it.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first makes the list describe only this row. A completed load leaves 58
        ' entries, one per field, in the same order as the field declarations.
        origValues.Clear()
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CStr(dr("CompanyNumber"))
        ' Each entry records the field after the assignment above it. For a null column it
        ' therefore holds the value the field kept, such as "" after InitFields, and never DBNull
        ' itself.
        origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        ' This is the only numeric column guarded against DBNull. On null, m_T2202A_ID keeps its
        ' current value, 0 after InitFields.
        If Not IsDBNull(dr("T2202A_ID")) Then m_T2202A_ID = CInt(dr("T2202A_ID"))
        origValues.Add(New ArrayInfoElement(m_T2202A_ID, "T2202A_ID"))
        If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = CStr(dr("SlipGuid"))
        origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = CStr(dr("EmailAddress"))
        origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' No DBNull guard here: CBool of a null value throws rather than yielding False.
        m_OkToEmailSlip = CBool(dr("OkToEmailSlip"))
        origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = CStr(dr("PdfFilename"))
        origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = CStr(dr("EmailStatus"))
        origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CStr(dr("Overrides"))
        origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
        ' Same conversion as OkToEmailSlip. A bit column arrives as a Boolean and is stored
        ' unchanged, and an integer column such as 1 becomes True.
        m_IsActive = CBool(dr("IsActive"))
        origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = CStr(dr("SlipStatus"))
        origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If Not IsDBNull(dr("FirstName")) Then m_FirstName = CStr(dr("FirstName"))
        origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))
        If Not IsDBNull(dr("LastName")) Then m_LastName = CStr(dr("LastName"))
        origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))
        If Not IsDBNull(dr("Initial")) Then m_Initial = CStr(dr("Initial"))
        origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))
        If Not IsDBNull(dr("Address1")) Then m_Address1 = CStr(dr("Address1"))
        origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr("Address2")) Then m_Address2 = CStr(dr("Address2"))
        origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr("City")) Then m_City = CStr(dr("City"))
        origValues.Add(New ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr("Postal")) Then m_Postal = CStr(dr("Postal"))
        origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr("Prov")) Then m_Prov = CStr(dr("Prov"))
        origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr("Country")) Then m_Country = CStr(dr("Country"))
        origValues.Add(New ArrayInfoElement(m_Country, "_Country"))
        If Not IsDBNull(dr("ProgramName")) Then m_ProgramName = CStr(dr("ProgramName"))
        origValues.Add(New ArrayInfoElement(m_ProgramName, "_ProgramName"))
        If Not IsDBNull(dr("StudentNumber")) Then m_StudentNumber = CStr(dr("StudentNumber"))
        origValues.Add(New ArrayInfoElement(m_StudentNumber, "_StudentNumber"))
        If Not IsDBNull(dr("FromYear1")) Then m_FromYear1 = CStr(dr("FromYear1"))
        origValues.Add(New ArrayInfoElement(m_FromYear1, "_FromYear1"))
        If Not IsDBNull(dr("FromMonth1")) Then m_FromMonth1 = CStr(dr("FromMonth1"))
        origValues.Add(New ArrayInfoElement(m_FromMonth1, "_FromMonth1"))
        If Not IsDBNull(dr("ToYear1")) Then m_ToYear1 = CStr(dr("ToYear1"))
        origValues.Add(New ArrayInfoElement(m_ToYear1, "_ToYear1"))
        If Not IsDBNull(dr("ToMonth1")) Then m_ToMonth1 = CStr(dr("ToMonth1"))
        origValues.Add(New ArrayInfoElement(m_ToMonth1, "_ToMonth1"))
        ' CDec of a null value throws, so every tuition amount column must hold a number. A column
        ' value of 1234.5 is stored as 1234.5D.
        m_TuitionFees1 = CDec(dr("TuitionFees1"))
        origValues.Add(New ArrayInfoElement(m_TuitionFees1, "_TuitionFees1"))
        ' If the column arrives as a floating value, CInt rounds halves to even: 2.5 becomes 2 and
        ' 3.5 becomes 4. A whole value such as 8 is stored as 8.
        m_PartTimeMonths1 = CInt(dr("PartTimeMonths1"))
        origValues.Add(New ArrayInfoElement(m_PartTimeMonths1, "_PartTimeMonths1"))
        m_FullTimeMonths1 = CInt(dr("FullTimeMonths1"))
        origValues.Add(New ArrayInfoElement(m_FullTimeMonths1, "_FullTimeMonths1"))
        If Not IsDBNull(dr("FromYear2")) Then m_FromYear2 = CStr(dr("FromYear2"))
        origValues.Add(New ArrayInfoElement(m_FromYear2, "_FromYear2"))
        If Not IsDBNull(dr("FromMonth2")) Then m_FromMonth2 = CStr(dr("FromMonth2"))
        origValues.Add(New ArrayInfoElement(m_FromMonth2, "_FromMonth2"))
        If Not IsDBNull(dr("ToYear2")) Then m_ToYear2 = CStr(dr("ToYear2"))
        origValues.Add(New ArrayInfoElement(m_ToYear2, "_ToYear2"))
        If Not IsDBNull(dr("ToMonth2")) Then m_ToMonth2 = CStr(dr("ToMonth2"))
        origValues.Add(New ArrayInfoElement(m_ToMonth2, "_ToMonth2"))
        ' Period 2 follows exactly the same pattern as period 1: four guarded text columns, then
        ' three unguarded numeric columns.
        m_TuitionFees2 = CDec(dr("TuitionFees2"))
        origValues.Add(New ArrayInfoElement(m_TuitionFees2, "_TuitionFees2"))
        m_PartTimeMonths2 = CInt(dr("PartTimeMonths2"))
        origValues.Add(New ArrayInfoElement(m_PartTimeMonths2, "_PartTimeMonths2"))
        m_FullTimeMonths2 = CInt(dr("FullTimeMonths2"))
        origValues.Add(New ArrayInfoElement(m_FullTimeMonths2, "_FullTimeMonths2"))
        If Not IsDBNull(dr("FromYear3")) Then m_FromYear3 = CStr(dr("FromYear3"))
        origValues.Add(New ArrayInfoElement(m_FromYear3, "_FromYear3"))
        If Not IsDBNull(dr("FromMonth3")) Then m_FromMonth3 = CStr(dr("FromMonth3"))
        origValues.Add(New ArrayInfoElement(m_FromMonth3, "_FromMonth3"))
        If Not IsDBNull(dr("ToYear3")) Then m_ToYear3 = CStr(dr("ToYear3"))
        origValues.Add(New ArrayInfoElement(m_ToYear3, "_ToYear3"))
        If Not IsDBNull(dr("ToMonth3")) Then m_ToMonth3 = CStr(dr("ToMonth3"))
        origValues.Add(New ArrayInfoElement(m_ToMonth3, "_ToMonth3"))
        ' Period 3 numeric columns are unguarded as well, so a row that leaves these periods empty
        ' must store 0 rather than null in them.
        m_TuitionFees3 = CDec(dr("TuitionFees3"))
        origValues.Add(New ArrayInfoElement(m_TuitionFees3, "_TuitionFees3"))
        m_PartTimeMonths3 = CInt(dr("PartTimeMonths3"))
        origValues.Add(New ArrayInfoElement(m_PartTimeMonths3, "_PartTimeMonths3"))
        m_FullTimeMonths3 = CInt(dr("FullTimeMonths3"))
        origValues.Add(New ArrayInfoElement(m_FullTimeMonths3, "_FullTimeMonths3"))
        If Not IsDBNull(dr("FromYear4")) Then m_FromYear4 = CStr(dr("FromYear4"))
        origValues.Add(New ArrayInfoElement(m_FromYear4, "_FromYear4"))
        If Not IsDBNull(dr("FromMonth4")) Then m_FromMonth4 = CStr(dr("FromMonth4"))
        origValues.Add(New ArrayInfoElement(m_FromMonth4, "_FromMonth4"))
        If Not IsDBNull(dr("ToYear4")) Then m_ToYear4 = CStr(dr("ToYear4"))
        origValues.Add(New ArrayInfoElement(m_ToYear4, "_ToYear4"))
        If Not IsDBNull(dr("ToMonth4")) Then m_ToMonth4 = CStr(dr("ToMonth4"))
        origValues.Add(New ArrayInfoElement(m_ToMonth4, "_ToMonth4"))
        ' Period 4 is the last group. After it, origValues holds 49 entries, running from
        ' CompanyNumber through _FullTimeMonths4.
        m_TuitionFees4 = CDec(dr("TuitionFees4"))
        origValues.Add(New ArrayInfoElement(m_TuitionFees4, "_TuitionFees4"))
        m_PartTimeMonths4 = CInt(dr("PartTimeMonths4"))
        origValues.Add(New ArrayInfoElement(m_PartTimeMonths4, "_PartTimeMonths4"))
        m_FullTimeMonths4 = CInt(dr("FullTimeMonths4"))
        origValues.Add(New ArrayInfoElement(m_FullTimeMonths4, "_FullTimeMonths4"))
        ' The totals are taken from the row as stored, not summed here. A row whose total column
        ' disagrees with its periods loads that disagreement unchanged.
        m_TuitionFeesTotal = CDec(dr("TuitionFeesTotal"))
        origValues.Add(New ArrayInfoElement(m_TuitionFeesTotal, "_TuitionFeesTotal"))
        m_PartTimeMonthsTotal = CInt(dr("PartTimeMonthsTotal"))
        origValues.Add(New ArrayInfoElement(m_PartTimeMonthsTotal, "_PartTimeMonthsTotal"))
        m_FullTimeMonthsTotal = CInt(dr("FullTimeMonthsTotal"))
        origValues.Add(New ArrayInfoElement(m_FullTimeMonthsTotal, "_FullTimeMonthsTotal"))
        ' Guarded like the other text columns, so a null keeps the current field value.
        If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = CStr(dr("TextAtTop"))
        origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = CStr(dr("SlipStatusText"))
        origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        ' Both print counters are converted with CInt and no null check.
        m_SerialOriginalToPrint = CInt(dr("SerialOriginalToPrint"))
        origValues.Add(New ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))
        m_SlipNum = CInt(dr("SlipNum"))
        origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))
        ' Guarded text column; a null here leaves the name from before the load, "" after
        ' InitFields.
        If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = CStr(dr("Name1ToPrint"))
        origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        ' The final conversion and entry. When it succeeds, origValues holds its complete 58-entry
        ' snapshot for the row.
        m_IsSelected = CBool(dr("IsSelected"))
        origValues.Add(New ArrayInfoElement(m_IsSelected, "_IsSelected"))
    End Sub

End Class
