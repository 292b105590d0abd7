' Keeps one T4SUM summary row per company, holding totals over that company's T4 slips. It can
' rebuild them in full or patch them when a single slip changes. TotalSummary clears the totals
' with ZeroTotals, then reads every T4 row for the company, rescans and saves each slip, and adds
' up the "Use", original and adjusted amounts. After the loop, InternalCalcuations derives the
' employer shares and the over- or underpayment before the row is saved. UpdateDependentData
' applies one slip's old-versus-new deltas to the same fields and then calls
' DoCalculationsOnThisDataEntryForm, which reruns a full total whenever _NeedTotals is set.
' PostImport creates or updates linked R1 slips for T4 slips whose _ProvEmp is "QC", and
' TransferOverRemittance books an over-remittance onto one chosen slip. UpdateAdjustmentTotals
' then writes 24 before, transfer and after rows to Adjustment_Totals from these totals and an
' R1Summary.
Option Explicit On
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports Common.RatesConstants
Imports System.Windows.Forms
Imports System.Data
Imports DT.DataAccessInterface

Public Class T4Summary
    Inherits T4_Summary_Fields


    'Used to manage snapshot functions.  Only holds working fields here i.e. not in the actual database
    Private Structure Snapshot
        ''' <summary>
        ''' Within this class Enabled is only ever assigned False, in Opening, CompanyNumberChanged2
        ''' and after a displayed recalculation; InitFieldsDef is the only place that reads it.
        ''' </summary>
        Dim Enabled As Boolean  'If False, calculations are not done automatically and instead saved to the database.  If true, read from database and calculations done.
    End Structure
    Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType) 'Use when a field changes that the parent needs to be aware of.  Handled in CodeDriver.vb
    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Assigning Nothing to a structure gives its default value, so SS.Enabled starts out False.
    ''' </summary>
    Dim SS As Snapshot = Nothing

    ''' <summary>
    ''' With isDirect False the instance backs a visible form: it updates through a background
    ''' worker, uses the persistent connection and wires the add handlers. With isDirect True it
    ''' stays hidden and uses the persistent or non-persistent connection as isDirectPersistent
    ''' asks.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        'Create New Instance of this class fromt he NewDeClass in codeblocks.vb with up to 1 parameter passed
        'Modify TableName, KeyCount, KeyName1, KeyName2 and IdentityField for each class if necessary, especially T4SUM.
        'Purpose: Creates new instance of this class and initializes class variables.
        '   Initializes the class name, table name, number of unique keys, key names, identity field
        '   If this is a printing class, modify init code to not ask for DtCRUD interface 

        MyBase.New()
        TableName = "T4SUM"
        ' A single key on CompanyNumber means each company has one summary row, which is why
        ' TotalSummary, PostImport and UpdateAdjustmentTotals all filter on CompanyNumber.
        KeyCount = 1 'Number of unique keys
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~" 'Can use "~~~~~~" for unused key names
        IdentityField = "T4SUM_ID" 'Unique autonumber field in table
        AutoAddAtEof = False
        ' InitFields runs after the table and key settings above are assigned, in case it depends
        ' on them.
        InitFields()
        FormTitle = "T4 summary"
        AssociatedForms.Clear()

        ' Only form-backed instances get the BeforeAdd/AfterAdd handlers, so a direct instance
        ' never runs BeforeAdd's field defaults through these events.
        If Not isDirect Then
            UseBackgroundWorkerOnUpdate = True
            'CSIDL : set this dll to use persistent dtmain
            '        set it to use non-persistent dtmain table since this DLL is not a form
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        Else
            ToBeDisplayed = False
            ' DoCalculationsOnThisDataEntryForm and CodeBlock11 build their T4Slip with isDirect
            ' only, which takes the non-persistent branch, and then switch it with USEDTMAINP.
            If isDirectPersistent Then
                CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection()
                DTCrudx = DTMain
            End If
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    ''' <summary>
    ''' Binds this summary to the company currently selected in the application; set this before any
    ''' totals are read, because every query here filters on CompanyNumber.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
        Return
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.", MsgBoxStyle.OkOnly)
    End Sub
    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, and turns
    ''' Nothing into an empty string; for example O'Neil becomes O''Neil. It is applied to the
    ''' company numbers, SINs and GUIDs that are spliced into queries here.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Derives the dependent totals from the employee totals. Employer CPP copies employee CPP, and
    ''' employer EI is employee EI times CompanyObject._EIFactor, rounded; either is skipped when
    ''' the user has overridden it. For example, employee EI 1000 with factor 1.4 gives employer EI
    ''' 1400. CompanyObject must therefore be loaded before this runs.
    ''' </summary>
    Public Sub InternalCalcuations()
        ' The outer Trim removes the joining space when one part is empty: an empty first name and
        ' last name "B" gives " B", which trims to "B".
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
        If Not IsOverridden("T4EmprCpp") Then _T4EmprCpp = _T4EmpeCpp
        If Not IsOverridden("T4EmprEI") Then _T4EmprEI = RoundCur(_T4EmpeEI * CompanyObject._EIFactor)
        ' Only these five amounts count as deductions; the PPIP totals are kept separately and are
        ' not part of this sum or the difference below.
        _T4Deductions = _T4EmpeCpp + _T4EmprCpp + _T4EmpeEI + _T4EmprEI + _T4Tax
        _T4Difference = _T4Deductions - _T4Remit
        ' A positive difference is an underpayment: deductions of 5000 against remittances of 4800
        ' give difference 200, so UnderPay is 200 and OverPay 0. Deductions of 4800 against 5000
        ' give -200, so OverPay is 200. An exact match leaves both at 0.
        If _T4Difference >= 0 Then
            _T4OverPay = 0
            _T4UnderPay = Math.Abs(_T4Difference)
        Else
            _T4OverPay = Math.Abs(_T4Difference)
            _T4UnderPay = 0
        End If
    End Sub


    ''' <summary>
    ''' Resets the totals before a full recount. Amounts the user has overridden keep their values;
    ''' the original, adjusted, count and difference fields are always cleared because they are only
    ''' ever computed.
    ''' </summary>
    Public Sub ZeroTotals()

        If Not IsOverridden("T4Slips") Then _T4Slips = 0         'Total number of slips
        _T4SlipsAdjustedCode = ""
        If Not IsOverridden("T4Income") Then _T4Income = 0
        If Not IsOverridden("T4Rpp") Then _T4Rpp = 0
        If Not IsOverridden("T4Pension") Then _T4Pension = 0
        If Not IsOverridden("T4EIEarn") Then _T4EIEarn = 0
        If Not IsOverridden("T4EmpeCPP") Then _T4EmpeCpp = 0
        If Not IsOverridden("T4EmprCPP") Then _T4EmprCpp = 0
        If Not IsOverridden("T4EmpeEI") Then _T4EmpeEI = 0
        If Not IsOverridden("T4EmprEI") Then _T4EmprEI = 0
        If Not IsOverridden("T4EmpePPIP") Then _T4EmpePPIP = 0
        If Not IsOverridden("T4EmprPPIP") Then _T4EmprPPIP = 0
        If Not IsOverridden("T4PPIPEarn") Then _T4PPIPEarn = 0
        If Not IsOverridden("T4Tax") Then _T4Tax = 0

        'Non overridable numbers
        _T4CPPOrig = 0          'Total of original CPP values
        ' The original and adjusted accumulators below are rebuilt from every slip by TotalSummary
        ' and then adjusted per slip by UpdateDependentData, so they must start from zero here.
        _T4EIOrig = 0           'Total of original EI values
        _T4TaxAdjusted = 0
        _T4IncomeAdjusted = 0
        _T4CPPAdjusted = 0
        _T4EIAdjusted = 0
        _T4SlipsAdjusted = 0
        _T4SlipsAdjustedCode = ""
        ' _SlipCount counts every row read, whether active or not, and TotalSummary sets it again
        ' once its loop ends.
        _SlipCount = 0
        _T4IncomeOrig = 0
        _T4PPIPOrig = 0
        _T4EmprPPIPOrig = 0
        _T4TaxOrig = 0


        ' InternalCalcuations sets these three again from the new deduction total and _T4Remit.
        _T4Difference = 0               'Net Difference between current deductions and remittances
        _T4OverPay = 0                  'Overpayment amount
        _T4UnderPay = 0                 'Underpayment amount

        If Not IsOverridden("T4EmpePPIP") Then _T4EmpePPIP = 0
        If Not IsOverridden("T4EmprPPIP") Then _T4EmprPPIP = 0
    End Sub

    ''' <summary>
    ''' For every T4 row of this company whose _ProvEmp is "QC", either builds a new linked R1 slip
    ''' (any CreationMode other than "UPD") or refreshes the linked one ("UPD"), then copies T4
    ''' values across and saves both slips. The reader filters on this summary's CompanyNumber while
    ''' R1 uses T4.CompanyNumber, so the two are expected to be the same company.
    ''' </summary>
    Public Sub PostImport(ByVal T4 As T4Slip, ByVal CreationMode As String)
        Dim IDR As IDataReader = Nothing, LoopCount As Long
        Dim R1 As R1Slip
        Dim PrkRet As Long
        Try

            ' Makes sure the company object is loaded before the slips, whose defaults and field
            ' moves may read it.
            CheckCompanyObjectDR()

            'Make sure we are using the latest version of the T4 / PICKLIST, etc 
            'Now we CRUD to the MAIN database, NOT files
            T4.RefreshCompanyObjectDR(T4.CompanyNumber)

            IDR = DTCrudx.GetDR("Select * from  T4 where companynumber = '" & SqlText(CompanyNumber) & "'")
            ' R1 is a direct instance but is pointed at DTMainP, the same persistent connection
            ' that the T4 updates below use.
            R1 = New R1Slip(True)
            R1.DTCrudx = DTMainP
            ' Only update mode loads the R1 data set, so that FindFirst below can locate each
            ' existing R1 by its GUID. Add mode never searches and only appends rows.
            If CreationMode = "UPD" Then
                R1.CompanyNumber = T4.CompanyNumber
                R1.RefreshMasterDataSet(False)
                R1.MoveFirst(False)
            End If

            ' T4 is reused as a buffer: each row overwrites its fields and original values before
            ' the checks below run.
            While IDR.Read
                'Fill the active T4 (in object) from the file-inactive T4
                T4.LoadFromDataReader2(IDR, T4.OrigValues)

                ' In add mode only Quebec slips that are not yet linked get an R1. Add mode gives the T4 a
                ' SlipGuid below, and once that is saved the slip no longer passes this test.
                ' Update mode takes every Quebec slip.
                If T4._ProvEmp = "QC" And (CreationMode = "UPD" Or T4._SlipGuid = "") Then
                    LoopCount = LoopCount + 1
                    'Add/Update an R1 slip 
                    If CreationMode = "UPD" Then
                        ' FindFirst returns -1 when no R1 carries the T4's linked GUID; that T4 is
                        ' then skipped in update mode, and no R1 is created for it.
                        PrkRet = R1.FindFirst("SlipGuid='" & SqlText(T4._R1SlipGuid) & "'")
                        If PrkRet = -1 Then Continue While
                    Else
                        'Add (not update)
                        R1.InitFields()
                        ' Both slips get new GUIDs and point at each other. Once T4.UpdateRow
                        ' saves _SlipGuid, a later add-mode import no longer picks this T4.
                        T4._SlipGuid = System.Guid.NewGuid.ToString
                        R1._SlipGuid = System.Guid.NewGuid.ToString
                        R1._T4SlipGuid = T4._SlipGuid
                        T4._R1SlipGuid = R1._SlipGuid
                        R1.CompanyObject = T4.CompanyObject
                        R1.InitFieldsDef()
                        R1.CompanyNumber = T4.CompanyNumber
                    End If
                    ' Each paired amount is mirrored when only one side is nonzero: _Income 500
                    ' with _IncomeR1 0 sets both to 500. If both are nonzero and differ, each
                    ' keeps its own value.
                    If T4._IncomeR1 <> 0 And T4._Income = 0 Then T4._Income = T4._IncomeR1
                    If T4._Income <> 0 And T4._IncomeR1 = 0 Then T4._IncomeR1 = T4._Income
                    R1._IncomeR1 = T4._IncomeR1
                    R1._Income = T4._Income

                    If T4._UnionR1 <> 0 And T4._Union = 0 Then T4._Union = T4._UnionR1
                    If T4._Union <> 0 And T4._UnionR1 = 0 Then T4._UnionR1 = T4._Union
                    R1._UnionR1 = T4._UnionR1

                    If T4._CharitableR1 <> 0 And T4._Charitable = 0 Then T4._Charitable = T4._CharitableR1
                    If T4._Charitable <> 0 And T4._CharitableR1 = 0 Then T4._CharitableR1 = T4._Charitable
                    R1._CharitableR1 = T4._CharitableR1
                    R1._OtherInc = T4._OtherInc
                    R1._Insurance = T4._Insurance

                    R1._Deferred = T4._Deferred
                    R1._IndianInc = T4._IndianInc
                    R1._Tips = T4._Tips
                    R1._TipsAllocated = T4._TipsAllocated
                    R1._PhasedRetire = T4._PhasedRetire
                    R1._Housing = T4._Housing
                    R1._AutoR1 = T4._AutoR1
                    R1._TaxR1 = T4._TaxR1
                    R1._HealthR1 = T4._HealthR1
                    R1._TravelR1 = T4._TravelR1
                    R1._OtherTBR1 = T4._OtherTBR1
                    R1._Commissions = T4._Commissions

                    R1._FNote1R1 = T4._FNote1R1
                    R1._FNote2R1 = T4._FNote2R1
                    R1._FNote3R1 = T4._FNote3R1
                    R1._TextAtTopR1 = T4._TextAtTopR1
                    R1._IsBusiness = T4._IsBusiness
                    R1._IdNoQ = T4._IdNoQ

                    R1._CodeBoxOR1 = T4._CodeBoxOR1
                    R1._XAmt01 = T4._XAmt01
                    R1._XAmt02 = T4._XAmt02
                    R1._XAmt03 = T4._XAmt03
                    R1._XAmt04 = T4._XAmt04
                    R1._XBox01 = T4._XBox01
                    R1._XBox02 = T4._XBox02
                    R1._XBox03 = T4._XBox03
                    R1._XBox04 = T4._XBox04
                    R1._XTxt01 = T4._XTxt01
                    R1._XTxt02 = T4._XTxt02
                    R1._XTxt03 = T4._XTxt03
                    R1._XTxt04 = T4._XTxt04
                    R1._EmpNum = T4._EmpNum

                    ' The adding flag is raised only for the duration of MoveData in add mode and
                    ' is always lowered afterwards, so it cannot leak into later rows.
                    If Not CreationMode = "UPD" Then R1.CurrentlyAdding = True
                    T4Slip.MoveData("T4_2_R1", T4, R1, False)
                    R1.CurrentlyAdding = False
                    ' The upper-casing comes after MoveData so that it applies to the last name
                    ' the move copied in.
                    R1._LastName = R1._LastName.ToUpper
                    ' Validation, scanning and UseFields run before _IsActive is computed, so the
                    ' active flag reflects the final field values.
                    R1.isValid(False)
                    R1.ScanOneSlip(R1)
                    R1.UseFields(False)
                    R1._IsActive = R1.IsActiveSlip()
                    ' Update mode writes the existing R1 row without committing; add mode appends
                    ' the R1 through its connection.
                    If CreationMode = "UPD" Then
                        R1.UpdateRow_NoCommit()
                    Else
                        R1.DTCrudx.AddRow(R1)
                    End If
                    ' The T4 is saved in both modes so that the mirrored amounts and any new link
                    ' GUIDs persist.
                    T4.UpdateRow()
                End If

            End While
            DTCrudx.CloseDR(IDR)


        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "T4Summary.PostImport")
        Finally
            ' The reader is closed in the loop's normal path; this catches the case where an
            ' exception left it open, and the IsClosed test avoids closing it twice.
            If IDR IsNot Nothing AndAlso Not IDR.IsClosed Then DTCrudx.CloseDR(IDR)
        End Try
    End Sub

    'Function to transfer overremittance amount from T4 to R1
    Public Function TransferOverRemittance(ByVal t4Slip As T4_Slip_Fields) As Boolean
        Dim Comp As Company
        Comp = t4Slip.CompanyObject
        Dim PrkRet As Long
        Dim OverRemittance As Decimal

        'Initialize
        Dim Temp As Boolean
        ' Clearing first means that a run with no target SIN, an amount at or under the minimum,
        ' or no matching slip stores a transfer of 0.
        _T4TaxXfr = 0

        If Not (Comp._AdjXfrSIN = "") Then
            ' Over-remittance is original CPP plus rounded EI factor times original EI, minus
            ' current employer CPP and EI. For example, 3000 + 1.4 × 1000 = 4400, less 2900 + 1380
            ' = 4280, gives 120.
            OverRemittance = _T4CPPOrig + RoundCur(Comp._EIFactor * _T4EIOrig) - (_T4EmprCpp + _T4EmprEI)


            'Values initialized
            If (OverRemittance) > Comp._AdjMin Then
                'T4 summary tax transfer happens here
                PrkRet = t4Slip.FindFirst("replace(SIN,'-','') = '" & SqlText(Comp._AdjXfrSIN) & "' and companynumber = '" & SqlText(Comp.CompanyNumber) & "'")

                ' The SIN match strips dashes from the stored SIN only, so the company's
                ' _AdjXfrSIN must already be without dashes to match.
                If Not PrkRet = -1 Then
                    ' The amount is added to any tax adjustment the slip already has, and _TaxDiff
                    ' is recomputed against the slip's unadjusted tax.
                    t4Slip._TaxAdj = t4Slip._TaxAdj + OverRemittance
                    t4Slip._TaxDiff = t4Slip._TaxAdj - t4Slip._Tax
                    ' When _AdjXfrIncr is set, adjusted income is replaced by unadjusted income
                    ' plus the transfer, not added to the previous adjusted income.
                    If Comp._AdjXfrIncr Then t4Slip._IncomeAdj = t4Slip._Income + OverRemittance
                    t4Slip.UpdateRow_Commit()
                    Temp = True
                    ' This value feeds the transfer columns of T4 rows 03, 04, 07 and 09 in
                    ' UpdateAdjustmentTotals.
                    _T4TaxXfr = OverRemittance
                End If

            End If
        End If

        'THIS UPDATE MUST OCCUR TO SAVE THE _T4TaxXfr RECORD.  UpdateRow_Commit is used to force a refresh of the data manager object when used in loops.
        UpdateRow_Commit()


        Return Temp
    End Function

    ''' <summary>
    ''' sqlFilter is appended as " and &lt;filter&gt;" to the T4 query; "true" or an empty string
    ''' means every row of the company. A narrower filter leaves _NeedTotals True, so the next
    ''' displayed recalculation runs a full total again.
    ''' </summary>
    Public Sub TotalSummary(ByVal t4Slip As T4Slip, Optional ByVal sqlFilter As String = "true")

        Dim specEnd As Boolean
        Dim IDR As IDataReader
        Dim sqlExtra As String
        Dim ei As Decimal
        Dim t As OurTimer = New OurTimer
        Dim ct, cn As Long

        t.StartTimer()
        t.RestartTimer()

        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            If sqlFilter = "" Then sqlFilter = "true"
            ' Pending work on the persistent connection is committed before the read, unless the
            ' caller defers commits, so the reader sees the latest slips.
            DTMainP_NeedsCommit = True
            If Not (DeferCommitt) Then CommitTaxSlipConnectionP(False)

            ZeroTotals()

            CheckCompanyObjectDR()

            ' specEnd is True when the company has no active unadjusted slips, which includes
            ' having no active slips at all. It is passed to each slip's UseFields and gives the
            ' code "A" below.
            specEnd = (IfNull(DCount("*", "T4", "CompanyNumber='" & SqlText(t4Slip.CompanyNumber) & "' And Not Adjusted And IsActive", "MAIN"), 0) = 0)


            sqlExtra = " and " & sqlFilter
            _NeedTotals = (sqlFilter.ToUpper <> "TRUE")

            t4Slip.RefreshCompanyObjectDR(t4Slip.CompanyNumber)

            IDR = DTCrudx.GetDR("Select * from  T4 where companynumber = '" & SqlText(CompanyNumber) & "'" & sqlExtra)

            While IDR.Read
                ct = ct + 1

                ' The status update gets a step of 25, or of 100 once more than 2000 rows have
                ' been read.
                ShowCalcStatus(CInt(ct), IIf(ct > 2000, 100, 25))


                'Fill the active T4 (in object) from the file-inactive T4
                t4Slip.LoadFromDataReader2(IDR, t4Slip.OrigValues)
                ' A non-empty _InitRecordMethod replaces the normal scan with that initialisation
                ' for each slip.
                If Not (_InitRecordMethod.Length = 0) Then
                    t4Slip.InitOneSlip(t4Slip, _InitRecordMethod)
                Else
                    t4Slip.ScanOneSlip(t4Slip)
                End If

                ' Every slip read is written back with its recomputed active flag and Use values,
                ' so a total run also refreshes the slips themselves.
                t4Slip._IsActive = t4Slip.IsActiveSlip()
                t4Slip.UseFields(specEnd)
                t4Slip.UpdateRow()
                ' Only active slips count toward _T4Slips and _T4SlipsAdjusted; inactive ones are
                ' tallied in cn for the company object.
                If t4Slip.IsActiveSlip Then
                    If Not IsOverridden("_T4Slips") Then _T4Slips += 1
                    If t4Slip._Adjusted Then _T4SlipsAdjusted += 1
                Else
                    cn += 1
                End If

                ' The amount sums from here to the end of the loop take every row read, active or
                ' not.
                If Not IsOverridden("_T4Rpp") Then _T4Rpp += t4Slip._RPP
                If Not IsOverridden("_T4Pension") Then _T4Pension += t4Slip._Pension
                If Not IsOverridden("_T4Income") Then _T4Income += t4Slip._IncomeUse
                If Not t4Slip._EIExempt Then
                    ' EI earnings use _EIEarnUse when it is positive, and otherwise _IncomeUse,
                    ' capped per slip. For example, 0 and 60000 with a cap of 50000 adds 50000.
                    ei = IIf(t4Slip._EIEarnUse > 0, t4Slip._EIEarnUse, t4Slip._IncomeUse)
                    ei = Math.Min(ei, EIEarnMax)
                    If Not IsOverridden("_T4EIEarn") Then _T4EIEarn += ei
                End If
                ' PPIP earnings are summed only for non-exempt slips with _ProvEmp "QC", each
                ' capped at PPIPEarnMax.
                If Not t4Slip._PPIPExempt And IfNull(t4Slip._ProvEmp, "") = "QC" Then
                    If Not IsOverridden("_T4PPIPEarn") Then _T4PPIPEarn += Math.Min(t4Slip._PPIPEarnUse, PPIPEarnMax)
                End If
                If Not IsOverridden("_T4EmpeCPP") Then _T4EmpeCpp += t4Slip._CPPUse
                If Not IsOverridden("_T4EmpeEI") Then _T4EmpeEI += t4Slip._EIUse
                If Not IsOverridden("_T4Tax") Then _T4Tax += t4Slip._TaxUse
                If Not IsOverridden("_T4EmpePPIP") Then _T4EmpePPIP += t4Slip._PPIPUse

                ' The original and adjusted sums ignore overrides. UpdateDependentData and
                ' UpdateAdjustmentTotals rely on them holding the true slip figures.
                _T4CPPOrig += t4Slip._CPP
                _T4EIOrig += t4Slip._EI

                _T4TaxOrig += t4Slip._Tax
                _T4PPIPOrig += t4Slip._PPIP
                _T4IncomeOrig += t4Slip._Income
                _T4IncomeAdjusted += t4Slip._IncomeAdj
                _T4TaxAdjusted += t4Slip._TaxAdj
                _T4CPPAdjusted += t4Slip._CPPAdj

                _T4EIAdjusted += t4Slip._EIAdj

            End While


            'Only clear the INITRECORD method if I really need to IGNORE the t4.isactive flag
            If sqlFilter.ToUpper = "TRUE" And Not (_InitRecordMethod.Length = 0) Then _InitRecordMethod = ""
            DTCrudx.CloseDR(IDR)
            ' The active and inactive counts are pushed to the company record, and saved with or
            ' without commit to match DeferCommitt.
            CompanyObject._T4Slips = _T4Slips
            CompanyObject._T4SlipsInactive = CInt(cn)

            'Commit if not deferred
            If Not (DeferCommitt) Then

                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If


            '******************************
            InternalCalcuations()


            ' ct counts every row read, including inactive ones.
            _SlipCount = CInt(ct)
            ' "A" means every active slip is adjusted, "S" means some are, and an empty code means
            ' none are.
            If specEnd Then
                _T4SlipsAdjustedCode = "A"
            ElseIf _T4SlipsAdjusted = 0 Then
                _T4SlipsAdjustedCode = ""
            Else
                _T4SlipsAdjustedCode = "S"
            End If

            'Commit if not deferred
            If Not (DeferCommitt) Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If

            'Put ALL code to prepare totals above this call!
            If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

        Catch ex As Exception
            ' If GetDR failed, IDR is still Nothing, hence the check. Setting _NeedTotals forces a
            ' full recount on the next displayed recalculation.
            If IDR IsNot Nothing AndAlso Not IDR.IsClosed Then DTCrudx.CloseDR(IDR)
            _NeedTotals = True
            RemoteClass.ShowErrorMessage(ex, "T4Summary.TotalSummary")
        Finally
            ' Always restores the cursor and hides the wait form, whether the run succeeded or
            ' failed.
            Windows.Forms.Cursor.Current = Cursors.Default
            RemoteClass.ShowPleaseWaitForm("", "", True)
            Application.DoEvents()
        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & t.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' Rebuilds the 24 Adjustment_Totals rows for this company from the T4 totals held here and a
    ''' freshly loaded R1Summary. Rows 1 to 15 are the RL-1 side and rows 16 to 24 the T4 side. Run
    ''' it after TotalSummary and TransferOverRemittance so that the original, current and transfer
    ''' fields are up to date.
    ''' </summary>
    Public Sub UpdateAdjustmentTotals()
        DT.DataAccessInterface.CreateTaxSlipConnectionP("")
        DT.DataAccessInterface.OpenTaxslipConnectionP()

        ' ID has slots 0 to 24; slot 0 is never used, so the row numbers line up with indices 1 to
        ' 24.
        Dim i, r, ID(24) As Integer
        Dim R1Summary As SYRIVO.R1Summary
        Dim CNTOrig As Decimal
        Dim QPIPOrg As Decimal

        'Get count of rows for the current company
        i = CInt(DT.DataAccessInterface.DCount("*", "Adjustment_Totals", "CompanyNumber='" & SqlText(CompanyNumber) & "'", "MAINP"))

        'Insert missing (expected) rows
        For r = i + 1 To 24
            ' Inserts as many rows as are missing: with 20 rows present, 4 are added. With 24 or
            ' more present, the loop does not run.
            DT.DataAccessInterface.DTMainP.ExecuteInsert("Insert Into Adjustment_Totals (CompanyNumber) Values ('" & SqlText(CompanyNumber) & "')")
        Next r

        'Delete any values that need to be re-calculated (anything that does not have a value can be left for throubleshooting purposes)
        Dim SQL As String = "Update Adjustment_Totals Set SlipType='', LineNumber='', RowLabel='', BeforeAdjustment=0, AdjustmentAmount=0, Transfer=0, AfterAdjustment=0, IsSubtotal=0, IsTotal=0 Where CompanyNumber='" & SqlText(CompanyNumber) & "'"
        ' Every row of the company is blanked before it is rewritten, so any row that the calls
        ' below cannot reach stays empty rather than stale.
        DT.DataAccessInterface.DTMainP.ExecuteUpdate(SQL, 0)
        DT.DataAccessInterface.DTMainP.CloseConnection()

        Dim ds As DataSet = New DataSet
        DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "Adjustment_Totals", "select Adjustment_Totals_ID from Adjustment_Totals where CompanyNumber='" & SqlText(CompanyNumber) & "'")
        ' The IDs are taken only when exactly 24 rows exist, in the order the query returns them.
        ' Otherwise every ID stays 0 and each UpdateAdj2 call below reports an error and writes
        ' nothing.
        If ds.Tables(0).Rows.Count = 24 Then
            For r = 1 To 24
                ID(r) = CType(ds.Tables(0).Rows(r - 1)(0), Integer)
            Next
        End If

        'Set the source summary class
        R1Summary = New SYRIVO.R1Summary(isDirect:=True, isDirectPersistent:=False)

        R1Summary.CompanyNumber = CompanyNumber
        R1Summary.HoldConnectionOpen_ON()
        R1Summary.RefreshMasterDataSet(False)
        R1Summary.MoveFirst(False)
        R1Summary.HoldConnectionOpen_OFF()
        'Start updating the table values:
        UpdateAdj2(ID(1), "RL-1", "01", EF(2071, "PPIP Deducted", "Cotisations au RQAP"), _T4PPIPOrig, 0, _T4EmpePPIP)
        UpdateAdj2(ID(2), "RL-1", "02", EF(2072, "QPP Deducted", "Cotisations au RRQ"), R1Summary._R1QPPOrig, 0, R1Summary._R1EmpeQPP)
        UpdateAdj2(ID(3), "RL-1", "03", EF(2073, "RL-1 Tax Deducted", "Impôt retenu sur les relevés 1"), R1Summary._R1TaxR1Orig, R1Summary._R1TaxR1Xfr, R1Summary._R1TaxR1 + R1Summary._R1TaxR1Xfr)
        ' QPIPOrg and QPIPCo carry running sums for the subtotal and total rows. Both are reused
        ' later, with new values, for the T4 side.
        QPIPOrg = _T4PPIPOrig + R1Summary._R1QPPOrig + R1Summary._R1TaxR1Orig 'need to incorporate the transfer
        Dim QPIPCo As Decimal = _T4EmpePPIP + R1Summary._R1EmpeQPP + R1Summary._R1TaxR1 'need to incorperate the transfer??
        UpdateAdj2(ID(4), "RL-1", "04", EF(2074, "Subtotal", "Sous-total"), QPIPOrg, R1Summary._R1TaxR1Xfr, QPIPCo, 1)

        ' The employer PPIP before-adjustment is R1's original PPIP scaled by PPIPRateER over
        ' PPIPRate and rounded to cents. For example, a ratio of 1.4 on 100 gives 140.
        CNTOrig = Math.Round(RatesConstants.PPIPRateER / RatesConstants.PPIPRate * R1Summary._R1PPIPOrig, 2)
        ' Labels double their apostrophes because UpdateAdj2 places rowLabel inside a quoted SQL
        ' literal without escaping it.
        UpdateAdj2(ID(5), "RL-1", "05", EF(2075, "Employer''s PPIP", "Cotisations au RQAP de l''employeur"), CNTOrig, 0, R1Summary._R1EmprPPIP)
        UpdateAdj2(ID(6), "RL-1", "06", EF(2076, "Employer''s QPP", "Cotisations au RRQ de l''employeur"), R1Summary._R1QPPOrig, 0, R1Summary._R1EmprQPP)
        UpdateAdj2(ID(7), "RL-1", "07", EF(2077, "RL-25 Tax", "Impôt retenu sur les relevés 25"), R1Summary._R1TaxR25, 0, R1Summary._R1TaxR25)
        UpdateAdj2(ID(8), "RL-1", "08", EF(2078, "RL-2 Tax", "Impôt retenu sur les relevés 2"), R1Summary._R1TaxR2, 0, R1Summary._R1TaxR2)
        UpdateAdj2(ID(9), "RL-1", "09", EF(2079, "Contribution to FSS", "Cotisation au FSS"), R1Summary._R1FSSOwing, 0, R1Summary._R1FSSOwing)
        UpdateAdj2(ID(10), "RL-1", "10", EF(2080, "Compensation Tax", "Taxe compensatoire"), R1Summary._R1CompWagesSubjectCalculated, 0, R1Summary._R1CompWagesSubjectCalculated)
        UpdateAdj2(ID(11), "RL-1", "11", EF(2081, "Contribution to CNT", "Cotisation à la CNT"), R1Summary._R1CNTSubjectCalculated, 0, R1Summary._R1CNTSubjectCalculated)
        UpdateAdj2(ID(12), "RL-1", "12", EF(2082, "Contribution to WSDRF", "Cotisation au FDRCMO"), R1Summary._R1FNF, 0, R1Summary._R1FNF)

        ' Row 13 extends the row 04 subtotal with the employer and other RL-1 lines, on both the
        ' original side and the current side.
        QPIPOrg = QPIPOrg + CNTOrig + R1Summary._R1QPPOrig + R1Summary._R1TaxR25 + R1Summary._R1TaxR2 + R1Summary._R1FSSOwing + R1Summary._R1CompWagesSubjectCalculated + R1Summary._R1CNTSubjectCalculated + R1Summary._R1FNF
        QPIPCo = QPIPCo + R1Summary._R1EmprPPIP + R1Summary._R1EmprQPP + R1Summary._R1TaxR25 + R1Summary._R1TaxR2 + R1Summary._R1FSSOwing + R1Summary._R1CompWagesSubjectCalculated + R1Summary._R1CNTSubjectCalculated + R1Summary._R1FNF
        UpdateAdj2(ID(13), "RL-1", "13", EF(2083, "Total Company Liability", "Obligation totale de l''entreprise"), QPIPOrg, R1Summary._R1TaxR1Xfr, QPIPCo, 1)

        UpdateAdj2(ID(14), "RL-1", "14", EF(2084, "Less: Total from Statement of Duties", "Moins: Totale du relevé mensuel des droits"), R1Summary._R1TaxRemitted, 0, R1Summary._R1TaxRemitted)
        ' The balance row is flagged as a total (isTotal 1), not a subtotal, and subtracts the
        ' remitted amount from both sides.
        UpdateAdj2(ID(15), "RL-1", "15", EF(2085, "Balance Due (Overpayment)", "Solde à payer (paiement en trop)"), QPIPOrg - R1Summary._R1TaxRemitted, R1Summary._R1TaxR1Xfr, QPIPCo - R1Summary._R1TaxRemitted, 0, 1)

        UpdateAdj2(ID(16), "T4", "01", EF(2086, "CPP Deducted", "Déduction du RPC"), _T4CPPOrig, 0, _T4EmpeCpp)
        UpdateAdj2(ID(17), "T4", "02", EF(2087, "EI Deducted", "Déduction de l''AE"), _T4EIOrig, 0, _T4EmpeEI)
        UpdateAdj2(ID(18), "T4", "03", EF(2088, "Tax Deducted", "Impôt retenu"), _T4TaxOrig, _T4TaxXfr, _T4Tax + _T4TaxXfr)
        QPIPOrg = _T4CPPOrig + _T4EIOrig + _T4TaxOrig
        QPIPCo = _T4EmpeCpp + _T4EmpeEI + _T4Tax + _T4TaxXfr
        UpdateAdj2(ID(19), "T4", "04", EF(2089, "Subtotal", "Sous-total"), QPIPOrg, _T4TaxXfr, QPIPCo, 1)

        UpdateAdj2(ID(20), "T4", "05", EF(2090, "Employer''s CPP", "Cotisations de l''employeur au RPC"), _T4CPPOrig, 0, _T4EmprCpp)
        ' The EI factor is read straight from the Company table on MAINP, and a null is taken as
        ' 0, which makes the employer EI before-amount 0.
        Dim EIFactor As Decimal = CType(IfNull(DLookup("EIFactor", "Company", "CompanyNumber='" & SqlText(CompanyNumber) & "'", "MAINP"), 0), Decimal)
        ' Rounded to cents the same way InternalCalcuations rounds the current employer EI: factor
        ' 1.4 on original EI 1000 gives 1400.
        Dim EIFact As Decimal = Math.Round(EIFactor * _T4EIOrig, 2)
        UpdateAdj2(ID(21), "T4", "06", EF(2091, "Employer''s EI", "Cotisations de l''employeur à l''AE"), EIFact, 0, _T4EmprEI)
        ' The employer CPP before-amount is original employee CPP, matching InternalCalcuations,
        ' which copies employee CPP into employer CPP.
        QPIPOrg = QPIPOrg + _T4CPPOrig + EIFact
        QPIPCo = QPIPCo + _T4EmprCpp + _T4EmprEI
        UpdateAdj2(ID(22), "T4", "07", EF(2092, "Total Company Liability", "Obligation totale de l''entreprise"), QPIPOrg, _T4TaxXfr, QPIPCo, 1)

        UpdateAdj2(ID(23), "T4", "08", EF(2093, "Less: 2012 Remittances", "Moins : versements pour 2012"), _T4Remit, 0, _T4Remit)
        UpdateAdj2(ID(24), "T4", "09", EF(2094, "Balance Due (Overpayment)", "Solde dû (Paiement en trop)"), QPIPOrg - _T4Remit, _T4TaxXfr, QPIPCo - _T4Remit, 0, 1)
        R1Summary.Dispose()

        DT.DataAccessInterface.DTMainP.CloseConnection()

    End Sub


    ''' <summary>
    ''' Always reports the summary as valid, so the FixIfInvalid call in
    ''' DoCalculationsOnThisDataEntryForm never changes anything.
    ''' </summary>
    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Rewrites one Adjustment_Totals row by its ID. An ID of 0 means the ID lookup in
    ''' UpdateAdjustmentTotals did not find exactly 24 rows, so the row is skipped with a message.
    ''' </summary>
    Private Sub UpdateAdj2(ByVal id As Long, ByVal slipType As String, ByVal lineNumber As String, ByVal rowLabel As String, ByVal beforeAdj As Decimal, ByVal transfer As Decimal, ByVal afterAdj As Decimal, Optional ByVal isSubTotal As Short = 0, Optional ByVal isTotal As Short = 0)
        If id = 0 Then
            RemoteClass.ShowMessageBox("Unexpected error in UpdateAdj2.", "Error")
            Exit Sub
        End If
        ' Switching to en-US makes Decimal.ToString use a period as the decimal separator, as the
        ' SQL numbers need. The user's culture is restored after the update.
        SetCultureToEnglishUS()

        ' For example, before 1000, transfer 120 and after 1150 give an adjustment of 30.
        Dim AdjustmentAmount As Decimal = afterAdj - beforeAdj - transfer
        Dim SQL As String = _
            "Update Adjustment_Totals Set " & _
            "SlipType='" & slipType & "', " & _
            "LineNumber='" & lineNumber & "', " & _
            "RowLabel='" & rowLabel & "', " & _
            "BeforeAdjustment=" & beforeAdj.ToString & ", " & _
            "AdjustmentAmount=" & AdjustmentAmount.ToString & ", " & _
            "Transfer=" & transfer.ToString & ", " & _
            "AfterAdjustment=" & afterAdj.ToString & ", " & _
            "IsSubtotal=" & isSubTotal.ToString() & ", " & _
            "IsTotal=" & isTotal.ToString & " " & _
            "Where CompanyNumber='" & SqlText(CompanyNumber) & "' And Adjustment_Totals_ID=" & id.ToString
        Debug.Print(transfer.ToString() & " " & rowLabel)

        DT.DataAccessInterface.DTMainP.ExecuteUpdate(SQL, 0)

        SetCultureToUser()

    End Sub


    '######################################################################################################
    'Get tab stop settings from jointables or tab panel settings
    '######################################################################################################

    Public Shared Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        propertyNameToUpper = ""
        Return "X" '... change to "" to enable this control   or   "X" to remove from tablestops

    End Function


    ''' <summary>
    ''' Maps a summary field name, matched without regard to case, to the T4 column it totals.
    ''' Income, employee CPP, employee EI and tax use the adjusted columns only when every counted
    ''' slip is adjusted and there is at least one. With 10 slips, 10 adjusted picks INCOMEADJ, 9
    ''' adjusted picks INCOME, and 0 of 0 picks INCOME. Every name not listed maps to "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings

        Dim Key As String = fieldName.ToString.ToUpper

        If Key = "T4SLIPS" Then
            ' The slip count uses the "_SLIPCOUNT_" marker restricted by "isactive", matching
            ' TotalSummary, which counts active slips only.
            CalculationMappings = New CalculationMappings("T4", "_SLIPCOUNT_", "isactive")
        ElseIf Key = "T4INCOME" Then
            If _T4SlipsAdjusted = _T4Slips And Not _T4Slips = 0 Then
                CalculationMappings = New CalculationMappings("T4", "INCOMEADJ", "")
            Else
                CalculationMappings = New CalculationMappings("T4", "INCOME", "")
            End If
        ElseIf Key = "T4EMPECPP" Then
            If _T4SlipsAdjusted = _T4Slips And Not _T4Slips = 0 Then
                CalculationMappings = New CalculationMappings("T4", "CPPADJ", "")
            Else
                CalculationMappings = New CalculationMappings("T4", "CPP", "")
            End If
        ElseIf Key = "T4EMPEEI" Then
            If _T4SlipsAdjusted = _T4Slips And Not _T4Slips = 0 Then
                CalculationMappings = New CalculationMappings("T4", "EIADJ", "")
            Else
                CalculationMappings = New CalculationMappings("T4", "EI", "")
            End If
        ElseIf Key = "T4TAX" Then
            If _T4SlipsAdjusted = _T4Slips And Not _T4Slips = 0 Then
                CalculationMappings = New CalculationMappings("T4", "TAXADJ", "")
            Else
                CalculationMappings = New CalculationMappings("T4", "TAX", "")
            End If
        ElseIf Key = "T4RPP" Then
            CalculationMappings = New CalculationMappings("T4", "RPP", "")
        ElseIf Key = "T4PENSION" Then
            CalculationMappings = New CalculationMappings("T4", "PENSION", "")
        ElseIf Key = "T4EMPRCPP" Then
            CalculationMappings = New CalculationMappings("T4", "_INTERNAL_", "")
        ElseIf Key = "T4EMPREI" Then
            CalculationMappings = New CalculationMappings("T4", "_INTERNAL_", "")
        Else
            CalculationMappings = New CalculationMappings("T4", "_INTERNAL_", "")
        End If


    End Function

    ''' <summary>
    ''' Clears the combo and adds no choices, so this summary offers no sort options.
    ''' </summary>
    Shared Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        'Set sort choices:

        combo.Items.Clear()


    End Sub


    '## Allow this class to deactivate itself so that it won't accept any more changes
    Public Sub Dispose()
        ' Suspended is set before the disposal, so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData exit at once if they are called during or after it.
        Me.Suspended = True
        Me.DisposeMe()
    End Sub

    Sub InitFieldsDef()
        ' BeforeAdd calls this after InitFields, so a new summary row always starts on the current
        ' company.
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then

        End If

    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub


    Public Sub Revert()

        ' Passes False to RevertSlip.
        RevertSlip(False)

    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' Changing company turns the snapshot flag off, so the new company's summary is not
        ' treated as snapshot data.
        SS.Enabled = False
    End Sub


    '###############################################################################
    '## This routine is called AFTER form has been updated with current database values - setup calculations here
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlINFocus As String)

        ' IgnoreLoseFocus, no current company, or a suspended control or class each end the method
        ' before any calculation or save.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim myTimer As New OurTimer
        Dim T4Slip As T4Slip, ReportingPeriod As String



        myTimer.StartTimer()
        myTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If


        If AutoAddAtEof Then

        End If
        If PickListOn Then

        End If
        ShowRequiredTip()
        ShowRequiredTip()
        isValid(FixIfInvalid:=True)

        '-------------------------------------------------------------------
        'Transfer data from the CompanyObject to the current DataEntryForm
        'To be safe, always call CheckCompanyObject to ensure the CompanyObject and this both have the same CompanyNumber
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)


        'Use actual T4 Summary data to set the value of various fields on the form
        If ToBeDisplayed Then
            ' _NeedTotals is left True by a filtered or failed TotalSummary. The full run here
            ' resets it to False, because the filter "true" sets it from "TRUE" <> "TRUE".
            If _NeedTotals Then
                T4Slip = New T4Slip(isDirect:=True)
                T4Slip.USEDTMAINP()
                T4Slip.CompanyNumber = Me.CompanyNumber
                RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                TotalSummary(T4Slip, "true")
                RemoteClass.ShowStatusMessage("")
                T4Slip.Dispose()
                T4Slip = Nothing
            End If
        End If


        If ToBeDisplayed Then
            ' The placeholder date in the comparison means no filing date has been set, so the
            ' field shows blank, or a marker in programmers mode.
            If _T4CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = _T4CertDate.ToLongDateString()
            End If
        End If
        ' A zero year is given a fixed default so that the form never shows year 0.
        If _T4Year = 0 Then _T4Year = CInt("2012")

        If ToBeDisplayed Then
            ReportingPeriod = EF(2094, "Number of T4 slips includes active slips only.", "Le nombre de feuillets T4 ne comprend que des feuillets actifs.") & ControlChars.CrLf & ControlChars.CrLf
            ' The extra note is shown only for a partly adjusted set, code "S": 10 slips with 4
            ' adjusted reports 4 adjusted and 6 unadjusted.
            If _T4SlipsAdjustedCode = "S" Then ReportingPeriod = ReportingPeriod & EF(2096, "Totals are user-entered values. These values will be reported unless all slips are adjusted.", "Les totaux sont des valeurs saisies par l'utilisateur. Celles-ci seront reportées à moins que tous les feuillets soient ajustés.") & ControlChars.CrLf & EF(2097, "Adjusted slips: ", "Feuillets ajustés: ") & CStr(_T4SlipsAdjusted) & ", " & EF(2098, "unadjusted slips: ", "feuillets non ajustés: ") & CStr(_T4Slips - _T4SlipsAdjusted)
            GControlByElmName("T4Messages1", False, -1).text = ReportingPeriod
        End If


        ' Rerun here even after a TotalSummary, so that employer shares and the difference reflect
        ' any values the user has overridden or just typed.
        InternalCalcuations()


        If ToBeDisplayed Then SS.Enabled = False
        RefreshDisplay(controlINFocus)
        ' The parent is told the summary changed before the row is saved, so listeners see the new
        ' totals in memory.
        RaiseEvent DataChangedEvent(TableName, ActionType.Changing)
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")

        Try

        Catch ex As Exception
            RemoteClass.ShowErrorMessage(ex, "T4Summary.DoCalculationsOnThisDataEntryForm")
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Patches the totals for one T4 slip without a full recount, using the slip's current values
    ''' and its OrigValues. deClass must be a T4Slip. Delete subtracts the original amounts,
    ''' Changing adds current minus original, and Adding only raises _SlipCount; amounts for an
    ''' added slip are not changed here.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal deClass As Object, ByVal e As ActionType)

        Dim myTimer As New OurTimer, T4 As T4Slip
        Dim IsNowActive As Boolean, IsNowAdjusted As Boolean, WasAdjusted As Boolean, WasActive As Boolean, WillChange As String
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "   Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "   Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        T4 = CType(deClass, T4Slip)
        WasActive = CType(GetOrigValue("_IsActive", T4.OrigValues), Boolean)
        IsNowActive = T4._IsActive
        ' A slip counts as adjusted only while it is active, so deactivating an adjusted slip also
        ' takes it out of the adjusted count.
        IsNowAdjusted = T4._Adjusted And IsNowActive
        WasAdjusted = GetOrigValue("_Adjusted", T4.OrigValues) And WasActive

        If Not IsOverridden("_T4SLIPS") Then
            Select Case e
                Case ActionType.Delete
                    ' Delete always lowers _SlipCount, but lowers _T4Slips only when the slip was
                    ' active, since only active slips are counted there.
                    If WasActive Then _T4Slips = _T4Slips - 1
                    _SlipCount = _SlipCount - 1
                Case ActionType.Changing
                    If WasActive And IsNowActive Then
                        'No change in count
                    ElseIf Not WasActive And IsNowActive Then

                        _T4Slips = _T4Slips + 1

                    ElseIf WasActive And Not IsNowActive Then

                        _T4Slips = _T4Slips - 1

                    ElseIf Not WasActive And Not IsNowActive Then

                        'No change

                    End If
                Case ActionType.Adding
                    _SlipCount = _SlipCount + 1
            End Select
        End If
        If e = ActionType.Delete Or e = ActionType.Changing Then
            ' For a change, pension going from 500 to 650 adds 150. For a delete the new value is
            ' taken as 0, so the original 500 is subtracted.
            If Not IsOverridden("_T4PENSION") Then _T4Pension = _T4Pension + IIf(e = ActionType.Delete, 0, T4._Pension) - CDbl(GetOrigValue("_PENSION", T4.OrigValues))
            If Not IsOverridden("_T4RPP") Then _T4Rpp = _T4Rpp + IIf(e = ActionType.Delete, 0, T4._RPP) - CDbl(GetOrigValue("_RPP", T4.OrigValues))
            WillChange = ""
            ' Select Case True takes the first true case; the four adjusted-now and
            ' adjusted-before combinations are mutually exclusive, and Case Else is now-adjusted,
            ' not-before.
            Select Case True
                Case (IsNowAdjusted And WasAdjusted) : WillChange = "IA_WA"
                Case (Not IsNowAdjusted And WasAdjusted) : WillChange = "INA_WA"
                Case (Not IsNowAdjusted And Not WasAdjusted) : WillChange = "INA_WNA"
                Case Else : WillChange = "IA_WNA"
            End Select
            Select Case WillChange
                Case "IA_WA"
                    ' With the state unchanged, the adjusted count falls only on delete; a change
                    ' leaves it as it is.
                    If e = ActionType.Delete Then _T4SlipsAdjusted = _T4SlipsAdjusted - 1 Else _T4SlipsAdjusted = _T4SlipsAdjusted + 0
                    _T4TaxAdjusted = _T4TaxAdjusted + IIf(e = ActionType.Delete, 0, T4._TaxAdj) - CDbl(GetOrigValue("_TAXADJ", T4.OrigValues))
                    _T4IncomeAdjusted = _T4IncomeAdjusted + IIf(e = ActionType.Delete, 0, T4._IncomeAdj) - CDbl(GetOrigValue("_INCOMEADJ", T4.OrigValues))
                    _T4CPPAdjusted = _T4CPPAdjusted + IIf(e = ActionType.Delete, 0, T4._CPPAdj) - CDbl(GetOrigValue("_CPPADJ", T4.OrigValues))
                    _T4EIAdjusted = _T4EIAdjusted + IIf(e = ActionType.Delete, 0, T4._EIAdj) - CDbl(GetOrigValue("_EIADJ", T4.OrigValues))
                    ' SIMPLIFICATION
                    _T4TaxOrig = _T4TaxOrig + IIf(e = ActionType.Delete, 0, T4._Tax) - CDbl(GetOrigValue("_TAX", T4.OrigValues))
                    _T4IncomeOrig = _T4IncomeOrig + IIf(e = ActionType.Delete, 0, T4._Income) - CDbl(GetOrigValue("_INCOME", T4.OrigValues))
                    _T4CPPOrig = _T4CPPOrig + IIf(e = ActionType.Delete, 0, T4._CPP) - CDbl(GetOrigValue("_CPP", T4.OrigValues))
                    _T4EIOrig = _T4EIOrig + IIf(e = ActionType.Delete, 0, T4._EI) - CDbl(GetOrigValue("_EI", T4.OrigValues))
                Case "INA_WA"
                    ' Going from adjusted to not adjusted removes one from the count. The adjusted
                    ' sums still get new minus original, as in the other branches.
                    _T4SlipsAdjusted = _T4SlipsAdjusted - 1
                    _T4TaxAdjusted = _T4TaxAdjusted + IIf(e = ActionType.Delete, 0, T4._TaxAdj) - CDbl(GetOrigValue("_TAXADJ", T4.OrigValues))
                    _T4IncomeAdjusted = _T4IncomeAdjusted + IIf(e = ActionType.Delete, 0, T4._IncomeAdj) - CDbl(GetOrigValue("_INCOMEADJ", T4.OrigValues))
                    _T4CPPAdjusted = _T4CPPAdjusted + IIf(e = ActionType.Delete, 0, T4._CPPAdj) - CDbl(GetOrigValue("_CPPADJ", T4.OrigValues))
                    _T4EIAdjusted = _T4EIAdjusted + IIf(e = ActionType.Delete, 0, T4._EIAdj) - CDbl(GetOrigValue("_EIADJ", T4.OrigValues))

                    _T4TaxOrig = _T4TaxOrig + IIf(e = ActionType.Delete, 0, T4._Tax) - CDbl(GetOrigValue("_TAX", T4.OrigValues))
                    _T4IncomeOrig = _T4IncomeOrig + IIf(e = ActionType.Delete, 0, T4._Income) - CDbl(GetOrigValue("_INCOME", T4.OrigValues))
                    _T4CPPOrig = _T4CPPOrig + IIf(e = ActionType.Delete, 0, T4._CPP) - CDbl(GetOrigValue("_CPP", T4.OrigValues))
                    _T4EIOrig = _T4EIOrig + IIf(e = ActionType.Delete, 0, T4._EI) - CDbl(GetOrigValue("_EI", T4.OrigValues))
                Case "INA_WNA"
                    ' Neither before nor after adjusted: only the original sums move, and the
                    ' adjusted sums are left alone.
                    _T4SlipsAdjusted = _T4SlipsAdjusted + 0
                    ' SIMPLIFICATION
                    _T4TaxOrig = _T4TaxOrig + IIf(e = ActionType.Delete, 0, T4._Tax) - CDbl(GetOrigValue("_TAX", T4.OrigValues))
                    _T4IncomeOrig = _T4IncomeOrig + IIf(e = ActionType.Delete, 0, T4._Income) - CDbl(GetOrigValue("_INCOME", T4.OrigValues))
                    _T4CPPOrig = _T4CPPOrig + IIf(e = ActionType.Delete, 0, T4._CPP) - CDbl(GetOrigValue("_CPP", T4.OrigValues))
                    Debug.Print(T4._CPP.ToString & " " & CDbl(GetOrigValue("_CPP", T4.OrigValues)).ToString)
                    _T4EIOrig = _T4EIOrig + IIf(e = ActionType.Delete, 0, T4._EI) - CDbl(GetOrigValue("_EI", T4.OrigValues))
                Case "IA_WNA"
                    _T4SlipsAdjusted = _T4SlipsAdjusted + 1
                    _T4TaxAdjusted = _T4TaxAdjusted + IIf(e = ActionType.Delete, 0, T4._TaxAdj) - CDbl(GetOrigValue("_TAXADJ", T4.OrigValues))
                    _T4IncomeAdjusted = _T4IncomeAdjusted + IIf(e = ActionType.Delete, 0, T4._IncomeAdj) - CDbl(GetOrigValue("_INCOMEADJ", T4.OrigValues))
                    _T4CPPAdjusted = _T4CPPAdjusted + IIf(e = ActionType.Delete, 0, T4._CPPAdj) - CDbl(GetOrigValue("_CPPADJ", T4.OrigValues))
                    _T4EIAdjusted = _T4EIAdjusted + IIf(e = ActionType.Delete, 0, T4._EIAdj) - CDbl(GetOrigValue("_EIADJ", T4.OrigValues))
                    ' SIMPLIFICATION
                    _T4TaxOrig = _T4TaxOrig + IIf(e = ActionType.Delete, 0, T4._Tax) - CDbl(GetOrigValue("_TAX", T4.OrigValues))
                    _T4IncomeOrig = _T4IncomeOrig + IIf(e = ActionType.Delete, 0, T4._Income) - CDbl(GetOrigValue("_INCOME", T4.OrigValues))
                    _T4CPPOrig = _T4CPPOrig + IIf(e = ActionType.Delete, 0, T4._CPP) - CDbl(GetOrigValue("_CPP", T4.OrigValues))
                    _T4EIOrig = _T4EIOrig + IIf(e = ActionType.Delete, 0, T4._EI) - CDbl(GetOrigValue("_EI", T4.OrigValues))
            End Select

            ' Zero slips with zero adjusted also yields "A", but the test below then falls back to
            ' the original sums because _T4Slips is 0.
            If _T4Slips = _T4SlipsAdjusted Then
                _T4SlipsAdjustedCode = "A"
            ElseIf _T4SlipsAdjusted = 0 Then
                _T4SlipsAdjustedCode = ""
            Else
                _T4SlipsAdjustedCode = "S"
            End If

            ' When every slip is adjusted, the reported totals come from the adjusted sums, and
            ' otherwise from the original sums, skipping any total the user has overridden. For
            ' example, 3 slips all adjusted set _T4Tax to _T4TaxAdjusted.
            If Not _T4Slips = 0 And _T4SlipsAdjustedCode = "A" Then
                If Not IsOverridden("_T4TAX") Then _T4Tax = _T4TaxAdjusted
                If Not IsOverridden("_T4income") Then _T4Income = _T4IncomeAdjusted
                If Not IsOverridden("_T4EMPECPP") Then _T4EmpeCpp = _T4CPPAdjusted
                If Not IsOverridden("_T4EMPEEI") Then _T4EmpeEI = _T4EIAdjusted
            Else
                If Not IsOverridden("_T4TAX") Then _T4Tax = _T4TaxOrig
                If Not IsOverridden("_T4income") Then _T4Income = _T4IncomeOrig
                If Not IsOverridden("_T4EMPECPP") Then _T4EmpeCpp = _T4CPPOrig
                If Not IsOverridden("_T4EMPEEI") Then _T4EmpeEI = _T4EIOrig
            End If
        End If

        ' Finishes through the common recalculation, which redoes the employer shares, refreshes
        ' the form and saves the row.
        DoCalculationsOnThisDataEntryForm("")

        myDebugLine("UpDepend", "   Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
    End Sub


    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is one-shot here: the first activation after it is set only clears it
        ' and skips the refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database on activation, but only if data was loaded before.
        If DataLoadedInClass Then RefreshFromDatabase()


    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculates before committing, so that leaving the form saves up-to-date totals.
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub


    Public Sub Closing()
        ' The flag is set before the commit, in case code run during the commit checks it.
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
    End Sub


    Public Sub Opening()
        SS.Enabled = False
    End Sub

    Public Sub AfterAdd()

    End Sub


    Public Shared Sub BeforeNavigate()
    End Sub

    Public Sub BeforeAdd()
        ' A new row gets its base field defaults first and then this class's company default from
        ' InitFieldsDef.
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()


    End Sub

    Public Sub AfterDelete()
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' Runs a full recount on demand. If any field is overridden, the user can first confirm
    ''' clearing all overrides, so that every total is recomputed from the slips.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#CodeBlock 11


        Dim T4Slip As T4Slip

        ' _OverRides holds comma-separated names; a value made only of commas, such as ",,",
        ' counts as having no overrides and gives no prompt.
        If Not (_OverRides.Replace(",", "") = "") Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _OverRides = ""
        End If

        T4Slip = New T4Slip(isDirect:=True)
        T4Slip.USEDTMAINP()
        T4Slip.CompanyNumber = Me.CompanyNumber
        ' A full pass with "true" also clears _NeedTotals and saves the summary, so the later
        ' refresh shows the new values.
        TotalSummary(T4Slip, "true")
        T4Slip.Dispose()
        'Do this to recalc overridden fields
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub


    ''' <summary>
    ''' Closes the summary's form.
    ''' </summary>
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#CodeBlock 9

        VBForm.close()

    End Sub

    ''' <summary>
    ''' Asks the host to open the T4 slip form.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#CodeBlock 10

        RemoteClass.OpenFormRequest("T4", 1, -1)

    End Sub


    ''' <summary>
    ''' Opens the filing status dialog for this company's T4 filing.
    ''' </summary>
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#CodeBlock 13

        Dim frm As New FilingStatusUpdateDialog
        frm.Startup(Me.CompanyNumber, "T4")

    End Sub

End Class
