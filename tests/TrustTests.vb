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

    ''' <summary>Runs steps on a new main window's thread with a new data file and company, answering Yes to message boxes; error dialogs' texts go to errors.</summary>
    Private Shared Sub OnMainWindow(ByVal steps As Action(Of PT.MDIParent, List(Of String)))
        Dim errors As New List(Of String)
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                PT.SetupClass.SetupApp()
                RatesConstants.SetDefaultRates()
                GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location) & "/DB/")
                Dim forms As Object = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                Dim main As PT.MDIParent = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms), PT.MDIParent)
                Dim answer As New Timer With {.Interval = 200}
                AddHandler answer.Tick,
                    Sub()
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            If Not frm.Modal Then Continue For
                            If TypeOf frm Is PT.ErrorDialog Then errors.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)).Split(vbLf(0)).Where(Function(l) Not l.Trim.StartsWith("at Microsoft.VisualBasic") AndAlso Not l.Trim.StartsWith("at System.") AndAlso Not l.Trim.StartsWith("at (wrapper")).Aggregate(Function(a, b) a & " | " & b)) : frm.Close()
                            If frm.GetType.Name.Contains("MessageBox") Then frm.DialogResult = DialogResult.Yes Else If Not TypeOf frm Is PT.ErrorDialog Then errors.Add("modal " & frm.GetType.Name) : frm.Close()
                        Next
                    End Sub
                AddHandler main.Shown,
                    Sub()
                        answer.Start()
                        Try
                            main.NewDataFile(Path.Combine(Path.GetTempPath(), "def" & Guid.NewGuid().ToString("N") & "." & RatesConstants.DBExt))
                            main.ChangeCurrentCompany(main.AddCompany("Test Co"))
                            steps(main, errors)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        answer.Stop()
                        main.Close()
                    End Sub
                Application.Run(main)
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
    End Sub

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

    Private Shared Sub Click(ByVal main As PT.MDIParent, ByVal name As String)
        For Each bar As ToolStrip In main.Controls.OfType(Of ToolStrip)()
            If bar.Items.ContainsKey(name) Then bar.Items(name).PerformClick()
        Next
    End Sub

    Private Shared Sub Enter(ByVal slip As Object, ByVal field As String, ByVal text As String)
        Dim box As ControlLibrary.DynamicTextBox = slip.GControl(field)
        box.Text = text
        CType(box.Parent, ControlLibrary.DataEntryPanel).InvokeRefresh(field)
    End Sub

    ''' <summary>Forms > T3, then the slip form's T3 summary button: the return opens (its T3RET dates and check boxes filled in) and keeps an amount typed.</summary>
    <Fact>
    Public Sub T3ReturnOpensFromTheSlipFormAndKeepsAnAmount()
        Dim errs As New List(Of String)
        OnMainWindow(
            Sub(main, errors)
                Dim forms As ToolStripMenuItem = CType(main.MainMenuStrip.Items("FormsMenu"), ToolStripMenuItem)
                forms.DropDownItems.Cast(Of ToolStripItem).First(Function(i) CStr(i.Tag) = "T3").PerformClick()
                CType(Open(main, "T3").GControlByElmName("T3SUMButton", False, -1), Button).PerformClick()
                Dim sum As Object = Open(main, "T3SUM")
                Enter(sum, "_OtherIncome", "250")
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
        OnMainWindow(
            Sub(main, errors)
                Dim t3 As Object = Open(main, "T3")
                Enter(t3, "_LastName1", "SMITH")
                Enter(t3, "_OtherIncome", "300")
                Click(main, "tbNewSlip")
                Enter(t3, "_LastName1", "BROWN")
                Enter(t3, "_OtherIncome", "70")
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
