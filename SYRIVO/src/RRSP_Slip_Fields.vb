' Holds one RRSP slip row as a set of private fields exposed through plain get/set properties, and
' fills those fields from an IDataReader row. InitFields resets every field to an empty string,
' False or zero. LoadFromDataReader2 then copies the reader's columns into the fields and records
' a snapshot of each loaded value, paired with its property name, in a caller-supplied ArrayList.
' Nullable columns are skipped when they hold DBNull, so such a field keeps whatever it held
' before the load. Calling InitFields first makes a null column come out as "" rather than as a
' value left over from an earlier row.
Imports Common

''' <summary>
''' Derives from Crud. Only the field store, the reset and the reader load are defined here.
''' </summary>
Public Class RRSP_Slip_Fields
  Inherits Crud

#Region " Properties "

  ''' <summary>
  ''' One private field backs each public property. There are 38 of them, and LoadFromDataReader2
  ''' records them in this same order.
  ''' </summary>
  Private m_CompanyNumber As String
  Private m_RRSP_ID As Integer
  ''' <summary>
  ''' Integer, Boolean and Decimal fields such as this one are loaded without a DBNull check, so
  ''' their columns must hold a value in every row.
  ''' </summary>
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
  Private m_FirstName1 As String
  Private m_LastName1 As String
  Private m_Initial1 As String
  Private m_SIN1 As String
  Private m_Address1 As String
  Private m_Address2 As String
  Private m_City As String
  Private m_Prov As String
  Private m_Postal As String
  Private m_Country As String
  Private m_FirstName2 As String
  Private m_LastName2 As String
  Private m_Initial2 As String
  Private m_SIN2 As String
  Private m_RecType As String
  Private m_PlanNumber As String
  Private m_ContractNumber As String
  ''' <summary>
  ''' The name fields for person 1 and person 2, and their two print names, come from separate
  ''' columns. Nothing in this class derives one from another.
  ''' </summary>
  Private m_ContributorID As Integer
  ''' <summary>
  ''' m_PriorAmount and m_CurrentAmount are Decimal, so money values keep exact cents, for example
  ''' 1234.56.
  ''' </summary>
  Private m_PriorAmount As Decimal
  Private m_TextAtTop As String
  Private m_IsSelected As Boolean
  Private m_Name1ToPrint As String
  Private m_SlipStatusText As String
  Private m_CurrentAmount As Decimal
  Private m_Name2ToPrint As String
  Private m_SameIndividual As Boolean

  ''' <summary>
  ''' CompanyNumber and RRSP_ID have no leading underscore, and the snapshot labels for these two
  ''' fields match that spelling.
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
  ''' Setting this property only changes the field. The snapshot in origValues keeps the value read
  ''' from the reader until the next load.
  ''' </summary>
  Public Property RRSP_ID() As Integer
    Get
      Return m_RRSP_ID
    End Get
    Set(ByVal value As Integer)
      m_RRSP_ID = value
    End Set
  End Property


  ''' <summary>
  ''' Every property from here on is spelled with a leading underscore. The names written into
  ''' origValues use that exact spelling, for example "_SlipNum", not the column name "SlipNum".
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

  Public Property _FirstName1() As String
    Get
      Return m_FirstName1
    End Get
    Set(ByVal value As String)
      m_FirstName1 = value
    End Set
  End Property

  Public Property _LastName1() As String
    Get
      Return m_LastName1
    End Get
    Set(ByVal value As String)
      m_LastName1 = value
    End Set
  End Property

  Public Property _Initial1() As String
    Get
      Return m_Initial1
    End Get
    Set(ByVal value As String)
      m_Initial1 = value
    End Set
  End Property

  Public Property _SIN1() As String
    Get
      Return m_SIN1
    End Get
    Set(ByVal value As String)
      m_SIN1 = value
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

  Public Property _FirstName2() As String
    Get
      Return m_FirstName2
    End Get
    Set(ByVal value As String)
      m_FirstName2 = value
    End Set
  End Property

  Public Property _LastName2() As String
    Get
      Return m_LastName2
    End Get
    Set(ByVal value As String)
      m_LastName2 = value
    End Set
  End Property

  Public Property _Initial2() As String
    Get
      Return m_Initial2
    End Get
    Set(ByVal value As String)
      m_Initial2 = value
    End Set
  End Property

  Public Property _SIN2() As String
    Get
      Return m_SIN2
    End Get
    Set(ByVal value As String)
      m_SIN2 = value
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

  Public Property _PlanNumber() As String
    Get
      Return m_PlanNumber
    End Get
    Set(ByVal value As String)
      m_PlanNumber = value
    End Set
  End Property

  Public Property _ContractNumber() As String
    Get
      Return m_ContractNumber
    End Get
    Set(ByVal value As String)
      m_ContractNumber = value
    End Set
  End Property

  Public Property _ContributorID() As Integer
    Get
      Return m_ContributorID
    End Get
    Set(ByVal value As Integer)
      m_ContributorID = value
    End Set
  End Property

  ''' <summary>
  ''' Like the other properties, neither amount setter checks its value, so a negative or zero
  ''' amount is stored as given.
  ''' </summary>
  Public Property _PriorAmount() As Decimal
    Get
      Return m_PriorAmount
    End Get
    Set(ByVal value As Decimal)
      m_PriorAmount = value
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

  Public Property _IsSelected() As Boolean
    Get
      Return m_IsSelected
    End Get
    Set(ByVal value As Boolean)
      m_IsSelected = value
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

  ''' <summary>
  ''' Loaded straight from the CurrentAmount column. A DBNull there makes the load fail rather than
  ''' leaving 0.00.
  ''' </summary>
  Public Property _CurrentAmount() As Decimal
    Get
      Return m_CurrentAmount
    End Get
    Set(ByVal value As Decimal)
      m_CurrentAmount = value
    End Set
  End Property

  Public Property _Name2ToPrint() As String
    Get
      Return m_Name2ToPrint
    End Get
    Set(ByVal value As String)
      m_Name2ToPrint = value
    End Set
  End Property

  ''' <summary>
  ''' Stored as given from the SameIndividual column. This class never compares the person 1 and
  ''' person 2 fields to set it.
  ''' </summary>
  Public Property _SameIndividual() As Boolean
    Get
      Return m_SameIndividual
    End Get
    Set(ByVal value As Boolean)
      m_SameIndividual = value
    End Set
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' Puts the fields back to empty strings, False, 0 and 0.00. Strings become an empty string
  ''' rather than Nothing. m_RRSP_ID becomes 0.
  ''' </summary>
  Friend Sub InitFields()
    ' Empty strings here matter to LoadFromDataReader2. A null text column leaves its field
    ' untouched, so after this reset it reads as "" and is recorded that way in the snapshot.
    m_CompanyNumber = ""
    m_RRSP_ID = 0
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
    m_FirstName1 = ""
    m_LastName1 = ""
    m_Initial1 = ""
    m_SIN1 = ""
    m_Address1 = ""
    m_Address2 = ""
    m_City = ""
    m_Prov = ""
    m_Postal = ""
    m_Country = ""
    m_FirstName2 = ""
    m_LastName2 = ""
    m_Initial2 = ""
    m_SIN2 = ""
    m_RecType = ""
    m_PlanNumber = ""
    m_ContractNumber = ""
    m_ContributorID = 0
    ' The literal is converted to the field's Decimal type, giving zero.
    m_PriorAmount = 0.00
    m_TextAtTop = ""
    m_IsSelected = False
    m_Name1ToPrint = ""
    m_SlipStatusText = ""
    m_CurrentAmount = 0.00
    m_Name2ToPrint = ""
    m_SameIndividual = False
  End Sub

  ''' <summary>
  ''' Reads the current row of dr, which the caller must already have positioned, into the fields.
  ''' It then rebuilds origValues as one ArrayInfoElement per field, in field order, pairing the
  ''' loaded value with its property name. The column names used here must exist in the reader,
  ''' since each one is looked up by name.
  ''' </summary>
  Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
    ' Clearing first means origValues holds only this row's 38 entries, even when the same list is
    ' reused across rows.
    origValues.Clear()
    ' For nullable columns, a DBNull leaves the field as it was. With InitFields run first, a null
    ' CompanyNumber stays "".
    If Not IsDBNull(dr.Item("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
    ' Each snapshot entry is added after its field is assigned. For a null column it therefore
    ' records the field's existing value, for example "", not DBNull.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
    If Not IsDBNull(dr.Item("RRSP_ID")) Then m_RRSP_ID = dr("RRSP_ID")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_RRSP_ID, "RRSP_ID"))
    ' No DBNull check here. The Object returned by the reader is converted straight to Integer, so
    ' a null SlipNum raises a cast error and stops the load partway.
    m_SlipNum = dr("SlipNum")
    ' Entries are labelled with the property name. A consumer matching them against the properties
    ' finds "_SlipNum" as it appears on the property declaration.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
    If Not IsDBNull(dr.Item("SlipGuid")) Then m_SlipGuid = dr("SlipGuid")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
    If Not IsDBNull(dr.Item("EmailAddress")) Then m_EmailAddress = dr("EmailAddress")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
    ' Boolean columns are converted directly as well. A DBNull in OkToEmailSlip, IsActive,
    ' IsSelected or SameIndividual fails the same way an Integer column does.
    m_OkToEmailSlip = dr("OkToEmailSlip")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
    If Not IsDBNull(dr.Item("PdfFilename")) Then m_PdfFilename = dr("PdfFilename")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
    If Not IsDBNull(dr.Item("EmailStatus")) Then m_EmailStatus = dr("EmailStatus")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
    If Not IsDBNull(dr.Item("Overrides")) Then m_Overrides = dr("Overrides")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
    m_IsActive = dr("IsActive")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
    If Not IsDBNull(dr.Item("SlipStatus")) Then m_SlipStatus = dr("SlipStatus")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
    m_Year = dr("Year")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Year, "_Year"))
    If Not IsDBNull(dr.Item("FirstName1")) Then m_FirstName1 = dr("FirstName1")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName1, "_FirstName1"))
    If Not IsDBNull(dr.Item("LastName1")) Then m_LastName1 = dr("LastName1")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName1, "_LastName1"))
    If Not IsDBNull(dr.Item("Initial1")) Then m_Initial1 = dr("Initial1")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial1, "_Initial1"))
    If Not IsDBNull(dr.Item("SIN1")) Then m_SIN1 = dr("SIN1")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN1, "_SIN1"))
    If Not IsDBNull(dr.Item("Address1")) Then m_Address1 = dr("Address1")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
    If Not IsDBNull(dr.Item("Address2")) Then m_Address2 = dr("Address2")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
    If Not IsDBNull(dr.Item("City")) Then m_City = dr("City")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))
    If Not IsDBNull(dr.Item("Prov")) Then m_Prov = dr("Prov")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
    If Not IsDBNull(dr.Item("Postal")) Then m_Postal = dr("Postal")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
    If Not IsDBNull(dr.Item("Country")) Then m_Country = dr("Country")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))
    If Not IsDBNull(dr.Item("FirstName2")) Then m_FirstName2 = dr("FirstName2")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName2, "_FirstName2"))
    If Not IsDBNull(dr.Item("LastName2")) Then m_LastName2 = dr("LastName2")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName2, "_LastName2"))
    If Not IsDBNull(dr.Item("Initial2")) Then m_Initial2 = dr("Initial2")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial2, "_Initial2"))
    If Not IsDBNull(dr.Item("SIN2")) Then m_SIN2 = dr("SIN2")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN2, "_SIN2"))
    If Not IsDBNull(dr.Item("RecType")) Then m_RecType = dr("RecType")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
    If Not IsDBNull(dr.Item("PlanNumber")) Then m_PlanNumber = dr("PlanNumber")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_PlanNumber, "_PlanNumber"))
    If Not IsDBNull(dr.Item("ContractNumber")) Then m_ContractNumber = dr("ContractNumber")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_ContractNumber, "_ContractNumber"))
    m_ContributorID = dr("ContributorID")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_ContributorID, "_ContributorID"))
    ' PriorAmount is read without a null check, so the column must be non-null for the load to
    ' finish.
    m_PriorAmount = dr("PriorAmount")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_PriorAmount, "_PriorAmount"))
    If Not IsDBNull(dr.Item("TextAtTop")) Then m_TextAtTop = dr("TextAtTop")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
    m_IsSelected = dr("IsSelected")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
    If Not IsDBNull(dr.Item("Name1ToPrint")) Then m_Name1ToPrint = dr("Name1ToPrint")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
    If Not IsDBNull(dr.Item("SlipStatusText")) Then m_SlipStatusText = dr("SlipStatusText")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
    m_CurrentAmount = dr("CurrentAmount")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_CurrentAmount, "_CurrentAmount"))
    If Not IsDBNull(dr.Item("Name2ToPrint")) Then m_Name2ToPrint = dr("Name2ToPrint")
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))
    ' The last column read. If an earlier unguarded column throws, origValues is left holding only
    ' the entries added before that point.
    m_SameIndividual = dr("SameIndividual")
    ' After this line origValues holds 38 entries, matching the 38 fields declared above.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SameIndividual, "_SameIndividual"))
  End Sub

#End Region

End Class
