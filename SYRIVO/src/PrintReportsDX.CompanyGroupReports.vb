' Builds two DevExpress report layouts on the shared Report object: a company group exception
' report and a company group listing. Both bind Report to DataToPrint and fill the page header and
' footer through the shared helpers. They then create one label per row of ReportInfo.Tables(0),
' each sized as its WidthInChars times the page width available per character. The exception
' report stacks its field labels down the detail band. The listing lays them across the band, adds
' column headers and, in the report footer, sums numeric columns and counts rows.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraReports.UI
Imports SYRIVO.TypeSpecs
Imports SYRIVO.TypeSpecs.FieldSpec
Imports Common

Partial Public Class PrintReportsDX
    Implements IDisposable

    ''' <summary>
    ''' Each field row of ReportInfo becomes a full-row label stacked vertically, so every record
    ''' prints as a block of lines rather than a table row.
    ''' </summary>
    Public Sub CreateCompanyGroupExceptionReport()

        Report.DataSource = Me.DataToPrint
        Report.DataMember = "UserData"

        ' Page Header
        Dim PageHeaderBand1 As New PageHeaderBand
        PageHeaderBand1.Height = 80
        PageHeaderBand1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        Report.Bands.Add(PageHeaderBand1)

        '添加抬头
        AddTitleLabel(PageHeaderBand1, EF(464, "Company Group Exception Report", "Rapport des exceptions du groupe d'entreprise"), 0, 0, 12)

        AddDatabaseNameLabel(PageHeaderBand1)

        AddPageInfo(PageHeaderBand1)

        Dim PageFooterBand1 As New PageFooterBand
        AddFooterInfo(PageFooterBand1)
        Report.Bands.Add(PageFooterBand1)

        ' Calculate preferred width needed for each field based on the number of characters that will fit within the full page width for the current orientation
        Dim MicrosoftWidthFactor As Single = UseablePageWidth / ReportWidthInChars

        Dim FontSize As Single = GetFontSize()
        Dim TextFont As New Font("Arial", FontSize)
        ' One character's width, rounded down, used as the horizontal gap between columns.
        Dim FieldWidthPoints As Short = Math.Floor(MicrosoftWidthFactor)


        ' Page Detail Band
        Dim ReportDetailBand As New DevExpress.XtraReports.UI.DetailBand
        ReportDetailBand.KeepTogether = True
        Report.Bands.Add(ReportDetailBand)

        Dim nextWidth As Single
        Dim fontLoop As System.Drawing.Font

        Dim nextX As Short
        Dim nextY As Short

        ' Field order in ReportInfo decides the vertical order of the labels.
        For Each RIRow As DataRow In ReportInfo.Tables(0).Rows

            Dim nextTextField As New DevExpress.XtraReports.UI.XRLabel

            ' A null WidthInChars gives a zero-width label. With UseablePageWidth 750 and
            ' ReportWidthInChars 150 the factor is 5, so a 20-character field is 100 units wide.
            nextWidth = IfNull(RIRow("WidthInChars"), 0) * MicrosoftWidthFactor
            nextTextField.Name = RIRow("FieldName")
            nextTextField.Font = TextFont
            nextTextField.WordWrap = True
            nextTextField.Multiline = True


            ' FieldName is used as the data member, so it must match a column reachable from
            ' DataToPrint under the UserData member.
            nextTextField.DataBindings.Add("Text", Report.DataSource, RIRow("FieldName"))
            nextTextField.Size = New Size(nextWidth, LineHeight)
            ' Every label starts at the left edge; only nextY moves it, so fields never share a
            ' line.
            nextTextField.Location = New Point(0, nextY)
            nextTextField.TextAlignment = TextAlignment.TopLeft

            ' RecordType prints bold and twice as tall, which also pushes the next field down by
            ' two line heights because nextY adds the label's own height.
            If RIRow("FieldName") = "RecordType" Then fontLoop = New Font("Arial", FontSize, FontStyle.Bold) : nextTextField.Font = fontLoop : nextTextField.Size = New Size(nextWidth, LineHeight * 2)
            ReportDetailBand.Controls.Add(nextTextField)

            nextX += nextTextField.Width + FieldWidthPoints
            ' Running offset: each label starts exactly where the previous one ended.
            nextY += nextTextField.Height
        Next

    End Sub


    ''' <summary>
    ''' Creates a report containing details of the selected company group.
    ''' </summary>
    ''' <param name="companyGroupName"></param>
    ''' <remarks></remarks>
    Public Sub CreateCompanyGroupList(ByVal companyGroupName As String)

        ' Rows come from the Company table of DataToPrint, which is also where column types are
        ' checked below.
        Report.DataSource = DataToPrint
        Report.DataMember = "Company"

        Dim PageHeaderBand1 As New PageHeaderBand
        ' 110 units fit the title, the group name at Y 45 and the column header row placed two
        ' line heights above the band's bottom edge.
        PageHeaderBand1.Height = 110
        PageHeaderBand1.PageBreak = DevExpress.XtraReports.UI.PageBreak.AfterBand
        Report.Bands.Add(PageHeaderBand1)

        'Add the Report Footer before the detail band
        'This is to make sure that the group totals band appear right after Detail band.
        Dim cReportFooter As New ReportFooterBand()
        cReportFooter.KeepTogether = True
        Report.Bands.Add(cReportFooter)

        AddTitleLabel(PageHeaderBand1, EF(465, "Company Group Listing", "Liste du groupe d'entreprise"), 0, 0, 12)

        AddDatabaseNameLabel(PageHeaderBand1)

        AddPageInfo(PageHeaderBand1)

        Dim PageFooterBand1 As New PageFooterBand
        AddFooterInfo(PageFooterBand1)
        Report.Bands.Add(PageFooterBand1)

        'Display the name of the company group.
        Dim lblGroupName As New XRLabel
        lblGroupName.Name = "CompanyGroupName"
        lblGroupName.Size = New Size(UseablePageWidth - 200, 20)
        lblGroupName.Font = New Font("Arial", 11)
        lblGroupName.WordWrap = True
        lblGroupName.Location = New Point(0, 45)
        lblGroupName.Text = EF(466, "Group Name: ", "Nom du groupe : ") + companyGroupName
        PageHeaderBand1.Controls.Add(lblGroupName)

        '  Calculate preferred width needed for each field based on the number of characters that will fit within the full page width for the current orientation.
        Dim MicrosoftWidthFactor As Single = UseablePageWidth / ReportWidthInChars

        Dim FontSize As Single = GetFontSize()

        ' Bands added so far stay on the report; returning here leaves it without any field
        ' columns.
        If ReportAborted Then Exit Sub

        Dim TextFont As New Font("Arial", FontSize)
        Dim FieldWidthPoints As Short = Math.Floor(MicrosoftWidthFactor)


        ' Report DetailBand (for rows)
        Dim ReportDetailBand As New DevExpress.XtraReports.UI.DetailBand
        ' Scaling the default height by 1.2 adds spacing between listed rows.
        ReportDetailBand.Height = ReportDetailBand.Height * 1.2
        ReportDetailBand.KeepTogether = True
        Report.Bands.Add(ReportDetailBand)

        Dim nextAlignment As String
        Dim nextFormat As String
        Dim nextWidth As Single
        Dim nextX As Short


        ' Columns run left to right. With factor 5 and widths of 20 and 10 characters, the first
        ' column sits at 0 and is 100 wide, and the second starts at 105 after the one-character
        ' gap.
        For Each RIRow As DataRow In ReportInfo.Tables(0).Rows
            Dim nextTextField As New DevExpress.XtraReports.UI.XRLabel

            nextAlignment = IfNull(RIRow("Alignment"), "Left")
            ' Only "Center" and "Right" are recognised; any other value, including a null that
            ' became "Left", aligns middle-left.
            Dim nextTextAlignment As DevExpress.XtraPrinting.TextAlignment = IIf(nextAlignment = "Center", TextAlignment.MiddleCenter, IIf(nextAlignment = "Right", TextAlignment.MiddleRight, TextAlignment.MiddleLeft))

            nextWidth = IfNull(RIRow("WidthInChars"), 0) * MicrosoftWidthFactor
            nextFormat = IfNull(RIRow("Format"), "")
            Dim DataBindingFormat As String = ""

            ' When AddEventHandler returns False, a non-empty Format becomes a composite format
            ' string, so "N2" becomes "{0:N2}"; otherwise the binding is left unformatted.
            If Not AddEventHandler(nextTextField, nextFormat) Then
                If nextFormat.Length > 0 Then DataBindingFormat = "{0:" & nextFormat & "}"
            End If
            nextTextField.Name = RIRow("FieldName")
            nextTextField.Font = TextFont
            nextTextField.WordWrap = False

            'Provide DataBind information, which provides Text value, Field Name, Display Format.
            nextTextField.DataBindings.Add("Text", Report.DataSource, RIRow("FieldName"), DataBindingFormat)
            nextTextField.Size = New Size(nextWidth, LineHeight)
            nextTextField.Location = New Point(nextX, 0)
            nextTextField.TextAlignment = nextTextAlignment
            ReportDetailBand.Controls.Add(nextTextField)


            'Display, at the upper part of the list, the headers corresponding to the fields being displayed.
            Dim nextHeaderTextField As New DevExpress.XtraReports.UI.XRLabel
            nextHeaderTextField.Name = "Header_" & RIRow("FieldName")
            ' The header uses the HeaderTextField column when it is non-empty and falls back to
            ' the raw field name.
            nextHeaderTextField.Text = IIf(IfNull(RIRow(HeaderTextField), "") > "", RIRow(HeaderTextField), RIRow("FieldName"))
            nextHeaderTextField.Font = TextFont
            nextHeaderTextField.WordWrap = False
            nextHeaderTextField.Size = New Size(nextWidth, LineHeight)
            nextHeaderTextField.Location = New Point(nextX, PageHeaderBand1.Height - LineHeight * 2)
            nextHeaderTextField.TextAlignment = nextTextAlignment
            nextHeaderTextField.Borders = CType(BorderSide.Left + BorderSide.Bottom + BorderSide.Top, DevExpress.XtraPrinting.BorderSide)
            nextHeaderTextField.BorderWidth = 1
            PageHeaderBand1.Controls.Add(nextHeaderTextField)

            Dim nextFieldName As String = IfNull(RIRow("FieldName"), "")
            Dim dataField As DataColumn = New DataColumn()
            ' The column is looked up by field name, so a FieldName missing from the Company table
            ' leaves dataField as Nothing and the type check fails.
            dataField = DataToPrint.Tables("Company").Columns(nextFieldName)

            ' Only Decimal, Int16 and Int32 columns get a footer total; other numeric types such
            ' as Int64 or Double get none.
            If dataField.DataType Is System.Type.GetType("System.Decimal") Or _
                       dataField.DataType Is System.Type.GetType("System.Int16") Or _
                       dataField.DataType Is System.Type.GetType("System.Int32") Then

                Dim nextTotalTextField As New XRLabel
                ' Reusing the detail label's binding makes the total sum the same field, and
                ' copying its format string makes the total display the same way.
                nextTotalTextField.DataBindings.Add(nextTextField.DataBindings("Text"))
                nextTotalTextField.Summary.Func = SummaryFunc.Sum
                nextTotalTextField.Summary.Running = SummaryRunning.Report
                nextTotalTextField.Summary.IgnoreNullValues = True
                nextTotalTextField.Summary.FormatString = nextTextField.DataBindings("Text").FormatString
                nextTotalTextField.Size = nextTextField.Size
                nextTotalTextField.Font = nextTextField.Font
                ' Totals line up under their columns by reusing the detail label's X position,
                ' with the same width and alignment.
                nextTotalTextField.Location = New Point(nextTextField.Location.X, 0)
                nextTotalTextField.TextAlignment = nextTextField.TextAlignment
                nextTotalTextField.Borders = CType(BorderSide.Right + BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
                nextTotalTextField.BorderWidth = 1
                cReportFooter.Controls.Add(nextTotalTextField)
            End If

            nextX += nextTextField.Width + FieldWidthPoints
        Next

        ' Add sub total "# companies in group" in report footer
        Dim TotalTextField As New XRLabel
        ' Counts rows through the first column of the first table; because nulls are not ignored,
        ' a row with a null in that column is still counted.
        TotalTextField.DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
        TotalTextField.Summary.Func = SummaryFunc.Count
        TotalTextField.Summary.Running = SummaryRunning.Report
        TotalTextField.Summary.IgnoreNullValues = False
        TotalTextField.Size = New Size(300, LineHeight)
        TotalTextField.Font = TextFont
        ' The surrounding text is embedded in the format, so a count of 1234 prints as "1,234
        ' companies in group" (or the French equivalent).
        TotalTextField.Summary.FormatString = EF(467, "{0:#,##0 companies in group}", "{0:#,##0 entreprises dans le groupe}")
        TotalTextField.Location = New Point(0, 10) 'Adjust location of string to the top.
        cReportFooter.Controls.Add(TotalTextField)

    End Sub

End Class
