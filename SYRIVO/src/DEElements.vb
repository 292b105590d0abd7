' Lets the form designer edit DEELEMENTS rows, which are the elements placed on a data-entry form,
' for the form, page, panel and version selected in programmer mode. The constructor opens the
' metadata connection. On a displayed instance it also hooks the add events, so each new row gets
' InitFields and then InitFieldsDef. DoCalculationsOnThisDataEntryForm is the central step: it
' paints the colour swatches, copies the current layout into the private SS snapshot, applies any
' pending shift through ReShift, enables or disables the editable properties for the element code,
' raises DataChangedEvent and writes the row. The snapshot is the state shared between calls: each
' recalculation fills it, InitFieldsDef reads it to seed the next new element, and Opening and
' CompanyNumberChanged2 clear it. UpdateDependentData filters rows to the current page, panel and
' version, then either starts a new element or moves to the first row.
Imports Common
Imports Common.Globals
Imports BaseTable
Imports DT.Metadata
Imports System.Windows.Forms
Imports System.Drawing
Imports Common.Globals2

''' <summary>
''' Designer record for one element on a data-entry form, stored in DEELEMENTS. Each recalculation
''' enables the properties that apply to the element's code, remembers its layout for the next
''' element added, and applies pending position shifts.
''' </summary>
Public Class DEElements
  Inherits DEElements_Fields
  ''' <summary>
  ''' Raised with Globals3.ActionType.Update near the end of each unsuspended recalculation, after
  ''' layout resumes and just before the row is written, so handlers see values that are not yet
  ''' saved.
  ''' </summary>
  Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
  Public Event CloseRequestedEvent(ByVal sender As Object)
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

  ''' <summary>
  ''' Layout of the last element recalculated, used to seed the next new element. Enabled False
  ''' means nothing is remembered.
  ''' </summary>
  Private Structure Snapshot
    ''' <summary>
    ''' While False, the other fields still hold the last copied values. InitFieldsDef ignores them,
    ''' and the next recalculation overwrites all of them together.
    ''' </summary>
    Dim Enabled As Boolean
    Dim ElementCode As String
    ''' <summary>
    ''' L1 to L4 are copied whatever the element code, so positions that the code does not use are
    ''' carried into the next element as well.
    ''' </summary>
    Dim L1 As Integer
    Dim L2 As Integer
    Dim L3 As Integer
    Dim L4 As Integer
    Dim BoxType As Integer
    Dim DynamicBoxWidth As Integer
    Dim BandNumber As Integer
    Dim FormVersion As String
  End Structure
  ''' <summary>
  ''' Private and not Shared, so each DEElements instance remembers its own last layout and separate
  ''' instances do not seed one another.
  ''' </summary>
  Private SS As Snapshot

  ''' <summary>
  ''' Both branches open the metadata connection for the form in focus and take DTMetadataD as the
  ''' data object. They differ in whether the instance is hidden, whether the add events are hooked,
  ''' and whether InitFields runs before or after the connection is opened.
  ''' </summary>
  Public Sub New(Optional ByVal isDirect As Boolean = False)
    ' The base constructor runs first, so the table, key and sort settings assigned below take
    ' precedence over any values it sets for the same members.
    MyBase.New()

    ' TableName also appears in every debug line, in the Setup2 message, and as the first argument
    ' of DataChangedEvent.
    TableName = "DEELEMENTS"
    ' Elements are listed by page, then panel, then band.
    SortOrder = "pagenumber,panelnumber,bandnumber"
    ' Records are keyed by form name plus DEELEMENTS_ID, and the second key is also the identity
    ' column.
    KeyCount = 2
    ' FormName fills this key. Setup takes it from the form in focus, while InitFieldsDef and
    ' UpdateDependentData take it from ProgrammersModeForm, so the two sources must name the same
    ' form for new rows to belong to the form being listed.
    Key1Name = "FORMNAME"
    Key2Name = "DEELEMENTS_ID"
    IdentityField = "DEELEMENTS_ID"
    ' Set False here, yet CompanyNumberChanged2 still reacts to a company change by clearing the
    ' remembered layout.
    FormCaresAboutCompanyNumber = False
    AssociatedForms.Clear()

    ' A direct instance is not displayed and does not hook RequestedBeforeAdd. Records added
    ' through it therefore do not get the InitFieldsDef defaults or the remembered layout.
    If isDirect Then
      ' Both branches turn AutoAddAtEof off. Instead, UpdateDependentData starts a new element
      ' itself when its filter matches no rows.
      AutoAddAtEof = False
      ' With ToBeDisplayed False, DoCalculationsOnThisDataEntryForm skips ReShift, every
      ' SetEnabled call and RefreshDisplay, and the colour pickers skip their refresh. The row is
      ' still written.
      ToBeDisplayed = False
      InitFields()
      DT.DataAccessInterface.CreateMetadataDConnection(ProgrammersModeVariables.FormInFocusForMetaDataD, DT.DataAccess.ConnectionStateType.Open)
      ' DTCrudx is assigned only after CreateMetadataDConnection has run for
      ' ProgrammersModeVariables.FormInFocusForMetaDataD, the same value Setup copies into
      ' FormName.
      DTCrudx = DT.DataAccessInterface.DTMetadataD
    Else
      AutoAddAtEof = False
      DT.DataAccessInterface.CreateMetadataDConnection(ProgrammersModeVariables.FormInFocusForMetaDataD, DT.DataAccess.ConnectionStateType.Open)
      DTCrudx = DT.DataAccessInterface.DTMetadataD
      InitFields()
      ' Every add on a displayed instance goes through BeforeAdd. That resets the fields, applies
      ' the fixed defaults and, when a layout is remembered, seeds position, box, band and version
      ' from it.
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
    End If

    ' Logs whether the instance was built hidden or visible, which tells apart the two constructor
    ' paths in the debug output.
    myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
  End Sub

  ''' <summary>
  ''' Sets FormName from the form in focus, while InitFieldsDef and UpdateDependentData use
  ''' ProgrammersModeForm for the same field.
  ''' </summary>
  Public Overloads Sub Setup()
    FormName = ProgrammersModeVariables.FormInFocusForMetaDataD
  End Sub

  ''' <summary>
  ''' Ignores both arguments and only shows a message box naming the table. Nothing is configured by
  ''' this call.
  ''' </summary>
  Public Overloads Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    MsgBox("Setup2 in " & TableName & " not setup correctly.")
  End Sub

  Public Overloads Sub Setup3()  'Use when only MAINTENANCE, INQUIRY, or REPORTS is implemented
  End Sub

  ''' <summary>
  ''' Every property reports the same tab stop setting, "X".
  ''' </summary>
  Public Overloads Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
    Return "X"
  End Function

  ''' <summary>
  ''' The same internal mapping is returned whatever field name is passed.
  ''' </summary>
  Public Shadows Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
    ' fieldName is converted with ToString before anything else, so passing Nothing raises an
    ' exception rather than returning the mapping.
    Dim S As String = fieldName.ToString.ToUpper
    ' A new mapping object is built on every call from "XX", "_INTERNAL_" and an empty third
    ' value, so callers never receive a shared instance.
    Dim result As New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    Return result
  End Function

  ''' <summary>
  ''' This form offers no sort options, so the list is only cleared.
  ''' </summary>
  Public Overloads Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
    ' Clears the combo's items and adds none, so the passed current sort order has no effect. A
    ' combo of Nothing would raise an exception here.
    combo.Items.Clear()
  End Sub

  ''' <summary>
  ''' Printing does nothing for this form. The body is empty.
  ''' </summary>
  Public Overloads Sub PrintThisForm()
  End Sub

  ''' <summary>
  ''' Defaults for a new element. Page and panel come from the form currently being designed. If a
  ''' previous element was remembered, its layout replaces the fixed position, box, band and version
  ''' values. Colours always start empty, which the colour buttons show as gray.
  ''' </summary>
  Public Overloads Sub InitFieldsDef()
    ' Do any inherant mVariables initializations requiring logic, and set 2 key variables when appropriate
    FormName = ProgrammersModeVariables.ProgrammersModeForm
    ' Page and panel come from programmer mode, the same two values UpdateDependentData filters
    ' on, so a new element falls on the page and panel being listed.
    _PageNumber = ProgrammersModeVariables.ProgrammersModePage
    _PanelNumber = ProgrammersModeVariables.ProgrammersModePanel
    ' This width of 100 holds only without a snapshot. With one, the remembered width replaces it
    ' further down.
    _DynamicBoxWidth = 100
    ' Active, Language, FontSize, the English title, TabStop, both colours and BandType are not in
    ' the snapshot, so every new element starts with these values whether or not a layout is
    ' remembered.
    _Active = True
    ' J is the default code. On the next recalculation it enables L1 but none of L2 to L4, and
    ' ReShift moves only L1 for it.
    _ElementCode = "J"
    _Language = "B"
    ' Matches the 8 that codes I, J, M, N and P pass as the replacement when they disable
    ' FontSize.
    _FontSize = 8
    ' Without a snapshot the element starts in band 1. With one, it starts at SS.BandNumber + 1,
    ' so after an element in band 1 the new one starts in band 2.
    _BandNumber = 1
    ' A placeholder title. Codes I, M, P, R and W disable TitleLabel_E with an empty replacement,
    ' so the placeholder is meant only for codes that keep a title.
    _TitleLabel_E = "Text here"
    _TabStop = True
    ' UpdateDependentData filters on ProgrammersModeFormVersion, not this field. A new element
    ' whose version here differs from that value is not among the rows that filter selects.
    _FormVersion = "1"
    _ForeColor = ""
    _BackColor = ""
    _BandType = "B"
    ' Enabled is cleared by Opening and CompanyNumberChanged2 and set by
    ' DoCalculationsOnThisDataEntryForm. So the first element added after opening or after a
    ' company change gets only the fixed defaults above.
    If SS.Enabled Then
      ' An empty remembered code would leave the new element without a type, so in that case the
      ' default "J" set above is kept.
      If SS.ElementCode <> "" Then _ElementCode = SS.ElementCode
      ' All four positions come from the remembered element. If it had L1 = 20, L2 = 0, L3 = 60
      ' and L4 = 0, the new element starts with exactly those four.
      _L1 = SS.L1
      _L2 = SS.L2
      _L3 = SS.L3
      _L4 = SS.L4
      ' BoxType and the box width come from the remembered element, so the width of 100 set above
      ' is replaced by whatever the last recalculated element held.
      _BoxType = SS.BoxType
      _DynamicBoxWidth = SS.DynamicBoxWidth
      ' The new element goes one band below the remembered one. If the last element edited sat in
      ' band 3, the next one added starts in band 4, with the same L1 to L4, box type, box width
      ' and form version.
      _BandNumber = SS.BandNumber + 1
      ' The remembered version replaces the fixed "1", so after editing an element of version 2
      ' each new element starts as version 2.
      _FormVersion = SS.FormVersion
    End If
  End Sub

  Public Overloads Sub Dispose()
  End Sub

  ''' <summary>
  ''' Reverting goes entirely through RevertSlip with False. This class adds nothing of its own
  ''' before or after it.
  ''' </summary>
  Public Shadows Sub Revert()
    RevertSlip(False)
  End Sub

  Public Overloads Sub Reverting()
  End Sub

  ''' <summary>
  ''' Nothing happens before a company change. The remembered layout is cleared only afterwards, in
  ''' CompanyNumberChanged2.
  ''' </summary>
  Public Overloads Sub BeforeCompanyNumberChanged2()
  End Sub

  Public Overloads Sub CompanyNumberChanged2()
    ' A company change clears the remembered layout, so a new element does not copy positions from
    ' the element edited before the change.
    SS.Enabled = False
  End Sub


  ''' <summary>
  ''' Applies the pending horizontal and vertical shift to the stored position. The horizontal shift
  ''' moves exactly the L fields that DoCalculationsOnThisDataEntryForm keeps enabled for the code:
  ''' A moves L1, L2 and L3; B moves L1 and L3; C moves L3; J and R move L1. Every other code moves
  ''' by band only. Example: code B with L1 = 10, L3 = 50, band 3, ShiftH = 5 and ShiftV = -1
  ''' becomes L1 = 15, L3 = 55, band 2.
  ''' </summary>
  Public Overloads Sub ReShift()
    ' With nothing to apply, no row write is made.
    If _ShiftH = 0 And _ShiftV = 0 Then Exit Sub
    ' Each branch writes the row itself. The check above keeps a call with both shifts at zero
    ' from writing anything.
    Select Case _ElementCode
      Case "A"
        ' With L1 = 10, L2 = 30, L3 = 50 and ShiftH = 5, A ends with 15, 35 and 55. L4 is never
        ' moved for any code.
        _L1 += _ShiftH : _L2 += _ShiftH : _L3 += _ShiftH
        ' The band has no lower or upper bound here. A ShiftV of -3 from band 2 gives band -1.
        _BandNumber += _ShiftV
        ' Both shifts are zeroed before the row is written, so a second call does not apply the
        ' same shift again.
        _ShiftH = 0 : _ShiftV = 0
        ' Called without an argument here and in the colour pickers, while
        ' DoCalculationsOnThisDataEntryForm and UpdateDependentData pass Me.
        UpdateRow()
      Case "B"
        ' B moves L1 and L3 together and leaves L2 where it is.
        _L1 += _ShiftH : _L3 += _ShiftH
        _BandNumber += _ShiftV
        _ShiftH = 0 : _ShiftV = 0
        UpdateRow()
      Case "C"
        ' C moves only L3. E, which enables the same L fields as C in
        ' DoCalculationsOnThisDataEntryForm, goes to Case Else instead and gets no horizontal
        ' move.
        _L3 += _ShiftH
        _BandNumber += _ShiftV
        _ShiftH = 0 : _ShiftV = 0
        UpdateRow()
      ' For J with L1 = 40, band 1, ShiftH = -10 and ShiftV = 2, the result is L1 = 30 and band 3,
      ' with L2 to L4 unchanged.
      Case "J"
        _L1 += _ShiftH
        _BandNumber += _ShiftV
        _ShiftH = 0 : _ShiftV = 0
        UpdateRow()
      Case "R"
        ' R moves exactly as J does: L1 horizontally and the band vertically.
        _L1 += _ShiftH
        _BandNumber += _ShiftV
        _ShiftH = 0 : _ShiftV = 0
        UpdateRow()
      ' Codes other than A, B, C, J and R have no horizontal position moved here. Their horizontal
      ' shift is zeroed together with the vertical one.
      Case Else
        ' For example, G enables L1 to L4 in DoCalculationsOnThisDataEntryForm, yet a G element
        ' with ShiftH = 5 and ShiftV = 1 keeps every L value and only moves down one band. The 5
        ' is lost.
        _BandNumber += _ShiftV
        _ShiftV = 0 : _ShiftH = 0
        UpdateRow()
    End Select
  End Sub

  ''' <summary>
  ''' Takes the name of the control in focus, which only reaches RefreshDisplay. PageChanging passes
  ''' an empty string.
  ''' </summary>
  Public Overloads Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
    ' The timer supplies the elapsed time written to the exit debug line.
    Dim mt As New OurTimer : mt.StartTimer() : mt.RestartTimer()

    ' While suspended nothing is recalculated. The snapshot, any pending shift and the property
    ' states stay as they were, and no change event is raised.
    If CompanyNumberControl.Suspended Or Me.Suspended Then
      ' Returns before layout is suspended, so a suspended call leaves no suspendlayout waiting
      ' for a matching resume.
      myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If
    myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    If AutoAddAtEof Then
    End If
    If PickListOn Then
    End If

    ' Layout is suspended while the properties below change state and resumed after the Select, so
    ' the form is not laid out again after each call.
    VBForm.suspendlayout()

    ' The colour buttons act as swatches. Their back colour shows the stored colour, or gray when
    ' none is stored.
    If _BackColor <> "" Then
      ' The button is found by its element name, so this name must stay in step with the designer
      ' form's colour button. DecodeColor reads the string that CodeBlock2 stored with
      ' EncodeColor.
      GControlByElmName("BTNBackColor", False, -1).backcolor = DecodeColor(_BackColor)
    Else
      GControlByElmName("BTNBackColor", False, -1).backcolor = System.Drawing.Color.Gray
    End If

    If _ForeColor <> "" Then
      ' Same swatch rule for the fore colour. The button's back colour, not its fore colour, shows
      ' the stored value.
      GControlByElmName("BTNForeColor", False, -1).backcolor = DecodeColor(_ForeColor)
    Else
      GControlByElmName("BTNForeColor", False, -1).backcolor = System.Drawing.Color.Gray
    End If

    ' Remember this element's layout so the next element added starts from it. InitFieldsDef reads
    ' these values back only while Enabled is True. The copy is taken before ReShift below, so a
    ' shift applied in this call reaches the snapshot only on the next call.
    SS.Enabled = True
    SS.ElementCode = _ElementCode
    SS.L1 = _L1
    SS.L2 = _L2
    SS.L3 = _L3
    SS.L4 = _L4
    SS.BoxType = _BoxType
    SS.DynamicBoxWidth = _DynamicBoxWidth
    SS.BandNumber = _BandNumber
    ' Version is remembered with the layout, so new elements keep the version of the last element
    ' edited until Opening or a company change clears the snapshot.
    SS.FormVersion = _FormVersion

    ' Property states and shifts are handled only when this instance is shown. A hidden instance
    ' still takes the snapshot, raises DataChangedEvent and writes the row.
    If ToBeDisplayed Then
      ' These four are set for every code. LookupDataField starts disabled here and is enabled
      ' again only by the codes that pass True for it below: F, G, R, S, W and T to Z.
      SetEnabled("_LookupDataField", False, Nothing)
      SetEnabled("_ShowAsTextOrLabel", False, Nothing)
      ' No case below mentions Bold3, ShowAsTextOrLabel or Sequence, so these three end in the
      ' same state whatever the code.
      SetEnabled("_Bold3", True, Nothing)
      SetEnabled("_Sequence", False, Nothing)
      ' ReShift runs before the property states are set, and it writes the row itself when a shift
      ' is pending.
      ReShift()

      ' Each code enables the properties its kind of element uses. Enabled properties pass Nothing
      ' as the third argument. Disabled ones mostly pass a replacement value such as 0, "", False
      ' or a box type.
      Select Case _ElementCode
        ' A and B are the only codes that enable the title height, title width and multi-line
        ' title settings. Every other listed code disables them with 0 or False.
        Case "A"
          SetEnabled("_DynamicTitleHeight", True, Nothing)
          SetEnabled("_DynamicTitleWidth", True, Nothing)
          SetEnabled("_TitleisMultiLine", True, Nothing)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' B differs from A in just three properties: BoxNumber and L2 are disabled, and Bold2 is
        ' enabled.
        Case "B"
          SetEnabled("_DynamicTitleHeight", True, Nothing)
          SetEnabled("_DynamicTitleWidth", True, Nothing)
          SetEnabled("_TitleisMultiLine", True, Nothing)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' C keeps L3 as its only position. Of the codes that ReShift moves horizontally, it is the
        ' one that shifts L3 alone.
        Case "C"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", False, 0)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' D makes no SetEnabled calls, so apart from the four set above this method changes none
        ' of its property states.
        Case "D"

        ' E enables exactly the same properties as C. ReShift moves L3 only for C, so a horizontal
        ' shift on an E element is dropped.
        Case "E"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", False, 0)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' F uses L1 and L4 as positions and, unlike A to E, enables LookupDataField.
        Case "F"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' G sets every property exactly as T, U, V, X, Y and Z do: all enabled except the three
        ' title size settings.
        Case "G"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' H keeps both titles but disables tooltips and helper notes in both languages, along with
        ' MaxLength, TabStop and TabIndex. Its positions are L1 and L4.
        Case "H"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", False, "")
          SetEnabled("_HelperNote_E", False, "")
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", False, "")
          SetEnabled("_HelperNote_F", False, "")
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", False, False)
          SetEnabled("_TabIndex", False, 0)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, "")
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", True, Nothing)

        Case "I"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", False, "")
          SetEnabled("_Tooltip_E", False, "")
          SetEnabled("_HelperNote_E", False, "")
          SetEnabled("_TitleLabel_F", False, "")
          SetEnabled("_Tooltip_F", False, "")
          SetEnabled("_HelperNote_F", False, "")
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", False, "")
          SetEnabled("_BoxType", False, 0)
          SetEnabled("_DynamicBoxHeight", False, 0)
          SetEnabled("_DynamicBoxWidth", False, 0)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", False, False)
          SetEnabled("_TabIndex", False, 0)
          SetEnabled("_Bold1", False, False)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, "")
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", False, False)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", False, "")
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", False, 8)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", False, False)
          SetEnabled("_InitialFocusPage", False, False)
          SetEnabled("_TabToNextPage", False, False)

        ' The settings for the default code set in InitFieldsDef. Only L1 is enabled among the
        ' positions, which is also the only L field ReShift moves for J.
        Case "J"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, "")
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", False, 8)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", True, Nothing)

        ' K makes no SetEnabled calls, so apart from the four set above this method changes none
        ' of its property states.
        Case "K"

        ' L is the only code that disables DynamicBoxHeight while leaving DynamicBoxWidth enabled.
        ' Its positions are L1 and L2.
        Case "L"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", False, 0)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", False, False)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' For M, only L1 to L3 and ElmName stay enabled.
        Case "M"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", False, "")
          SetEnabled("_Tooltip_E", False, "")
          SetEnabled("_HelperNote_E", False, "")
          SetEnabled("_TitleLabel_F", False, "")
          SetEnabled("_Tooltip_F", False, "")
          SetEnabled("_HelperNote_F", False, "")
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", False, "")
          SetEnabled("_BoxType", False, 0)
          SetEnabled("_DynamicBoxHeight", False, 0)
          SetEnabled("_DynamicBoxWidth", False, 0)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", False, False)
          SetEnabled("_TabIndex", False, 0)
          SetEnabled("_Bold1", False, False)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, "")
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", False, False)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", False, 8)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", False, False)

        ' N disables every box setting and DataField, but keeps both titles, Bold1, ElmName and
        ' all four positions.
        Case "N"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", False, "")
          SetEnabled("_HelperNote_E", False, "")
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", False, "")
          SetEnabled("_HelperNote_F", False, "")
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", False, "")
          SetEnabled("_BoxType", False, 0)
          SetEnabled("_DynamicBoxHeight", False, 0)
          SetEnabled("_DynamicBoxWidth", False, 0)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", False, False)
          SetEnabled("_TabIndex", False, 0)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, "")
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", False, False)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", False, 8)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", False, False)

        ' O has the same positions as F, L1 and L4. It disables TabStop, TabIndex, Bold2,
        ' CanOverride, AllowInvalid and InitialFocus with Nothing as the third argument rather
        ' than a replacement value, and it disables LookupDataField.
        Case "O"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", False, Nothing)
          SetEnabled("_TabIndex", False, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", False, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", False, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", False, Nothing)

        ' P also disables both colour properties, and it is the only code that passes -1 for
        ' BoxType.
        Case "P"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", False, "")
          SetEnabled("_Tooltip_E", False, "")
          SetEnabled("_HelperNote_E", False, "")
          ' P is the only code that enables the second-language title and helper note while
          ' disabling their English counterparts.
          SetEnabled("_TitleLabel_F", True, Nothing)
          ' Tooltip_F gets the Boolean False as its replacement here, where every other code that
          ' disables it passes an empty string.
          SetEnabled("_Tooltip_F", False, False)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", False, -1)
          SetEnabled("_DynamicBoxHeight", False, 0)
          SetEnabled("_DynamicBoxWidth", False, 0)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          ' MaxLength and TabIndex are replaced with False here, where the other codes pass 0.
          SetEnabled("_MaxLength", False, False)
          SetEnabled("_TabStop", False, False)
          SetEnabled("_TabIndex", False, False)
          SetEnabled("_Bold1", False, False)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, "")
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", False, False)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, "")
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", False, 8)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", False, False)
          ' The swatches at the top of this method are already painted from _BackColor and
          ' _ForeColor before these two properties are disabled.
          SetEnabled("_BackColor", False, "")
          SetEnabled("_FOREColor", False, "")
        ' Q disables most properties with Nothing as the replacement. It keeps titles, tooltips,
        ' TabStop, TabIndex, Bold1, AutoSize, FontSize, ElmName and InitialFocus enabled, with L1
        ' and L4 as positions.
        Case "Q"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", False, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", False, Nothing)
          SetEnabled("_BoxNumber", False, Nothing)
          SetEnabled("_DataField", False, Nothing)
          SetEnabled("_BoxType", False, Nothing)
          SetEnabled("_DynamicBoxHeight", False, Nothing)
          SetEnabled("_DynamicBoxWidth", False, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", False, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, Nothing)
          SetEnabled("_SelectOnDoubleClick", False, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", False, Nothing)
          SetEnabled("_CanOverride", False, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", False, Nothing)
          SetEnabled("_CharacterCasing", False, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", False, Nothing)
          SetEnabled("_SelectionListErrorMessage", False, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' R disables all titles, tooltips, notes and DataField, yet enables LookupDataField,
        ' SelectionListName, box height and width, and L1. L1 is also the field ReShift moves for
        ' R.
        Case "R"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", False, "")
          SetEnabled("_Tooltip_E", False, "")
          SetEnabled("_HelperNote_E", False, "")
          SetEnabled("_TitleLabel_F", False, "")
          SetEnabled("_Tooltip_F", False, "")
          SetEnabled("_HelperNote_F", False, "")
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", False, "")
          ' R and W fix BoxType at Globals.BoxType.Box rather than 0.
          SetEnabled("_BoxType", False, Globals.BoxType.Box)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", False, False)
          SetEnabled("_TabIndex", False, 0)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", False, False)

        ' S enables LookupDataField without DataField, keeps titles and tooltips but not helper
        ' notes, and uses L1 and L4.
        Case "S"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", False, "")
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", False, "")
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", False, "")
          SetEnabled("_BoxType", False, 0)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", False, 0)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", False, "")
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", True, Nothing)

        ' T through Z enable every property in this list.
        Case "T"
          ' T, U, V, X, Y and Z enable all of L1 to L4, but ReShift handles them in Case Else, so
          ' none of their L fields move with a horizontal shift.
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' U repeats T's settings exactly, as do V, X, Y and Z below. A change meant for all of
        ' them has to be made in each case.
        Case "U"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        Case "V"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' W keeps L3 as its only position and enables DataField and LookupDataField with no
        ' titles. ReShift sends W to Case Else, so its L3 is not shifted horizontally.
        Case "W"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", False, "")
          SetEnabled("_Tooltip_E", False, "")
          SetEnabled("_HelperNote_E", False, "")
          SetEnabled("_TitleLabel_F", False, "")
          SetEnabled("_Tooltip_F", False, "")
          SetEnabled("_HelperNote_F", False, "")
          SetEnabled("_BoxNumber", False, "")
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", False, Globals.BoxType.Box)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", False, 0)
          SetEnabled("_L2", False, 0)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", False, 0)
          SetEnabled("_MaxLength", False, 0)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", False, False)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", False, False)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", False, False)
          SetEnabled("_CanOverride", False, False)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", False, "")
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", False, False)
          SetEnabled("_SelectionListErrorMessage", False, "")
          SetEnabled("_InitialFocus", False, False)

        Case "X"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        Case "Y"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

        ' There is no Case Else. D, K and any code not listed here get no SetEnabled calls beyond
        ' the four made before ReShift.
        Case "Z"
          SetEnabled("_DynamicTitleHeight", False, 0)
          SetEnabled("_DynamicTitleWidth", False, 0)
          SetEnabled("_TitleisMultiLine", False, False)
          SetEnabled("_TitleLabel_E", True, Nothing)
          SetEnabled("_Tooltip_E", True, Nothing)
          SetEnabled("_HelperNote_E", True, Nothing)
          SetEnabled("_TitleLabel_F", True, Nothing)
          SetEnabled("_Tooltip_F", True, Nothing)
          SetEnabled("_HelperNote_F", True, Nothing)
          SetEnabled("_BoxNumber", True, Nothing)
          SetEnabled("_DataField", True, Nothing)
          SetEnabled("_BoxType", True, Nothing)
          SetEnabled("_DynamicBoxHeight", True, Nothing)
          SetEnabled("_DynamicBoxWidth", True, Nothing)
          SetEnabled("_L1", True, Nothing)
          SetEnabled("_L2", True, Nothing)
          SetEnabled("_L3", True, Nothing)
          SetEnabled("_L4", True, Nothing)
          SetEnabled("_MaxLength", True, Nothing)
          SetEnabled("_TabStop", True, Nothing)
          SetEnabled("_TabIndex", True, Nothing)
          SetEnabled("_Bold1", True, Nothing)
          SetEnabled("_Bold2", True, Nothing)
          SetEnabled("_SelectionListName", True, Nothing)
          SetEnabled("_SelectOnDoubleClick", True, Nothing)
          SetEnabled("_AutoSize", True, Nothing)
          SetEnabled("_TotalField", True, Nothing)
          SetEnabled("_CanOverride", True, Nothing)
          SetEnabled("_ElmName", True, Nothing)
          SetEnabled("_LookupDataField", True, Nothing)
          SetEnabled("_CharacterCasing", True, Nothing)
          SetEnabled("_FontSize", True, Nothing)
          SetEnabled("_AllowInvalid", True, Nothing)
          SetEnabled("_SelectionListErrorMessage", True, Nothing)
          SetEnabled("_InitialFocus", True, Nothing)

      End Select
    End If

    ' Pairs with suspendlayout above and runs whether or not anything was displayed.
    VBForm.resumelayout()

    ' Only a displayed instance is refreshed. controlInFocus is passed through so the display can
    ' be redrawn around the control being edited.
    If ToBeDisplayed Then
      RefreshDisplay(controlInFocus)
    End If

    ' Raised and written on every call that is not suspended, whether or not the form is
    ' displayed.
    RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Update)
    ' When ReShift already wrote the row earlier in this call, this writes it a second time with
    ' the same shifted values.
    UpdateRow(Me)
    ' Reports how long the whole recalculation took, from the timer started on entry.
    myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & mt.ElapsedTimeAsString & ")")
  End Sub

  ''' <summary>
  ''' Reloads the element list for the page, panel and version selected in programmer mode and
  ''' positions the instance on a record.
  ''' </summary>
  Public Overloads Sub UpdateDependentData(ByVal deClass As Object, Optional ByVal e As Globals3.ActionType = Globals3.ActionType.Update)
    Dim mt As New OurTimer : mt.StartTimer() : mt.RestartTimer()
    ' A suspended call returns before the filter changes, so the previous filter and current
    ' record stay in place.
    If CompanyNumberControl.Suspended Or Me.Suspended Then
      myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If
    myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    ' The filter below selects on page, panel and version only. FormName is set here from
    ' ProgrammersModeForm.
    FormName = ProgrammersModeVariables.ProgrammersModeForm
    ' Shows the rows of the page and panel being designed plus those on page 0, panel 1, limited
    ' to the current form version. Single quotes in the version are doubled so the value stays
    ' inside its SQL string literal, for example a version of O'1 becomes 'O''1'.
    Me.Filter = "((pagenumber = " & ProgrammersModeVariables.ProgrammersModePage.ToString() & _
    " and panelnumber = " & ProgrammersModeVariables.ProgrammersModePanel.ToString() & _
    ") or (pagenumber=0 and panelnumber=1)) " & _
    "AND formversion = '" & Replace(ProgrammersModeVariables.ProgrammersModeFormVersion, "'", "''") & "'"

    ' For page 2, panel 1 and version 1, the filter set above reads ((pagenumber = 2 and
    ' panelnumber = 1) or (pagenumber=0 and panelnumber=1)) AND formversion = '1'. The page 0,
    ' panel 1 rows are included whatever page is being designed.
    RefreshMasterDataSet(False)
    ' With no matching rows a new element is started in Add mode, so the designer always has a
    ' record to edit. Otherwise the first row is shown for editing.
    If MasterDataSet.Tables(0).Rows.Count() = 0 Then
      ' The edit mode is set to Add before NewSlip, so NewSlip starts with the instance already in
      ' Add mode.
      CurrentEditMode = Crud.EditMode.Add
      NewSlip()
    Else
      CurrentEditMode = Crud.EditMode.Edit
      ' The first row of the filtered set follows the sort order from the constructor: page, then
      ' panel, then band.
      MoveFirst(False)
    End If
    ' Unlike DoCalculationsOnThisDataEntryForm, this refresh and the row write below happen
    ' whether or not ToBeDisplayed is set.
    RefreshDisplay("")
    UpdateRow(Me)
    myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & mt.ElapsedTimeAsString & ")")
  End Sub

  ''' <summary>
  ''' The database is re-read only once data has been loaded into this instance.
  ''' </summary>
  Public Overloads Sub Activated(ByVal deClass As Object)
    ' Pairs with ClearPositionIndicator in Deactivated, so the indicator shows only while this
    ' form is active.
    UpdatePositionIndicator("")
    ProgrammersModeStatusMessage()
    If DataLoadedInClass Then RefreshFromDatabase()
  End Sub

  Public Overloads Sub Deactivated(ByVal deClass As Object)
    ' Undoes the position indicator set by Activated.
    ClearPositionIndicator()
  End Sub

  Public Overloads Sub BeforeNavigate()
  End Sub

  Public Overloads Sub Closing()
  End Sub

  ''' <summary>
  ''' A newly opened form starts with no remembered layout, so its first new element gets the fixed
  ''' defaults.
  ''' </summary>
  Public Overloads Sub Opening()
    SS.Enabled = False
  End Sub

  Public Overloads Sub AfterAdd()
  End Sub

  Public Overloads Sub BeforeAdd()
    ' InitFieldsDef runs second so that its values and the remembered layout override whatever
    ' InitFields sets for the same fields. Swapping the two calls would let InitFields overwrite
    ' them.
    InitFields()
    InitFieldsDef()
  End Sub

  Public Overloads Sub BeforeDelete()
  End Sub

  Public Overloads Sub AfterDelete()
  End Sub

  ''' <summary>
  ''' Recalculates before the page changes. This way the current element's layout is remembered, and
  ''' when the form is displayed any pending shift is written before leaving.
  ''' </summary>
  Public Overloads Sub PageChanging()
    ' When the company number control or this instance is suspended, this call does nothing, so
    ' the layout is not remembered before the page changes.
    DoCalculationsOnThisDataEntryForm("")
  End Sub

  Public Overloads Sub FlipForm()
  End Sub

  Public Overloads Sub CodeBlock1(sender As Object, e As EventArgs)
  End Sub

  'GROUP: STYLE
  Public Overloads Sub CodeBlock2(sender As Object, e As EventArgs) 'backcolor
    ' Lets the user pick the back colour. The dialog opens on the stored colour when there is one,
    ' with the shared custom colours preloaded. The chosen colour is stored in encoded form and
    ' shown on the sender button.
    Dim x As New System.Windows.Forms.ColorDialog
    ' Without a stored colour, the dialog opens on its own default colour.
    If _BackColor <> "" Then x.Color = DecodeColor(_BackColor)
    ' CustomColors takes an array of integer colour values, so GetCommonColors must supply one for
    ' the dialog's custom colour slots.
    x.CustomColors = GetCommonColors()
    ' Cancelling leaves the stored colour, the button and the row exactly as they were.
    If x.ShowDialog() <> DialogResult.OK Then Exit Sub
    ' Stored in the encoded form that DoCalculationsOnThisDataEntryForm later decodes with
    ' DecodeColor to repaint the swatch.
    _BackColor = EncodeColor(x.Color)
    ' sender is typed Object, so BackColor is resolved at run time and the sender must be a
    ' control that has that property.
    sender.backcolor = x.Color
    If ToBeDisplayed Then RefreshDisplay("")
    ' Writes the row without recalculating, so the snapshot and property states are not updated by
    ' a colour pick alone.
    UpdateRow()
  End Sub

  Public Overloads Sub CodeBlock3(sender As Object, e As EventArgs) 'FORECOLOR
    ' Lets the user pick the fore colour. It opens on the stored colour when there is one, and the
    ' result is stored encoded.
    Dim x As New System.Windows.Forms.ColorDialog
    ' Same flow as the back colour picker, but reading and writing _ForeColor.
    If _ForeColor <> "" Then x.Color = DecodeColor(_ForeColor)
    x.CustomColors = GetCommonColors()
    If x.ShowDialog() <> DialogResult.OK Then Exit Sub
    _ForeColor = EncodeColor(x.Color)
    ' The fore colour is shown as the button's back colour, because the button acts as a swatch.
    sender.backcolor = x.Color
    If ToBeDisplayed Then RefreshDisplay("")
    ' As with the back colour, the row is written whether or not the instance is displayed.
    UpdateRow()
  End Sub

End Class
