''' <summary>
''' Holds one RL-15 slip record from table R15, keyed by company number and R15_ID, and fills its
''' boxes from the associated R15Summary. SetupFieldMappings builds an ordered list that pairs
''' summary properties with slip properties and a method letter. AllocateSumToSlip walks that list:
''' it scales "A" amounts by the partner's share, copies "C" values, converts "D" values to dates,
''' and skips any box the user has overridden. DoCalculationsOnThisDataEntryForm is the
''' recalculation pass after edits. It validates the slip, keeps the pick list current, shows
''' summary values on the form, records defaults for the next added slip, recomputes derived fields
''' and saves the row. UpdateDependentData runs when a summary changes; it raises
''' UpdadeDependStackCount_1 around the allocation, which blocks re-entry and causes an extra save
''' inside the recalculation.
''' </summary>
Public Class R15Slip
    Inherits R15_Slip_Fields

    Private Loading As Boolean
    ''' <summary>
    ''' Set True by CalculatePartnersShare whenever the share changes. AllocateSumToSlip does its
    ''' work only while this is True, or when the caller forces it, and it clears the flag first.
    ''' </summary>
    Public NeedAllocate As Boolean

    ''' <summary>
    ''' isDirect picks between a hidden class on the plain tax-slip connection and a grid-backed
    ''' form on the "P" connection. Only the grid mode registers associated forms and the add
    ''' handlers.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)

        TableName = "R15"
        ' Two keys: CompanyNumber and the identity column R15_ID. GetPickListSql also uses
        ' IdentityField as the default sort order when none is set.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "R15_ID"
        IdentityField = "R15_ID"
        FormTitle = "RL-15 Slip"

        ' Cleared first so the grid branch starts from exactly the two names it adds; the direct
        ' branch leaves the list empty.
        AssociatedForms.Clear()

        '   Tax summary codes.
        SetupFieldMappings()

        '---------------------------------------------------
        If isDirect Then
            '  This is the Direct (non-Datagrid) use
            AutoAddAtEof = False
            ToBeDisplayed = False
            ' In direct mode InitFields runs before the connection exists and DTCrudx is assigned;
            ' the grid branch assigns DTCrudx before calling InitFields.
            InitFields()
            DT.DataAccessInterface.CreateTaxSlipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            '---------------------------------------------------
            'New block added 2001.01.28 to handle extra save in Doeh
            '    It is a problem because AddEof can occur inside DoCalc
            AutoAddAtEof = True
            CanHavePickList = True
            ' These names match the strings that Setup2 tests in order to build the hidden summary
            ' and schedule classes.
            AssociatedForms.Add("R15SUM")
            AssociatedForms.Add("R15SA")
            '  This is the standard DataGrid use
            DT.DataAccessInterface.CreateTaxSlipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            ' BeforeAdd clears the fields and applies snapshot defaults; AfterAdd raises
            ' DataChangedEvent with ActionType.Add.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        ' Setup the minimum necessary for a form to navigate
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' deDriver is typed Object, so its Add and AddEventHandlersForHiddenClasses members are bound
    ''' at run time. Any str other than "R15SUM" or "R15SA" does nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        '  If an RL-15 form is ever created,  the associated forms must be setup
        If str = "R15SUM" Then
            Dim DE15Sum As New R15Summary(True, False)    'Define atleast one Temp Form for Screen Size
            ' Only the summary gets "R15" registered back as an associated form; the schedule
            ' class is added without that back link.
            DE15Sum.AssociatedForms.Add("R15")
            deDriver.Add(DE15Sum)
            deDriver.AddEventHandlersForHiddenClasses(DE15Sum)
        End If

        If str = "R15SA" Then
            Dim DERL15SASchedule As New R15SASchedule(True, False) '  Define atleast one Temp Form for Screen Size
            deDriver.Add(DERL15SASchedule)
            deDriver.AddEventHandlersForHiddenClasses(DERL15SASchedule)
        End If
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' One summary-to-slip pairing: Sum names the summary property, Slip the slip property, Method
    ''' picks how the value moves, and FromSchedule records a source schedule name.
    ''' </summary>
    Structure FieldMapping
        Dim Sum As String
        Dim Slip As String
        Dim Method As String
        Dim FromSchedule As String

        Public Sub New(ByVal sum As String, ByVal slip As String, ByVal method As String, ByVal fromSchedule As String)
            Me.Sum = sum
            ' An empty slip name falls back to the summary name. For example, ("_Box2", "", "A",
            ' "") would read and write _Box2 on both sides.
            If slip = "" Then
                Me.Slip = sum
            Else
                Me.Slip = slip
            End If
            Me.Method = method
            Me.FromSchedule = fromSchedule
        End Sub

    End Structure
    ''' <summary>
    ''' An ArrayList of boxed FieldMapping values. The list order is the order in which
    ''' AllocateSumToSlip writes boxes and the display loop fills the SUM controls.
    ''' </summary>
    Public FieldMappings As New ArrayList

    ''' <summary>
    ''' Cleared first, so calling it again rebuilds the list instead of appending duplicates.
    ''' Letters used here are "A" (scale by share), "C" (copy as is) and "D" (copy as date). No
    ''' entry here uses the "E" branch of AllocateSumToSlip.
    ''' </summary>
    Private Sub SetupFieldMappings()

        FieldMappings.Clear()

        ' NB.  Method A means ALLOCATE, while "C" means COPY

        FieldMappings.Add(New FieldMapping("_NetTotalBusiness", "_Box1", "A", ""))
        FieldMappings.Add(New FieldMapping("_NetRental", "_Box3", "A", ""))
        ' The only mapping that sets FromSchedule, here to "R15SB".
        FieldMappings.Add(New FieldMapping("_CCA", "_Box5", "A", "R15SB"))
        FieldMappings.Add(New FieldMapping("_Dividends_E", "_Box6A", "A", ""))
        FieldMappings.Add(New FieldMapping("_Dividends", "_Box6B", "A", ""))
        FieldMappings.Add(New FieldMapping("_Interest", "_Box7", "A", ""))
        FieldMappings.Add(New FieldMapping("_FrnDividends", "_Box8", "A", ""))
        FieldMappings.Add(New FieldMapping("_CapGainReserve", "_Box11", "A", ""))
        FieldMappings.Add(New FieldMapping("_BusInvestLoss", "_Box13", "A", ""))
        ' Method "C": the summary gross total is copied whole to _Box14, not scaled by the
        ' partner's share.
        FieldMappings.Add(New FieldMapping("_GrossTotalIncome", "_Box14", "C", ""))
        FieldMappings.Add(New FieldMapping("_CarryingCharges", "_Box15A", "A", ""))
        FieldMappings.Add(New FieldMapping("_DividendRental", "_Box15B", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box2", "_Box2", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box4", "_Box4", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box9", "_Box9", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box10", "_Box10", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box12", "_Box12", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box16", "_Box16", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box17", "_Box17", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box18", "_Box18", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box19", "_Box19", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box20", "_Box20", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box21A", "_Box21A", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box21B", "_Box21B", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box24A", "_Box24A", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box24B", "_Box24B", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box24C", "_Box24C", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box25", "_Box25", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box26", "_Box26", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box27", "_Box27", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box28", "_Box28", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box29", "_Box29", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box30", "_Box30", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box31", "_Box31", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box32", "_Box32", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box33", "_Box33", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box34", "_Box34", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box35_28", "_Box35_28", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box35_29", "_Box35_29", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box35_30", "_Box35_30", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box35_32", "_Box35_32", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box35_33", "_Box35_33", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box35_34", "_Box35_34", "A", ""))
        ' The percentage is copied, not scaled; scaling a percentage by the share would change its
        ' meaning.
        FieldMappings.Add(New FieldMapping("_PercentageQuebec", "_Box42", "C", ""))
        FieldMappings.Add(New FieldMapping("_Box43", "_Box43", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box44", "_Box44", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box45", "_Box45", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box51", "_Box51", "C", ""))
        FieldMappings.Add(New FieldMapping("_Box53", "_Box53", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box54", "_Box54", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box55", "_Box55", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box60", "_Box60", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box61", "_Box61", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box62", "_Box62", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box63", "_Box63", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box64", "_Box64", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box65", "_Box65", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box66_60", "_Box66_60", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box66_61", "_Box66_61", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box66_62", "_Box66_62", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box66_63", "_Box66_63", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box66_64", "_Box66_64", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box71", "_Box71", "A", ""))
        FieldMappings.Add(New FieldMapping("_Box70", "_Box70", "C", ""))
        FieldMappings.Add(New FieldMapping("_BusinessCode", "_BusinessCode", "C", ""))
        FieldMappings.Add(New FieldMapping("_PartnershipCode", "_PartnershipCode", "C", ""))
        FieldMappings.Add(New FieldMapping("_Box72", "_Box72", "C", ""))
        FieldMappings.Add(New FieldMapping("_Box73", "_Box73", "C", ""))
        ' Method "D" sends the summary value through CDate, so these two boxes must hold values
        ' that convert to dates.
        FieldMappings.Add(New FieldMapping("_Box75", "_Box75", "D", ""))
        FieldMappings.Add(New FieldMapping("_Box76", "_Box76", "D", ""))

    End Sub

    ''' <summary>
    ''' Under method "A" the share is this slip's income divided by the summary income; under "U" it
    ''' is this slip's units divided by the summary units. Under "P" the share is left as entered.
    ''' Example with "U": 3 units of 7 gives Round(3/7*100, 4) = 42.8571. The result is capped at
    ''' 100, with no lower bound.
    ''' </summary>
    Public Overloads Sub CalculatePartnersShare(ByVal Sum As R15Summary)
        ' An overridden share is left alone completely, so NeedAllocate is not raised from here.
        If IsOverridden("PartnersShare") Then Exit Sub
        Dim oldpart As Double = _PartnersShare
        If Sum._AllocationMethod = "A" Then
            _PartnersShare = Math.Round(Common.Globals.DivZ(_IncomeAllocated, Sum._IncomeAllocated) * 100, 4)
        ElseIf Sum._AllocationMethod = "U" Then
            _PartnersShare = Math.Round(Common.Globals.DivZ(_UnitsOwned, Sum._UnitsOwned) * 100, 4)
        End If
        _PartnersShare = Math.Min(100, _PartnersShare)
        ' A changed share marks this slip for reallocation and tells the summary to recalculate
        ' schedule A.
        If _PartnersShare <> oldpart Then
            NeedAllocate = True
            Sum._NeedRecalcForSchA = True
        End If
    End Sub
    ''' <summary>
    ''' Only "U" and "P" derive income from the share; under "A" income is the input that drives the
    ''' share. Example: a total of 40000 at a 42.8571 share gives Round(40000 * 42.8571 / 100, 2) =
    ''' 17142.84.
    ''' </summary>
    Public Overloads Sub CalculateIncomeAllocated(ByVal Sum As R15Summary)
        If IsOverridden("IncomeAllocated") Then Exit Sub
        If Sum._AllocationMethod = "U" Or Sum._AllocationMethod = "P" Then
            _IncomeAllocated = Math.Round(Sum._TotalIncomeToAllocate * _PartnersShare / 100, 2)
        End If
    End Sub
    ''' <summary>
    ''' Runs only when forced or when NeedAllocate is set. It computes share and then income, and
    ''' then pushes every mapped summary value onto the slip.
    ''' </summary>
    Public Sub AllocateSumToSlip(ByVal sumObj As R15Summary, Optional ByVal alwaysExecute As Boolean = False)
        '  If it was done before, do not redo it.   We don't really care though, because this is
        '  but a portion of code mainly done by UpdateDependentData   inside CleanupAfterUpdates
        If Not alwaysExecute And Not NeedAllocate Then Exit Sub

        ' Cleared before calculating; CalculatePartnersShare below sets it True again if the share
        ' changes, which leaves another allocation pending.
        NeedAllocate = False
        '  Ensure the allocation method contains a VALID value
        If Not (sumObj._AllocationMethod = "A" Or sumObj._AllocationMethod = "P" Or sumObj._AllocationMethod = "U") Then
            ' This writes "A" back onto the summary object itself, so the summary keeps the
            ' corrected method afterwards.
            sumObj._AllocationMethod = "A"
        End If
        ' Share must come first, because under "U" CalculateIncomeAllocated multiplies by the
        ' freshly computed _PartnersShare.
        CalculatePartnersShare(sumObj)
        CalculateIncomeAllocated(sumObj)

        ' Taken after the share update, so every "A" box uses the same current fraction; a share
        ' of 42.8571 gives pct 0.428571.
        Dim pct As Double = _PartnersShare / 100

        For Each fm As FieldMapping In Me.FieldMappings
            If fm.Slip <> "" And fm.Sum <> "" Then
                ' Overridden boxes keep their own values; FlipOverrides turns this on or off for
                ' every box at once.
                If Not IsOverridden(fm.Slip) Then
                    ' Summary properties are looked up by upper-cased name, for example
                    ' "_NETRENTAL".
                    Dim sumObj2 As Object = sumObj.GetValueByProperty(fm.Sum.ToUpper)
                    If fm.Method = "A" Then
                        SetValueByProperty(fm.Slip, Math.Round(CDbl(sumObj2) * pct, 2))
                    ElseIf fm.Method = "C" Then
                        SetValueByProperty(fm.Slip, sumObj2)
                    ElseIf fm.Method = "D" Then
                        SetValueByProperty(fm.Slip, CDate(sumObj2))
                    ElseIf fm.Method = "E" Then
                        ' "E" writes no property; it only sets the text of the control named by
                        ' the slip field, formatted as Text2.
                        UControlByElmName(fm.Slip, "Text", Common.ValidationAndFormatting.FormatMaster(sumObj2, Common.Globals.BoxType.Text2, "DE"), -1)
                    End If
                End If
            End If
        Next
        Common.ProgrammersModeVariables.myDebugLine("Partnershipcalcs", "AllocateSumToSlip")
    End Sub


    Public Sub PopulatePrintFieldsOnSlip()
        ' Builds "Last, First" from trimmed parts, for example "Smith, Jane". With both names
        ' blank the result is ", ". This value feeds the pick list and the print name.
        _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName)
    End Sub

    ''' <summary>
    ''' Every slip counts as active; DoCalculationsOnThisDataEntryForm stores the result in
    ''' _IsActive.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Marks every R15 row of the company active through the shared helper. The grid connection is
    ''' closed afterwards unless leaveConnectionOpen is True.
    ''' </summary>
    Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim tf As String = "True"
        SetIsActiveForAllSlips_Code("R15", companyNumber, tf, initMode, "IsActive", "")
        If leaveConnectionOpen = False Then      ' Close the connection if necessary
            DT.DataAccessInterface.CloseTaxslipconnectionP()
        End If
    End Sub

    ''' <summary>
    ''' With fixIfInvalid False, an unknown report code returns False at once and leaves
    ''' _SlipStatusText unchanged. With True, FixInvalid supplies a replacement, with "R" as the
    ''' default, and the method always returns True.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        If Not Lists.IsValidListItem(_ReportCode, "SLIPSTATUSRL") Then
            If fixIfInvalid Then
                _ReportCode = FixInvalid("_ReportCode", "SLIPSTATUSRL", "R")
            Else
                Return False
            End If
        End If

        ' Only "D" and "A" produce status text; "O", the default set in InitFieldsDef, and any
        ' other code clear it.
        Select Case _SlipStatus
            Case "D"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' R15_ID and NAME1TOPRINT both show the print name; PARTNERID prefixes the partner id, as in
    ''' "12: Smith, Jane". An unknown sort order asserts in debug builds and falls back to the name.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "R15_ID"
                Return _Name1ToPrint
            Case "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "PARTNERID"
                Return _PartnerID.ToString & ": " & _Name1ToPrint
            Case Else
                Debug.Assert(False, "Invalid GetPickListItemName - " & TableName)
                Return _Name1ToPrint
        End Select
    End Function
    ''' <summary>
    ''' Same rules as above but read from a pick-list row, so the column names must match those
    ''' selected by GetPickListSql.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "R15_ID"
                Return dr("NAME1TOPRINT")
            Case "NAME1TOPRINT"
                Return dr("NAME1TOPRINT")
            Case "PARTNERID"
                Return dr("PARTNERID").ToString & ": " & dr("NAME1TOPRINT")
            Case Else
                Debug.Assert(False, "Invalid GetPickListItemName2 - " & TableName)
                Return dr("NAME1TOPRINT")
        End Select
    End Function

    ''' <summary>
    ''' An empty SortOrder becomes R15_ID before the Select. Quotes in the company number are
    ''' doubled, while SortOrder goes into ORDER BY as it stands.
    ''' </summary>
    Public Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        Select Case SortOrder.ToUpper
            Case "R15_ID"
                Return "Select Name1ToPrint,R15_ID " & _
                        " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "NAME1TOPRINT"
                Return "Select Name1ToPrint,R15_ID " & _
                        " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "PARTNERID"
                ' PartnerID is selected only for this sort, because the DataRow overload of
                ' GetPickListItemName reads it only in the PARTNERID case.
                Return "Select PartnerID,Name1ToPrint,R15_ID" & _
                         " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                Debug.Assert(False, "Invalid GetPickListSQL - " & TableName)
                Return "Select Name1ToPrint,R15_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select
    End Function

    ''' <summary>
    ''' Only two sort choices are offered, entry sequence (R15_ID) and name; currentSortOrder is not
    ''' read here.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "R15_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))
    End Sub


    ''' <summary>
    ''' A leading underscore is stripped, then every name falls through to Case Else and gets the
    ''' "_INTERNAL_" mapping for table R15.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As String) As Common.Globals2.CalculationMappings
        '  Built as a convenience so you can type in a fieldname from a list of fields, and get
        '  some hints of what calculations are involved in populating the contents of that field
        '  Lots of possibilities in this routine, and it is not always correct, or enough.
        '  But it should be enough to get you in the ball park.
        If fieldName.StartsWith("_") Then fieldName = fieldName.Substring(1)

        Select Case fieldName.ToUpper

            Case Else
                Return New Common.Globals2.CalculationMappings("R15", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub PrintThisForm() '  DIRECT
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Fills defaults for a new slip. When a snapshot has been taken, province, country, member
    ''' code, record type and overrides are carried over from the last recalculated slip. The
    ''' snapshot's _ReportCode is not applied here, so a new slip always starts with "R".
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        _ReportCode = "R"    '  R-report, A-amend, D-delete
        _SlipStatus = "O"   '  Set to Original,   A-amended, C-cancel,  D-deleted
        _OkToEmailSlip = True
        _RecType = "1"

        If SS.Enabled Then
            '  This form has been suspended (probably because we used the templates to create the form.)
            _Prov = SS._Prov
            _Country = SS._Country
            _MemberCode = SS._MemberCode
            _RecType = SS._RecType
            _Overrides = SS._Overrides
        End If
    End Sub

    '-------------------------------  >>>  Start of Standard Code Block

    Public Sub Dispose()
        ' Suspended is set before disposal so that DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData exit at once if they are called during teardown.
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    ''' <summary>
    ''' Filled at the end of each recalculation and read by InitFieldsDef. Enabled is reset by
    ''' Opening and CompanyNumberChanged2, so defaults do not carry across forms or companies.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Prov As String
        Dim _Country As String
        Dim _MemberCode As String
        Dim _ReportCode As String
        Dim _RecType As String
        Dim _Overrides As String
    End Structure

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' Removes a slip that was started but not completed before the company switches, so it is
        ' not saved under the old company.
        DeleteIncompleteSlip()
    End Sub


    Public Sub CompanyNumberChanged2()
        SS.Enabled = False  '  Force defaults to be loaded on EOF.
        RaiseEvent LoadPicklistEvent()
    End Sub

    Public Sub InitOneSlip(ByVal x As R15Slip, ByVal source As String)
        ' Validation runs before the scan, so the report code is repaired before the print fields
        ' are built.
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub

    Public Sub ScanOneSlip(ByVal x As R15Slip)
        PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub FixOneSlip(ByVal x As R15Slip)
        x.isValid(True)
    End Sub


    ''' <summary>
    ''' The full recalculation pass for this slip. It validates, refreshes the pick list and summary
    ''' display, applies limits and rounding, snapshots defaults, runs InternalCalculations and
    ''' saves. SUM is fetched on every call, including hidden ones, because InternalCalculations
    ''' needs it.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        Dim SUM As R15Summary

        ' Activated sets this flag back to False, so a recalculation triggered by the focus change
        ' that accompanies activation is skipped.
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        Dim tmr As New Common.OurTimer
        tmr.StartTimer()
        tmr.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' For a non-blank slip on an auto-add form, any pending cancel-add status note is cleared,
        ' because the new row now has content.
        If BlankForm() Then
            ' Do nothing
        Else
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks that no name has been captured yet; seeding it here stops the first pass
        ' from sending a pick-list update.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If

        If PickListOn Then
            ' The "U" update is sent only when the shown name actually changed, for example after
            ' the last name is edited.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", R15_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ShowRequiredTip()
        ' Repairs the report code before anything is saved further down.
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            ' The original serial field can be edited only on amended slips (report code "A").
            UControl("_SerialOriginal", "Enabled", _ReportCode = "A")
        End If

        AssociatedSummaryName = "R15SUM"    '  DEFAULT to R15Summary
        ' A new summary is built only as a template argument; GetAssociatedSummaryObject returns
        ' the summary instance that is actually used.
        SUM = New R15Summary(True, False)
        SUM = GetAssociatedSummaryObject(SUM)

        If ToBeDisplayed Then
            ' A field becomes overridable when it is computed. Under "A" income is entered and
            ' share is derived; under "P" share is entered and income is derived; under "U" both
            ' are derived, so both can be overridden.
            SetOverridable("_IncomeAllocated", Not (SUM._AllocationMethod = "A"))
            SetOverridable("_PartnersShare", Not (SUM._AllocationMethod = "P"))
        End If

        If ToBeDisplayed Then
            Dim tmr2 As New Common.OurTimer
            tmr2.StartTimer()
            tmr2.RestartTimer()
            ' Shows each mapped summary value in a control named "SUM" plus the slip field, for
            ' example "SUM_Box1". Nothing values are skipped, and overrides are not consulted
            ' here.
            For Each fm As FieldMapping In Me.FieldMappings
                Dim sumObj2 As Object = SUM.GetValueByProperty(fm.Sum.ToUpper)
                If Not sumObj2 Is Nothing Then
                    UControlByElmName("SUM" & fm.Slip, "Text", Common.ValidationAndFormatting.FormatMaster(sumObj2, Common.Globals.BoxType.Text2, "DE"), -1)
                End If
            Next
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            UControlByElmName("YearEnd", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._YearEnd, Common.Globals.BoxType.ShortDate, "DE"), -1)
            UControlByElmName("PartnershipId", "Text", (SUM._PartnershipId), -1)
            UControlByElmName("TaxShelterId", "Text", (SUM._TaxShelterId), -1)
            UControlByElmName("SUM_BusinessCode", "Text", (SUM._BusinessCode), -1)
            UControlByElmName("SUM_BusinessCodeDescription", "Text", (Lists.ListLookup(SUM._BusinessCode, "R15BUSINESSCODES")), -1)
            UControlByElmName("SUM_PartnershipCode", "Text", (SUM._PartnershipCode), -1)
            UControlByElmName("SUM_TaxShelterCode", "Text", (SUM._TaxShelterCode), -1)
            UControlByElmName("SUM_TaxShelterDesc", "Text", (SUM._TaxShelterDesc), -1)

            UControlByElmName("SUM_UnitsOwned2", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._UnitsOwned, Common.Globals.BoxType.LongInteger2, "DE"), -1)
            UControlByElmName("SUM_PartnersShare2", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._PartnersShare, Common.Globals.BoxType.NonNegativePercent, "DE"), -1)
            UControlByElmName("SUM_UnitsOwned", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._UnitsOwned, Common.Globals.BoxType.LongInteger2, "DE"), -1)
            UControlByElmName("SUM_PartnersShare", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._PartnersShare, Common.Globals.BoxType.NonNegativePercent, "DE"), -1)
            UControlByElmName("SUM_CapitalStart", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._CapitalStart, Common.Globals.BoxType.Text2, "DE"), -1)
            UControlByElmName("SUM_CapitalContributed", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._CapitalContributed, Common.Globals.BoxType.Text2, "DE"), -1)
            UControlByElmName("SUM_OtherAdjustments", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._OtherAdjustments, Common.Globals.BoxType.Text2, "DE"), -1)
            UControlByElmName("SUM_IncomeAllocated", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._IncomeAllocated, Common.Globals.BoxType.Text2, "DE"), -1)
            UControlByElmName("SUM_Drawings", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._Drawings, Common.Globals.BoxType.Text2, "DE"), -1)
            UControlByElmName("SUM_CapitalEnd", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._CapitalEnd, Common.Globals.BoxType.Text2, "DE"), -1)
            UControlByElmName("SUM_Box50", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._Box50, Common.Globals.BoxType.LongInteger2, "DE"), -1)
            ' Box 52 on the summary side is shown as the product of summary boxes 50 and 51; no
            ' summary field is read for it.
            UControlByElmName("SUM_Box52", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._Box50 * SUM._Box51, Common.Globals.BoxType.Text2, "DE"), -1)
            UControlByElmName("SUM_Box70", "Text", (SUM._Box70), -1)
            UControlByElmName("SUM_Box72", "Text", (SUM._Box72), -1)
            UControlByElmName("SUM_Box73", "Text", (SUM._Box73), -1)
            UControlByElmName("SUM_Box75", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._Box75, Common.Globals.BoxType.ShortDate, "DE"), -1)
            UControlByElmName("SUM_Box76", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._Box76, Common.Globals.BoxType.ShortDate, "DE"), -1)


            '--- CASE MANAGEMENT
            If SUM._AllocationMethod = "A" Or SUM._AllocationMethod = "U" Then
                If Not IsOverridden("_PartnersShare") Then
                    ' The loaded row's override list is searched for ",_PARTNERSSHARE,". It
                    ' matches only when the name is wrapped in commas, that is, when the share was
                    ' overridden when loaded but is not overridden now.
                    Dim fs As String = UCase(GetOrigValue("Overrides", OrigValues))
                    If fs.Contains(",_PARTNERSSHARE,") Then
                        ' Flagging totals lets the summary recompute once this slip's share is no
                        ' longer a fixed override; the summary share display is set to 100 in the
                        ' meantime.
                        SUM._NeedTotals = True      '  This can cause CleanupAfterUpdates to run on the summary
                        UControlByElmName("SUM_PartnersShare", "Text", Common.ValidationAndFormatting.FormatMaster(100, Common.Globals.BoxType.NonNegativePercent, "DE"), -1)
                    End If
                End If
            End If

            '--- CASE MANAGEMENT
            If SUM._AllocationMethod = "P" Or SUM._AllocationMethod = "U" Then
                If Not IsOverridden("_IncomeAllocated") Then
                    Dim fs As String = UCase(GetOrigValue("Overrides", OrigValues))
                    If fs.Contains(",_INCOMEALLOCATED,") Then
                        SUM._NeedTotals = True      '  This can cause CleanupAfterUpdates to run on the summary
                        ' The same check for income: an override removed since loading triggers
                        ' summary totals and shows the full amount to allocate.
                        UControlByElmName("SUM_IncomeAllocated", "Text", Common.ValidationAndFormatting.FormatMaster(SUM._TotalIncomeToAllocate, Common.Globals.BoxType.Text2, "DE"), -1)
                    End If
                End If
            End If

        End If

        ' Forced into 0 to 100 using the absolute value: -30 becomes 30, and 150 becomes 100.
        _Box74 = Math.Min(Math.Abs(_Box74), 100)

        _PartnersShare = Math.Round(_PartnersShare, 4)
        _UnitsOwned = Math.Round(_UnitsOwned, 0)

        _IsActive = IsActiveSlip()
        ScanOneSlip(Me)
        ' Captures this slip's values so InitFieldsDef can reuse them when the next slip is added.
        SS.Enabled = True   ' Capture the defaults for the next add.
        SS._Prov = _Prov
        SS._Country = _Country
        SS._MemberCode = _MemberCode
        SS._RecType = _RecType
        SS._Overrides = _Overrides
        SS._ReportCode = _ReportCode
        ' SUM is passed, so share and income are recalculated again after the display step.
        InternalCalculations(SUM)
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If


        '-- CASE MANAGEMENT

        If UpdadeDependStackCount_1 = 1 Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Extra Save  ------------------" & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden") & " " & UpdadeDependStackCount_1.ToString)
            UpdateRow(Me)
        End If

        ' ActionType.Doeh tells listeners that this save came from the recalculation and not from
        ' a user add or delete.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Doeh)

        NeedToResetTabStops = False
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & tmr.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Box 52 is box 50 times box 51, rounded as currency. Capital at the end is start +
    ''' contributed + adjustments + income allocated - drawings; for example 1000 + 500 + 0 + 2500 -
    ''' 300 = 3700. Share and income are recomputed only when a summary is supplied.
    ''' </summary>
    Public Sub InternalCalculations(Optional ByVal sumObj As R15Summary = Nothing)
        _Box52 = Common.Globals.RoundCur(_Box50 * _Box51)
        _CapitalEnd = _CapitalStart + _CapitalContributed + _OtherAdjustments + _IncomeAllocated - _Drawings
        If Not sumObj Is Nothing Then
            CalculatePartnersShare(sumObj)
            CalculateIncomeAllocated(sumObj)
        End If
    End Sub

    ''' <summary>
    ''' Entered when another class reports a change. Only an R15Summary sender causes a forced
    ''' allocation, and every sender causes a recalculation and save of this slip.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        'Intricate logic occurs in the DOEH of R15Slip..
        '     #1 OK....  User is not adding or deleting slip manually.. = ActionType.Update )
        '              Could be caused from BS/IS    (from a totals record)
        '     #2  A record is being added or deleted in the detail,  or in an schedule such as R15SA, (from BS/IS)
        '     #3  This form decides to save the record  (from within DOEH)   in (actionType.Doeh ) 
        '            forcing a save.
        '      AS a general rule..   a change here in R15Slip will be reflected by the
        '               (ActionTipe.DoEH)    but it rarely goes anywhere.
        '     #1 can set need to totals if Allocation methods changed
        '-------------------------------------------------

        If UpdadeDependStackCount_1 >= 1 Then Exit Sub

        Dim tmr As New Common.OurTimer
        tmr.StartTimer()
        tmr.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        ' Matched against the full type name "SYRIVO.R15SUMMARY", so a summary class from any
        ' other namespace takes only the recalculation path.
        Dim whichForm As String = declass.GetType.ToString.ToUpper
        If whichForm = "SYRIVO.R15SUMMARY".ToUpper Then
            ' Raised before the allocation and lowered at the end. While it is 1,
            ' DoCalculationsOnThisDataEntryForm performs its extra UpdateRow.
            UpdadeDependStackCount_1 += 1
            Dim sumObj As R15Summary = declass
            ' This event is being fired from the associated Summary form
            AllocateSumToSlip(sumObj, True)

        End If
        '---------------------------------------------------
        '  Force a recalc and resave 
        'Do not RaiseEvent because if THIS form is the parent of the summary
        'code, then we don't want to cause a requery, it disturbs the datagrid.
        'DoCalc Will fire UpdDepend
        DoCalculationsOnThisDataEntryForm("")


        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & tmr.ElapsedTimeAsString & ")")
        If whichForm = "SYRIVO.R15SUMMARY".ToUpper Then UpdadeDependStackCount_1 -= 1
    End Sub

    Public Sub Activated(ByVal Declass As Object)
        ' The flag is consumed here: one activation is skipped and later ones proceed normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only once data has been loaded, so changes made on another
        ' form show on return.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Public Sub Deactivated(ByVal Declass As Object)
        ClearPositionIndicator()
        ' Deactivating, closing and navigating all commit the grid connection's pending work
        ' first.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' Set before DeleteIncompleteSlip so that AfterDelete, which checks this flag, does not
        ' show the no-more-slips message or request a close while the form is already closing.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        ' A newly opened form starts without inherited defaults and rebuilds its tab stops.
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    ' Form Level Events

    Public Event CloseRequestedEvent(ByVal sender As Object)

    ' Active Events
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)

    ' Research Events
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)
    End Sub

    Public Sub BeforeAdd()
        ' Remove toolStripNew_Click if you do override the BeforeAdd Event
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.ToDelete)
    End Sub


    Public Sub AfterDelete()
        ' If an RL-15 has been added and then deleted, then close all of the RL-15 Summary and RL-15 Schedules forms
        If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub

    ' At the time the user clicks the delete icon, if it is an empty slip, then no confirmation message is requried.
    Private Function BlankForm() As Boolean
        ' Blank means last name, first name, apartment and street are all empty or whitespace once
        ' joined.
        If (_LastName & _FirstName & _Apartment & _Street).Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only city, province, postal code and country are copied; the name fields in the snapshot are
    ''' blanked, and the street is not included.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        '  Copy address constituants into Addrsnapshot
        Common.AddressSnapshot.Clear()
        Common.AddressSnapshot.Name1 = ""
        Common.AddressSnapshot.Name2 = ""
        Common.AddressSnapshot.Firstname1 = ""
        Common.AddressSnapshot.FirstName2 = ""
        Common.AddressSnapshot.LastName1 = ""
        Common.AddressSnapshot.LastName2 = ""
        Common.AddressSnapshot.Initial1 = ""
        Common.AddressSnapshot.Initial2 = ""
        Common.AddressSnapshot.City = _City
        Common.AddressSnapshot.Province = _Prov
        Common.AddressSnapshot.Postal = _Postal
        Common.AddressSnapshot.Country = _Country
    End Sub

    Public Overrides Sub PasteAddress()
        '  Copy the addrSnapshot into the Form Address
        _City = Common.AddressSnapshot.City
        _Prov = Common.AddressSnapshot.Province
        _Postal = Common.AddressSnapshot.Postal
        _Country = Common.AddressSnapshot.Country
        ' Recalculates after pasting, so the pasted address goes through validation and is saved
        ' with the row.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub CodeBlock7(ByVal sender As System.Object, ByVal e As System.EventArgs)   'CloseButton On Menu
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)   'Close twice, to get out of explorer also
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the summary form on the summary's current page, or on page 1 when no summary is
        ' associated.
        Dim m_SUM As New R15Summary(True, False)
        m_SUM = GetAssociatedSummaryObject(m_SUM)
        Dim PAGE As Integer = 1
        If Not m_SUM Is Nothing Then PAGE = m_SUM.PageNumber
        Common.RemoteClass.OpenFormRequest("R15SUM", PAGE, -1)
    End Sub

    ''' <summary>
    ''' sender.Tag is expected as "FORM.ELEMENT" or "FORM.ELEMENT.PAGE". For example,
    ''' "r15sum.Box1.2" gives tag R15SUM, element _BOX1 and page 2. A missing part, a non-numeric
    ''' page or a missing control ends in the catch message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tag As String
        Dim elm As String
        Try
            Dim sp As Array = Split(sender.Tag, ".")
            tag = sp(0).ToString.ToUpper
            elm = sp(1).ToString.ToUpper
            If Not elm.StartsWith("_") Then elm = "_" & elm
            Dim page As Integer
            If sp.Length = 3 Then page = CInt(sp(2)) Else page = 1
            Common.RemoteClass.OpenFormRequest(tag, page, -1)
            ' Focus is moved into the opened form only for the summary; other targets are just
            ' opened.
            If tag = "R15SUM" Then
                Dim dE15SUM As New R15Summary(True, False)
                dE15SUM = GetAssociatedDeClass(tag)

                Dim ctrl As Control = dE15SUM.GControl(elm)
                ctrl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)   'All
        FlipOverrides("ALL")
    End Sub
    Public Sub CodeBlock2(ByVal sender As System.Object, ByVal e As System.EventArgs)   'None
        FlipOverrides("NONE")
    End Sub

    ''' <summary>
    ''' Does nothing unless the form is displayed. Each branch first asks for confirmation and does
    ''' its work only when the confirmation call returns True.
    ''' </summary>
    Public Sub FlipOverrides(ByVal setToStatus As String)
        If ToBeDisplayed Then
            If setToStatus = "ALL" Then

                If Common.Globals.ConfirmNo(Common.Globals.EF(2041, "Overriding the boxes will cause the amounts to be summed up TO the summary instead of being allocated FROM the summary. It will affect ALL RL-15 slips for this company. (This is equivalent to individually overriding each box.)", "La substitution forcée des cases entraînera l'addition des montants AU sommaire plutôt que leur allocation DU sommaire. TOUS les relevés RL-15 pour cette entreprise en seront affectés. (Ceci équivaut à substituer chaque case individuellement.)") & vbCrLf & vbCrLf &
                                       Common.Globals.EF(2042, "OK to continue?", "OK pour continuer?") _
                                      , Common.Globals.EF(2043, "OK to Turn Off Automatic Allocation?", "Désactiver l'allocation automatique?")) Then
                    _Overrides = ""
                    ' Clears the override column on every R15 row of this company before the
                    ' per-box overrides are rebuilt.
                    DTCrudx.ExecuteSQL("Update R15 set overrides='' where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'", False)

                    DTCrudx.CloseConnection()
                    DT.DataAccessInterface.CloseAllConnections(False)

                    Dim c As Common.CommonSpace.ControlInfoElement
                    For Each c In RegisteredControlList
                        ' Only dynamic text controls that allow overriding are set, each of them
                        ' across all slips of the company.
                        If c.ControlType = "DYNTXT" AndAlso IsOverridable(c.PropertyName.ToUpper) Then
                            OverrideOnAllSlips(c.PropertyName.ToUpper, -1, True, R15_ID)
                        End If
                    Next
                    RefreshFromDatabase()
                    ' After the refresh, this slip's reloaded override list is written to every
                    ' R15 row of the company, so all slips end up with the same override list.
                    DTCrudx.ExecuteSQL("Update R15 set overrides='" & Replace(_Overrides, "'", "''") & "' where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'", False)

                    DTCrudx.CloseConnection()
                    DT.DataAccessInterface.CloseAllConnections(False)

                    Common.RemoteClass.ShowMessageBox(Common.Globals.EF(2044, "Procedure is complete.", "La procédure est terminée."), "")
                Else
                    Exit Sub
                End If
            End If

            If setToStatus = "NONE" Then

                If Common.Globals.ConfirmNo(Common.Globals.EF(2045, "Clearing the overrides on all boxes will cause all amounts to be allocated from the summary. Amounts that you have overridden, if any, will be changed. " & vbCrLf & vbCrLf &
            "OK to continue?", "L'effacement des substitutions dans les cases entraînera l'allocation de tous les montants depuis le sommaire. Les montants que vous avez substitués, s'il y a lieu, seront remplacés." & vbCrLf & vbCrLf & "OK pour continuer?") _
                       , Common.Globals.EF(2046, "OK to Allocate Amounts from the Summary?", "Allouer les montants depuis le sommaire?")) Then
                    ' "NONE" clears the override column for the whole company and the in-memory
                    ' copy, so every box is allocated from the summary again.
                    _Overrides = ""
                    DTCrudx.ExecuteSQL("Update R15 set overrides=''  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'", False)

                    DTCrudx.CloseConnection()
                    DT.DataAccessInterface.CloseAllConnections(False)

                    Common.RemoteClass.ShowMessageBox(Common.Globals.EF(2047, "Procedure is complete.", "La procédure est terminée."), "")
                Else
                    Exit Sub
                End If
            End If

        End If
    End Sub

End Class  '  End of Class Definition
