' Builds two DevExpress XtraReports layouts for company data and shares the report fields of
' PrintReportsDX (Report, DataToPrint, ReportInfo, LineHeight, UseablePageWidth,
' ReportWidthInChars, ReportAborted). CreateCompanyStatistics fills its own one-table DataSet with
' per-return-type figures plus a totals row and then shows a preview. CreateCompanySummary binds
' to a Company table that must already be in DataToPrint, groups it by SortSequence and adds
' report-wide sums. Both lay out one bound detail label and one page-header caption per row of
' ReportInfo.Tables(0), stepping left to right across the page.
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports Common

Partial Public Class PrintReportsDX
    Implements IDisposable

    ''' <summary>
    ''' Builds the statistics table before any band exists, because the column layout loop further
    ''' down binds each label to Report.DataSource and needs the table in place.
    ''' </summary>
    Public Sub CreateCompanyStatistics()

        Dim ReportName As String = "CompanyStatistics"
        CreateReportInfo(ReportName, "Detail")
        Dim HeaderRowText As String
        Dim Header As New PrintReportsDX
        ' Builds a one-table DataSet whose column names must match the FieldName values in the
        ' ReportInfo layout rows, since each detail label binds by that name.
        SetMargins(1, 1.5, 1, 1.5)
        MainTable = "MyTable"

        DataToPrint = New DataSet
        DataToPrint.Tables.Add("MyTable")
        Dim dtblHeaderData As DataTable = DataToPrint.Tables(0)
        dtblHeaderData.Columns.Add("ReturnType", Type.GetType("System.String"))
        dtblHeaderData.Columns.Add("Returns", Type.GetType("System.Int32"))
        dtblHeaderData.Columns.Add("TotalSlips", Type.GetType("System.Int32"))
        dtblHeaderData.Columns.Add("AverageSlips", Type.GetType("System.Decimal"))

        ' A single four-slot array is refilled for each row; each Rows.Add call builds a new
        ' DataRow from the values, so reusing the array does not change rows already added.
        Dim NewRow(3) As Object
        Dim CRLF As String
        Dim ReturnType As String
        Dim ReturnCount As Long
        Dim TotalActive As Long
        CRLF = ""
        ' Joins the per-type slip columns into one criteria string. For types A and B the loop
        ' gives "+ASlips+BSlips", the Substring drops the leading "+", and the result is
        ' "ASlips+BSlips>0". With no return types, Substring(1) on an empty string throws.
        For Each ReturnType In ReturnTypes
            CRLF &= "+" & ReturnType & "Slips"
        Next
        CRLF = CRLF.Substring(1)
        CRLF &= ">0"

        ' Counts companies whose combined slips across all types are above zero. A null result
        ' becomes 0.
        Dim CompanyCount As Long = IfNull(DT.DataAccessInterface.DCount("*", "Company", CRLF, "MAINP"), 0)
        Dim SlipCount As Long
        Dim AverageSlips As Decimal
        Dim TotalSlips As Long
        Dim TotalAverage As Decimal
        Dim TotalReturns As Long
        Dim TotalTotalSlips As Long
        Dim ReturnSummaryKey As String
        Dim ReturnTypeCount As Long
        Dim ReturnTypeSlipCount As Long
        Dim ReturnTypeAverageSlips As Decimal

        ' For each return type, counts the companies that have slips of that type and sums those
        ' slips over every Company record ("True" criteria).
        For Each ReturnType In ReturnTypes
            ReturnTypeCount = DT.DataAccessInterface.DCount("*", "Company", ReturnType & "Slips > 0", "MAINP")
            ReturnTypeSlipCount = DT.DataAccessInterface.DSum(ReturnType & "Slips", "Company", "True", "MAINP")
            ' Worked example: 10 slips over 4 companies gives DivZ(10, 4) = 2.5, which RoundCur
            ' then rounds.
            ReturnTypeAverageSlips = RoundCur(DivZ(ReturnTypeSlipCount, ReturnTypeCount))

            ' Types with no companies add no row and do not feed the totals.
            If ReturnTypeCount > 0 Then
                NewRow(0) = ReturnType
                NewRow(1) = ReturnTypeCount
                NewRow(2) = ReturnTypeSlipCount
                NewRow(3) = ReturnTypeAverageSlips
                dtblHeaderData.Rows.Add(NewRow)
                ' The running totals follow the column positions rather than their variable names.
                ' TotalTotalSlips accumulates company counts for the Returns column, and
                ' TotalReturns accumulates slip sums for the TotalSlips column. A company with
                ' slips in two types is counted once for each type.
                TotalTotalSlips = TotalTotalSlips + ReturnTypeCount
                TotalReturns = TotalReturns + ReturnTypeSlipCount
            End If
        Next

        ' The totals average is total slips over the summed company counts. For example, 10 slips
        ' / 4 companies plus 6 / 2 gives 16 / 6, about 2.67, before rounding.
        TotalAverage = RoundCur(DivZ(TotalReturns, TotalTotalSlips))
        NewRow(0) = EF(468&, "TOTALS:", "TOTAUX :")
        NewRow(1) = TotalTotalSlips
        NewRow(2) = TotalReturns
        NewRow(3) = TotalAverage
        dtblHeaderData.Rows.Add(NewRow)

        ' Points the report at MyTable so the detail band repeats once per row, totals row
        ' included.
        Report.DataSource = DataToPrint
        Report.DataMember = "MyTable"

        Dim PHeaderBand As New DevExpress.XtraReports.UI.PageHeaderBand
        PHeaderBand.Height = 120
        ' The header is 120 units tall. The column captions sit near its bottom, and the
        ' active-company line sits at y=40, below the title.
        PHeaderBand.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        Report.Bands.Add(PHeaderBand)

        Dim ReportSummary As New DevExpress.XtraReports.UI.ReportFooterBand
        ReportSummary.KeepTogether = True
        Report.Bands.Add(ReportSummary)

        AddTitleLabel(PHeaderBand, EF(469&, "Company Statistics", "Statistiques sur l'entreprise"), 0, 0, 12)
        AddDatabaseNameLabel(PHeaderBand)
        AddPageInfo(PHeaderBand)

        Dim CompanyLabel As New DevExpress.XtraReports.UI.XRLabel
        CompanyLabel.Name = "ActiveCompanies"
        CompanyLabel.Text = EF(470&, "Active Companies in Database: ", "Entreprises actives dans la base de données : ") & CompanyCount.ToString
        CompanyLabel.Font = New Font("Arial", 9)
        CompanyLabel.Size = New System.Drawing.Size(UseablePageWidth, 20)
        CompanyLabel.Location = New Point(0, 40)
        PHeaderBand.Controls.Add(CompanyLabel)

        Dim PageFooter As New DevExpress.XtraReports.UI.PageFooterBand
        AddFooterInfo(PageFooter)
        Report.Bands.Add(PageFooter)

        Dim LabelWidth As Single
        Dim FontSize As Single

        ' Width of one character column. For example, a usable width of 750 with
        ' ReportWidthInChars 100 gives 7.5, which makes ColumnSpacing 7.
        LabelWidth = CSng(UseablePageWidth / ReportWidthInChars)

        FontSize = GetFontSize()

        ' The check comes after GetFontSize, so no columns are built and no preview is shown once
        ' ReportAborted is set.
        If ReportAborted Then Exit Sub

        Dim NewFont As New Font("Arial", FontSize)

        Dim ColumnSpacing As Short
        ColumnSpacing = CShort(Math.Floor(LabelWidth))

        Dim DetailBand As New DevExpress.XtraReports.UI.DetailBand
        ' Detail rows get half a line of extra height to space out the few statistic rows.
        DetailBand.Height = LineHeight * 1.5
        DetailBand.KeepTogether = True
        Report.Bands.Add(DetailBand)

        Dim dvwHeaderData As New DataView
        ' ReportInfo.Tables(0) holds one layout row per report column. ToTable gives a copy in the
        ' view's order.
        dvwHeaderData = ReportInfo.Tables(0).DefaultView
        Dim dtblHeader As DataTable
        dtblHeader = dvwHeaderData.ToTable

        Dim LocationX As Short
        For Each dcHeaderRow As DataRow In dtblHeader.Rows
            ' Each row in the data table corresponds to a column in the report.
            Dim Field As New DevExpress.XtraReports.UI.XRLabel
            Dim FieldName As String

            ' Only "Center" and "Right" change the alignment; null or any other value falls back
            ' to TopLeft.
            Dim Alignment As String = CStr(IfNull(dcHeaderRow("Alignment"), "Left"))
            Dim TextAlignment As Integer = _
                    IIf(Alignment = "Center", DevExpress.XtraPrinting.TextAlignment.TopCenter, _
                    IIf(Alignment = "Right", DevExpress.XtraPrinting.TextAlignment.TopRight, DevExpress.XtraPrinting.TextAlignment.TopLeft))
            ' A null WidthInChars gives a zero-width label. For example, 12 characters at 7.5
            ' gives 90.
            Dim ColumnWidth = CSng(IfNull(dcHeaderRow("WidthInChars"), 0) * LabelWidth)

            Dim DataFormat As String = CStr(IfNull(dcHeaderRow("Format"), ""))
            Dim DataDisplayFormat As String = ""
            If Not AddEventHandler(Field, DataFormat) Then  ' if event handler was added must set text in handler
                If DataFormat.Length > 0 Then
                    DataDisplayFormat = "{0:" & DataFormat & "}"
                End If
            End If

            Field.Name = CStr(dcHeaderRow("FieldName"))
            Field.Font = NewFont
            Field.WordWrap = False

            ' Binds by FieldName with a composite format such as "{0:#,##0}" built from a Format
            ' of "#,##0", or with no format when a handler took over.
            Field.DataBindings.Add("Text", Report.DataSource, CStr(dcHeaderRow("FieldName")), DataDisplayFormat)

            Field.Size = New Size(CInt(ColumnWidth), CInt(LineHeight))
            Field.Location = New Point(LocationX, 0)
            Field.TextAlignment = TextAlignment
            ' Every statistics detail label, not only those on the totals row, gets the
            ' BeforePrint handler.
            AddHandler Field.BeforePrint, New PrintEventHandler(AddressOf Me.BeforePrintCompanyStatsTotalLineEventHandler)
            DetailBand.Controls.Add(Field)

            Dim Header1 As New DevExpress.XtraReports.UI.XRLabel
            Header1.Name = "Header_" & dcHeaderRow("FieldName")

            ' Uses the language-specific caption column named by HeaderTextField when it is
            ' non-empty, otherwise the raw field name.
            Header1.Text = CType(IIf(IfNull(dcHeaderRow(HeaderTextField), "") > "", dcHeaderRow(HeaderTextField), dcHeaderRow("FieldName")), String)
            Header1.Font = NewFont
            Header1.WordWrap = True
            Header1.Size = New Size(CInt(ColumnWidth), CInt(LineHeight * 2))
            ' A two-line caption placed three lines above the header's bottom edge ends one line
            ' above it, leaving a gap before the detail rows.
            Header1.Location = New Point(LocationX, PHeaderBand.Height - LineHeight * 3)
            Header1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
            Header1.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
            Header1.BorderWidth = 1

            PHeaderBand.Controls.Add(Header1)

            ' Columns are packed left to right: each column's width plus one character of spacing.
            LocationX = LocationX + Field.Width + ColumnSpacing
        Next

        ' Only this report opens the preview itself, and only when no abort was flagged during
        ' layout.
        If Not ReportAborted Then Report.ShowPreview()

    End Sub
    ''' <summary>
    ''' Preconditions: ReportInfo and DataToPrint must already be set, and DataToPrint must contain
    ''' a "Company" table holding every FieldName listed in ReportInfo.Tables(0). The method builds
    ''' the layout but does not show a preview.
    ''' </summary>
    Public Sub CreateCompanySummary()

        Dim LabelWidth As Single

        LabelWidth = CSng(UseablePageWidth / ReportWidthInChars)

        Dim FontSize As Single = GetFontSize()

        Dim fld As DevExpress.XtraReports.UI.XRLabel
        Dim grp As DevExpress.XtraReports.UI.GroupField
        Dim ghb As DevExpress.XtraReports.UI.GroupHeaderBand

        ' Exits before any band is added if the report was aborted.
        If ReportAborted Then Exit Sub

        Dim NewFont As New Font("Arial", FontSize)

        Report.DataSource = DataToPrint
        Report.DataMember = "Company"

        Dim PHeaderBand As New DevExpress.XtraReports.UI.PageHeaderBand()
        PHeaderBand.Height = 100
        PHeaderBand.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        Report.Bands.Add(PHeaderBand)

        Dim ReportSummary As New DevExpress.XtraReports.UI.ReportFooterBand()
        ReportSummary.Height = LineHeight * 2
        ReportSummary.KeepTogether = True
        Report.Bands.Add(ReportSummary)

        ' add data group.
        ghb = New DevExpress.XtraReports.UI.GroupHeaderBand
        ' Groups detail rows by SortSequence. The group header holds only an empty label, so it
        ' adds one blank line before each group.
        grp = New DevExpress.XtraReports.UI.GroupField
        grp.FieldName = "SortSequence"
        ghb.GroupFields.Add(grp)
        ghb.Height = LineHeight
        fld = New DevExpress.XtraReports.UI.XRLabel()
        ghb.Controls.Add(fld)

        Report.Bands.Add(ghb)

        AddTitleLabel(PHeaderBand, EF(471&, "Company Summary Report", "Rapport sommaire sur l'entreprise"), 0, 0, 12)
        AddDatabaseNameLabel(PHeaderBand)
        AddPageInfo(PHeaderBand)

        Dim PageFooter As New DevExpress.XtraReports.UI.PageFooterBand()
        AddFooterInfo(PageFooter)
        Report.Bands.Add(PageFooter)

        Dim ColumnSpacing As Short
        ColumnSpacing = CShort(Math.Floor(LabelWidth))

        Dim DetailBand As New DevExpress.XtraReports.UI.DetailBand()
        DetailBand.Height = LineHeight
        DetailBand.KeepTogether = True
        Report.Bands.Add(DetailBand)

        Dim dvwHeaderData As New DataView
        dvwHeaderData = ReportInfo.Tables(0).DefaultView

        Dim dtblHeader As DataTable

        dtblHeader = dvwHeaderData.ToTable

        Dim LocationX As Short
        For Each dcHeaderRow As DataRow In dtblHeader.Rows
            ' Each row in the data table corresponds to a column in the report.
            Dim Field As New DevExpress.XtraReports.UI.XRLabel
            Dim FieldName As String

            Dim Alignment As String = CStr(IfNull(dcHeaderRow("Alignment"), "Left"))
            Dim TextAlignment As Integer = _
                    IIf(Alignment = "Center", DevExpress.XtraPrinting.TextAlignment.TopCenter, _
                    IIf(Alignment = "Right", DevExpress.XtraPrinting.TextAlignment.TopRight, DevExpress.XtraPrinting.TextAlignment.TopLeft))
            Dim ColumnWidth = CSng(IfNull(dcHeaderRow("WidthInChars"), 0) * LabelWidth)
            Dim DataFormat As String = CStr(IfNull(dcHeaderRow("Format"), ""))
            Dim DataDisplayFormat As String = ""


            ' Name-formatted columns keep their special format only when addresses are printed;
            ' otherwise the column binds with an empty format.
            If DataFormat = "NAME" Then
                If Not PrintAddresses Then DataFormat = ""
            End If

            If Not AddEventHandler(Field, DataFormat) Then  ' if event handler was added must set text in handler
                If DataFormat.Length > 0 Then
                    DataDisplayFormat = "{0:" & DataFormat & "}"
                End If
            End If

            Field.Name = CStr(dcHeaderRow("FieldName"))
            Field.Font = NewFont
            Field.WordWrap = True
            Field.DataBindings.Add("Text", Report.DataSource, CStr(dcHeaderRow("FieldName")), DataDisplayFormat)

            Field.Size = New Size(CInt(ColumnWidth), CInt(LineHeight))
            Field.Location = New Point(LocationX, 0)
            Field.TextAlignment = TextAlignment
            Field.CanGrow = True    ' Allow label to grow to accommodate  value.
            Field.CanShrink = True  ' Allow label to shrink to fit  value.


            ' Matching is on the upper-cased name, so the layout's casing does not matter. Only
            ' columns outside these two lists get the handler that hides repeated company values.
            Select Case Field.Name.ToUpper
                Case "NAME1", "ACCOUNTNO"                  ' These are always displayed on a new report page.
                Case "CATEGORY", "IDNOQ", "NEQ"            'These are always displayed at the start of a group for summarization
                Case Else

                    AddHandler Field.BeforePrint, New PrintEventHandler(AddressOf BeforePrintHideRepeatedCompanyInfo)

            End Select

            DetailBand.Controls.Add(Field)

            ' Add the label for the column to the report header.
            Dim Header1 As New DevExpress.XtraReports.UI.XRLabel
            Header1.Name = "Header_" & dcHeaderRow("FieldName")

            Header1.Text = CType(IIf(IfNull(dcHeaderRow(HeaderTextField), "") > "", dcHeaderRow(HeaderTextField), dcHeaderRow("FieldName")), String)

            Header1.Font = NewFont
            Header1.Size = New Size(CInt(ColumnWidth), CInt(LineHeight * 4))
            Header1.Location = New Point(LocationX, PHeaderBand.Height - LineHeight * 4.5)
            Header1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
            Header1.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
            Header1.BorderWidth = 1
            Header1.WordWrap = True
            PHeaderBand.Controls.Add(Header1)

            Dim FieldFound As String = IfNull(dcHeaderRow("FieldName"), "")
            Dim DCol As New DataColumn
            ' If the layout names a field that is missing from the Company table, Columns()
            ' returns Nothing and the DataType check below throws.
            DCol = DataToPrint.Tables("Company").Columns(FieldFound)


            ' Only Decimal, Int16 and Int32 columns get a footer total; Int64, Double and text
            ' columns get none.
            If DCol.DataType Is Type.GetType("System.Decimal") Or _
                DCol.DataType Is Type.GetType("System.Int16") Or _
                DCol.DataType Is Type.GetType("System.Int32") Then

                Dim fld1 As New DevExpress.XtraReports.UI.XRLabel

                ' The total reuses the detail label's binding and format string and is summed over
                ' the whole report, skipping nulls. It sits one line down in the footer, aligned
                ' under its column.
                fld1.DataBindings.Add(Field.DataBindings("Text"))
                fld1.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Sum
                fld1.Summary.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
                fld1.Summary.IgnoreNullValues = True
                fld1.Summary.FormatString = Field.DataBindings("Text").FormatString
                fld1.Size = Field.Size
                fld1.Font = Field.Font
                fld1.Location = New System.Drawing.Point(Field.Location.X, LineHeight)
                fld1.TextAlignment = Field.TextAlignment
                fld1.Borders = DevExpress.XtraPrinting.BorderSide.Top Or _
                    DevExpress.XtraPrinting.BorderSide.Bottom
                fld1.BorderWidth = 1

                ReportSummary.Controls.Add(fld1)
            End If

            LocationX = LocationX + Field.Width + ColumnSpacing
        Next

        Dim ReportFooterLabel As New DevExpress.XtraReports.UI.XRLabel()
        ' Binds to the first column of the first table so the footer has a record-based summary.
        ReportFooterLabel.DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
        ReportFooterLabel.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Count
        ReportFooterLabel.Summary.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        ReportFooterLabel.Summary.IgnoreNullValues = False
        ' This second assignment replaces Count, so the final value is the running record number
        ' at report level, which equals the number of detail rows printed.
        ReportFooterLabel.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.RecordNumber
        ReportFooterLabel.Size = New Size(300, CInt(LineHeight))
        ReportFooterLabel.Font = NewFont

        ' The count is formatted inside the text. For example, 1234 records prints as "Totals for
        ' 1,234 companies" on the English side.
        ReportFooterLabel.Summary.FormatString = EF(472&, "{0:Totals for #,##0 companies}", "{0:Totaux de #,##0 entreprises}")
        ReportFooterLabel.Location = New Point(0, CInt(LineHeight))
        ReportSummary.Controls.Add(ReportFooterLabel)

    End Sub


End Class
