' Lays out the adjustment reports in DevExpress XtraReports and supplies the print-time event
' handlers they use. One routine extends the existing Report with column captions, a one-line
' detail row per employee and a footer with a slip count and column sums. A second routine builds
' and returns a separate totals report grouped by SlipType. Shared helpers measure line height and
' pick the largest font that fits the page. The handlers keep state in class fields (CompanyName,
' DataRow, CurrentCompanyNumber, CurrentCompanyIncludeR1), so their results depend on the order in
' which rows are printed.
Imports Common
Imports Common.Globals
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DT

Partial Public Class PrintReportsDX
    Implements IDisposable

#Region " Attributes "

#End Region

#Region " Rpt Lines Summary "

    ''' <summary>
    ''' Adds the employee summary layout to the existing Report: two caption rows in the group
    ''' header, six right-aligned difference columns spaced 100 units apart, and matching totals in
    ''' a new group footer. The R1 columns (QPP, PPIP, R1 tax) get BeforePrintHideIfNoQCEventHandler
    ''' on their caption, detail and footer labels, so each column hides as a unit.
    ''' </summary>
    Private Sub CreateAdjustmentReport_Summary()
        Dim labelHeight = GetLineHeight(DetailFont.Size)

        Dim leftMargin As Short = 0
        Dim col1 As Short = 20
        Dim col2 As Short = 270
        Dim col3 As Short = 370
        Dim col4 As Short = 470
        Dim col5 As Short = 570
        Dim col6 As Short = 670
        Dim col7 As Short = 770
        Dim totalsFieldWidth As Single = 80

        ' The method relies on the report already having a group header band, because the result
        ' is used without a check.
        Dim groupHeader As GroupHeaderBand = Report.Bands(Global.DevExpress.XtraReports.UI.BandKind.GroupHeader)
        groupHeader.Height = CInt(groupHeader.Height + 2 * labelHeight)

        ' The band grows by two lines, and y starts 2.5 lines above the new bottom, which is half
        ' a line above the old bottom. For example, with a line height of 14 and an old height of
        ' 50, the height becomes 78, the banner row is at 43 and the caption row is at 57.
        Dim y As Short = CShort(groupHeader.Height - (2.5 * labelHeight))
        ' Banner centred over the CPP, EI and Tax columns only: x = (270 + 470 - 80) / 2 = 330. It
        ' shares its position with the wider banner below, and the two get opposite hide handlers
        ' (IfQC here, IfNoQC there).
        Dim label = Adj_AddTextLabel(groupHeader, EF(508,
            "- - - - - - - - Amount of Adjustment - - - - - - - - -",
            "- - - - - - -  Montant de l'ajustement - - - - - - - -"),
            CShort((col2 + col4 - 80) / 2), y, DetailFontBold, 560, "Center", False)
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfQCEventHandler

        ' Wider banner spanning all six amount columns: x = (270 + 770 - 80) / 2 = 480.
        label = Adj_AddTextLabel(groupHeader, EF(509,
            "- - - - - - - - - - - - - - - - - - - - - - - - Amount of Adjustment - - - - - - - - - - - - - - - - - - - - - - - - -",
            "- - - - - - - - - - - - - - - - - - - - - - -  Montant de l'ajustement - - - - - - - - - - - - - - - - - - - - - - - -"),
            CShort((col2 + col7 - 80) / 2), y, DetailFontBold, 560, "Center", False)
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler

        y = CShort(y + labelHeight)

        label = Adj_AddTextLabel(groupHeader, EF(510, "Employee name", "Nom de l'employé"), leftMargin, y, DetailFontBold, 400, "Left", False)
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler

        label = Adj_AddTextLabel(groupHeader, EF(511, "CPP (T4)", "RPC (T4)"), col2, y, DetailFontBold, 400, "Right", False)
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler

        label = Adj_AddTextLabel(groupHeader, EF(512, "EI (T4)", "AE (T4)"), col3, y, DetailFontBold, 400, "Right", False)
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler

        label = Adj_AddTextLabel(groupHeader, EF(513, "Tax (T4)", "Impôt (T4)"), col4, y, DetailFontBold, 400, "Right", False)
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler

        label = Adj_AddTextLabel(groupHeader, EF(514, "QPP (R1)", "RRQ (R1)"), col5, y, DetailFontBold, 400, "Right", False)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler

        label = Adj_AddTextLabel(groupHeader, EF(515, "PPIP (R1)", "RPAP (R1)"), col6, y, DetailFontBold, 400, "Right", False)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler

        label = Adj_AddTextLabel(groupHeader, EF(516, "Tax (R1)", "Impôt (R1)"), col7, y, DetailFontBold, 400, "Right", False)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler
        AddHandler label.PrintOnPage, AddressOf PrintOnPageFinalPageEventHandler

        ' Detail band is one line tall and repeats per data row, holding the name and the six
        ' difference fields.
        Dim detail = New DetailBand
        detail.Height = CInt(labelHeight)
        Report.Bands.Add(detail)

        'Create GroupFooterBand for totals at bottom of report
        Dim groupFooter = New GroupFooterBand
        groupFooter.Height = CInt(labelHeight * 2)
        Report.Bands.Add(groupFooter)

        'Create controls for group footer (total lines)

        y = CShort(0 * labelHeight)

        ' Name column is 250 wide, which ends at x = 250, just before the first amount column at
        ' col2 = 270.
        Dim xrLabel1 = Adj_AddDataLabel(detail, "Name1ToPrint", leftMargin, y, DetailFont8, 250, "", "Left", True)
        Dim xrLabel2 = New DevExpress.XtraReports.UI.XRLabel

        With xrLabel2
            ' Counts the non-null values of the first column of the first data table within each
            ' group. The custom format embeds literal text, so a count of 1234 prints as "Totals
            ' for 1,234 adjusted slips".
            .DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
            .Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Count
            .Summary.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
            .Summary.IgnoreNullValues = True
            .Size = New System.Drawing.Size(300, CInt(labelHeight))
            .Font = DetailFont
            .Summary.FormatString = EF(517, "{0:Totals for #,##0 adjusted slips}", "{0:Totaux de #,##0 feuillets ajustés}")
            .Location = New System.Drawing.Point(CInt(leftMargin), 0)
        End With
        groupFooter.Controls.Add(xrLabel2)

        ' AddSummaryLabel receives the detail label to total. Its return value is ignored for CPP,
        ' EI and Tax, but it is kept for the R1 columns so the footer total can get the same hide
        ' handler.
        label = Adj_AddDataLabel(detail, "CPPDiff", col2, y, DetailFont8, CShort(totalsFieldWidth), CurrencyFormat, "Right", False)
        AddSummaryLabel(groupFooter, label)

        label = Adj_AddDataLabel(detail, "EIDiff", col3, y, DetailFont8, CShort(totalsFieldWidth), CurrencyFormat, "Right", False)
        AddSummaryLabel(groupFooter, label)

        label = Adj_AddDataLabel(detail, "TaxDiff", col4, y, DetailFont8, CShort(totalsFieldWidth), CurrencyFormat, "Right", False)
        AddSummaryLabel(groupFooter, label)

        label = Adj_AddDataLabel(detail, "QPPDiff", col5, y, DetailFont8, CShort(totalsFieldWidth), CurrencyFormat, "Right", False)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler
        label = AddSummaryLabel(groupFooter, label)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler

        label = Adj_AddDataLabel(detail, "PPIPDiff", col6, y, DetailFont8, CShort(totalsFieldWidth), CurrencyFormat, "Right", False)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler
        label = AddSummaryLabel(groupFooter, label)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler

        label = Adj_AddDataLabel(detail, "TaxR1Diff", col7, y, DetailFont8, CShort(totalsFieldWidth), CurrencyFormat, "Right", False)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler
        label = AddSummaryLabel(groupFooter, label)
        AddHandler label.BeforePrint, AddressOf BeforePrintHideIfNoQCEventHandler

    End Sub

#End Region

#Region " Rpt Totals Summary "

    ''' <summary>
    ''' Builds a standalone totals report: a report header that forces a page break, a page header
    ''' listing the chosen adjustment options, groups by SlipType with three-row column captions,
    ''' and detail rows with four currency columns (before, change, transfer, after). The report is
    ''' returned and not added to Report here.
    ''' </summary>
    Private Function CreateAdjustmentReport_Totals() As XtraReport
        Dim totalsReportHeaderLabel As DevExpress.XtraReports.UI.XRLabel

        Dim AdjustmentTotalsReport = New DevExpress.XtraReports.UI.XtraReport
        AddHandler AdjustmentTotalsReport.BeforePrint, AddressOf BeforePrintAdjustmentTotalsEventHandler

        totalsReportHeaderLabel = New Global.DevExpress.XtraReports.UI.XRLabel

        ' CShort rounds the measured height to the nearest whole unit, for example 13.8 becomes
        ' 14. All later y offsets are whole multiples of that value.
        Dim labelHeight = CShort(GetLineHeight(DetailFont.Size))
        Dim label As XRLabel
        Dim y As Short

        'Create pageHeader zone
        Dim reportHeader As DevExpress.XtraReports.UI.ReportHeaderBand = New DevExpress.XtraReports.UI.ReportHeaderBand
        AdjustmentTotalsReport.Bands.Add(reportHeader)
        ' BeforeBand makes the totals start on a fresh page.
        reportHeader.PageBreak = PageBreak.BeforeBand

        Dim pageHeader As DevExpress.XtraReports.UI.PageHeaderBand = New DevExpress.XtraReports.UI.PageHeaderBand
        pageHeader.Height = 40
        AddTitleLabel(pageHeader, EF(518, "Adjustment Options Selected:", "Options d'ajustement choisies :"), 0, 0, 10)
        ' CanGrow together with Multiline lets a long options text extend the 40-unit page header
        ' instead of being clipped.
        label = Adj_AddDataLabel(pageHeader, "AdjOptionsText", 20, 20, DetailFont, CShort(UseablePageWidth - 50), "", "Left", False)
        label.Multiline = True
        label.CanGrow = True
        AdjustmentTotalsReport.Bands.Add(pageHeader)

        Dim leftMargin As Short = 0
        Dim col1 As Short = 20
        Dim col2 As Short = 350
        Dim col3 As Short = 470
        Dim col4 As Short = 590
        Dim col5 As Short = 710

        ' ''''''''''''''''''''''''''
        'Create GroupHeaderBand
        ' ''''''''''''''''''''''''''

        Dim groupHeader As DevExpress.XtraReports.UI.GroupHeaderBand = New DevExpress.XtraReports.UI.GroupHeaderBand
        AdjustmentTotalsReport.Bands.Add(groupHeader)

        'Set Height
        groupHeader.Height = labelHeight * 4
        ' KeepTogether stops the four caption lines from being split across a page break.
        groupHeader.KeepTogether = True

        ' Grouping on SlipType gives each slip type its own header block followed by its rows.
        Dim GroupField1 As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField
        'Set field name
        GroupField1.FieldName = "SlipType"
        'Add field to GroupFields collection
        groupHeader.GroupFields.Add(GroupField1)

        y = labelHeight
        'Add a textbox displaying a value of the field
        Adj_AddDataLabel(groupHeader, "SlipType", leftMargin, y, HeadingFont, 400, "", "Left", False)
        Adj_AddTextLabel(groupHeader, EF(519, "Summary Totals", "Totaux de sommaire"), 40, y, HeadingFont, 400, "Left", False)

        ' Column captions span the three lines below the slip type heading. Only the col3 heading
        ' starts on the same line as the heading itself, giving it three caption lines.
        Adj_AddTextLabel(groupHeader, EF(520, "    Before", "   Avant"), col2, y + (1 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(521, "Adjustment", "Ajustement"), col2, y + (2 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(522, "Adjustment", "Ajustement"), col3, y + (0 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(523, " Increase/", "Augmentation/"), col3, y + (1 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(524, "(Decrease)", "(Diminution)"), col3, y + (2 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(525, " Transfer of", "Transfert de"), col4, y + (1 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(526, " Over-remit.", "paiments en trop"), col4, y + (2 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(527, "     After", "     Après"), col5, y + (1 * labelHeight), DetailFontBold, 400, "Right", False)
        Adj_AddTextLabel(groupHeader, EF(528, "Adjustment", "Ajustement"), col5, y + (2 * labelHeight), DetailFontBold, 400, "Right", False)

        ' An empty label on the fourth line keeps a blank spacer line under the captions.
        Adj_AddTextLabel(groupHeader, "", leftMargin, y + (3 * labelHeight), DetailFontBold, 400, "Left", False)


        ' ''''''''''''''''''''''''''
        'Create DetailBand
        ' ''''''''''''''''''''''''''

        Dim detail As DevExpress.XtraReports.UI.DetailBand = New DevExpress.XtraReports.UI.DetailBand
        detail.Height = CInt(labelHeight)
        ' Keeps each one-line total row on a single page.
        detail.KeepTogether = True
        AdjustmentTotalsReport.Bands.Add(detail)

        Dim totalLineLabel As DevExpress.XtraReports.UI.XRLabel

        y = 0 * labelHeight

        Adj_AddDataLabel(detail, "RowLabel", col1, y, DetailFont, 400, "", "Left", False)
        ' Each of the four currency columns is 100 wide and gets BeforePrintTotalLineEventHandler.
        ' totalLineLabel is only another reference to the same label.
        label = Adj_AddDataLabel(detail, "BeforeAdjustment", col2, y, DetailFont, 100, CurrencyFormat, "Right", False)
        totalLineLabel = label
        AddHandler totalLineLabel.BeforePrint, AddressOf BeforePrintTotalLineEventHandler

        label = Adj_AddDataLabel(detail, "AdjustmentAmount", col3, y, DetailFont, 100, CurrencyFormat, "Right", False)
        totalLineLabel = label
        AddHandler totalLineLabel.BeforePrint, AddressOf BeforePrintTotalLineEventHandler

        label = Adj_AddDataLabel(detail, "Transfer", col4, y, DetailFont, 100, CurrencyFormat, "Right", False)
        totalLineLabel = label
        AddHandler totalLineLabel.BeforePrint, AddressOf BeforePrintTotalLineEventHandler

        label = Adj_AddDataLabel(detail, "AfterAdjustment", col5, y, DetailFont, 100, CurrencyFormat, "Right", False)
        totalLineLabel = label
        AddHandler totalLineLabel.BeforePrint, AddressOf BeforePrintTotalLineEventHandler

        Return AdjustmentTotalsReport
    End Function

#End Region

#Region " Helpers "

    ''' <summary>
    ''' Measures the letter "A" on a screen Graphics (window handle zero) and returns its height in
    ''' that device's units. The font family defaults to Arial, so callers passing only
    ''' DetailFont.Size get an Arial measurement whatever DetailFont's family is. The Using blocks
    ''' dispose the font and graphics even when returning.
    ''' </summary>
    Private Shared Function GetLineHeight(fontSize As Single, Optional ByVal fontFamily As String = "Arial") As Single
        ' Returns "default" height of a label/textbox in a given font family/size
        Using font As New System.Drawing.Font(fontFamily, fontSize)
            Using gfx As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return gfx.MeasureString("A", font).Height
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the largest Arial size between 10 and 3 points, in half-point steps, at which a line
    ''' of "A"s of the report's character width fits the page. As a side effect it sets LineHeight
    ''' to that measured height. It returns 0 when nothing fits, and it can set ReportAborted.
    ''' </summary>
    Private Function GetFontSize() As Single
        Dim fontSize As Single = 0
        Dim testFont As Font

        If Layout = RatesConstants.TextLayoutTable Then
            ' A Single step of -0.5 tries 15 sizes: 10, 9.5, 9 and so on down to 3. The first that
            ' fits wins, so the largest fitting size is chosen.
            For fontSizeFloat As Single = 10 To 3 Step -0.5
                testFont = New Font("Arial", fontSizeFloat)
                Dim textFormatCtrl = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Dim textSize As SizeF = textFormatCtrl.MeasureString(StrDup(ReportWidthInChars, "A"), testFont)
                textFormatCtrl.Dispose()
                testFont.Dispose()
                If textSize.Width <= UseablePageWidth Then
                    fontSize = testFont.Size

                    LineHeight = textSize.Height
                    Exit For
                End If
            Next fontSizeFloat
        Else
            ' Memo layout measures ReportWidthInCharsForMemoLayout characters against a third of
            ' the usable width in landscape and half in portrait. For example, with a width of 900
            ' in landscape, the string must measure at most 300.
            Dim reportLength As Integer = ReportWidthInCharsForMemoLayout
            For fontSizeFloat As Single = 10 To 3 Step -0.5
                testFont = New Font("Arial", fontSizeFloat)
                Dim textFormatCtrl = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Dim textSize As SizeF = textFormatCtrl.MeasureString(StrDup(reportLength, "A"), testFont)
                textFormatCtrl.Dispose()
                testFont.Dispose()
                If textSize.Width <= UseablePageWidth / (IIf(Report.Landscape, 3, 2)) Then
                    fontSize = testFont.Size

                    LineHeight = textSize.Height
                    Exit For
                End If
            Next fontSizeFloat
        End If

        ' fontSize stays 0 only when even 3 points is too wide. The user is told and the report is
        ' aborted.
        If fontSize = 0 Then
            RemoteClass.ShowMessageBox(EF(529,
                "Unable to fit all the selected fields using the paper size, margins and orientation you have chosen. Deselect some fields or select different page setup options.",
                "Impossible d'imprimer tous les champs choisis selon le format de papier, les marges et l'orientation choisis. Dessélectionner certains champs ou modifier les options de mise en page."), "")
            ReportAborted = True
        ElseIf fontSize < 6 And (Report.PaperKind = Global.System.Drawing.Printing.PaperKind.Letter Or Not Report.Landscape) Then
            ' Answering No to the confirmation sets ReportAborted, and Yes clears it.
            ReportAborted = Not Confirm(EF(530,
                "This report will require a small font (point size " & fontSize & ") to display the selected fields using the options you have chosen. You can try selecting fewer fields or selecting different page setup options. Select Yes to continue, No to reselect options.",
                "L'impression de ce rapport requiert une petite police de caractères pour afficher les champs sélectionnés selon les options choisies. Vous pouvez réduire le nombre de champs sélectionnés ou modifier les options de mise en page.  Choisissez Oui pour continuer, Non pour modifier les options."),
            EF(531, "Continue?", "Continuer?"))
        End If
        Return fontSize
    End Function

    ''' <summary>
    ''' Sets a subtitle label's text per company row, using the R1 subtitle when the company has R1
    ''' slips. The last company number and its R1 flag are cached in fields, so the database lookup
    ''' runs only when the company number changes between calls.
    ''' </summary>
    Private Sub BeforePrintAdjReportSubtitleEventHandler(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
        ' Holds the current row's company number as a string, or an empty string when the column
        ' is null.
        Dim CurrentRowIndex As String = CStr(IfNull(Report.GetCurrentColumnValue("Company.CompanyNumber"), ""))
        Dim includeR1Slips As Boolean
        If CurrentRowIndex = CurrentCompanyNumber Then
            includeR1Slips = CurrentCompanyIncludeR1
        Else
            ' Single quotes are doubled so the company number is a valid SQL literal. A null
            ' R1Slips value becomes 0, which counts as no R1 slips.
            includeR1Slips = IfNull(DataAccessInterface.DLookupDR("R1Slips", "Company", "CompanyNumber='" & CurrentRowIndex.Replace("'", "''") & "'", "MAINP"), 0) > 0
            CurrentCompanyIncludeR1 = includeR1Slips
            CurrentCompanyNumber = CurrentRowIndex
        End If

        With CType(sender, XRLabel)
            If includeR1Slips Then
                .Text = EF(
                    "Adjustments to CPP/QPP, EI, PPIP and Tax Generated by GarneDex eForms",
                    "Ajustements au RPC/RRQ, à l'AE, au RPAP et à l'impôt retenu")
            Else
                ' Without R1 slips, the label shows its Tag value converted with CStr.
                .Text = CStr(.Tag)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Draws top and bottom borders on a label for rows whose ReturnType contains "TOTALS"
    ''' (case-sensitive), and clears them for all other rows. A null ReturnType is treated as an
    ''' empty string.
    ''' </summary>
    Private Sub BeforePrintCompanyStatsTotalLineEventHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)

        Dim xrCheckBox As XRLabel = CType(sender, XRLabel)

        If IfNull(Report.GetCurrentColumnValue("ReturnType"), "").ToString.Contains("TOTALS") Then
            xrCheckBox.Borders = BorderSide.Top Or BorderSide.Bottom
        Else
            xrCheckBox.Borders = BorderSide.None
        End If

    End Sub

    ''' <summary>
    ''' PageIndex is zero-based, so the last page is PageIndex + 1 = PageCount (index 4 of 5 pages).
    ''' Cancelling there suppresses the control on the final page only.
    ''' </summary>
    Private Sub PrintOnPageFinalPageEventHandler(sender As Object, e As DevExpress.XtraReports.UI.PrintOnPageEventArgs)
        If e.PageIndex + 1 = e.PageCount Then
            CType(e, System.ComponentModel.CancelEventArgs).Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Hides a label on every row after the first in a run of consecutive rows with the same Name1.
    ''' DataRow remembers the index of the row that started the run, and CompanyName holds the
    ''' previous Name1. For example, rows 0, 1 and 2 with names A, A and B: row 0 starts a run and
    ''' shows, row 1 hides, and row 2 starts a new run and shows.
    ''' </summary>
    Private Sub BeforePrintHideRepeatedCompanyInfo(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)

        Dim currentRowCompanyName As String = CStr(IfNull(Report.GetCurrentColumnValue("Name1"), ""))
        Dim currentRowIndex As Integer = CInt(IfNull(Report.CurrentRowIndex, -999))
        Dim rowReturnType As String = CStr(IfNull(Report.GetCurrentColumnValue("ReturnType"), ""))
        Dim labelObj As XRLabel = CType(sender, XRLabel)
        ' Visible is reset on each call because the same label object prints for every row, so a
        ' label hidden on one row would otherwise stay hidden.
        labelObj.Visible = True

        If currentRowCompanyName = CompanyName Then
            ' Other labels printed for the same row share its index, so they remain visible
            ' alongside the first one.
            If currentRowIndex <> DataRow Then
                'Do NOT print-lots of repeated stuff like employee owner and CRA account number
                '-- leave this field only if record changed
                labelObj.Visible = False
            End If
        Else
            DataRow = currentRowIndex
        End If

        CompanyName = currentRowCompanyName

    End Sub

#End Region

End Class
