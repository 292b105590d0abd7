' Holds one RL-16 slip record, keyed by company number and R16_ID, and drives both a visible
' data-entry form and a hidden direct mode. The constructor chooses the mode and the data
' connection. DoCalculationsOnThisDataEntryForm is the central pass: it rebuilds print names and
' status, updates the picklist, validates codes, sets control visibility, recomputes amounts
' through ScanOneSlip, snapshots some fields, raises DataChangedEvent and calls UpdateRow. Records
' loaded in bulk go through InitOneSlip instead, which runs FixOneSlip and then ScanOneSlip on
' each record. The SS snapshot carries year, province, country and recipient type from the last
' calculated slip into new slips. Opening and a company change switch the snapshot off.
Imports Common
Imports DT
Imports DT.ClientCrudX
Imports DT.DataAccess

''' <summary>
''' Fields such as _RecType, _Actual and _Name1ToPrint come from R16_Slip_Fields. This class adds
''' calculation, validation and form behaviour on top of them.
''' </summary>
Public Class R16Slip
    Inherits R16_Slip_Fields

    Private Loading As Boolean

#Region " Events "

    ''' <summary>
    ''' Raised with Edited at the end of every calculation pass, with Add from AfterAdd and with
    ''' Delete from BeforeDelete.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    ''' <summary>
    ''' Raised only by AfterDelete, when the last slip has been deleted outside of closing or a
    ''' company change.
    ''' </summary>
    Public Event CloseRequestedEvent(sender As Object)
    ''' <summary>
    ''' Raised with mode "U" and this slip's R16_ID when its picklist label differs from the last
    ''' label sent.
    ''' </summary>
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    ''' <summary>
    ''' Raised after the company number changes, so listeners can rebuild the picklist for the new
    ''' company.
    ''' </summary>
    Public Event LoadPicklistEvent()

#End Region

    ''' <summary>
    ''' Values copied from the last calculated slip so that a newly added slip starts with the same
    ''' year, province, country and recipient type. Enabled decides whether InitFieldsDef uses them.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
        Dim _RecType As String
    End Structure
    ''' <summary>
    ''' Written at the end of each DoCalculationsOnThisDataEntryForm pass and read in InitFieldsDef.
    ''' Opening and CompanyNumberChanged2 set Enabled to False.
    ''' </summary>
    Private SS As Snapshot

    ''' <summary>
    ''' isDirect True builds a hidden instance with no auto-add and the DTMain connection. False
    ''' builds a form instance with picklist support and the DTMainP connection.
    ''' </summary>
    Sub New(Optional isDirect As Boolean = False)

        MyBase.New()

#Region "Class setup"

        Me.TableName = "R16"
        Me.KeyCount = 2
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "R16_ID"
        Me.IdentityField = "R16_ID"
        Me.FormTitle = "RL-16 Slip"
        Me.AssociatedForms.Clear()

        ' In direct mode InitFields runs before the connection is created. The connection is
        ' opened in the Closed state and DTCrudx is pointed at DTMain.
        If isDirect = True Then
            Me.AutoAddAtEof = False
            Me.ToBeDisplayed = False
            Me.InitFields()
            DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.Closed)
            Me.DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True
            Me.AutoAddAtEof = True
            Me.CanHavePickList = True

            ' List any associated forms and add to array.
            Me.AssociatedForms.Add("R16SUM")

            ' In form mode the connection is created and DTCrudx is assigned before InitFields
            ' runs, which is the reverse of the direct branch.
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Me.InitFields()
            ' The base class raises these around an add. BeforeAdd resets the fields and applies
            ' defaults, and AfterAdd announces the new record.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
#End Region

    End Sub

    ''' <summary>
    ''' Binds the slip to whatever company is current when Setup is called.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' deDriver is late-bound and must expose Add. Only "R16SUM" adds anything, here a new
    ''' R16Summary built with (True, False). The match is case-sensitive, because only the constant
    ''' is upper-cased and str is not, so str must arrive upper-case.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        Select Case str
            Case "R16SUM".ToUpper
                deDriver.Add(New R16Summary(True, False))
            Case Else
        End Select
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Calculations for slip
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()

        ' Populate print fields NAME1TOPRINT, NME2TOPRINT
        If _RecType = "1" Then
            ' Record type 1 uses one individual, laid out as "LAST, FIRST I". For example,
            ' LastName1 " Doe ", FirstName1 "Jan" and Initial1 "B" give "Doe, Jan B".
            _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
            _Name2ToPrint = ""
        ElseIf _RecType = "2" Or _RecType = "6" Then
            ' Types 2 and 6 fill both print names from the individual name parts of the first and
            ' second recipients.
            _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
            _Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & " " & _Initial2
        Else
            ' Every other type prints the free-form name lines as entered, trimmed.
            _Name1ToPrint = Trim(_Name1)
            _Name2ToPrint = Trim(_Name2)
        End If

        ' When the name parts and the initial are all blank, the result is ", ", which trims to
        ' ",". The check clears that case only; a non-blank initial leaves text such as ", B".
        If _Name1ToPrint.Trim = "," Then
            _Name1ToPrint = ""
        End If
        If _Name2ToPrint.Trim = "," Then
            _Name2ToPrint = ""
        End If

        ' Slip status
        Select Case _ReportCode
            ' Maps report code R to status O, A to A and D to C. Any other code leaves _SlipStatus
            ' as it was. isValid later derives _SlipStatusText from the status set here.
            Case "R"
                _SlipStatus = "O"
            Case "A"
                _SlipStatus = "A"
            Case "D"
                _SlipStatus = "C"
        End Select
    End Sub

    ''' <summary>
    ''' Calculates taxable amount
    ''' </summary>
    Public Function CalcR16Taxable(r16Actual As Object, r16ActualE As Object, Optional isPreMar24 As Boolean = False) As Decimal

        ' Globals.IfNull is given 0 as the fallback so the multiplications below get numbers. The
        ' parameters are Object, so the arithmetic is late-bound.
        r16Actual = Globals.IfNull(r16Actual, 0)
        r16ActualE = Globals.IfNull(r16ActualE, 0)

        ' Record type 3 always has zero taxable amount. Otherwise each part is rounded on its own
        ' before the two are added. isPreMar24 chooses the G or R gross-up factor for r16Actual
        ' only.
        If _RecType = "3" Then
            Return 0
        Else
            Return RoundCur(r16Actual * IIf(isPreMar24, RatesConstants.R3GrossUpG, RatesConstants.R3GrossUpR)) + RoundCur(r16ActualE * RatesConstants.R3GrossUpE)
        End If
    End Function

    ''' <summary>
    ''' Calculates Tax Credit
    ''' </summary>
    Public Function CalcR16TaxCredit(r16Actual As Object, r16ActualE As Object, Optional isPreMar24 As Boolean = False) As Decimal

        r16Actual = Globals.IfNull(r16Actual, 0)
        r16ActualE = Globals.IfNull(r16ActualE, 0)
        Dim amt100, amtE As Decimal
        ' Both parts are computed before the type test, but type 3 still returns 0. As in
        ' CalcR16Taxable, rounding happens per part, so the total can differ from rounding the
        ' sum.
        amt100 = RoundCur(r16Actual * IIf(isPreMar24, RatesConstants.R3TCFactorG, RatesConstants.R3TCFactorR))
        amtE = RoundCur(r16ActualE * RatesConstants.R3TCFactorE)

        If _RecType = "3" Then
            Return 0
        Else
            Return amt100 + amtE
        End If

    End Function

    ''' <summary>
    ''' Test whether the slip is active (not nil).
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        ' Any nonzero total marks the slip active. Amounts can cancel out: 100 in _Actual and -100
        ' in _Other give 0, so the slip counts as inactive.
        Dim activeTotal = _CapitalGain + _SinglePension + _Actual_E + _Actual + _EntitlementPension + _ForeignIncome_Bus + _ForeignIncome_NonBus + _Other + _EntitlementCapitalGain + _Taxable + _Credit + _ForeignIncomeTax_Bus + _ForeignIncomeTax_NonBus + _COSTBaseAdjustment

        Return activeTotal <> 0
    End Function

    ''' <summary>
    ''' Shared bulk version of IsActiveSlip. The where clause adds the same fourteen columns as
    ''' IsActiveSlip, so a field added to one must also be added to the other.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")

        Dim whereClause = ""

        whereClause = "CapitalGain + SinglePension + Actual_E + Actual + EntitlementPension + ForeignIncome_Bus + ForeignIncome_NonBus + Other + EntitlementCapitalGain + Taxable + Credit + ForeignIncomeTax_Bus + ForeignIncomeTax_NonBus + COSTBaseAdjustment <> 0"

        ' Generic version requires special code passed.
        SetIsActiveForAllSlips_Code("R16", companyNumber, whereClause, initMode, "IsActive", "")

        ' By default the DTMainP-side connection is closed afterwards. Callers that need it for
        ' further work pass leaveConnectionOpen True.
        If leaveConnectionOpen = False Then
            DataAccessInterface.CloseTaxslipConnectionP()
        End If

    End Sub

    ''' <summary>
    ''' Return True if data is valid.
    ''' If invalid then if FixIfInvalid then set to some valid value and return True else return False (force action by user.)
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        ' A _RecType not found in the R16BENEFICIARYCODE list is either replaced through
        ' FixInvalid, with "1" passed as the fallback, or causes an early False. On an early False
        ' the later checks and the status text update are skipped.
        If Lists.IsValidListItem(Me._RecType, "R16BENEFICIARYCODE") = False Then
            ' Invalid
            If fixIfInvalid Then
                ' Fix the data and return True (with fixed data) or
                Me._RecType = Me.FixInvalid("_RECTYPE", "R16BENEFICIARYCODE", "1")
            Else
                ' Return False - can't display propertly without fixing data.
                Return False
            End If
        End If

        ' The same approach applies to the report code against SLIPSTATUSRL, with "R" passed as
        ' the fallback.
        If Lists.IsValidListItem(Me._ReportCode, "SLIPSTATUSRL") = False Then
            ' Invalid
            If fixIfInvalid Then
                ' Fix the data and return True (with fixed data) or
                Me._ReportCode = Me.FixInvalid("_ReportCode", "SLIPSTATUSRL", "R")
            Else
                ' Return False - can't display propertly without fixing data.
                Return False
            End If
        End If

        ' The text comes from _SlipStatus, not from _ReportCode. It is only current if
        ' PopulatePrintFieldsOnSlip has already run for the present report code.
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select

        ' Must be valid - or has been fixed.
        Return True

    End Function

    ''' <summary>
    ''' Every property gets "X", whatever name is passed.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    Public Function GetPickListItemName() As String
        ' The label follows the current sort order. R16_ID and name sorting show the print name,
        ' and SIN sorting shows "SIN: name". Any other order shows a message and falls back to the
        ' name.
        Select Case Me.SortOrder.ToUpper
            Case "R16_ID".ToUpper, _
                "NAME1TOPRINT".ToUpper
                Return Me._Name1ToPrint
            Case "SIN".ToUpper
                Return Me._SIN & ": " & Me._Name1ToPrint
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & Me.TableName, "")
                Return Me._Name1ToPrint
        End Select
    End Function
    ''' <summary>
    ''' Same mapping as the overload above, but read from a row. The row needs the Name1ToPrint
    ''' column and, for SIN order, the SIN column, both of which GetPickListSql selects.
    ''' </summary>
    Public Function GetPickListItemName(dr As DataRow) As String
        Select Case Me.SortOrder.ToUpper
            Case "R16_ID".ToUpper, _
                "NAME1TOPRINT".ToUpper
                Return dr("Name1ToPrint")
            Case "SIN".ToUpper
                Return dr("SIN") & ": " & dr("Name1ToPrint")
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & Me.TableName, "")
                Return dr("Name1ToPrint")
        End Select
    End Function

    Public Function GetPickListSql() As String

        ' An empty sort order is stored as the identity field, R16_ID, so later calls and the
        ' label functions see the same order.
        If Me.SortOrder = "" Then
            Me.SortOrder = Me.IdentityField
        End If

        Select Case Me.SortOrder.ToUpper
            Case "R16_ID".ToUpper, _
                "NAME1TOPRINT".ToUpper

                ' Single quotes in the company number are doubled to keep the SQL string literal
                ' intact. Rows are limited to this company and ordered by the SortOrder column.
                Return "Select Name1ToPrint,R16_ID  from " & _
                        Me.TableName & _
                        " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

            Case "SIN".ToUpper

                ' SIN is selected in addition so the DataRow overload can build its "SIN: name"
                ' label.
                Return "Select SIN,Name1ToPrint,R16_ID  from " & _
                        Me.TableName & _
                        " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else

                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & Me.TableName, "")

                Return "Select Name1ToPrint,R16_ID  from " & _
                                Me.TableName & _
                                " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select

    End Function

    ''' <summary>
    ''' Load the sort orders for the slip.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)

        ' The combo is rebuilt from scratch. Each item's second value is a sort column that
        ' GetPickListSql and GetPickListItemName recognise.
        combo.Items.Clear()

        combo.Items.Add(New Common.Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "R16_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
        ' #### Change for each slip ###
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("S.I.N.", "N.A.S."), "SIN"))
    End Sub

#Region "Slip specific code"

    ''' <summary>
    ''' Every field name gets the same "XX" / "_INTERNAL_" mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings

        Dim fieldNameUpper As String
        fieldNameUpper = fieldName.ToString.ToUpper

        ' Not supported in this file
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")

    End Function

#End Region

#Region "Access control"

    ''' <summary>
    ''' Public method for firing method in Userform for a each data access class.
    ''' </summary>
    Public Sub PrintThisForm()

        ' Printing is handed to RemoteClass with this instance.
        RemoteClass.PrintThisForm(Me)

    End Sub


    ''' <summary>
    ''' Default values for a new slip: report code R, recipient type 1 and the email flag on. When
    ''' the snapshot is enabled, its year, province, country and recipient type overwrite those
    ''' defaults.
    ''' </summary>
    Public Sub InitFieldsDef()
        Me.CompanyNumber = CurrentCompanyNumber

        _ReportCode = "R"
        _RecType = "1"
        _OkToEmailSlip = True

        If SS.Enabled _
            Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
            _RecType = SS._RecType
        End If
        ' The original-address display is blanked and hidden for a new slip.
        ' DoCalculationsOnThisDataEntryForm shows it again once an address exists.
        If Me.ToBeDisplayed Then
            Me.UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
            Me.UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)
        End If
    End Sub

#End Region

#Region "Methods used to drive the form"

    ''' <summary>
    ''' Suspended is set first, so a calculation or dependency update triggered during disposal
    ''' returns early.
    ''' </summary>
    Public Sub Dispose()
        Me.Suspended = True
        Me.DisposeMe()
    End Sub

    ''' <summary>
    ''' Passes False to the base RevertSlip.
    ''' </summary>
    Public Sub Revert()
        Me.RevertSlip(False)
    End Sub

    Public Sub Reverting()
        ' No local changes
    End Sub

    ''' <summary>
    ''' Removes the incomplete slip while the old company is still current.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        Me.DeleteIncompleteSlip()
    End Sub

    ''' <summary>
    ''' The snapshot is switched off so slips added under the new company don't inherit values from
    ''' the previous company's last slip.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        ' #### Change for each slip ###
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Works on x rather than Me, because it runs per loaded record. The order matters: fixing
    ''' first means ScanOneSlip sees valid codes.
    ''' </summary>
    Public Sub InitOneSlip(x As R16Slip, source As String)

        ' Called from DataAccess on each record just prior to adding to collection of slips.

        ' Note That no code that accesses the "database" can be used.
        ' There is no current record.

        x.FixOneSlip(x)

        ' Last names are stored upper-case from load onward.
        x._LastName1 = x._LastName1.ToUpper

        ' Now scan and test all data for completeness
        x.ScanOneSlip(x)

    End Sub

    Public Sub ScanOneSlip(x As R16Slip)

        ' A zero year is replaced by "2012", which is converted to the numeric field.
        If x._Year = 0 Then x._Year = "2012"
        ' Taxable and credit are always recomputed with the default isPreMar24 False, so stored
        ' values are replaced by amounts based on the R factor.
        x._Taxable = x.CalcR16Taxable(x._Actual, x._Actual_E)
        x._Credit = x.CalcR16TaxCredit(x._Actual, x._Actual_E)
        ' Computed after _Taxable and _Credit, because both are part of the active-total sum.
        x._IsActive = x.IsActiveSlip

        ' R16 specific transformations
        Me.PopulatePrintFieldsOnSlip()

    End Sub

    Public Sub FixOneSlip(x As R16Slip)
        ' Fixes invalid codes in place, so the load path never stops on a bad recipient type or
        ' report code.
        x.isValid(True)
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)

        ' IgnoreLoseFocus skips the whole pass. Activated clears the flag later.
        If Me.IgnoreLoseFocus Then
            ' Skip all calcs - ie. don't initialize form
        Else
            If CheckForNoCurrentCompany() Then
                Return
            End If

            ' Timing feeds only the debug lines.
            Dim debugWatch As New OurTimer
            debugWatch.StartTimer()
            debugWatch.RestartTimer()

            ' A suspended company control or a suspended slip, for example during Dispose, skips
            ' the pass entirely.
            If CompanyNumberControl.Suspended Or Me.Suspended Then
                myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
                Return
            End If

            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            ' The status note is cleared only for a non-blank form that was a pending add in
            ' auto-add mode. Clearing PotentialCancelAdd stops it being treated as a pending add
            ' again.
            If blankform() = False Then
                ' This here to avoid raising event when form blank.
                If Me.AutoAddAtEof Then
                    ' Only clear if this is actually a transition
                    If Me.PotentialCancelAdd Then
                        Me.SetStatusNote("")
                        Me.PotentialCancelAdd = False
                    End If
                End If
            End If

            ' #### Change for each slip ###
            ' Any per slip calcs go here 
            Me.PopulatePrintFieldsOnSlip()

#Region "ADD CODE FOR PICKLIST"

            ' If needed - the picklist code anyway
            If Me.PreviousPickListItem = "!@!" Then
                ' Just assign current item (No event raised)
                Me.PreviousPickListItem = Me.GetPickListItemName
            End If

            ' PreviousPickListItem equal to "!@!" is seeded silently in the step above. After
            ' that, a changed label sends one "U" event and is recorded, so an unchanged label
            ' raises nothing.
            If Me.PickListOn Then
                If Me.PreviousPickListItem <> Me.GetPickListItemName Then
                    RaiseEvent MaintainPicklistEvent("U", Me.R16_ID, Me.GetPickListItemName)

                    Me.PreviousPickListItem = Me.GetPickListItemName
                End If
            End If

#End Region

            ' Runs after PopulatePrintFieldsOnSlip, so _SlipStatusText matches the status just
            ' mapped from the report code.
            isValid(True)

            ' Company name
            CheckCompanyObject(True)
            ' The company name is written to the CompanyNameH control at index 1 and at index 2.
            If Me.ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            If Me.ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

            ' Check for invalid SIN or other number.
            ' Changed to commit - validate on exit from slip so bg process
            If Me.ToBeDisplayed Then
                ' A SIN flag shows only for a non-empty SIN that fails Globals.IsValidSIN, so a
                ' blank SIN is never flagged. The other-number flags are always hidden.
                If _SIN.Length <> 0 And Not Globals.IsValidSIN(_SIN) Then
                    Me.UControlByElmName("INVALIDSIN", "visible", True, -1)
                Else
                    Me.UControlByElmName("INVALIDSIN", "visible", False, -1)
                End If
                If _SIN2.Length <> 0 And Not Globals.IsValidSIN(_SIN2) Then
                    Me.UControlByElmName("INVALIDSIN2", "visible", True, -1)
                Else
                    Me.UControlByElmName("INVALIDSIN2", "visible", False, -1)
                End If
                Me.UControlByElmName("INVALIDOTHERNUMBER", "visible", False, -1)
                Me.UControlByElmName("INVALIDOTHERNUMBER2", "visible", False, -1)
            End If

            ' Set fields enabled according to code
            If Me.ToBeDisplayed Then
                ' Enable/disable ORIGINAL_SERIAL according to code
                Me.UControl("_SerialOriginal", "Enabled", _ReportCode = "A") 'Original = give slip number for previous report
                ' Enable/disable _SerialMM according to code
                Me.UControl("_SerialMM", "Enabled", _ReportCode = "D") 'Previous year RL16 slip number
            End If

            ' Old address
            If Me.ToBeDisplayed Then
                ' Both address lines are joined with a space. The label shows when either line has
                ' text.
                Me.UControlByElmName("ORIGINAL_ADDRESS", "text", _Address1 + " " + _Address2, -1)
                Me.UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", (_Address1 <> "" Or _Address2 <> ""), -1)
            End If

            ' Set the active slip.
            _IsActive = Me.IsActiveSlip

            ' R16 Recipient info
            If _RecType = "2" Or _RecType = "7" Then
                ' Types 2 and 7 use two-recipient labels. Inside this branch only type 2 sets
                ' _FirstIndividual True. Type 7 hides both recipient groups and leaves
                ' _FirstIndividual as it was.
                If Me.ToBeDisplayed Then Me.UControlByElmName("R16C_LBL1", "TEXT", EF(2263, "Name of first recipient", "Nom de la première bénéficiaire"), -1)
                If Me.ToBeDisplayed Then Me.UControlByElmName("R16C_LBL2", "TEXT", EF(2264, "Name of second recipient", "Nom de la deuxième bénéficiaire"), -1)
                ' Controls exist at index 1 and index 2, so every visibility change is applied to
                ' both.
                For I As Integer = 1 To 2 'first and second individuals
                    If _RecType = "2" Or _RecType = "6" Then
                        _FirstIndividual = True
                        HideElementbyElmName("R16firstrecipient", False, I, "VISIBLE")
                        HideElementbyElmName("R16secondrecipient", True, I, "VISIBLE")
                    ElseIf _RecType = "7" Then
                        HideElementbyElmName("R16firstrecipient", True, I, "VISIBLE")
                        HideElementbyElmName("R16secondrecipient", True, I, "VISIBLE")
                    End If
                    ' When a recipient is an individual, its name-line controls are hidden and its
                    ' last, first and initial controls are shown; otherwise the reverse. This
                    ' relies on _FirstIndividual and _SecondIndividual.
                    HideElementbyElmName("R16NAME1", Not _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16NAME2", Not _SecondIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16C_LBL1", Not _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16C_LBL2", Not _SecondIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16LASTNAME1", _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16LASTNAME2", _SecondIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16FIRSTNAME1", _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16FIRSTNAME2", _SecondIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16INITIAL1", _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16INITIAL2", _SecondIndividual, I, "VISIBLE")
                Next

            Else
                ' For the remaining types only the first recipient matters: type 1 or 6 counts as
                ' an individual, and anything else uses name lines.
                If Me.ToBeDisplayed Then Me.UControlByElmName("R16C_LBL1", "TEXT", EF(2265, "First line of recipient name", "Ligne 1 du nom du bénéficiaire"), -1)
                If Me.ToBeDisplayed Then Me.UControlByElmName("R16C_LBL2", "TEXT", EF(2266, "Second line of recipient name", "Ligne 2 du nom du bénéficiaire"), -1)
                If _RecType = "1" Or _RecType = "6" Then
                    _FirstIndividual = True
                Else
                    _FirstIndividual = False
                End If
                ' The second-recipient name-part controls are never hidden in this branch. The
                ' second name line follows the first recipient's flag.
                For I As Integer = 1 To 2
                    HideElementbyElmName("R16NAME1", Not _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16NAME2", Not _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16firstrecipient", False, I, "VISIBLE")
                    HideElementbyElmName("R16secondrecipient", False, I, "VISIBLE")
                    HideElementbyElmName("R16C_LBL1", Not _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16C_LBL2", Not _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16LASTNAME1", _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16LASTNAME2", False, I, "VISIBLE")
                    HideElementbyElmName("R16FIRSTNAME1", _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16FIRSTNAME2", False, I, "VISIBLE")
                    HideElementbyElmName("R16INITIAL1", _FirstIndividual, I, "VISIBLE")
                    HideElementbyElmName("R16INITIAL2", False, I, "VISIBLE")
                Next
            End If

            ' Now scan and test all data for completeness
            Me.ScanOneSlip(Me)

            ' Set snapshots for use when pasting.
            SS.Enabled = True

            ' The snapshot is taken after ScanOneSlip, so it holds the values just computed for
            ' the year.
            SS._Prov = _Prov
            SS._Year = _Year
            SS._Country = _Country
            SS._RecType = _RecType

            If Me.ToBeDisplayed Then
                ' Only displayed instances refresh controls, so a hidden direct-mode instance
                ' still computes without touching the UI.
                Me.RefreshDisplay(controlInFocus)

            End If

            ' Raise event to tell class linked to this form that something may havve changed
            RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.Edited)

            ' The tab-stop reset requested by Opening is considered done after one calculation
            ' pass.
            Me.NeedToResetTabStops = False

            ' UpdateRow runs last, so it receives every value computed in this pass.
            UpdateRow(Me)

            myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & debugWatch.ElapsedTimeAsString & ")")
        End If
    End Sub

    ''' <summary>
    '''  This happens after the governing dataentry class has
    ''' done its calculations and triggered its End Calculations event.
    ''' It is used to send data updates to dependent data entry classes
    ''' (i.e. access classes that according to the tax slips are subordinate
    ''' to this one.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Globals3.ActionType)

        ' Nothing is pushed to dependent classes here. Apart from the suspended check, the method
        ' only writes debug lines.
        Dim debugWatch As New OurTimer
        debugWatch.StartTimer()
        debugWatch.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' The following code can be used to identify the declass sending the update event - mostly screen classes.
        ' #### Change for each slip ###

        ' This section copied where appropriate from UUController
        ' Update to all subordinate data entry or report classes those 
        ' controls that are impacted by changes in this data entry class.

        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & debugWatch.ElapsedTimeAsString & ")")

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & debugWatch.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(declass As Object)

        ' IgnoreLoseFocus is consumed once: the next activation only clears it and skips the
        ' refresh.
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
        Else
            If CheckForNoCurrentCompany() Then
                Return
            End If

            Me.UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            ' Records are reloaded only if data was already loaded into this class.
            If Me.DataLoadedInClass Then Me.RefreshFromDatabase()
        End If
    End Sub

    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' Recalculates before committing, so the commit includes the latest computed values.
        Me.DoCalculationsOnThisDataEntryForm("")
        ' Commit all work so far...(new transaction)
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' FormIsClosing is set before the deletion, so AfterDelete, if reached, neither shows its
        ' message nor requests another close.
        Me.FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        ' Commit all work so far...(new transaction)
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        ' A freshly opened form starts with no inherited values and asks for tab stops to be
        ' reset.
        SS.Enabled = False
        Me.NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.Add)
    End Sub
    Public Sub BeforeAdd()
        ' InitFields runs before InitFieldsDef, so the defaults and snapshot values override the
        ' base initialisation.
        Me.InitFields()
        Me.InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        ' Raised before the delete, while the record's data is still present.
        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.Delete)
    End Sub

    Public Sub AfterDelete()
        ' Fires only when no slips remain, the form is not closing and the company number is not
        ' changing, so bulk deletes during those steps stay silent.
        If Me.RecordCount() = 0 And _
            Not FormIsClosing And _
            Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        ' Each page change runs a full calculation pass.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub

    Private Function blankform() As Boolean
        Dim t As String

        ' Only the first recipient's name parts, the address lines, SIN, city and postal code are
        ' checked. Name lines and second-recipient fields don't count.
        t = _
            Me._FirstName1 & _
            Me._LastName1 & _
            Me._Initial1 & _
            Me._Address1 & _
            Me._Address2 & _
            Me._SIN & _
            Me._City & _
            Me._Postal

        ' Blank means every listed field is empty or whitespace.
        If t.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If


    End Function

    Public Overrides Sub CopyAddress()
        ' The address goes to the shared Common.AddressSnapshot, so PasteAddress on another slip
        ' can read it.
        Common.AddressSnapshot.Address1 = _Address1
        Common.AddressSnapshot.Address2 = _Address2
        Common.AddressSnapshot.City = _City
        Common.AddressSnapshot.Province = _Prov
        Common.AddressSnapshot.Postal = _Postal
        Common.AddressSnapshot.Country = _Country
    End Sub

    Public Overrides Sub PasteAddress()
        _Address1 = Common.AddressSnapshot.Address1
        _Address2 = Common.AddressSnapshot.Address2
        _City = Common.AddressSnapshot.City
        _Prov = Common.AddressSnapshot.Province
        _Postal = Common.AddressSnapshot.Postal
        _Country = Common.AddressSnapshot.Country
        ' After pasting, a calculation pass refreshes the display and passes the new address on
        ' through UpdateRow.
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region

#Region "Code blocks for user defined js."

    Public Sub CodeBlock1(sender As Object, e As EventArgs)

    End Sub
    Public Sub CodeBlock6(sender As Object, e As EventArgs)
        ' Opens the R16RET form at index 1. The -1 is passed to OpenFormRequest as its third
        ' argument.
        OpenFormRequest("R16RET", 1, -1)
    End Sub

    Public Sub CodeBlock7(sender As Object, e As EventArgs)
        ' Opens the TrustSetup form at index 2.
        OpenFormRequest("TrustSetup", 2, -1)
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        ' Closes the form bound to this class.
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        ' Opens the R16SUM summary form at index 1.
        OpenFormRequest("R16SUM", 1, -1)
    End Sub

    Public Sub CodeBlock14(sender As Object, e As EventArgs)

        Try

            ' This link is set in link() in the Setup2() method (NOT CodeBlock() )
            ' and jumps directly to another form. Syntax:
            ' ELEMENTNAME.PROPERTY[.INDEX]
            ' and second element after splitting tag on "." is optional.


            Dim tagElements = Split(sender.Tag, ".")
            ' The tag reads FORM.CONTROL[.INDEX]. For example, "r16sum.total.2" gives FORM_NAME
            ' "R16SUM", CONTROL_NAME "_TOTAL" and index 2. A tag without a "." fails at
            ' tagElements(1), and the Catch shows the message.
            Dim FORM_NAME = tagElements(0).ToString.ToUpper
            Dim CONTROL_NAME = tagElements(1).ToString.ToUpper
            If CONTROL_NAME.StartsWith("_") = False Then CONTROL_NAME = "_" & CONTROL_NAME
            Dim formIndex As Integer

            ' #### Change for each slip ###
            If tagElements.Length = 3 Then
                ' The index text is converted to Integer. A non-numeric index throws and is caught
                ' below.
                formIndex = tagElements(2)
            Else
                formIndex = 1
            End If

            OpenFormRequest(FORM_NAME, formIndex, -1)

            ' Only the R16SUM and COMPANY targets get focus moved to a control. Any other form
            ' name is opened but nothing is focused.
            If FORM_NAME = "R16SUM" Then
                Dim summaryForm As New R16Summary(True, False)
                ' The control is looked up on the associated instance returned by
                ' GetAssociatedDeClass, which replaces the freshly built object.
                summaryForm = GetAssociatedDeClass(FORM_NAME)
                Dim summaryControl As Control
                summaryControl = summaryForm.GControl(CONTROL_NAME)
                summaryControl.Focus()
            ElseIf FORM_NAME = "COMPANY" Then
                Dim companyForm As New Company(True, False)
                companyForm = GetAssociatedDeClass(FORM_NAME)

                Dim companyControl As Control
                companyControl = companyForm.GControl(CONTROL_NAME)
                companyControl.Focus()
            End If

        Catch

            ' Any failure while opening the form or finding or focusing the control ends up here,
            ' with a single information box.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)

        End Try

    End Sub
#End Region

End Class
