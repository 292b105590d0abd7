Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

''' <summary>
''' The T3 trust return (006 PT; screen metadata MetaDataDTrust and MetaDataDTRUSTSETUP), opened from
''' the main window as DataEntryFamiliesTests opens the slip forms. Needs DISPLAY.
''' </summary>
Public Class TrustTests

    ''' <summary>The form's screen, opened unless one is shown already.</summary>
    Private Shared Function Open(ByVal main As PT.MDIParent, ByVal form As String) As Object
        For pass As Integer = 1 To 2
            For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection
                If de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = form Then Return de.TaxSlipClass
            Next
            If pass = 1 Then main.DataEntryScreens.OpenForm(form, 1, -1)
        Next
        Return Nothing
    End Function

    ''' <summary>Forms > T3, then the slip form's T3 summary button: the return opens (its T3RET dates and check boxes filled in) and keeps an amount typed.</summary>
    <Fact>
    Public Sub T3ReturnOpensFromTheSlipFormAndKeepsAnAmount()
        Dim errs As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim forms As ToolStripMenuItem = CType(main.MainMenuStrip.Items("FormsMenu"), ToolStripMenuItem)
                forms.DropDownItems.Cast(Of ToolStripItem).First(Function(i) CStr(i.Tag) = "T3").PerformClick()
                CType(Open(main, "T3").GControlByElmName("T3SUMButton", False, -1), Button).PerformClick()
                Dim sum As Object = Open(main, "T3SUM")
                DataEntryFamiliesTests.Enter(sum, "_OtherIncome", "250")
                CType(sum.VBForm, Form).Close()
                Application.DoEvents()
                sum = Open(main, "T3SUM")
                Assert.Equal(ValidationAndFormatting.FormatMaster("250", BoxType.Money, "DE"), sum.GControl("_OtherIncome").Text)
                errs.AddRange(errors)
            End Sub)
        Assert.Empty(errs)
    End Sub

    ''' <summary>The T3 summary's totals and slip count follow its slips as they are typed, added and deleted.</summary>
    <Fact>
    Public Sub T3SummaryFollowsItsSlips()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim t3 As Object = Open(main, "T3")
                DataEntryFamiliesTests.Enter(t3, "_LastName1", "SMITH")
                DataEntryFamiliesTests.Enter(t3, "_OtherIncome", "300")
                DataEntryTests.Click(main, "tbNewSlip")
                DataEntryFamiliesTests.Enter(t3, "_LastName1", "BROWN")
                DataEntryFamiliesTests.Enter(t3, "_OtherIncome", "70")
                Dim sum As Object = Open(main, "T3SUM")
                seen.Add(CStr(sum._OtherIncome) & " " & CStr(sum._Slips))
                Dim screen As PT.DataEntryScreen = main.DataEntryScreens.DECollection.Cast(Of PT.DataEntryDriver.DataEntryScreenInformation).First(Function(de) de.TaxSlipClass Is t3).DataEntryScreen
                screen.SilentDelete = True
                screen.DeleteSlip(Nothing, Nothing)
                seen.Add(CStr(sum._OtherIncome) & " " & CStr(sum._Slips))
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"370 2", "300 1"}, seen)
    End Sub

    ''' <summary>T3BCMJ: Line21 is the BC percentage (40 for 40%), so Line22 is 40% of Line20, Line25 60% of Line23 and Line26 their difference.</summary>
    <Fact>
    Public Sub T3BCMJAppliesLine21AsAPercentage()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim bcmj As New SYRIVO.T3BCMJSCHEDULE(True, False)
                bcmj._Line10 = 1000
                bcmj._Line24S8 = 1000
                bcmj._Line21 = 40
                bcmj.InternalCalcuations()
                seen.Add(bcmj._Line22.ToString("0.00") & " " & bcmj._Line25.ToString("0.00") & " " & bcmj._Line26.ToString("0.00"))
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"258.24 212.64 45.60"}, seen)
    End Sub

    ''' <summary>T3BCMJ: Line16 is 33.7% of schedule 11's Line30, the same on every recalculation.</summary>
    <Fact>
    Public Sub T3BCMJTakesLine16FromSchedule11()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim bcmj As New SYRIVO.T3BCMJSCHEDULE(True, False)
                bcmj._Line30S11 = 100
                bcmj.InternalCalcuations()
                bcmj.InternalCalcuations()
                seen.Add(bcmj._Line16.ToString("0.00") & " " & bcmj._Line17.ToString("0.00"))
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"33.70 33.70"}, seen)
    End Sub

    ''' <summary>T3PEMJ: Lines 36 and 37 use the allowance that line 38 gives in the same run, and a bracket column left by an earlier amount is cleared.</summary>
    <Fact>
    Public Sub T3PEMJUsesTheAllowanceOfTheSameRun()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim ret As New SYRIVO.T3RETSchedule(True, False)
                main.DataEntryScreens.Add(ret)
                Dim pemj As New SYRIVO.T3PEMJSCHEDULE(True, False)
                pemj.DataEntryScreensPointer = main.DataEntryScreens
                pemj._Line19 = 1000
                pemj._Line21 = 1
                pemj._Line38 = 300
                pemj.InternalCalcuations()
                seen.Add(pemj._Line36.ToString("0.00") & " " & pemj._Line37.ToString("0.00"))
                pemj._Line38 = 50
                pemj.InternalCalcuations()
                seen.Add(pemj._Line36.ToString("0.00") & " " & pemj._Line37.ToString("0.00") & " " & pemj._Line45c2.ToString("0.00"))
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"175.00 825.00", "37.50 962.50 0.00"}, seen)
    End Sub

    ''' <summary>Trust setup with T3 schedules on: the gains election is kept to one choice on its own, and leaves the income election alone.</summary>
    <Fact>
    Public Sub TrustSetupKeepsTheGainsElectionToOneChoice()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim setup As New SYRIVO.TRUSTSETUPSCHEDULE(True, False)
                setup._IncomePercentageTaxedInTrust = True
                setup._GainsAllTaxedInTrust = True
                setup._GainsPercentageTaxedInTrust = True
                setup.MakeSureOnlyOneElectionIsMade()
                seen.Add(setup._IncomePercentageTaxedInTrust & " " & setup._IncomeNotTaxedInTrust & " " & setup._GainsAllTaxedInTrust & " " & setup._GainsPercentageTaxedInTrust & " " & setup._GainsNotTaxedInTrust)
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"True False True False False"}, seen)
    End Sub

    ''' <summary>T3AB page 2: an amount A above 2300 gives the capped credit of 1000 on Line17 and in Line20.</summary>
    <Fact>
    Public Sub T3ABCapsTheCreditAbove2300()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim ab As New SYRIVO.T3ABSCHEDULE(True, False)
                ab._P2LineA = 3000
                ab.InternalCalcuations()
                seen.Add(CDec(ab._Line17).ToString("0.00") & " " & CDec(ab._Line20).ToString("0.00"))
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"1000.00 1000.00"}, seen)
    End Sub

    ''' <summary>T3RET takes the trustee's address from the trust setup; an address line padded with spaces past 30 characters is taken trimmed.</summary>
    <Fact>
    Public Sub T3RETTakesAPaddedTrusteeAddress()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim setup As New SYRIVO.TRUSTSETUPSCHEDULE(True, False)
                setup._TrusteeAddress1 = "12 MAIN STREET".PadRight(34)
                Dim ret As New SYRIVO.T3RETSchedule(True, False)
                ret.UpdateDependentData(setup, Globals3.ActionType.modify)
                seen.Add(ret._TrusteeAddress1)
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"12 MAIN STREET"}, seen)
    End Sub

    ''' <summary>T3NSMJ of a testamentary trust (T3RET's "other" testamentary box): income in the top bracket is taxed on Line10 at that bracket's amount.</summary>
    <Fact>
    Public Sub T3NSMJTaxesTheTopBracket()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim ret As New SYRIVO.T3RETSchedule(True, False)
                main.DataEntryScreens.Add(ret)
                ret._TOther = True
                Dim nsmj As New SYRIVO.T3NSMJSCHEDULE(True, False)
                nsmj.DataEntryScreensPointer = main.DataEntryScreens
                nsmj._Line1 = 100000
                nsmj.InternalCalcuations()
                seen.Add(CDec(nsmj._Line10).ToString("0.00"))
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"13887.00"}, seen)
    End Sub

    ''' <summary>T3BC of an inter vivos trust (T3RET's unit trust box): Line13 takes the graduated tax of Line1's bracket.</summary>
    <Fact>
    Public Sub T3BCTaxesAnInterVivosTrust()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim ret As New SYRIVO.T3RETSchedule(True, False)
                main.DataEntryScreens.Add(ret)
                ret._IVUnit = True
                Dim bc As New SYRIVO.T3BCSCHEDULE(True, False)
                bc.DataEntryScreensPointer = main.DataEntryScreens
                bc._Line1 = 10000
                bc.InternalCalcuations()
                seen.Add(CDec(bc._Line13).ToString("0.00"))
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"506.00"}, seen)
    End Sub

    ''' <summary>T3 Schedule 1's bond grid (section D): Delete on a row chosen by its header, answered yes, deletes that row alone, in the grid and in the file.</summary>
    <Fact>
    Public Sub T3S1GridDeleteOnASelectedRowDeletesThatRowAlone()
        Dim seen As New List(Of String)
        ' The question goes to this main window alone, not to those of earlier tests.
        PrintTests.DropHandlersOfClosedWindows()
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim c As String = CurrentCompanyNumber
                ' The grid's table, which the file holds when T3 schedules are on.
                Dim setup As New DT.AccessDatabaseSetup
                setup.Setup(CurrentDataFile)
                setup.TableSetup("T3S1GB")
                setup.DisposeConnection()
                For line As Integer = 1 To 3
                    DT.DataAccessInterface.DTMain.ExecuteSQLNoErrorHandling("Insert Into T3S1GB (CompanyNumber, SectionCode, LineNumber, NameOfIssuer) Values ('" & c & "', 'D', " & line & ", 'Issuer " & line & "')")
                Next
                Dim grid As New PT.T3S1GridC
                grid.setup(c, "T3S1", "D")
                grid.Show()
                Application.DoEvents()
                ' The grid is built when the window is first activated, which Xvfb with no window manager does not do.
                GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
                Dim dgv As DataGridView = CType(GetType(PT.T3S1GridC).GetField("dgv", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(grid), DataGridView)
                dgv.CurrentCell = dgv.Rows(0).Cells(3)
                dgv.ClearSelection()
                dgv.Rows(0).Selected = True
                ' The Delete key as the grid gets it, down then up.
                GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New KeyEventArgs(Keys.Delete)})
                GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New KeyEventArgs(Keys.Delete)})
                Application.DoEvents()
                seen.Add(dgv.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow) & " rows")
                Dim ds As New DataSet
                DT.DataAccessInterface.DTMain.CreateDataSet(ds, "T3S1GB", "Select NameOfIssuer From T3S1GB Where CompanyNumber='" & c & "' And SectionCode='D' Order By LineNumber", ConnectionAction.CloseAfterExec)
                seen.Add(String.Join(",", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))))
                grid.Close()
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"2 rows", "Issuer 2,Issuer 3"}, seen)
    End Sub

    ''' <summary>T3 Schedule 1's property grid (section B): a cleared proceeds cell counts as 0, so the row's gain is worked out again and saved.</summary>
    <Fact>
    Public Sub T3S1GridRowWithClearedProceedsGetsItsGainAgain()
        Dim seen As New List(Of String)
        DataEntryFamiliesTests.OnMainWindow(
            Sub(main, errors)
                Dim c As String = CurrentCompanyNumber
                Dim setup As New DT.AccessDatabaseSetup
                setup.Setup(CurrentDataFile)
                setup.TableSetup("T3S1GB")
                setup.DisposeConnection()
                DT.DataAccessInterface.DTMain.ExecuteSQLNoErrorHandling("Insert Into T3S1GB (CompanyNumber, SectionCode, LineNumber, Address, ProceedsOfDisposition, AdjustedCostBase, OutlaysAndExpenses, Gain) Values ('" & c & "', 'B', 1, 'Farm', 10000, 6000, 500, 3500)")
                Dim grid As New PT.T3S1GridB
                grid.setup(c, "T3S1", "B")
                grid.Show()
                Application.DoEvents()
                GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
                Dim dgv As DataGridView = CType(GetType(PT.T3S1GridB).GetField("dgv", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(grid), DataGridView)
                dgv.CurrentCell = dgv.Rows(0).Cells(3)
                dgv.Rows(0).Cells(3).Value = DBNull.Value
                Application.DoEvents()
                seen.Add(CStr(dgv.Rows(0).Cells(6).Value))
                seen.Add(CStr(DT.DataAccessInterface.DLookup("Gain", "T3S1GB", "CompanyNumber='" & c & "' And SectionCode='B'")))
                grid.Close()
                seen.AddRange(errors)
            End Sub)
        Assert.Equal({"-6500", "-6500"}, seen)
    End Sub

End Class
