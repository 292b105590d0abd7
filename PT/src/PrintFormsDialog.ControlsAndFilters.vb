' Sets up the print-forms dialog for the current report and turns its selections into the text and
' paths a print run uses. ConfigureControls reads the class-level ReportFormat, ReportType,
' MainTable and ReportName values to show, hide, lock and re-lay-out controls, and calls
' ConfigureControlsChkCopy for the copy checkboxes. ConfigurePDFOptions keeps the PDF checkboxes
' consistent with one another. GetSlipFilter, GetSlipOrder and GetSelectedSlips build where-clause
' and order-by text from the slip controls, while DeselectCompanies and GetCompanyPDFFolder query
' and update company rows. DeletePDFs drains the shared PDFsToDelete list, retrying when the user
' asks.
Imports System.Windows.Forms
Imports Common
Imports Microsoft.VisualBasic.FileIO
Imports DevExpress.XtraReports.UI
Imports SYRIVO
Imports PT_Common
Imports DT

Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region " Class-Level Declarations "
    ''' <summary>
    ''' Display text passed to PaperType.FindString to pick the matching paper entry; TextCompany is
    ''' compared with cboGroupReturns.Text in ConfigurePDFOptions.
    ''' </summary>
    Private TextPlainPaper As String
    Private TextPreprintedForms As String
    Private TextCompany As String
    ''' <summary>
    ''' Compared with fixed table names throughout, and used as the prefix of the slip ID column
    ''' ("_ID") in GetSlipFilter.
    ''' </summary>
    Private MainTable As String
    ''' <summary>
    ''' Values tested here are "PREPRINTED", "AMENDED", "2D", "COPY1", "COPY2" and the empty string.
    ''' </summary>
    Private ReportFormat As String
    Private ReportType As String
    ''' <summary>
    ''' Used as the table name counted in DeselectCompanies and passed to the where-clause helpers
    ''' in GetSlipFilter.
    ''' </summary>
    Private ReturnType As String
    ''' <summary>
    ''' DeletePDFs removes a path only after deleting it, so paths that failed stay here for a later
    ''' call.
    ''' </summary>
    Private PDFsToDelete As ArrayList
#End Region

    ''' <summary>
    ''' Every branch compares against the class-level fields, so they must be set before this runs.
    ''' When part of the slips group box is hidden, the groups below it move up by the height it
    ''' lost.
    ''' </summary>
    Private Sub ConfigureControls()

        lblSlipTag.Visible = IsEnterprise
        txtSlipTag.Visible = IsEnterprise

        ' Developer-only controls are only switched on here; nothing in this method hides them.
        If IsDeveloper() Then
            chkPrintFieldNames.Visible = True
            chkPrintEnvelope10.Visible = True
            chkPrintEnvelopeT4.Visible = True
            chkPreprintedTest.Visible = True
            cmdEditor.Visible = True
        End If

        ConfigureControlsChkCopy()

        ' The first matching branch wins, so a PREPRINTED format forces preprinted paper whatever
        ' the report name. For example, "T5018SLIP" with an empty format reaches its own branch
        ' and gets plain paper only if IsRLReturn rejects the name first.
        If ReportFormat = "PREPRINTED" Then
            PaperType.SelectedIndex = PaperType.FindString(TextPreprintedForms)
            PaperType.Enabled = False
        ElseIf ReportFormat <> "PREPRINTED" And IsRLReturn(ReportName) And ReportName.EndsWith("SLIP") Then
            PaperType.SelectedIndex = PaperType.FindString(TextPlainPaper)
            PaperType.Enabled = False
        ElseIf ReportName = "T2202ASLIP" Then
            PaperType.SelectedIndex = PaperType.FindString(TextPreprintedForms)
            PaperType.Enabled = False
        ElseIf ReportName = "T2202ASLIPLETTER" Then
            PaperType.SelectedIndex = PaperType.FindString(TextPlainPaper)
            PaperType.Enabled = False
        ElseIf ReportName = "T1204SLIP" Then
            PaperType.SelectedIndex = PaperType.FindString(TextPlainPaper)
            PaperType.Enabled = False
        ElseIf ReportName = "T5018SLIP" Then
            PaperType.SelectedIndex = PaperType.FindString(TextPlainPaper)
            PaperType.Enabled = False
        End If

        ' Replaces the text of items 0, 1 and 3 with "-" placeholders. Item 2 and any later items
        ' keep their text, and the item count does not change.
        If ReportFormat = "AMENDED" Then
            cboSlipFilter.Items(0) = "-"
            cboSlipFilter.Items(1) = "-"
            cboSlipFilter.Items(3) = "-"
        End If

        ' ConfigurePDFOptions sets these same two controls again under extra conditions, so
        ' whichever of the two runs last decides.
        chkSeparateRecipientPdfs.Visible = (ReportType = "SLIP")
        btnRecipientPdfOptions.Visible = (ReportType = "SLIP")

        If ReportName = "T5013S50" Or ReportName = "T5013S8" _
        Or ReportName = "T5013S9" Or ReportName = "R15SB" _
        Then btnPrint.Enabled = False

        chkNameAddressPreprinted.Visible = (ReportName = "R1SUM")
        chkSuppressCalculations.Visible = (MainTable = "T5013" Or MainTable = "T5013TEMP" Or MainTable = "R15" Or ReportType = "SUM" Or ReportType = "SCHEDULE")

        ' BoxHeight holds the old height, and after the resize it holds the amount of shrinkage.
        ' For example, an old height of 300 and a new height of 120+20+10=150 move each lower
        ' group up by 150, and lblProgress ends up 25 below Panel1.
        If ReportName = "R15SA" Then
            btnClearSlips.Visible = False
            ctlAllSlips.Visible = False
            lstSelectedSlips.Visible = False
            lblSlipsSelected.Visible = False
            lblSlipFilter.Visible = False
            cboSlipFilter.Visible = False
            ctlDateToPrint.Visible = False
            chkPrintDate.Visible = False
            lblSlipTag.Visible = False
            txtSlipTag.Visible = False
            chkPrintInactive.Text = EF("Print inactive partners also", "Imprimer également les associés inactifs")
            lblSlipsOrderBy.Top = lblSlipFilter.Top
            cboSlipsOrderBy.Top = cboSlipFilter.Top
            Dim BoxHeight As Integer = ctlGroupBoxSlips.Height
            ctlGroupBoxSlips.Text = EF("Partners", "Associés")
            ctlGroupBoxSlips.Width = CInt(cboSlipsOrderBy.Width * 1.5)
            ctlGroupBoxSlips.Height = chkPrintInactive.Top + chkPrintInactive.Height + 10
            BoxHeight -= ctlGroupBoxSlips.Height
            With ctlGroupBoxCopies : .Top -= BoxHeight : End With
            With ctlGroupBoxOptions : .Top -= BoxHeight : End With
            With ctlGroupPDFOptions : .Top -= BoxHeight : End With
            With Panel1 : .Top -= BoxHeight : End With
            lblProgress.Top = Panel1.Top + Panel1.Height + 25
        ElseIf ReportType = "SCHEDULE" Then
            chkPrintInactive.Parent = ctlGroupBoxOptions
            chkPrintInactive.Top = chkPrintDate.Top
            chkPrintInactive.Left = chkPrintDate.Left
            chkPrintInactive.Text = EF(1410, "Print nil schedules", "Imprimer les annexes vide")
            ctlGroupBoxSlips.Visible = False
            ctlDateToPrint.Visible = False
            chkPrintDate.Visible = False
            Dim BoxHeight As Integer = ctlGroupBoxSlips.Height
            With ctlGroupBoxCopies : .Top -= BoxHeight : End With
            With ctlGroupBoxOptions : .Top -= BoxHeight : End With
            With ctlGroupPDFOptions : .Top -= BoxHeight : End With
            With Panel1 : .Top -= BoxHeight : End With
            lblProgress.Top = Panel1.Top + Panel1.Height + 25
        ElseIf ReportType = "SUM" Then
            btnClearSlips.Visible = False
            ctlAllSlips.Visible = False
            lstSelectedSlips.Visible = False
            lblSlipsSelected.Visible = False
            cboSlipsOrderBy.Visible = False
            lblSlipsOrderBy.Visible = False
            chkPrintInactive.Text = EF(1411, "Print nil summaries also", "Imprimer aussi les sommaires vides")
            Dim BoxHeight As Integer = ctlGroupBoxSlips.Height
            ctlGroupBoxSlips.Text = EF(1412, "Slips Included In Totals", "Feuillets compris dans les totaux")
            ' Screen graphics measure the new caption so the box can be made 1.5 times the caption
            ' width. They are disposed right after. The height keeps 50 more pixels than the R15SA
            ' layout.
            Dim CurrGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Dim textSize As SizeF = CurrGraphics.MeasureString(ctlGroupBoxSlips.Text, ctlGroupBoxSlips.Font)
            CurrGraphics.Dispose()
            ctlGroupBoxSlips.Width = CInt(textSize.Width * 1.5)
            ctlGroupBoxSlips.Height = chkPrintInactive.Top + chkPrintInactive.Height + 10 + 50
            BoxHeight -= ctlGroupBoxSlips.Height
            With ctlGroupBoxCopies : .Top -= BoxHeight : End With
            With ctlGroupBoxOptions : .Top -= BoxHeight : End With
            With ctlGroupPDFOptions : .Top -= BoxHeight : End With
            With Panel1 : .Top -= BoxHeight : End With
            lblProgress.Top = Panel1.Top + Panel1.Height + 25
        ElseIf ReportName.Contains("SLIP") Then
            ctlDateToPrint.Visible = False
            chkPrintDate.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' For slips whose MainTable passes IsRLReturn, exactly one copy box is checked and only that
    ''' box is enabled: 2D/COPY1 gives copy 1, COPY2 gives copy 2, and an empty format gives copy 3
    ''' except for TP64. Any other combination leaves the checkboxes as they were.
    ''' </summary>
    Private Sub ConfigureControlsChkCopy()
        If ReportType = "SLIP" And IsRLReturn(MainTable) Then
            If ReportFormat = "2D" Or ReportFormat = "COPY1" Then
                chkCopy1.Checked = True
                chkCopy2.Checked = False
                chkCopy3.Checked = False
                chkCopy1.Enabled = True
                chkCopy2.Enabled = False
                chkCopy3.Enabled = False
            ElseIf ReportFormat = "COPY2" Then
                chkCopy1.Checked = False
                chkCopy2.Checked = True
                chkCopy3.Checked = False
                chkCopy1.Enabled = False
                chkCopy2.Enabled = True
                chkCopy3.Enabled = False
            ElseIf ReportFormat = "" And Not (MainTable = "TP64") Then
                chkCopy1.Checked = False
                chkCopy2.Checked = False
                chkCopy3.Checked = True
                chkCopy1.Enabled = False
                chkCopy2.Enabled = False
                chkCopy3.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' With saving off, all three dependent options are cleared and disabled. Otherwise, client
    ''' folders are allowed only when returns are grouped by TextCompany.
    ''' </summary>
    Private Sub ConfigurePDFOptions()

        If Not chkSavePDFs.Checked Then
            chkSeparatePDFs.Checked = False
            chkSeparatePDFs.Enabled = False
            chkPDFsInClientFolders.Checked = False
            chkPDFsInClientFolders.Enabled = False
            chkPromptOutputFolder.Checked = False
            chkPromptOutputFolder.Enabled = False
        Else
            chkPDFsInClientFolders.Enabled = True
            chkSeparatePDFs.Enabled = True
            chkPromptOutputFolder.Enabled = True
            If cboGroupReturns.Text = TextCompany Then
                chkPDFsInClientFolders.Enabled = True
            Else
                chkPDFsInClientFolders.Checked = False
                chkPDFsInClientFolders.Enabled = False
            End If
            ' Per-client folders force separate PDFs on and lock that box, and the prompt caption
            ' changes to the per-client wording.
            If chkPDFsInClientFolders.Checked Then
                chkSeparatePDFs.Checked = True
                chkSeparatePDFs.Enabled = False
                chkPromptOutputFolder.Text = EF(1413, "Prompt for each client folder", "Invite pour chaque dossier client")
            Else
                chkSeparatePDFs.Enabled = True
                chkPromptOutputFolder.Text = EF(1414, "Prompt for output folder", "Invite pour dossier de sortie")
            End If
        End If

        ' Follows the cases in ConfigureControlsChkCopy: when only copy 1 or copy 3 can be chosen,
        ' recipient PDFs are not offered. For example, an RL slip with format "COPY1" ends with
        ' both recipient controls hidden and the checkbox cleared. COPY2 keeps them.
        Dim AllowRecipients As Boolean = (ReportType = "SLIP")
        If ReportType = "SLIP" And IsRLReturn(MainTable) Then
            If ReportFormat = "2D" Or ReportFormat = "COPY1" Then
                AllowRecipients = False
            ElseIf ReportFormat = "" And Not (MainTable = "TP64") Then
                AllowRecipients = False
            End If
        End If
        ' The options button is shown but left disabled here. The else branch also unchecks the
        ' box, so a hidden option cannot stay in effect.
        If IsEnterprise And AllowRecipients And Not MainTable = "T5013TEMP" Then
            chkSeparateRecipientPdfs.Visible = True
            chkSeparateRecipientPdfs.Enabled = True
            btnRecipientPdfOptions.Visible = True
            btnRecipientPdfOptions.Enabled = False
        Else
            chkSeparateRecipientPdfs.Visible = False
            chkSeparateRecipientPdfs.Enabled = False
            btnRecipientPdfOptions.Visible = False
            chkSeparateRecipientPdfs.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Iterates over a ToArray snapshot, so removing paths from PDFsToDelete inside the loop does
    ''' not disturb the enumeration. The outer loop repeats only after the user agrees to retry, and
    ''' Exit For restarts from the first remaining path.
    ''' </summary>
    Private Sub DeletePDFs(Optional ByVal showError As Boolean = False)
        Dim ErrorShown As Boolean = True
        ' The start time for the developer status message, which reports total milliseconds since
        ' the call began after each deleted file.
        Dim Stopwatch As DateTime = Now
        Dim s As String
        Do While ErrorShown
            ErrorShown = False
            For Each s In PDFsToDelete.ToArray()
                Try
                    IO.File.Delete(s)
                    If IsDeveloper() Then
                        Dim stime As DateTime = Now
                        Dim diff As TimeSpan = stime.Subtract(Stopwatch)
                        Dim ms As Integer = CInt(diff.TotalMilliseconds)
                        RemoteClass.ShowStatusMessage(ms.ToString() & " milliseconds elapsed to delete temp pdf files")
                    End If
                    PDFsToDelete.Remove(s)
                Catch ex As UnauthorizedAccessException
                    ' Clearing showError stops later messages and the retry prompt below for the
                    ' rest of the call, but developers still see this message for each failing
                    ' file.
                    If showError Or IsDeveloper() Then
                        RemoteClass.ShowMessageBox(EF("GarneDex eFormsis unable to delete one or more temporary PDF files in the PDF Output Folder due to insufficient permission or a read-only attribute. Contact your system administrator for assistance.",
                                          "GarneDex eForms ne peut supprimer au moins un fichier PDF temporaire du dossier de sortie PDF, car il n'y a pas été autorisé ou parce que le ou les fichiers sont en lecture seule. Demandez l'aide de l'administrateur du système."), EF(1416, "Unable to Delete Temporary File(s)", "Incapable de supprimer un ou des fichiers temporaires"))
                        showError = False
                    End If
                Catch ex As IO.IOException
                    ' Yes sets ErrorShown and leaves the For, so the Do loop makes a new pass over
                    ' the remaining paths. No moves on to the next file and leaves this one in the
                    ' list.
                    If showError Then
                        If Confirm(EF("GarneDex eForms is unable to delete a temporary PDF file, probably because it is open in your PDF viewer (usually Adobe Reader). Close the file  in your PDF viewer and click Yes to try again, or click No to continue.",
                                      "GarneDex eForms ne peut supprimer un fichier PDF temporaire, probablement parce qu'il est ouvert dans votre visualiseur PDF. Fermez le fichier dans votre visualiseur et faites Oui pour réessayer, ou Non pour annuler."), EF(1418, "Try again?", "Réessayer?")) Then
                            ErrorShown = True
                            Exit For
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        Loop
    End Sub

    ''' <summary>
    ''' Copies CheckedIndices into a new ArrayList first, because unchecking items changes that
    ''' collection during the loop. A checked company whose DCount on ReturnType, with a null count
    ''' read as 0, returns 0 is unchecked and counted. The return value is the number unchecked.
    ''' </summary>
    Private Function DeselectCompanies(ByVal rtnType As String) As Integer

        Dim deselectedSlips As Integer = 0

        Dim companyNumberField As String = "IsActive"
        Dim table As String = ReturnType
        For Each myIndex As Integer In New ArrayList(CompanySelection1.ctlAllCompanies.CheckedIndices)
            Dim myCompanyNumber As String = CStr(CompanySelection1.ctlAllCompanies.Items(myIndex).CompanyNumber)
            Dim myCount As Long = CLng(IfNull(DT.DataAccessInterface.DCount("*", table, "CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "' And " & companyNumberField, "MAINP"), 0))
            Dim companyHasNoData As Boolean = (myCount = 0)
            If companyHasNoData Then
                deselectedSlips += 1
                CompanySelection1.ctlAllCompanies.SetItemChecked(myIndex, False)
            End If
        Next

        Return deselectedSlips

    End Function

    ''' <summary>
    ''' The form name and PDFFormsDir are joined directly, so PDFFormsDir needs its trailing
    ''' separator.
    ''' </summary>
    Public Function Copy2PdfExists() As Boolean
        Return (IO.File.Exists(PDFFormsDir & Copy2PdfName()))
    End Function

    ''' <summary>
    ''' For example, "form.pdf" becomes "FORMCOPY2.PDF". Replace removes every ".PDF" in the
    ''' upper-cased name.
    ''' </summary>
    Public Function Copy2PdfName() As String
        Return (MyPrintForms.FormName.ToUpper.Replace(".PDF", "") & "COPY2.PDF")
    End Function

    Public Function Copy2FrenchPdfExists() As Boolean
        Return (IO.File.Exists(PDFFormsDir & Copy2FrenchPdfName()))
    End Function

    Public Function Copy2FrenchPdfName() As String
        Return (MyPrintForms.FormName.ToUpper.Replace(".PDF", "") & "COPY2FR.PDF")
    End Function

    ''' <summary>
    ''' Replace inserts "FR" before every ".PDF", so "form.pdf" is checked as "FORMFR.PDF".
    ''' </summary>
    Public Function FrenchVersionExists() As Boolean
        Return (IO.File.Exists(PDFFormsDir & MyPrintForms.FormName.ToUpper.Replace(".PDF", "FR.PDF")))
    End Function

    ''' <summary>
    ''' Starts from the folder stored on the company row unless alwaysPrompt is set. An empty
    ''' setting opens a folder picker that starts at the ini "PDF Output" path. Returns "" only when
    ''' the user confirms cancelling printing.
    ''' </summary>
    Private Function GetCompanyPDFFolder(ByVal myCompanyNumber As String, Optional alwaysPrompt As Boolean = False) As String

        Dim pathSetting As String = ""

        If Not alwaysPrompt Then pathSetting = CStr(IfNull(DataAccessInterface.DLookup("PDFOutputFolder", "Company", "CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "'", "MAIN"), ""))

        Do While True

            Dim companyName As String = ""
            Dim pathValid As Boolean = True
            If pathSetting = "" Then
                Dim initialFolder As String = GetT4NetPathsIniSetting("Paths", "PDF Output")
                companyName = CStr(IfNull(DataAccessInterface.DLookup("Name1", "Company", "CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "'", "MAIN"), ""))
                pathSetting = Dialogs.SelectFolder(EF(1419, "Select PDF Folder for ", "Sélectionner le dossier PDF pour ") & companyName, initialFolder, Environment.SpecialFolder.Desktop, pathValid)
            End If
            If Not pathValid Then
                If Confirm(EF(1420, "Do you want to cancel printing?", "Souhaitez-vous annuler l'impression?"), EF(1421, "Cancel Printing?", "Annuler l'impression?")) Then Return ""
            Else
                ' The trailing backslash lets callers append a file name directly.
                If Not pathSetting.EndsWith("\") Then pathSetting &= "\"

                If Not SetWritablePath("PDF output", pathSetting, pathSetting) Then
                    RemoteClass.ShowMessageBox(String.Format(EF(1422, "GarneDex eForms is unable to write to the P" & _
                        "DF output folder ({0}). Please select a different location to store the PDF fil" & _
                        "es.", "GarneDex eForms ne peut transférer de données dans le dossier de sortie P" & _
                            "DF ({0}). Veuillez sélectionner un autre emplacement où stocker les fichiers PDF."), pathSetting), EF(1423, "Error in PDF Output Folder", "Erreur dans le dossier de sortie PDF"))
                Else
                    ' Saves the chosen writable folder on the company row, so later calls without
                    ' alwaysPrompt reuse it.
                    DataAccessInterface.DTMain.ExecuteSQL("Update Company Set PDFOutputFolder='" & pathSetting.Replace("'", "''") & "' Where CompanyNumber='" & myCompanyNumber.Replace("'", "''") & "'", False)
                    Exit Do
                End If
            End If
        Loop

        Return pathSetting
    End Function

    ''' <summary>
    ''' Collects distinct upper-cased, trimmed TableName values from every ReportInfo table, leaving
    ''' out COMPANY and MainTable. For example, rows " extra", "Company" and "EXTRA " with MainTable
    ''' "SLIPS" give one entry, "EXTRA".
    ''' </summary>
    Private Function GetRelatedTables() As ArrayList
        Dim myTables As New ArrayList
        For Each tb As DataTable In MyPrintForms.ReportInfo.Tables
            For Each rw As DataRow In tb.Rows
                Dim myTable As String = rw("TableName").ToString.ToUpper.Trim
                If myTable <> "COMPANY" And myTable <> MainTable.ToUpper Then If Not myTables.Contains(myTable) Then myTables.Add(myTable)
            Next
        Next
        Return myTables
    End Function

    Private Sub GetReportInfoDetail()
        ' Clears any existing Detail rows before GetReportInfoDataSet refills that table for
        ' ReportName.
        If Not MyPrintForms.ReportInfo.Tables("Detail") Is Nothing Then MyPrintForms.ReportInfo.Tables("Detail").Clear()
        MyPrintForms.GetReportInfoDataSet(ReportName, "Detail")
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of the checked Slip_ID values. IDs 5 and 9 give ",5,9", and
    ''' Mid drops the leading comma to give "5,9". With nothing checked the result is "".
    ''' </summary>
    Private Function GetSelectedSlips() As String
        Dim SelSlips As String = ""
        Dim selItm As SlipItem
        For count As Integer = 0 To ctlAllSlips.CheckedItems.Count - 1
            selItm = CType(ctlAllSlips.CheckedItems(count), SlipItem)
            SelSlips &= "," & selItm.Slip_ID.ToString
        Next
        If ctlAllSlips.CheckedItems.Count > 0 Then SelSlips = Mid(SelSlips, 2)
        Return SelSlips
    End Function

    ''' <summary>
    ''' Any filter value other than Amended, Cancelled or Original, including no selection, gives
    ''' "", which GetSlipFilter treats as no status filter.
    ''' </summary>
    Private Function GetSelectedSlipStatusCode() As String
        If FixSV(cboSlipFilter.SelectedValue) = StatusCodes.Amended Then
            Return "A"
        ElseIf FixSV(cboSlipFilter.SelectedValue) = StatusCodes.Cancelled Then
            Return "C"
        ElseIf FixSV(cboSlipFilter.SelectedValue) = StatusCodes.Original Then
            Return "O"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' A missing SelectedValue becomes -1 so the comparisons can still run; CShort throws on a
    ''' non-numeric value.
    ''' </summary>
    Private Function FixSV(ByVal value As Object) As Short
        If value Is Nothing Then
            Return -1
        Else
            Return CShort(value)
        End If
    End Function

    ''' <summary>
    ''' Non-slip reports get " True" with a leading space. Slip reports get five AND-ed parts, each
    ''' "True" unless its filter applies. For example, the SlipTag filter with tag A'B and inactive
    ''' slips excluded gives "True AND &lt;active clause&gt; AND True AND SlipTag='A''B' AND True".
    ''' </summary>
    Private Function GetSlipFilter() As String

        If ReportType <> "SLIP" Then Return " True"

        Dim slipStatusCode As String = GetSelectedSlipStatusCode()
        Dim slipStatusFilter As String
        If slipStatusCode = "" Then
            slipStatusFilter = "True"
        Else
            slipStatusFilter = CStr(GetSlipStatusWhereClause(ReturnType, slipStatusCode))
        End If

        Dim slipTagFilter As String = "True"
        If FixSV(cboSlipFilter.SelectedValue) = StatusCodes.SlipTag Then
            slipTagFilter = "SlipTag=" & "'" & txtSlipTag.Text.Replace("'", "''") & "'"
        End If

        Dim emailFilter As String = "True"
        If FixSV(cboSlipFilter.SelectedValue) = StatusCodes.NotOKToEmail Then
            emailFilter = "NOT OKToEmailSlip"
        End If

        Dim msspFilter As String = "True"
        If FixSV(cboSlipFilter.SelectedValue()) = StatusCodes.MsspStatement Then
            ' With no slips checked, "False" matches nothing instead of producing an empty In ()
            ' list.
            If GetSelectedSlips() = "" Then
                msspFilter = "False"
            Else
                msspFilter = MainTable & "_ID In (" & GetSelectedSlips() & ")"
            End If
        Else
            msspFilter = "True"
        End If

        ' IIf evaluates both branches, so GetIsActiveWhereClause is called even when inactive
        ' slips are included and its text is dropped.
        Return slipStatusFilter & " AND " & _
   IIf(chkPrintInactive.Checked, "", GetIsActiveWhereClause(ReturnType) & " AND ") & _
   msspFilter & " AND " & slipTagFilter & " AND " & emailFilter

    End Function

    Private Function GetSlipOrder() As String

        ' R15SA reports always order by CopyNumber, whatever the order-by selection.
        If ReportName.StartsWith("R15SA") Then Return "CopyNumber"

        Dim ob As OrderByItem
        Dim orderBy As String = ""

        Try
            ' Selects the first entry when none is chosen, which also changes the combo box the
            ' user sees.
            If cboSlipsOrderBy.SelectedIndex = -1 Then cboSlipsOrderBy.SelectedIndex = 0
            ob = CType(cboSlipsOrderBy.SelectedItem, OrderByItem)
            orderBy = ob.Field.Trim

            ' T5013TEMP adds CopyNumber as a second sort key after the chosen field. Any exception
            ' leaves orderBy as far as it was built, possibly "".
            If MainTable = "T5013TEMP" Then orderBy &= ",CopyNumber"

        Catch ex As Exception
        End Try

        Return orderBy
    End Function

#Region " Windows Form Designer generated code "
#End Region

End Class
