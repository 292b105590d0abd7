' Holds one slip record as private fields behind plain get/set properties: company and slip keys,
' two name sets, address, year and deduction, local income and time-outside values, serials, print
' text, and PDF and email state. The class inherits Crud. InitFields puts every field back to a
' default: empty strings, zero numbers, False flags and 1 January 1900 for dates.
' LoadFromDataReader2 fills the fields from the reader's current row and builds a snapshot list
' with one (value, name) entry per field. Most string columns are skipped when DBNull, so they
' keep their earlier value; calling InitFields before a load makes that value the empty string.
Imports Common

#Region " R17_Slip_Fields Class "

Public Class R17_Slip_Fields
    Inherits Crud


    ' Main table; data entry panel
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Read from column "R17_ID". In the snapshot it is keyed "R17_ID" without an underscore, like
    ''' CompanyNumber, while every later field is keyed by its underscore property name.
    ''' </summary>
    Private m_R17_ID As Integer

    ''' <summary>
    ''' Loaded with no DBNull guard, so the SlipNum column must always hold a value when a row is
    ''' read.
    ''' </summary>
    Private m_SlipNum As Integer
    ''' <summary>
    ''' String fields like this one keep their previous value when the column is DBNull, because the
    ''' load only assigns on non-null.
    ''' </summary>
    Private m_Overrides As String

    ''' <summary>
    ''' First name set. The second set below follows the same load and reset rules, and each part
    ''' can stay empty on its own.
    ''' </summary>
    Private m_FirstName1 As String
    Private m_LastName1 As String
    Private m_Initial1 As String

    Private m_FirstName2 As String
    Private m_LastName2 As String
    Private m_Initial2 As String

    ''' <summary>
    ''' Like the numeric and date panel fields, this is cast straight from the reader with no DBNull
    ''' check.
    ''' </summary>
    Private m_IsActive As Boolean
    ''' <summary>
    ''' Raw status value from the row. _SlipStatusText further down is loaded from its own column
    ''' and is not derived from this field in this class.
    ''' </summary>
    Private m_SlipStatus As String

    ''' <summary>
    ''' Address parts are independent strings. Nothing here joins or validates them, and each one is
    ''' left unchanged when its column is null.
    ''' </summary>
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Postal As String
    Private m_Prov As String
    Private m_Country As String

    ' Answers for the year
    Private m_Year As Integer
    ''' <summary>
    ''' Decimal money value. InitFields assigns the literal 0.0, which VB converts to Decimal zero.
    ''' </summary>
    Private m_Deduction As Decimal

    ' Local income for CRA Line 101
    Private m_IncomeYear As Decimal
    ''' <summary>
    ''' The four income and allowance amounts are read with no null guard, so the query must supply
    ''' all four columns.
    ''' </summary>
    Private m_IncomeStay As Decimal
    Private m_AllowanceYear As Decimal
    Private m_AllowanceStay As Decimal
    ''' <summary>
    ''' Integer counts read without a null guard. Nothing here checks that the day count fits inside
    ''' the departure and return dates.
    ''' </summary>
    Private m_DaysOutside As Integer
    Private m_PeriodsOutside As Integer
    ''' <summary>
    ''' Both the reset and the DBNull branch of the load set 1 January 1900, so that date is what an
    ''' unset departure or return looks like to callers.
    ''' </summary>
    Private m_DateDeparture As Date
    Private m_DateReturn As Date
    Private m_ForeignCountry As String
    ''' <summary>
    ''' Stored and returned exactly as the reader supplied it. No format or length is enforced here.
    ''' </summary>
    Private m_SIN As String
    Private m_ReferenceNumber As String

    Private m_Serial As Integer ' might not need this being here
    Private m_SerialMM As Integer ' might not need this being here
    Private m_SerialMMPrevious As Integer ' might not need this being here

    ' Not stored in database
    Private m_Name1ToPrint As String
    ''' <summary>
    ''' Although grouped under "Not stored in database", this and the following print, serial, file
    ''' and email fields are still read by column name in LoadFromDataReader2. The row must
    ''' therefore contain those columns.
    ''' </summary>
    Private m_Name2ToPrint As String
    ''' <summary>
    ''' Loaded from its own column and held independently of _SlipStatus. Neither field updates the
    ''' other.
    ''' </summary>
    Private m_SlipStatusText As String

    Private m_TextAtTop As String
    ''' <summary>
    ''' Read without a null guard. _SerialOriginalToPrint is also read from its own column, not
    ''' computed from this one.
    ''' </summary>
    Private m_SerialOriginal As Integer
    Private m_ReportCode As String
    Private m_SerialOriginalToPrint As Integer
    ''' <summary>
    ''' Held as a plain string, not a Guid. An empty string after InitFields means no value was
    ''' loaded.
    ''' </summary>
    Private m_SlipGuid As String
    Private m_PdfFilename As String

    Private m_EmailAddress As String
    ''' <summary>
    ''' Cast straight to Boolean from the row with no DBNull guard, the same as IsActive and
    ''' IsSelected.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Private m_EmailStatus As String

    ''' <summary>
    ''' Also read from the row, from column "IsSelected", even though it sits with the fields
    ''' described as not stored.
    ''' </summary>
    Private m_IsSelected As Boolean


#Region " Properties "


    ' Database Properties 

#Region " CompanyNumber "

    ''' <summary>
    ''' Plain pass-through with no trimming or validation. The stored value is whatever was last set
    ''' or loaded.
    ''' </summary>
    Public Property CompanyNumber() As String

        Get

            Return Me.m_CompanyNumber

        End Get

        Set(ByVal Value As String)

            Me.m_CompanyNumber = Value

        End Set

    End Property

#End Region

#Region " R17_ID "

    Public Property R17_ID() As Integer

        Get

            Return Me.m_R17_ID

        End Get

        Set(ByVal Value As Integer)

            Me.m_R17_ID = Value

        End Set

    End Property

#End Region


#Region " _SlipNum "

    ''' <summary>
    ''' Getter and setter touch only m_SlipNum. Setting it does not update the snapshot list built
    ''' by LoadFromDataReader2.
    ''' </summary>
    Public Property _SlipNum() As Integer

        Get

            Return Me.m_SlipNum

        End Get

        Set(ByVal Value As Integer)

            Me.m_SlipNum = Value

        End Set

    End Property

#End Region


#Region " _Overrides "

    Public Property _Overrides() As String

        Get

            Return Me.m_Overrides

        End Get

        Set(ByVal Value As String)

            Me.m_Overrides = Value

        End Set

    End Property

#End Region


#Region " _FirstName1 "

    Public Property _FirstName1() As String

        Get

            Return Me.m_FirstName1

        End Get

        Set(ByVal Value As String)

            Me.m_FirstName1 = Value

        End Set

    End Property

#End Region


#Region " _LastName1 "

    Public Property _LastName1() As String

        Get

            Return Me.m_LastName1

        End Get

        Set(ByVal Value As String)

            Me.m_LastName1 = Value

        End Set

    End Property

#End Region


#Region " _Initial1 "

    Public Property _Initial1() As String

        Get

            Return Me.m_Initial1

        End Get

        Set(ByVal Value As String)

            Me.m_Initial1 = Value

        End Set

    End Property

#End Region


#Region " _FirstName2 "

    Public Property _FirstName2() As String

        Get

            Return Me.m_FirstName2

        End Get

        Set(ByVal Value As String)

            Me.m_FirstName2 = Value

        End Set

    End Property

#End Region


#Region " _LastName2 "

    Public Property _LastName2() As String

        Get

            Return Me.m_LastName2

        End Get

        Set(ByVal Value As String)

            Me.m_LastName2 = Value

        End Set

    End Property

#End Region


#Region " _Initial2 "

    Public Property _Initial2() As String

        Get

            Return Me.m_Initial2

        End Get

        Set(ByVal Value As String)

            Me.m_Initial2 = Value

        End Set

    End Property

#End Region


#Region " _IsActive "

    Public Property _IsActive() As Boolean

        Get

            Return Me.m_IsActive

        End Get

        Set(ByVal Value As Boolean)

            Me.m_IsActive = Value

        End Set

    End Property

#End Region


#Region " _SlipStatus "

    ''' <summary>
    ''' No check against _SlipStatusText. The two can hold unrelated values after separate sets.
    ''' </summary>
    Public Property _SlipStatus() As String

        Get

            Return Me.m_SlipStatus

        End Get

        Set(ByVal Value As String)

            Me.m_SlipStatus = Value

        End Set

    End Property

#End Region


#Region " _Address1 "

    Public Property _Address1() As String

        Get

            Return Me.m_Address1

        End Get

        Set(ByVal Value As String)

            Me.m_Address1 = Value

        End Set

    End Property

#End Region


#Region " _Address2 "

    Public Property _Address2() As String

        Get

            Return Me.m_Address2

        End Get

        Set(ByVal Value As String)

            Me.m_Address2 = Value

        End Set

    End Property

#End Region


#Region " _City "

    Public Property _City() As String

        Get

            Return Me.m_City

        End Get

        Set(ByVal Value As String)

            Me.m_City = Value

        End Set

    End Property

#End Region


#Region " _Postal "

    Public Property _Postal() As String

        Get

            Return Me.m_Postal

        End Get

        Set(ByVal Value As String)

            Me.m_Postal = Value

        End Set

    End Property

#End Region


#Region " _Prov "

    Public Property _Prov() As String

        Get

            Return Me.m_Prov

        End Get

        Set(ByVal Value As String)

            Me.m_Prov = Value

        End Set

    End Property

#End Region


#Region " _Country "

    Public Property _Country() As String

        Get

            Return Me.m_Country

        End Get

        Set(ByVal Value As String)

            Me.m_Country = Value

        End Set

    End Property

#End Region


    ' Year and Deduction Panel

#Region " _Year "

    ''' <summary>
    ''' Accepts any Integer. After InitFields it reads 0 until a row is loaded or a value is set.
    ''' </summary>
    Public Property _Year() As Integer

        Get

            Return Me.m_Year

        End Get

        Set(ByVal Value As Integer)

            Me.m_Year = Value

        End Set

    End Property

#End Region


#Region " _Deduction "

    ''' <summary>
    ''' No range or sign check. Negative values are stored as given.
    ''' </summary>
    Public Property _Deduction() As Decimal

        Get

            Return Me.m_Deduction

        End Get

        Set(ByVal Value As Decimal)

            Me.m_Deduction = Value

        End Set

    End Property

#End Region


    ' Local Income Panel

#Region " _IncomeYear "

    Public Property _IncomeYear() As Decimal

        Get

            Return Me.m_IncomeYear

        End Get

        Set(ByVal Value As Decimal)

            Me.m_IncomeYear = Value

        End Set

    End Property

#End Region


#Region " _IncomeStay "

    Public Property _IncomeStay() As Decimal

        Get

            Return Me.m_IncomeStay

        End Get

        Set(ByVal Value As Decimal)

            Me.m_IncomeStay = Value

        End Set

    End Property

#End Region


#Region " _AllowanceYear "

    Public Property _AllowanceYear() As Decimal

        Get

            Return Me.m_AllowanceYear

        End Get

        Set(ByVal Value As Decimal)

            Me.m_AllowanceYear = Value

        End Set

    End Property

#End Region


#Region " _AllowanceStay "

    Public Property _AllowanceStay() As Decimal

        Get

            Return Me.m_AllowanceStay

        End Get

        Set(ByVal Value As Decimal)

            Me.m_AllowanceStay = Value

        End Set

    End Property

#End Region


#Region " _DaysOutside "

    Public Property _DaysOutside() As Integer

        Get

            Return Me.m_DaysOutside

        End Get

        Set(ByVal Value As Integer)

            Me.m_DaysOutside = Value

        End Set

    End Property

#End Region


#Region " _PeriodsOutside "

    Public Property _PeriodsOutside() As Integer

        Get

            Return Me.m_PeriodsOutside

        End Get

        Set(ByVal Value As Integer)

            Me.m_PeriodsOutside = Value

        End Set

    End Property

#End Region


#Region " _DateDeparture "

    ''' <summary>
    ''' Returns 1 January 1900 when no departure date was loaded, since both the reset and the null
    ''' branch of the load use that date.
    ''' </summary>
    Public Property _DateDeparture() As Date

        Get

            Return Me.m_DateDeparture

        End Get

        Set(ByVal Value As Date)

            Me.m_DateDeparture = Value

        End Set

    End Property

#End Region


#Region " _DateReturn "

    ''' <summary>
    ''' Same 1 January 1900 default as _DateDeparture. Nothing orders the two dates against each
    ''' other.
    ''' </summary>
    Public Property _DateReturn() As Date

        Get

            Return Me.m_DateReturn

        End Get

        Set(ByVal Value As Date)

            Me.m_DateReturn = Value

        End Set

    End Property

#End Region

    ' Other side of the form       

#Region " _ForeignCountry "

    Public Property _ForeignCountry() As String

        Get

            Return Me.m_ForeignCountry

        End Get

        Set(ByVal Value As String)

            Me.m_ForeignCountry = Value

        End Set

    End Property

#End Region


#Region " _SIN "

    Public Property _SIN() As String

        Get

            Return Me.m_SIN

        End Get

        Set(ByVal Value As String)

            Me.m_SIN = Value

        End Set

    End Property

#End Region


#Region " _ReferenceNumber "

    Public Property _ReferenceNumber() As String

        Get

            Return Me.m_ReferenceNumber

        End Get

        Set(ByVal Value As String)

            Me.m_ReferenceNumber = Value

        End Set

    End Property

#End Region


    ' End of Database Entry Fields

#Region " _Serial "

    ''' <summary>
    ''' Plain Integer holder. Changing it does not touch _SerialMM or _SerialMMPrevious, which are
    ''' kept separately.
    ''' </summary>
    Public Property _Serial() As Integer

        Get

            Return Me.m_Serial

        End Get

        Set(ByVal Value As Integer)

            Me.m_Serial = Value

        End Set

    End Property

#End Region


#Region " _SerialMM "

    Public Property _SerialMM() As Integer

        Get

            Return Me.m_SerialMM

        End Get

        Set(ByVal Value As Integer)

            Me.m_SerialMM = Value

        End Set

    End Property

#End Region


#Region " _SerialMMPrevious "

    Public Property _SerialMMPrevious() As Integer

        Get

            Return Me.m_SerialMMPrevious

        End Get

        Set(ByVal Value As Integer)

            Me.m_SerialMMPrevious = Value

        End Set

    End Property

#End Region

#Region " _Name1ToPrint "

    Public Property _Name1ToPrint() As String

        Get

            Return Me.m_Name1ToPrint

        End Get

        Set(ByVal Value As String)

            Me.m_Name1ToPrint = Value

        End Set

    End Property

#End Region


#Region " _Name2ToPrint "

    Public Property _Name2ToPrint() As String

        Get

            Return Me.m_Name2ToPrint

        End Get

        Set(ByVal Value As String)

            Me.m_Name2ToPrint = Value

        End Set

    End Property

#End Region


#Region " _SlipStatusText "

    Public Property _SlipStatusText() As String

        Get

            Return Me.m_SlipStatusText

        End Get

        Set(ByVal Value As String)

            Me.m_SlipStatusText = Value

        End Set

    End Property

#End Region


#Region " _TextAtTop "

    Public Property _TextAtTop() As String

        Get

            Return Me.m_TextAtTop

        End Get

        Set(ByVal Value As String)

            Me.m_TextAtTop = Value

        End Set

    End Property

#End Region

#Region " _SerialOriginal "

    Public Property _SerialOriginal() As Integer

        Get

            Return Me.m_SerialOriginal

        End Get

        Set(ByVal Value As Integer)

            Me.m_SerialOriginal = Value

        End Set

    End Property

#End Region

#Region " _ReportCode "

    Public Property _ReportCode() As String

        Get

            Return Me.m_ReportCode

        End Get

        Set(ByVal Value As String)

            Me.m_ReportCode = Value

        End Set

    End Property

#End Region


#Region " _SerialOriginalToPrint "

    ''' <summary>
    ''' Independent of _SerialOriginal. Each value comes from its own column or setter.
    ''' </summary>
    Public Property _SerialOriginalToPrint() As Integer

        Get

            Return Me.m_SerialOriginalToPrint

        End Get

        Set(ByVal Value As Integer)

            Me.m_SerialOriginalToPrint = Value

        End Set

    End Property

#End Region

#Region " _SlipGuid "

    Public Property _SlipGuid() As String

        Get

            Return Me.m_SlipGuid

        End Get

        Set(ByVal Value As String)

            Me.m_SlipGuid = Value

        End Set

    End Property

#End Region

#Region " _PdfFilename "

    Public Property _PdfFilename() As String

        Get

            Return Me.m_PdfFilename

        End Get

        Set(ByVal Value As String)

            Me.m_PdfFilename = Value

        End Set

    End Property

#End Region

#Region " _EmailAddress "

    Public Property _EmailAddress() As String

        Get

            Return Me.m_EmailAddress

        End Get

        Set(ByVal Value As String)

            Me.m_EmailAddress = Value

        End Set

    End Property

#End Region


#Region " _OkToEmailSlip "

    ''' <summary>
    ''' Only holds the flag. No email is sent or checked by this class.
    ''' </summary>
    Public Property _OkToEmailSlip() As Boolean

        Get

            Return Me.m_OkToEmailSlip

        End Get

        Set(ByVal Value As Boolean)

            Me.m_OkToEmailSlip = Value

        End Set

    End Property

#End Region


#Region " _EmailStatus "

    Public Property _EmailStatus() As String

        Get

            Return Me.m_EmailStatus

        End Get

        Set(ByVal Value As String)

            Me.m_EmailStatus = Value

        End Set

    End Property

#End Region


#Region " _IsSelected "

    ''' <summary>
    ''' Selection flag with no side effects. It starts False after InitFields and is overwritten by
    ''' the IsSelected column on load.
    ''' </summary>
    Public Property _IsSelected() As Boolean

        Get

            Return Me.m_IsSelected

        End Get

        Set(ByVal Value As Boolean)

            Me.m_IsSelected = Value

        End Set

    End Property

#End Region


#End Region

#Region " Friend Methods "


#Region " InitFields "

    ''' <summary>
    ''' Sets every field, in declaration order, to its default. Call it before LoadFromDataReader2
    ''' so that DBNull string columns end as empty strings instead of keeping values from a
    ''' previously loaded row.
    ''' </summary>
    Friend Sub InitFields()

        m_CompanyNumber = ""
        m_R17_ID = 0
        m_SlipNum = 0
        m_Overrides = ""
        m_FirstName1 = ""
        m_LastName1 = ""
        m_Initial1 = ""
        m_FirstName2 = ""
        m_LastName2 = ""
        m_Initial2 = ""

        m_IsActive = False
        m_SlipStatus = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Postal = ""
        m_Prov = ""
        m_Country = ""
        m_Year = 0
        m_Deduction = 0.0
        m_IncomeYear = 0.0
        m_IncomeStay = 0.0
        m_AllowanceYear = 0.0
        m_AllowanceStay = 0.0
        m_DaysOutside = 0
        m_PeriodsOutside = 0
        ' Dates use 1 January 1900 as their empty value here. LoadFromDataReader2 uses the same
        ' date for DBNull, so both paths agree.
        m_DateDeparture = DateSerial(1900, 1, 1)
        m_DateReturn = DateSerial(1900, 1, 1)
        m_ForeignCountry = ""
        m_SIN = ""
        m_ReferenceNumber = ""
        m_Serial = 0
        m_SerialMM = 0
        m_SerialMMPrevious = 0
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_SlipStatusText = ""
        m_TextAtTop = ""
        m_SerialOriginal = 0
        m_ReportCode = ""
        m_SerialOriginalToPrint = 0
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_EmailStatus = ""
        m_IsSelected = False

    End Sub


#End Region


#Region " LoadFromDataReader2 "


    ''' <summary>
    ''' Reads the reader's current row, so the caller must already have advanced it with Read. Every
    ''' column named below must exist in that row. Each field is assigned and then snapshotted into
    ''' origValues as an ArrayInfoElement carrying the field's value and key name. The finished list
    ''' holds one entry per field, in declaration order.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, _
                                  ByVal origValues As ArrayList)

        ' Clearing first makes the list hold only this row's entries, not entries appended after a
        ' previous load.
        origValues.Clear()

        ' Reused for each field. Each step creates a new element, so every list entry is a
        ' separate object.
        Dim ai As CommonSpace.ArrayInfoElement

        ' When the column is DBNull the field keeps whatever it held before, and that value is
        ' what goes into the snapshot. For example, after InitFields it is the empty string.
        If Not (IsDBNull(dr("CompanyNumber"))) Then
            m_CompanyNumber = CType(dr("CompanyNumber"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_CompanyNumber, "CompanyNumber")

        origValues.Add(ai)

        If Not (IsDBNull(dr("R17_ID"))) Then
            m_R17_ID = CType(dr("R17_ID"), Integer)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_R17_ID, "R17_ID")

        origValues.Add(ai)
        ' No DBNull check here. A null SlipNum fails at the cast instead of being skipped.
        m_SlipNum = CType(dr("SlipNum"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_SlipNum, "_SlipNum")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Overrides"))) Then
            m_Overrides = CType(dr("Overrides"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Overrides, "_Overrides")

        origValues.Add(ai)

        If Not (IsDBNull(dr("FirstName1"))) Then
            m_FirstName1 = CType(dr("FirstName1"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_FirstName1, "_FirstName1")

        origValues.Add(ai)

        If Not (IsDBNull(dr("LastName1"))) Then
            m_LastName1 = CType(dr("LastName1"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_LastName1, "_LastName1")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Initial1"))) Then
            m_Initial1 = CType(dr("Initial1"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Initial1, "_Initial1")

        origValues.Add(ai)

        If Not (IsDBNull(dr("FirstName2"))) Then
            m_FirstName2 = CType(dr("FirstName2"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_FirstName2, "_FirstName2")

        origValues.Add(ai)

        If Not (IsDBNull(dr("LastName2"))) Then
            m_LastName2 = CType(dr("LastName2"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_LastName2, "_LastName2")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Initial2"))) Then
            m_Initial2 = CType(dr("Initial2"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Initial2, "_Initial2")

        origValues.Add(ai)



        ' Cast to Boolean with no null guard, so IsActive must be non-null in every row read.
        m_IsActive = CType(dr("IsActive"), Boolean)
        ai = New CommonSpace.ArrayInfoElement(Me.m_IsActive, "_IsActive")

        origValues.Add(ai)

        If Not (IsDBNull(dr("SlipStatus"))) Then
            m_SlipStatus = CType(dr("SlipStatus"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_SlipStatus, "_SlipStatus")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Address1"))) Then
            m_Address1 = CType(dr("Address1"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Address1, "_Address1")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Address2"))) Then
            m_Address2 = CType(dr("Address2"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Address2, "_Address2")

        origValues.Add(ai)

        If Not (IsDBNull(dr("City"))) Then
            m_City = CType(dr("City"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_City, "_City")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Postal"))) Then
            m_Postal = CType(dr("Postal"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Postal, "_Postal")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Prov"))) Then
            m_Prov = CType(dr("Prov"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Prov, "_Prov")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Country"))) Then
            m_Country = CType(dr("Country"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Country, "_Country")

        origValues.Add(ai)


        ' Year and Deduction are cast straight from the row. A null in either makes the cast fail
        ' before later fields are loaded.
        m_Year = CType(dr("Year"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_Year, "_Year")

        origValues.Add(ai)

        m_Deduction = CType(dr("Deduction"), Decimal)
        ai = New CommonSpace.ArrayInfoElement(Me.m_Deduction, "_Deduction")

        origValues.Add(ai)


        ' Each of the income and allowance amounts below is cast to Decimal without a null guard.
        m_IncomeYear = CType(dr("IncomeYear"), Decimal)
        ai = New CommonSpace.ArrayInfoElement(Me.m_IncomeYear, "_IncomeYear")

        origValues.Add(ai)

        m_IncomeStay = CType(dr("IncomeStay"), Decimal)
        ai = New CommonSpace.ArrayInfoElement(Me.m_IncomeStay, "_IncomeStay")

        origValues.Add(ai)

        m_AllowanceYear = CType(dr("AllowanceYear"), Decimal)
        ai = New CommonSpace.ArrayInfoElement(Me.m_AllowanceYear, "_AllowanceYear")

        origValues.Add(ai)

        m_AllowanceStay = CType(dr("AllowanceStay"), Decimal)
        ai = New CommonSpace.ArrayInfoElement(Me.m_AllowanceStay, "_AllowanceStay")

        origValues.Add(ai)

        ' DaysOutside and PeriodsOutside must both be present and non-null. They are cast to
        ' Integer directly.
        m_DaysOutside = CType(dr("DaysOutside"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_DaysOutside, "_DaysOutside")

        origValues.Add(ai)
        m_PeriodsOutside = CType(dr("PeriodsOutside"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_PeriodsOutside, "_PeriodsOutside")

        origValues.Add(ai)

        ' Unlike the string fields, a null date is explicitly reset to 1 January 1900. A stale
        ' date from an earlier row is therefore never kept.
        If IsDBNull(dr("DateDeparture")) Then
            m_DateDeparture = DateSerial(1900, 1, 1)
        Else
            ' CDate converts the column value. Only a non-null value reaches this branch.
            m_DateDeparture = CDate(dr("DateDeparture"))
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_DateDeparture, "_DateDeparture")

        origValues.Add(ai)

        ' Same rule as DateDeparture: DBNull gives 1 January 1900, and any other value goes
        ' through CDate.
        If IsDBNull(dr("DateReturn")) Then
            m_DateReturn = DateSerial(1900, 1, 1)
        Else
            m_DateReturn = CDate(dr("DateReturn"))
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_DateReturn, "_DateReturn")

        origValues.Add(ai)

        If Not (IsDBNull(dr("ForeignCountry"))) Then
            m_ForeignCountry = CType(dr("ForeignCountry"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_ForeignCountry, "_ForeignCountry")

        origValues.Add(ai)

        ' Stored exactly as read. The snapshot captures the same string.
        If Not (IsDBNull(dr("SIN"))) Then
            m_SIN = CType(dr("SIN"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_SIN, "_SIN")

        origValues.Add(ai)

        If Not (IsDBNull(dr("ReferenceNumber"))) Then
            m_ReferenceNumber = CType(dr("ReferenceNumber"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_ReferenceNumber, "_ReferenceNumber")

        origValues.Add(ai)

        ' The three serial columns are cast to Integer with no null guards.
        m_Serial = CType(dr("Serial"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_Serial, "_Serial")

        origValues.Add(ai)

        m_SerialMM = CType(dr("SerialMM"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_SerialMM, "_SerialMM")

        origValues.Add(ai)

        m_SerialMMPrevious = CType(dr("SerialMMPrevious"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_SerialMMPrevious, "_SerialMMPrevious")

        origValues.Add(ai)

        ' Read from the row even though the field is grouped with the print-only values. A missing
        ' column fails the lookup.
        If Not (IsDBNull(dr("Name1ToPrint"))) Then
            m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Name1ToPrint, "_Name1ToPrint")

        origValues.Add(ai)

        If Not (IsDBNull(dr("Name2ToPrint"))) Then
            m_Name2ToPrint = CType(dr("Name2ToPrint"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_Name2ToPrint, "_Name2ToPrint")

        origValues.Add(ai)


        If Not (IsDBNull(dr("SlipStatusText"))) Then
            m_SlipStatusText = CType(dr("SlipStatusText"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_SlipStatusText, "_SlipStatusText")

        origValues.Add(ai)

        If Not (IsDBNull(dr("TextAtTop"))) Then
            m_TextAtTop = CType(dr("TextAtTop"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_TextAtTop, "_TextAtTop")

        origValues.Add(ai)


        ' Integer cast without a null guard, like SerialOriginalToPrint below.
        m_SerialOriginal = CType(dr("SerialOriginal"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_SerialOriginal, "_SerialOriginal")

        origValues.Add(ai)


        If Not (IsDBNull(dr("ReportCode"))) Then
            m_ReportCode = CType(dr("ReportCode"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_ReportCode, "_ReportCode")

        origValues.Add(ai)

        m_SerialOriginalToPrint = CType(dr("SerialOriginalToPrint"), Integer)
        ai = New CommonSpace.ArrayInfoElement(Me.m_SerialOriginalToPrint, "_SerialOriginalToPrint")

        origValues.Add(ai)

        ' Read as a String cast, so the column's value is converted to text here. DBNull keeps the
        ' prior value.
        If Not (IsDBNull(dr("SlipGuid"))) Then
            m_SlipGuid = CType(dr("SlipGuid"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_SlipGuid, "_SlipGuid")

        origValues.Add(ai)

        If Not (IsDBNull(dr("PdfFilename"))) Then
            m_PdfFilename = CType(dr("PdfFilename"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_PdfFilename, "_PdfFilename")

        origValues.Add(ai)
        If Not (IsDBNull(dr("EmailAddress"))) Then
            m_EmailAddress = CType(dr("EmailAddress"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_EmailAddress, "_EmailAddress")

        origValues.Add(ai)

        ' No null guard. A null OkToEmailSlip makes the Boolean cast fail.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        ai = New CommonSpace.ArrayInfoElement(Me.m_OkToEmailSlip, "_OkToEmailSlip")

        origValues.Add(ai)

        If Not (IsDBNull(dr("EmailStatus"))) Then
            m_EmailStatus = CType(dr("EmailStatus"), String)
        End If
        ai = New CommonSpace.ArrayInfoElement(Me.m_EmailStatus, "_EmailStatus")

        origValues.Add(ai)


        ' Last field loaded. After this add, origValues holds one entry for every field in this
        ' class, in declaration order.
        m_IsSelected = CType(dr("IsSelected"), Boolean)
        ai = New CommonSpace.ArrayInfoElement(Me.m_IsSelected, "_IsSelected")

        origValues.Add(ai)

    End Sub

#End Region


#End Region

End Class

#End Region
