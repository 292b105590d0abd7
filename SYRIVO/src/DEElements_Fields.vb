''' <summary>
''' Holds one element row's settings in private fields, and each field has a public read/write
''' property that stores and returns the value with no check or conversion. Any string, Nothing or
''' out-of-range number passes straight through. Before InitFields runs, every string field except
''' m_ErrorLink holds Nothing, and every number or flag holds zero or False. InitFields then sets
''' every string to "" and every number or flag to its zero value, except the row id. Fields pair
''' with properties as m_X behind _X, except FormName and DEElements_ID, which have no leading
''' underscore.
''' </summary>
Public Class DEElements_Fields
    Inherits Crud

    ''' <summary>
    ''' These start as Nothing. VB's = and &lt;&gt; treat a Nothing string like "", so a test such
    ''' as FormName &lt;&gt; "" gives the same answer before and after InitFields.
    ''' </summary>
    Private m_FormName As String
    Private m_FormVersion As String
    Private m_Active As Boolean
    ''' <summary>
    ''' Page, panel and band positions are Integers, so an unset position and a real position 0 both
    ''' read back as 0 and cannot be told apart here.
    ''' </summary>
    Private m_PageNumber As Integer
    Private m_PanelNumber As Integer
    Private m_BandNumber As Integer
    ''' <summary>
    ''' BandType is free text; no list of allowed values is enforced in this class.
    ''' </summary>
    Private m_BandType As String
    Private m_ElementCode As String
    ''' <summary>
    ''' The _E and _F fields form parallel sets of title label, tooltip and helper note. Each is
    ''' stored on its own, so setting one never updates its partner.
    ''' </summary>
    Private m_TitleLabel_E As String
    Private m_Tooltip_E As String
    Private m_HelperNote_E As String
    Private m_TitleLabel_F As String
    ''' <summary>
    ''' m_ELMNote sits among the _F fields but has no _E or _F partner of its own.
    ''' </summary>
    Private m_ELMNote As String
    Private m_Tooltip_F As String
    Private m_HelperNote_F As String
    ''' <summary>
    ''' m_BoxNumber is a String while m_BoxType is an Integer, so box numbers compare as text. "10"
    ''' sorts before "9", and "010" does not equal "10".
    ''' </summary>
    Private m_BoxNumber As String
    Private m_TextAlignment As String
    Private m_DataField As String
    Private m_BoxType As Integer
    ''' <summary>
    ''' The four dynamic sizes are plain Integers with no unit or lower bound checked here, so a
    ''' negative or zero size is stored as given.
    ''' </summary>
    Private m_DynamicBoxHeight As Integer
    Private m_DynamicBoxWidth As Integer
    Private m_DynamicTitleHeight As Integer
    Private m_DynamicTitleWidth As Integer
    Private m_Grouping As String
    ''' <summary>
    ''' ShiftH and ShiftV are signed Integers, so a shift may be negative. Both are zero after
    ''' InitFields.
    ''' </summary>
    Private m_ShiftH As Integer
    Private m_ShiftV As Integer
    Private m_L1 As Integer
    Private m_L2 As Integer
    Private m_L3 As Integer
    Private m_L4 As Integer
    Private m_Sequence As Integer
    ''' <summary>
    ''' After InitFields, m_MaxLength is 0, which reads the same as a length deliberately set to 0.
    ''' </summary>
    Private m_MaxLength As Integer
    ''' <summary>
    ''' TabStop and TabIndex are stored independently. A TabIndex is kept even when TabStop is
    ''' False, and nothing here checks that indexes are unique.
    ''' </summary>
    Private m_TabStop As Boolean
    Private m_TabIndex As Integer
    Private m_Bold1 As Boolean
    Private m_Bold2 As Boolean
    ''' <summary>
    ''' Nothing in this class keeps InitialFocus or InitialFocusPage exclusive across elements, so
    ''' several rows may carry True at once.
    ''' </summary>
    Private m_InitialFocus As Boolean
    Private m_InitialFocusPage As Boolean
    Private m_TabToNextPage As Boolean
    Private m_SelectionListName As String
    Private m_SelectOnDoubleClick As Boolean
    Private m_AutoSize As Boolean
    ''' <summary>
    ''' This is the only field InitFields leaves untouched, so a reset keeps the row's id.
    ''' </summary>
    Private m_DEElements_ID As Integer
    Private m_TotalField As Boolean
    Private m_CanOverride As Boolean
    Private m_ElmName As String
    Private m_LookupDataField As String
    Private m_CharacterCasing As String
    ''' <summary>
    ''' FontSize is Decimal, so a value such as 8.25 is held exactly, not as a binary floating-point
    ''' approximation.
    ''' </summary>
    Private m_FontSize As Decimal
    Private m_AllowInvalid As Boolean
    Private m_SelectionListErrorMessage As String
    ''' <summary>
    ''' FloatToPages and ShowOnPages are kept as free text, and this class neither parses nor checks
    ''' them.
    ''' </summary>
    Private m_FloatToPages As String
    Private m_ShowOnPages As String
    ''' <summary>
    ''' Colors are stored as strings, not Color values, and no encoding or decoding happens in this
    ''' class.
    ''' </summary>
    Private m_BackColor As String
    Private m_ForeColor As String
    Private m_TitleisMultiLine As Boolean
    Private m_CustomInfo As String
    Private m_Language As String
    ''' <summary>
    ''' m_TitleLabel_F_ORIG is a separate field, so assigning _TitleLabel_F leaves it unchanged.
    ''' </summary>
    Private m_TitleLabel_F_ORIG As String
    ''' <summary>
    ''' m_ErrorLink is the only field given an initial value, so _ErrorLink returns "" from
    ''' construction unless Nothing is assigned to it.
    ''' </summary>
    Private m_ErrorLink As String = ""
    Private m_ExtendedElement As Boolean
#Disable Warning CA2214 ' Do not call overridable methods in constructors
#Disable Warning CA1001 ' Types that own disposable fields should be disposable
    Public Sub New()
    End Sub
#Enable Warning CA1001 ' Types that own disposable fields should be disposable
#Enable Warning CA2214 ' Do not call overridable methods in constructors

    ''' <summary>
    ''' Like every getter in this class, this one returns its value by assigning to the property
    ''' name, which VB treats as the return value.
    ''' </summary>
    Public Property _ExtendedElement() As Boolean
        Get
            _ExtendedElement = m_ExtendedElement
        End Get
        Set(ByVal value As Boolean)
            m_ExtendedElement = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other string properties, this one returns "" rather than Nothing on a freshly
    ''' built object.
    ''' </summary>
    Public Property _ErrorLink() As String
        Get
            _ErrorLink = m_ErrorLink
        End Get
        Set(ByVal value As String)
            m_ErrorLink = value
        End Set
    End Property


    Public Property _Language() As String
        Get
            _Language = m_Language
        End Get
        Set(ByVal value As String)
            m_Language = value
        End Set
    End Property


    Public Property _CustomInfo() As String
        Get
            _CustomInfo = m_CustomInfo
        End Get
        Set(ByVal value As String)
            m_CustomInfo = value
        End Set
    End Property


    Public Property _TitleisMultiLine() As Boolean
        Get
            _TitleisMultiLine = m_TitleisMultiLine
        End Get
        Set(ByVal value As Boolean)
            m_TitleisMultiLine = value
        End Set
    End Property


    Public Property _ShowOnPages() As String
        Get
            _ShowOnPages = m_ShowOnPages
        End Get
        Set(ByVal value As String)
            m_ShowOnPages = value
        End Set
    End Property


    Public Property _FloatToPages() As String
        Get
            _FloatToPages = m_FloatToPages
        End Get
        Set(ByVal value As String)
            m_FloatToPages = value
        End Set
    End Property


    Public Property _FormVersion() As String
        Get
            _FormVersion = m_FormVersion
        End Get
        Set(ByVal value As String)
            m_FormVersion = value
        End Set
    End Property


    Public Property _BackColor() As String
        Get
            _BackColor = m_BackColor
        End Get
        Set(ByVal value As String)
            m_BackColor = value
        End Set
    End Property


    Public Property _ForeColor() As String
        Get
            _ForeColor = m_ForeColor
        End Get
        Set(ByVal value As String)
            m_ForeColor = value
        End Set
    End Property


    ''' <summary>
    ''' FormName has no leading underscore, unlike the other properties except DEElements_ID, so any
    ''' code matching members by an underscore prefix will not find it.
    ''' </summary>
    Public Property FormName() As String
        Get
            FormName = m_FormName
        End Get
        Set(ByVal value As String)
            m_FormName = value
        End Set
    End Property


    Public Property _Active() As Boolean
        Get
            _Active = m_Active
        End Get
        Set(ByVal value As Boolean)
            m_Active = value
        End Set
    End Property


    ''' <summary>
    ''' Any Integer is accepted, including 0 and negatives. The setter does no range check against
    ''' panel or band numbers.
    ''' </summary>
    Public Property _PageNumber() As Integer
        Get
            _PageNumber = m_PageNumber
        End Get
        Set(ByVal value As Integer)
            m_PageNumber = value
        End Set
    End Property


    Public Property _PanelNumber() As Integer
        Get
            _PanelNumber = m_PanelNumber
        End Get
        Set(ByVal value As Integer)
            m_PanelNumber = value
        End Set
    End Property


    Public Property _BandNumber() As Integer
        Get
            _BandNumber = m_BandNumber
        End Get
        Set(ByVal value As Integer)
            m_BandNumber = value
        End Set
    End Property


    Public Property _BandType() As String
        Get
            _BandType = m_BandType
        End Get
        Set(ByVal value As String)
            m_BandType = value
        End Set
    End Property


    Public Property _ElementCode() As String
        Get
            _ElementCode = m_ElementCode
        End Get
        Set(ByVal value As String)
            m_ElementCode = value
        End Set
    End Property


    Public Property _TitleLabel_E() As String
        Get
            _TitleLabel_E = m_TitleLabel_E
        End Get
        Set(ByVal value As String)
            m_TitleLabel_E = value
        End Set
    End Property


    Public Property _Tooltip_E() As String
        Get
            _Tooltip_E = m_Tooltip_E
        End Get
        Set(ByVal value As String)
            m_Tooltip_E = value
        End Set
    End Property


    Public Property _HelperNote_E() As String
        Get
            _HelperNote_E = m_HelperNote_E
        End Get
        Set(ByVal value As String)
            m_HelperNote_E = value
        End Set
    End Property


    Public Property _TitleLabel_F() As String
        Get
            _TitleLabel_F = m_TitleLabel_F
        End Get
        Set(ByVal value As String)
            m_TitleLabel_F = value
        End Set
    End Property


    Public Property _ELMNote() As String
        Get
            _ELMNote = m_ELMNote
        End Get
        Set(ByVal value As String)
            m_ELMNote = value
        End Set
    End Property


    Public Property _Tooltip_F() As String
        Get
            _Tooltip_F = m_Tooltip_F
        End Get
        Set(ByVal value As String)
            m_Tooltip_F = value
        End Set
    End Property


    Public Property _HelperNote_F() As String
        Get
            _HelperNote_F = m_HelperNote_F
        End Get
        Set(ByVal value As String)
            m_HelperNote_F = value
        End Set
    End Property


    Public Property _TextAlignment() As String
        Get
            _TextAlignment = m_TextAlignment
        End Get
        Set(ByVal value As String)
            m_TextAlignment = value
        End Set
    End Property


    ''' <summary>
    ''' The value is stored as given, so "7" and " 7" are kept as different box numbers.
    ''' </summary>
    Public Property _BoxNumber() As String
        Get
            _BoxNumber = m_BoxNumber
        End Get
        Set(ByVal value As String)
            m_BoxNumber = value
        End Set
    End Property


    Public Property _DataField() As String
        Get
            _DataField = m_DataField
        End Get
        Set(ByVal value As String)
            m_DataField = value
        End Set
    End Property


    ''' <summary>
    ''' _BoxType is an Integer while _BoxNumber is a String, so the two cannot be compared directly
    ''' without a conversion.
    ''' </summary>
    Public Property _BoxType() As Integer
        Get
            _BoxType = m_BoxType
        End Get
        Set(ByVal value As Integer)
            m_BoxType = value
        End Set
    End Property


    Public Property _DynamicTitleHeight() As Integer
        Get
            _DynamicTitleHeight = m_DynamicTitleHeight
        End Get
        Set(ByVal value As Integer)
            m_DynamicTitleHeight = value
        End Set
    End Property


    Public Property _DynamicTitleWidth() As Integer
        Get
            _DynamicTitleWidth = m_DynamicTitleWidth
        End Get
        Set(ByVal value As Integer)
            m_DynamicTitleWidth = value
        End Set
    End Property

    Public Property _DynamicBoxHeight() As Integer
        Get
            _DynamicBoxHeight = m_DynamicBoxHeight
        End Get
        Set(ByVal value As Integer)
            m_DynamicBoxHeight = value
        End Set
    End Property


    Public Property _DynamicBoxWidth() As Integer
        Get
            _DynamicBoxWidth = m_DynamicBoxWidth
        End Get
        Set(ByVal value As Integer)
            m_DynamicBoxWidth = value
        End Set
    End Property


    Public Property _Grouping() As String
        Get
            _Grouping = m_Grouping
        End Get
        Set(ByVal value As String)
            m_Grouping = value
        End Set
    End Property

    Public Property _ShiftV() As Integer
        Get
            _ShiftV = m_ShiftV
        End Get
        Set(ByVal value As Integer)
            m_ShiftV = value
        End Set
    End Property


    Public Property _ShiftH() As Integer
        Get
            _ShiftH = m_ShiftH
        End Get
        Set(ByVal value As Integer)
            m_ShiftH = value
        End Set
    End Property


    Public Property _L1() As Integer
        Get
            _L1 = m_L1
        End Get
        Set(ByVal value As Integer)
            m_L1 = value
        End Set
    End Property


    Public Property _L2() As Integer
        Get
            _L2 = m_L2
        End Get
        Set(ByVal value As Integer)
            m_L2 = value
        End Set
    End Property


    Public Property _L3() As Integer
        Get
            _L3 = m_L3
        End Get
        Set(ByVal value As Integer)
            m_L3 = value
        End Set
    End Property


    Public Property _L4() As Integer
        Get
            _L4 = m_L4
        End Get
        Set(ByVal value As Integer)
            m_L4 = value
        End Set
    End Property


    Public Property _Sequence() As Integer
        Get
            _Sequence = m_Sequence
        End Get
        Set(ByVal value As Integer)
            m_Sequence = value
        End Set
    End Property


    ''' <summary>
    ''' A MaxLength of 0 or a negative number is stored unchanged, because no minimum is enforced.
    ''' </summary>
    Public Property _MaxLength() As Integer
        Get
            _MaxLength = m_MaxLength
        End Get
        Set(ByVal value As Integer)
            m_MaxLength = value
        End Set
    End Property

    Public Property _TabStop() As Boolean
        Get
            _TabStop = m_TabStop
        End Get
        Set(ByVal value As Boolean)
            m_TabStop = value
        End Set
    End Property


    Public Property _TabIndex() As Integer
        Get
            _TabIndex = m_TabIndex
        End Get
        Set(ByVal value As Integer)
            m_TabIndex = value
        End Set
    End Property


    Public Property _Bold1() As Boolean
        Get
            _Bold1 = m_Bold1
        End Get
        Set(ByVal value As Boolean)
            m_Bold1 = value
        End Set
    End Property


    Public Property _Bold2() As Boolean
        Get
            _Bold2 = m_Bold2
        End Get
        Set(ByVal value As Boolean)
            m_Bold2 = value
        End Set
    End Property


    Public Property _InitialFocus() As Boolean
        Get
            _InitialFocus = m_InitialFocus
        End Get
        Set(ByVal value As Boolean)
            m_InitialFocus = value
        End Set
    End Property


    Public Property _TabToNextPage() As Boolean
        Get
            _TabToNextPage = m_TabToNextPage
        End Get
        Set(ByVal value As Boolean)
            m_TabToNextPage = value
        End Set
    End Property


    Public Property _InitialFocusPage() As Boolean
        Get
            _InitialFocusPage = m_InitialFocusPage
        End Get
        Set(ByVal value As Boolean)
            m_InitialFocusPage = value
        End Set
    End Property


    Public Property _SelectionListName() As String
        Get
            _SelectionListName = m_SelectionListName
        End Get
        Set(ByVal value As String)
            m_SelectionListName = value
        End Set
    End Property


    Public Property _SelectOnDoubleClick() As Boolean
        Get
            _SelectOnDoubleClick = m_SelectOnDoubleClick
        End Get
        Set(ByVal value As Boolean)
            m_SelectOnDoubleClick = value
        End Set
    End Property


    Public Property _AutoSize() As Boolean
        Get
            _AutoSize = m_AutoSize
        End Get
        Set(ByVal value As Boolean)
            m_AutoSize = value
        End Set
    End Property


    ''' <summary>
    ''' The row id is read and written like any other property, but it keeps its value through
    ''' InitFields.
    ''' </summary>
    Public Property DEElements_ID() As Integer
        Get
            DEElements_ID = m_DEElements_ID
        End Get
        Set(ByVal value As Integer)
            m_DEElements_ID = value
        End Set
    End Property


    Public Property _TotalField() As Boolean
        Get
            _TotalField = m_TotalField
        End Get
        Set(ByVal value As Boolean)
            m_TotalField = value
        End Set
    End Property


    Public Property _CanOverride() As Boolean
        Get
            _CanOverride = m_CanOverride
        End Get
        Set(ByVal value As Boolean)
            m_CanOverride = value
        End Set
    End Property

    Public Property _ElmName() As String
        Get
            _ElmName = m_ElmName
        End Get
        Set(ByVal value As String)
            m_ElmName = value
        End Set
    End Property


    Public Property _LookupDataField() As String
        Get
            _LookupDataField = m_LookupDataField
        End Get
        Set(ByVal value As String)
            m_LookupDataField = value
        End Set
    End Property


    Public Property _CharacterCasing() As String
        Get
            _CharacterCasing = m_CharacterCasing
        End Get
        Set(ByVal value As String)
            m_CharacterCasing = value
        End Set
    End Property


    ''' <summary>
    ''' Decimal keeps the assigned scale, so 9.0 and 9 are equal in comparison though they are
    ''' stored with different scales.
    ''' </summary>
    Public Property _FontSize() As Decimal
        Get
            _FontSize = m_FontSize
        End Get
        Set(ByVal value As Decimal)
            m_FontSize = value
        End Set
    End Property


    Public Property _AllowInvalid() As Boolean
        Get
            _AllowInvalid = m_AllowInvalid
        End Get
        Set(ByVal value As Boolean)
            m_AllowInvalid = value
        End Set
    End Property


    Public Property _SelectionListErrorMessage() As String
        Get
            _SelectionListErrorMessage = m_SelectionListErrorMessage
        End Get
        Set(ByVal value As String)
            m_SelectionListErrorMessage = value
        End Set
    End Property


    ''' <summary>
    ''' This value is reset together with _TitleLabel_F in InitFields, but nothing else links the
    ''' two.
    ''' </summary>
    Public Property _TitleLabel_F_ORIG() As String
        Get
            _TitleLabel_F_ORIG = m_TitleLabel_F_ORIG
        End Get
        Set(ByVal value As String)
            m_TitleLabel_F_ORIG = value
        End Set
    End Property


    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. It assigns "" to every string field
    ''' and Nothing to every value field. For Integer, Boolean and Decimal fields, Nothing means 0,
    ''' False and 0D, so after a call no property returns Nothing.
    ''' </summary>
    Friend Sub InitFields()
        m_FloatToPages = ""
        m_ShowOnPages = ""
        m_FormName = ""
        m_FormVersion = ""
        m_Active = False
        ' Assigning Nothing to an Integer stores 0, so _PageNumber reads 0 after this.
        m_PageNumber = Nothing
        m_PanelNumber = Nothing
        m_BandNumber = Nothing
        m_BandType = ""
        m_ElementCode = ""
        m_TitleLabel_E = ""
        m_Tooltip_E = ""
        m_HelperNote_E = ""
        m_TitleLabel_F = ""
        ' Both the title label and its _ORIG counterpart are cleared, so neither keeps a value
        ' from a previous row.
        m_TitleLabel_F_ORIG = ""
        m_ELMNote = ""
        m_Tooltip_F = ""
        m_HelperNote_F = ""
        m_BoxNumber = ""
        m_TextAlignment = ""
        m_DataField = ""
        m_BoxType = Nothing
        m_DynamicBoxHeight = Nothing
        m_DynamicBoxWidth = Nothing
        m_DynamicTitleHeight = Nothing
        m_DynamicTitleWidth = Nothing
        m_Grouping = ""
        m_ShiftH = Nothing
        m_ShiftV = Nothing
        m_L1 = Nothing
        m_L2 = Nothing
        m_L3 = Nothing
        m_L4 = Nothing
        m_Sequence = Nothing
        m_MaxLength = Nothing
        ' Nothing here stores False, the same as the explicit m_Active = False above.
        m_TabStop = Nothing
        m_TabIndex = Nothing
        m_Bold1 = Nothing
        m_Bold2 = Nothing
        m_InitialFocus = Nothing
        m_InitialFocusPage = Nothing
        m_TabToNextPage = Nothing
        m_SelectionListName = ""
        m_SelectOnDoubleClick = Nothing
        m_AutoSize = Nothing
        m_TotalField = Nothing
        m_CanOverride = Nothing
        m_ElmName = ""
        m_LookupDataField = ""
        m_CharacterCasing = ""
        ' Nothing stores 0D, so _FontSize reads 0 until a size is assigned.
        m_FontSize = Nothing
        m_AllowInvalid = Nothing
        m_SelectionListErrorMessage = ""
        m_BackColor = ""
        m_ForeColor = ""
        m_TitleisMultiLine = Nothing
        m_CustomInfo = ""
        m_Language = ""
        ' This restores the "" set by the field's declaration, so _ErrorLink behaves the same
        ' after a reset as on a new object.
        m_ErrorLink = ""
        ' This is the last assignment. m_DEElements_ID is not assigned anywhere in this method.
        m_ExtendedElement = Nothing
    End Sub
End Class
