Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports Common
Imports DT
Imports SYRIVO

Public Class FollowupTests
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
        If Globals.ScheduleTablesT5013All.Count = 0 Then Globals.LoadTableNamesAll()
        RemoveHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
        AddHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
    End Sub

    Private Shared Sub ErrorShown(ByVal ex As Exception, ByVal where As String)
        Throw New Exception(where, ex)
    End Sub

    Private Shared Function NewCompany(ParamArray tables As String()) As Company
        GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(Company).Assembly.Location) & "/DB/")
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        Dim file As String = Path.Combine(Path.GetTempPath(), "fol" & Guid.NewGuid.ToString("N") & ".mdb")
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        For Each t As String In {"COMPANY"}.Concat(tables)
            setup.TableSetup(t)
        Next
        setup.DisposeConnection()
        Globals.CurrentDataFile = file
        Globals.ReloadTableNames(file)
        If BTObjects.objUser Is Nothing Then BTObjects.objUser = New UserSettings(True)
        Dim comp As New Company(True, False)
        comp.BeforeAdd()
        comp._Name1 = "Followup Co"
        comp.NewSlipDirect(DataAccessInterface.DTMain)
        DataAccessInterface.DTMain.CloseConnection()
        Globals.CurrentCompanyNumber = comp.CompanyNumber
        Return comp
    End Function

    <Fact>
    Public Sub T5013TotalReturn()
        Dim comp As Company = NewCompany({"T5013SUM", "T5013", "EVENT"}.Concat(Globals.ScheduleTablesT5013All.Cast(Of String)).ToArray)
        DataAccessInterface.CreateTaxslipConnectionP("")
        Dim sum As New T5013Summary(True, False)
        sum.BeforeAdd()
        sum.NewSlipDirect(DataAccessInterface.DTMain)
        DataAccessInterface.DTMain.CloseConnection()
        sum.CompanyNumber = comp.CompanyNumber
        sum.RefreshMasterDataSet(False)
        sum.MoveFirst(False)
        sum.TotalReturn(comp.CompanyNumber)
    End Sub

    <Fact>
    Public Sub AdjustT4s()
        PT.SetupClass.SetupApp()
        Dim comp As Company = NewCompany("T4SUM", "T4", "R1SUM", "R1", "ADJUSTMENT_TOTALS", "EVENT")
        DataAccessInterface.CreateTaxslipConnectionP("")
        Adjustments.AdjustT4s(comp.CompanyNumber)
    End Sub

    <Fact>
    Public Sub CompanyFieldCheck()
        Dim comp As Company = NewCompany("T4SUM", "T4")
        For Each c As String In {"", "fr-CA", "en-CA", "en-US"}
            Thread.CurrentThread.CurrentCulture = New CultureInfo(c, False)
            Console.WriteLine("DBGC " & c & " " & New Company(True, False).FieldCheck(False))
        Next
        Assert.True(New Company(True, False).FieldCheck(False))
        Assert.True(Company.CheckAllFieldsCode(False))
    End Sub
End Class
