''' <summary>
''' Holds the fields of one R8 summary return. InitFields puts every field back to its default
''' except the record ID.
''' </summary>
Public Class R8_Summary_Fields
  Inherits Crud


#Region "Properties"
  ''' <summary>
  ''' Until InitFields runs, the String fields below hold Nothing, the Integer and Decimal fields
  ''' hold 0, and m_CertDate holds the Date default of 1 January 0001. The empty-string and 1900
  ''' defaults therefore apply only after a reset.
  ''' </summary>
  Private m_CompanyNumber As String
  Private m_R8Sum_ID As Int32
  Private m_NeedTotals As Boolean
  Private m_InitRecordMethod As String
  Private m_Overrides As String
  Private m_Year As Integer
  ''' <summary>
  ''' Nothing in this class keeps m_Slips in step with the paper, MM and internet counts that
  ''' follow. Each count is stored and reset on its own, and no total is derived from them here.
  ''' </summary>
  Private m_Slips As Integer
  Private m_R8SlipsPaper As Integer
  Private m_R8SlipsMM As Integer
  Private m_R8SlipsInternet As Integer
  Private m_EducationalInstitutionCode As String
  Private m_AmountForStudies As Decimal
  Private m_TuitionFees As Decimal
  Private m_Donations As Decimal
  Private m_CertTitle As String
  Private m_CertDate As Date
  Private m_CertPhoneAreaCode As String
  Private m_CertPhone As String
  Private m_CertPhoneExt As String
  Private m_ContactNameToPrint As String
  ''' <summary>
  ''' The serial range is two independent numbers. Neither the setters nor InitFields check that
  ''' m_SerialFirst is at most m_SerialLast.
  ''' </summary>
  Private m_SerialFirst As Integer
  Private m_SerialLast As Integer
  Private m_SlipsFiledBy As String

  ''' <summary>
  ''' Each property is a plain pass-through to its m_ field. The setter stores the value exactly as
  ''' given, with no validation, trimming or event, so assigning one triggers nothing else in this
  ''' class.
  ''' </summary>
  Property CompanyNumber As String
    Get
      Return m_CompanyNumber
    End Get
    Set(value As String)
      m_CompanyNumber = value
    End Set
  End Property

  ''' <summary>
  ''' InitFields never touches this value. After a reset the object keeps the previous record's ID
  ''' until this setter assigns a new one.
  ''' </summary>
  Property R8Sum_ID() As Int32
    Get
      Return m_R8Sum_ID
    End Get
    Set(value As Int32)
      m_R8Sum_ID = value
    End Set
  End Property

  ''' <summary>
  ''' From here on the property names carry a leading underscore, unlike CompanyNumber and R8Sum_ID.
  ''' Callers must use the names exactly as declared.
  ''' </summary>
  Property _NeedTotals As Boolean
    Get
      Return m_NeedTotals
    End Get
    Set(value As Boolean)
      m_NeedTotals = value
    End Set
  End Property

  Property _InitRecordMethod As String
    Get
      Return m_InitRecordMethod
    End Get
    Set(value As String)
      m_InitRecordMethod = value
    End Set
  End Property

  Property _Overrides As String
    Get
      Return m_Overrides
    End Get
    Set(value As String)
      m_Overrides = value
    End Set
  End Property

  Property _Year As Integer
    Get
      Return m_Year
    End Get
    Set(value As Integer)
      m_Year = value
    End Set
  End Property

  Property _Slips As Integer
    Get
      Return m_Slips
    End Get
    Set(value As Integer)
      m_Slips = value
    End Set
  End Property

  Property _R8SlipsPaper As Integer
    Get
      Return m_R8SlipsPaper
    End Get
    Set(value As Integer)
      m_R8SlipsPaper = value
    End Set
  End Property

  Property _R8SlipsMM As Integer
    Get
      Return m_R8SlipsMM
    End Get
    Set(value As Integer)
      m_R8SlipsMM = value
    End Set
  End Property

  Property _R8SlipsInternet() As Integer
    Get
      Return m_R8SlipsInternet
    End Get
    Set(value As Integer)
      m_R8SlipsInternet = value
    End Set
  End Property

  Property _EducationalInstitutionCode As String
    Get
      Return m_EducationalInstitutionCode
    End Get
    Set(value As String)
      m_EducationalInstitutionCode = value
    End Set
  End Property

  Property _AmountForStudies As Decimal
    Get
      Return m_AmountForStudies
    End Get
    Set(value As Decimal)
      m_AmountForStudies = value
    End Set
  End Property

  Property _TuitionFees As Decimal
    Get
      Return m_TuitionFees
    End Get
    Set(value As Decimal)
      m_TuitionFees = value
    End Set
  End Property

  Property _Donations As Decimal
    Get
      Return m_Donations
    End Get
    Set(value As Decimal)
      m_Donations = value
    End Set
  End Property

  Property _CertTitle As String
    Get
      Return m_CertTitle
    End Get
    Set(value As String)
      m_CertTitle = value
    End Set
  End Property

  Property _CertDate As Date
    Get
      Return m_CertDate
    End Get
    Set(value As Date)
      m_CertDate = value
    End Set
  End Property

  Property _CertPhoneAreaCode As String
    Get
      Return m_CertPhoneAreaCode
    End Get
    Set(value As String)
      m_CertPhoneAreaCode = value
    End Set
  End Property

  Property _CertPhone As String
    Get
      Return m_CertPhone
    End Get
    Set(value As String)
      m_CertPhone = value
    End Set
  End Property

  Property _CertPhoneExt As String
    Get
      Return m_CertPhoneExt
    End Get
    Set(value As String)
      m_CertPhoneExt = value
    End Set
  End Property

  Property _ContactNameToPrint As String
    Get
      Return m_ContactNameToPrint
    End Get
    Set(value As String)
      m_ContactNameToPrint = value
    End Set
  End Property

  Property _SerialFirst As Integer
    Get
      Return m_SerialFirst
    End Get
    Set(value As Integer)
      m_SerialFirst = value
    End Set
  End Property

  Property _SerialLast As Integer
    Get
      Return m_SerialLast
    End Get
    Set(value As Integer)
      m_SerialLast = value
    End Set
  End Property

  Property _SlipsFiledBy As String
    Get
      Return m_SlipsFiledBy
    End Get
    Set(value As String)
      m_SlipsFiledBy = value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' m_R8Sum_ID is deliberately left alone, so a reset keeps the record's identity. Every other
  ''' field returns to an empty string, zero or the base date.
  ''' </summary>
  Friend Sub InitFields()

    ' Strings reset to "" rather than Nothing, so callers can read them without a null check.
    m_CompanyNumber = ""

    ' The flag drops to False on reset, so a freshly initialised record does not ask for totals
    ' until something sets it again.
    m_NeedTotals = False
    m_InitRecordMethod = ""
    m_Overrides = ""
    ' Zero marks an unset year after a reset. No default year is taken from the clock.
    m_Year = 0
    ' All four slip counts return to 0, so after a reset the total and the three per-medium counts
    ' agree at zero.
    m_Slips = 0
    m_R8SlipsPaper = 0
    m_R8SlipsMM = 0
    m_R8SlipsInternet = 0
    m_EducationalInstitutionCode = ""
    ' Assigning Nothing to a Decimal gives 0D, so these three amounts reset to zero just like the
    ' integer counts.
    m_AmountForStudies = Nothing
    m_TuitionFees = Nothing
    m_Donations = Nothing
    m_CertTitle = ""
    ' The empty certification date is 1 January 1900, not Date.MinValue. Code that tests for "no
    ' date entered" must compare against this value.
    m_CertDate = DateSerial(1900, 1, 1)
    m_CertPhoneAreaCode = ""
    m_CertPhone = ""
    m_CertPhoneExt = ""
    m_ContactNameToPrint = ""
    ' Both serial bounds return to 0 together, so a reset record shows the range 0 to 0.
    m_SerialFirst = 0
    m_SerialLast = 0
    m_SlipsFiledBy = ""

  End Sub

End Class
