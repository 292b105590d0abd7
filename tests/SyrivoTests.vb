Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports Common
Imports Common.Globals
Imports DT
Imports SYRIVO

' SYRIVO: a company and its T4 slips in a data file made by the DT layer, through the slip
' and summary classes as the data-entry screens drive them.
Public Class SyrivoTests
    Implements IDisposable

    ' What the tests change in the program's shared state, put back by Dispose.
    Private ReadOnly Saved As Object() = {Globals.UserSettingsDir, Globals.UserName, Globals.CurrentDataFile, Globals.CurrentCompanyNumber, Globals.MetadataDir, BTObjects.objUser, BTObjects.objCurrentCompany}

    ' The data and settings files the test made, deleted by Dispose.
    Private Shared ReadOnly Made As New List(Of String)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
        ' The screen metadata (the lists that validate a slip) ships beside the program in DB/.
        GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(T4Slip).Assembly.Location) & "/DB/")
        RatesConstants.SetDefaultRates()
        ' An error the program would show in its error dialog fails the test.
        RemoveHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
        AddHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
    End Sub

    Private Shared Sub ErrorShown(ByVal ex As Exception, ByVal where As String)
        Throw New Exception(where, ex)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler RemoteClass.ShowErrorMessageEventHandler, AddressOf ErrorShown
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        DataAccessInterface.DisposeUserSettingsConnection()
        Globals.UserSettingsDir = CStr(Saved(0))
        Globals.UserName = CStr(Saved(1))
        Globals.CurrentDataFile = CStr(Saved(2))
        Globals.CurrentCompanyNumber = CStr(Saved(3))
        GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Saved(4))
        BTObjects.objUser = CType(Saved(5), UserSettings)
        BTObjects.objCurrentCompany = CType(Saved(6), Company)
        For Each f As String In Made
            If Directory.Exists(f) Then Directory.Delete(f, True) Else File.Delete(f)
        Next
        Made.Clear()
    End Sub

    ''' <summary>A user's settings file with this user's row, loaded into BTObjects.objUser.</summary>
    Private Shared Sub OpenUserSettings()
        DataAccessInterface.DisposeUserSettingsConnection()
        Globals.UserSettingsDir = Path.Combine(Path.GetTempPath(), "syrusr" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(Globals.UserSettingsDir)
        Made.Add(Globals.UserSettingsDir)
        Globals.UserName = "TEST"
        Dim file As String = Globals.UserSettingsDir & Globals.UserSettingsDB
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        setup.TableSetup("USERSETTINGS")
        setup.DisposeConnection()
        ' New companies take their province and adjustment options from these.
        Dim user As New UserSettings(True)
        user.BeforeAdd()
        user._DefProvEmp = "ON"
        user._AdjMaxPenWks = 52
        user._AdjCppOU = True
        user._AdjEIOnEarn = True
        user.NewSlipDirect(DataAccessInterface.DTUser)
        BTObjects.RefreshUserClass()
    End Sub

    ''' <summary>A new data file with these slip tables and one company, which becomes current.</summary>
    Private Shared Function NewCompany(ParamArray slipTables As String()) As Company
        OpenUserSettings()
        Dim file As String = Path.Combine(Path.GetTempPath(), "syr" & Guid.NewGuid.ToString("N") & ".mdb")
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Made.Add(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        If slipTables.Length = 0 Then slipTables = {"T4SUM", "T4", "R1SUM", "R1"}
        For Each t As String In {"COMPANY", "RETURNSTATUS"}.Concat(slipTables)
            setup.TableSetup(t)
        Next
        setup.DisposeConnection()
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        Globals.CurrentDataFile = file
        Globals.ReloadTableNames(file)

        Dim comp As New Company(True, False)
        comp.BeforeAdd()
        comp._Name1 = "Test Company"
        comp.NewSlipDirect(DataAccessInterface.DTMain)
        comp.UpdateRow_Commit()
        comp.AfterAdd()
        Globals.CurrentCompanyNumber = comp.CompanyNumber
        BTObjects.RefreshCurrentCompanyObject()
        Return comp
    End Function

    ''' <summary>Adds a slip to the company through Crud.NewSlip, with its amounts.</summary>
    Private Shared Function AddSlip(ByVal slip As T4Slip, ByVal provEmp As String, ByVal sin As String, ByVal income As Decimal, ByVal cpp As Decimal, ByVal ei As Decimal, ByVal tax As Decimal) As T4Slip
        slip.BeforeAdd()
        slip.NewSlip()
        slip._LastName = "Tremblay"
        slip._ProvEmp = provEmp
        slip._SIN = sin
        slip._Income = income
        ' Pensionable earnings go in the QPP box in Quebec, in the CPP box elsewhere.
        If provEmp = "QC" Then
            slip._QPPEarn = Math.Min(income, RatesConstants.CPPEarnMax)
        Else
            slip._CPPEarn = Math.Min(income, RatesConstants.CPPEarnMax)
        End If
        slip._EIEarn = Math.Min(income, RatesConstants.EIEarnMax)
        slip._CPP = cpp
        slip._EI = ei
        slip._Tax = tax
        slip.DoCalculationsOnThisDataEntryForm("")
        Return slip
    End Function

    Private Shared Function CompanySlips(ByVal comp As Company) As T4Slip
        Dim slip As New T4Slip(True)
        slip.CompanyNumber = comp.CompanyNumber
        slip.RefreshMasterDataSet(False)
        Return slip
    End Function

    <Fact>
    Public Sub T4SlipCalculationsInOntarioAndQuebecAreSavedAndReadBack()
        Dim comp As Company = NewCompany()
        Dim slip As T4Slip = CompanySlips(comp)

        ' Ontario: CPP stays CPP; CPP and EI are under the minimum for their earnings.
        AddSlip(slip, "ON", "046454286", 60000D, 2000D, 800D, 9000D)
        Assert.Equal(1, slip.RecordCount)
        Assert.Equal(2000D, slip._CPP)
        Assert.Equal(0D, slip._QPP)
        Assert.Equal(60000D - 2000D - 800D - 9000D, slip._NetPayCalc)
        slip.AdjustSlip()
        Assert.Equal(RatesConstants.CPPMax, slip._CPPAdj)
        Assert.Equal(RatesConstants.EIMax, slip._EIAdj)
        Assert.Equal(9000D - (RatesConstants.CPPMax - 2000D) - (RatesConstants.EIMax - 800D), slip._TaxAdj)
        slip.DoCalculationsOnThisDataEntryForm("")
        Assert.Equal(60000D - RatesConstants.CPPMax - RatesConstants.EIMax - slip._TaxAdj, slip._NetPayCalc)
        Dim ontarioId As Integer = slip.T4_ID
        slip.UpdateRow_Commit()

        ' Quebec: an amount keyed as CPP moves to QPP, the QC EI rate applies, and the QPP
        ' increase comes off the RL-1 tax.
        AddSlip(slip, "QC", "046454286", 60000D, 2000D, 800D, 9000D)
        Assert.Equal(0D, slip._CPP)
        Assert.Equal(2000D, slip._QPP)
        Assert.Equal(60000D - 2000D - 800D - 9000D, slip._NetPayCalc)
        Dim r1 As R1Slip = slip.GetLinkedSlip(True)
        r1._TaxR1 = 5000D
        slip.AdjustSlip(r1)
        Assert.Equal(0D, slip._CPPAdj)
        Assert.Equal(RatesConstants.QPPMax, slip._QPPAdj)
        Assert.Equal(RatesConstants.EIQCMax, slip._EIAdj)
        Assert.Equal(5000D - (RatesConstants.QPPMax - 2000D), slip._TaxR1Adj)
        slip.UpdateRow_Commit()

        Dim back As T4Slip = CompanySlips(comp)
        Assert.Equal(2, back.RecordCount)
        back.MoveFirst(False)
        Assert.Equal(ontarioId, back.T4_ID)
        Assert.Equal("ON", back._ProvEmp)
        Assert.Equal(RatesConstants.CPPMax, back._CPPAdj)
        Assert.Equal(60000D - RatesConstants.CPPMax - RatesConstants.EIMax - back._TaxAdj, back._NetPayCalc)
        back.MoveNext(False)
        Assert.Equal("QC", back._ProvEmp)
        Assert.Equal(RatesConstants.QPPMax, back._QPPAdj)
    End Sub

    ''' <summary>A QC slip adjusted (and unadjusted) before its RL-1 exists: the RL-1 is created and takes the adjustment.</summary>
    <Fact>
    Public Sub AQuebecSlipAdjustsBeforeItsRl1Exists()
        Dim comp As Company = NewCompany()
        Dim slip As T4Slip = CompanySlips(comp)
        AddSlip(slip, "QC", "046454286", 60000D, 2000D, 800D, 9000D)
        Dim r1 As R1Slip = slip.AdjustSlip()
        Assert.True(r1._Adjusted)
        Assert.Equal(slip._EIAdj, r1._EIAdj)

        AddSlip(slip, "QC", "046454286", 60000D, 2000D, 800D, 9000D)
        slip._Adjusted = True
        r1 = slip.UnAdjustSlip()
        Assert.False(r1._Adjusted)
    End Sub

    <Fact>
    Public Sub T4SummaryTotalsTheSlipsAndFollowsADelete()
        Dim comp As Company = NewCompany()
        Dim slip As T4Slip = CompanySlips(comp)
        AddSlip(slip, "ON", "046454286", 10000D, 300D, 180D, 1000D)
        slip.UpdateRow_Commit()
        AddSlip(slip, "ON", "046454286", 20000D, 800D, 360D, 2000D)
        slip.UpdateRow_Commit()
        AddSlip(slip, "ON", "046454286", 30000D, 1300D, 540D, 3000D)
        slip.UpdateRow_Commit()

        Dim summary As New T4Summary(True, False)
        summary.CompanyNumber = comp.CompanyNumber
        summary.RefreshMasterDataSet(False)
        summary.MoveFirst(False)
        summary.TotalSummary(CompanySlips(comp))
        Assert.Equal(3, summary._T4Slips)
        Assert.Equal(60000D, summary._T4Income)
        Assert.Equal(2400D, summary._T4EmpeCpp)
        Assert.Equal(1080D, summary._T4EmpeEI)
        Assert.Equal(6000D, summary._T4Tax)

        ' The last slip added is the current one: deleting it leaves two.
        Assert.True(slip.DeleteSlip(True))
        Assert.Equal(2, slip.RecordCount)
        summary.TotalSummary(CompanySlips(comp))
        Assert.Equal(2, summary._T4Slips)
        Assert.Equal(30000D, summary._T4Income)
        Assert.Equal(1100D, summary._T4EmpeCpp)
    End Sub

    <Fact>
    Public Sub AnInvalidOrMissingSinGivesTheSlipsErrorText()
        Dim comp As Company = NewCompany()
        Dim slip As T4Slip = CompanySlips(comp)
        AddSlip(slip, "ON", "123456789", 10000D, 300D, 180D, 1000D)
        slip.AdjustSlip()
        Assert.Equal("123-456-789 (Invalid SIN)", slip._SINMsg)
        slip._SIN = "046454286"
        slip.AdjustSlip()
        Assert.Equal("046-454-286", slip._SINMsg)
        slip._SIN = ""
        slip.AdjustSlip()
        Assert.Equal("• Missing SIN", slip._SINMsg)
    End Sub

    <Fact>
    Public Sub T5SlipGrossesUpDividendsButNotForRecipientType3()
        Dim comp As Company = NewCompany("T5SUM", "T5", "R3SUM", "R3")
        Dim slip As New T5Slip(True)
        slip.CompanyNumber = comp.CompanyNumber
        slip.RefreshMasterDataSet(False)
        slip.BeforeAdd()
        slip.NewSlip()
        slip._RecType = "1"
        slip._Actual = 100D
        slip._Actual_E = 1000D
        slip.DoCalculationsOnThisDataEntryForm("")
        Assert.Equal(RoundCur(100D * RatesConstants.T5GrossUpR), slip._Taxable)
        Assert.Equal(RoundCur(slip._Taxable * RatesConstants.T5TCFactorR), slip._Credit)
        Assert.Equal(RoundCur(1000D * RatesConstants.T5GrossUpE), slip._Taxable_E)
        Assert.Equal(RoundCur(slip._Taxable_E * RatesConstants.T5TCFactorE), slip._Credit_E)
        Assert.True(slip._Taxable_E > 1000D)
        ' A recipient of type 3 gets none, as the summary's totalling pass (ScanOneSlip) finds.
        slip._RecType = "3"
        slip.ScanOneSlip(slip)
        Assert.Equal(0D, slip._Taxable)
        Assert.Equal(0D, slip._Taxable_E)
        Assert.Equal(0D, slip._Credit_E)
    End Sub
    ''' <summary>An RL-3 that does not link on values takes the T5's names but not its amounts, whatever the T5 has cached.</summary>
    <Fact>
    Public Sub T5AmountsStayOffAnRl3ThatDoesNotLinkOnValues()
        Dim comp As Company = NewCompany("T5SUM", "T5", "R3SUM", "R3")
        Dim t5 As New T5Slip(True)
        t5.CompanyNumber = comp.CompanyNumber
        t5.RefreshMasterDataSet(False)
        t5.BeforeAdd()
        t5.NewSlip()
        t5._LastName1 = "Roy"
        t5._Interest = 500D
        Dim r3 As New R3Slip(True)
        r3.CompanyNumber = comp.CompanyNumber
        r3.RefreshMasterDataSet(False)
        r3.BeforeAdd()
        r3.NewSlip()
        t5.LinkingMethod = "A"
        r3.LinkingMethod = "P"
        T5Slip.MoveData("T5_2_R3", t5, r3)
        Assert.Equal("Roy", r3._LastName1)
        Assert.Equal(0D, r3._InterestR3)
    End Sub
    ''' <summary>The RL-3 button of a T5 whose RL-3 was deleted through the link (its GUID NIL) opens nothing and makes no new RL-3.</summary>
    <Fact>
    Public Sub TheRl3ButtonOfAT5WhoseRl3WasDeletedDoesNothing()
        Dim comp As Company = NewCompany("T5SUM", "T5", "R3SUM", "R3")
        Dim t5 As New T5Slip(True)
        t5.CompanyNumber = comp.CompanyNumber
        t5.RefreshMasterDataSet(False)
        t5.BeforeAdd()
        t5.NewSlip()
        t5._LastName1 = "Roy"
        t5._NeedR3 = True
        t5._SlipGuid = "NIL"
        t5.CodeBlock7(Nothing, EventArgs.Empty)
        Assert.Equal(0, CInt(DataAccessInterface.DCount("*", "R3", "CompanyNumber='" & comp.CompanyNumber & "'", "MAIN")))
    End Sub
    ''' <summary>RL-3 and RL-15 summaries: a slip deleted on the screen takes its amounts and its count off the summary.</summary>
    <Fact>
    Public Sub R3AndR15SummariesFollowADeletedSlip()
        Dim comp As Company = NewCompany("R3SUM", "R3")
        Dim slip As New R3Slip(True)
        slip.CompanyNumber = comp.CompanyNumber
        slip.RefreshMasterDataSet(False)
        For Each amount As Decimal In {100D, 300D}
            slip.BeforeAdd()
            slip.NewSlip()
            slip._ActualR3 = amount
            slip._InterestR3 = amount / 2
            slip.DoCalculationsOnThisDataEntryForm("")
            slip.UpdateRow_Commit()
        Next
        Dim summary As New R3Summary(True, False)
        summary.CompanyNumber = comp.CompanyNumber
        summary.RefreshMasterDataSet(False)
        summary.MoveFirst(False)
        summary.TotalSummary(New R3Slip(True))
        Assert.Equal(2, CInt(summary._R3Slips))
        Assert.Equal(400D, CDec(summary._R3Actual))

        ' The screen shows the first slip; the data-entry driver passes its events to the summary.
        slip.RefreshMasterDataSet(False)
        slip.MoveFirst(False)
        AddHandler slip.DataChangedEvent, Sub(table, e) summary.UpdateDependentData(slip, e)
        Assert.True(slip.DeleteSlip(True))
        Assert.Equal(1, CInt(summary._R3Slips))
        Assert.Equal(300D, CDec(summary._R3Actual))
        Assert.Equal(150D, CDec(summary._R3InterestNotSavingsBonds))

        comp = NewCompany("R15SUM", "R15", "R15SA", "R15SB", "R15SC", "R15SD", "R15SE")
        Dim partner As New R15Slip(True)
        partner.CompanyNumber = comp.CompanyNumber
        partner.RefreshMasterDataSet(False)
        For Each amount As Decimal In {100D, 300D}
            partner.BeforeAdd()
            partner.NewSlip()
            partner._LastName = "P" & amount
            partner._CapitalContributed = amount
            partner.DoCalculationsOnThisDataEntryForm("")
            partner.UpdateRow_Commit()
        Next
        Dim partnership As New R15Summary(True, False)
        partnership.CompanyNumber = comp.CompanyNumber
        partnership.RefreshMasterDataSet(False)
        partnership.MoveFirst(False)
        partnership.TotalSummary(New R15Slip(True))
        Assert.Equal(2, CInt(partnership._R15Slips))
        partner.RefreshMasterDataSet(False)
        partner.MoveFirst(False)
        AddHandler partner.DataChangedEvent, Sub(table, e) partnership.UpdateDependentData(partner, e)
        Assert.True(partner.DeleteSlip(True))
        Assert.Equal(1, CInt(partnership._R15Slips))
        Assert.Equal(300D, CDec(partnership._CapitalContributed))
    End Sub

    ''' <summary>RL-1 summary: a slip count the user overrode survives a recount, and a slip that turns active already adjusted counts as adjusted.</summary>
    <Fact>
    Public Sub R1SummaryKeepsAnOverriddenCountAndCountsASlipTurningActiveAdjusted()
        Dim comp As Company = NewCompany()
        ' An adjusted slip with no amount yet is inactive.
        Dim slip As New R1Slip(True)
        slip.CompanyNumber = comp.CompanyNumber
        slip.RefreshMasterDataSet(False)
        slip.BeforeAdd()
        slip.NewSlip()
        slip._Adjusted = True
        slip.DoCalculationsOnThisDataEntryForm("")
        slip.UpdateRow_Commit()
        Dim summary As New R1Summary(True, False)
        summary.CompanyNumber = comp.CompanyNumber
        summary.RefreshMasterDataSet(False)
        summary.MoveFirst(False)
        summary._OverRides = ",_R1Slips,"
        summary._R1Slips = 5
        summary.TotalSummary(New R1Slip(True))
        Assert.Equal(5, CInt(summary._R1Slips))
        summary._OverRides = ""
        summary.TotalSummary(New R1Slip(True))
        Assert.Equal(0, CInt(summary._R1Slips))

        ' Keying its income makes it active, and it is already adjusted.
        slip.RefreshMasterDataSet(False)
        slip.MoveFirst(False)
        slip._IncomeR1 = 2000D
        slip._IsActive = True
        summary.UpdateDependentData(slip, Globals3.ActionType.Update)
        Assert.Equal(1, CInt(summary._R1Slips))
        Assert.Equal(1, CInt(summary._R1SlipsAdjusted))
        Assert.Equal("A", CStr(summary._R1SlipsAdjustedCode))
    End Sub

    ''' <summary>An RL-16 trust return whose tax calculations are all turned off again owes no tax: the tax line computed before does not stay in the totals.</summary>
    <Fact>
    Public Sub R16ReturnWithItsTaxCalculationTurnedOffOwesNoTax()
        NewCompany("R16RET")
        Dim ret As New R16RETSCHEDULE(True)
        ret._Line50 = 50000D
        ret._FirstTaxCalculationA = True
        ret.InternalCalcuations()
        Assert.True(ret._Line120 > 0D)
        ret._FirstTaxCalculationA = False
        ret.InternalCalcuations()
        Assert.Equal(0D, ret._Line120)
        Assert.Equal(0D, ret._Line122)
    End Sub

    <Fact>
    Public Sub MovingThroughAnEmptySlipListKeepsItEmpty()
        Dim comp As Company = NewCompany()
        Dim slip As T4Slip = CompanySlips(comp)
        slip.MoveLast()
        slip.MovePrevious()
        slip.MoveNext(False)
        Assert.Equal(0, slip.RecordCount)
    End Sub

    <Fact>
    Public Sub RecountingSlipsCountsNoActiveSlipAsZero()
        Dim comp As Company = NewCompany()
        AddSlip(CompanySlips(comp), "ON", "046454286", 10000D, 300D, 180D, 1000D).UpdateRow_Commit()
        Crud.SetIsActiveForAllSlips_Code("T4", comp.CompanyNumber, "true", "ALL_3")
        DataAccessInterface.CloseTaxslipConnectionP()
        Assert.Equal(1, CInt(DataAccessInterface.DLookup("T4Slips", "Company", "CompanyNumber='" & comp.CompanyNumber & "'", "MAIN")))
        ' The slip goes inactive: the recount counts no active slip and one inactive one.
        Crud.SetIsActiveForAllSlips_Code("T4", comp.CompanyNumber, "true", "ONE_1")
        Crud.SetIsActiveForAllSlips_Code("T4", comp.CompanyNumber, "true", "ALL_3")
        DataAccessInterface.CloseTaxslipConnectionP()
        Assert.Equal(0, CInt(DataAccessInterface.DLookup("T4Slips", "Company", "CompanyNumber='" & comp.CompanyNumber & "'", "MAIN")))
        Assert.Equal(1, CInt(DataAccessInterface.DLookup("T4SlipsInactive", "Company", "CompanyNumber='" & comp.CompanyNumber & "'", "MAIN")))
    End Sub

    <Fact>
    Public Sub AnOverrideSetTwiceIsClearedByOneOff()
        Dim comp As Company = NewCompany()
        Dim slip As T4Slip = AddSlip(CompanySlips(comp), "ON", "046454286", 10000D, 300D, 180D, 1000D)
        slip.Override("ON", "_Tax")
        slip.Override("ON", "_Tax")
        slip.Override("OFF", "_Tax")
        Assert.False(slip.IsOverridden("_Tax"))
    End Sub

    <Fact>
    Public Sub RrspPickListSortedBySinShowsEachSin()
        Dim comp As Company = NewCompany("RRSPSUM", "RRSP")
        Dim rrsp As New RRSPSlip(True)
        rrsp.BeforeAdd()
        rrsp._LastName1 = "Tremblay" : rrsp._SIN1 = "046-454-286"
        rrsp.PopulatePrintFieldsOnSlip()
        rrsp.NewSlipDirect(DataAccessInterface.DTMain)
        DataAccessInterface.DTMain.CloseConnection()
        ' As the data-entry screen fills its pick list.
        rrsp.SortOrder = "SIN1"
        Dim ds As New Data.DataSet
        DataAccessInterface.DTMain.CreateDataSet(ds, {"RRSP"}, {DataAccess.FixSql(rrsp.GetPickListSql(), "")}, Globals.ConnectionAction.None)
        Assert.Equal("046-454-286: Tremblay,  ", rrsp.GetPickListItemName(ds.Tables(0).Rows(0)))
    End Sub
End Class
