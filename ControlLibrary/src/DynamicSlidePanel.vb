' A Panel that collapses and expands vertically like a blind when its title bar, title label or
' toggle picture is clicked, and restacks sibling panels of the same type by their stack order. A
' click starts a worker thread that marshals eight-pixel height steps onto the UI thread until the
' panel reaches its open height or its collapsed height. Only the top-attached side animates. The
' last step of each slide flips the closed flag and calls SetTops, which places every sibling
' DynamicSlidePanel in the parent by the heights of those with lower stack orders. The constructor
' runs New2 after InitializeComponent, so the title bar exists before SetButtons or a flip uses
' it.
Partial Public Class DynamicSlidePanel
    Inherits Panel

    Public Enum AttachSide
        AttachLeft = 0
        AttachRight = 1
        AttachTop = 2
    End Enum

    ' Private Members
    Public Event SlideCompleteEvent()
    ''' <summary>
    ''' SetTops uses this as an index into an eleven-slot array, so it has to stay within 0 to 10.
    ''' </summary>
    Dim m_StackOrder As Integer = 1
    ''' <summary>
    ''' SetOpenHeight recomputes this on every flip, so a value set through the property is replaced
    ''' before the slide reads it.
    ''' </summary>
    Dim m_OpenHeight As Integer = 100
    ''' <summary>
    ''' This starts False, so the first flip closes the panel.
    ''' </summary>
    Dim m_IsClosed As Boolean
    Dim m_DockSide As AttachSide    '保留為閃爍使用
    Dim m_Title As String

    ' Auto Hide Stuff
    Private titleBar As Panel
    Private b1 As PictureBox
    Private titleLabel As Label

    ''' <summary>
    ''' This is the number of pixels per animation step. It also sets the collapsed height to the
    ''' toggle picture's height plus this, for example 16 + 8 = 24 pixels.
    ''' </summary>
    Const StrinkSpeed As Integer = 8
    ''' <summary>
    ''' This is the running slide thread. DoFlip checks it so that clicks during a slide are
    ''' ignored.
    ''' </summary>
    Private Strt As System.Threading.Thread

    Public Sub New()
        ' 假設這是控制器 - 在物件等份到元件的InitializeComponent呼叫之後加入所有初始設定

        InitializeComponent()
        New2()
    End Sub
    '----------------------------------------------------------------------------
    ' Properties to get/set
    '----------------------------------------------------------------------------

    Public Property DockSide() As AttachSide
        Get
            Return m_DockSide
        End Get

        Set(ByVal value As AttachSide)
            m_DockSide = value
        End Set

    End Property

    Public Property IsClosed() As Boolean

        Get
            Return m_IsClosed
        End Get

        Set(ByVal value As Boolean)
            m_IsClosed = value
        End Set

    End Property

    Public Property StackOrder() As Integer

        Get
            Return m_StackOrder
        End Get

        Set(ByVal value As Integer)
            m_StackOrder = value
        End Set

    End Property

    Public Property Title() As String

        Get
            Return m_Title
        End Get

        Set(ByVal value As String)
            m_Title = value
        End Set

    End Property

    Public Property OpenHeight() As Integer

        Get
            Return m_OpenHeight
        End Get

        Set(ByVal value As Integer)
            m_OpenHeight = value
        End Set

    End Property

    ''' <summary>
    ''' Left docking puts the toggle at the title bar's right edge, and top docking puts it at the
    ''' left edge. Right docking leaves the layout unchanged, and every side refreshes the label
    ''' text from Title.
    ''' </summary>
    Public Sub SetButtons()
        ' Sets location of close Buttons On Resize

        If DockSide = AttachSide.AttachLeft Then
            Me.titleBar.Width = Me.Width
            Me.b1.Left = titleBar.Width - b1.Width
        End If


        If DockSide = AttachSide.AttachRight Then
        End If

        If Me.DockSide = AttachSide.AttachTop Then
            Me.titleBar.Width = Me.Width
            Me.b1.Left = 0
        End If
        titleLabel.Text = Me.Title
    End Sub

    Private Function SetOpenHeight() As Integer
        'called once in the FlipState coe to find the height when the control is fully open
        Me.OpenHeight = 0

        For Each ctl As Control In Controls
            ' This keeps the lowest bottom edge among the child controls, including the 16-pixel
            ' title bar. A child at Top 20 with Height 50 gives 70, and the margin below makes it
            ' 80.
            Me.OpenHeight = IIf(ctl.Top + ctl.Height > Me.OpenHeight, ctl.Top + ctl.Height, Me.OpenHeight)

        Next
        Me.OpenHeight = Me.OpenHeight + 10
    End Function
    '----------------------------------------------------------------------------
    ' Support Functions
    '----------------------------------------------------------------------------
    Private Sub New2()
        titleBar = New Panel()
        titleBar.Top = 0
        titleBar.Left = 0
        titleBar.BorderStyle = BorderStyle.None
        titleBar.Height = 16
        titleBar.BackColor = Color.DarkGray
        titleBar.Width = Me.Width
        Me.Controls.Add(titleBar)

        b1 = New PictureBox()
        b1.Top = 0
        b1.Left = 0
        b1.Width = 16
        b1.Height = 16
        b1.SizeMode = PictureBoxSizeMode.AutoSize
        titleBar.Controls.Add(b1)

        titleLabel = New Label()
        titleLabel.Top = 0
        titleLabel.Left = b1.Width + 3
        titleLabel.AutoSize = False
        titleLabel.Text = "Title"
        titleLabel.ForeColor = Color.White
        titleBar.Controls.Add(titleLabel)
        ' The label must be added before this line so that it takes the title bar's 16-pixel
        ' height and colour from its parent.
        titleLabel.Height = titleLabel.Parent.Height
        titleLabel.BackColor = titleLabel.Parent.BackColor

        ' The title bar, label and picture all route their clicks to the same toggle.
        AddHandler titleBar.Click, AddressOf Me.DoFlip
        AddHandler titleLabel.Click, AddressOf Me.DoFlip
        AddHandler b1.Click, AddressOf Me.DoFlip
        Me.b1.BringToFront()


    End Sub

    Public Function SetTops() As Boolean
        ' This function has to be called on init and then
        ' called after slide is completed. It adjusts all
        ' Tops with relationship to Stackorder
        Dim ARectHeight(10) As Integer
        Dim i As Integer = 0

        ' initialize to 0
        For i = 0 To 10
            ARectHeight(i) = 0
        Next
        Dim objControl As Object

        ' This reads Parent.Controls, so the panel must already sit in a parent.
        For Each objControl In Parent.Controls
            If TypeOf objControl Is DynamicSlidePanel Then
                Dim ASlidePanel As DynamicSlidePanel
                ASlidePanel = objControl
                ARectHeight(ASlidePanel.StackOrder) = ASlidePanel.Height
            End If
        Next
        Dim ASpacer As Integer = 20
        ' The slots are rewritten from 10 down to 1 because each line reads lower slots that still
        ' hold raw heights. Each slot becomes the sum of the heights below it plus 20.
        ARectHeight(10) = ARectHeight(9) + ARectHeight(8) + ARectHeight(7) + ARectHeight(6) + _
           ARectHeight(5) + ARectHeight(4) + ARectHeight(3) + ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(9) = ARectHeight(8) + ARectHeight(7) + ARectHeight(6) + _
                ARectHeight(5) + ARectHeight(4) + ARectHeight(3) + ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(8) = ARectHeight(7) + ARectHeight(6) + _
                   ARectHeight(5) + ARectHeight(4) + ARectHeight(3) + ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(7) = ARectHeight(6) + _
                    ARectHeight(5) + ARectHeight(4) + ARectHeight(3) + ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(6) = ARectHeight(5) + _
                    ARectHeight(4) + ARectHeight(3) + ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(5) = ARectHeight(4) + _
                   ARectHeight(3) + ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(4) = ARectHeight(3) + _
                ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(3) = ARectHeight(2) + ARectHeight(1) + ASpacer

        ARectHeight(2) = ARectHeight(1) + ASpacer

        ARectHeight(1) = 0 + ASpacer

        Dim Offset As Integer
        Offset = ARectHeight(1)

        ' Offset is always the 20-pixel spacer, so this subtracts and re-adds 20 and leaves the
        ' values unchanged. For example, orders 1, 2 and 3 with heights 100, 24 and 80 get Tops of
        ' 20, 120 and 144, with the panels touching.
        For i = 1 To 10
            ARectHeight(i) -= Offset
            ARectHeight(i) += 20
        Next

        For Each objControl In Parent.Controls
            If TypeOf objControl Is DynamicSlidePanel Then
                Dim ASlidePanel As DynamicSlidePanel
                ASlidePanel = objControl
                ASlidePanel.Top = ARectHeight(ASlidePanel.StackOrder)
            End If
        Next
        Return True
    End Function


    '----------------------------------------------------------------------------
    ' Event Handlers
    '----------------------------------------------------------------------------


    Public Sub FlipState()
        ' This toggles the panel from code exactly as a click does.
        DoFlip(b1, Nothing)
    End Sub
    Private Sub DoFlip(ByVal sender As Object, ByVal e As EventArgs)
        If Me.Strt IsNot Nothing AndAlso Me.Strt.IsAlive Then
            Return
        End If
        ' The open height is refreshed before the worker starts to read it.
        SetOpenHeight()
        Me.Strt = New System.Threading.Thread(AddressOf Me.MyThread1)
        Me.Strt.Start()

        ' The icon follows the state from before the slide. A closed panel is about to open, so it
        ' gets the minus icon.
        If m_DockSide = AttachSide.AttachTop Then
            If m_IsClosed Then
                b1.Image = My.Resources.Pictures.bullet_toggle_minus
            Else
                b1.Image = My.Resources.Pictures.bullet_toggle_plus
            End If
        End If

    End Sub
    ''' <summary>
    ''' This runs on the worker thread. Each iteration sleeps 1 ms and applies one step through
    ''' Invoke. It picks the direction from m_IsClosed, which changes only on the final step, when
    ''' the exit test also succeeds.
    ''' </summary>
    Public Sub MyThread1()
        Dim bExit As Boolean = False
        If m_DockSide = AttachSide.AttachTop Then
            Do Until bExit
                Threading.Thread.Sleep(1)
                If m_IsClosed Then
                    OpenBlind()
                    If Me.Height >= m_OpenHeight Then
                        Exit Sub
                    End If
                Else
                    CloseBlind()
                    If Me.Height <= b1.Height + DynamicSlidePanel.StrinkSpeed Then
                        Exit Sub
                    End If
                End If
            Loop
        End If

    End Sub


    Private Sub CloseBlind()
        If Me.InvokeRequired Then
            ' Invoke re-enters this method on the UI thread and blocks the worker until the step
            ' finishes.
            Me.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf CloseBlind))
        Else
            Me.Height = Me.Height - DynamicSlidePanel.StrinkSpeed
            ' The panel is clamped to the collapsed height, marked closed and the siblings are
            ' restacked around its smaller height.
            If Me.Height <= b1.Height + DynamicSlidePanel.StrinkSpeed Then
                Me.Height = b1.Height + DynamicSlidePanel.StrinkSpeed
                m_IsClosed = True
                SetTops()
            End If
        End If
    End Sub
    Private Sub OpenBlind()
        If Me.InvokeRequired Then
            Me.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf OpenBlind))
        Else
            Me.Height = Me.Height + DynamicSlidePanel.StrinkSpeed
            ' The panel is clamped to the computed open height, marked open and the siblings are
            ' restacked below it.
            If Me.Height >= m_OpenHeight Then
                Me.Height = m_OpenHeight
                m_IsClosed = False
                SetTops()
            End If
        End If
    End Sub

End Class
