' Holds one RL-25 slip record (table R25, keyed by company number and R25_ID) and runs its
' data-entry logic. From the actual dividend amounts it derives the taxable amount and tax credit,
' and from the recipient type it builds the names to print. It also switches the name controls on
' the form and keeps the picklist entry in step with Name1ToPrint. Each recalculation fills the SS
' snapshot with year, province, country and recipient type, and InitFieldsDef copies these into
' the next new slip; Opening and CompanyNumberChanged2 turn the snapshot off. Adding a record runs
' BeforeAdd, then AfterAdd. Deactivating, navigating and closing each commit the tax-slip
' connection.
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.RatesConstants
Imports Common.ProgrammersModeVariables
Imports Common.RemoteClass
Imports DT.DataAccessInterface

''' <summary>
''' The base class supplies the underscore fields, the form-control helpers and the record
''' navigation that the members below rely on.
''' </summary>
Public Class R25Slip
    Inherits R25_Slip_Fields

    Private Loading As Boolean

    ''' <summary>
    ''' Raised with the table name and Add, Update or Delete from AfterAdd,
    ''' DoCalculationsOnThisDataEntryForm and BeforeDelete, so that listeners can refresh dependent
    ''' data.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U" only when the print name of the current slip differs from the name last
    ''' sent to the picklist.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' Remembers year, province, country and recipient type from the last recalculated slip.
    ''' Enabled stays False until the first recalculation after Opening or a company change, so only
    ''' then do new slips inherit these values.
    ''' </summary>
    Dim SS As Snapshot

    ''' <summary>
    ''' Two modes. A direct instance is hidden, never adds records at end of file, and uses the
    ''' DTMain connection. The default mode is an interactive form on DTMainP with background
    ''' updates, a picklist, two associated summary forms and add-event handlers.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        TableName = "R25"
        ' Both keys identify a row. R25_ID is also the identity field, and GetPickListSql falls
        ' back to it as the sort order.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        key2Name = "R25_ID"
        IdentityField = "R25_ID"
        FormTitle = "RL-25 slip"
        AssociatedForms.Clear()
        If isDirect = True Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            ' These names must match the strings Setup2 tests, or no summary object is created for
            ' them.
            AssociatedForms.Add("R25SUM")
            AssociatedForms.Add("R1SUM")
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DTMainP
            InitFields()
            ' Hooks the add cycle so that a new record is reset and defaulted before it is added,
            ' and announced after.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", ("NEW " & TableName & " ") + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
    End Sub

#Region " Setup "

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' deDriver is late-bound, so Add is resolved at run time. Any name other than the two tested
    ''' adds nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As System.Object, ByVal str As String)
        If str = "R25SUM" Then deDriver.Add(New R25Summary(True, False))
        If str = "R1SUM" Then deDriver.Add(New R1Summary(True, False))
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Builds the printed names from the recipient type. Individuals print as "last, first
    ''' initial", so last name "X", first name "Y" and initial "Z" give "X, Y Z". Organizations
    ''' print their two name lines joined by a space.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        Select Case _RecType
            Case "1"
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = ""
            ' Types 2 and 6 decide for each recipient separately, using the individual flags set
            ' by initoneslip or the form logic.
            Case "2", "6"
                If Me._FirstIndividual Then
                    _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                Else
                    _Name1ToPrint = Trim(_Name1) & " " & Trim(_Name1Line2)
                End If
                If Me._SecondIndividual Then
                    _Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & " " & _Initial2
                Else
                    _Name2ToPrint = Trim(_Name2) & " " & Trim(_Name2Line2)
                End If
            ' Any other type forces the second recipient to be an organization name.
            Case Else
                Me._SecondIndividual = False
                _Name1ToPrint = Trim(_Name1) & " " & Trim(_Name1Line2)
                _Name2ToPrint = Trim(_Name2) & " " & Trim(_Name2Line2)
        End Select
        ' With every individual name part empty, the individual format gives a bare comma after
        ' trimming, and that comma is cleared to an empty name.
        If _Name1ToPrint.Trim = "," Then _Name1ToPrint = ""
        If _Name2ToPrint.Trim = "," Then _Name2ToPrint = ""
        ' Maps the report code to a slip status: R gives O, A gives A, D gives C. Any other code
        ' leaves the status unchanged. isValid later turns this status into text.
        Select Case _ReportCode
            Case "R" : _SlipStatus = "O"
            Case "A" : _SlipStatus = "A"
            Case "D" : _SlipStatus = "C"
        End Select
    End Sub

    ''' <summary>
    ''' True when the sum of the ten amounts is not zero. Amounts that cancel out, such as 100 and
    ''' -100, count as inactive. The list must stay the same as the SQL condition in
    ''' SetIsActiveForAllSlips.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return (CDec(_ActualDividends_E) + CDec(_ActualDividends) + _
            CDec(_CapGains) + CDec(_CapGainsExemption) + _
            CDec(_Other) + CDec(_Cancelled) + _
            CDec(_TaxableDividends) + CDec(_TaxCredit) + _
            CDec(_ForeignTax) + CDec(_QuebecTax) <> 0D)
    End Function

    ''' <summary>
    ''' Recomputes IsActive for every R25 row of a company in one database call, using the same
    ''' ten-column sum that IsActiveSlip uses in memory. The P connection is closed afterwards
    ''' unless the caller asks to keep it open for further work.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim myCondition As String = _
        "ActualDividends_E + " & _
        "ActualDividends + " & _
        "CapGains + " & _
        "CapGainsExemption +  " & _
        "Other + " & _
        "Cancelled + " & _
        "TaxableDividends + " & _
        "TaxCredit + " & _
        "ForeignTax + " & _
        "QuebecTax <> 0"
        Crud.SetIsActiveForAllSlips_Code("R25", companyNumber, myCondition, initMode, "IsActive", "")
        If leaveConnectionOpen = False Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub

    ''' <summary>
    ''' Null amounts become 0. The regular amount uses the G factor when isPreMar24 is True and the
    ''' R factor otherwise; the E amount always uses the E factor. Each product is rounded on its
    ''' own before adding, so the result can differ by a cent from rounding the total.
    ''' </summary>
    Public Function CalcR3Taxable(ByVal r3Actual As Object, ByVal r3ActualE As Object, Optional ByVal isPreMar24 As Boolean = False) As Decimal
        r3Actual = IfNull(r3Actual, 0)
        r3ActualE = IfNull(r3ActualE, 0)
        Return RoundCur(r3Actual * IIf(isPreMar24 = True, R3GrossUpG, R3GrossUpR)) + RoundCur(r3ActualE * R3GrossUpE)
    End Function

    ''' <summary>
    ''' Same pattern as CalcR3Taxable, but with the tax-credit factors. The two parts are rounded
    ''' separately and then summed.
    ''' </summary>
    Public Function CalcR3TaxCredit(ByVal r3Actual As Object, ByVal r3ActualE As Object, Optional ByVal isPreMar24 As Boolean = False) As Decimal
        r3Actual = IfNull(r3Actual, 0)
        r3ActualE = IfNull(r3ActualE, 0)
        Dim rTemp As Decimal
        rTemp = RoundCur(r3Actual * IIf(isPreMar24 = True, R3TCFactorG, R3TCFactorR))
        Dim eTemp As Decimal
        eTemp = RoundCur(r3ActualE * R3TCFactorE)
        Return rTemp + eTemp
    End Function

    ''' <summary>
    ''' Checks the recipient type and report code against their lists. With FixIfInvalid, a bad
    ''' value is replaced through FixInvalid (defaults "1" and "R") and checking continues. Without
    ''' it, the first failure returns False before the status text is set.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        If Not Lists.IsValidListItem(_RecType, "R25RECIPIENTTYPE") Then
            If FixIfInvalid = True Then
                _RecType = FixInvalid("_RECTYPE", "R25RECIPIENTTYPE", "1")
            Else
                Return False
            End If
        End If
        If Not Lists.IsValidListItem(_ReportCode, "SLIPSTATUSRL") Then
            If FixIfInvalid = True Then
                _ReportCode = FixInvalid("_ReportCode", "SLIPSTATUSRL", "R")
            Else
                Return False
            End If
        End If

        ' Derived from _SlipStatus, so the text matches the last PopulatePrintFieldsOnSlip call
        ' rather than the report code just validated.
        Select Case _SlipStatus
            Case "C" : _SlipStatusText = "CANCELLED"
            Case "A" : _SlipStatusText = "AMENDED"
            Case Else : _SlipStatusText = ""
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Gives the same setting for every property name, so no field gets a tab-stop rule of its own
    ''' here.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

#End Region

#Region " Picklist "
    ''' <summary>
    ''' The picklist identifies a slip by its first printed name. The DataRow overload reads the
    ''' column that GetPickListSql selects.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Return _Name1ToPrint
    End Function

    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Return dr("Name1ToPrint")
    End Function

    ''' <summary>
    ''' Saves the identity field as SortOrder when none is set, and that value stays set. Single
    ''' quotes in the company number are doubled, so "O'K" is written as 'O''K'. SortOrder is placed
    ''' in the query as given.
    ''' </summary>
    Public Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        Return "Select Name1ToPrint,R25_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
    End Function

#End Region

#Region "Sort Order options"

    ''' <summary>
    ''' The option values are the column names that sorting uses: entry sequence by R25_ID, or by
    ''' Name1ToPrint.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "R25_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

#End Region

#Region "calculation mappings"
    ''' <summary>
    ''' Every field name falls through to the same internal mapping, so no field has a calculation
    ''' mapping of its own.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function


#End Region

#Region "printing"
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Called after InitFields for each new record. Recipient type defaults to "1" unless the
    ''' snapshot is enabled, in which case the snapshot's year, province, country and type win. The
    ''' original-address display is cleared only on a visible form.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        _ReportCode = "R"
        _RecType = "1"
        _OkToEmailSlip = True
        If SS.Enabled = True Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
            _RecType = SS._RecType
        End If
        If Me.ToBeDisplayed Then

            Me.UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
            Me.UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)
        End If
    End Sub

    ''' <summary>
    ''' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData exit
    ''' at once while the object is torn down.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        Me.DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub

    ''' <summary>
    ''' Removes an incomplete slip while the old company is still current.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    ''' <summary>
    ''' Turns off the snapshot so that values from the old company are not carried into new slips,
    ''' then asks for the picklist to be reloaded.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Normalizes the slip passed in as x, not Me. Codes are fixed first so the recipient-type
    ''' branches see a valid list value. Last names are upper-cased, the individual flags are set,
    ''' and scanoneslip recomputes the derived fields last.
    ''' </summary>
    Public Sub initoneslip(ByVal x As R25Slip, ByVal source As String)
        x.fixoneslip(x)
        Select Case x._RecType
            Case "1"
                x.FIXNAME1(x)
            Case "2"
                x.FIXNAME1(x)
                x.FIXNAME2(x)
        End Select
        x._LastName1 = x._LastName1.ToUpper
        x._LastName2 = x._LastName2.ToUpper
        Select Case x._RecType
            Case "1"
                x._FirstIndividual = True
            Case "2", "6", "7"
                Select Case x._RecType
                    Case "2" : x._FirstIndividual = True
                    Case "6" : x._FirstIndividual = True
                    ' For type 7 the flag follows whichever name is filled. For example, with all
                    ' individual parts empty and Name1 "ABC", FirstIndividual becomes False. If
                    ' both are empty, the flag keeps its earlier value.
                    Case "7" : If x._LastName1.Length + x._FirstName1.Length + x._Initial1.Length <> 0 Then
                            x._FirstIndividual = True
                        ElseIf x._Name1.Length <> 0 Then
                            x._FirstIndividual = False
                        End If

                End Select
                ' The second recipient of types 2, 6 and 7 follows the same rule: individual name
                ' parts first, then the organization name, otherwise no change.
                If x._LastName2.Length + x._FirstName2.Length + x._Initial2.Length <> 0 Then
                    x._SecondIndividual = True
                ElseIf x._Name2.Length <> 0 Then
                    x._SecondIndividual = False
                End If

            ' Types 3 to 5 mark the first recipient as an organization and leave SecondIndividual
            ' as it was.
            Case "3", "4", "5" : x._FirstIndividual = False
        End Select

        x.scanoneslip(x)
    End Sub

    ''' <summary>
    ''' Recomputes derived values in an order that matters: taxable amount and tax credit come
    ''' before IsActiveSlip, which sums them. The regular factor is always used here because
    ''' isPreMar24 is left at False. A zero year is replaced with a fixed default first.
    ''' </summary>
    Public Sub scanoneslip(ByVal x As R25Slip)
        If x._Year = 0 Then x._Year = "2012"
        x._TaxableDividends = x.CalcR3Taxable(x._ActualDividends, x._ActualDividends_E)
        x._TaxCredit = x.CalcR3TaxCredit(x._ActualDividends, x._ActualDividends_E)
        x._IsActive = x.IsActiveSlip
        x.PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub fixoneslip(ByVal x As R25Slip)
        x.isValid(True)
    End Sub

    ''' <summary>
    ''' The main recalculation path, called on field changes, page changes, deactivation and paste.
    ''' It exits early while focus changes are being ignored, with no current company, or while
    ''' suspended. Otherwise it validates, switches the name controls, recomputes, refreshes the
    ''' snapshot, redraws, announces and saves the row.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim localTimer As New OurTimer
        localTimer.StartTimer()
        localTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", ("Suspend DoCalculationsOnThisDataEntryForm " & TableName & " ") + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", ("Enter DoCalculationsOnThisDataEntryForm " & TableName & " ") + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
        End If
        ' Once any name, address or SIN field has text, a pending cancel-add note is cleared.
        If BlankForm() = False Then
            If Me.AutoAddAtEof = True Then
                If PotentialCancelAdd = True Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()
        ' The sentinel means no name has been recorded yet. Seeding it with the current name stops
        ' the first pass from sending a picklist update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", R25_ID, GetPickListItemName)
                PreviousPickListItem = GetPickListItemName()
            End If
        End If
        ' Codes are repaired before the branches below read _RecType.
        Me.isValid(True)
        CheckCompanyObject(True)
        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' An empty SIN hides the warning; only a non-empty, invalid SIN shows it.
        If _SIN.Length <> 0 And IsValidSIN(_SIN) = False Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ' Only an amended slip (A) can take the original serial, and only a D slip can take the
        ' other serial.
        If Me.ToBeDisplayed Then UControl("_SerialOriginal", "Enabled", (_ReportCode = "A"))
        If Me.ToBeDisplayed Then UControl("_SerialMM", "Enabled", (_ReportCode = "D"))
        If Me.ToBeDisplayed Then
            UControlByElmName("ORIGINAL_ADDRESS", "text", _Address1 & " " & _Address2, -1)
            UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", (_Address1 <> "" Or _Address2 <> ""), -1)
        End If

        _IsActive = Me.IsActiveSlip

        ' Type 2 forces both recipients to be individuals. Each organization-name control and its
        ' matching person-name control then get opposite visibility settings, driven by the flags.
        If _RecType = "2" Then
            If _RecType = "2" Then
                If Me.ToBeDisplayed Then UControlByElmName("R25_C_LBL1", "TEXT", EF(2259, "Name of first recipient", "Nom de la première bénéficiaire"), -1)
                If Me.ToBeDisplayed Then UControlByElmName("R25_C_LBL2", "TEXT", EF(2260, "Name of second recipient", "Nom de la deuxième bénéficiaire"), -1)
                HideElement("_SIN2", True, 1, "VISIBLE")
                _FirstIndividual = True
                HideElementbyElmName("R25_firstindividual", False, 1, "VISIBLE")
                HideElementbyElmName("R25_secondindividual", True, 1, "VISIBLE")
                _SecondIndividual = True
                HideElementbyElmName("R25_secondindividual", False, 1, "VISIBLE")
            End If
            HideElementbyElmName("R25_NAME1", Not _FirstIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_NAME2", Not _SecondIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_NAME1LINE2", Not _FirstIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_NAME2LINE2", Not _SecondIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_C_LBL1", Not _FirstIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_C_LBL2", Not _SecondIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_LASTNAME1", _FirstIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_LASTNAME2", _SecondIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_FIRSTNAME1", _FirstIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_FIRSTNAME2", _SecondIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_INITIAL1", _FirstIndividual, 1, "VISIBLE")
            HideElementbyElmName("R25_INITIAL2", _SecondIndividual, 1, "VISIBLE")
        Else
            ' Types 1 and 6 fix the flags at first individual and no second individual, overriding
            ' what initoneslip derived for type 6.
            If _RecType = "1" Or _RecType = "6" Then
                _FirstIndividual = True
                _SecondIndividual = False
                HideElement("_SIN2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME1", False, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME1LINE2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME2LINE2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_Firstindividual", False, 1, "VISIBLE")
                HideElementbyElmName("R25_secondindividual", False, 1, "VISIBLE")
                HideElementbyElmName("R25_C_LBL1", False, 1, "VISIBLE")
                HideElementbyElmName("R25_C_LBL2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_LASTNAME1", True, 1, "VISIBLE")
                HideElementbyElmName("R25_LASTNAME2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_FIRSTNAME1", True, 1, "VISIBLE")
                HideElementbyElmName("R25_FIRSTNAME2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_INITIAL1", True, 1, "VISIBLE")
                HideElementbyElmName("R25_INITIAL2", False, 1, "VISIBLE")


            Else
                ' All other types become a single organization recipient: the first label gets the
                ' recipient-name text and the second label is blanked.
                _FirstIndividual = False
                _SecondIndividual = False
                If Me.ToBeDisplayed Then UControlByElmName("R25_C_LBL1", "TEXT", EF("Recipient name", "Nom du bénéficiaire"), -1)
                If Me.ToBeDisplayed Then UControlByElmName("R25_C_LBL2", "TEXT", "", -1)

                HideElement("_SIN2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME1", Not _FirstIndividual, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME1LINE2", Not _FirstIndividual, 1, "VISIBLE")
                HideElementbyElmName("R25_NAME2LINE2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_Firstindividual", False, 1, "VISIBLE")
                HideElementbyElmName("R25_secondindividual", False, 1, "VISIBLE")
                HideElementbyElmName("R25_C_LBL1", Not _FirstIndividual, 1, "VISIBLE")
                HideElementbyElmName("R25_C_LBL2", Not _FirstIndividual, 1, "VISIBLE")
                HideElementbyElmName("R25_LASTNAME1", _FirstIndividual, 1, "VISIBLE")
                HideElementbyElmName("R25_LASTNAME2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_FIRSTNAME1", _FirstIndividual, 1, "VISIBLE")
                HideElementbyElmName("R25_FIRSTNAME2", False, 1, "VISIBLE")
                HideElementbyElmName("R25_INITIAL1", _FirstIndividual, 1, "VISIBLE")
                HideElementbyElmName("R25_INITIAL2", False, 1, "VISIBLE")
            End If

        End If
        ' Runs after the flags are settled, so the print names use the final individual choices.
        scanoneslip(Me)
        ' Stores this slip's values so that the next added slip starts from them through
        ' InitFieldsDef.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _Year
        SS._Country = _Country
        SS._RecType = _RecType
        If Me.ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Update)
        NeedToResetTabStops = False
        ' Saves the recalculated values after listeners have been told of the update.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & localTimer.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Only writes debug lines; no dependent data is changed here.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As System.Object, ByVal e As Common.Globals3.ActionType)
        Dim localTimer As New OurTimer
        localTimer.StartTimer()
        localTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", ("Suspend UpdateDependentData " & TableName & " ") + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", ("Enter UpdateDependentData " & TableName & " ") + IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
        End If
        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & localTimer.ElapsedTimeAsString & ")")
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & localTimer.ElapsedTimeAsString & ")")

    End Sub

    Public Sub Activated(ByVal declass As System.Object)
        ' IgnoreLoseFocus is a one-shot flag: the first activation after it is set only clears it.
        ' DoCalculationsOnThisDataEntryForm also returns early while it is set.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Recalculates before committing, so that derived fields and the saved row are current when
    ''' the connection commits.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As System.Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' Set before the incomplete slip is deleted, so that AfterDelete skips the no-more-slips
        ' message and the close request.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' A freshly opened form starts new slips from defaults instead of an older snapshot.
    ''' </summary>
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Add)
    End Sub

    ''' <summary>
    ''' InitFields clears the record first, then InitFieldsDef applies defaults and any snapshot
    ''' values on top.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Delete)
    End Sub

    Public Sub AfterDelete()
        ' Asks to close the form only when the last slip is gone during normal use. It does
        ' nothing while the form is closing or the company number is changing.
        If RecordCount() = 0 And Not FormIsClosing And CompanyNumberControl.CompanyNumberChanging = False Then
            ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' Blank means only whitespace across the 13 name, address, SIN, city and postal fields.
    ''' Amounts are not considered.
    ''' </summary>
    Private Function BlankForm() As Boolean
        If (_FirstName1 & _LastName1 & _Initial1 & _FirstName2 & _LastName2 & _Initial2 & _Address1 & _Address2 & _SIN & _City & _Postal & _Name1 & _Name2).Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clears the shared AddressSnapshot, then fills it with this slip's names and address so they
    ''' can be pasted onto another slip.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()
        AddressSnapshot.Name1 = _Name1
        AddressSnapshot.Name2 = _Name2
        AddressSnapshot.Name1Line2 = _Name1Line2
        AddressSnapshot.Name2Line2 = _Name2Line2
        AddressSnapshot.Firstname1 = _FirstName1
        AddressSnapshot.FirstName2 = _FirstName2
        AddressSnapshot.LastName1 = _LastName1
        AddressSnapshot.LastName2 = _LastName2
        AddressSnapshot.Initial1 = _Initial1
        AddressSnapshot.Initial2 = _Initial2
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub

    ''' <summary>
    ''' After writing the stored names and address back, the slip is recalculated so that print
    ''' names, the picklist and the saved row pick up the pasted values.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        _Name1 = AddressSnapshot.Name1
        _Name2 = AddressSnapshot.Name2
        _Name1Line2 = AddressSnapshot.Name1Line2
        _Name2Line2 = AddressSnapshot.Name2Line2

        _FirstName1 = AddressSnapshot.Firstname1
        _FirstName2 = AddressSnapshot.FirstName2
        _LastName1 = AddressSnapshot.LastName1
        _LastName2 = AddressSnapshot.LastName2
        _Initial1 = AddressSnapshot.Initial1
        _Initial2 = AddressSnapshot.Initial2
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    ''' <summary>
    ''' A value type held directly in SS, so Enabled starts False and each field update changes SS
    ''' in place.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Int32
        Dim _Prov As String
        Dim _Country As String
        Dim _RecType As String
    End Structure

    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the R25SUM summary form.
        OpenFormRequest("R25SUM", 1, -1)
    End Sub

End Class
