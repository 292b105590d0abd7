Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports Common
Imports Common.Globals

' Common: box formatting as the data-entry boxes use it, the ini files behind the settings,
' and the SIN and business-number rules the slips check.
Public Class CommonTests

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
    End Sub

    <Fact>
    Public Sub FormatMasterRoundTripsByBoxType()
        ' Money: shown with separators and two decimals, stored without separators.
        Assert.Equal("1,234.50", ValidationAndFormatting.FormatMaster("1234.5", BoxType.moneyEntryBox, "DE"))
        Assert.Equal("1234.50", ValidationAndFormatting.UnFormatMaster("$1,234.50", BoxType.moneyEntryBox, "DE"))
        Assert.Equal("-12.50", ValidationAndFormatting.UnFormatMaster("(12.50)", BoxType.Money, "DE"))
        ' Integer boxes
        Assert.Equal("1234", ValidationAndFormatting.FormatMaster("1,234", BoxType.integerEntryBox, "DE"))
        Assert.Equal("1234", ValidationAndFormatting.UnFormatMaster("1,234", BoxType.integerEntryBox, "DE"))
        ' Dates, from a Date value and back through the text shown
        Dim shown As String = ValidationAndFormatting.FormatMaster(New Date(2024, 3, 5), BoxType.ShortDate, "DE")
        Assert.Equal("3/5/2024", shown)
        Assert.Equal("2024-03-05", ValidationAndFormatting.UnFormatMaster(shown, BoxType.ShortDate, "DE"))
        Assert.Equal("2024-03-05", ValidationAndFormatting.FormatMaster(New Date(2024, 3, 5), BoxType.DateFieldYYYYMMDD, "DE"))
        ' An empty entry: zero in number boxes (the boxes convert it with CDbl), empty elsewhere.
        Assert.Equal("0.00", ValidationAndFormatting.FormatMaster("", BoxType.Money, "DE"))
        Assert.Equal(0.0, CDbl(ValidationAndFormatting.UnFormatMaster("", BoxType.moneyEntryBox, "DE")))
        Assert.Equal("", ValidationAndFormatting.FormatMaster("", BoxType.ShortDate, "DE"))
        Assert.Equal("", ValidationAndFormatting.UnFormatMaster("", BoxType.sin, "DE"))
        ' SIN boxes show hyphens and store digits.
        Assert.Equal("046-454-286", ValidationAndFormatting.FormatMaster("046454286", BoxType.sin, "DE"))
        Assert.Equal("046454286", ValidationAndFormatting.UnFormatMaster("046-454-286", BoxType.sin, "DE"))
    End Sub

    <Fact>
    Public Sub IniFileWritesThenReads()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ini" & Guid.NewGuid().ToString("N"))
        Dim file As String = Path.Combine(folder, "T4Net 2012.ini")
        Try
            Dim ini As New IniFile(file, True)
            ini.SaveSetting("Authorization", "Number", "ABC")
            ini.SaveSetting("Paths", "Data", "C:\T4")
            ini.SaveSetting("authorization", "NUMBER", "XYZ")
            ' A new instance reads the file that the first one wrote; names match whatever their case.
            Dim again As New IniFile(file, True)
            Assert.Equal("XYZ", again.GetSetting("AUTHORIZATION", "number"))
            Assert.Equal("C:\T4", again.GetSetting("Paths", "Data"))
            Assert.Equal("", again.GetSetting("Paths", "Missing"))
            Assert.Equal("", again.GetSetting("NoSection", "Data"))
            Assert.Equal(1, IO.File.ReadAllText(file).Split({"[Authorization]"}, StringSplitOptions.None).Length - 1)
        Finally
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub SinAndBusinessNumberChecks()
        Assert.True(IsValidSIN("046 454 286"))
        Assert.False(IsValidSIN("046454287"))
        Assert.False(IsValidSIN("04645428"))
        Assert.True(IsValidBN15("046454286RC0001"))
        Assert.False(IsValidBN15("046454286XX0001"))
        Assert.True(IsValidData("046-454-286", BoxType.Sin))
        Assert.False(IsValidData("-5.00", BoxType.Money))
    End Sub

    <Fact>
    Public Sub SlipEventsMeetTheSummaryTests()
        ' T4Slip raises ChangeSlipData, AddSlip and DeleteSlip; T4Summary.UpdateDependentData tests
        ' Changing, Adding and Delete.
        Assert.Equal(Globals3.ActionType.Changing, Globals3.ActionType.ChangeSlipData)
        Assert.Equal(Globals3.ActionType.Adding, Globals3.ActionType.AddSlip)
        Assert.Equal(Globals3.ActionType.Delete, Globals3.ActionType.DeleteSlip)
        Assert.NotEqual(Globals3.ActionType.Adding, Globals3.ActionType.Delete)
        Assert.NotEqual(Globals3.ActionType.Changing, Globals3.ActionType.Delete)
    End Sub
    <Fact>
    Public Sub CurrencyStringCarriesTheRoundingAndKeepsTheSign()
        Assert.Equal("12.35", FormatCurrencyString(12.346))
        ' A fraction of .999 rounds up into the dollars.
        Assert.Equal("13.00", FormatCurrencyString(12.999))
        Assert.Equal("-1.25", FormatCurrencyString(-1.25))
    End Sub

End Class
