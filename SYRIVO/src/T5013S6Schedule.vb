' Defines the form logic for the T5013S6 schedule table, built on the field definitions it
' inherits. The constructor sets the table metadata, runs InitFields, and then picks a data
' connection. A direct instance is hidden and uses either a persistent or a closed connection; a
' displayed instance uses the persistent connection, links itself to a summary form and hooks the
' before-add and after-add events. CreateAllDGVs closes connections and then builds one data grid
' per section, spread over pages 2 to 4; only when the form is displayed does it add header and
' footer grids and reposition the panels. CreateDGV_Footer places a read-only totals grid into a
' named panel and positions it by offsets worked out from the standard column widths.
Imports Common.Globals
Imports Common.ProgrammersModeVariables
Imports DT

Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields
#Region "Class Member Declarations"

    Private Loading As Boolean = True
    ''' <summary>
    ''' Footer columns and the initial totals row are added only while this is False, so a footer
    ''' built after it is set keeps whatever columns it already has.
    ''' </summary>
    Private LoadedOnce As Boolean
    Private AddingLineToDGV As Boolean
    Private Calculating As Boolean

    ' grid sizes
    Dim StyleOverridden As New DataGridViewCellStyle
    Dim StyleNotOverridden As New DataGridViewCellStyle
    ''' <summary>
    ''' The next four sizes set the footer's Left offset: a non-page-4 footer lands at 10 + 24 +
    ''' 100*4 - 1 = 433.
    ''' </summary>
    Dim StdColWidth As Int32 = 100
    ''' <summary>
    ''' Page 4 uses this narrower width, so its footer lands at 10 + 24 + 90*4 + 90*5 - 1 = 843.
    ''' </summary>
    Dim StdColWidthPg4 As Int32 = 90
    Dim StdRowHeight As Int32 = 22
    Dim LeftMargin As Int32 = 10
    Dim RowHeadersWidth As Int32 = 24

    ' fiddly bits
    Dim AllowUserToResizeColumns As Boolean
    Dim ColumnList_Type1 As ArrayList
    Dim ColumnList_Type2 As ArrayList
    Dim ColumnList_Type3 As ArrayList
    Dim ColumnList_Type4 As ArrayList
    Dim ColumnList_Type5 As ArrayList
    Dim ColumnList_Type6 As ArrayList

    ' the datagridviews
    Dim dgv_HeadPg2 As New DataGridView
    Dim dgv_HeadPg3 As New DataGridView
    Dim dgv_HeadPg4 As New DataGridView
    Dim dgv_AFoot As New DataGridView
    Dim dgv_BFoot As New DataGridView
    Dim dgv_CFoot As New DataGridView
    Dim dgv_DFoot As New DataGridView
    Dim dgv_EFoot As New DataGridView
    Dim dgv_FFoot As New DataGridView
    Dim dgv_GFoot As New DataGridView
    Dim dgv_HFoot As New DataGridView
    Dim dgv_IFoot As New DataGridView
    Dim dgv_JFoot As New DataGridView
    Dim dgv_K1Foot As New DataGridView
    Dim dgv_K2Foot As New DataGridView
    Dim dgv_K3Foot As New DataGridView
    Dim dgv_KTotal As New DataGridView
    Dim dgv_A As New DataGridView
    Dim dgv_B As New DataGridView
    Dim dgv_C As New DataGridView
    Dim dgv_D As New DataGridView
    Dim dgv_E As New DataGridView
    Dim dgv_F As New DataGridView
    Dim dgv_G As New DataGridView
    Dim dgv_H As New DataGridView
    Dim dgv_I As New DataGridView
    Dim dgv_J As New DataGridView
    Dim dgv_K1 As New DataGridView
    Dim dgv_K2 As New DataGridView
    Dim dgv_K3 As New DataGridView

    ' constants
    Dim TypeX_Col_ID As Int32 = 0
    Dim TypeX_Col_SectionCode As Int32 = 1
    Dim TypeX_Col_LineNumber As Int32 = 2
    Dim TypeX_Col_CompanyNumber As Int32 = 3
    Dim Type1_Col1 As Int32 = 4
    Dim Type1_Col2 As Int32 = 5
    Dim Type1_Col3 As Int32 = 6
    Dim Type1_Col4 As Int32 = 7
    Dim Type1_Col5 As Int32 = 8
    Dim Type1_Col6 As Int32 = 9
    Dim Type1_Col7 As Int32 = 10
    Dim Type1_Col8 As Int32 = 11
    Dim Type2_Col1 As Int32 = 4
    Dim Type2_Col2 As Int32 = 5
    Dim Type2_Col3 As Int32 = 6
    Dim Type2_Col4 As Int32 = 7
    Dim Type2_Col5 As Int32 = 8
    Dim Type2_Col6 As Int32 = 9
    Dim Type3_Col1 As Int32 = 4
    Dim Type3_Col2 As Int32 = 5
    Dim Type3_Col3 As Int32 = 6
    Dim Type3_Col4 As Int32 = 7
    Dim Type3_Col5 As Int32 = 8
    Dim Type3_Col6 As Int32 = 9
    Dim Type3_Col7 As Int32 = 10
    Dim Type4_Col1 As Int32 = 4
    Dim Type4_Col2 As Int32 = 5
    Dim Type4_Col3 As Int32 = 6
    Dim Type4_Col4 As Int32 = 7
    Dim Type4_Col5 As Int32 = 8
    Dim Type4_Col6 As Int32 = 9
    Dim Type4_Col7 As Int32 = 10
    Dim Type4_Col8 As Int32 = 11
    Dim Type5_Col1 As Int32 = 4
    Dim Type5_Col2 As Int32 = 5
    Dim Type5_Col3 As Int32 = 6
    Dim Type5_Col4 As Int32 = 7
    Dim Type5_Col5 As Int32 = 8
    Dim Type5_Col6 As Int32 = 9
    Dim Type5_Col7 As Int32 = 10
    Dim Type5_Col8 As Int32 = 11
    Dim Type5_Col9 As Int32 = 12
    Dim Type5_Col10 As Int32 = 13
    Dim Type5_Col11 As Int32 = 14
    Dim Type6_Col1 As Int32 = 4
    Dim Type6_Col2 As Int32 = 5
    Dim Type6_Col3 As Int32 = 6
    Dim Type6_Col4 As Int32 = 7
    Dim Type6_Col5 As Int32 = 8
    Dim Type6_Col6 As Int32 = 9
    Dim Type6_Col7 As Int32 = 10
    Dim Type6_Col8 As Int32 = 11
    Dim Type6_Col9 As Int32 = 12

    ''' <summary>
    ''' The WithEvents field lets handlers react to the text box being edited, and OldText starts
    ''' empty so there is a previous value to compare against.
    ''' </summary>
    Private WithEvents ThisControl As TextBox
    Private OldText As String = ""

    Public Event DataChangedEvent As DataChangedEventEventHandler
    Public Event CloseRequestedEvent As CloseRequestedEventEventHandler
    Public Event MaintainPicklistEvent As MaintainPicklistEventEventHandler

    Private SS As Snapshot

#End Region
    ''' <summary>
    ''' isDirectPersistent matters only when isDirect is True; otherwise the persistent connection
    ''' is always used.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False,
                   Optional ByVal isDirectPersistent As Boolean = False)

        TableName = "T5013S6"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        ' KeyCount is 1, so only Key1Name takes part in keying, and this second key name just
        ' fills the slot.
        Key2Name = "~~~~~~"
        IdentityField = "T5013S6_ID"
        FormTitle = "T5013 Schedule 6"
        AutoAddAtEof = False

        ' This must run before the connection is chosen, because it sets up the constants, keys
        ' and grids that later steps rely on.
        InitFields() ' initialize constants, keys and datagridviews

        ' Clearing first means a direct instance ends with no associated forms, while a displayed
        ' one ends with exactly the summary entry.
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            AssociatedForms.Add("T5013SUM")
            AssociatedSummaryName = "T5013Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ' The log line records whether this instance will be shown or kept hidden.
        myDebugLine("NewDECLASS", "NEW " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        ' Copies the current company number into the only key field, so records are scoped to that
        ' company.
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' This reacts only to the "T5013SUM" string; any other value does nothing. It creates a
    ''' hidden, non-persistent summary instance, links it back, and registers it and its handlers
    ''' through the late-bound driver object.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "T5013SUM" Then
            Dim summaryForm As New T5013Summary(True, False)
            summaryForm.AssociatedForms.Add("T5013")
            deDriver.Add(summaryForm)
            deDriver.AddEventHandlersForHiddenClasses(summaryForm)
        End If
    End Sub
    Public Sub Setup3()

    End Sub
    Public Sub CreateAllDGVs()
        ' Open connections are closed before any grid is built.
        DataAccessInterface.CloseAllConnections(False)

        ' datasets
        CreateDGV_Type1(dgv_A, "A", 2, 5)
        CreateDGV_Type2(dgv_B, "B", 2, 7)
        CreateDGV_Type3(dgv_C, "C", 2, 9)
        CreateDGV_Type1(dgv_D, "D", 2, 11)
        CreateDGV_Type2(dgv_E, "E", 2, 13)
        CreateDGV_Type4(dgv_F, "F", 3, 5)
        CreateDGV_Type2(dgv_G, "G", 3, 7)
        CreateDGV_Type2(dgv_H, "H", 3, 9)
        CreateDGV_Type2(dgv_I, "I", 3, 11)
        CreateDGV_Type1(dgv_J, "J", 3, 13)
        CreateDGV_Type5(dgv_K1, "K1", 4, 5)
        CreateDGV_Type5(dgv_K2, "K2", 4, 7)
        CreateDGV_Type6(dgv_K3, "K3", 4, 9)

        ' headers and footers

        If ToBeDisplayed Then
            CreateDGV_Header(dgv_HeadPg2, 2, 4)
            CreateDGV_Header(dgv_HeadPg3, 3, 4)
            CreateDGV_Header(dgv_HeadPg4, 4, 4)

            CreateDGV_Footer(dgv_AFoot, "A", 2, 6)
            CreateDGV_Footer(dgv_BFoot, "B", 2, 8)
            CreateDGV_Footer(dgv_CFoot, "C", 2, 10)
            CreateDGV_Footer(dgv_DFoot, "D", 2, 12)
            CreateDGV_Footer(dgv_EFoot, "E", 2, 14)
            CreateDGV_Footer(dgv_FFoot, "F", 3, 6)
            CreateDGV_Footer(dgv_GFoot, "G", 3, 8)
            CreateDGV_Footer(dgv_HFoot, "H", 3, 10)
            CreateDGV_Footer(dgv_IFoot, "I", 3, 12)
            CreateDGV_Footer(dgv_JFoot, "J", 3, 14)
            CreateDGV_Footer(dgv_K1Foot, "K1", 4, 6)
            CreateDGV_Footer(dgv_K2Foot, "K2", 4, 8)
            CreateDGV_Footer(dgv_K3Foot, "K3", 4, 10)
            CreateDGV_Footer(dgv_KTotal, "KT", 4, 11)
        End If
        ' Repositioning runs only after every grid on pages 2 to 4 exists, so the layout sees the
        ' final heights.
        If ToBeDisplayed Then
            RepositionPanels(2)
            RepositionPanels(3)
            RepositionPanels(4)
        End If
    End Sub
    ''' <summary>
    ''' Builds a one-row, disabled totals grid for a section. On page 4 the grid has three columns;
    ''' on the other pages it has five.
    ''' </summary>
    Private Sub CreateDGV_Footer(ByRef dgv As DataGridView,
                                          ByVal section As String,
                                          ByVal pageNumber As Int32,
                                          ByVal panelNumber As Int32)

        Dim BackGrndColor As Color = Color.White
        If ToBeDisplayed Then
            ' This looks for the panel named "BF_Master" plus the page number, then for its child
            ' named "BF_1" plus the panel number, ignoring case. If nothing matches, the grid is
            ' still configured but is never added to any container.
            For Each ctl As Object In VBForm.controls

                If ctl.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If ctl.name.toupper = ("BF_Master".ToUpper & pageNumber.ToString) Then

                        For Each ChildCtl As Object In ctl.controls
                            If ChildCtl.name.tostring.ToUpper = ("BF_1".ToUpper & panelNumber.ToString) Then
                                BackGrndColor = ChildCtl.backcolor
                                ChildCtl.controls.add(dgv)
                            End If
                        Next

                    End If
                End If
            Next
        Else
            ' When hidden, the grid goes straight onto the form so it still has a parent.
            VBForm.controls.add(dgv)
        End If

        ' The control is created before any columns or rows are added and before it is resized.
        dgv.CreateControl()
        dgv.BringToFront()
        dgv.Top = 0
        ' IIf evaluates both branches and returns Object here, so the product is converted back to
        ' Int32 on assignment: 90*4 = 360 on page 4 and 100*4 = 400 elsewhere.
        Dim width As Int32 = IIf(pageNumber = 4, StdColWidthPg4, StdColWidth) * 4
        If pageNumber = 4 Then
            Dim width2 = (StdColWidthPg4 * 5)
            dgv.Left = LeftMargin + RowHeadersWidth + width + width2 - 1
        Else
            dgv.Left = LeftMargin + RowHeadersWidth + width - 1
        End If

        dgv.DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)
        dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        dgv.DefaultCellStyle.SelectionBackColor = Color.White
        dgv.DefaultCellStyle.SelectionForeColor = Color.Black
        dgv.ColumnHeadersVisible = False
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = False
        dgv.AllowUserToResizeRows = False
        dgv.MultiSelect = False
        dgv.Enabled = False 'i'm not enabling this because then i can't see the values in the columns.
        dgv.TabStop = False

        ' The name is "FOOT_" plus the section, for example "FOOT_KT" for the page 4 grand total.
        dgv.Name = "FOOT_" + section
        dgv.ScrollBars = ScrollBars.None

        With dgv
            If Not LoadedOnce Then
                ' Off page 4 there is a label column plus four amount columns; on page 4 there is
                ' a label column plus two amount columns. Amounts start as the text "0.00" and
                ' display with the "#,##0.00" format.
                If pageNumber <> 4 Then
                    .Columns.Add("2", "")
                    .Columns(0).Width = StdColWidth
                    .Columns.Add("3", "")
                    .Columns(1).Width = StdColWidth
                    .Columns(1).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("4", "")
                    .Columns(2).Width = StdColWidth
                    .Columns(2).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("5", "")
                    .Columns(3).Width = StdColWidth
                    .Columns(3).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("6", "")
                    .Columns(4).Width = StdColWidth
                    .Columns(4).DefaultCellStyle.Format = "#,##0.00"
                    .Rows.Add({EF("Totals", "Totaux"), "0.00", "0.00", "0.00", "0.00"})
                Else
                    .Columns.Add("7", "")
                    .Columns(0).Width = StdColWidthPg4
                    .Columns.Add("8", "")
                    .Columns(1).Width = StdColWidthPg4
                    .Columns(1).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("10", "")
                    .Columns(2).Width = StdColWidthPg4
                    .Columns(2).DefaultCellStyle.Format = "#,##0.00"
                    ' The "KT" footer gets the Totals label pair, and every other page 4 footer
                    ' gets the Subtotals pair.
                    .Rows.Add({IIf(section.StartsWith("KT"), EF("Totals", "Totaux"), EF("Subtotals", "Totaux partiels")), "0.00", "0.00"})
                End If
                ' Every footer cell is shaded WhiteSmoke so it stands apart from the editable
                ' grids.
                For dc = 0 To .ColumnCount - 1
                    .Columns(dc).DefaultCellStyle.BackColor = Color.WhiteSmoke
                Next
            End If

        End With

        ' Resizing comes last so the height and width reflect the columns and row just added.
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)


    End Sub

End Class
