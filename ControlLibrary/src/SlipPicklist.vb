''' <summary>
''' A slip picker hosted on Panel1. ListBox1 holds the full list of SlipList items, and ListBox2
''' takes its place while the filter box has text, showing only the matching items. Selecting an
''' item in either list raises SlipSelectedEvent with its slipid, and Button1 raises
''' CloseRequestedEvent, so the host reacts to both. Every panel resize re-runs the width layout,
''' and Load shifts controls up on short screens. Typing into a focused list builds a navigation
''' string that selects the first matching name and is echoed in lblSearching. SortListControl uses
''' the nested SortListArray comparer.
''' </summary>
Public Class SlipPicklist

    Public Event CloseRequestedEvent(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SlipSelectedEvent(ByVal slipId As Double)

    Private m_DEClass As Object
    ''' <summary>
    ''' Held late-bound; the selection handler calls CheckPotentialCancelAdd on it.
    ''' </summary>
    Public Property DEObject() As Object
        Get
            Return m_DEClass
        End Get
        Set(ByVal value As Object)
            m_DEClass = value
        End Set
    End Property

    Public ReadOnly Property MainPanel() As System.Windows.Forms.Panel
        Get
            Return Me.Panel1
        End Get
    End Property

    Public ReadOnly Property ListBox() As System.Windows.Forms.ListBox
        Get
            Return Me.ListBox1
        End Get
    End Property

    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        RefreshMe()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Both arguments are Nothing, so handlers only learn that closing was asked for.
        RaiseEvent CloseRequestedEvent(Nothing, Nothing)


    End Sub

    ''' <summary>
    ''' Widths follow the panel with a 5-pixel margin on each side. For example, a 300-wide panel
    ''' with a 40-wide clear button gives lists 290 wide at left 5 and a filter box 250 wide, and
    ''' the button sits at left 255 so it abuts the box. Button1 is pinned to the top-right corner,
    ''' 2 pixels in.
    ''' </summary>
    Public Sub RefreshMe()
        Me.SuspendLayout()

        ListBox1.Width = Me.Panel1.Width - 10
        ListBox1.Left = 5
        ListBox2.Width = Me.Panel1.Width - 10
        ListBox2.Left = 5

        TxtFilterString.Width = Me.Panel1.Width - 10 - Me.cmdClearFilter.Width
        TxtFilterString.Left = 5
        cmdClearFilter.Left = Me.Panel1.Width - 5 - Me.cmdClearFilter.Width

        Button1.Top = 0
        Button1.Left = Me.Panel1.Width - 2 - Me.Button1.Width

        Me.ResumeLayout()
    End Sub

    Private Sub ListBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.MouseEnter
    End Sub

    ''' <summary>
    ''' Both lists share this handler, so sender is used late-bound. A cleared selection raises
    ''' nothing. Items must expose slipid.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged, ListBox2.SelectedIndexChanged

        If sender.SelectedItem Is Nothing Then Return
        ' DEObject must be set before any selection can happen, or this late-bound call throws.
        If DEObject.CheckPotentialCancelAdd Then
        End If
        RaiseEvent SlipSelectedEvent(sender.SelectedItem.slipid)

    End Sub

    ''' <summary>
    ''' Copies the items out, sorts them with SortListArray, then refills the list. Each item's
    ''' Counter is stamped with its sorted position minus one when useID is set (-1, 0, 1, ...),
    ''' otherwise with 0. Every item must be a SlipList, or the CType cast throws.
    ''' </summary>
    Public Sub SortListControl(ByRef sourceList As System.Windows.Forms.ListBox, ByVal ascending As Boolean, ByVal useID As Boolean)
        Dim tempSitename As Common.Globals3.SlipList
        Dim temp As New ArrayList
        Dim i As Integer
        For i = 0 To sourceList.Items.Count - 1
            temp.Add(sourceList.Items(i))
        Next

        'sort the arraylist
        Dim arrayComparer = New SortListArray(ascending)
        temp.Sort(arrayComparer)

        'put the sorted list back in the listbox
        sourceList.Items.Clear()
        Dim t As Object
        For i = 0 To temp.Count - 1
            t = temp.Item(i)
            tempSitename = CType(t, Common.Globals3.SlipList)
            If useID Then
                tempSitename.Counter = i - 1 ' -1 is added as the blank btl is inserted at position zero
            Else
                tempSitename.Counter = 0 '0 = sort alphabetically
            End If
            sourceList.Items.Add(tempSitename)
        Next

    End Sub

    ''' <summary>
    ''' Draws ListBox1 only, which Load switches to owner-draw; ListBox2 keeps default drawing. A
    ''' selected row is blue while ListBox1 is the active control and light gray otherwise. Any
    ''' error is printed to debug output, and execution resumes at the next statement, so later
    ''' drawing steps still run.
    ''' </summary>
    Private Sub lstSitename_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem

        On Error GoTo Err_Renamed

        ' Index -1 arrives when there is no item to draw, for example in an empty list.
        If e.Index = -1 Then Exit Sub

        e.DrawBackground()

        Dim backcolor As Color = Color.White
        Dim forecolor As Color = Color.Black
        Dim textBrush As Brush
        Dim theText As String


        Dim theFont As Font = Me.Font
        If Me.ActiveControl Is ListBox1 Then
        Else
        End If

        If Me.ActiveControl Is ListBox1 Then
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then 'selected
                backcolor = Color.Blue
                forecolor = Color.White
            End If
        Else
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then 'selected
                backcolor = Color.LightGray
                forecolor = Color.White
            End If
        End If

        Dim backgroundBrush As Brush
        backgroundBrush = New SolidBrush(backcolor)            'draws the background
        e.Graphics.FillRectangle(backgroundBrush, e.Bounds)
        backgroundBrush.Dispose()

        textBrush = New SolidBrush(forecolor)                   'draws the  text
        ' Uses the item's ToString, the same text the filter and the comparer work on.
        e.Graphics.DrawString(ListBox1.Items(e.Index).ToString, theFont, textBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        textBrush.Dispose()

        e.DrawFocusRectangle()

        Exit Sub
Err_Renamed:
        Debug.Print(Err.Description)
        Resume Next

    End Sub

    Private Sub SlipPicklist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Owner-draw is what makes lstSitename_DrawItem fire.
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Dim heightreduction As Integer
        ' On a 768-pixel-high screen the reduction is 32, so ListBox1 loses 32 pixels of height
        ' and Label2, the filter box and the clear button move up 32 to stay below it. At 800
        ' pixels or more, nothing changes.
        If Screen.PrimaryScreen.Bounds.Height < 800 Then
            heightreduction = 800 - Screen.PrimaryScreen.Bounds.Height
        Else
            heightreduction = 0
        End If
        Me.ListBox1.Height = Me.ListBox1.Height - heightreduction
        Me.Label2.Top = Me.Label2.Top - heightreduction
        Me.TxtFilterString.Top = Me.TxtFilterString.Top - heightreduction
        Me.cmdClearFilter.Top = Me.cmdClearFilter.Top - heightreduction

    End Sub


    'Below is a navigation string function to allow users to navigate the lists using a keyboard (same as defect codes etc)

    Private Navigationstring As String = ""

    ''' <summary>
    ''' Shows the typed text between markers, for example "&gt;AB&lt;", and blanks the label when
    ''' the string is empty.
    ''' </summary>
    Private Sub ShowSearchString()
        If Navigationstring <> "" Then
            Me.lblSearching.Text = ">" & Navigationstring & "<"
        Else
            Me.lblSearching.Text = ""
        End If
    End Sub


    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click, ListBox2.Click
        Navigationstring = ""
        ShowSearchString()
    End Sub

    Private Sub ListBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Enter, ListBox2.Enter
        Navigationstring = ""
        ShowSearchString()
    End Sub

    Private Sub ListBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.LostFocus, ListBox1.Leave, ListBox2.LostFocus, ListBox2.Leave
        Navigationstring = ""
        ShowSearchString()
    End Sub

    ''' <summary>
    ''' Backspace drops the last character and does nothing on an empty string. Enter leaves the
    ''' string unchanged, space clears it, and underscore appends a space so names containing spaces
    ''' can be reached. Any other key is appended. The key is upper-cased only for these checks;
    ''' matching upper-cases both sides.
    ''' </summary>
    Private Sub ListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListBox1.KeyPress, ListBox2.KeyPress
        If e IsNot Nothing Then ' This occured when we define a keydown
            Dim s As String = e.KeyChar.ToString.ToUpper        ' Has not been made case sensitive

            Dim bln As Char
            If s = Microsoft.VisualBasic.vbBack Then
                If Navigationstring.Length > 0 Then
                    Navigationstring = Navigationstring.Substring(0, Navigationstring.Length - 1)
                End If
            ElseIf s = Microsoft.VisualBasic.vbCr Then
            ElseIf s = " " Then
                Navigationstring = ""
            ElseIf s = "_" Then
                Navigationstring &= " "
            Else
                bln = e.KeyChar
                Navigationstring &= e.KeyChar
            End If

            Dim found As Boolean = False

            If Navigationstring <> "" Then
                ' Takes the first item in list order. Typing B then R selects the first name
                ' starting with "BR", and setting SelectedItem raises SlipSelectedEvent through
                ' the selection handler. Every item must be a SlipList.
                For Each li As Common.Globals3.SlipList In sender.Items
                    If li.Name.ToUpper.StartsWith(Navigationstring.ToUpper) Then
                        sender.SelectedItem = li
                        Debug.Print(li.Name.ToUpper & " " & Navigationstring.ToUpper)
                        found = True
                        Exit For
                    End If
                Next li
            End If


            ' Marking the key handled keeps the ListBox's own key handling from also acting on it;
            ' only space passes through.
            If e.KeyChar = " "c Then
            Else
                e.Handled = True
            End If
        End If
        ShowSearchString()
    End Sub

    ''' <summary>
    ''' Arrow, paging, Home, End, Escape and function keys move or leave the list by other means, so
    ''' the typed text is dropped.
    ''' </summary>
    Private Sub ListBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyUp, ListBox2.KeyUp
        If e Is Nothing Then Return
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Escape
                Navigationstring = ""
            Case Keys.F1 To Keys.F24
                Navigationstring = ""
        End Select
        ShowSearchString()
    End Sub

    Private Sub TxtFilterString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFilterString.TextChanged
        ' ListBox2 is laid exactly over ListBox1 and shown in its place. An empty filter brings
        ' ListBox1 back.
        If TxtFilterString.Text <> "" Then
            ListBox2.Width = ListBox1.Width
            ListBox2.Height = ListBox1.Height
            ListBox2.Location = ListBox1.Location
            ListBox2.Items.Clear()
            ListBox2.Items.AddRange(ListBox1.Items)
            ListBox2.Visible = True
            ListBox1.Visible = False
        Else
            ListBox2.Visible = False
            ListBox1.Visible = True
        End If

        Dim filterString As String = TxtFilterString.Text.ToUpper

        '' remove any invalid filename characters from string
        Dim InvalidChars As String = "`~!@#$%^&*()_+-=[]{},./<>?\|'"" ?"
        ' The same characters, space included, are stripped from the filter and from each item, so
        ' punctuation neither blocks nor creates a match. For example, "a-1" becomes "A1", which
        ' matches the item "X A-1" because that item is reduced to "XA1".
        If filterString <> "" Then
            For Each c As Char In InvalidChars
                filterString = filterString.Replace(c, "")
            Next
        End If


        ' With an empty filter, Contains("") is true, so the hidden ListBox2 ends up holding every
        ' item.
        ListBox2.Items.Clear()
        For Each sg As Common.Globals3.SlipList In ListBox1.Items
            Dim itemName As String = sg.ToString.ToUpper
            '' remove any invalid filename characters from string
            For Each c As Char In InvalidChars
                itemName = itemName.Replace(c, "")
            Next
            If itemName.Contains(filterString) Then
                ListBox2.Items.Add(sg)
            End If
        Next

    End Sub

    Private Sub cmdClearFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFilter.Click
        Me.TxtFilterString.Text = ""
        ' The explicit call makes both lists reset even when the box was already empty.
        TxtFilterString_TextChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Compares display text case-insensitively and breaks ties by slipid compared as text, so "10"
    ''' sorts before "9". Descending order swaps the arguments in both comparisons. The
    ''' parameterless constructor keeps ascending order. Both objects must expose slipid late-bound.
    ''' </summary>
    Public Class SortListArray : Implements IComparer

        Dim _Ascending As Boolean = True

        Public Sub New()

        End Sub

        Public Sub New(ByVal Ascending As Boolean)
            Me._Ascending = Ascending
        End Sub

        Public Function Compare(ByVal x As Object, _
        ByVal y As Object) As Integer Implements IComparer.Compare

            Dim intResult As Integer
            If _Ascending Then
                intResult = New CaseInsensitiveComparer().Compare(x.ToString, y.ToString)
                If intResult = 0 Then intResult = New CaseInsensitiveComparer().Compare(x.slipid.ToString, y.slipid.ToString)
                Return intResult
            Else
                intResult = New CaseInsensitiveComparer().Compare(y.ToString, x.ToString)
                If intResult = 0 Then intResult = New CaseInsensitiveComparer().Compare(y.slipid.ToString, x.slipid.ToString)
                Return intResult
            End If
        End Function

    End Class

End Class
