' Maintains the per-company T5 summary record: it keeps running totals of the amounts on the
' company's T5 slips, recomputes them from the database on demand, and copies flagged T5 slips
' into linked R3 slips. TotalSummary is the full pass: it zeroes each total not marked overridden,
' rescans every T5 row, recomputes taxable and credit amounts, saves each slip and adds it into
' the totals, then writes slip counts to the company object. UpdateDependentData is the
' incremental path, shifting totals by the difference between a slip's current and original
' values, and it, Deactivated and PageChanging all end in DoCalculationsOnThisDataEntryForm, which
' refreshes display fields and runs a full pass on a displayed form when _NeedTotals is set. The
' override list is shared state: any total named in it is left as entered by both zeroing and
' summing. DeferCommitt decides whether a pass commits and closes connections itself or leaves
' rows for the caller to commit.
Option Strict Off
Option Explicit On

Imports Common
Imports Common.Globals
Imports Common.RemoteClass
Imports Common.ProgrammersModeVariables
Imports System.Windows.Forms.Cursor
Imports Common.File
Imports Common.Globals2
Imports Common.Globals3

Public Class T5Summary
    Inherits T5_Summary_Fields


    ''' <summary>
    ''' Only its Enabled flag is used; it is cleared on opening, on a company change and at the end
    ''' of each calculation pass.
    ''' </summary>
    Private SS As Snapshot

    ''' <summary>
    ''' Raised by DoCalculationsOnThisDataEntryForm with this table's name and an Update action,
    ''' just before the row is saved.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)


    '*******************************************************************************************************
    'Subroutine: New
    'Purpose: 
    '*******************************************************************************************************
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        ' The summary has a single key, the company number, so there is one summary row per
        ' company.
        TableName = "T5SUM"
        KeyCount = 1 'Default
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5SUM_ID"

        FormTitle = "T5 summary"
        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()
        ' A direct instance is a hidden worker object; it picks the persistent or the plain
        ' connection from isDirectPersistent, while a form-backed instance always uses the
        ' persistent one.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' Only the form-backed instance updates on a background worker and hooks the add
            ' events, so BeforeAdd runs only when a user adds a record through the form.
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
    End Sub

    '-----------------------------------------------------------------------------------------------
    'SUBROUTINE:   Setup
    'PURPOSE:      The surrounding class does not give me the opportunity to set initial values
    '               for a new record.  This routine is called by the surrounding class right
    '               after the new record is added with the necessary initial values
    '-----------------------------------------------------------------------------------------------
    Sub Setup()
        ' Stamps the new summary row with the current company so its key matches the T5 rows that
        ' TotalSummary later selects.
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Child-file setup does not apply to this summary, so reaching this method only shows a
    ''' warning box.
    ''' </summary>
    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        'this is the setup version for child files
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    Sub InternalCalcuations()
        ' The inner Trims strip each part and the outer Trim drops the joining space when one part
        ' is blank, e.g. " Ann " and "" give "Ann", and two blanks give an empty string.
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub


    ''' <summary>
    ''' In "UPD" mode existing R3 slips are refreshed from their linked T5 slips; in any other mode
    ''' new R3 slips are created and linked both ways by guids.
    ''' </summary>
    Sub PostImport(ByVal T5 As T5Slip, ByVal CreationMode As String)
        Dim nbrSlipsCreatedOrUpdated As Int64
        Dim deDRT5 As IDataReader = Nothing


        '1. Loop through the T5 slips.
        '2. If the slip is marked to be converted convert it
        '3.    If taxslips already exists Update.  (Update 1/2)
        '4.    If not add the slip in R3 with a new guid. (Update 2/2)
        Try
            ' Both company objects are refreshed first because the R3 slips copy T5.CompanyObject
            ' and MoveData may read company values.
            CheckCompanyObjectDR()
            T5.RefreshCompanyObjectDR(T5.CompanyNumber)

            ' The T5 rows are read for this summary's company number, with single quotes doubled
            ' so a quote in the number cannot end the SQL string early.
            deDRT5 = DTCrudx.GetDR("Select * from  T5 where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'")

            ' One R3Slip object is reused for every converted slip; its fields are overwritten
            ' each pass, so nothing from a previous slip may be relied on.
            Dim r3 As New R3Slip(True)
            r3.DTCrudx = DT.DataAccessInterface.DTMainP

            ' The R3 data set is loaded and positioned only in update mode, because FindFirst
            ' below searches it; in add mode rows are inserted directly.
            If CreationMode = "UPD" Then
                ' If we are updating, we need to iterate through our R3 slips, not our T5 slips.
                r3.CompanyNumber = T5.CompanyNumber
                r3.RefreshMasterDataSet(False)
                r3.MoveFirst(False)
            End If


            Do While deDRT5.Read
                ' Loading into OrigValues as well makes the later T5.UpdateRow see only the guid
                ' changes made here as edits.
                T5.LoadFromDataReader2(deDRT5, T5.OrigValues)
                ' Only slips marked for R3 whose SlipGuid is still empty (any, in update mode) are converted. The guid
                ' set below is saved by T5.UpdateRow, so a slip that has been converted once is
                ' passed over on every later run.
                If T5._NeedR3 And (CreationMode = "UPD" Or T5._SlipGuid = "") Then
                    nbrSlipsCreatedOrUpdated += 1
                    Dim position As Int64
                    If CreationMode = "UPD" Then
                        ' A T5 slip whose stored R3 guid matches no R3 row is skipped, and because
                        ' the jump passes T5.UpdateRow that slip is left unsaved.
                        position = r3.FindFirst("SlipGuid='" & T5._R3SlipGuid & "'")
                        If position = -1 Then
                            GoTo SKIP1
                        End If
                    Else
                        ' Each new pair gets two fresh guids that point at each other, e.g. T5
                        ' gets A and R3 gets B, then R3 stores A as its T5 link and T5 stores B as
                        ' its R3 link; this is what update mode later searches on.
                        T5._SlipGuid = Guid.NewGuid.ToString
                        r3._SlipGuid = Guid.NewGuid.ToString
                        r3._T5SlipGuid = T5._SlipGuid
                        T5._R3SlipGuid = r3._SlipGuid
                        r3.CompanyObject = T5.CompanyObject
                        ' InitFieldsDef runs after CompanyObject is assigned and before the
                        ' company number is set, so defaults are built from the T5 slip's company.
                        r3.InitFieldsDef()
                        r3.CompanyNumber = T5.CompanyNumber
                    End If
                    'NOTE: All tags mentioned here must also be reset to for update in resetimport of company object and here in postimprt
                    r3._AccountNoR3 = T5._AccountNoR3 ' AccountNo '(partially mapped)
                    r3._SIN2 = T5._SIN2 ' SocialNbr
                    r3._TextAtTopR3 = T5._TextAtTopR3 ' TextAtTop
                    r3._IsInterestSavingsBonds = T5._IsInterestSavingsBonds ' IsInterestBonds

                    r3._XAmt01 = T5._XAmt01 'CanadaSavingsBonds
                    r3._XAmt02 = T5._XAmt02 'OtherInterest 
                    r3._XAmt03 = T5._XAmt03 'NonQualifiedDividends
                    r3._XAmt04 = T5._XAmt04 'QualifiedDividends

                    r3._XBox01 = T5._XBox01 'BoxChecked31_01
                    r3._XBox02 = T5._XBox02 'BoxChecked31_02
                    r3._XBox03 = T5._XBox03 'BoxChecked31_03
                    r3._XBox04 = T5._XBox04 'BoxChecked31_04

                    r3._XTxt01 = T5._XTxt01 'Text31_01
                    r3._XTxt02 = T5._XTxt02 'Text31_02
                    r3._XTxt03 = T5._XTxt03 'Text31_03
                    r3._XTxt04 = T5._XTxt04 'Text31_04

                    If CreationMode <> "UPD" Then
                        ' CurrentlyAdding is set only while MoveData runs for a new slip and is
                        ' cleared straight after, whether or not it was set.
                        r3.CurrentlyAdding = True
                    End If
                    T5Slip.MoveData("T5_2_R3_PostImport", T5, r3)
                    r3.CurrentlyAdding = False

                    ' Last names are forced to upper case after MoveData so values copied from T5
                    ' in any case are stored the same way.
                    r3._LastName1 = r3._LastName1.ToUpper
                    r3._LastName2 = r3._LastName2.ToUpper
                    ' Validation, the slip scan and the active flag are done in this order because
                    ' IsActiveSlip is read after ScanOneSlip has run.
                    r3.isValid(False)
                    r3.ScanOneSlip(r3)
                    r3._IsActive = r3.IsActiveSlip
                    If CreationMode = "UPD" Then
                        ' Updates are written without a commit, while new slips go straight
                        ' through AddRow on the R3's own connection.
                        r3.UpdateRow_NoCommit()
                    Else
                        r3.DTCrudx.AddRow(r3)
                    End If
                    ' Saving the T5 slip stores the new guids; without it a later add-mode run
                    ' would convert the same slip again.
                    T5.UpdateRow()
SKIP1:
                End If
            Loop
            ' The reader is closed on the normal path and again in Finally only if still open, so
            ' an exception mid-loop does not leave it open.
            DTCrudx.CloseDR(deDRT5)

        Catch ex As Exception
            ShowErrorMessage(ex, "T5Summary.PostImport")
        Finally
            If deDRT5 IsNot Nothing AndAlso Not deDRT5.IsClosed Then DTCrudx.CloseDR(deDRT5)
        End Try
    End Sub


    '***************************************************************************************************************************
    Sub TotalSummary(ByVal t5Slip As T5Slip, Optional ByVal sqlFilter As String = "true")
        Dim ot As Common.OurTimer
        ot = New Common.OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Dim deDR As System.Data.IDataReader
        Dim countT5InRecord As Int64
        Dim sql As String
        Dim countInactive As Int64

        Try
            Cursor.Current = Cursors.WaitCursor
            If sqlFilter = "" Then
                sqlFilter = "true"
            End If
            ' Pending work on the persistent connection is flagged and, unless commits are
            ' deferred, committed before the slips are reread so the pass sees saved data.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
            ' Totals named in the override list survive zeroing and are not added to below, so a
            ' user-entered figure stays fixed through the pass.
            ZeroTotals()

            CheckCompanyObjectDR()
            sql = " and " & sqlFilter
            ' A filtered pass covers only some slips, so _NeedTotals stays true and the next
            ' displayed calculation runs a full unfiltered pass.
            _NeedTotals = sqlFilter.ToUpper <> "TRUE"
            deDR = DTCrudx.GetDR("Select * from  T5  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & sql)

            Do While deDR.Read
                countT5InRecord = countT5InRecord + 1
                ShowCalcStatus(CInt(countT5InRecord), 25)
                t5Slip.LoadFromDataReader2(deDR, t5Slip.OrigValues)
                ' When an init method is pending every slip is initialised with it instead of
                ' scanned; the method is cleared after the loop only if the pass covered all
                ' slips.
                If (_InitRecordMethod.Length <> 0) Then
                    t5Slip.InitOneSlip(t5Slip, _InitRecordMethod)
                Else
                    t5Slip.ScanOneSlip(t5Slip)
                End If
                'CHECK DEFAULTS
                t5Slip.PopulatePrintFieldsOnSlip()
                ' The slip is saved here so its scanned state and active flag are stored before
                ' the amounts are recomputed and saved again below.
                If t5Slip._IsActive <> t5Slip.IsActiveSlip Then t5Slip._IsActive = t5Slip.IsActiveSlip
                t5Slip.UpdateRow()

                ' Only active slips count toward the slip total; inactive ones are counted
                ' separately for the company object.
                If t5Slip.IsActiveSlip Then
                    If Not IsOverridden("T5Slips") Then _T5Slips += 1
                Else
                    countInactive += 1
                End If

                'If the slip is "Filed Amended", the numbers should not be added to the total.  They are not reported to CRA.
                If t5Slip._RecType = "3" Then
                    t5Slip._Taxable = 0
                    t5Slip._Credit = 0
                    t5Slip._Taxable_E = 0
                    t5Slip._Credit_E = 0
                Else
                    ' Taxable is the actual amount times the gross-up factor and credit is that
                    ' taxable times the credit factor, each rounded, computed separately for the
                    ' two sets of columns; e.g. actual 100 with factors g and f gives taxable
                    ' RoundCur(100*g) and credit RoundCur(taxable*f).
                    t5Slip._Taxable = RoundCur(t5Slip._Actual * RatesConstants.T5GrossUpR)
                    t5Slip._Credit = RoundCur(CDbl(t5Slip._Taxable) * RatesConstants.T5TCFactorR)
                    t5Slip._Taxable_E = RoundCur(t5Slip._Actual_E * RatesConstants.T5GrossUpE)
                    t5Slip._Credit_E = RoundCur(CDbl(t5Slip._Taxable_E) * RatesConstants.T5TCFactorE)
                End If
                t5Slip.UpdateRow()

                ' Each total is a plain sum over the selected slips, skipped field by field when
                ' that total is overridden, matching the list in ZeroTotals.
                If Not IsOverridden("T5Actual") Then _T5Actual += t5Slip._Actual
                If Not IsOverridden("T5Taxable") Then _T5Taxable += t5Slip._Taxable
                If Not IsOverridden("T5Credit") Then _T5Credit += t5Slip._Credit
                If Not IsOverridden("T5Actual_E") Then _T5Actual_E += t5Slip._Actual_E
                If Not IsOverridden("T5Taxable_E") Then _T5Taxable_E += t5Slip._Taxable_E
                If Not IsOverridden("T5Credit_E") Then _T5Credit_E += t5Slip._Credit_E
                If Not IsOverridden("T5Interest") Then _T5Interest += t5Slip._Interest
                If Not IsOverridden("T5Other") Then _T5Other += t5Slip._Other
                If Not IsOverridden("T5ForInc") Then _T5ForInc += t5Slip._ForInc
                If Not IsOverridden("T5ForTax") Then _T5ForTax += t5Slip._ForTax
                If Not IsOverridden("T5Royalties") Then _T5Royalties += t5Slip._Royalties
                If Not IsOverridden("T5CapGains") Then _T5CapGains += t5Slip._CapGains
                If Not IsOverridden("T5Accrued") Then _T5Accrued += t5Slip._Accrued
                If Not IsOverridden("T5Resource") Then _T5Resource += t5Slip._Resource

            Loop

            ' The pending init method is dropped only after a full pass, so a filtered pass leaves
            ' it to be applied to the remaining slips later.
            If sqlFilter.ToUpper = "TRUE" _
            And _InitRecordMethod.Length <> 0 Then
                _InitRecordMethod = ""
            End If
            DTCrudx.CloseDR(deDR)

            ' The active count is copied to the company object even when the count total is
            ' overridden, so the company receives the overridden figure in that case.
            CompanyObject._T5Slips = _T5Slips
            'Just counts the inactive slips...may not be a good value to store as in future this company class
            'will not be in the currently isactive slip database but the tax1 or tax others like t5 or t4
            CompanyObject._T5SlipsInactive = CInt(countInactive)

            ' The company object is saved before this summary row, and connections are closed only
            ' when the pass commits its own work.
            If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()
            InternalCalcuations()
            If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow()
            If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

        Catch ex As Exception
            ' On failure the reader is closed and _NeedTotals is set so the totals, now possibly
            ' half summed, are recomputed on the next displayed calculation.
            If deDR IsNot Nothing AndAlso Not deDR.IsClosed Then DTCrudx.CloseDR(deDR)
            _NeedTotals = True
            ShowErrorMessage(ex, "T5Summary.TotalSummary")
        Finally
            ' The cursor and please-wait form are reset on every exit path, including errors.
            Cursor.Current = Cursors.Default
            ShowPleaseWaitForm("", "", True)
        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub

    '*****************************************************************************
    Sub ZeroTotals()
        ' Mirrors the sums in TotalSummary: every total not named in the override list starts at
        ' zero, so a full pass gives a fresh sum rather than adding onto old values.
        If Not IsOverridden("T5Actual") Then _T5Actual = 0
        If Not IsOverridden("T5Taxable") Then _T5Taxable = 0
        If Not IsOverridden("T5Credit") Then _T5Credit = 0
        If Not IsOverridden("T5Actual_E") Then _T5Actual_E = 0
        If Not IsOverridden("T5Taxable_E") Then _T5Taxable_E = 0
        If Not IsOverridden("T5Credit_E") Then _T5Credit_E = 0
        If Not IsOverridden("T5Interest") Then _T5Interest = 0
        If Not IsOverridden("T5Other") Then _T5Other = 0
        If Not IsOverridden("T5ForInc") Then _T5ForInc = 0
        If Not IsOverridden("T5ForTax") Then _T5ForTax = 0
        If Not IsOverridden("T5Royalties") Then _T5Royalties = 0
        If Not IsOverridden("T5CapGains") Then _T5CapGains = 0
        If Not IsOverridden("T5Accrued") Then _T5Accrued = 0
        If Not IsOverridden("T5Resource") Then _T5Resource = 0
        If Not IsOverridden("T5Slips") Then _T5Slips = 0

    End Sub


    '*************************************************************************************************
    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        ''Exit until we decide which fields need to be validated, otherwise we will get error msgs.
        Return True
    End Function


    ''' <summary>
    ''' Every property gets the same "X" tab-stop setting regardless of name.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    Sub InitFieldsDef()
        ' Sets the key to the current company; BeforeAdd calls this after InitFields so the
        ' company number is not wiped by field defaults.
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub


    '**********************************************************************************
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        ' Maps a summary field name, in any case, to the T5 column it totals; T5SLIPS maps to a
        ' count of slips filtered on isactive, and any other name falls to an internal mapping.
        Select Case fieldName.ToString.ToUpper
            Case "T5ACTUAL_E"
                Return New Common.Globals2.CalculationMappings("T5", "ACTUAL_E", "")
            Case "T5TAXABLE_E"
                Return New Common.Globals2.CalculationMappings("T5", "TAXABLE_E", "")
            Case "T5CREDIT_E"
                Return New Common.Globals2.CalculationMappings("T5", "CREDIT_E", "")
            Case "T5INTEREST"
                Return New Common.Globals2.CalculationMappings("T5", "INTEREST", "")
            Case "T5OTHER"
                Return New Common.Globals2.CalculationMappings("T5", "OTHER", "")
            Case "T5FORINC"
                Return New Common.Globals2.CalculationMappings("T5", "FORINC", "")
            Case "T5FORTAX"
                Return New Common.Globals2.CalculationMappings("T5", "FORTAX", "")
            Case "T5ROYALTIES"
                Return New Common.Globals2.CalculationMappings("T5", "ROYALTIES", "")
            Case "T5CAPGAINS"
                Return New Common.Globals2.CalculationMappings("T5", "CAPGAINS", "")
            Case "T5RESOURCE"
                Return New Common.Globals2.CalculationMappings("T5", "RESOURCE", "")
            Case "T5ACCRUED"
                Return New Common.Globals2.CalculationMappings("T5", "ACCRUED", "")
            Case "T5ACTUAL"
                Return New Common.Globals2.CalculationMappings("T5", "ACTUAL", "")
            Case "T5TAXABLE"
                Return New Common.Globals2.CalculationMappings("T5", "TAXABLE", "")
            Case "T5CREDIT"
                Return New Common.Globals2.CalculationMappings("T5", "CREDIT", "")
            Case "T5SLIPS"
                Return New Common.Globals2.CalculationMappings("T5", "_SLIPCOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T5", "_INTERNAL_", "")
        End Select
    End Function
    '*************************************************************************************************
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        ' Only clears the combo, so the summary form offers no sort options.
        combo.Items.Clear()
    End Sub

    '*************************************************************************************************
    Sub Dispose()
        ' Suspended is set before disposal so the calculation and dependent-data handlers, which
        ' check it first, exit instead of touching a disposed object.
        Suspended = True
        DisposeMe()
    End Sub

    '*************************************************************************************************
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Sub Revert()
        ' Reverts the current record with RevertSlip, passing False.
        RevertSlip(False)
    End Sub
    Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        'if we need to undo changes to the current class before the currentcompany number is changed
    End Sub

    Sub CompanyNumberChanged2()
        ' After a company change the snapshot flag is cleared so no earlier state is carried to
        ' the new company's row.
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Main recalculation for the form: it refreshes headings, defaults and the language choice,
    ''' runs a full total pass when one is needed, then saves this row; controlinFocus is passed to
    ''' RefreshDisplay.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlinFocus As String)
        ' IgnoreLoseFocus, no current company or a suspended state each end the method before any
        ' field is changed or saved.
        If IgnoreLoseFocus Then Exit Sub
        'Special Exit for UNIQUE DE Classes
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ot As Common.OurTimer
        ot = New Common.OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)

        ' The company name is written to two places on the form, index 1 and 2, and the business
        ' number is formatted before display.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        If ToBeDisplayed Then UControlByElmName("Company.AccountNoRZ", "text", FormatBN(CompanyObject._AccountNoRZ), 1)


        ' An unset year of 0 is replaced by a fixed default year.
        If _T5Year = 0 Then _T5Year = CInt("2012")

        ' When both language boxes end up ticked, the box just ticked wins: if originally only F
        ' was set, E is kept and F cleared, and the reverse when originally only E was set.
        If _T5LanguageE And _T5LanguageF Then
            If GetOrigValue("_T5LanguageF", OrigValues) = True _
            And GetOrigValue("_T5LanguageE", OrigValues) = False Then
                GControl("_T5LanguageE").Checked = True
                GControl("_T5LanguageF").Checked = False
            ElseIf GetOrigValue("_T5LanguageF", OrigValues) = False _
            And GetOrigValue("_T5LanguageE", OrigValues) = True Then
                GControl("_T5LanguageF").Checked = True
                GControl("_T5LanguageE").Checked = False
            End If
        End If
        ' E is assigned last, so _T5Language becomes "E" whenever _T5LanguageE is set, "F" only
        ' when F alone is set, and is left as it was when neither is.
        If _T5LanguageF Then
            _T5Language = "F"
        End If
        If _T5LanguageE Then
            _T5Language = "E"
        End If

        If ToBeDisplayed Then
            ' The full pass runs only on a displayed form, using a temporary T5Slip on the
            ' persistent connection that is disposed right after.
            If _NeedTotals Then
                Dim t5 As T5Slip
                t5 = New T5Slip(True)
                t5.USEDTMAINP()
                t5.CompanyNumber = CompanyNumber
                ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                TotalSummary(t5, "true")
                ShowStatusMessage("")
                t5.Dispose()
                t5 = Nothing
            End If
        End If


        If ToBeDisplayed Then
            ' The sentinel date means no filing date, so the field is blank, or shows a
            ' placeholder in programmers mode; any other date shows in long form.
            If _T5CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).Text = IIf(ProgrammersModeVariables.ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).Text = _T5CertDate.ToLongDateString
            End If
        End If

        InternalCalcuations()

        If ToBeDisplayed Then RefreshDisplay(controlinFocus)

        ' Listeners are told of the update before the row is saved, and the snapshot flag is
        ' cleared first.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "   Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub


    ''' <summary>
    ''' Adjusts totals incrementally for one changed T5 slip passed as deClass, using its OrigValues
    ''' as the before picture, then reruns the form calculation.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal deClass As Object, ByVal e As Common.Globals3.ActionType)
        Dim udd As Common.OurTimer
        udd = New Common.OurTimer
        udd.StartTimer()
        udd.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))

        Dim t5Slip As T5Slip
        Dim wasActive As Boolean

        t5Slip = deClass
        ' The active flag before the edit decides how the slip count moves; e.g. inactive to
        ' active adds 1, active to inactive subtracts 1, and unchanged leaves the count alone.
        wasActive = CBool(GetOrigValue("_ISACTIVE", deClass.OrigValues))
        If Not IsOverridden("_T5Slips") Then
            Select Case e
                Case Common.Globals3.ActionType.Delete
                    ' A deleted slip reduces the count only if it was active before deletion.
                    If wasActive Then _T5Slips -= 1
                Case Common.Globals3.ActionType.Update
                    If wasActive And deClass._isactive Then
                    ElseIf Not wasActive And deClass._isactive Then
                        _T5Slips += 1
                    ElseIf wasActive And Not deClass._isactive Then
                        _T5Slips -= 1
                    ElseIf Not wasActive And Not deClass._isactive Then
                    End If
                ' Add leaves both the count and the amount totals untouched here.
                Case Common.Globals3.ActionType.Add
            End Select
        End If

        ' Each total moves by current minus original, with current taken as 0 on delete; e.g.
        ' interest total 200 with a slip going from 50 to 80 becomes 230, and deleting that slip
        ' at 50 makes it 150.
        If e = Common.Globals3.ActionType.Delete Or e = Common.Globals3.ActionType.Update Then
            If Not IsOverridden("_T5Actual_E") Then _T5Actual_E = _T5Actual_E + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Actual_E) - CDbl(GetOrigValue("_Actual_E", t5Slip.OrigValues)) 'Actual_E
            If Not IsOverridden("_T5TAXABLE_E") Then _T5Taxable_E = _T5Taxable_E + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Taxable_E) - CDbl(GetOrigValue("_TAXABLE_E", t5Slip.OrigValues)) 'Taxable_E
            If Not IsOverridden("_T5CREDIT_E") Then _T5Credit_E = _T5Credit_E + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Credit_E) - CDbl(GetOrigValue("_Credit_E", t5Slip.OrigValues)) 'Credit_E

            If Not IsOverridden("_T5INTEREST") Then _T5Interest = _T5Interest + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Interest) - CDbl(GetOrigValue("_INTEREST", t5Slip.OrigValues)) 'Interest
            If Not IsOverridden("_T5OTHER") Then _T5Other = _T5Other + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Other) - CDbl(GetOrigValue("_OTHER", t5Slip.OrigValues)) 'Other
            If Not IsOverridden("_T5FORINC") Then _T5ForInc = _T5ForInc + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._ForInc) - CDbl(GetOrigValue("_FORINC", t5Slip.OrigValues)) 'ForInc
            If Not IsOverridden("_T5FORTAX") Then _T5ForTax = _T5ForTax + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._ForTax) - CDbl(GetOrigValue("_FORTAX", t5Slip.OrigValues)) 'ForTax
            If Not IsOverridden("_T5ROYALTIES") Then _T5Royalties = _T5Royalties + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Royalties) - CDbl(GetOrigValue("_ROYALTIES", t5Slip.OrigValues)) 'Royalties
            If Not IsOverridden("_T5CAPGAINS") Then _T5CapGains = _T5CapGains + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._CapGains) - CDbl(GetOrigValue("_CAPGAINS", t5Slip.OrigValues)) 'CapGains
            If Not IsOverridden("_T5RESOURCE") Then _T5Resource = _T5Resource + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Resource) - CDbl(GetOrigValue("_RESOURCE", t5Slip.OrigValues)) 'Resource
            If Not IsOverridden("_T5ACCRUED") Then _T5Accrued = _T5Accrued + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Accrued) - CDbl(GetOrigValue("_ACCRUED", t5Slip.OrigValues)) 'Accrued
            'added for update of actual, taxable and credit totals
            If Not IsOverridden("_T5Actual") Then _T5Actual = _T5Actual + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Actual) - CDbl(GetOrigValue("_Actual", t5Slip.OrigValues)) 'Actual
            If Not IsOverridden("_T5TAXABLE") Then _T5Taxable = _T5Taxable + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Taxable) - CDbl(GetOrigValue("_TAXABLE", t5Slip.OrigValues)) 'Taxable
            If Not IsOverridden("_T5CREDIT") Then _T5Credit = _T5Credit + IIf(e = Common.Globals3.ActionType.Delete, 0, t5Slip._Credit) - CDbl(GetOrigValue("_Credit", t5Slip.OrigValues)) 'Credit
        End If

        ' The calculation pass saves the row itself and may run a full recount when _NeedTotals is
        ' set on a displayed form.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & udd.ElapsedTimeAsString & ")")
    End Sub


    Sub Activated(ByVal deClass As Object)
        ' IgnoreLoseFocus suppresses exactly one activation and is then cleared, so the next
        ' activation refreshes normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        'Special Exit for UNIQUE DE Classes
        If CheckForNoCurrentCompany() Then Exit Sub

        RefreshCompanyObject(CompanyNumber, False)
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' The row is reread from the database only if data was already loaded into this class.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Sub Deactivated(ByVal deClass As Object)
        ClearPositionIndicator()

        ' Pending persistent-connection work is committed before recalculating, so the totals pass
        ' reads saved slips.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Sub Closing()
        ' The closing flag is set before the final commit of the persistent connection.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Opening()
        SS.Enabled = False
    End Sub

    Sub BeforeNavigate()
    End Sub

    Sub AfterAdd()
    End Sub

    Sub BeforeAdd()
        ' InitFields resets all fields first and InitFieldsDef then sets the company key, so the
        ' new row is keyed to the current company.
        InitFields()
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()
    End Sub

    Sub AfterDelete()
    End Sub

    Sub PageChanging()
        'Total
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Sub FlipForm()
    End Sub

#Region "CodeBlocks"

    ''' <summary>
    ''' Recalculates all totals on request; if any override exists the user may clear them first,
    ''' and when declined the overridden totals are kept as entered.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim t5 As T5Slip

        ' Removing commas and comparing to empty tests whether the override list names any field
        ' at all, since a list of only commas holds none.
        If _OverRides.Replace(",", "") <> "" Then

            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _OverRides = ""
            End If
        End If
        ' The full pass runs with the "true" filter on a temporary T5Slip using the persistent
        ' connection, and the message shows only after it returns.
        t5 = New T5Slip(True)
        t5.USEDTMAINP()
        t5.CompanyNumber = CompanyNumber
        TotalSummary(t5, "true")
        t5.Dispose()
        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs) 'This is the close command
        ' Closes the form that hosts this summary.
        VBForm.close()
    End Sub
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Usually opens the main slip form if that is not the one this module is in
        OpenFormRequest("T5", 1, -1)
    End Sub
    Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs) 'IDD_FILINGSTATUS
        'Install FilingStatus Update Dialog - Generic R3 and vars should work in all forms.
        Dim FS As New FilingStatusUpdateDialog
        ' Starts the filing status dialog for this company and the T5 form.
        FS.Startup(CompanyNumber, "T5")
    End Sub

    Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        'Opens the designated form as appropriate.  If a Share or Loan button is clicked, it will jump to that individuals data.
        'Obtain variable name and array index from the "Tag" associated with each button.
        Dim linkform, linkvar As String
        Dim varRange As Array
        Dim linkindex As Integer

        Try
            ' The button Tag is "form.field" or "form.field.index"; e.g. "Company.Name1.2" opens
            ' COMPANY at index 2 and focuses _NAME1, while a two-part tag uses index 1.
            varRange = Split(sender.Tag, ".")
            linkform = varRange(0).ToString.ToUpper
            linkvar = varRange(1).ToString.ToUpper
            ' Field names are prefixed with an underscore when missing so they match the control
            ' names used by GControl.
            If Not linkvar.StartsWith("_") Then linkvar = "_" & linkvar
            If varRange.Length = 3 Then
                linkindex = CInt(varRange(2))
            Else
                linkindex = 1
            End If

            OpenFormRequest(linkform, linkindex, -1)
            'If this is a company form with a name field, then try to jump directly to the relevant name.
            If linkform = "COMPANY" Then
                ' Only the COMPANY form gets the extra jump; the new Company object is replaced by
                ' the associated class for that form before its control is looked up.
                Dim ds As New Company(True, False)
                ds = GetAssociatedDeClass(linkform)
                Dim jumpneighbour As Control
                jumpneighbour = ds.GControl(linkvar)
                ' A tag with fewer than two parts, an unknown form or a missing control throws
                ' here or above and ends in the information box instead of the jump.
                jumpneighbour.Focus()
            End If
        Catch ex As Exception
            'If unable to link to the desired form, then jump to the first data entry field of the form.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Holds a single Enabled flag for this summary; each method shown only clears it.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

End Class
