' Holds the settings for one data entry box and its title as plain fields behind read/write
' properties, with no drawing, layout or validation logic of its own. Callers create a line with
' New, can call SetGenericDefaults to reset a common subset of properties, then assign the rest.
' clone copies every property into a fresh instance. Nothing is checked or normalized on set, so
' the format of values such as page lists, colors, casing codes and version text is whatever the
' caller stores.
Imports Common

Public Class DataEntryLine
    'Info Variables
    Private m_BandNumber As Integer
    ''' <summary>
    ''' BandType, like the other string fields except ErrorLink, starts as Nothing rather than an
    ''' empty string until a caller or SetGenericDefaults assigns it, so comparisons against it
    ''' should allow for Nothing.
    ''' </summary>
    Private m_BandType As String
    Private m_ElementCode As String
    Private m_TitleLabel As String
    Private m_Tooltip As String
    Private m_HelperNote As String
    Private m_BoxNumber As String
    ''' <summary>
    ''' Kept as a String even though the Data property is typed Object, so any value assigned
    ''' through Data is converted to text on set and read back as a String.
    ''' </summary>
    Private m_Data As String
    ''' <summary>
    ''' Unlike m_Data, this keeps whatever object is assigned, with no conversion, so it can carry a
    ''' non-text value alongside the box.
    ''' </summary>
    Private m_DataObject As Object
    Private m_DataField As String
    Private m_LookupDataField As String
    Private m_TabIndex As Integer
    Private m_TabStop As Boolean
    ''' <summary>
    ''' Starts at 0 and is not touched by SetGenericDefaults, so a line keeps 0 unless the caller
    ''' assigns a length.
    ''' </summary>
    Private m_MaxLength As Integer

    'Dynamic sizes
    Private m_DynamicBoxWidth As Integer
    ''' <summary>
    ''' The four dynamic sizes start at 0, are not reset by SetGenericDefaults and are only carried
    ''' forward by clone, so they must be assigned explicitly.
    ''' </summary>
    Private m_DynamicBoxHeight As Integer
    Private m_DynamicTitleWidth As Integer
    Private m_DynamicTitleHeight As Integer

    'Box Style
    Private m_CharacterCasing As String
    ''' <summary>
    ''' Both box types use the BoxType enum from the imported Common namespace and start at the
    ''' enum's zero value; SetGenericDefaults assigns only the text box type, leaving the label type
    ''' at whatever it held.
    ''' </summary>
    Private m_DynTextBoxType As Globals.BoxType
    Private m_DynLabelType As Globals.BoxType

    'Positioning
    Private m_L1 As Integer
    ''' <summary>
    ''' The four position values start at 0, and SetGenericDefaults puts all of them back to 0.
    ''' </summary>
    Private m_L2 As Integer
    Private m_L3 As Integer
    Private m_L4 As Integer

    'Font
    Private m_FontSize As Double
    ''' <summary>
    ''' The three bold flags start False and SetGenericDefaults resets them to False; the font size
    ''' before it starts at 0 until assigned or set to 8 by the defaults.
    ''' </summary>
    Private m_Bold1 As Boolean
    Private m_Bold2 As Boolean
    Private m_Bold3 As Boolean
    Private m_InitialFocus As Boolean
    'Page that control should be initial focused on
    Private m_InitialFocusPage As Boolean
    Private m_TabToNextPage As Boolean
    ''' <summary>
    ''' Both colors are kept as raw strings; nothing here parses them or checks that they name a
    ''' valid color.
    ''' </summary>
    Private m_forecolor As String
    Private m_backcolor As String

    'Data Validation
    Private m_SelectionListErrorMessage As String
    Private m_SelectionListName As String
    Private m_SelectOnDoubleClick As Boolean

    'Metadata
    Private m_ID As Double
    Private m_PageNumber As Integer
    Private m_MetaDataPageNumber As Integer
    Private m_panelNumber As Integer

    'Expanded Support
    Private m_AutoSize As Boolean
    Private m_TotalField As Boolean
    Private m_CanOverride As Boolean
    Private m_AllowInvalid As Boolean 'if 1, don't check during save, move to next box, or color
    Private m_ElmName As String
    Private m_FormVersion As String 'version:1,2,3 (smaller number is removed first)
    Private m_FloatToPages As String 'if these pages do not exist, pull to currentpage
    Private m_ShowOnPages As String 'only show these pages
    Private m_TitleisMultiLine As Boolean
    Private m_TextAlignment As String
    Private m_CustomInfo As String
    Private m_Language As String
    ''' <summary>
    ''' The only field given an initializer, so ErrorLink reads as an empty string on a new line
    ''' instead of Nothing.
    ''' </summary>
    Private m_ErrorLink As String = ""

    ''' <summary>
    ''' With no argument the band number is 1; no other field is set here, so every other property
    ''' holds its type default until assigned.
    ''' </summary>
    Public Sub New(Optional ByVal bandNumber As Integer = 1)
        m_BandNumber = bandNumber
    End Sub

    'PROPERTIES
    Property ErrorLink() As String 'used to show a button that links to a link and title from the local help file when the errorene is triggered
        Get
            Return m_ErrorLink
        End Get
        Set(ByVal Value As String)
            m_ErrorLink = Value
        End Set
    End Property

    ''' <summary>
    ''' Properties declared without an access modifier are Public in a VB class, so every property
    ''' below can be read and written by any caller with no checks on the value.
    ''' </summary>
    Property Language() As String
        Get
            Return m_Language
        End Get
        Set(ByVal Value As String)
            m_Language = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds free text with no fixed format; SetGenericDefaults clears it to an empty string.
    ''' </summary>
    Property CustomInfo() As String 'used in some autocomplete post functions
        Get
            Return m_CustomInfo
        End Get
        Set(ByVal value As String)
            m_CustomInfo = value
        End Set
    End Property

    Property TextAlignment() As String
        Get
            Return m_TextAlignment
        End Get
        Set(ByVal value As String)
            m_TextAlignment = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; nothing in this class changes any label based on it.
    ''' </summary>
    Property TitleisMultiLine() As Boolean
        'YOu cant do Title.autosize = True, so we have a funny setup here
        Get
            Return m_TitleisMultiLine
        End Get
        Set(ByVal value As Boolean)
            m_TitleisMultiLine = value
        End Set
    End Property

    Property ID() As Double
        'used in case of array but kinda pointless anymore I think
        Get
            Return m_ID
        End Get
        Set(ByVal Value As Double)
            m_ID = Value
        End Set
    End Property

    Property PanelNumber() As Integer
        'not used anymore
        Get
            Return m_panelNumber
        End Get
        Set(ByVal Value As Integer)
            m_panelNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' A plain stored number; nothing here links it to MetadataPageNumber, so the two can differ
    ''' and clone copies each separately.
    ''' </summary>
    Property PageNumber() As Integer
        'Ok, we are trying to use this for SPLITTER because it hould only provide information nmot change thing
        Get
            Return m_PageNumber
        End Get
        Set(ByVal Value As Integer)
            m_PageNumber = Value
        End Set
    End Property

    Property MetadataPageNumber() As Integer
        'only used in metadata and in SPLITTER
        Get
            Return m_MetaDataPageNumber
        End Get
        Set(ByVal Value As Integer)
            m_MetaDataPageNumber = Value
        End Set
    End Property

    Property BandNumber() As Integer
        Get
            Return m_BandNumber
        End Get
        Set(ByVal Value As Integer)
            m_BandNumber = Value
        End Set
    End Property

    Property BandType() As String
        Get
            Return m_BandType
        End Get
        Set(ByVal Value As String)
            m_BandType = Value
        End Set
    End Property


    ''' <summary>
    ''' Kept as one unparsed string; any splitting into separate page numbers, and its precedence
    ''' over FloatToPages, must happen in the code that reads it.
    ''' </summary>
    Property ShowOnPages() As String
        'if there then means only show on the pages listed, aka override FloatToPages
        Get
            Return m_ShowOnPages
        End Get
        Set(ByVal value As String)
            m_ShowOnPages = value
        End Set
    End Property

    ''' <summary>
    ''' Also stored as raw text with no parsing or checks, so an empty or malformed list is kept as
    ''' given.
    ''' </summary>
    Property FloatToPages() As String
        'This means that if on the last page.  Keep showing it on every page after until the next time it shows up.
        Get
            Return m_FloatToPages
        End Get
        Set(ByVal value As String)
            m_FloatToPages = value
        End Set
    End Property


    ''' <summary>
    ''' Kept as text, so any greater-than comparison depends on the reader converting it; for
    ''' example "10" sorts before "9" if compared as strings.
    ''' </summary>
    Property FormVersion() As String
        'see if the formversion is greater than
        Get
            Return m_FormVersion
        End Get
        Set(ByVal value As String)
            m_FormVersion = value
        End Set
    End Property

    Property SelectionListErrorMessage() As String
        Get
            Return m_SelectionListErrorMessage
        End Get
        Set(ByVal Value As String)
            m_SelectionListErrorMessage = Value
        End Set
    End Property


    ''' <summary>
    ''' After SetGenericDefaults this holds an empty string, because that method assigns it a second
    ''' time after setting "U".
    ''' </summary>
    Property CharacterCasing() As String
        Get
            Return m_CharacterCasing
        End Get
        Set(ByVal Value As String)
            m_CharacterCasing = Value
        End Set
    End Property

    Property forecolor() As String
        Get
            Return m_forecolor
        End Get
        Set(ByVal Value As String)
            m_forecolor = Value
        End Set
    End Property

    Property backcolor() As String
        Get
            Return m_backcolor
        End Get
        Set(ByVal Value As String)
            m_backcolor = Value
        End Set
    End Property

    Property ElementCode() As String
        Get
            Return m_ElementCode
        End Get
        Set(ByVal Value As String)
            m_ElementCode = Value
        End Set
    End Property

    Property TitleLabel() As String
        Get
            Return m_TitleLabel
        End Get
        Set(ByVal Value As String)
            m_TitleLabel = Value
        End Set
    End Property

    Property BoxNumber() As String
        Get
            Return m_BoxNumber
        End Get
        Set(ByVal Value As String)
            m_BoxNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the String field, so a value set here comes back as text; for example,
    ''' assigning the integer 5 stores and later returns "5".
    ''' </summary>
    Property Data() As Object
        Get
            Return m_Data
        End Get
        Set(ByVal Value As Object)
            m_Data = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here stores the object itself, so a reference type stays shared with the caller
    ''' and with any clone.
    ''' </summary>
    Property DataObject() As Object
        Get
            Return m_DataObject
        End Get
        Set(ByVal Value As Object)
            m_DataObject = Value
        End Set
    End Property

    Property DataField() As String
        Get
            Return m_DataField
        End Get
        Set(ByVal Value As String)
            m_DataField = Value
        End Set
    End Property

    Property LookupDataField() As String
        Get
            Return m_LookupDataField
        End Get
        Set(ByVal Value As String)
            m_LookupDataField = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored only; nothing in this class checks that tab indexes are unique or ordered across
    ''' lines.
    ''' </summary>
    Property TabIndex() As Integer
        Get
            Return m_TabIndex
        End Get
        Set(ByVal Value As Integer)
            m_TabIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' A plain flag; the skipping it describes is up to the code that reads it, since this class
    ''' never validates anything itself.
    ''' </summary>
    Property AllowInvalid() As Boolean
        'if true, don't bother checking if empty or wrong info when saving, tabbing off, or changing color
        Get
            Return m_AllowInvalid
        End Get
        Set(ByVal Value As Boolean)
            m_AllowInvalid = Value
        End Set
    End Property

    Property AutoSize() As Boolean
        'used just to help out a952g 09/10/2013
        Get
            Return m_AutoSize
        End Get
        Set(ByVal Value As Boolean)
            m_AutoSize = Value
        End Set
    End Property

    Property Tabstop() As Boolean
        Get
            Return m_TabStop
        End Get
        Set(ByVal Value As Boolean)
            m_TabStop = Value
        End Set
    End Property

    ''' <summary>
    ''' No range check; a negative or zero value is stored as given.
    ''' </summary>
    Property MaxLength() As Integer
        Get
            Return m_MaxLength
        End Get
        Set(ByVal Value As Integer)
            m_MaxLength = Value
        End Set
    End Property

    Property DynamicTitleHeight() As Integer
        Get
            Return m_DynamicTitleHeight
        End Get
        Set(ByVal Value As Integer)
            m_DynamicTitleHeight = Value
        End Set
    End Property

    Property DynamicTitleWidth() As Integer
        Get
            Return m_DynamicTitleWidth
        End Get
        Set(ByVal Value As Integer)
            m_DynamicTitleWidth = Value
        End Set
    End Property

    Property DynamicBoxHeight() As Integer
        Get
            Return m_DynamicBoxHeight
        End Get
        Set(ByVal Value As Integer)
            m_DynamicBoxHeight = Value
        End Set
    End Property

    Property DynamicBoxWidth() As Integer
        Get
            Return m_DynamicBoxWidth
        End Get
        Set(ByVal Value As Integer)
            m_DynamicBoxWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as the enum, so the string "2" assigned by SetGenericDefaults is implicitly converted
    ''' to the BoxType member whose underlying value is 2.
    ''' </summary>
    Property DynTextBoxType() As Globals.BoxType
        Get
            Return m_DynTextBoxType
        End Get
        Set(ByVal Value As Globals.BoxType)
            m_DynTextBoxType = Value
        End Set
    End Property

    Property DynLabelType() As Globals.BoxType
        Get
            Return m_DynLabelType
        End Get
        Set(ByVal Value As Globals.BoxType)
            m_DynLabelType = Value
        End Set
    End Property

    ''' <summary>
    ''' The four position values are independent integers with no ordering enforced between them.
    ''' </summary>
    Property L1() As Integer
        Get
            Return m_L1
        End Get
        Set(ByVal Value As Integer)
            m_L1 = Value
        End Set
    End Property

    Property L2() As Integer
        Get
            Return m_L2
        End Get
        Set(ByVal Value As Integer)
            m_L2 = Value
        End Set
    End Property

    Property L3() As Integer
        Get
            Return m_L3
        End Get
        Set(ByVal Value As Integer)
            m_L3 = Value
        End Set
    End Property

    Property L4() As Integer
        Get
            Return m_L4
        End Get
        Set(ByVal Value As Integer)
            m_L4 = Value
        End Set
    End Property

    Property FontSize() As Double
        Get
            Return m_FontSize
        End Get
        Set(ByVal Value As Double)
            m_FontSize = Value
        End Set
    End Property

    Property Bold1() As Boolean
        Get
            Return m_Bold1
        End Get
        Set(ByVal Value As Boolean)
            m_Bold1 = Value
        End Set
    End Property

    Property Bold2() As Boolean
        Get
            Return m_Bold2
        End Get
        Set(ByVal Value As Boolean)
            m_Bold2 = Value
        End Set
    End Property

    Property Bold3() As Boolean
        Get
            Return m_Bold3
        End Get
        Set(ByVal Value As Boolean)
            m_Bold3 = Value
        End Set
    End Property

    Property InitialFocus() As Boolean
        'initial focus is when a box is selected to be focused first by a 1
        Get
            Return m_InitialFocus
        End Get
        Set(ByVal Value As Boolean)
            m_InitialFocus = Value
        End Set
    End Property

    ''' <summary>
    ''' Because the property is Boolean, a value of -1 from elsewhere becomes True when assigned,
    ''' and any other nonzero number does too.
    ''' </summary>
    Property InitialFocusPage() As Boolean
        'if more than one page of info has initialfocus pages, then initial focus page occurs.  If -1 then select this page first
        Get
            Return m_InitialFocusPage
        End Get
        Set(ByVal Value As Boolean)
            m_InitialFocusPage = Value
        End Set
    End Property

    Property TabToNextPage() As Boolean
        Get
            Return m_TabToNextPage
        End Get
        Set(ByVal Value As Boolean)
            m_TabToNextPage = Value
        End Set
    End Property


    Property Tooltip() As String
        Get
            Return m_Tooltip
        End Get
        Set(ByVal Value As String)
            m_Tooltip = Value
        End Set
    End Property

    Property HelperNote() As String
        'This is what comes up on the side of the page on click
        Get
            Return m_HelperNote
        End Get
        Set(ByVal Value As String)
            m_HelperNote = Value
        End Set
    End Property

    Property SelectionListName() As String
        Get
            Return m_SelectionListName
        End Get
        Set(ByVal Value As String)
            m_SelectionListName = Value
        End Set
    End Property


    ''' <summary>
    ''' Plain text; SetGenericDefaults clears it to an empty string.
    ''' </summary>
    Property ElmName() As String
        'used to hold the ELMwin name in case more than one is used
        Get
            Return m_ElmName
        End Get
        Set(ByVal Value As String)
            m_ElmName = Value
        End Set
    End Property


    Property SelectOnDoubleClick() As Boolean
        Get
            Return m_SelectOnDoubleClick
        End Get
        Set(ByVal Value As Boolean)
            m_SelectOnDoubleClick = Value
        End Set
    End Property

    Property CanOverride() As Boolean
        Get
            Return m_CanOverride
        End Get
        Set(ByVal Value As Boolean)
            m_CanOverride = Value
        End Set
    End Property


    Property TotalField() As Boolean
        Get
            Return m_TotalField
        End Get
        Set(ByVal Value As Boolean)
            m_TotalField = Value
        End Set
    End Property

    'Subs
    Public Sub SetGenericDefaults()
        ' Resets only a subset of properties; band number, band type, element code, tab order, max
        ' length, the dynamic sizes, the label box type, focus flags, colors, page and metadata
        ' numbers, data values and the expanded page settings are left as they were. Call it
        ' before assigning specific values, since it overwrites TitleLabel, Tooltip,
        ' CharacterCasing and the others it touches.
        With Me
            .AutoSize = True
            .L1 = 0
            .L2 = 0
            .L3 = 0
            .L4 = 0
            .ElmName = ""
            .DataField = ""
            .BoxNumber = ""
            ' The string literal relies on implicit conversion to the BoxType enum, which only
            ' compiles when strict type checking is off.
            .DynTextBoxType = "2" 'moves focus no matter what happens
            .TotalField = False
            .SelectionListName = ""
            .SelectOnDoubleClick = False
            .CharacterCasing = "U"
            .SelectionListErrorMessage = ""
            .CustomInfo = ""
            .LookupDataField = ""
            .Bold1 = False
            .Bold2 = False
            .Bold3 = False
            ' The # suffix makes this a Double literal, matching the Double type of FontSize.
            .FontSize = 8.0#
            .CharacterCasing = ""
            .Tooltip = ""
            .TitleLabel = ""
            .SelectOnDoubleClick = False
            ' SelectOnDoubleClick and CharacterCasing are each assigned twice in this block; the
            ' later assignment is the value that remains.
            .CanOverride = False
        End With
    End Sub
    ''' <summary>
    ''' Copies the line field by field into a new instance. A new property
    ''' must be added to this list to be carried over.
    ''' </summary>
    Public Function clone() As DataEntryLine

        ' Created with the default band number of 1, which is replaced on the next assignment, so
        ' the copy's band matches the source.
        Dim newLine As New DataEntryLine

        '|| Sub Description  : Used to duplicate a line.
        '|| Created          : 1:11 PM Mon, Dec 9, 2013

        With Me
            ' Every backing field of the class has a matching assignment in this block, so the
            ' copy starts equal to the source in all properties.
            newLine.BandNumber = .BandNumber
            newLine.BandType = .BandType
            newLine.ElementCode = .ElementCode
            newLine.TitleLabel = .TitleLabel
            newLine.Tooltip = .Tooltip
            newLine.HelperNote = .HelperNote
            newLine.BoxNumber = .BoxNumber
            ' Copies the text held in m_Data, so the copy gets its own string value.
            newLine.Data = .Data
            ' Only the reference is copied, so when DataObject holds a reference type both lines
            ' share that object and a change made through one is seen through the other.
            newLine.DataObject = .DataObject
            newLine.DataField = .DataField
            newLine.LookupDataField = .LookupDataField
            newLine.TabIndex = .TabIndex
            newLine.Tabstop = .Tabstop
            newLine.MaxLength = .MaxLength
            newLine.DynamicBoxWidth = .DynamicBoxWidth
            newLine.DynamicBoxHeight = .DynamicBoxHeight
            newLine.DynamicTitleWidth = .DynamicTitleWidth
            newLine.DynamicTitleHeight = .DynamicTitleHeight
            newLine.CharacterCasing = .CharacterCasing
            newLine.DynTextBoxType = .DynTextBoxType
            newLine.DynLabelType = .DynLabelType
            newLine.L1 = .L1
            newLine.L2 = .L2
            newLine.L3 = .L3
            newLine.L4 = .L4
            newLine.FontSize = .FontSize
            newLine.Bold1 = .Bold1
            newLine.Bold2 = .Bold2
            newLine.Bold3 = .Bold3
            newLine.InitialFocus = .InitialFocus
            ' Boolean focus flags are copied as is, so a clone also claims initial focus; callers
            ' that add the copy beside the source may need to clear these.
            newLine.InitialFocusPage = .InitialFocusPage
            newLine.TabToNextPage = .TabToNextPage
            newLine.forecolor = .forecolor
            newLine.backcolor = .backcolor
            newLine.SelectionListErrorMessage = .SelectionListErrorMessage
            newLine.SelectionListName = .SelectionListName
            newLine.SelectOnDoubleClick = .SelectOnDoubleClick
            newLine.ID = .ID
            newLine.PageNumber = .PageNumber
            newLine.MetadataPageNumber = .MetadataPageNumber
            newLine.PanelNumber = .PanelNumber
            newLine.AutoSize = .AutoSize
            newLine.TotalField = .TotalField
            newLine.CanOverride = .CanOverride
            newLine.AllowInvalid = .AllowInvalid
            newLine.ElmName = .ElmName
            newLine.FormVersion = .FormVersion
            newLine.FloatToPages = .FloatToPages
            newLine.ShowOnPages = .ShowOnPages
            newLine.TitleisMultiLine = .TitleisMultiLine
            newLine.TextAlignment = .TextAlignment
            newLine.CustomInfo = .CustomInfo
            newLine.Language = .Language
            ' ErrorLink is copied last; because the source field starts as an empty string, the
            ' copy never gets Nothing here unless it was explicitly assigned.
            newLine.ErrorLink = .ErrorLink
        End With

        ' The returned line is separate from the source, so reassigning any property on it leaves
        ' the original unchanged, apart from shared state inside a DataObject reference.
        Return newLine

    End Function

End Class
