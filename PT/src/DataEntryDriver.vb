' Handles events for data entry screens: tab buttons and hyperlink labels switch the visible page,
' and a programmers mode can re-enable controls and report tab order. Each page switch finds the
' panels that sit beside the clicked control, shows the one named "BF_MASTER" plus the control's
' Tag and hides the rest. It then asks GetDEClass for the page owner's object, moves the floaters,
' records the new page number and focuses a registered control. Members are late-bound, so calls
' on sender and on untyped locals resolve at run time.
Imports Common.CommonSpace

Partial Public Class DataEntryDriver

#Region "DataEntry Methods"
    ''' <summary>
    ''' Untyped control that ProgrammersMode_RetainFocus puts focus back on; that method clears it
    ''' after one use.
    ''' </summary>
    Private InFocus

    ''' <summary>
    ''' Unlike TABBUTTON_changepage, this picks the InitialFocus control rather than
    ''' InitialFocusPage, and it never calls pagechanged.
    ''' </summary>
    Private Sub HyperLink_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.ForeColor = Color.Red
        Dim tb
        ' A label inside a TabButton stands for the button, so its Tag and parent chain are used;
        ' a bare label supplies its own.
        If TypeOf sender.parent Is ControlLibrary.TabButton Then
            tb = sender.parent
        Else
            tb = CType(sender, Label)
        End If
        Dim al As New ArrayList

        For Each ctrl In tb.Parent.Parent.Parent.Controls
            If ctrl.GetType.ToString.ToUpper = "System.Windows.Forms.Panel".ToUpper Then
                ' For example, Tag "3" shows "BF_MASTER3" and hides "BF_MASTER1", while
                ' "BF_MASTERPL" is left as it is.
                If ctrl.Name.ToUpper = "BF_MASTER" & tb.Tag Then
                    ctrl.Visible = True
                    Dim DEC = GetDEClass(tb)
                    DEC.PageChanging()
                    For Each DER As DataEntryScreenInformation In DECollection
                        If DER.TaxSlipClass Is DEC Then
                            ' This runs before pagenumber is overwritten, because
                            ' MoveAllFloatersUp needs the old page as well as the new one.
                            DER.DataEntryScreen.MoveAllFloatersUp(DEC.pagenumber, tb.Tag)
                        End If
                    Next
                    DEC.pagenumber = CInt(tb.Tag)
                    For Each cr As ControlInfoElement In DEC.registeredcontrollist
                        If cr.PageNumber = CInt(tb.Tag) And cr.InitialFocus Then
                            cr.Control.focus()
                            ' Not every focusable control has SelectionLength, so a failing
                            ' late-bound set is ignored.
                            Try
                                cr.Control.SelectionLength = 0
                            Catch ex As Exception

                            End Try

                            Exit For
                        End If
                    Next
                Else
                    If ctrl.Name.ToUpper <> "BF_MASTERPL" Then
                        al.Add(ctrl)
                    End If
                End If
            End If

        Next
        ' The other panels are hidden only after the whole loop, once the target panel has been
        ' shown.
        For Each ctrl In al
            ctrl.visible = False
        Next
    End Sub

    Private Sub TABBUTTON_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sender.forecolor = Color.Blue
    End Sub

    Private Sub TABBUTTON_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sender.forecolor = Color.Black
    End Sub

    Private Sub TABBUTTON_changepage(ByVal sender As System.Object, ByVal e As System.EventArgs, ByVal focusMode As String)
        Dim tb
        If TypeOf sender.parent Is ControlLibrary.TabButton Then
            tb = sender.parent
        Else
            tb = CType(sender, Label)
        End If
        Dim al As New ArrayList

        For Each ctrl In tb.Parent.Parent.Parent.Controls
            If ctrl.GetType.ToString.ToUpper = "System.Windows.Forms.Panel".ToUpper Then
                If ctrl.Name.ToUpper = "BF_MASTER" & tb.Tag Then
                    ctrl.Visible = True
                    Dim DEC = GetDEClass(tb)
                    DEC.PageChanging()
                    For Each DER As DataEntryScreenInformation In DECollection
                        If DER.TaxSlipClass Is DEC Then
                            DER.DataEntryScreen.MoveAllFloatersUp(DEC.pagenumber, tb.Tag)
                        End If
                    Next
                    DEC.pagenumber = CInt(tb.Tag)
                    ' "PAGE" focuses the control flagged InitialFocusPage; any other mode focuses
                    ' the TabButton registered on the new page.
                    If focusMode = "PAGE" Then
                        For Each cr As ControlInfoElement In DEC.registeredcontrollist
                            If cr.PageNumber = CInt(tb.Tag) And cr.InitialFocusPage Then
                                cr.Control.focus()
                                Try
                                    cr.Control.SelectionLength = 0
                                Catch ex As Exception

                                End Try

                                Exit For
                            End If
                        Next
                    Else
                        For Each cr As ControlInfoElement In DEC.registeredcontrollist
                            ' pagenumber was just set from the Tag, so the two page tests agree.
                            If TypeOf cr.Control Is ControlLibrary.TabButton AndAlso (cr.PageNumber = DEC.pagenumber And cr.PageNumber = tb.tag) Then
                                cr.Control.focus()
                                ' Leaves the search at the first match and still reaches
                                ' pagechanged, which runs in both focus modes.
                                GoTo exitloop
                            End If
                        Next
                    End If
exitloop:
                    DEC.pagechanged()
                Else
                    If ctrl.Name.ToUpper <> "BF_MASTERPL" Then
                        al.Add(ctrl)
                    End If
                End If
            End If

        Next
        For Each ctrl In al
            ctrl.visible = False
        Next
    End Sub

    Private Sub TABBUTTON_gotfocus(ByVal sender As System.Object, ByVal pagenumber As Integer)
        Dim ds As DataEntryScreen = GetDEScreen(sender)
        ' The key is built from the page number, so page 2 gives "TAB2".
        ds.GoToPage(pagenumber, "TAB" & pagenumber)
    End Sub

    Private Sub TABBUTTON_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TABBUTTON_changepage(sender, e, "PAGE")
    End Sub

    Private Sub TABBUTTON_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        TABBUTTON_changepage(sender, e, "PAGE")
    End Sub

    Private Sub ProgrammersMode_UnclickRadioButton(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ProgrammersMode_UnclickCheckbox(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only reacts in programmers mode, and does nothing when no data entry object is found for
        ' the sender.
        Dim deClass = GetDEClass(sender)
        If deClass Is Nothing Then Return
        If Not deClass.ProgrammersMode Then Return
        System.Threading.Thread.Sleep(100)
        Dim cb As ControlLibrary.DynamicCheckBox = CType(sender, ControlLibrary.DynamicCheckBox)
        ' Inverts the box's current Checked state, which undoes the toggle the click just made,
        ' after a 100 ms pause.
        cb.Checked = Not cb.Checked
        ProgrammersModeEnableAllControls(deClass)
    End Sub

    Private Sub ProgrammersModeEnableAllControls(ByVal deClass)
        If deClass Is Nothing Then Return
        If Not deClass.ProgrammersMode Then Return
        For Each cie As Common.CommonSpace.ControlInfoElement In deClass.RegisteredControlList
            ' Enables every disabled control registered with the object, on every page.
            If Not cie.Control.Enabled Then cie.Control.Enabled = True
        Next
    End Sub

    Private Sub ProgrammersMode_RetainFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim deClass = GetDEClass(sender)
        If deClass Is Nothing Then Return
        If Not deClass.ProgrammersMode Then Return
        If InFocus IsNot Nothing Then
            InFocus.focus()
            InFocus = Nothing
        End If
    End Sub

    Private Sub ProgrammersMode_TabMessage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim deClass = GetDEClass(sender)
        If deClass Is Nothing Then Return
        If Not deClass.ProgrammersMode Then Return
        ' Shows the sender's TabIndex next to NextTabCounter, the next tab index to be assigned.
        Common.RemoteClass.ShowStatusMessage("Currently: " & sender.tabindex & "; Next to be assigned: " & deClass.NextTabCounter)
    End Sub
#End Region

End Class
