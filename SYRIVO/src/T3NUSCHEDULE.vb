Imports DT.TelerikFormsAndCode 'Do not remove this needed to ensure that CRUD is available
Imports Common.GlobalsMDI
Imports System.ComponentModel
Imports CrudForm = DT.TelerikFormsAndCode.CrudFormTelerik
Imports System.Drawing.Design
Imports Common.ExtraCode

''' <summary>
''' Detailed information provided to client forms
''' </summary>
''' <remarks></remarks>
Public Class T3NUSCHEDULE
    Inherits T3NU_Schedule_Fields
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private Loading As Boolean
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' The snapshot is hidden from the property grid and from IntelliSense.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)> Dim SS As Snapshot

    ''' <summary>
    ''' Create Class
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        'The following Statement kicks off all constructor processing
        ' Note that 1) These should all match what is in DT.CRUD and 2) some fields are initialized in DEComon (base form)
        ' initialized  in 3) DEComon (base form) should be here, exsiting code should be updated going forward as needed
        TableName = "T3NU"
        KeyCount = 1 : Key1Name = "CompanyNumber" : Key2Name = "~~~~~~"
        IdentityField = "T3NU_ID"

        ''''$ Form Setup
        FormTitle = "T3NU Schedule"
        AutoAddAtEof = False
        InitFields() 'sets all variables to be not modified
        AssociatedForms.Clear() 'Prevents loading of entire form heirarchy, for large forms

        ' 1) Basic Setup Items
        If isDirect Then
            ToBeDisplayed = False
            ' Only a persistent direct instance uses the P connection. Other direct instances stay
            ' on the Local connection.
            If isDirectPersistent Then '( only non-system form table should use a connection other than Local, major source of database locks)
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Local)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else ' Add in forms that are subordinates of this data entry form (can be more levels than typical ones defines # LoadNumber BTW)
            ' Displayed instances always use the P connection, and Deactivated and Closing commit
            ' that connection.
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)

            ' set pointer to CRUD that manipulates THIS form
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP '( only non-system form table should use a connection other than Local, major source of database locks)

            ' 2) Add Event Handlers for Events defined above that other code will respond to ( other Event Handlers are in DEComon)
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd ' Add Event Handlers for Events defined above that other code can raise
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd ' Add Event Handlers for Events defined above that other code can raise
        End If
        ' Any other specialized setup can be done here (defining variables comes first
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub


#Region "These are the functions that do the work of handling data and form manipulation"

    ''' <summary>
    ''' Other Instance Setup Functions (Instance Code The is a must have list of subroutines in interface)
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' if this form has one associated form, you can put the other form's class name here
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()

    End Sub

#End Region

    Public Sub InternalCalcuations() ' nothing is saved in database, all information is easily and quickly calculated
        ' usually internal calculations occuring when different form is selected on a schedule sheet
        _Line1x = 0
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line2c4 = 0

        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line4c4 = 0

        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line6c4 = 0

        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0
        _Line8c4 = 0

        _P2Line1c1 = 0
        _P2Line1c2 = 0

        _P2Line3c1 = 0
        _P2Line3c2 = 0

        _P2Line5c1 = 0
        _P2Line5c2 = 0

        _P2Line7c1 = 0
        _P2Line7c2 = 0

        Select Case GetTrustType((getT3ReturnClass))
            Case Crud.TrustType.Testamentary
                ' Each bracket uses a fixed base plus a rate on the excess over the bracket floor.
                ' The bases follow from the floors: 39612 × 4% ≈ 1584; 1584 + 39612 × 7% ≈ 4357;
                ' 4357 + 49576 × 9% ≈ 8819. Example: Line1 = 50000 gives Line4c2 = 10388, Line6c2
                ' = 727.16 and Line8c2 = 2311.16.
                If _Line1 <= 39612 Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0

                    _Line6c1 = Common.Globals.RoundCur(_Line4c1 * 0.04)
                    _Line8c1 = _Line6c1 + 0

                ElseIf _Line1 <= 79224 Then
                    _Line2c2 = _Line1
                    _Line4c2 = _Line1 - 39612

                    _Line6c2 = Common.Globals.RoundCur(_Line4c2 * 0.07)
                    _Line8c2 = _Line6c2 + 1584
                ElseIf _Line1 <= 128800 Then
                    _Line2c3 = _Line1
                    _Line4c3 = _Line1 - 79224

                    _Line6c3 = Common.Globals.RoundCur(_Line4c3 * 0.09)
                    _Line8c3 = _Line6c3 + 4357
                Else
                    _Line2c4 = _Line1
                    _Line4c4 = _Line1 - 128800

                    _Line6c4 = Common.Globals.RoundCur(_Line4c4 * 0.115)
                    _Line8c4 = _Line6c4 + 8819
                End If
            Case Crud.TrustType.InterVivos
                _Line1x = _Line1

        End Select
        ' Line1x is set only for inter vivos trusts, so Line9 is 0 for testamentary ones.
        _Line9 = Common.Globals.RoundCur(_Line1x * 0.115)
        ' The first 200 is credited at 4% and the rest at 11.5%. Example: Line17AS1 = 500 gives
        ' 200 × 0.04 + 300 × 0.115 = 8 + 34.50 = 42.50. A negative amount falls wholly into
        ' Line10x, and Line11x stays 0.
        _Line10x = Math.Min(200, _Line17AS1)
        _Line11x = Math.Max(0, _Line17AS1 - 200)

        _Line10 = Common.Globals.RoundCur(_Line10x * 0.04)
        _Line11 = Common.Globals.RoundCur(_Line11x * 0.115)
        _Line12 = _Line10 + _Line11

        ' An unknown trust type gives zero basic tax. Line13 is assigned only for the three listed
        ' types.
        Select Case GetTrustType((getT3ReturnClass))
            Case Crud.TrustType.Testamentary
                _Line13 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4

            Case Crud.TrustType.InterVivos
                _Line13 = _Line9
            Case Crud.TrustType.unknown
                _Line13 = 0
        End Select
        _Line14 = _Line12
        _Line15 = Common.Globals.RoundCur(_Line24S8 * 0.2)
        _Line16 = Common.Globals.RoundCur(_Line31S8 * 0.2)
        _Line17 = Common.Globals.RoundCur(_Line30S11 * 0.45)
        _Line18 = _Line14 + _Line15 + _Line16 + _Line17
        ' Credits can reduce the tax to 0 but never below it.
        _Line19 = Math.Max(_Line13 - _Line18, 0)

        _Line21 = _Line19 + _Line20
        ' The credit is dollar for dollar up to 100, then 100 plus half of the excess, capped at
        ' 500. Example: LineA = 500 gives (500 - 100) × 0.5 + 100 = 300. At 900 the formula
        ' reaches exactly 500, so the cap joins the curve with no jump.
        If _LineA <= 100 Then
            _P2Line1c1 = _LineA
            _P2Line3c1 = _P2Line1c1 - 0

            _P2Line5c1 = Common.Globals.RoundCur(_P2Line3c1 * 1)
            _P2Line7c1 = _P2Line5c1 + 0
            _Line24 = _P2Line7c1
        ElseIf _LineA <= 900 Then
            _P2Line1c2 = _LineA
            _P2Line3c2 = _P2Line1c2 - 100

            _P2Line5c2 = Common.Globals.RoundCur(_P2Line3c2 * 0.5)
            _P2Line7c2 = _P2Line5c2 + 100
            _Line24 = _P2Line7c2
        Else
            _Line24 = 500
        End If

        _Line25 = _Line22 + _Line24
        ' Line26 is clamped at 0, in the same way as Line19.
        _Line26 = Math.Max(_Line21 - _Line25, 0)

    End Sub

    Public Sub ZeroTotals()
        ' tell any schedule IT SHOULD BE THERE keep track of the zeroing
    End Sub

    ''' <summary>
    ''' Returns true if all information has been entered with valid values
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Enables controls for user input if "X" is found in string
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function


    ''' <summary>
    ''' Exposes Mapping of Fields that need recalculation or flipping when changed
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        ' Field names are matched in upper case. Any name not listed maps to "_INTERNAL_".
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3nu", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3nu", "_SCHEDULECOUNT_", "isactive")

            Case Else
                Dim tempS As New Common.Globals2.CalculationMappings("T3nu", "_INTERNAL_", "")
                Return tempS
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    ''' <summary>
    ''' Initiates the printing of the form where this class is stored
    ''' </summary>
    Public Sub PrintThisForm()
        '------------ View form on screen (so user can print as needed
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub


    ''' <summary>
    ''' Handles opening this data entry/maintenance form
    ''' </summary>
    Public Sub InitFieldsDef() 'overide if any values are not to be initalized to zero for new rows (ie, business code, provice and country codes)
        ' New rows take the current company, because rows are filtered by CompanyNumber.
        CompanyNumber = Common.Globals.CurrentCompanyNumber '------------ Needed for proper filtering of microsoft access database, 
        If SS.Enabled = True Then

        End If
    End Sub

    ''' <summary>
    ''' Handles releasing of objects and resources for the whole form
    ''' </summary>
    Public Sub Dispose()
        ' Suspended is set before disposing so that calculation and dependent-data handlers return
        ' early during teardown.
        Suspended = True
        DisposeMe()
    End Sub

    ''' <summary>
    ''' Handles Company Number Variable Change in Common
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    ''' <summary>
    ''' Handles Company Number Variable Change in Common
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        ' A company change discards the snapshot so that values from the previous company are not
        ' reused.
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Does internal system and user calcualated values (no form to form related calculations)
    ''' </summary>
    ''' <remarks>BEFORE calling this routine, Make sure that ALL Fields are up to date from the form and T2subs
    ''' Note: This is called several times during loading, and to verify entry just before printing
    ''' Note: This is often called several times for many fields during loading,
    '''       so we must not perform ANY actions related to adding or deleting rows that will require work in LoadDataMVX
    '''       To do this we suspend calculations here during loading, and again at the end of for each LoadMVX Function
    '''       There after we must be suspended outside of this routine ( to stop that in grid events for example)
    '''       We must suspend processing while calcuating (all events before we unsuspend should check for being suspended)
    '''       We should record any major things (deleting/adding rows) and do calcuations after the suspend is turned off
    ''' </remarks>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' While IgnoreLoseFocus is set, nothing is validated, calculated or saved.
        If IgnoreLoseFocus Then Return

        If CheckForNoCurrentCompany() Then Exit Sub ' IF NO CURRENT COMPANY THEN GET OUT
        Dim myTimer As New Common.OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()
        ' Calculations are skipped while either this form or the company-number control is
        ' suspended.
        If Common.CompanyNumberControl.Suspended Or Suspended Then 'Do not do any processing durring loading and unloading of this form. 
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ' do at beginning here so that we are before ourselves, prevents double entry (above is custome code per form, below is ALL total basic interal, and external calcuations)
        ShowRequiredTip() ' highlights fields not filled in when Required Field Textbox has information in it
        isValid(True) ' see if data is valid, fixing problems if possible, popup messages for user if needed
        CheckCompanyObject(True) ' keeps Company Number on form accurate per data base company Name
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1) ' Add Company Name to Heading (if present)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2) ' Add Company Name to Heading (if present)

        ' Internal values are calculated after validation and the company check and before the
        ' display refresh. Listeners of DataChangedEvent then see the new totals before the row is
        ' saved.
        InternalCalcuations() ' calculate internal values

        If ToBeDisplayed Then RefreshDisplay(controlInFocus) ' Put values for all internal and externally values values on form 
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.change)

        ' Whatever the snapshot held no longer applies once values are recalculated.
        SS.Enabled = False

        ' The row is written after the change event is raised.
        UpdateRow(Me) ' rest of record (peice meal)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' update the current object with information from the other object (some fields come from other forms in database)
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <param name="e"></param>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim myTimer As New Common.OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then 'Do not do any processing when things are suspended
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        SomeThingWasChangedInUDD = False ' see if anything was modified in general, IF NOT, CANCEL calculations (for efficient processing)


        ' The runtime type name is compared in upper case, so the casing of the class name
        ' (T3S12Schedule) does not matter. A type not listed leaves the flag False.
        Select Case declass.GetType.ToString.ToUpper()
            Case "SYRIVO.T3RETSCHEDULE".ToUpper() ' update impacted field
                Dim t3RetClass As SYRIVO.T3RETSCHEDULE = CType(declass, SYRIVO.T3RETSCHEDULE)
                SomeThingWasChangedInUDD = HasTrustTypeChanged(declass) ' everytime we setting the trust type ( designed to reduce unecssary declass changes
                ' The two checks are joined with Or, not OrElse, so HasTrustLocationChanged always
                ' runs. A trust-type change found on the line above is kept.
                SomeThingWasChangedInUDD = HasTrustLocationChanged(declass) Or SomeThingWasChangedInUDD ' everytime we setting the trust type ( designed to reduce unecssary declass changes
                ' An overridden field keeps the user's value, and the linked schedule's amount is
                ' not copied in.
                If Not IsOverridden("_Line1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, t3RetClass._Line56)
            Case "SYRIVO.T3S8SCHEDULE".ToUpper()
                Dim t3S8 As SYRIVO.T3S8SCHEDULE = CType(declass, SYRIVO.T3S8SCHEDULE)
                If Not IsOverridden("_Line24S8") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, t3S8._Line24)
                If Not IsOverridden("_Line31S8") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, t3S8._Line31) 'S8
            Case "SYRIVO.T3S11SCHEDULE".ToUpper()
                Dim t3S11 As SYRIVO.T3S11SCHEDULE = CType(declass, SYRIVO.T3S11SCHEDULE)
                If Not IsOverridden("_Line17AS1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, t3S11._Line17A) 'S11
                If Not IsOverridden("_Line30S11") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, t3S11._Line30) 'S11
            Case "SYRIVO.T3S12SCHEDULE".ToUpper()
                Dim t3S12 As SYRIVO.T3S12Schedule = CType(declass, SYRIVO.T3S12Schedule)
                If Not IsOverridden("_Line20") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20, t3S12._P6LineK) 'S12
        End Select
        ' Add to any total that is supposed to accumulate from this piece of data (most of the time this is just code for formula on schedules which carry to RET dependent data formulas)
        ' Add other dependent data of same type to total, then optionally call an external calculation routine (following this pattern for maximum efficiency and security)
        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub

#Region "Standard Events"


    ''' <summary>
    ''' Handle the Getting Focus Event
    ''' </summary>
    ''' <param name="declass">Use this to allow access to the actual Data Entry Form</param>
    Public Sub Activated(declass As Object)
        ' IgnoreLoseFocus is consumed once. The first activation after it is set only clears it,
        ' and DoCalculationsOnThisDataEntryForm returns early while it is set.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany() Then Exit Sub ' IF NO CURRENT COMPANY THEN GET OUT

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Handle the Losing Focus Event
    ''' </summary>
    ''' <param name="declass">Use this to allow access to the actual Data Entry Form</param>
    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()

        ' Calculations run before the commit, so the committed row holds the recalculated totals.
        DoCalculationsOnThisDataEntryForm("") 'DO NOT SAVE OR DO DATABASE MAINTENANCE, unlike DataEntry DoCal..
        ' Warning  ---------------  Do not put database maintenace in Calculation routine
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Handle the Closing Event,
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Handle the Opening Event,
    ''' </summary>
    ''' <remarks>IF WE SET CURRENT SLIP AND RELOAD THEN ALL MDI'S WILL GET IT AGAIN, IT IS JUST THE CURRENT MDI THAT GETS CALLED TWICE</remarks>
    Public Sub Opening() 'if the form is opening for a new datasource (current slip) then make sure you thow away old reference values that are invisible
        ' Opening for a new current slip discards the snapshot for the same reason.
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Handle the After Add Event,
    ''' When we 'add a row' while flipping
    ''' </summary>
    Public Sub AfterAdd()

    End Sub

    ''' <summary>
    ''' Handle Before Forward Back and Arrow Navigation,
    ''' </summary>
    Public Sub BeforeNavigate()
    End Sub

    ''' <summary>
    ''' Handle Before Add Event,
    ''' </summary>
    Public Sub BeforeAdd() ' Need to process if a field is guaranteed unique and we need to remember it before adding.

        ' InitFields marks all fields as not modified before InitFieldsDef applies the defaults,
        ' so the defaults are not undone.
        InitFields()
        ' set any defaults here
        InitFieldsDef()
    End Sub

    ''' <summary>
    ''' Handle Before Delete Event,
    ''' </summary>
    Public Sub BeforeDelete()

    End Sub

    ''' <summary>
    ''' Handle After Delete Event,
    ''' </summary>
    Public Sub AfterDelete()

    End Sub

    ''' <summary>
    ''' Handle the Page Changing Event,
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    ''' <summary>
    ''' Carries out any method specific to this class, this is an abstract method forced based on the CRUDForm Interface
    ''' </summary>
    Public Sub FlipForm()
    End Sub

#End Region


#Region "Code Block to Handle all events"
    ''' <summary>
    ''' Code for operation referenced from XML on left side Schedule Sheet
    ''' </summary>
    Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)

        ' _Overrides is comma-separated, so a string holding only commas means no field is
        ' overridden. Overrides are cleared only when the user confirms.
        If _Overrides.Replace(",", "") <> "" Then ' if any of the fields are overriden then after loading clear them and msg the user
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If


        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")

        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Class block 
    ''' </summary>

    Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()

    End Sub

    ''' <summary>
    ''' Class block 
    ''' </summary>

    Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T3nu", 1, -1.0)

    End Sub


    ''' <summary>
    ''' Filing Status
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dd As New FilingStatusUpdateDialog ' DT.TelerikFormsAndCode.FilingStatusUpdateDialog
        dd.Startup(CompanyNumber, "T3NU")
    End Sub

    ''' <summary>
    ''' Jump To Linked Form (from lower left labels)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mov As String, movF As String
        Dim vals() As String
        Try
            ' The Tag is expected as "Form.Field" or "Form.Field.LoadNumber". Example:
            ' "T3S8.Line24.2" opens T3S8 with load number 2 and jumps to _LINE24.
            vals = Split(sender.Tag, ".")
            movF = vals(0).ToString.ToUpper : mov = vals(1).ToString.ToUpper
            ' Field names are matched in their underscore form, so the leading underscore may be
            ' left out of the Tag.
            If Not mov.StartsWith("_") Then mov = "_" & mov
            Dim LoadNumber As Int32
            If vals.Length = 3 Then
                ' A non-numeric third part fails the conversion. It lands in the Catch, as does a
                ' missing Tag or a Tag with fewer than two parts.
                LoadNumber = vals(2)
            Else
                LoadNumber = 1
            End If
            Common.RemoteClass.OpenFormRequest(movF, LoadNumber, -1.0)
            T3JumpTo(movF, mov)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub

#End Region

End Class
