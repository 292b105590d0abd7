' Loads and saves this print dialog's options in the user INI section named after the report,
' fills the printer and paper-source lists, and runs the steps that come before printing: RL slip
' serial numbers, summary totals and the PDF output folder. GetUserSettings moves stored values
' into the controls and SaveUserSettings writes them back. Some keys are written in a different
' form than they are read, such as -1/0 against "False" defaults. GetUserSettings needs
' PrinterSetup to have already filled Printer and DefaultPrinter, or the printer lookup finds no
' match.
Imports Common.Globals
Imports SYRIVO
Imports DT
Imports Common.Dialogs
Imports Common
Imports Common.RemoteClass

Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region "Form Globals"
    ''' <summary>
    ''' Each read passes the value to use when nothing is stored, so on first use all three copy
    ''' boxes come up checked and the French, country and PDF options come up unchecked.
    ''' </summary>
    Private Sub GetUserSettings()
        chkCopy1.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "Copy 1"), "Y") = "Y"
        chkCopy2.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "Copy 2"), "Y") = "Y"
        chkCopy3.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "Copy 3"), "Y") = "Y"
        ' Comparing Text > "" is true only for a non-empty caption, so a copy box without a
        ' caption is unchecked whatever the stored value says.
        chkCopy1.Checked = IIf(chkCopy1.Text > "", chkCopy1.Checked, False)
        chkCopy2.Checked = IIf(chkCopy2.Text > "", chkCopy2.Checked, False)
        chkCopy3.Checked = IIf(chkCopy3.Text > "", chkCopy3.Checked, False)
        ConfigureControlsChkCopy()

        ' Paper type is left untouched for preprinted formats and for RL slips. T1204 and T5018
        ' slips always get plain paper, and T2202A defaults to preprinted forms.
        If ReportFormat <> "PREPRINTED" Then 'don't display paper type because it is always preprinted plain
            'don't display for RL-NR4 slips even though setting in DB
            If Not (IsRLReturn(ReportName) And ReportName.EndsWith("SLIP")) Then
                If ReportName = "T2202ASLIP" Then
                    PaperType.SelectedIndex = PaperType.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "PaperType1"), TextPreprintedForms))
                ElseIf ReportName = "T1204SLIP" Then
                    PaperType.SelectedIndex = PaperType.FindString(TextPlainPaper)
                ElseIf ReportName = "T5018SLIP" Then
                    PaperType.SelectedIndex = PaperType.FindString(TextPlainPaper)
                Else
                    PaperType.SelectedIndex = PaperType.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "PaperType1"), TextPlainPaper))
                End If
            End If
        End If
        ' An exact match is needed because printer names can share prefixes. If the stored printer
        ' is no longer installed and the default is not in the list, the result is -1.
        Printer.SelectedIndex = Printer.FindStringExact(IfZLS(GetUserIniSetting(ReportName & " Options", "Printer1"), DefaultPrinter))
        ' FindString matches by prefix against the stored display text, which SaveUserSettings
        ' writes from PaperSource.Text. When nothing matches, the next line falls back to the
        ' first tray.
        PaperSource.SelectedIndex = PaperSource.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "PaperSource1"), "Auto"))
        If PaperSource.SelectedIndex = -1 And PaperSource.Items.Count > 0 Then PaperSource.SelectedIndex = 0

        cboGroupReturns.SelectedIndex = cboGroupReturns.FindStringExact(IfZLS(GetUserIniSetting(ReportName & " Options", "Group Returns By"), TextCopyNumber))

        chkFrenchVersion.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "FrenchInstructions"), "N") = "Y"

        chkIncludeCountry.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "IncludeCountryCanada"), "N") = "Y"

        chkSeparateRecipientPdfs.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "SeparateRecipientPdfs"), "N") = "Y"
        RecipientPdfPrefix.Text = IfNull(GetUserIniSetting(ReportName & " Options", "RecipientPdfPrefix"), "")
        RecipientPdfSuffix.Text = IfNull(GetUserIniSetting(ReportName & " Options", "RecipientPdfSuffix"), "")
        RecipientPdfFilenameField.SelectedIndex = RecipientPdfFilenameField.FindStringExact(IfZLS(GetUserIniSetting(ReportName & " Options", "RecipientPdfFilenameField"), ""))
        RecipientPdfAction.SelectedIndex = RecipientPdfAction.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "RecipientPdfAction"), "Stop processing"))
        RecipientPdfPasswordField.SelectedIndex = RecipientPdfPasswordField.FindStringExact(IfZLS(GetUserIniSetting(ReportName & " Options", "RecipientPdfPasswordField"), ""))
        RecipientPdfPasswordAction.SelectedIndex = RecipientPdfPasswordAction.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "RecipientPdfPasswordAction"), "Stop processing"))

        ' "SUM" is tested before "SLIP", so a name containing both takes the summary branch. The
        ' print date always starts at today rather than at the saved DateToPrint.
        If ReportName.Contains("SUM") Then
            chkPrintDate.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "PrintThisDate"), "N") = "Y"
            ctlDateToPrint.Value = Today.ToString
            SetSlipFilterDropdown(IfZLS(GetUserIniSetting(ReportName & " Options", "SlipsToPrint"), 0.ToString), True)
            If cboSlipFilter.SelectedIndex = -1 Then cboSlipFilter.SelectedIndex = 0

        ElseIf ReportName.Contains("SLIP") Then
            SetSlipFilterDropdown(IfZLS(GetUserIniSetting(ReportName & " Options", "SlipsToPrint"), 0.ToString), True)
            If cboSlipFilter.SelectedIndex = -1 Then cboSlipFilter.SelectedIndex = 0
            cboSlipsOrderBy.SelectedIndex = cboSlipsOrderBy.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "Order By"), "N"))

        ElseIf ReportName = "R15SA" Then 'more order by options
            cboSlipsOrderBy.SelectedIndex = cboSlipsOrderBy.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "Order By"), "N"))

        ElseIf ReportName = "T5013S2" Or ReportName = "T5013S6" Or ReportName = "T5013S8" Or ReportName = "T5013S52" Or ReportName = "T5013S100" Or ReportName = "T5013S125" Or
            ReportName = "R15SB" Or ReportName = "R15SD" Or ReportName = "R15SE" Or ReportName = "T5013S50" Then
            cboSlipsOrderBy.SelectedIndex = cboSlipsOrderBy.FindString(IfZLS(GetUserIniSetting(ReportName & " Options", "Order By"), "C"))
        End If
        If cboSlipsOrderBy.SelectedIndex = -1 And cboSlipsOrderBy.Items.Count > 0 Then cboSlipsOrderBy.SelectedIndex = 0

        chkSavePDFs.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "SavePDFs"), "N") = "Y"
        chkPDFsInClientFolders.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "PDFsInClientFolders"), "N") = "Y"
        ' SaveUserSettings stores these two as -1 or 0. Assigning the string converts "-1" to True
        ' and "0" or "False" to False.
        chkSeparatePDFs.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "SeparatePDFs"), "False")
        chkPromptOutputFolder.Checked = IfZLS(GetUserIniSetting(ReportName & " Options", "PromptOutputFolder"), "False")
        ConfigurePDFOptions()
    End Sub

    ''' <summary>
    ''' Prepares RL slip serial numbers and returns True straight away for any other report. It
    ''' returns False only when serials.StartProcessPaper fails, which stops printing. Preprinted
    ''' output only gets the original-number columns set. Otherwise every printed row whose Serial
    ''' is 0, or every row if the user chose to reassign, gets the next number from serials.
    ''' </summary>
    Private Function HandleSerialNumbers() As Boolean
        If Not IsRLReturn(ReportName) Or Not ReportName.Contains("SLIP") Then Return True

        Dim serials As New SerialNumbers("P", ReturnType)
        Dim ReassignSerialNumbers As Boolean
        UseT4TAssignedSerialNumber = False

        Dim sql As String
        ' The "Company." qualifier is removed so the company filter can be applied straight to
        ' MainTable's columns alongside the slip filter.
        Dim slipfilter As String = MyPrintForms.CompanyFilter.Replace("Company.", "") & " And " & MyPrintForms.SlipFilter
        ' "A" selects amended slips, matching the status mapping used in HandleSummaries.
        Dim slpw As String = GetSlipStatusWhereClause(ReturnType, "A")

        ' The question is asked only when amended slips in the selection already hold a serial.
        ' Otherwise UseT4TAssignedSerialNumber stays False and the entered SerialOriginal values
        ' are used.
        If DT.DataAccessInterface.DCount("*", MainTable, slipfilter & " And Serial > 0 And " & slpw, "MAINP") > 0 Then
            Dim msg = "Revenu Québec requires that amended RL slips show the relevé number of the original slip. Because you are printing amended slips which have previously been assigned relevé numbers by GarneDex eForms, you have a choice. You can either print the system-assigned numbers in the 'Numéro du relevé original' boxes (by selecting Yes), or, if you have manually entered the original numbers on the slips, you can print them instead (by selecting No)."
            Dim msgf = "Revenu Québec exige que les relevés modifiés portent le même numéro que les relevés originaux. Vous imprimez des relevés modifiés auxquels GarneDex eForms a déjà attribué des numéros de relevés; vous pouvez donc imprimer les numéros assignés par le système dans les cases « Numéro du relevé original » (en sélectionnant Oui) ou, si vous avez saisi manuellement les numéros originaux sur les relevés, vous pouvez imprimer plutôt ceux-ci(en sélectionnant Non)."

            ' The flag is set when ConfirmNo returns True for this prompt.
            If Globals.ConfirmNo(EF(1424, msg, msgf) & vbCrLf & vbCrLf _
                                 & EF(1425, "Select Yes to print the system-assigned original numbers or No to print the numbers you entered on the slips.", "Sélectionnez Oui pour imprimer les numéros originaux assignés par le système ou Non pour imprimer les numéros que vous avez saisis sur les feuillets."), EF(1426, "Print System-Assigned Original Relevé Numbers?", "Imprimer les numéros de relevés assignés par le système?")) Then
                UseT4TAssignedSerialNumber = True
            End If
        End If

        'Move serials from Main to original serial so they can be reassigned
        sql = "Update " & MainTable & " Set SerialOriginalToPrint=0  Where " & slipfilter
        ' Zeroing every selected slip first keeps a stale original number from printing on
        ' non-amended slips. The next update then fills only the amended ones, from either Serial
        ' or SerialOriginal.
        DT.DataAccessInterface.DTMain.ExecuteSQL(sql, False)
        sql = "Update " & MainTable & " Set SerialOriginalToPrint=" & IIf(UseT4TAssignedSerialNumber, "Serial", "SerialOriginal") & " Where " & slipfilter & " And " & slpw
        DT.DataAccessInterface.DTMain.ExecuteSQL(sql, False)

        If UseT4TAssignedSerialNumber Then
            ' Clearing Serial after copying it into SerialOriginalToPrint makes these amended
            ' slips pass the Serial = 0 test below, so they get new numbers.
            sql = "Update " & MainTable & " Set Serial=0  Where " & slipfilter & " And " & slpw
            DT.DataAccessInterface.DTMain.ExecuteSQL(sql, False)
        End If

        If Not MyPrintForms.Preprinted Then
            ' This counts slips of every status that already have serials. The reassign question
            ' is skipped when system numbers were chosen, because those amended serials were just
            ' cleared.
            If DT.DataAccessInterface.DCount("*", MainTable, slipfilter & " And Serial > 0", "MAINP") > 0 Then
                If Not UseT4TAssignedSerialNumber Then
                    If ConfirmNo(EF(1427, "Do you want to reassign the relevé numbers before printing?", "Souhaitez-vous réassigner les numéros de relevés avant d'imprimer?"), EF(1428, "Reassign Serial Numbers?", "Réassigner les numéros de série?")) Then
                        ReassignSerialNumbers = True
                    End If
                End If
            End If

            'Exits process if not all the company's tax years are able to generate serial numbers
            If Not serials.StartProcessPaper Then Return False

            ' The loop works on the rows actually being printed. For example, with Serial values
            ' 0, 512 and 0 and no reassignment, the first and third rows get the next two numbers
            ' and 512 is kept.
            Dim ds = MyPrintForms.SetDataToPrint
            For Each row As DataRow In ds.Tables(MainTable).Rows
                If IfNull(row("Serial"), 0) = 0 Or ReassignSerialNumbers Then
                    ' Each row is updated by its own ID, one statement per row, on the DTMainP
                    ' connection.
                    sql = "Update " & MainTable & " Set Serial = " & serials.NextSerialMod7.ToString & " Where " & MainTable & "_ID=" & row(MainTable & "_ID").ToString
                    DT.DataAccessInterface.DTMainP.ExecuteUpdate(sql, 0)
                End If
            Next
            ' Connections are closed before serials.EndProcess, after all updates have been
            ' issued.
            DT.DataAccessInterface.CloseAllConnections(False)
            serials.EndProcess()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks every slip between the anchor and the clicked index inclusive, in either direction.
    ''' For example, anchor 5 and index 2 check items 2 to 5. Only ShiftClickIndex is reset, so the
    ''' next shift-click ranges from the same anchor.
    ''' </summary>
    Private Sub HandleShiftClick()
        If ShiftClickAnchor = -1 Or ShiftClickIndex = -1 Then Exit Sub
        Dim top As Integer = Math.Min(ShiftClickAnchor, ShiftClickIndex)
        Dim bottom As Integer = Math.Max(ShiftClickAnchor, ShiftClickIndex)

        For i As Integer = top To bottom
            ctlAllSlips.SetItemChecked(i, True)
        Next

        ShiftClickIndex = -1
    End Sub

    ''' <summary>
    ''' Runs only for summary reports or schedules. Unless calculations are suppressed, it
    ''' recalculates summary totals for each selected company. Unless inactive companies are to be
    ''' printed, it then deselects companies with no matching slips and reports how many.
    ''' </summary>
    Private Sub HandleSummaries()
        If ReportName.ToUpper.Contains("SUM") Or ReportType = "SCHEDULE" Then
            Dim rt = ReturnType
            Dim slp = GetSelectedSlipStatusCode()

            'should always calculate the full summary, otherwise need to do all kinds of messing with the data
            If Not chkSuppressCalculations.Checked Then
                ' The company list is comma-separated. Once ReportAborted is set, the remaining
                ' companies are skipped but the loop still runs to the end.
                Dim companies = CompanySelection1.SelectedCompanyNumbers.Split(CChar(","))
                Dim compInc As Integer = 1
                For Each compnum In companies
                    If Not MyPrintForms.ReportAborted Then
                        lblProgress.Text = EF("Preparing company ", "Préparation de l'enterprise ") & compInc.ToString
                        ' DoEvents lets the progress label repaint and lets pending UI events,
                        ' such as an abort, be handled between companies.
                        Application.DoEvents()
                        compInc += 1

                        Dim slpfilter As String = ""
                        ' The slip-tag filter limits totals to a slip tag. Single quotes are stripped so
                        ' the typed tag cannot end the SQL string literal early.
                        If FixSV(cboSlipFilter.SelectedValue) = eSlipFilterType.sfByTag Then
                            slpfilter = "ucase(sliptag) = '" & txtSlipTag.Text.ToUpper.Replace("'", "") & "'"
                        End If
                        ' Totals are built for the return type, the company and the selected slip
                        ' status code, with the optional tag filter as the last argument.
                        SYRIVO.BTObjects.TotalSlipsToSummary(rt, compnum, slp, Nothing, False, slpfilter)
                    End If
                Next
                ' Connections are closed once after all companies are totalled, not after each
                ' one.
                DT.DataAccessInterface.CloseAllConnections(True)
            End If


            If Not chkPrintInactive.Checked Then
                Dim DeselectedCompanies = DeselectCompanies(rt)
                If DeselectedCompanies > 0 Then
                    CompanySelection1.ShowSelectedCompanies()
                    CompanySelection1.cboGroupList.SelectedIndex = 3

                    ' Turns the status code into the word for the message: "O" gives original, "A"
                    ' amended, "C" cancelled, and anything else nothing. For example, 2 and "A"
                    ' give "2  companies deselected because there were no amended  slips
                    ' present.", with double spaces coming from the padded pieces.
                    Dim msg2 As String = IIf(slp = "", "", IIf(slp = "O", "original ", IIf(slp = "A", "amended ", IIf(slp = "C", "cancelled ", ""))))
                    RemoteClass.ShowMessageBox(String.Format(EF(1429, "{0} {1} deselected because there were no {2} slips present.", "{0} {1} à(ont) été désélectionnée(s) parce qu'aucun feuillet {2} actifs n'a été repéré."), DeselectedCompanies.ToString, EF(1862, IIf(DeselectedCompanies = 1, " company", " companies"), "entreprise(s)"), msg2), "")
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Setting PrinterName on a new PrintDocument makes PaperSources list that printer's trays. The
    ''' items are PaperSource objects, shown through SourceName.
    ''' </summary>
    Private Sub PaperSourceSetup(ByVal printerName As String, ByVal paperSourceCombo As ComboBox)
        PaperSource.Items.Clear()
        PaperSource.DisplayMember = "SourceName"

        Dim doc As New Printing.PrintDocument
        doc.PrinterSettings.PrinterName = printerName

        For Each Source As Printing.PaperSource In doc.PrinterSettings.PaperSources
            PaperSource.Items.Add(Source)
        Next
        ' The first-item selection is applied to the combo passed in, and only when it has items.
        If paperSourceCombo.Items.Count > 0 Then
            paperSourceCombo.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' The copy number is lowercased into the prompt. The caller uses the returned answer to decide
    ''' whether printing goes on.
    ''' </summary>
    Private Function AskChangeFormsAndContinue(ByVal copyNumber As String) As Boolean
        Return Common.Globals.Confirm(String.Format(Common.Globals.EF(1430, "Click Yes when forms are loaded for {0}, or No to stop printing.", "Cliquer sur Oui quand les formulaires sont chargés pour {0}, ou sur Non pour arrêter l'impression."), copyNumber.ToLower), Common.Globals.EF(1431, "Load Forms amd Continue?", "Charger les formulaire et continuer?"))
    End Function

    Private Sub PrinterSetup()
        'set up printer dropdown
        For Each printerName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ' Each installed printer name is added as a plain string, which GetUserSettings
            ' matches exactly.
            Printer.Items.Add(printerName)  'add the printer name to combo
        Next
        Dim doc As New Printing.PrintDocument
        ' A new PrintDocument starts with the system default printer, which is kept as the
        ' fallback when no printer is stored.
        DefaultPrinter = doc.PrinterSettings.PrinterName
    End Sub

    ''' <summary>
    ''' Mirrors GetUserSettings, writing each value into the report's own INI section so that each
    ''' report keeps separate options.
    ''' </summary>
    Private Sub SaveUserSettings()
        CompanySelection1.SaveMostRecentCompanies()

        SaveUserIniSetting(ReportName & " Options", "Copy 1", IIf(chkCopy1.Checked, "Y", "N"))
        SaveUserIniSetting(ReportName & " Options", "Copy 2", IIf(chkCopy2.Checked, "Y", "N"))
        SaveUserIniSetting(ReportName & " Options", "Copy 3", IIf(chkCopy3.Checked, "Y", "N"))

        ' Forcing the first group choice keeps SelectedItem from being Nothing. It also changes
        ' the visible selection.
        If cboGroupReturns.SelectedIndex = -1 Then cboGroupReturns.SelectedIndex = 0
        SaveUserIniSetting(ReportName & " Options", "Group Returns By", cboGroupReturns.SelectedItem.ToString)

        SaveUserIniSetting(ReportName & " Options", "SlipsToPrint", FixSV(cboSlipFilter.SelectedValue).ToString)

        ' Settings with no selection are skipped, so the previously stored value is kept rather
        ' than erased.
        If PaperType.SelectedIndex >= 0 Then SaveUserIniSetting(ReportName & " Options", "PaperType1", PaperType.SelectedItem.ToString)
        If Printer.SelectedIndex >= 0 Then SaveUserIniSetting(ReportName & " Options", "Printer1", Printer.SelectedItem.ToString)
        If PaperSource.SelectedIndex >= 0 Then SaveUserIniSetting(ReportName & " Options", "PaperSource1", PaperSource.Text)

        SaveUserIniSetting(ReportName & " Options", "SeparateRecipientPdfs", IIf(chkSeparateRecipientPdfs.Checked, "Y", "N"))
        SaveUserIniSetting(ReportName & " Options", "FrenchInstructions", IIf(chkFrenchVersion.Checked, "Y", "N"))
        SaveUserIniSetting(ReportName & " Options", "IncludeCountryCanada", IIf(chkIncludeCountry.Checked, "Y", "N"))

        ' Here "SLIP" is tested before "SUM", the reverse of the load order. Of the other order-by
        ' reports, only T5013S50 and R15SA save their order.
        If ReportName.Contains("SLIP") Then
            If cboSlipsOrderBy.Items.Count > 0 Then
                If cboSlipsOrderBy.SelectedIndex = -1 Then cboSlipsOrderBy.SelectedIndex = 0
                SaveUserIniSetting(ReportName & " Options", "Order By", cboSlipsOrderBy.SelectedItem.ToString)
            End If

        ElseIf ReportName.Contains("SUM") Then
            SaveUserIniSetting(ReportName & " Options", "PrintThisDate", IIf(chkPrintDate.Checked, "Y", "N"))
            SaveUserIniSetting(ReportName & " Options", "DateToPrint", ctlDateToPrint.Value.ToString)

        ElseIf ReportName = "T5013S50" Or ReportName = "R15SA" Then
            If cboSlipsOrderBy.Items.Count > 0 Then
                If cboSlipsOrderBy.SelectedIndex = -1 Then cboSlipsOrderBy.SelectedIndex = 0
                SaveUserIniSetting(ReportName & " Options", "Order By", cboSlipsOrderBy.SelectedItem.ToString)
            End If
        End If

        SaveUserIniSetting(ReportName & " Options", "SavePDFs", IIf(chkSavePDFs.Checked, "Y", "N"))
        SaveUserIniSetting(ReportName & " Options", "PDFsInClientFolders", IIf(chkPDFsInClientFolders.Checked, "Y", "N"))
        ' Stored as -1 or 0, which GetUserSettings reads back into the checkbox as True or False.
        SaveUserIniSetting(ReportName & " Options", "SeparatePDFs", IIf(chkSeparatePDFs.Checked, -1, 0))
        SaveUserIniSetting(ReportName & " Options", "PromptOutputFolder", IIf(chkPromptOutputFolder.Checked, -1, 0))
    End Sub

    ''' <summary>
    ''' Keeps showing the folder picker until a writable folder is chosen or the user confirms
    ''' cancelling. Declining the cancel prompt brings the picker back. It returns True only after
    ''' PDFOutputDir and the stored path have been updated.
    ''' </summary>
    Private Function SetPdfFolder() As Boolean
        Dim folderSelected As Boolean
        While True
            Dim fPath = Dialogs.SelectFolder(Common.Globals.EF(1432, "Select PDF Output Folder", "Sélectionner le dossier de partie PDF"), GetT4NetPathsIniSetting("Paths", "PDF Output"), Environment.SpecialFolder.Desktop, folderSelected)

            If Not folderSelected Then
                If Common.Globals.Confirm(Common.Globals.EF(1433, "Do you want to cancel printing?", "Souhaitez-vous annuler l'impression?"), Common.Globals.EF(1434, "Cancel Printing?", "Annuler l'impression?")) Then Return False
            Else
                ' A trailing backslash is added so file names can be appended to PDFOutputDir
                ' directly.
                If Not fPath.EndsWith("\") Then fPath &= "\"
                If Not SetWritablePath("PDF output", fPath, fPath) Then
                    RemoteClass.ShowMessageBox(String.Format(Common.Globals.EF("GarneDex eForms is unable to write to the PDF output folder ({0}). Please select a different location to store the PDF files.", "GarneDex eForms ne peut écrire dans le dossier de sortie PDF ({0}). Veuillez sélectionner un autre emplacement où stocker les fichiers PDF."), fPath), Common.Globals.EF(1436, "Error in PDF Output Folder", "Erreur dans le dossier de sortie PDF"))
                    ' After an unwritable choice the picker opens again. The stored path is not
                    ' changed until a folder passes the check.
                    Continue While
                End If

                SaveT4NetPathsIniSetting("Paths", "PDF Output", fPath)
                PDFOutputDir = fPath
                Exit While
            End If
        End While
        Return True
    End Function


#End Region

End Class
