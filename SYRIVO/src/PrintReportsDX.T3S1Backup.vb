' Builds and previews a one-line-per-row listing of the current company's T3S1 rows.
' CreateReportInfo loads the column layout into ReportInfo first. The table is then filtered in
' memory, and each layout row adds a bound detail label plus a matching heading along the bottom
' of the page header.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports Common

Partial Public Class PrintReportsDX

    ''' <summary>
    ''' Previews the backup list of the current company's T3 Schedule 1 rows, one line a row, with
    ''' the columns that ReportInfo names for "T3S1BackupSchedule" (as CreateCompanyGroupList
    ''' lays them out).
    ''' </summary>
    Public Sub CreateT3S1BackupSchedule()
        CreateReportInfo("T3S1BackupSchedule", "Detail")
        MainTable = "T3S1"
        DataToPrint = New DataSet
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Normal)
        DataAccessInterface.DTMain.CreateDataSet(DataToPrint, "T3S1", "Select * From T3S1", Globals.ConnectionAction.None)
        ' Select() returns a separate array, so rows can be deleted while looping. A null
        ' CompanyNumber is compared as empty text.
        For Each row As DataRow In DataToPrint.Tables(0).Select()
            If CStr(IfNull(row("CompanyNumber"), "")) <> Globals.CurrentCompanyNumber Then row.Delete()
        Next
        ' AcceptChanges drops the deleted rows, so the report sees only the current company's
        ' rows.
        DataToPrint.AcceptChanges()
        Report.DataSource = DataToPrint
        Report.DataMember = "T3S1"

        Dim header As New PageHeaderBand
        header.Height = 90
        Report.Bands.Add(header)
        AddTitleLabel(header, EF("T3 Schedule 1 Backup", "Annexe 1 de la T3 - copie de sauvegarde"), 0, 0, 12)
        AddDatabaseNameLabel(header)
        AddPageInfo(header)
        Dim footer As New PageFooterBand
        AddFooterInfo(footer)
        Report.Bands.Add(footer)

        Dim detail As New DetailBand
        detail.Height = LineHeight
        Report.Bands.Add(detail)
        ' This is the width of one character position. For example, 750 wide at 150 chars gives 5.
        Dim widthFactor As Single = UseablePageWidth / ReportWidthInChars
        Dim textFont As New Font("Arial", GetFontSize())
        Dim x As Single = 0
        For Each row As DataRow In ReportInfo.Tables(0).Rows
            Dim width As Single = IfNull(row("WidthInChars"), 0) * widthFactor
            Dim format As String = IfNull(row("Format"), "")
            Dim field As New XRLabel
            field.Name = row("FieldName")
            field.Font = textFont
            field.DataBindings.Add("Text", Report.DataSource, row("FieldName"), IIf(format > "", "{0:" & format & "}", ""))
            field.Size = New Size(width, LineHeight)
            field.Location = New Point(x, 0)
            detail.Controls.Add(field)
            Dim heading As New XRLabel
            heading.Text = IIf(IfNull(row(HeaderTextField), "") > "", row(HeaderTextField), row("FieldName"))
            heading.Font = textFont
            heading.Size = New Size(width, LineHeight)
            ' The heading sits on the header's last line. For example, LineHeight 20 gives Y 70 in
            ' the 90-high band.
            heading.Location = New Point(x, header.Height - LineHeight)
            heading.Borders = BorderSide.Bottom
            header.Controls.Add(heading)
            ' A 12-char column at 5 per char is 60 wide, so the next column starts 65 further
            ' right.
            x += width + Math.Floor(widthFactor)
        Next
        If Not ReportAborted Then Report.ShowPreview()
    End Sub

End Class
