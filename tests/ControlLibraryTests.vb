' Builds DataEntryPanel controls over a ScreenHost object and drives their DynamicTextBox
' controls. Line makes one DataEntryLine bound to a host field, BuildPanel adds the lines and
' calls ShowLines, and Boxes reads the created boxes back in screen order. Each test then sets box
' text, fires lost focus or WM_CHAR through reflection, and checks the box's text, colour or child
' icon against the host's properties and its Recalculated list.
Imports System.Reflection
Imports ControlLibrary
Imports Common
Imports Xunit

' The data-entry boxes under Xvfb. ScreenHost stands in for the slip class a screen is built on:
' the late-bound members the panel and its boxes call, and three bound fields.
Public Class ControlLibraryTests

    ''' <summary>
    ''' Recalculated records each field name passed to EnteringDoCalculationsOnThisDataEntryForm.
    ''' After a money box loses focus it holds "Amount", which shows the box asked the host to
    ''' recalculate for that field.
    ''' </summary>
    Public Class ScreenHost
        Public Property Amount As Decimal
        Public Property BirthDate As Date
        Public Property SIN As String
        Public Property Count As Integer
        ''' <summary>
        ''' The panel appends entries here; the three-line test counts those whose Control is a
        ''' DynamicTextBox and expects one per line.
        ''' </summary>
        Public registeredcontrollist As New ArrayList
        Public registeredcontrollist2 As New ArrayList
        Public helpernote As Object
        Public PagesRefreshDisplayed As New ArrayList
        Public Recalculated As New List(Of String)
        Public Sub EnteringDoCalculationsOnThisDataEntryForm(ByVal field As String)
            Recalculated.Add(field)
        End Sub
        Public Sub DynamicTextBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Public Function CheckPotentialCancelAdd() As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' The line's properties get fixed values, so only band, field and box type vary between tests;
    ''' the band also becomes the BoxNumber text, so band 2 gives "2".
    ''' </summary>
    Private Shared Function Line(ByVal band As Integer, ByVal host As ScreenHost, ByVal field As String, ByVal type As Globals.BoxType) As DataEntryLine
        Dim l As New DataEntryLine(band)
        l.ElementCode = "A"
        l.TitleLabel = field : l.BoxNumber = CStr(band) : l.Tooltip = "" : l.HelperNote = ""
        l.SelectionListName = "" : l.SelectionListErrorMessage = "" : l.LookupDataField = ""
        l.DataObject = host : l.DataField = field : l.DynTextBoxType = type : l.Data = ""
        l.L1 = 5 : l.L2 = 200 : l.L3 = 250 : l.DynamicBoxWidth = 100 : l.MaxLength = 20 : l.Tabstop = True
        Return l
    End Function

    ''' <summary>
    ''' Lines are added in the order given, and ShowLines runs once after the last one; tests read
    ''' boxes only after that call.
    ''' </summary>
    Private Shared Function BuildPanel(ByVal host As ScreenHost, ByVal ParamArray lines() As DataEntryLine) As DataEntryPanel
        Dim panel As New DataEntryPanel
        panel.Width = 600 : panel.Height = 200
        panel.BandHeight = 25
        panel.FormLine = host
        For Each l In lines
            panel.AddLine(l)
        Next
        panel.ShowLines()
        Return panel
    End Function

    Private Shared Function Boxes(ByVal panel As DataEntryPanel) As List(Of DynamicTextBox)
        ' Sorting by Top makes index 0 the first band, whatever order the panel added its controls
        ' in.
        Return panel.Controls.OfType(Of DynamicTextBox).OrderBy(Function(b) b.Top).ToList
    End Function

    ' Focus leaving the box, as when the user tabs on.
    Private Shared Sub LeaveBox(ByVal box As Control)
        ' OnLostFocus is protected, so it is invoked by reflection; this runs the box's leave
        ' handling without needing real window focus.
        GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub PanelWithThreeLinesShowsThreeBoxes()
        Dim host As New ScreenHost
        Dim panel = BuildPanel(host, Line(1, host, "Amount", Globals.BoxType.moneyEntryBox), Line(2, host, "BirthDate", Globals.BoxType.ctdate), Line(3, host, "SIN", Globals.BoxType.sin))
        Dim b = Boxes(panel)
        Assert.Equal(3, b.Count)
        Assert.Equal({"Amount", "BirthDate", "SIN"}, b.Select(Function(x) x.DataField).ToArray)
        Assert.True(b(0).Top < b(1).Top AndAlso b(1).Top < b(2).Top)
        Assert.Equal(3, host.registeredcontrollist.Cast(Of Object).Count(Function(e) TypeOf e.Control Is DynamicTextBox))
    End Sub

    <Fact>
    Public Sub MoneyBoxFormatsStoresAndRaisesChange()
        Dim host As New ScreenHost
        Dim box = Boxes(BuildPanel(host, Line(1, host, "Amount", Globals.BoxType.moneyEntryBox)))(0)
        Assert.Equal(HorizontalAlignment.Right, box.TextAlign)
        box.Text = "1234.5"
        ' "1234.5" is shown as "1,234.50", and host.Amount receives 1234.5.
        LeaveBox(box)
        Assert.Equal("1,234.50", box.Text)
        Assert.Equal(1234.5D, host.Amount)
        Assert.Equal({"Amount"}, host.Recalculated.ToArray)
    End Sub

    ' A money box as the screen metadata gives it (BoxType 2): keys arrive as the message loop hands
    ' them on (WM_CHAR), and the letter stays out.
    <Fact>
    Public Sub LetterKeyedIntoMoneyBoxIsRefused()
        Dim host As New ScreenHost
        Dim box = Boxes(BuildPanel(host, Line(1, host, "Amount", CType(2, Globals.BoxType))))(0)
        Dim wndProc = GetType(TextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each c As Char In "1a2"
            ' &H102 is WM_CHAR, and wParam carries the character code, so '1' is sent as 49. The
            ' "1a2" input leaves "12", and the host already holds 12 with no lost focus.
            wndProc.Invoke(box, {Message.Create(box.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
        Assert.Equal("12", box.Text)
        Assert.Equal(12D, host.Amount)
    End Sub

    <Fact>
    Public Sub DateBoxStoresDateAndReplacesBadEntry()
        Dim host As New ScreenHost
        Dim box = Boxes(BuildPanel(host, Line(1, host, "BirthDate", Globals.BoxType.ctdate)))(0)
        box.Text = "2024-03-15"
        LeaveBox(box)
        Assert.Equal(New Date(2024, 3, 15), host.BirthDate)
        box.Text = "not a date"
        ' Text that is not a date stores 1900-01-01 in the host.
        LeaveBox(box)
        Assert.Equal(New Date(1900, 1, 1), host.BirthDate)
    End Sub

    <Fact>
    Public Sub BadSinIsRedAndErrorStateShowsIcon()
        Dim host As New ScreenHost
        Dim box = Boxes(BuildPanel(host, Line(1, host, "SIN", Globals.BoxType.sin)))(0)
        ' The nine digits "123456789" fail the SIN check, so the box turns red.
        box.Text = "123456789"
        LeaveBox(box)
        Assert.Equal(Color.Red, box.ForeColor)
        ' ErrorState "R" adds a PictureBox child with an image, and "" removes it.
        box.ErrorState = "R"
        Dim icon = box.Controls.OfType(Of PictureBox).Single
        Assert.NotNull(icon.Image)
        box.ErrorState = ""
        Assert.Empty(box.Controls.OfType(Of PictureBox))
    End Sub

    <Fact>
    Public Sub PicklistSortsSlipsAndRaisesSelection()
        Dim pick As New SlipPicklist
        pick.DEObject = New ScreenHost
        ' The number is the id that SlipSelectedEvent raises: after sorting, index 1 is Smith, so
        ' the event gives 7.
        pick.ListBox.Items.Add(New Globals3.SlipList("Smith", 7))
        pick.ListBox.Items.Add(New Globals3.SlipList("Jones", 3))
        pick.SortListControl(pick.ListBox, True, False)
        Assert.Equal("Jones", pick.ListBox.Items(0).ToString)
        Dim selected As Double = -1
        AddHandler pick.SlipSelectedEvent, Sub(id) selected = id
        pick.ListBox.SelectedIndex = 1
        Assert.Equal(7.0, selected)
    End Sub

    <Fact>
    Public Sub IntegerBoxKeepsItsValueWhenTheNumberIsTooLarge()
        Dim host As New ScreenHost
        Dim box = Boxes(BuildPanel(host, Line(1, host, "Count", Globals.BoxType.integerEntryBox)))(0)
        box.Text = "12"
        ' 3,000,000,000 is above Integer.MaxValue (2,147,483,647), so Count keeps the 12 from the
        ' previous text.
        box.Text = "3000000000"
        Assert.Equal(12, host.Count)
    End Sub

End Class
