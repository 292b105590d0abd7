' Builds the per-box labels for a T5013 slip report, in one of two layouts. For each entry in
' T5013GBoxes, AddT5013GBoxes adds a value label to the detail band, a caption label, and a
' matching footer label to the company group footer. In table layout the boxes run across the page
' as columns, with captions in the group header. In memo layout they stack as rows, each with a
' caption on the left and its value on the right, and the footer also gets a caption per box.
Imports Common
Imports Common.CommonSpace
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Partial Public Class PrintReportsDX
    Implements IDisposable

    Private Sub AddT5013GBoxes(ByRef slipDetail As DetailBand, ByRef companyGroupFooter As GroupFooterBand, ByRef companyGroupHeader As GroupHeaderBand, myFont As Font, CurrX As Short, CurrY As Short, HeightOfSpacingLabel As Integer, FootY As Integer)
        ' The integer is three columns wide in landscape and two in portrait, minus a 15-unit
        ' gutter; for example, a usable width of 750 in portrait gives 375 - 15 = 360. Assigning
        ' the result to a Short rounds it.
        Dim columnWidth As Short = UseablePageWidth / IIf(Report.Landscape, 3, 2) - 15

        Dim characterWidth As Short

        Dim characterWidthF As Single = (UseablePageWidth / ReportWidthInChars)
        characterWidth = Math.Floor(characterWidthF)
        ' Each table column is eleven characters wide; for example, 750 / 150 characters gives 5
        ' per character, so the column is 55.
        Dim lineWidth As Single = (11 * characterWidthF)

        For Each genBox As GenericBox In T5013GBoxes
            Dim BoxLbl As XRLabel = New XRLabel()
            BoxLbl.Name = "Box " & genBox.BoxNumber
            BoxLbl.Font = myFont

            If Layout = RatesConstants.TextLayoutTable Then
                BoxLbl.Size = New Size(CInt(lineWidth), CInt(LineHeight))
                BoxLbl.Location = New Point(CurrX, 0 + HeightOfSpacingLabel)
                BoxLbl.TextAlignment = TextAlignment.BottomRight
            Else
                Dim measured As SizeF
                Using measureGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                    measured = measureGraphics.MeasureString("Box XXX-X ZZZ", myFont)
                End Using
                ' The fixed sample string reserves the caption's width, and the value takes the
                ' rest of the column, so its right edge lands at columnWidth.
                Dim memoValueWidth As Single = ((UseablePageWidth / slipDetail.MultiColumn.ColumnCount) - 15 - measured.Width)
                BoxLbl.Size = New Size(CInt(memoValueWidth), CInt(LineHeight))
                BoxLbl.Location = New Point(CInt(columnWidth - memoValueWidth), CInt(CurrY))
                BoxLbl.TextAlignment = TextAlignment.TopRight
            End If
            ' The value label and its footer label share one BeforePrint handler.
            AddHandler BoxLbl.BeforePrint, AddressOf BeforePrintT5013GBoxesEventHandler
            slipDetail.Controls.Add(BoxLbl)

            Dim HeaderLbl As XRLabel = New XRLabel()
            HeaderLbl.Name = "Header_" & genBox.BoxNumber
            HeaderLbl.Text = Globals.EF(473, "Box ", "Case ") & genBox.BoxNumber
            HeaderLbl.Font = myFont

            If Layout = RatesConstants.TextLayoutTable Then
                HeaderLbl.Size = New Size(CInt(lineWidth), CInt(LineHeight * 4))
                ' The caption's four-line bottom-aligned block sits half a line above the header's
                ' bottom edge; for example, a 200-high header with a LineHeight of 20 gives Y =
                ' 110 and a bottom edge at 190.
                HeaderLbl.Location = New Point(CurrX, CInt(companyGroupHeader.Height - LineHeight * 4.5))
                HeaderLbl.TextAlignment = TextAlignment.BottomCenter
                HeaderLbl.Borders = BorderSide.Bottom
                HeaderLbl.BorderWidth = 1
                HeaderLbl.WordWrap = True
                companyGroupHeader.Controls.Add(HeaderLbl)
            Else
                HeaderLbl.Text = HeaderLbl.Text.Trim & ":  "
                HeaderLbl.Size = New Size(columnWidth, CInt(LineHeight))
                HeaderLbl.Location = New Point(0, CInt(CurrY))
                HeaderLbl.TextAlignment = TextAlignment.TopLeft
                slipDetail.Controls.Add(HeaderLbl)
                HeaderLbl.WordWrap = False
            End If

            Dim footLbl As XRLabel = New XRLabel()
            footLbl.Name = "Footer_" & BoxLbl.Name
            footLbl.Size = BoxLbl.Size
            footLbl.Font = BoxLbl.Font
            If Layout = RatesConstants.TextLayoutTable Then
                footLbl.Location = New Point(BoxLbl.Location.X, CInt(0 + LineHeight))
                footLbl.TextAlignment = BoxLbl.TextAlignment
                footLbl.Borders = BorderSide.Top + BorderSide.Bottom
                footLbl.BorderWidth = 1

            Else
                ' FootY is passed by value, so this running offset only stacks the footer rows
                ' within this call.
                footLbl.Location = New Point(columnWidth - footLbl.Size.Width, FootY)
                footLbl.TextAlignment = TextAlignment.TopRight
                FootY = FootY + LineHeight
            End If
            AddHandler footLbl.BeforePrint, AddressOf BeforePrintT5013GBoxesEventHandler
            companyGroupFooter.Controls.Add(footLbl)

            If Layout = RatesConstants.TextLayoutMemo Then
                Dim T5013Lbl As XRLabel = New XRLabel()
                T5013Lbl.Name = "Total_" & genBox.BoxNumber
                T5013Lbl.Text = Globals.EF(474, "Box ", "Case ") & genBox.BoxNumber
                T5013Lbl.Font = myFont
                T5013Lbl.WordWrap = False
                T5013Lbl.Size = New Size(columnWidth, CInt(LineHeight))
                ' The caption shares the footer value's Y, so both sit on one row.
                T5013Lbl.Location = New Point(0, footLbl.Location.Y)
                T5013Lbl.TextAlignment = TextAlignment.TopLeft
                companyGroupFooter.Controls.Add(T5013Lbl)
            End If

            ' Both offsets advance on every pass, but table layout reads only CurrX and memo
            ' layout reads only CurrY. Each column is followed by a one-character gap.
            CurrX += BoxLbl.Width + characterWidth
            CurrY += BoxLbl.Height
        Next
    End Sub

End Class
