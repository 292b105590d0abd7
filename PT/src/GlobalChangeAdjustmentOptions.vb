Imports Common
Imports PT_Common
Imports DT
Imports SYRIVO
Imports System.Windows.Forms

''' <summary>
''' Docked window that writes the chosen adjustment settings to every selected company in one pass.
''' Each section is written only when its "change" box is ticked, and companies with locked
''' adjustment options are dropped first.
''' </summary>
Public Class GlobalChangeAdjustmentOptions
    ''' <summary>
    ''' Raised from the tab's context menu so the host can close this window or all the others.
    ''' </summary>
    Public Event CloseMe(ByVal frm As Form)
    Public Event CloseAllButThis(ByVal frm As Form)

#Region "Form events"

    ''' <summary>
    ''' While processing, every top-level control is disabled and the method returns early, so the
    ''' per-section rules below cannot re-enable anything mid-update.
    ''' </summary>
    Private Sub ConfigureControls(Optional isProcessing As Boolean = False)
        Dim ctl As Control
        For Each ctl In Me.Controls
            ctl.Enabled = Not isProcessing
        Next
        If isProcessing Then Return
        ' Apply needs at least one selected company and at least one ticked section, so a built
        ' statement always has one or more assignments.
        btnApply.Enabled = CompanySelection1.lstSelectedCompanies.Items.Count > 0 And
            (chkChangeCPPQPP.Checked Or chkChangeEI.Checked Or chkChangeOtherOptions.Checked Or
             chkChangeOverRemit.Checked Or chkChangePPIP.Checked)

        chkAdjCppOverUnder.Enabled = chkChangeCPPQPP.Checked
        chkAdjCppWks.Enabled = chkChangeCPPQPP.Checked
        lblAdjMaxPenWks.Enabled = chkChangeCPPQPP.Checked
        txtAdjMaxPenWks.Enabled = chkChangeCPPQPP.Checked

        chkAdjEIOverMax.Enabled = chkChangeEI.Checked
        chkAdjEIOnEarn.Enabled = chkChangeEI.Checked
        chkAdjEIEarn.Enabled = chkChangeEI.Checked

        chkAdjPPIPOverMax.Enabled = chkChangePPIP.Checked
        chkAdjPPIPOnEarn.Enabled = chkChangePPIP.Checked
        chkAdjPPIPEarn.Enabled = chkChangePPIP.Checked

        chkAdjXfrIncr.Enabled = chkChangeOverRemit.Checked

        txtAdjMin.Enabled = chkChangeOtherOptions.Checked
        lblAdjMin.Enabled = chkChangeOtherOptions.Checked
        chkAdjBdo.Enabled = chkChangeOtherOptions.Checked
        ' The tax-reduction cap is editable only when both the section and chkAdjBdo are ticked.
        lblAdjBdoMax.Enabled = chkChangeOtherOptions.Checked And chkAdjBdo.Checked
        txtAdjBdoMax.Enabled = chkChangeOtherOptions.Checked And chkAdjBdo.Checked
    End Sub

    Private Sub LoadDefaults()
        chkAdjCppOverUnder.Checked = True
        chkAdjCppWks.Checked = False
        ' The number is converted to the text "52".
        txtAdjMaxPenWks.Text = 52

        chkAdjEIOverMax.Checked = True
        chkAdjEIOnEarn.Checked = True
        chkAdjEIEarn.Checked = False

        chkAdjPPIPOverMax.Checked = False
        chkAdjPPIPOnEarn.Checked = False
        chkAdjPPIPEarn.Checked = False

        chkAdjXfrIncr.Checked = False

        ' Formats with the current culture, e.g. "1.00" in English and "1,00" in French.
        txtAdjMin.Text = String.Format("{0:0.00}", 1)
        txtAdjBdoMax.Text = String.Format("{0:0.00}", 9999.99)
        chkAdjBdo.Checked = False
    End Sub

    Public Sub Startup()
        LoadDefaults()
        ConfigureControls()
        CompanySelection1.LoadAllCompanies()
    End Sub

#End Region

#Region "Main program actions"

    ''' <summary>
    ''' Empty text counts as 0. Out of range shows a warning, puts defaultValue back and returns
    ''' focus to the box. A value in range is reformatted in place.
    ''' </summary>
    Private Function ValidDollars(ctl As TextBox, fieldDesc As String, Optional defaultValue As Decimal = 0,
       Optional minAllowed As Decimal = 0.01, Optional maxAllowed As Decimal = 9999999999.99) As Boolean

        Dim amth As Decimal = UnFormatMaster(IfZLS(ctl.Text, 0), BoxType.DECIMAL, "DE")
        If amth < minAllowed Or amth > maxAllowed Then
            ShowMessageBox(fieldDesc & EF(1021, " is outside expected range.", " est à l'extérieur de la fourchette prévue."),
                           LanguageConstants.TextWarning)
            ctl.Text = FormatMaster(defaultValue, BoxType.DECIMAL, Nothing)
            ctl.Focus()
        Else
            ctl.Text = FormatMaster(amth, BoxType.DECIMAL, Nothing)
        End If

    End Function

    Private Sub btnApply_Click(sender As System.Object, e As System.EventArgs) Handles btnApply.Click

        Dim action As String
        Dim companiesSelected, i As Integer
        Dim compList As DataSet
        Dim v_company As DataRow
        Dim compNumber As String
        Dim allComApproved As Boolean = True

        If Not (Confirm(EF(1023, "Do you want to apply these settings to the selected companies?",
                        "Souhaitez-vous appliquer ces paramètres aux entreprises sélectionnées?"), "")) Then Return

        ' Checks each company selected to see if the user has an override on changing permissions
        compList = CompanySelection.GetCompanyData("True", "Name1,Company_ID,CompanyNumber,AdjustmentOptionsLocked")
        ' This flag also limits the locked-company warning to one message per click.
        allComApproved = True
        For i = 0 To CompanySelection1.ctlAllCompanies.Items.Count - 1
            If CompanySelection1.ctlAllCompanies.GetItemChecked(i) Then
                compNumber = CompanySelection1.ctlAllCompanies.Items(i).CompanyNumber
                For Each v_company In compList.Tables("Company").Rows
                    If v_company.Item("CompanyNumber") = compNumber Then
                        If v_company.Item("AdjustmentOptionsLocked") Then
                            If allComApproved Then
                                ShowMessageBox(EF(1024, "One or more companies have the adjustment options locked. These items have been unchecked.", "Les options d'ajustement d'au moins une entreprise sont verrouillées. Ces éléments ont été décochée."),
                                    LanguageConstants.TextWarning)
                                allComApproved = False
                            End If
                            ' Unchecking the company and refreshing the list keeps
                            ' lstSelectedCompanies in step, so the count taken below leaves out
                            ' locked companies.
                            CompanySelection1.ctlAllCompanies.SetItemChecked(i, False)
                            CompanySelection1.ShowSelectedCompanies()
                            ' Stops scanning once the matching company row has been handled.
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        ' Read only after locked companies are removed.
        companiesSelected = CompanySelection1.lstSelectedCompanies.Items.Count

        Try
            ' Locks the form so the settings cannot change while the loop reads them.
            ConfigureControls(True)
            Cursor = Cursors.WaitCursor

            ' These values are parsed before the culture switch, because the boxes hold text
            ' formatted for the user's culture. An empty weeks box becomes 52 and an empty amount
            ' becomes 0.
            Dim maxpen As Decimal = UnFormatMaster(IfZLS(txtAdjMaxPenWks.Text, 52), BoxType.DECIMAL, "DE")
            Dim minim As Decimal = UnFormatMaster(IfZLS(txtAdjMin.Text, 0), BoxType.DECIMAL, "DE")
            Dim maxbdo As Decimal = UnFormatMaster(IfZLS(txtAdjBdoMax.Text, 0), BoxType.DECIMAL, "DE")

            ' Decimal.ToString follows the current culture, so under French 1.5 would come out as
            ' "1,5". The switch to English keeps "1.5" in the statement.
            SetCultureToEnglishUS()

            Dim iRow As Integer
            For iRow = 0 To companiesSelected - 1
                action = "Update Company Set "

                If chkChangeCPPQPP.Checked Then
                    action = action & "AdjCppOU=" & chkAdjCppOverUnder.Checked.ToString & ","
                    action = action & "AdjCppWks=" & chkAdjCppWks.Checked.ToString & ","
                    action = action & "AdjMaxPenWks=" & maxpen.ToString & ","
                End If

                If chkChangeEI.Checked Then
                    action = action & "AdjEIOverMax=" & chkAdjEIOverMax.Checked.ToString & ","
                    action = action & "AdjEIOnEarn=" & chkAdjEIOnEarn.Checked.ToString & ","
                    action = action & "AdjEIEarn=" & chkAdjEIEarn.Checked.ToString & ","
                End If

                If chkChangePPIP.Checked Then
                    action = action & "AdjPPIPOverMax=" & chkAdjPPIPOverMax.Checked.ToString & ","
                    action = action & "AdjPPIPOnEarn=" & chkAdjPPIPOnEarn.Checked.ToString & ","
                    action = action & "AdjPPIPEarn=" & chkAdjPPIPEarn.Checked.ToString & ","
                End If

                If chkChangeOverRemit.Checked Then
                    action = action & "AdjXfrIncr=" & chkAdjXfrIncr.Checked.ToString & ","
                End If

                If chkChangeOtherOptions.Checked Then
                    action = action & "AdjMin=" & minim.ToString & ","
                    action = action & "AdjBdo=" & chkAdjBdo.Checked.ToString & ","
                    action = action & "AdjBdoMax=" & maxbdo.ToString & ","
                End If

                ' Drops the comma left after the last assignment.
                If action.EndsWith(",") Then
                    action = action.Remove(action.Length - 1, 1)
                End If

                ' Doubling any apostrophe keeps the company number inside the quoted string.
                action = action & " Where CompanyNumber='" & Replace(CStr(CompanySelection1.lstSelectedCompanies.Items(iRow).CompanyNumber), "'", "''") & "'"
                DataAccessInterface.DTMain.ExecuteUpdate(action, 0)
            Next
            SetCultureToUser()
            ShowStatusMessage("")

            ShowMessageBox(EF(1026, "Update complete.", "Mise à jour terminée."), "")
            ' The log entry is written only after every update has run. One company reads "for 1
            ' company", three read "for 3 companies".
            BTObjects.WriteEvent(EF(1784, "Tools > Global Changes", "Outils > Modifications globales"),
                                 "",
                                 String.Format(EF(1027, "Adjustment options modified for {0} {1}",
                                                  "Modification des options d'ajustement pour {0} {1}"),
                                               companiesSelected.ToString,
                                               IIf(companiesSelected = 1, EF(1785, "company", "entreprise"),
                                                                          EF(1786, "companies", "entreprises"))))

        Catch ex As Exception
            ShowErrorMessage(ex, "")
        Finally
            ' Runs on failure too, so the cursor and controls are always restored.
            Cursor = Cursors.Default
            ConfigureControls()
        End Try
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDefaults_Click(sender As System.Object, e As System.EventArgs) Handles btnDefaults.Click
        LoadDefaults()
    End Sub

    Private Sub CheckKey(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtAdjMin.KeyDown, txtAdjBdoMax.KeyDown, txtAdjMaxPenWks.KeyDown
        Dim DecimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' KeyData includes modifiers, so a digit typed with Shift does not match and is
        ' suppressed.
        Select Case e.KeyData
            ' Enter moves focus the way Tab does.
            Case Keys.Enter : ProcessTabKey(Not e.Shift)
            Case Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9
            Case Keys.Back, Keys.Delete : 'Backspace, delete
            Case Keys.Left, Keys.Right 'arrow, 
            ' The decimal key accepted depends on the culture's currency separator.
            Case IIf(DecimalSeparator = ".", Keys.OemPeriod, Keys.Oemcomma) 'period
            Case Asc(DecimalSeparator) 'period
            Case Else
                e.SuppressKeyPress = True
                e.Handled = True
        End Select
    End Sub

    Private Sub CheckValidData(sender As System.Object, e As System.EventArgs) Handles txtAdjMin.LostFocus,
    txtAdjMaxPenWks.LostFocus, txtAdjBdoMax.LostFocus
        Dim ctl As TextBox = CType(sender, TextBox)
        Select Case ctl.Name

            Case "txtAdjBdoMax"
                ValidDollars(CType(sender, TextBox), EF(1028, "'Maximum by which tax may be reduced'", "'Réduction maximale possible de l'impôt retenu'"),
                             9999.99, 0, 999999.99)

            Case "txtAdjMaxPenWks"
                ' Weeks go through CIntX before the range check. Anything outside 52 to 54 is
                ' reset to 52, e.g. 55 becomes 52.
                txtAdjMaxPenWks.Text = CIntX(txtAdjMaxPenWks.Text)
                ValidDollars(CType(sender, TextBox), EF(1029, "'Maximum pensionable weeks'", "'Maximum de semaines ouvrant droit à pension'"),
                             52, 52, 54)

            Case "txtAdjMin"
                ValidDollars(CType(sender, TextBox), EF(1030, "'Adjust differences greater than'", "'Ajuster les écarts supérieurs à'"),
                             1, 0, 999999.99)

        End Select
    End Sub

    ''' <summary>
    ''' chkAdjCppOverUnder and chkAdjCppWks cannot both be ticked. Unticking the other box fires its
    ''' handler, but its condition is then false, so the two handlers do not loop.
    ''' </summary>
    Private Sub chkAdjCppOverUnder_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjCppOverUnder.CheckedChanged
        If chkAdjCppOverUnder.Checked And chkAdjCppWks.Checked Then
            chkAdjCppWks.Checked = False
        End If
    End Sub

    Private Sub chkAdjCppWks_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjCppWks.CheckedChanged
        If chkAdjCppOverUnder.Checked And chkAdjCppWks.Checked Then
            chkAdjCppOverUnder.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive pairing for EI.
    ''' </summary>
    Private Sub chkAdjEIOnEarn_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjEIOnEarn.CheckedChanged
        If chkAdjEIOnEarn.Checked And chkAdjEIEarn.Checked Then
            chkAdjEIEarn.Checked = False
        End If
    End Sub

    Private Sub chkAdjEIEarn_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjEIEarn.CheckedChanged
        If chkAdjEIOnEarn.Checked And chkAdjEIEarn.Checked Then
            chkAdjEIOnEarn.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive pairing for PPIP.
    ''' </summary>
    Private Sub chkAdjPPIPOnEarn_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjPPIPOnEarn.CheckedChanged
        If chkAdjPPIPOnEarn.Checked And chkAdjPPIPEarn.Checked Then
            chkAdjPPIPEarn.Checked = False
        End If
    End Sub

    Private Sub chkAdjPPIPEarn_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjPPIPEarn.CheckedChanged
        If chkAdjPPIPOnEarn.Checked And chkAdjPPIPEarn.Checked Then
            chkAdjPPIPOnEarn.Checked = False
        End If
    End Sub

    Private Sub chkChange_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkChangeEI.CheckedChanged, chkChangeCPPQPP.CheckedChanged,
        chkChangePPIP.CheckedChanged, chkChangeOverRemit.CheckedChanged, chkChangeOtherOptions.CheckedChanged
        ConfigureControls()
    End Sub

    Private Sub chkAdjBdo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjBdo.CheckedChanged
        ConfigureControls()
    End Sub

    ''' <summary>
    ''' Defaults load here as well as in Startup, so the fields are filled however the window is
    ''' opened.
    ''' </summary>
    Private Sub GlobalChange_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        SetContextHelp(Me, HelpProvider1, "")
        SetControlsAppearance(Me)
        LoadDefaults()
        Dim conMenu As New ContextMenu
        conMenu.MenuItems.Add(LanguageConstants.TextClose, AddressOf CloseMeX)
        conMenu.MenuItems.Add(EF(736, "Close all but this", "Fermer tous sauf l'actif"), AddressOf CloseAllButThisX)
        TabPageContextMenu = conMenu

        ' Filing status does not apply to global change, so don't show it
        CompanySelection1.ShowHideFilingStatusButton(False)
        ' Runs last, after all controls and menus are set up.
        Common.DPIFIX.ADJUSTDPI(Me, True)
    End Sub

    Private Sub SelectedCompaniesChangedEventHandler() Handles CompanySelection1.SelectedCompaniesChanged
        ConfigureControls()
    End Sub

    Private Sub CloseMeX(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent CloseMe(Me)
    End Sub

    Private Sub CloseAllButThisX(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub

    Private Sub chkAdjXfrIncr_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdjXfrIncr.CheckedChanged

    End Sub

    Private Sub grpOtherOptions_Enter(sender As System.Object, e As System.EventArgs) Handles grpOtherOptions.Enter

    End Sub

#End Region

End Class
