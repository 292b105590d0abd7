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

End Class
