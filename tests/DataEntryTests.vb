Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

''' <summary>
''' Data entry (006 PT): the T4 screen that DataEntryDriver builds from the screen metadata, in the
''' main window MDIParent, which runs on a thread of its own as the start makes it. Needs DISPLAY.
''' </summary>
Public Class DataEntryTests

    ''' <summary>
    ''' Runs steps on a new main window's thread (My.Forms.MDIParent of that thread), answering Yes
    ''' to message boxes; an error dialog fails the test with its text.
    ''' </summary>
    Private Shared Sub OnMainWindow(ByVal steps As Action(Of PT.MDIParent))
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
                            If TypeOf frm Is PT.ErrorDialog Then errors.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text))) : frm.Close()
                            If frm.GetType.Name.Contains("MessageBox") Then frm.DialogResult = DialogResult.Yes
                        Next
                    End Sub
                AddHandler main.Shown,
                    Sub()
                        answer.Start()
                        Try
                            steps(main)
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
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.Empty(errors)
    End Sub

    Private Shared Function OpenT4(ByVal main As PT.MDIParent) As Object
        main.DataEntryScreens.OpenForm("T4", 1, -1)
        For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection
            If de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = "T4" Then Return de.TaxSlipClass
        Next
        Return Nothing
    End Function

    ''' <summary>Types text into a box and leaves it, as the user does: the slip recalculates.</summary>
    Private Shared Sub Enter(ByVal t4 As Object, ByVal field As String, ByVal text As String)
        Dim box As ControlLibrary.DynamicTextBox = t4.GControl(field)
        box.Text = text
        CType(box.Parent, ControlLibrary.DataEntryPanel).InvokeRefresh(field)
    End Sub

    ''' <summary>Clicks a button of the main window's toolbar.</summary>
    Friend Shared Sub Click(ByVal main As PT.MDIParent, ByVal name As String)
        For Each bar As ToolStrip In main.Controls.OfType(Of ToolStrip)()
            If bar.Items.ContainsKey(name) Then bar.Items(name).PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub T4SlipCalculatesSavesNavigatesAndKeepsErrors()
        OnMainWindow(
            Sub(main)
                main.NewDataFile(Path.Combine(Path.GetTempPath(), "de" & Guid.NewGuid().ToString("N") & "." & RatesConstants.DBExt))
                Assert.True(main.ChangeCurrentCompany(main.AddCompany("Test Co")))
                Dim t4 As Object = OpenT4(main)
                Assert.NotNull(t4)
                ' Earnings above the maximum: the CPP earnings box shows the capped amount.
                Enter(t4, "_LastName", "FIRST")
                Enter(t4, "_Income", "100000")
                Assert.Equal(ValidationAndFormatting.FormatMaster(CStr(Math.Min(100000D, RatesConstants.CPPEarnMax)), BoxType.Money, "DE"), t4.GControl("_CPPEarn").Text)
                ' An invalid SIN shows red, and stays so when the slip is shown again.
                Enter(t4, "_SIN", "123456789")
                Assert.Equal(Drawing.Color.Red, t4.GControl("_SIN").ForeColor)

                ' Two more slips through the toolbar, then first / next / last / previous.
                main.DataEntryScreens.ConfigureNavigationToolBar("T4")
                Click(main, "tbNewSlip")
                Enter(t4, "_LastName", "SECOND")
                Click(main, "tbNewSlip")
                Enter(t4, "_LastName", "THIRD")
                Click(main, "tbMoveFirstSlip")
                Assert.Equal("FIRST", t4._LastName)
                Assert.Equal(Drawing.Color.Red, t4.GControl("_SIN").ForeColor)
                Click(main, "tbMoveNextSlip")
                Assert.Equal("SECOND", t4._LastName)
                Click(main, "tbMoveLastSlip")
                Assert.Equal("THIRD", t4._LastName)
                Click(main, "tbMovePreviousSlip")
                Assert.Equal("SECOND", t4._LastName)
                ' The Summary button opens the T4 summary.
                CType(t4.GControlByElmName("SummaryButton", False, -1), Button).PerformClick()
                Application.DoEvents()
                Dim sum As Object = main.DataEntryScreens.DECollection.Cast(Of PT.DataEntryDriver.DataEntryScreenInformation).Single(Function(de) de.TaxSlipClass.ToBeDisplayed AndAlso CStr(de.TaxSlipClass.TableName) = "T4SUM").TaxSlipClass
                Assert.Equal("2012", sum.GControl("_T4Year").Text)
                CType(sum.VBForm, Form).Close()

                ' Closed, the screen and its hidden linked classes are gone; opened again, the first
                ' slip shows what was saved.
                CType(t4.VBForm, Form).Close()
                Application.DoEvents()
                Assert.Empty(main.DataEntryScreens.DECollection)
                t4 = OpenT4(main)
                Assert.Equal(3, CInt(t4.RecordCount))
                Assert.Equal("FIRST", t4.GControl("_LastName").Text)
                Assert.Equal(ValidationAndFormatting.FormatMaster("100000", BoxType.Money, "DE"), t4.GControl("_Income").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub GoingToPage2LeavesAFieldThatFloatsOnlyToPage12()
        OnMainWindow(
            Sub(main)
                main.NewDataFile(Path.Combine(Path.GetTempPath(), "de" & Guid.NewGuid().ToString("N") & "." & RatesConstants.DBExt))
                Assert.True(main.ChangeCurrentCompany(main.AddCompany("Test Co")))
                main.DataEntryScreens.OpenForm("R18", 1, -1)
                Dim de As PT.DataEntryDriver.DataEntryScreenInformation = main.DataEntryScreens.DECollection.Cast(Of PT.DataEntryDriver.DataEntryScreenInformation).Single(Function(d) d.TaxSlipClass.ToBeDisplayed AndAlso CStr(d.TaxSlipClass.TableName) = "R18")
                Dim list As ArrayList = de.TaxSlipClass.RegisteredControlList
                ' A field of page 1 set to float to page 12, another to page 2.
                Dim floatTo As Func(Of String, String, Object) =
                    Function(name, pages)
                        Dim box As Object = de.TaxSlipClass.GControl(name)
                        Dim i As Integer = list.Cast(Of CommonSpace.ControlInfoElement).ToList.FindIndex(Function(c) c.Control Is box)
                        Dim cie As CommonSpace.ControlInfoElement = CType(list(i), CommonSpace.ControlInfoElement)
                        Assert.Equal(1, cie.PageNumber)
                        cie.FloatToPages = pages
                        list(i) = cie
                        Return box
                    End Function
                Dim toPage12 As Control = floatTo("_EmailAddress", "12,")
                Dim toPage2 As Control = floatTo("_PdfFilename", "2,")
                de.DataEntryScreen.GoToPage(2)
                Assert.Equal("BF_MASTER2", toPage2.Parent.Parent.Name)
                Assert.Equal("BF_MASTER1", toPage12.Parent.Parent.Name)
            End Sub)
    End Sub

End Class
