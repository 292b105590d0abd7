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
                        DataEntryKeysTests.Call0(grid, "OnDoubleClick", EventArgs.Empty)
                        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
                    End Sub
                Dim typeRow As Action(Of DataGridView, String, String) =
                    Sub(s9, name, country)
                        s9.CurrentCell = s9.Rows(s9.RowCount - 1).Cells(0)
                        s9.BeginEdit(True)
                        CType(s9.EditingControl, TextBox).SelectedText = name
                        DataEntryKeysTests.Call0(s9, "ProcessTabKey", Keys.Tab)
                        s9.BeginEdit(True)
                        CType(s9.EditingControl, TextBox).SelectedText = country
                        DataEntryKeysTests.Call0(s9, "ProcessEnterKey", Keys.Enter)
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

End Class
