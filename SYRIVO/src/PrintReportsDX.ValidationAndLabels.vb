' Checks a report's ReportInfo metadata rows against the field definitions of the tables they
' name, and builds the DevExpress labels and page-info controls a report is laid out from. The
' validator is shared and stands alone: it opens the metadata connection, reads the report's rows
' in Sequence order, collects the distinct tables, then checks every row of each table against
' that table's loaded field list and returns all problems as one text. Each label builder creates
' a control, sizes it from GetLineHeight or fixed numbers, places it and adds it to the band's
' Controls, and most return it so the caller can adjust it. The Adj_ builders first clamp x and
' width through Adj_CalcWidthAndX, and Adj_AddDataLabel asks AddEventHandler whether a custom
' BeforePrint formatter applies before falling back to a plain format string. Dispose releases the
' four detail and heading fonts.
Imports Common
Imports Common.CommonSpace
Imports Common.Controls
Imports DevExpress.XtraPrinting
Imports System.Data.OleDb
Imports System.Collections.Generic

Partial Public Class PrintReportsDX
    Implements IDisposable

    '** Each query returns a row

#Region " Validation & Error Handling "

    'Validate the fields in the datasets
    Public Shared Function ValidateReportInfoGetErrorList(ByVal reportName As String) As String
        ' Each problem is appended as its own newline-terminated line, so an empty return means no
        ' errors were found.
        Dim errMsg As String = ""
        Dim da As DT.DataAccess
        Dim ds As New DataSet

        ' The connection is created with ConnectionStateType.None and opened explicitly, and it
        ' must be open before CreateDataSet reads from it.
        da = DT.DataAccessInterface.CreateMetadataRConnection(reportName, DT.DataAccess.ConnectionStateType.None)
        DT.DataAccessInterface.OpenMetadataRConnection(da)

        ' Single quotes are doubled so that a report name containing an apostrophe stays inside
        ' the SQL literal, and ordering by Sequence makes the errors come out in layout order.
        Dim sql As String = DT.DataAccess.FixSql("Select * From ReportInfo Where Report='" & Replace(reportName, "'", "''") & "' Order By Sequence", "")
        da.CreateDataSet(ds, "AnyTableName", sql, Globals.ConnectionAction.None)

        '** Get the list of tables used in this report
        Dim tableList As New ArrayList
        ' Builds a distinct list of trimmed, upper-cased table names, and a null TableName becomes
        ' an empty entry.
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim tn As String = IfNull(dr("TableName"), "").ToString.Trim.ToUpper
            If Not tableList.Contains(tn) Then tableList.Add(tn)
        Next
        ' When the report has no rows, one message is returned at once, and that message has no
        ' trailing newline.
        If tableList.Count = 0 Then
            errMsg &= "No records found in ReportInfo table of MetadataR.mdb for the report [" & reportName & "]"
            Return errMsg
        End If

        ' Each table's definitions are loaded once, then every row is rescanned and only rows
        ' naming that table are checked.
        For Each table As String In tableList
            Dim fieldList As New ArrayList, typeList As New ArrayList, groupList As New ArrayList, typeTextList As New ArrayList
            DT.Tables.LoadTable(table, fieldList, typeList, groupList, typeTextList)

            For Each dr As DataRow In ds.Tables(0).Rows
                ' The row's name is trimmed and upper-cased the same way as the list key so the
                ' two compare equal.
                If dr("TableName").ToString.Trim.ToUpper = table Then
                    If dr("Section").ToString = "FormInfo" Then   'check formInfo part
                        ' Spaces are stripped, the text is upper-cased and empty pieces are
                        ' dropped, e.g. "Name, SIN," gives {"NAME","SIN"}; the OrderByText column
                        ' is chosen by EF and only its element count is compared.
                        Dim ordList() As String = IfNull(dr("OrderBy"), "").ToString.ToUpper.Replace(" ", "").Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                        Dim ordtextList() As String = IfNull(dr(EF("OrderByText", "OrderByText_F")), "").ToString.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                        ' A count mismatch is reported, but checking of the individual OrderBy
                        ' fields still continues.
                        If ordList.Length <> ordtextList.Length Then
                            errMsg &= "OrderBy and OrderByText fields in FormInfo record in " & reportName & " do not contain the same number of elements." & vbNewLine
                        End If

                        For Each field As String In ordList
                            Dim fieldFound As Boolean = False
                            For Each fld As FieldDefinition In fieldList
                                ' The comparison is case-insensitive because both sides are
                                ' upper-case.
                                If fld.FieldName.ToUpper = field Then '>> 2012.1.37
                                    fieldFound = True
                                    Exit For
                                End If
                            Next
                            ' Make attempt to allow for a concat field in OrderBy... Close, but stupid for a developer NOT to include the field!
                            fieldFound = fieldFound OrElse (field.Contains("+")) '> 2012.1.37
                            If Not fieldFound Then
                                errMsg &= "Invalid field in OrderBy of FormInfo in " & reportName & ": " & field & vbNewLine
                            End If
                        Next
                    Else    'check other sections
                        ' For non-FormInfo sections a Format that begins with a double quote
                        ' counts as a literal, which allows a blank FieldName further down.
                        Dim field As String = IfNull(dr("FieldName"), "").ToString.ToUpper
                        Dim hasLiteral As Boolean = IfNull(dr("Format"), "").ToString.StartsWith("""")
                        Dim fieldFound As Boolean = False
                        For Each fld As FieldDefinition In fieldList
                            If fld.FieldName.ToUpper = field Then
                                fieldFound = True
                                Exit For
                            End If
                        Next
                        ' Unknown names are tolerated in these cases: a blank name in R15Edit, a
                        ' blank name with a literal format, a blank name or one starting with
                        ' "!GB" in T5013Edit or CompanySummary, and any name ending in _ORIG. The
                        ' report-name tests are case-sensitive.
                        If Not fieldFound Then
                            ' Ignore missing R15Edit field ' > 2012.1.46
                            'Ignore blank fieldname at times when format contains literal string '>2012.1.96
                            'Ignore blank fieldname at times at summary info
                            If reportName = "R15Edit" And field = "" Then
                            ElseIf field = "" And hasLiteral Then
                            ElseIf (reportName = "T5013Edit" Or reportName = "CompanySummary") And (field = "" Or field.StartsWith("!GB")) Then
                            ElseIf field.EndsWith("_ORIG") Then
                            Else
                                errMsg &= "Invalid FieldName in report " & reportName & ": " & field & vbNewLine
                            End If
                        End If
                    End If
                End If
            Next
        Next
        Return errMsg

    End Function

#End Region

#Region " Dispose "

    ''' <summary>
    ''' The four fonts are disposed whether or not disposing is True.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
        End If
        DetailFont.Dispose()
        DetailFont8.Dispose()
        DetailFontBold.Dispose()
        HeadingFont.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Finalization is suppressed because the explicit dispose has already released the fonts.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region " Field & Label/Control Building functions "

    ''' <summary>
    ''' Creates a group-running Sum label that reuses the detail label's Text binding and format
    ''' string, ignores nulls, and copies its width, height, font, alignment and x. It sits at y=0
    ''' of the given band with 1-unit top and bottom borders.
    ''' </summary>
    Private Shared Function AddSummaryLabel(ByRef band As DevExpress.XtraReports.UI.Band, ByVal detailLabel As DevExpress.XtraReports.UI.XRLabel) As DevExpress.XtraReports.UI.XRLabel
        '** Create a summary label & copy values from the detail field '>2012.1.130
        Dim summaryLabel As New DevExpress.XtraReports.UI.XRLabel
        summaryLabel.DataBindings.Add(detailLabel.DataBindings("Text"))
        summaryLabel.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Sum
        summaryLabel.Summary.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        summaryLabel.Summary.IgnoreNullValues = True
        summaryLabel.Summary.FormatString = detailLabel.DataBindings("Text").FormatString
        summaryLabel.Size = New System.Drawing.Size(detailLabel.Size.Width, detailLabel.Size.Height)
        summaryLabel.Font = detailLabel.Font
        summaryLabel.Location = New System.Drawing.Point(detailLabel.Location.X, 0)
        summaryLabel.TextAlignment = detailLabel.TextAlignment
        summaryLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom
        summaryLabel.BorderWidth = 1
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(summaryLabel)
        Return summaryLabel
    End Function


    ''' <summary>
    ''' Returns True when a BeforePrint formatter was attached and False otherwise, which tells the
    ''' caller to treat format as an ordinary format string. The named codes must match exactly and
    ''' are checked before the date test. Any format containing "YY" in any case, e.g. "dd/MM/yyyy",
    ''' is stored in Tag for the date handler. An empty format returns False.
    ''' </summary>
    Private Function AddEventHandler(ByRef label As DevExpress.XtraReports.UI.XRLabel, ByVal format As String) As Boolean
        Dim IsOK As Boolean = True
        If format = "SIN" Then
            AddHandler label.BeforePrint, AddressOf BeforePrintFormatSINEventHandler
        ElseIf format = "BN" Then
            AddHandler label.BeforePrint, AddressOf BeforePrintFormatBNEventHandler
        ElseIf format = "SINBNTRUST" Then
            AddHandler label.BeforePrint, AddressOf BeforePrintFormatSinBNTrustEventHandler
        ElseIf format = "YN" Then
            AddHandler label.BeforePrint, AddressOf BeforePrintFormatYesNoEventHandler
        ElseIf format = "NAME" Then
            AddHandler label.BeforePrint, AddressOf BeforePrintFormatNameAddressEventHandler
        ElseIf format = "NAME2" Then
            AddHandler label.BeforePrint, AddressOf BeforePrintFormatNameOnlyEventHandler
        ElseIf format.ToUpper.Contains("YY") Then 'Format is a date format lib
            label.Tag = format
            AddHandler label.BeforePrint, AddressOf BeforePrintFormatDateEventHandler
        Else
            IsOK = False
        End If
        Return IsOK
    End Function

    Private Function AddCompanyAddressLabel(ByRef band As DevExpress.XtraReports.UI.Band, ByVal fieldName As String, Optional ByVal x As Short = 0, Optional ByVal y As Short = 0, Optional ByVal fontSize As Single = 8) As DevExpress.XtraReports.UI.XRLabel
        Dim addressLabel As New DevExpress.XtraReports.UI.XRLabel
        addressLabel.Name = fieldName
        ' The width runs from x to the right edge of the usable page, and the height is the line
        ' height rounded up.
        addressLabel.Size = New System.Drawing.Size(UseablePageWidth - x, Math.Ceiling(GetLineHeight(fontSize, "Arial")))
        addressLabel.Font = New System.Drawing.Font("Arial", fontSize)
        addressLabel.Location = New System.Drawing.Point(x, y)
        addressLabel.DataBindings.Add("Text", Report.DataSource, fieldName)
        ' Shrinking is disabled when Layout equals TextLayoutMemo and enabled otherwise.
        addressLabel.CanShrink = IIf(Layout = TextLayoutMemo, False, True)
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(addressLabel)
        Return addressLabel
    End Function

    Private Function AddCompanyNameLabel(ByRef band As DevExpress.XtraReports.UI.Band, ByVal dataMember As String, Optional ByVal x As Short = 0, Optional ByVal y As Short = 20, Optional ByVal fontSize As Single = 12) As DevExpress.XtraReports.UI.XRLabel
        Dim nameLabel As New DevExpress.XtraReports.UI.XRLabel
        nameLabel.Name = "CompanyName"
        ' The line height is not rounded up here, so the Single is converted to the integer height
        ' implicitly.
        nameLabel.Size = New System.Drawing.Size(UseablePageWidth, GetLineHeight(fontSize, "Arial"))
        nameLabel.Font = New System.Drawing.Font("Arial", fontSize, FontStyle.Bold)
        nameLabel.Location = New System.Drawing.Point(x, y)
        nameLabel.DataBindings.Add("Text", Report.DataSource, dataMember)
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(nameLabel)
        Return nameLabel
    End Function

    Private Sub AddDatabaseNameLabel(ByRef band As DevExpress.XtraReports.UI.Band)
        Dim dbLabel As New DevExpress.XtraReports.UI.XRLabel
        dbLabel.Name = "DatabaseName"
        ' The label is 200 units narrower than the page, matching the 200 width of the
        ' right-aligned page-info controls.
        dbLabel.Size = New System.Drawing.Size(UseablePageWidth - 200, 20)
        dbLabel.Font = New System.Drawing.Font("Arial", 9)
        dbLabel.WordWrap = True
        dbLabel.Location = New System.Drawing.Point(0, 20)
        dbLabel.Text = DT.DataAccessInterface.DTMain.CurrentDatabasePath '>2012.1.2
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(dbLabel)
    End Sub

    Private Sub AddFooterInfo(ByRef band As DevExpress.XtraReports.UI.Band)
        Dim footerInfo As New DevExpress.XtraReports.UI.XRLabel
        footerInfo.TextAlignment = TextAlignment.BottomRight
        ' The footer text ends with the running application's assembly version.
        footerInfo.Text = String.Format("{0} {1}", "AvanTax eForms", My.Application.Info.Version.ToString)
        footerInfo.Font = New Font("Arial", 7)
        footerInfo.Size = New System.Drawing.Size(200, 15)
        footerInfo.Location = New System.Drawing.Point(UseablePageWidth - footerInfo.Width, 0)
        ' The band height is set to 15 to match the label height so that the label fits inside the
        ' band.
        band.Height = 15 '>2012.1.14 'ensure its visiable...for some reports it might not be(in DefaultLayout section)???
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(footerInfo)
    End Sub

    Private Sub AddPageInfo(ByRef band As DevExpress.XtraReports.UI.Band)
        '** Page number
        Dim pageInfo As New DevExpress.XtraReports.UI.XRPageInfo
        ' NumberOfTotal fills both placeholders, e.g. "Page 3 of 10", and EF chooses between the
        ' English and French text.
        pageInfo.PageInfo = DevExpress.XtraPrinting.PageInfo.NumberOfTotal
        pageInfo.Format = EF(488, "Page {0} of {1}", "Page {0} de {1}")
        pageInfo.TextAlignment = TextAlignment.TopRight
        pageInfo.Size = New System.Drawing.Size(200, 20)
        pageInfo.Font = New Font("Arial", 10)
        pageInfo.Location = New System.Drawing.Point(UseablePageWidth - pageInfo.Width, 0)
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(pageInfo)
        '** Date
        Dim dateInfo As New DevExpress.XtraReports.UI.XRPageInfo
        dateInfo.PageInfo = DevExpress.XtraPrinting.PageInfo.DateTime
        dateInfo.Format = "{0:ddd MMM dd, yyyy hh:mm tt}"
        dateInfo.TextAlignment = TextAlignment.TopRight
        dateInfo.Size = New System.Drawing.Size(200, 20)
        dateInfo.Font = New Font("Arial", 10)
        ' The date uses pageInfo's width, which is also 200, so it right-aligns directly under the
        ' page number at y=20.
        dateInfo.Location = New System.Drawing.Point(UseablePageWidth - pageInfo.Width, 20)
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(dateInfo)
    End Sub

    Private Sub AddTitleLabel(ByRef band As DevExpress.XtraReports.UI.Band, ByVal title As String, Optional ByVal x As Short = 0, Optional ByVal y As Short = 0, Optional ByVal fontSize As Single = 12)
        Dim label As New DevExpress.XtraReports.UI.XRLabel
        label.Name = "ReportTitle"
        label.Text = title
        ' The title's height is MaxT4OtherInfo rather than a measured line height.
        label.Size = New System.Drawing.Size(UseablePageWidth, MaxT4OtherInfo)
        label.Font = New System.Drawing.Font("Arial", fontSize, FontStyle.Bold)
        label.Location = New System.Drawing.Point(x, y)
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(label)
    End Sub

    Private Function Adj_AddDataLabel(ByRef band As DevExpress.XtraReports.UI.Band, ByVal fieldName As String, ByVal x As Short, ByVal y As Short, ByVal font As Font, Optional ByVal width As Short = 400, Optional ByVal format As String = "", Optional ByVal align As String = "Left", Optional ByVal wordWrap As Boolean = False) As DevExpress.XtraReports.UI.XRLabel
        '** Adjusts x & width by maxPageWidth as needed
        '* If left aligned, width is adjusted if x + width extends beyond the page
        '* If right aligned, x and width are adjusted if width extends beyond x

        Dim label As New DevExpress.XtraReports.UI.XRLabel

        ' The height comes from the font size, while x and width are corrected in place before
        ' they are used.
        Dim fieldHeight As Single = GetLineHeight(font.Size, "Arial")
        Adj_CalcWidthAndX(x, width, align)

        Dim strFormat As String = ""
        ' The format is wrapped only when no custom handler took it, e.g. "n2" becomes "{0:n2}",
        ' and an empty format leaves the binding unformatted.
        If Not AddEventHandler(label, format) Then
            If format.Length > 0 Then
                strFormat = "{0:" & format & "}"
            End If
        End If

        label.Name = fieldName
        label.Font = font
        ' The binding path is "CompanySlip.<MainTable>.<fieldName>", e.g. "CompanySlip.T4.Box14"
        ' for a MainTable of T4 and a field named Box14.
        label.DataBindings.Add("Text", Report.DataSource, "CompanySlip." & MainTable & "." & fieldName, strFormat)
        label.Size = New System.Drawing.Size(width, fieldHeight)  '** Measured assuming 72 dpi height=14= 25 chars
        label.Location = New System.Drawing.Point(x, y)
        ' Any align value other than "Center" or "Right" falls back to top-left.
        label.TextAlignment = IIf(align = "Center", TextAlignment.TopCenter, IIf(align = "Right", TextAlignment.TopRight, TextAlignment.TopLeft))
        label.WordWrap = wordWrap
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(label)
        Return label
    End Function

    Private Function Adj_AddTextLabel(ByRef band As DevExpress.XtraReports.UI.Band, ByVal text As String, ByVal x As Short, ByVal y As Short, ByVal font As Font, Optional ByVal width As Short = 400, Optional ByVal align As String = "Left", Optional ByVal wordWrap As Boolean = False) As DevExpress.XtraReports.UI.XRLabel
        '** Adjusts x & width by maxPageWidth as needed
        '* If left aligned, width is adjusted if x + width extends beyond the page
        '* If right aligned, x and width are adjusted if width extends beyond x

        Dim label As New DevExpress.XtraReports.UI.XRLabel
        Dim fieldHeight As Single = GetLineHeight(font.Size, "Arial")
        Adj_CalcWidthAndX(x, width, align)
        label.Name = ""
        label.Text = text
        ' Tag holds the same literal text that is assigned to Text.
        label.Tag = text
        label.Font = font
        label.Size = New System.Drawing.Size(width, fieldHeight)  '** Measured assuming 72 dpi height=14= 25 chars
        label.Location = New System.Drawing.Point(x, y)
        label.TextAlignment = IIf(align = "Center", TextAlignment.TopCenter, IIf(align = "Right", TextAlignment.TopRight, TextAlignment.TopLeft))
        label.WordWrap = wordWrap
        DirectCast(band, DevExpress.XtraReports.UI.Band).Controls.Add(label)
        Return label
    End Function

    ''' <summary>
    ''' x is treated as the right edge for "Right", the center for "Center" and the left edge
    ''' otherwise. Right with x=300 and width=400 gives width 300 and x 0. Center with x=100 and
    ''' width=400 gives width 2*Min(200,100)=200 and x 0. Left with x=500 and width=400 on a usable
    ''' width of 750 gives width 250. Results are written back through ByRef to the Short values.
    ''' </summary>
    Private Sub Adj_CalcWidthAndX(ByRef x As Short, ByRef width As Short, ByVal align As String)
        If align = "Right" Then
            width = Math.Min(width, x)
            x = x - width
        ElseIf align = "Center" Then
            width = 2 * Math.Min(width / 2, x)
            x = x - width / 2
        Else
            width = Math.Min(width, UseablePageWidth - x)
        End If
    End Sub

#End Region

End Class
