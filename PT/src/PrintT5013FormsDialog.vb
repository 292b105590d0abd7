' Lets the user pick companies and T5013 partnership forms, fills each form's PDF template with
' data, and either previews the merged PDF or sends it straight to a printer. Startup builds the
' form list, printers and saved options. Preview and Quick Print both run btnCreate_Click, which
' totals the returns, then for every company and every checked form loads the report layout rows,
' fills the print tables and renders one PDF per form. Form PDFs are merged per company, and the
' company files into one time-stamped file that is opened and queued for deletion. One PrintForms
' object carries the state of a run, and its ReportAborted flag lets Cancel stop it.
Imports SYRIVO.BTObjects
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports DT
Imports DT.DataAccessInterface

''' <summary>
''' Docked panel hosting the dialog; its tab context menu raises CloseMe and CloseAllButThis for the
''' host to act on.
''' </summary>
Public Class PrintT5013FormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region "Constants variables"
    ''' <summary>
    ''' French label texts; Startup copies them into the Text* fields below when the interface
    ''' language is "F", otherwise the English defaults stay.
    ''' </summary>
    Const TextCopyNumberFr As String = "Numéro de copie"
    Const TextPlainPaperFr As String = "Papier uni"
    Const TextPreprintedFormsFr As String = "Formulaires préimprimés"
    Const TextCompanyFr As String = "Entreprise"
    Dim TextCopyNumber As String = "Copy number"
    Dim TextPlainPaper As String = "Plain paper"
    Dim TextPreprintedForms As String = "Preprinted forms"
    Dim TextCompany As String = "Company"
    Dim TextNotAvailable As String = EF("Not available", "Pas disponible")
    Dim TextNone As String = EF("<None>", "<Aucun>")
    ''' <summary>
    ''' Prefix of the ini section name: every option in this dialog is read and written under "T5013
    ''' Options".
    ''' </summary>
    Dim ReturnType As String = "T5013"
#End Region

#Region "Module variables"
    ''' <summary>
    ''' Name of the system default printer, filled by PrinterSetup and used by GetUserSettings when
    ''' no printer was saved.
    ''' </summary>
    Dim DefaultPrinter As String
    ''' <summary>
    ''' Print engine shared by a whole run: btnCreate_Click resets its counters and flags and
    ''' reconfigures it for each form, and btnCancel_Click sets its ReportAborted flag, which
    ''' RecalculateReturn and the per-form loop check.
    ''' </summary>
    Dim MyPrintForms As SYRIVO.PrintForms
    ''' <summary>
    ''' True while btnCreate_Click is running; its Finally block clears it.
    ''' </summary>
    Dim CreatingPDFs As Boolean
    ''' <summary>
    ''' Stays True until Startup has finished filling the controls.
    ''' </summary>
    Dim IsLoading As Boolean = True
    ''' <summary>
    ''' True only while Quick Print is inside btnCreate_Click; it becomes the engine's
    ''' DirectPrinting flag and the usage label "QuickPrint".
    ''' </summary>
    Dim JustPrint As Boolean
    ''' <summary>
    ''' Paths of generated PDFs still to be removed; DeletePDFs drops a path only once its file is
    ''' deleted, so failed files stay queued for the next attempt.
    ''' </summary>
    Dim PDFsToDelete As ArrayList
#End Region

    ''' <summary>
    ''' Totals the return for each selected company before any form is printed, but only when at
    ''' least one checked form is in the list below; the suppress check box skips it entirely. Runs
    ''' after btnCreate_Click has verified that at least one company is selected.
    ''' </summary>
    Private Sub RecalculateReturn()
        If chkSuppressCalculations.Checked Then
            Exit Sub
        End If

        Dim CalculateCompanies As Boolean
        Dim FormToPrint As FormToPrint
        ' One match is enough; checking only T5013FIN, S5, S9, S100 or S141 skips the
        ' recalculation.
        For Each FormToPrint In ctlFormsToPrint.CheckedItems
            Select Case FormToPrint.FormName
                Case "T5013SUM", "T5013S1", "T5013S2", "T5013S6", "T5013S8", "T5013S10", "T5013S12", _
                    "T5013S50", "T5013S52", "T5013S125"
                    CalculateCompanies = True
            End Select
        Next
        If Not CalculateCompanies Then Exit Sub

        ' SelectedCompanyNumbers is a comma-separated list, so "A1,B2" gives two passes.
        Dim CompanyNumbers() As String = CompanySelection1.SelectedCompanyNumbers.Split(CChar(","))
        Dim i As Integer = 1
        For Each CompanyNumber As String In CompanyNumbers
            ' Once Cancel sets ReportAborted, the remaining companies are skipped, but the loop
            ' still runs to its end so the connections are closed afterwards.
            If Not MyPrintForms.ReportAborted Then
                lblProgress.Text = EF("Preparing forms for company ", "Préparation de l'enterprise ") & i.ToString
                ' Lets the progress label repaint and the Cancel button be clicked during the long
                ' calculation.
                Application.DoEvents()
                i += 1
                ' A fresh summary object per company: the company number is set, its data set
                ' loaded and moved to the first row before TotalReturn runs for that company.
                Dim T5013Summary As New SYRIVO.T5013Summary(True, False)
                T5013Summary.CompanyNumber = CompanyNumber
                T5013Summary.RefreshMasterDataSet(False)
                T5013Summary.MoveFirst(False)
                T5013Summary.TotalReturn(CompanyNumber)
            End If
        Next
        CloseAllConnections(True)
    End Sub

    ''' <summary>
    ''' Single switch between idle and busy states. While processing, every input is disabled and
    ''' only Cancel and the progress label are shown. btnCreate_Click calls it with True at the
    ''' start and with False in its Finally block.
    ''' </summary>
    Private Sub ConfigureControls(ByVal isProcessing As Boolean)
        btnPrint.Enabled = Not isProcessing
        btnPreview.Enabled = Not isProcessing
        btnRefreshData.Enabled = Not isProcessing
        btnClose.Enabled = Not isProcessing
        btnAdjustMargins.Enabled = Not isProcessing
        btnGotoOutputFolder.Enabled = Not isProcessing
        CompanySelection1.Enabled = Not isProcessing
        ctlGroupBoxCopies.Enabled = Not isProcessing
        ctlGroupBoxOptions.Enabled = Not isProcessing
        ctlGroupPDFOptions.Enabled = Not isProcessing
        btnCancel.Visible = isProcessing
        lblProgress.Visible = isProcessing
        chkPrintTestPattern.Enabled = Not isProcessing
        chkFrenchVersion.Enabled = Not isProcessing
    End Sub

    ''' <summary>
    ''' Quick Print refuses these schedules. "T5013S50" becomes "S50" and matches; "T5013S5" becomes
    ''' "S5" and does not.
    ''' </summary>
    Private Function IsLandscapeFormSelected() As Boolean
        Dim FormToPrint As FormToPrint
        For i As Integer = 0 To ctlFormsToPrint.CheckedItems.Count - 1
            FormToPrint = DirectCast(ctlFormsToPrint.CheckedItems(i), FormToPrint)
            Dim scheduleName As String = FormToPrint.FormName.Replace("T5013", "")
            If scheduleName = "S8" Or scheduleName = "S9" Or scheduleName = "S50" Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Deletes every queued PDF, iterating a copy because successful deletions are removed from
    ''' PDFsToDelete inside the loop. With showError False, as at the start of a run, failures are
    ''' silent except for developers and the files stay queued. With showError True, as on closing,
    ''' a locked file prompts the user to retry.
    ''' </summary>
    Private Sub DeletePDFs(Optional ByVal showError As Boolean = False)
        Dim tryAgain As Boolean = True
        Dim timer As DateTime = Now
        While tryAgain
            tryAgain = False
            ' With an empty list this allocates a zero-length array and the loop body never runs.
            Dim fileNames(PDFsToDelete.Count - 1) As String
            PDFsToDelete.CopyTo(fileNames)
            For Each FileName As String In fileNames
                Try
                    System.IO.File.Delete(FileName)
                    ' Developer-only timing: time elapsed since the method started, reported after
                    ' each deleted file.
                    If IsDeveloper() Then
                        Dim tmpTimer As DateTime = Now
                        Dim milliseconds As Integer = CInt(tmpTimer.Subtract(timer).TotalMilliseconds)
                        RemoteClass.ShowStatusMessage(milliseconds.ToString & " milliseconds elapsed to delete temp pdf files")
                    End If
                    PDFsToDelete.Remove(FileName)
                Catch e As UnauthorizedAccessException
                    ' Shown at most once per call, since showError is then cleared, which also
                    ' silences later prompts for locked files.
                    If showError Or IsDeveloper() Then
                        RemoteClass.ShowMessageBox(EF("GarneDex eFormsis unable to delete one or more temporary PDF files in the PDF Output Folder due to insufficient permission or a read-only attribute. Contact your system administrator for assistance.", "GarneDex eForms ne peut supprimer au moins un fichier PDF temporaire du dossier de sortie PDF, car il n'y a pas été autorisé ou parce que le ou les fichiers sont en lecture seule. Demandez l'aide de l'administrateur du système."), EF("Unable to Delete Temporary File(s)", "Incapable de supprimer un ou des fichiers temporaires"))
                        showError = False
                    End If
                Catch e As System.IO.IOException
                    If showError Then
                        ' Yes restarts the whole pass with a fresh copy of the list, so only files
                        ' not yet deleted are tried again; No moves on to the next file.
                        If Confirm(EF("GarneDex eForms is unable to delete a temporary PDF file, probably because it is open in your PDF viewer (usually Adobe Reader). Close the file  in your PDF viewer and click Yes to try again, or click No to continue.", "GarneDex eForms ne peut supprimer un fichier PDF temporaire, probablement parce qu'il est ouvert dans votre visualiseur PDF. Fermez le fichier dans votre visualiseur et faites Oui pour réessayer, ou Non pour annuler."), EF("Try again?", "Réessayer?")) Then
                            tryAgain = True
                            Exit For
                        End If
                    End If
                Catch ex As Exception
                    If showError Then
                    End If
                End Try
            Next
        End While
    End Sub

    ''' <summary>
    ''' Looks for a French template next to the English one, so "T5013S1.pdf" becomes
    ''' "T5013S1FR.PDF" in PDFFormsDir. MyPrintForms.FormName must already be set for the current
    ''' form.
    ''' </summary>
    Public Function FrenchVersionExists() As Boolean
        Return System.IO.File.Exists(PDFFormsDir & MyPrintForms.FormName.ToUpper.Replace(".PDF", "FR.PDF"))
    End Function

    ''' <summary>
    ''' Returns the company's PDF output folder ending in a backslash, or "" if the user confirms
    ''' cancelling. The stored Company.PDFOutputFolder is used unless alwaysPrompt is True. An empty
    ''' value opens a folder picker that starts at the "PDF Output" path setting. A folder that
    ''' passes SetWritablePath is saved back to the company row.
    ''' </summary>
    Private Function GetCompanyPDFFolder(ByVal myCompanyNumber As String, Optional ByVal alwaysPrompt As Boolean = False) As String
        Dim PDFFolder As String = ""
        If Not alwaysPrompt Then
            ' Quotes are doubled so a number such as "O'B" stays one SQL literal.
            PDFFolder = IfNull(DLookup("PDFOutputFolder", "Company", "CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "'", "MAIN"), "")
        End If
        While True
            Dim CompanyName As String = ""
            Dim tryAgain As Boolean = True
            If PDFFolder = "" Then
                Dim beginAt As String = GetT4NetPathsIniSetting("Paths", "PDF Output")
                CompanyName = IfNull(DLookup("Name1", "Company", "CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "'", "MAIN"), "")
                PDFFolder = Dialogs.SelectFolder(EF("Select PDF Folder for ", "Sélectionner le dossier PDF pour ") & CompanyName, beginAt, Environment.SpecialFolder.Desktop, tryAgain)
            End If
            ' tryAgain False after the picker means no folder was chosen; declining the cancel
            ' prompt loops back to the picker.
            If Not tryAgain Then
                If Confirm(EF("Do you want to cancel printing?", "Souhaitez-vous annuler l'impression?"), EF("Cancel Printing?", "Annuler l'impression?")) Then
                    Return ""
                End If
            Else
                ' The trailing backslash lets file names be appended directly to the folder.
                If Not PDFFolder.EndsWith("\") Then PDFFolder &= "\"
                If Not SetWritablePath("PDF output", PDFFolder, PDFFolder) Then
                    RemoteClass.ShowMessageBox(String.Format(EF("GarneDex eForms is unable to write to the PDF output folder ({0}). Please select a different location to store the PDF files.", "GarneDex eForms ne peut transférer de données dans le dossier de sortie PDF ({0}). Veuillez sélectionner un autre emplacement où stocker les fichiers PDF."), PDFFolder), EF("Error in PDF Output Folder", "Erreur dans le dossier de sortie PDF"))
                Else
                    DataAccessInterface.DTMain.ExecuteSQL("Update Company Set PDFOutputFolder='" & PDFFolder.Replace("'", "''") & "' Where CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "'", False)
                    Exit While
                End If
            End If
        End While

        Return PDFFolder
    End Function

    ''' <summary>
    ''' Adds the company's row to a print table that has none.
    ''' </summary>
    Private Shared Sub AddCompanyRow(ByVal tableName As String, ByVal companyNumber As String)
        ' One command serves both statements: its single positional parameter, holding the company
        ' number, is bound once for the count query and reused by the insert. Repeated calls for
        ' the same company therefore add at most one row.
        DataAccessInterface.DTMain.OpenConnection()
        Using cmd As IDbCommand = DataAccessInterface.DTMain.DbConnection.CreateCommand()
            Dim p As IDbDataParameter = cmd.CreateParameter()
            p.Value = companyNumber
            cmd.Parameters.Add(p)
            cmd.CommandText = "Select Count(*) From " & tableName & " Where CompanyNumber = ?"
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "Insert Into " & tableName & " (CompanyNumber) Values (?)"
                cmd.ExecuteNonQuery()
            End If
        End Using
        ' The connection opened above is closed before returning.
        DataAccessInterface.DTMain.CloseConnection()
    End Sub

    ''' <summary>
    ''' Collects the other tables named by the loaded layout rows. Each TableName is trimmed and
    ''' upper-cased, COMPANY and the form's main table are excluded, and duplicates are dropped:
    ''' rows naming "X ", "x" and "Company" give the single entry "X". Both Detail and Header rows
    ''' must be loaded first, as btnCreate_Click does.
    ''' </summary>
    Private Function GetRelatedTables(ByVal mainTable As String) As ArrayList
        Dim ret As New ArrayList

        For Each dt As DataTable In MyPrintForms.ReportInfo.Tables
            For Each dr As DataRow In dt.Rows
                Dim tableName As String = dr("TableName").ToString.ToUpper.Trim
                If tableName <> "COMPANY" And tableName <> mainTable.ToUpper Then
                    If Not ret.Contains(tableName) Then ret.Add(tableName)
                End If
            Next
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Loads the "Detail" layout rows for a report. Existing rows are cleared first; when the table
    ''' is absent, as after Tables.Clear in btnCreate_Click, it just loads.
    ''' </summary>
    Private Sub GetReportInfoDetail(ByVal reportName As String)
        If MyPrintForms.ReportInfo.Tables("Detail") IsNot Nothing Then MyPrintForms.ReportInfo.Tables("Detail").Clear()
        MyPrintForms.GetReportInfoDataSet(reportName, "Detail")
    End Sub

#Region "User settings"
    ''' <summary>
    ''' Restores the saved options. The printer must be set first, because changing Printer refills
    ''' PaperSource through Printer_SelectedIndexChanged; only then can the saved paper source be
    ''' found.
    ''' </summary>
    Private Sub GetUserSettings()
        ' FindStringExact returns -1 when the saved or default printer is not installed, leaving
        ' no printer selected, and Quick Print then asks for one.
        Printer.SelectedIndex = Printer.FindStringExact(IfZLS(GetUserIniSetting(ReturnType & " Options", "Printer1"), DefaultPrinter))
        ' FindString matches by prefix, so a saved "Auto" also matches a longer source name
        ' starting with it; when nothing matches, the first source is chosen.
        PaperSource.SelectedIndex = PaperSource.FindString(IfZLS(GetUserIniSetting(ReturnType & " Options", "PaperSource1"), "Auto"))
        If PaperSource.SelectedIndex = -1 And PaperSource.Items.Count > 0 Then PaperSource.SelectedIndex = 0

        chkFrenchVersion.Checked = (IfZLS(GetUserIniSetting(ReturnType & " Options", "FrenchForms"), "N") = "Y")

        chkPrintDate.Checked = (IfZLS(GetUserIniSetting(ReturnType & " Options", "PrintThisDate"), "N") = "Y")
        ' Always starts at today; the DateToPrint value written by SaveUserSettings is not read
        ' back here.
        ctlDateToPrint.Value = CDate(Today.ToString)

        chkSavePDFs.Checked = (IfZLS(GetUserIniSetting(ReturnType & " Options", "SavePDFs"), "N") = "Y")
        'If printing regular forms is checked, so is empty schedules
        chkPrintNil.Checked = True
        ' Kept checked and locked, so PopulatePrintTables always receives True for it.
        chkPrintNil.Enabled = False

        Dim FormToPrint As FormToPrint
        For i As Integer = 0 To ctlFormsToPrint.Items.Count - 1
            FormToPrint = DirectCast(ctlFormsToPrint.Items(i), FormToPrint)
            ' Each form's check state is stored under its FormName key, such as T5013S8=Y; a
            ' missing key counts as unchecked.
            ctlFormsToPrint.SetItemChecked(i, IIf(IfZLS(GetUserIniSetting(ReturnType & " Options", FormToPrint.FormName), "N") = "Y", True, False))
        Next

    End Sub

    ''' <summary>
    ''' Lists the chosen printer's paper sources as PaperSource objects shown by SourceName. Setting
    ''' PrinterName on a new PrintDocument is what makes PaperSources describe that printer.
    ''' </summary>
    Private Sub PaperSourceSetup(ByVal printerName As String, ByVal paperSourceCombo As ComboBox)
        PaperSource.Items.Clear()
        PaperSource.DisplayMember = "SourceName"
        Dim pd As New System.Drawing.Printing.PrintDocument()
        pd.PrinterSettings.PrinterName = printerName
        For Each source As System.Drawing.Printing.PaperSource In pd.PrinterSettings.PaperSources
            PaperSource.Items.Add(source)
        Next
        If paperSourceCombo.Items.Count > 0 Then paperSourceCombo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the printer list from the installed printers. A new PrintDocument starts with the
    ''' system default printer, whose name is kept as the fallback for GetUserSettings.
    ''' </summary>
    Private Sub PrinterSetup()
        For Each Printer As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Me.Printer.Items.Add(Printer)
        Next
        Dim pd As New System.Drawing.Printing.PrintDocument()
        DefaultPrinter = pd.PrinterSettings.PrinterName
    End Sub

    ''' <summary>
    ''' Mirror of GetUserSettings, called on close and after each run. Printer and paper source are
    ''' skipped when nothing is selected, so an earlier saved choice survives. The paper source is
    ''' stored as display text and later matched by prefix.
    ''' </summary>
    Private Sub SaveUserSettings()
        CompanySelection1.SaveMostRecentCompanies()

        If Printer.SelectedIndex >= 0 Then
            SaveUserIniSetting(ReturnType & " Options", "Printer1", Printer.SelectedItem.ToString)
        End If
        If PaperSource.SelectedIndex >= 0 Then
            SaveUserIniSetting(ReturnType & " Options", "PaperSource1", PaperSource.Text)
        End If

        SaveUserIniSetting(ReturnType & " Options", "FrenchForms", IIf(chkFrenchVersion.Checked, "Y", "N"))

        SaveUserIniSetting(ReturnType & " Options", "PrintThisDate", IIf(chkPrintDate.Checked, "Y", "N"))
        SaveUserIniSetting(ReturnType & " Options", "DateToPrint", ctlDateToPrint.Value.ToString)

        SaveUserIniSetting(ReturnType & " Options", "SavePDFs", IIf(chkSavePDFs.Checked, "Y", "N"))
        SaveUserIniSetting(ReturnType & " Options", "PrintNil", IIf(chkPrintNil.Checked, "Y", "N"))

        Dim FormToPrint As FormToPrint
        For i As Integer = 0 To ctlFormsToPrint.Items.Count - 1
            FormToPrint = DirectCast(ctlFormsToPrint.Items(i), FormToPrint)
            ' The CheckedIndices lookup gives Y or N per form, under the same keys GetUserSettings
            ' reads.
            SaveUserIniSetting(ReturnType & " Options", FormToPrint.FormName, IIf(ctlFormsToPrint.CheckedIndices.Contains(i), "Y", "N"))
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Picks the shared output folder: it always prompts, and a writable choice is saved to the
    ''' "PDF Output" path setting and becomes PDFOutputDir. Returns False only when the user
    ''' confirms cancelling.
    ''' </summary>
    Private Function SetPdfFolder() As Boolean
        Dim tryAgain As Boolean
        While True
            Dim PDFFolder As String = Dialogs.SelectFolder(EF("Select PDF Output Folder", "Sélectionner le dossier de partie PDF"), GetT4NetPathsIniSetting("Paths", "PDF Output"), Environment.SpecialFolder.Desktop, tryAgain)
            If Not tryAgain Then
                If Confirm(EF("Do you want to cancel printing?", "Souhaitez-vous annuler l'impression?"), EF("Cancel Printing?", "Annuler l'impression?")) Then
                    Return False
                End If
            Else
                If Not PDFFolder.EndsWith("\") Then PDFFolder &= "\"
                If Not SetWritablePath("PDF output", PDFFolder, PDFFolder) Then
                    RemoteClass.ShowMessageBox(String.Format(EF("GarneDex eForms is unable to write to the PDF output folder ({0}). Please select a different location to store the PDF files.", "GarneDex eForms ne peut écrire dans le dossier de sortie PDF ({0}). Veuillez sélectionner un autre emplacement où stocker les fichiers PDF."), PDFFolder), EF("Error in PDF Output Folder", "Erreur dans le dossier de sortie PDF"))
                Else
                    SaveT4NetPathsIniSetting("Paths", "PDF Output", PDFFolder)
                    PDFOutputDir = PDFFolder
                    Exit While
                End If
            End If
        End While
        Return True
    End Function

    ''' <summary>
    ''' One entry of the forms list. FormName names the template "&lt;FormName&gt;.pdf", the report
    ''' and the ini key. MainTable is the table PopulatePrintTables fills, and Required drives
    ''' Select Required. RelatedTableKey2, "CopyNumber" for the multi-copy schedules, is also passed
    ''' as the slip order. ToString returns FullName, which is what the list shows.
    ''' </summary>
    Private Structure FormToPrint
        Public FormName As String
        Public MainTable As String
        Public Required As Boolean
        Public FullName As String
        Public RelatedTableKey2 As String
        Public Sub New(ByVal _FormName As String, ByVal _MainTable As String, ByVal _Required As Boolean, ByVal _FullName As String, Optional ByVal _RelatedTableKey2 As String = "")
            FormName = _FormName
            FullName = _FullName
            MainTable = _MainTable
            Required = _Required
            RelatedTableKey2 = _RelatedTableKey2
        End Sub
        Public Overrides Function ToString() As String
            Return FullName
        End Function
    End Structure

    ''' <summary>
    ''' Must run before the dialog is used. It swaps labels to French if needed, builds the form
    ''' list, creates the print engine and the deletion queue, loads companies and printers, then
    ''' restores saved options. Always returns True, and IsLoading is cleared last.
    ''' </summary>
    Public Function Startup() As Boolean
        If UILanguage = "F" Then
            TextCopyNumber = TextCopyNumberFr
            TextPlainPaper = TextPlainPaperFr
            TextPreprintedForms = TextPreprintedFormsFr
            TextCompany = TextCompanyFr
        End If

        ' List order is print order, since btnCreate_Click walks CheckedItems. Required is True
        ' for FIN, SUM, S1, S50, S100, S125 and S141.
        Dim AllForms As New ArrayList
        AllForms.Add(New FormToPrint("T5013FIN", "T5013FIN", True, EF("Partnership Financial Return", "Déclaration financière"), ""))
        AllForms.Add(New FormToPrint("T5013SUM", "T5013SUM", True, EF("Summary of Partnership Income", "Sommaire des revenus d’une société de personnes"), ""))
        AllForms.Add(New FormToPrint("T5013S1", "T5013S1", True, EF("Schedule 1 - Net Income (Loss) for Income Tax Purposes", "Annexe 1 - Revenu net (perte nette) aux fins de l’impôt sur le revenu"), ""))
        AllForms.Add(New FormToPrint("T5013S2", "T5013S2TEMP", False, EF("Schedule 2 - Charitable Donations, Gifts, and Political Contributions", "Annexe 2 - Dons de bienfaisance, autres dons et contributions politiques"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S5", "T5013S5TEMP", False, EF("Schedule 5 - Allocation of Salaries and Wages, and Gross Revenue for Multiple Jurisdictions", "Annexe 5 - Répartition des salaires ... juridictions multiples"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S6", "T5013S6TEMP1", False, EF("Schedule 6 - Summary of Dispositions of Capital Property", "Annexe 6 - Résumé des dispositions d’immobilisations"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S8", "T5013S8TEMP", False, EF("Schedule 8 - Capital Cost Allowance (CCA)", "Annexe 8 - Déduction pour amortissement (DPA)"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S9", "T5013S9TEMP", False, EF("Schedule 9 - Affiliated Corporations, Partnerships, Partners or Trusts", "Annexe 9 - Sociétés, sociétés de personnes, associés ou fiducies affiliés"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S10", "T5013S10", False, EF("Schedule 10 - Calculations Relating to Cumulative Eligible Capital", "Annexe 10 - Calculs relatifs au montant cumulatif des immobilisations admissibles"), ""))
        AllForms.Add(New FormToPrint("T5013S12", "T5013S12", False, EF("Schedule 12 - Resource-Related Deductions", "Annexe 12 - Déductions relatives aux ressources"), ""))
        AllForms.Add(New FormToPrint("T5013S50", "T5013S50TEMP1", True, EF("Schedule 50 - Partner’s Ownership and Account Activity", "Annexe 50 - Participation des associés et activité du compte"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S52", "T5013S52TEMP", False, EF("Schedule 52 - Summary Information ... Renounced Resource Expenses", "Annexe 52 - Sommaire des renseignements .. des frais de ressources ... renonciation"), "CopyNumber"))

        AllForms.Add(New FormToPrint("T5013S100", "T5013S100TEMP", True, EF("Schedule 100 - Balance Sheet Information", "Annexe 100 - Renseignements du bilan"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S125", "T5013S125TEMP1", True, EF("Schedule 125 - Income Statement Information", "Annexe 125 - Renseignements de l’état des résultats"), "CopyNumber"))
        AllForms.Add(New FormToPrint("T5013S141", "T5013S141", True, EF("Schedule 141 - Financial Statement Notes Checklist", "Annexe 141 - Liste de contrôle des notes afférentes aux états financiers"), ""))
        ctlFormsToPrint.Items.Clear()
        ctlFormsToPrint.DisplayMember = "FullName"
        ctlFormsToPrint.ValueMember = "FormName"
        For i As Integer = 0 To AllForms.Count - 1
            ctlFormsToPrint.Items.Add(AllForms(i))
        Next
        MyPrintForms = New SYRIVO.PrintForms
        PDFsToDelete = New ArrayList
        CompanySelection1.LoadAllCompanies()
        CompanySelection1.cboGroupList.SelectedIndex = 1
        ' PrinterSetup must precede GetUserSettings, which needs the printer list and
        ' DefaultPrinter.
        PrinterSetup()
        GetUserSettings()
        Startup = True
        IsLoading = False
    End Function


#Region " Control Event Handlers "

    ''' <summary>
    ''' Filters keys in the margin boxes to digits, ".", "-", backspace and delete; any other key is
    ''' turned into character 0, so nothing is inserted.
    ''' </summary>
    Private Sub Adjust_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AdjustY.KeyPress, AdjustX.KeyPress
        If (CStr(e.KeyChar) >= "0" And CStr(e.KeyChar) <= "9") Or CStr(e.KeyChar) = "." Or (e.KeyChar = ChrW(Keys.Back)) _
            Or (e.KeyChar = ChrW(Keys.Delete)) Or (CStr(e.KeyChar) = "-") Then
        Else
            e.KeyChar = ChrW(0)
            e.Handled = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' On leaving a margin box the text is clamped to -0.99..0.99, so "1.5" becomes "0.99", and
    ''' non-numeric text becomes "0.00". US culture is set during the check so "." parses as the
    ''' decimal separator, then the user culture is restored.
    ''' </summary>
    Private Sub Adjust_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdjustY.Leave, AdjustX.Leave
        Dim dom As DomainUpDown = DirectCast(sender, DomainUpDown)
        SetCultureToEnglishUS()
        If IsNumeric(dom.Text) Then
            If CSng(dom.Text) > 0.99 Then
                dom.Text = "0.99"
            ElseIf CSng(dom.Text) < -0.99 Then
                dom.Text = "-0.99"
            End If
        Else
            dom.Text = "0.00"
        End If
        SetCultureToUser()
    End Sub

    ''' <summary>
    ''' Opens the margin adjustment box centred on the dialog. Both lists get 199 entries, from
    ''' "0.99" down to "-0.99" in steps of 0.01, formatted under US culture.
    ''' </summary>
    Private Sub btnAdjustMargins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdjustMargins.Click
        SetCultureToEnglishUS()

        'I'm not sure if I need this anymore
        lblAdjustMarginsPlainPaper.Visible = True
        ' Can be done on another form
        lblAdjustMarginsPreprinted.Visible = False

        AdjustY.Items.Clear()
        AdjustX.Items.Clear()
        Dim s As String

        Dim x As Short = 99
        Do   ' Fill the combo
            s = String.Format("{0:0.00}", x / 100)
            AdjustY.Items.Add(s)
            AdjustX.Items.Add(s)
            x -= 1S
        Loop While x >= -99

        Dim PrintAdjustTop As Single = 0
        Dim PrintAdjustLeft As Single = 0
        Dim AdjustTopSetting As String = ""
        ' Saved offsets are clamped to ±0.99; a missing or non-numeric value leaves 0.
        AdjustTopSetting = IfZLS(GetUserIniSetting(ReturnType & " Options", "PlainPaperOffsetY"), "0")

        If IsNumeric(AdjustTopSetting) Then
            PrintAdjustTop = CSng(Math.Min(CSng(AdjustTopSetting), 0.99))
            PrintAdjustTop = CSng(Math.Max(PrintAdjustTop, -0.99))
        End If
        AdjustTopSetting = IfZLS(GetUserIniSetting(ReturnType & " Options", "PlainPaperOffsetX"), "0")
        If IsNumeric(AdjustTopSetting) Then
            PrintAdjustLeft = CSng(Math.Min(CSng(AdjustTopSetting), 0.99))
            PrintAdjustLeft = CSng(Math.Max(PrintAdjustLeft, -0.99))
        End If

        ' Maps an offset to its list index as |-99 + offset × 100|: 0.25 gives 74 (entry "0.25"),
        ' 0 gives 99 ("0.00"), and -0.5 gives 149 ("-0.50").
        AdjustY.SelectedIndex = CInt(Math.Abs(-99 + (PrintAdjustTop * 100)))
        AdjustX.SelectedIndex = CInt(Math.Abs(-99 + (PrintAdjustLeft * 100)))

        AdjustMarginsBox.Top = CInt((Me.Height / 2) - (AdjustMarginsBox.Height / 2))
        AdjustMarginsBox.Left = CInt((Me.Width / 2) - (AdjustMarginsBox.Width / 2))
        AdjustMarginsBox.Visible = True
        AdjustMarginsBox.BringToFront()

        SetCultureToUser()
    End Sub

    ''' <summary>
    ''' Stores the box text as shown, already clamped by Adjust_Leave, under PlainPaperOffsetY and
    ''' PlainPaperOffsetX.
    ''' </summary>
    Private Sub btnAdjustClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdjustClose.Click
        SaveUserIniSetting(ReturnType & " Options", "PlainPaperOffsetY", Me.AdjustY.Text)
        SaveUserIniSetting(ReturnType & " Options", "PlainPaperOffsetX", Me.AdjustX.Text)
        AdjustMarginsBox.Visible = False
    End Sub

    ''' <summary>
    ''' Only raises the flag; the running loops see it at their next check, so the current form may
    ''' still finish.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Confirm(EF("Cancel the current print job?", "Annuler l'impression?"), "") Then
            MyPrintForms.ReportAborted = True
        End If
    End Sub

    ''' <summary>
    ''' Saves options, deletes temporary PDFs with prompts for locked files, then closes.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        SaveUserSettings()
        DeletePDFs(True)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs a whole print job, for Preview and, with JustPrint set, for Quick Print. It validates
    ''' the selection and company locks and totals the returns. Each selected company, sorted by
    ''' SortSequence then Name1, gets every checked form rendered to its own temporary PDF, then
    ''' merged per company. Finally all company files are merged into one stamped file that is
    ''' opened, events are logged, and ReturnStatus is updated where the summary was printed.
    ''' </summary>
    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ctlFormsToPrint.Enabled = False
        ' Only a warning; the run continues with all checked forms.
        If chkPrintTestPattern.Checked And ctlFormsToPrint.CheckedItems.Count > 1 Then
            RemoteClass.ShowMessageBox(EF("Printing the test pattern will only work for a single form at a time.", "L’impression de la mire de réglage ne fonctionnera que si vous imprimez un formulaire à la fois."), "")
        End If
        Dim StartCreating As DateTime = Now
        Dim orgCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim dsTransmitters As New DataSet
        Dim PDFFiles As New ArrayList
        Dim filename As String
        Dim fnbase As String
        Dim charsToReplace() As Char = System.IO.Path.GetInvalidFileNameChars()

        Try
            ConfigureControls(True)
            CreatingPDFs = True
            ' Clears leftovers from the previous run silently; files still locked stay queued.
            DeletePDFs()
            If CompanySelection1.ctlAllCompanies.CheckedItems.Count = 0 Then
                RemoteClass.ShowMessageBox(EF("You must select one or more companies to be printed.", "Vous devez sélectionner au moins une entreprise pour lancer l'impression."), "")
                ' Each Exit Sub inside the Try still runs the Finally block, which re-enables the
                ' controls and unlocks the companies.
                Exit Sub
            End If

            If ctlFormsToPrint.CheckedItems.Count = 0 Then
                RemoteClass.ShowMessageBox(EF("You must select one or more forms to be printed.", "Vous devez sélectionner au moins une formulaire pour lancer l'impression."), "")
                Exit Sub
            End If
            If Not CompanySelection1.HandleCompanyLocking(StartCreating) Then Exit Sub

            'Make sure any shared calculations are done before printing
            MyPrintForms.ReportAborted = False
            RecalculateReturn()

            MyPrintForms.PrintTestPattern = chkPrintTestPattern.Checked
            MyPrintForms.ReportAborted = False
            MyPrintForms.DataErrors = 0
            MyPrintForms.PDFFilesCreated = 0
            MyPrintForms.FormsPrinted = 0
            ' Page count above which the merged file is not opened automatically.
            MyPrintForms.MaxPages = 1000
            MyPrintForms.DirectPrinting = JustPrint
            MyPrintForms.PrinterName = Printer.Text
            MyPrintForms.PaperSource = PaperSource.SelectedItem
            MyPrintForms.DocumentsSent = 0
            ' Combined output for the whole run, named with a yyyyMMdd-HHmmss stamp. It is queued
            ' for deletion, so the next run or closing the dialog removes it.
            Dim bigFilename As String = PDFOutputDir & "T5013 Forms - " & Date.Now.ToString("yyyyMMdd-HHmmss") & ".pdf"
            PDFsToDelete.Add(bigFilename)
            ' Turns "A,B" into "'A','B'" for the In list, doubling any quotes first.
            Dim SelectedCompanyNumbers As String = "'" & CompanySelection1.SelectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"
            CompanySelection1.SetSortSequence()
            Dim sql As String = "Select * From Company Where CompanyNumber In (" & SelectedCompanyNumbers & ") Order By SortSequence, Name1"
            DataAccessInterface.DTMain.CreateDataSet(dsTransmitters, "Company", sql, Globals.ConnectionAction.CloseAfterExec)

            For Each drTransmitter As DataRow In dsTransmitters.Tables("Company").Rows

                ' Holds this company's form PDFs for the per-company merge.
                MyPrintForms.OutputFileNames.Clear()

                Dim CompanyNumber As String = drTransmitter.Item("CompanyNumber")
                MyPrintForms.CompanyFilter = "Company.CompanyNumber='" & CompanyNumber.Replace("'", "''") & "'"
                ' Company files go to the output folder only when Save PDFs is checked, otherwise
                ' to the temp folder.
                Dim PDFFolderForCompany As String = IIf(chkSavePDFs.Checked, PDFOutputDir, System.IO.Path.GetTempPath)
                fnbase = "T5013 - " & drTransmitter.Item("Name1").ToString & "-" & Date.Now.ToString("yyyyMMdd-HHmmss")
                ' Characters not allowed in file names, such as "/" in a company name, become "_".
                For Each c As Char In charsToReplace
                    fnbase = fnbase.Replace(c, "_")
                Next
                filename = PDFFolderForCompany & fnbase

                ' Guards against two companies with the same name in the same second. The suffix
                ' is appended to the growing name, so "X" becomes "X1", then "X12" if "X1.pdf" is
                ' also taken.
                Dim suffixCount As Short = 1
                While PDFFiles.Contains(filename & ".pdf")
                    filename &= suffixCount.ToString
                    suffixCount += 1S
                End While
                For Each FormToPrint As FormToPrint In ctlFormsToPrint.CheckedItems
                    fnbase = FormToPrint.FormName & "-" & drTransmitter.Item("Name1").ToString & "-" & Date.Now.ToString("yyyyMMdd-HHmmss")
                    For Each c As Char In charsToReplace
                        fnbase = fnbase.Replace(c, "_")
                    Next
                    ' Form PDFs always go to the temp folder, with the same suffix rule checked
                    ' against this company's list.
                    MyPrintForms.OutputFileName = System.IO.Path.GetTempPath & fnbase
                    Dim formSuffixCount As Short = 1
                    While MyPrintForms.OutputFileNames.Contains(MyPrintForms.OutputFileName & ".pdf")
                        MyPrintForms.OutputFileName &= formSuffixCount.ToString
                        formSuffixCount += 1S
                    End While
                    MyPrintForms.MainTable = FormToPrint.MainTable
                    MyPrintForms.ReturnType = "T5013"
                    MyPrintForms.ReportName = FormToPrint.FormName
                    MyPrintForms.FormPath = PDFFormsDir
                    MyPrintForms.FormName = FormToPrint.FormName & ".pdf"
                    MyPrintForms.RelatedTableKey2 = FormToPrint.RelatedTableKey2

                    ' A missing template ends the whole run, not just this form.
                    If Not System.IO.File.Exists(PDFFormsDir & MyPrintForms.FormName) Then
                        RemoteClass.ShowMessageBox(String.Format(EF("A Pdf template file ({0}) is missing from the Pdf forms folder ({1}). The report cannot be printed.", "Aucun fichier modèle Pdf pour ce formulaire ({0}) n'a été trouvé dans le dossier de formulaires Pdf ({1}). Impossible d'imprimer le rapport."), MyPrintForms.FormName, PDFFormsDir), EF("Missing Pdf Template", "Modèle PDF manquant"))
                        Exit Sub
                    End If

                    ' The financial return and Schedule 5 keep no fields of their own (README): the
                    ' company's one row prints the form with the partnership's identification.
                    If FormToPrint.MainTable = "T5013FIN" Or FormToPrint.MainTable = "T5013S5TEMP" Then AddCompanyRow(FormToPrint.MainTable, CompanyNumber)

                    ' UpdateSummaries, given the print-date option and date, is called only for
                    ' the summary and the financial return.
                    If FormToPrint.MainTable.ToUpper = "T5013SUM" Or FormToPrint.MainTable.ToUpper = "T5013FIN" Then
                        MyPrintForms.UpdateSummaries(chkPrintDate.Checked, ctlDateToPrint.Value)
                    End If

                    ' Layout rows are reloaded from scratch for each form, Detail then Header, and
                    ' only then can GetRelatedTables see both.
                    MyPrintForms.ReportInfo.Tables.Clear()
                    GetReportInfoDetail(FormToPrint.FormName)
                    MyPrintForms.GetReportInfoDataSet(FormToPrint.FormName, "Header")

                    MyPrintForms.RelatedTables = GetRelatedTables(FormToPrint.MainTable)

                    'Not all of the forms have output
                    'information, such as for multiple payers.
                    'For those, the Slip Order may remain blank, which
                    'is what we want.

                    SYRIVO.BTObjects.PopulatePrintTables(FormToPrint.MainTable, CompanyNumber, chkPrintNil.Checked, "", Nothing)

                    ' The French template is used only when requested and its "FR" file exists;
                    ' otherwise the empty name leaves the English one.
                    If chkFrenchVersion.Checked And FrenchVersionExists() Then
                        MyPrintForms.FormNameFrench = MyPrintForms.FormName.ToUpper.Replace(".PDF", "FR.PDF")
                    Else
                        MyPrintForms.FormNameFrench = ""
                    End If

                    If Not MyPrintForms.ReportAborted Then
                        ' The slip order reuses RelatedTableKey2, so the multi-copy schedules get
                        ' "CopyNumber" and the others get "".
                        MyPrintForms.SlipOrder = FormToPrint.RelatedTableKey2
                        MyPrintForms.SetDataToPrint()
                        ' Adds the form's PDF to this company's list, which CombineDeleteMovePDFs
                        ' merges below.
                        MyPrintForms.OutputFileNames.Add(MyPrintForms.OutputFileName & ".pdf")
                        MyPrintForms.MakePDFs(1, 0, 0, lblProgress)
                    End If

                Next
                ' With direct printing no per-company merge is done, but the name is still added
                ' to PDFFiles.
                If Not MyPrintForms.DirectPrinting Then
                    MyPrintForms.CombineDeleteMovePDFs(MyPrintForms.OutputFileNames, filename & ".pdf", False)
                End If
                PDFFiles.Add(filename & ".pdf")
            Next 'Company

            ' Companies are unlocked here, and again in the Finally block.
            SaveUserSettings()
            SYRIVO.Company.UnlockCompanies(StartCreating, False)

            If Not MyPrintForms.ReportAborted Then
                If MyPrintForms.PDFFilesCreated > 0 Then
                    Cursor.Current = Cursors.WaitCursor
                    ' Company files are merged into bigFilename only when at least one PDF was
                    ' produced; the third argument passes the Save PDFs option.
                    MyPrintForms.CombineDeleteMovePDFs(PDFFiles, bigFilename, chkSavePDFs.Checked)

                    ' Up to MaxPages (1000) pages, the merged file is opened with its associated
                    ' viewer. Above that, nothing is opened and the message also reports the file
                    ' count.
                    If MyPrintForms.FormsPrinted <= MyPrintForms.MaxPages Then
                        Try
                            Dim psi As New System.Diagnostics.ProcessStartInfo()
                            psi.UseShellExecute = True
                            psi.FileName = bigFilename
                            System.Diagnostics.Process.Start(psi)
                        Catch ex As Exception
                            RemoteClass.ShowMessageBox(EF("Please Install Adobe Reader. You can download Adobe Reader from http://get.adobe.com/reader/", "Veuillez installer Adobe Reader. Vous pouvez télécharger Adobe Reader depuis http://get.adobe.com/reader/"), "")
                        End Try
                        Dialogs.MessageWithDoNotShow(EF("Pages to be printed: ", "Pages à imprimer : ") & MyPrintForms.FormsPrinted & vbCrLf & EF("Location of file(s): ", "Emplacement du ou des fichiers : ") & PDFOutputDir, EF("PDF Forms Ready to Print", "Formulaires PDF prêts à imprimer"), "PreviewPrint")
                    Else
                        Dialogs.MessageWithDoNotShow(EF("Files created: ", "Fichiers créés : ") & MyPrintForms.PDFFilesCreated.ToString & vbCrLf & EF("Pages to be printed: ", "Pages à imprimer : ") & MyPrintForms.FormsPrinted & vbCrLf & EF("Location of file(s): ", "Emplacement du ou des fichiers : ") & PDFOutputDir, EF("PDF Forms Ready to Print", "Formulaires PDF prêts à imprimer"), "PreviewPrint")

                    End If
                End If
                ' Form names joined by "/", such as "T5013FIN/T5013SUM/", used for usage
                ' information and the summary check below; failures in usage collection are
                ' ignored.
                Dim formsToPrint As String = ""
                Try
                    For Each selectedForm As FormToPrint In ctlFormsToPrint.CheckedItems
                        formsToPrint &= selectedForm.FormName & "/"
                    Next
                    Dim CompanyText As String = TabText & "|" & "Companies="
                    Dim CompanyCount As Integer = Me.CompanySelection1.lstSelectedCompanies.Items.Count
                    Dim myUsage As String = CompanyText & CompanyCount.ToString & "|" & IIf(JustPrint, "QuickPrint", "PreviewPrint") & "|" & formsToPrint
                    SYRIVO.UsageInformation.CollectUsageInfo(System.Reflection.MethodBase.GetCurrentMethod, myUsage)
                Catch ex As Exception
                End Try

                ' Status updates apply only to checked companies that appeared in the printed
                ' Company table.
                Dim companiesPrinted As ArrayList = SYRIVO.BTObjects.CompaniesInDataTable(dsTransmitters.Tables(0))
                Dim summaryAlreadyStamped As Boolean = False
                For Each i As Integer In CompanySelection1.ctlAllCompanies.CheckedIndices
                    Dim companyNumber As String = CompanySelection1.ctlAllCompanies.Items(i).CompanyNumber
                    If companiesPrinted.Contains(companyNumber) Then
                        WriteEvent(EF("Printing Forms", "Impression des formulaires"), "T5013", EF("Selected forms printed", "Formulaires imprimés"), companyNumber)
                        ' Substring check on the joined names, true when T5013SUM was checked.
                        If formsToPrint.Contains("T5013SUM") Then
                            Dim where As String = " CompanyNumber='" & companyNumber.Replace("'", "''") & "'" + " And ReturnType='T5013'"
                            ' Creates the ReturnStatus row if missing, so the updates below have a
                            ' row to change.
                            If DCount("*", "ReturnStatus", where, "MAIN") = 0 Then
                                DataAccessInterface.DTMainP.ExecuteInsert("Insert into ReturnStatus (CompanyNumber, ReturnType) Values ('" & companyNumber.Replace("'", "''") & "','T5013')")
                                DataAccessInterface.DTMainP.CloseConnection()
                            End If
                            ' The prompt is made once per company. Answering yes marks the return
                            ' filed by paper, logs the change and flags the filing status for
                            ' refresh.
                            summaryAlreadyStamped = SYRIVO.BTObjects.ConfirmWithDoThisAlwaysCheckBox(EF("Set the filing status for return(s) to 'Filed by Paper'?", "Définir l'état de la déclaration à « Déclaré sur papier » ?"), EF("Set Status to 'Filed by Paper'?", "Définir l'état à « Déclaré sur papier » ?"), "FormsReturnStatus", EF("Do this each time slips or summaries are printed", "Répéter chaque fois que des feuillets ou des sommaires sont imprimés"))
                            If summaryAlreadyStamped Then
                                Globals2.FilingStatusRefreshNeeded = True
                                WriteEvent(RatesConstants.TextStatusUpdate, "T5013", EF("Filed by Paper", "Déclaré sur papier"), companyNumber)
                                DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set StatusTypeCode= 'F' , DateFiled=Date(), FilingMethod='Paper' Where " & where, False)
                            End If
                            ' The summary print date is recorded whether or not the status was
                            ' changed.
                            DataAccessInterface.DTMainP.ExecuteSQL("Update ReturnStatus Set DateSumPrinted=Date() Where " & where, False)
                        End If
                    End If
                Next
            End If
        Finally
            ' Runs on every exit, including early Exit Sub and exceptions: it resets the busy
            ' state, unlocks the companies and restores the cursor.
            CreatingPDFs = False
            ConfigureControls(False)
            SYRIVO.Company.UnlockCompanies(StartCreating, False)
            Cursor.Current = orgCursor
            ctlFormsToPrint.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens Windows Explorer on the shared PDF output folder.
    ''' </summary>
    Private Sub btnGotoOutputFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGotoOutputFolder.Click
        Dim Process1 As New Process()
        Process1.StartInfo.FileName = "Explorer.exe"
        Process1.StartInfo.Arguments = PDFOutputDir
        Process1.StartInfo.UseShellExecute = True
        Process1.Start()
    End Sub

    ''' <summary>
    ''' Quick Print blocks landscape schedules and a missing printer, then runs the preview path
    ''' with JustPrint set so the engine prints directly, and clears the flag afterwards.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If IsLandscapeFormSelected() Then
            RemoteClass.ShowMessageBox(EF("Quick Print is unable to print Schedules 8, 9 and 50, because of their landscape orientation. Please use Preview/Print.", "Il n’est pas possible d’utiliser l’Impression rapide pour imprimer les Annexes 8, 9 et 50, car celles-ci sont présentées en format horizontal. Veuillez utiliser l’option Aperçu/Impression."), "")
            Exit Sub
        ElseIf Printer.SelectedItem Is Nothing Then
            RemoteClass.ShowMessageBox(EF("Please select a printer and paper source.", "Veuillez sélectionner une imprimante et une source de papier."), "")
            Exit Sub
        ElseIf Printer.SelectedItem.ToString.Length = 0 Then
            RemoteClass.ShowMessageBox(EF("Please select a printer and paper source.", "Veuillez sélectionner une imprimante et une source de papier."), "")
            Exit Sub
        Else
            JustPrint = True
            btnCreate_Click(Nothing, Nothing)
            JustPrint = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads company data through CurrentCompanyNumberChanged with an empty number, under a wait
    ''' cursor.
    ''' </summary>
    Private Sub btnRefreshData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshData.Click
        Cursor = Cursors.WaitCursor
        CompanySelection1.CurrentCompanyNumberChanged("")
        Cursor = Cursors.Default
    End Sub

    Private Sub btnClearAllForms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAllForms.Click
        For i As Integer = 0 To ctlFormsToPrint.Items.Count - 1
            ctlFormsToPrint.SetItemChecked(i, False)
        Next
    End Sub

    Private Sub btnSelectAllForms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAllForms.Click
        For i As Integer = 0 To ctlFormsToPrint.Items.Count - 1
            ctlFormsToPrint.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Checks exactly the forms marked Required and unchecks the rest.
    ''' </summary>
    Private Sub btnSelectRequiredForms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectRequiredForms.Click
        For i As Integer = 0 To ctlFormsToPrint.Items.Count - 1
            Dim FormToPrint As FormToPrint = DirectCast(ctlFormsToPrint.Items(i), FormToPrint)
            ctlFormsToPrint.SetItemChecked(i, FormToPrint.Required)
        Next
    End Sub

    Private Sub ctlFormsToPrint_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlFormsToPrint.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Every printer change rebuilds the paper source list and selects its first entry.
    ''' </summary>
    Private Sub Printer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Printer.SelectedIndexChanged
        PaperSourceSetup(Printer.Text, PaperSource)
    End Sub

    ''' <summary>
    ''' Saves the recent-companies list when focus leaves the dialog, but only if the selection
    ''' changed.
    ''' </summary>
    Private Sub PrintFormsDialog_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If CompanySelection1.SelectionListChanged Then
            CompanySelection1.SaveMostRecentCompanies()
        End If
    End Sub

    ''' <summary>
    ''' Sets help and appearance, and gives the dock tab a context menu whose two items raise
    ''' CloseMe and CloseAllButThis.
    ''' </summary>
    Private Sub PrintFormsDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        SetContextHelp(Me, HelpProvider1, "")
        SetControlsAppearance(Me)
        Dim cm As New ContextMenu
        cm.MenuItems.Add(LanguageConstants.TextClose, AddressOf CloseMeX)
        cm.MenuItems.Add(EF("Close all but this", "Fermer tous sauf l'actif"), AddressOf CloseAllButThisX)
        Me.TabPageContextMenu = cm
    End Sub

    ''' <summary>
    ''' Raised with this form, so the container hosting it can close this form or all the others.
    ''' </summary>
    Public Event CloseMe(ByVal frm As Form)
    Public Event CloseAllButThis(ByVal frm As Form)

    Private Sub CloseMeX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseMe(Me)
    End Sub

    Private Sub CloseAllButThisX(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub

#End Region

End Class
