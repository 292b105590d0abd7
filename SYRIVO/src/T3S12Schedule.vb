' Holds one company's T3S12 record and keeps its derived lines current. Inputs come from the user
' or are copied from other schedule classes by UpdateDependentData. InternalCalcuations recomputes
' the derived lines from those inputs, and DoCalculationsOnThisDataEntryForm chains validation,
' recalculation, display refresh, the DataChangedEvent and the row save. The constructor builds
' either a hidden direct instance with its own connection or a displayed instance wired to
' associated forms and add events. Lifecycle and UI handlers trigger recalculation or commit the
' persistent connection, while the Suspended flags gate both recalculation paths.
#Region " Imports "


Imports DT.DataAccess
Imports System.Windows
Imports system.Windows.Forms
Imports Common
Imports System.Data.SqlClient


#End Region

Public Class T3S12Schedule
    Inherits T3S12_Schedule_Fields 'mod 4
#Region " Declare Constants "


#End Region


#Region " Class Variables "
#End Region

#Region " Class New "
    ''' <summary>
    ''' Table, key and identity names are assigned before InitFields runs. isDirectPersistent is
    ''' read only when isDirect is True, so New(False, True) behaves like New().
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T3S12"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S12_ID"


        FormTitle = "T3S12 Schedule"
        AutoAddAtEof = False
        InitFields()

        AssociatedForms.Clear()
        ' A direct instance is never shown and registers no associated forms or add handlers; it
        ' works only against the connection chosen below.
        If isDirect Then ' 5-4-11
            ToBeDisplayed = False
            ' The persistent case uses DTMainP, the same accessor the displayed branch uses;
            ' otherwise it creates the connection with a Closed state argument and uses DTMain.
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCRUDx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
                DTCRUDx = DT.DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCRUDx = DT.DataAccessInterface.DTMainP
            ' These add handlers are attached only for displayed instances, so only they run
            ' BeforeAdd's field and default setup on an add request.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If


        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
#End Region

#Region " Class Properties (from DTS)"
    Private Loading As Boolean

    ''' <summary>
    ''' Shadows hides the base event of the same name, so RaiseEvent here reaches only handlers
    ''' attached through a T3S12Schedule-typed reference.
    ''' </summary>
    Public Shadows Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object) 'Occurs when form calls FindCloseForm
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Snapshot carries only an Enabled flag; every shown use switches it off, on company change,
    ''' on opening and after each recalculation.
    ''' </summary>
    Private SS As Snapshot 'Class Name here needs to be same as one above 
#End Region

#Region " Routines and functions for this class only"


    ''' <summary>
    ''' Sets the default company to the current one, the same default InitFieldsDef applies when a
    ''' record is added.
    ''' </summary>
    Public Sub Setup()
        'This should be where defaults are established
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str) 'This is the setup routine called from SetupAssociatedForms
    End Sub
    Public Sub Setup3()

    End Sub
    '****************************************************************************************************
    'Calculation Routines
    '****************************************************************************************************
    Public Sub InternalCalcuations()
        ' Many assignments read values computed by earlier lines (for example _Line43 feeds
        ' _Line45, _Line51, _Line57 and _Line70), so the order must be kept, or a line would read
        ' the previous pass's value. Example: _Line1 = 1000 and _Line2 = 200 give _Line2A = 800
        ' and _Line3 = RoundCur(480).
        _Line2A = _Line1 - _Line2  'standard
        _Line3 = RoundCur(_Line2A * 3 / 5)  'standard
        ' Clamps _Line6 in place before it is subtracted, so an entry of -50 is stored as 0 and
        ' _Line7 then equals _Line5.
        _Line6 = Math.Max(_Line6, 0)  'standard
        _Line7 = _Line5 - _Line6  'standard
        _Line10 = _Line8 - _Line9  'standard
        _Line14 = _Line12 + _Line13  'standard
        _Line15 = _Line11 - _Line14  'standard
        ' _Line18 adds the derived _Line3, _Line7, _Line10 and _Line15 to the inputs _Line4,
        ' _Line16 and _Line17.
        _Line18 = _Line3 + _Line4 + _Line7 + _Line10 + _Line15 + _Line16 + _Line17  'standard
        _Line20 = RoundCur(_Line20A * 3 / 5)  'standard
        _Line21 = _Line19 + _Line20  'standard
        _Line22 = _Line8 + _Line20  'standard
        _Line25 = _Line22 + _Line23 + _Line24  'standard
        _Line26 = RoundCur(_Line26A * 3 / 5)  'standard
        _Line27 = _Line25 - _Line26  'standard
        _Line29 = _Line27 - _Line28  'standard
        _Line32 = _Line30 + _Line31  'standard
        _Line33x = _Line32  'standard
        _Line33 = RoundCur(_Line33x * 0.15)  'standard
        _Line35 = RoundCur(_Line35x * 0.6667)  'standard
        _Line37 = _Line35 + _Line36  'standard
        ' _Line38 is the smaller of 15% of _Line32 and _Line37: with _Line32 = 10000 and _Line37 =
        ' 900, _Line33 = RoundCur(1500) and _Line38 = 900.
        _Line38 = Math.Min(_Line33, _Line37)  'standard
        ' _Line40 takes the larger of _Line38 and _Line39; on a tie _Line39 is used, which holds
        ' the same value.
        If (_Line38 > _Line39) Then  'standard
            _Line40 = _Line38  'standard
        Else  'standard
            _Line40 = _Line39  'standard
        End If  'standard
        _Line41x = _Line29  'standard
        ' _Line41x records the base while _Line41 is computed from _Line29 directly; both use the
        ' same base.
        _Line41 = RoundCur(_Line29 * 0.15)  'standard
        _Line43 = _Line41 - _Line42  'standard
        _Line44 = _Line40  'standard
        _Line45 = _Line43 - _Line44  'standard
        _Line48 = _Line46 + _Line47  'standard
        ' _Line49 is the shortfall of _Line48 below _Line45, floored at zero: _Line45 = 500 and
        ' _Line48 = 300 give 200; _Line48 = 600 gives 0.
        If (_Line48 < _Line45) Then  'standard
            _Line49 = _Line45 - _Line48  'standard
        Else  'standard
            _Line49 = 0  'standard
        End If  'standard
        _Line51 = _Line43  'standard
        If (_Line50 > _Line51) Then  'standard
            _Line52 = _Line50  'standard
        Else  'standard
            _Line52 = _Line51  'standard
        End If  'standard
        _Line53 = _Line45  'standard
        _Line54 = RoundCur(_Line54x * 0.48)  'standard
        _Line55 = _Line53 + _Line54  'standard
        _Line56x = _Line52  'standard
        _Line56 = RoundCur(_Line56x * 0.165)  'standard
        _Line57 = _Line43  'standard
        _Line59 = _Line40  'standard
        _Line60 = _Line39  'standard
        _Line61 = _Line59 - _Line60  'standard
        _Line62 = _Line35x  'standard
        _Line63 = _Line36  'standard
        _Line64 = _Line62 + _Line63  'standard
        _Line65 = 0  'standard
        ' Guards against division by zero: when _Line62 + _Line63 is 0, _Line65 stays 0. Otherwise
        ' it prorates _Line61 by _Line37 / _Line64, e.g. 100 * 300 / 600 gives RoundCur(50).
        If (_Line64 <> 0) Then  'standard
            _Line65 = RoundCur(_Line61 * _Line37 / _Line64)  'standard
        End If  'standard
        _Line66 = _Line58 + _Line65  'standard
        ' _Line67 is _Line57 less _Line66, never negative; it feeds _Line74 and several of the P6
        ' bases below.
        If (_Line66 < _Line57) Then  'standard
            _Line67 = _Line57 - _Line66  'standard
        Else  'standard
            _Line67 = 0  'standard
        End If  'standard
        _Line70 = _Line43  'standard
        ' _Line71 is the excess of _Line69 over _Line43, floored at zero; the next step then takes
        ' the smaller of _Line68 and _Line71.
        If (_Line70 < _Line69) Then  'standard
            _Line71 = _Line69 - _Line70  'standard
        Else  'standard
            _Line71 = 0  'standard
        End If  'standard
        If (_Line68 < _Line71) Then  'standard
            _Line72 = _Line68  'standard
        Else  'standard
            _Line72 = _Line71  'standard
        End If  'standard
        ' Because _Line72 never exceeds _Line68, _Line73 is never negative: _Line68 = 400 and
        ' _Line71 = 250 give _Line72 = 250 and _Line73 = 150.
        _Line73 = _Line68 - _Line72  'standard
        _Line74 = _Line67  'standard
        _Line75 = _Line73 + _Line74  'standard
        _Line77 = _Line75 - _Line76  'standard
        ' The P4 block uses none of the main chain's results; its inputs _P4LineA, _P4LineD and
        ' _P4LineE can be filled from other schedules in UpdateDependentData. _P4LineG is not
        ' floored and can go negative.
        _LineCx = _P4LineA + _P4LineB  'standard
        _P4LineC = RoundCur(_LineCx * 3 / 5)  'standard
        _P4LineF = _P4LineD + _P4LineE  'standard
        _LineFx = _P4LineF  'standard
        _P4LineG = _P4LineC - _P4LineF  'standard
        _NLLine1 = _Line67  'standard
        ' Each P6 line applies its own fixed rate to a base copied from the main chain: several
        ' use _Line67, several use _Line57 + _Line58, and _P6LineE uses _Line49. The intermediate
        ' fields hold each base before the rate is applied.
        _P6LineA = RoundCur(_NLLine1 * 0.513)  'standard
        _NSLine1 = _Line67  'standard
        _P6LineB = RoundCur(_NLLine1 * 0.575)  'standard
        _NBLine57 = _Line57  'standard
        _NBLine58 = _Line58  'standard
        _NBLine1 = _NBLine57 + _NBLine58  'standard
        _P6LineC = RoundCur(_NBLine1 * 0.57)  'standard
        _PELine1 = _Line67  'standard
        _P6LineD = RoundCur(_PELine1 * 0.575)  'standard
        _ONLine1 = _Line49  'standard
        _P6LineE = RoundCur(_ONLine1 * 0.3367)  'standard
        _MBLine57 = _Line57  'standard
        _MBLine58 = _Line58  'standard
        _MBLine1 = _MBLine57 + _MBLine58  'standard
        _P6LineG = RoundCur(_MBLine1 * 0.5)  'standard
        _SKLine57 = _Line57  'standard
        _SKLine58 = _Line58  'standard
        _SKLine1 = _SKLine57 + _SKLine58  'standard
        _P6LineH = RoundCur(_SKLine1 * 0.5)  'standard
        _ABLine57 = _Line57  'standard
        _ABLine58 = _Line58  'standard
        _ABLine1 = _ABLine57 + _ABLine58  'standard
        _P6LineI = RoundCur(_ABLine1 * 0.35)  'standard
        _BCLine1 = _Line67  'standard
        _P6LineJ = RoundCur(_BCLine1 * 0.337)  'standard
        _NULine1 = _Line67  'standard
        _P6LineK = RoundCur(_NULine1 * 0.45)  'standard
        _NTLine1 = _Line67  'standard
        _P6LineL = RoundCur(_NTLine1 * 0.45)  'standard
        _YTLine1 = _Line67  'standard
        _P6LineM = RoundCur(_YTLine1 * 0.44)  'standard
    End Sub
    '****************************************************************************************************
    'Calculation Routine Sub code
    '****************************************************************************************************
    Public Sub ZeroTotals()
    End Sub
    ''' <summary>
    ''' Always returns True whatever fixIfInvalid is, so the isValid(True) call during recalculation
    ''' never stops or alters it.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True

    End Function


    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        'Tabs to all controls
        Return "X"

    End Function

    ''' <summary>
    ''' Matching is case-insensitive through ToUpper; "PAYMENTS" and "SLIPS" get their own mappings
    ''' and any other name, including an empty one, maps to "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3s12", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3s12", "_SCHEDULECOUNT_", "isactive") 'mod 5
            Case Else
                Return New Common.Globals2.CalculationMappings("T3s12", "_INTERNAL_", "") 'mod 5
        End Select
    End Function
    ''' <summary>
    ''' Only clears the combo; no sort options are added and currentSortOrder is not read.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
#End Region

#Region " Standard Event Handlers "

    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting() 'called after reverting  'mod 1
    End Sub
    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so a new record is assigned the current company.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then  'mod 5
        End If  'mod 5
    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe so that DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData, which both check it, return early during and after teardown.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    ''' <summary>
    ''' Turns the snapshot off whenever the company number changes.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False ' i.e. turn off snapshot
    End Sub
    ''' <summary>
    ''' A pending IgnoreLoseFocus or a missing company exits before the timer starts, and a
    ''' suspended state exits just after; in each case nothing is recalculated, raised or saved.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If


        Dim swCRF As New Common.OurTimer
        swCRF.StartTimer()
        swCRF.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then 'This used by some forms where the number of lines is fairly standard
        End If
        If PickListOn Then 'This should only work on first level picklists (all by design)
        End If
        ShowRequiredTip()
        isValid(True)

        ' CheckCompanyObject runs before CompanyObject._Name1 is read for the header below.
        CheckCompanyObject(True)

        ' The same company name goes to the CompanyNameH element on pages 1 to 6; hidden instances
        ' skip all six writes.
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 3)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 4)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 5)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 6)
        End If

        ' Recalculation comes after the header update and before RefreshDisplay, so the display
        ' shows the new values.
        InternalCalcuations()

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        ' The event is raised for hidden instances too; only the refresh depends on ToBeDisplayed.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)

        SS.Enabled = False
        ' Every pass that gets past the guards ends by saving the row.
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & swCRF.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' Receives another schedule instance after it changes, copies selected source values into this
    ''' record's inputs unless that field is overridden, and recalculates if anything changed.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType) ' mod 34

        Dim swTotal As New Common.OurTimer
        swTotal.StartTimer()
        swTotal.RestartTimer()

        ' Same suspension gate as the recalculation path; while suspended no values are copied or
        ' saved.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' The flag starts False and each PerformChangeInUDD call receives it and returns the new
        ' value, which is fed into the next call.
        SomeThingWasChangedInUDD = False
        ' The match is on the full type name in upper case, so renaming a source schedule class or
        ' moving it out of SYRIVO silently stops its values being pulled here.
        Select Case declass.GetType.ToString.ToUpper 'mod1
            ' Example mapping: a T3RETSchedule supplies its _Line25 to _Line20A and its _Line56 to
            ' _Line23.
            Case "SYRIVO.T3RETSchedule".ToUpper  'mod 45
                With CType(declass, SYRIVO.T3RETSchedule)  'mod 45
                    If Not IsOverridden("_Line20A") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20A, ._Line25)
                    If Not IsOverridden("_Line23") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line23, ._Line56)
                End With
            Case "SYRIVO.T3S1SCHEDULE".ToUpper  'mod 45
                With CType(declass, SYRIVO.T3S1Schedule)  'mod 45
                    If Not IsOverridden("_Line1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, ._Line21)
                    ' _Line1 and _P4LineA both take the source's _Line21.
                    If Not IsOverridden("_P4LineA") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _P4LineA, ._Line21)
                    If Not IsOverridden("_P4LineE") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _P4LineE, ._Line18)
                End With
            ' Cases with no body, including this class's own type, match but copy nothing, so only
            ' the closing UpdateRow runs.
            Case "SYRIVO.T3S1ASCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S2SCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S3SCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S4SCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S5SCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S6SCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S7SCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S8SCHEDULE".ToUpper  'mod 45
                With CType(declass, SYRIVO.T3S8SCHEDULE)  'mod 45
                    If Not IsOverridden("_Line19") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line19, ._Line32)
                End With
            Case "SYRIVO.T3S9SCHEDULE".ToUpper  'mod 45
                With CType(declass, SYRIVO.T3S9SCHEDULE)  'mod 45
                    If Not IsOverridden("_Line2") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line2, ._Line921c4)
                    ' _P4LineD gets 60% of the source _Line921c4 after conversion to Double, so
                    ' 1000 becomes 600; _Line2 receives the same source value unscaled.
                    If Not IsOverridden("_P4LineD") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _P4LineD, (CType(._Line921c4, Double)) * 0.6)

                End With
            Case "SYRIVO.T3S10SCHEDULE".ToUpper  'mod 45
            Case "SYRIVO.T3S11SCHEDULE".ToUpper  'mod 45
                With CType(declass, SYRIVO.T3S11SCHEDULE)  'mod 45
                    If Not IsOverridden("_Line42") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line42, ._Line20)
                    If Not IsOverridden("_Line47") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line47, ._Line32)
                    If Not IsOverridden("_Line50") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line50, ._Line21)
                    If Not IsOverridden("_Line46") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line46, ._Line44)
                    If Not IsOverridden("_Line58") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line58, ._Line31)
                    If Not IsOverridden("_Line69") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line69, ._Line29)
                End With
            Case "SYRIVO.T3S12SCHEDULE".ToUpper  'mod 45

            Case "SYRIVO.T3S12aSCHEDULE".ToUpper  'mod 45
        End Select

        ' Recalculation runs only when a copy reported a change and itself ends with UpdateRow;
        ' the UpdateRow below runs either way.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If
        UpdateRow(Me)


        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & swTotal.ElapsedTimeAsString() & ")")
    End Sub 'mod 1
    '****************************************************************************************************
    'This Class's form methods
    '****************************************************************************************************


    Public Sub Activated(ByVal declass As Object) 'Need this here to reset from the group forms
        ' IgnoreLoseFocus is consumed once: the first activation after it is set clears it and
        ' skips the position update and reload.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when data has already been loaded into the class.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    ''' <summary>
    ''' Recalculates and saves the row before the persistent connection is committed.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' FormIsClosing is set before the commit; unlike Deactivated, no recalculation runs here.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd() 'mod 5 Only called when adding in background NOT when cloning, adding, etc.

    End Sub
    Public Sub BeforeNavigate()

    End Sub
    ''' <summary>
    ''' Handler for RequestedBeforeAddEvent: InitFields runs first and InitFieldsDef second, so the
    ''' company default is applied on top of the initialised fields.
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

    ''' <summary>
    ''' Commas are removed before the test, so an _Overrides holding only separators counts as empty
    ''' and skips the prompt. Declining keeps the overridden fields, but the recalculation and
    ''' message still follow.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim myanswer As Boolean
        If _Overrides.Replace(",", "") <> "" Then 'mod 5
            myanswer = Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields)
            If myanswer Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub
    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)

        VBForm.close()

    End Sub
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)

        RemoteClass.OpenFormRequest("T3s12", 1, -1)

    End Sub

    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs) 'mod 5 New Sub

        Dim filingStatusForm As New FilingStatusUpdateDialog
        filingStatusForm.Startup(Me.CompanyNumber, "T3S12")


    End Sub

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The sender's Tag is read as "Name.Field" or "Name.Field.Page"; both parts are
            ' upper-cased and the field gets a leading underscore if absent, so "T3S12.Line3.2"
            ' opens page 2 and jumps to "_LINE3".
            Dim myparamarray = Split(sender.Tag, ".")
            Dim declassName As String = myparamarray(0).ToString.ToUpper
            Dim fieldName As String = myparamarray(1).ToString.ToUpper
            Dim pageNo = 1
            If Not fieldName.StartsWith("_") Then fieldName = "_" & fieldName
            ' Parts past the third are ignored; a Tag with fewer than two parts fails on the index
            ' and lands in the Catch below.
            If myparamarray.Length = 3 Then pageNo = myparamarray(2)
            RemoteClass.OpenFormRequest(declassName, pageNo, -1)  'mod 6  passed two variables
            Me.T3JumpTo(declassName, fieldName)
            If declassName = "T3S12" Then

                Dim temp As New T3S12Schedule(True)

                ' The associated instance for the opened form is fetched so its control for the
                ' field can take focus; only T3S12 and COMPANY targets receive focus.
                temp = CType(Me.GetAssociatedDeClass(declassName), T3S12Schedule)
                Dim myControl = CType(temp.GControl(fieldName), Control)
                myControl.Focus()
            ElseIf declassName = "COMPANY" Then

                Dim temp As New Company(True)
                temp = CType(Me.GetAssociatedDeClass(declassName), Company)
                Dim myControl As Control = temp.GControl(fieldName)
                myControl.Focus()
            End If
        Catch ex As Exception
            ' Any exception in parsing, opening, jumping or focusing ends here with a single
            ' information message.
            MsgBox("Unable to jump to linked form", vbOKOnly + MsgBoxStyle.Information)
        End Try


    End Sub


#End Region

#Region "Private Class(es) for this class"

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

#End Region

End Class
