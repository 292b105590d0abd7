' Shows a dockable list of companies read from the Company table, sorted by Name1, so the user can
' pick one to become the current company. Load fills ListBox1, the master list, with
' CompanyDefinition items. ListBox2 is a filtered copy that takes its place whenever the filter
' box has text. Choosing by button, double-click or Enter raises ForceChangetoCurrentCompanyEvent
' with the company number, then a one-shot timer moves the cursor and focus into the parent
' window, so SetParent must have been called first. The key, click and focus handlers share a
' type-ahead search string.
Imports Common
Imports DT
Public Class CompanyPickList
    ''' <summary>
    ''' Type-ahead text built from key presses in either list; it is reset by clicks, focus changes
    ''' and navigation keys, and is displayed through ShowSearchString.
    ''' </summary>
    Dim Navigationstring As String = ""


    ''' <summary>
    ''' Carries only the chosen company's number; the listener does the actual company change.
    ''' </summary>
    Public Event ForceChangetoCurrentCompanyEvent(ByVal companyNumber As String)
    ''' <summary>
    ''' Set by SetParent and read without a check in Timer1_Tick, so it must be assigned before any
    ''' selection starts the timer.
    ''' </summary>
    Private MdiParentX As MDIParent

    Private Sub CompanyPickList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub CompanyPickList_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        SyncMe("1")
    End Sub

    Private Sub CompanyPickList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Globals.SetContextHelp(Me, HelpProvider1, "")
        ResizeMe()
        DataAccessInterface.CreateTaxslipConnection(DataAccessInterface.DefaultTaxSlipConnectionType)
        DataAccessInterface.OpenTaxslipConnection()
        Dim DatasetCommand As String
        Dim CompanyListing As New DataSet

        DatasetCommand = ""
        DatasetCommand = "CompanyTag "
        ' In Lite mode the query adds Top 5, so only the first five companies by name are listed.
        If Globals.IsLite Then
            DataAccessInterface.DTMain.CreateDataSet(CompanyListing, "Company", "Select Top " & 5 & " Name1,CompanyNumber," & DatasetCommand & " From Company Order By Name1", Globals.ConnectionAction.None)
        Else
            DataAccessInterface.DTMain.CreateDataSet(CompanyListing, "Company", "Select Name1,CompanyNumber," & DatasetCommand & " From Company Order By Name1", Globals.ConnectionAction.None)
        End If
        For counter = 0 To CompanyListing.Tables(0).Rows.Count - 1
            ListBox1.Items.Add(New MDIParent.CompanyDefinition(CompanyListing.Tables(0).Rows(counter).Item("Name1"), CompanyListing.Tables(0).Rows(counter).Item("CompanyNumber"), CompanyListing.Tables(0).Rows(counter).Item("CompanyTag")))

        Next
        ' Pulls the lower controls up on short screens, e.g. a 768-pixel-high screen gives 32, so
        ' the list loses 32 pixels of height and every control below it moves up 32; at 800 or
        ' more nothing changes.
        Dim resizeTween As Integer
        If Screen.PrimaryScreen.Bounds.Height < 800 Then
            resizeTween = 800 - Screen.PrimaryScreen.Bounds.Height
        Else
            resizeTween = 0
        End If
        With ListBox1
            .Height -= resizeTween
        End With
        With BtnSelect
            .Top -= resizeTween
        End With
        With btnClose
            .Top -= resizeTween
        End With
        With lblSearching
            .Top -= resizeTween
        End With
        With HideList
            .Top -= resizeTween
        End With
        With Label1
            .Top -= resizeTween
        End With
        With TxtFilterString
            .Top -= resizeTween
        End With
        With cmdClearFilter
            .Top -= resizeTween
        End With
        ' Highlights the current company once the list is filled.
        SyncMe("1")
    End Sub

    ''' <summary>
    ''' Mode "U" replaces or adds an entry and selects it, mode "D" removes the first entry with the
    ''' given number, and any other mode only refreshes the filtered list. Matching is by
    ''' CompanyNumber, and only the first match is touched.
    ''' </summary>
    Public Sub MaintainCompanyList(ByVal mode As String, ByVal companyNumber As String, ByVal companyName As String, ByVal companyTag As String)
        Dim counter As Integer
        Dim found As Boolean
        Dim comp As MDIParent.CompanyDefinition
        Select Case mode
            Case "U"
                found = False
                ' The entry is removed and re-added rather than edited, so the sorted list places
                ' a renamed company correctly. An unknown number is added as new. Only ListBox1 is
                ' edited here; a visible filtered list is rebuilt from it afterwards.
                For ctr = 0 To ListBox1.Items.Count - 1
                    If ListBox1.Items(ctr).CompanyNumber = companyNumber Then
                        ListBox1.Items.RemoveAt(ctr)
                        comp = New MDIParent.CompanyDefinition(companyName, companyNumber, companyTag)
                        ListBox1.Items.Add(comp)
                        ListBox1.SelectedItem = comp
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    comp = New MDIParent.CompanyDefinition(companyName, companyNumber, companyTag)
                    ListBox1.Items.Add(comp)
                    ListBox1.SelectedItem = comp
                End If
            ' A number not in the list leaves it unchanged.
            Case "D"
                For counter = 0 To ListBox1.Items.Count - 1
                    If ListBox1.Items(counter).CompanyNumber = companyNumber Then
                        ListBox1.Items.RemoveAt(counter)
                        Exit For
                    End If
                Next
            Case Else
        End Select
        ' Re-runs the filter so a visible ListBox2 picks up the added, renamed or removed company.
        If ListBox2.Visible Then TxtFilterString_TextChanged(TxtFilterString, EventArgs.Empty)

    End Sub


    ''' <summary>
    ''' Modes "1" and "S" select the entry whose number equals Globals.CurrentCompanyNumber. If no
    ''' entry matches, the existing selection stays, and other modes do nothing.
    ''' </summary>
    Public Sub SyncMe(ByVal mode As String)
        Dim comptemp As MDIParent.CompanyDefinition
        Select Case mode
            Case "1", "S"
                'Done already before due to default state, but repeated here to avoid error 
                ' if current company is closed
                For counter = 0 To ListBox1.Items.Count - 1
                    comptemp = CType(ListBox1.Items(counter), MDIParent.CompanyDefinition)
                    If comptemp.CompanyNumber = Globals.CurrentCompanyNumber Then
                        ListBox1.SelectedIndex = counter
                        Exit For
                    End If
                Next

            Case Else
        End Select

    End Sub
    Public Sub SetParent(ByVal frm As MDIParent)
        MdiParentX = frm
    End Sub

    Private Sub CompanyPickList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub

    ''' <summary>
    ''' Keeps 10-pixel side margins, e.g. a form 300 wide gives both lists a width of 280, the
    ''' filter box 280 minus the clear button's width, and the button sits 5 pixels right of the
    ''' box.
    ''' </summary>
    Private Sub ResizeMe()
        Me.SuspendLayout()
        ListBox1.Left = 10
        ListBox1.Width = Me.Width - 10 - 10
        TxtFilterString.Width = Me.Width - 10 - 10 - cmdClearFilter.Width
        ListBox2.Left = 10
        ListBox2.Width = Me.Width - 10 - 10
        cmdClearFilter.Left = TxtFilterString.Left + TxtFilterString.Width + 5
        Me.ResumeLayout()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        SyncMe("1")
        Me.Close()
    End Sub

    Private Sub CompanyPickList_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    End Sub

    ''' <summary>
    ''' Reads the selection from whichever list is visible. With nothing selected no event is
    ''' raised, but the timer still starts.
    ''' </summary>
    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, _
    ListBox1.DoubleClick, ListBox2.DoubleClick
        Dim selectedcompany As MDIParent.CompanyDefinition
        Dim selectedIndex As Integer
        If ListBox1.Visible Then
            selectedIndex = ListBox1.SelectedIndex
        Else
            selectedIndex = ListBox2.SelectedIndex
        End If
        If selectedIndex >= 0 Then
            If ListBox1.Visible Then
                selectedcompany = CType(ListBox1.Items.Item(selectedIndex), MDIParent.CompanyDefinition)
            Else
                selectedcompany = CType(ListBox2.Items.Item(selectedIndex), MDIParent.CompanyDefinition)
            End If
            RaiseEvent ForceChangetoCurrentCompanyEvent(selectedcompany.CompanyNumber)
        End If
        ' The 10 ms one-shot timer lets the cursor and focus move happen after this handler and
        ' the event's listeners have returned.
        Timer1.Interval = 10
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Re-selects the current company, then docks the panel left and switches it to auto-hide, with
    ''' layout suspended across both changes.
    ''' </summary>
    Private Sub HideList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideList.Click
        SyncMe("1")
        Me.SuspendLayout()
        Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.DockLeft
        Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.DockLeftAutoHide
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Disables itself at once so it runs a single time per selection. When the panel is not docked
    ''' left, it moves the cursor over the first data entry screen whose TaxSlipClass.tobedisplayed
    ''' is set and asks RemoteClass to give that form focus. If no screen qualifies, the cursor goes
    ''' near the parent's left edge and focus goes to the parent's CompanyList.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Dim Pointer As Point
        If Me.DockState <> WeifenLuo.WinFormsUI.Docking.DockState.DockLeft Then 'Thus after selecting something click goes to first DE field of highest priority
            For Each DataEntryScreen As DataEntryDriver.DataEntryScreenInformation In MdiParentX.DataEntryScreens.DECollection
                Dim de As DataEntryDriver.DataEntryScreenInformation = DataEntryScreen
                If de.TaxSlipClass.tobedisplayed Then 'pick up first one to be displayed
                    ' Offsets by this panel's width so the point lands past it, e.g. parent Left
                    ' 0, form Left 100 and panel width 250 give x = 370.
                    Pointer = New Point(MdiParentX.Left + de.DataEntryVBForm.Left + 20 + Me.Width, MdiParentX.Top + de.DataEntryVBForm.Top + 300)
                    Cursor.Position = Pointer
                    RemoteClass.OpenFormRequest(de.TaxSlipClass.tablename, OpenForms.ChangeFocus, -1)
                    Exit Sub
                End If
            Next
            Pointer = New Point(MdiParentX.Left + 60 + Me.Width, MdiParentX.Top + 300)
            Cursor.Position = Pointer
            MdiParentX.CompanyList.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shows the search text in brackets, e.g. "AB" appears as "&gt;AB&lt;", and clears the label
    ''' when it is empty.
    ''' </summary>
    Private Sub ShowSearchString()
        If Navigationstring <> "" Then
            lblSearching.Text = ">" & Navigationstring & "<"
        Else
            lblSearching.Text = ""
        End If

    End Sub
    Private Sub ListBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.Click, _
    ListBox2.Click
        Navigationstring = ""
        ShowSearchString()
    End Sub
    Private Sub ListBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Enter, _
    ListBox2.Enter
        Navigationstring = ""
        ShowSearchString()
    End Sub
    Private Sub ListBox1_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox1.Leave, ListBox1.LostFocus, _
    ListBox2.Leave, ListBox2.LostFocus
        Navigationstring = ""
        ShowSearchString()
    End Sub
    ''' <summary>
    ''' Backspace drops the last character, Enter is ignored and any other key is appended. The
    ''' first item in the sending list whose upper-cased name starts with the text is then selected.
    ''' When nothing matches, the selection stays where it was. Setting Handled stops the list's own
    ''' single-letter search from moving the selection too.
    ''' </summary>
    Private Sub ListBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ListBox1.KeyPress, _
    ListBox2.KeyPress
        Dim cmpd As MDIParent.CompanyDefinition
        If e IsNot Nothing Then
            Select Case e.KeyChar.ToString.ToUpper
                Case vbBack
                    If Navigationstring.Length > 0 Then
                        Navigationstring = Navigationstring.Substring(0, Navigationstring.Length - 1)
                    End If
                Case vbCr
                Case Else
                    Dim tempchar As Char
                    tempchar = e.KeyChar
                    Navigationstring += e.KeyChar
            End Select
            Dim found = False
            If Navigationstring <> "" Then
                ' Uses the list that raised the event, so the search works the same on the full
                ' and the filtered list.
                For Each Name As MDIParent.CompanyDefinition In sender.Items
                    cmpd = Name
                    If cmpd.CompanyName.ToString.ToUpper.StartsWith(Navigationstring.ToUpper) Then
                        sender.SelectedItem = cmpd
                        Debug.Print(cmpd.CompanyName.ToString.ToUpper & " " & Navigationstring.ToUpper)
                        found = True
                        Exit For
                    End If
                Next
            End If
            Dim tempkeychar As Char
            tempkeychar = e.KeyChar
            e.Handled = True
        End If
        ShowSearchString()
    End Sub
    ''' <summary>
    ''' Navigation keys, Escape and function keys reset the search text. Enter raises the change
    ''' event for the sender's selection and starts the timer, the same way BtnSelect does.
    ''' </summary>
    Private Sub ListBox1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ListBox1.KeyUp, ListBox2.KeyUp
        Dim selectedIndex As Integer
        Dim selectedcompany As MDIParent.CompanyDefinition
        If e IsNot Nothing Then
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Escape
                    Navigationstring = ""
                Case Keys.F1 To Keys.F24
                    Navigationstring = ""
            End Select
            ShowSearchString()
            If e.KeyCode = Keys.Enter Then
                selectedIndex = sender.SelectedIndex
                If selectedIndex >= 0 Then
                    selectedcompany = CType(sender.Items(selectedIndex), MDIParent.CompanyDefinition)
                    RaiseEvent ForceChangetoCurrentCompanyEvent(selectedcompany.CompanyNumber)
                End If
                Timer1.Interval = 10
                Timer1.Enabled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Non-empty filter text lays ListBox2 over ListBox1 with the same bounds, and clearing the
    ''' text shows ListBox1 again. The filter and each name are upper-cased and stripped of these
    ''' punctuation characters and spaces before a substring test. For example, "a.b" becomes "AB",
    ''' which matches "Tab Ltd" through "TABLTD". An empty filter is contained in every name, so the
    ''' hidden ListBox2 still receives all items.
    ''' </summary>
    Private Sub TxtFilterString_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilterString.TextChanged
        Dim selectedcompany As MDIParent.CompanyDefinition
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
        Dim str As String = TxtFilterString.Text.ToUpper
        ' Characters ignored on both sides of the match, including the space.
        Dim strRemove As String = "`~!@#$%^&*()_+-=[]{},./<>?\|'"" " + "?"
        Dim ch As Char
        Dim name As String
        If str <> "" Then
            For Each ch In strRemove
                str = str.Replace(ch, "")
            Next
        End If
        ListBox2.Items.Clear()
        For Each selectedcompany In ListBox1.Items
            name = selectedcompany.CompanyName.ToUpper
            For Each ch In strRemove
                name = name.Replace(ch, "")
            Next
            If name.Contains(str) Then
                ListBox2.Items.Add(selectedcompany)
            End If
        Next
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Clearing the text fires TextChanged, which hides ListBox2 and shows the full list.
    ''' </summary>
    Private Sub cmdClearFilter_Click(sender As Object, e As EventArgs) Handles cmdClearFilter.Click
        TxtFilterString.Text = ""
    End Sub

End Class
