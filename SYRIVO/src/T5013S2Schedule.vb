' Edits the six sections of the T5013 Schedule 2 gift and contribution lists. Sections A to D are
' amount lines and E and F are question lines, each in its own DataGridView bound to t5013S2GB
' rows for the current company. The first DoCalculationsOnThisDataEntryForm call, while Loading is
' still True, builds the grids, places them in numbered panels on the shown form or on a hidden
' one, and loads each section ordered by line number. Each committed cell edit is written straight
' to the database: a first edit on a blank row inserts a skeleton record and an update then sets
' the edited field, with rows found by company number, section code and line number. Deletes use
' the same key, and after each change the section totals are summed again and the display
' refreshed.
Imports Common
Imports Common.Globals
Imports Common.RemoteClass
Imports Common.ValidationAndFormatting

Public Class T5013S2Schedule
    Inherits SYRIVO.T5013S2_Schedule_Fields
#Region "LOCAL_VARS"
    ''' <summary>
    ''' Stays True until the first DoCalculationsOnThisDataEntryForm pass finishes, and again while
    ''' RecreateAllDGVs reloads the grids; the cell-change and row-deleted handlers return early
    ''' while it is True, so binding data does not trigger database writes.
    ''' </summary>
    Private Loading As Boolean = True 'started with TRUE. 
    Private LoadedOnce As Boolean
    ''' <summary>
    ''' Re-entrancy guard: while a cell-change handler fills a new row's hidden key cells, each
    ''' assignment raises CellValueChanged again, and this flag makes those nested calls return at
    ''' once.
    ''' </summary>
    Private AddingLineToDGV As Boolean

    Private StyleOverridden As New DataGridViewCellStyle
    Private StyleNotOverridden As New DataGridViewCellStyle

    ''' <summary>
    ''' Layout units in pixels: a standard column is 100 wide and the wide text columns use twice
    ''' that; rows are 22 high; grids sit 10 from the panel's left edge with a 24-wide row header.
    ''' </summary>
    Private StdColWidth As Integer = 100
    Private StdRowHeight As Integer = 22
    Private LeftMargin As Integer = 10
    Private RowHeadersWidth As Integer = 24

    ''' <summary>
    ''' Left at its default False, so DGVProperties turns off column resizing on every grid.
    ''' </summary>
    Private AllowUserToResizeColumns As Boolean

    'need to record the list of fields in this DGV so new lines can be added to db after first cell entry
    Private columnList_Type1 As ArrayList

    ''' <summary>
    ''' Database field names for question-line sections E and F, in the same order as the Type2
    ''' column indexes below; Cellchanged_Type2 maps an edited column index to its field through
    ''' this list, so the list and the indexes must stay in step.
    ''' </summary>
    Private columnList_Type2 As ArrayList

    ''' <summary>
    ''' One grid per section, A to D amount lines and E and F question lines; CreateDGV_Type1 and
    ''' CreateDGV_Type2 replace these instances through their ByRef parameter before any use.
    ''' </summary>
    Private dgv_A As New DataGridView
    Private dgv_B As New DataGridView
    Private dgv_C As New DataGridView
    Private dgv_D As New DataGridView
    Private dgv_E As New DataGridView
    Private dgv_F As New DataGridView

    ''' <summary>
    ''' Column positions in the grids of sections A to D, following the select order in
    ''' CreateDGV_Populate1: index 0 is the identity, 1 to 6 are the visible entry columns, and 7 to
    ''' 9 are the hidden section code, line number and company number that locate the database row.
    ''' </summary>
    Private Type1_Col_ID As Integer = 0
    Private Type1_Col0 As Integer = 1
    Private Type1_Col1 As Integer = 2
    Private Type1_Col2 As Integer = 3
    Private Type1_Col3 As Integer = 4
    Private Type1_Col4 As Integer = 5
    Private Type1_Col5 As Integer = 6
    Private Type1_Col_SectionCode As Integer = 7
    Private Type1_Col_LineNumber As Integer = 8
    Private Type1_Col_CompanyNumber As Integer = 9

    ' this section must correspond to the db field names for t5013s2gb table.

    Private Type2_Col_ID As Integer = 0
    ''' <summary>
    ''' Same layout for sections E and F: hidden identity at 0, entry columns at 1 to 6 and hidden
    ''' keys at 7 to 9, matching the select order in CreateDGV_Populate2; GetNewLineNumber and the
    ''' delete routines read the line number through the Type1 index, which is likewise 8.
    ''' </summary>
    Private Type2_Col0 As Integer = 1
    Private Type2_Col1 As Integer = 2
    Private Type2_Col2 As Integer = 3
    Private Type2_Col3 As Integer = 4
    Private Type2_Col4 As Integer = 5
    Private Type2_Col5 As Integer = 6
    Private Type2_Col_SectionCode As Integer = 7
    Private Type2_Col_LineNumber As Integer = 8
    Private Type2_Col_CompanyNumber As Integer = 9

#End Region

#Region "CONTROL OF TEXTBOXES IN DATAGRIDVIEW IN EDIT MODE"
    ''' <summary>
    ''' WithEvents reference to the text box the grid is currently editing; the
    ''' EditingControlShowing handlers point it at the active editor so the key-press and validating
    ''' handlers below run for it, or set it to Nothing for columns that need no filtering.
    ''' </summary>
    Dim WithEvents ThisControl As TextBox
    Dim oldText As String = ""

    Private Sub thiscontrol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThisControl.TextChanged

    End Sub

    ''' <summary>
    ''' The editor's Tag has the form "X-n": the first character picks the rule and everything from
    ''' the third character on is the maximum length. For "C" (currency) only digits, the decimal
    ''' point, comma, minus sign and backspace get through; any other key is swallowed by clearing
    ''' it.
    ''' </summary>
    Private Sub thiscontrol_keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        Dim kpval As String = sender.tag.ToString.Substring(0, 1)
        Dim maxlength As String = sender.tag.ToString.Substring(2)
        Select Case kpval
            Case "C"
                Select Case e.KeyChar
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ".", ",", "-"
                    Case ControlChars.Back
                    Case Else
                        e.Handled = True
                        e.KeyChar = ChrW(0)
                End Select
            Case Else
        End Select
        ' Length check for every key but backspace. When text is selected the typed key will
        ' replace it, so one extra character is allowed. Example with tag "C-14": at 13 characters
        ' a key is accepted and at 14 it is blocked, unless some text is selected, which lifts the
        ' limit to 15.
        If e.KeyChar <> ChrW(Keys.Back) Then
            Dim editControl As New DataGridViewTextBoxEditingControl
            editControl = CType(sender, DataGridViewTextBoxEditingControl)
            If editControl.SelectionLength >= 1 Then maxlength += 1
            If editControl.Text.Length > CInt(maxlength) - 1 Then
                e.Handled = True
                e.KeyChar = ChrW(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the editor tries to give up focus. A currency editor holding non-numeric text is
    ''' reset to "0", and a date editor ("D") whose text is not a date is emptied; in both cases the
    ''' cancel keeps focus in the cell so the reset value is seen before moving on. Other tags pass
    ''' unchecked.
    ''' </summary>
    Private Sub thiscontrol_validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        Dim kpval As String = sender.tag.ToString.Substring(0, 1)
        Select Case kpval
            Case "C"
                If Not IsNumeric(sender.text) Then
                    sender.text = "0"
                    e.Cancel = True
                End If
            Case "D"
                If Not IsDate(sender.text) Then
                    sender.text = ""
                    e.Cancel = True
                End If
            Case Else
        End Select
    End Sub
#End Region

#Region "EVENTS AND DELEGATES"
    ''' <summary>
    ''' DataChangedEvent is raised at the end of each calculation pass with the table name and the
    ''' DoCalculations action.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

#Region "SNAPSHOT"
    ''' <summary>
    ''' Holds only an Enabled flag, which the calculation, company-change and opening routines set
    ''' to False.
    ''' </summary>
    Private SS As Snapshot
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

#End Region

#Region "CREATE DELEGATE INTERFACE AND GENERIC METHODS"
    ''' <summary>
    ''' With isDirect the object works without a shown form, on the persistent or the plain tax-slip
    ''' connection as isDirectPersistent chooses. Otherwise it backs a displayed form on the
    ''' persistent connection, updates through a background worker, is linked to the T5013 summary,
    ''' and has the add events wired to BeforeAdd and AfterAdd. In every case the record is keyed by
    ''' company number alone.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T5013S2"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~" '6 tildes for char and numeric types. 8 for date.
        IdentityField = "T5013S2_ID"
        FormTitle = "T5013 Schedule 2"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            Me.ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            AssociatedForms.Add("T5013SUM")
            AssociatedSummaryName = "T5013Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' When asked for the "T5013SUM" dependent, builds a T5013Summary tied back to "T5013", adds it
    ''' to the passed driver and has the driver wire its events; any other name is ignored. deDriver
    ''' is late bound, so it must offer Add and AddEventHandlersForHiddenClasses.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' If the abstract class that this particular class is based on uses child classes derived from another abstract class, the child class must setup the grandchildren.
        If str = "T5013SUM" Then
            Dim _obj As New T5013Summary(True, False)
            _obj.AssociatedForms.Add("T5013")
            deDriver.Add(_obj)
            deDriver.AddEventHandlersForHiddenClasses(_obj)
        End If
    End Sub

    Public Sub Setup3()

    End Sub
#End Region

#Region "DGV CREATION"
    ''' <summary>
    ''' Builds all six section grids on page 1: amount sections A to D go into panels 5, 8, 11 and
    ''' 14, question sections E and F into panels 17 and 20. Connections are closed first, and
    ''' panels are laid out again only when the form is shown.
    ''' </summary>
    Private Sub CreateAllDGVs()
        DT.DataAccessInterface.CloseAllConnections(False)
        ' DRAW AMOUNT LINES FIRST
        CreateDGV_Type1(dgv_A, "A", 1, 5)
        CreateDGV_Type1(dgv_B, "B", 1, 8)
        CreateDGV_Type1(dgv_C, "C", 1, 11)
        CreateDGV_Type1(dgv_D, "D", 1, 14)
        'DRAW QUESTION LINES
        CreateDGV_Type2(dgv_E, "E", 1, 17)
        CreateDGV_Type2(dgv_F, "F", 1, 20)
        If Me.ToBeDisplayed Then
            RepositionPanels(1)
        End If
    End Sub

    ''' <summary>
    ''' Applies widths, headers, formats and alignment to an amount-section grid after binding.
    ''' Sections C and D carry box numbers 104, 104-1 and so on, while A and B carry 103; each
    ''' header puts the box number on one line and the label on the next.
    ''' </summary>
    Private Sub DGVColumnProperties1(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type1_Col0).Width = StdColWidth
            .Columns(Type1_Col0).HeaderText = IIf((section = "C") Or (section = "D"), "104", "103") & vbCrLf & EF("Eligible Amount", "Montant admissible")
            .Columns(Type1_Col0).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type1_Col1).Width = StdColWidth
            .Columns(Type1_Col1).HeaderText = IIf((section = "C") Or (section = "D"), "104-1", "103-1") & vbCrLf & EF("Value of the gift", "Valeur du don")
            .Columns(Type1_Col1).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type1_Col2).Width = StdColWidth * 2
            .Columns(Type1_Col2).HeaderText = IIf((section = "C") Or (section = "D"), "104-2", "103-2") & vbCrLf & EF("Name of the gift's recipient", "Nom du donataire")
            .Columns(Type1_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(Type1_Col3).Width = StdColWidth
            .Columns(Type1_Col3).HeaderText = IIf((section = "C") Or (section = "D"), "104-3", "103-3") & vbCrLf & EF("Date the recipient received the gift", "Date à laquelle le donataire a reçu le don")
            .Columns(Type1_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(Type1_Col3).DefaultCellStyle.Format = "MMM dd, yyyy"
            .Columns(Type1_Col4).Width = StdColWidth * 2
            .Columns(Type1_Col4).HeaderText = IIf((section = "C") Or (section = "D"), "104-4", "103-4") & vbCrLf & EF("Description of the gifted property", "Description du bien donné")
            .Columns(Type1_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(Type1_Col5).Width = StdColWidth * 2
            .Columns(Type1_Col5).HeaderText = IIf((section = "C") Or (section = "D"), "104-5", "103-5") & vbCrLf & EF("Donor's name on the receipt", "Nom du donateur que le donataire a inscrit sur le reçu")
            .Columns(Type1_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            ' Key columns stay bound but hidden, since the cell-change and delete routines read
            ' them to build their WHERE clauses.
            .Columns(Type1_Col_ID).Visible = False
            .Columns(Type1_Col_SectionCode).Visible = False
            .Columns(Type1_Col_LineNumber).Visible = False
            .Columns(Type1_Col_CompanyNumber).Visible = False
        End With
        ' Sorting is turned off on every column so rows keep the line-number order of the query.
        For i As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Same job for the question sections: E headers use box 105 and F headers box 106, with
    ''' separate label texts where the two sections differ. Column 4 is the date column here, shown
    ''' as short month name, day and year.
    ''' </summary>
    Private Sub DGVColumnProperties2(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type2_Col0).Width = StdColWidth
            If section = "E" Then
                .Columns(Type2_Col0).HeaderText = "105" & vbCrLf & EF("Eligible Amount", "Montant admissible")
            Else
                .Columns(Type2_Col0).HeaderText = "106" & vbCrLf & EF("Eligible Amount", "Montant admissible")
            End If
            .Columns(Type2_Col0).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col1).Width = StdColWidth * 2
            If section = "E" Then
                .Columns(Type2_Col1).HeaderText = "105-1" & vbCrLf & EF("Name of the registered party, or of the provincial or territorial division of the registered party", "Nom du parti enregistré ou de la division provinciale ou territoriale du parti enregistré")
            Else
                .Columns(Type2_Col1).HeaderText = "106-1" & vbCrLf & EF("Name of the provincial or territorial registered party", "Nom du parti provincial ou territorial enregistré")
            End If
            .Columns(Type2_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col2).Width = StdColWidth * 2
            If section = "E" Then
                .Columns(Type2_Col2).HeaderText = "105-2" & vbCrLf & EF("Name of the registered constituency association", "Nom de l'association de circonscription inscrite")
            Else
                .Columns(Type2_Col2).HeaderText = "106-2" & vbCrLf & EF("Name of the registered constituency association", "Nom de l'association de circonscription inscrite")
            End If
            .Columns(Type2_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col3).Width = StdColWidth * 2
            If section = "E" Then
                .Columns(Type2_Col3).HeaderText = "105-3" & vbCrLf & EF("Name of the candidate", "Nom du candidat")
            Else
                .Columns(Type2_Col3).HeaderText = "106-3" & vbCrLf & EF("Name of the candidate", "Nom du candidat")
            End If
            .Columns(Type2_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col4).Width = StdColWidth
            If section = "E" Then
                .Columns(Type2_Col4).HeaderText = "105-4" & vbCrLf & EF("Date the recipient received the contribution", "La date à laquelle le donataire a reçu la cont...")
            Else
                .Columns(Type2_Col4).HeaderText = "106-4" & vbCrLf & EF("Date the recipient received the contribution", "La date à laquelle le donataire a reçu la cont...")
            End If
            .Columns(Type2_Col4).DefaultCellStyle.Format = "MMM dd, yyyy"
            .Columns(Type2_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col5).Width = StdColWidth * 2
            If section = "E" Then
                .Columns(Type2_Col5).HeaderText = "105-5" & vbCrLf & EF("Donor's name on the receipt", "Le nom du donateur que le donataire a inscrit sur le reçu")
            Else
                .Columns(Type2_Col5).HeaderText = "106-5" & vbCrLf & EF("Donor's name on the receipt", "Le nom du donateur que le donataire a inscrit sur le reçu")
            End If
            .Columns(Type2_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col_ID).Visible = False
            .Columns(Type2_Col_SectionCode).Visible = False
            .Columns(Type2_Col_LineNumber).Visible = False
            .Columns(Type2_Col_CompanyNumber).Visible = False
        End With
        For i As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds the field list for the amount layout, selects those fields from t5013S2GB for the
    ''' current company and the given section ordered by line number, and binds the result as the
    ''' grid's DataSource. The bound table's columns follow the select order, which is what makes
    ''' the Type1 index fields valid. Any failure is rethrown to the caller.
    ''' </summary>
    Private Sub CreateDGV_Populate1(ByVal dgv As DataGridView, ByVal section As String)
        'developer 2015 01 06 get section name, pass to datatype creation
        columnList_Type1 = New ArrayList
        'populate the arraylist with the field names - allows easy adding of enpty row
        columnList_Type1.Add("T5013S2GB_ID")
        columnList_Type1.Add("COL0_Currency")
        columnList_Type1.Add("COL1_Currency")
        columnList_Type1.Add("COL2_Text")
        columnList_Type1.Add("COL3_Date")
        columnList_Type1.Add("COL4_Text")
        columnList_Type1.Add("COL5_Text")
        columnList_Type1.Add("SectionCode")
        columnList_Type1.Add("LineNumber")
        columnList_Type1.Add("Companynumber")

        Dim dsT5013S2GB As New DataSet
        Dim sqlstr As String
        Try
            Dim str As String = ""
            Dim sep As String = ""
            ' Joins the names with commas, giving "T5013S2GB_ID,COL0_Currency,COL1_Currency,..."
            ' for the select list.
            For Each s As String In columnList_Type1
                str += sep + s
                sep = ","
            Next

            ' Single quotes in the company number are doubled so it fits inside the quoted
            ' literal; the section code is inserted as given.
            sqlstr = "Select " & str & " from t5013S2GB where companynumber='" & (Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber")
            DTCrudx.CreateDataSet(dsT5013S2GB, "T5013S2GB", sqlstr)
            Dim dtT5013S2GB As DataTable = dsT5013S2GB.Tables(0)
            dgv.DataSource = dtT5013S2GB
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same as CreateDGV_Populate1 for the question layout, where only column 0 is currency,
    ''' columns 1 to 3 and 5 are text and column 4 is the date; both layouts read the same table,
    ''' and the SectionCode filter keeps each grid to its own rows.
    ''' </summary>
    Private Sub CreateDGV_Populate2(ByVal dgv As DataGridView, ByVal section As String)
        'developer 2015 01 06 get section name, pass to datatype creation
        columnList_Type2 = New ArrayList
        'populate the arraylist with the field names - allows easy adding of enpty row
        columnList_Type2.Add("T5013S2GB_ID")
        columnList_Type2.Add("COL0_Currency")
        columnList_Type2.Add("COL1_Text")
        columnList_Type2.Add("COL2_Text")
        columnList_Type2.Add("COL3_Text")
        columnList_Type2.Add("COL4_Date")
        columnList_Type2.Add("COL5_Text")
        columnList_Type2.Add("SectionCode")
        columnList_Type2.Add("LineNumber")
        columnList_Type2.Add("Companynumber")

        Dim dsT5013S2GB As New DataSet
        Dim sqlstr As String
        Try
            Dim str As String = ""
            Dim sep As String = ""
            For Each s As String In columnList_Type2
                str += sep + s
                sep = ","
            Next

            sqlstr = "Select " & str & " from t5013S2GB where companynumber='" & (Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber")
            DTCrudx.CreateDataSet(dsT5013S2GB, "T5013S2GB", sqlstr)
            Dim dtT5013S2GB As DataTable = dsT5013S2GB.Tables(0)
            dgv.DataSource = dtT5013S2GB
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reloads every section for the current company. Loading is raised around the reload so the
    ''' CellValueChanged events caused by rebinding are ignored.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        Loading = True
        RecreateDGV1(dgv_A, "A")
        RecreateDGV1(dgv_B, "B")
        RecreateDGV1(dgv_C, "C")
        RecreateDGV1(dgv_D, "D")
        RecreateDGV2(dgv_E, "E")
        RecreateDGV2(dgv_F, "F")
        Loading = False
    End Sub

    ''' <summary>
    ''' Unbinds before repopulating so the grid builds fresh columns from the new table; the key
    ''' columns are hidden and formatting is reapplied because the new columns come with default
    ''' settings. Header height, grid height and panel positions are then recomputed for the new row
    ''' count.
    ''' </summary>
    Private Sub RecreateDGV1(ByVal dgv As DataGridView, ByVal section As String)
        dgv.DataSource = Nothing
        CreateDGV_Populate1(dgv, section)
        dgv.Columns(Type1_Col_ID).Visible = False
        dgv.Columns(Type1_Col_SectionCode).Visible = False
        dgv.Columns(Type1_Col_LineNumber).Visible = False
        dgv.Columns(Type1_Col_CompanyNumber).Visible = False
        DGVColumnProperties1(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(1)
    End Sub

    ''' <summary>
    ''' Question-layout counterpart of RecreateDGV1.
    ''' </summary>
    Private Sub RecreateDGV2(ByVal dgv As DataGridView, ByVal section As String)
        dgv.DataSource = Nothing
        CreateDGV_Populate2(dgv, section)
        dgv.Columns(Type2_Col_ID).Visible = False
        dgv.Columns(Type2_Col_SectionCode).Visible = False
        dgv.Columns(Type2_Col_LineNumber).Visible = False
        dgv.Columns(Type2_Col_CompanyNumber).Visible = False
        DGVColumnProperties2(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(1)
    End Sub

#End Region

#Region "FOR TYPE 1 DGV's"
    ''' <summary>
    ''' Creates a fresh grid and hands it back through the ByRef parameter so the section field
    ''' refers to it; the handlers wired here drive all database writes for the grid. On a shown
    ''' form the grid goes into the child panel named BF_1 plus the panel number inside the panel
    ''' named BF_Master plus the page number, compared without case: page 1, panel 5 looks for
    ''' "BF_MASTER1" and then "BF_15". The grid takes that panel's back colour, or white if none
    ''' matches.
    ''' </summary>
    Private Sub CreateDGV_Type1(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        'developer 2015 03 31 panels are transported but not datagridviews. THis is because the datagridview object is destroyed by the dispose method and
        'cannot be resurected.
        'Declare the dgv.
        dgv = New DataGridView

        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type1
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type1
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        Dim mybackcolor As Color = Color.White
        If ToBeDisplayed Then
            For Each c As Object In VBForm.controls
                If c.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If c.name.toupper = ("BF_Master").ToUpper + pageNumber.ToString Then
                        For Each cc As Object In c.controls
                            If cc.name.ToString.ToUpper = ("BF_1").ToUpper + panelNumber.ToString Then
                                Debug.Print(cc.GetType.ToString + " " + cc.name)
                                cc.controls.add(dgv)
                                mybackcolor = cc.backcolor
                            End If
                        Next
                    End If
                End If
            Next
        Else
            'refers to the vbform in cruddx. Set to the hidden form to facilitate autoresizegrid
            VBForm.controls.add(dgv)
        End If

        ' The grid is filled once it has a parent, whose binding context makes its columns, and a
        ' handle: Mono binds a grid again when its handle is made, dropping its column settings.
        dgv.Handle.ToInt32()
        CreateDGV_Populate1(dgv, Section)
        'set dgv basic properties.
        DGVProperties(dgv, mybackcolor, Section)
        'set up columns for the dgv
        DGVColumnProperties1(dgv, Section)

        ' By now DGVProperties has set the row height, the grid name and the section Tag that the
        ' height calculation and the cell-change handler depend on; with scroll bars off, the
        ' grid's height and width must be fitted to its rows and visible columns.
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    'developer 2015 01 07 10:42 pm - write code to change existing data in database based on changes in grid
    'first, decide how to recognize the row to change. You would like to ue the indentifying field but if you
    'add new lines to the dgv, you would always have to capture and write the value of the identifying field on cellchange.
    'use key1 in the T5013S2GB record - for dontaions reveived it is CompanyNumber field in table - it will always be filled
    'before the line is added.

    Private Sub Cellchanged_Type1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' Writes each committed cell edit of an amount section straight to t5013S2GB; nested
        ' events raised while a new row is set up, and events during loading, are ignored.
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, System.Windows.Forms.DataGridView)

        Dim sqlstr As String = ""
        If IfNull(dgv.CurrentRow.Cells(Type1_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(Type1_Col_ID).Value = -1
            dgv.CurrentRow.Cells(Type1_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value = GetNewLineNumber(dgv)
            If dgv.CurrentCell.ColumnIndex <> Type1_Col0 Then dgv.CurrentRow.Cells(Type1_Col0).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type1_Col1 Then dgv.CurrentRow.Cells(Type1_Col1).Value = 0
            sqlstr = "insert into t5013S2GB (CompanyNumber,SectionCode,LineNumber)" &
                " values ('" & Replace(CompanyNumber, "'", "''") & "', " & "'" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value & "', " &
                dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString & ")"
            DTCrudx.ExecuteSQL(sqlstr, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        ' The edited cell's column index picks the field name from columnList_Type1; index 1, for
        ' example, gives "COL0_Currency".
        Dim cell As DataGridViewCell = dgv.CurrentCell
        Dim row As DataGridViewRow = dgv.CurrentRow
        Dim col As System.Windows.Forms.DataGridViewColumn = dgv.Columns(0)
        Dim colIndex As Integer = cell.ColumnIndex
        Dim fld As String = columnList_Type1.Item(colIndex)
        Dim valu As Object = cell.Value
        Dim valutosave As String = ""
        ' Values are formatted under US English culture so an amount is written with a decimal
        ' point, and the user's culture is restored afterwards. Currency cells go through IfNull
        ' with 0 as fallback, text cells are quoted with single quotes doubled, and the date cell
        ' becomes a #-delimited literal, or null when it is not a valid date.
        Common.Globals.SetCultureToEnglishUS()
        Select Case cell.ColumnIndex
            Case Type1_Col0, Type1_Col1
                valu = Common.Globals.IfNull(valu, 0)
                valutosave = valu.ToString()
            Case Type1_Col2, Type1_Col4, Type1_Col5
                valu = Common.Globals.IfNull(valu, "")
                valutosave = "'" & valu.Replace("'", "''") & "'"
            Case Type1_Col3
                If Not IsDate(valu) Then
                    valutosave = "null"
                Else
                    valutosave = "#" + (valu) + "#"
                End If
        End Select
        Common.Globals.SetCultureToUser()

        sqlstr = "update t5013S2GB set " & fld & "= " & valutosave & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value &
            "' and linenumber = " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sqlstr, False)

        ' A first entry adds a new placeholder row, so the grid height and page layout are
        ' recomputed before the totals pass.
        ResizeGridHeight(dgv)
        RepositionPanels(PageNumber)
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    ''' <summary>
    ''' Tags the editing text box with its rule for the key-press and validating handlers: "C-14"
    ''' for the two currency columns, "T-40" for text and "D-20" for the date column. Hidden key
    ''' columns fall to the last branch, which drops the reference so no filter applies.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type1(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type1_Col0, Type1_Col1
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type1_Col2
                e.Control.Tag = "T-40"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type1_Col3
                e.Control.Tag = "D-20"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type1_Col4
                e.Control.Tag = "T-40"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type1_Col5
                e.Control.Tag = "T-40"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Else

                ThisControl = Nothing
                oldText = Nothing
        End Select
    End Sub

#End Region

#Region "DGV FOR TYPE 2 COLUMNS"
    ''' <summary>
    ''' Question-layout counterpart of CreateDGV_Type1: same panel lookup, back colour and
    ''' hidden-form placement, but bound and formatted by the Type2 routines and wired to the Type2
    ''' handlers.
    ''' </summary>
    Private Sub CreateDGV_Type2(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        'developer 2015 03 31 panels are transported but not datagridviews. THis is because the datagridview object is destroyed by the dispose method and
        'cannot be resurected.
        'Declare the dgv.
        dgv = New DataGridView

        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type2
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type2
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        Dim mybackcolor As Color = Color.White
        If ToBeDisplayed Then
            For Each c As Object In VBForm.controls
                If c.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If c.name.toupper = ("BF_Master").ToUpper + pageNumber.ToString Then
                        For Each cc As Object In c.controls
                            If cc.name.ToString.ToUpper = ("BF_1").ToUpper + panelNumber.ToString Then
                                cc.controls.add(dgv)
                                mybackcolor = cc.backcolor
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        dgv.Handle.ToInt32()
        CreateDGV_Populate2(dgv, Section)
        DGVProperties(dgv, mybackcolor, Section)
        DGVColumnProperties2(dgv, Section)

        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    'developer 2015 01 07 10:42 pm - write code to change existing data in database based on changes in grid
    'first, decide how to recognize the row to change. You would like to ue the indentifying field but if you
    'add new lines to the dgv, you would always have to capture and write the value of the identifying field on cellchange.
    'use key1 in the T5013S2GB record - for dontaions reveived it is CompanyNumber field in table - it will always be filled
    'before the line is added.

    Private Sub Cellchanged_Type2(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' Same write-through as Cellchanged_Type1, for sections E and F.
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, System.Windows.Forms.DataGridView)

        Dim sqlstr As String = ""
        If IfNull(dgv.CurrentRow.Cells(Type2_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(Type2_Col_ID).Value = -1
            dgv.CurrentRow.Cells(Type2_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(Type2_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(Type2_Col_LineNumber).Value = GetNewLineNumber(dgv)
            ' Only column 0 is currency here, so an unedited column 0 starts at 0 while the first
            ' text column is set to DBNull rather than a number.
            If dgv.CurrentCell.ColumnIndex <> Type2_Col0 Then dgv.CurrentRow.Cells(Type2_Col0).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type2_Col1 Then dgv.CurrentRow.Cells(Type2_Col1).Value = DBNull.Value
            sqlstr = "insert into t5013S2GB (CompanyNumber,SectionCode,LineNumber)" &
                " values ('" & Replace(CompanyNumber, "'", "''") & "', " & "'" & dgv.CurrentRow.Cells(Type2_Col_SectionCode).Value & "', " &
                dgv.CurrentRow.Cells(Type2_Col_LineNumber).Value.ToString & ")"
            DTCrudx.ExecuteSQL(sqlstr, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        Dim cell As DataGridViewCell = dgv.CurrentCell
        Dim row As DataGridViewRow = dgv.CurrentRow
        Dim col As System.Windows.Forms.DataGridViewColumn = dgv.Columns(0)
        Dim colIndex As Integer = cell.ColumnIndex
        ' Field names come from columnList_Type2; in this layout index 4 maps to "COL4_Date".
        Dim fld As String = columnList_Type2.Item(colIndex)
        Dim valu As Object = cell.Value
        Dim valutosave As String = ""
        Common.Globals.SetCultureToEnglishUS()
        ' Same culture switch and literal rules as the amount sections, with column 0 the only
        ' number and column 4 the only date.
        Select Case cell.ColumnIndex
            Case Type2_Col0
                valu = Common.Globals.IfNull(valu, 0)
                valutosave = valu.ToString()
            Case Type2_Col1, Type2_Col2, Type2_Col3, Type2_Col5
                valu = Common.Globals.IfNull(valu, "")
                valutosave = "'" & valu.Replace("'", "''") & "'"
            Case Type2_Col4
                If Not IsDate(valu) Then
                    valutosave = "null"
                Else
                    valutosave = "#" + (valu) + "#"
                End If
        End Select
        Common.Globals.SetCultureToUser()

        sqlstr = "update t5013S2GB set " & fld & "= " & valutosave & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type2_Col_SectionCode).Value &
            "' and linenumber = " & dgv.CurrentRow.Cells(Type2_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sqlstr, False)

        ResizeGridHeight(dgv)
        RepositionPanels(PageNumber)
        DoCalculationsOnThisDataEntryForm("")

    End Sub
    ''' <summary>
    ''' Tags the editor for the question layout: "C-14" for the amount, "T-40" for the four text
    ''' columns and "D-20" for the date.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type2(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type2_Col0
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type2_Col1, Type2_Col2, Type2_Col3, Type2_Col5
                e.Control.Tag = "T-40"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type2_Col4
                e.Control.Tag = "D-20"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                oldText = Nothing
        End Select
    End Sub
#End Region

#Region "SHARED DGV ROUTINES"

    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim dgvname As String = dgv.Name
        Select Case dgvname
            Case "DGV_A", "DGV_B", "DGV_C", "DGV_D"
            Case "DGV_E"
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Raised when the grid cannot handle a cell value; the user sees the invalid-entry message and
    ''' cancelling keeps the edit in place for correction.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim colPosition As Integer = e.ColumnIndex
        ShowMessageBox(RatesConstants.TextInvalidEntry, "")
        e.Cancel = True
    End Sub

    Private Function GetNewLineNumber(ByVal dgv As DataGridView) As Integer
        'find the current highest line number in the datagrid and return it increased by one.
        Dim lineNo As Integer = 0
        For Each dgvr As DataGridViewRow In dgv.Rows
            If IfNull(dgvr.Cells(Type1_Col_LineNumber).Value, 0) > lineNo Then lineNo = dgvr.Cells(Type1_Col_LineNumber).Value
        Next
        lineNo += 1
        Return lineNo
    End Function

    ''' <summary>
    ''' General setup, run once per grid at creation. CreateControl forces the grid to be created
    ''' before it is measured. The row template fixes the 22-pixel height used by ResizeGridHeight,
    ''' and the minimum height 22 * 0.8 = 17.6 becomes 18 on assignment. Editing starts on a
    ''' keystroke or F2. The name becomes "DGV_" plus the section and the Tag the section letter,
    ''' which the cell-change and delete routines use as the section code.
    ''' </summary>
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)

        dgv.CreateControl()
        'general properties for the dgv
        dgv.Top = 0
        dgv.Left = LeftMargin
        dgv.RowTemplate.Height = StdRowHeight
        dgv.RowTemplate.MinimumHeight = StdRowHeight * 0.8


        dgv.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgv.DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)
        dgv.BackgroundColor = backgroundcolor
        dgv.ColumnHeadersDefaultCellStyle.BackColor = backgroundcolor
        dgv.DefaultCellStyle.BackColor = Color.White
        dgv.RowHeadersDefaultCellStyle.BackColor = backgroundcolor
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgv.AutoResizeColumnHeadersHeight()

        dgv.BringToFront()

        ' The placeholder row at the bottom is where a user starts a new line; its first committed
        ' cell edit creates the database row.
        dgv.AllowUserToAddRows = True
        dgv.AllowUserToDeleteRows = True

        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = AllowUserToResizeColumns
        dgv.AllowUserToResizeRows = True
        dgv.MultiSelect = False
        dgv.Name = "DGV_" & section
        dgv.Tag = section
        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True
        ' With scroll bars off, the grid shows only what fits, so ResizeGridHeight and
        ' ResizeGridWidth size it to all rows and visible columns.
        dgv.ScrollBars = ScrollBars.None
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
    End Sub

#End Region

#Region "CHANGED DGV SIZE"
    ''' <summary>
    ''' Ctrl+D, or Delete without Ctrl or Alt, deletes the current row through DeletingRow2 after
    ''' confirmation; the key is marked handled and suppressed so the grid does nothing else with
    ''' it.
    ''' </summary>
    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.Control And Not e.Alt And (e.KeyCode = Keys.D)) Or (Not e.Control And Not e.Alt And (e.KeyCode = Keys.Delete)) Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)
        End If
    End Sub

    ''' <summary>
    ''' Height is the column header height plus one template row height per row, the placeholder
    ''' included, plus 3. Example: header 44, two data rows and the placeholder gives 44 + 3 * 22 +
    ''' 3 = 113. A grid whose name contains "FOOT" leaves the header out; the section grids here are
    ''' named DGV_A to DGV_F.
    ''' </summary>
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        'give me the datagridview object to resize
        'to resize the grid after row add or remove
        'if footer, don't add the column header height to the total.
        Dim nrows As Integer = dgv.RowCount
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + nrows * dgv.RowTemplate.Height + 3
    End Sub

    ''' <summary>
    ''' Width is the row header width plus the widths of visible columns plus 2. With the standard
    ''' widths an amount grid gives 24 + (100 + 100 + 200 + 100 + 200 + 200) + 2 = 926 and a
    ''' question grid 24 + 1000 + 2 = 1026.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        'adjust for addition or deletion of columns only
        Dim widthOfColumns As Integer
        Dim sumofwidOfVIsibleColumns As Integer
        Dim visChange As Integer = 0
        For i As Integer = 0 To dgv.ColumnCount - 1
            If dgv.Columns(i).Visible Then widthOfColumns += dgv.Columns(i).Width
        Next
        sumofwidOfVIsibleColumns = 0
        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + widthOfColumns + sumofwidOfVIsibleColumns + 2
    End Sub
#End Region

#Region "DGVs added new row and row changes"

    ''' <summary>
    ''' Runs after the grid has removed a row the user deleted; the database row was already removed
    ''' in UserDeletingRow. Totals, height and panel positions are updated, and the view returns to
    ''' row 0, which exists because the placeholder row stays in the grid.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, System.Windows.Forms.DataGridView)
        InternalCalculations()
        ResizeGridHeight(dgv)
        RepositionPanels(PageNumber)
        'developer2015 03 13 when row added or deleted, put focus on first cell in first line
        'developer 2015 01 15 set focus in first cell in DGV after deleting row
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

    End Sub
    'developer 2015 03 14 moved the bulk of this code to the deleterow2 sub routine, so it can be reached by both the userdeletingrow(keyUp)
    'and the event
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        ' Asks for confirmation naming the section; a refusal cancels the grid's delete. On
        ' confirmation the database row is deleted by company, section and line number before the
        ' grid removes its row, then totals are recalculated.
        If Loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, System.Windows.Forms.DataGridView)
        'no test to see if section is empty is required here. You only add
        Dim section As String = CType(dgv.Tag, String)
        If Not Common.Globals.Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, section), RatesConstants.TextDeleteCurrentRow) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim sqlstr As String
        sqlstr = "delete from T5013S2GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value.ToString _
                    & "' and linenumber = " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sqlstr, False)
        DTCrudx.CloseConnection()
        InternalCalculations()
    End Sub

    ''' <summary>
    ''' Key-driven delete. With no current row, or on the placeholder row, which has no database
    ''' record, nothing happens. After confirmation the database row is deleted and the grid row
    ''' removed in code, which does not raise UserDeletingRow, then size, layout and totals are
    ''' refreshed as in UserDeletedRow.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)
        Dim dgv As DataGridView = CType(sender, System.Windows.Forms.DataGridView)
        'no test to see if section is empty is required here. You only add

        Dim Section As String = CType(dgv.Tag, String)

        If dgv.CurrentRow Is Nothing Then Exit Sub
        If dgv.CurrentRow.Index = dgv.NewRowIndex Then Exit Sub

        If Not Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, Section), RatesConstants.TextDeleteCurrentRow) Then
            Exit Sub
        End If

        Dim sqlstr As String
        sqlstr = "delete from T5013S2GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value.ToString _
                    & "' and linenumber = " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sqlstr, False)
        DTCrudx.CloseConnection()
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        ResizeGridHeight(dgv)
        RepositionPanels(1)
        InternalCalculations()
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

    End Sub
#End Region

#Region "PROGRAM CONTROL - STANDARD ROUTINES"

    ''' <summary>
    ''' Central recalculation pass, run on cell edits, page changes, deactivation and explicit
    ''' requests. It stops early when focus changes are being ignored, no company is current, or the
    ''' object or company control is suspended. On the first pass, while Loading is True, it builds
    ''' the grids, first making a hidden form to host them if nothing is shown. It then fills the
    ''' header fields, sums the totals, clears Loading, refreshes the display, raises
    ''' DataChangedEvent and saves through UpdateRow.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim stw As New OurTimer
        stw.StartTimer()
        stw.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        End If

        isValid(True)

        If Loading Then
            If Not ToBeDisplayed Then
                If VBForm Is Nothing Then VBForm = New Form()
            End If
            CreateAllDGVs()
        End If

        CheckCompanyObject(True)
        If ToBeDisplayed Then

            ' The year end comes from the associated T5013Summary; the new instance only supplies
            ' the type to GetAssociatedSummaryObject, whose result replaces it. The same four
            ' header values are set for cnt 1 and 2.
            Dim zObj As New SYRIVO.T5013Summary(True, False)
            zObj = DirectCast(Me.GetAssociatedSummaryObject(zObj), SYRIVO.T5013Summary)
            For cnt As Integer = 1 To 2
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, cnt)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, cnt)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, cnt)
                UControlByElmName("T5013Sum.YearEnd", "text", FormatMaster(zObj._YearEnd, BoxType.Dated, "DE"), cnt)
            Next
        End If
        InternalCalculations()
        Loading = False
        LoadedOnce = True

        If Me.ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Listeners get the change notice before the record is saved through UpdateRow below.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DoCalculations)

        SS.Enabled = False

        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & stw.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Called when other data this form depends on changes; it reruns the calculation pass, which
    ''' already ends in UpdateRow, then calls UpdateRow once more. Suspension is checked here too,
    ''' so a suspended object does no work.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim stw As New OurTimer ' We want to time how long this takes.
        stw.StartTimer()
        stw.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        End If

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & stw.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' IgnoreLoseFocus acts as a one-shot skip: the first activation after it is set clears it and
    ''' does nothing else. Otherwise the position indicator and status message are updated, and the
    ''' data is reread through RefreshFromDatabase once the class has loaded data.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        'Called from cruddx whenever any form is activated. Will setup form specific default values or force positioning back to file start in required.

        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        Me.UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then

            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Leaving the form runs a last calculation pass and then commits the persistent tax-slip
    ''' connection, in that order.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        'Called from cruddx whenever any form is deactivated. Will do any reforming (mandatory entries, auto routines, etc)
        Me.ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Marks the form as closing and commits the persistent connection.
    ''' </summary>
    Public Sub Closing()
        'Called when form is closing. 
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Raising Loading here makes the next calculation pass build the grids again.
    ''' </summary>
    Public Sub Opening()
        'Called when form is first loaded.
        Loading = True
        SS.Enabled = False  'Added in case generated code missed this if in setting values.
    End Sub

    Public Sub AfterAdd()
        'Called when a new blank record is added and the after_add event is fired.
    End Sub

    Public Sub BeforeNavigate()
        'Called when the before_navigate event is fired and event code is not cancelling.
    End Sub

    ''' <summary>
    ''' A new record starts from the InitFields defaults, then InitFieldsDef sets its company number
    ''' to the current company.
    ''' </summary>
    Public Sub BeforeAdd()
        'Called when a before_add event is fired and drives the code for any addhandlers for an added subform
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        'Called when a before_delete event is fired. Cancelled = True to stop all further processing of original request.
    End Sub

    Public Sub AfterDelete()
        'Called when an after_delete event is fired and even code is not cancelling. Will force re-selection of current row.
    End Sub

    Public Sub PageChanging()
        'Called when a pageNumber change is going to happen (Page_Deactivated event) so all data is stored and consistent before subform is hidden.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub
#End Region

#Region "PROGRAM CONTROL-SPECIAL INITIALIZATION AND RESET"
    Public Sub InitFieldsDef()
        'Use this to hard set fields to a different initial setting than the default.
        'For example, if a field is a bit and should be default 1, rather than the normal default 0, set that here.
        Me.CompanyNumber = CurrentCompanyNumber
    End Sub
#End Region

#Region "PROGRAM CONTROL - DISPOSE OF OBJECT AND DEPENDENTS"
    ''' <summary>
    ''' Suspending first makes calculation and dependent-update calls return early while DisposeMe
    ''' tears the object down.
    ''' </summary>
    Public Sub Dispose()
        'Used to explicitly dispose of the the DataEntry object.
        Me.Suspended = True
        DisposeMe()
    End Sub
#End Region

#Region "DATA-ENTRY TAILORING"

    '_______________________________________________________________________
    Public Sub BeforeCompanyNumberChanged2()
        ' allows access to the current value before any change occurs
    End Sub

    ''' <summary>
    ''' After a company change the grids are reloaded to show the new company's rows.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        'This routine redraws the dgv controls on company number change so the correct data is displayed.
        SS.Enabled = False
        RecreateAllDGVs()
    End Sub
#End Region

#Region "INTERNAL CALCULATIONS"
    ''' <summary>
    ''' Recomputes each section total as the sum of the eligible-amount column, index 1 in both
    ''' layouts, over all rows, reading cells through IfNull with 0 as fallback, so the placeholder
    ''' row adds nothing. A total named in the override list keeps its entered value. Example:
    ''' section B rows of 100.50 and 200 give _Total_B = 300.50. The display is refreshed
    ''' afterwards.
    ''' </summary>
    Public Sub InternalCalculations()

        If Not IsOverridden("_Total_A") Then
            _Total_A = 0
            For Each dgvr As DataGridViewRow In dgv_A.Rows
                _Total_A += CDec(IfNull(dgvr.Cells(Type1_Col0).Value, 0))
            Next
        End If

        If Not IsOverridden("_Total_B") Then
            _Total_B = 0
            For Each dgvr As DataGridViewRow In dgv_B.Rows
                _Total_B += CDec(IfNull(dgvr.Cells(Type1_Col0).Value, 0))
            Next
        End If

        If Not IsOverridden("_Total_C") Then
            _Total_C = 0
            For Each dgvr As DataGridViewRow In dgv_C.Rows
                _Total_C += CDec(IfNull(dgvr.Cells(Type1_Col0).Value, 0))
            Next
        End If
        If Not IsOverridden("_Total_D") Then
            _Total_D = 0
            For Each dgvr As DataGridViewRow In dgv_D.Rows
                _Total_D += CDec(IfNull(dgvr.Cells(Type1_Col0).Value, 0))
            Next
        End If
        If Not IsOverridden("_Total_E") Then
            _Total_E = 0
            For Each dgvr As DataGridViewRow In dgv_E.Rows
                _Total_E += CDec(IfNull(dgvr.Cells(Type1_Col0).Value, 0))
            Next
        End If
        If Not IsOverridden("_Total_F") Then
            _Total_F = 0
            For Each dgvr As DataGridViewRow In dgv_F.Rows
                _Total_F += CDec(IfNull(dgvr.Cells(Type1_Col0).Value, 0))
            Next
        End If

        RefreshDisplay("")
    End Sub

    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' No validation rules apply to this schedule, so it reports valid whatever FixIfInvalid says.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

#End Region

#Region "CALCULATION MAPPINGS"

    ''' <summary>
    ''' Returns one mapping for table "T5013S2" marked "_INTERNAL_", whatever field is asked about.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim calcMap As Common.Globals2.CalculationMappings = New Common.Globals2.CalculationMappings("T5013S2", "_INTERNAL_", "")
        Return calcMap
    End Function

#End Region

#Region "PICKLIST SORTING AND PRINTOUT"
    'these are specific fields that sort in a user selectable sort order.
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        ' The combo is emptied, leaving no sort options for this schedule.
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        'prints the current form for the current companynumber and year
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
#End Region

#Region "PROGRAM CONTROL - ABORTS CHANGES IN CURRENT RECORD"
    Public Sub Revert()
        RevertSlip(False) 'Calls the standard method for all NON-Summary records. 
    End Sub

    Public Sub Reverting()
        ' undertake any task needed after the slip is reverted and the display refreshed.
    End Sub

#End Region

#Region "CODEBLOCKS"
    ''' <summary>
    ''' Clear-overrides action: _Overrides is handled as a comma-separated list, so a value of only
    ''' commas counts as empty and skips the prompt. After confirmation the list is cleared, so
    ''' every total is recalculated from the grids; in every case the calculation pass runs and the
    ''' completion message is shown.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'clear overrides
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    ''' <summary>
    ''' Opens the T5013 summary form at the page the associated summary object reports, found by the
    ''' same lookup used for the header year end.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tsObject = New T5013Summary(True, False)
        tsObject = CType(Me.GetAssociatedSummaryObject(tsObject), SYRIVO.T5013Summary)
        Dim myPageNumber As Integer = tsObject.PageNumber
        Common.RemoteClass.OpenFormRequest("T5013SUM", myPageNumber, -1)

    End Sub
#End Region

End Class
