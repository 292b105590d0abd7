' Holds the data-entry logic for the R16RET schedule, one record per company. The constructor
' picks a database connection and, for an on-screen form, wires the add handlers. Most edits lead
' to DoCalculationsOnThisDataEntryForm. It keeps the flags that act like radio buttons down to
' one, runs InternalCalcuations to derive the line totals, refreshes the display, raises
' DataChangedEvent and saves the row through UpdateRow. UpdateDependentData copies identity and
' trust details in from a TRUSTSETUPSCHEDULE and recalculates if anything changed. The Suspended
' flags stop both paths while a company change or teardown is in progress.
Imports SYRIVO.ConstantsX, SYRIVO.TXT.TXTX
Imports Common, Common.Globals, Common.Globals3, Common.ProgrammersModeVariables
Public Class R16RETSCHEDULE
    Inherits R16RET_Schedule_Fields
    Private Loading As Boolean

    ''' <summary>
    ''' With isDirect the object is never shown. It uses the persistent connection when
    ''' isDirectPersistent is set and the plain one otherwise. Without isDirect it always uses the
    ''' persistent connection, saves updates on a background worker, and handles the add events so
    ''' each new row gets its default values.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "R16RET"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R16RET_ID"
        FormTitle = "R16RET Schedule"
        AutoAddAtEof = False

        ' Fields are initialised after the table metadata above is set and before any connection
        ' is opened.
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(0)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    '    '''''''____Any functions relying on Events must be in this GENERIC Class instead of G_Schedule
    '

    Public Sub Setup()
        '_____DO NOT CALL this from the FORMS classes._____
        '____PURPOSE: Anything needed for the Class Initialization.

        '________Set any Default Values that should be done when the Record is created
        CompanyNumber = CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Shows a message box naming the table and does nothing else.
    ''' </summary>
    Public Shadows Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        '____Do the special setup after create that the passed in object requires.
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Shadows Sub Setup3()
        '_____DO NOT CALL this from the FORMS classes._____
        '____Purpose: For any Calculations that depend on the Class Initialization.
        '____       :    i.e. Cannot be done in 2 b/c the object has no values yet.
    End Sub

    ''' <summary>
    ''' Derives every computed line from the entered lines in one pass, with each line built only
    ''' from lines set earlier. The order of the statements therefore matters, and a line moved
    ''' above its inputs would use stale values.
    ''' </summary>
    Public Shadows Sub InternalCalcuations()
        _Line63 = _Line50 + _Line51 + _Line52 + _Line53 + _Line54 + _Line55 + _Line56 + _Line57 + _Line58 + _Line59 + _Line60 + _Line61

        _Line67 = _Line65 - _Line66
        _Line68 = _Line64 + _Line67
        _Line72 = _Line68 + _Line69 + _Line70

        _Line73 = _Line63 - _Line72
        _Line80 = _Line73 + _Line74 + _Line75
        _Line82 = _Line80 - _Line81
        _Line85 = _Line82 + _Line83 + _Line84

        _Line90 = _Line85 - _Line86
        _Line96 = _Line91 + _Line92 + _Line93 + _Line94
        _Line97 = _Line90 - _Line96
        _Line99 = _Line97 + _Line98

        ' A negative result is floored at zero before any rate is applied, so both tax
        ' calculations start from zero or more.
        If _Line99 < 0 Then _Line99 = 0

        ' Three rate bands are applied to _Line99a. The fixed amounts are the tax on the lower
        ' bands: 39060 × 0.16 = 6249.6, and 6249.6 + (78120 − 39060) × 0.20 = 14061.6. Example:
        ' 50000 falls in the middle band, so _Line102x = 10940, _Line102 = 2188 and _Line103 =
        ' 8437.6.
        If _FirstTaxCalculationA Or _FirstTaxCalculationB Then
            '__This insures that the rates input in the form can be up to date

            _Line99a = _Line99
            ' Boundary values go to the higher band with a zero excess, so 39060 gives 6249.6
            ' either way and the result has no jump.
            If _Line99a < 39060 Then
                _Line101x = _Line99a
                _Line101 = RoundCur(_Line99a * 0.16)
                _Line102x = 0D
                _TaxRateA = 0
                _Line102 = 0D
            ElseIf _Line99a < 78120 Then
                _Line101x = 39060
                _Line101 = 6249.6
                _Line102x = _Line99a - _Line101x
                _TaxRateA = 20
                _Line102 = RoundCur(_Line102x * _TaxRateA / 100)
            Else
                _Line101x = 78120
                _Line101 = 14061.6
                _Line102x = _Line99a - _Line101x
                _TaxRateA = 24
                _Line102 = RoundCur(_Line102x * _TaxRateA / 100)
            End If

            _Line103 = _Line101 + _Line102

            ' When option B is on, the result is the larger of the banded tax and a flat 20% of
            ' _Line99. For 50000 that is the larger of 8437.6 and 10000, which is 10000.
            If _FirstTaxCalculationB Then
                _Line105 = _Line99
                _Line107 = RoundCur(_Line105 * 0.2)
                _Line120 = Math.Max(_Line103, _Line107)
            Else
                _Line120 = _Line103
                _Line105 = 0D
                _Line107 = 0D
            End If
        Else
            ' With neither first-calculation option on, every first-calculation line is zeroed so
            ' old values do not survive into _Line120.
            _Line99a = 0D
            _Line101 = 0D
            _Line101x = 0D
            _Line102 = 0D
            _Line102x = 0D
            _Line103 = 0D
            _Line105 = 0D
            _Line107 = 0D
            _Line120 = 0D
        End If

        ' Runs after the first calculation and overwrites _Line120, so with this flag set the
        ' second calculation decides the result. The flags are kept exclusive in
        ' DoCalculationsOnThisDataEntryForm.
        If _SecondTaxCalculation Then
            _Line110 = _Line99
            ' Only the smaller of _Line53 and _Line92 is added back.
            _Line111 = Math.Min(_Line53, _Line92)
            _Line112 = _Line110 + _Line111
            _Line113 = _Line53 - _Line241SA
            _Line114 = _Line112 - _Line113
            ' A negative adjusted base is floored at zero, so the flat and banded amounts below
            ' are never negative.
            If _Line114 < 0 Then _Line114 = 0D
            _Line115 = _Line114 * 0.2


            ' The same bands as the first calculation, applied to _Line114. Example: 100000 gives
            ' _Line117x = 21880, _Line117 = 5251.2 and _Line118 = 19312.8. Against _Line115 =
            ' 20000 the larger value, 20000, becomes _Line120.
            If _Line114 < 39060 Then
                _Line116x = _Line114
                _Line116 = RoundCur(_Line114 * 0.16)
                _Line117x = 0D
                _TaxRateB = 0
                _Line117 = 0D

            ElseIf _Line114 < 78120 Then
                _Line116x = 39060
                _Line116 = 6249.6
                _Line117x = _Line114 - _Line116x
                _TaxRateB = 20
                _Line117 = RoundCur(_Line117x * _TaxRateB / 100)

            Else
                _Line116x = 78120
                _Line116 = 14061.6
                _Line117x = _Line114 - _Line116x
                _TaxRateB = 24
                _Line117 = RoundCur(_Line117x * _TaxRateB / 100)
            End If

            _Line118 = _Line116 + _Line117

            _Line120 = Math.Max(_Line115, _Line118)

        Else
            ' _Line120 is left out here, so it keeps whatever value the first-calculation block
            ' set.
            _Line110 = 0D
            _Line111 = 0D
            _Line112 = 0D
            _Line113 = 0D
            _Line114 = 0D
            _Line115 = 0D
            _Line116 = 0D
            _Line116x = 0D
            _Line117 = 0D
            _Line117x = 0D
            _Line118 = 0D
        End If

        _Line122 = _Line120 + _Line121
        ' The two parts of _Line123 are separate rates applied to their own base fields,
        ' _Line123Ax at 20% and _Line123Bx at 4%, each rounded with RoundCur before they are
        ' added.
        _Line123A = RoundCur(_Line123Ax * 0.2)
        _Line123B = RoundCur(_Line123Bx * 0.04)
        _Line123 = _Line123A + _Line123B
        _Line126 = _Line123 + _Line124 + _Line125
        _Line127 = _Line122 - _Line126
        _Line129 = _Line127 - _Line128
        _Line131 = _Line129 + _Line130
        _Line133 = _Line131 - _Line132
        If _Line133 < 0 Then _Line133 = 0D
        _Line135 = _Line133 - _Line134
        If _Line135 < 0 Then _Line135 = 0D
        _Line140 = _Line135 + _Line136 + _Line137
        _Line150 = _Line140
        _Line157 = _Line151 + _Line152 + _Line153 + _Line154 + _Line156
        _Line158 = _Line150 - _Line157

        ' Splits the signed balance into two non-negative lines. For example, _Line158 = −250
        ' gives _Line159 = 250 and _Line160 = 0, while +250 gives _Line159 = 0 and _Line160 = 250.
        If _Line158 < 0 Then
            _Line159 = Math.Abs(_Line158)
            _Line160 = 0D
        Else
            _Line159 = 0D
            _Line160 = Math.Abs(_Line158)
        End If
    End Sub
    Public Sub ZeroTotals()
        '_______Set all Totals accumulators to Zero
    End Sub

    ''' <summary>
    ''' Always returns True whatever fixIfInvalid is, so callers never block printing or saving on
    ''' this schedule.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        '_____Purpose:Use this in a business form to prevent Printing and/or Updating if something is wrong
        isValid = True
    End Function
    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' The field name is compared without regard to case. "PAYMENTS" maps to the payments column
    ''' and "SLIPS" maps to a schedule count filtered on isactive. Every other name maps to the
    ''' _INTERNAL_ marker.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        '__return a collection of constants to describe table names and field names used for
        '__mapping these object values into their database locations.  Used to generalize
        '__queries being build automatically.
        '--- This was reverted to be just for the R16s
        Dim l_line As String = fieldName.ToString.ToUpper
        If l_line = "PAYMENTS" Then
            Return (New Common.Globals2.CalculationMappings("R16ret", "payments"))
        ElseIf l_line = "SLIPS" Then
            Return (New Common.Globals2.CalculationMappings("R16ret", "_SCHEDULECOUNT_", "isactive"))
        Else
            Return (New Common.Globals2.CalculationMappings("R16ret", "_INTERNAL_"))
        End If
    End Function
    ''' <summary>
    ''' Only empties the combo box, so this form offers no sort choices.
    ''' </summary>
    Public Shadows Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        '__Don't do anything for these forms
        combo.Items.Clear()
    End Sub
    Public Shadows Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Public Shadows Sub Revert()
        ' Passes False to RevertSlip.
        RevertSlip(False)
    End Sub
    Public Shadows Sub Reverting()
        '____Make sure any properties that the extending class can access are placed back in their current state so
        '____we can access them at this level.
    End Sub
    ''' <summary>
    ''' Runs after InitFields, through BeforeAdd, so the company number is set on top of the reset
    ''' field values.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then

        End If
        'Put in any seetings that should not be included in the revert 
    End Sub
    ''' <summary>
    ''' Suspended is set before DisposeMe so any calculation or dependent update that fires during
    ''' teardown returns at its Suspended check.
    ''' </summary>
    Public Shadows Sub Dispose()
        Suspended = True
        DisposeMe()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    Public Sub CompanyNumberChanged2()
        ' After a company change the snapshot flag is turned off, as it is on opening and after
        ' each calculation pass.
        SS.Enabled = False
    End Sub
    ''' <summary>
    ''' The main recalculation path, called on lost focus, deactivation, page changes and from
    ''' UpdateDependentData. It returns without doing anything while focus changes are being
    ''' ignored, when no company is selected, or while the company control or this object is
    ''' suspended.
    ''' </summary>
    Public Shadows Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return

        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()

        ' Once past this check the method always runs to the end, so the Exit debug line and its
        ' elapsed time stay paired with the Enter line.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If

        '___Cannot Return after Entered MyTimer or Suspended cleared.
        myDebugLine("DoCalcsThis", "Enter " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
            '-------Add a New Row Automatically if at the end of the form
        End If

        If PickListOn Then
            '-------Loading the Picklists message and button, and the help fields
        End If

        '_______Show Hints – Gives user hints on the details screen as to what controls still 
        '______________________------------ need to be entered before saving

        ShowRequiredTip()
        isValid(True)

        '____This will be accessible to all child forms so that we can use the information in the displays and calculations
        CheckCompanyObject(True)
        ' The company name is written to the CompanyNameH element four times, with 1 to 4 as the
        ' last argument.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 3)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 4)

        If ToBeDisplayed Then
            ' Each call passes one pair of related yes/no or either/or boxes, keeping the pair's
            ' boxes in step.
            FixRelatedCheckBoxes("_InterVivosTrust", "_TestamentaryTrust")

            FixRelatedCheckBoxes("_French", "_English")

            FixRelatedCheckBoxes("_FirstReturn", "_FirstReturnNO")
            FixRelatedCheckBoxes("_AmendedReturn", "_AmendedReturnNO")
            FixRelatedCheckBoxes("_FinalReturn", "_FinalReturnNO")

            FixRelatedCheckBoxes("_InCanada", "_InCanadaNO")
            FixRelatedCheckBoxes("_ChangesInInterest", "_ChangesInInterestNO")
            FixRelatedCheckBoxes("_TermsOfDeedChange", "_TermsOfDeedChangeNO")
            FixRelatedCheckBoxes("_QuebecResident", "_QuebecResidentNO")
            FixRelatedCheckBoxes("_OneOfSeveralTrusts", "_OneOfSeveralTrustsNO")
            FixRelatedCheckBoxes("_ElectionBeenMade", "_ElectionBeenMadeNO")
            FixRelatedCheckBoxes("_WasPublicTrust", "_WasPublicTrustNO")
            FixRelatedCheckBoxes("_DistributeProperty", "_DistributePropertyNO")
            FixRelatedCheckBoxes("_PaidToBeneficiaries", "_PaidToBeneficiariesNO")
            FixRelatedCheckBoxes("_PropertyFromAnotherTrust", "_PropertyFromAnotherTrustNO")
            FixRelatedCheckBoxes("_PropertyAsBlindTrust", "_PropertyAsBlindTrustNO")
            FixRelatedCheckBoxes("_NonarmLengthInterVivosTransaction", "_NonarmLengthInterVivosTransactionNO")

            ' The trustee's name is shown as first name, a space, then last name.
            UControlByElmName("NameOfTrustee", "Text", _TrusteeFirstName & " " & _TrusteeLastName, -1)


        End If

        If ToBeDisplayed Then
            ' Auto-check is turned off on the trust-type and language boxes. Their checked state
            ' then comes from the field values, which UniqueTrustType and UpdateDependentData
            ' manage, rather than from a click alone.
            UControl("_InterVivosTrust", "autocheck", False)
            UControl("_TestamentaryTrust", "autocheck", False)

            UControl("_SpousalTrust", "autocheck", False)
            UControl("_JointSpousalTrust", "autocheck", False)
            UControl("_AlterEgoTrust", "autocheck", False)
            UControl("_PersonalTrust", "autocheck", False)
            UControl("_MutualFundTrust", "autocheck", False)
            UControl("_UnitTrust", "autocheck", False)
            UControl("_EmployeeBenefitPlan", "autocheck", False)
            UControl("_EmployeeTrust", "autocheck", False)
            UControl("_NonProfitOrganization", "autocheck", False)
            UControl("_ReligiousOrganization", "autocheck", False)
            UControl("_SegregatedFund", "autocheck", False)
            UControl("_Other", "autocheck", False)
            UControl("_english", "autocheck", False)
            UControl("_french", "autocheck", False)
        End If

        '4.	Type of Trust (owner must select one) 
        '5. Must List name of the trust (unique name)

        UniqueTrustType()

        '5.	In Income Tax Calculation only allow for one First Calculation to be entered (i.e. Radio Buttony) 
        '    '____This is an odd way to manage the Radio Buttony problem, but this is set up this way for other forms.
        '    '    Use the code in UtilityCalculationsInForm to change if necessary.
        Dim numeric As Integer
        ' In VB, CInt(True) is −1, so the sum is 0 when no flag is set and −1 when exactly one is
        ' set. Any other value means more than one is set. Each flag that was already set in the
        ' original values is then cleared, leaving only the newly chosen one. Example: A was saved
        ' as set and the user ticks B, so the sum is −2, A is cleared and B stays.
        numeric = CInt(_FirstTaxCalculationA) + CInt(_FirstTaxCalculationB) +
                        CInt(_SecondTaxCalculation)
        If numeric <> 0 And numeric <> -1 Then

            If CBool(GetOrigValue("_FirstTaxCalculationA", OrigValues)) Then _FirstTaxCalculationA = False
            If CBool(GetOrigValue("_FirstTaxCalculationB", OrigValues)) Then _FirstTaxCalculationB = False
            If CBool(GetOrigValue("_SecondTaxCalculation", OrigValues)) Then _SecondTaxCalculation = False
        End If

        ' Calculation runs only after the flags are made exclusive, because InternalCalcuations
        ' assumes at most one tax calculation is active.
        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, ActionType.ScheduleCalc)
        SS.Enabled = False
        ' The row is saved on every pass, even when nothing was displayed.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit " & "DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
    End Sub
    ''' <summary>
    ''' Applies the same −1/0 counting rule to the twelve trust-type flags. If two or more are set,
    ''' those that were set in the original values are cleared so the newly ticked type is the only
    ''' one left. If a new tick and several originals were all set, only the new one survives.
    ''' </summary>
    Public Sub UniqueTrustType()

        Dim numeric As Integer = CInt(_SpousalTrust) + CInt(_MutualFundTrust) + CInt(_NonProfitOrganization) +
         CInt(_JointSpousalTrust) + CInt(_UnitTrust) + CInt(_ReligiousOrganization) +
         CInt(_AlterEgoTrust) + CInt(_EmployeeBenefitPlan) + CInt(_SegregatedFund) +
         CInt(_PersonalTrust) + CInt(_EmployeeTrust) + CInt(_Other)

        If numeric <> 0 And numeric <> -1 Then

            If CBool(GetOrigValue("_SpousalTrust", OrigValues)) Then _SpousalTrust = False
            If CBool(GetOrigValue("_MutualFundTrust", OrigValues)) Then _MutualFundTrust = False
            If CBool(GetOrigValue("_NonProfitOrganization", OrigValues)) Then _NonProfitOrganization = False
            If CBool(GetOrigValue("_JointSpousalTrust", OrigValues)) Then _JointSpousalTrust = False
            If CBool(GetOrigValue("_UnitTrust", OrigValues)) Then _UnitTrust = False
            If CBool(GetOrigValue("_ReligiousOrganization", OrigValues)) Then _ReligiousOrganization = False
            If CBool(GetOrigValue("_AlterEgoTrust", OrigValues)) Then _AlterEgoTrust = False
            If CBool(GetOrigValue("_EmployeeBenefitPlan", OrigValues)) Then _EmployeeBenefitPlan = False
            If CBool(GetOrigValue("_SegregatedFund", OrigValues)) Then _SegregatedFund = False
            If CBool(GetOrigValue("_PersonalTrust", OrigValues)) Then _PersonalTrust = False
            If CBool(GetOrigValue("_EmployeeTrust", OrigValues)) Then _EmployeeTrust = False
            If CBool(GetOrigValue("_Other", OrigValues)) Then _Other = False

        End If

    End Sub


    ''' <summary>
    ''' Only a TRUSTSETUPSCHEDULE sender is handled. The match is on the full type name in upper
    ''' case, and any other sender skips straight to the save. Each copy goes through
    ''' PerformChangeInUDD, which takes the running changed flag and returns it updated, so one
    ''' changed field is enough to trigger a recalculation.
    ''' </summary>
    Public Shadows Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("UpDepend", "Enter " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        SomeThingWasChangedInUDD = False

        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.TRUSTSETUPSCHEDULE".ToUpper
                Dim trustSetup As TRUSTSETUPSCHEDULE = DirectCast(declass, TRUSTSETUPSCHEDULE)
                ' A field is copied only if the user has not overridden it here. The override key
                ' is the name given in each call, which for some fields differs from this class's
                ' field name.
                If Not IsOverridden("_TrustBusinessName") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrustBusinessName, trustSetup._TrustBusinessName)
                If Not IsOverridden("_IdentificationNumber") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _IdentificationNumber, trustSetup._IdentificationNumber)
                If Not IsOverridden("_TrusteeFirstName") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeFirstName, trustSetup._TrusteeFirstName)
                If Not IsOverridden("_TrusteeLastName") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeLastName, trustSetup._TrusteeLastName)
                If Not IsOverridden("_TypeOfTrustOtherSpecify") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TypeOfTrustOtherSpecify, trustSetup._TypeOfTrustOtherSpecify)
                If Not IsOverridden("_TypeOfTrustOtherSpecify2") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TypeOfTrustOtherSpecify2, trustSetup._TypeOfTrustOtherSpecify2)

                If Not IsOverridden("_NameOfTrust") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _NameOFTrust, trustSetup._NameOFTrust1 & " " & trustSetup._NameOFTrust2)
                ' The trust name is built from the two setup name parts joined by a space, then
                ' cut to 44 characters. This runs even when the name is overridden.
                If _NameOFTrust.Length > 44 Then _NameOFTrust = _NameOFTrust.Substring(0, 44)

                If Not IsOverridden("_TrusteeAddressNumber") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeAddressNumber, trustSetup._TrusteeAddressNumber)
                If Not IsOverridden("_TrusteeAddress") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeAddress, trustSetup._TrusteeAddress)
                If Not IsOverridden("_TrusteeCity") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeCity, trustSetup._TrusteeCity)
                If Not IsOverridden("_TrusteeProvince") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteeProvince, trustSetup._TrusteeProvince)

                If Not IsOverridden("_TrusteePostal") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePostal, trustSetup._TrusteePostal)
                ' Spaces are removed only from postal codes longer than 6 characters, and the
                ' result is then cut to 6. For example, "A1B 2C3" becomes "A1B2C3".
                If _TrusteePostal.Length > 6 Then _TrusteePostal = _TrusteePostal.Replace(" ", "")
                If _TrusteePostal.Length > 6 Then _TrusteePostal = _TrusteePostal.Substring(0, 6) '_TrusteePostal must be 6 chars

                If Not IsOverridden("_TrusteePhoneAreaCode") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePhoneAreaCode, trustSetup._TrusteePhoneAreaCode)
                If Not IsOverridden("_TrusteePhone") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePhone, trustSetup._TrusteePhone)
                If Not IsOverridden("_TrusteePhoneExt") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TrusteePhoneExt, trustSetup._TrusteePhoneExt)

                ' The trust category flags and the twelve type flags are always copied with no
                ' override check. Each type flag is True only when the setup's _TypeOfTrustRQ
                ' letter, compared in upper case, is its own letter from A to L. At most one type
                ' can therefore come from setup.
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TestamentaryTrust, trustSetup._TestamentaryTrust)
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _InterVivosTrust, trustSetup._InterVivosTrust)
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _SpousalTrust, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "A", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _JointSpousalTrust, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "B", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _AlterEgoTrust, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "C", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _PersonalTrust, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "D", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _MutualFundTrust, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "E", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _UnitTrust, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "F", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _EmployeeBenefitPlan, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "G", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _EmployeeTrust, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "H", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _NonProfitOrganization, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "I", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _ReligiousOrganization, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "J", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _SegregatedFund, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "K", True, False))
                SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Other, IIf(trustSetup._TypeOfTrustRQ.ToUpper = "L", True, False))

                If Not IsOverridden("_dateofdeath") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateOfDeath, trustSetup._DateOfDeath)
                If Not IsOverridden("_SIN") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _SIN, trustSetup._SIN)
                If Not IsOverridden("_FromDate") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TaxationYearFrom, trustSetup._FromDate)
                If Not IsOverridden("_ToDate") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _TaxationYearTo, trustSetup._ToDate)
                If Not IsOverridden("_DateTrustCreated") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateTrustCreated, trustSetup._DateTrustCreated)
                If Not IsOverridden("_DateWindUp") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DateTrustWoundUp, trustSetup._DateWindUp)
                If Not IsOverridden("_French") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _French, trustSetup._French)
                If Not IsOverridden("_English") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _English, trustSetup._English)
                If Not IsOverridden("_DeemedResidentTrustCountry") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _DeemedResidentTrustCountry, trustSetup._DeemedResidentTrustCountry)
        End Select
        ' A recalculation runs only when a copied value differed. The row is saved either way.
        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("") '_________Recalculate
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit " & "UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")

    End Sub



    ''' <summary>
    ''' When focus changes are being ignored, the first activation only clears that flag and
    ''' returns, so the following one does the normal work. The data is reloaded from the database
    ''' only if it has been loaded before.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany() Then Return

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' The row is recalculated and saved before the persistent connection is committed, so the
        ' commit includes the latest derived lines.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Shadows Sub Closing()
        'Default Behaviour is just to SAVE the row changes if the form is closing.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Shadows Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
        'Put anything here that should be done each time a new row is added

    End Sub
    Public Sub BeforeNavigate()

    End Sub
    ''' <summary>
    ''' InitFields must come first. InitFieldsDef then sets defaults, such as the company number, on
    ''' top of the cleared fields.
    ''' </summary>
    Public Sub BeforeAdd()
        'Put anything here that should be done each time a new row is added
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub
    ''' <summary>
    ''' Changing page always runs a full recalculation and save.
    ''' </summary>
    Public Shadows Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' Holds one flag. It is turned off on opening, after a company change and at the end of each
    ''' calculation pass, and it is read in InitFieldsDef.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Private SS As Snapshot
    Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType) ' This event is raised when some information on the Class has changed.
    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String) 'This event is called when PicklistButton and editor save button is pressed.

    '    '______________              EXTENSIONS
    '
    Sub CodeBlock5(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each of these handlers asks RemoteClass to open a named form with a record number and −1
        ' as the third argument.
        RemoteClass.OpenFormRequest("R16SUM", 1, -1)
    End Sub
    Sub CodeBlock7(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("TrustSetup", 2, -1)

    End Sub
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.Close()
    End Sub
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("R16", 1, -1)
    End Sub

    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' English and French versions of the message are passed to EF, and its result is shown.
        RemoteClass.ShowMessageBox(EF("This feature will be available in a future release of AvanTax eForms.", "Cette caractéristique sera offerte dans une version ultérieure de AvanTax eForms."), "")
    End Sub

    Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myDlg As New FilingStatusUpdateDialog
        ' Starts the filing status dialog for the current company with "R16".
        myDlg.Startup(CompanyNumber, "R16")
    End Sub

    ''' <summary>
    ''' Reads the button's Tag as segments split on ".". The first segment, in upper case, names the
    ''' form to open, and an optional third segment gives the record number, which defaults to 1. A
    ''' Tag with fewer than two segments, or with a third segment that is not a number, throws. That
    ''' error is caught and shown as the jump failure message.
    ''' </summary>
    Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            '__Open the form whose name is in the control TAG property
            Dim formName As String
            Dim firstField As String
            Dim linkArray As Array
            Dim linkRecord As Integer
            linkArray = Split(CStr(sender.Tag), ".")
            firstField = linkArray(0).ToString.ToUpper
            formName = linkArray(1).ToString.ToUpper
            If Not formName.StartsWith("_") Then formName = "_" & formName
            If linkArray.Length = 3 Then
                linkRecord = linkArray(2)
            Else
                linkRecord = 1
            End If
            RemoteClass.OpenFormRequest(firstField, linkRecord, -1)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "Failed to Jump")
        End Try
    End Sub

End Class
