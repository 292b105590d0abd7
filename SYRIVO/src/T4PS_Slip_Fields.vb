''' <summary>
''' Holds one slip row as 38 properties, each a plain get and set over a private field with no
''' checks of its own. LoadFromDataReader2 copies the current row of an IDataReader into those
''' fields by column name and also builds origValues, a list of ArrayInfoElement entries. Each entry
''' is made from a loaded value and its property name, in declaration order. InitFields resets every
''' field to empty text, zero or False. The loader skips NULL text columns and a NULL T4PS_ID, so
''' whether InitFields ran just before a load decides what those fields hold afterwards.
''' </summary>
Public Class T4PS_Slip_Fields
       Inherits Crud

       ''' <summary>
       ''' Filled from the CompanyNumber column. A NULL there leaves whatever this field already
       ''' held, so after a load the value depends on whether InitFields ran first.
       ''' </summary>
       Public Property CompanyNumber() As String
           Get
               Return m_CompanyNumber
           End Get
           Set(ByVal value As String)
               m_CompanyNumber = value
           End Set
       End Property
       ''' <summary>
       ''' InitFields and LoadFromDataReader2 write this backing field, and all the others, directly
       ''' rather than through the property setter.
       ''' </summary>
       Private m_CompanyNumber As String

       ''' <summary>
       ''' Int32 read from the T4PS_ID column. Unlike _SlipNum and _Year it is guarded against NULL,
       ''' so a NULL keeps the previous value, which is 0 right after InitFields.
       ''' </summary>
       Public Property T4PS_ID() As Int32
           Get
               Return m_T4PS_ID
           End Get
           Set(ByVal value As Int32)
               m_T4PS_ID = value
           End Set
       End Property
       Private m_T4PS_ID As Int32

       ''' <summary>
       ''' The property name starts with an underscore while the column is plain SlipNum. The loader
       ''' maps the two by hand, so renaming either side means editing LoadFromDataReader2 as well.
       ''' </summary>
       Public Property _SlipNum() As Int32
           Get
               Return m_SlipNum
           End Get
           Set(ByVal value As Int32)
               m_SlipNum = value
           End Set
       End Property
       Private m_SlipNum As Int32

       ''' <summary>
       ''' Held as free text straight from the Overrides column; nothing in this class parses or
       ''' applies it.
       ''' </summary>
       Public Property _Overrides() As String
           Get
               Return m_Overrides
           End Get
           Set(ByVal value As String)
               m_Overrides = value
           End Set
       End Property
       Private m_Overrides As String

       ''' <summary>
       ''' _FirstName, _LastName and _Initial each come from a same-named text column and are
       ''' NULL-guarded in the loader.
       ''' </summary>
       Public Property _FirstName() As String
           Get
               Return m_FirstName
           End Get
           Set(ByVal value As String)
               m_FirstName = value
           End Set
       End Property
       Private m_FirstName As String

       Public Property _LastName() As String
           Get
               Return m_LastName
           End Get
           Set(ByVal value As String)
               m_LastName = value
           End Set
       End Property
       Private m_LastName As String

       Public Property _Initial() As String
           Get
               Return m_Initial
           End Get
           Set(ByVal value As String)
               m_Initial = value
           End Set
       End Property
       Private m_Initial As String

       ''' <summary>
       ''' Loaded with a direct CType from the IsActive column, so that column must always hold a
       ''' value the cast can turn into a Boolean. InitFields sets it to False.
       ''' </summary>
       Public Property _IsActive() As Boolean
           Get
               Return m_IsActive
           End Get
           Set(ByVal value As Boolean)
               m_IsActive = value
           End Set
       End Property
       Private m_IsActive As Boolean

       ''' <summary>
       ''' _SlipStatus and _SlipStatusText come from separate columns and are loaded separately.
       ''' Nothing in this class keeps the two in step.
       ''' </summary>
       Public Property _SlipStatus() As String
           Get
               Return m_SlipStatus
           End Get
           Set(ByVal value As String)
               m_SlipStatus = value
           End Set
       End Property
       Private m_SlipStatus As String

       ''' <summary>
       ''' Int32 read from the Year column. InitFields gives 0, but every successful load overwrites
       ''' it, because the loader assigns it unconditionally.
       ''' </summary>
       Public Property _Year() As Int32
           Get
               Return m_Year
           End Get
           Set(ByVal value As Int32)
               m_Year = value
           End Set
       End Property
       Private m_Year As Int32

       ''' <summary>
       ''' The six fields from _Address1 to _Country all come from same-named text columns. Each is
       ''' NULL-guarded by the loader and reset to an empty string by InitFields.
       ''' </summary>
       Public Property _Address1() As String
           Get
               Return m_Address1
           End Get
           Set(ByVal value As String)
               m_Address1 = value
           End Set
       End Property
       Private m_Address1 As String

       Public Property _Address2() As String
           Get
               Return m_Address2
           End Get
           Set(ByVal value As String)
               m_Address2 = value
           End Set
       End Property
       Private m_Address2 As String

       Public Property _City() As String
           Get
               Return m_City
           End Get
           Set(ByVal value As String)
               m_City = value
           End Set
       End Property
       Private m_City As String

       Public Property _Postal() As String
           Get
               Return m_Postal
           End Get
           Set(ByVal value As String)
               m_Postal = value
           End Set
       End Property
       Private m_Postal As String

       Public Property _Prov() As String
           Get
               Return m_Prov
           End Get
           Set(ByVal value As String)
               m_Prov = value
           End Set
       End Property
       Private m_Prov As String

       Public Property _Country() As String
           Get
               Return m_Country
           End Get
           Set(ByVal value As String)
               m_Country = value
           End Set
       End Property
       Private m_Country As String

       ''' <summary>
       ''' The twelve Decimal amounts from _Actual to _ForeignTax load with an unguarded CType from
       ''' columns named without the leading underscore. CType on an Object runs the Visual Basic
       ''' runtime conversion, so a column returned as another numeric type still converts to
       ''' Decimal.
       ''' </summary>
       Public Property _Actual() As Decimal
           Get
               Return m_Actual
           End Get
           Set(ByVal value As Decimal)
               m_Actual = value
           End Set
       End Property
       Private m_Actual As Decimal

       Public Property _Taxable() As Decimal
           Get
               Return m_Taxable
           End Get
           Set(ByVal value As Decimal)
               m_Taxable = value
           End Set
       End Property
       Private m_Taxable As Decimal

       Public Property _Credit() As Decimal
           Get
               Return m_Credit
           End Get
           Set(ByVal value As Decimal)
               m_Credit = value
           End Set
       End Property
       Private m_Credit As Decimal

       ''' <summary>
       ''' _Actual_E, _Taxable_E and _Credit_E are stored and loaded independently of _Actual,
       ''' _Taxable and _Credit. No code here derives one set from the other.
       ''' </summary>
       Public Property _Actual_E() As Decimal
           Get
               Return m_Actual_E
           End Get
           Set(ByVal value As Decimal)
               m_Actual_E = value
           End Set
       End Property
       Private m_Actual_E As Decimal

       Public Property _Taxable_E() As Decimal
           Get
               Return m_Taxable_E
           End Get
           Set(ByVal value As Decimal)
               m_Taxable_E = value
           End Set
       End Property
       Private m_Taxable_E As Decimal

       Public Property _Credit_E() As Decimal
           Get
               Return m_Credit_E
           End Get
           Set(ByVal value As Decimal)
               m_Credit_E = value
           End Set
       End Property
       Private m_Credit_E As Decimal

       Public Property _CapGains() As Decimal
           Get
               Return m_CapGains
           End Get
           Set(ByVal value As Decimal)
               m_CapGains = value
           End Set
       End Property
       Private m_CapGains As Decimal

       Public Property _Other() As Decimal
           Get
               Return m_Other
           End Get
           Set(ByVal value As Decimal)
               m_Other = value
           End Set
       End Property
       Private m_Other As Decimal

       Public Property _Forfeited() As Decimal
           Get
               Return m_Forfeited
           End Get
           Set(ByVal value As Decimal)
               m_Forfeited = value
           End Set
       End Property
       Private m_Forfeited As Decimal

       Public Property _ForeignIncome() As Decimal
           Get
               Return m_ForeignIncome
           End Get
           Set(ByVal value As Decimal)
               m_ForeignIncome = value
           End Set
       End Property
       Private m_ForeignIncome As Decimal

       Public Property _ForeignCapGains() As Decimal
           Get
               Return m_ForeignCapGains
           End Get
           Set(ByVal value As Decimal)
               m_ForeignCapGains = value
           End Set
       End Property
       Private m_ForeignCapGains As Decimal

       Public Property _ForeignTax() As Decimal
           Get
               Return m_ForeignTax
           End Get
           Set(ByVal value As Decimal)
               m_ForeignTax = value
           End Set
       End Property
       Private m_ForeignTax As Decimal

       ''' <summary>
       ''' Plain text with no format check; the loader keeps the prior value when the SIN column is
       ''' NULL.
       ''' </summary>
       Public Property _SIN() As String
           Get
               Return m_SIN
           End Get
           Set(ByVal value As String)
               m_SIN = value
           End Set
       End Property
       Private m_SIN As String

       Public Property _Name1ToPrint() As String
           Get
               Return m_Name1ToPrint
           End Get
           Set(ByVal value As String)
               m_Name1ToPrint = value
           End Set
       End Property
       Private m_Name1ToPrint As String

       Public Property _SlipStatusText() As String
           Get
               Return m_SlipStatusText
           End Get
           Set(ByVal value As String)
               m_SlipStatusText = value
           End Set
       End Property
       Private m_SlipStatusText As String

       Public Property _TextAtTop() As String
           Get
               Return m_TextAtTop
           End Get
           Set(ByVal value As String)
               m_TextAtTop = value
           End Set
       End Property
       Private m_TextAtTop As String

       ''' <summary>
       ''' Held as a String and never parsed into a Guid inside this class.
       ''' </summary>
       Public Property _SlipGuid() As String
           Get
               Return m_SlipGuid
           End Get
           Set(ByVal value As String)
               m_SlipGuid = value
           End Set
       End Property
       Private m_SlipGuid As String

       ''' <summary>
       ''' Only the name is stored; nothing in this class reads, writes or checks for the file.
       ''' </summary>
       Public Property _PdfFilename() As String
           Get
               Return m_PdfFilename
           End Get
           Set(ByVal value As String)
               m_PdfFilename = value
           End Set
       End Property
       Private m_PdfFilename As String

       ''' <summary>
       ''' _EmailAddress and _OkToEmailSlip are independent values. Nothing here requires an address
       ''' when _OkToEmailSlip is True.
       ''' </summary>
       Public Property _EmailAddress() As String
           Get
               Return m_EmailAddress
           End Get
           Set(ByVal value As String)
               m_EmailAddress = value
           End Set
       End Property
       Private m_EmailAddress As String

       Public Property _OkToEmailSlip() As Boolean
           Get
               Return m_OkToEmailSlip
           End Get
           Set(ByVal value As Boolean)
               m_OkToEmailSlip = value
           End Set
       End Property
       Private m_OkToEmailSlip As Boolean

       Public Property _EmailStatus() As String
           Get
               Return m_EmailStatus
           End Get
           Set(ByVal value As String)
               m_EmailStatus = value
           End Set
       End Property
       Private m_EmailStatus As String

       ''' <summary>
       ''' Loaded last by LoadFromDataReader2, so its entry sits at index 37, the final one of the
       ''' 38 in origValues.
       ''' </summary>
       Public Property _IsSelected() As Boolean
           Get
               Return m_IsSelected
           End Get
           Set(ByVal value As Boolean)
               m_IsSelected = value
           End Set
       End Property
       Private m_IsSelected As Boolean


       ''' <summary>
       ''' Resets every field to an empty string, zero or False. Calling this
       ''' before LoadFromDataReader2 makes a NULL text column load as an empty string; without it,
       ''' the text from whatever row was loaded before is kept.
       ''' </summary>
       Friend Sub InitFields()
           ' Each assignment touches a single field, so the order here carries no meaning. Every
           ' field must appear, though, or that field keeps its last loaded value when the object
           ' is reused for another row.
           m_CompanyNumber = ""
           ' Resetting to 0 means a NULL T4PS_ID in the next loaded row is recorded in origValues
           ' as 0 rather than as the previous row's ID.
           m_T4PS_ID = 0
           m_SlipNum = 0
           m_Overrides = ""
           m_FirstName = ""
           m_LastName = ""
           m_Initial = ""
           ' After a successful load, the three Booleans, _SlipNum, _Year and the twelve amounts
           ' hold the row's values whatever this method set, since the loader assigns them
           ' unconditionally. Only the NULL-guarded fields depend on these resets, apart from a
           ' load that fails partway.
           m_IsActive = False
           m_SlipStatus = ""
           m_Year = 0
           m_Address1 = ""
           m_Address2 = ""
           m_City = ""
           m_Postal = ""
           m_Prov = ""
           m_Country = ""
           ' Assigning Nothing to a Decimal gives its default, 0D, so the twelve amounts reset to
           ' zero rather than to a null value.
           m_Actual = Nothing
           m_Taxable = Nothing
           m_Credit = Nothing
           m_Actual_E = Nothing
           m_Taxable_E = Nothing
           m_Credit_E = Nothing
           m_CapGains = Nothing
           m_Other = Nothing
           m_Forfeited = Nothing
           m_ForeignIncome = Nothing
           m_ForeignCapGains = Nothing
           m_ForeignTax = Nothing
           ' The text fields after the amounts reset the same way as those before them. This is
           ' what makes a NULL SIN, EmailAddress and so on load as an empty string.
           m_SIN = ""
           m_Name1ToPrint = ""
           m_SlipStatusText = ""
           m_TextAtTop = ""
           m_SlipGuid = ""
           m_PdfFilename = ""
           m_EmailAddress = ""
           m_OkToEmailSlip = False
           m_EmailStatus = ""
           m_IsSelected = False
       End Sub   ' InitFields


       ''' <summary>
       ''' Copies one row into the fields and rebuilds origValues as the snapshot of what was
       ''' loaded. dr must already be on a row (Read returned True). On success origValues holds 38
       ''' entries, one per field, in the same order as the properties are declared.
       ''' </summary>
       Friend Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As ArrayList)

           ' Cleared first so the snapshot holds only this row; entries left from an earlier load
           ' would otherwise sit ahead of these.
           origValues.Clear()
           ' ai is reused for every entry, but each New makes a fresh element before Add, so
           ' reassigning ai does not alter entries already in the list.
           Dim ai As Common.CommonSpace.ArrayInfoElement

           ' Text columns and T4PS_ID are only assigned when not NULL. A NULL leaves the field as
           ' it was, and that earlier value is what gets recorded as the original, not the NULL.
           If Not IsDBNull(dr("CompanyNumber")) Then
               ' dr(name) looks the column up by name on each call. The row must therefore contain
               ' every column named in this method, whatever order the query returns them in.
               m_CompanyNumber = CType(dr("CompanyNumber"), String)
           End If
           ' Each entry is built after its field is set, so the recorded original equals the
           ' loaded value. The name recorded is the property name: no underscore here and for
           ' T4PS_ID, a leading underscore for every later field.
           ai = New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber")
           ' origValues is the caller's own list, filled in place; nothing is returned, so the
           ' caller reads the snapshot through the reference it passed.
           origValues.Add(ai)

           ' Example: if the previous row loaded ID 42 and this row's T4PS_ID is NULL, m_T4PS_ID
           ' stays 42 and the entry records 42. With InitFields called in between, both are 0.
           If Not IsDBNull(dr("T4PS_ID")) Then
               m_T4PS_ID = CType(dr("T4PS_ID"), Int32)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_T4PS_ID, "T4PS_ID")
           origValues.Add(ai)

           ' Read with no DBNull check. A NULL SlipNum makes CType throw InvalidCastException.
           ' The fields before it are then already overwritten and origValues holds only the
           ' entries added so far.
           m_SlipNum = CType(dr("SlipNum"), Int32)
           ' The recorded name keeps the underscore of the property _SlipNum, unlike the two
           ' entries above.
           ai = New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum")
           origValues.Add(ai)

           If Not IsDBNull(dr("Overrides")) Then
               m_Overrides = CType(dr("Overrides"), String)
           End If
           ' Entry index 3. Each entry's index equals its field's position in declaration order,
           ' counting from 0 at CompanyNumber.
           ai = New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides")
           origValues.Add(ai)

           If Not IsDBNull(dr("FirstName")) Then
               m_FirstName = CType(dr("FirstName"), String)
           End If
           ' Entry index 4; _LastName and _Initial follow at 5 and 6.
           ai = New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName")
           origValues.Add(ai)

           If Not IsDBNull(dr("LastName")) Then
               m_LastName = CType(dr("LastName"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName")
           origValues.Add(ai)

           If Not IsDBNull(dr("Initial")) Then
               m_Initial = CType(dr("Initial"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial")
           origValues.Add(ai)

           ' No DBNull check: a NULL IsActive throws InvalidCastException and leaves the load
           ' half done.
           m_IsActive = CType(dr("IsActive"), Boolean)
           ' Entry index 7.
           ai = New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive")
           origValues.Add(ai)

           ' SlipStatus is NULL-guarded even though the Boolean and Int32 columns on either side
           ' of it are not.
           If Not IsDBNull(dr("SlipStatus")) Then
               m_SlipStatus = CType(dr("SlipStatus"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus")
           origValues.Add(ai)

           ' No DBNull check: a NULL Year throws the same way, after sixteen-odd fields are
           ' already overwritten.
           m_Year = CType(dr("Year"), Int32)
           ' Entry index 9.
           ai = New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year")
           origValues.Add(ai)

           ' Address1 through Country are six guarded text columns in a row, taking entry indexes
           ' 10 to 15.
           If Not IsDBNull(dr("Address1")) Then
               m_Address1 = CType(dr("Address1"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1")
           origValues.Add(ai)

           If Not IsDBNull(dr("Address2")) Then
               m_Address2 = CType(dr("Address2"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2")
           origValues.Add(ai)

           If Not IsDBNull(dr("City")) Then
               m_City = CType(dr("City"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_City, "_City")
           origValues.Add(ai)

           If Not IsDBNull(dr("Postal")) Then
               m_Postal = CType(dr("Postal"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal")
           origValues.Add(ai)

           If Not IsDBNull(dr("Prov")) Then
               m_Prov = CType(dr("Prov"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov")
           origValues.Add(ai)

           If Not IsDBNull(dr("Country")) Then
               m_Country = CType(dr("Country"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country")
           origValues.Add(ai)

           ' None of the twelve amount columns from here to ForeignTax is checked for NULL. Any
           ' NULL amount throws InvalidCastException partway through, so these columns must
           ' always hold a number.
           m_Actual = CType(dr("Actual"), Decimal)
           ' Entry index 16; the twelve amounts take indexes 16 to 27 in the order they are read
           ' here.
           ai = New Common.CommonSpace.ArrayInfoElement(m_Actual, "_Actual")
           origValues.Add(ai)

           m_Taxable = CType(dr("Taxable"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_Taxable, "_Taxable")
           origValues.Add(ai)

           m_Credit = CType(dr("Credit"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_Credit, "_Credit")
           origValues.Add(ai)

           ' The column names Actual_E, Taxable_E and Credit_E contain their own underscore. That
           ' is separate from the leading underscore added to the recorded names.
           m_Actual_E = CType(dr("Actual_E"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_Actual_E, "_Actual_E")
           origValues.Add(ai)

           m_Taxable_E = CType(dr("Taxable_E"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_Taxable_E, "_Taxable_E")
           origValues.Add(ai)

           m_Credit_E = CType(dr("Credit_E"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_Credit_E, "_Credit_E")
           origValues.Add(ai)

           m_CapGains = CType(dr("CapGains"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_CapGains, "_CapGains")
           origValues.Add(ai)

           m_Other = CType(dr("Other"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_Other, "_Other")
           origValues.Add(ai)

           m_Forfeited = CType(dr("Forfeited"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_Forfeited, "_Forfeited")
           origValues.Add(ai)

           m_ForeignIncome = CType(dr("ForeignIncome"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_ForeignIncome, "_ForeignIncome")
           origValues.Add(ai)

           m_ForeignCapGains = CType(dr("ForeignCapGains"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_ForeignCapGains, "_ForeignCapGains")
           origValues.Add(ai)

           ' ForeignTax, at index 27, ends the unguarded run of amounts. A NULL in any earlier
           ' amount stops the load before this line is reached.
           m_ForeignTax = CType(dr("ForeignTax"), Decimal)
           ai = New Common.CommonSpace.ArrayInfoElement(m_ForeignTax, "_ForeignTax")
           origValues.Add(ai)

           ' From here the text columns again keep the current field value when NULL, as above.
           If Not IsDBNull(dr("SIN")) Then
               ' SIN through EmailAddress take entry indexes 28 to 34, each following the
               ' guard-then-record pattern.
               m_SIN = CType(dr("SIN"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN")
           origValues.Add(ai)

           If Not IsDBNull(dr("Name1ToPrint")) Then
               m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint")
           origValues.Add(ai)

           If Not IsDBNull(dr("SlipStatusText")) Then
               m_SlipStatusText = CType(dr("SlipStatusText"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText")
           origValues.Add(ai)

           If Not IsDBNull(dr("TextAtTop")) Then
               m_TextAtTop = CType(dr("TextAtTop"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop")
           origValues.Add(ai)

           If Not IsDBNull(dr("SlipGuid")) Then
               m_SlipGuid = CType(dr("SlipGuid"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid")
           origValues.Add(ai)

           If Not IsDBNull(dr("PdfFilename")) Then
               m_PdfFilename = CType(dr("PdfFilename"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename")
           origValues.Add(ai)

           If Not IsDBNull(dr("EmailAddress")) Then
               m_EmailAddress = CType(dr("EmailAddress"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress")
           origValues.Add(ai)

           ' No DBNull check: a NULL OkToEmailSlip throws InvalidCastException after all amounts
           ' and text above are loaded.
           m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
           ' Entry index 35.
           ai = New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip")
           origValues.Add(ai)

           ' EmailStatus, at index 36, is the last NULL-guarded column in the method.
           If Not IsDBNull(dr("EmailStatus")) Then
               m_EmailStatus = CType(dr("EmailStatus"), String)
           End If
           ai = New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus")
           origValues.Add(ai)

           ' Last entry; IsSelected is read without a DBNull check, so a NULL here fails the load
           ' with 37 entries already in origValues.
           m_IsSelected = CType(dr("IsSelected"), Boolean)
           ai = New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected")
           ' Nothing after this Add touches origValues, so on success the caller's list ends as
           ' the full snapshot of this one row.
           origValues.Add(ai)

       End Sub   ' LoadFromDataReader2

   End Class
