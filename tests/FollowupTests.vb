Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports Xunit
Imports Common
Imports DT
Imports SYRIVO

' Run-time faults that stopped jobs: the T5013 return recalculation (its Schedule 6 grids) and the
' T4 adjustment job (the year's rates at the program's start).
Public Class FollowupTests
    Implements IDisposable

    Private Shared ReadOnly Made As New List(Of String)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
        If Globals.ScheduleTablesT5013All.Count = 0 Then Globals.LoadTableNamesAll()
        RemoveHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
        AddHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
    End Sub

    ' An error the program would show in its error dialog fails the test.
    Private Shared Sub ErrorShown(ByVal ex As Exception, ByVal where As String)
        Throw New Exception(where, ex)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        For Each f As String In Made
            File.Delete(f)
        Next
        Made.Clear()
    End Sub

    ''' <summary>Runs a job, failing rather than waiting on a message box that it leaves open.</summary>
    Private Shared Sub Within(ByVal job As Action)
        Dim t As Task = Task.Run(job)
        Assert.True(t.Wait(120000), "The job did not end (a message box left open?)")
        t.GetAwaiter().GetResult()
    End Sub

    ''' <summary>A new data file with the given tables and one company, opened as the program opens one.</summary>
    Private Shared Function NewCompany(ParamArray tables As String()) As Company
        GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(Company).Assembly.Location) & "/DB/")
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        Dim file As String = Path.Combine(Path.GetTempPath(), "fol" & Guid.NewGuid.ToString("N") & ".mdb")
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Made.Add(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        For Each t As String In {"COMPANY", "EVENT"}.Concat(tables)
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
        DataAccessInterface.CreateTaxslipConnectionP("")
        Return comp
    End Function

    <Fact>
    Public Sub T5013ReturnRecalculatesWithItsScheduleGrids()
        Dim comp As Company = NewCompany({"T5013SUM", "T5013"}.Concat(Globals.ScheduleTablesT5013All.Cast(Of String)).ToArray)
        Within(Sub()
                   ' As PrintT5013FormsDialog does for each selected company.
                   Dim sum As New T5013Summary(True, False)
                   sum.BeforeAdd()
                   sum.NewSlipDirect(DataAccessInterface.DTMain)
                   DataAccessInterface.DTMain.CloseConnection()
                   sum.CompanyNumber = comp.CompanyNumber
                   sum.RefreshMasterDataSet(False)
                   sum.MoveFirst(False)
                   sum.TotalReturn(comp.CompanyNumber)
               End Sub)
    End Sub

    <Fact>
    Public Sub T4AdjustmentsRunWithTheRatesTheStartSets()
        PT.SetupClass.SetupApp()
        Dim comp As Company = NewCompany("T4SUM", "T4", "R1SUM", "R1", "ADJUSTMENT_TOTALS")
        Within(Sub() Adjustments.AdjustT4s(comp.CompanyNumber))
    End Sub
End Class
