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

End Class
