' Opens tax slip forms on the main window through the DataEntryFamiliesTests helpers, types values
' into them, and checks that linked data moves with them. That linked data covers summary totals,
' the RL-1 made from a Quebec T4, RL-15 slip shares and the RL-15 schedule buttons. Forms on
' screen are read through their slip class, and linked records kept behind them are reached with
' Hidden. Each test copies the errors that OnMainWindow hands its callback into its own list, and
' asserts that list is empty only after OnMainWindow has returned.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

''' <summary>
''' Summaries and linked forms (006 PT): a summary's totals follow the slips typed on their own form,
''' and a Quebec T4 keeps its RL-1 in step. Needs DISPLAY.
''' </summary>
Public Class SummaryTests

    ''' <summary>The hidden class of table that the open forms hold.</summary>
    Private Shared Function Hidden(ByVal main As PT.MDIParent, ByVal table As String) As Object
        ' Walks every data-entry screen the main window knows. It returns the slip class of the
        ' first screen that is not displayed and whose table name matches, or Nothing if there is
        ' none, so a missing linked record fails at the first member read on the result.
        For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection
            If Not de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = table Then Return de.TaxSlipClass
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub T4SummaryTotalsFollowTwoSlips()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim t4 As Object = DataEntryFamiliesTests.Open(main, "T4")
                main.DataEntryScreens.ConfigureNavigationToolBar("T4")
                DataEntryFamiliesTests.Enter(t4, "_LastName", "FIRST")
                DataEntryFamiliesTests.Enter(t4, "_Income", "1000")
                DataEntryFamiliesTests.Enter(t4, "_Tax", "100")
                ' After tbNewSlip the same form object takes the second slip's entries. The
                ' summary should then see income of 1000 + 2000 = 3000 and tax of 100 + 50 = 150
                ' over 2 slips.
                DataEntryTests.Click(main, "tbNewSlip")
                DataEntryFamiliesTests.Enter(t4, "_LastName", "SECOND")
                DataEntryFamiliesTests.Enter(t4, "_Income", "2000")
                DataEntryFamiliesTests.Enter(t4, "_Tax", "50")
                Dim sum As Object = DataEntryFamiliesTests.Open(main, "T4SUM")
                Assert.Equal(2, CInt(sum._T4Slips))
                Assert.Equal(3000D, CDec(sum._T4Income))
                Assert.Equal(150D, CDec(sum._T4Tax))
                ' The box text on the summary form must equal what FormatMaster makes of 3000 as
                ' money with "DE", not just hold the right stored value.
                Assert.Equal(ValidationAndFormatting.FormatMaster("3000", BoxType.Money, "DE"), sum.GControl("_T4Income").Text)
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>A T4 employed in QC makes its RL-1 and carries its name and amounts there; the RL-1 summary counts it once.</summary>
    <Fact>
    Public Sub QuebecT4KeepsItsRL1InStep()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim t4 As Object = DataEntryFamiliesTests.Open(main, "T4")
                DataEntryFamiliesTests.Enter(t4, "_LastName", "FIRST")
                ' QC as the province of employment is what brings in the linked RL-1. The name is
                ' changed after that, so later edits must reach the RL-1 as well, not only the
                ' values present when it was made.
                DataEntryFamiliesTests.Enter(t4, "_ProvEmp", "QC")
                DataEntryFamiliesTests.Enter(t4, "_Income", "1000")
                DataEntryFamiliesTests.Enter(t4, "_QPP", "30")
                DataEntryFamiliesTests.Enter(t4, "_LastName", "RENAMED")
                ' The RL-1 and its summary are read from the hidden classes behind the T4 form
                ' while that form is still open.
                Dim r1 As Object = Hidden(main, "R1")
                Assert.Equal("RENAMED", CStr(r1._LastName))
                Assert.Equal(1000D, CDec(r1._IncomeR1))
                Assert.Equal(30D, CDec(r1._QPP))
                Dim r1sum As Object = Hidden(main, "R1SUM")
                ' Five entries were typed on one T4, yet the RL-1 summary counts a single slip and
                ' carries its QPP of 30.
                Assert.Equal(1, CInt(r1sum._R1Slips))
                Assert.Equal(30D, CDec(r1sum._R1EmpeQPP))
                ' Once the T4 form closes, opening the RL-1 form shows one record with the new
                ' name, so the link holds beyond the in-memory classes.
                CType(t4.VBForm, Form).Close()
                r1 = DataEntryFamiliesTests.Open(main, "R1")
                Assert.Equal(1, CInt(r1.RecordCount))
                Assert.Equal("RENAMED", r1.GControl("_LastName").Text)
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>RL-15: the summary keeps its amounts, each slip gets its share of them, and the summary totals the slips.</summary>
    <Fact>
    Public Sub R15SlipsShareTheSummary()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim sum As Object = DataEntryFamiliesTests.Open(main, "R15SUM")
                DataEntryFamiliesTests.Enter(sum, "_NetBusiness", "1000")
                CType(sum.VBForm, Form).Close()
                ' DoEvents runs the messages queued by the close before the next form opens.
                Application.DoEvents()
                Dim r15 As Object = DataEntryFamiliesTests.Open(main, "R15")
                main.DataEntryScreens.ConfigureNavigationToolBar("R15")
                DataEntryFamiliesTests.Enter(r15, "_LastName", "FIRST")
                DataEntryFamiliesTests.Enter(r15, "_IncomeAllocated", "300")
                DataEntryTests.Click(main, "tbNewSlip")
                DataEntryFamiliesTests.Enter(r15, "_LastName", "SECOND")
                DataEntryFamiliesTests.Enter(r15, "_IncomeAllocated", "100")
                ' The allocations total 300 + 100 = 400. The second slip, still current, has 100 /
                ' 400 = 25%, and Box1 is 25% of 1000 = 250. The first slip has 75% and 750.
                Assert.Equal(25D, CDec(r15._PartnersShare))
                Assert.Equal(250D, CDec(r15._Box1))
                DataEntryTests.Click(main, "tbMoveFirstSlip")
                Assert.Equal(75D, CDec(r15._PartnersShare))
                ' Box1 is also checked as shown on the form, formatted as money.
                Assert.Equal(ValidationAndFormatting.FormatMaster("750", BoxType.Money, "DE"), r15.GControl("_Box1").Text)
                CType(r15.VBForm, Form).Close()
                Application.DoEvents()
                sum = DataEntryFamiliesTests.Open(main, "R15SUM")
                ' Reopened, the summary keeps the 1000 it was given and totals the slips'
                ' allocations into IncomeAllocated, 300 + 100 = 400.
                Assert.Equal(1000D, CDec(sum._NetBusiness))
                Assert.Equal(400D, CDec(sum._IncomeAllocated))
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    <Fact>
    Public Sub R15SummaryOpensItsSchedules()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim sum As Object = DataEntryFamiliesTests.Open(main, "R15SUM")
                For Each letter As String In {"A", "B", "C", "D", "E"}
                    ' Each letter's button is found by element name. The schedule it opens is
                    ' looked for among displayed classes, unlike Hidden, by table R15S plus the
                    ' letter. It is closed before the next button, so only one schedule is open at
                    ' a time.
                    CType(sum.GControlByElmName("Schedule" & letter & "Button", False, -1), Button).PerformClick()
                    Application.DoEvents()
                    Dim schedule As Object = main.DataEntryScreens.DECollection.Cast(Of PT.DataEntryDriver.DataEntryScreenInformation).Select(Function(d) d.TaxSlipClass).FirstOrDefault(Function(c) c.ToBeDisplayed AndAlso CStr(c.TableName) = "R15S" & letter)
                    Assert.NotNull(schedule)
                    CType(schedule.VBForm, Form).Close()
                    Application.DoEvents()
                Next
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>A box changed on a slip moves its summary total by the difference: T4A pension/retiring allowance, T4RIF tax paid.</summary>
    <Fact>
    Public Sub SlipEditMovesEveryBoxTotal()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim t4a As Object = DataEntryFamiliesTests.Open(main, "T4A")
                DataEntryFamiliesTests.Enter(t4a, "_LastName", "FIRST")
                DataEntryFamiliesTests.Enter(t4a, "_Retiring", "100")
                ' The second entry replaces 100 with 250 on the same slip. A total that added
                ' instead of moving by the difference would read 350.
                DataEntryFamiliesTests.Enter(t4a, "_Retiring", "250")
                Assert.Equal(250D, CDec(Hidden(main, "T4ASUM")._T4ARetiring))
                Dim rif As Object = DataEntryFamiliesTests.Open(main, "T4RIF")
                DataEntryFamiliesTests.Enter(rif, "_LastName", "FIRST")
                DataEntryFamiliesTests.Enter(rif, "_TaxPaid", "100")
                ' The same replacement is made on T4RIF tax paid, and its summary must also end at
                ' 250.
                DataEntryFamiliesTests.Enter(rif, "_TaxPaid", "250")
                Assert.Equal(250D, CDec(Hidden(main, "T4RIFSUM")._TaxPaid))
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>RL-15: each change to the summary's amount reaches the slip, not only the first.</summary>
    <Fact>
    Public Sub R15SlipFollowsEverySummaryChange()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim sum As Object = DataEntryFamiliesTests.Open(main, "R15SUM")
                DataEntryFamiliesTests.Enter(sum, "_NetBusiness", "1000")
                Dim r15 As Object = DataEntryFamiliesTests.Open(main, "R15")
                DataEntryFamiliesTests.Enter(r15, "_LastName", "FIRST")
                DataEntryFamiliesTests.Enter(r15, "_IncomeAllocated", "300")
                ' A single slip holding all 300 of the allocation has a 100% share. Box1 therefore
                ' equals the summary's 1000, and then each new amount in turn.
                Assert.Equal(1000D, CDec(r15._Box1))
                For Each amount As Decimal In {2000D, 4000D}
                    DataEntryFamiliesTests.Enter(sum, "_NetBusiness", amount.ToString)
                    ' DoEvents runs any queued messages before Box1 is read.
                    Application.DoEvents()
                    Assert.Equal(amount, CDec(r15._Box1))
                Next
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

End Class
