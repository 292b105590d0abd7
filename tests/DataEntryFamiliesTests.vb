Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

''' <summary>
''' Data entry (006 PT) of the families beyond T4: each family's slip form, opened from the main window
''' as DataEntryTests opens T4. Needs DISPLAY.
''' </summary>
Public Class DataEntryFamiliesTests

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

    <Fact>
    Public Sub Probe()
        Dim report As New List(Of String)
        OnMainWindow(
            Sub(main, errors)
                For Each f As String In Environment.GetEnvironmentVariable("PROBE_FORMS").Split(" "c)
                    errors.Clear()
                    Dim msg As String = ""
                    Try
                        main.DataEntryScreens.OpenForm(f, 1, -1)
                        Application.DoEvents()
                    Catch ex As Exception
                        msg = String.Join(" | ", ex.ToString.Split(vbLf(0)).Where(Function(l) Not l.Trim.StartsWith("at Microsoft.VisualBasic") AndAlso Not l.Trim.StartsWith("at System.") AndAlso Not l.Trim.StartsWith("at (wrapper")).Take(8))
                    End Try
                    File.AppendAllText("/tmp/probe36.txt", f & ": " & msg & " ERR: " & String.Join(" || ", errors) & vbLf)
                    For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection.ToArray
                        If de.TaxSlipClass.ToBeDisplayed Then CType(de.TaxSlipClass.VBForm, Form).Close()
                    Next
                    Application.DoEvents()
                Next
            End Sub)
    End Sub

End Class
