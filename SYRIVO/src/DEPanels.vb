''' <summary>
''' One metadata record per panel of a data entry form. Rows are keyed by FORMNAME and DEPANELS_ID
''' and listed by page, then panel.
''' </summary>
Public Class DEPanels
    Inherits DEPanels_Fields
    ' TABLENAME = DEPanels

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ' unlike reports the trio, 'Setup', 'Revert', and 'DoCalculationsOnThisDataEntryForm' are 
    ' the core of the DEPanels and are essential in all their functions

    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()

        TableName = "DEPANELS"
        SortOrder = "pagenumber,panelnumber"
        ' KeyCount must match the number of KeyNName settings that follow.
        KeyCount = 2
        Key1Name = "FORMNAME"
        Key2Name = "DEPANELS_ID"
        IdentityField = "DEPANELS_ID"
        AssociatedForms.Clear()
        FormCaresAboutCompanyNumber = False

        ' A direct instance is hidden and wires no add handlers, so rows added through it never
        ' get the InitFieldsDef defaults.
        If isDirect Then   ' even though this is silly
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateMetadataDConnection(Common.ProgrammersModeVariables.FormInFocusForMetaDataD, DT.DataAccess.ConnectionStateType.Table)
            DTCrudx = DT.DataAccessInterface.DTMetadataD
        Else
            AutoAddAtEof = False   ' leaving a record empty IGNORES the panel line - makes it easier to get rid of 
            DT.DataAccessInterface.CreateMetadataDConnection(Common.ProgrammersModeVariables.FormInFocusForMetaDataD, DT.DataAccess.ConnectionStateType.Table)
            DTCrudx = DT.DataAccessInterface.DTMetadataD
            InitFields()
            ' These handlers give each new row the defaults from BeforeAdd.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        ' Sets up a default empty record for first use when the slip (programmersmodeform) record is created
        ' Select the defaults for any slip initialization data for this panel type.
        ' This will ensure the data is immediately 'saved'.
        ' Alternatively, it might be a specifically required lookup table
        FormName = Common.ProgrammersModeVariables.FormInFocusForMetaDataD
    End Sub


    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' fieldName must not be Nothing, because ToString is called on it. Every field gets the same
    ''' "_INTERNAL_" mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim ucFieldName = fieldName.ToString().ToUpper()
        Dim retVal2 As Common.Globals2.CalculationMappings

        retVal2 = New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")

        Return retVal2
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        ' No sort options are offered, so the combo is left empty.
        combo.Items.Clear()
    End Sub

    ' Print options could be displayed on the bottom of a panel here
    ' They should perform exactly the same functions as the slip buttons ------------------
    Public Sub PrintThisForm()
    End Sub

    ' dispose of any table structures if they exist
    Public Sub Dispose()
        ' Suspended is set before DisposeMe, so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData return at once if they are raised during teardown.
        Suspended = True
        DisposeMe()
    End Sub

    ' InitFields remains in the definition file - DataDictionary defs should always be in 'INIT.VB'
    Public Sub InitFieldsDef()
        ' A new panel takes its form, page and panel from the current programmer's mode selection.
        FormName = Common.ProgrammersModeVariables.ProgrammersModeForm
        _PageNumber = Common.ProgrammersModeVariables.ProgrammersModePage
        _PanelNumber = Common.ProgrammersModeVariables.ProgrammersModePanel

        ' Note: We should probably deliberately set all these (non FormName) defaults programmatically rather than set them in DataDictionary
        ' This would make it easier to revert (back to slip/panel/line settings)
        _Active = True
        _Banded = True
        _AutoHeight = True   ' copied from panellabel for simplicity
        _BandHeight = 25
        ' Colours are stored as text and read back through DecodeColor.
        _BackColor = "Color [A=255, R=255, G=255, B=192]"
        _BandColor = "Color [A=255, R=255, G=255, B=128]"
        _Height = 50
        _FormVersion = "1"   ' default version

        ' The version is "1" unless the snapshot is enabled. The snapshot holds the version of the
        ' last record saved by DoCalculationsOnThisDataEntryForm, so a panel added after that save
        ' gets the same version.
        If SS.Enabled Then
            _FormVersion = SS.FormVersion   ' keep in synch with the slip, if one exists
        End If
    End Sub

    Public Sub Revert()

        RevertSlip(False)

    End Sub

    Public Sub Reverting()
        ' This is only effectively used when deleting/adding - NOT revert. 
        ' If you want to 'reset' it to some pre-loved state you may want to call InitFields here. 
        ' Revert is used in Slip Setup to revert to slip settings - please note the danger of that here. At that time, this is translated to
        ' 'setup' ! 
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' Don't know when we would want to do this because a company change would wipe out the entire 
        ' panel set and the only thing we could do was recalculate a bunch of seemingly unrelated 
        ' data in another company and it hardly seems worth it. 
        ' More often we could be concerned about data types; e.g. a panel is subsequently reused for
        ' a different data type. 

        ' This is not implemented as our data should be entirely independant of company number, 
        ' or even nature of company (or at least, absolutely ONLY related to the slip number).
        ' This method has no function in a panel data entry

    End Sub

    Public Sub CompanyNumberChanged2()
        ' This should never occur as outlined in the 'before' method
        ' This method has no function in a panel data entry
        SS.Enabled = False
    End Sub

    ' Makes all necessary calculations on a DATA entry form. 
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Set other interdependant or interactive data elements here
        '  This should be called whenever exiting the controlinfocus and also **before** the final UpdateRow.
        ' Inputs may come from here too. 
        Dim mytimer As New Common.OurTimer()
        mytimer.StartTimer()
        mytimer.RestartTimer()
        ' Or evaluates both operands. The whole calculation and the save are skipped while either
        ' flag is set.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
            ' never insert anything here
        End If

        If PickListOn Then ' Items aren't resolved yet.
            ' Select any pick list type from here
            ' Posibly insert a possibly overriding method here to create additional picklists
            ' Do anything that could ever be a pick list here
            ' CounterParty used to be one.  Shouldn't need this - just use a query to resolve how it works.
            ' We probably shouldn't allow any pick lists here.
        End If

        ' An empty colour shows a gray button instead of passing "" to DecodeColor. The
        ' BTNBackColor and BTNBandColor buttons must exist on the form.
        If _BackColor <> "" Then
            GControlByElmName("BTNBackColor", False, -1).backcolor = Common.Globals.DecodeColor(_BackColor)
        Else
            GControlByElmName("BTNBackColor", False, -1).backcolor = Color.Gray
        End If

        If _BandColor <> "" Then
            GControlByElmName("BTNBandColor", False, -1).backcolor = Common.Globals.DecodeColor(_BandColor)
        Else
            GControlByElmName("BTNBandColor", False, -1).backcolor = Color.Gray
        End If

        If ToBeDisplayed Then
            ' NOTE!!!!   Some displayed items may actually belong to the checking.
            ' This code here reflects changes to INPUT values - normally the GUI is the
            ' most likely culprit.  It may even be changed due to other controls or
            ' changes in control

            RefreshDisplay(controlInFocus)

        End If
        ' Listeners are told before UpdateRow runs, so they see the change before the row is
        ' written.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)
        ' Doing this prevents updating unrelated screens while keeping their data 
        ' mutually consistent. 

        '  Now take a snapshot of all the data used in all the calculations privately and cleverly, 
        ' without letting the GUI know what is going on
        SS.Enabled = True
        SS.FormVersion = _FormVersion

        ' Save last, so the written row includes every change made above.
        UpdateRow(CType(Me, Object))
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + mytimer.ElapsedTimeAsString + ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, Optional ByVal e As Common.Globals3.ActionType = Common.Globals3.ActionType.Update)
        Dim mytimer As New Common.OurTimer()
        mytimer.StartTimer()
        mytimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        '  For data entry forms, we probably want to recalculate everything - 
        'UpdateDependentData should translate to 'DoCalculationsOnThisDataEntryForm'
        FormName = Common.ProgrammersModeVariables.ProgrammersModeForm
        ' Page and panel are numeric and go in unquoted. Quotes in the version are doubled to keep
        ' the literal valid: a version of a'b becomes 'a''b'.
        Filter = "pagenumber = " & Common.ProgrammersModeVariables.ProgrammersModePage.ToString & " and panelnumber = " & Common.ProgrammersModeVariables.ProgrammersModePanel.ToString & " and formversion = '" & Replace(Common.ProgrammersModeVariables.ProgrammersModeFormVersion, "'", "''") & "'"
        RefreshMasterDataSet(False)
        ' If several rows match, the first in pagenumber,panelnumber order is the one used.
        MoveFirst(False)
        ' DoCalculations will UpdateRow and UpdateDisplay
        DoCalculationsOnThisDataEntryForm("")

        RefreshDisplay("")
        UpdateRow(CType(Me, Object))
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + mytimer.ElapsedTimeAsString + ")")

    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' The form containing this resource is being activated. 
        ' This prints or displays the position of the form
        ' This may not be the best way to implement this. 

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Refresh only when data is already loaded. A class that has not loaded anything has
        ' nothing stale to replace.
        If DataLoadedInClass Then
            ' It is possible that a one off report was deleted and replaced while this class was dormant - 
            ' in the case of datasets, it could actually exist in the database cache but it is definitely out of sync
            RefreshFromDatabase()
        End If
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ' The form containing this resource is being deactivated. 
        ' This removes the display of the position of the form
        ' This may not be the best way to implement this. 
        ClearPositionIndicator()

    End Sub

    Public Sub BeforeNavigate()
        ' This seems to have very little function. The intended function is to cover missing 
        ' code in DoCalculations... if that was inadvertantly omitted. 
    End Sub
    Public Sub Closing()
    End Sub

    Public Sub Opening()
        ' Possibly nothing needed - everything should be setup in "SETUP" and updated in 
        ' DoCalculations. 

        ' Open any auxiliary tables here.
        ' Possibly open associated lookup tables here for automatic population of data entry 

        ' Do this in the setup methods
        SS.Enabled = False
    End Sub

    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeAdd()
        ' Set any defaults required that differ from the Dictionary defaults or just to Init everything
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub
    Public Sub PageChanging()
        ' tidy up anything happening in the old page before shutting this page down. 
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    Public Sub CodeBlock2(ByVal sender As Object, ByVal e As EventArgs)
        ' Picks the panel back colour, starting from the stored one.
        Dim mycolordialog As New ColorDialog
        mycolordialog.Color = Common.Globals.DecodeColor(_BackColor)
        mycolordialog.CustomColors = GetCommonColors()

        ' On Cancel nothing is stored or written.
        If mycolordialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        _BackColor = Common.Globals.EncodeColor(mycolordialog.Color)

        ' sender is late bound and must expose a BackColor property.
        sender.backcolor = mycolordialog.Color
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        UpdateRow()
    End Sub

    Public Sub CodeBlock3(ByVal sender As Object, ByVal e As EventArgs)
        ' The same steps as CodeBlock2, applied to the band colour.
        Dim mycolordialog As New ColorDialog
        mycolordialog.Color = Common.Globals.DecodeColor(_BandColor)
        mycolordialog.CustomColors = GetCommonColors()

        If mycolordialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        _BandColor = Common.Globals.EncodeColor(mycolordialog.Color)

        sender.backcolor = mycolordialog.Color
        If Me.ToBeDisplayed Then
            Me.RefreshDisplay("")
        End If

        UpdateRow()
    End Sub
    ''' <summary>
    ''' A private copy of the values that calculations depend on, kept apart from the database
    ''' record.
    ''' </summary>
    Private Structure Snapshot

        ' This should store a copy of all the data required to do the calculations
        ' Note that all this data, in theory, could vary from the underlying database 
        ' records and should, at all times, be under our control. 

        ' This next flag tells whether the data was ever initialised. 
        ' If it is enabled, the data has been initialized. 
        Public Enabled As Boolean

        ' add calculation dependant stuff here which is set up by this program and not the normal GUI
        ' to determine when calculations need to be carried out
        ' Any new calculations explicitly require one or more of these
        Public FormVersion As String

    End Structure
    ''' <summary>
    ''' Enabled starts False. It becomes True only after DoCalculationsOnThisDataEntryForm runs.
    ''' </summary>
    Private SS As Snapshot
End Class
