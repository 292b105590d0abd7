' Shows the T5013 slips of the company in CompanyNumber in a read-only DataGridView and keeps a
' set of total controls in step with the grid's money and unit columns.
' DoCalculationsOnThisDataEntryForm is the central pass. While Loading is True it builds the grid
' through CreateDGV, then InternalCalcuations sums the grid rows into the totals and UpdateRow
' saves the record. UpdateDependentData reacts to changes made through a T5013Slip object: it
' either reloads the grid or patches one row and shifts the totals by the difference. The integer
' fields xT5013_ID to xCompanyNumber are column positions and must match the order of columnList
' in CreateDGV_Populate. Opening, CompanyNumberChanged2 and RecreateAllDGVs share the Loading and
' SS flags.
Imports Common
Imports Common.Globals
Imports Common.ValidationAndFormatting
Imports Common.RatesConstants

Public Class T5013S50Schedule
    Inherits T5013S50_Schedule_Fields

#Region " Event Declarations "
    ''' <summary>
    ''' Raised near the end of every DoCalculationsOnThisDataEntryForm pass that gets past its early
    ''' exits, with ActionType.CreateDataSet and this table's name.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

    ''' <summary>
    ''' Carries only the Enabled flag. The shown code sets it False on open, on company change and
    ''' after each calculation pass, and reads it in InitFieldsDef.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Private SS As Snapshot
    ''' <summary>
    ''' While True, the next DoCalculationsOnThisDataEntryForm pass builds the grid from scratch
    ''' through CreateDGV. That pass sets it back to False, so later passes only recompute the
    ''' totals.
    ''' </summary>
    Private Loading As Boolean = True
    Private AddingLineToDGV As Boolean
    ''' <summary>
    ''' Built by CreateDGV_Populate. RecreateDGV(Integer) iterates it to build its SELECT, so
    ''' CreateDGV_Populate must have run on this instance first.
    ''' </summary>
    Private columnList As ArrayList

    Dim StyleOverridden As DataGridViewCellStyle = New DataGridViewCellStyle
    Dim StyleNotOverridden As DataGridViewCellStyle = New DataGridViewCellStyle
    ''' <summary>
    ''' Width shared by the six money columns, boxes 7 to 12.
    ''' </summary>
    Dim StdColWidth As Integer = 78

    ''' <summary>
    ''' Created once per instance. CreateDGV gives it a parent, and later reloads only rebind its
    ''' DataSource.
    ''' </summary>
    Dim SlipGrid As System.Windows.Forms.DataGridView = New DataGridView

    ''' <summary>
    ''' Column positions in the grid, in the same order as the fields in columnList. For example,
    ''' "CapitalEnd" is the thirteenth field, so xCapitalEnd is 12.
    ''' </summary>
    Dim xT5013_ID As Integer = 0
    Dim xName1 As Integer = 1
    Dim xPartnerID As Integer = 2
    Dim xMemberCode As Integer = 3
    Dim xTypeOfSlip As Integer = 4
    Dim xUnitsOwned As Integer = 5
    Dim xPartnersshare As Integer = 6
    Dim xCapitalStart As Integer = 7
    Dim xCapitalContributed As Integer = 8
    Dim xOtherAdjustments As Integer = 9
    Dim xIncomeAllocated As Integer = 10
    Dim xDrawings As Integer = 11
    Dim xCapitalEnd As Integer = 12
    Dim xCompanyNumber As Integer = 13

    Private WithEvents ThisControl As TextBox
    Private oldText As String = ""

#Region " Form Methods "

    ''' <summary>
    ''' A direct instance is never displayed and chooses between the persistent (P) connection and
    ''' the plain one. A form instance always uses the persistent connection, updates on a
    ''' background worker, links to the "T5013Sum" summary and hooks BeforeAdd and AfterAdd. Only
    ''' Key1Name is in use because KeyCount is 1.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False) ' T5013 New()
        MyBase.New()

        TableName = "T5013S50"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013S50_ID"
        FormTitle = "T5013 Schedule 50"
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
            AssociatedSummaryName = "T5013Sum"

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    ''' <summary>
    ''' Ties the record to the company that is currently selected.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber


    End Sub

    ''' <summary>
    ''' Does not set anything up; it only shows a message naming this table.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()

    End Sub
    ''' <summary>
    ''' The local Decimals have the same names as the column-index fields, so each cell lookup needs
    ''' Me. to reach the index. Each local is a running total over every grid row. For example,
    ''' CapitalStart cells of 100 and 250.50 give 350.50, written through FormatMaster with box type
    ''' 9. UnitsOwned and Partnersshare are written without FormatMaster.
    ''' </summary>
    Public Sub InternalCalcuations()

        Dim xUnitsOwned As Decimal = 0
        Dim xPartnersshare As Decimal = 0
        Dim xCapitalStart As Decimal = 0
        Dim xCapitalContributed As Decimal = 0
        Dim xOtherAdjustments As Decimal = 0
        Dim xIncomeAllocated As Decimal = 0
        Dim xDrawings As Decimal = 0
        Dim xCapitalEnd As Decimal = 0

        Dim row As DataGridViewRow

        For Each row In SlipGrid.Rows

            xUnitsOwned += row.Cells(Me.xUnitsOwned).Value
            xPartnersshare += row.Cells(Me.xPartnersshare).Value
            xCapitalStart += row.Cells(Me.xCapitalStart).Value
            xCapitalContributed += row.Cells(Me.xCapitalContributed).Value
            xOtherAdjustments += row.Cells(Me.xOtherAdjustments).Value
            xIncomeAllocated += row.Cells(Me.xIncomeAllocated).Value
            xDrawings += row.Cells(Me.xDrawings).Value
            xCapitalEnd += row.Cells(Me.xCapitalEnd).Value

        Next

        UControlByElmName("UnitsOwned", "TEXT", xUnitsOwned, -1)
        UControlByElmName("Partnersshare", "TEXT", xPartnersshare, -1)
        UControlByElmName("CapitalStart", "TEXT", FormatMaster(xCapitalStart, 9, "DE"), -1)
        UControlByElmName("CapitalContributed", "TEXT", FormatMaster(xCapitalContributed, 9, "DE"), -1)
        UControlByElmName("OtherAdjustments", "TEXT", FormatMaster(xOtherAdjustments, 9, "DE"), -1)
        UControlByElmName("IncomeAllocated", "TEXT", FormatMaster(xIncomeAllocated, 9, "DE"), -1)
        UControlByElmName("Drawings", "TEXT", FormatMaster(xDrawings, 9, "DE"), -1)
        UControlByElmName("CapitalEnd", "TEXT", FormatMaster(xCapitalEnd, 9, "DE"), -1)
    End Sub
    Public Sub ZeroTotals()


    End Sub
    ''' <summary>
    ''' Reports every record as valid and ignores FixIfInvalid.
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

    ''' <summary>
    ''' Returns the same internal mapping for every field name.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        Dim fieldname2 As String = fieldName.ToString.ToUpper
        Dim calcMapping As Globals2.CalculationMappings = _
            New Globals2.CalculationMappings("T5013S50", "_INTERNAL_", "")

        Return calcMapping
    End Function

    ''' <summary>
    ''' Empties the sort combo and adds no options, so this form offers no slip sort orders.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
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

    ''' <summary>
    ''' Defaults the new record to the current company. BeforeAdd calls it right after InitFields,
    ''' so this value wins over whatever InitFields set.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then


        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe so that DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData exit at their suspension check instead of touching a grid that is being
    ''' disposed.
    ''' </summary>
    Public Sub Dispose()
        Me.Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    ''' <summary>
    ''' Setting Loading before the pass makes DoCalculationsOnThisDataEntryForm call CreateDGV
    ''' again, so the grid is queried afresh for the new CompanyNumber.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        Loading = True
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    ''' <summary>
    ''' Runs in this order: the early exits, the header fields, building the grid when Loading is
    ''' True, the totals from the grid, the display refresh, the DataChangedEvent and then
    ''' UpdateRow. InternalCalcuations reads the grid, so it has to come after CreateDGV.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim timer As OurTimer = New OurTimer
        timer.StartTimer()


        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
            ' do nothing
        End If

        If PickListOn Then
            ' do nothing
        End If


        ' CompanyObject is read in the header loop below, so it is checked before that loop.
        CheckCompanyObject(True)

        Dim T5013Sum As T5013Summary


        If ToBeDisplayed Then

            T5013Sum = New T5013Summary(True, False)
            T5013Sum = GetAssociatedSummaryObject(T5013Sum)
            ' Writes the same company name, account number and year end for index values 1 and 2.
            For r = 1 To 2
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, r)

                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, r)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, r)
                UControlByElmName("T5013Sum.YearEnd", "text", FormatMaster(T5013Sum._YearEnd, Globals.BoxType.DateBox, "DE"), r)

            Next

            ' Shows NeedRecalcLabel only when the summary's _NeedRecalcForS50 flag says this
            ' schedule is out of date.
            UControlByElmName("NeedRecalcLabel", "Visible", T5013Sum._NeedRecalcForS50, 1)
        End If


        isValid(True)


        If Loading Then
            ' A hidden instance has no window of its own. CreateDGV adds the grid to
            ' VBForm.controls in that case, so a bare Form is created to act as the grid's parent.
            If Not ToBeDisplayed AndAlso VBForm Is Nothing Then VBForm = New Form
            CreateDGV()
        End If


        InternalCalcuations()

        ' Cleared before RefreshDisplay and UpdateRow, so any pass they trigger does not build the
        ' grid again.
        Loading = False
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.CreateDataSet)
        SS.Enabled = False
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName + " ( " & timer.ElapsedTimeAsString & ")")
    End Sub


    ''' <summary>
    ''' Only a T5013Slip sender changes the grid, and only when this form is displayed. Any other
    ''' sender goes straight to the recalculation at the end.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)

        Dim timer As OurTimer = New OurTimer
        timer.StartTimer()


        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub

        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))


        Dim xTableName As String = declass.GetType.ToString.ToUpper

        ' Compares the full type name in upper case, so the class must stay named T5013Slip in the
        ' SYRIVO namespace.
        If xTableName = "SYRIVO.T5013SLIP".ToUpper Then

            If ToBeDisplayed Then
                Dim slip As T5013Slip = declass
                Select Case e
                    ' The changed slip's ID is passed as ItemToExclude, so the reloaded grid
                    ' leaves that slip out.
                    Case Globals3.ActionType.DependentFileChanged
                        RecreateDGV(slip.T5013_ID)
                    Case Globals3.ActionType.DeleteRow
                        RecreateDGV()
                    ' Patches only the row whose ID cell (column 0) matches the slip. Each total
                    ' moves by the change in the row instead of being summed again.
                    Case Globals3.ActionType.CreateDataSet

                        For Each row As DataGridViewRow In Me.SlipGrid.Rows
                            If row.Cells(0).Value = slip.T5013_ID Then
                                row.Cells(xName1).Value = slip._Name1
                                row.Cells(xPartnerID).Value = slip._PartnerID
                                row.Cells(xMemberCode).Value = slip._MemberCode
                                row.Cells(xTypeOfSlip).Value = slip._RecType
                                ' The new total is the shown total minus the row's old value plus
                                ' the slip's value. For example, a total of 30 with an old row
                                ' value of 10 and a slip value of 15 gives 35. The cell is
                                ' overwritten only after its old value has been subtracted.
                                Dim x As Decimal = CDec(GControlByElmName("UnitsOwned", False, -1).text) - row.Cells(Me.xUnitsOwned).Value + slip._UnitsOwned
                                UControlByElmName("UnitsOwned", "TEXT", x.ToString, -1)
                                row.Cells(Me.xUnitsOwned).Value = slip._UnitsOwned
                                x = CDec(GControlByElmName("Partnersshare", False, -1).text) - row.Cells(Me.xPartnersshare).Value + slip._PartnersShare
                                UControlByElmName("Partnersshare", "TEXT", x.ToString, -1)
                                row.Cells(Me.xPartnersshare).Value = slip._PartnersShare
                                x = CDec(GControlByElmName("CAPITALSTART", False, -1).text) - row.Cells(xCapitalStart).Value + slip._CapitalStart
                                UControlByElmName("CAPITALSTART", "TEXT", FormatMaster(x.ToString, 9, "DE"), -1)
                                row.Cells(Me.xCapitalStart).Value = slip._CapitalStart
                                x = CDec(GControlByElmName("CapitalContributed", False, -1).text) - row.Cells(Me.xCapitalContributed).Value + slip._CapitalContributed
                                UControlByElmName("CapitalContributed", "TEXT", FormatMaster(x.ToString, 9, "DE"), -1)
                                row.Cells(Me.xCapitalContributed).Value = slip._CapitalContributed
                                x = CDec(GControlByElmName("OtherAdjustments", False, -1).text) - row.Cells(Me.xOtherAdjustments).Value + slip._OtherAdjustments
                                UControlByElmName("OtherAdjustments", "TEXT", FormatMaster(x.ToString, 9, "DE"), -1)
                                row.Cells(Me.xOtherAdjustments).Value = slip._OtherAdjustments
                                x = CDec(GControlByElmName("IncomeAllocated", False, -1).text) - row.Cells(Me.xIncomeAllocated).Value + slip._IncomeAllocated
                                UControlByElmName("IncomeAllocated", "TEXT", FormatMaster(x.ToString, 9, "DE"), -1)
                                row.Cells(Me.xIncomeAllocated).Value = slip._IncomeAllocated
                                x = CDec(GControlByElmName("Drawings", False, -1).text) - row.Cells(Me.xDrawings).Value + slip._Drawings
                                UControlByElmName("Drawings", "TEXT", FormatMaster(x.ToString, 9, "DE"), -1)
                                row.Cells(Me.xDrawings).Value = slip._Drawings
                                ' AddRow reads the five total controls updated above, so it must
                                ' come after all of them. CapitalEnd has no difference step of its
                                ' own because AddRow derives it.
                                AddRow(row)
                                Exit For
                            End If
                        Next
                End Select
            End If

        End If
        ' Runs for every sender and action. Unless it exits early, its InternalCalcuations pass
        ' sums all totals again from the grid.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName + " ( " & timer.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' A set IgnoreLoseFocus is used up by the next activation: that activation only clears the
    ''' flag and does nothing else.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()


        ' Reloads from the database only after the class has loaded data once.
        If Me.DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub
    ''' <summary>
    ''' Recalculates before committing so the saved row carries current totals. False is passed
    ''' through to the commit of the persistent connection.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        Me.FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' Resets the flags so the first calculation pass after opening builds the grid.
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
    ''' Hooked only for form instances. InitFieldsDef runs after InitFields so that the company
    ''' default overrides the cleared fields.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()
    End Sub
    ''' <summary>
    ''' Recalculates whenever the displayed page changes.
    ''' </summary>
    Public Sub PageChanging()

        DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region

    Public Sub FlipForm()


    End Sub


#Region " Form Handlers "

    ''' <summary>
    ''' Closes the window that hosts this class.
    ''' </summary>
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
    ''' <summary>
    ''' Opens the T5013 slip form at the selected row's ID. It does nothing when there is no current
    ''' row or the ID cell is empty.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SlipGrid.CurrentRow Is Nothing Then Exit Sub
        If SlipGrid.CurrentRow.Cells(xT5013_ID).Value Is Nothing Then Exit Sub
        RemoteClass.OpenFormRequest("T5013", 1, CDbl(SlipGrid.CurrentRow.Cells(xT5013_ID).Value))

    End Sub
    ''' <summary>
    ''' Recomputes the summary for this company first, then reloads the grid and sums the totals
    ''' again. The grid must be reloaded before InternalCalcuations so the totals use fresh rows.
    ''' NeedRecalcLabel is hidden because the schedule now matches the summary.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Sum As T5013Summary
        Sum = New T5013Summary(True, False)
        Sum = GetAssociatedSummaryObject(Sum)
        Sum.TotalReturn(CompanyNumber)
        If Sum.ToBeDisplayed Then Sum.RefreshDisplay("")

        If ToBeDisplayed Then
            RecreateDGV()

            InternalCalcuations()
            RefreshDisplay("")
            UControlByElmName("NeedRecalcLabel", "Visible", False, 1)
            RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sets the row's CapitalEnd to start + contributed + other − drawings + income. For example,
    ''' 1000 + 200 − 50 + 300 − 150 gives 1300. The CapitalEnd total uses the same formula on the
    ''' five total controls rather than a column sum, so those controls must hold text that CDec can
    ''' parse.
    ''' </summary>
    Private Sub AddRow(ByVal x As DataGridViewRow)
        x.Cells(xCapitalEnd).Value = x.Cells(xCapitalStart).Value + x.Cells(xCapitalContributed).Value + x.Cells(xOtherAdjustments).Value + x.Cells(xIncomeAllocated).Value - x.Cells(xDrawings).Value

        Dim x1 As Decimal = 0
        x1 = x1 + CDec(GControlByElmName("CapitalStart", False, -1).text)
        x1 = x1 + CDec(GControlByElmName("CapitalContributed", False, -1).text)
        x1 = x1 + CDec(GControlByElmName("OtherAdjustments", False, -1).text)
        x1 = x1 + CDec(GControlByElmName("IncomeAllocated", False, -1).text)
        x1 = x1 - CDec(GControlByElmName("Drawings", False, -1).text)
        UControlByElmName("CapitalEnd", "TEXT", FormatMaster(x1.ToString, 9, "DE"), -1)

    End Sub
    ''' <summary>
    ''' Every column is read-only, so the grid only displays data. Each header puts the box number
    ''' on its first line and the label on its second line. Money columns use "#,##0.00", so 1234.5
    ''' shows as 1,234.50.
    ''' </summary>
    Private Sub DGVColumnProperties(ByVal dgv As DataGridView)
        With dgv
            .Columns(xT5013_ID).HeaderText = "ID"
            ' The ID and company number columns take their minimum width and are hidden below. This
            ' keeps them out of ResizeGridWidth.
            .Columns(xT5013_ID).Width = .Columns(xT5013_ID).MinimumWidth
            .Columns(xT5013_ID).ReadOnly = True

            .Columns(xName1).Width = 134
            .Columns(xName1).HeaderText = "1" & ControlChars.NewLine & EF("Partner's name", "Nom de l'associé")
            .Columns(xName1).ReadOnly = True

            .Columns(xPartnerID).Width = 100
            .Columns(xPartnerID).HeaderText = "2" & ControlChars.NewLine & EF("Partner's identification number", "Numéro d'identification de l'associé")
            .Columns(xPartnerID).ReadOnly = True

            .Columns(xMemberCode).HeaderText = "3" & ControlChars.NewLine & EF("Member code", "Code de l'associé")
            .Columns(xMemberCode).Width = 50
            .Columns(xMemberCode).ReadOnly = True

            .Columns(xTypeOfSlip).HeaderText = "4" & ControlChars.NewLine & EF("Recipient code", "Code du bénéficiaire")
            .Columns(xTypeOfSlip).Width = 50
            .Columns(xTypeOfSlip).ReadOnly = True

            .Columns(xUnitsOwned).Width = 80
            .Columns(xUnitsOwned).HeaderText = "5" & ControlChars.NewLine & EF("Number of partnership units held", "Nombre d'unités détenues")
            .Columns(xUnitsOwned).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xUnitsOwned).ReadOnly = True

            .Columns(xPartnersshare).Width = 90
            .Columns(xPartnersshare).HeaderText = "6" & ControlChars.NewLine & EF("Partner's share (%) of income/loss", "Part (%) de l'associé dans les revenus (pertes)")
            .Columns(xPartnersshare).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xPartnersshare).ReadOnly = True

            .Columns(xCapitalStart).Width = StdColWidth
            .Columns(xCapitalStart).HeaderText = "7" & ControlChars.NewLine & EF("Capital account at start", "Compte de capital au début")
            .Columns(xCapitalStart).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xCapitalStart).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xCapitalStart).ReadOnly = True

            .Columns(xCapitalContributed).Width = StdColWidth
            .Columns(xCapitalContributed).HeaderText = "8" & ControlChars.NewLine & EF("Capital contributed", "Apport de capital par l'associé")
            .Columns(xCapitalContributed).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xCapitalContributed).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xCapitalContributed).ReadOnly = True

            .Columns(xOtherAdjustments).Width = StdColWidth
            .Columns(xOtherAdjustments).HeaderText = "9" & ControlChars.NewLine & EF("Other adjustments", "Autres rajustements")
            .Columns(xOtherAdjustments).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xOtherAdjustments).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xOtherAdjustments).ReadOnly = True

            .Columns(xIncomeAllocated).Width = StdColWidth
            .Columns(xIncomeAllocated).HeaderText = "10" & ControlChars.NewLine & EF("Income/loss allocated", "Revenus (ou pertes) attribués")
            .Columns(xIncomeAllocated).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xIncomeAllocated).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xIncomeAllocated).ReadOnly = True

            .Columns(xDrawings).Width = StdColWidth
            .Columns(xDrawings).HeaderText = "11" & ControlChars.NewLine & EF("Drawings", "Prélèvements")
            .Columns(xDrawings).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xDrawings).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xDrawings).ReadOnly = True

            .Columns(xCapitalEnd).Width = StdColWidth
            .Columns(xCapitalEnd).HeaderText = "12" & ControlChars.NewLine & EF("Capital account at end", "Compte de capital à la fin de l'exercice")
            .Columns(xCapitalEnd).DefaultCellStyle.Format = "#,##0.00"
            .Columns(xCapitalEnd).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(xCapitalEnd).ReadOnly = True

            .Columns(xCompanyNumber).Width = .Columns(xCompanyNumber).MinimumWidth
            .Columns(xCompanyNumber).HeaderText = EF("Company Number", "Numéro de compte de la société de personnes")
            .Columns(xCompanyNumber).ReadOnly = True

            ' Uses the literals 0 and 13, which equal xT5013_ID and xCompanyNumber. They must
            ' change if the column order changes.
            .Columns(0).Visible = False
            .Columns(13).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' The grid's columns come from the DataTable, in the order of the SELECT list. That order is
    ''' the order of columnList, and the x* index fields depend on it.
    ''' </summary>
    Private Sub CreateDGV_Populate(ByVal dgv As DataGridView)
        Dim ds As System.Data.DataSet
        Dim Q As String
        Dim Fields As String
        Dim sep As String

        columnList = New ArrayList
        columnList.Add("T5013_ID")
        columnList.Add("Name1")
        columnList.Add("PartnerID")
        columnList.Add("MemberCode")
        columnList.Add("RecType")
        columnList.Add("UnitsOwned")
        columnList.Add("Partnersshare")
        columnList.Add("CapitalStart")
        columnList.Add("CapitalContributed")
        columnList.Add("OtherAdjustments")
        columnList.Add("IncomeAllocated")
        columnList.Add("Drawings")
        columnList.Add("CapitalEnd")
        columnList.Add("Companynumber")

        ds = New DataSet
        Try
            Fields = ""
            sep = ""
            For Each FieldName As String In columnList
                Fields &= sep & FieldName
                sep = ","
            Next
            ' Replace doubles any single quote so the company number stays inside the SQL string
            ' literal; for example, A'B becomes A''B.
            Q = "Select " & Fields & " from t5013 where companynumber='" & Replace(CompanyNumber, "'", "''") & "'"
            DT.DataAccessInterface.CloseAllConnections(False)
            DTCrudx.CreateDataSet(ds, "T5013", Q)
            Dim dataT As DataTable = ds.Tables(0)
            dgv.DataSource = dataT
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Holds Loading True only while the grid is rebound.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        Loading = True
        RecreateDGV(SlipGrid)
        Loading = False
    End Sub

    ''' <summary>
    ''' Clearing DataSource first drops the columns built from the old table. The new ones are built
    ''' from the fresh table, which is why the column settings are applied again. The width is left
    ''' as it was.
    ''' </summary>
    Public Sub RecreateDGV(ByVal dgv As DataGridView)
        dgv.DataSource = Nothing
        CreateDGV_Populate(dgv)
        DGVColumnProperties(dgv)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight()
        RepositionPanels(1)
    End Sub
    ''' <summary>
    ''' A displayed form looks at its top-level controls for a Panel named BF_Master1 and then for
    ''' its child BF_14, both matched without case. The grid is added to BF_14, so it has no parent
    ''' if either control is not found.
    ''' </summary>
    Private Sub CreateDGV()

        SlipGrid.Top = 0
        SlipGrid.Left = 10
        SlipGrid.RowTemplate.Height = 20
        SlipGrid.RowTemplate.MinimumHeight = 18

        If ToBeDisplayed Then
            For Each o As Object In VBForm.controls
                If o.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If o.name.toupper = "BF_Master1".ToUpper Then
                        For Each c As Object In o.controls
                            If c.name.ToString.ToUpper = "BF_14".ToUpper Then
                                c.controls.add(SlipGrid)
                                SlipGrid.BackgroundColor = Color.White
                            End If

                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(SlipGrid)
        End If


        ' The grid is filled once it has a parent, whose binding context makes its columns, and a
        ' handle: Mono binds a grid again when its handle is made, dropping its column settings.
        SlipGrid.Handle.ToInt32()
        CreateDGV_Populate(SlipGrid)
        SlipGrid.CreateControl()

        ' Applied after the grid is filled, because filling it builds its columns.
        SlipGrid.AllowUserToAddRows = False
        SlipGrid.AllowUserToDeleteRows = False
        SlipGrid.AllowUserToOrderColumns = False
        SlipGrid.AllowUserToResizeColumns = True
        SlipGrid.AllowUserToResizeRows = True
        SlipGrid.MultiSelect = False

        SlipGrid.Name = "DGV"
        SlipGrid.RowHeadersWidth = 24
        SlipGrid.RowHeadersVisible = True
        SlipGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        ' Widths must be set before ResizeGridWidth, which adds up the widths of the visible
        ' columns.
        DGVColumnProperties(SlipGrid)
        SlipGrid.AutoResizeColumnHeadersHeight()
        ResizeGridWidth()
        ResizeGridHeight()
        RepositionPanels(Me.PageNumber)

    End Sub
    ''' <summary>
    ''' Uses the same query as CreateDGV_Populate but reuses columnList. A nonzero ItemToExclude
    ''' marks the first row with that ID as deleted, and the grid's bound view leaves deleted rows
    ''' out. A zero ItemToExclude shows blank names as "New Slip".
    ''' </summary>
    Public Sub RecreateDGV(Optional ByVal ItemToExclude As Integer = 0)
        Dim DtSet As DataSet
        Dim Q As String
        Dim Fields As String
        Dim sep As String
        Dim dataT As DataTable

        Try
            DtSet = New DataSet
            Fields = ""
            sep = ""
            For Each FieldName As String In columnList
                Fields &= sep & FieldName
                sep = ","
            Next
            Q = "Select " & Fields & " from t5013 where companynumber='" & Replace(CompanyNumber, "'", "''") & "'"
            DT.DataAccessInterface.CloseAllConnections(False)
            DTCrudx.CreateDataSet(DtSet, "T5013", Q)
            dataT = DtSet.Tables(0)

            If ItemToExclude <> 0 Then
                For n = 0 To dataT.Rows.Count - 1
                    If dataT.Rows(n)("T5013_ID") = ItemToExclude Then
                        dataT.Rows(n).Delete()
                        Exit For
                    End If
                Next

            Else
                For n = 0 To dataT.Rows.Count - 1
                    If dataT.Rows(n)("NAME1") = "" Then dataT.Rows(n)("NAME1") = "New Slip"
                Next
            End If


            SlipGrid.DataSource = dataT
            ResizeGridHeight()
            RepositionPanels(1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows at most 12 rows. For example, with 5 rows, a 40-pixel header and 20-pixel rows, the
    ''' height is 40 + 100 + 2 = 142. With 30 rows it stays at 282 and the grid scrolls.
    ''' </summary>
    Private Sub ResizeGridHeight()
        Dim VisibleRowCount As Integer = Math.Min(SlipGrid.RowCount, 12)
        SlipGrid.Height = SlipGrid.ColumnHeadersHeight + (VisibleRowCount * SlipGrid.RowTemplate.Height) + 2
    End Sub

    ''' <summary>
    ''' Only visible columns count, so the hidden ID and company number columns add nothing. The
    ''' extra 20 pixels are room beyond the row headers and the visible columns.
    ''' </summary>
    Private Sub ResizeGridWidth()
        Dim totwidth As Integer
        For i As Integer = 0 To SlipGrid.ColumnCount - 1
            If SlipGrid.Columns(i).Visible Then totwidth += SlipGrid.Columns(i).Width
        Next
        SlipGrid.Width = SlipGrid.RowHeadersWidth + totwidth + 20
    End Sub
End Class
