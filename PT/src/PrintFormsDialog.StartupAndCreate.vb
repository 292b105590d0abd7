' Prepares and runs the print dialog for one form. Startup works out the table and layout names
' from the return type, report type and format, checks that the PDF template and the FormInfo row
' exist, and fills the copy boxes, sort choices, recipient-file lists and slip filter from that
' row before restoring saved settings and loading the chosen companies' slips. The create handler
' checks the user's choices, locks the companies and copies the dialog's options onto the shared
' PrintForms object. It then builds the company, slip and order filters and passes each output
' file to MakeOnePdf, making one file per company, one per copy with pauses, or a single file.
' Startup must run first, because it creates MyPrintForms and sets ReportName and MainTable, which
' everything later reads.
Imports System.IO
Imports SYRIVO
Imports DT
Imports Common
Imports Common.Globals
Imports Common.Globals2

''' <summary>
''' The parts of the print dialog that its other files call: the constructor, Startup (which reads
''' the form's FormInfo layout row), the slip filter list, the selected-slips list and the create
''' routine behind Preview and Print.
''' </summary>
Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>The slip filter values: cboSlipFilter's SelectedValue and the saved SlipsToPrint.</summary>
    Public Enum eSlipFilterType As Short
        ''' <summary>
        ''' The list built in SetSlipFilterDropdown can leave some values out, so a value is not
        ''' always its list position; TranslateSelectedValue turns a value into an index.
        ''' </summary>
        sfAllActive = 0
        sfByText = 1
        sfByCopy = 2
        sfByStatus = 3
        sfBySelect = 4
        sfNoEmailConsent = 5
        sfByTag = 6
        sfMsspStatement = 7
    End Enum

    ''' <summary>The same filter values, named by the slip status or choice they stand for.</summary>
    Public Enum StatusCodes As Short
        ''' <summary>
        ''' Each member has the same number as the eSlipFilterType member in the same position, so a
        ''' value converts between the two enums by number.
        ''' </summary>
        AllActive = 0
        Original = 1
        Amended = 2
        Cancelled = 3
        Selected = 4
        NotOKToEmail = 5
        SlipTag = 6
        MsspStatement = 7
    End Enum

    ''' <summary>Tips shown through RemoteClass.SpecialFunction_TIP.</summary>
    Public Enum eTips2012
        SeparateRecipientPDFs = 2012
    End Enum

    Private components As System.ComponentModel.IContainer
    Private DefaultPrinter As String
    ''' <summary>
    ''' EF chooses between the English and the French text; this caption is set once, when the
    ''' instance is created, while the other Text captions are set in Startup.
    ''' </summary>
    Private TextNotAvailable As String = EF("Not available", "Pas disponible")
    Private UseT4TAssignedSerialNumber As Boolean
    ''' <summary>Slips of each copy per recipient (FormInfo CopySlipsPerRecipient), copies 1 to 3.</summary>
    Private SlipsPerCopy() As Short = {1, 1, 1}
    ''' <summary>The slip that Print this form asks for, or 0.</summary>
    Private StartSlipID As Double

    ''' <summary>
    ''' Preview's Click goes to btnCreate_Click, the create routine behind both Preview and Print,
    ''' so a change there affects both.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf PrintFormsDialog_Load
        AddHandler Me.Deactivate, AddressOf PrintFormsDialog_Deactivate
        AddHandler CompanySelection1.SelectedCompaniesChanged, AddressOf SelectedCompaniesChangedEventHandler
        AddHandler btnPreview.Click, AddressOf btnCreate_Click
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer made no components, so the guard skips it.
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Prepares the dialog for one form: returnType is the slip table (T4, RRSP, R1...) or the
    ''' schedule's name, reportType SLIP, SUM or SCHEDULE, slipID a slip to print alone (0 for
    ''' none) and reportFormat the form's variant (LETTER, 3UP, 2D, COPY1, PREPRINTED...). Returns
    ''' False when the form has no layout or template.
    ''' </summary>
    Public Function Startup(ByVal returnType As String, ByVal reportType As String, ByVal slipID As Double, ByVal reportFormat As String) As Boolean
        ' IsLoading stays True while the controls are filled and settings restored, and is cleared
        ' only just before the company handler loads the slips.
        IsLoading = True
        TextCopyNumber = EF("Copy number", "Numéro de copie")
        TextPlainPaper = EF("Plain paper", "Papier uni")
        TextPreprintedForms = EF("Preprinted forms", "Formulaires préimprimés")
        TextCompany = EF("Company", "Entreprise")
        TextNone = EF("<None>", "<Aucun>")

        Me.ReturnType = returnType.ToUpper
        Me.ReportType = reportType.ToUpper
        Me.ReportFormat = reportFormat.ToUpper
        StartSlipID = slipID
        ' Example: ("t4", "slip", 0, "letter") gives MainTable T4 and ReportName T4SLIPLETTER;
        ' with "sum" they are T4SUM and T4SUMLETTER; any other report type gives the return type
        ' followed by the format.
        Select Case Me.ReportType
            Case "SLIP" : MainTable = Me.ReturnType : ReportName = Me.ReturnType & "SLIP" & Me.ReportFormat
            Case "SUM" : MainTable = Me.ReturnType & "SUM" : ReportName = Me.ReturnType & "SUM" & Me.ReportFormat
            Case Else : MainTable = Me.ReturnType : ReportName = Me.ReturnType & Me.ReportFormat
        End Select

        ' Each Startup makes a fresh PrintForms and an empty list of PDFs to delete, so nothing
        ' carries over from an earlier form.
        MyPrintForms = New SYRIVO.PrintForms
        PDFsToDelete = New ArrayList
        MyPrintForms.MainTable = MainTable
        MyPrintForms.ReturnType = Me.ReturnType
        MyPrintForms.ReportName = ReportName
        MyPrintForms.FormPath = PDFFormsDir
        MyPrintForms.FormName = ReportName & ".pdf"
        ' The folder and the file name are joined by plain concatenation, so PDFFormsDir must end
        ' with a path separator.
        If Not File.Exists(PDFFormsDir & MyPrintForms.FormName) Then
            RemoteClass.ShowMessageBox(String.Format(EF("The Pdf template file for this form ({0}) is missing from the Pdf forms folder ({1}). The report cannot be printed.", "Aucun fichier modèle Pdf pour ce formulaire ({0}) n'a été trouvé dans le dossier de formulaires Pdf ({1}). Impossible d'imprimer le rapport."), MyPrintForms.FormName, PDFFormsDir), EF("Missing Pdf Template", "Modèle Pdf manquant"))
            Return False
        End If
        ' The copy 2 template is optional; without one, FormNameCopy2 is empty.
        MyPrintForms.FormNameCopy2 = IIf(Copy2PdfExists(), Copy2PdfName(), "")

        MyPrintForms.GetReportInfoDataset(ReportName, "FormInfo")
        If MyPrintForms.ReportInfo.Tables("FormInfo").Rows.Count = 0 Then
            RemoteClass.ShowMessageBox("The FormInfo record for " & ReportName & " is missing from MetaDataR.mdb.", "")
            Return False
        End If
        ' Only the first FormInfo row is read.
        Dim info As DataRow = MyPrintForms.ReportInfo.Tables("FormInfo").Rows(0)
        ' The value is kept at 1 or more: null gives 1, 0 or a negative number gives 1, and 3
        ' stays 3.
        MyPrintForms.RowsPerForm = CShort(Math.Max(1, CInt(IfNull(info("RowsPerForm"), 1))))
        MyPrintForms.YOffset = CSng(IfNull(info("YOffset"), 0))
        MyPrintForms.RecipientCopy = CInt(IfNull(info("RecipientCopy"), 1))

        ' CopyDescription names the three copies ("Copy 1,Copy 2,Copy 3"); an empty name leaves
        ' that copy's box empty, which GetUserSettings then keeps unchecked.
        Dim copyNames() As String = IfNull(info(EF("CopyDescription", "CopyDescription_F")), "").ToString.Split(","c)
        Dim copyBoxes() As CheckBox = {chkCopy1, chkCopy2, chkCopy3}
        ' Example: "2,1" gives SlipsPerCopy {2, 1, 0}. A missing or non-numeric entry becomes 0
        ' through Val, so that copy adds no slips.
        Dim perCopy() As String = IfNull(info("CopySlipsPerRecipient"), "1,1,1").ToString.Split(","c)
        For i As Integer = 0 To 2
            ' A null description splits into one empty name, so all three boxes are hidden.
            copyBoxes(i).Text = If(i < copyNames.Length, copyNames(i).Trim, "")
            copyBoxes(i).Visible = copyBoxes(i).Text <> ""
            SlipsPerCopy(i) = If(i < perCopy.Length, CShort(Val(perCopy(i))), 0S)
        Next

        cboSlipsOrderBy.Items.Clear()
        ' Without OrderBy the only choice is the table's ID column (T4_ID for T4). Fields and
        ' captions are paired by position, and the extra entries of the longer list are dropped.
        Dim orderBy() As String = IfNull(info("OrderBy"), MainTable & "_ID").ToString.Split(","c)
        Dim orderByText() As String = IfNull(info(EF("OrderByText", "OrderByText_F")), LanguageConstants.TextDataEntrySequence).ToString.Split(","c)
        For i As Integer = 0 To Math.Min(orderBy.Length, orderByText.Length) - 1
            cboSlipsOrderBy.Items.Add(New OrderByItem With {.Field = orderBy(i).Trim, .Description = orderByText(i).Trim})
        Next

        ' RemoveEmptyEntries makes a null column give no items at all, not one empty item.
        Dim fileFields() As String = IfNull(info("FileNameFields"), "").ToString.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim fileFieldsText() As String = IfNull(info(EF("FileNameFieldsText", "FileNameFieldsText_F")), "").ToString.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        RecipientPdfFilenameField.Items.Clear()
        RecipientPdfPasswordField.Items.Clear()
        ' Index 0 of the password list is <None>; create checks SelectedIndex > 0 and sends an
        ' empty password field in that case. The file name list has no such entry.
        RecipientPdfPasswordField.Items.Add(New FieldNameItem With {.Field = "", .Description = TextNone})
        For i As Integer = 0 To Math.Min(fileFields.Length, fileFieldsText.Length) - 1
            Dim item As New FieldNameItem With {.Field = fileFields(i).Trim, .Description = fileFieldsText(i).Trim}
            RecipientPdfFilenameField.Items.Add(item)
            ' The same FieldNameItem object goes into both lists.
            RecipientPdfPasswordField.Items.Add(item)
        Next
        RecipientPdfAction.Items.Clear()
        RecipientPdfAction.Items.AddRange(New Object() {EF("Stop processing", "Arrêter le traitement"), EF("Make file names unique", "Rendre les noms de fichiers uniques")})
        RecipientPdfPasswordAction.Items.Clear()
        RecipientPdfPasswordAction.Items.AddRange(New Object() {EF("Stop processing", "Arrêter le traitement"), EF("Continue without a password", "Continuer sans mot de passe")})

        PaperType.Items.Clear()
        ' Create compares PaperType.Text with TextPreprintedForms to set Preprinted, so these
        ' captions must stay the same objects' text.
        PaperType.Items.AddRange(New Object() {TextPlainPaper, TextPreprintedForms})
        cboGroupReturns.Items.Clear()
        ' Create compares this text with TextCompany to choose one file per company.
        cboGroupReturns.Items.AddRange(New Object() {TextCopyNumber, TextCompany})

        ConfigureControls()
        ' The filter list is built and entry 0 (all active slips) is selected without applying the
        ' filter, so no slips are checked yet.
        SetSlipFilterDropdown("0", False)
        CompanySelection1.LoadAllCompanies()
        CompanySelection1.cboGroupList.SelectedIndex = 1
        PrinterSetup()
        GetUserSettings()
        ConfigureControls(False)
        SetLegalOrLetter()
        IsLoading = False
        ' The first call only arms the handler; this one loads the slips of the chosen companies.
        SelectedCompaniesChangedEventHandler()
        SelectedCompaniesChangedEventHandler()
        ' Every slip is checked only if its Slip_ID equals the asked slip, so all the others are
        ' unchecked; if the slip is not in the list, none are checked.
        If StartSlipID > 0 Then
            For i As Integer = 0 To ctlAllSlips.Items.Count - 1
                ctlAllSlips.SetItemChecked(i, CType(ctlAllSlips.Items(i), SlipItem).Slip_ID = StartSlipID)
            Next
            ' The filter switches to Selected slips and the selected list is refreshed to show the
            ' single slip.
            cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfBySelect)
            ShowSelectedSlips()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the slip filter list when it is empty (summaries take only the status and tag
    ''' filters), selects the entry whose value is key and, with applyFilter, checks the slips it
    ''' names.
    ''' </summary>
    Private Sub SetSlipFilterDropdown(ByVal key As String, ByVal applyFilter As Boolean)
        ' The list is built only once; later calls only change the selection.
        If cboSlipFilter.DataSource Is Nothing Then
            Dim list As New ArrayList
            Dim isSlip As Boolean = (ReportType = "SLIP")
            ' Amended forms print amended or chosen slips only: the other entries show as "-".
            Dim amended As Boolean = (ReportFormat = "AMENDED")
            ' Entries keep their filter value even when shown as "-", so list positions are the
            ' same for amended and other formats.
            list.Add(New IncludeSlipTypes(IIf(amended, "-", EF("All active slips", "Tous les feuillets actifs")), eSlipFilterType.sfAllActive))
            list.Add(New IncludeSlipTypes(IIf(amended, "-", EF("Original slips", "Feuillets originaux")), eSlipFilterType.sfByText))
            list.Add(New IncludeSlipTypes(EF("Amended slips", "Feuillets modifiés"), eSlipFilterType.sfByCopy))
            list.Add(New IncludeSlipTypes(IIf(amended, "-", EF("Cancelled slips", "Feuillets annulés")), eSlipFilterType.sfByStatus))
            ' Summaries and schedules get neither the Selected nor the no-consent entry, so their
            ' list has four or five entries.
            If isSlip Then
                list.Add(New IncludeSlipTypes(EF("Selected slips", "Feuillets sélectionnés"), eSlipFilterType.sfBySelect))
                list.Add(New IncludeSlipTypes(EF("Slips without consent to email", "Feuillets sans consentement au courriel"), eSlipFilterType.sfNoEmailConsent))
            End If
            ' The tag entry is added only when IsEnterprise is True.
            If IsEnterprise Then list.Add(New IncludeSlipTypes(EF("Slips with this tag", "Feuillets portant cette étiquette"), eSlipFilterType.sfByTag))
            ' DisplayMember and ValueMember are set before DataSource so that the binding uses
            ' them.
            cboSlipFilter.DisplayMember = "GetSlipType"
            cboSlipFilter.ValueMember = "GetSlipTypeIndex"
            cboSlipFilter.DataSource = list
        End If
        ' key is read with Val: "4" selects Selected slips, and a non-numeric key gives 0, all
        ' active slips.
        cboSlipFilter.SelectedIndex = TranslateSelectedValue(CShort(Val(key)))
        ' The handler is called directly with Nothing for sender and e, so it must not use either.
        If applyFilter Then cboSlipFilter_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>Lists the checked slips under the slip list, with their count.</summary>
    Private Sub ShowSelectedSlips()
        ' BeginUpdate and EndUpdate stop the list from repainting while it is rebuilt.
        lstSelectedSlips.BeginUpdate()
        lstSelectedSlips.Items.Clear()
        For Each item As SlipItem In ctlAllSlips.CheckedItems
            lstSelectedSlips.Items.Add(item)
        Next
        lstSelectedSlips.EndUpdate()
        ' With nothing checked, the label reads "0 slips selected".
        lblSlipsSelected.Text = String.Format(EF("{0} slips selected", "{0} feuillets sélectionnés"), ctlAllSlips.CheckedItems.Count)
    End Sub

    ''' <summary>
    ''' Makes the PDFs of the chosen form for the selected companies and slips (Preview), or sends
    ''' them to the printer (Print, through JustPrint). With one company, the slips checked in the
    ''' list are printed; with several, the slip filter chooses them.
    ''' </summary>
    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' This timestamp goes to HandleCompanyLocking and to UnlockCompanies in Finally, so the
        ' unlock matches the locks taken by this run.
        Dim startCreating As DateTime = Now
        Dim orgCursor As Cursor = Cursor.Current
        ' Read before ConfigureControls disables the slips box, and the list with it.
        Dim slipListApplies As Boolean = ctlAllSlips.Enabled
        ' Finally runs after every Exit Sub below, including the early checks, so controls,
        ' company locks and the cursor are always restored.
        Try
            ConfigureControls(True)
            CreatingPDFs = True
            ' PDFs queued for deletion by earlier runs are removed before new ones are made.
            DeletePDFs()
            If CompanySelection1.ctlAllCompanies.CheckedItems.Count = 0 Then
                RemoteClass.ShowMessageBox(EF("You must select one or more companies to be printed.", "Vous devez sélectionner au moins une entreprise pour lancer l'impression."), "")
                Exit Sub
            End If
            If Not (chkCopy1.Checked Or chkCopy2.Checked Or chkCopy3.Checked) Then
                RemoteClass.ShowMessageBox(EF("You must select one or more copies to be printed.", "Vous devez sélectionner au moins une copie à imprimer."), "")
                Exit Sub
            End If
            If Not CompanySelection1.HandleCompanyLocking(startCreating) Then Exit Sub
            Cursor.Current = Cursors.WaitCursor

            MyPrintForms.ReportAborted = False
            HandleSummaries()
            ' The company count is checked again after HandleSummaries, and the run ends quietly
            ' if no company is checked.
            If CompanySelection1.ctlAllCompanies.CheckedItems.Count = 0 Then Exit Sub
            ' Quotes are doubled before commas become separators: "A1,O'K" becomes 'A1','O''K'.
            Dim selected As String = "'" & CompanySelection1.SelectedCompanyNumbers.Replace("'", "''").Replace(",", "','") & "'"
            ' SetSortSequence must run before the per-company query, which orders by SortSequence.
            CompanySelection1.SetSortSequence()

            With MyPrintForms
                .Preprinted = (PaperType.Text = TextPreprintedForms)
                .PrintTestPattern = chkPrintTestPattern.Checked
                .PrintFieldNames = chkPrintFieldNames.Checked
                .PrintEnvelope10 = chkPrintEnvelope10.Checked
                .PrintEnvelopeT4 = chkPrintEnvelopeT4.Checked
                .PreprintedTest = chkPreprintedTest.Checked
                .ReportAborted = False
                .DataErrors = 0
                .PdfFilesCreated = 0
                .FormsPrinted = 0
                .DocumentsSent = 0
                ' MaxPages comes from the ini section "<ReportName> PDF Options" and defaults to
                ' 1000 when empty; it later decides whether the result is opened.
                .MaxPages = CInt(Val(IfZLS(GetUserIniSetting(ReportName & " PDF Options", "MaxPages"), "1000")))
                .DirectPrinting = JustPrint
                .PrinterName = Printer.Text
                .PaperSource = PaperSource.SelectedItem
                .FormName = ReportName & ".pdf"
                ' The template names are set again on each run, because the French choice below
                ' may replace them.
                .FormNameCopy2 = IIf(Copy2PdfExists(), Copy2PdfName(), "")
                .FormNameFrench = ""
                ' Example: T4SLIPLETTER.pdf becomes T4SLIPLETTERFR.PDF, and only when the French
                ' file exists.
                If chkFrenchVersion.Checked And FrenchVersionExists() Then .FormNameFrench = .FormName.ToUpper.Replace(".PDF", "FR.PDF")
                If chkFrenchVersion.Checked And Copy2FrenchPdfExists() Then .FormNameCopy2 = Copy2FrenchPdfName()
                .CompanyFilter = "Company.CompanyNumber In (" & selected & ")"
                .SlipFilter = GetSlipFilter()
                ' With one company the list shows its slips and the checked ones are printed.
                If ReportType = "SLIP" And slipListApplies Then
                    Dim ids As String = GetSelectedSlips()
                    ' With no checked slips the filter gets "AND False" and prints nothing;
                    ' otherwise it gets, for example, "T4_ID In (12,15)".
                    .SlipFilter &= " AND " & IIf(ids = "", "False", MainTable & "_ID In (" & IfZLS(ids, "0") & ")")
                End If
                .SlipOrder = GetSlipOrder()
            End With

            ' The print fields (names, amounts to print) are brought up to date before reading.
            If ReportType = "SLIP" Then BTObjects.PopulatePrintFields(MainTable, "CompanyNumber In (" & selected & ")")
            ' Serial numbers are handled after the print fields are filled, and a False result
            ' ends the run.
            If Not HandleSerialNumbers() Then Exit Sub

            ' Clearing drops the FormInfo table read in Startup; the detail and Header tables are
            ' reloaded on every run.
            MyPrintForms.ReportInfo.Tables.Clear()
            GetReportInfoDetail()
            MyPrintForms.GetReportInfoDataset(ReportName, "Header")
            SuppressCompanyInfo()
            MyPrintForms.RelatedTables = GetRelatedTables()

            MyPrintForms.RecipientPdfs = chkSeparateRecipientPdfs.Checked
            If MyPrintForms.RecipientPdfs Then
                ' The rows are read first so the uniqueness and password checks can look at the
                ' values that will name and protect each recipient's file.
                MyPrintForms.SetDataToPrint()
                If Not CheckUniqueFieldValues() Then Exit Sub
                If Not CheckValidPasswordValues() Then Exit Sub
                MyPrintForms.RecipientPdfFieldName = CType(RecipientPdfFilenameField.SelectedItem, FieldNameItem).Field
                MyPrintForms.RecipientPdfPasswordField = IIf(RecipientPdfPasswordField.SelectedIndex > 0, CType(RecipientPdfPasswordField.SelectedItem, FieldNameItem).Field, "")
                MyPrintForms.RecipientPdfPrefix = RecipientPdfPrefix.Text
                MyPrintForms.RecipientPdfSuffix = RecipientPdfSuffix.Text
            End If

            ' The user is asked for a folder only when PDFs are saved and not sent to client
            ' folders; client folders are asked for, company by company, in the loop below.
            If chkSavePDFs.Checked And chkPromptOutputFolder.Checked And Not chkPDFsInClientFolders.Checked Then
                If Not SetPdfFolder() Then Exit Sub
            End If
            ' PDFs that are not saved go to the temp folder, and the one shown is queued for
            ' deletion.
            Dim outputFolder As String = IIf(chkSavePDFs.Checked, PDFOutputDir, Path.GetTempPath)
            Dim stamp As String = Date.Now.ToString("yyyyMMdd-HHmmss")
            ' Example: copies 1 and 3 checked with SlipsPerCopy {1, 2, 1} give {1, 0, 1}.
            Dim copies() As Short = {IIf(chkCopy1.Checked, SlipsPerCopy(0), 0S), IIf(chkCopy2.Checked, SlipsPerCopy(1), 0S), IIf(chkCopy3.Checked, SlipsPerCopy(2), 0S)}
            Dim madeFiles As New ArrayList
            ' OutputFilenames is emptied here and filled by MakeOnePdf with each file it makes.
            MyPrintForms.OutputFilenames.Clear()

            If cboGroupReturns.Text = TextCompany Then
                ' One file for each company, in the order of the company list.
                Dim companies As New DataSet
                DataAccessInterface.DTMain.CreateDataSet(companies, "Company", "Select CompanyNumber, Name1 From Company Where CompanyNumber In (" & selected & ") Order By SortSequence, Name1", ConnectionAction.CloseAfterExec)
                ' The full company filter is narrowed to one company in each pass and restored
                ' after the loop.
                Dim companyFilter As String = MyPrintForms.CompanyFilter
                For Each company As DataRow In companies.Tables("Company").Rows
                    If MyPrintForms.ReportAborted Then Exit For
                    Dim folder As String = outputFolder
                    If chkPDFsInClientFolders.Checked Then
                        folder = GetCompanyPDFFolder(CStr(company("CompanyNumber")), chkPromptOutputFolder.Checked)
                        ' An empty folder ends the whole run; files already made stay where they
                        ' are.
                        If folder = "" Then Exit Sub
                    End If
                    MyPrintForms.CompanyFilter = "Company.CompanyNumber='" & CStr(company("CompanyNumber")).Replace("'", "''") & "'"
                    ' The name is ReportName, the company's Name1 and the stamp; characters not
                    ' allowed in file names become "_".
                    MakeOnePdf(copies, folder & SafeFileName(ReportName & " - " & IfNull(company("Name1"), "").ToString & " - " & stamp), madeFiles)
                Next
                MyPrintForms.CompanyFilter = companyFilter
            ElseIf JustPrint And chkPausePrinting.Checked And chkPausePrinting.Enabled Then
                ' Printing copy by copy, with a pause to load the forms of each.
                Dim copyBoxes() As CheckBox = {chkCopy1, chkCopy2, chkCopy3}
                ' The first copy prints without a question. Before each later copy the user is
                ' asked, and a refusal stops the remaining copies.
                Dim first As Boolean = True
                For i As Integer = 0 To 2
                    If copies(i) = 0 Then Continue For
                    If Not first AndAlso Not AskChangeFormsAndContinue(copyBoxes(i).Text) Then Exit For
                    first = False
                    ' Only this copy's count is non-zero, so each call prints one copy.
                    Dim one() As Short = {0S, 0S, 0S}
                    one(i) = copies(i)
                    MakeOnePdf(one, outputFolder & SafeFileName(ReportName & " - " & copyBoxes(i).Text & " - " & stamp), madeFiles)
                Next
            Else
                MakeOnePdf(copies, outputFolder & SafeFileName(ReportName & " - " & stamp), madeFiles)
            End If

            ' Direct printing ends here: nothing is combined or opened, and no event is written.
            If MyPrintForms.ReportAborted Or JustPrint Then Exit Sub
            ' PdfFilesCreated counts the files made by all the MakeOnePdf calls of this run.
            If MyPrintForms.PdfFilesCreated = 0 Then
                RemoteClass.ShowMessageBox(EF("There are no slips to print for the selected companies.", "Il n'y a aucun feuillet à imprimer pour les entreprises sélectionnées."), "")
                Exit Sub
            End If
            Dim toShow As String = CStr(madeFiles(0))
            ' Several files are combined into one "- All" file unless separate PDFs are wanted, in
            ' which case only the first file is opened.
            If madeFiles.Count > 1 And Not chkSeparatePDFs.Checked Then
                toShow = outputFolder & SafeFileName(ReportName & " - " & stamp & " - All") & ".pdf"
                MyPrintForms.CombineDeleteMovePdfs(madeFiles, toShow, False)
            End If
            If Not chkSavePDFs.Checked Then PDFsToDelete.Add(toShow)
            LastPdf = toShow

            ' One event is written for each selected company.
            For Each companyNumber As String In CompanySelection1.SelectedCompanyNumbersArrayList
                BTObjects.WriteEvent(EF("Printing Forms", "Impression des formulaires"), ReturnType, TabText, companyNumber)
            Next
            ' Example: with MaxPages 1000, a run of 1200 forms is made but not opened. Shell
            ' execute opens the file with the program registered for PDFs.
            If MyPrintForms.FormsPrinted <= MyPrintForms.MaxPages Then
                Try
                    Process.Start(New ProcessStartInfo With {.UseShellExecute = True, .FileName = toShow})
                Catch ex As Exception
                    RemoteClass.ShowMessageBox(EF("Please Install Adobe Reader. You can download Adobe Reader from http://get.adobe.com/reader/", "Veuillez installer Adobe Reader. Vous pouvez télécharger Adobe Reader depuis http://get.adobe.com/reader/"), "")
                End Try
            End If
        Finally
            CreatingPDFs = False
            ConfigureControls(False)
            ' The same timestamp releases only the locks taken at the start of this run.
            SYRIVO.Company.UnlockCompanies(startCreating, False)
            Cursor.Current = orgCursor
        End Try
    End Sub

    ''' <summary>The form's layout in MetaDataR (T4SLIP...), which the Editor opens.</summary>
    Friend ReadOnly Property LayoutName() As String
        Get
            Return ReportName
        End Get
    End Property

    ''' <summary>The last PDF that Preview made and showed.</summary>
    Public LastPdf As String

    ''' <summary>Reads the rows of the current filters and makes one PDF of them (nothing when there are none).</summary>
    Private Sub MakeOnePdf(ByVal copies() As Short, ByVal fileName As String, ByVal madeFiles As ArrayList)
        ' The rows are read with the current company, slip and order filters; with no rows, no
        ' file is made and nothing is added to the lists.
        MyPrintForms.SetDataToPrint()
        If MyPrintForms.DataToPrint.Tables(0).Rows.Count = 0 Then Exit Sub
        ' The count is compared before and after MakePdfs to tell whether this call wrote a file,
        ' which then gets the ".pdf" extension in both lists.
        Dim made As Long = MyPrintForms.PdfFilesCreated
        MyPrintForms.OutputFilename = fileName
        MyPrintForms.MakePdfs(copies(0), copies(1), copies(2), lblProgress)
        If MyPrintForms.PdfFilesCreated > made Then
            madeFiles.Add(fileName & ".pdf")
            MyPrintForms.OutputFilenames.Add(fileName & ".pdf")
        End If
    End Sub

    ''' <summary>A column of the slip reader, or missing when the slip table has no such column (SlipTag).</summary>
    Private Shared Function ReaderValue(ByVal dr As IDataReader, ByVal name As String, ByVal missing As Object) As Object
        ' Names are matched without regard to case. A null value also gives missing, through
        ' IfNull.
        For i As Integer = 0 To dr.FieldCount - 1
            If String.Equals(dr.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return IfNull(dr(i), missing)
        Next
        Return missing
    End Function

    Private Shared Function SafeFileName(ByVal name As String) As String
        ' Only the file name passes through here; the folder is joined outside, so a "/" or "\" in
        ' a company name becomes "_".
        For Each c As Char In Path.GetInvalidFileNameChars
            name = name.Replace(c, "_"c)
        Next
        Return name
    End Function

End Class
