Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common

' Reports menu (JOBS 23): an item of the main window's Reports menu previews its report, laid out
' from its ReportInfo rows in MetaDataR, on a new data file under Xvfb.
Public Class ReportTests

    ''' <summary>
    ''' Clicks a Reports menu item on a new main window holding a new data file, after setup adds its
    ''' data; returns the texts of the pages that the preview window shows (the window is closed as a
    ''' user would). A message or error dialog fails the test with its text; a run that does not end
    ''' within two minutes fails too.
    ''' </summary>
    Private Shared Function PreviewTexts(ByVal item As String, ByVal setup As Action(Of PT.MDIParent)) As List(Of String)
        Dim texts As List(Of String) = Nothing
        Dim messages As New List(Of String)
        Dim failure As Exception = Nothing
        Dim main As PT.MDIParent = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                PT.SetupClass.SetupApp()
                RatesConstants.SetDefaultRates()
                Dim bin As String = Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location)
                GetType(Globals).GetField("MetadataDir").SetValue(Nothing, bin & "/DB/")
                Dim forms As Object = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                main = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms), PT.MDIParent)
                Dim closer As New System.Windows.Forms.Timer With {.Interval = 300}
                AddHandler closer.Tick,
                    Sub()
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            If Not frm.Modal Then Continue For
                            Dim report As Object = frm.GetType.GetField("m_report", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(frm)
                            If report IsNot Nothing Then
                                texts = CType(report, DevExpress.XtraReports.UI.XtraReport).Pages.SelectMany(Function(p) p.Items).Select(Function(i) i.Text).ToList
                            Else
                                messages.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                            End If
                            frm.Close()
                        Next
                    End Sub
                AddHandler main.Shown,
                    Sub()
                        closer.Start()
                        Try
                            main.NewDataFile(Path.Combine(Path.GetTempPath(), "rp" & Guid.NewGuid().ToString("N") & ".mdb"))
                            setup(main)
                            CType(main.GetType.GetProperty(item, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(main), ToolStripMenuItem).PerformClick()
                        Catch ex As Exception
                            failure = ex
                        End Try
                        closer.Stop()
                        main.Close()
                    End Sub
                Application.Run(main)
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Assert.True(ui.Join(TimeSpan.FromMinutes(2)), "the report did not end")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.Empty(messages)
        Assert.NotNull(texts)
        Return texts
    End Function

    Private Shared Sub Sql(ByVal statement As String)
        DT.DataAccessInterface.DTMain.ExecuteSQLNoErrorHandling(statement)
    End Sub

    <Fact>
    Public Sub EventViewerPreviewShowsTheEventRows()
        Dim texts As List(Of String) = PreviewTexts("ReportsMenuEventViewer",
            Sub(main)
                Dim alpha As String = main.AddCompany("Alpha Ltd")
                Sql("Insert Into Event (CompanyNumber, CompanyName, Type, SubType, EventDate, Username, Description) Values ('" & alpha & "', 'Alpha Ltd', 'XML', 'Created', #2024-02-15#, 'ANNE', 'T4 return filed')")
            End Sub)
        Assert.Contains("Description", texts)
        Assert.Contains("Alpha Ltd", texts)
        Assert.Contains("ANNE", texts)
        Assert.Contains("T4 return filed", texts)
    End Sub

End Class
