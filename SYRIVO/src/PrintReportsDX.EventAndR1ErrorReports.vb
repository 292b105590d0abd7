' Builds two column-style DevExpress reports, an event listing and an R1 error listing, on the
' shared Report object. Each builder binds Report to DataToPrint under its own data member and
' adds page header, report footer and page footer bands. It then walks the layout rows in the
' first table of ReportInfo, placing one bound detail label and one header caption per field, left
' to right. Each column's x position is the running total of the previous columns' widths plus a
' one-character gap. If ReportAborted is set, the builder returns after the page-level bands,
' before any detail band, column or summary is added.
Imports Common.RatesConstants
Imports Common.Globals
Imports System.Drawing
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class PrintReportsDX : Implements IDisposable
#Region "Classs level variables"
#End Region

#Region "Event pages"
   Public Sub CreateEventViewerReport()
      Report.DataSource = DataToPrint
      Report.DataMember = "Company"

      Dim PageHeader As New PageHeaderBand
      ' Table layouts get a 100-unit header and others 75. Column captions are placed relative to
      ' the header's bottom edge, so this height decides where they land.
      PageHeader.Height = IIf(Layout = TextLayoutTable, 100, 75)
      ' Each page header starts on a new page.
      PageHeader.PageBreak = PageBreak.BeforeBand
      Report.Bands.Add(PageHeader)
      Dim PageFooter As PageFooterBand

      Dim ReportFooter As New ReportFooterBand
      ReportFooter.KeepTogether = True
      Report.Bands.Add(ReportFooter)

      Call AddTitleLabel(PageHeader, EF("GarneDex eForms Event Report", "Rapport d'événement de GarneDex eForms"), 0, 0, 12)
      Call AddDatabaseNameLabel(PageHeader)
      Call AddPageInfo(PageHeader)

      PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
      Call AddFooterInfo(PageFooter)
      Report.Bands.Add(PageFooter)

      ' This is the width of one character: usable width over report width in characters. For
      ' example, 750 over 100 gives 7.5, so a 12-character field is 90 wide and the gap is
      ' Floor(7.5) = 7.
      Dim LabelWidth As Single = UseablePageWidth / ReportWidthInChars
      Dim DetailFont As Font 'The font for the data (detail band) part of the report
      Dim DetailFontSize As Single = GetFontSize()
      Dim DTable As DataTable 'Copy of the report info layout

      DetailFont = New Font("Arial", DetailFontSize)

      ' CurrentOffset starts at zero and holds the left edge of the next column. Being a Short,
      ' every sum assigned to it is rounded to a whole number.
      Dim CurrentOffset As Short
      Dim Spacing As Short = Math.Floor(LabelWidth) 'Gap between columns

      '----------------------------------------------------------------------------
      'Populate the detail band.
      '----------------------------------------------------------------------------
      If ReportAborted = True Then Return

      'Create a band 1 1/2 lines high so that we can show each line as 2 lines.
      Dim DetailBand As New DevExpress.XtraReports.UI.DetailBand
      DetailBand.Height = LineHeight * 1.5
      DetailBand.KeepTogether = True
      Report.Bands.Add(DetailBand)

      'Create a dataview from the ReportInfo
      Dim DView As New DataView 'Used to read the layout
      DView = ReportInfo.Tables(0).DefaultView

      ' ToTable takes a copy of the rows in the default view's current order and filter, so that
      ' order decides the column order.
      DTable = DView.ToTable
      For Each DRow As DataRow In DTable.Rows
         Dim DLabel As New XRLabel

         ' A missing alignment falls back to Left. Any value other than Center or Right also ends
         ' up as TopLeft.
         Dim RowAlignment As String = IfNull(DRow("Alignment"), "Left")
         Dim RowTextAlignment As TextAlignment = IIf(RowAlignment = "Center", TextAlignment.TopCenter, IIf(RowAlignment = "Right", TextAlignment.TopRight, TextAlignment.TopLeft))

         'Make the width of the label relative to the width of the displayed font
         Dim RowWidth As Single = IfNull(DRow("WidthInChars"), 0) * LabelWidth
         ' A null WidthInChars gives a zero-width column, so the next column starts only Spacing
         ' further along.
         Dim RowFormat As String = IfNull(DRow("Format"), "")
         Dim StringFormat As String = ""

         'Be sure not to name DLabel.Format as a property can not be a keyword
         If AddEventHandler(DLabel, RowFormat) = False Then
            ' This runs only when AddEventHandler returns False. A format such as N2 becomes the
            ' pattern {0:N2}, and an empty format leaves the binding unformatted.
            If RowFormat.Length > 0 Then StringFormat = "{0:" & RowFormat & "}"
         End If

         ' FieldName both names the control and selects the bound column, so it must match a
         ' column of the Company member.
         DLabel.Name = DRow("FieldName")
         DLabel.Font = DetailFont 'Set the cell to the detail font
         DLabel.WordWrap = False
         ' The Text binding goes through the data member set at the top, so each detail row shows
         ' one Company record.
         DLabel.DataBindings.Add("Text", Report.DataSource, DRow("FieldName"), StringFormat)
         DLabel.Size = New Size(RowWidth, LineHeight)
         ' Every detail label sits at the top of the band, at the running x offset.
         DLabel.Location = New Point(CurrentOffset, 0)
         DLabel.TextAlignment = RowTextAlignment

         DetailBand.Controls.Add(DLabel)

         '----------------------------------------------------------------------------
         'Populate the header band. It's the smallest font but perhaps 2 lines
         '----------------------------------------------------------------------------
         Dim HeaderLabel As New XRLabel
         HeaderLabel.Name = "Header_" & DRow("FieldName")
         ' The caption comes from the HeaderTextField column when that value is non-empty, and
         ' from the field name otherwise.
         HeaderLabel.Text = IIf(IfNull(DRow(HeaderTextField), "") > "", DRow(HeaderTextField), DRow("FieldName"))
         HeaderLabel.Font = DetailFont
         HeaderLabel.WordWrap = True
         ' The caption is two lines tall with word wrap, so long captions break. Bottom-centred
         ' text keeps one-line captions sitting on the underline.
         HeaderLabel.Size = New Size(RowWidth, LineHeight * 2)
         ' For example, with a header of 100 and a line height of 20, the caption spans 40 to 80,
         ' leaving one line free below it.
         HeaderLabel.Location = New Point(CurrentOffset, PageHeader.Height - (LineHeight * 3))
         HeaderLabel.TextAlignment = TextAlignment.BottomCenter
         HeaderLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom 'Underline the header
         HeaderLabel.BorderWidth = 1
         PageHeader.Controls.Add(HeaderLabel)

         ' The offset advances by the label's actual whole-number width, so columns line up with
         ' what was drawn.
         CurrentOffset = CurrentOffset + DLabel.Width + Spacing
      Next

      Dim SummaryLabel As New XRLabel()
      ' The count is bound to the first column of the first table. With Count and IgnoreNullValues
      ' False, rows are counted even when that column is null.
      SummaryLabel.DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
      SummaryLabel.Summary.Func = SummaryFunc.Count
      ' Running over the whole report, the footer shows the grand total rather than a per-page
      ' count.
      SummaryLabel.Summary.Running = SummaryRunning.Report
      SummaryLabel.Summary.IgnoreNullValues = False
      SummaryLabel.Size = New Size(300, LineHeight)
      SummaryLabel.Font = DetailFont
      ' The pattern wraps the count, so 1234 prints as "1,234 events in report".
      SummaryLabel.Summary.FormatString = EF(484L, "{0:#,##0 events in report}", "{0:#,##0 événements dans le rapport}")
      SummaryLabel.Location = New Point(0, 0)
      ReportFooter.Controls.Add(SummaryLabel)
   End Sub
#End Region

#Region "R1 errors"
   Public Sub CreateR1ErrorReport()
      Report.DataSource = DataToPrint
      Report.DataMember = "R1"

      Dim PageHeader As New PageHeaderBand
      ' A fixed 120 leaves room for the title lines, the explanation at y = 60 and the captions
      ' drawn two line heights above the bottom.
      PageHeader.Height = 120
      PageHeader.PageBreak = PageBreak.BeforeBand
      Report.Bands.Add(PageHeader)
      Dim PageFooter As PageFooterBand

      Dim ReportFooter As New ReportFooterBand
      ReportFooter.KeepTogether = True
      Report.Bands.Add(ReportFooter)

      Call AddTitleLabel(PageHeader, EF(459L, "Relevé 1 Error Report", "Rapport des erreurs des relevés 1"), 0, 0, 12)
      Call AddDatabaseNameLabel(PageHeader)
      Call AddPageInfo(PageHeader)

      Const DetailLabelText = "The following relevés contain errors. See " & _
         " http://www.slip-help.example/eforms/R1 " & _
         " for further information."
      Const DetailLabelTextFrancais = "Les relevés suivantes contiennes des erreurs. Voyez " & _
         " http://www.slip-help.example/eforms/R1 " & _
         " pour plus d'information."
      ' The explanation is bold 8-point text at y = 60, 750 wide, with wrapping so the long
      ' sentence fits.
      Dim DetailLabelFont As New Font("Arial", 8, FontStyle.Bold)
      'Explain the report below the title
      Call Adj_AddTextLabel(PageHeader, EF(DetailLabelText, DetailLabelTextFrancais), 0, 60, DetailLabelFont, 750, "Left", True)

      PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
      Call AddFooterInfo(PageFooter)
      Report.Bands.Add(PageFooter)

      Dim LabelWidth As Single = UseablePageWidth / ReportWidthInChars
      Dim DetailFont As Font 'The font for the data (detail band) part of the report
      Dim DetailFontSize As Single = GetFontSize()

      DetailFont = New Font("Arial", DetailFontSize)

      Dim CurrentOffset As Short
      Dim Spacing As Short = Math.Floor(LabelWidth)  'Gap between columns

      '----------------------------------------------------------------------------
      'Populate the detail band.
      '----------------------------------------------------------------------------
      If ReportAborted = True Then Return

      'Create a band 1 1/2 lines high so that we can show each line as 2 lines.
      Dim DetailBand As New DevExpress.XtraReports.UI.DetailBand
      DetailBand.Height = LineHeight * 1.5
      DetailBand.KeepTogether = True
      Report.Bands.Add(DetailBand)

      ' Unlike the event report, this reads the layout rows directly in their stored order rather
      ' than through the default view.
      For Each DRow As DataRow In ReportInfo.Tables(0).Rows
         Dim DLabel As New XRLabel()

         Dim RowAlignment As String = IfNull(DRow("Alignment"), "Left")
         Dim RowTextAlignment As TextAlignment = IIf(RowAlignment = "Center", TextAlignment.TopCenter, IIf(RowAlignment = "Right", TextAlignment.TopRight, TextAlignment.TopLeft))

         'Make the width of the label relative to the width of the displayed font
         Dim RowWidth As Single = IfNull(DRow("WidthInChars"), 0) * LabelWidth
         Dim RowFormat As String = IfNull(DRow("Format"), "")
         Dim StringFormat As String = ""

         'Be sure not to name DLabel.Format as a property can not be a keyword
         If AddEventHandler(DLabel, RowFormat) = False Then
            If RowFormat.Length > 0 Then StringFormat = "{0:" & RowFormat & "}"
         End If

         DLabel.Name = DRow("FieldName")
         DLabel.Font = DetailFont 'Set the cell to the detail font
         DLabel.WordWrap = False
         DLabel.DataBindings.Add("Text", Report.DataSource, DRow("FieldName"), StringFormat)
         DLabel.Size = New Size(RowWidth, LineHeight)
         DLabel.Location = New Point(CurrentOffset, 0)
         DLabel.TextAlignment = RowTextAlignment

         DetailBand.Controls.Add(DLabel)

         '----------------------------------------------------------------------------
         'Populate the header band.
         '----------------------------------------------------------------------------
         Dim HeaderLabel As New XRLabel
         HeaderLabel.Name = "Header_" & DRow("FieldName")
         HeaderLabel.Text = IIf(IfNull(DRow(HeaderTextField), "") > "", DRow(HeaderTextField), DRow("FieldName"))
         HeaderLabel.Font = DetailFont
         ' Captions here are single-line with no wrap and use their column's alignment. They sit
         ' two line heights above the header bottom, just under the explanation text.
         HeaderLabel.WordWrap = False
         HeaderLabel.Size = New Size(RowWidth, LineHeight)
         HeaderLabel.Location = New Point(CurrentOffset, PageHeader.Height - (LineHeight * 2))
         HeaderLabel.TextAlignment = RowTextAlignment
         HeaderLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom 'Underline the header
         HeaderLabel.BorderWidth = 1
         PageHeader.Controls.Add(HeaderLabel)

         CurrentOffset = CurrentOffset + DLabel.Width + Spacing
      Next

      Dim SummaryLabel As New XRLabel()
      ' The count uses the first column of the first table in DataToPrint, whatever member that
      ' table holds.
      SummaryLabel.DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
      SummaryLabel.Summary.Func = SummaryFunc.Count
      SummaryLabel.Summary.Running = SummaryRunning.Report
      SummaryLabel.Summary.IgnoreNullValues = False
      SummaryLabel.Size = New Size(300, LineHeight)
      SummaryLabel.Font = DetailFont
      SummaryLabel.Summary.FormatString = EF("{0:#,##0 slips with errors}", "{0:#,##0 réleves avec des erreurs}")
      ' The total is placed 20 units below the top of the report footer.
      SummaryLabel.Location = New Point(0, 20)
      ReportFooter.Controls.Add(SummaryLabel)
   End Sub
#End Region

End Class
