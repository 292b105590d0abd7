' Builds a panel of data-entry controls at run time from DataEntryLine records. Callers empty the
' line slots with ClearLines or PrepareToRebuild, append records with AddLine, then call
' ShowLines. ShowLines sends each record, by its one-letter element code, to a Make_ routine that
' creates and positions labels, text boxes, combo boxes, check and radio buttons, buttons, rules,
' tab buttons or background page images. Created controls are registered with the object held in
' FormLine, and edits on bound controls reach that object through InvokeRefresh. ShapeFrame
' redraws the alternating band stripes whenever the banding settings or the panel size change.
Imports system
Imports system.drawing
Imports system.windows.forms
Imports Common
Imports Common.CommonSpace
Imports Common.Globals
Imports Common.RemoteClass
Imports ControlLibrary.DataEntryLine
Imports ControlLibrary.DynamicTextBox
Imports ControlLibrary.DynamicPictureBox
''' <summary>
''' The layout is a stack of horizontal bands, each m_BandHeight pixels high, and band n starts at
''' (n - 1) * BandHeight. For example, with BandHeight 20, band 4 starts at y = 60. Most Make_
''' routines place their controls from the line's BandNumber using that rule. The remaining
''' positions come from the line's numeric fields.
''' </summary>
Public Class DataEntryPanel
    ''' <summary>
    ''' This is the stripe colour. ShowLines also uses it as the label background for odd-numbered
    ''' bands when Banded is on.
    ''' </summary>
    Private m_BandColor As Color
    ''' <summary>
    ''' A value of 1 switches several routines into another mode: CenterControl does nothing,
    ''' SETFONT picks a fixed font family, and some totals and text boxes get special border or size
    ''' handling. A value of 0 makes ShapeFrame divide by zero when banding is on.
    ''' </summary>
    Private m_BandHeight As Integer
    ''' <summary>
    ''' When this is set, ShowHelper writes into it the Tag of whichever TextBox receives focus.
    ''' When it is Nothing, focus changes show nothing.
    ''' </summary>
    Private m_HelperLabel As Label
    Private m_Banded As Boolean
    Private m_PanelBackColor As Color
    ''' <summary>
    ''' The form object is late-bound, so any object that exposes the members called here will work.
    ''' Those members are registeredcontrollist, registeredcontrollist2, IsOverridable,
    ''' OverridableFields, helpernote and EnteringDoCalculationsOnThisDataEntryForm. It must be set
    ''' before ShowLines runs, because a late-bound call on Nothing throws.
    ''' </summary>
    Private m_FormLine As Object
    Private m_AutoHeight As Boolean
    Private m_ProgrammersMode As Boolean
    ''' <summary>
    ''' When True, ShowLines keeps the controls already on the panel, RegisterControl marks new
    ''' elements as Current, and registered controls are brought to the front. ShowLines resets the
    ''' flag to False when it finishes.
    ''' </summary>
    Private m_RebuildFrame As Boolean = False
    Private m_Minheight As Integer
    ''' <summary>
    ''' ShowLines sets this for each line before calling that line's Make_ routine. The helper
    ''' routines read it as the background colour, so it is only meaningful during ShowLines.
    ''' </summary>
    Private Current_Lbl_BgColor As Color
    ''' <summary>
    ''' This counts the filled slots in LinesArray. AddLine writes to index TotalLines - 1 after
    ''' incrementing, so the slots fill from index 0 upward.
    ''' </summary>
    Private TotalLines As Integer
    ''' <summary>
    ''' The array has 601 slots, indexes 0 to 600. A 602nd AddLine without a ClearLines or
    ''' PrepareToRebuild in between throws IndexOutOfRangeException.
    ''' </summary>
    Private LinesArray(600) As DataEntryLine
    Private BandCount As Integer
    Private ToolTipList As New Collections.ArrayList
    ''' <summary>
    ''' Make_X adds each spacer panel's height to this value. Make_I and Make_M then push
    ''' KEEPFRAMEMARKER lines down, or lengthen them, by this total. ShowLines resets it to 0, so
    ''' only spacers from lines earlier in the array affect later markers.
    ''' </summary>
    Private ExtraHeightDueToSpacers As Short = 0
    Private skipFocus As Boolean = False
    ''' <summary>
    ''' The selection corners are kept in Picturebox1 client coordinates while dragging.
    ''' PictureBox1_MouseUp shifts the Y values into panel coordinates.
    ''' </summary>
    Private firstcornerX As Integer = 0
    Private firstcornerY As Integer = 0
    Private secondcornerX As Integer = 0
    Private secondcornerY As Integer = 0
    ''' <summary>
    ''' Make_X_orig sets this to the background image when ProgrammersMode is on. The three mouse
    ''' handlers read it to convert the cursor position into coordinates.
    ''' </summary>
    Private Picturebox1 As PictureBox = Nothing
    ''' <summary>
    ''' This is True between MouseDown and MouseUp on the background image. MouseMove draws the
    ''' rubber-band rectangle only while it is set.
    ''' </summary>
    Private Selecting As Boolean = False

    ''' <summary>
    ''' InitFrame must run before ShapeFrame, so that the counters start from zero. With Banded
    ''' still False, ShapeFrame only removes old stripes and returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitFrame()
        ShapeFrame()
    End Sub

    Public Property Minheight() As Integer
        Get
            Return m_Minheight
        End Get
        Set(ByVal Value As Integer)
            m_Minheight = Value
        End Set
    End Property

    ''' <summary>
    ''' See m_RebuildFrame. Set this before ShowLines to add controls on top of the existing ones
    ''' instead of replacing them.
    ''' </summary>
    Public Property RebuildFrame() As Boolean
        Get
            Return m_RebuildFrame
        End Get
        Set(ByVal Value As Boolean)
            m_RebuildFrame = Value
        End Set
    End Property

    Public Property ProgrammersMode() As Boolean
        Get
            Return m_ProgrammersMode
        End Get
        Set(ByVal Value As Boolean)
            m_ProgrammersMode = Value
        End Set
    End Property

    Public Property AutoHeight() As Boolean
        Get
            Return m_AutoHeight
        End Get
        Set(ByVal Value As Boolean)
            m_AutoHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter redraws the stripes at once. Labels already created keep the background colour
    ''' they received in ShowLines until ShowLines runs again.
    ''' </summary>
    Public Property BandColor() As Color
        Get
            Return m_BandColor
        End Get
        Set(ByVal Value As Color)
            m_BandColor = Value
            ShapeFrame()
        End Set
    End Property

    ''' <summary>
    ''' Changing the height redraws the stripes, but controls that are already placed keep their
    ''' positions until the lines are shown again. Set this before Banded to avoid the division by
    ''' zero in ShapeFrame.
    ''' </summary>
    Public Property BandHeight() As Integer
        Get
            Return m_BandHeight
        End Get
        Set(ByVal Value As Integer)
            m_BandHeight = Value
            ShapeFrame()
        End Set

    End Property

    Public Property HelperLabel() As Label
        Get
            Return m_HelperLabel
        End Get

        Set(ByVal Value As Label)
            m_HelperLabel = Value
        End Set
    End Property

    Public Property PanelBackColor() As Color
        Get
            Return m_PanelBackColor
        End Get
        Set(ByVal Value As Color)
            m_PanelBackColor = Value
            ShapeFrame()
        End Set
    End Property

    ''' <summary>
    ''' Turning banding on or off redraws the stripes. ShowLines also reads this flag to choose
    ''' label backgrounds, so existing labels change colour only on the next ShowLines.
    ''' </summary>
    Public Property Banded() As Boolean
        Get
            Return m_Banded
        End Get
        Set(ByVal Value As Boolean)
            m_Banded = Value
            ShapeFrame()
        End Set
    End Property

    Public Property FormLine() As Object
        Get
            Return m_FormLine
        End Get
        Set(ByVal Value As Object)
            m_FormLine = Value
        End Set
    End Property

    ''' <summary>
    ''' Empties every slot and removes the DELabel_ controls. Rules, icons, mask labels and page
    ''' images are left on the panel, because UndrawLines matches only names containing DELabel_.
    ''' </summary>
    Public Sub ClearLines()

        Dim i As Integer
        For i = LBound(LinesArray) To UBound(LinesArray)

            LinesArray(i) = Nothing

        Next i
        TotalLines = 0
        UndrawLines()

    End Sub

    ''' <summary>
    ''' Draws every stored line. DELabel_ controls are removed first unless RebuildFrame is set.
    ''' Each non-empty slot is turned into controls in array order, which fixes both z-order and the
    ''' order in which ExtraHeightDueToSpacers grows. The panel then grows if AutoHeight is on, and
    ''' a final pass sorts z-order by name prefix.
    ''' </summary>
    Public Sub ShowLines()

        Dim newlabel As Control
        'get depth of frame
        'draw visual elements

        Dim CurrentControl As Control
        Dim CurrentBandNumber As Integer

        Dim TempHeight As Integer = 0
        ExtraHeightDueToSpacers = 0
        Dim i As Integer
        Dim ValueOfLAstWindowPosition As Integer
        Dim HighestWindowPosition As Integer
        Me.SuspendLayout()
        ' Without this removal, showing the same lines twice would stack a second copy of every
        ' title and data control over the first.
        If Me.RebuildFrame = False Then


            UndrawLines()

        End If
        Dim templine As New DataEntryLine(1)


        ' All 601 slots are scanned and empty ones are skipped, so gaps left in the array do no
        ' harm.
        For i = LBound(LinesArray) To UBound(LinesArray)

            templine = LinesArray(i)
            If Not templine Is Nothing Then

                CurrentBandNumber = templine.BandNumber
                ' TempHeight ends as the largest band number seen, and the AutoHeight step below
                ' uses it. For example, bands 3, 7 and 5 leave TempHeight = 7.
                TempHeight = IIf(TempHeight < CurrentBandNumber, CurrentBandNumber, TempHeight)

                ' Odd bands take BandColor and even bands take the panel colour, matching
                ' ShapeFrame, which puts its stripes on bands 1, 3, 5 and so on. For band 3,
                ' Int(1.5) = 1 is not 1.5, so the band colour is used. When Banded is off, every
                ' band uses the panel colour.
                If Int(CurrentBandNumber / 2) = CurrentBandNumber / 2 Or Not Banded Then
                    Current_Lbl_BgColor = Me.BackColor

                Else
                    Current_Lbl_BgColor = BandColor

                End If

                Select Case templine.ElementCode
                    Case "A"

                        Make_A(templine)

                    Case "B"

                        Make_B(templine)

                    Case "C"

                        Make_C(templine)

                    Case "D"
                        Make_D(templine)

                    Case "E"

                        Make_E(templine)

                    Case "F"
                        Make_F(templine)

                    Case "G"

                        Make_G(templine)

                    Case "H"

                        Make_H(templine)

                    Case "I"

                        Make_I(templine)

                    Case "J"

                        Make_J(templine)

                    Case "K"

                        Make_K(templine)

                    Case "L"

                        Make_L(templine)

                    Case "M"

                        Make_M(templine)

                    Case "N"

                        Make_N(templine)
                        ' An Integer compared with Nothing is compared with 0, so a nonzero L2 is
                        ' taken as the frame's top. Otherwise the top is the middle of the band,
                        ' which is the same rule Make_N uses.
                        If templine.L2 <> Nothing Then
                            ValueOfLAstWindowPosition = templine.L2
                        Else
                            ' For example, with BandHeight 20 and band 4, the top is 80 - 10 = 70.
                            ValueOfLAstWindowPosition = (templine.BandNumber * Me.BandHeight) - (Int(Me.BandHeight / 2))

                        End If
                        ' The frame's bottom plus a 10-pixel margin is kept as the lowest point
                        ' reached. With top 70 and L4 = 100, HighestWindowPosition becomes 180 if
                        ' it was lower, and AutoHeight can then grow the panel to that size.
                        HighestWindowPosition = IIf(ValueOfLAstWindowPosition + templine.L4 > HighestWindowPosition, ValueOfLAstWindowPosition + templine.L4 + 10, HighestWindowPosition)

                    Case "O"

                        Make_O(templine)

                    Case "P"
                        Make_P(templine)

                    Case "Q"

                        Make_Q(templine)

                    Case "R"
                        Make_R(templine)

                    Case "S"
                        Make_S(templine)

                    Case "T"
                        Make_T(templine)

                    Case "U"
                        Make_U(templine)

                    Case "V"
                        Make_V(templine)

                    Case "W"

                        Make_W(templine)

                    Case "X"

                        Make_X(templine)

                    Case "Y"

                        Make_Y(templine)

                    Case "Z"

                        Make_Z(templine)

                    Case Else
                        MsgBox("Unknown element code: " & templine.ElementCode)

                End Select


                ' This pass runs after each line over all controls on the panel, not only the new
                ' ones. A TextBox with no Tag gets its own name as the Tag, so ShowHelper always
                ' has some text to show.
                For Each CurrentControl In Me.Controls

                    If TypeOf (CurrentControl) Is TextBox Then

                        If CurrentControl.Tag Is Nothing Then

                            CurrentControl.Tag = CurrentControl.Name

                        End If

                        AddHandler CurrentControl.GotFocus, AddressOf ShowHelper

                    End If

                Next

            End If

        Next

        ' The panel only grows, and never shrinks. For example, with the highest band 12 and
        ' BandHeight 20, a 150-pixel panel becomes 240 pixels high. It grows further if a frame
        ' from a type N line reaches lower.
        If m_AutoHeight Then

            Me.Height = IIf(Me.Height > TempHeight * m_BandHeight, Me.Height, TempHeight * m_BandHeight)

            If HighestWindowPosition > Me.Height Then

                Me.Height = HighestWindowPosition

            End If

            ' The stripes are redrawn here for the new height, except during a rebuild.
            If Not RebuildFrame Then
                Call ShapeFrame()

            End If

        End If

        ' Final z-order pass. Mask labels, box numbers, titles, DELabel_, DELabel2_ and DELine_
        ' controls come forward, while the background image and the band stripes go back. Each
        ' BringToFront puts its control on top, so among the controls brought forward, those later
        ' in the collection end up in front. Names matching none of the prefixes keep their place.
        For Each newlabel In Me.Controls

            If newlabel.Name.Contains("MaskLabel_") Then

                newlabel.BringToFront()

            ElseIf newlabel.Name.Contains("Backimage") Then

                newlabel.SendToBack()

            ElseIf newlabel.Name.Contains("BandLabel_") Then

                newlabel.SendToBack()

            ElseIf newlabel.Name.Contains("BOXNUMBER") Or newlabel.Name.Contains("TITLELABEL") Then

                newlabel.BringToFront()

            ElseIf newlabel.Name.Contains("DELabel_") Then

                newlabel.BringToFront()

            ElseIf newlabel.Name.Contains("DELine_") Then

                newlabel.BringToFront()

            ElseIf newlabel.Name.Contains("DELabel2_") Then

                newlabel.BringToFront()

            End If

        Next

        Me.ResumeLayout()
        ' The flag is cleared so that the next ShowLines call does a full redraw unless the caller
        ' sets it again.
        RebuildFrame = False

    End Sub

    ''' <summary>
    ''' Empties the slots like ClearLines, but leaves every control on the panel. Together with
    ''' RebuildFrame = True, the next ShowLines adds the new lines on top of the existing controls.
    ''' </summary>
    Public Sub PrepareToRebuild()

        Dim i As Integer
        TotalLines = 0
        For i = LBound(LinesArray) To UBound(LinesArray)

            LinesArray(i) = Nothing

        Next i

    End Sub

    ''' <summary>
    ''' The record is stored by reference, not copied. Make_A can write default title sizes back
    ''' into it, and the caller sees those changes.
    ''' </summary>
    Public Sub AddLine(ByVal newLine As DataEntryLine)

        TotalLines = TotalLines + 1

        LinesArray(TotalLines - 1) = newLine

    End Sub


    ''' <summary>
    ''' Moves a control down so its text sits in the middle of its band. The text height is measured
    ''' with the control's own font, and half the leftover band height is added to Top. For example,
    ''' with BandHeight 24 and text 14 pixels high, the shift is Int(10) / 2 = 5. When the text is
    ''' taller than the band, the result is negative and the control moves up.
    ''' </summary>
    Private Sub CenterControl(ByVal ctrl As Object, Optional ByVal cHeight As Integer = 0)

        If Me.BandHeight = 1 Then

            Exit Sub

        Else

            Dim myGr As System.Drawing.Graphics
            ' ctrl is late-bound, so it must be a Control, because CreateGraphics, Text, Font and
            ' Top are used.
            myGr = ctrl.CreateGraphics
            Dim fontSize As System.Drawing.Size = myGr.MeasureString(ctrl.Text, ctrl.Font).ToSize()

            myGr.Dispose()
            Dim contHeight As Integer = fontSize.Height()
            myGr = Nothing

            ctrl.Top = ctrl.Top + Int(Me.m_BandHeight - contHeight) / 2

        End If

    End Sub

    ''' <summary>
    ''' Records a data control with the FormLine object by appending a ControlInfoElement that
    ''' carries the control, its data field, the type tag and the line's page, panel and focus data.
    ''' Picture icons get the data field N/A. OrigBackColor is read from the control now, so callers
    ''' register only after the background colour has been set.
    ''' </summary>
    Private Sub RegisterControl(ByVal ctl As Object, ByVal controlType As String, ByVal newLine As DataEntryLine)

        Dim selList As New System.Collections.ArrayList

        selList = m_FormLine.registeredcontrollist

        Dim Element As New ControlInfoElement(ctl, IIf(controlType = "DYNPICTURE", "N/A", newLine.DataField), _
            controlType, newLine.ID, _
           newLine.ElementCode, newLine.PageNumber, newLine.PanelNumber, newLine.ElmName, newLine.FormVersion, _
           newLine.FloatToPages, newLine.ShowOnPages, newLine.MetadataPageNumber, newLine.InitialFocusPage, newLine.TabToNextPage, newLine)

        Element.OrigBackColor = ctl.backcolor
        Element.InitialFocus = newLine.InitialFocus

        If Me.RebuildFrame Then
            Element.Current = True
        Else
            Element.Current = False
        End If

        ' The element goes into the list owned by the FormLine object. That object, not this
        ' panel, looks up controls by field name and page.
        selList.Add(Element)

        If RebuildFrame = True Then

            ' Any exception from BringToFront is swallowed, so a failure here never stops the
            ' rebuild.
            Try
                ctl.bringtofront()
            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same as RegisterControl, but for decorative controls such as titles, rules, masks and
    ''' images. These go into registeredcontrollist2 with the data field N/A, without InitialFocus,
    ''' and without being brought to the front.
    ''' </summary>
    Private Sub RegisterControl2(ByVal ctl As Object, ByVal controlType As String, ByVal newLine As DataEntryLine)

        Dim selList As New System.Collections.ArrayList

        selList = m_FormLine.registeredcontrollist2

        Dim Element As New ControlInfoElement(ctl, "N/A", controlType, newLine.ID, newLine.ElementCode, newLine.PageNumber, newLine.PanelNumber, newLine.ElmName, newLine.FormVersion, _
        newLine.FloatToPages, newLine.ShowOnPages, newLine.MetadataPageNumber, newLine.InitialFocusPage, newLine.TabToNextPage, newLine)

        Element.OrigBackColor = ctl.backcolor

        If Me.RebuildFrame Then

            Element.Current = True

        End If

        If RebuildFrame = True Then

            Element.Current = True

        Else

            Element.Current = False

        End If

        selList.Add(Element)

    End Sub

    ''' <summary>
    ''' Sets up a title label at the top of its band. The name DELabel_T plus the band number lets
    ''' UndrawLines remove it later; Str(3) gives " 3", and Trim makes the name DELabel_T3. Nonzero
    ''' DynamicBoxHeight or DynamicBoxWidth values override the size. Multi-line titles are not
    ''' centred, because they span more than one band.
    ''' </summary>
    Private Sub LabelHelperTitle(ByVal lbl As Label, ByVal newLine As DataEntryLine, ByVal i As Integer, ByVal Left As Integer, ByVal Text As String, ByVal isBold As Boolean)

        lbl.Left = Left
        lbl.BackColor = Current_Lbl_BgColor
        lbl.Name = "DELabel_T" & Str(i).Trim
        lbl.Top = 1 * (i - 1) * m_BandHeight
        lbl.TextAlign = ContentAlignment.MiddleLeft
        lbl.Width = 100
        lbl.Text = Text
        lbl.AutoSize = True


        If Not newLine.DynamicBoxHeight = Nothing Then
            lbl.Height = newLine.DynamicBoxHeight
        End If

        If Not newLine.DynamicBoxWidth = Nothing Then
            lbl.Width = newLine.DynamicBoxWidth
        End If

        If isBold = True Then
            lbl.Font = New Font(lbl.Font, FontStyle.Bold)
        Else
            lbl.Font = New Font(lbl.Font, FontStyle.Regular)
        End If

        If Not newLine.TitleisMultiLine Then

            CenterControl(lbl)

        End If

        ' A tooltip is added only when the title is marked as cut off with three dots or an
        ' ellipsis character. It is also skipped when the tooltip text is the bare {} placeholder.
        If (newLine.TitleLabel.Contains("...") Or newLine.TitleLabel.Contains("…")) And Not newLine.Tooltip = "{}" Then

            AddTooltip(lbl, newLine.Tooltip)

        End If

    End Sub

    ''' <summary>
    ''' Variant of LabelHelperTitle used for box numbers and static captions. It applies no size
    ''' override, font style or tooltip, and it always centres the label in the band.
    ''' </summary>
    Private Sub LabelHelperBox(ByVal lbl As Label, ByVal newLine As DataEntryLine, ByVal i As Integer, ByVal left As Integer, ByVal text As String, ByVal isBold As Boolean)

        lbl.Left = left
        lbl.BackColor = Current_Lbl_BgColor
        lbl.Name = "DELabel_T" & Str(i).Trim
        lbl.Top = 1 * (i - 1) * m_BandHeight
        lbl.TextAlign = ContentAlignment.MiddleLeft
        lbl.Width = 100
        lbl.Text = text
        lbl.AutoSize = True
        CenterControl(lbl)

    End Sub

    ''' <summary>
    ''' Places a 14-by-14 help icon against the right edge of ctrl, level with its top. It must be
    ''' called after ctrl has its final Left and Width. The icon keeps a link to ctrl and the line's
    ''' helper note, and it is registered as DYNPICTURE so the FormLine object can find it. Its
    ''' DELine_ name brings it to the front in ShowLines, and UndrawLines does not remove it.
    ''' </summary>
    Private Sub AddHelpmeIcon(ByVal ctrl As Control, ByVal newline As DataEntryLine)

        Dim picb As New DynamicPictureBox

        picb.Left = ctrl.Left + ctrl.Width
        picb.Top = ctrl.Top
        picb.Image = My.Resources.Pictures.helpme
        picb.Name = "DELine_T"
        picb.SizeMode = PictureBoxSizeMode.StretchImage
        picb.Width = 14
        picb.Height = 14
        picb.OverrideIndicator = True
        picb.SelectionListName = ""
        picb.SelectOnDoubleClick = False
        picb.AssociatedControl = ctrl
        picb.HelperNote = newline.HelperNote
        Me.RegisterControl(picb, "DYNPICTURE", newline)
        AddTooltip(picb, EF(2010, "Click image for information about this field.", "Cliquez sur l'image pour en savoir plus sur ce champ."))
        Me.Controls.Add(picb)

    End Sub

    ''' <summary>
    ''' The icon is built like the help icon, but OverrideIndicator is True and it carries no
    ''' selection list. This is the flag that marks it as the override marker.
    ''' </summary>
    Private Sub AddOverrideArrow(ByVal ctrl As Control, ByVal newline As DataEntryLine)

        Dim picb As New DynamicPictureBox

        picb.Left = ctrl.Left + ctrl.Width
        picb.Top = ctrl.Top
        picb.Image = My.Resources.Pictures.edit1
        picb.Name = "DELine_T"
        picb.SizeMode = PictureBoxSizeMode.StretchImage
        picb.Width = 14
        picb.Height = 14
        picb.OverrideIndicator = True
        picb.SelectionListName = ""
        picb.SelectOnDoubleClick = False
        picb.AssociatedControl = ctrl
        Me.RegisterControl(picb, "DYNPICTURE", newline)
        AddTooltip(picb, EF(2011, "Double click icon or press F4 to override this field.", "Double-cliquez sur l'icône pour substituer le contenu de ce champ."))
        Me.Controls.Add(picb)

    End Sub

    ''' <summary>
    ''' OverrideIndicator is False here, and the icon carries the line's selection list name and
    ''' double-click setting. The icon can therefore offer the same list as the box it sits beside.
    ''' </summary>
    Private Sub AddDoubleClickArrow(ByVal ctrl As Control, ByVal newline As DataEntryLine)

        Dim picb As New DynamicPictureBox

        picb.Left = ctrl.Left + ctrl.Width
        picb.Top = ctrl.Top
        picb.Image = My.Resources.Pictures.arrow_upright
        picb.Name = "DELine_T"
        picb.SizeMode = PictureBoxSizeMode.StretchImage
        picb.Width = 14
        picb.Height = 14
        picb.OverrideIndicator = False
        picb.SelectionListName = newline.SelectionListName
        picb.SelectOnDoubleClick = newline.SelectOnDoubleClick
        picb.AssociatedControl = ctrl
        Me.RegisterControl(picb, "DYNPICTURE", newline)
        AddTooltip(picb, EF(2012, "Double click image to display a list of valid entries.", "Double-cliquez sur l'image pour voir une liste d'entrées valides."))
        Me.Controls.Add(picb)

    End Sub

    ''' <summary>
    ''' All tooltips share one ToolTip component. The first call with non-empty text creates it and
    ''' stores it in the list. After that, the list holds one entry, so every later call registers
    ''' on that component, even with empty text. A first call with empty text creates nothing.
    ''' </summary>
    Private Sub AddTooltip(ByVal ctrl As Control, ByVal tt As String)

        If Me.ToolTipList.Count = 1 Then

            Dim dynToolTip As System.Windows.Forms.ToolTip = ToolTipList.Item(0)

            dynToolTip.SetToolTip(ctrl, tt)
            dynToolTip.Active = True

        ElseIf Not tt.Length = 0 Then

            Dim DynToolTip As New System.Windows.Forms.ToolTip
            DynToolTip.SetToolTip(ctrl, tt)
            DynToolTip.Active = True
            ToolTipList.Add(DynToolTip)

        End If
    End Sub
    ''' <summary>
    ''' After the first call the list is Nothing, so a repeated call returns at once.
    ''' </summary>
    Public Sub removeToolTips()
        If Me.ToolTipList Is Nothing Then
            Exit Sub
        End If

        For Each dyntooltip As ToolTip In ToolTipList
            dyntooltip.RemoveAll()
        Next
        'ToolTipList is enough to get dynToolTip into the memory management.
        ' RemoveAll will do a Windows destroy on the tooltip. Get rid of this. This is often called by
        'someone with an object to a tooltip and so they have a reference to the formerly-destroyed tooltip.
        'the reference is held, so the garbage collection never gets it. Consequently, they are never cleares out of the tooltiplist
        ' the reference has expired anyway, so might as well get rid of it. 
        ToolTipList = Nothing

    End Sub
    ''' <summary>
    ''' Configures a bound DynamicTextBox from a line. Left comes from L3 and top from the band. The
    ''' data object, field, text, tab order, length and width come from the line. Total fields
    ''' become read-only on the band colour. Casing U or L forces upper or lower case. The routine
    ''' may add a double-click or override icon, a tooltip and the data-changed hook.
    ''' </summary>
    Private Sub txt_helper_DYN(ByVal txt As DynamicTextBox, ByVal NewLine As DataEntryLine, ByVal i As Integer, ByVal ileft As Integer)

        txt.Left = NewLine.L3
        txt.Name = "DELabel_D" & Str(i).Trim
        txt.Top = 1 * (i - 1) * m_BandHeight
        txt.FormatType = NewLine.DynTextBoxType
        txt.DataEntryClass = NewLine.DataObject
        txt.DataField = NewLine.DataField
        txt.Text = NewLine.Data
        txt.TabStop = NewLine.Tabstop
        txt.TabIndex = NewLine.TabIndex
        txt.MaxLength = NewLine.MaxLength
        txt.Width = NewLine.DynamicBoxWidth
        txt.BorderStyle = BorderStyle.FixedSingle

        If NewLine.TotalField = True Then
            txt.ReadOnly = True
            txt.BackColor = Current_Lbl_BgColor

            ' With BandHeight 1 and Bold2 set, a total field loses its border.
            If Me.BandHeight = 1 Then

                If NewLine.Bold2 Then
                    txt.BorderStyle = BorderStyle.None

                End If
            End If

        End If

        If NewLine.CharacterCasing = "U" Then

            txt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper

        End If

        If NewLine.CharacterCasing = "L" Then

            txt.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower

        End If

        Dim selectMsg As String = NewLine.SelectionListErrorMessage

        ' A {} placeholder in the error message is replaced with a prefix from EF, then the valid
        ' item list of the line's selection list, then a full stop.
        If NewLine.SelectionListErrorMessage.Contains("{}") Then
            selectMsg = NewLine.SelectionListErrorMessage.Replace("{}", EF("Use ", "Utiliser ") & SYRIVO.Lists.GetValidItemList(NewLine.SelectionListName) & ".")

        End If
        txt.SelectionListErrorMessage = selectMsg
        txt.AllowInvalid = NewLine.AllowInvalid

        If Not m_BandHeight = 1 Then

            ' A box shorter than the band is centred vertically. For example, a 20-pixel box in a
            ' 24-pixel band moves down Int(4 / 2) = 2 pixels.
            If txt.Height < m_BandHeight Then

                txt.Top = txt.Top + Int((m_BandHeight - txt.Height) / 2)

            End If

        End If

        txt.LookupDataField = NewLine.LookupDataField
        txt.SelectionListName = NewLine.SelectionListName
        txt.SelectOnDoubleClick = NewLine.SelectOnDoubleClick

        If NewLine.SelectOnDoubleClick = True And Not NewLine.SelectionListName.Trim = "" Then

            AddDoubleClickArrow(txt, NewLine.clone)

        ElseIf NewLine.CanOverride Then
            If Not txt.FakedForProgrammer Then
                AddOverrideArrow(txt, NewLine.clone)
                ' The IsOverridable check keeps a field from being listed twice when several lines
                ' share it.
                If Not m_FormLine.IsOverridable(NewLine.DataField) Then m_FormLine.OverridableFields.Add(NewLine.DataField)

            End If

        End If
        ' Every data change in the box calls InvokeRefresh, which makes the FormLine object
        ' recalculate.
        AddHandler txt.cntrlDataChangedEvent, AddressOf InvokeRefresh
        Dim Tooltip As String = NewLine.Tooltip

        If NewLine.Tooltip.Contains("{}") Then
            Tooltip = NewLine.Tooltip.Replace("{}", EF("Use ", "Utiliser ") & SYRIVO.Lists.GetValidItemList(NewLine.SelectionListName) + ".")

        End If

        AddTooltip(txt, Tooltip)

        txt.HelperNote = NewLine.HelperNote

    End Sub
    ''' <summary>
    ''' Detaches the panel's two handlers from a box, so that a discarded box no longer triggers
    ''' recalculation or writes to the helper label.
    ''' </summary>
    Public Sub removeDataChangedEvent(ByVal txt As DynamicTextBox)
        RemoveHandler txt.cntrlDataChangedEvent, AddressOf InvokeRefresh
        RemoveHandler txt.GotFocus, AddressOf ShowHelper


    End Sub
    ''' <summary>
    ''' Sets up a read-only DynamicLabel at the band top. The single-space text gives CenterControl
    ''' a line height to measure before the real value arrives. Its DELabel_D name lets UndrawLines
    ''' remove it.
    ''' </summary>
    Private Sub LabelHelperDyn(ByVal lbld As DynamicLabel, ByVal newLine As DataEntryLine, ByVal i As Integer, ByVal left As Integer, ByVal isBold As Boolean)

        lbld.Left = left
        lbld.Name = "DELabel_D" & Str(i).Trim
        lbld.Top = 1 * (i - 1) * m_BandHeight
        lbld.DynamicType = newLine.DynLabelType
        lbld.BackColor = Current_Lbl_BgColor
        lbld.Text = " "

        If newLine.AutoSize Then

            lbld.AutoSize = True

        Else

            lbld.AutoSize = False

        End If

        lbld.Width = newLine.DynamicBoxWidth
        CenterControl(lbld)

    End Sub

    ''' <summary>
    ''' Sets up a bound DynamicComboBox at the band top. Its items are loaded from the selection
    ''' list named on the line, and edits call InvokeRefresh.
    ''' </summary>
    Private Sub cmb_helper_DYN(ByVal cmb As DynamicComboBox, ByVal NewLine As DataEntryLine, ByVal i As Integer, ByVal ileft As Integer)

        cmb.Left = ileft
        cmb.Name = "DELabel_D" & Str(i).Trim
        cmb.Top = 1 * (i - 1) * m_BandHeight
        cmb.DataEntryClass = NewLine.DataObject
        cmb.DataField = NewLine.DataField
        cmb.Width = NewLine.DynamicBoxWidth
        cmb.TabStop = NewLine.Tabstop
        cmb.TabIndex = NewLine.TabIndex

        SYRIVO.Lists.LoadSmallSelectionBox(cmb, NewLine.SelectionListName)

        If NewLine.SelectOnDoubleClick = True And Not NewLine.SelectionListName.Trim = "" Then

            AddDoubleClickArrow(cmb, NewLine)

        End If

        cmb.SelectionListName = NewLine.SelectionListName
        AddHandler cmb.cntrlDataChangedEvent, AddressOf InvokeRefresh

    End Sub

    ''' <summary>
    ''' Sets up a bound radio button whose caption is the line's title. When AutoSize is off, its
    ''' size is taken from DynamicBoxWidth and DynamicBoxHeight.
    ''' </summary>
    Private Sub rad_helper_DYN(ByVal chk As DynamicRadioButton, ByVal NewLine As DataEntryLine, ByVal i As Integer, ByVal ileft As Integer)

        chk.Left = ileft
        chk.Name = "DELabel_D" & Str(i).Trim
        chk.BackColor = Current_Lbl_BgColor
        chk.Top = 1 * (i - 1) * m_BandHeight
        chk.DataEntryClass = NewLine.DataObject
        chk.DataField = NewLine.DataField
        chk.Text = NewLine.TitleLabel
        chk.TabStop = NewLine.Tabstop
        chk.TabIndex = NewLine.TabIndex

        If Not NewLine.ElementCode = "" Then

            chk.ElmName = NewLine.ElmName

        End If

        If NewLine.AutoSize Then

            chk.AutoSize = True

        Else

            chk.Width = NewLine.DynamicBoxWidth
            chk.Height = NewLine.DynamicBoxHeight
            chk.AutoSize = False

        End If

        AddHandler chk.cntrlDataChangedEvent, AddressOf InvokeRefresh

    End Sub
    ''' <summary>
    ''' Sets up a bound check box whose caption is the line's title. It sits 5 pixels below the band
    ''' top instead of being centred by CenterControl. Any {} placeholder in its tooltip is expanded
    ''' as in txt_helper_DYN.
    ''' </summary>
    Private Sub chk_helper_DYN(ByVal chk As DynamicCheckBox, ByVal NewLine As DataEntryLine, ByVal i As Integer, ByVal ileft As Integer)

        chk.Left = ileft
        chk.Name = "DELabel_D" & Str(i).Trim
        chk.BackColor = Current_Lbl_BgColor
        chk.Top = 1 * (i - 1) * m_BandHeight + 5
        chk.DataEntryClass = NewLine.DataObject
        chk.DataField = NewLine.DataField
        chk.Text = NewLine.TitleLabel
        chk.TabStop = NewLine.Tabstop
        chk.TabIndex = NewLine.TabIndex

        If Not NewLine.ElementCode = "" Then

            chk.ElmName = NewLine.ElmName

        End If

        If NewLine.AutoSize Then

            chk.AutoSize = True

        Else

            chk.Width = NewLine.DynamicBoxWidth
            chk.Height = NewLine.DynamicBoxHeight
            chk.AutoSize = False

        End If

        Dim Tooltip As String = NewLine.Tooltip

        If NewLine.Tooltip.Contains("{}") Then

            Tooltip = NewLine.Tooltip.Replace("{}", EF("Use ", "Utiliser ") & SYRIVO.Lists.GetValidItemList(NewLine.SelectionListName) + ".")

        End If

        AddTooltip(chk, Tooltip)
        AddHandler chk.cntrlDataChangedEvent, AddressOf InvokeRefresh

    End Sub

    ''' <summary>
    ''' Draws a horizontal rule as a black label 1 pixel high. The rule is named DELine_H plus its
    ''' top, so ShowLines brings it forward and UndrawLines leaves it alone. It is Shared because it
    ''' touches only the label it is given.
    ''' </summary>
    Private Shared Sub HLineHelper(ByVal lbl As Label, ByVal left As Integer, ByVal width As Integer, ByVal top As Integer)

        lbl.Height = 1
        lbl.BackColor = Color.Black
        lbl.Left = left
        lbl.Width = width
        lbl.Name = "DELine_H" & Str(top).Trim
        lbl.Top = top
        lbl.Text = ""
        lbl.AutoSize = False

    End Sub

    ''' <summary>
    ''' Draws a vertical rule as a black label 1 pixel wide. Like HLineHelper, it is named with its
    ''' top and uses the DELine_ prefix.
    ''' </summary>
    Private Shared Sub VLineHelper(ByVal lbl As Label, ByVal left As Integer, ByVal height As Integer, ByVal top As Integer)

        lbl.SuspendLayout()
        lbl.Height = height
        lbl.BackColor = Color.Black
        lbl.Left = left
        lbl.Width = 1
        lbl.Name = "DELine_V" & Str(top).Trim
        lbl.Top = top
        lbl.Text = ""
        lbl.AutoSize = False

    End Sub

    Private Sub SetTextBoxLength(ByVal txt As DynamicTextBox)

        Dim myGr As Graphics

        myGr = txt.CreateGraphics
        Dim fontSize As System.Drawing.Size = myGr.MeasureString(txt.Text, txt.Font).ToSize()

        myGr.Dispose()
        Dim contWidth As Integer = fontSize.Width

        txt.Width = contWidth
        myGr = Nothing

    End Sub

    ''' <summary>
    ''' Draws a type A line: a title, a box number, an optional underline, the bound text box and,
    ''' when a helper note exists, a help icon. In ProgrammersMode, the title and box number become
    ''' editable pink text boxes. Each is built on a clone with the data field, ElmName, totals and
    ''' casing cleared, so editing it changes no data.
    ''' </summary>
    Private Sub Make_A(ByVal newLine As DataEntryLine)

        Dim i As Integer = newLine.BandNumber
        Dim lbl As Label
        Dim txt As DynamicTextBox

        If ProgrammersMode Then
            ''''''''' title
            Dim titleline As DataEntryLine = newLine.clone
            Dim txts As New DynamicTextBox
            titleline.DynTextBoxType = Common.Globals.BoxType.txt2Qty
            titleline.DataField = ""
            titleline.TotalField = False
            titleline.CharacterCasing = ""
            titleline.ElmName = ""
            txts.FakedForProgrammer = True
            ' txt_helper_DYN puts the box at L3, which is why Left is set to L1 again below, after
            ' the helper has run.
            txt_helper_DYN(txts, titleline, i, titleline.L1)
            RegisterControl(txts, "DYNTXT", titleline)
            txts.FormatType = Common.Globals.BoxType.txt2Qty
            SETFONT(txts, titleline)
            txts.Text = titleline.TitleLabel
            txts.Left = titleline.L1
            Me.Controls.Add(txts)
            txts.Name = "A_L1_TITLELABEL"
            txts.MaxLength = 255
            SetTextBoxLength(txts)

            txts.BackColor = Color.LightPink
            txts.BorderStyle = BorderStyle.FixedSingle

            ' A multi-line title defaults to 300 by 18 pixels when the line gives no size.
            If titleline.TitleisMultiLine Then
                If titleline.DynamicTitleHeight = 0 Then
                    titleline.DynamicTitleHeight = 18
                End If
                If titleline.DynamicTitleWidth = 0 Then

                    titleline.DynamicTitleWidth = 300

                End If
                txts.Width = titleline.DynamicTitleWidth
                txts.Height = titleline.DynamicTitleHeight

                txts.Multiline = True
            End If

        Else
            lbl = New Label

            ' These defaults are written into the caller's line object, so a later ShowLines sees
            ' the same size.
            LabelHelperTitle(lbl, newLine, i, newLine.L1, newLine.TitleLabel, newLine.Bold1)

            If newLine.TitleisMultiLine Then

                If newLine.DynamicTitleHeight = 0 Then

                    newLine.DynamicTitleHeight = 18

                End If
                If newLine.DynamicTitleWidth = 0 Then

                    newLine.DynamicTitleWidth = 300

                End If

                lbl.AutoSize = False
                lbl.Width = newLine.DynamicTitleWidth
                lbl.Height = newLine.DynamicTitleHeight

            End If

            RegisterControl2(lbl, "N/A", newLine)
            Me.Controls.Add(lbl)
            ' The mask label covers x = 0 up to L1 on the bands below the title's first band, in
            ' the band colour. For example, with band 5, BandHeight 20 and title height 60, the
            ' mask's top is 80 + 20 = 100 and its height is 40. ShowLines brings MaskLabel_
            ' controls to the front.
            If newLine.TitleisMultiLine Then
                i = newLine.BandNumber
                lbl = New System.Windows.Forms.Label
                lbl.Left = 0
                lbl.Width = newLine.L1
                lbl.AutoSize = False

                lbl.BackColor = Current_Lbl_BgColor

                lbl.Name = "MaskLabel_" & Str(i).Trim
                lbl.Top = 1 * (i - 1) * m_BandHeight
                lbl.Top = lbl.Top + m_BandHeight
                lbl.Height = newLine.DynamicTitleHeight
                lbl.Height = lbl.Height - m_BandHeight

                lbl.TextAlign = ContentAlignment.TopLeft
                If Not newLine.backcolor = "" Then

                    lbl.BackColor = DecodeColor(newLine.backcolor)

                End If
                lbl.Text = ""
                lbl.AutoSize = False
                lbl.BorderStyle = BorderStyle.None
                RegisterControl2(lbl, "N/A", newLine)
                Me.Controls.Add(lbl)

            End If

        End If


        If ProgrammersMode Then

            Dim boxLine As DataEntryLine = newLine.clone
            Dim txts As New DynamicTextBox

            boxLine.DynTextBoxType = Common.Globals.BoxType.txt2Qty
            boxLine.DataField = ""
            boxLine.TotalField = False
            boxLine.CharacterCasing = ""
            boxLine.ElmName = ""
            txts.FakedForProgrammer = True
            txt_helper_DYN(txts, boxLine, i, boxLine.L1)
            RegisterControl(txts, "DYNTXT", boxLine)
            txts.FormatType = Common.Globals.BoxType.txt2Qty
            SETFONT(txts, boxLine)
            txts.Text = boxLine.BoxNumber

            txts.Left = boxLine.L2
            Me.Controls.Add(txts)
            txts.Name = "A_L2_BOXNUMBER"
            txts.MaxLength = 10
            SetTextBoxLength(txts)

            txts.BackColor = Color.LightPink
            txts.BorderStyle = BorderStyle.FixedSingle

        Else
            lbl = New Label

            LabelHelperBox(lbl, newLine, i, newLine.L2, newLine.BoxNumber, newLine.Bold2)

            RegisterControl2(lbl, "N/A", newLine)
            Me.Controls.Add(lbl)

        End If
        Dim hline As Label

        ' A nonzero L4 draws an underline L4 pixels long from L1, 3 pixels above the band's
        ' bottom. For example, with band 2 and BandHeight 24, the underline's top is 24 + 24 - 3 =
        ' 45.
        If Not newLine.L4 = 0 Then

            Dim bninte As Integer

            bninte = newLine.BandNumber
            hline = New Label
            Dim linesize As Short = newLine.L4
            HLineHelper(hline, newLine.L1, linesize, (1 * (i - 1) * m_BandHeight) + m_BandHeight - 3)
            hline.BackColor = Color.Black
            Me.Controls.Add(hline)

        End If


        ' The bound box is registered before it is added to the panel. Registration captures its
        ' background colour, which txt_helper_DYN has already set.
        txt = New DynamicTextBox

        txt_helper_DYN(txt, newLine, i, newLine.L3)
        txt.ErrorState = ""
        txt.ErrorLink = newLine.ErrorLink

        RegisterControl(txt, "DYNTXT", newLine)
        Me.Controls.Add(txt)

        ' The help icon goes last, because it is placed from the text box's final left edge and
        ' width.
        If Not newLine.HelperNote = "" Then

            AddHelpmeIcon(txt, newLine)

        End If

    End Sub

    Private Sub Make_B(ByVal newLine As DataEntryLine)

        Dim i As Integer = newLine.BandNumber
        Dim lbl As Label
        Dim txt As DynamicTextBox

        If ProgrammersMode Then
            ''''''''' title
            Dim titleline As DataEntryLine = newLine.clone
            Dim txts As New DynamicTextBox

            titleline.DynTextBoxType = Common.Globals.BoxType.txt2Qty
            titleline.DataField = ""
            titleline.TotalField = False
            titleline.CharacterCasing = ""
            titleline.ElmName = ""
            txts.FakedForProgrammer = True
            txt_helper_DYN(txts, titleline, i, titleline.L1)
            RegisterControl(txts, "DYNTXT", titleline)

            txts.FormatType = Common.Globals.BoxType.txt2Qty
            SETFONT(txts, titleline)
            txts.Name = "B_L1_TITLELABEL"
            txts.MaxLength = 255
            txts.Text = titleline.TitleLabel

            txts.Left = titleline.L1
            Me.Controls.Add(txts)
            SetTextBoxLength(txts)

            txts.BackColor = Color.LightSalmon
            txts.BorderStyle = BorderStyle.FixedSingle

        Else
            lbl = New Label

            LabelHelperTitle(lbl, newLine, i, newLine.L1, newLine.TitleLabel, newLine.Bold1)

            RegisterControl2(lbl, "N/A", newLine)
            Me.Controls.Add(lbl)
        End If


        txt = New DynamicTextBox
        txt_helper_DYN(txt, newLine, i, newLine.L3)

        txt.ErrorState = ""
        txt.ErrorLink = newLine.ErrorLink
        RegisterControl(txt, "DYNTXT", newLine)
        Me.Controls.Add(txt)
        If Not newLine.HelperNote = "" Then

            AddHelpmeIcon(txt, newLine)

        End If

    End Sub

    ''' <summary>
    ''' Draws a lone bound text box with no title. FromElementCode C lets PictureBox1_MouseUp
    ''' recolour it when C is the selected element code.
    ''' </summary>
    Private Sub Make_C(ByVal newLine As DataEntryLine)

        Dim txt As DynamicTextBox
        Dim i As Integer = newLine.BandNumber


        txt = New DynamicTextBox

        txt.FromElementCode = "C"
        txt_helper_DYN(txt, newLine, i, newLine.L3)

        txt.ErrorState = ""
        txt.ErrorLink = newLine.ErrorLink

        If newLine.TextAlignment = "C" Then
            txt.TextAlign = HorizontalAlignment.Center

        End If

        ' With BandHeight 1, the line's font is applied unless its size is 8.25.
        If BandHeight = 1 Then

            If Not newLine.FontSize = 8.25 Then
                SETFONT(txt, newLine)
            End If

        End If

        RegisterControl(txt, "DYNTXT", newLine)
        Me.Controls.Add(txt)

        ' With BandHeight 1 and AutoSize off, the height is forced to the line's DynamicBoxHeight.
        ' This is done after the box is added to the panel.
        If BandHeight = 1 Then

            If Not newLine.AutoSize Then

                txt.AutoSize = False
                txt.Height = newLine.DynamicBoxHeight

            End If

        End If

        If Not newLine.HelperNote = "" Then

            AddHelpmeIcon(txt, newLine)

        End If

        ' The background colour is recorded last, after every colour change above has been made.
        txt.origBackColor = txt.BackColor

    End Sub

    ''' <summary>
    ''' Draws a bound radio button at L1 and registers it as RADIO.
    ''' </summary>
    Private Sub Make_D(ByVal newline As DataEntryLine)

        Dim rad As New DynamicRadioButton

        Dim i As Object

        i = newline.BandNumber

        rad_helper_DYN(rad, newline, i, newline.L1)
        RegisterControl(rad, "RADIO", newline)
        Me.Controls.Add(rad)

    End Sub

    ''' <summary>
    ''' Draws a read-only multi-line box with both scroll bars. Multiline is set first, so that the
    ''' DynamicBoxHeight assigned after the helper actually takes effect.
    ''' </summary>
    Private Sub Make_E(ByVal newLine As DataEntryLine)

        Dim txt As New DynamicTextBox
        Dim i As Integer

        i = newLine.BandNumber

        txt.Multiline = True
        txt.ReadOnly = True
        txt.ScrollBars = System.Windows.Forms.ScrollBars.Both

        txt_helper_DYN(txt, newLine, i, newLine.L3)
        txt.Height = newLine.DynamicBoxHeight
        RegisterControl(txt, "DYNTXT", newLine)
        Me.Controls.Add(txt)

    End Sub

    ''' <summary>
    ''' Draws a read-only, scrolling display of the title text. It does not go through
    ''' txt_helper_DYN, so it gets no data object, tooltip, icon or change event. L4 picks the
    ''' border: 1 single, 3 three-dimensional, 0 none; any other value keeps the default.
    ''' </summary>
    Private Sub Make_F(ByVal newLine As DataEntryLine)

        Dim txt As New DynamicTextBox
        Dim i As Integer = newLine.BandNumber

        txt.Left = newLine.L1
        txt.Width = newLine.DynamicBoxWidth
        txt.Height = newLine.DynamicBoxHeight
        txt.BackColor = BackColor
        txt.Name = "DELabel_T" & Str(i).Trim
        txt.Top = 1 * (i - 1) * m_BandHeight
        txt.WordWrap = False
        txt.DataField = newLine.DataField
        txt.SelectionListName = newLine.SelectionListName
        txt.Multiline = True
        txt.ReadOnly = True
        txt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        txt.Text = newLine.TitleLabel
        txt.AutoSize = False


        If newLine.L4 = 1 Then

            txt.BorderStyle = BorderStyle.FixedSingle

        ElseIf newLine.L4 = 3 Then

            txt.BorderStyle = BorderStyle.Fixed3D

        ElseIf newLine.L4 = 0 Then

            txt.BorderStyle = BorderStyle.None

        End If

        If Not newLine.FontSize = 0 Then

            txt.Font = New System.Drawing.Font(txt.Font.FontFamily.ToString, CSng(newLine.FontSize))

        End If

        RegisterControl(txt, "DYNTXT", newLine)
        Me.Controls.Add(txt)

    End Sub

    ''' <summary>
    ''' Draws a caption at L1 followed by a read-only DynamicLabel at L2. The label is registered as
    ''' DYNLBL so the FormLine object can fill in its value.
    ''' </summary>
    Private Sub Make_G(ByVal newLine As DataEntryLine)

        Dim lbl As Label
        Dim lbld As DynamicLabel
        Dim i As Integer

        i = newLine.BandNumber
        lbl = New System.Windows.Forms.Label
        LabelHelperBox(lbl, newLine, newLine.BandNumber, newLine.L1, newLine.TitleLabel, newLine.Bold1)

        RegisterControl2(lbl, "N/A", newLine)
        Me.Controls.Add(lbl)
        lbld = New DynamicLabel
        LabelHelperDyn(lbld, newLine, i, newLine.L2, newLine.Bold2)
        RegisterControl(lbld, "DYNLBL", newLine)
        Me.Controls.Add(lbld)

    End Sub
    ''' <summary>
    ''' Draws a heading. Its top is offset by L4 pixels from the band top, and it has optional
    ''' decoded fore and back colours. With BandHeight 1, Bold1 sets the style again after SETFONT
    ''' has replaced the font. In ProgrammersMode it becomes a grey editable box, and the line is
    ''' not cloned.
    ''' </summary>
    Private Sub Make_H(ByVal newLine As DataEntryLine)

        If ProgrammersMode Then
            ''''''''' title
            Dim i As Integer
            Dim txts As New DynamicTextBox
            i = newLine.BandNumber
            txts.FromElementCode = "H"
            txts.FakedForProgrammer = True
            txt_helper_DYN(txts, newLine, i, newLine.L1)
            RegisterControl(txts, "DYNTXT", newLine)
            SETFONT(txts, newLine)
            txts.FormatType = Common.Globals.BoxType.txt2Qty

            txts.Name = "H_L1_TITLELABEL"
            txts.MaxLength = 255
            txts.Text = newLine.TitleLabel

            txts.Left = newLine.L1
            Me.Controls.Add(txts)
            If newLine.PageNumber = 1 And newLine.PanelNumber = 4 Then
                Debug.Print(txts.Top)
            End If

            SetTextBoxLength(txts)

            txts.BackColor = Color.LightGray
            txts.BorderStyle = BorderStyle.FixedSingle
            txts.origBackColor = txts.BackColor
        Else
            Dim i As Integer
            Dim lbl As Label
            i = newLine.BandNumber
            lbl = New System.Windows.Forms.Label
            LabelHelperTitle(lbl, newLine, i, newLine.L1, newLine.TitleLabel, newLine.Bold1)
            lbl.Top = (lbl.Top + newLine.L4)
            If Not newLine.forecolor = "" Then
                lbl.ForeColor = DecodeColor(newLine.forecolor)
            End If

            If Not newLine.backcolor = "" Then
                lbl.BackColor = DecodeColor(newLine.backcolor)
            End If
            SETFONT(lbl, newLine)

            If Me.BandHeight = 1 Then
                If newLine.Bold1 = True Then
                    lbl.Font = New Font(lbl.Font, FontStyle.Bold)
                Else
                    lbl.Font = New Font(lbl.Font, FontStyle.Regular)

                End If
            End If

            RegisterControl2(lbl, "N/A", newLine)
            Me.Controls.Add(lbl)
            If newLine.PageNumber = 1 And newLine.PanelNumber = 4 Then
                Debug.Print(lbl.Top)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the line's font size when it is nonzero. With BandHeight 1, the family is fixed and
    ''' chosen by whether the data object's table name starts with R16RET, so DataObject must not be
    ''' Nothing in that case. Otherwise the control keeps its own family.
    ''' </summary>
    Private Sub SETFONT(ByVal ctl As Object, ByVal newline As DataEntryLine)

        If Me.BandHeight = 1 Then

            If Not newline.FontSize = 0 Then

                If newline.DataObject.tablename.ToString.StartsWith("R16RET") Then
                    ctl.Font = New Font("Times New Roman", CSng(newline.FontSize))

                Else

                    ctl.Font = New Font("ARIAL", CSng(newline.FontSize))
                End If

            End If

        Else

            If Not newline.FontSize = 0 Then

                ctl.Font = New Font(ctl.font.FontFamily.ToString, CSng(newline.FontSize))


            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws a horizontal rule at L1 with width L2, L3 pixels below the band top. For example, band
    ''' 3 with BandHeight 20 and L3 = 5 puts it at y = 45. A KEEPFRAMEMARKER rule moves down by the
    ''' spacer total, to 75 if the spacers add 30. In ProgrammersMode, the rule is an 8-pixel-high
    ''' black box registered as DYNLINE.
    ''' </summary>
    Private Sub Make_I(ByVal newLine As DataEntryLine)

        Dim i As Integer
        Dim hline As Label
        Dim hyp As Integer

        If ProgrammersMode Then

            i = newLine.BandNumber
            Dim txt As New DynamicTextBox
            hyp = 1 * (i - 1) * m_BandHeight + newLine.L3
            txt.Height = 8
            txt.BackColor = Color.Black
            txt.Left = newLine.L1
            txt.Width = newLine.L2
            txt.Name = "DELine_H" & Str(hyp).Trim
            txt.Top = hyp
            txt.Text = ""
            txt.AutoSize = False
            If newLine.TitleLabel = "KEEPFRAMEMARKER" Then

                txt.Top = txt.Top + ExtraHeightDueToSpacers

            End If

            If Not newLine.backcolor = "" Then
                txt.BackColor = DecodeColor(newLine.backcolor)
            End If

            RegisterControl(txt, "DYNLINE", newLine)
            Me.Controls.Add(txt)

        Else


            i = newLine.BandNumber
            hline = New Label
            HLineHelper(hline, newLine.L1, newLine.L2, 1 * (i - 1) * m_BandHeight + newLine.L3)

            If newLine.TitleLabel = "KEEPFRAMEMARKER" Then

                hline.Top = hline.Top + ExtraHeightDueToSpacers

            End If

            If Not newLine.backcolor = "" Then
                hline.BackColor = DecodeColor(newLine.backcolor)
            End If
            RegisterControl2(hline, "N/A", newLine)


            Me.Controls.Add(hline)

        End If

    End Sub

    ''' <summary>
    ''' Draws a bound check box at L1 and registers it as CHKBOX. It starts checked when ElmName
    ''' begins with _INT_T.
    ''' </summary>
    Private Sub Make_J(ByVal newLine As DataEntryLine)

        Dim chk As New DynamicCheckBox
        Dim i As Object

        i = newLine.BandNumber

        If newLine.ElmName.StartsWith("_INT_T") Then

            chk.Checked = True

        End If

        chk_helper_DYN(chk, newLine, i, newLine.L1)

        RegisterControl(chk, "CHKBOX", newLine)

        ' For languages other than B, TextAlignment L or R moves the box to the left or right of
        ' its caption. Language B keeps the default.
        If Not newLine.Language = "B" Then

            If newLine.TextAlignment = "L" Then

                chk.CheckAlign = ContentAlignment.MiddleLeft


            ElseIf newLine.TextAlignment = "R" Then

                chk.CheckAlign = ContentAlignment.MiddleRight

            End If

        End If

        Me.Controls.Add(chk)

    End Sub

    Private Sub Make_K(ByVal newline As DataEntryLine)

    End Sub

    ''' <summary>
    ''' Draws a title at L1 and an editable combo box at L2. Make_T is the same, except that its
    ''' list cannot be typed into.
    ''' </summary>
    Private Sub Make_L(ByVal newline As DataEntryLine)
        Dim cmb As DynamicComboBox
        Dim i As Integer
        Dim lbl As Label

        i = newline.BandNumber
        lbl = New Label
        LabelHelperTitle(lbl, newline, i, newline.L1, newline.TitleLabel, newline.Bold1)
        RegisterControl2(lbl, "N/A", newline)

        Me.Controls.Add(lbl)
        cmb = New DynamicComboBox
        cmb_helper_DYN(cmb, newline, i, newline.L2)
        RegisterControl(cmb, "COMBOBOX", newline)
        Me.Controls.Add(cmb)

    End Sub

    ''' <summary>
    ''' Draws a vertical rule at L1, L3 pixels long. The top comes from L2 when L2 is nonzero, and
    ''' from the band top otherwise. KEEPFRAMEMARKER rules grow by the spacer total.
    ''' </summary>
    Private Sub Make_M(ByVal newline As DataEntryLine)

        Dim lbl As New System.Windows.Forms.Label

        If Not newline.L2 = 0 Then

            VLineHelper(lbl, newline.L1, newline.L3, newline.L2)

        Else
            VLineHelper(lbl, newline.L1, newline.L3, (newline.BandNumber - 1) * BandHeight)

        End If
        If newline.TitleLabel = "KEEPFRAMEMARKER" Then
            lbl.Height = lbl.Height + ExtraHeightDueToSpacers
        End If

        RegisterControl2(lbl, "N/A", newline)

        Me.Controls.Add(lbl)

    End Sub

    ''' <summary>
    ''' Draws a rectangular frame from four rules: width L3, height L4, left edge at L1. The top
    ''' edge sits at L2 when L2 is nonzero, and otherwise at the middle of the band. For example,
    ''' band 4 with BandHeight 20 gives 80 - 10 = 70. Each rule is registered with its own clone of
    ''' the line.
    ''' </summary>
    Private Sub Make_N(ByVal newline As DataEntryLine)

        Dim i As Integer = newline.BandNumber
        Dim lbl As Label

        Dim highestwhite As Integer

        If Not newline.L2 = 0 Then
            highestwhite = newline.L2
        Else
            highestwhite = ((newline.BandNumber) * BandHeight) - Int(BandHeight / 2)
        End If

        lbl = New Label
        HLineHelper(lbl, newline.L1, newline.L3, highestwhite) 'lines are done using the bottom of the band, skip down a half to center
        RegisterControl2(lbl, "N/A", newline.clone)
        Me.Controls.Add(lbl)

        lbl = New Label
        VLineHelper(lbl, newline.L1, newline.L4, highestwhite) 'lines are done using the bottom of the band, skip down a half to center
        RegisterControl2(lbl, "N/A", newline.clone)
        Me.Controls.Add(lbl)

        lbl = New Label
        HLineHelper(lbl, newline.L1, newline.L3, highestwhite + newline.L4)
        RegisterControl2(lbl, "N/A", newline.clone)
        Me.Controls.Add(lbl)

        lbl = New Label
        VLineHelper(lbl, newline.L1 + newline.L3, newline.L4, highestwhite)
        RegisterControl2(lbl, "N/A", newline.clone)
        Me.Controls.Add(lbl)


        ' A non-blank title is padded with a space on each side and straddles the top edge,
        ' centred on it by half its measured height, 10 pixels in from the left. Its DELabel2_
        ' name brings it in front of the rule in ShowLines.
        If Not newline.TitleLabel.Trim = "" Then

            lbl = New Label

            lbl.Text = " " & newline.TitleLabel & " "
            Dim myGr As Drawing.Graphics = lbl.CreateGraphics
            Dim FText As Drawing.SizeF = myGr.MeasureString(lbl.Text, lbl.Font)
            Dim myNewSize As Size = FText.ToSize
            myGr.Dispose()
            lbl.Top = highestwhite - Int(myNewSize.Height / 2)
            lbl.Left = newline.L1 + 10

            If newline.Bold1 Then
                lbl.Font = New Font(lbl.Font, FontStyle.Bold)
            Else
                lbl.Font = New Font(lbl.Font, FontStyle.Regular)
            End If

            lbl.AutoSize = True

            lbl.Name = "DELabel2_T" & Str(i).Trim

            lbl.BringToFront()
            RegisterControl2(lbl, "N/A", newline)

            Me.Controls.Add(lbl)

        End If


    End Sub

    ''' <summary>
    ''' Draws a block of static text sized by DynamicBoxWidth and DynamicBoxHeight. It has optional
    ''' colours, a border from L4 as in Make_F, C or R alignment, &lt;CR&gt; tokens turned into line
    ''' breaks, and a tooltip when the text shows an ellipsis. In ProgrammersMode it is a grey
    ''' multi-line editable box instead.
    ''' </summary>
    Private Sub Make_O(ByVal newLine As DataEntryLine)

        Dim lbl As Label

        If ProgrammersMode Then

            Dim i As Integer


            i = newLine.BandNumber

            Dim txts As New DynamicTextBox
            txts.FakedForProgrammer = True
            txt_helper_DYN(txts, newLine, i, newLine.L1)
            RegisterControl(txts, "DYNTXT", newLine)
            SETFONT(txts, newLine)
            txts.FormatType = Common.Globals.BoxType.txt2Qty
            txts.Name = "O_L1_TITLELABLE"
            txts.MaxLength = 255
            txts.Text = newLine.TitleLabel

            txts.Left = newLine.L1
            Me.Controls.Add(txts)
            txts.Width = newLine.DynamicBoxWidth
            txts.Height = newLine.DynamicBoxHeight


            Dim myGr As Drawing.Graphics
            myGr = txts.CreateGraphics
            Dim FText As Drawing.SizeF = myGr.MeasureString(txts.Text, txts.Font)
            Dim myNewSize As Size = FText.ToSize
            myGr.Dispose()
            Dim tempFX As Integer = myNewSize.Width

            myGr = Nothing

            txts.Multiline = True

            txts.BackColor = Color.LightGray
            txts.BorderStyle = BorderStyle.FixedSingle

            If newLine.TextAlignment = "C" Then
                txts.TextAlign = HorizontalAlignment.Center

            ElseIf newLine.TextAlignment = "R" Then
                txts.TextAlign = HorizontalAlignment.Right

            End If
            txts.SendToBack()

        Else

            If True Then
                Dim i As Integer
                i = newLine.BandNumber
                lbl = New Label

                If (newLine.TitleLabel.Contains("...") Or newLine.TitleLabel.Contains("…")) Then

                    If Not newLine.Tooltip = "{}" Then
                        AddTooltip(lbl, newLine.Tooltip)
                    End If
                End If

                lbl.Left = newLine.L1
                lbl.Width = newLine.DynamicBoxWidth
                lbl.Height = newLine.DynamicBoxHeight

                lbl.BackColor = Current_Lbl_BgColor
                ' The name does not contain DELabel_, so UndrawLines leaves this label in place.
                ' The z-order pass in ShowLines also leaves it where SendToBack put it.
                lbl.Name = "DxELabel_T" & Str(i).Trim
                lbl.Top = 1 * (i - 1) * m_BandHeight
                lbl.TextAlign = ContentAlignment.TopLeft

                If Not newLine.backcolor = "" Then
                    lbl.BackColor = DecodeColor(newLine.backcolor)
                End If
                If Not newLine.forecolor = "" Then
                    lbl.ForeColor = DecodeColor(newLine.forecolor)
                End If

                lbl.Text = newLine.TitleLabel
                lbl.AutoSize = False

                If newLine.L4 = 1 Then

                    lbl.BorderStyle = BorderStyle.FixedSingle

                ElseIf newLine.L4 = 3 Then

                    lbl.BorderStyle = BorderStyle.Fixed3D

                ElseIf newLine.L4 = 0 Then

                    lbl.BorderStyle = BorderStyle.None

                End If

                If Not newLine.FontSize = 0 Then
                    lbl.Font = New System.Drawing.Font(lbl.Font.FontFamily.ToString, CSng(newLine.FontSize))
                End If

                RegisterControl2(lbl, "N/A", newLine)

                Me.Controls.Add(lbl)
                If newLine.TextAlignment = "C" Then

                    lbl.TextAlign = ContentAlignment.MiddleCenter

                ElseIf newLine.TextAlignment = "R" Then

                    lbl.TextAlign = ContentAlignment.MiddleRight

                End If

                lbl.Text = lbl.Text.Replace("<CR>", vbCrLf)

                lbl.SendToBack()

            End If

            ' CustomInfo F adds a mask label below the block's first band, built the same way as
            ' the multi-line mask in Make_A.
            If newLine.CustomInfo = "F" Then

                Dim i As Integer
                Dim lbll As Label

                i = newLine.BandNumber
                lbll = New Label
                lbll.Left = 0
                lbll.Width = newLine.L1
                lbll.BackColor = Current_Lbl_BgColor
                lbll.Name = "MaskLabel_" & Str(i).Trim
                lbll.Top = 1 * (i - 1) * m_BandHeight
                lbll.Top = lbll.Top + m_BandHeight
                lbll.Height = newLine.DynamicBoxHeight
                lbll.Height = lbll.Height - m_BandHeight
                lbll.TextAlign = ContentAlignment.TopLeft
                lbll.BackColor = Current_Lbl_BgColor
                lbll.Text = ""
                lbll.AutoSize = False

                lbll.BorderStyle = BorderStyle.None

                RegisterControl2(lbll, "N/A", newLine)

                Me.Controls.Add(lbll)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows a fixed image chosen by L4. Only 1, 2, 5 and 6 load an image, and any other value
    ''' leaves the box empty. The top is L3 pixels above the bottom of band L2. For example, L2 = 3,
    ''' BandHeight 20 and L3 = 15 give y = 45.
    ''' </summary>
    Private Sub Make_P(ByVal newline As DataEntryLine)
        Dim pb As New PictureBox
        pb.Left = newline.L1
        pb.Top = newline.L2 * BandHeight - newline.L3
        Select Case newline.L4
            Case 1
                pb.Image = My.Resources.Pictures.MRQ
            Case 2
                pb.Image = My.Resources.Pictures.CRA
            Case 5
                pb.Image = My.Resources.Pictures.Fleurdelis
            Case 6
                pb.Image = My.Resources.Pictures.MRQsmall
        End Select

        pb.Name = "DELine_T"
        pb.SizeMode = PictureBoxSizeMode.AutoSize

        RegisterControl2(pb, "N/A", newline)
        pb.BringToFront()

        Me.Controls.Add(pb)

    End Sub

    ''' <summary>
    ''' Draws a hyperlink label and keeps L4 in its Tag. If the parent's name, upper-cased, equals
    ''' BF_MASTER followed by L4, the text is wrapped in &gt; and &lt; marks. Otherwise it is
    ''' underlined. Parent must be set before ShowLines, or reading Parent.Name throws.
    ''' </summary>
    Private Sub Make_Q(ByVal newline As DataEntryLine)

        Dim lbl As New Label

        Dim i As Integer = newline.BandNumber

        lbl.Left = newline.L1
        lbl.BackColor = Me.Current_Lbl_BgColor
        lbl.Name = "DELabel_HL" & Str(i).Trim
        lbl.Top = 1 * (i - 1) * m_BandHeight
        lbl.TextAlign = ContentAlignment.MiddleLeft
        lbl.Width = 100
        lbl.Tag = newline.L4

        lbl.Text = newline.TitleLabel
        lbl.AutoSize = True


        ' A size of zero or less rebuilds the font at its current size.
        If newline.FontSize <= 0 Then

            lbl.Font = New Font(lbl.Font.Name, lbl.Font.Size)

        Else

            lbl.Font = New Font(lbl.Font.Name, CSng(newline.FontSize))
        End If

        If Not Me.Parent.Name.ToUpper = "BF_MASTER" & CStr(lbl.Tag) Then

            lbl.Font = New Font(lbl.Font, FontStyle.Underline)
        Else
            lbl.Text = ">" & lbl.Text & "<"

        End If

        CenterControl(lbl)
        RegisterControl(lbl, "HYPERLINK", newline)

        Me.Controls.Add(lbl)

    End Sub

    ''' <summary>
    ''' Draws a lookup label that starts with a dash and is moved down L4 pixels. It keeps the
    ''' selection list and lookup field, and it is registered as LOOKUP.
    ''' </summary>
    Private Sub Make_R(ByVal newline As DataEntryLine)

        Dim lblD As DynamicLabel
        Dim i As Integer

        i = newline.BandNumber

        lblD = New DynamicLabel
        LabelHelperDyn(lblD, newline, i, newline.L1, newline.Bold1)

        lblD.SelectionListName = newline.SelectionListName
        lblD.LookupDataField = newline.LookupDataField


        lblD.TextAlign = ContentAlignment.MiddleLeft
        lblD.Text = "-"
        lblD.Top = lblD.Top + newline.L4
        lblD.AutoSize = True

        RegisterControl(lblD, "LOOKUP", newline)
        Me.Controls.Add(lblD)

    End Sub

    ''' <summary>
    ''' Draws a button at L1 on the band top. With AutoSize off, a zero DynamicBoxHeight or
    ''' DynamicBoxWidth falls back to 25 by 90 pixels. The name carries L4, and the Tag carries the
    ''' lookup field.
    ''' </summary>
    Private Sub Make_S(ByVal newline As DataEntryLine)

        Dim i As Integer
        Dim button As Button

        i = newline.BandNumber
        button = New Button
        button.Text = newline.TitleLabel
        button.Top = 1 * (i - 1) * m_BandHeight
        If newline.AutoSize Then
            button.AutoSize = True
        Else

            If Not newline.DynamicBoxHeight = Nothing Then
                button.Height = newline.DynamicBoxHeight

            Else

                button.Height = 25

            End If

            If Not newline.DynamicBoxWidth = Nothing Then
                button.Width = newline.DynamicBoxWidth

            Else

                button.Width = 90


            End If

        End If
        button.Left = newline.L1
        button.Name = "BUTTON_" & CStr(newline.L4).Trim
        button.Cursor = Cursors.Hand
        button.TabStop = newline.Tabstop
        button.TabIndex = newline.TabIndex

        button.BackColor = Color.FromKnownColor(KnownColor.Control)

        AddTooltip(button, newline.Tooltip)
        button.Tag = newline.LookupDataField

        SETFONT(button, newline)

        If newline.Bold1 Then
            button.Font = New Font(button.Font, FontStyle.Bold)

        Else
            button.Font = New Font(button.Font, FontStyle.Regular)

        End If

        ' A title of >> is replaced by an icon on a white background, with no caption text.
        If newline.TitleLabel = ">>" Then

            button.BackgroundImage = My.Resources.Pictures.linkicon
            button.BackgroundImageLayout = ImageLayout.Center
            button.Text = ""
            button.BackColor = Color.White
            button.Padding = New Padding(0)

        End If

        RegisterControl(button, "BUTTON", newline)
        Me.Controls.Add(button)

    End Sub

    Private Sub Make_T(ByVal newline As DataEntryLine)


        Dim lbl As Label
        Dim i As Integer = newline.BandNumber
        Dim cmb As DynamicComboBox

        lbl = New Label
        LabelHelperTitle(lbl, newline, i, newline.L1, newline.TitleLabel, newline.Bold1)
        RegisterControl2(lbl, "N/A", newline)
        Me.Controls.Add(lbl)

        i = newline.BandNumber
        cmb = New DynamicComboBox

        cmb_helper_DYN(cmb, newline, i, newline.L2)
        cmb.DropDownStyle = ComboBoxStyle.DropDownList

        RegisterControl(cmb, "COMBOBOX", newline)
        Me.Controls.Add(cmb)

    End Sub

    ''' <summary>
    ''' Draws a title label and hands it to the FormLine object through helpernote, so that object
    ''' can write into it later.
    ''' </summary>
    Private Sub Make_U(ByVal newline As DataEntryLine)

        Dim lbl As Label
        Dim i As Integer

        i = newline.BandNumber
        lbl = New Label
        LabelHelperTitle(lbl, newline, i, newline.L1, newline.TitleLabel, newline.Bold1)

        If Not newline.FontSize = 0 Then
            lbl.Font = New System.Drawing.Font(lbl.Font.FontFamily.ToString, CSng(newline.FontSize))
        End If

        RegisterControl2(lbl, "N/A", newline)
        FormLine.helpernote = lbl
        CenterControl(lbl)
        Me.Controls.Add(lbl)

    End Sub

    ''' <summary>
    ''' Draws one tab of a row of tab buttons. L4 is the tab's ordinal, and KeyHandler uses it
    ''' through Tag. The width defaults to 140 when DynamicBoxWidth is 0, and the height is fixed at
    ''' 24. The parent-name test from Make_Q decides whether this is the current tab.
    ''' </summary>
    Private Sub Make_V(ByVal newline As DataEntryLine)

        Dim i As Integer
        i = newline.BandNumber
        Dim titletab As New TabButton
        titletab.Left = newline.L1

        titletab.BackColor = Me.Current_Lbl_BgColor
        titletab.Name = "DELabel_HL" & Str(i).Trim
        titletab.Top = 1 * (i - 1) * m_BandHeight
        titletab.thebutton.TextAlign = ContentAlignment.MiddleLeft
        titletab.Tag = newline.L4

        If newline.DynamicBoxWidth = 0 Then

            titletab.Width = 140

        Else

            titletab.Width = newline.DynamicBoxWidth

        End If
        titletab.Height = 24

        If newline.FontSize <= 0 Then

            titletab.thebutton.Font = New Font(titletab.thebutton.Font.Name, titletab.thebutton.Font.Size)

        Else

            titletab.thebutton.Font = New Font(titletab.thebutton.Font.Name, CSng(newline.FontSize))

        End If

        ' A tab that is not current shows &N) before its title, which gives it an Alt+N access
        ' key. It takes the band colour and is left out of the tab order.
        If Not Me.Parent.Name.ToUpper = "BF_MASTER" & CStr(titletab.Tag) Then

            titletab.TabText = "&" & CStr(newline.L4) & ") " & newline.TitleLabel
            titletab.TabColour = Me.BandColor
            AddTooltip(titletab.thebutton, newline.Tooltip)

            titletab.thebutton.FlatAppearance.MouseOverBackColor = titletab.TabColour
            titletab.thebutton.FlatAppearance.MouseDownBackColor = Me.BackColor
            titletab.thebutton.FlatAppearance.CheckedBackColor = titletab.TabColour
            titletab.thebutton.FlatAppearance.BorderColor = Color.Gray
            titletab.thebutton.FlatAppearance.BorderSize = 0
            titletab.thebutton.TabStop = False
            titletab.TabStop = False

        Else
            ' The current tab is pale yellow and has no access key. It stays in the tab order, and
            ' two rules at its bottom edge, from x = 1 to its left side and from its right side to
            ' x = 1000, leave a gap under it. For example, with left 150 and width 140, the second
            ' rule starts at 290 and is 710 pixels wide.
            titletab.TabText = "" & CStr(newline.L4) & ") " & newline.TitleLabel
            titletab.TabColour = Color.LightYellow
            titletab.thebutton.FlatAppearance.MouseOverBackColor = titletab.TabColour
            titletab.thebutton.FlatAppearance.MouseDownBackColor = Me.BackColor
            titletab.thebutton.FlatAppearance.CheckedBackColor = titletab.TabColour
            titletab.thebutton.FlatAppearance.BorderColor = Color.Gray
            titletab.thebutton.FlatAppearance.BorderSize = 0
            AddTooltip(titletab.thebutton, newline.Tooltip)

            Dim lblline As New Label
            lblline.Height = 1
            lblline.Width = titletab.Left
            lblline.Left = 1
            lblline.BorderStyle = BorderStyle.FixedSingle
            lblline.Top = titletab.Top + titletab.Height
            Me.Controls.Add(lblline)

            Dim lblline2 As New Label
            lblline2.Height = 1
            lblline2.Left = titletab.Left + titletab.Width
            lblline2.BorderStyle = BorderStyle.FixedSingle
            lblline2.Top = titletab.Top + titletab.Height
            lblline2.Width = 1000 - (titletab.Left + titletab.Width) 'Keeps the line modestly larger than the displayed screen. This is not a good situation long term
            Me.Controls.Add(lblline2)
            titletab.thebutton.TabStop = True
            titletab.TabStop = True

        End If

        ' Arrow keys on the inner button move focus between tabs through KeyHandler.
        AddHandler titletab.thebutton.PreviewKeyDown, AddressOf KeyHandler
        RegisterControl(titletab, "TABBUTTON", newline)
        Me.Controls.Add(titletab)

    End Sub


    ''' <summary>
    ''' The sender is the inner button of a TabButton. Its parent is the TabButton, and the
    ''' TabButton's parent is the panel that is scanned. The highest tab ordinal is found first,
    ''' starting from 1. Left then moves to the previous ordinal, wrapping from 1 to the highest,
    ''' and Right moves to the next, wrapping from the highest to 1. For example, with tabs 1 to 4,
    ''' Right on tab 4 focuses tab 1.
    ''' </summary>
    Private Sub KeyHandler(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)

        Dim targ As Object = sender.Parent.parent

        Dim sendero As Object = sender.parent

        Dim cntrl As Object

        Dim i As Integer = 1
        Dim highestsofar As Integer = 1
        For Each cntrl In targ.Controls


            ' Type names are compared in upper case, so letter case in the full name does not
            ' matter.
            If cntrl.GetType.ToString.ToUpper = UCase("ControlLibrary.TabButton") Then

                If CInt(cntrl.tag) > highestsofar Then

                    highestsofar = cntrl.tag

                End If


            End If

        Next cntrl


        Select Case e.KeyCode

            Case Keys.Left

                Dim targOrdinal As Short
                If Not CInt(sendero.Tag) = 1 Then
                    targOrdinal = CInt(sendero.Tag) - 1
                Else
                    targOrdinal = highestsofar
                End If

                For Each cntrl In targ.Controls
                    If cntrl.GetType.ToString.ToUpper = UCase("ControlLibrary.TabButton") Then

                        If CInt(cntrl.tag) = targOrdinal Then
                            Debug.Print("Set " & CStr(targOrdinal))
                            cntrl.focus()
                            Exit For

                        End If

                    End If


                Next cntrl

            Case Keys.Right

                Dim targOrdinal As Short
                If Not CInt(sendero.Tag) = highestsofar Then
                    targOrdinal = CInt(sendero.Tag) + 1
                Else
                    targOrdinal = 1
                End If

                For Each cntrl In targ.Controls
                    If cntrl.GetType.ToString.ToUpper = UCase("ControlLibrary.TabButton") Then

                        If CInt(cntrl.tag) = targOrdinal Then
                            Debug.Print("Set " & CStr(targOrdinal))
                            cntrl.focus()
                            Exit For

                        End If

                    End If

                Next cntrl

        End Select


    End Sub

    ''' <summary>
    ''' Draws a bound text box with a single border, with no title, error link or help icon.
    ''' </summary>
    Private Sub Make_W(ByVal newline As DataEntryLine)

        Dim txt As DynamicTextBox
        Dim i As Integer

        i = newline.BandNumber
        txt = New DynamicTextBox
        txt_helper_DYN(txt, newline, i, newline.L3)

        RegisterControl(txt, "DYNTXT", newline)
        txt.BorderStyle = BorderStyle.FixedSingle
        Me.Controls.Add(txt)

    End Sub


    ''' <summary>
    ''' Starts a drag selection, but only when the shared selection mode is on. The start point is
    ''' read from the cursor and converted into the image's own coordinates.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Not ProgrammersModeVariables.SelectionModeOn Then
            Exit Sub
        End If

        Dim p As Point
        p = Me.Picturebox1.PointToClient(Cursor.Position)
        firstcornerX = p.X
        firstcornerY = p.Y
        Selecting = True

    End Sub
    'purpose is to swap a and b.

    Private Sub swap(ByRef A, ByRef b)

        Dim t

        t = A
        A = b
        b = t

    End Sub
    ''' <summary>
    ''' Redraws the rubber-band rectangle while dragging. The corners are put in order so that the
    ''' width and height are positive. Refresh erases the previous rectangle before the new one is
    ''' drawn straight onto the image's surface, so the next repaint wipes it.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Not ProgrammersModeVariables.SelectionModeOn Then
            Exit Sub
        End If

        If Not Selecting Then
            Exit Sub
        End If

        Dim sP As New Point
        Dim firstX As Integer = 0
        Dim firstY As Integer = 0
        Dim secondX As Integer = 0
        Dim secondY As Integer = 0
        'first corner firstcornerX
        'first corner firstcornerY
        'second corner is here.

        sP = Me.Picturebox1.PointToClient(Cursor.Position)

        secondX = sP.X
        secondY = sP.Y
        firstX = firstcornerX
        firstY = firstcornerY

        'first corner is always up and left of the second corner. ALWAYS. SO SWAP' em if needed.
        If secondX < firstX Then

            swap(secondX, firstX)

        End If
        If secondY < firstY Then

            swap(secondY, firstY)

        End If

        Dim Pen As New Pen(Color.Green, 2.0F)
        Dim RecT As New Rectangle
        'The rectangle defines the area you want to draw.
        RecT.X = firstX
        RecT.Y = firstY
        RecT.Width = Math.Abs(secondX - firstX)
        RecT.Height = Math.Abs(secondY - firstY)

        Picturebox1.Refresh()
        Dim rectGr As Graphics = Picturebox1.CreateGraphics
        rectGr.DrawRectangle(Pen, RecT)
        rectGr.Dispose()
        Pen.Dispose()


    End Sub

    ''' <summary>
    ''' Ends a drag and recolours the matching text boxes. Adding the image's top converts Y into
    ''' panel coordinates. For example, Make_X_orig with L3 = 500 puts the image at y = -501, so a
    ''' release at y = 620 in the image becomes y = 119 on the panel.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Not ProgrammersModeVariables.SelectionModeOn Then
            Exit Sub
        End If

        'first corner is firstcornerX, firstcornery
        'second corner is here.
        'in the case of the canned set, there's a hidden mask over hte dataentry panel. The rectangle is 
        'defined in terms of the datentry panel, so we have to adjust for the changed position by adding the top of the MASK panel. If, of course
        'we actually HAVE a mask, which isn't true right now.
        Dim p As Point
        p = Me.Picturebox1.PointToClient(Cursor.Position)
        secondcornerX = p.X
        secondcornerY = p.Y
        firstcornerY = firstcornerY + Me.Picturebox1.Top
        secondcornerY = secondcornerY + Me.Picturebox1.Top
        'in the case of the canned set, Picturebox1 is a mask which holds much of the screen. If we use it as the target, 
        'the coordinates will be in the wrong places. This only works if user changes tab to one of the noncanned tabs.
        'first corner is always up and left of the second corner. ALWAYS. SO SWAP' em if needed.
        If secondcornerX < firstcornerX Then

            swap(secondcornerX, firstcornerX)

        End If
        If secondcornerY < firstcornerY Then

            swap(secondcornerY, firstcornerY)

        End If

        ' The drag ends before the size check, so a too-small drag also stops MouseMove from
        ' drawing.
        Selecting = False


        'to prevent accidental drags from ruining an element's color, we simply enforce a minimum 20 pixel drag. 
        '20 was chosen as the minimum because most drags lasted at least a half inch, which is 22 or more pixels anyhow. 
        If Math.Abs(firstcornerX - secondcornerX) < 20 Or Math.Abs(firstcornerY - secondcornerY) < 20 Then
            ' A drag under 20 pixels in either direction changes nothing.
            Exit Sub

        End If

        'firstcornery and first corner X are up top and up left of secondcornery and secondcornerX.
        'set the color of all those wholly or partially within the selection rectangle.

        'First we clear the color of all the inputtextboxes.
        'we use a system of messages between this form and the parent form to avoid introducing the requirement that the datentry panel know about
        'Command tab inputtextboxes.
        ProgrammersModeVariables.CurrentActionOnSelected = "Clear"
        ' Something outside this panel must set CurrentActionOnSelected back to empty once it has
        ' cleared the colours. Messages keep being pumped until it does.
        While ProgrammersModeVariables.CurrentActionOnSelected <> ""
            System.Windows.Forms.Application.DoEvents()
        End While

        'now, we color the selected ones.
        Dim current As Object
        ' Only DynamicTextBoxes whose FromElementCode equals the selected element code are
        ' recoloured, and only when their top-left corner lies strictly inside the rectangle. For
        ' example, with a rectangle from (100, 50) to (300, 200), a box at (150, 60) is recoloured
        ' and a box at (100, 60) is not.
        For Each current In Me.Controls

            If current.GetType.ToString.ToUpper = "CONTROLLIBRARY.DYNAMICTEXTBOX".ToUpper Then


                Dim cbox As DynamicTextBox

                cbox = current

                If cbox.FromElementCode = ProgrammersModeVariables.CurrentElementSelected Then

                    'only do following if control's top and left are inside the selection rectangle.
                    Dim withinrectangle As Boolean = cbox.Left > firstcornerX And cbox.Left < secondcornerX And cbox.Top > firstcornerY And cbox.Top < secondcornerY

                    If withinrectangle Then
                        'this text box is within the selection rectangle.
                        cbox.BackColor = ProgrammersModeVariables.selectedColour
                    End If
                End If

            End If

        Next
        Me.Picturebox1.Refresh()
    End Sub

    ''' <summary>
    ''' Loads a full page image into a throwaway PictureBox and copies H rows, starting at row T,
    ''' across the full width into a new bitmap. For example, T = 300 and H = 200 copy rows 300 to
    ''' 499. SPACER picks the spacer image table. When no image matches the name, picb.Image stays
    ''' Nothing and DrawImage throws.
    ''' </summary>
    Private Function GetImageSlice(ByVal ELMNameUse As String, ByVal newline As DataEntryLine, ByVal T As Integer, ByVal H As Integer, Optional ByVal SPACER As Boolean = False) As Drawing.Bitmap

        Dim picb As New PictureBox

        If SPACER Then
            LoadImageS(picb, newline, ELMNameUse)

        Else
            LoadImage(picb, newline, ELMNameUse)
        End If
        picb.SizeMode = PictureBoxSizeMode.AutoSize
        Dim myImage As New Drawing.Bitmap(picb.Width, H)
        Dim myGraph As Drawing.Graphics = Drawing.Graphics.FromImage(myImage)

        Dim srcRect As Rectangle = New Rectangle(0, T, picb.Width, H)
        Dim targetRect As Rectangle = New Rectangle(0, 0, picb.Width, H)

        myGraph.DrawImage(picb.Image, targetRect, srcRect, GraphicsUnit.Pixel)
        myGraph.Dispose()

        Return myImage

    End Function

    ''' <summary>
    ''' Shows the background page as slices with spacer strips between them. Each comma-separated
    ''' entry a:b:c in SelectionListErrorMessage gives a slice of a rows, then a spacer of c rows
    ''' taken from the image named with suffix b, or no spacer image when b is X. Heights are scaled
    ''' by L2 / 1100. A blank entry list falls back to Make_X_orig.
    ''' </summary>
    Private Sub Make_X(ByVal newline As DataEntryLine)

        Dim elmNameUse As String = newline.ElmName
        elmNameUse = elmNameUse.Replace("T3SCH", "T3S")
        Dim lengths() As String
        Dim PR2 As Short
        Dim totalBack As Integer
        Dim totalHackAdded As Short
        Dim totalForeAdded As Short
        Dim totForeBack As Short
        Dim i As Short
        Dim sourceinfo As String = ""
        sourceinfo = CType(newline.SelectionListErrorMessage, String)
        If sourceinfo.Trim = "" Then
            Make_X_orig(newline)
            Exit Sub

        End If
        lengths = sourceinfo.Split(","c)
        totalBack = 1100
        totalHackAdded = 0
        PR2 = 0
        totForeBack = 0
        totalForeAdded = 0

        For i = 0 To CShort(lengths.GetUpperBound(0))

            Dim filename As String = lengths(i)
            Dim tempParts() As Object = filename.Split(":"c)
            PR2 = CShort(tempParts(0))
            Dim pMa As New Panel
            pMa.SendToBack()
            pMa.Left = 0
            pMa.Width = newline.L1
            ' For example, with L2 = 550 and entry 300:A:40, the slice panel is 150 pixels high
            ' and shows image rows 0 to 299. The spacer panel below it is 20 pixels high.
            pMa.Height = CInt(CInt(tempParts(0)) * newline.L2 / totalBack)
            If ProgrammersMode Then

                pMa.BorderStyle = BorderStyle.FixedSingle

            End If
            pMa.Top = totForeBack
            pMa.Name = "EXTRA"
            Me.Controls.Add(pMa)

            Dim pb As New PictureBox
            pMa.Controls.Add(pb)
            pb.SizeMode = PictureBoxSizeMode.StretchImage
            pb.Left = 1
            pb.Top = 0
            pb.Width = newline.L1
            pb.Height = CInt(CInt(tempParts(0)) * newline.L2 / totalBack)

            pb.Image = GetImageSlice(elmNameUse, newline, totalHackAdded, PR2)
            If ProgrammersMode Then

                RegisterControl(pb, "X", newline)

            End If

            Dim pBre As New Panel
            pBre.SendToBack()
            pBre.Left = 0
            pBre.Name = "EXTRA"

            pBre.Width = newline.L1
            pBre.Height = CInt(CInt(tempParts(2)) * newline.L2 / totalBack)

            If ProgrammersMode Then

                pBre.BorderStyle = BorderStyle.FixedSingle

            End If
            pBre.Top = CInt(totForeBack + CInt(tempParts(0)) * newline.L2 / totalBack)
            If ProgrammersMode Then

                pBre.BackColor = Color.LightGoldenrodYellow

            End If
            Me.Controls.Add(pBre)

            Dim bg As New PictureBox
            pBre.Controls.Add(bg)
            bg.SizeMode = PictureBoxSizeMode.StretchImage
            bg.Left = 1
            bg.Top = 0
            bg.Width = newline.L1
            bg.Height = CInt(CInt(tempParts(2)) * newline.L2 / totalBack)

            If tempParts(1) <> "X" Then

                bg.Image = GetImageSlice(elmNameUse + "_" + tempParts(1), newline, 0, CInt(tempParts(2)), True)

            End If

            ' Spacer heights are summed for the KEEPFRAMEMARKER lines drawn later in ShowLines.
            ExtraHeightDueToSpacers += pBre.Height
            totForeBack = totForeBack + pMa.Height + pBre.Height

            ' The next slice starts one row past the end of this one, so after the example entry
            ' it starts at row 301.
            totalHackAdded = totalHackAdded + PR2 + 1

        Next

        If True Then
            Dim pBot As New Panel
            pBot.SendToBack()
            pBot.Left = 0
            pBot.Name = "EXTRA"
            pBot.Width = newline.L1
            ' The last panel shows the rest of the page. In the example, it covers rows 301 to
            ' 1099, and its height is CInt(799 * 550 / 1100) = CInt(399.5) = 400.
            pBot.Height = CInt((totalBack - totalHackAdded) * newline.L2 / totalBack)

            If ProgrammersMode Then
                pBot.BorderStyle = BorderStyle.FixedSingle
            End If

            pBot.Top = totForeBack
            Me.Controls.Add(pBot)
            Dim bg As New PictureBox
            pBot.Controls.Add(bg)
            bg.SizeMode = PictureBoxSizeMode.StretchImage
            bg.Left = 1
            bg.Top = 0
            bg.Width = newline.L1
            bg.Height = pBot.Height

            bg.Image = GetImageSlice(elmNameUse, newline, totalHackAdded, (1100 - totalHackAdded), False)

            If ProgrammersMode Then

                RegisterControl(bg, "X", newline)

            End If
        End If
    End Sub


    ''' <summary>
    ''' Loads a spacer image by language E or F for the one name listed. Any other name or language
    ''' leaves the image unset.
    ''' </summary>
    Private Sub LoadImageS(ByVal img As PictureBox, ByVal newline As DataEntryLine, ByVal elmNameUse As String)

        If newline.Language = "E" Then

            Select Case elmNameUse

                Case "FORM:T3RET-3_A"

                    img.Image = My.Resources.GifsForSpacers.T3RET_pg_0003_A

            End Select

        End If


        If newline.Language = "F" Then

            Select Case elmNameUse

                Case "FORM:T3RET-3_A"

                    img.Image = My.Resources.T3Screens_F.T3RET_pg_0003


            End Select


        End If

    End Sub

    ''' <summary>
    ''' Maps an element name and language, E or F, to an embedded page image. Unknown names leave
    ''' the image unset. Callers first replace T3SCH with T3S, so FORM:T3SCH5-2 matches the
    ''' FORM:T3S5-2 case. The English and French lists are not identical, so a name can load in one
    ''' language only.
    ''' </summary>
    Private Sub LoadImage(ByVal img As PictureBox, ByVal newline As DataEntryLine, ByVal elmNameUse As String)


        If newline.Language = "E" Then

            Select Case elmNameUse

                Case "FORM:T3-1"

                    img.Image = My.Resources.T3Screens.T3_pg_0001

                Case "FORM:T3-2"

                    img.Image = My.Resources.T3Screens.T3_pg_0002

                Case "FORM:T3SUM-1"

                    img.Image = My.Resources.T3Screens.T3SUM_pg_0001

                Case "FORM:T3SUM-2"

                    img.Image = My.Resources.T3Screens.T3SUM_pg_0002

                Case "FORM:T3RET-1"

                    img.Image = My.Resources.T3Screens.T3RET_pg_0001

                Case "FORM:T3RET-2"

                    img.Image = My.Resources.T3Screens.T3RET_pg_0002

                Case "FORM:T3RET-3"

                    img.Image = My.Resources.T3Screens.T3RET_pg_0003

                Case "FORM:T3RET-4"

                    img.Image = My.Resources.T3Screens.T3RET_pg_0004

                Case "FORM:T3BC-1"

                    img.Image = My.Resources.T3Screens.T3BC_pg_0001

                Case "FORM:T3BC-2"

                    img.Image = My.Resources.T3Screens.T3BC_pg_0002

                Case "FORM:T3ON-1"

                    img.Image = My.Resources.T3Screens.T3ON_pg_0001

                Case "FORM:T3ON-2"

                    img.Image = My.Resources.T3Screens.T3ON_pg_0002

                Case "FORM:T3SK-1"

                    img.Image = My.Resources.T3Screens.T3SK_pg_0001

                Case "FORM:T3SK-2"

                    img.Image = My.Resources.T3Screens.T3SK_pg_0002

                Case "FORM:T3YT-1"

                    img.Image = My.Resources.T3Screens.T3YT_pg_0001

                Case "FORM:T3YT-2"

                    img.Image = My.Resources.T3Screens.T3YT_pg_0002

                Case "FORM:T3NS-1"

                    img.Image = My.Resources.T3Screens.T3NS_pg_0001

                Case "FORM:T3NS-2"

                    img.Image = My.Resources.T3Screens.T3NS_pg_0002

                Case "FORM:T3NT-1"

                    img.Image = My.Resources.T3Screens.T3NT_pg_0001

                Case "FORM:T3NT-2"

                    img.Image = My.Resources.T3Screens.T3NT_pg_0002

                Case "FORM:T3NB-1"

                    img.Image = My.Resources.T3Screens.T3NB_pg_0001

                Case "FORM:T3NB-2"

                    img.Image = My.Resources.T3Screens.T3NB_pg_0002

                Case "FORM:T3NL-1"

                    img.Image = My.Resources.T3Screens.T3NL_pg_0001

                Case "FORM:T3NL-2"

                    img.Image = My.Resources.T3Screens.T3NL_pg_0002
                Case "FORM:T3PE-1"

                    img.Image = My.Resources.T3Screens.T3PE_pg_0001

                Case "FORM:T3PE-2"

                    img.Image = My.Resources.T3Screens.T3PE_pg_0002

                Case "FORM:T3MB-1"

                    img.Image = My.Resources.T3Screens.T3MB_pg_0001

                Case "FORM:T3MB-2"

                    img.Image = My.Resources.T3Screens.T3MB_pg_0002

                Case "FORM:T3AB-1"

                    img.Image = My.Resources.T3Screens.T3AB_pg_0001

                Case "FORM:T3AB-2"

                    img.Image = My.Resources.T3Screens.T3AB_pg_0002

                Case "FORM:T3NU-1"

                    img.Image = My.Resources.T3Screens.T3NU_pg_0001

                Case "FORM:T3NU-2"

                    img.Image = My.Resources.T3Screens.T3NU_pg_0002

                    'Sch

                Case "FORM:T3S1-1"

                    img.Image = My.Resources.T3Screens.T3SCH1_pg_0001

                Case "FORM:T3S1A-1"

                    img.Image = My.Resources.T3Screens.T3SCH1A_pg_0001

                Case "FORM:T3S2-1"

                    img.Image = My.Resources.T3Screens.T3SCH2_pg_0001

                Case "FORM:T3S3-1"

                    img.Image = My.Resources.T3Screens.T3SCH3_pg_0001

                Case "FORM:T3S3-2"

                    img.Image = My.Resources.T3Screens.T3SCH3_pg_0002

                Case "FORM:T3S4-1"

                    img.Image = My.Resources.T3Screens.T3SCH4_pg_0001

                Case "FORM:T3S4-2"

                    img.Image = My.Resources.T3Screens.T3SCH4_pg_0002

                Case "FORM:T3S5-1"

                    img.Image = My.Resources.T3Screens.T3SCH5_pg_0001

                Case "FORM:T3S5-2"

                    img.Image = My.Resources.T3Screens.T3SCH5_pg_0002

                Case "FORM:T3S5-3"

                    img.Image = My.Resources.T3Screens.T3SCH5_pg_0003

                Case "FORM:T3S6-1"

                    img.Image = My.Resources.T3Screens.T3SCH6_pg_0001

                Case "FORM:T3S7-1"

                    img.Image = My.Resources.T3Screens.T3SCH7_pg_0001

                Case "FORM:T3S8-1"

                    img.Image = My.Resources.T3Screens.T3SCH8_pg_0001

                Case "FORM:T3S9-1"

                    img.Image = My.Resources.T3Screens.T3SCH9_pg_0001

                Case "FORM:T3S10-1"

                    img.Image = My.Resources.T3Screens.T3SCH10_pg_0001

                Case "FORM:T3S10-2"

                    img.Image = My.Resources.T3Screens.T3SCH10_pg_0002

                Case "FORM:T3S11-1"

                    img.Image = My.Resources.T3Screens.T3SCH11_pg_0001

                Case "FORM:T3S11-2"

                    img.Image = My.Resources.T3Screens.T3SCH11_pg_0002

                Case "FORM:T3S12-1"

                    img.Image = My.Resources.T3Screens.T3SCH12_pg_0001

                Case "FORM:T3S12-2"

                    img.Image = My.Resources.T3Screens.T3SCH12_pg_0002

                Case "FORM:T3S12-3"

                    img.Image = My.Resources.T3Screens.T3SCH12_pg_0003

                Case "FORM:T3S12-4"

                    img.Image = My.Resources.T3Screens.T3SCH12_pg_0004

                Case "FORM:T3S12-5"

                    img.Image = My.Resources.T3Screens.T3SCH12_pg_0005

                Case "FORM:T3S12-6"

                    img.Image = My.Resources.T3Screens.T3SCH12_pg_0006

                Case "FORM:T3S12A-1"

                    img.Image = My.Resources.T3Screens.T3SCH12A_pg_0001
                    'begint3 montage


                Case "FORM:T3MJ-1"

                    img.Image = My.Resources.T3Screens.T3MJ_pg_0001

                Case "FORM:T3MJ-2"

                    img.Image = My.Resources.T3Screens.T3MJ_pg_0002

                Case "FORM:T3MJ-3"

                    img.Image = My.Resources.T3Screens.T3MJ_pg_0003

                Case "FORM:T3MJ-4"

                    img.Image = My.Resources.T3Screens.T3MJ_pg_0004

                Case "FORM:T3BCMJ-1"

                    img.Image = My.Resources.T3Screens.T3BCMJ_pg_0001

                Case "FORM:T3BCMJ-2"

                    img.Image = My.Resources.T3Screens.T3BCMJ_pg_0002

                Case "FORM:T3ONMJ-1"

                    img.Image = My.Resources.T3Screens.T3ONMJ_pg_0001

                Case "FORM:T3ONMJ-2"

                    img.Image = My.Resources.T3Screens.T3ONMJ_pg_0002

                Case "FORM:T3SKMJ-1"

                    img.Image = My.Resources.T3Screens.T3SKMJ_pg_0001

                Case "FORM:T3SKMJ-2"

                    img.Image = My.Resources.T3Screens.T3SKMJ_pg_0002

                Case "FORM:T3YTMJ-1"

                    img.Image = My.Resources.T3Screens.T3YTMJ_pg_0001

                Case "FORM:T3YTMJ-2"

                    img.Image = My.Resources.T3Screens.T3YTMJ_pg_0002

                Case "FORM:T3NSMJ-1"

                    img.Image = My.Resources.T3Screens.T3NSMJ_pg_0001

                Case "FORM:T3NSMJ-2"

                    img.Image = My.Resources.T3Screens.T3NSMJ_pg_0002

                Case "FORM:T3NTMJ-1"

                    img.Image = My.Resources.T3Screens.T3NTMJ_pg_0001

                Case "FORM:T3NTMJ-2"

                    img.Image = My.Resources.T3Screens.T3NTMJ_pg_0002

                Case "FORM:T3NBMJ-1"

                    img.Image = My.Resources.T3Screens.T3NBMJ_pg_0001

                Case "FORM:T3NLMJ-1"

                    img.Image = My.Resources.T3Screens.T3NLMJ_pg_0001

                Case "FORM:T3NLMJ-2"

                    img.Image = My.Resources.T3Screens.T3NLMJ_pg_0002

                Case "FORM:T3PEMJ-1"

                    img.Image = My.Resources.T3Screens.T3PEMJ_pg_0001

                Case "FORM:T3PEMJ-2"

                    img.Image = My.Resources.T3Screens.T3PEMJ_pg_0002

                Case "FORM:T3MBMJ-1"

                    img.Image = My.Resources.T3Screens.T3MBMJ_pg_0001

                Case "FORM:T3MBMJ-2"

                    img.Image = My.Resources.T3Screens.T3MBMJ_pg_0002

                Case "FORM:T3ABMJ-1"

                    img.Image = My.Resources.T3Screens.T3ABMJ_pg_0001

                Case "FORM:T3ABMJ-2"

                    img.Image = My.Resources.T3Screens.T3ABMJ_pg_0002

                Case "FORM:T3NUMJ-1"

                    img.Image = My.Resources.T3Screens.T3NUMJ_pg_0001

                Case "FORM:T3NUMJ-2"

                    img.Image = My.Resources.T3Screens.T3NUMJ_pg_0002


                    ' Begin RL16

                Case "FORM:R16RET-1"

                    img.Image = My.Resources.T3Screens.RL16RET_pg_0001

                Case "FORM:R16RET-2"

                    img.Image = My.Resources.T3Screens.RL16RET_pg_0002

                Case "FORM:R16RET-3"

                    img.Image = My.Resources.T3Screens.RL16RET_pg_0003

                Case "FORM:R16RET-4"

                    img.Image = My.Resources.T3Screens.RL16RET_pg_0004


            End Select


        End If


        If newline.Language = "F" Then

            Select Case elmNameUse

                Case "FORM:T3-1"

                    img.Image = My.Resources.T3Screens_F.T3_pg_0001

                Case "FORM:T3-2"

                    img.Image = My.Resources.T3Screens_F.T3_pg_0002

                Case "FORM:T3SUM-1"

                    img.Image = My.Resources.T3Screens_F.T3SUM_pg_0001

                Case "FORM:T3SUM-2"

                    img.Image = My.Resources.T3Screens_F.T3SUM_pg_0002

                Case "FORM:T3RET-1"

                    img.Image = My.Resources.T3Screens_F.T3RET_pg_0001

                Case "FORM:T3RET-2"

                    img.Image = My.Resources.T3Screens_F.T3RET_pg_0002

                Case "FORM:T3RET-3"

                    img.Image = My.Resources.T3Screens_F.T3RET_pg_0003

                Case "FORM:T3RET-4"

                    img.Image = My.Resources.T3Screens_F.T3RET_pg_0004

                Case "FORM:T3BC-1"

                    img.Image = My.Resources.T3Screens_F.T3BC_pg_0001

                Case "FORM:T3BC-2"

                    img.Image = My.Resources.T3Screens_F.T3BC_pg_0002

                Case "FORM:T3ON-1"

                    img.Image = My.Resources.T3Screens_F.T3ON_pg_0001

                Case "FORM:T3ON-2"

                    img.Image = My.Resources.T3Screens_F.T3ON_pg_0002

                Case "FORM:T3SK-1"

                    img.Image = My.Resources.T3Screens_F.T3SK_pg_0001

                Case "FORM:T3SK-2"

                    img.Image = My.Resources.T3Screens_F.T3SK_pg_0002

                Case "FORM:T3YT-1"

                    img.Image = My.Resources.T3Screens_F.T3YT_pg_0001

                Case "FORM:T3YT-2"

                    img.Image = My.Resources.T3Screens_F.T3YT_pg_0002

                Case "FORM:T3NS-1"

                    img.Image = My.Resources.T3Screens_F.T3NS_pg_0001

                Case "FORM:T3NS-2"

                    img.Image = My.Resources.T3Screens_F.T3NS_pg_0002

                Case "FORM:T3NT-1"

                    img.Image = My.Resources.T3Screens_F.T3NT_pg_0001

                Case "FORM:T3NT-2"

                    img.Image = My.Resources.T3Screens_F.T3NT_pg_0002

                Case "FORM:T3NB-1"

                    img.Image = My.Resources.T3Screens_F.T3NB_pg_0001

                Case "FORM:T3NB-2"

                    img.Image = My.Resources.T3Screens_F.T3NB_pg_0002

                Case "FORM:T3NL-1"

                    img.Image = My.Resources.T3Screens_F.T3NL_pg_0001

                Case "FORM:T3NL-2"

                    img.Image = My.Resources.T3Screens_F.T3NL_pg_0002
                Case "FORM:T3PE-1"

                    img.Image = My.Resources.T3Screens_F.T3PE_pg_0001

                Case "FORM:T3PE-2"

                    img.Image = My.Resources.T3Screens_F.T3PE_pg_0002

                Case "FORM:T3MB-1"

                    img.Image = My.Resources.T3Screens_F.T3MB_pg_0001

                Case "FORM:T3MB-2"

                    img.Image = My.Resources.T3Screens_F.T3MB_pg_0002

                Case "FORM:T3AB-1"

                    img.Image = My.Resources.T3Screens_F.T3AB_pg_0001

                Case "FORM:T3AB-2"

                    img.Image = My.Resources.T3Screens_F.T3AB_pg_0002

                Case "FORM:T3NU-1"

                    img.Image = My.Resources.T3Screens_F.T3NU_pg_0001

                Case "FORM:T3NU-2"

                    img.Image = My.Resources.T3Screens_F.T3NU_pg_0002

                    'Sch

                Case "FORM:T3S1-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH1_pg_0001

                Case "FORM:T3S1A-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH1A_pg_0001

                Case "FORM:T3S2-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH2_pg_0001

                Case "FORM:T3S3-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH3_pg_0001

                Case "FORM:T3S3-2"

                    img.Image = My.Resources.T3Screens_F.T3SCH3_pg_0002

                Case "FORM:T3S4-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH4_pg_0001

                Case "FORM:T3S4-2"

                    img.Image = My.Resources.T3Screens_F.T3SCH4_pg_0002

                Case "FORM:T3S5-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH5_pg_0001

                Case "FORM:T3S5-2"

                    img.Image = My.Resources.T3Screens_F.T3SCH5_pg_0002

                Case "FORM:T3S5-3"

                    img.Image = My.Resources.T3Screens_F.T3SCH5_pg_0003

                Case "FORM:T3S5-4"

                    img.Image = My.Resources.T3Screens_F.T3SCH5_pg_0004

                Case "FORM:T3S6-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH6_pg_0001

                Case "FORM:T3S7-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH7_pg_0001

                Case "FORM:T3S8-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH8_pg_0001

                Case "FORM:T3S9-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH9_pg_0001

                Case "FORM:T3S10-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH10_pg_0001

                Case "FORM:T3S10-2"

                    img.Image = My.Resources.T3Screens_F.T3SCH10_pg_0002

                Case "FORM:T3S11-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH11_pg_0001

                Case "FORM:T3S11-2"

                    img.Image = My.Resources.T3Screens_F.T3SCH11_pg_0002

                Case "FORM:T3S12-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH12_pg_0001

                Case "FORM:T3S12-2"

                    img.Image = My.Resources.T3Screens_F.T3SCH12_pg_0002

                Case "FORM:T3S12-3"

                    img.Image = My.Resources.T3Screens_F.T3SCH12_pg_0003

                Case "FORM:T3S12-4"

                    img.Image = My.Resources.T3Screens_F.T3SCH12_pg_0004

                Case "FORM:T3S12-5"

                    img.Image = My.Resources.T3Screens_F.T3SCH12_pg_0005

                Case "FORM:T3S12-6"

                    img.Image = My.Resources.T3Screens_F.T3SCH12_pg_0006

                Case "FORM:T3S12A-1"

                    img.Image = My.Resources.T3Screens_F.T3SCH12A_pg_0001
                    'begint3 montage


                Case "FORM:T3MJ-1"

                    img.Image = My.Resources.T3Screens_F.T3MJ_pg_0001

                Case "FORM:T3MJ-2"

                    img.Image = My.Resources.T3Screens_F.T3MJ_pg_0002

                Case "FORM:T3MJ-3"

                    img.Image = My.Resources.T3Screens_F.T3MJ_pg_0003

                Case "FORM:T3MJ-4"

                    img.Image = My.Resources.T3Screens_F.T3MJ_pg_0004

                Case "FORM:T3BCMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3BCMJ_pg_0001

                Case "FORM:T3BCMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3BCMJ_pg_0002

                Case "FORM:T3ONMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3ONMJ_pg_0001

                Case "FORM:T3ONMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3ONMJ_pg_0002

                Case "FORM:T3SKMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3SKMJ_pg_0001

                Case "FORM:T3SKMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3SKMJ_pg_0002

                Case "FORM:T3YTMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3YTMJ_pg_0001

                Case "FORM:T3YTMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3YTMJ_pg_0002

                Case "FORM:T3NSMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3NSMJ_pg_0001

                Case "FORM:T3NSMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3NSMJ_pg_0002

                Case "FORM:T3NTMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3NTMJ_pg_0001

                Case "FORM:T3NTMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3NTMJ_pg_0002

                Case "FORM:T3NBMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3NBMJ_pg_0001

                Case "FORM:T3NBMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3NBMJ_pg_0002


                Case "FORM:T3NLMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3NLMJ_pg_0001

                Case "FORM:T3NLMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3NLMJ_pg_0002

                Case "FORM:T3PEMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3PEMJ_pg_0001

                Case "FORM:T3PEMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3PEMJ_pg_0002

                Case "FORM:T3MBMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3MBMJ_pg_0001

                Case "FORM:T3MBMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3MBMJ_pg_0002

                Case "FORM:T3ABMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3ABMJ_pg_0001

                Case "FORM:T3ABMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3ABMJ_pg_0002

                Case "FORM:T3NUMJ-1"

                    img.Image = My.Resources.T3Screens_F.T3NUMJ_pg_0001

                Case "FORM:T3NUMJ-2"

                    img.Image = My.Resources.T3Screens_F.T3NUMJ_pg_0002

                    ' Begin RL16

                Case "FORM:R16RET-1"

                    img.Image = My.Resources.T3Screens_F.RL16RET_pg_0001

                Case "FORM:R16RET-2"

                    img.Image = My.Resources.T3Screens_F.RL16RET_pg_0002

                Case "FORM:R16RET-3"

                    img.Image = My.Resources.T3Screens_F.RL16RET_pg_0003

                Case "FORM:R16RET-4"

                    img.Image = My.Resources.T3Screens_F.RL16RET_pg_0004

            End Select


        End If


    End Sub
    ''' <summary>
    ''' Shows the whole page image at left 1, width L1 and height L2, shifted up by L3 plus one
    ''' pixel. In ProgrammersMode, it is registered and wired to the three drag-selection handlers,
    ''' and it becomes Picturebox1. The name Backimage keeps it at the back in ShowLines.
    ''' </summary>
    Private Sub Make_X_orig(ByVal newline As DataEntryLine)
        Dim elmNameUse As String
        Dim EX As New PictureBox
        EX.SizeMode = PictureBoxSizeMode.StretchImage
        EX.Left = 1
        If ProgrammersMode Then
            RegisterControl(EX, "X", newline)

        End If

        If ProgrammersMode Then

            'When we have a selection rectangle, we register the mouse processes
            AddHandler EX.MouseDown, AddressOf PictureBox1_MouseDown
            AddHandler EX.MouseMove, AddressOf PictureBox1_MouseMove
            AddHandler EX.MouseUp, AddressOf PictureBox1_MouseUp
            Picturebox1 = EX

        End If
        EX.Top = (newline.L3) * -1

        'in order to make non canned forms have the correct data under the transparent pictureboxes, we need to move the elements over 
        ' by one pixel. so both the top and the left must be moved over a pixel. We alter the next couple statements to do so. Also Canned
        'forms leak a pixel to the left but non canned forms do not. By moving the entry controls over slightly, this ends up correcting for that problem too.
        Dim TmpEX As PictureBox = EX
        TmpEX.Top = TmpEX.Top - 1
        EX.Name = "Backimage"
        EX.Width = newline.L1
        EX.Height = newline.L2


        elmNameUse = newline.ElmName
        elmNameUse = elmNameUse.Replace("T3SCH", "T3S")
        LoadImage(EX, newline, elmNameUse)
        Me.Controls.Add(EX)
        EX.SendToBack()

    End Sub

    Private Sub Make_Y(ByVal newline As DataEntryLine)

    End Sub

    Private Sub Make_Z(ByVal newline As DataEntryLine)


    End Sub

    ''' <summary>
    ''' Walks backwards, so that removing a control does not shift the indexes still to be visited.
    ''' Only names containing DELabel_ are removed, and they are not disposed.
    ''' </summary>
    Private Sub UndrawLines()

        Dim i As Control
        For idx As Integer = Me.Controls.Count - 1 To 0 Step -1

            i = Me.Controls(idx)
            If i.Name.Contains("DELabel_") Then

                Me.Controls.Remove(i)

            End If

        Next

    End Sub


    ''' <summary>
    ''' BandCount is recomputed from the panel height by ShapeFrame whenever banding is on.
    ''' </summary>
    Private Sub InitFrame()


        TotalLines = 0
        BandCount = 5

    End Sub

    ''' <summary>
    ''' Redraws the band stripes. Old stripes are removed and disposed, and if Banded is on, one
    ''' stripe is placed on each odd band down to the panel's height. Stripes are 1000 pixels wider
    ''' than the panel, so widening it leaves no gap.
    ''' </summary>
    Private Sub ShapeFrame()


        Dim t As Control

        Me.Text = ""

        For idx As Integer = Me.Controls.Count - 1 To 0 Step -1

            t = Me.Controls(idx)
            If t.Name.Contains("BandLabel_") Then
                Me.Controls.Remove(t)
                t.Dispose()
            End If

        Next

        If ProgrammersModeVariables.ProgrammersMode Then
            Dim n As Integer
            Dim tmplbl As Label

            n = 0
            Do
                tmplbl = New Label

                n = n + 1
            Loop While n <= 12

        End If


        If m_Banded = False Then
            Exit Sub
        End If

        ' label control! Band Specific Properties and spacing for Bandheight

        BandCount = Int(Me.Height / (2 * BandHeight)) + 1

        Dim i As Integer
        Dim BLabel As Label

        For i = 1 To BandCount

            BLabel = New Label
            BLabel.Left = 0
            BLabel.Height = m_BandHeight
            BLabel.BackColor = m_BandColor
            BLabel.Name = "BandLabel_" & Str(i).Trim
            BLabel.Top = 2 * (i - 1) * m_BandHeight
            BLabel.Width = Me.Width + 1000

            Me.Controls.Add(BLabel)

            If ProgrammersModeVariables.ProgrammersMode Then

                ' In ProgrammersMode, each stripe shows its band number, (i - 1) * 2 + 1, in grey.
                ' Stripe 3, for example, shows 5.
                BLabel.Text = CDbl(CStr((i - 1) * 2)) + 1
                BLabel.ForeColor = Color.Gray

            End If

        Next i

        ' Under Mono a new label's window stays over the boxes whatever its index: the other
        ' controls are brought forward again, the backmost first, so their own order stays.
        For Each t In Me.Controls.Cast(Of Control).Reverse().ToArray()
            If Not t.Name.Contains("BandLabel_") Then t.BringToFront()
        Next

    End Sub

    ''' <summary>
    ''' Shows the focused TextBox's Tag in the helper label. ShowLines fills an empty Tag with the
    ''' control name, so text is always available. The sender must be a TextBox.
    ''' </summary>
    Private Sub ShowHelper(ByVal sender As Object, ByVal e As EventArgs)

        If Me.m_HelperLabel Is Nothing Then

            Exit Sub

        Else

            Dim txt As TextBox

            txt = sender

            Me.m_HelperLabel.Text = txt.Tag

        End If


    End Sub
    ''' <summary>
    ''' Passes the name from a control's data-changed event to the FormLine object's recalculation.
    ''' Any exception is reported through RemoteClass.ShowErrorMessage instead of reaching the
    ''' control that raised the event.
    ''' </summary>
    Public Sub InvokeRefresh(ByVal controlFocus As String)
        Try
            FormLine.EnteringDoCalculationsOnThisDataEntryForm(controlFocus)

        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "")

        End Try
    End Sub
    ''' <summary>
    ''' Any change of size, including the growth from AutoHeight in ShowLines, redraws the stripes
    ''' so they still cover the full height.
    ''' </summary>
    Private Sub BandFrame_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize

        ShapeFrame()

    End Sub


End Class
