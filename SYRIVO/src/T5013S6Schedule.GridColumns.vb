' Builds and styles DataGridView grids for a schedule form. CreateDGV_Header places a header-only
' grid, either inside a nested panel picked by page and panel number or directly on the form. It
' then adds the numbered column headings once, guarded by LoadedOnce, and sizes the grid. The six
' DGVColumnProperties routines each set width, heading, alignment, format and shading for the data
' columns of one grid layout, and they need those columns to exist already at the TypeN_Col and
' TypeX_Col indexes. All of them read the shared width fields StdColWidth and StdColWidthPg4, so
' header and data columns line up.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports Common.Globals

Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields

    ''' <summary>
    ''' The grid is configured in place, so the caller's grid object gets all these settings.
    ''' ResizeGridHeight and ResizeGridWidth run last, after AutoResizeColumnHeadersHeight, so the
    ''' header height is already settled when they run.
    ''' </summary>
    Private Sub CreateDGV_Header(ByRef dgv As DataGridView, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        ' Starts as white and is replaced by the host panel's BackColor when a matching panel is
        ' found; with no match the row headers stay white.
        Dim bColor As Color = Color.White
        ' Declared As Object so that name, controls and backcolor are reached by late binding,
        ' which works only because Option Strict is Off for this file.
        Dim col As Object, fld As Object
        ' When displayed, the grid is nested two levels deep: a form panel named BF_Master plus
        ' the page number, then a child named BF_1 plus the panel number. For example, page 2 and
        ' panel 3 match "BF_MASTER2" and then "BF_13". Both sides are uppercased, so case does not
        ' matter.
        If ToBeDisplayed Then
            For Each col In VBForm.controls
                ' The type is compared by its full name string, so only an exact Panel matches and
                ' a subclass of Panel is skipped.
                If col.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If col.name.toupper = ("BF_Master").ToUpper & pageNumber.ToString Then
                        For Each fld In col.controls
                            ' If more than one child matches, each Add moves the grid to the new
                            ' parent, so the grid ends up in the last match and takes that match's
                            ' colour.
                            If fld.name.ToString.ToUpper = ("BF_1").ToUpper & panelNumber.ToString Then
                                bColor = fld.backcolor
                                fld.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            ' Without display, the grid goes straight onto the form, and bColor stays white.
            VBForm.controls.add(dgv)
        End If

        ' CreateControl runs before styling and sizing, so the grid already exists as a created
        ' control when the header height is auto-sized below.
        dgv.CreateControl()
        dgv.Top = 0
        dgv.Left = LeftMargin
        ' Header visual styles must be off, or the header BackColor settings below and the row
        ' header colour are ignored when the grid is painted.
        dgv.EnableHeadersVisualStyles = False
        dgv.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        dgv.ColumnHeadersDefaultCellStyle.BackColor = Color.White
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        ' The row header strip takes the host panel's colour, so it blends with the panel around
        ' it.
        dgv.RowHeadersDefaultCellStyle.BackColor = bColor
        dgv.BringToFront()
        ' Assigning 0 to these Boolean properties depends on implicit Integer-to-Boolean
        ' conversion, where 0 becomes False; Option Strict Off allows this.
        dgv.AllowUserToAddRows = 0
        dgv.AllowUserToDeleteRows = 0
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = False
        dgv.AllowUserToResizeRows = 0
        dgv.MultiSelect = 0
        ' The header grid is for display only: it cannot take focus, be tabbed to or be edited.
        dgv.Enabled = False
        dgv.TabStop = False
        ' The name carries only the page number, so two header grids on the same page get the same
        ' name.
        dgv.Name = "HEAD_PG" & pageNumber.ToString
        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True

        ' Scroll bars are off because the grid's size is set by the two resize calls at the end.
        dgv.ScrollBars = ScrollBars.None

        With dgv
            ' The flag is only read here, never set. When it is already True, a freshly created
            ' grid passed in gets no columns, and the sort and resize steps below run on whatever
            ' columns it has.
            If Not LoadedOnce Then     'only do this once, else adding duplicte columns
                'create the columns
                .Columns.Add("1", "1" & vbCrLf & EF("Types of capital property", "Genres d'immobilisations"))
                ' The first heading spans four standard widths, so it sits over the data columns
                ' that precede the date column in each layout. For example, if StdColWidth were
                ' 80, this column would be 320 wide. Page 4 uses StdColWidthPg4 instead. IIf
                ' evaluates both branches and returns Object, which is converted to Integer on
                ' assignment.
                .Columns(0).Width = IIf(pageNumber = 4, StdColWidthPg4, StdColWidth) * 4
                .Columns.Add("2", "2" & vbCrLf & EF("Date of acquisition YYYY/MM/DD", "Date d'acquisition YYYY/MM/DD"))
                .Columns(1).Width = IIf(pageNumber = 4, StdColWidthPg4, StdColWidth)
                .Columns.Add("3", "3" & vbCrLf & EF("Proceeds of disposition", "Produit du disposition"))
                .Columns(2).Width = IIf(pageNumber = 4, StdColWidthPg4, StdColWidth)
                .Columns.Add("4", "4" & vbCrLf & EF("Adjusted cost base", "Prix de base rajusté"))
                .Columns(3).Width = IIf(pageNumber = 4, StdColWidthPg4, StdColWidth)
                .Columns.Add("5", "5" & vbCrLf & EF("Outlays and expenses (dispositions)", "Dépenses (dispositions)"))
                .Columns(4).Width = IIf(pageNumber = 4, StdColWidthPg4, StdColWidth)
                ' On page 4, the column 6 heading is the untranslated word "Gain"; on other pages
                ' it is the bilingual "Gain (loss)". Either way the bracketed formula text is
                ' appended. IIf evaluates both arms, so EF is called even when its result is not
                ' used.
                .Columns.Add("6", "6" & vbCrLf & IIf(pageNumber = 4, "Gain", EF("Gain (loss)", "Gain (perte)")) _
                            & EF("(column 3 minus columns 4 and 5)", " (colonne 3 moins columnne 4 et 5)"))
                .Columns(5).Width = IIf(pageNumber = 4, StdColWidthPg4, StdColWidth)
                ' Page 4 gets three extra headings, for nine columns in all; other pages have six.
                ' The names run 7, 8 and then 10, so index 8 holds the heading "10".
                If pageNumber = 4 Then
                    .Columns.Add("7", "7" & vbCrLf & EF("Eligible amount of gift", "Montant admissible du don"))
                    .Columns(6).Width = StdColWidthPg4
                    .Columns.Add("8", "8" & vbCrLf & EF("Gain subject to 0% inclusion rate", "Gain assujetti au taux d'inclusion de 0 %"))
                    .Columns(7).Width = StdColWidthPg4
                    .Columns.Add("10", "10" & vbCrLf & EF("Gain subject to 50% inclusion rate", "Gain assujetti au taux d'inclusion de 50 %"))
                    .Columns(8).Width = StdColWidthPg4
                End If
            End If
        End With

        ' Every column present is set to not sortable, including columns left from earlier calls,
        ' so clicking a heading never reorders anything.
        For c As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' Each heading is a number, a line break, then text, so the header row is auto-sized to
        ' fit two or more wrapped lines.
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)

    End Sub
    ''' <summary>
    ''' Layout 1 is for share dispositions. The first three columns are 1, 1 and 2 standard widths,
    ''' which adds up to the four-wide first heading in the header grid. The columns headed 2 to 5
    ''' and the gain column then match the header's five single-width columns. Any Type1 or TypeX
    ''' index beyond the grid's column count throws when the indexer is used.
    ''' </summary>
    Private Sub DGVColumnProperties1(ByVal dgv As DataGridView, ByVal section As String)
        'applies only to sections which have no col1
        With dgv
            .Columns(Type1_Col1).Width = StdColWidth
            .Columns(Type1_Col1).HeaderText = EF("Number of shares", "Nombre d'actions")
            .Columns(Type1_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type1_Col2).Width = StdColWidth
            .Columns(Type1_Col2).HeaderText = EF("Class of shares", "Catégorie des actions")
            .Columns(Type1_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type1_Col3).Width = StdColWidth * 2
            .Columns(Type1_Col3).HeaderText = EF("Name of corporation", "Nom de la société")
            .Columns(Type1_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type1_Col4).Width = StdColWidth
            .Columns(Type1_Col4).HeaderText = "2"
            .Columns(Type1_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            ' A format string only affects cells whose value is formattable, such as a DateTime; a
            ' date stored as text is shown as typed.
            .Columns(Type1_Col4).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type1_Col5).Width = StdColWidth
            .Columns(Type1_Col5).HeaderText = "3"
            ' This format gives thousands separators and two decimals, so 1234.5 shows as
            ' 1,234.50, with the separator characters taken from the current culture.
            .Columns(Type1_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type1_Col6).Width = StdColWidth
            .Columns(Type1_Col6).HeaderText = "4"
            .Columns(Type1_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type1_Col7).Width = StdColWidth
            .Columns(Type1_Col7).HeaderText = "5"
            .Columns(Type1_Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type1_Col8).Width = StdColWidth
            .Columns(Type1_Col8).HeaderText = EF("Gain (loss)", "Gain (perte)")
            .Columns(Type1_Col8).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            ' The gain column is shaded to set it apart. Of the six layouts here, this is the only
            ' one that also marks the gain column ReadOnly.
            .Columns(Type1_Col8).DefaultCellStyle.BackColor = Color.WhiteSmoke
            .Columns(Type1_Col8).ReadOnly = True

            'hide the ID, section and line no cols
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            ' The company-number column is hidden along with the ID, section and line number
            ' columns.
            .Columns(TypeX_Col_CompanyNumber).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Layout 2 is for property addressed by location. Its description column alone spans four
    ''' standard widths, matching the header's first heading, and it is followed by five
    ''' single-width columns.
    ''' </summary>
    Private Sub DGVColumnProperties2(ByVal dgv As DataGridView, ByVal section As String)
        With dgv

            .Columns(Type2_Col1).Width = StdColWidth * 4
            .Columns(Type2_Col1).HeaderText = EF("Address or legal description", "Adresse ou désignation officielle")
            .Columns(Type2_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col2).Width = StdColWidth
            .Columns(Type2_Col2).HeaderText = "2"
            .Columns(Type2_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(Type2_Col2).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type2_Col3).Width = StdColWidth
            .Columns(Type2_Col3).HeaderText = "3"
            .Columns(Type2_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col4).Width = StdColWidth
            .Columns(Type2_Col4).HeaderText = "4"
            .Columns(Type2_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col5).Width = StdColWidth
            .Columns(Type2_Col5).HeaderText = "5"
            .Columns(Type2_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col6).Width = StdColWidth
            ' Only section "H" gets the "Gain only *" heading; every other section value,
            ' including an empty string, gets "Gain (loss)".
            If section = "H" Then
                .Columns(Type2_Col6).HeaderText = EF("Gain only *", "Gain seulement *")
            Else
                .Columns(Type2_Col6).HeaderText = EF("Gain (loss)", "Gain (perte)")
            End If
            .Columns(Type2_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            ' The gain column is shaded here, but unlike layout 1 it is left editable.
            .Columns(Type2_Col6).DefaultCellStyle.BackColor = Color.WhiteSmoke

            'hide the ID, section and line no cols
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub
    ''' <summary>
    ''' Layout 3 is for repossessions. It has two text columns of two standard widths each, together
    ''' four widths, under the header's first heading. Then come the date column, the three amount
    ''' columns headed 3 to 5, and the shaded gain column.
    ''' </summary>
    Private Sub DGVColumnProperties3(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type3_Col1).Width = (StdColWidth * 2)
            .Columns(Type3_Col1).HeaderText = EF("Mortgage foreclosures and conditional sales repossessions", "Saisies de biens hypothéqués et reprises de biens qui ont fait l'objet d'une vente conditionnelle")
            .Columns(Type3_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type3_Col2).Width = (StdColWidth * 2)
            .Columns(Type3_Col2).HeaderText = EF("Address or legal description", "Adresse ou désignation officielle")
            .Columns(Type3_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type3_Col3).Width = StdColWidth
            .Columns(Type3_Col3).HeaderText = "2"
            .Columns(Type3_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            ' The date column is centred and formatted year/month/day, matching heading 2 in the
            ' header grid.
            .Columns(Type3_Col3).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type3_Col4).Width = StdColWidth
            .Columns(Type3_Col4).HeaderText = "3"
            .Columns(Type3_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type3_Col5).Width = StdColWidth
            .Columns(Type3_Col5).HeaderText = "4"
            .Columns(Type3_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type3_Col6).Width = StdColWidth
            .Columns(Type3_Col6).HeaderText = "5"
            .Columns(Type3_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type3_Col7).Width = StdColWidth
            .Columns(Type3_Col7).HeaderText = EF("Gain (loss)", "Gain (perte)")
            .Columns(Type3_Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type3_Col7).DefaultCellStyle.BackColor = Color.WhiteSmoke

            'hide the ID, section and line no cols
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub
    ''' <summary>
    ''' Layout 4 is for debt instruments. The face value and maturity date columns are one width
    ''' each and the issuer name is two, which adds up to the four-wide first heading. Face value is
    ''' numeric and maturity date is a date, so they get the amount and date formats even though
    ''' they sit under the description heading.
    ''' </summary>
    Private Sub DGVColumnProperties4(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type4_Col1).Width = StdColWidth
            .Columns(Type4_Col1).HeaderText = EF("Face value", "Valeur nominale")
            .Columns(Type4_Col1).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type4_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type4_Col2).Width = StdColWidth
            .Columns(Type4_Col2).HeaderText = EF("Maturity date YYYY/MM/DD", "Date d'échéance")
            .Columns(Type4_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(Type4_Col2).DefaultCellStyle.Format = "yyyy/MM/dd"

            ' The issuer name takes two widths, so the three description columns fill the first
            ' heading exactly.
            .Columns(Type4_Col3).Width = StdColWidth * 2
            .Columns(Type4_Col3).HeaderText = EF("Name of issuer", "Nom de l'émetteur")
            .Columns(Type4_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type4_Col4).Width = StdColWidth
            .Columns(Type4_Col4).HeaderText = "2"
            .Columns(Type4_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(Type4_Col4).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type4_Col5).Width = StdColWidth
            .Columns(Type4_Col5).HeaderText = "3"
            .Columns(Type4_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type4_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type4_Col6).Width = StdColWidth
            .Columns(Type4_Col6).HeaderText = "4"
            .Columns(Type4_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type4_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type4_Col7).Width = StdColWidth
            .Columns(Type4_Col7).HeaderText = "5"
            .Columns(Type4_Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type4_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type4_Col8).Width = StdColWidth
            .Columns(Type4_Col8).HeaderText = EF("Gain (loss)", "Gain (perte)")
            .Columns(Type4_Col8).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type4_Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type4_Col8).DefaultCellStyle.BackColor = Color.WhiteSmoke

            'hide the ID, section and line no cols
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub
    ''' <summary>
    ''' Layout 5 is for page 4, so every width uses StdColWidthPg4. The first three columns are 1, 1
    ''' and 2 widths, giving four. The eight columns that follow, headed 2 to 8 and then 10, line up
    ''' with the page-4 header grid's nine headings.
    ''' </summary>
    Private Sub DGVColumnProperties5(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type5_Col1).Width = StdColWidthPg4
            .Columns(Type5_Col1).HeaderText = EF("Number of shares", "Nombre d'actions")
            .Columns(Type5_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type5_Col2).Width = StdColWidthPg4
            .Columns(Type5_Col2).HeaderText = EF("Class of shares", "Catégorie des actions")
            .Columns(Type5_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type5_Col3).Width = StdColWidthPg4 * 2
            .Columns(Type5_Col3).HeaderText = EF("Name of fund or corporation", "Nom du fonds ou de la société")
            .Columns(Type5_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type5_Col4).Width = StdColWidthPg4
            .Columns(Type5_Col4).HeaderText = "2"
            .Columns(Type5_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(Type5_Col4).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type5_Col5).Width = StdColWidthPg4
            .Columns(Type5_Col5).HeaderText = "3"
            .Columns(Type5_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type5_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type5_Col6).Width = StdColWidthPg4
            .Columns(Type5_Col6).HeaderText = "4"
            .Columns(Type5_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type5_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type5_Col7).Width = StdColWidthPg4
            .Columns(Type5_Col7).HeaderText = "5"
            .Columns(Type5_Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type5_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type5_Col8).Width = StdColWidthPg4
            ' Column 6 is the gain column on this page, so it is the one shaded, while columns 7,
            ' 8 and 10 keep the default background.
            .Columns(Type5_Col8).HeaderText = "6"
            .Columns(Type5_Col8).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type5_Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type5_Col8).DefaultCellStyle.BackColor = Color.WhiteSmoke

            .Columns(Type5_Col9).Width = StdColWidthPg4
            .Columns(Type5_Col9).HeaderText = "7"
            .Columns(Type5_Col9).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type5_Col9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type5_Col10).Width = StdColWidthPg4
            .Columns(Type5_Col10).HeaderText = "8"
            .Columns(Type5_Col10).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type5_Col10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            ' The last data column is headed "10" with no 9, mirroring the header grid, where
            ' index 8 carries the heading "10".
            .Columns(Type5_Col11).Width = StdColWidthPg4
            .Columns(Type5_Col11).HeaderText = "10"
            .Columns(Type5_Col11).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type5_Col11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            'hide the ID, section and line no cols
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub
    ''' <summary>
    ''' Layout 6 is the page-4 counterpart of layout 2. It has a single description column four
    ''' widths wide, then eight columns headed 2 to 8 and 10, all at StdColWidthPg4, matching the
    ''' page-4 header grid.
    ''' </summary>
    Private Sub DGVColumnProperties6(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type6_Col1).Width = StdColWidthPg4 * 4
            .Columns(Type6_Col1).HeaderText = EF("Address or legal description", "Adresse ou désignation officielle")
            .Columns(Type6_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type6_Col2).Width = StdColWidthPg4
            .Columns(Type6_Col2).HeaderText = "2"
            .Columns(Type6_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(Type6_Col2).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type6_Col3).Width = StdColWidthPg4
            .Columns(Type6_Col3).HeaderText = "3"
            .Columns(Type6_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type6_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type6_Col4).Width = StdColWidthPg4
            .Columns(Type6_Col4).HeaderText = "4"
            .Columns(Type6_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type6_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type6_Col5).Width = StdColWidthPg4
            .Columns(Type6_Col5).HeaderText = "5"
            .Columns(Type6_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type6_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type6_Col6).Width = StdColWidthPg4
            .Columns(Type6_Col6).HeaderText = "6"
            .Columns(Type6_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type6_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            ' The gain column, headed 6, is shaded but not made read-only.
            .Columns(Type6_Col6).DefaultCellStyle.BackColor = Color.WhiteSmoke

            .Columns(Type6_Col7).Width = StdColWidthPg4
            .Columns(Type6_Col7).HeaderText = "7"
            .Columns(Type6_Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type6_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type6_Col8).Width = StdColWidthPg4
            .Columns(Type6_Col8).HeaderText = "8"
            .Columns(Type6_Col8).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type6_Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type6_Col9).Width = StdColWidthPg4
            ' Index Type6_Col9 carries the heading "10", so the numbering follows the header grid
            ' rather than the column position.
            .Columns(Type6_Col9).HeaderText = "10"
            .Columns(Type6_Col9).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type6_Col9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            'hide the ID, section and line no cols
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub
End Class
