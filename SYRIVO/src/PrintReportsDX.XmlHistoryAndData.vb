#Region "References and Imports"

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Math
Imports Common
Imports DT

#End Region

Partial Public Class PrintReportsDX
    Implements IDisposable

#Region "Dim variables"

#End Region

    Public Sub CreateXMLHistoryReport()
        'Create History Report
        Report.DataSource = DataToPrint
        Report.DataMember = "XmlHistory"

        ' create pageheader band and add it to the report
        Dim band As New PageHeaderBand
        ' The table layout needs a taller header than the text layout.
        band.Height = IIf(Layout = RatesConstants.TextLayoutTable, 100, 75)
        band.PageBreak = PageBreak.BeforeBand
        Report.Bands.Add(band)

        ' add a ReportFooter band to the report
        Dim rFooterBand As New ReportFooterBand
        ' This keeps the column totals and the file count together on one page.
        rFooterBand.KeepTogether = True
        Report.Bands.Add(rFooterBand)

        ' add a report title and page number
        AddTitleLabel(band, EF(485, "Electronic Filing History Report", "Rapport de l'histoire de la transmission électronique"), 0, 0, 12)
        AddDatabaseNameLabel(band)
        AddPageInfo(band)

        ' create footer band and add it to the report
        Dim fband As New PageFooterBand
        AddFooterInfo(fband)
        Report.Bands.Add(fband)

        ' add some flds
        ' Set up label
        Dim lbl As New XRLabel()
        lbl.Name = "XmlPath"
        lbl.Size = New Size(UseablePageWidth, 20)
        lbl.Font = New Font("Arial", 9)
        lbl.WordWrap = True
        lbl.Location = New Point(0, 40)
        lbl.Text = EF(486, "Xml Output Path: ", "Dossier de partie : ") & XmlOutputDir
        band.Controls.Add(lbl)

        ' This is the width of one character position. For example, a usable width of 750 with
        ' ReportWidthInChars of 150 gives 5, so a field with WidthInChars of 12 is 60 wide.
        Dim onePosition As Single = CSng(UseablePageWidth / ReportWidthInChars)
        Dim fontsize As Single = GetFontSize()
        Dim fnt As Font
        Dim offset As Short
        Dim spacer As Short

        Dim dLabel As DevExpress.XtraReports.UI.XRLabel
        Dim xLabel As XRLabel
        Dim dRow As System.Data.DataRow

        ' add first field for report
        If ReportAborted Then Exit Sub

        fnt = New Font("Arial", fontsize)
        ' Columns are separated by one character width, rounded down to a whole number.
        spacer = Floor(onePosition)

        ' create the detail band and add it to the report
        Dim dBand As New DetailBand
        dBand.Height = CInt(LineHeight * 1.5)
        dBand.KeepTogether = True
        Report.Bands.Add(dBand)

        Dim Format As String
        Dim fmat As String
        Dim align As String
        Dim alignment As TextAlignment

        ' loop through fields, create a label object with a font and formatting
        ' set the placement of all labels
        ' also need to create textbox and assign the same formatting and placement
        ' this will aid in the summary function at the bottom

        ' let's loop through the reportInfo and set up the XtraReport and the detail band
        Dim width As Single
        For Each dRow In ReportInfo.Tables(0).Rows

            ' detail band
            dLabel = New DevExpress.XtraReports.UI.XRLabel

            ' A null alignment means Left, and any value other than Center or Right also gives
            ' TopLeft.
            align = CStr(IfNull(dRow("Alignment"), "Left"))
            alignment = IIf(align = "Center", DevExpress.XtraPrinting.TextAlignment.TopCenter, IIf(align = "Right", DevExpress.XtraPrinting.TextAlignment.TopRight, DevExpress.XtraPrinting.TextAlignment.TopLeft))

            ' A null width gives a zero-width label.
            width = IfNull(dRow("WidthInChars"), 0) * onePosition

            Format = CStr(IfNull(dRow("Format"), ""))
            fmat = ""

            ' if the field type (TTDate) has an OnFormat attribute, use the EventHandler to convert the data
            If Not AddEventHandler(dLabel, Format) Then
                ' else use the xcolumn oonFormat if assigned in the ReportInfo table
                If Format.Length > 0 Then
                    fmat = "{0:" & Format & "}"
                End If
            End If

            ' add data label to the detail band
            dLabel.Name = dRow("FieldName")
            dLabel.Font = fnt
            dLabel.WordWrap = True
            dLabel.DataBindings.Add("Text", Report.DataSource, dRow("FieldName"), fmat)
            dLabel.Size = New Size(width, LineHeight)
            dLabel.Location = New Point(offset, 0)

            dLabel.TextAlignment = alignment

            dBand.Controls.Add(dLabel)


            ' header band
            ' create a label object and add it to the header band
            ' Since the detail band will also have a label object,
            ' the header label will be named 'Header_' & fieldname
            xLabel = New DevExpress.XtraReports.UI.XRLabel
            xLabel.Name = "Header_" & dRow("FieldName")
            ' The caption falls back to FieldName when the HeaderTextField column is null or
            ' empty.
            xLabel.Text = IIf(IfNull(dRow(HeaderTextField), "") > "", dRow(HeaderTextField), dRow("FieldName"))
            xLabel.Font = fnt
            xLabel.WordWrap = True
            xLabel.Size = New Size(width, LineHeight * 3)
            ' The header caption is three lines tall and its bottom sits half a line above the
            ' band's bottom. For example, with LineHeight 20 and a band height of 100 it spans Y
            ' 30 to 90.
            xLabel.Location = New Point(offset, band.Height - LineHeight * 3.5)
            xLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
            xLabel.Borders = BorderSide.Bottom
            xLabel.BorderWidth = 1
            band.Controls.Add(xLabel)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' create column total if applicable
            ' add the summary label if field is numeric type - don't do this for status (type int) field
            Dim entryField As String
            entryField = IfNull(dRow("FieldName"), "")
            Dim dCol As New DataColumn
            ' The lookup returns Nothing when the table has no column of that name.
            dCol = DataToPrint.Tables("XMLHistory").Columns(entryField)
            If Not dCol Is Nothing Then
                ' Totals are added only for Decimal, Int16 and Int32 columns. Other numeric types
                ' such as Int64 or Double get no footer total.
                If dCol.DataType Is Type.GetType("System.Decimal") Or _
                dCol.DataType Is Type.GetType("System.Int16") Or _
                dCol.DataType Is Type.GetType("System.Int32") Then

                    Dim sLabel As New XRLabel
                    ' The total reuses the detail label's binding and format string, so it prints
                    ' in the column's own format. When AddEventHandler handled the field, that
                    ' format string is empty.
                    sLabel.DataBindings.Add(dLabel.DataBindings("Text"))

                    sLabel.Summary.Func = SummaryFunc.Sum
                    sLabel.Summary.Running = SummaryRunning.Report
                    sLabel.Summary.IgnoreNullValues = True
                    sLabel.Summary.FormatString = dLabel.DataBindings("Text").FormatString
                    sLabel.Size = dLabel.Size
                    sLabel.Font = dLabel.Font
                    sLabel.Location = New Point(dLabel.Location.X, 0)
                    sLabel.TextAlignment = dLabel.TextAlignment
                    sLabel.Borders = BorderSide.Top Or BorderSide.Bottom
                    sLabel.BorderWidth = 1
                    rFooterBand.Controls.Add(sLabel)
                End If

                ' Only columns found in the XMLHistory table move the offset, so a ReportInfo
                ' field with no matching column takes no horizontal space and the next field
                ' starts at the same X.
                offset = offset + dLabel.Width + spacer
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''

        Next

        ' create total records count field
        Dim totalsLabel As New XRLabel
        ' This counts rows through the first column of the first table. Nulls are not ignored, so
        ' every row counts. A count of 12 prints as "Totals for 12 submission files".
        totalsLabel.DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
        totalsLabel.Summary.Func = SummaryFunc.Count
        totalsLabel.Summary.Running = SummaryRunning.Report
        totalsLabel.Summary.IgnoreNullValues = False
        totalsLabel.Size = New Size(300, LineHeight)
        totalsLabel.Font = fnt
        totalsLabel.Summary.FormatString = EF(487, "{0:Totals for #,##0 submission files}", "{0:Totaux de #,##0 fichiers}")
        totalsLabel.Location = New Point(0, 0)
        rFooterBand.Controls.Add(totalsLabel)

    End Sub

    Private Function IsAdjustableField(ByVal fieldName As String) As Boolean

        ' checks if fieldname is amoung those we have adjusted in the past
        Select Case fieldName.ToUpper
            ' Matching is case-insensitive because the name is upper-cased first.
            Case "CPP", "QPP", "EI", "PPIP", "TAX", "TAXR1", "INCOME", "INCOMER1", "EIEARN", "PPIPEARN"
                Return True
            Case Else
                Return False
        End Select

    End Function

    Private Function IsAdjustedField(ByVal fieldName As String) As Boolean

        ' fieldName must not be Nothing. The last three characters are stripped, so "TaxAdj"
        ' checks "Tax", while "Adj" alone checks an empty name and returns False.
        If fieldName.ToUpper.EndsWith("ADJ") Then
            If IsAdjustableField(fieldName.Remove(fieldName.Length - 3)) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    Public Function GetCompanyData() As DataSet
        Dim ds As New DataSet
        Dim Sqlstring As String
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Normal)
        ' CompanyFilter and CompanyOrder are inserted as raw SQL text and must be valid fragments.
        ' The left join keeps companies that have no CompanySummaryTemp row.
        Sqlstring = DataAccess.FixSql("Select * From Company LEFT JOIN CompanySummaryTemp CST ON CST.CompanyNumber=Company.CompanyNumber Where " & CompanyFilter & " Order By " & CompanyOrder, "")
        DataAccessInterface.DTMain.CreateDataSet(ds, "Company", Sqlstring, Globals.ConnectionAction.None)
        Return ds

    End Function

    Public Function GetAdjReportData() As DataSet
        Dim ds As New DataSet
        Dim sql As String

        'added SortSequence and CompanyName (so it can be used in sortings)
        CompanyOrder = "SortSequence,CompanyName,Company.Company_ID"
        ' The slip filter sits inside the joined subquery, so every company that passes
        ' CompanyFilter still appears once, with null slip columns when it has no matching T4
        ' rows.
        sql = "Select T4Adj.*, Company.SortSequence, Company.Name1, Company.Name1 as CompanyName, Company.AdjEIEarn, Company.CompanyNumber From Company" &
                                " Left Join  (Select * From T4 Where " & SlipFilter & ") T4Adj" &
                                " On Company.CompanyNumber=T4Adj.CompanyNumber" &
                                " Where " & CompanyFilter &
                                " Order By " & "Company.SortSequence, Company.Name1, Company.Company_ID" & IIf(SlipOrder > "", "," & MainTable & "." & SlipOrder, "")
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Normal)
        DataAccessInterface.DTMain.CreateDataSet(ds, "CompanySlip", sql, Globals.ConnectionAction.None)

        ' set the number of records in our record pointer
        RecordsInDataSet = ds.Tables(0).Rows.Count()

        Return ds
    End Function

    Public Function GetEditListData() As DataSet

        Dim BusNum As String
        Dim ds As New DataSet
        Dim sql As String
        Dim totalsTable As String

        'added SortSequence and CompanyName (so it can be used in sortings)
        CompanyOrder = "SortSequence,CompanyName,Company.Company_ID"

        '2012 - parallel run of summaries table and company temp change
        totalsTable = ReturnType & "Sum"

        DataAccessInterface.CreateTaxslipConnectionP("")
        ' The contact name is copied from the ReturnType & "Sum" table into Company before the
        ' select below, which reads Company.ContactNameToPrint. This runs on the DTMainP
        ' connection, which is closed before the main query runs.
        DataAccessInterface.DTMainP.ExecuteSQL("Update Company" & _
                                               " Inner Join " & totalsTable & " On (" & totalsTable & ".CompanyNumber=Company.CompanyNumber)" & _
                                               " Set Company.ContactNameToPrint=" & totalsTable & ".ContactNameToPrint" & _
                                               " Where " & CompanyFilter, False)
        DataAccessInterface.DTMainP.CloseConnection()

        BusNum = ""
        ' CompanyBN comes from a different account column for each slip type. The trailing ", " is
        ' needed because the fragment is spliced into the middle of the select list.
        If MainTable = "T5" Then
            BusNum = "Company.AccountNoRZ as CompanyBN, "
        ElseIf MainTable = "T5013" Then
            BusNum = "Company.AccountNoRZ_T5013 as CompanyBN, "
        ElseIf MainTable = "T5018" Then
            BusNum = "Company.AccountNoRZ_T5018 as CompanyBN, "
        ElseIf MainTable = "R3" Then
            BusNum = "Company.IdNoQ as CompanyBN, "
        Else
            BusNum = "Company.AccountNo as CompanyBN, "
        End If

        'add secondary sorting to TFSA slips 
        If MainTable = "TFSA" Then
            SlipOrder = SlipOrder & ",TransactionDate"
        End If

        ' The inner join leaves out slips with no matching company. SlipFilter is wrapped in
        ' parentheses so an OR inside it cannot escape the CompanyFilter condition.
        sql = "Select " & MainTable & ".*, Company.SortSequence, Company.Name1, Company.Name1 as CompanyName, Company.Name2 as CompanyName2, Company.AdjEIEarn," &
            "Company.CareOf as CompanyCareOf, Company.Address1 as CompanyAddress1, Company.Address2 as CompanyAddress2," &
            "Company.City & ', ' & Company.Prov & '  ' & Company.Postal as CompanyCityProvPostal, " &
            BusNum &
            "Company.ContactNameToPrint as CompanyContactNameToPrint, " &
            "Company.Category as CompanyCategory " &
            " From " & MainTable &
            " Inner Join Company On " & MainTable & ".CompanyNumber=Company.CompanyNumber" &
            " Where " & CompanyFilter & " And (" & SlipFilter & ")" &
            " Order By " & "Company.SortSequence, Company.Name1, Company.Company_ID" & IIf(SlipOrder > "", "," & MainTable & "." & SlipOrder, "")

        DataAccessInterface.DTMain.CreateDataSet(ds, "CompanySlip", sql, Globals.ConnectionAction.None)
        ' set the number of records in our record pointer
        RecordsInDataSet = ds.Tables(0).Rows.Count()

        Return ds

    End Function

    Public Function GetXmlHistoryData() As DataSet
        Dim ds As New DataSet
        Dim sqlstring As String
        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Normal)
        ' The inner join returns only companies that have history rows, ordered by creation date,
        ' then company name, then return type.
        sqlstring = DataAccess.FixSql("Select * From Company INNER JOIN XMLHistory X ON X.CompanyNumber=Company.CompanyNumber Where " _
                                        & CompanyFilter & " And (" & SlipFilter & ") Order By DateXMLCreated,Company.Name1,ReturnType", "")
        DataAccessInterface.DTMain.CreateDataSet(ds, "XmlHistory", sqlstring, Globals.ConnectionAction.None)
        Return ds
    End Function

    Public Sub CreateReportInfo(ByVal reportName As String, Optional ByVal section As String = "Detail")
        Dim sql As String
        Dim d As DataAccess
        ' A new DataSet is created on each call so rows from an earlier report do not remain, and
        ' Tables(0) is always this section's table.
        ReportInfo = New DataSet

        d = DataAccessInterface.CreateMetadataRConnection(reportName, DataAccess.ConnectionStateType.Normal)
        DataAccessInterface.OpenMetadataRConnection(d)
        ' Single quotes are doubled so names containing apostrophes stay literal. Ordering by
        ' Sequence sets the left-to-right column order used when building the report.
        sql = DataAccess.FixSql("Select * From ReportInfo Where Report='" & Replace(reportName, "'", "''") & "' and [Section]='" & Replace(section, "'", "''") & "' Order By Sequence", "")
        Call d.CreateDataSet(ReportInfo, section, sql, Globals.ConnectionAction.None)
    End Sub

    Public Sub SetMargins(ByVal top As Single, ByVal left As Single, ByVal bottom As Single, ByVal right As Single)
        ' the numeric value is in 1/100 of an inch

        ' set margins - 100 = 1 inch
        Report.Margins.Top = CInt(top * 100)
        Report.Margins.Left = CInt(left * 100)
        Report.Margins.Bottom = CInt(bottom * 100)
        Report.Margins.Right = CInt(right * 100)

    End Sub

    Public Shared Function ValidateReportInfoViewErrorsAndStop(ByVal errorList As String) As Boolean
        Dim MsgText As String = "An error was found in the database which controls the printing of this report. If you continue, you may get an error message or the report may be missing expected data fields. Select Yes to view a list of errors and stop, or No to continue."
        Dim MsgFr As String = "Le système a détecté une erreur dans la base de données qui contrôle l'impression de ce rapport. Si vous continuez, certains champs de données pourraient ne pas apparaître dans le rapport. Faites Oui pour voir la liste d'erreurs et arrêter, ou Non pour continuer."
        ' True means the user chose to view the errors and stop. False means printing continues.
        If Confirm(EF(MsgText, MsgFr), EF("View errors in report setup?", "Voir la liste d'erreurs?")) Then
            RemoteClass.ShowMessageBox(errorList, EF("Errors In ReportInfo Table in MetaDataR.mdb", "Erreurs dans MetaDataR.mdb"))
            Return True
        Else
            Return False
        End If
    End Function

End Class
