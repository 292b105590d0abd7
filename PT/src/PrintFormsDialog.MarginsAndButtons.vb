' Lets the user set small vertical and horizontal print offsets per report and paper type, and
' handles the dialog's cancel, clear, advanced, close and PDF cleanup actions.
' btnAdjustMargins_Click fills two lists with offsets from 0.99 down to -0.99 in hundredths, reads
' the saved offsets for the current paper type from the user ini settings, selects them, and shows
' the box centred on the form. While the box is open, Adjust_KeyPress limits which keys can be
' typed and Adjust_Leave clamps the typed values. btnAdjustClose_Click writes both values back
' under the same report and paper-type keys and hides the box. Number formatting and parsing run
' between SetCultureToEnglishUS and SetCultureToUser, so a period is always the decimal separator.
Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' A given slip can have more than one report on the same page, and more than one report of the same name. 
    ''' During shift-click operations on the slip checkboxes, this variable indicates which slip has been shift-clicked
    ''' and how many reports on it have been selected.
    ''' </summary>
    ''' <remarks></remarks>
    Private ShiftClickIndex As Int32

    ''' <summary>
    ''' Applies only to R1SUM when the name and address are marked as preprinted. In that case,
    ''' every Detail row whose TableName is COMPANY, in any letter case, gets its SuppressOnCopies
    ''' set to "1,2,3".
    ''' </summary>
    Private Sub SuppressCompanyInfo()
        If ReportName <> "R1SUM" Then Exit Sub
        If chkNameAddressPreprinted.Checked = False Then Exit Sub
        If MyPrintForms.ReportInfo.Tables("Detail") Is Nothing Then Exit Sub
        For Each r As DataRow In MyPrintForms.ReportInfo.Tables("Detail").Rows
            If r("TableName").ToString.ToUpper = "COMPANY" Then
                r("SuppressOnCopies") = "1,2,3"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Digits, period, backspace and minus pass through unchanged. Any other key is replaced by an
    ''' empty character, so it does not appear in the text.
    ''' </summary>
    Private Sub Adjust_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AdjustX.KeyPress, AdjustY.KeyPress
        If e.KeyChar >= "0" And e.KeyChar <= "9" Or _
            e.KeyChar = "." Or _
            e.KeyChar = Microsoft.VisualBasic.vbBack Or _
            e.KeyChar = "." Or _
            e.KeyChar = "-" Then
            Exit Sub
        End If
        e.KeyChar = ""
        e.Handled = False
    End Sub

    ''' <summary>
    ''' Clamps typed text to the list's range, so "1.5" becomes "0.99" and "-3" becomes "-0.99".
    ''' Non-numeric text becomes "0.00". The English US culture makes IsNumeric and CSng read a
    ''' period as the decimal point.
    ''' </summary>
    Private Sub Adjust_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdjustX.Leave, AdjustY.Leave
        Dim ctl As DomainUpDown
        ctl = CType(sender, DomainUpDown)
        Common.Globals.SetCultureToEnglishUS()
        If IsNumeric(ctl.Text) Then
            If CSng(ctl.Text) > 0.99 Then
                ctl.Text = "0.99"
            ElseIf CSng(ctl.Text) < (-0.99) Then
                ctl.Text = "-0.99"
            End If
        Else
            ctl.Text = "0.00"
        End If
        Common.Globals.SetCultureToUser()

    End Sub


    Private Sub btnAdjustMargins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjustMargins.Click
        Dim i As Int16
        Dim maxHundredths As Int16
        Dim s As String
        Dim fY As Single
        Dim fX As Single
        Dim bPlainPaper As Boolean

        Common.Globals.SetCultureToEnglishUS()

        bPlainPaper = PaperType.Text = TextPlainPaper

        lblAdjustMarginsPlainPaper.Visible = bPlainPaper
        lblAdjustMarginsPreprinted.Visible = Not bPlainPaper

        AdjustY.Items.Clear()
        AdjustX.Items.Clear()

        maxHundredths = 99
        ' Produces 199 items: index 0 is "0.99", index 99 is "0.00" and index 198 is "-0.99". Both
        ' controls share this order, which the index formula below depends on.
        For i = maxHundredths To -maxHundredths Step -1
            s = String.Format("{0:0.00}", i / 100)
            AdjustY.Items.Add(s)
            AdjustX.Items.Add(s)
        Next

        fX = 0.0
        fY = 0.0
        s = ""
        If bPlainPaper Then
            ' The setting key combines the report name with the paper type. IfZLS supplies "0" as
            ' the fallback for the read value.
            s = Common.Globals.IfZLS(Common.Globals2.GetUserIniSetting(ReportName & " Options", "PlainPaperOffsetY"), "0")
        Else
            s = Common.Globals.IfZLS(Common.Globals2.GetUserIniSetting(ReportName & " Options", "PreprintedOffsetY"), "0")
        End If
        ' A non-numeric setting leaves the offset at 0. A numeric one is clamped to the list's
        ' range before it is turned into an index.
        If IsNumeric(s) Then
            fY = CSng(s)
            fY = Math.Min(fY, 0.99!)
            fY = Math.Max(fY, -0.99!)
        End If

        If bPlainPaper Then
            s = Common.Globals.IfZLS(Common.Globals2.GetUserIniSetting(ReportName & " Options", "PlainPaperOffsetX"), "0")
        Else
            s = Common.Globals.IfZLS(Common.Globals2.GetUserIniSetting(ReportName & " Options", "PreprintedOffsetX"), "0")
        End If
        If IsNumeric(s) Then
            fX = CSng(s)
            fX = Math.Min(fX, 0.99!)
            fX = Math.Max(fX, -0.99!)
        End If

        ' Maps an offset to its list position as |offset*100 - 99|. For example, 0.25 gives
        ' |25-99| = 74, the item "0.25", and -0.50 gives |-50-99| = 149, the item "-0.50".
        AdjustY.SelectedIndex = Math.Abs(-99 + (fY * 100))
        AdjustX.SelectedIndex = Math.Abs(-99 + (fX * 100))

        ' Centres the box within the form.
        AdjustMarginsBox.Top = Me.Height / 2 - AdjustMarginsBox.Height / 2
        AdjustMarginsBox.Left = Me.Width / 2 - AdjustMarginsBox.Width / 2

        AdjustMarginsBox.Visible = True

        AdjustMarginsBox.BringToFront()

        Common.Globals.SetCultureToUser()

    End Sub

    Private Sub btnAdjustClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjustClose.Click
        Dim bPlainPaper As Boolean

            ' Repeats the paper-type test made when the box opened, so values go back to the same
            ' key pair they were loaded from.
            bPlainPaper = PaperType.Text = TextPlainPaper

            If bPlainPaper Then
                Common.Globals2.SaveUserIniSetting(ReportName & " Options", "PlainPaperOffsetY", AdjustY.Text)
                Common.Globals2.SaveUserIniSetting(ReportName & " Options", "PlainPaperOffsetX", AdjustX.Text)
            Else
                Common.Globals2.SaveUserIniSetting(ReportName & " Options", "PreprintedOffsetY", AdjustY.Text)
                Common.Globals2.SaveUserIniSetting(ReportName & " Options", "PreprintedOffsetX", AdjustX.Text)
            End If

            AdjustMarginsBox.Visible = False


    End Sub

    Private Sub btnAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvanced.Click
        ' Passes the report name and tab title to a modal dialog, then disposes it after it
        ' closes.
        Dim PrintFormsDialogAdvanced As New PrintFormsDialogAdvanced()

        PrintFormsDialogAdvanced.ReportName = ReportName
        PrintFormsDialogAdvanced.ReportTitle = TabText
        PrintFormsDialogAdvanced.ShowDialog()
        PrintFormsDialogAdvanced.Dispose()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' After confirmation this only sets ReportAborted on MyPrintForms. Nothing is stopped
        ' directly here.
        If Common.Globals.Confirm(Common.Globals.EF(1863, "Cancel the current print job?", "Annuler l'impression?"), "") Then
            MyPrintForms.ReportAborted = True
        End If
    End Sub


    Private Sub btnClearSlips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSlips.Click

        ' uncheck the slips items and reset the selectedIndex ShiftClickIndex for cboSlipFilter

        Dim i As Int32
        For i = 0 To ctlAllSlips.Items.Count - 1
            ctlAllSlips.SetItemChecked(i, False)
        Next
        ' Resets the filter to selection mode and sets ShiftClickIndex to -1 so no earlier
        ' shift-click carries over, then refreshes the shown slips.
        cboSlipFilter.SelectedIndex = TranslateSelectedValue(eSlipFilterType.sfBySelect)
        ShiftClickIndex = -1
        ShowSelectedSlips()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Settings are saved before the PDFs are deleted and the form closes.
        SaveUserSettings()
        DeletePDFs(True)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Deletes PDFFILE plus ".pdf" from the PdfForms folder under MetadataDir, and does nothing if
    ''' that file is absent. The read-only flag is cleared first because File.Delete refuses
    ''' read-only files.
    ''' </summary>
    Private Sub DeleteAPDFFile(ByVal PDFFILE)
        Dim strPDFFile As String
        Dim MetaDir As String
        Dim FileInfo As System.IO.FileInfo

        If True Then
            strPDFFile = PDFFILE
            MetaDir = Common.Globals.MetadataDir & "PdfForms\"
            If System.IO.File.Exists(MetaDir & strPDFFile & ".pdf") Then
                FileInfo = My.Computer.FileSystem.GetFileInfo(MetaDir & strPDFFile & ".pdf")
                If FileInfo.IsReadOnly Then FileInfo.IsReadOnly = False
                System.IO.File.Delete(MetaDir & strPDFFile & ".pdf")
            End If

        End If
    End Sub

End Class
