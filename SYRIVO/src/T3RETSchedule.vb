' Keeps a T3 return record in step with the trust setup and the T3 schedules, and derives its
' totals. UpdateDependentData receives another schedule's object, copies the mapped fields that
' the user has not overridden, and reruns DoCalculationsOnThisDataEntryForm if anything changed.
' That method sets fixed checkbox states, keeps at most one trust-type flag set, computes the line
' totals in InternalCalcuations, refreshes the display, raises DataChangedEvent and saves through
' UpdateRow. The constructor must run first, because it picks the database connection stored in
' DTCrudx and wires the add handlers. Activation, deactivation, closing and page changes each
' recalculate, refresh or commit that connection.
Imports Common
Imports Common.Forms
Imports Common.Controls
Imports Common.Screen
Imports Common.Validation
Imports DT
Imports Common.ProgrammersModeVariables

''' <summary>
''' Record class for table T3RET with a single key, CompanyNumber, and identity column T3RET_ID. Its
''' field storage and the helpers it calls come from T3RET_Schedule_Fields.
''' </summary>
Public Class T3RETSchedule
    Inherits T3RET_Schedule_Fields

    ''' <summary>
    ''' isDirect builds a hidden instance that only loads and computes, as Setup2 does for
    ''' T3Summary. isDirectPersistent then picks the persistent connection. Without isDirect the
    ''' form is shown, updates run on a background worker and the persistent connection is always
    ''' used.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        ' These settings must be set before InitFields runs below, since they name the table, key
        ' and identity column that the record is built around.
        TableName = "T3RET"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3RET_ID"
        FormTitle = "T3ret Schedule"
        AutoAddAtEof = False

        ' InitFields runs before any associated forms or connections are set up, so the record has
        ' its initial values before any event can reach it.
        InitFields()

        ' The list is cleared first so that each path below leaves only its own set of forms.
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            ' Both calls fill DTCrudx. With isDirectPersistent it shares DTMainP, the connection
            ' that Deactivated and Closing commit. Otherwise it gets the separate DTMain
            ' connection.
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' When schedules are on, the linked forms come from SetupAssociatedForms. When they
            ' are off, only the summary form T3SUM is linked, which matches the one case Setup2
            ' handles.
            UseBackgroundWorkerOnUpdate = True
            If T3SchedulesON Then
                SetupAssociatedForms(AssociatedForms, TableName)
            Else
                AssociatedForms.Add("T3SUM")
            End If

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' These handlers are wired only for displayed forms, so a direct instance never runs
            ' BeforeAdd through this event.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    ''' <summary>
    ''' Raised at the end of each recalculation with the table name and action value 1.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Private Loading As Boolean
    ''' <summary>
    ''' SS.Enabled is cleared on opening, on a company change and after every recalculation.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    ''' <summary>
    ''' Ties the record to the company that is open at the time of the call.
    ''' </summary>
    Public Sub Setup()

        CompanyNumber = CurrentCompanyNumber

    End Sub

    ''' <summary>
    ''' deDriver is late-bound, so any object with an Add method can receive the new instance. With
    ''' schedules off, only the name "T3SUM" adds anything: a hidden, non-persistent T3Summary. Any
    ''' other name is ignored.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        If T3SchedulesON Then
            SetupAssociatedForms2(deDriver, str)
        Else
            If str = "T3SUM" Then
                deDriver.Add(New T3Summary(True, False))
            End If
        End If

    End Sub

    Public Sub Setup3()

    End Sub

    ''' <summary>
    ''' Derives the totals from the entered and copied lines. The order matters, because several
    ''' results feed later ones: Line19 goes into Line20, Line24 and Line40 into Line41, Line42 and
    ''' Line45 into Line46, and LineB into Line47. LineA, LineC, LineD and the other input lines are
    ''' only read here.
    ''' </summary>
    Public Sub InternalCalcuations()

        _Line19 = _OtherIncome1 + _OtherIncome2 + _OtherIncome3
        _Line20 = _Line1 + _Line2 + _Line3 + _LIne4 + _Line5 + _Line6 + _Line7 + _Line8 + _Line9 + _Line10 + _Line11 + _Line19
        _Line24 = _Line22 - _Line23
        _Line40 = _OtherDeductions1 + _OtherDeductions2 + _OtherDeductions3
        _Line41 = _Line21 + _Line24 + _Line25 + _Line40
        _Line42 = _Line20 - _Line41
        _Line45 = _Line43 + _Line44
        _Line46 = _Line42 + _Line45
        ' LineB is recomputed from Line13_1 and Line13_2 only while the user has not overridden
        ' it. An overridden value is used in Line47 as it stands.
        If Not IsOverridden("LineB") Then
            _LineB = _Line13_1 + _Line13_2
        End If
        ' Line48 is Line46 minus the difference of LineA and LineB. For example, Line46=5000,
        ' LineA=1200 and LineB=200 give Line47=1000 and Line48=4000.
        _Line47 = _LineA - _LineB
        _Line48 = _Line46 - _Line47
        _Line50 = _Line48 + _Line49
        _Line55 = _Line51 + _Line52 + _Line53 + _Line54
        _Line56 = _Line50 - _Line55
        ' Line56 is floored at zero. For example, Line50=1000 and Line55=1500 give -500, which is
        ' stored as 0.
        If _Line56 < 0 Then _Line56 = 0
        _line84 = _Line81 + _line82 + _line83
        _line86 = _LineC - _LineD
        ' Line94 is Line84 less the sum of Line85 to Line91, where Line86 is LineC minus LineD. No
        ' floor is applied, so Line94 can be negative.
        _line93 = _line85 + _line86 + _line87 + _line88 + _line89 + _line90 + _line91
        _line94 = _line84 - _line93

    End Sub

    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Returns True for every input and changes no fields, so the isValid(True) call during
    ''' recalculation never alters the record.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Every property name gets the same setting, "X".
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function

    ''' <summary>
    ''' The name is matched case-insensitively through ToUpper. A Nothing argument would fail on
    ''' ToString. Only the trustee name and the slip count have their own mappings, and every other
    ''' field falls back to the "_INTERNAL_" mapping on T3ret.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings

        Dim key As String = fieldName.ToString.ToUpper

        ' The trustee name is built from the first and last names with a space between them, the
        ' same value UpdateDependentData writes to _NameOfTrustee.
        If key = "NAMEOFTRUSTEE" Then
            Return New CalculationMappings("TRUSTSETUP", "TrusteeFirstName| |TrusteeLastName", "TEXT")
        ElseIf key = "SLIPS" Then
            Return New CalculationMappings("T3ret", "_SCHEDULECOUNT_", "isactive")
        Else
            Return New CalculationMappings("T3ret", "_INTERNAL_", "")
        End If

    End Function

    ''' <summary>
    ''' The combo is only emptied, so this record offers no sort choices.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()

        RemoteClass.PrintThisForm(Me)

    End Sub

    ''' <summary>
    ''' Goes to RevertSlip with False. Reverting below does nothing extra.
    ''' </summary>
    Public Sub Revert()

        RevertSlip(False)

    End Sub

    Public Sub Reverting()

    End Sub

    ''' <summary>
    ''' Called by BeforeAdd after InitFields, so each new record is stamped with the current company
    ''' number.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before teardown so that DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData exit early if an event reaches them while the object is being disposed.
    ''' </summary>
    Public Sub Dispose()

        Suspended = True
        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    ''' <summary>
    ''' A company change clears SS.Enabled, the same as opening and each recalculation.
    ''' </summary>
    Public Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub

    ''' <summary>
    ''' Main recalculation pass. It runs on lost focus, page change and deactivation, and from
    ''' UpdateDependentData after a copied change. controlInFocus is passed only to RefreshDisplay.
    ''' Both early exits leave fields, totals and the saved row untouched.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        Dim Needslips As Boolean

        ' IgnoreLoseFocus suppresses one recalculation here. Activated consumes the same flag and
        ' clears it.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim t As OurTimer = New OurTimer
        t.StartTimer()
        t.RestartTimer()

        ' Either the company number control or this record being suspended stops the pass. The
        ' debug line records which table was skipped and whether it is visible.
        If CompanyNumberControl.Suspended Or Suspended Then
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

        ' The company object is checked before the header lines below read its _Name1.
        isValid(True)
        CheckCompanyObject(True)

        ' The company name is written to CompanyNameH four times, once for each value 1 to 4 of
        ' the last argument. All four writes happen only for a displayed form.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 3)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 4)

        ' These states are reapplied on every pass, so the user cannot keep other values.
        ' NeedSlips, NeedRET and NeedSum are forced on, the MJ and S-schedule boxes are forced off
        ' and disabled, and both distribution options stay enabled.
        If ToBeDisplayed Or NeedSlips Then
            UControlByElmName("NeedSlips", "checked", True, -1)
            UControlByElmName("NeedRET", "checked", True, -1)
            UControlByElmName("NeedSum", "checked", True, -1)
            UControlByElmName("NeedMJ", "enabled", False, -1)
            UControlByElmName("NeedMJ", "checked", False, -1)

            UControlByElmName("NeedMJ_2", "enabled", False, -1)
            UControlByElmName("NeedMJ_2", "checked", False, -1)
            UControlByElmName("NeedABMJ", "enabled", False, -1)
            UControlByElmName("NeedABMJ", "checked", False, -1)
            UControlByElmName("NeedBCMJ", "enabled", False, -1)
            UControlByElmName("NeedBCMJ", "checked", False, -1)
            UControlByElmName("NeedMBMJ", "enabled", False, -1)
            UControlByElmName("NeedMBMJ", "checked", False, -1)
            UControlByElmName("NeedNBMJ", "enabled", False, -1)
            UControlByElmName("NeedNBMJ", "checked", False, -1)
            UControlByElmName("NeedNLMJ", "enabled", False, -1)
            UControlByElmName("NeedNLMJ", "checked", False, -1)
            UControlByElmName("NeedNSMJ", "enabled", False, -1)
            UControlByElmName("NeedNSMJ", "checked", False, -1)
            UControlByElmName("NeedNTMJ", "enabled", False, -1)
            UControlByElmName("NeedNTMJ", "checked", False, -1)
            UControlByElmName("NeedNUMJ", "enabled", False, -1)
            UControlByElmName("NeedNUMJ", "checked", False, -1)
            UControlByElmName("NeedONMJ", "enabled", False, -1)
            UControlByElmName("NeedONMJ", "checked", False, -1)
            UControlByElmName("NeedPEMJ", "enabled", False, -1)
            UControlByElmName("NeedPEMJ", "checked", False, -1)
            UControlByElmName("NeedSKMJ", "enabled", False, -1)
            UControlByElmName("NeedSKMJ", "checked", False, -1)
            UControlByElmName("NeedYTMJ", "enabled", False, -1)
            UControlByElmName("NeedYTMJ", "checked", False, -1)

            UControlByElmName("NeedS1", "enabled", False, -1)
            UControlByElmName("NeedS1", "checked", False, -1)
            UControlByElmName("NeedS1A", "enabled", False, -1)
            UControlByElmName("NeedS1A", "checked", False, -1)
            UControlByElmName("NeedS2", "enabled", False, -1)
            UControlByElmName("NeedS2", "checked", False, -1)
            UControlByElmName("NeedS3", "enabled", False, -1)
            UControlByElmName("NeedS3", "checked", False, -1)
            UControlByElmName("NeedS4", "enabled", False, -1)
            UControlByElmName("NeedS4", "checked", False, -1)
            UControlByElmName("NeedS5", "enabled", False, -1)
            UControlByElmName("NeedS5", "checked", False, -1)
            UControlByElmName("NeedS6", "enabled", False, -1)
            UControlByElmName("NeedS6", "checked", False, -1)
            UControlByElmName("NeedS7", "enabled", False, -1)
            UControlByElmName("NeedS7", "checked", False, -1)
            UControlByElmName("NeedS8", "enabled", False, -1)
            UControlByElmName("NeedS8", "checked", False, -1)
            UControlByElmName("NeedS9", "enabled", False, -1)
            UControlByElmName("NeedS9", "checked", False, -1)
            UControlByElmName("NeedS10", "enabled", False, -1)
            UControlByElmName("NeedS10", "checked", False, -1)
            UControlByElmName("NeedS11", "enabled", False, -1)
            UControlByElmName("NeedS11", "checked", False, -1)
            UControlByElmName("NeedS12", "enabled", False, -1)
            UControlByElmName("NeedS12", "checked", False, -1)
            UControlByElmName("NeedS12A", "enabled", False, -1)
            UControlByElmName("NeedS12A", "checked", False, -1)

            UControlByElmName("DistributeEqually", "enabled", True, -1)
            UControlByElmName("DistributeByPercentage", "enabled", True, -1)
        End If

        If ToBeDisplayed Then

            ' Each call pairs a yes box with its matching no box, such as _Amended with _AmendedNo
            ' and _French with _English.
            FixRelatedCheckBoxes("_FirstYear", "_FirstYearNo")
            FixRelatedCheckBoxes("_Amended", "_AmendedNo")
            FixRelatedCheckBoxes("_FinalReturn", "_FinalReturnNo")
            FixRelatedCheckBoxes("_French", "_English")
            FixRelatedCheckBoxes("_Aboriginal", "_AboriginalNo")
            FixRelatedCheckBoxes("_Check1", "_Check1No")
            FixRelatedCheckBoxes("_Check2", "_Check2No")
            FixRelatedCheckBoxes("_Check3", "_Check3No")
            FixRelatedCheckBoxes("_Check4", "_Check4No")
            FixRelatedCheckBoxes("_Check5", "_Check5No")
            FixRelatedCheckBoxes("_Check6", "_Check6No")
            FixRelatedCheckBoxes("_Check7", "_Check7No")
            FixRelatedCheckBoxes("_Check8", "_Check8No")
            FixRelatedCheckBoxes("_Check9", "_Check9No")
            FixRelatedCheckBoxes("_Check10", "_Check10No")
            FixRelatedCheckBoxes("_Check11", "_Check11No")
            FixRelatedCheckBoxes("_Check12", "_Check12No")
            FixRelatedCheckBoxes("_ForeignIncome", "_ForeignIncomeNo")
            FixRelatedCheckBoxes("_DocumentAttachedT3", "_DocumentAttachedT1")
        End If

        If ToBeDisplayed Then
            ' With AutoCheck off, a click no longer toggles these WinForms check controls by
            ' itself, so their state comes from the record fields that the rest of this pass and
            ' UpdateDependentData set.
            UControl("_TSpousal", "autocheck", False)
            UControl("_TOther", "autocheck", False)
            UControl("_IVSpousal", "autocheck", False)
            UControl("_IVUnit", "autocheck", False)
            UControl("_IVMutualFund", "autocheck", False)
            UControl("_IVCommunalOrganization", "autocheck", False)
            UControl("_IVEmployeeBenefitPlan", "autocheck", False)
            UControl("_IVSift", "autocheck", False)
            UControl("_IVTFSA", "autocheck", False)
            UControl("_IVFullOrPartRegistered", "autocheck", False)
            UControl("_IVNonRegistered", "autocheck", False)
            UControl("_IVNonProfit", "autocheck", False)
            UControl("_IVEmployeeTrust", "autocheck", False)
            UControl("_IVPersonalTrust", "autocheck", False)
            UControl("_IVJointTrust", "autocheck", False)
            UControl("_IVAlterEgo", "autocheck", False)
            UControl("_IVLifeAndHealth", "autocheck", False)
            UControl("_IVOtherType", "autocheck", False)
            UControl("_IVOtherType", "autocheck", False)
            UControl("_aboriginal", "autocheck", False)
            UControl("_aboriginalNo", "autocheck", False)
            UControl("_FirstYear", "autocheck", False)
            UControl("_FirstYearNo", "autocheck", False)
            UControl("_DocumentAttachedT3", "autocheck", False)
            UControl("_DocumentAttachedT1", "autocheck", False)
            UControl("_Amended", "autocheck", False)
            UControl("_AmendedNo", "autocheck", False)
            UControl("_LastAddressSame", "autocheck", False)
            UControl("_FinalReturn", "autocheck", False)
            UControl("_FinalReturnNo", "autocheck", False)
            UControl("_DeemedResident", "autocheck", False)
            UControl("_English", "autocheck", False)
            UControl("_French", "autocheck", False)
        End If

        ' The trust-type conflict is resolved before totals, the display refresh and the save, so
        ' a record with two types checked is never shown or stored.
        UniqueTrustType()

        ' Totals are computed before RefreshDisplay and UpdateRow, so the screen and the stored
        ' row both carry the new derived lines.
        InternalCalcuations()

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' Listeners learn of the change before the row is written by UpdateRow.
        RaiseEvent DataChangedEvent(TableName, 1)
        SS.Enabled = False
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Allows at most one of the eighteen trust-type flags. A flag that was already set in
    ''' OrigValues gives way to a newly checked one.
    ''' </summary>
    Public Sub UniqueTrustType()

        ' Each set flag adds -1, so cnt is 0 or -1 for none or one set, and -2 or lower when two
        ' or more are set.
        Dim cnt As Integer = CInt(IIf(_TSpousal, -1, 0) + IIf(_TOther, -1, 0) + IIf(_IVSpousal, -1, 0) + IIf(_IVUnit, -1, 0) + IIf(_IVMutualFund, -1, 0) + _
                            IIf(_IVCommunalOrganization, -1, 0) + IIf(_IVNonProfit, -1, 0) + IIf(_IVNonRegistered, -1, 0) + IIf(_IVEmployeeTrust, -1, 0) + _
                            IIf(_IVEmployeeBenefitPlan, -1, 0) + IIf(_IVJointTrust, -1, 0) + IIf(_IVSift, -1, 0) + IIf(_IVFullOrPartRegistered, -1, 0) + _
                            IIf(_IVAlterEgo, -1, 0) + IIf(_IVPersonalTrust, -1, 0) + IIf(_IVOtherType, -1, 0) + IIf(_IVLifeAndHealth, -1, 0) + _
                            IIf(_IVTFSA, -1, 0))

        ' For example, with _TSpousal originally set and _IVUnit newly checked, cnt is -2.
        ' _TSpousal is cleared and _IVUnit stays. If two new flags are checked together, neither
        ' is cleared.
        If cnt <> 0 And cnt <> -1 Then
            If GetOrigValue("_TSpousal", OrigValues) Then
                _TSpousal = False
            End If
            If GetOrigValue("_TOther", OrigValues) Then
                _TOther = False
            End If
            If GetOrigValue("_IVSpousal", OrigValues) Then
                _IVSpousal = False
            End If
            If GetOrigValue("_IVUnit", OrigValues) Then
                _IVUnit = False
            End If
            If GetOrigValue("_IVMutualFund", OrigValues) Then
                _IVMutualFund = False
            End If
            If GetOrigValue("_IVCommunalOrganization", OrigValues) Then
                _IVCommunalOrganization = False
            End If
            If GetOrigValue("_IVNonProfit", OrigValues) Then
                _IVNonProfit = False
            End If
            If GetOrigValue("_IVNonRegistered", OrigValues) Then
                _IVNonRegistered = False
            End If
            If GetOrigValue("_IVEmployeeTrust", OrigValues) Then
                _IVEmployeeTrust = False
            End If
            If GetOrigValue("_IVEmployeeBenefitPlan", OrigValues) Then
                _IVEmployeeBenefitPlan = False
            End If
            If GetOrigValue("_IVJointTrust", OrigValues) Then
                _IVJointTrust = False
            End If
            If GetOrigValue("_IVSift", OrigValues) Then
                _IVSift = False
            End If
            If GetOrigValue("_IVFullOrPartRegistered", OrigValues) Then
                _IVFullOrPartRegistered = False
            End If
            If GetOrigValue("_IVAlterEgo", OrigValues) Then
                _IVAlterEgo = False
            End If
            If GetOrigValue("_IVPersonalTrust", OrigValues) Then
                _IVPersonalTrust = False
            End If
            If GetOrigValue("_IVOtherType", OrigValues) Then
                _IVOtherType = False
            End If
            If GetOrigValue("_IVLifeAndHealth", OrigValues) Then
                _IVLifeAndHealth = False
            End If
            If GetOrigValue("_IVTFSA", OrigValues) Then
                _IVTFSA = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Pulls values from a related schedule into this record. declass is the changed source object
    ''' and e is not read. Fields the user has overridden, checked through IsOverridden, are never
    ''' replaced. Each PerformChangeInUDD call gets the flag so far and returns the new flag. A true
    ''' flag at the end triggers a full recalculation.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)

        Dim t As OurTimer = New OurTimer
        t.StartTimer()
        t.RestartTimer()

        Dim sT As String

        Dim source1 As TRUSTSETUPSCHEDULE
        Dim source2 As T3S1Schedule
        Dim source3 As T3S5SCHEDULE
        Dim source4 As T3ONSchedule
        Dim source5 As T3S8SCHEDULE
        Dim source6 As T3S10SCHEDULE
        Dim source7 As T3S11SCHEDULE
        Dim source8 As T3S12Schedule

        ' This exit happens before the change flag is reset or any field is copied, so a suspended
        ' record keeps its previous state.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If
        ' The flag is cleared so that only changes from this call can trigger the recalculation
        ' below.
        SomeThingWasChangedInUDD = False

        ' Dispatch uses the full runtime type name, uppercased and namespace-qualified.
        ' Renaming a source class or moving it out of SYRIVO makes it match no branch, and
        ' then nothing is copied, without any error.
        sT = declass.GetType.ToString.ToUpper

        ' The trust setup source fills identity, address, contact, date, residency and yes/no
        ' fields. The trust-type flags are the only fields here copied without an override check.
        If sT = "SYRIVO.TRUSTSETUPSCHEDULE".ToUpper Then
            source1 = CType(declass, TRUSTSETUPSCHEDULE)

            If Not IsOverridden("_NameOfTrustee") Then
                ' The trustee name is the first and last names joined by one space.
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _NameOfTrustee, source1._TrusteeFirstName & " " & source1._TrusteeLastName)
            End If

            If Not IsOverridden("_TrustAccountNumber") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrustAccountNumber, source1._TrustAccountNumber)
            End If

            If Not IsOverridden("_ProvinceOfTrust") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ProvinceOfTrust, source1._ProvinceOfTrust)
            End If

            If Not IsOverridden("_ResidenceOfTrust") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ResidenceOfTrust, source1._ResidenceOfTrust)
            End If

            If Not IsOverridden("_TrusteePhoneAreaCode") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePhoneAreaCode, source1._TrusteePhoneAreaCode)
            End If

            If Not IsOverridden("_TrusteePhone") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePhone, source1._TrusteePhone)
            End If

            Dim tAdd1, tAdd2, tAdd3, tPostal, tSIN As String
            tAdd1 = "" : tAdd2 = "" : tAdd3 = "" : tPostal = "" : tSIN = ""

            If Not IsOverridden("_TrustName") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _NameOFTrust, source1._NameOFTrust1 & " " & source1._NameOFTrust2)
            End If

            'T3 Trustee,Executor or Administrators Name and Address
            tAdd1 = source1._TrusteeAddress1
            tAdd2 = source1._TrusteeAddress2
            ' The third address line joins city, province, postal code and country, with two
            ' spaces before the postal code. The country is left out when it is "CAN". For
            ' example, Toronto, ON, M5V 1A1, CAN gives "Toronto ON  M5V 1A1". With country "usa"
            ' the line ends in "USA".
            tAdd3 = (source1._TrusteeCity & " " & source1._TrusteeProvince & "  " & source1._TrusteePostal & " " + IIf(source1._TrusteeCountry.ToUpper = "CAN", "", source1._TrusteeCountry.ToUpper)).Trim
            tPostal = source1._TrusteePostal
            ' Lengths are tested before trimming but cut after it. A 32-character line with
            ' padding is trimmed, then limited to 30, so the stored value can be shorter than 30.
            If tAdd1.Length > 30 Then tAdd1 = tAdd1.Trim.Substring(0, Math.Min(30, tAdd1.Trim.Length))
            If tAdd2.Length > 30 Then tAdd2 = tAdd2.Trim.Substring(0, Math.Min(30, tAdd2.Trim.Length))
            If tAdd3.Length > 48 Then tAdd3 = tAdd3.Trim.Substring(0, 48)
            If tPostal.Length > 10 Then tPostal = tPostal.Trim.Substring(0, Math.Min(10, tPostal.Trim.Length))

            If Not IsOverridden("_TrusteeAddress1") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeAddress1, tAdd1)
            End If
            If Not IsOverridden("_TrusteeAddress2") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeAddress2, tAdd2)
            End If
            If Not IsOverridden("_TrusteeAddress3") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeAddress3, tAdd3)
            End If
            If Not IsOverridden("_TrusteePostal") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePostal, tPostal)
            End If

            tAdd1 = "" : tAdd2 = ""
            If source1._ContactName.Trim <> "" Then
                'Name and Address of the person with whom the Minister may discuss the trust's tax matters .
                tAdd1 = source1._ContactName
                tAdd2 = (source1._ContactAddress1 & " " & source1._ContactCity & " " & source1._ContactProvince & "  " & _
                         source1._ContactPostal & " " + IIf(source1._ContactCountry.ToUpper = "CAN", "", source1._ContactCountry.ToUpper)).Trim
            Else
                tAdd1 = source1._ContactAddress1
                tAdd2 = (source1._ContactCity & " " & source1._ContactProvince & "  " & _
                         source1._ContactPostal & " " + IIf(source1._ContactCountry.ToUpper = "CAN", "", source1._ContactCountry.ToUpper)).Trim
            End If
            If tAdd2.Length > 60 Then tAdd2 = tAdd2.Substring(0, 60)


            If Not IsOverridden("_ContactAddress1") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ContactAddress1, tAdd1)
            End If
            If Not IsOverridden("_ContactAddress2") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ContactAddress2, tAdd2)
            End If
            If Not IsOverridden("_LastAddress1") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _LastAddress1, source1._LastAddress1)
            End If
            If Not IsOverridden("_LastAddress2") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _LastAddress2, source1._LastAddress2)
            End If
            If Not IsOverridden("_LastAddress3") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _LastAddress3, source1._LastAddress3)
            End If
            If Not IsOverridden("_ContactPostal") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ContactPostalCode, source1._ContactPostal)
            End If
            If Not IsOverridden("_ContactPhoneAreaCode") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ContactPhoneAreaCode, source1._ContactPhoneAreaCode)
            End If
            If Not IsOverridden("_ContactPhone") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ContactPhone, source1._ContactPhone)
            End If
            If Not IsOverridden("_FromDate") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _FromDate, source1._FromDate)
            End If

            If Not IsOverridden("_ToDate") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ToDate, source1._ToDate)
            End If

            If Not IsOverridden("_dateofdeath") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateOfDeath, source1._DateOfDeath)
            End If

            If Not IsOverridden("_SIN") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _SIN, source1._SIN)
            End If

            ' Each flag is set only when _TypeOfTrust, uppercased, equals its code: T-1, T-2 or
            ' IV-1 to IV-16. The codes are all different, so after this block at most one flag is
            ' true. An unknown code clears them all.
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TSpousal, IIf(source1._TypeOfTrust.ToUpper = "T-1", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TOther, IIf(source1._TypeOfTrust.ToUpper = "T-2", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVSpousal, IIf(source1._TypeOfTrust.ToUpper = "IV-1", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVUnit, IIf(source1._TypeOfTrust.ToUpper = "IV-2", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVMutualFund, IIf(source1._TypeOfTrust.ToUpper = "IV-3", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVCommunalOrganization, IIf(source1._TypeOfTrust.ToUpper = "IV-4", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVEmployeeBenefitPlan, IIf(source1._TypeOfTrust.ToUpper = "IV-5", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVSift, IIf(source1._TypeOfTrust.ToUpper = "IV-6", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVTFSA, IIf(source1._TypeOfTrust.ToUpper = "IV-7", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVFullOrPartRegistered, IIf(source1._TypeOfTrust.ToUpper = "IV-8", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVNonRegistered, IIf(source1._TypeOfTrust.ToUpper = "IV-9", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVNonProfit, IIf(source1._TypeOfTrust.ToUpper = "IV-10", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVEmployeeTrust, IIf(source1._TypeOfTrust.ToUpper = "IV-11", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVPersonalTrust, IIf(source1._TypeOfTrust.ToUpper = "IV-12", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVJointTrust, IIf(source1._TypeOfTrust.ToUpper = "IV-13", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVAlterEgo, IIf(source1._TypeOfTrust.ToUpper = "IV-14", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVLifeAndHealth, IIf(source1._TypeOfTrust.ToUpper = "IV-15", True, False))
            SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IVOtherType, IIf(source1._TypeOfTrust.ToUpper = "IV-16", True, False))

            If Not IsOverridden("_DateTrustCreated") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateTrustCreated, source1._DateTrustCreated)
            End If

            If Not IsOverridden("_DateWindUp") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateWindUp, source1._DateWindUp)
            End If

            If Not IsOverridden("_NonProfitBN") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _NonProfitBN, source1._NonProfitBN)
            End If

            If Not IsOverridden("_OtherInterVivos") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _OtherInterVivos, source1._OtherInterVivos)
            End If

            If Not IsOverridden("_OtherIVCode") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _OtherIVCode, source1._OtherIVCode)
            End If

            'Aboriginal
            If Not IsOverridden("_aboriginal") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Aboriginal, source1._Aboriginal)
            End If
            If Not IsOverridden("_AboriginalNo") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _AboriginalNo, source1._AboriginalNo)
            End If
            If Not IsOverridden("_SettlementName") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _SettlementName, source1._SettlementName)
            End If
            If Not IsOverridden("_SettlementNumber") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _SettlementNumber, source1._SettlementNumber)
            End If

            If Not IsOverridden("_DateBecameResident") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateBecameResident, source1._DateBecameResident)
            End If
            If Not IsOverridden("_DateCeasedToBeResident") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateCeasedToBeResident, source1._DateCeasedToBeResident)
            End If
            If Not IsOverridden("_DeemedResident") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DeemedResident, source1._DeemedResident)
            End If
            If Not IsOverridden("_OtherResidentCountries") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _OtherResidentCountries, source1._DeemedResidentTrustCountry)
            End If

            If Not IsOverridden("_FirstYear") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _FirstYear, source1._FirstYear)
            End If
            If Not IsOverridden("_FirstYearNo") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _FirstYearNo, source1._FirstYearNo)
            End If

            If Not IsOverridden("_LastYearFiled") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _LastYearFiled, source1._LastYearFiled)
            End If

            If Not IsOverridden("_DocumentAttachedT1") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DocumentAttachedT1, source1._DocumentAttachedT1)
            End If

            If Not IsOverridden("_DocumentAttachedT3") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DocumentAttachedT3, source1._DocumentAttachedT3)
            End If

            If Not IsOverridden("_Amended") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Amended, source1._Amended)
            End If
            If Not IsOverridden("_AmendedNo") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _AmendedNo, source1._AmendedNo)
            End If
            If Not IsOverridden("_LastAddressSame") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _LastAddressSame, source1._LastAddressSame)
            End If

            If Not IsOverridden("_FinalReturn") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _FinalReturn, source1._FinalReturn)
            End If

            If Not IsOverridden("_FinalReturnNo") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _FinalReturnNo, source1._FinalReturnNo)
            End If

            If Not IsOverridden("_DateWindUp") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateWindUp, source1._DateWindUp)
            End If

            If Not IsOverridden("_French") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _French, source1._French)
            End If

            If Not IsOverridden("_English") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _English, source1._English)
            End If

        ElseIf sT = "SYRIVO.T3S1SCHEDULE".ToUpper Then
            source2 = CType(declass, T3S1Schedule)

            If Not IsOverridden("_Line1") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, source2._Line21)
            End If

        ElseIf sT = "SYRIVO.T3S5SCHEDULE".ToUpper Then
            source3 = CType(declass, T3S5SCHEDULE)

            If Not IsOverridden("_Line53") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line53, source3._Line10)
            End If

        ElseIf sT = "SYRIVO.T3ONSCHEDULE".ToUpper Then
            source4 = CType(declass, T3ONSchedule)

            If Not IsOverridden("_Line82") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _line82, source4._Line27)
            End If

        ElseIf sT = "SYRIVO.T3S8SCHEDULE".ToUpper Then
            source5 = CType(declass, T3S8SCHEDULE)

            If Not IsOverridden("_Line3") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line3, source5._Line3)
            End If

            If Not IsOverridden("_Line3A") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line3A, source5._Line1)
            End If

            If Not IsOverridden("_Line4") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _LIne4, source5._Line6)
            End If

            If Not IsOverridden("_Line5") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line5, source5._Line12)
            End If

            If Not IsOverridden("_Line21") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line21, source5._Line17)
            End If

            If Not IsOverridden("_Line49") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line49, source5._Line32)
            End If

        ElseIf sT = "SYRIVO.T3S10SCHEDULE".ToUpper Then
            source6 = CType(declass, T3S10SCHEDULE)

            If Not IsOverridden("_Line83") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _line83, source6._Line12)
            End If

        ElseIf sT = "SYRIVO.T3S11SCHEDULE".ToUpper Then
            source7 = CType(declass, T3S11SCHEDULE)

            If Not IsOverridden("_Line87") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _line87, source7._Line45)
            End If
        ElseIf sT = "SYRIVO.T3S12SCHEDULE".ToUpper Then
            source8 = CType(declass, T3S12Schedule)

            If Not IsOverridden("_Line87") Then
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _line87, source8._Line56)
            End If

        End If

        ' A copied change reruns the whole pass, so the new inputs reach the totals, the display
        ' and listeners.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If

        ' The row is written even when nothing changed, after any recalculation above.
        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' If IgnoreLoseFocus is set, the first activation only clears it and does no refresh.
    ''' Otherwise the record is reloaded from the database once data has been loaded.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub

    ''' <summary>
    ''' Leaving the form recalculates and saves the row, then commits the shared persistent
    ''' connection. This order puts the last edits into the commit.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the final commit of the persistent connection.
    ''' </summary>
    Public Sub Closing()

        FormIsClosing = True

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()

        SS.Enabled = False

    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' Runs through RequestedBeforeAddEvent. Fields are reset first, then InitFieldsDef sets the
    ''' company number, so the new record starts empty for the current company.
    ''' </summary>
    Public Sub BeforeAdd()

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

    Public Overrides Sub DynamicTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Each button handler opens a linked form through RemoteClass with the same arguments, 1 and
    ''' -1: T3SUM here, and TrustSetup and T3 below.
    ''' </summary>
    Public Sub CodeBlock2(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RemoteClass.OpenFormRequest("T3SUM", 1, -1)

    End Sub

    Public Sub CodeBlock7(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RemoteClass.OpenFormRequest("TrustSetup", 1, -1)

    End Sub

    ''' <summary>
    ''' Closes the hosting form.
    ''' </summary>
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

        VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RemoteClass.OpenFormRequest("T3", 1, -1)

    End Sub

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RemoteClass.ShowMessageBox(ef(-9999, "This feature will be available in a future release of GarneDex eForms.", ""), "")

    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for this company with the "T3" type.
    ''' </summary>
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim X As New FilingStatusUpdateDialog
        X.Startup(CompanyNumber, "T3")

    End Sub

    ''' <summary>
    ''' Jumps to a field on another form, as named by the sender's Tag in the form "TABLE.ELEMENT"
    ''' or "TABLE.ELEMENT.REPEATER". For example, "T3ret.Line20.2" gives table T3RET, element
    ''' _LINE20 and repeater 2, while "Company.Name1" gives COMPANY, _NAME1 and repeater 1.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim ctrlWithJumpTo() As String
        Dim element As String
        Dim tableName As String
        Dim repeater As Integer

        Try
            ' A tag without a dot leaves no second part, so reading index 1 throws. A repeater
            ' that cannot be converted to Integer throws too. Both end in the message in the
            ' Catch.
            ctrlWithJumpTo = Split(sender.Tag, ".")
            tableName = ctrlWithJumpTo(0).ToString.ToUpper
            element = ctrlWithJumpTo(1).ToString.ToUpper
            If Not element.StartsWith("_") Then element = "_" + element

            ' A tag with two or with four or more parts uses repeater 1.
            If ctrlWithJumpTo.Length = 3 Then
                repeater = ctrlWithJumpTo(2)
            Else
                repeater = 1
            End If

            ' The target form is opened before the jump, and for T3RET or COMPANY a control on the
            ' form's associated object is focused. For other tables the jump is the last step.
            RemoteClass.OpenFormRequest(tableName, repeater, -1)
            T3JumpTo(tableName, element)

            If tableName = "T3RET" Then
                Dim d As New T3RETSchedule(True, False)
                d = CType(GetAssociatedDeClass(tableName), T3RETSchedule)
                Dim t As Control = CType(d.GControl(element), Control)
                t.Focus()
            ElseIf tableName = "COMPANY" Then
                Dim d As New Company(True, False)
                d = CType(GetAssociatedDeClass(tableName), Company)
                Dim t As Control = CType(d.GControl(element), Control)
                t.Focus()
            End If

        Catch ex As Exception
            ' Any failure in the jump, including a missing control or associated object, only
            ' shows this message and leaves focus unchanged.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub

End Class
