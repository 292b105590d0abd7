' Shows the current company's partners as a read-only grid of capital-account figures drawn from
' the R15 table, and keeps a set of total boxes in step with it. Building the grid is deferred:
' Opening or a company change sets Loading, and the next DoCalculationsOnThisDataEntryForm pass
' creates and fills the grid, totals every column and clears Loading. When an R15 slip changes,
' UpdateDependentData reloads the grid on add or delete, or on a calculation patches the matching
' row and shifts each total by the change, then runs the full pass again. The select list that
' CreateDGV_Populate builds is reused by the integer RecreateDGV overload, and the column index
' fields must match that list's order. Instances made with isDirect are hidden, get a bare Form as
' the grid's parent and skip the heading and refresh steps.
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common
Public Class R15SASchedule
    Inherits R15SA_Schedule_Fields
#Region "declarations"
    ''' <summary>
    ''' True until a calculation pass has built the grid; Opening and CompanyNumberChanged2 set it
    ''' again so the next pass rebuilds the grid from the database.
    ''' </summary>
    Private Loading As Boolean = True
    Private AddingLineToDGV As Boolean
    Private columnList As ArrayList
    Private StyleOverridden As New DataGridViewCellStyle
    Private StyleNotOverridden As New DataGridViewCellStyle
    ''' <summary>
    ''' Width shared by the six money columns, so ResizeGridWidth's total depends on it.
    ''' </summary>
    Private StdColWidth As Integer = 100


    ''' <summary>
    ''' One grid for the whole form; it is created here but gets a parent and data only in
    ''' CreateDGV.
    ''' </summary>
    Private DGV As New DataGridView

    ''' <summary>
    ''' Column positions follow the order of the select list in CreateDGV_Populate; xR15_ID keeps
    ''' its default of 0, the R15_ID column. Changing the list or these indices alone moves every
    ''' column setting and total onto the wrong data.
    ''' </summary>
    Dim xR15_ID As Integer
    Dim xName1 As Integer = 1
    Dim xPartnerID As Integer = 2
    Dim xCapitalStart As Integer = 3
    Dim xCapitalContributed As Integer = 4
    Dim xOtherAdjustments As Integer = 5
    Dim xIncomeAllocated As Integer = 6
    Dim xDrawings As Integer = 7
    Dim xCapitalEnd As Integer = 8
    Dim xCompanyNumber As Integer = 9

#End Region
    Private WithEvents ThisControl As TextBox

    Private oldText As String = ""
    Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Event CloseRequestedEvent(sender As Object)
    Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    Private SS As Snapshot 'used for revert method

    Private Structure Snapshot
        Public Enabled As Boolean

    End Structure
    ''' <summary>
    ''' With isDirect the instance is hidden and opens its own connection, persistent only when
    ''' isDirectPersistent is set. Otherwise ToBeDisplayed stays as the base class set it, updates
    ''' use a background worker, the persistent connection is always used, and BeforeAdd and
    ''' AfterAdd are hooked to the base class add requests.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "R15SA"

        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"


        IdentityField = "R15SA_ID"
        FormTitle = "QC Partnership Sch A"
        AutoAddAtEof = False


        InitFields()


        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else

            UseBackgroundWorkerOnUpdate = True
            AssociatedSummaryName = "R15Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

#Region "Standard Tax Structure Procedures ( Most forms use the same code )"

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(deDriver As Object, str As String)
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub

    Public Sub Setup3()

    End Sub

    Public Sub InternalCalcuations()
        Dim rgrid As DataGridViewRow
        Dim tCapitalStart As Decimal = 0
        Dim tCapitalContributed As Decimal = 0
        Dim tOtherAdjustments As Decimal = 0
        Dim tIncomeAllocated As Decimal = 0
        Dim tDrawings As Decimal = 0
        Dim tCapitalEnd As Decimal = 0

        For Each rgrid In DGV.Rows
            tCapitalStart += rgrid.Cells(xCapitalStart).Value
            tCapitalContributed += rgrid.Cells(xCapitalContributed).Value
            tOtherAdjustments += rgrid.Cells(xOtherAdjustments).Value
            tIncomeAllocated += rgrid.Cells(xIncomeAllocated).Value
            tDrawings += rgrid.Cells(xDrawings).Value
            tCapitalEnd += rgrid.Cells(xCapitalEnd).Value
        Next
        UControlByElmName("CapitalStart", "TEXT", ValidationAndFormatting.FormatMaster(CStr(tCapitalStart), CType(BoxType.Dollar, BoxType), "DE"), -1)
        UControlByElmName("CapitalContributed", "TEXT", ValidationAndFormatting.FormatMaster(CStr(tCapitalContributed), CType(BoxType.Dollar, BoxType), "DE"), -1)
        UControlByElmName("OtherAdjustments", "TEXT", ValidationAndFormatting.FormatMaster(CStr(tOtherAdjustments), CType(BoxType.Dollar, BoxType), "DE"), -1)
        UControlByElmName("IncomeAllocated", "TEXT", ValidationAndFormatting.FormatMaster(CStr(tIncomeAllocated), CType(BoxType.Dollar, BoxType), "DE"), -1)
        UControlByElmName("Drawings", "TEXT", ValidationAndFormatting.FormatMaster(CStr(tDrawings), CType(BoxType.Dollar, BoxType), "DE"), -1)
        UControlByElmName("CapitalEnd", "TEXT", ValidationAndFormatting.FormatMaster(CStr(tCapitalEnd), CType(BoxType.Dollar, BoxType), "DE"), -1)


    End Sub
    Public Sub ZeroTotals()

    End Sub
    Public Function isValid(Optional FixIfInvalid As Boolean = False) As Boolean

        Return True
    End Function

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function


    ''' <summary>
    ''' Returns the same R15SA _INTERNAL_ mapping whatever field name is passed.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As CalculationMappings
        Dim upFieldName As String = fieldName.ToString.ToUpper

        Dim cm As New CalculationMappings("R15SA", "_INTERNAL_", "")

        Return cm
    End Function

    ''' <summary>
    ''' Clears the sort combo and adds nothing, so this form offers no slip sort options.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)

        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub


    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()

    End Sub

    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber


        If SS.Enabled Then

        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before the base disposal so any calculation or dependent update fired
    ''' during teardown stops at its suspended check.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True

        DisposeMe() 'call the base class

    End Sub


    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    ''' <summary>
    ''' Raising Loading makes the calculation pass that follows rebuild the grid for the new
    ''' company's partners.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False

        Loading = True

        DoCalculationsOnThisDataEntryForm("")

    End Sub

    ''' <summary>
    ''' Main recalculation pass. It returns early while focus loss is being ignored, when no company
    ''' is current, or when this form or the company control is suspended. Otherwise it fills the
    ''' heading boxes from the company and the associated R15 summary, builds the grid if Loading is
    ''' set, totals the grid, refreshes the display, raises DataChangedEvent and saves the row
    ''' through UpdateRow.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ot2 As New OurTimer
        ot2.StartTimer()
        ot2.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If


        CheckCompanyObject(True)

        If ToBeDisplayed Then

            Dim Summary As R15Summary = New R15Summary(True, False)
            Summary = GetAssociatedSummaryObject(Summary)
            ' Each heading value is written twice, once for each of the indices 1 and 2.
            For Counter As Integer = 1 To 2
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, Counter)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, Counter)
                UControlByElmName("R15Sum.PartnershipId", "text", Summary._PartnershipID, Counter)
                UControlByElmName("R15Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(CStr(Summary._YearEnd), BoxType.[Date], "DE"), Counter)
            Next
            ' The label's visibility follows the summary's flag that Schedule A needs
            ' recalculating; CodeBlock11 hides it again after a recalculation.
            UControlByElmName("NeedRecalcLabel", "Visible", Summary._NeedRecalcForSchA, 1)

        End If

        isValid(True)

        ' Grid creation happens only on the pass after Opening or a company change; later passes
        ' just retotal the rows already in the grid.
        If Loading Then
            If Not ToBeDisplayed Then
                ' A hidden instance has no visible form, so a plain Form is created once to give
                ' the grid a parent.
                If VBForm Is Nothing Then VBForm = New Form
            End If

            CreateDGV()

        End If


        ' Totals are always rebuilt from the grid here, replacing any shifted totals
        ' UpdateDependentData has just written.
        InternalCalcuations()

        Loading = False

        If ToBeDisplayed Then

            RefreshDisplay(controlInFocus)

        End If

        ' Raised on every completed pass, so listeners see a Calculation even when no figure
        ' changed.
        RaiseEvent DataChangedEvent(TableName, ActionType.Calculation)

        SS.Enabled = False


        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + ot2.ElapsedTimeAsString + ")")


    End Sub

    ''' <summary>
    ''' Reacts to a change in another data-entry class. Only an R15Slip sender, matched by its type
    ''' name in upper case, changes the grid, and only when this form is displayed. Every call that
    ''' is not suspended, whatever the sender, ends with a full calculation pass.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim ot2 As New OurTimer
        ot2.StartTimer()
        ot2.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))


        Dim CallingObject As String = declass.GetType.ToString.ToUpper
        If CallingObject = "SYRIVO.R15SLIP".ToUpper Then

            If ToBeDisplayed Then
                Dim R15 As R15Slip = DirectCast(declass, R15Slip)
                Dim r As DataGridViewRow
                Select Case e
                    Case ActionType.Add
                        ' On add the grid is reloaded with the new slip's row marked deleted in
                        ' the bound table; on delete it is reloaded in full, where unnamed slips
                        ' read New Slip.
                        RecreateDGV(R15.R15_ID)
                    Case ActionType.Delete
                        RecreateDGV(0)
                    Case ActionType.Calculation
                        ' Finds the row whose R15_ID cell matches the slip; when none matches,
                        ' nothing is patched.
                        For Each r In DGV.Rows
                            If r.Cells(0).Value = R15.R15_ID Then
                                r.Cells(xName1).Value = R15._LastName + ", " + R15._FirstName
                                r.Cells(xPartnerID).Value = R15._PartnerID
                                ' Each total is shifted by this row's change before the cell is
                                ' overwritten, since the old cell value is the amount to take out.
                                ' Example: total 5000, cell 1200, slip now 1500 gives 5000 - 1200
                                ' + 1500 = 5300. A box whose text CDec cannot convert throws here.
                                Dim SumUpitem As Decimal = (CDec(GControlByElmName("CAPITALSTART", False, -1).text) - r.Cells(xCapitalStart).Value) + R15._CapitalStart
                                UControlByElmName("CAPITALSTART", "TEXT", ValidationAndFormatting.FormatMaster(SumUpitem.ToString, BoxType.Dollar, "DE"), -1)
                                r.Cells(xCapitalStart).Value = R15._CapitalStart

                                SumUpitem = (CDec(GControlByElmName("CapitalContributed", False, -1).text) - r.Cells(xCapitalContributed).Value) + R15._CapitalContributed
                                UControlByElmName("CapitalContributed", "TEXT", ValidationAndFormatting.FormatMaster(SumUpitem.ToString, BoxType.Dollar, "DE"), -1)
                                r.Cells(xCapitalContributed).Value = R15._CapitalContributed

                                SumUpitem = (CDec(GControlByElmName("OtherAdjustments", False, -1).text) - r.Cells(xOtherAdjustments).Value) + R15._OtherAdjustments
                                UControlByElmName("OtherAdjustments", "TEXT", ValidationAndFormatting.FormatMaster(SumUpitem.ToString, BoxType.Dollar, "DE"), -1)
                                r.Cells(xOtherAdjustments).Value = R15._OtherAdjustments

                                SumUpitem = (CDec(GControlByElmName("IncomeAllocated", False, -1).text) - r.Cells(xIncomeAllocated).Value) + R15._IncomeAllocated
                                UControlByElmName("IncomeAllocated", "TEXT", ValidationAndFormatting.FormatMaster(SumUpitem.ToString, BoxType.Dollar, "DE"), -1)
                                r.Cells(xIncomeAllocated).Value = R15._IncomeAllocated

                                SumUpitem = (CDec(GControlByElmName("Drawings", False, -1).text) - r.Cells(xDrawings).Value) + R15._Drawings
                                UControlByElmName("Drawings", "TEXT", ValidationAndFormatting.FormatMaster(SumUpitem.ToString, BoxType.Dollar, "DE"), -1)
                                r.Cells(xDrawings).Value = R15._Drawings

                                ' AddRow then derives this row's CapitalEnd and the CapitalEnd
                                ' total; the row has been found, so the search stops.
                                AddRow(r)
                                Exit For


                            End If
                        Next
                    Case Else

                End Select
            End If
        End If


        ' Runs for any sender, so totals are rebuilt from the grid even when no row was patched.
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + ot2.ElapsedTimeAsString + ")")


    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus acts once: the first activation after it is set only clears it. Otherwise
    ''' the position indicator and status message are updated and, once data is loaded, the class
    ''' rereads from the database.
    ''' </summary>
    Public Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' The calculation runs before the commit, so the commit follows the UpdateRow call that pass
    ''' makes.
    ''' </summary>
    Public Sub Deactivated(declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' Marks the form as closing and commits pending work on the persistent connection.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub


    ''' <summary>
    ''' Raising Loading makes the first calculation pass after opening build the grid.
    ''' </summary>
    Public Sub Opening()

        SS.Enabled = False

        Loading = True

    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' Hooked to the base add request in displayed instances: fields are reset with InitFields,
    ''' then defaults such as the current company number are applied.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub


    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()

    End Sub

    ''' <summary>
    ''' Opens the R15 form at the slip in the selected row, using the hidden R15_ID column; with no
    ''' current row or an empty ID it does nothing.
    ''' </summary>
    Sub CodeBlock10(sender As Object, e As EventArgs)


        If DGV.CurrentRow Is Nothing Then Exit Sub
        If DGV.CurrentRow.Cells(xR15_ID).Value Is Nothing Then Exit Sub

        Common.RemoteClass.OpenFormRequest("R15", 1, DGV.CurrentRow.Cells(xR15_ID).Value)
    End Sub

    ''' <summary>
    ''' Recalculates the whole return through the associated summary and refreshes it if shown. When
    ''' this form is shown it also reloads the grid in full, retotals it, hides the recalculation
    ''' label and tells the user the calculations are complete.
    ''' </summary>
    Sub CodeBlock11(sender As Object, e As EventArgs)

        Dim Summary As R15Summary = New R15Summary(True, False)
        Summary = GetAssociatedSummaryObject(Summary)
        Summary.TotalReturn(CompanyNumber)
        If Summary.ToBeDisplayed Then
            Summary.RefreshDisplay("")
        End If

        If Me.ToBeDisplayed Then
            RecreateDGV(0)
            InternalCalcuations()
            RefreshDisplay("")
            UControlByElmName("NeedRecalcLabel", "Visible", False, 1)
            RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
        End If

    End Sub
#End Region
#Region "Local Procedures"


    ''' <summary>
    ''' Sets the row's closing capital to start + contributions + other adjustments + income -
    ''' drawings, e.g. 1000 + 200 + 0 + 300 - 150 = 1350. The CapitalEnd total is derived the same
    ''' way from the five total boxes rather than by adding CapitalEnd cells, so those boxes must
    ''' already hold the updated totals.
    ''' </summary>
    Private Sub AddRow(x As DataGridViewRow)
        x.Cells(xCapitalEnd).Value = x.Cells(xCapitalStart).Value + x.Cells(xCapitalContributed).Value + x.Cells(xOtherAdjustments).Value + x.Cells(xIncomeAllocated).Value - x.Cells(xDrawings).Value
        Dim newtotal As Decimal = 0
        newtotal += CDec(GControlByElmName("CapitalStart", False, -1).text)
        newtotal += CDec(GControlByElmName("CapitalContributed", False, -1).text)
        newtotal += CDec(GControlByElmName("OtherAdjustments", False, -1).text)
        newtotal += CDec(GControlByElmName("IncomeAllocated", False, -1).text)
        newtotal -= CDec(GControlByElmName("Drawings", False, -1).text)


        UControlByElmName("CapitalEnd", "TEXT", ValidationAndFormatting.FormatMaster(newtotal.ToString, BoxType.Dollar, "DE"), -1)
    End Sub

    ' separate procedures for DGV/column properties are much easier to read not within the "make everything else work" proc
    Private Sub DGVColumnProperties(dgv As DataGridView)

        With dgv


            .Columns(xR15_ID).HeaderText = "ID"
            .Columns(xR15_ID).Width = .Columns(xR15_ID).MinimumWidth
            .Columns(xR15_ID).ReadOnly = True

            .Columns(xName1).Width = 220
            .Columns(xName1).HeaderText = "1" & vbNewLine & EF("Name of partner", "Nom de l’associé")
            .Columns(xName1).ReadOnly = True

            .Columns(xPartnerID).Width = 120
            .Columns(xPartnerID).HeaderText = "2" & vbNewLine & EF("Partner's SIN or identification number", "Numéro d’assurance sociale ou numéro d’identification de l’associé")
            .Columns(xPartnerID).ReadOnly = True


            .Columns(xCapitalStart).Width = StdColWidth
            .Columns(xCapitalStart).HeaderText = "3" & vbNewLine & EF("Capital account at beginning", "Compte de capital au début de l’exercice")
            ' Money columns show two decimals with thousands separators, right-aligned, and cannot
            ' be sorted, so rows stay in the order the data source gives.
            .Columns(xCapitalStart).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xCapitalStart).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xCapitalStart).ReadOnly = True
            .Columns(xCapitalStart).SortMode = DataGridViewColumnSortMode.NotSortable


            .Columns(xCapitalContributed).Width = StdColWidth
            .Columns(xCapitalContributed).HeaderText = "4" & vbNewLine & EF("Capital contributions", "Apport de capital au cours de l’exercice")
            .Columns(xCapitalContributed).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xCapitalContributed).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xCapitalContributed).ReadOnly = True
            .Columns(xCapitalContributed).SortMode = DataGridViewColumnSortMode.NotSortable

            .Columns(xOtherAdjustments).Width = StdColWidth
            .Columns(xOtherAdjustments).HeaderText = "5" & vbNewLine & EF("Other corrections", "Autres corrections")
            .Columns(xOtherAdjustments).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xOtherAdjustments).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xOtherAdjustments).ReadOnly = True
            .Columns(xOtherAdjustments).SortMode = DataGridViewColumnSortMode.NotSortable

            .Columns(xIncomeAllocated).Width = StdColWidth
            .Columns(xIncomeAllocated).HeaderText = "6" & vbNewLine & EF("Income or losses allocated", "Revenus (ou pertes) attribués pour l’exercice")
            .Columns(xIncomeAllocated).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xIncomeAllocated).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xIncomeAllocated).ReadOnly = True
            .Columns(xIncomeAllocated).SortMode = DataGridViewColumnSortMode.NotSortable


            .Columns(xDrawings).Width = StdColWidth
            .Columns(xDrawings).HeaderText = "7" & vbNewLine & EF("Drawings made", "Prélèvements effectués au cours de l’exercice")
            .Columns(xDrawings).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xDrawings).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xDrawings).ReadOnly = True
            .Columns(xDrawings).SortMode = DataGridViewColumnSortMode.NotSortable


            .Columns(xCapitalEnd).Width = StdColWidth
            .Columns(xCapitalEnd).HeaderText = "8" & vbNewLine & EF("Capital account at end", "Compte de capital à la fin de l’exercice")
            .Columns(xCapitalEnd).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xCapitalEnd).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xCapitalEnd).ReadOnly = True
            .Columns(xCapitalEnd).SortMode = DataGridViewColumnSortMode.NotSortable


            .Columns(xCompanyNumber).Width = .Columns(xCompanyNumber).MinimumWidth
            .Columns(xCompanyNumber).HeaderText = EF("Company Number", "Numéro d'entreprise")
            .Columns(xCompanyNumber).ReadOnly = True
            .Columns(0).Visible = False

            .Columns(9).Visible = False

        End With

    End Sub


    ''' <summary>
    ''' Builds the select list, keeps it in columnList for later reloads, and binds the grid to the
    ''' company's R15 rows. Name1 is an SQL expression joining LastName, ', ' and FirstName, so a
    ''' slip with both names empty reads ', '. Single quotes in the company number are doubled so it
    ''' stays inside the string literal. All connections are closed before the query, and any
    ''' failure is rethrown to the caller.
    ''' </summary>
    Private Sub CreateDGV_Populate(dgv As DataGridView)
        columnList = New ArrayList
        columnList.Add("R15_ID")
        columnList.Add("LastName+', '+FirstName as Name1")
        columnList.Add("PartnerID")
        columnList.Add("CapitalStart")
        columnList.Add("CapitalContributed")
        columnList.Add("OtherAdjustments")
        columnList.Add("IncomeAllocated")
        columnList.Add("Drawings")
        columnList.Add("CapitalEnd")
        columnList.Add("Companynumber")

        Dim ds As New DataSet
        Dim SQLstring As String
        Dim table As DataTable
        Try
            Dim s1 As String = ""
            Dim s2 As String = ""
            For Each Field As String In columnList
                s1 &= s2 & Field
                s2 = ","
            Next

            SQLstring = "Select " & s1 & " from R15 where companynumber='" & Replace(CompanyNumber, "'", "''") & "'"

            DT.DataAccessInterface.CloseAllConnections(False)

            DTCrudx.CreateDataSet(ds, "R15", SQLstring)


            table = ds.Tables(0)

            dgv.DataSource = table

        Catch ex As Exception
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Reloads through the DataGridView overload with Loading raised while it runs.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        Loading = True

        RecreateDGV(DGV)

        Loading = False
    End Sub
    Public Sub RecreateDGV(dgv As DataGridView)

        dgv.DataSource = Nothing
        CreateDGV_Populate(dgv)
        DGVColumnProperties(dgv)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight()
        RepositionPanels(1)

    End Sub

    ''' <summary>
    ''' Places and binds the grid. When displayed, it goes into the child panel BF_14 of panel
    ''' BF_Master1, names compared case-insensitively; if either panel is missing the grid gets no
    ''' parent. Hidden instances put it straight onto VBForm.
    ''' </summary>
    Private Sub CreateDGV()

        DGV.Top = 0
        DGV.Left = 10

        DGV.RowTemplate.Height = 20
        DGV.RowTemplate.MinimumHeight = 18


        If ToBeDisplayed Then
            For Each itm In VBForm.controls
                If itm.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If itm.name.toupper = "BF_Master1".ToUpper Then
                        For Each itm2 In itm.controls
                            If itm2.name.ToString.ToUpper = "BF_14".ToUpper Then
                                itm2.controls.add(DGV)
                                DGV.BackgroundColor = Color.White
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(DGV)
        End If

        ' The grid is filled once it has a parent, whose binding context makes its columns, and a
        ' handle: Mono binds a grid again when its handle is made, dropping its column settings.
        DGV.Handle.ToInt32()
        CreateDGV_Populate(DGV)
        DGV.CreateControl()

        ' User editing settings come after binding; the grid only displays figures, which change
        ' through the R15 slips.
        DGV.AllowUserToAddRows = False
        DGV.AllowUserToDeleteRows = False

        DGV.AllowUserToOrderColumns = False

        DGV.AllowUserToResizeColumns = True
        DGV.AllowUserToResizeRows = True
        DGV.MultiSelect = False
        DGV.Name = "DGV"
        DGV.RowHeadersWidth = 24
        DGV.RowHeadersVisible = True
        DGV.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        DGVColumnProperties(DGV)


        DGV.AutoResizeColumnHeadersHeight()

        ResizeGridWidth()  'Assumes all properties/width are set.
        ResizeGridHeight()

        ' Panels are placed for the current page, whereas both reload methods place them for page
        ' 1.
        RepositionPanels(PageNumber)
    End Sub

    ''' <summary>
    ''' Lighter reload that rebinds data without reapplying DGVColumnProperties and reuses
    ''' columnList, so CreateDGV must have run first. A nonzero ItemToExclude marks that slip's row
    ''' deleted, which hides it from the bound view, and skips the New Slip labels; zero keeps every
    ''' row and labels unnamed slips. Exceptions are caught and dropped, so callers see no error.
    ''' </summary>
    Sub RecreateDGV(Optional ItemToExclude As Integer = 0)

        Try


            Dim ds As New DataSet
            Dim SQLstring As String

            Dim s1 As String = ""
            Dim s2 As String = ""
            For Each Field As String In columnList
                s1 &= s2 & Field
                s2 = ","
            Next

            SQLstring = "Select " & s1 & " from R15 where companynumber='" & Replace(CompanyNumber, "'", "''") & "'"

            DT.DataAccessInterface.CloseAllConnections(False)
            DTCrudx.CreateDataSet(ds, "R15", SQLstring)


            Dim table As DataTable = ds.Tables(0)
            If ItemToExclude <> 0 Then
                For counter As Integer = 0 To table.Rows.Count - 1
                    If table.Rows(counter).Item("R15_ID") = ItemToExclude Then
                        table.Rows(counter).Delete()
                        Exit For
                    End If
                Next
            Else
                For counter As Integer = 0 To table.Rows.Count - 1
                    ' An empty name, or the bare ', ' produced when both name parts are empty, is
                    ' shown as New Slip.
                    If table.Rows(counter).Item("NAME1") = "" OrElse table.Rows(counter).Item("NAME1") = ", " Then
                        table.Rows(counter).Item("NAME1") = "New Slip"
                    End If
                Next
            End If

            DGV.DataSource = table

            ResizeGridHeight()
            RepositionPanels(1)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Fits the grid to at most 12 rows and scrolls beyond that: with a 40-pixel header, 5 rows
    ''' give 40 + 5 * 20 + 2 = 142 and 30 rows give 40 + 12 * 20 + 2 = 282.
    ''' </summary>
    Private Sub ResizeGridHeight()
        Dim DGVRows As Integer = Math.Min(DGV.RowCount, 12)
        DGV.Height = DGV.ColumnHeadersHeight + (DGVRows * DGV.RowTemplate.Height) + 2
    End Sub
    ''' <summary>
    ''' Adds the widths of visible columns, then the row headers and 20 pixels. With the ID and
    ''' company columns hidden: 220 + 120 + 6 * 100 = 940, plus 24 and 20, gives 984.
    ''' </summary>
    Private Sub ResizeGridWidth()
        Dim Totalwidth As Integer

        For i As Integer = 0 To DGV.ColumnCount - 1
            If DGV.Columns(i).Visible Then
                Totalwidth += DGV.Columns(i).Width
            End If
        Next
        DGV.Width = DGV.RowHeadersWidth + Totalwidth + 20

    End Sub
#End Region
End Class
