' Builds DevExpress XtraReports at runtime from a DataSet of slip data (DataToPrint) and a DataSet
' of field definitions (ReportInfo), and holds the state shared by the report builders. A caller
' sets properties such as DataToPrint, CompanyOrder and IsDetailAdjReport, then calls
' CreateAdjustmentReport. That method binds the report to the CompanySlip member and adds a
' company-grouped header and a page footer. It hands the body to CreateAdjustmentReport_Detail or
' CreateAdjustmentReport_Summary, then fills the group footer with over-remittance total labels
' whose text is left to BeforePrint handlers, and adds a totals subreport. The width properties
' measure the rows currently visible in the default view of ReportInfo's first table.
Imports SYRIVO.My.Excel8

Imports SYRIVO.Common.Globals
Imports SYRIVO.Common.RatesConstants
Imports SYRIVO.Common

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports System.IO.TextReader
Imports DevExpress.Utils

Partial Public Class PrintReportsDX : Implements IDisposable


    Private CompanyName As String
    ''' <summary>
    ''' The For Each loop in ReportWidthInChars declares its own local DataRow, so that loop never
    ''' reads or changes this field.
    ''' </summary>
    Private DataRow As Integer = -1      'Index into Dataset

    Private CurrentCompanyNumber As String = ""
    Private CurrentCompanyAdjustedSlips As Int32


    Private CurrentCompanyIncludeR1 As Boolean

    Private Const MaxT4OtherInfo As Integer = 25

    'Font definitions
    Private DetailFont As New Font("Arial", 10)
    Private DetailFontBold As New Font("Arial", 10, FontStyle.Bold)
    Private HeadingFont As New Font("Arial", 12, FontStyle.Bold)
    Private DetailFont8 As New Font("Arial", 8)
    Private DetailFont7 As New Font("Arial", 7)
    Private HeaderTextField As String

    Private m_CompanyFilter As String = "True"

    Private m_CompanyOrder As String    'String being used to sort the companies in the report
    Private m_DataToPrint As DataSet
    Private m_IsDetailAdjReport As Boolean = True
    ''' <summary>
    ''' Defaults to the table layout, which is the only layout in which ReportWidthInChars drops
    ''' adjusted T4 fields from the width.
    ''' </summary>
    Private m_Layout As String = RatesConstants.TextLayoutTable
    ''' <summary>
    ''' Backs the private LineHeight property; CreateAdjustmentReport declares a local LineHeight
    ''' that hides this property inside that method.
    ''' </summary>
    Private m_LineHeight As Single

    Private m_MainTable As String

    Private m_PrintAddresses As Boolean
    Private m_RecordsInDataSet As Long

    Private m_Report As XtraReport
    Private m_ReportAborted As Boolean
    Private m_ReportInfo As DataSet

    Private m_ReturnType As String
    Private m_ReturnTypeToPrint As String

    'Which slips are to be printed
    Private m_SlipFilter As String = "True" ' defaults to all. Once the variable is assigned, then it becomes a choice between either and/or.
    Private m_SlipOrder As String 'String being used to sort the companies in the report

    Public T4OtherInfo As New ArrayList

    ''' <summary>
    ''' Only the count of T5013GBoxes is read here: ReportWidthInChars adds 12 characters for each
    ''' box when MainTable is T5013.
    ''' </summary>
    Public T5013GBoxesCompany As New ArrayList
    Public T5013GBoxesPartner As New ArrayList
    Public T5013GBoxes As New ArrayList

    ''' <summary>
    ''' Creating an empty report and DataSet up front means Report and ReportInfo are never Nothing
    ''' before the caller assigns its own. EF picks the header text column name, HeaderText or
    ''' HeaderText_F, which ReportWidthInCharsForMemoLayout later reads.
    ''' </summary>
    Public Sub New()
        Report = New XtraReport
        ReportInfo = New DataSet
        HeaderTextField = EF("HeaderText", "HeaderText_F")
    End Sub


#Region "Common Properites"
    Public Property PrintAddresses() As Boolean
        Get
            Return m_PrintAddresses
        End Get
        Set(ByVal Value As Boolean)
            m_PrintAddresses = Value
        End Set
    End Property
    Public Property RecordsInDataSet() As Long
        Get
            Return m_RecordsInDataSet
        End Get
        Set(ByVal Value As Long)
            m_RecordsInDataSet = Value
        End Set
    End Property
    Public Property ReportAborted() As Boolean
        Get
            Return m_ReportAborted
        End Get
        Set(ByVal Value As Boolean)
            m_ReportAborted = Value
        End Set
    End Property
#End Region

#Region "Common Slip Properties"
    Public Property CompanyFilter() As String
        Get
            Return m_CompanyFilter
        End Get
        Set(ByVal Value As String)
            m_CompanyFilter = Value
        End Set
    End Property
    Public Property CompanyOrder() As String
        Get
            Return m_CompanyOrder
        End Get
        Set(ByVal Value As String)
            m_CompanyOrder = Value
        End Set
    End Property
    Public Property DataToPrint() As DataSet
        Get
            Return m_DataToPrint
        End Get
        Set(ByVal Value As DataSet)
            m_DataToPrint = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed String over a Boolean field, so the getter returns "True" or "False".
    ''' The setter converts implicitly, so text that is not a Boolean string throws
    ''' InvalidCastException. CreateAdjustmentReport converts the value back to Boolean both in IIf
    ''' and in the = True test.
    ''' </summary>
    Public Property IsDetailAdjReport() As String
        Get
            Return m_IsDetailAdjReport
        End Get
        Set(ByVal Value As String)
            m_IsDetailAdjReport = Value
        End Set
    End Property
    Public Property ReportInfo() As DataSet
        Get
            Return m_ReportInfo
        End Get
        Set(ByVal Value As DataSet)
            m_ReportInfo = Value
        End Set
    End Property
    Public Property Layout() As String
        Get
            Return m_Layout
        End Get
        Set(ByVal Value As String)
            m_Layout = Value
        End Set
    End Property
    Public Property MainTable() As String
        Get
            Return m_MainTable
        End Get
        Set(ByVal Value As String)
            m_MainTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts rows through DefaultView, so any RowFilter on that view reduces the count. The Int16
    ''' return throws OverflowException past 32767 rows.
    ''' </summary>
    Public ReadOnly Property MemoLines() As Int16
        Get
            'determine number of rows
            Return ReportInfo.Tables(0).DefaultView.Count
        End Get
    End Property

    Public Property Report() As XtraReport
        Get
            Return m_Report
        End Get
        Set(ByVal Value As XtraReport)
            m_Report = Value
        End Set
    End Property

    Public Property ReturnType() As String
        Get
            Return m_ReturnType
        End Get
        Set(ByVal Value As String)
            m_ReturnType = Value
        End Set
    End Property

    Public Property ReturnTypeToPrint() As String
        Get
            Return m_ReturnTypeToPrint
        End Get
        Set(ByVal Value As String)
            m_ReturnTypeToPrint = Value
        End Set
    End Property

    Public Property SlipFilter() As String
        Get
            Return m_SlipFilter
        End Get
        Set(ByVal Value As String)
            m_SlipFilter = Value
        End Set
    End Property
    Public Property SlipOrder() As String
        Get
            Return m_SlipOrder
        End Get
        Set(ByVal Value As String)
            m_SlipOrder = Value
        End Set
    End Property

    Private Property LineHeight() As Single
        Get
            Return m_LineHeight
        End Get
        Set(ByVal value As Single)
            m_LineHeight = value
        End Set
    End Property
#End Region

#Region "Common Slip Properties-Read Only"
    ''' <summary>
    ''' Total text width is the sum of WidthInChars plus one separator space per counted field, with
    ''' a null width taken as 0. For example, fields of width 10 and 8 give 10+1+8+1 = 20. Under
    ''' T5013, three G boxes add 3*11 + 3*1 = 36, giving 56.
    ''' </summary>
    Private ReadOnly Property ReportWidthInChars() As Int16
        Get

            'determine number of columns
            Dim ReportWidth As Integer

            ' ToTable copies the view's rows, so only filtered-in fields are measured. Because
            ' VB's And does not short-circuit, IsAdjustedField is evaluated for every row, even
            ' when MainTable is not T4.
            For Each DataRow As DataRow In ReportInfo.Tables(0).DefaultView.ToTable.Rows
                ' the one claim is printed in the table
                If MainTable = "T4" And Layout = TextLayoutTable And IsAdjustedField(DataRow("FieldName")) Then Continue For
                ReportWidth += IfNull(DataRow("WidthInChars"), 0)
                '1 extra for the space between columns in text files
                ReportWidth += 1
            Next

            If MainTable = "T5013" Then
                ' Have to add in any T5013 G Boxes that are printed in the slip layout
                ReportWidth += T5013GBoxes.Count * 11
                ReportWidth += T5013GBoxes.Count * 1
            End If

            Return ReportWidth

        End Get
    End Property

    ''' <summary>
    ''' For each field, the width is WidthInChars plus 70% of its header text length, and the widest
    ''' field wins. With no rows the result is 0. Example: a width of 12 and a 20-character header
    ''' give 12 + 14 = 26. A 15-character header gives 10.5, which the Integer assignment rounds to
    ''' even, giving 10.
    ''' </summary>
    Private ReadOnly Property ReportWidthInCharsForMemoLayout() As Int16
        Get
            'determine number of columns
            Dim oDTFields = ReportInfo.Tables(0).DefaultView.ToTable

            Dim ReportWidth As Integer = 0
            Dim CurrentWidth As Integer
            Dim MemoWidth As Integer
            For Each DataRow As DataRow In oDTFields.Rows
                CurrentWidth = IfNull(DataRow("WidthInChars"), 0)
                MemoWidth = IfNull(DataRow(HeaderTextField), "").ToString.Length
                'Assuming 70% of the memo width is the width of a memo line
                MemoWidth = MemoWidth * 0.7

                ReportWidth = Math.Max(ReportWidth, CurrentWidth + MemoWidth)
            Next

            Return ReportWidth

        End Get
    End Property

    ''' <summary>
    ''' Width between the left and right margins, in the report's own units; it is used below as the
    ''' length of the rule under the title.
    ''' </summary>
    Private ReadOnly Property UseablePageWidth() As Int16
        Get
            Return Report.PageWidth - Report.Margins.Left - Report.Margins.Right
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The header and footer are laid out at fixed offsets. The header holds the company name at y
    ''' 0, the title at 20, the subtitle at 40 and a rule at 60, all inside the 80-unit header band.
    ''' </summary>
    Public Sub CreateAdjustmentReport()

        Dim MainGroupFooter As GroupFooterBand

        ' The data source is bound before the group fields are added, because their names are
        ' resolved against the CompanySlip member.
        Report.DataSource = DataToPrint
        Report.DataMember = "CompanySlip"


        Dim MainGroupHeader As New GroupHeaderBand
        Report.Bands.Add(MainGroupHeader)

        ' Add the appropriate grouping based on the filter
        Dim GroupOrder() As String = Split(CompanyOrder, ",")
        For Each Field As String In GroupOrder
            Dim GroupField As New GroupField
            GroupField.FieldName = Field
            MainGroupHeader.GroupFields.Add(GroupField)
        Next

        MainGroupHeader.Height = 80
        ' Each new company group starts on a fresh page, and RepeatEveryPage reprints the title
        ' block on the continuation pages of a company.
        MainGroupHeader.PageBreak = PageBreak.BeforeBand
        MainGroupHeader.RepeatEveryPage = True

        'The MainGroupHeader contains the report title and the company name
        AddCompanyNameLabel(MainGroupHeader, "CompanySlip.Company.Name1", 0, 0, 12)

        AddTitleLabel(MainGroupHeader, EF(449, "T4 Adjustment Audit Report - ", "Rapport de vérification des ajustements T4 - ") & _
                                        IIf(IsDetailAdjReport, EF(450, "Detail", "Détail"), EF(451, "Summary", "Sommaire")), 0, 20, 12)

        'Add page info
        AddPageInfo(MainGroupHeader)

        'Add the page footer.
        Dim PageFooter As New PageFooterBand()
        AddFooterInfo(PageFooter)
        Report.Bands.Add(PageFooter)

        Dim textLabel1 As XRLabel = Adj_AddTextLabel(MainGroupHeader, EF(452, "Adjustments to CPP/QPP, EI, PPIP and Tax Generated by AvanTax eForms", "Ajustements au RPC/RRQ, à l'AE, au RPAP et à l'impôt retenu"), 0, 40, DetailFontBold, 600, "Left", False)
        ' The subtitle is built with fixed text, and the handler runs each time the label is about
        ' to print.
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintAdjReportSubtitleEventHandler

        Dim TopLine As New XRLine()
        ' A slant line two units tall across the full usable width draws as a horizontal rule.
        TopLine.LineDirection = LineDirection.Slant
        TopLine.Size = New Size(UseablePageWidth, 2)
        TopLine.Location = New Point(0, 60)
        MainGroupHeader.Controls.Add(TopLine)

        ' Both branches must leave a GroupFooterBand in Report.Bands. The CType below yields
        ' Nothing if none exists, and setting KeepTogether on it would then throw.
        If IsDetailAdjReport = True Then
            CreateAdjustmentReport_Detail()
        Else
            CreateAdjustmentReport_Summary()
        End If

        MainGroupFooter = CType(Report.Bands(BandKind.GroupFooter), GroupFooterBand)
        ' KeepTogether keeps the whole over-remittance block and the subreport on one page.
        MainGroupFooter.KeepTogether = True

        ' Heading_StartHorizontal is never assigned, so the heading sits at x 0. Captions start at
        ' x 20, amounts are right-aligned in a box starting at 275, and small-print details start
        ' at 280.
        Dim Heading_StartHorizontal As Short
        Dim CPPEI_StartHorizontal As Short = 20
        Dim CPPEI_DetailsHorizontal As Short = 275
        Dim PPIPDetailHorizontal As Short = 280
        Dim QPPEI_StartHorizontal As Short = CPPEI_StartHorizontal + 350
        Dim QPPEI_DetailsHorizontal As Short = CPPEI_DetailsHorizontal + 350
        Dim PPIPDetailsHorizontal As Short = PPIPDetailHorizontal + 350
        ' This is the local line height for 10-point Arial. Starting three lines down leaves a gap
        ' above the footer heading.
        Dim LineHeight As Short = GetLineHeight(10, "Arial")
        Dim VerticalPosition As Short = 3 * LineHeight

        Adj_AddTextLabel(MainGroupFooter, EF(453, "Calculation of Over-remittance Available for Transfer", "Calcul des paiments en trop transférables"), Heading_StartHorizontal, VerticalPosition, HeadingFont, 600, "Left", False)
        VerticalPosition += 2 * LineHeight

        Adj_AddTextLabel(MainGroupFooter, "T4", CPPEI_StartHorizontal, VerticalPosition, DetailFontBold, 400, "Left", False)
        VerticalPosition += 1 * LineHeight
        Adj_AddTextLabel(MainGroupFooter, EF(454, "Total CPP Adjustments", "Total des ajustements au RPC"), CPPEI_StartHorizontal, VerticalPosition, DetailFont, 400, "Left", False)
        ' The amount labels are created empty and share one handler. The Name set on each is what
        ' tells these otherwise alike labels apart.
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", CPPEI_DetailsHorizontal, VerticalPosition, DetailFont, 400, "Right", False)
        textLabel1.Name = "Total_CPP"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        VerticalPosition += 1 * LineHeight
        Adj_AddTextLabel(MainGroupFooter, EF(455, "Total EI Adjustments", "Total des ajustements à l'AE"), CPPEI_StartHorizontal, VerticalPosition, DetailFont, 400, "Left", False)
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", CPPEI_DetailsHorizontal, VerticalPosition, DetailFont, 400, "Right", False)
        textLabel1.Name = "Total_EI"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", PPIPDetailHorizontal, VerticalPosition, DetailFont8, 400, "Left", False)
        textLabel1.Name = "Total_EI_Details"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        VerticalPosition += 1 * LineHeight
        Adj_AddTextLabel(MainGroupFooter, EF(456, "(Over-)/Under-remittance", "Paiments en trop/Sous-payés"), CPPEI_StartHorizontal, VerticalPosition, DetailFont, 400, "Left", False)
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", CPPEI_DetailsHorizontal, VerticalPosition, DetailFont, 100, "Right", False)
        textLabel1.Name = "Total_CPP_EI"
        ' The narrower 100-unit box with top and bottom borders marks the net
        ' (over-)/under-remittance figure as a total.
        textLabel1.Borders = BorderSide.Top Or BorderSide.Bottom
        textLabel1.BorderWidth = 1
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        VerticalPosition += 2 * LineHeight

        ' Every RL-1 caption and amount also gets BeforePrintHideIfNoQCEventHandler. On the amount
        ' labels it is attached after the over-remittance handler, and handlers for one event run
        ' in attachment order.
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "RL-1", CPPEI_StartHorizontal, VerticalPosition, DetailFontBold, 400, "Left", False)
        textLabel1.Name = "OverRemitRL1"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler
        VerticalPosition += 1 * LineHeight
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, EF(2131, "Total QPP Adjustments", "Total des ajustements au RRQ"), CPPEI_StartHorizontal, VerticalPosition, DetailFont, 400, "Left", False)
        textLabel1.Name = "OverRemitRL1_QPP"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", CPPEI_DetailsHorizontal, VerticalPosition, DetailFont, 400, "Right", False)
        textLabel1.Name = "Total_QPP"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler
        VerticalPosition += 1 * LineHeight
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, EF(457, "Total PPIP Adjustments", "Total des ajustements au RPAP"), CPPEI_StartHorizontal, VerticalPosition, DetailFont, 400, "Left", False)
        textLabel1.Name = "OverRemitRL1_PPIP"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", CPPEI_DetailsHorizontal, VerticalPosition, DetailFont, 400, "Right", False)
        textLabel1.Name = "Total_PPIP"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", PPIPDetailHorizontal, VerticalPosition, DetailFont8, 400, "Left", False)
        textLabel1.Name = "Total_PPIP_Details"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler
        VerticalPosition += 1 * LineHeight
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, EF(458, "(Over-)/Under-remittance", "Paiments en trop/Sous-payés"), CPPEI_StartHorizontal, VerticalPosition, DetailFont, 400, "Left", False)
        textLabel1.Name = "OverRemit_OverUnder"
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler
        textLabel1 = Adj_AddTextLabel(MainGroupFooter, "", CPPEI_DetailsHorizontal, VerticalPosition, DetailFont, 100, "Right", False)
        textLabel1.Name = "Total_QPP_PPIP"
        textLabel1.Borders = BorderSide.Top Or BorderSide.Bottom
        textLabel1.BorderWidth = 1
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintOverRemittanceEventHandler
        AddHandler textLabel1.BeforePrint, AddressOf Me.BeforePrintHideIfNoQCEventHandler

        ' Add subreport to show the tax calculation as well

        Dim XRsubReport1 As New XRSubreport()
        ' The totals are built as a separate report by CreateAdjustmentReport_Totals and embedded
        ' here.
        XRsubReport1.ReportSource = CreateAdjustmentReport_Totals()
        ' The subreport is placed one line below the footer height as it stands when this line
        ' runs.
        XRsubReport1.Location = New Point(0, MainGroupFooter.Height + LineHeight)
        MainGroupFooter.Controls.Add(XRsubReport1)

    End Sub

End Class
