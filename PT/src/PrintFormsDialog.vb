' Validates data and sets up the controls of a docking print dialog for slip forms. It works on
' the rows of the first table in MyPrintForms.DataToPrint. Before separate per-recipient PDFs are
' made, CheckUniqueFieldValues checks that the chosen filename field gives each row a distinct,
' non-blank name. CheckValidPasswordValues checks that the chosen password field is filled on
' every row. ConfigureControls enables or disables the dialog's inputs around processing. All
' three rely on MyPrintForms, ReportName, TextNone and TextCopyNumber holding values before they
' are called.
Imports System.IO
Imports System.Text
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Common

Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Friend WithEvents chkSeparateRecipientPdfs As System.Windows.Forms.CheckBox
    Friend WithEvents ctlGroupRecipientPdfs As System.Windows.Forms.GroupBox
    Friend WithEvents btnRecipientPdfClose As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RecipientPdfPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RecipientPdfSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RecipientPdfFilenameField As System.Windows.Forms.ComboBox
    Friend WithEvents RecipientPdfAction As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkSuppressCalculations As System.Windows.Forms.CheckBox
    Friend WithEvents lblToSelectRecipients As System.Windows.Forms.Label
    Friend WithEvents lblPaperSize As System.Windows.Forms.Label
    Friend WithEvents chkPausePrinting As System.Windows.Forms.CheckBox
    Friend WithEvents lblAdjustMarginsPlainPaper As System.Windows.Forms.Label
    Friend WithEvents lblAdjustMarginsPreprinted As System.Windows.Forms.Label
    Friend WithEvents chkPrintFieldNames As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintEnvelope10 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintEnvelopeT4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreprintedTest As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents RecipientPdfPasswordField As System.Windows.Forms.ComboBox
    Friend WithEvents RecipientPdfPasswordAction As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdEditor As System.Windows.Forms.Button
    Friend WithEvents chkIncludeCountry As System.Windows.Forms.CheckBox
    Friend WithEvents txtSlipTag As System.Windows.Forms.TextBox
    Friend WithEvents lblSlipTag As System.Windows.Forms.Label

    ''' <summary>
    ''' Compared, ignoring case, with the cboGroupReturns text in ConfigureControls to decide
    ''' whether pause printing can be ticked; ToLower fails if it is Nothing.
    ''' </summary>
    Private TextCopyNumber As String
    ''' <summary>
    ''' Password field entry text that means no password field; when it is selected,
    ''' CheckValidPasswordValues accepts without scanning rows.
    ''' </summary>
    Private TextNone As String

    ''' <summary>
    ''' Source of DataToPrint; both checks read only its first table's rows.
    ''' </summary>
    Private MyPrintForms As SYRIVO.PrintForms

    ''' <summary>
    ''' ConfigureControls keeps Print disabled for four specific report names, even when idle.
    ''' </summary>
    Private ReportName As String

    ''' <summary>
    ''' Returns True only when both PDF combos have a selection and either the action text contains
    ''' UNIQUE or every row yields a distinct, non-blank filename; otherwise it shows messages and
    ''' returns False. An empty table passes.
    ''' </summary>
    Private Function CheckUniqueFieldValues() As Boolean

        'Check if the selected field has only unique values
        'For example, if filename field is PEN, we need to make sure each slip is for a unique PEN value.
        If RecipientPdfFilenameField.SelectedIndex = -1 Or RecipientPdfAction.SelectedIndex = -1 Then
            ' Either combo having no selection stops the check before any row is read.
            RemoteClass.ShowMessageBox(EF(1402, "To create a separate Pdf file for each recipient you must select some options. Click More to do this.", "Pour créer un fichier PDF distinct pour chaque bénéficiaire, vous devez sélectionner certaines options. Pour ce faire, cliquez sur Plus."), "")
            Return False
        End If

        ' Any action whose text contains UNIQUE, in any case, is accepted without scanning rows.
        If RecipientPdfAction.Text.ToUpper.Contains("UNIQUE") Then
            Return True
        End If

        Dim MyFieldNameItem As FieldNameItem
        MyFieldNameItem = CType(RecipientPdfFilenameField.SelectedItem, FieldNameItem)
        ' Column name used to look up each row's filename value.
        Dim UniqueFieldName As String = MyFieldNameItem.Field

        Dim UniqueValues As New ArrayList()
        Dim DuplicateValues As New ArrayList()
        Dim MissingValues As New ArrayList() 'sometimes a field is blank for missing datarow. All PDFs are toast or lose existing files.

        ' Invalid filename characters become underscores and values are compared uppercased, so
        ' values that differ only in such characters or in case count as the same name, e.g. "abc"
        ' and "ABC".
        Dim InvalidChars() As Char = Path.GetInvalidFileNameChars
        For Each MyRow As DataRow In MyPrintForms.DataToPrint.Tables(0).Rows
            ' A null or whitespace-only value trims to "" and is counted as missing rather than as
            ' a name.
            Dim PdfFilename As String = IfNull(MyRow.Item(UniqueFieldName), "").ToString.Trim()

            If PdfFilename = "" Then
                ' The recipient's Name1ToPrint is collected so the message can list which slips
                ' are affected.
                MissingValues.Add(IfNull(MyRow.Item("Name1ToPrint"), ""))
            Else

                For Each c As Char In InvalidChars
                    PdfFilename = PdfFilename.Replace(c, "_")
                Next c

                ' The first occurrence stays in UniqueValues and each later one is counted, so
                ' three rows with "123" give two duplicate entries.
                If UniqueValues.Contains(PdfFilename.ToUpper) Then
                    DuplicateValues.Add(IfNull(MyRow.Item("Name1ToPrint"), ""))
                Else
                    UniqueValues.Add(PdfFilename.ToUpper)
                End If
            End If
        Next MyRow

        Dim DuplicateValueCount As Long = DuplicateValues.Count
        Dim MissingValueCount As Long = MissingValues.Count

        ' Both messages may be shown, duplicates first, and any problem at all makes the result
        ' False.
        If DuplicateValueCount + MissingValueCount > 0 Then

            Dim message As New System.Text.StringBuilder
            If DuplicateValueCount > 0 Then
                message.Append(String.Format(EF(1404, "The following {0} slips contain duplicate values in the field {1}.", "Des valeurs apparaissent deux fois dans le champ {1} des {0} feuillets suivants."), DuplicateValueCount.ToString, MyFieldNameItem.Description) & vbCrLf & vbCrLf)
                For Each value As String In DuplicateValues
                    message.Append(value & vbCrLf)
                Next value
                RemoteClass.ShowMessageBox(message.ToString, EF(1405, "Duplicate Values", "Valeurs en double"))
            End If

            If MissingValueCount > 0 Then
                ' A fresh builder keeps the duplicate text out of the missing-values message.
                message = New System.Text.StringBuilder
                message.Append(String.Format(EF(1406, "The following {0} slips are missing values in the field {1}.", "Des valeurs sont manquantes dans le champ {1} des {0} feuillets suivants."), MissingValueCount.ToString, MyFieldNameItem.Description) & vbCrLf & vbCrLf)
                For Each value As String In MissingValues
                    message.Append(value & vbCrLf)
                Next value
                RemoteClass.ShowMessageBox(message.ToString, EF(1407, "Missing Values", "Valeurs manquantes"))
            End If

            Return False

        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns True when no password checking is needed or every row has a non-blank value in the
    ''' chosen password field; otherwise it reports the blanks and returns False.
    ''' </summary>
    Private Function CheckValidPasswordValues() As Boolean

        'Check it password values exist if Password was selected
        'previous code dealt with checking that all Pdf filenames were unique.

        If RecipientPdfPasswordField.SelectedIndex = -1 Or RecipientPdfPasswordAction.SelectedIndex = -1 Then
            ' Uses the same check as the filename options: a missing selection in either password
            ' combo fails immediately.
            RemoteClass.ShowMessageBox(EF(1402, "To create a separate Pdf file for each recipient you must select PASSWORD options. Click More to do this.", "Pour créer un fichier PDF distinct pour chaque bénéficiaire, vous devez sélectionner certaines options pour MOTS DE PASSE. Pour ce faire, cliquez sur Plus."), "")
            Return False
        End If

        ' An action whose text contains the English or French password wording is accepted without
        ' reading rows.
        If RecipientPdfPasswordAction.Text.ToUpper.Contains("PASSWORD") Or _
            RecipientPdfPasswordAction.Text.ToUpper.Contains("MOT DE PASSE") Then
            Return True
        End If

        ' Choosing the none entry also means there is nothing to check.
        If RecipientPdfPasswordField.Text = TextNone Then
            Return True
        End If

        Dim MyFieldNameItem As FieldNameItem
        MyFieldNameItem = CType(RecipientPdfPasswordField.SelectedItem, FieldNameItem)

        Dim UniqueFieldName As String = MyFieldNameItem.Field

        Dim MissingValues As New ArrayList() 'sometimes a field is blank for missing datarow. All PDFs are toast or lose existing files.

        For Each MyRow As DataRow In MyPrintForms.DataToPrint.Tables(0).Rows
            ' Only blankness matters here: passwords are neither sanitized nor checked for
            ' duplicates.
            Dim PdfPassword As String = IfNull(MyRow.Item(UniqueFieldName), "").ToString.Trim()

            If PdfPassword = "" Then
                MissingValues.Add(IfNull(MyRow.Item("Name1ToPrint"), ""))
            End If

        Next MyRow

        Dim MissingValueCount As Long = MissingValues.Count

        If MissingValueCount > 0 Then

            Dim message As New System.Text.StringBuilder
            ' Up to 40 names are listed; with 41 or more, only the count is shown, e.g. "41 slips
            ' are missing values…".
            If MissingValueCount <= 40 Then
                message.Append(String.Format(EF(1406, "The following {0} slips are missing values in the password field ({1}).", "Des valeurs sont manquantes dans le champ de mot de passe ({1}) des {0} feuillets suivants."), MissingValueCount.ToString, MyFieldNameItem.Description) & vbCrLf & vbCrLf)
                For Each value As String In MissingValues
                    message.Append(value & vbCrLf)
                Next value
                RemoteClass.ShowMessageBox(message.ToString, EF(1407, "Missing Values", "Valeurs manquantes"))
            Else
                message.Append(String.Format(EF(1406, "{0} slips are missing values in the password field ({1}).", "Des valeurs sont manquantes dans le champ de mot de passe ({1}) des {0} feuillets."), MissingValueCount.ToString, MyFieldNameItem.Description) & vbCrLf & vbCrLf)
                RemoteClass.ShowMessageBox(message.ToString, EF(1407, "Missing Password Values", "Valeurs pour les mots de passe manquantes"))
            End If
            Return False

        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' With True, it disables every input and shows Cancel and the progress label; with False, it
    ''' restores them, subject to the extra conditions on Print, French version and pause printing.
    ''' </summary>
    Private Sub ConfigureControls(ByVal isProcessing As Boolean)

        ' For T5013S50, T5013S8, T5013S9 and R15SB, Print stays off at all times, leaving Preview
        ' as the way to output.
        btnPrint.Enabled = Not isProcessing And Not (ReportName = "T5013S50" Or ReportName = "T5013S8" Or ReportName = "T5013S9" Or ReportName = "R15SB")
        btnPreview.Enabled = Not isProcessing
        btnRefreshData.Enabled = Not isProcessing
        btnClose.Enabled = Not isProcessing
        btnAdjustMargins.Enabled = Not isProcessing
        btnGotoOutputFolder.Enabled = Not isProcessing
        btnAdvanced.Enabled = Not isProcessing

        CompanySelection1.Enabled = Not isProcessing
        ctlGroupBoxCopies.Enabled = Not isProcessing
        ctlGroupBoxOptions.Enabled = Not isProcessing
        cboGroupReturns.Enabled = Not isProcessing
        cboSlipsOrderBy.Enabled = Not isProcessing
        ctlGroupBoxSlips.Enabled = Not isProcessing
        ctlGroupPDFOptions.Enabled = Not isProcessing

        btnCancel.Visible = isProcessing
        lblProgress.Visible = isProcessing

        chkPrintTestPattern.Enabled = Not isProcessing
        ' French version can be ticked only when one of the two French-availability checks returns
        ' True.
        chkFrenchVersion.Enabled = Not isProcessing And (Copy2FrenchPdfExists() Or FrenchVersionExists())
        ' Pause printing is offered only when the grouping choice matches TextCopyNumber, ignoring
        ' case.
        chkPausePrinting.Enabled = Not isProcessing And cboGroupReturns.Text.ToLower = TextCopyNumber.ToLower
        chkIncludeCountry.Enabled = Not isProcessing

    End Sub

End Class
