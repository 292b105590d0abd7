' Holds one T4A slip record from table T4A, keyed by company number and T4A_ID, together with the
' data-entry behaviour wrapped around its inherited field set. The constructor picks between two
' modes. The direct mode is hidden and uses the main connection; the form mode uses the P
' connection, keeps a picklist and registers the T4ASUM summary form.
' DoCalculationsOnThisDataEntryForm is the central pass: it rebuilds print names, the picklist
' entry, box visibility, status text, IsActive and the defaults snapshot, then writes the row.
' Lifecycle handlers (Activated, Deactivated, Closing, BeforeNavigate) run that pass or commit the
' P connection. The LoadingOtherBoxes flag and the SS snapshot carry state between calls.
Option Explicit On

Imports Common
Imports Common.Globals
Imports DT
Imports SYRIVO.BTObjects

Public Class T4ASlip
    Inherits SYRIVO.T4A_Slip_Fields

#Region " Events and other declarations "

    ''' <summary>
    ''' Raised with DoCalcs at the end of each calculation pass, with Add after an add, and with
    ''' Delete before a delete.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    ''' <summary>
    ''' Raised by AfterDelete when the last slip of the company is gone, so the host can close the
    ''' form.
    ''' </summary>
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U", the slip id and the new Name1ToPrint whenever the name shown in the
    ''' picklist changes.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' True means reDistributeOtherBoxes must copy the summary's SuppressBoxes/IncludedBoxes into
    ''' the form controls; False means it reads the controls back as user edits. Revert, Reverting,
    ''' Opening and CompanyNumberChanged2 set it, and reDistributeOtherBoxes clears it after
    ''' loading.
    ''' </summary>
    Dim LoadingOtherBoxes As Boolean
#End Region

#Region " DE Setup and Load "

    ''' <summary>
    ''' Direct mode builds a hidden object with no auto-add that works on DTMain. Form mode turns on
    ''' tab stops, background updates, auto-add at end of file and the picklist, and works on
    ''' DTMainP. In direct mode InitFields runs before the connection is created; in form mode it
    ''' runs after DTCrudx is set.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)

        MyBase.New()
        Me.TableName = "T4A"
        Me.KeyCount = 2
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "T4A_ID"
        Me.IdentityField = "T4A_ID"
        Me.FormTitle = "T4A slip"
        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            Call DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True

            ' reDistributeOtherBoxes later looks up the summary object under this same "T4ASUM"
            ' key.
            AssociatedForms.Add("T4ASUM")

            Call DataAccessInterface.CreateTaxslipConnectionP("")

            DTCrudx = DataAccessInterface.DTMainP
            InitFields()
            ' Only form-mode objects get these handlers, so adds on a direct object skip the
            ' default initialisation in BeforeAdd and the Add event in AfterAdd.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Sub Setup()
        Me.CompanyNumber = CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' deDriver is late-bound. Only the "T4ASUM" name creates anything, a T4ASummary built with
    ''' (True, False); any other name is ignored.
    ''' </summary>
    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        'Only called if AssociatedForms compatibility does not cover the call.
        If str = "T4ASUM" Then
            deDriver.Add(New T4ASummary(True, False))
        End If
    End Sub
    Sub Setup3()
        'Only called if AssociatedForms compatibility does not cover the call.
    End Sub

#End Region

#Region "CUSTOM CODE"

    ''' <summary>
    ''' Loads the T4A rows for the given slip's company and searches for the first one with the same
    ''' SIN. The return value is the FindFirst result, which is -1 when no row matches. Both
    ''' branches of the If leave the record as found.
    ''' </summary>
    Public Function SyncFromRL1(ByVal T4Slip As T4Slip) As Double
        Me.CompanyNumber = T4Slip.CompanyNumber
        RefreshMasterDataSet(False)
        MoveFirst(False)
        ' The SIN and company number are placed into the filter text as they stand, with no quote
        ' doubling, unlike GetPickListSql.
        Dim x As Double = FindFirst("SIN = '" + T4Slip._SIN + "' and companynumber = '" + CompanyNumber + "'")
        If x = -1 Then
            'do add

        Else
            'do update
        End If
        Return x
    End Function


    ''' <summary>
    ''' An empty CorpName1 means an individual, printed as "Last, First Initial". For example,
    ''' LastName "SMITH ", FirstName "JOHN" and Initial "A" give "SMITH, JOHN A". Otherwise the two
    ''' corporate name lines are used, and CorpName2 alone never switches to the corporate form.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        If _CorpName1.Length = 0 Then
            _Name1ToPrint = Trim(_LastName) + ", " + Trim(_FirstName) + " " + _Initial
            _Name2ToPrint = ""
        Else
            _Name1ToPrint = _CorpName1
            _Name2ToPrint = _CorpName2
        End If

    End Sub

    ''' <summary>
    ''' A slip is inactive only when the sum of all its amount boxes is exactly zero; the test is on
    ''' the total, not on each box. SetIsActiveForAllSlips holds the same list as SQL, so a box
    ''' added here must be added there too.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        If _
         _Super + _LumpSum + _Self + _Tax + _
         _Annuities + _Retiring + _Other + _
         _Patronage + _Past + _Pension + _Charitable + _RetiringNon + _
         _RESPAccum + _RESPEd + _UnregPen + _SIPension + _
         _LumpSumAcc + _LumpSumSI + _LumpSumRPP + _LumpSumDPSP + _LumpSumNonRes + _
         _LumpSumUnreg + _LumpSumNoTrans + _DPSPAnnuity + _IAACAnnuity + _RetiringNon + _
         _RetiringSI + _OtherSI + _OtherDPSP + _BoardSite + _MedTravel + _LoanBenefit + _
         _MedBenefit + _Research + _Scholarship + _WageLoss + _DeathBenefit + _RPPPre1990 + _
         _RetiringNonSI + _Disability + _RESPAccum + _RESPEd + _GroupTermLife + _VeteransBenefit + _
         _TaxDefPatDividends + _TFSATaxAmount + _Fees + _RESPPaymentsOther + _
         _RecipientPaidHealthPlans + _LabourAdjustmentBenefits + _SUBPQualified + _CashAward + _
         _Bankruptcy + _ApprenticeshipIncentive + _RegisteredDisability + _WageEarnerProtection + _VariablePension = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Sets the IsActive column for every T4A slip of the company at once, by passing a SQL
    ''' expression that mirrors IsActiveSlip to SetIsActiveForAllSlips_Code. Callers that go on to
    ''' use the P connection pass leaveConnectionOpen = True; otherwise it is closed here.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")

        ' Each term begins with "+ ", so the last three entries, which lack a trailing space,
        ' still join into valid arithmetic such as "RegisteredDisability+ WageEarnerProtection".
        Dim wC As String = _
         "Super " + _
         "+ LumpSum " + _
         "+ Self " + _
         "+ Tax " + _
         "+ Annuities " + _
         "+ Retiring " + _
         "+ Other " + _
         "+ Patronage " + _
         "+ Past " + _
         "+ Pension " + _
         "+ Charitable " + _
         "+ RetiringNon " + _
         "+ RESPAccum " + _
         "+ RESPEd " + _
         "+ UnregPen " + _
         "+ SIPension " + _
         "+ LumpSumAcc " + _
         "+ LumpSumSI " + _
         "+ LumpSumRPP " + _
         "+ LumpSumDPSP " + _
         "+ LumpSumNonRes " + _
         "+ LumpSumUnreg " + _
         "+ LumpSumNoTrans " + _
         "+ DPSPAnnuity " + _
         "+ IAACAnnuity " + _
         "+ RetiringNon " + _
         "+ RetiringSI " + _
         "+ OtherSI " + _
         "+ OtherDPSP " + _
         "+ BoardSite " + _
         "+ MedTravel " + _
         "+ LoanBenefit " + _
         "+ MedBenefit " + _
         "+ Research " + _
         "+ Scholarship " + _
         "+ WageLoss " + _
         "+ DeathBenefit " + _
         "+ RPPPre1990 " + _
         "+ RetiringNonSI " + _
         "+ Disability " + _
         "+ RESPAccum " + _
         "+ RESPEd " + _
         "+ GroupTermLife " + _
         "+ VeteransBenefit " + _
         "+ TaxDefPatDividends " + _
         "+ TFSATaxAmount " + _
         "+ Fees " + _
         "+ RESPPaymentsOther " + _
         "+ RecipientPaidHealthPlans " + _
         "+ LabourAdjustmentBenefits " + _
         "+ SUBPQualified " + _
         "+ CashAward " + _
         "+ Bankruptcy " + _
         "+ ApprenticeshipIncentive " + _
         "+ RegisteredDisability" + _
         "+ WageEarnerProtection" + _
         "+ VariablePension" + _
         "<> 0"
        SetIsActiveForAllSlips_Code("T4A", companyNumber, wC, initMode, "IsActive", "")
        If leaveConnectionOpen Then
        Else
            DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub



    ''' <summary>
    ''' When the status is not in the SLIPSTATUS list, FixIfInvalid = False returns False before the
    ''' status text is touched. With FixIfInvalid = True, FixInvalid supplies a replacement using
    ''' "O" as the fallback. Past that check the function always returns True after deriving the
    ''' printed status text.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(Me._SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then
                Me._SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If
        ' Only "C" and "A" print a word; "O" and any other valid code leave the status text blank.
        Select Case Me._SlipStatus
            Case "C"
                Me._SlipStatusText = "CANCELLED"
            Case "A"
                Me._SlipStatusText = "AMENDED"
            Case Else
                Me._SlipStatusText = ""
        End Select


        Return True
    End Function
    ''' <summary>
    ''' Maps a field name to one character position in the user's T4A tab-stop string: "Y" there
    ''' gives "T", anything else gives "F", and an unmapped field gives "X". FirstName, LastName and
    ''' Initial share position 0, and CorpName1 and CorpName2 share position 29. For example, with
    ''' character 11 set to "N", "_TAX" returns "F".
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        If objUser Is Nothing Then
            RefreshUserClass()
        End If
        Dim s As String
        Dim isTabStop As Boolean
        s = objUser._T4ATabStops
        ' A stored string shorter than 52 characters is discarded and replaced by MaxTabStops "Y"
        ' characters, which makes every mapped field a tab stop.
        If s.Length < 52 Then
            s = New String("Y"c, MaxTabStops)
        End If
            Select Case propertyNameToUpper
                Case "_FIRSTNAME"
                    isTabStop = IIf(s.Substring(0, 1) = "Y", True, False)
                Case "_LASTNAME"
                    isTabStop = IIf(s.Substring(0, 1) = "Y", True, False)
                Case "_INITIAL"
                    isTabStop = IIf(s.Substring(0, 1) = "Y", True, False)
                Case "_ADDRESS1"
                    isTabStop = IIf(s.Substring(1, 1) = "Y", True, False)
                Case "_ADDRESS2"
                    isTabStop = IIf(s.Substring(2, 1) = "Y", True, False)
                Case "_CITY"
                    isTabStop = IIf(s.Substring(3, 1) = "Y", True, False)
                Case "_PROV"
                    isTabStop = IIf(s.Substring(4, 1) = "Y", True, False)
                Case "_POSTAL"
                    isTabStop = IIf(s.Substring(5, 1) = "Y", True, False)
                Case "_COUNTRY"
                    isTabStop = IIf(s.Substring(6, 1) = "Y", True, False)
                Case "_YEAR"
                    isTabStop = IIf(s.Substring(7, 1) = "Y", True, False)
                Case "_SUPER"
                    isTabStop = IIf(s.Substring(8, 1) = "Y", True, False)
                Case "_LUMPSUM"
                    isTabStop = IIf(s.Substring(9, 1) = "Y", True, False)
                Case "_SELF"
                    isTabStop = IIf(s.Substring(10, 1) = "Y", True, False)
                Case "_TAX"
                    isTabStop = IIf(s.Substring(11, 1) = "Y", True, False)
                Case "_ANNUITIES"
                    isTabStop = IIf(s.Substring(12, 1) = "Y", True, False)
                Case "_RETIRING"
                    isTabStop = IIf(s.Substring(13, 1) = "Y", True, False)
                Case "_RETIRINGNON"
                    isTabStop = IIf(s.Substring(14, 1) = "Y", True, False)
                Case "_OTHER"
                    isTabStop = IIf(s.Substring(15, 1) = "Y", True, False)
                Case "_PATRONAGE"
                    isTabStop = IIf(s.Substring(16, 1) = "Y", True, False)
                Case "_PAST"
                    isTabStop = IIf(s.Substring(17, 1) = "Y", True, False)
                Case "_PENSION"
                    isTabStop = IIf(s.Substring(18, 1) = "Y", True, False)
                Case "_RESPACCUM"
                    isTabStop = IIf(s.Substring(19, 1) = "Y", True, False)
                Case "_RESPED"
                    isTabStop = IIf(s.Substring(20, 1) = "Y", True, False)
                Case "_CHARITABLE"
                    isTabStop = IIf(s.Substring(21, 1) = "Y", True, False)
                Case "_SIN"
                    isTabStop = IIf(s.Substring(22, 1) = "Y", True, False)
                Case "_RECBN"
                    isTabStop = IIf(s.Substring(24, 1) = "Y", True, False)
                Case "_RECIPIENTNO"
                    isTabStop = IIf(s.Substring(25, 1) = "Y", True, False)
                Case "_CORPNAME1"
                    isTabStop = IIf(s.Substring(29, 1) = "Y", True, False)
                Case "_CORPNAME2"
                    isTabStop = IIf(s.Substring(29, 1) = "Y", True, False)
                Case "_PENSIONNO"
                    isTabStop = IIf(s.Substring(30, 1) = "Y", True, False)
                Case "_TEXTATTOP"
                    isTabStop = IIf(s.Substring(31, 1) = "Y", True, False)
                Case "_FEES"
                    isTabStop = IIf(s.Substring(32, 1) = "Y", True, False)
                Case "_SLIPSTATUS"
                    isTabStop = IIf(s.Substring(23, 1) = "Y", True, False)
                Case Else
                    Return "X"
            End Select
        If isTabStop Then
            Return "T"
        Else
            Return "F"
        End If
    End Function


    ''' <summary>
    ''' Picklist text for the current record, taken from Name1ToPrint; this is why
    ''' PopulatePrintFieldsOnSlip must run before the picklist check in
    ''' DoCalculationsOnThisDataEntryForm.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Return _Name1ToPrint
    End Function
    ''' <summary>
    ''' Same picklist text taken from a loaded row instead of the current fields.
    ''' </summary>
    Public Function GetPickListItemName(dr As DataRow) As String
        Return dr("Name1ToPrint")
    End Function

    ''' <summary>
    ''' An empty SortOrder falls back to the identity field, so the list is in entry order. Quotes
    ''' in the company number are doubled, but SortOrder goes in as it stands and must be a column
    ''' name such as those offered by LoadSlipSortOptions.
    ''' </summary>
    Public Function GetPickListSql() As String

        If SortOrder = "" Then
            SortOrder = Me.IdentityField
        End If
        Return "Select Name1ToPrint,T4A_ID,CORPNAME1 from " + Me.TableName + " where companynumber = " + "'" + Replace(CompanyNumber, "'", "''") + "' order by  " + SortOrder
    End Function
    ''' <summary>
    ''' Offers entry sequence (sorted on T4A_ID) and name (sorted on Name1ToPrint); the second value
    ''' of each item is the column text used as SortOrder.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "T4A_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

    ''' <summary>
    ''' Every field name gets the same mapping ("XX", "_INTERNAL_", ""), whatever is passed.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        Dim s = fieldName.ToString.ToUpper
        Dim r As New Globals2.CalculationMappings("XX", "_INTERNAL_", "")

        Return r
    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Defaults for a new slip: status "O" and email allowed. While the snapshot is enabled, year,
    ''' province and country are copied from the last slip that went through a calculation pass.
    ''' Opening and a company change disable it, so those values do not carry into a fresh form or
    ''' another company.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        _SlipStatus = "O"
        _OkToEmailSlip = True
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._country
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set first because DoCalculationsOnThisDataEntryForm and UpdateDependentData
    ''' exit early while it is True, so no recalculation runs during disposal.
    ''' </summary>
    Public Sub Dispose()
        Me.Suspended = True
        Me.DisposeMe()
    End Sub

    ''' <summary>
    ''' Setting the flag first makes the next box redistribution reload the settings from the
    ''' summary instead of trusting controls that still hold the reverted edits.
    ''' </summary>
    Public Sub Revert()
        LoadingOtherBoxes = True
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
        LoadingOtherBoxes = True
    End Sub


    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    ''' <summary>
    ''' After the company changes, the box settings must be reloaded for the new company, and the
    ''' year, province and country defaults must not carry over. LoadPicklistEvent asks the host to
    ''' rebuild the list.
    ''' </summary>
    Sub CompanyNumberChanged2()
        Me.LoadingOtherBoxes = True
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Normalises one slip: fixes an invalid status, upper-cases the last name, then applies the
    ''' year default and rebuilds the print names.
    ''' </summary>
    Public Sub initoneslip(x As T4ASlip, source As String)
        x.fixoneslip(x)

        x._LastName = x._LastName.ToUpper

        x.scanoneslip(x)

    End Sub


    ''' <summary>
    ''' The year default goes to x, while the print names are rebuilt on the current instance. The
    ''' two are the same object when DoCalculationsOnThisDataEntryForm passes Me.
    ''' </summary>
    Public Sub scanoneslip(x As T4ASlip)
        If x._Year = 0 Then
            x._Year = "2012"
        End If
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub fixoneslip(x As T4ASlip)
        x.isValid(True)
    End Sub
    ''' <summary>
    ''' Runs when focus leaves a control, on page changes, on paste and on deactivation. The order
    ''' matters: print names come before the picklist comparison, validation comes before the
    ''' display refresh, and UpdateRow comes last so the row gets every derived value set above.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Activated notes that GotFocus sets this flag when business keys such as F7 are handled;
        ' the pass is skipped while it is set.
        If IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim _T As New OurTimer
        _T.StartTimer()
        _T.RestartTimer()

        ' Suspended objects, and those whose company control is suspended, do no work, which keeps
        ' disposal and company switches from writing rows.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        End If


        If blankform() Then
        End If

        ' In auto-add mode a slip with any name, address or SIN text is no longer a candidate for
        ' cancelling the add, so the pending status note is cleared.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd = True Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If


        PopulatePrintFieldsOnSlip()

        ' The "!@!" marker means no name has been recorded yet; the first pass only records the
        ' current name, so no update event is raised for it.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()


        If PickListOn Then
            If Not PreviousPickListItem = GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", T4A_ID, GetPickListItemName())

                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        reDistributeOtherBoxes()

        ' Fixes an invalid status and sets the printed status text before the display refresh
        ' below shows it.
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            ' The company name is written to the heading control on each of pages 1, 2 and 3.
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If
        If ToBeDisplayed Then
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 3)
        End If
        If ToBeDisplayed Then

            ' The invalid-SIN warning shows only when a SIN has been typed and fails IsValidSIN;
            ' an empty SIN hides it.
            If _SIN.Length <> 0 And Not IsValidSIN(_SIN) Then

                GControlByElmName("INVALIDSIN", False, -1).visible = True
            Else
                GControlByElmName("INVALIDSIN", False, -1).visible = False
            End If

        End If


        _IsActive = IsActiveSlip()

        If ToBeDisplayed Then
            If Not GControlByElmName("T4APAGE2NAME", True, -1) Is Nothing Then
                ' Builds the page-2 heading, leaving out the comma and first name when the first
                ' name is blank. For example, LastName "SMITH", FirstName "JOHN", Initial "A" and
                ' an empty SIN give "Name on slip: SMITH, JOHN A".
                GControlByElmName("T4APAGE2NAME", False, -1).text = "Name on slip: " + _LastName + IIf(_FirstName.Length = 0, "", ", " + _FirstName) + " " + _Initial + IIf(_SIN.Length = 0, "", "  - SIN: " + _SIN)
            End If
        End If
        scanoneslip(Me)
        ' Stores this slip's year, province and country so InitFieldsDef can use them as defaults
        ' for the next added slip.
        SS.Enabled = True
        SS._Year = _Year
        SS._Prov = _Prov
        SS._country = _Country
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.DoCalcs)
        NeedToResetTabStops = False
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + _T.ElapsedTimeAsString + ")")

    End Sub


    ''' <summary>
    ''' After the suspension check it only writes debug lines; no dependent data is changed.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim _T As New OurTimer
        _T.StartTimer()
        _T.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " + TableName + " ( " + _T.ElapsedTimeAsString + ")")
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + _T.ElapsedTimeAsString + ")")

    End Sub

    ''' <summary>
    ''' The IgnoreLoseFocus flag is used once: it is cleared and the activation does nothing else. A
    ''' normal activation reloads data already loaded in the class and asks for the tab stops to be
    ''' reset.
    ''' </summary>
    Public Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            'when called from handling business keys like F7
            'GotFocus would have set this flag
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
        NeedToResetTabStops = True
    End Sub

    ''' <summary>
    ''' The calculation pass runs before the commit so edits still held in the form reach the row
    ''' that is committed.
    ''' </summary>
    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' FormIsClosing is set first so that AfterDelete shows no "no more slips" message and raises
    ''' no close request while the form is closing.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()


    End Sub
    Public Sub BeforeNavigate()
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub


    ''' <summary>
    ''' Turns off the defaults snapshot and forces the box settings to load from the summary on the
    ''' first calculation pass.
    ''' </summary>
    Public Sub Opening()
        SS.Enabled = False

        NeedToResetTabStops = True
        LoadingOtherBoxes = True

    End Sub

    Public Sub AfterAdd()


        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.Add)

    End Sub
    ''' <summary>
    ''' InitFieldsDef runs after InitFields so its defaults overwrite the generic initial values.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.Delete)
    End Sub
    ''' <summary>
    ''' When the last slip of the company is deleted outside closing and company changes, the user
    ''' is told and the host is asked to close the form.
    ''' </summary>
    Public Sub AfterDelete()
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
        'Do nothing here - let the action of flipping the data in the form set the TextBox fields
    End Sub

    ''' <summary>
    ''' Only the name, address, SIN and corporate name text count; province, country, year and
    ''' amounts do not. Text that is only spaces counts as blank.
    ''' </summary>
    Private Function blankform() As Boolean
        If ((_FirstName) + _
            (_LastName) + _
            (_Initial) + _
            (_Address1) + _
            (_Address2) + _
            (_SIN) + _
            (_City) + _
            (_Postal) + _
            (_CorpName1) + _
            (_CorpName2)).Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A T4A holds one person, so the second first name, last name and initial in the snapshot are
    ''' stored empty.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()

        AddressSnapshot.Firstname1 = _FirstName
        AddressSnapshot.FirstName2 = ""
        AddressSnapshot.LastName1 = _LastName
        AddressSnapshot.LastName2 = ""
        AddressSnapshot.Initial1 = _Initial
        AddressSnapshot.Initial2 = ""
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country

    End Sub

    ''' <summary>
    ''' The calculation pass after pasting rebuilds the print names, the picklist entry and the row
    ''' with the new address.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        _FirstName = AddressSnapshot.Firstname1
        _LastName = AddressSnapshot.LastName1
        _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country

        DoCalculationsOnThisDataEntryForm("")

    End Sub


    ''' <summary>
    ''' Lays out the "other" amount boxes on page 1 from settings shared with the T4A summary. It
    ''' does nothing unless the form is shown and the associated summary belongs to the same
    ''' company. Settings changed on this form are written to the T4ASUM table, so they apply to
    ''' every slip of the company.
    ''' </summary>
    Public Sub reDistributeOtherBoxes()

        If ToBeDisplayed Then
            Dim ts As T4ASummary = GetAssociatedDeClass("T4ASUM")
            Dim _IncludedBoxes As String, _SuppressBoxes As Boolean
            If ts Is Nothing Then
            Else

                If ts.CompanyNumber = CompanyNumber Then
                    'never do reDistributeOtherBoxes until form setup complete, to avoid a crash after VBForm is closed from a company number change,
                    'just after a fast close.  Seems to be because setup is not complete and the data entry object becomes un-linked.
                    'now fixed by adding code to suspend form on .close
                    ts._IncludedBoxes = ts._IncludedBoxes.Replace("'", "").Trim
                    If LoadingOtherBoxes Then
                        _SuppressBoxes = ts._SuppressBoxes
                        _IncludedBoxes = ts._IncludedBoxes
                        UControlByElmName("_INT_SuppressBoxes", "Checked", _SuppressBoxes, 1)
                        UControlByElmName("_INT_IncludedBoxes", "Text", _IncludedBoxes, 1)
                        LoadingOtherBoxes = False
                    Else
                        _SuppressBoxes = GControlByElmName("_INT_SuppressBoxes", True, 1).checked
                        _IncludedBoxes = GControlByElmName("_INT_IncludedBoxes", True, 1).text
                    End If
                    ' Writes the settings to the database only when they differ from the summary,
                    ' then updates the summary object so the next pass sees no change.
                    If Not ts._SuppressBoxes = _SuppressBoxes Or Not ts._IncludedBoxes = _IncludedBoxes Then
                        'we have changed something which affects others
                        DTCrudx.ExecuteSQL("Update t4ASUM set includedboxes = '" + Replace(_IncludedBoxes, "'", "''") + "', SuppressBoxes = " + IIf(_SuppressBoxes, "true", "false") + " where companynumber = '" + Replace(CompanyNumber, "'", "''") + "'", False)
                        ts._SuppressBoxes = _SuppressBoxes
                        ts._IncludedBoxes = _IncludedBoxes
                        DTCrudx.CloseConnection()
                    End If


                    ' The box numbers in the order they are stacked; each number must match a
                    ' control named "BOX" plus that number.
                    Dim BoxOrderString = "26,27,28,30,32,34,40,42,46" + _
                     ",102,104,105,106,107,108,109,110,111,115,116,117,118,119,122,123,124,125,126,127,129,130,131,132,133,134,135,142,143,144,146,148,150,152,154,156,158,180" + _
                     ",190" 'Scholarships

                    ' A trailing or spaced entry such as " 105" will not match the box number
                    ' "105", because the list is split on commas only after quotes and outer
                    ' spaces are removed.
                    Dim _SummaryIncludedBoxes() As String = _IncludedBoxes.Split(",")
                    Dim BoxOrder As String() = BoxOrderString.Split(",")
                    Dim i As Integer = 0
                    Dim f As Double

                    VBForm.SuspendLayout()
                    For Each i2 As String In BoxOrder
                        f = 0.0
                        Dim _DataField As String = GControlByElmName("BOX" + i2, False, -1).datafield
                        f = GetValueByProperty(_DataField)
                        ' A box is shown when it is listed in the included boxes, when suppression
                        ' is off, or when it holds a nonzero amount. For example, with suppression
                        ' on and box 105 not listed, it is hidden only while its amount is 0.
                        If Array.IndexOf(_SummaryIncludedBoxes, i2) >= 0 Or Not _SuppressBoxes Or Not f = 0.0 Then
                            HideElementbyElmName("BOX" + i2, True, 1, "Visible")
                            ' Shown boxes are stacked 25 units apart from 253 in the order above.
                            ' The third shown box lands at 3 + 250 + 2 * 25 = 303, and hidden
                            ' boxes do not advance i, so no gaps are left.
                            HideElementbyElmName("BOX" + i2, True, 1, "TOP" + CStr(3 + 250 + i * 25))
                            'now the label is hidden, move on the position indicator
                            i += 1
                        Else
                            HideElementbyElmName("BOX" + i2, False, 1, "Visible")
                        End If
                    Next
                    VBForm.ResumeLayout()
                End If
            End If
        End If
    End Sub


    Public Sub CodeBlock1(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the RL-1 linked to this recipient through the T4 slip with the same SIN and company.
    ''' When no such T4 exists, it creates a Quebec T4 from this slip's name and address, plus an R1
    ''' slip filled from it, and then opens that R1.
    ''' </summary>
    Public Sub CodeBlock5(sender As Object, e As EventArgs)
        '' This code gets to the associated T4 by seeing if there is a T4 for the same SIN.  If there is none it creates one

        If _SIN.Length = 0 Then
            RemoteClass.ShowMessageBox(EF(2099, "The S.I.N. must be entered before switching to the employee's RL-1.", "Entrer le NAS avant de remplir le Relevé 1 de l'employé."), EF(2100, "Missing S.I.N.", "NAS manquant"))
            Exit Sub
        End If

        Dim T4Slip As New T4Slip(True)
        Dim Result As Double
        ''	Look for one with the same sin
        T4Slip.USEDTMAINP()
        T4Slip.CompanyNumber = CompanyNumber
        T4Slip.RefreshMasterDataSet(False)
        T4Slip.RefreshCompanyObject(CompanyNumber, True)
        T4Slip.MoveFirst(False)
        Result = T4Slip.FindFirst("SIN = '" + _SIN + "' and companynumber = '" + CompanyNumber + "'")

        If Result = -1 Then
            '		Add a new OTH one
            Dim R1SlipGuid As String
            Dim SlipGuid As String
            ' Each slip gets its own GUID, and each stores the other's: the T4's R1SlipGuid is the
            ' R1's SlipGuid, and the R1's T4SlipGuid is the T4's SlipGuid.
            SlipGuid = System.Guid.NewGuid.ToString
            R1SlipGuid = System.Guid.NewGuid.ToString

            T4Slip = New T4Slip(True)
            T4Slip.CompanyNumber = CompanyNumber
            T4Slip.InitFieldsDef()
            T4Slip._FirstName = _FirstName
            T4Slip._LastName = _LastName
            T4Slip._Initial = _Initial
            T4Slip._Address1 = _Address1
            T4Slip._Address2 = _Address2
            T4Slip._City = _City
            T4Slip._Country = _Country
            T4Slip._Postal = _Postal
            T4Slip._SIN = _SIN
            ' The employment province is set to "QC" so the new T4 passes the same check the
            ' found-slip branch applies.
            T4Slip._ProvEmp = "QC"
            T4Slip._TaxYear = _Year

            T4Slip._SlipGuid = SlipGuid
            T4Slip._R1SlipGuid = R1SlipGuid

            Call DataAccessInterface.CreateTaxslipConnection()
            T4Slip.NewSlipDirect(DataAccessInterface.DTMain)
            DataAccessInterface.CloseAllConnections(False)

            Result = T4Slip.T4_ID
            ' Any open T4 form reloads its data so the inserted slip shows there.
            RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("T4")

            ' Now make a corresponding R1 slip
            Dim R1Slip As New R1Slip(True)
            R1Slip.InitFields()
            R1Slip.InitFieldsDef()
            R1Slip.CompanyNumber = T4Slip.CompanyNumber
            ' CurrentlyAdding is True only while MoveData copies the T4 values into the R1 slip.
            R1Slip.CurrentlyAdding = True
            T4Slip.MoveData("T4_2_R1", T4Slip, R1Slip, False)
            R1Slip.CurrentlyAdding = False

            R1Slip._SlipGuid = R1SlipGuid
            R1Slip._T4SlipGuid = SlipGuid

            R1Slip.NewSlipDirect(DataAccessInterface.DTMain)
            DataAccessInterface.CloseAllConnections(False)
            Result = R1Slip.R1_ID
            RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("R1")
        Else
            '           Found one for same sin and company number
            If T4Slip._ProvEmp = "QC" Then
                '               ok, start getting some data
                'We need to ensure we have the right T4 slip open. This can be refactored
                Dim R1Slip As R1Slip = T4Slip.GetLinkedSlip(True)
                Result = R1Slip.R1_ID
            Else
                RemoteClass.ShowMessageBox(String.Format(EF(2101, "The province of employment on the associated T4 slip is '{0}'.  Please change it to 'QC' to access the RL-1.", "La province d'emploi de le feuillet T4 est « {0} ».  Veuillez le mettre à jour à « QC » à accéder le Relevé 1."), T4Slip._ProvEmp), "")
                Exit Sub
            End If
        End If
        ' Result holds the R1_ID of the created or linked R1 slip, used as the record to open.
        RemoteClass.OpenFormRequest("R1", _
               1, Result)
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)

        ' Opens the T4A summary form, passing -1 as the record argument.
        RemoteClass.OpenFormRequest("T4ASUM", 1, -1)
    End Sub

#Region "Refresh Form Data to Database"

    ''' <summary>
    ''' Defaults carried from the last calculated slip to the next new one; they are used only while
    ''' Enabled is True.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot 'Used to define values for the xyzSnapshot variables.
        Dim Enabled As Boolean
        Dim _Year As String
        Dim _Prov As String
        Dim _country As String


    End Structure

#End Region

#End Region
End Class
