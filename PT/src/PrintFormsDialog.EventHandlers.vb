' Event handlers for a docked print dialog that chooses companies, loads their slips into a
' checkable list, filters which slips are checked, and collects printer and per-recipient PDF
' options. Changing the company selection or the sort order calls
' SelectedCompaniesChangedEventHandler, which reloads the slip list for one company. The slip
' filter combo then drives cboSlipFilter_SelectedIndexChanged, which sets each item's check state.
' Clicking or typing in the slip list switches the filter to manual selection. The fields
' Navigationstring, ShiftClickAnchor, CreatingPDFs, IsLoading and JustPrint are shared state that
' these handlers read and reset.
Imports System.Data.SqlClient
Imports System.IO
Imports SYRIVO
Imports DT.DataAccessInterface
Imports Common
Imports Common.RemoteClass
Imports Common.Globals
Imports Common.Globals2

Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Type-ahead buffer for the slip list. KeyPress adds to it and trims it, and navigation keys,
    ''' clicks and focus changes clear it.
    ''' </summary>
    Dim Navigationstring As String = ""
    ''' <summary>
    ''' Index of the last slip picked without Shift, kept as the start of a Shift-click range.
    ''' </summary>
    Private ShiftClickAnchor As Integer
    ''' <summary>
    ''' While True, SelectedCompaniesChangedEventHandler returns at once, so the slip list is not
    ''' rebuilt during a run.
    ''' </summary>
    Private CreatingPDFs As Boolean
    ''' <summary>
    ''' While True, checking the separate-recipient-PDFs box does not pop up the tip.
    ''' </summary>
    Private IsLoading As Boolean
    ''' <summary>
    ''' Set only for the length of the btnCreate_Click call made from btnPrint_Click, then cleared.
    ''' </summary>
    Private JustPrint As Boolean
    ''' <summary>
    ''' Raised by the Close item of the tab context menu built in PrintFormsDialog_Load.
    ''' </summary>
    Public Event CloseMe As CloseMeEventHandler
    Public Event CloseAllButThis As CloseAllButThisEventHandler

    ''' <summary>
    ''' Opens Windows Explorer on the PDF output folder through the shell.
    ''' </summary>
    Private Sub btnGotoOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGotoOutputFolder.Click
        Dim MyProcess As New Process
        MyProcess.StartInfo.FileName = "Explorer.exe"
        MyProcess.StartInfo.Arguments = Globals.PDFOutputDir
        MyProcess.StartInfo.UseShellExecute = True
        MyProcess.Start()
    End Sub

    ''' <summary>
    ''' Printing reuses the create path with JustPrint raised, but only after checking that a
    ''' printer is selected and its text is not empty.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If Printer.SelectedItem Is Nothing Then
            ShowMessageBox(EF(1991, "Please select a printer and paper source.", "Veuillez sélectionner une imprimante et une source de papier."), "")
            Exit Sub
        End If
        If Printer.SelectedItem.ToString.Length = 0 Then
            ShowMessageBox(EF(1992, "Please select a printer and paper source.", "Veuillez sélectionner une imprimante et une source de papier."), "")
            Exit Sub
        End If
        ' JustPrint is cleared again right after the call, so later Create clicks run without it.
        JustPrint = True
        btnCreate_Click(Nothing, Nothing)
        JustPrint = False
    End Sub

    Private Sub btnRecipientPdfClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     btnRecipientPdfClose.Click
        ' Closing the panel saves each combo setting only when an item is selected, so an empty
        ' combo keeps its stored value. The prefix and suffix are always saved, even when empty.
        ctlGroupRecipientPdfs.Visible = False
        If RecipientPdfFilenameField.SelectedIndex >= 0 Then SaveUserIniSetting(ReportName & " Options", "RecipientPdfFilenameField", _
         RecipientPdfFilenameField.SelectedItem.ToString)
        If RecipientPdfAction.SelectedIndex >= 0 Then SaveUserIniSetting(ReportName & " Options", "RecipientPdfAction", _
         RecipientPdfAction.SelectedItem.ToString)
        SaveUserIniSetting(ReportName & " Options", "RecipientPdfPrefix", RecipientPdfPrefix.Text)
        SaveUserIniSetting(ReportName & " Options", "RecipientPdfSuffix", RecipientPdfSuffix.Text)
        If RecipientPdfPasswordField.SelectedIndex >= 0 Then SaveUserIniSetting(ReportName & " Options", "RecipientPdfPasswordField", _
         RecipientPdfPasswordField.SelectedItem.ToString)
        If RecipientPdfPasswordAction.SelectedIndex >= 0 Then SaveUserIniSetting(ReportName & " Options", "RecipientPdfPasswordAction", _
         RecipientPdfPasswordAction.SelectedItem.ToString)
        ' Preview and Print were disabled while the panel was open and are enabled again here.
        btnPreview.Enabled = True
        btnPrint.Enabled = True
    End Sub

    Private Sub btnRecipientPdfOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecipientPdfOptions.Click
        ' Centres the panel on the form. For example, a form 600 high and a panel 200 high give
        ' Top = 300 - 100 = 200.
        ctlGroupRecipientPdfs.Top = (Me.Height / 2) - (ctlGroupRecipientPdfs.Height / 2)
        ctlGroupRecipientPdfs.Left = (Me.Width / 2) - (ctlGroupRecipientPdfs.Width / 2)
        ctlGroupRecipientPdfs.Visible = True
        ' Preview and Print stay disabled until btnRecipientPdfClose_Click hides the panel again.
        btnPreview.Enabled = False
        btnPrint.Enabled = False
    End Sub

    Private Sub btnRefreshData_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnRefreshData.Click

        Me.Cursor = Cursors.WaitCursor
        ' Clears the current company number first, then reloads the slip list for the selected
        ' companies.
        CompanySelection1.CurrentCompanyNumberChanged("")
        SelectedCompaniesChangedEventHandler()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cboGroupReturns_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupReturns.SelectedIndexChanged
        ' Pause printing is enabled only when the grouping text equals TextCopyNumber, ignoring
        ' case.
        chkPausePrinting.Enabled = cboGroupReturns.Text.ToLower = TextCopyNumber.ToLower
        chkSeparatePDFs.Text = EF(1993, "Separate Pdf file for each ", "Fichier PDF distinct pour chaque ") & cboGroupReturns.Text.ToLower
        ConfigurePDFOptions()
    End Sub

    Private Sub cboOrderBy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSlipsOrderBy.SelectedIndexChanged
        ' Changing the order rebuilds the slip list, because SelectedCompaniesChangedEventHandler
        ' reads GetSlipOrder when it loads.
        Cursor.Current = Cursors.WaitCursor
        SelectedCompaniesChangedEventHandler()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cboSlipFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSlipFilter.SelectedIndexChanged
        ' For report names containing SUM in any case, the filter only turns the tag box on or off
        ' and does not touch slip check states.
        If ReportName.ToUpper.Contains("SUM") Then
            If cboSlipFilter.SelectedValue Is Nothing Then Exit Sub
            If FixSV(cboSlipFilter.SelectedValue) = eSlipFilterType.sfByTag Then
                txtSlipTag.Enabled = True
            Else
                txtSlipTag.Enabled = False
            End If
        Else
            ' Amended reports cannot use the all-active, text or status filters, so these are
            ' redirected to manual selection. Setting SelectedIndex raises this handler again
            ' whenever the index actually changes.
            If ReportFormat = "AMENDED" Then
                Select Case FixSV(cboSlipFilter.SelectedValue)
                    Case eSlipFilterType.sfAllActive, eSlipFilterType.sfByText, eSlipFilterType.sfByStatus
                        cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfBySelect)
                End Select
            End If
            ' The include-inactive option has no effect on a manual selection, so it is disabled
            ' for that filter.
            chkPrintInactive.Enabled = FixSV(cboSlipFilter.SelectedValue) <> eSlipFilterType.sfBySelect
            Cursor.Current = Cursors.WaitCursor
            Dim i As Integer
            Dim ctlSlipStatus As String
            Dim SingleCompanyOnly As Boolean
            Dim statusIndex As Integer
            Dim consentIndex As Integer
            Dim tagIndex As Integer
            lblSlipTag.Enabled = False
            txtSlipTag.Enabled = False
            ' Every automatic filter gives each slip a check state that follows the same rule: the
            ' slip must match the filter and must also be active unless inactive slips are
            ' included. For example, a matching slip with IsActive False ends up unchecked while
            ' chkPrintInactive is clear.
            Select Case FixSV(cboSlipFilter.SelectedValue)
                Case eSlipFilterType.sfAllActive
                    For i = 0 To ctlAllSlips.Items.Count - 1
                        If chkPrintInactive.Checked Or ctlAllSlips.Items.Item(i).IsActive Then
                            ctlAllSlips.SetItemChecked(i, True)
                        Else
                            ctlAllSlips.SetItemChecked(i, False)
                        End If
                    Next

                Case eSlipFilterType.sfByText, eSlipFilterType.sfByCopy, eSlipFilterType.sfByStatus
                    ' The copy, text and status filters all compare each slip's SlipStatus with
                    ' the one code from GetSelectedSlipStatusCode.
                    ctlSlipStatus = GetSelectedSlipStatusCode()
                    For statusIndex = 0 To ctlAllSlips.Items.Count - 1
                        If ctlAllSlips.Items.Item(statusIndex).SlipStatus = ctlSlipStatus _
                        And (chkPrintInactive.Checked _
                        Or ctlAllSlips.Items.Item(statusIndex).IsActive) Then
                            ctlAllSlips.SetItemChecked(statusIndex, True)
                        Else
                            ctlAllSlips.SetItemChecked(statusIndex, False)
                        End If
                    Next

                Case eSlipFilterType.sfBySelect
                    ' Manual selection needs exactly one company, because only then is the slip
                    ' list filled and enabled.
                    SingleCompanyOnly = CompanySelection1.lstSelectedCompanies.Items.Count = 1
                    If SingleCompanyOnly Then
                        ' With a single company, manual selection forces inactive slips to be
                        ' included. If this changes the box, chkPrintInactive_CheckedChanged runs
                        ' this handler again.
                        chkPrintInactive.Checked = True
                        lblToSelectRecipients.Visible = False
                    Else
                        If ReportFormat = "AMENDED" Then
                            ' Amended reports fall back to the copy filter. All-active would be
                            ' sent back to manual selection by the redirect at the top of this
                            ' handler.
                            cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfByCopy)
                        Else
                            cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfAllActive)
                        End If
                    End If

                Case eSlipFilterType.sfNoEmailConsent

                    For consentIndex = 0 To ctlAllSlips.Items.Count - 1
                        If ctlAllSlips.Items.Item(consentIndex).NoEmailConsent _
                        And (chkPrintInactive.Checked _
                        Or ctlAllSlips.Items.Item(consentIndex).IsActive) Then
                            ctlAllSlips.SetItemChecked(consentIndex, True)
                        Else
                            ctlAllSlips.SetItemChecked(consentIndex, False)
                        End If
                    Next

                Case eSlipFilterType.sfByTag

                    For tagIndex = 0 To ctlAllSlips.Items.Count - 1
                        ' Tag matching is a whole-value comparison that ignores case, not a prefix
                        ' or substring match.
                        If ctlAllSlips.Items.Item(tagIndex).SlipTag.ToUpper = txtSlipTag.Text.ToUpper _
                        And (chkPrintInactive.Checked Or ctlAllSlips.Items.Item(tagIndex).IsActive) Then
                            ctlAllSlips.SetItemChecked(tagIndex, True)
                        Else
                            ctlAllSlips.SetItemChecked(tagIndex, False)
                        End If
                    Next
                    lblSlipTag.Enabled = True
                    txtSlipTag.Enabled = True

            End Select

            ' Refreshes the selected-slips display from the new check states.
            ShowSelectedSlips()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub chkPDFsInClientFolders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPDFsInClientFolders.CheckedChanged
        ConfigurePDFOptions()
    End Sub

    Private Sub chkPrintInactive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintInactive.CheckedChanged
        ' Runs the current filter again so the check states reflect the new inactive setting.
        cboSlipFilter_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub chkSavePDFs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSavePDFs.CheckedChanged
        ConfigurePDFOptions()
    End Sub

    Private Sub chkSeparateRecipientPdfs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     chkSeparateRecipientPdfs.CheckedChanged
        btnRecipientPdfOptions.Enabled = chkSeparateRecipientPdfs.Checked
        ' The tip is shown only when the user checks the box, not while IsLoading is set.
        If chkSeparateRecipientPdfs.Checked And Not IsLoading Then SpecialFunction_TIP(Me, eTips2012.SeparateRecipientPDFs)
    End Sub

    Private Sub ctlAllSlips_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctlAllSlips.KeyUp
        If e IsNot Nothing Then

            ' Navigation, Enter, Escape and function keys all end the current type-ahead word.
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down, Keys.PageUp, _
                     Keys.PageDown, Keys.Home, Keys.End
                    Navigationstring = ""
                Case Keys.Enter, Keys.Escape
                    Navigationstring = ""
                Case Keys.F1 To Keys.F24
                    ' non character key
                    Navigationstring = ""
            End Select

        End If
        ' Any key in the slip list counts as a manual choice, so the filter switches to manual
        ' selection.
        cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfBySelect)
        ' With Shift held, HandleShiftClick works on the range up to the current index. Otherwise
        ' the current index becomes the new anchor.
        If ModifierKeys = Keys.Shift Then
            ShiftClickIndex = ctlAllSlips.SelectedIndex
            HandleShiftClick()
        Else
            ShiftClickAnchor = ctlAllSlips.SelectedIndex
        End If
        ShowSelectedSlips()
    End Sub

    Private Sub ctlAllSlips_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlAllSlips.MouseUp
        ' Mouse selection follows the same rules as KeyUp: it switches to manual selection and
        ' then either extends a Shift range or moves the anchor.
        cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfBySelect)
        If ModifierKeys = Keys.Shift Then
            ShiftClickIndex = ctlAllSlips.SelectedIndex
            HandleShiftClick()
        Else
            ShiftClickAnchor = ctlAllSlips.SelectedIndex
        End If
        ShowSelectedSlips()
    End Sub

    Private Sub PaperType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PaperType.SelectedIndexChanged
        SetLegalOrLetter()
    End Sub

    Private Sub Printer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Printer.SelectedIndexChanged
        ' Reloads the paper sources for the newly chosen printer name into the PaperSource list.
        PaperSourceSetup(Printer.Text, PaperSource)
    End Sub

    Private Sub PrintFormsDialog_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Saves the most-recent company list only when the selection has changed.
        If CompanySelection1.SelectionListChanged Then CompanySelection1.SaveMostRecentCompanies()
    End Sub

    Private Sub PrintFormsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetContextHelp(Me, HelpProvider1, "")
        SetControlsAppearance(Me)
        ' Builds the context menu for this document's tab. Each item calls a method that raises
        ' CloseMe or CloseAllButThis with this form.
        Dim myContextMenu As New ContextMenu
        With myContextMenu.MenuItems
            .Add(LanguageConstants.TextClose, AddressOf CloseMeX)
            .Add(EF(736, "Close all but this", "Fermer tous sauf l'actif"), AddressOf CloseAllButThisX)
        End With
        TabPageContextMenu = myContextMenu
    End Sub

    Private Sub SelectedCompaniesChangedEventHandler()
        Static FirstCallDone As Boolean
        Dim SingleCompanyOnly As Boolean
        Dim ACompanyNumber As String
        Dim dr As IDataReader
        Dim NewSlipItem As SlipItem
        Dim strKey As String
        Dim ss As Short
        ' Only slip reports have a slip list to rebuild.
        If ReportType <> "SLIP" Then Exit Sub
        If Not FirstCallDone Then
            FirstCallDone = True ' the first call only arms the handler
        ElseIf CreatingPDFs Then
            Exit Sub ' might re-enter here on CurrentCompanyNumberChanged
        Else
            Cursor.Current = Cursors.WaitCursor
            ' With more than one company selected, the slip list and selected-slips list are
            ' disabled and cleared, and a label prompts the user to pick one company.
            SingleCompanyOnly = CompanySelection1.lstSelectedCompanies.Items.Count = 1
            ctlAllSlips.Enabled = SingleCompanyOnly
            lstSelectedSlips.Enabled = SingleCompanyOnly
            lblSlipsSelected.Visible = SingleCompanyOnly
            lblToSelectRecipients.Visible = Not SingleCompanyOnly
            ' Clears the list before reloading so no slips from the previously chosen company
            ' remain.
            ctlAllSlips.Items.Clear()
            ShowSelectedSlips()
            If SingleCompanyOnly Then
                ACompanyNumber = CompanySelection1.ctlAllCompanies.CheckedItems.Item(0).CompanyNumber
                btnClearSlips.Enabled = True
                ' Initialize PrintForms for printing slips for one company.
                MyPrintForms.CompanyFilter = "Company.CompanyNumber='" & ACompanyNumber.ToString.Replace("'", "''") & "'"
                ' Get all slips for company initially
                MyPrintForms.SlipFilter = "True"
                MyPrintForms.SlipOrder = GetSlipOrder()
                ' The T5013TEMP table is filled before the print fields are filled and the reader
                ' is opened.
                If MainTable = "T5013TEMP" Then BTObjects.PopulateT5013Temp(ACompanyNumber, "TRUE")
                BTObjects.PopulatePrintFields(MainTable, "CompanyNumber='" & ACompanyNumber.Replace("'", "''") & "'", True, True, False, True)
                dr = MyPrintForms.SetDataToPrintSimpleDR(ACompanyNumber)

                While dr.Read
                    NewSlipItem = New SlipItem
                    NewSlipItem.Name = dr("Name1ToPrint")
                    ' The ID column is named after MainTable plus _ID. A null ID becomes an empty
                    ' string.
                    NewSlipItem.Slip_ID = IfNull(dr(MainTable & "_ID"), "")
                    NewSlipItem.IsActive = CBool(dr("IsActive"))
                    NewSlipItem.SlipStatus = CStr(dr("SlipStatus"))
                    ' NoEmailConsent holds the inverse of the OkToEmailSlip value.
                    NewSlipItem.NoEmailConsent = Not CBool(ReaderValue(dr, "OkToEmailSlip", True))
                    NewSlipItem.SlipTag = CStr(ReaderValue(dr, "SlipTag", ""))
                    ctlAllSlips.Items.Add(NewSlipItem)
                End While
                ' Closes the reader before the filter is reapplied to the newly loaded items.
                DTMain.CloseDR_(dr)
                ' Reapplies the current filter key to the newly loaded slips, calling
                ' SetSlipFilterDropdown first with False and then with True.
                ss = FixSV(cboSlipFilter.SelectedValue)
                strKey = ss.ToString
                SetSlipFilterDropdown(strKey, False)
                SetSlipFilterDropdown(strKey, True)
            Else
                btnClearSlips.Enabled = False
                ' Manual selection is not allowed with several companies, so it falls back to the
                ' all-active filter.
                If FixSV(cboSlipFilter.SelectedValue) = eSlipFilterType.sfBySelect Then
                    cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfAllActive)
                End If
            End If
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub txtSlipTag_TextLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSlipTag.LostFocus
        Dim strKey As String
        ' Leaving the tag box reapplies the current filter, so a tag typed while the tag filter is
        ' chosen takes effect.
        strKey = FixSV(cboSlipFilter.SelectedValue).ToString
        SetSlipFilterDropdown(strKey, False)
        SetSlipFilterDropdown(strKey, True)
    End Sub

    Private Sub CloseMeX(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Passes this form to whatever handles CloseMe.
        RaiseEvent CloseMe(Me)
    End Sub
    Private Sub CloseAllButThisX(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub

    Private Sub ctlAllSlips_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlAllSlips.Click
        Navigationstring = ""
    End Sub

    Private Sub CompanySelection1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     CompanySelection1.GotFocus
        Navigationstring = ""
    End Sub

    Private Sub ctlAllSlips_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlAllSlips.LostFocus
        Navigationstring = ""
    End Sub

    ''' <summary>
    ''' Type-ahead search over slip names: letters add to the buffer, backspace removes its last
    ''' character, space clears it, and underscore adds a space. The first slip whose name starts
    ''' with the buffer, ignoring case, is then selected. For example, typing S then M selects the
    ''' first name beginning SM.
    ''' </summary>
    Private Sub ctlAllSlips_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ctlAllSlips.KeyPress
        If e IsNot Nothing Then
            Dim x As Char = e.KeyChar
            Dim Y As String = x.ToString.ToUpper()
            Select Case Y
                Case Chr(&H8) 'Backspace
                    If Navigationstring.Length > 0 Then
                        ' chop the end of the string out
                        Navigationstring = Navigationstring.Substring(0, Navigationstring.Length - 1)
                    End If
                Case " " 'Space
                    Navigationstring = ""
                ' A real space clears the buffer, so underscore is the way to type a space inside
                ' a name.
                Case "_"
                    Navigationstring = Navigationstring & " "
                Case Else 'Not a special character e.g. letter from A to Z
                    x = e.KeyChar
                    Navigationstring = Navigationstring & e.KeyChar
            End Select

            Dim StringMatchFound As Boolean = False
            If Navigationstring <> "" Then
                Dim aSlipItem As SlipItem
                For Each aSlipItem In ctlAllSlips.Items 'find the first item whose name starts with the typed string
                    If aSlipItem.Name.ToString.ToUpper().StartsWith(Navigationstring.ToUpper) Then
                        ctlAllSlips.SelectedItem = aSlipItem
                        System.Diagnostics.Debug.Print(aSlipItem.Name.ToString.ToUpper & " " & Navigationstring.ToUpper)
                        StringMatchFound = True
                        Exit For
                    End If
                Next
            End If
            ' use conditional statements to filter accepted input
            Select Case x
                ' Only space reaches the list box, which keeps its default handling of the key.
                ' Every other keystroke is marked handled, so the list box's own type-ahead does
                ' not compete with this search.
                Case " "
                    ' no special visual indication
                Case Else
                    e.Handled = True ' ignore the keystroke
            End Select
        End If
    End Sub

    Private Sub Prefix_Suffix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
     RecipientPdfPrefix.KeyPress, RecipientPdfSuffix.KeyPress
        Dim Y As String = e.KeyChar.ToString()
        ' Backspace is let through even though control characters are invalid in file names, so
        ' the fields can still be edited. Any other character not allowed in a file name is
        ' rejected.
        If Y <> Chr(&H8) Then
            If Y.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then e.Handled = True
        End If
    End Sub
End Class
