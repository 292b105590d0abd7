' Checks SYRIVO slip and schedule calculations directly on their classes, with no forms. The areas
' are RL-1 net pay, T3 and T5013 allocation from a summary to its slips, overrides that must be
' kept, T3 provincial schedules and TFSA activity. Tests that need stored rows first call
' NewCompany, which builds a fresh Access file holding COMPANY plus the named tables and makes one
' company current. Add then writes rows with their defaults, and Stored reads a column back,
' always limited to the current company. Calculations run on in-memory objects and write through
' the data layer, so the assertions read both objects and stored rows.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports Common
Imports DT
Imports SYRIVO

' SYRIVO families whose calculations have rules of their own: RL-1 net pay, and on a data
' file made by DT the T3 allocation to the beneficiaries' slips and the T5013 allocation to the
' partners' slips.
Public Class SyrivoFamiliesTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so each test runs on this thread with en-US
        ' number and date rules, whatever the machine's culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)
    End Sub

    ''' <summary>A new data file with the given tables and one company, both made current.</summary>
    Private Shared Sub NewCompany(ParamArray tables As String())
        ' The selection lists that the slips check are read from the screen metadata beside BT.dll.
        GetType(Globals).GetField("MetadataDir").SetValue(Nothing, Path.GetDirectoryName(GetType(Company).Assembly.Location) & "/DB/")
        ' The open connections and both tax slip connections are dropped before the new file
        ' becomes current, so nothing keeps pointing at the file of an earlier test.
        DataAccessInterface.CloseAllConnections(False)
        DataAccessInterface.DisposeTaxslipConnection()
        DataAccessInterface.DisposeTaxslipConnectionP()
        ' A GUID in the name gives each test its own file in the temp folder.
        Dim file As String = Path.Combine(Path.GetTempPath(), "fam" & Guid.NewGuid.ToString("N") & ".mdb")
        AccessDatabaseSetup.CreateNewAccessDB(file)
        Dim setup As New AccessDatabaseSetup
        setup.Setup(file)
        ' COMPANY is always created, tables adds the families the test uses, and any table not
        ' listed does not exist in the file.
        For Each t As String In {"COMPANY"}.Concat(tables)
            setup.TableSetup(t)
        Next
        setup.DisposeConnection()
        Globals.CurrentDataFile = file
        ' The current data file is set and its table names reloaded before any row is added.
        Globals.ReloadTableNames(file)
        ' A new company takes its defaults from the user's settings; these are a new user's.
        If BTObjects.objUser Is Nothing Then BTObjects.objUser = New UserSettings(True)
        ' The company is written through Add like any other row. Its number becomes current, which
        ' Stored filters on and which the rows added afterwards belong to.
        Dim comp As Company = Add(New Company(True, False), Sub(c) c._Name1 = "Family Co")
        Globals.CurrentCompanyNumber = comp.CompanyNumber
    End Sub

    ''' <summary>Writes a new row for row, with its defaults and then what setFields sets.</summary>
    Private Shared Function Add(Of T)(ByVal row As T, ByVal setFields As Action(Of T)) As T
        ' The calls are late bound, so Add works on any row class with BeforeAdd and
        ' NewSlipDirect. BeforeAdd runs first so its defaults are in place and setFields can
        ' override them. The row is then written on DTMain and that connection is closed.
        CObj(row).BeforeAdd()
        setFields(row)
        CObj(row).NewSlipDirect(DataAccessInterface.DTMain)
        DataAccessInterface.DTMain.CloseConnection()
        ' The same object is returned, so callers keep its CompanyNumber and the other fields as
        ' written.
        Return row
    End Function

    Private Shared Function Stored(ByVal field As String, ByVal table As String, ByVal criteria As String) As Object
        ' criteria goes into the SQL as written, and the current company's number is always added,
        ' so a lookup sees only that company's rows.
        Return DataAccessInterface.DLookup(field, table, criteria & " and CompanyNumber='" & Globals.CurrentCompanyNumber & "'", "MAIN")
    End Function

    <Fact>
    Public Sub Rl1NetPayTakesOffBenefitsAndTakesTheAdjustedTransferIncome()
        ' No data file is used here: the company and the slip exist only in memory, and
        ' CalcNetPayR1 is handed both.
        Dim comp As New Company(True, False)
        comp._AdjNetMethod = "T"
        comp._AdjXfrSIN = "046454286"
        Dim slip As New R1Slip(True)
        slip._SIN = "123-456-782" : slip._IncomeR1 = 50000 : slip._OtherInc = 1000
        slip._QPP = 3000 : slip._EI = 700 : slip._PPIP = 250 : slip._Tax = 5000 : slip._TaxR1 = 6000
        slip._Housing = 500 : slip._IncomeR1Adj = 52000
        slip._QPPAdj = 3100 : slip._EIAdj = 720 : slip._PPIPAdj = 260 : slip._TaxAdj = 5100 : slip._TaxR1Adj = 6100
        ' Net method "T" takes the taxable benefits off as well.
        slip.CalcNetPayR1(comp, slip)
        ' Income is 50000 + other 1000 = 51000. Deductions are QPP 3000 + EI 700 + PPIP 250 + tax
        ' 5000 + RL-1 tax 6000 = 14950, and the 500 of housing comes off too.
        Assert.Equal(51000D - 14950D - 500D, CDec(slip._NetPayCalcR1))
        ' Adjusted: the adjusted deductions; the adjusted income only for the transfer SIN.
        slip._Adjusted = True
        slip.CalcNetPayR1(comp, slip)
        ' The adjusted deductions, 3100 + 720 + 260 + 5100 + 6100 = 15280, replace the plain ones.
        ' Income stays 51000 because this SIN differs from the transfer SIN.
        Assert.Equal(51000D - 15280D - 500D, CDec(slip._NetPayCalcR1))
        ' Written with hyphens, this SIN still matches the company's unhyphenated transfer SIN, so
        ' the adjusted income of 52000 takes the place of the 51000.
        slip._SIN = "046-454-286"
        slip.CalcNetPayR1(comp, slip)
        Assert.Equal(52000D - 15280D - 500D, CDec(slip._NetPayCalcR1))
        ' With method "X", the 500 of benefits stays in net pay.
        comp._AdjNetMethod = "X"
        slip.CalcNetPayR1(comp, slip)
        Assert.Equal(52000D - 15280D, CDec(slip._NetPayCalcR1))
    End Sub

    <Fact>
    Public Sub T3AllocationSharesTheSummaryAmountsByEachBeneficiarysPercent()
        NewCompany("T3SUM", "T3")
        Dim sum As T3Summary = Add(New T3Summary(True, False), Sub(s)
                                                                  s._DistributeToSlips = True
                                                                  s._DISTActual = 1000
                                                                  s._DISTTaxable = 1380
                                                                  s._DISTOtherIncome = 333.33D
                                                                  s._DISTForeignBusIncome = 500
                                                              End Sub)
        ' The slips have 40% and 60% shares and are added after the summary, the 40% one first.
        For Each share As Double In {40, 60}
            Add(New T3Slip(True), Sub(s) s._PercentShare = share)
        Next
        ' The slip on screen, then every slip of the company, as the summary's recalculation does.
        Dim shown As New T3Slip(True)
        shown.CompanyNumber = sum.CompanyNumber
        ' shown loads the company's slips, and MoveFirst lands on the 40% slip. redistributeALL
        ' then writes every slip, and ReDistributeOne recomputes shown itself, so its Actual
        ' becomes 40% of 1000 = 400.
        shown.RefreshMasterDataSet(False)
        shown.MoveFirst(False)
        T3Slip.redistributeALL(sum, shown)
        T3Slip.ReDistributeOne(sum, shown)

        Assert.Equal(400D, CDec(shown._Actual))
        ' Each slip gets its share of each summary amount. Actual 1000 gives 400 and 600, and
        ' Taxable 1380 gives 552 and 828. Other 333.33 gives 133.332 and 199.998, rounded to
        ' 133.33 and 200. Foreign 500 gives 200 and 300.
        For Each row In {New With {.Share = 40, .Actual = 400D, .Taxable = 552D, .Other = 133.33D, .Foreign = 200D},
                         New With {.Share = 60, .Actual = 600D, .Taxable = 828D, .Other = 200D, .Foreign = 300D}}
            Dim where As String = "PercentShare=" & row.Share
            Assert.Equal(row.Actual, CDec(Stored("Actual", "T3", where)))
            Assert.Equal(row.Taxable, CDec(Stored("Taxable", "T3", where)))
            Assert.Equal(row.Other, CDec(Stored("OtherIncome", "T3", where)))
            ' Box 24 (foreign business income) takes the first free other-amount slot.
            Assert.Equal("24", CStr(Stored("OtherCode1", "T3", where)))
            Assert.Equal(row.Foreign, CDec(Stored("OtherAmount1", "T3", where)))
        Next
    End Sub

    <Fact>
    Public Sub T5013AllocationByUnitsKeepsAnOverriddenBoxAndTotalsIt()
        NewCompany("T5013SUM", "T5013", "EVENT")
        Dim sum As T5013Summary = Add(New T5013Summary(True, False), Sub(s)
                                                                        ' Method "U" allocates by units owned, so 100 and
                                                                        ' 300 units give 25% and 75%.
                                                                        s._AllocationMethod = "U"
                                                                        s._TotalIncomeToAllocate = 10000
                                                                        s._NetBusiness = 1234.57D
                                                                    End Sub)
        Add(New T5013Slip(True), Sub(s)
                                     s._Name1 = "A" : s._UnitsOwned = 100
                                 End Sub)
        ' Partner B keyed its own interest: the box is overridden, so it is summed up, not allocated.
        Add(New T5013Slip(True), Sub(s)
                                     s._Name1 = "B" : s._UnitsOwned = 300 : s._Interest = 50 : s._Overrides = ",_INTEREST,"
                                 End Sub)

        ' TotalSummary both allocates to the slips and totals them back onto the summary and the
        ' company row, as the checks below show.
        sum.TotalSummary(New T5013Slip(True), "true")

        ' Income of 10000 splits 2500 and 7500, and CapitalEnd equals it. NetBusiness 1234.57
        ' gives 308.6425 and 925.9275, rounded to 308.64 and 925.93, which still add up to
        ' 1234.57. A's interest is 0, while B's overridden 50 stays.
        For Each row In {New With {.Name = "A", .Share = 25D, .Income = 2500D, .Business = 308.64D, .Interest = 0D},
                         New With {.Name = "B", .Share = 75D, .Income = 7500D, .Business = 925.93D, .Interest = 50D}}
            Dim where As String = "Name1='" & row.Name & "'"
            Assert.Equal(row.Share, CDec(Stored("PartnersShare", "T5013", where)))
            Assert.Equal(row.Income, CDec(Stored("IncomeAllocated", "T5013", where)))
            Assert.Equal(row.Income, CDec(Stored("CapitalEnd", "T5013", where)))
            Assert.Equal(row.Business, CDec(Stored("NetBusiness", "T5013", where)))
            Assert.Equal(row.Interest, CDec(Stored("Interest", "T5013", where)))
        Next
        ' The summary's interest is the slips' 0 + 50, the shares add up to 100, and the company
        ' row records 2 slips.
        Assert.Equal(50D, CDec(sum._Interest))
        Assert.Equal(100D, CDec(sum._PartnersShare))
        Assert.Equal(2, CInt(Stored("T5013Slips", "Company", "True")))
    End Sub

    <Fact>
    Public Sub T3Schedule3Line21TakesThisRunsTotalOfTheLesserAmounts()
        Dim s3 As New T3S3SCHEDULE(True)
        s3._ReservesOf1988 = 900 : s3._NetCapitalLossesOf1988 = 250
        s3._ReservesOf1990 = 1000 : s3._NetCapitalLossesOf1990 = 5000
        s3._Line20 = 2000
        ' InternalCalcuations runs on an unsaved schedule, so no data file is used.
        s3.InternalCalcuations()
        ' 1988: the lesser of 600 and 250; 1990: the lesser of 750 and 5000.
        Assert.Equal(1000D, CDec(s3._Line21))
        Assert.Equal(1000D, CDec(s3._Line22))
    End Sub

    <Fact>
    Public Sub T3SaskatchewanCreditStopsAt650AboveTheLastBracket()
        ' Only T3RET is created alongside COMPANY, and the schedule itself is never stored.
        NewCompany("T3RET")
        Dim sk As New T3SKMJSCHEDULE(True)
        sk._Line36 = 2000
        sk.InternalCalcuations()
        Assert.Equal(650D, CDec(sk._Line31))
    End Sub

    <Fact>
    Public Sub T3Schedule11TakesTheReturnAndSchedule8AmountsIntoItsCalculation()
        NewCompany("T3RET", "T3S8", "T3S11")
        ' Only Schedule 11 is stored. The return and Schedule 8 are in-memory objects holding just
        ' the lines set, and they are passed to UpdateDependentData in turn, return first.
        Dim s11 As T3S11SCHEDULE = Add(New T3S11SCHEDULE(True), Sub(s) s._Line1 = 0)
        Dim ret As New T3RETSchedule(True) : ret._Line50 = 1000
        s11.UpdateDependentData(ret, Globals3.ActionType.DataEntryChanged_Calculated)
        Dim s8 As New T3S8SCHEDULE(True) : s8._Line24 = 1000 : s8._Line31 = 300
        s11.UpdateDependentData(s8, Globals3.ActionType.DataEntryChanged_Calculated)
        Assert.Equal(750D, CDec(s11._Line13))
        Assert.Equal(565.22D, CDec(s11._Line24))
        Assert.Equal(200D, CDec(s11._Line25))
    End Sub

    <Fact>
    Public Sub T3AllocationKeepsAnOverriddenOtherAmount()
        NewCompany("T3SUM", "T3")
        Dim sum As T3Summary = Add(New T3Summary(True, False), Sub(s)
                                                                  s._DistributeToSlips = True
                                                                  s._DISTForeignBusIncome = 500
                                                              End Sub)
        Add(New T3Slip(True), Sub(s)
                                  ' The slip has the full share, so allocating 500 of foreign
                                  ' business income would put 500 in that slot. OtherAmount1 is
                                  ' listed in Overrides, a comma-wrapped list of uppercase field
                                  ' names, and keeps 123.
                                  s._PercentShare = 100 : s._OtherCode1 = "24" : s._OtherAmount1 = 123 : s._Overrides = ",_OTHERAMOUNT1,"
                              End Sub)
        Dim shown As New T3Slip(True)
        shown.CompanyNumber = sum.CompanyNumber
        shown.RefreshMasterDataSet(False)
        shown.MoveFirst(False)
        T3Slip.redistributeALL(sum, shown)
        Assert.Equal(123D, CDec(Stored("OtherAmount1", "T3", "PercentShare=100")))
    End Sub

    <Fact>
    Public Sub T3YukonTaxFollowsAChangeOfTrustType()
        NewCompany("T3RET", "T3YT")
        ' The stored return starts with TOther False.
        Add(New T3RETSchedule(True), Sub(r) r._TOther = False)
        ' Line 1 is keyed on the schedule itself, so only the trust type changes here.
        Dim yt As T3YTSCHEDULE = Add(New T3YTSCHEDULE(True), Sub(s)
                                                                 s._Line1 = 50000 : s._Overrides = ",_LINE1,"
                                                             End Sub)
        ' The return on screen is made testamentary; the stored row already says so.
        Dim shown As New T3RETSchedule(True), saved As New T3RETSchedule(True)
        ' Two separate objects read the same stored return. saved writes TSpousal to the row
        ' through UpdateRow, and shown carries the same change into UpdateDependentData, so the
        ' stored return and the one handed over agree.
        For Each r As T3RETSchedule In {shown, saved}
            r.CompanyNumber = Globals.CurrentCompanyNumber
            r.RefreshMasterDataSet(False)
            r.MoveFirst(True)
        Next
        saved._TSpousal = True
        saved.UpdateRow()
        shown._TSpousal = True
        ' 50000 - 41544 = 8456, and 8456 at 9.68% is 818.54, so the fixed amount is 3743.54 -
        ' 818.54 = 2925.
        yt.UpdateDependentData(shown, Globals3.ActionType.DataEntryChanged_Calculated)
        ' Testamentary, second bracket: 50000 - 41544 at 9.68% plus the fixed amount.
        Assert.Equal(3743.54D, CDec(yt._Line8c2))
    End Sub

    <Fact>
    Public Sub T3ManitobaTakesTheSchedule8AmountsIntoItsCredits()
        NewCompany("T3RET", "T3S8", "T3MB")
        Dim mb As T3MBSCHEDULE = Add(New T3MBSCHEDULE(True), Sub(s) s._Line1 = 0)
        Dim s8 As New T3S8SCHEDULE(True) : s8._Line24 = 1000
        ' Schedule 8's Line24 of 1000 is copied into Line24S8 and feeds Line17.
        mb.UpdateDependentData(s8, Globals3.ActionType.DataEntryChanged_Calculated)
        Assert.Equal(1000D, CDec(mb._Line24S8))
        Assert.Equal(378.3D, CDec(mb._Line17))
    End Sub

    <Fact>
    Public Sub T5013SecondRecalculationKeepsTheTotalOfABoxOverriddenOnALaterSlip()
        NewCompany("T5013SUM", "T5013", "EVENT")
        Dim sum As T5013Summary = Add(New T5013Summary(True, False), Sub(s)
                                                                        s._AllocationMethod = "U"
                                                                        s._TotalIncomeToAllocate = 10000
                                                                    End Sub)
        Add(New T5013Slip(True), Sub(s)
                                     s._Name1 = "A" : s._UnitsOwned = 100
                                 End Sub)
        Add(New T5013Slip(True), Sub(s)
                                     s._Name1 = "B" : s._UnitsOwned = 300 : s._Interest = 50 : s._Overrides = ",_INTEREST,"
                                 End Sub)

        ' The second run finds B's overridden 50 already stored and must still total it to 50 on
        ' the summary.
        sum.TotalSummary(New T5013Slip(True), "true")
        sum.TotalSummary(New T5013Slip(True), "true")

        Assert.Equal(50D, CDec(sum._Interest))
    End Sub

    <Fact>
    Public Sub T5018PaymentsOverriddenOnTheSummaryStayWhenASlipChanges()
        NewCompany("T5018SUM", "T5018")
        Dim sum As T5018Summary = Add(New T5018Summary(True, False), Sub(s)
                                                                        ' _PAYMENTS in the summary's OverRides keeps its 999
                                                                        ' from being retotalled.
                                                                        s._Payments = 999 : s._OverRides = ",_PAYMENTS,"
                                                                    End Sub)
        Add(New T5018Slip(True), Sub(s) s._Payments = 100)
        Dim shown As New T5018Slip(True)
        shown.CompanyNumber = Globals.CurrentCompanyNumber
        shown.RefreshMasterDataSet(False)
        shown.MoveFirst(True)
        ' The slip's payments change only in memory, from 100 to 300, and the summary is told the
        ' slip was updated.
        shown._Payments = 300
        sum.UpdateDependentData(shown, Globals3.ActionType.Updated)
        Assert.Equal(999D, CDec(sum._Payments))
    End Sub

    <Fact>
    Public Sub T3OtherCodeChangedOnASlipReachesOnlyItsOwnCompanysSlips()
        NewCompany("T3SUM", "T3")
        Dim first As String = Globals.CurrentCompanyNumber
        Dim sum As T3Summary = Add(New T3Summary(True, False), Sub(s) s._DistributeToSlips = False)
        Add(New T3Slip(True), Sub(s) s._PercentShare = 100)
        ' While the second company is current, Add writes its company, summary and slip with code
        ' 25. The first company is then made current again, so Stored and shown refer to it.
        Globals.CurrentCompanyNumber = Add(New Company(True, False), Sub(c) c._Name1 = "Other Co").CompanyNumber
        Add(New T3Summary(True, False), Sub(s) s._DistributeToSlips = False)
        Add(New T3Slip(True), Sub(s) s._OtherCode1 = "25")
        Globals.CurrentCompanyNumber = first
        Dim shown As New T3Slip(True)
        shown.CompanyNumber = first
        shown.RefreshMasterDataSet(False)
        shown.MoveFirst(False)
        shown._OtherCode1 = "24"
        ' Both summaries have DistributeToSlips False. The code 24 set on the shown slip must
        ' reach the first company's stored slip only.
        sum.UpdateDependentData(shown, Globals3.ActionType.Updated)
        Assert.Equal("24", CStr(Stored("OtherCode1", "T3", "PercentShare=100")))
        ' DLookup is called directly because Stored would limit the lookup to the current company.
        Assert.Equal("25", CStr(DataAccessInterface.DLookup("OtherCode1", "T3", "CompanyNumber<>'" & first & "'", "MAIN")))
    End Sub

    <Fact>
    Public Sub T3OtherBoxTotalsTheUserOverrodeStayAsEnteredWhenRetotalled()
        NewCompany("T3SUM", "T3")
        Dim sum As T3Summary = Add(New T3Summary(True, False), Sub(s) s._DistributeToSlips = False)
        Add(New T3Slip(True), Sub(s)
                                  s._OtherCode1 = "22" : s._OtherAmount1 = 1000 : s._OtherCode2 = "33" : s._OtherAmount2 = 40
                              End Sub)
        ' Both boxes are marked as overrides before their values are set. TotalSummary then
        ' retotals from the one slip with other amounts 1000 and 40, and the overridden boxes keep
        ' 5000 and 70.
        sum.Override("ON", "LumpSumPension")
        sum.Override("ON", "ForeignBusIncomeTaxPaid")
        sum._LumpSumPension = 5000
        sum._ForeignBusIncomeTaxPaid = 70
        sum.TotalSummary(New T3Slip(True))
        Assert.Equal(5000D, CDec(sum._LumpSumPension))
        Assert.Equal(70D, CDec(sum._ForeignBusIncomeTaxPaid))
    End Sub

    <Fact>
    Public Sub TfsaSlipMadeIdentityInactiveTakesOnlyItsOwnAmountsOffTheSummary()
        NewCompany("TFSASUM", "TFSA")
        Dim sum As TFSASummary = Add(New TFSASummary(True, False), Sub(s) s._TotalContributions = 300)
        ' Two slips of one contract holder: the holder's total is on each.
        For Each amount As Decimal In {100D, 200D}
            Add(New TFSASlip(True), Sub(s)
                                        s._ContractNumber = "C1" : s._ContributionAmount = amount : s._TotalHolderContributions = 300
                                    End Sub)
        Next
        Dim shown As New TFSASlip(True)
        shown.CompanyNumber = Globals.CurrentCompanyNumber
        shown.RefreshMasterDataSet(False)
        ' The expected total takes off only the shown slip's own amount, 100 if MoveFirst lands on
        ' the first one written, giving 300 - 100 = 200 rather than taking off the holder's total
        ' of 300.
        shown.MoveFirst(True)
        shown._IdentInactive = True
        sum.UpdateDependentData(shown, Globals3.ActionType.Changed)
        Assert.Equal(300D - CDec(shown._ContributionAmount), CDec(sum._TotalContributions))
    End Sub

    <Fact>
    Public Sub TfsaSlipWithOnlyAMarriageBreakdownTransferInIsActive()
        NewCompany("TFSASUM", "TFSA")
        Add(New TFSASummary(True, False), Sub(s) s._TotalContributions = 0)
        Dim slip As TFSASlip = Add(New TFSASlip(True), Sub(s)
                                                           s._ContractNumber = "C1" : s._MarriageBreakdownTransferIn = 500
                                                       End Sub)
        ' The slip counts as active in memory right after it is written, with no contribution
        ' amount set.
        Assert.True(slip.IsActiveSlip())
        ' NewCompany disposed the P tax slip connection, so it is created again before
        ' SetIsActiveForAllSlips runs in both modes. The stored IsActive must still be True
        ' afterwards.
        DataAccessInterface.CreateTaxslipConnectionP()
        For Each mode As String In {"ONE_1", "ONE_2"}
            TFSASlip.SetIsActiveForAllSlips(Globals.CurrentCompanyNumber, False, mode)
        Next
        Assert.True(CBool(Stored("IsActive", "TFSA", "ContractNumber='C1'")))
    End Sub

    ''' <summary>A testamentary trust's return (T3RET's "other" testamentary box), stored for the current company.</summary>
    Private Shared Sub TestamentaryTrust()
        ' The multi-jurisdiction schedules below are never stored. They are given the current
        ' company's number, the company whose return is stored here.
        NewCompany("T3RET")
        Add(New T3RETSchedule(True), Sub(r) r._TOther = True)
    End Sub

    <Fact>
    Public Sub T3ManitobaMultiJurisdictionAddsTheLowerBracketsTax()
        TestamentaryTrust()
        Dim mbmj As New T3MBMJSCHEDULE(True) : mbmj.CompanyNumber = Globals.CurrentCompanyNumber
        ' 40000 - 9000 puts the start of the second bracket at 31000. 9000 at 12.75% is 1147.5,
        ' and 1147.5 + 3348 = 4495.5.
        mbmj._Line1 = 40000
        mbmj.InternalCalcuations()
        ' Second bracket: 9000 at 12.75% plus the 3348 of the first bracket.
        Assert.Equal(4495.5D, CDec(mbmj._Line10))
    End Sub

    <Fact>
    Public Sub T3YukonMultiJurisdictionJoinsItsBracketsAndTakesThisRunsLine30()
        TestamentaryTrust()
        Dim ytmj As New T3YTMJSCHEDULE(True) : ytmj.CompanyNumber = Globals.CurrentCompanyNumber
        ytmj._Line1 = 60000
        ytmj._Line33 = 300
        ' 60000 - 19274 = 40726 is where the second bracket starts. 19274 at 9.68% is 1865.72, and
        ' 1865.72 + 2867 = 4732.72.
        ytmj.InternalCalcuations()
        ' Second bracket: 19274 at 9.68% plus 2867; Line30 is 75 + 200 at 50%.
        Assert.Equal(4732.72D, CDec(ytmj._Line10))
        Assert.Equal(175D, CDec(ytmj._Line31))
    End Sub

    <Fact>
    Public Sub T3NunavutMultiJurisdictionTaxesTheTopBracketAndCapsTheAddBack()
        TestamentaryTrust()
        Dim numj As New T3NUMJSCHEDULE(True) : numj.CompanyNumber = Globals.CurrentCompanyNumber
        numj._Line1 = 130000
        numj._Line28 = 1000
        ' 130000 - 3736 = 126264 is where the top bracket starts. 3736 at 11.5% is 429.64, and
        ' 429.64 + 8646 = 9075.64.
        numj.InternalCalcuations()
        ' Top bracket: 3736 at 11.5% plus 8646; the add-back stops at the 500 it reaches at 900.
        Assert.Equal(9075.64D, CDec(numj._Line10))
        Assert.Equal(500D, CDec(numj._Line24))
    End Sub

End Class
