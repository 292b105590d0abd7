Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

''' <summary>
''' The T5013 partnership return (006 PT): its slip, summary and forms list, opened from the main
''' window as DataEntryFamiliesTests opens the other families. Needs DISPLAY.
''' </summary>
Public Class PartnershipTests

    Private Shared Function Screen(ByVal main As PT.MDIParent, ByVal form As String) As Object
        For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection
            If de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = form Then Return de.TaxSlipClass
        Next
        Return Nothing
    End Function

    ''' <summary>A T5013 slip keeps an amount once closed, and the T5013 summary, opened beside it, counts and totals it and follows a change.</summary>
    <Fact>
    Public Sub T5013SlipKeepsAnAmountAndTheSummaryTotalsIt()
        Dim errs As New List(Of String)
        Dim money As Func(Of String, String) = Function(v) ValidationAndFormatting.FormatMaster(v, BoxType.Money, "DE")
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim slip As Object = DataEntryFamiliesTests.Open(main, "T5013")
                DataEntryFamiliesTests.Enter(slip, "_Name1", "FIRST")
                DataEntryFamiliesTests.Enter(slip, "_CapitalStart", "123")
                CType(slip.VBForm, Form).Close()
                Application.DoEvents()
                slip = DataEntryFamiliesTests.Open(main, "T5013")
                Assert.Equal(money("123"), slip.GControl("_CapitalStart").Text)
                Dim sum As Object = DataEntryFamiliesTests.Open(main, "T5013SUM")
                Assert.Equal(money("123"), sum.GControl("_CapitalStart").Text)
                Assert.Equal("1", sum.GControl("_T5013Slips").Text)
                DataEntryFamiliesTests.Enter(slip, "_CapitalStart", "200")
                Assert.Equal(money("200"), sum.GControl("_CapitalStart").Text)
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>Forms > T5013 forms list: a double-click on Schedule 50 opens it, listing the partner's slip; the other schedules with a class open too.</summary>
    <Fact>
    Public Sub T5013FormsListOpensSchedule50()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                DataEntryFamiliesTests.Enter(DataEntryFamiliesTests.Open(main, "T5013"), "_Name1", "FIRST")
                Dim formsMenu As ToolStripMenuItem = main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "F&orms")
                formsMenu.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "T5013 forms list").PerformClick()
                Application.DoEvents()
                Dim list As PT.T5013FormsList = Application.OpenForms.OfType(Of PT.T5013FormsList).First
                Dim grid As DataGridView = CType(list.GetType.GetProperty("DataGridView1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(list), DataGridView)
                Dim pick As Func(Of String, Object) =
                    Function(form)
                        grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = form).Cells(2)
                        GetType(DataGridView).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {EventArgs.Empty})
                        Application.DoEvents()
                        Return Screen(main, form)
                    End Function
                Dim s50 As Object = pick("T5013S50")
                Dim slips As DataGridView = CType(s50.GetType.GetField("SlipGrid", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(s50), DataGridView)
                Assert.Equal("FIRST", CStr(slips.Rows(0).Cells(1).Value))
                For Each form As String In {"T5013S1", "T5013S2", "T5013S6", "T5013S8", "T5013S10", "T5013S12", "T5013S52", "T5013S100", "T5013S125", "T5013S141"}
                    Dim schedule As Object = pick(form)
                    Assert.True(schedule IsNot Nothing, form)
                    CType(schedule.VBForm, Form).Close()
                    Application.DoEvents()
                Next
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>Forms > T5013 forms list: rows typed one after another into the Schedule 9 grid it opens (name, Tab, country, Enter) are there, countries in capitals, when the grid is opened again.</summary>
    <Fact>
    Public Sub T5013FormsListKeepsARowTypedInSchedule9()
        Dim kept As New List(Of String)
        DataEntryKeysTests.OnMainWindow(
            Sub(main)
                Dim formsMenu As ToolStripMenuItem = main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "F&orms")
                formsMenu.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "T5013 forms list").PerformClick()
                Application.DoEvents()
                Dim list As PT.T5013FormsList = Application.OpenForms.OfType(Of PT.T5013FormsList).First
                Dim grid As DataGridView = CType(list.GetType.GetProperty("DataGridView1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(list), DataGridView)
                ' The grid is a modal dialog: the steps run on it once it is idle, then it is closed.
                Dim openSchedule9 As Action(Of Action(Of DataGridView)) =
                    Sub(steps)
                        Dim failure As Exception = Nothing
                        Dim onIdle As EventHandler = Nothing
                        onIdle = Sub()
                                     Dim s9 As Form = Application.OpenForms.OfType(Of SYRIVO.DataGridViewForm).FirstOrDefault
                                     If s9 Is Nothing Then Exit Sub
                                     RemoveHandler Application.Idle, onIdle
                                     Try
                                         steps(s9.Controls.OfType(Of DataGridView).First)
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                     s9.Close()
                                 End Sub
                        AddHandler Application.Idle, onIdle
                        grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "T5013S9").Cells(2)
                        DataEntryKeysTests.CallNonPublic(grid, "OnDoubleClick", EventArgs.Empty)
                        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
                    End Sub
                Dim typeRow As Action(Of DataGridView, String, String) =
                    Sub(s9, name, country)
                        s9.CurrentCell = s9.Rows(s9.RowCount - 1).Cells(0)
                        s9.BeginEdit(True)
                        CType(s9.EditingControl, TextBox).SelectedText = name
                        DataEntryKeysTests.CallNonPublic(s9, "ProcessTabKey", Keys.Tab)
                        s9.BeginEdit(True)
                        CType(s9.EditingControl, TextBox).SelectedText = country
                        DataEntryKeysTests.CallNonPublic(s9, "ProcessEnterKey", Keys.Enter)
                    End Sub
                openSchedule9(
                    Sub(s9)
                        typeRow(s9, "Pine", "usa")
                        typeRow(s9, "Oak", "can")
                    End Sub)
                openSchedule9(Sub(s9) kept.AddRange(s9.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).FormattedValue) & "/" & CStr(r.Cells(1).FormattedValue))))
            End Sub)
        Assert.Equal(New String() {"Pine/USA", "Oak/CAN", "/"}, kept.ToArray())
    End Sub

    ''' <summary>Types an amount into the new row of a schedule's grid (a private field of the schedule) and commits it with Enter.</summary>
    Private Shared Function TypeNewLine(ByVal schedule As Object, ByVal gridField As String, ByVal column As Integer, ByVal text As String) As DataGridViewRow
        Dim grid As DataGridView = CType(schedule.GetType.GetField(gridField, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(schedule), DataGridView)
        grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells(column)
        ' Under Mono, entering the new row of a bound grid adds a row and moves to its first visible column.
        grid.CurrentCell = grid.Rows(grid.CurrentCell.RowIndex).Cells(column)
        Dim row As DataGridViewRow = grid.CurrentRow
        grid.BeginEdit(True)
        CType(grid.EditingControl, TextBox).SelectedText = text
        DataEntryKeysTests.CallNonPublic(grid, "ProcessEnterKey", Keys.Enter)
        Application.DoEvents()
        Return row
    End Function

    ''' <summary>Schedule 6's grids beyond the first (section B) keep their lines in line order: no column sorts on a header click.</summary>
    <Fact>
    Public Sub T5013Schedule6SectionBGridDoesNotSort()
        Dim errs As New List(Of String)
        Dim sortable As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim s6 As Object = DataEntryFamiliesTests.Open(main, "T5013S6")
                Dim grid As DataGridView = CType(s6.GetType.GetField("dgv_B", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(s6), DataGridView)
                sortable.AddRange(grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.SortMode <> DataGridViewColumnSortMode.NotSortable).Select(Function(c) c.Name))
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
        Assert.Empty(sortable)
    End Sub

    ''' <summary>A Schedule 8 line started in an amount column keeps the class number 1 that the grid shows.</summary>
    <Fact>
    Public Sub T5013Schedule8KeepsTheClassOfALineStartedInAnAmount()
        Dim errs As New List(Of String)
        Dim kept As Object = Nothing
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim s8 As Object = DataEntryFamiliesTests.Open(main, "T5013S8")
                Dim line As DataGridViewRow = TypeNewLine(s8, "DGV_A", 2, "1000")
                Assert.Equal("1", CStr(line.Cells(1).Value))
                DT.DataAccessInterface.CloseAllConnections(False)
                kept = DT.DataAccessInterface.DLookup("ClassNumber", "T5013S8GB", "SectionCode='A' and CompanyNumber='" & Globals.CurrentCompanyNumber & "'", "MAIN")
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
        Assert.Equal("1", CStr(IfNull(kept, "")))
    End Sub

End Class
