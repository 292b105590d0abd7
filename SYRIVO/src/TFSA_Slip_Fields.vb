' Holds one tax-free savings account slip as a set of private fields, each behind a get/set
' property that stores and returns the value with no checks. InitFields resets the fields to fixed
' defaults. LoadFromDataReader2 then copies the reader's current row into the fields one column at
' a time and appends each resulting value to the caller's list, in the order the fields are
' declared. Nullable text columns keep the field's prior value, and nullable date columns fall
' back to 1900-01-01. Every other column must be non-null, or the load stops part way with an
' exception.
Imports Common
''' <summary>
''' Holds one slip's values for a year. InitFields sets every field to a default.
''' LoadFromDataReader2 fills the fields from the current row of a reader and records each value,
''' tagged with its property name, in a list the caller supplies.
''' </summary>
Public Class TFSA_Slip_Fields
Inherits Crud

    ''' <summary>
    ''' String fields have no initializer, so on a new instance they are Nothing, not "", until
    ''' InitFields or a non-null reader column assigns them. LoadFromDataReader2 never resets a text
    ''' field whose column is null.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Read through the TFSA_ID property, whose name has no leading underscore, so
    ''' LoadFromDataReader2 records it under the tag "TFSA_ID" rather than "_TFSA_ID".
    ''' </summary>
    Private m_TFSA_ID As Integer
    ''' <summary>
    ''' Loaded from column SlipNum with no null check, so a null there stops the whole load with an
    ''' exception.
    ''' </summary>
    Private m_SlipNum As Integer
    Private m_SlipGuid As String
    Private m_EmailAddress As String
    ''' <summary>
    ''' Converted straight from the row; a numeric column is accepted because VB's Boolean
    ''' conversion turns 0 into False and any other number into True.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Private m_PdfFilename As String
    Private m_EmailStatus As String
    Private m_Overrides As String
    Private m_IsActive As Boolean
    Private m_SlipStatus As String
    ''' <summary>
    ''' The Year column is cast to Integer without a null check, like SlipNum.
    ''' </summary>
    Private m_Year As Integer
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    ''' <summary>
    ''' Read from its own Name column and not built here from m_FirstName, m_Initial and m_LastName,
    ''' so the two forms can differ if the row holds different values.
    ''' </summary>
    Private m_Name As String
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    ''' <summary>
    ''' Kept as text exactly as the column returns it; no length, digit or format check happens in
    ''' this class.
    ''' </summary>
    Private m_SIN As String
    ''' <summary>
    ''' Decimal amounts are cast directly from their columns without a null check. A column holding
    ''' an integer such as 1500 converts to 1500D, and a null column throws InvalidCastException.
    ''' </summary>
    Private m_ContributionAmount As Decimal
    Private m_WithdrawalAmount As Decimal
    Private m_MarriageBreakdownTransferOut As Decimal
    Private m_MarriageBreakdownTransferIn As Decimal
    Private m_FormerSpouseLastName As String
    Private m_FormerSpouseFirstName As String
    Private m_FormerSpouseSIN As String
    Private m_AcquisitionOfNonQualified As Decimal
    Private m_WithdrawalOfNonQualified As Decimal
    Private m_ContractNumber As String
    Private m_FairMarketValueAtDeath As Decimal
    ''' <summary>
    ''' The yes/no flags come in pairs, such as NewAccountThisYear and NewAccountThisYearNo. Each
    ''' flag is loaded from its own column, and nothing here forces a pair to be opposite, so both
    ''' can be True or both False.
    ''' </summary>
    Private m_NewAccountThisYear As Boolean
    Private m_NewAccountThisYearNo As Boolean
    Private m_AccountClosedThisYear As Boolean
    Private m_AccountClosedThisYearNo As Boolean
    Private m_SuccessorHolder As Boolean
    Private m_SuccessorHolderNo As Boolean
    Private m_DeceasedLastName As String
    Private m_DeceasedFirstName As String
    Private m_DeceasedInitial As String
    Private m_DeceasedSIN As String
    ''' <summary>
    ''' These totals are read as stored in the row. They are not summed here from
    ''' m_ContributionAmount, m_WithdrawalAmount or the transfer amounts, so the class never
    ''' reconciles the two.
    ''' </summary>
    Private m_CalendarYearEndFairMarketValue As Decimal
    Private m_TotalHolderContributions As Decimal
    Private m_TotalHolderWithdrawals As Decimal
    Private m_TotalHolderTransferOut As Decimal
    Private m_TotalHolderTransferIn As Decimal
    Private m_TextAtTop As String
    Private m_IsSelected As Boolean
    ''' <summary>
    ''' The three print names come from their own columns rather than being composed from the name
    ''' parts held above. A null column keeps whatever text the field had before.
    ''' </summary>
    Private m_Name1ToPrint As String
    Private m_FormerSpouseNameToPrint As String
    Private m_DeceasedNameToPrint As String
    Private m_SlipStatusText As String
    Private m_RecipientFlag As Boolean
    Private m_TransactionDate As Date
    Private m_BirthDate As Date
    Private m_DeathDate As Date
    Private m_ClosedDate As Date
    Private m_DeceasedDate As Date
    ''' <summary>
    ''' Read from the row as a stored count, cast to Integer without a null check; this class does
    ''' not count transactions itself.
    ''' </summary>
    Private m_TotalNumberOfTransaction As Integer
    ''' <summary>
    ''' Last field loaded and last entry appended to origValues, so its entry ends the list.
    ''' </summary>
    Private m_IdentInactive As Boolean

    ''' <summary>
    ''' This property and TFSA_ID are the only ones without a leading underscore. The tag strings in
    ''' LoadFromDataReader2 copy these property names exactly, so renaming a property means editing
    ''' its tag string too.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    Public Property TFSA_ID() As Integer
        Get
            Return m_TFSA_ID
        End Get
        Set(ByVal Value As Integer)
            m_TFSA_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Like every property here, the getter and setter store and return the field with no
    ''' validation. Setting a property later changes only the field, not the entry already appended
    ''' to origValues, so the list keeps the value as loaded.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
    End Property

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
    ''' Loaded from a non-nullable column; it holds False after InitFields until a row is read.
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

    ''' <summary>
    ''' _SlipStatus and _SlipStatusText are loaded from separate columns, and this class does not
    ''' derive one from the other.
    ''' </summary>
    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property

    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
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

    Public Property _Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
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

    Public Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal Value As String)
            m_Prov = Value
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

    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property

    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property

    Public Property _ContributionAmount() As Decimal
        Get
            Return m_ContributionAmount
        End Get
        Set(ByVal Value As Decimal)
            m_ContributionAmount = Value
        End Set
    End Property

    Public Property _WithdrawalAmount() As Decimal
        Get
            Return m_WithdrawalAmount
        End Get
        Set(ByVal Value As Decimal)
            m_WithdrawalAmount = Value
        End Set
    End Property

    Public Property _MarriageBreakdownTransferOut() As Decimal
        Get
            Return m_MarriageBreakdownTransferOut
        End Get
        Set(ByVal Value As Decimal)
            m_MarriageBreakdownTransferOut = Value
        End Set
    End Property

    Public Property _MarriageBreakdownTransferIn() As Decimal
        Get
            Return m_MarriageBreakdownTransferIn
        End Get
        Set(ByVal Value As Decimal)
            m_MarriageBreakdownTransferIn = Value
        End Set
    End Property

    Public Property _FormerSpouseLastName() As String
        Get
            Return m_FormerSpouseLastName
        End Get
        Set(ByVal Value As String)
            m_FormerSpouseLastName = Value
        End Set
    End Property

    Public Property _FormerSpouseFirstName() As String
        Get
            Return m_FormerSpouseFirstName
        End Get
        Set(ByVal Value As String)
            m_FormerSpouseFirstName = Value
        End Set
    End Property

    Public Property _FormerSpouseSIN() As String
        Get
            Return m_FormerSpouseSIN
        End Get
        Set(ByVal Value As String)
            m_FormerSpouseSIN = Value
        End Set
    End Property

    Public Property _AcquisitionOfNonQualified() As Decimal
        Get
            Return m_AcquisitionOfNonQualified
        End Get
        Set(ByVal Value As Decimal)
            m_AcquisitionOfNonQualified = Value
        End Set
    End Property

    Public Property _WithdrawalOfNonQualified() As Decimal
        Get
            Return m_WithdrawalOfNonQualified
        End Get
        Set(ByVal Value As Decimal)
            m_WithdrawalOfNonQualified = Value
        End Set
    End Property

    Public Property _ContractNumber() As String
        Get
            Return m_ContractNumber
        End Get
        Set(ByVal Value As String)
            m_ContractNumber = Value
        End Set
    End Property

    Public Property _FairMarketValueAtDeath() As Decimal
        Get
            Return m_FairMarketValueAtDeath
        End Get
        Set(ByVal Value As Decimal)
            m_FairMarketValueAtDeath = Value
        End Set
    End Property

    ''' <summary>
    ''' Paired with _NewAccountThisYearNo; the two are set independently, so to know a definite
    ''' answer a caller must check both.
    ''' </summary>
    Public Property _NewAccountThisYear() As Boolean
        Get
            Return m_NewAccountThisYear
        End Get
        Set(ByVal Value As Boolean)
            m_NewAccountThisYear = Value
        End Set
    End Property

    Public Property _NewAccountThisYearNo() As Boolean
        Get
            Return m_NewAccountThisYearNo
        End Get
        Set(ByVal Value As Boolean)
            m_NewAccountThisYearNo = Value
        End Set
    End Property

    Public Property _AccountClosedThisYear() As Boolean
        Get
            Return m_AccountClosedThisYear
        End Get
        Set(ByVal Value As Boolean)
            m_AccountClosedThisYear = Value
        End Set
    End Property

    Public Property _AccountClosedThisYearNo() As Boolean
        Get
            Return m_AccountClosedThisYearNo
        End Get
        Set(ByVal Value As Boolean)
            m_AccountClosedThisYearNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Paired with _SuccessorHolderNo in the same way as the other yes/no flags, each read from its
    ''' own column.
    ''' </summary>
    Public Property _SuccessorHolder() As Boolean
        Get
            Return m_SuccessorHolder
        End Get
        Set(ByVal Value As Boolean)
            m_SuccessorHolder = Value
        End Set
    End Property

    Public Property _SuccessorHolderNo() As Boolean
        Get
            Return m_SuccessorHolderNo
        End Get
        Set(ByVal Value As Boolean)
            m_SuccessorHolderNo = Value
        End Set
    End Property

    Public Property _DeceasedLastName() As String
        Get
            Return m_DeceasedLastName
        End Get
        Set(ByVal Value As String)
            m_DeceasedLastName = Value
        End Set
    End Property

    Public Property _DeceasedFirstName() As String
        Get
            Return m_DeceasedFirstName
        End Get
        Set(ByVal Value As String)
            m_DeceasedFirstName = Value
        End Set
    End Property

    Public Property _DeceasedInitial() As String
        Get
            Return m_DeceasedInitial
        End Get
        Set(ByVal Value As String)
            m_DeceasedInitial = Value
        End Set
    End Property

    Public Property _DeceasedSIN() As String
        Get
            Return m_DeceasedSIN
        End Get
        Set(ByVal Value As String)
            m_DeceasedSIN = Value
        End Set
    End Property

    ''' <summary>
    ''' A stored value read from the row; nothing here computes it from the amounts on the slip.
    ''' </summary>
    Public Property _CalendarYearEndFairMarketValue() As Decimal
        Get
            Return m_CalendarYearEndFairMarketValue
        End Get
        Set(ByVal Value As Decimal)
            m_CalendarYearEndFairMarketValue = Value
        End Set
    End Property

    Public Property _TotalHolderContributions() As Decimal
        Get
            Return m_TotalHolderContributions
        End Get
        Set(ByVal Value As Decimal)
            m_TotalHolderContributions = Value
        End Set
    End Property

    Public Property _TotalHolderWithdrawals() As Decimal
        Get
            Return m_TotalHolderWithdrawals
        End Get
        Set(ByVal Value As Decimal)
            m_TotalHolderWithdrawals = Value
        End Set
    End Property

    Public Property _TotalHolderTransferOut() As Decimal
        Get
            Return m_TotalHolderTransferOut
        End Get
        Set(ByVal Value As Decimal)
            m_TotalHolderTransferOut = Value
        End Set
    End Property

    Public Property _TotalHolderTransferIn() As Decimal
        Get
            Return m_TotalHolderTransferIn
        End Get
        Set(ByVal Value As Decimal)
            m_TotalHolderTransferIn = Value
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

    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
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

    Public Property _FormerSpouseNameToPrint() As String
        Get
            Return m_FormerSpouseNameToPrint
        End Get
        Set(ByVal Value As String)
            m_FormerSpouseNameToPrint = Value
        End Set
    End Property

    Public Property _DeceasedNameToPrint() As String
        Get
            Return m_DeceasedNameToPrint
        End Get
        Set(ByVal Value As String)
            m_DeceasedNameToPrint = Value
        End Set
    End Property

    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property

    Public Property _RecipientFlag() As Boolean
        Get
            Return m_RecipientFlag
        End Get
        Set(ByVal Value As Boolean)
            m_RecipientFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of 1900-01-01 means the row had a null TransactionDate, or that InitFields set it. A
    ''' real date equal to 1900-01-01 cannot be told apart from that case.
    ''' </summary>
    Public Property _TransactionDate() As Date
        Get
            Return m_TransactionDate
        End Get
        Set(ByVal Value As Date)
            m_TransactionDate = Value
        End Set
    End Property

    Public Property _BirthDate() As Date
        Get
            Return m_BirthDate
        End Get
        Set(ByVal Value As Date)
            m_BirthDate = Value
        End Set
    End Property

    Public Property _DeathDate() As Date
        Get
            Return m_DeathDate
        End Get
        Set(ByVal Value As Date)
            m_DeathDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds 1900-01-01 when the ClosedDate column is null. This date is not tied to
    ''' _AccountClosedThisYear by any code in this class.
    ''' </summary>
    Public Property _ClosedDate() As Date
        Get
            Return m_ClosedDate
        End Get
        Set(ByVal Value As Date)
            m_ClosedDate = Value
        End Set
    End Property

    Public Property _DeceasedDate() As Date
        Get
            Return m_DeceasedDate
        End Get
        Set(ByVal Value As Date)
            m_DeceasedDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the stored count from the row; 0 after InitFields.
    ''' </summary>
    Public Property _TotalNumberOfTransaction() As Integer
        Get
            Return m_TotalNumberOfTransaction
        End Get
        Set(ByVal Value As Integer)
            m_TotalNumberOfTransaction = Value
        End Set
    End Property

    Public Property _IdentInactive() As Boolean
        Get
            Return m_IdentInactive
        End Get
        Set(ByVal Value As Boolean)
            m_IdentInactive = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives strings "", numbers 0, flags False and dates 1900-01-01. Call this before
    ''' LoadFromDataReader2 when an instance is reused. A null string column there leaves its field
    ''' untouched, so without this reset it would keep the earlier row's value. m_TFSA_ID becomes 0.
    ''' </summary>
    Friend Sub InitFields()
        ' Assigning "" here replaces the Nothing a new instance starts with. Code that compares
        ' these strings to "" then works even for columns that were null.
        m_CompanyNumber = ""
        m_TFSA_ID = 0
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
        m_SIN = ""
        ' The literal 0 widens to Decimal 0D, so each amount starts at exactly zero.
        m_ContributionAmount = 0
        m_WithdrawalAmount = 0
        m_MarriageBreakdownTransferOut = 0
        m_MarriageBreakdownTransferIn = 0
        m_FormerSpouseLastName = ""
        m_FormerSpouseFirstName = ""
        m_FormerSpouseSIN = ""
        m_AcquisitionOfNonQualified = 0
        m_WithdrawalOfNonQualified = 0
        m_ContractNumber = ""
        m_FairMarketValueAtDeath = 0
        ' All six paired flags start False, so before a load both members of a pair read False.
        m_NewAccountThisYear = False
        m_NewAccountThisYearNo = False
        m_AccountClosedThisYear = False
        m_AccountClosedThisYearNo = False
        m_SuccessorHolder = False
        m_SuccessorHolderNo = False
        m_DeceasedLastName = ""
        m_DeceasedFirstName = ""
        m_DeceasedInitial = ""
        m_DeceasedSIN = ""
        m_CalendarYearEndFairMarketValue = 0
        m_TotalHolderContributions = 0
        m_TotalHolderWithdrawals = 0
        m_TotalHolderTransferOut = 0
        m_TotalHolderTransferIn = 0
        m_TextAtTop = ""
        m_IsSelected = False
        m_Name1ToPrint = ""
        m_FormerSpouseNameToPrint = ""
        m_DeceasedNameToPrint = ""
        m_SlipStatusText = ""
        m_RecipientFlag = False
        ' DateSerial(1900, 1, 1) gives midnight on that day. It equals the value
        ' LoadFromDataReader2 stores for a null date, so one equality test finds both cases.
        m_TransactionDate = DateSerial(1900, 1, 1)
        m_BirthDate = DateSerial(1900, 1, 1)
        m_DeathDate = DateSerial(1900, 1, 1)
        m_ClosedDate = DateSerial(1900, 1, 1)
        m_DeceasedDate = DateSerial(1900, 1, 1)
        m_TotalNumberOfTransaction = 0
        m_IdentInactive = False
    End Sub

    ''' <summary>
    ''' Expects dr to be positioned on a row, meaning Read has returned True. Every column named
    ''' below must exist in the result set, or dr.Item throws. Fields are filled and entries
    ''' appended in the same order, so if one cast throws, the fields already read hold the new
    ''' row's values and origValues holds only their entries.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means the list holds only this row's entries, even when the caller reuses
        ' one list for many rows. Anything the caller stored in it before is lost.
        origValues.Clear()
        ' For a nullable text column, the value is assigned only when it is not DBNull; otherwise
        ' the field keeps what it had. For example, if row one set City to "A", row two's null
        ' City leaves "A" unless InitFields ran in between.
        If Not IsDBNull(dr.Item("CompanyNumber")) Then
            m_CompanyNumber = CType(dr.Item("CompanyNumber"), String)
        End If
        ' The entry is appended outside the If, so every field gets exactly one entry even when
        ' its column is null. The entry records the field as it stands after the check, whether
        ' new or retained.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        ' A null column here keeps the id this instance held before, 0 after InitFields.
        If Not IsDBNull(dr.Item("TFSA_ID")) Then
            m_TFSA_ID = CType(dr.Item("TFSA_ID"), Integer)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TFSA_ID, "TFSA_ID"))
        ' There is no IsDBNull guard. A null SlipNum makes CType throw InvalidCastException, and
        ' by then origValues holds only the CompanyNumber and TFSA_ID entries.
        m_SlipNum = CType(dr.Item("SlipNum"), Integer)
        ' The tag is the property name "_SlipNum", not the column name "SlipNum". Code that maps
        ' entries back to columns must strip the underscore or keep its own map.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr.Item("SlipGuid")) Then
            m_SlipGuid = CType(dr.Item("SlipGuid"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr.Item("EmailAddress")) Then
            m_EmailAddress = CType(dr.Item("EmailAddress"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' The Boolean cast accepts a bit or numeric column, mapping 0 to False and non-zero to
        ' True. A DBNull value throws.
        m_OkToEmailSlip = CType(dr.Item("OkToEmailSlip"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr.Item("PdfFilename")) Then
            m_PdfFilename = CType(dr.Item("PdfFilename"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr.Item("EmailStatus")) Then
            m_EmailStatus = CType(dr.Item("EmailStatus"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        If Not IsDBNull(dr.Item("Overrides")) Then
            m_Overrides = CType(dr.Item("Overrides"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        ' Another unguarded Boolean cast; a null IsActive stops the load at this point.
        m_IsActive = CType(dr.Item("IsActive"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr.Item("SlipStatus")) Then
            m_SlipStatus = CType(dr.Item("SlipStatus"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        ' The Year column must be non-null and convertible to Integer; a numeric value with a
        ' fraction is rounded by VB's conversion, for example 2023.6 becomes 2024.
        m_Year = CType(dr.Item("Year"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Year, "_Year"))
        If Not IsDBNull(dr.Item("FirstName")) Then
            m_FirstName = CType(dr.Item("FirstName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
        If Not IsDBNull(dr.Item("LastName")) Then
            m_LastName = CType(dr.Item("LastName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
        If Not IsDBNull(dr.Item("Initial")) Then
            m_Initial = CType(dr.Item("Initial"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
        ' Name is read independently of the FirstName, LastName and Initial values just loaded.
        If Not IsDBNull(dr.Item("Name")) Then
            m_Name = CType(dr.Item("Name"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name, "_Name"))
        If Not IsDBNull(dr.Item("Address1")) Then
            m_Address1 = CType(dr.Item("Address1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr.Item("Address2")) Then
            m_Address2 = CType(dr.Item("Address2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr.Item("City")) Then
            m_City = CType(dr.Item("City"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr.Item("Prov")) Then
            m_Prov = CType(dr.Item("Prov"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr.Item("Postal")) Then
            m_Postal = CType(dr.Item("Postal"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr.Item("Country")) Then
            m_Country = CType(dr.Item("Country"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))
        If Not IsDBNull(dr.Item("SIN")) Then
            m_SIN = CType(dr.Item("SIN"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
        ' Monetary columns are converted with CType to Decimal, so integer, float or decimal
        ' columns all load. A null in any of these amount columns throws and leaves the rest of
        ' the fields unread.
        m_ContributionAmount = CType(dr.Item("ContributionAmount"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ContributionAmount, "_ContributionAmount"))
        m_WithdrawalAmount = CType(dr.Item("WithdrawalAmount"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_WithdrawalAmount, "_WithdrawalAmount"))
        m_MarriageBreakdownTransferOut = CType(dr.Item("MarriageBreakdownTransferOut"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MarriageBreakdownTransferOut, "_MarriageBreakdownTransferOut"))
        m_MarriageBreakdownTransferIn = CType(dr.Item("MarriageBreakdownTransferIn"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MarriageBreakdownTransferIn, "_MarriageBreakdownTransferIn"))
        ' The former-spouse text columns follow the keep-if-null rule, so after InitFields an
        ' absent former spouse shows as "".
        If Not IsDBNull(dr.Item("FormerSpouseLastName")) Then
            m_FormerSpouseLastName = CType(dr.Item("FormerSpouseLastName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FormerSpouseLastName, "_FormerSpouseLastName"))
        If Not IsDBNull(dr.Item("FormerSpouseFirstName")) Then
            m_FormerSpouseFirstName = CType(dr.Item("FormerSpouseFirstName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FormerSpouseFirstName, "_FormerSpouseFirstName"))
        If Not IsDBNull(dr.Item("FormerSpouseSIN")) Then
            m_FormerSpouseSIN = CType(dr.Item("FormerSpouseSIN"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FormerSpouseSIN, "_FormerSpouseSIN"))
        m_AcquisitionOfNonQualified = CType(dr.Item("AcquisitionOfNonQualified"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AcquisitionOfNonQualified, "_AcquisitionOfNonQualified"))
        m_WithdrawalOfNonQualified = CType(dr.Item("WithdrawalOfNonQualified"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_WithdrawalOfNonQualified, "_WithdrawalOfNonQualified"))
        If Not IsDBNull(dr.Item("ContractNumber")) Then
            m_ContractNumber = CType(dr.Item("ContractNumber"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ContractNumber, "_ContractNumber"))
        m_FairMarketValueAtDeath = CType(dr.Item("FairMarketValueAtDeath"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FairMarketValueAtDeath, "_FairMarketValueAtDeath"))
        ' The six flag columns are each read on their own, in pairs. Nothing checks that a flag
        ' and its No partner disagree, and a null in any of them throws.
        m_NewAccountThisYear = CType(dr.Item("NewAccountThisYear"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NewAccountThisYear, "_NewAccountThisYear"))
        m_NewAccountThisYearNo = CType(dr.Item("NewAccountThisYearNo"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NewAccountThisYearNo, "_NewAccountThisYearNo"))
        m_AccountClosedThisYear = CType(dr.Item("AccountClosedThisYear"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountClosedThisYear, "_AccountClosedThisYear"))
        m_AccountClosedThisYearNo = CType(dr.Item("AccountClosedThisYearNo"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountClosedThisYearNo, "_AccountClosedThisYearNo"))
        m_SuccessorHolder = CType(dr.Item("SuccessorHolder"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SuccessorHolder, "_SuccessorHolder"))
        m_SuccessorHolderNo = CType(dr.Item("SuccessorHolderNo"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SuccessorHolderNo, "_SuccessorHolderNo"))
        ' The deceased text fields follow the same rule: a null column keeps the previous value.
        If Not IsDBNull(dr.Item("DeceasedLastName")) Then
            m_DeceasedLastName = CType(dr.Item("DeceasedLastName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DeceasedLastName, "_DeceasedLastName"))
        If Not IsDBNull(dr.Item("DeceasedFirstName")) Then
            m_DeceasedFirstName = CType(dr.Item("DeceasedFirstName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DeceasedFirstName, "_DeceasedFirstName"))
        If Not IsDBNull(dr.Item("DeceasedInitial")) Then
            m_DeceasedInitial = CType(dr.Item("DeceasedInitial"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DeceasedInitial, "_DeceasedInitial"))
        If Not IsDBNull(dr.Item("DeceasedSIN")) Then
            m_DeceasedSIN = CType(dr.Item("DeceasedSIN"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DeceasedSIN, "_DeceasedSIN"))
        ' The totals are copied from the row as stored. A null in any of these five columns
        ' throws, because there is no DBNull check.
        m_CalendarYearEndFairMarketValue = CType(dr.Item("CalendarYearEndFairMarketValue"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CalendarYearEndFairMarketValue, "_CalendarYearEndFairMarketValue"))
        m_TotalHolderContributions = CType(dr.Item("TotalHolderContributions"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TotalHolderContributions, "_TotalHolderContributions"))
        m_TotalHolderWithdrawals = CType(dr.Item("TotalHolderWithdrawals"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TotalHolderWithdrawals, "_TotalHolderWithdrawals"))
        m_TotalHolderTransferOut = CType(dr.Item("TotalHolderTransferOut"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TotalHolderTransferOut, "_TotalHolderTransferOut"))
        m_TotalHolderTransferIn = CType(dr.Item("TotalHolderTransferIn"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TotalHolderTransferIn, "_TotalHolderTransferIn"))
        If Not IsDBNull(dr.Item("TextAtTop")) Then
            m_TextAtTop = CType(dr.Item("TextAtTop"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        ' IsSelected is loaded from the row like any other flag, so a selection set through the
        ' property is overwritten by the next load.
        m_IsSelected = CType(dr.Item("IsSelected"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
        ' The print-ready names are taken as stored, not assembled here from the name fields
        ' loaded above.
        If Not IsDBNull(dr.Item("Name1ToPrint")) Then
            m_Name1ToPrint = CType(dr.Item("Name1ToPrint"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr.Item("FormerSpouseNameToPrint")) Then
            m_FormerSpouseNameToPrint = CType(dr.Item("FormerSpouseNameToPrint"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FormerSpouseNameToPrint, "_FormerSpouseNameToPrint"))
        If Not IsDBNull(dr.Item("DeceasedNameToPrint")) Then
            m_DeceasedNameToPrint = CType(dr.Item("DeceasedNameToPrint"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DeceasedNameToPrint, "_DeceasedNameToPrint"))
        If Not IsDBNull(dr.Item("SlipStatusText")) Then
            m_SlipStatusText = CType(dr.Item("SlipStatusText"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        ' Unguarded Boolean cast; the column must be present and non-null.
        m_RecipientFlag = CType(dr.Item("RecipientFlag"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RecipientFlag, "_RecipientFlag"))
        ' Unlike text columns, both branches assign the field, so a null date always becomes
        ' 1900-01-01. It never keeps the previous row's date, even without InitFields.
        If IsDBNull(dr.Item("TransactionDate")) Then
            m_TransactionDate = DateSerial(1900, 1, 1)
        Else
            m_TransactionDate = CType(dr.Item("TransactionDate"), Date)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TransactionDate, "_TransactionDate"))
        ' Same null-to-1900-01-01 rule as TransactionDate, so a missing birth date reads as
        ' 1900-01-01.
        If IsDBNull(dr.Item("BirthDate")) Then
            m_BirthDate = DateSerial(1900, 1, 1)
        Else
            m_BirthDate = CType(dr.Item("BirthDate"), Date)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_BirthDate, "_BirthDate"))
        If IsDBNull(dr.Item("DeathDate")) Then
            m_DeathDate = DateSerial(1900, 1, 1)
        Else
            m_DeathDate = CType(dr.Item("DeathDate"), Date)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DeathDate, "_DeathDate"))
        ' Null ClosedDate becomes 1900-01-01; the value is not checked against the
        ' AccountClosedThisYear flags.
        If IsDBNull(dr.Item("ClosedDate")) Then
            m_ClosedDate = DateSerial(1900, 1, 1)
        Else
            m_ClosedDate = CType(dr.Item("ClosedDate"), Date)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ClosedDate, "_ClosedDate"))
        ' DeceasedDate and DeathDate are loaded from two separate columns, and each falls back to
        ' 1900-01-01 on its own.
        If IsDBNull(dr.Item("DeceasedDate")) Then
            m_DeceasedDate = DateSerial(1900, 1, 1)
        Else
            m_DeceasedDate = CType(dr.Item("DeceasedDate"), Date)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DeceasedDate, "_DeceasedDate"))
        ' The count must be non-null and convertible to Integer; it is not checked against the
        ' number of rows or amounts.
        m_TotalNumberOfTransaction = CType(dr.Item("TotalNumberOfTransaction"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TotalNumberOfTransaction, "_TotalNumberOfTransaction"))
        ' The final read and entry; when this line completes, origValues holds one entry for each
        ' field in declaration order.
        m_IdentInactive = CType(dr.Item("IdentInactive"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IdentInactive, "_IdentInactive"))
    End Sub

End Class
