Option Explicit On

Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting.Preview
Imports System.Drawing.Printing
Imports SYRIVO.PrintReportsDX
Imports Common


Partial Public Class PrintReportsDX
    Implements IDisposable


#Region "XML Filing Report"
    ''' <summary>
    ''' Builds the XML filing report with one column per field-definition row, per-column totals for
    ''' numeric fields, and a count of returns.
    ''' </summary>
    Public Sub CreateXMLFilingReport(ByVal XmlFileName As String, ByVal CRAorMRQ As String)
        Dim XCoordinate As Short
        Dim XmlFileNameLabel As DevExpress.XtraReports.UI.XRLabel
        Dim Font As Font
        Dim WidthInChars As Single
        Dim FontSize As Single
        Dim NewDetailHeaderLabel As DevExpress.XtraReports.UI.XRLabel
        Dim TotalLabel As DevExpress.XtraReports.UI.XRLabel
        Dim Format As String
        Dim DetailBand As DevExpress.XtraReports.UI.DetailBand
        Dim SpaceBetweenFields As Short

        'set the data source to the chosen report data
        Report.DataSource = DataToPrint
        Report.DataMember = "Company"

        'add the PageHeaderBand with a height of 1 inch and a page break
        Dim PageHeaderBand As New PageHeaderBand()
        ' The table layout gets a taller header than the other layouts.
        PageHeaderBand.Height = IIf(Layout = RatesConstants.TextLayoutTable, 120, 75)
        PageHeaderBand.PageBreak = PageBreak.BeforeBand
        Report.Bands.Add(PageHeaderBand)

        'add the the ReportFooterBand for the report totals
        Dim ReportFooterBand As New ReportFooterBand()
        ' This keeps the totals row from splitting across pages.
        ReportFooterBand.KeepTogether = True
        Report.Bands.Add(ReportFooterBand)

        ' Any value other than "CRA" gets the Revenu Québec title.
        If CRAorMRQ = "CRA" Then
            AddTitleLabel(PageHeaderBand, EF("XML File Report - CRA", "Rapport du fichier XML - l'ARC"), 0, 0, 12)
        Else
            AddTitleLabel(PageHeaderBand, EF("XML File Report - Revenu Québec", "Rapport du fichier XML - Revenu Québec"), 0, 0, 12)

        End If

        AddDatabaseNameLabel(PageHeaderBand)
        AddPageInfo(PageHeaderBand)

        'add the the PageFooterBand with page number info
        Dim PageFooterBand As New PageFooterBand()
        AddFooterInfo(PageFooterBand)
        Report.Bands.Add(PageFooterBand)

        'Add Xml File Name labels
        XmlFileNameLabel = New DevExpress.XtraReports.UI.XRLabel()
        With XmlFileNameLabel
            .Name = "XmlFileName"
            .Size = New Size(UseablePageWidth, 20)

            .Font = New Font("Arial", 9)
            .WordWrap = True
            ' The file name and folder lines sit one under the other, below the title.
            .Location = New Point(0, 50)
            .Text = EF("XML filename:  ", "Fichier XML :  ") & SplitOutFileName(XmlFileName, "F")
        End With
        PageHeaderBand.Controls.Add(XmlFileNameLabel)

        XmlFileNameLabel = New DevExpress.XtraReports.UI.XRLabel()
        With XmlFileNameLabel
            .Name = "XmlFileLocation"
            .Size = New Size(UseablePageWidth, 20)

            .Font = New Font("Arial", 9)
            .WordWrap = True
            .Location = New Point(0, 67)
            .Text = EF("Folder:  ", "Dossier :  ") & SplitOutFileName(XmlFileName, "P")
        End With
        PageHeaderBand.Controls.Add(XmlFileNameLabel)

        'determine available page width and # of characters 
        WidthInChars = CSng(UseablePageWidth / ReportWidthInChars)

        FontSize = GetFontSize()
        PageHeaderBand.Height = Math.Max(PageHeaderBand.Height, CInt(XmlFileNameLabel.Location.Y + XmlFileNameLabel.Height + LineHeight * 2))

        ' Exiting here leaves the header and footer bands already added, but no detail band.
        If ReportAborted Then Exit Sub

        'set the font used in the report body
        Font = New Font("Arial", FontSize)
        ' The gap between columns is one character width rounded down, for example 5.0 gives 5.
        SpaceBetweenFields = Math.Floor(WidthInChars)

        'populate detail band
        'create a new DetailBand and add it to the Report
        DetailBand = New DetailBand()
        ' A detail band of one and a half line heights leaves half a line of space between rows.
        DetailBand.Height = CInt(LineHeight * 1.5)
        DetailBand.KeepTogether = True
        Report.Bands.Add(DetailBand)

        For Each dataRowCurr As System.Data.DataRow In ReportInfo.Tables(0).Rows
            'create controls to show the data.
            With dataRowCurr
                'detail row
                Dim DetailXRLabel As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
                Dim FieldName As String
                Dim Alignment As String
                Dim fieldWidthInChars As Single
                Dim fieldFormat As String

                Alignment = CStr(IfNull(!Alignment, "Left"))
                ' "Center" and "Right" are matched exactly. Anything else, including a null value,
                ' aligns left.
                Dim XrLabelAlignment As DevExpress.XtraPrinting.TextAlignment = IIf(Alignment = "Center", DevExpress.XtraPrinting.TextAlignment.TopCenter, IIf(Alignment = "Right", DevExpress.XtraPrinting.TextAlignment.TopRight, DevExpress.XtraPrinting.TextAlignment.TopLeft))

                ' The column width is the field's width in characters times the width of one
                ' character. For example, 750 usable width over 150 report characters gives 5 per
                ' character, so a 12-character field is 60 wide. A null width gives a zero-width
                ' label.
                fieldWidthInChars = IfNull(!WidthInChars, 0) * WidthInChars
                fieldFormat = CStr(IfNull(!Format, ""))

                'combine the format string with the field width
                Dim displayFormatString As String = ""
                ' AddEventHandler runs first in every case. A display format is used only when it
                ' returns False and the field has a format, so "#,##0.00" becomes "{0:#,##0.00}".
                ' When it returns True, or the format is empty, the label is bound with no format.
                If AddEventHandler(DetailXRLabel, fieldFormat) = False AndAlso fieldFormat.Length > 0 Then displayFormatString = "{0:" & fieldFormat & "}"

                'Field names control
                'detail values:	set the controls DataBindings property to create a data binding with the "CategoryName" column
                'from the data src. Assign the control a unique name.
                'Totals: these values come from the DataRow values.

                With DetailXRLabel
                    .Name = dataRowCurr!FieldName
                    .Font = Font
                    .WordWrap = False
                    .DataBindings.Add("Text", Report.DataSource, dataRowCurr!FieldName, displayFormatString)
                    .Size = New Size(fieldWidthInChars, LineHeight)
                    .Location = New Point(XCoordinate, 0)
                    .TextAlignment = XrLabelAlignment
                End With
                DetailBand.Controls.Add(DetailXRLabel)

                'Header.Controls
                Dim NewDetailHeaderText As String = "Header_" & !FieldName
                NewDetailHeaderLabel = New DevExpress.XtraReports.UI.XRLabel()
                With NewDetailHeaderLabel
                    .Name = NewDetailHeaderText
                    ' The heading comes from the column named by HeaderTextField when it holds
                    ' text, otherwise from the field name.
                    .Text = IIf(IfNull(dataRowCurr(HeaderTextField), "") > "", dataRowCurr(HeaderTextField), dataRowCurr("FieldName"))
                    .Font = Font
                    .WordWrap = False
                    .Size = New Size(fieldWidthInChars, LineHeight)
                    ' The heading sits two line heights above the bottom of the page header. The
                    ' header is kept tall enough to leave room for it under the file name labels.
                    .Location = New Point(XCoordinate, PageHeaderBand.Height - (LineHeight * 2))
                    .TextAlignment = XrLabelAlignment
                    .Borders = CType(DevExpress.XtraPrinting.BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
                    .BorderWidth = 1
                End With
                PageHeaderBand.Controls.Add(NewDetailHeaderLabel)

                'Add the total controls
                'Check to see if the field is a number data type.
                Dim dataColumnName As String = IfNull(!FieldName, "")
                Dim fieldColumn As New DataColumn
                fieldColumn = DataToPrint.Tables("Company").Columns(dataColumnName)
                ' Only Decimal, Int16 and Int32 columns get a total. Other numeric types such as
                ' Int64 or Double print without one.
                If fieldColumn.DataType Is GetType(System.Decimal) Or
                  fieldColumn.DataType Is GetType(System.Int16) Or
                  fieldColumn.DataType Is GetType(System.Int32) Then
                    'we will add a total
                    TotalLabel = New DevExpress.XtraReports.UI.XRLabel()
                    With TotalLabel
                        ' The total reuses the detail label's binding, format, size and X
                        ' position, so each sum lines up under its own column.
                        .DataBindings.Add(DetailXRLabel.DataBindings("Text"))
                        .Summary.Func = SummaryFunc.Sum
                        ' The sum runs over the whole report, not per page.
                        .Summary.Running = SummaryRunning.Report
                        .Summary.IgnoreNullValues = True
                        .Summary.FormatString = DetailXRLabel.DataBindings("Text").FormatString
                        .Size = DetailXRLabel.Size
                        .Font = DetailXRLabel.Font
                        .Location = New Point(DetailXRLabel.Location.X, 0)
                        .TextAlignment = DetailXRLabel.TextAlignment
                        .Borders = CType(DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
                        .BorderWidth = 1
                    End With
                    ReportFooterBand.Controls.Add(TotalLabel)
                End If

                ' Columns are laid out left to right in the order of the field-definition rows,
                ' each followed by a one-character gap. XCoordinate is a Short, so a running
                ' position past 32767 raises an overflow.
                XCoordinate += DetailXRLabel.Width + SpaceBetweenFields

            End With
        Next

        'add the totals for the company controls to the report footer controls collection
        Dim TotalsForXRLabel As DevExpress.XtraReports.UI.XRLabel
        TotalsForXRLabel = New DevExpress.XtraReports.UI.XRLabel()
        With TotalsForXRLabel
            ' The count is bound to the first column of the first table in DataToPrint.
            .DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
            .Summary.Func = SummaryFunc.Count
            .Summary.Running = SummaryRunning.Report
            ' Rows are counted even when the first column is null, so the count matches the number
            ' of printed rows.
            .Summary.IgnoreNullValues = False
            .Size = New Size(300, CInt(LineHeight))
            .Font = Font
            ' The count is formatted inside the wording itself, with a thousands separator.
            .Summary.FormatString = EF(461, "{0:Totals for #,##0 returns}", "{0:Totaux de #,##0 déclarations}")
            .Location = New Point(0, 0)
        End With
        ReportFooterBand.Controls.Add(TotalsForXRLabel)


    End Sub
#End Region

#Region " Company Filing Status"
    ''' <summary>
    ''' Builds the company filing status report with the same column layout as the XML report. It
    ''' has no column totals, only a count of companies.
    ''' </summary>
    Public Sub CreateCompanyFilingStatus()
        Dim XCoordinate As Short
        Dim Font As Font
        Dim WidthInChars As Single
        Dim FontSize As Single
        Dim NewDetailHeaderLabel As DevExpress.XtraReports.UI.XRLabel
        Dim TotalLabel As DevExpress.XtraReports.UI.XRLabel
        Dim Format As String
        Dim DetailBand As DevExpress.XtraReports.UI.DetailBand
        Dim SpaceBetweenFields As Short


        'set the data source to the chosen report data
        Report.DataSource = DataToPrint
        Report.DataMember = "Company"

        'add the PageHeaderBand with a height of 1 inch and a page break
        Dim headerBand As New PageHeaderBand()
        headerBand.Height = IIf(Layout = RatesConstants.TextLayoutTable, 100, 75)
        headerBand.PageBreak = PageBreak.BeforeBand
        Report.Bands.Add(headerBand)

        'add the the ReportFooterBand for the report totals
        Dim ReportFooterBand As New ReportFooterBand()
        ReportFooterBand.KeepTogether = True
        Report.Bands.Add(ReportFooterBand)

        AddTitleLabel(headerBand, EF(462, "Company Filing Status Report", "Rapport d'état de production des déclarations"), 0, 0, 12)
        AddDatabaseNameLabel(headerBand)
        AddPageInfo(headerBand)

        'add the the PageFooterBand with page number info
        Dim PageFooterBand As New PageFooterBand()
        AddFooterInfo(PageFooterBand)
        Report.Bands.Add(PageFooterBand)

        'determine available page width and # of characters 
        WidthInChars = CSng(UseablePageWidth / ReportWidthInChars)

        FontSize = GetFontSize()

        If ReportAborted Then Exit Sub

        'set the font used in the report body
        Font = New Font("Arial", FontSize)
        SpaceBetweenFields = Math.Floor(WidthInChars)

        'populate detail band
        'create a new DetailBand and add it to the Report
        DetailBand = New DetailBand()
        DetailBand.Height = CInt(LineHeight * 1.5)
        DetailBand.KeepTogether = True
        Report.Bands.Add(DetailBand)

        'create a line below each detail row
        Dim DetailHorizontalLine As New DevExpress.XtraReports.UI.XRLine
        With DetailHorizontalLine
            .Size = New Size(UseablePageWidth, 1)
            ' The line sits at the bottom of the first text line, inside the band's extra half
            ' line, so it draws under each row.
            .Location = New Point(0, CInt(LineHeight))
        End With
        DetailBand.Controls.Add(DetailHorizontalLine)

        'loop through the dataview and add the controls to the detail band
        Dim _dataView As DataView = New DataView()
        _dataView = ReportInfo.Tables(0).DefaultView
        ' ToTable copies the rows of the default view, so the columns follow that view's sort and
        ' filter rather than the table's raw order.
        Dim infoTable As DataTable = _dataView.ToTable()
        For Each dataRowCurr As System.Data.DataRow In infoTable.Rows
            'create controls to show the data.
            With dataRowCurr
                'detail row
                Dim DetailXRLabel As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
                Dim FieldName As String
                Dim Alignment As String
                Dim fieldWidthInChars As Single
                Dim fieldFormat As String

                Alignment = CStr(IfNull(!Alignment, "Left"))
                Dim XrLabelAlignment As DevExpress.XtraPrinting.TextAlignment = IIf(Alignment = "Center", DevExpress.XtraPrinting.TextAlignment.TopCenter, IIf(Alignment = "Right", DevExpress.XtraPrinting.TextAlignment.TopRight, DevExpress.XtraPrinting.TextAlignment.TopLeft))

                fieldWidthInChars = IfNull(!WidthInChars, 0) * WidthInChars
                fieldFormat = CStr(IfNull(!Format, ""))

                'combine the format string with the field width
                Dim displayFormatString As String = ""
                If AddEventHandler(DetailXRLabel, fieldFormat) = False AndAlso fieldFormat.Length > 0 Then displayFormatString = "{0:" & fieldFormat & "}"

                'Field names control
                'detail values:	set the controls DataBindings property to create a data binding with the "CategoryName" column
                'from the data src. Assign the control a unique name.
                'Totals: these values come from the DataRow values.

                With DetailXRLabel
                    .Name = dataRowCurr!FieldName
                    .Font = Font
                    .WordWrap = False
                    .DataBindings.Add("Text", Report.DataSource, dataRowCurr!FieldName, displayFormatString)
                    .Size = New Size(fieldWidthInChars, LineHeight)
                    .Location = New Point(XCoordinate, 0)
                    .TextAlignment = XrLabelAlignment
                End With
                DetailBand.Controls.Add(DetailXRLabel)

                'Header.Controls
                Dim NewDetailHeaderText As String = "Header_" & !FieldName
                NewDetailHeaderLabel = New DevExpress.XtraReports.UI.XRLabel()
                With NewDetailHeaderLabel
                    .Name = NewDetailHeaderText
                    'We need to determine which fields have custom dev express headings
                    .Text = IIf(IfNull(dataRowCurr(HeaderTextField), "") > "", dataRowCurr(HeaderTextField), dataRowCurr("FieldName"))
                    .Font = Font
                    .WordWrap = True
                    .Size = New Size(fieldWidthInChars, LineHeight * 2)
                    ' The two-line heading starts three line heights above the band bottom and
                    ' ends one above it. For example, with a height of 100 and a line height of 15
                    ' it spans 55 to 85.
                    .Location = New Point(XCoordinate, headerBand.Height - (LineHeight * 3))
                    ' Wrapped headings are aligned to the bottom so that one-line and two-line
                    ' headings share the same baseline over the underline.
                    .TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter

                    .Borders = CType(DevExpress.XtraPrinting.BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
                    .BorderWidth = 1
                End With
                headerBand.Controls.Add(NewDetailHeaderLabel)

                XCoordinate += DetailXRLabel.Width + SpaceBetweenFields

            End With

        Next

        'add the totals for the company controls to the report footer controls collection
        Dim TotalsForXRLabel As DevExpress.XtraReports.UI.XRLabel
        TotalsForXRLabel = New DevExpress.XtraReports.UI.XRLabel()
        With TotalsForXRLabel
            .DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
            .Summary.Func = SummaryFunc.Count
            .Summary.Running = SummaryRunning.Report
            .Summary.IgnoreNullValues = False
            .Size = New Size(300, CInt(LineHeight))

            .Font = Font
            ' Only a company count is shown in the footer.
            .Summary.FormatString = EF(463, "{0:#,##0 companies in report}", "{0:#,##0 entreprises}")
            .Location = New Point(0, 0)
        End With
        ReportFooterBand.Controls.Add(TotalsForXRLabel)


    End Sub
#End Region


End Class
