Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Common
Imports Common.Globals

' Data entry (006 PT): screens built by DataEntryDriver from the screen metadata, opened from the
' main window MDIParent, under Xvfb.
Public Class DataEntryTests

    ''' <summary>The program's main window (My.Forms.MDIParent), shown, on a new data file with one company.</summary>
    Private Shared Function Start() As PT.MDIParent
        GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(PT.MDIParent).Assembly.Location) & "/DB/")
        Dim forms As Object = GetType(PT.MDIParent).Assembly.GetType("PT.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim main As PT.MDIParent = CType(forms.GetType.GetProperty("MDIParent").GetValue(forms), PT.MDIParent)
        main.Show()
        Application.DoEvents()
        main.NewDataFile(Path.Combine(Path.GetTempPath(), "de" & Guid.NewGuid().ToString("N") & ".mdb"))
        main.ChangeCurrentCompany(main.AddCompany("Test Co"))
        Return main
    End Function

    Private Shared Function OpenT4(ByVal main As PT.MDIParent) As Object
        RemoteClass.OpenFormRequest("T4", 1, -1)
        Application.DoEvents()
        For Each de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection
            If CStr(de.TaxSlipClass.TableName) = "T4" Then Return de.TaxSlipClass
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
    Private Shared Sub Click(ByVal main As PT.MDIParent, ByVal name As String)
        For Each bar As ToolStrip In main.Controls.OfType(Of ToolStrip)()
            If bar.Items.ContainsKey(name) Then bar.Items(name).PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub T4SlipCalculatesSavesNavigatesAndKeepsErrors()
        Dim main As PT.MDIParent = Start()
        Dim t4 As Object = OpenT4(main)
        Assert.NotNull(t4)
        ' Earnings above the maximum: the CPP earnings box shows the capped amount.
        Enter(t4, "_LastName", "FIRST")
        Enter(t4, "_Income", "100000")
        Dim capped As String = ValidationAndFormatting.FormatMaster(CStr(RatesConstants.CPPEarnMax), BoxType.Money, "DE")
        Assert.Equal(capped, t4.GControl("_CPPEarn").Text)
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

        ' Closed and opened again, the first slip shows what was saved.
        CType(t4.VBForm, Form).Close()
        Application.DoEvents()
        Assert.Empty(From de As PT.DataEntryDriver.DataEntryScreenInformation In main.DataEntryScreens.DECollection Where de.TaxSlipClass.ToBeDisplayed)
        t4 = OpenT4(main)
        Assert.Equal(3, CInt(t4.RecordCount))
        Assert.Equal("FIRST", t4.GControl("_LastName").Text)
        Assert.Equal(ValidationAndFormatting.FormatMaster("100000", BoxType.Money, "DE"), t4.GControl("_Income").Text)
        main.Close()
    End Sub

End Class
