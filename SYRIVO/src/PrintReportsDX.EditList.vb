' Builds a DevExpress edit-list report bound to the CompanySlip table of DataToPrint, with one
' group per company as set by the comma-separated CompanyOrder fields. CreateEditList reads one
' field definition per row of ReportInfo's first table. For each field it adds a bound value label
' to the detail band and a caption, placed in the group header for table layout or beside the
' value for memo layout. For Decimal columns it also adds a per-group sum to the group footer. For
' T4 in table layout, adjustable fields get a second bold-italic line bound to the field name plus
' "Adj", with BeforePrintT4AdjustedEventHandler attached. The footer ends with a slip count,
' company address and contact labels and, for T4 with other info, 25 box label/amount pairs
' handled by BeforePrintT4OtherInfoEventHandler.
#Region "Imports"
Imports System
Imports System.Text.RegularExpressions
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.ComponentModel
Imports System.Drawing

Imports Microsoft.VisualBasic

Imports DevExpress
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils

Imports Common
Imports Common.ServerDayClass
Imports Common.StoredProcedures
Imports Common.Construction
Imports DT
Imports SYRIVO.ProgressForm
#End Region

Partial Public Class PrintReportsDX
    Implements IDisposable

#Region "Methods"

#Region "Public Methods"

#Region "Reports"

#Region "Edit Lists and Totals"

    ''' <summary>
    ''' Bands are added to Report in a fixed order: group header, group footer, page footer, then
    ''' the detail band after the abort check. The field loop then fills header, detail and footer
    ''' together, and each field's position depends on the x and y values left by the fields before
    ''' it.
    ''' </summary>
    Public Sub CreateEditList()

        'Used to handle the Adjusted rows for the T4
        Dim blnAdjustedFirstPass As Boolean
        ' Uses And, so both comparisons always run. This flag drives the skipping of adjusted
        ' rows, the second "Adj" line, the "Adjusted:" caption and the adjusted footer totals.
        Dim blnAdjustable As Boolean = (MainTable = "T4" And Layout = RatesConstants.TextLayoutTable)
        Dim name As XRLabel
        Dim adjName As XRLabel
        Dim adjTotalName As XRLabel
        Dim adjText As XRLabel
        Dim alignment As TextAlignment
        Dim dc As DataColumn
        Dim t4colname As String
        Dim strAlignment As String
        Dim blnName As Boolean
        ' Stays 0 until a qualifying field sets it to half a LineHeight. It is never reset, so
        ' every later field in the loop keeps that vertical offset.
        Dim centerName As Integer

        ' Every binding path below starts with "CompanySlip.", which must match this data member.
        Report.DataSource = DataToPrint
        Report.DataMember = "CompanySlip"

        'Create the bands
        Dim GroupHeader As New GroupHeaderBand
        Dim GroupFooter As New GroupFooterBand
        Dim GroupFooter2 As New GroupFooterBand
        Dim d As New DetailBand

        ' Each comma-separated name becomes a GroupField, so a change in the combined values
        ' starts a new group and therefore a new page. For example, "A,B" gives two group fields.
        Dim arrFields As String() = Split(CompanyOrder, ",")
        Dim grpField As GroupField
        For Each field As String In arrFields
            grpField = New GroupField()
            grpField.FieldName = field
            GroupHeader.GroupFields.Add(grpField)
        Next

        '------------------------------------------------------------------------------------
        ' Set up the Report Group Header Formatting
        '------------------------------------------------------------------------------------
        GroupHeader.Height = IIf(Layout = RatesConstants.TextLayoutTable, 110, 60)
        ' Breaks before each company's header and repeats it on overflow pages, so the title, page
        ' info and table column captions appear on every page.
        GroupHeader.PageBreak = PageBreak.BeforeBand
        GroupHeader.RepeatEveryPage = True
        ' EF receives the English and French forms of the title, and ReturnTypeToPrint fills {0}.
        AddTitleLabel(GroupHeader, String.Format(EF(475, "{0} Edit List", "Liste de validation {0}"), ReturnTypeToPrint), 0, 20, 12)
        AddPageInfo(GroupHeader)
        AddCompanyNameLabel(GroupHeader, "CompanySlip.Company.Name1", 0, 0, 12)

        Report.Bands.Add(GroupHeader)

        '------------------------------------------------------------------------------------
        ' Set up the Report Group Footer Formatting
        '------------------------------------------------------------------------------------
        'add this line if you want the grand totals to show on a new page
        If Layout = RatesConstants.TextLayoutTable Then
            'do nothing
        Else
            ' Memo layout moves the company totals to their own page. Table layout keeps the
            ' totals directly under the last slip row.
            GroupFooter.PageBreak = PageBreak.BeforeBand
        End If

        ' Starting height only. ContactsStart below reads GroupFooter.Height after the loop has
        ' added its controls.
        GroupFooter.Height = LineHeight * 2
        GroupFooter.KeepTogether = True
        '------------------------------------------------------------------------------------
        Report.Bands.Add(GroupFooter)

        '----------------------------------------------------------
        ' Add a Page Footer Band
        '----------------------------------------------------------
        Dim repFooter As New PageFooterBand
        ' Page footer content comes from AddFooterInfo, shared with the other reports of this
        ' class.
        AddFooterInfo(repFooter)
        Report.Bands.Add(repFooter)

        '----------------------------------------------------------
        ' Define the static width of each data field
        Dim eachCharWidth As Single = UseablePageWidth / ReportWidthInChars
        '----------------------------------------------------------

        Dim nFontSize As Single = GetFontSize()

        ' Checked after the header, group footer and page footer are already in Report. Exiting
        ' here leaves a report with no detail band and no field labels.
        If ReportAborted Then
            Exit Sub
        End If

        '-------------------------------------------------------
        'Add each field to the report
        '-------------------------------------------------------
        Dim DetailFont As New Font("Arial", nFontSize)
        ' Used for the adjusted second line, the "Adjusted:" caption, the adjusted totals and the
        ' adjusted slip count.
        Dim BoldItalicFont As New Font("Arial", nFontSize, FontStyle.Bold Or FontStyle.Italic)

        Dim x As Short = 0 'left margin
        Dim y As Short
        ' One character width, floored. For example, UseablePageWidth 750 over ReportWidthInChars
        ' 100 gives eachCharWidth 7.5 and a gap of 7.
        Dim columnGap As Short = CShort(Floor(eachCharWidth)) 'space between columns
        ' In memo layout, footer totals are stacked from three lines down, each Decimal field
        ' adding one LineHeight. The slip count is placed one line after the last total.
        Dim ColumnHeaderY As Short = CShort(LineHeight * 3)
        Dim valueMargin As Short
        ' Default only. In memo layout each field overwrites it with the measured width of its
        ' caption.
        Dim labelMargin As Short = 110
        Dim margin As Short

        ' Right edge used for decimal values in memo layout: one detail column's width minus 15.
        ' For example, 750 wide gives 375 - 15 = 360 in portrait and 250 - 15 = 235 in landscape.
        valueMargin = (UseablePageWidth / (IIf(Report.Landscape, 3, 2))) - 15

        margin = valueMargin


        Dim nTextWidth As Single

        '----------------------------------------------------------
        ' Mag 4.0  Set up multicolumn if required
        '----------------------------------------------------------
        If Layout = RatesConstants.TextLayoutMemo Then
            ' Memo layout fills 2 columns in portrait or 3 in landscape, across then down, so each
            ' slip occupies one column block. A 2-unit-tall line at 95% of column width separates
            ' consecutive slips, and y starts 10 below it.
            d.MultiColumn.ColumnCount = IIf(Report.Landscape, 3, 2)
            d.MultiColumn.Mode = MultiColumnMode.UseColumnCount
            d.MultiColumn.Direction = ColumnDirection.AcrossThenDown
            Dim shortline As New XRLine
            shortline.LineDirection = LineDirection.Slant
            shortline.Size = New Size(CInt(0.95 * UseablePageWidth / d.MultiColumn.ColumnCount), 2)
            shortline.Location = New Point(0, 0)
            d.Controls.Add(shortline)
            '----------------------------------------------------------

            '----------------------------------------------------------
            ' Shift the start after the line
            '----------------------------------------------------------
            y += 10
        End If

        ' Table layout gives one line per slip. Memo layout gives MemoLines lines plus 20 to cover
        ' the separator offset.
        d.Height = IIf(Layout = RatesConstants.TextLayoutTable, LineHeight, LineHeight * MemoLines + 20)
        d.KeepTogether = True
        Report.Bands.Add(d)

        Dim ds As New DataView()
        ' ToTable copies the default view's rows in view order, so the loop follows any sort or
        ' filter set on that view.
        ds = ReportInfo.Tables(0).DefaultView
        Dim dt As DataTable = ds.ToTable()

        ' Each row defines one printed field through FieldName, Alignment, WidthInChars, Format
        ' and the column named by HeaderTextField.
        For Each row As DataRow In dt.Rows

            ' Check for Adjustments when T4 in text layout
            If blnAdjustable AndAlso IsAdjustedField(row("FieldName")) Then Continue For

            name = New XRLabel()
            adjName = New XRLabel()

            strAlignment = CStr(IfNull(row("Alignment"), "Left"))
            ' "Center" maps to BottomCenter and "Right" to BottomRight. Anything else, including a
            ' null that IfNull turns into "Left", maps to BottomLeft.
            alignment = IIf(strAlignment = "Center", TextAlignment.BottomCenter, IIf(strAlignment = "Right", TextAlignment.BottomRight, TextAlignment.BottomLeft))

            ' A null width becomes 0, giving a zero-width label. For example, 12 chars × 7.5 = 90.
            nTextWidth = CSng(IfNull(row("WidthInChars"), 0) * eachCharWidth)

            Dim strFormat As String = IfNull(row("Format"), "").ToString()

            ' blnName later decides where the table-layout slip count goes. After the NAME2
            ' switch, the strFormat = "NAME" test below is false for this field.
            If strFormat = "NAME" Then
                blnName = True
                If Not PrintAddresses Then
                    'the name field has a different DB field if there are no addresses printed
                    strFormat = "NAME2"
                End If
            End If

            ' Any right or center alignment counts as decimal, as does a format ending in ".00".
            ' In memo layout this right-aligns the value so it ends at valueMargin.
            Dim IsDecimal As Boolean = (strFormat.EndsWith(".00") _
                                        Or (strAlignment = "Right") _
                                        Or (strAlignment = "Center"))

            Dim format As String = ""

            ' A standard format string is built only when AddEventHandler returns False. For
            ' example, "#,##0.00" becomes "{0:#,##0.00}". An empty format leaves no format string.
            If Not AddEventHandler(name, strFormat) Then
                If strFormat.Length > 0 Then
                    format = "{0:" & strFormat & "}"
                End If
            End If

            ' Every field in an adjustable report sets the half-line offset, which leaves room for
            ' the adjusted line under each value.
            If (Layout = RatesConstants.TextLayoutTable And strFormat = "NAME") Or blnAdjustable Then
                centerName = CInt(LineHeight * 0.5)
            End If

            ' Adjustable fields bind to the T4 table regardless of MainTable and take two stacked
            ' lines of the same size and alignment.
            If blnAdjustable And IsAdjustableField(row("FieldName")) Then

                '-------------------------------------------------------
                ' Set the default name control properties
                '-------------------------------------------------------
                name.Name = row("FieldName")
                name.Font = DetailFont

                'add first line
                name.DataBindings.Add("Text", Report.DataSource, "CompanySlip.T4." & row("FieldName"), format)

                ' Keeps the label inside the page. For example, x 700 on a 750 page limits the
                ' width to 47.
                nTextWidth = Min(nTextWidth, (UseablePageWidth - (x + 3)))
                name.Size = New Size(CInt(nTextWidth), CInt(LineHeight))
                name.Location = New Point(CInt(x), CInt(0 + centerName))
                name.TextAlignment = alignment

                d.Controls.Add(name)

                '-------------------------------------------------------
                ' Add second line, for adjusted values 
                '-------------------------------------------------------
                adjName.Name = row("FieldName") + "Adj"
                adjName.Font = BoldItalicFont

                adjName.Size = name.Size
                adjName.TextAlignment = name.TextAlignment

                ' Binds to the column named FieldName plus "Adj" in the T4 table, reusing the same
                ' format string.
                adjName.DataBindings.Add("Text", Report.DataSource, "CompanySlip.T4." & row("FieldName") & "Adj", format)

                adjName.Location = New Point(CInt(x), CInt(LineHeight + 0 + centerName))
                AddHandler adjName.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Me.BeforePrintT4AdjustedEventHandler)

                d.Controls.Add(adjName)

                'PPR8846
                'add "Adjusted" label just once
                If Not blnAdjustedFirstPass Then

                    blnAdjustedFirstPass = True

                    Dim adjTitle As New XRLabel
                    adjTitle.Name = "AdjustedTitle"
                    adjTitle.Font = BoldItalicFont
                    adjTitle.Text = EF(476, "Adjusted:", "Ajusté :")
                    adjTitle.TextAlignment = TextAlignment.BottomRight
                    adjTitle.Size = name.Size
                    adjTitle.Location = New Point(CInt(x - nTextWidth - 10), CInt(LineHeight + 0 + centerName))

                    AddHandler adjTitle.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Me.BeforePrintT4AdjustedEventHandler)


                    d.Controls.Add(adjTitle)

                End If


            Else

                '-------------------------------------------------------
                ' Set default name control properties
                '-------------------------------------------------------
                name.Name = row("FieldName")
                name.Font = DetailFont
                name.WordWrap = True

                name.DataBindings.Add("Text", Report.DataSource, "CompanySlip." & MainTable & "." & row("FieldName"), format)

                ' Table layout puts values side by side on one line. Memo layout stacks
                ' caption/value pairs down the column.
                If Layout = RatesConstants.TextLayoutTable Then
                    ' Test for overflow of slip width for Text layout
                    nTextWidth = Min(nTextWidth, (UseablePageWidth - (x + 3)))
                    name.Size = New Size(CInt(nTextWidth), CInt(LineHeight))
                    name.Location = New Point(CInt(x), CInt(0 + centerName))
                    name.TextAlignment = alignment

                    '------------------------------------------------------
                Else

                    ' Caption text is the header text when non-empty, otherwise FieldName,
                    ' followed by ":  ". It is measured on a screen Graphics so the value can
                    ' start right after it.
                    Dim sColumnName As String = IIf(IfNull(row(HeaderTextField), "") > "", row(HeaderTextField), row("FieldName")) & ":  "
                    Dim oGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                    Dim oSize As SizeF = oGraphics.MeasureString(sColumnName, DetailFont)
                    oGraphics.Dispose()
                    labelMargin = CShort(Ceiling(oSize.Width))

                    ' Width is the column width minus 15 minus the caption width. Decimal fields
                    ' use the unrounded measurement, other fields the rounded-up labelMargin. For
                    ' example, 375 - 15 - 80 = 280.
                    nTextWidth = CSng(UseablePageWidth / d.MultiColumn.ColumnCount - 15 - IIf(IsDecimal, oSize.Width, labelMargin))

                    ' Same size for all
                    name.Size = New Size(CInt(nTextWidth), CInt(LineHeight))
                    ' Decimal values end at valueMargin, for example 360 - 280 = 80. Other values
                    ' start at labelMargin, right after their caption.
                    name.Location = New Point(CInt(IIf(IsDecimal, (valueMargin - nTextWidth), labelMargin)), CInt(y))
                    name.TextAlignment = CInt(IIf(IsDecimal, TextAlignment.TopRight, TextAlignment.TopLeft))
                    name.CanGrow = True
                End If

                '-------------------------------------------------------

                d.Controls.Add(name)

            End If

            Dim colname As New XRLabel

            colname.Name = "Header_" & row("FieldName")
            colname.Text = IIf(IfNull(row(HeaderTextField), "") > "", row(HeaderTextField), row("FieldName"))
            colname.Font = DetailFont
            If Layout = RatesConstants.TextLayoutTable Then
                ' Captions are four lines tall and bottom-aligned with a bottom border. They end
                ' half a line above the header's bottom edge, so long captions wrap upward over
                ' the same width as their value.
                colname.Size = New Size(CInt(nTextWidth), CInt(LineHeight * 4))
                colname.Location = New Point(CInt(x), CInt(GroupHeader.Height - (LineHeight * 4.5)))
                colname.TextAlignment = TextAlignment.BottomCenter
                colname.Borders = BorderSide.Bottom
                colname.BorderWidth = 1
                colname.WordWrap = True
                GroupHeader.Controls.Add(colname)
            Else
                ' The caption sits at the value's y in the detail band. Decimal captions get width
                ' valueMargin, so they extend under the right-aligned value.
                colname.Text = colname.Text.Trim & ":  "
                colname.Size = New Size(CInt(IIf(IsDecimal, valueMargin, labelMargin)), CInt(LineHeight))
                colname.Location = New Point(0, CInt(y))
                colname.TextAlignment = TextAlignment.TopLeft
                d.Controls.Add(colname)
                colname.WordWrap = False
            End If


            ' The column is looked up by FieldName alone in CompanySlip, even though the binding
            ' path goes through MainTable. A missing column returns Nothing, shows a message,
            ' skips the total and continues the loop.
            t4colname = CStr(IfNull(row("FieldName"), ""))
            dc = New DataColumn()
            dc = DataToPrint.Tables("CompanySlip").Columns.Item(t4colname)
            If dc Is Nothing Then
                RemoteClass.ShowMessageBox("Error processing column [" & t4colname & "]", "CreateEditList")
            Else

                ' Only Decimal columns get footer totals. Other types get only a value and a
                ' caption.
                If dc.DataType Is System.Type.GetType("System.Decimal") Then

                    '-------------------------------------------------------
                    ' process the values at the end of the report
                    '-------------------------------------------------------
                    Dim total As New XRLabel
                    ' Reuses the value's binding and format, summed per group with nulls ignored,
                    ' so each company shows its own total.
                    total.DataBindings.Add(name.DataBindings("Text"))
                    total.Summary.Func = SummaryFunc.Sum
                    total.Summary.Running = SummaryRunning.Group
                    total.Summary.IgnoreNullValues = True
                    total.Summary.FormatString = name.DataBindings("Text").FormatString
                    total.Size = name.Size
                    total.Font = name.Font

                    ' Table layout places the total one line down under its own column, with top
                    ' and bottom borders. Memo layout right-aligns it to valueMargin and stacks it
                    ' at ColumnHeaderY, which advances one line per total.
                    If Layout = RatesConstants.TextLayoutTable Then
                        total.Location = New Point(name.Location.X, CInt(0 + LineHeight))
                        total.TextAlignment = name.TextAlignment
                        total.Borders = BorderSide.Top Or BorderSide.Bottom
                        total.BorderWidth = 1
                    Else
                        total.Location = New Point(CInt(margin - total.Size.Width), CInt(ColumnHeaderY))
                        total.TextAlignment = TextAlignment.TopRight
                        ColumnHeaderY += LineHeight
                    End If
                    GroupFooter.Controls.Add(total)

                    ' The adjusted total goes on the third footer line, directly under the plain
                    ' total, and shares the adjusted handler.
                    If (blnAdjustable And IsAdjustableField(row("FieldName"))) Then
                        Dim adjtotal As New XRLabel
                        adjtotal.Name = adjName.Name + "Total"
                        adjtotal.DataBindings.Add(adjName.DataBindings("Text"))
                        adjtotal.Summary.Func = SummaryFunc.Sum
                        adjtotal.Summary.Running = SummaryRunning.Group
                        adjtotal.Summary.IgnoreNullValues = True
                        adjtotal.Summary.FormatString = adjName.DataBindings("Text").FormatString
                        adjtotal.Size = adjName.Size
                        adjtotal.Font = adjName.Font
                        adjtotal.Location = New Point(adjName.Location.X, CInt(0 + LineHeight * 2))
                        adjtotal.TextAlignment = adjName.TextAlignment
                        adjtotal.Borders = BorderSide.Bottom
                        adjtotal.BorderWidth = 1
                        AddHandler adjtotal.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Me.BeforePrintT4AdjustedEventHandler)
                        GroupFooter.Controls.Add(adjtotal)
                    End If

                    'Totals for each header group (Mag format)
                    If Layout = RatesConstants.TextLayoutMemo Then
                        Dim totalName As New XRLabel
                        totalName.Name = "Total_" & row("FieldName")
                        totalName.Text = IIf(IfNull(row(HeaderTextField), "") > "", row(HeaderTextField), row("FieldName")) & ":"
                        totalName.Font = DetailFont
                        totalName.WordWrap = False
                        totalName.Size = New Size(CInt(IIf(IsDecimal, valueMargin, labelMargin)), CInt(LineHeight))
                        totalName.Location = New Point(0, total.Location.Y)
                        totalName.TextAlignment = TextAlignment.TopLeft
                        GroupFooter.Controls.Add(totalName)
                    End If
                End If

            End If

            ' Both counters always advance: x by width plus gap for table layout, y by height for
            ' memo layout. For example, width 90 and gap 7 start the next field at x 97.
            x += name.Width + columnGap
            y += name.Height

        Next row 'each report field


        '--------------------------------------------------------
        ' T5013G Boxes
        '--------------------------------------------------------
        If MainTable = "T5013" Then

            ' Receives the current positions so its boxes follow the last field. ColumnHeaderY is
            ' then advanced one line per T5013GBoxes entry so the slip count lands below them.
            AddT5013GBoxes(d, GroupFooter, GroupHeader, DetailFont, x, y, centerName, ColumnHeaderY)

            ColumnHeaderY += LineHeight * T5013GBoxes.Count

        End If
        '--------------------------------------------------------


        'display number of slips in report
        Dim SlipCount As New XRLabel
        ' Counts rows of the first column per group, nulls included, so each company shows its own
        ' slip count.
        SlipCount.DataBindings.Add("Text", Report.DataSource, DataToPrint.Tables(0).Columns(0).ColumnName)
        SlipCount.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Count
        SlipCount.Summary.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        SlipCount.Summary.IgnoreNullValues = False
        SlipCount.Size = New Size(300, CInt(LineHeight))
        SlipCount.Font = DetailFont

        If Layout = RatesConstants.TextLayoutTable Then
            SlipCount.Summary.FormatString = EF(478, "{0:Totals for #,##0 slips}", "{0:Totaux de #,##0 feuillets}")
            SlipCount.Location = New Point(0, CInt(0 + LineHeight + IIf(blnName = False, LineHeight, 0)))
            SlipCount.TextAlignment = TextAlignment.BottomLeft
        Else
            SlipCount.Summary.FormatString = EF(479, "{0:Slips for this company: #,##0}", "{0:Feuillets pour cette entreprise: #,##0}")
            SlipCount.Location = New Point(0, CInt(ColumnHeaderY + LineHeight))
        End If
        GroupFooter.Controls.Add(SlipCount)

        '------------------------------------------------------------

        If blnAdjustable Then

            Dim AdjSlipCount As New XRLabel
            AdjSlipCount.Name = "TotalSlipsAdj"
            AdjSlipCount.Text = ""
            AdjSlipCount.Size = New Size(300, CInt(LineHeight))
            AdjSlipCount.Font = BoldItalicFont
            AdjSlipCount.Location = New Point(0, CInt(0 + 2 * LineHeight))
            AdjSlipCount.TextAlignment = TextAlignment.BottomLeft

            AddHandler AdjSlipCount.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Me.BeforePrintT4AdjustedEventHandler)

            GroupFooter.Controls.Add(AdjSlipCount)

        End If

        If Layout = RatesConstants.TextLayoutMemo Then

            Dim Other As New XRLabel
            Other.Text = EF(480, "COMPANY TOTALS", "TOTAUX POUR L'ENTREPRISE")
            Other.Font = DetailFontBold
            Other.Location = New Point(0, CInt(LineHeight))
            Other.Size = New Size(CInt(300), MaxT4OtherInfo)
            GroupFooter.Controls.Add(Other)

        End If
        '--------------------------------------------------------
        Dim y2AdjustmentForNewLine As Integer = CInt(Ceiling(LineHeight))

        'used to be the height of HMARG.2 + ADDRESS.1 (not used any more)
        Dim ContactsStart As Integer = GroupFooter.Height + (y2AdjustmentForNewLine * 2)

        'Changed for the text layout
        Dim ContactsLeft As Integer = CInt(UseablePageWidth * 0.6)  'left margin to first line

        ' The company block starts two rounded-up lines below the footer's current height. For
        ' example, LineHeight 14.4 gives steps of 15, so a 200-high footer starts at 230. Address
        ' lines fill rows 1–6 and the account number row 8.
        Dim companyInfoName As New XRLabel
        companyInfoName.Text = EF(481, "Company information:", "Renseignements sur l'entreprise : ")
        companyInfoName.Font = New Font("Arial", DetailFont.Size)
        companyInfoName.Location = New Point(0, ContactsStart)
        companyInfoName.Size = New Size(CInt(UseablePageWidth - 0), y2AdjustmentForNewLine)

        GroupFooter.Controls.Add(companyInfoName)
        AddCompanyAddressLabel(GroupFooter, "CompanyName", 20, CShort(ContactsStart + (y2AdjustmentForNewLine * 1)), DetailFont.Size)
        AddCompanyAddressLabel(GroupFooter, "CompanyName2", 20, CShort(ContactsStart + (y2AdjustmentForNewLine * 2)), DetailFont.Size)
        AddCompanyAddressLabel(GroupFooter, "CompanyCareOf", 20, CShort(ContactsStart + (y2AdjustmentForNewLine * 3)), DetailFont.Size)
        AddCompanyAddressLabel(GroupFooter, "CompanyAddress1", 20, CShort(ContactsStart + (y2AdjustmentForNewLine * 4)), DetailFont.Size)
        AddCompanyAddressLabel(GroupFooter, "CompanyAddress2", 20, CShort(ContactsStart + (y2AdjustmentForNewLine * 5)), DetailFont.Size)
        AddCompanyAddressLabel(GroupFooter, "CompanyCityProvPostal", 20, CShort(ContactsStart + (y2AdjustmentForNewLine * 6)), DetailFont.Size)

        Dim accountNum As New XRLabel
        accountNum.Text = EF(2132, "Account Number:", "Numéro de compte :")
        accountNum.Font = New Font("Arial", DetailFont.Size)
        accountNum.Location = New Point(20, ContactsStart + (y2AdjustmentForNewLine * 8))
        accountNum.Size = New Size(CInt(UseablePageWidth - 20), y2AdjustmentForNewLine)

        GroupFooter.Controls.Add(accountNum)
        ' The BN value starts 20 past the measured width of the account-number caption, so it
        ' follows the text in either language.
        AddCompanyAddressLabel(GroupFooter, "CompanyBN", CShort(WidthOfText(accountNum.Text, DetailFont) + 20), CShort(ContactsStart + (y2AdjustmentForNewLine * 8)), DetailFont.Size)

        ' Contact 
        Dim contactName As New XRLabel
        contactName.Text = EF(482, "Contact / company category:", "Contact / catégorie d'entreprise : ")
        contactName.Font = New Font("Arial", DetailFont.Size)
        ' Contacts form a second block starting at 60% of the page width, using rows 0–2 of the
        ' same grid.
        contactName.Location = New Point(ContactsLeft, ContactsStart)
        contactName.Size = New Size(CInt(UseablePageWidth - ContactsLeft), y2AdjustmentForNewLine)

        GroupFooter.Controls.Add(contactName)
        AddCompanyAddressLabel(GroupFooter, "CompanyContactNameToPrint", CShort(ContactsLeft + 20), CShort(ContactsStart + (y2AdjustmentForNewLine * 1)), DetailFont.Size)
        AddCompanyAddressLabel(GroupFooter, "CompanyCategory", CShort(ContactsLeft + 20), CShort(ContactsStart + (y2AdjustmentForNewLine * 2)), DetailFont.Size)

        ' Only T4 reports with T4OtherInfo entries get this block. Row 10 holds a summary label,
        ' and rows 11–35 hold label/amount pairs filled at print time.
        If MainTable = "T4" And T4OtherInfo.Count > 0 Then

            'Totals by box for the company
            Dim TotalsByBoxLabel As New XRLabel
            TotalsByBoxLabel.Text = ""
            TotalsByBoxLabel.Font = DetailFont
            TotalsByBoxLabel.Location = New Point(0, ContactsStart + (y2AdjustmentForNewLine * 10))
            TotalsByBoxLabel.Size = New Size(CInt(UseablePageWidth - 0), y2AdjustmentForNewLine)
            TotalsByBoxLabel.Name = "T4OtherInfoTotals"
            AddHandler TotalsByBoxLabel.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Me.BeforePrintT4OtherInfoEventHandler)
            GroupFooter.Controls.Add(TotalsByBoxLabel)

            Dim labelMargin2 As Integer = 20
            ' Amounts start 10 units per font point past the label margin. For example, 9 pt gives
            ' 20 + 90 = 110.
            Dim valueMargin2 As Integer = CInt(labelMargin2 + (100 * (DetailFont.Size) / 10))

            ' Always builds 25 pairs, named BoxLabel0–24 and AmtLabel0–24, whatever
            ' T4OtherInfo.Count is. The shared handler receives each pair through its sender.
            For n As Integer = 0 To 24
                Dim bl As New XRLabel
                bl.Font = DetailFont
                bl.Location = New Point(CInt(labelMargin2), CInt(ContactsStart + ((n + 11) * y2AdjustmentForNewLine)))
                bl.Size = New Size(200, y2AdjustmentForNewLine)
                bl.Name = "BoxLabel" & n.ToString()
                AddHandler bl.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Me.BeforePrintT4OtherInfoEventHandler)
                GroupFooter.Controls.Add(bl)

                Dim bv As New XRLabel
                bv.Font = DetailFont
                bv.Location = New Point(CInt(valueMargin2), CInt(ContactsStart + ((n + 11) * y2AdjustmentForNewLine)))
                bv.Size = New Size(200, y2AdjustmentForNewLine)
                bv.Name = "AmtLabel" & n.ToString()
                AddHandler bv.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Me.BeforePrintT4OtherInfoEventHandler)
                GroupFooter.Controls.Add(bv)

            Next

        End If

    End Sub

#End Region

#End Region

#End Region

#End Region

End Class
