''' <summary>
''' Binds the DEFORMS table, keyed by FORMNAME and DEFORMS_ID, to the inherited Crud behaviour and
''' supplies the hooks it exposes. Adding a row first clears and then defaults the fields.
''' Calculation passes push the stored back color onto a button, raise DataChangedEvent and write
''' the row. The dependent-data pass reloads rows when the programmers-mode form or version changes.
''' A private Snapshot records the version seen at the last calculation pass so a row added later
''' inherits it, and Opening and CompanyNumberChanged2 switch that off.
''' </summary>
Public Class DEForms
    Inherits DEForms_Fields
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    ''' <summary>
    ''' SS.Enabled is set True by each completed calculation pass and False by Opening and
    ''' CompanyNumberChanged2.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim FormVersion As String
    End Structure

    ''' <summary>
    ''' Both branches set up the metadata connection and call InitFields. Only the non-direct branch
    ''' attaches the add handlers, and only the direct branch forces ToBeDisplayed to False.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        TableName = "DEFORMS"
        KeyCount = 2
        Key1Name = "FORMNAME"
        Key2Name = "DEFORMS_ID"
        IdentityField = "DEFORMS_ID" ' Autoincrement primary key (leave blank if not one)
        AssociatedForms.Clear()
        FormCaresAboutCompanyNumber = False
        If isDirect Then
            ' crud initialization
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateMetadataDConnection(Common.ProgrammersModeVariables.FormInFocusForMetaDataD, DT.DataAccess.ConnectionStateType.ForceOpen)
            DTCrudx = DT.DataAccessInterface.DTMetadataD
        Else
            ' crud initialization
            AutoAddAtEof = False
            DT.DataAccessInterface.CreateMetadataDConnection(Common.ProgrammersModeVariables.FormInFocusForMetaDataD, DT.DataAccess.ConnectionStateType.ForceOpen)
            DTCrudx = DT.DataAccessInterface.DTMetadataD
            InitFields()
            ' This wiring makes an add run BeforeAdd, and so InitFields and InitFieldsDef, before
            ' the new row is filled.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        FormName = Common.ProgrammersModeVariables.FormInFocusForMetaDataD
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        ' Returns "X" for every property name.
        Return "X"
    End Function

    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
        Dim ph As String = fieldName.ToString.ToUpper
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, currentSortOrder As String)
        ' The combo is cleared and nothing is added back, so it ends empty.
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
    End Sub
    ''' <summary>
    ''' Suspended is set before DisposeMe, so any calculation or dependent-data pass raised during
    ''' disposal returns at its early exit.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    ''' <summary>
    ''' Defaults for a new row. For example, if the last calculation pass saw version "3",
    ''' _FormVersion is first set to "1" and then overwritten with "3". After Opening, it stays "1".
    ''' </summary>
    Public Sub InitFieldsDef()
        FormName = Common.ProgrammersModeVariables.ProgrammersModeForm
        _Active = True
        _FormVersion = "1" ' Initial version 
        _PageCount = 1
        If SS.Enabled Then _FormVersion = SS.FormVersion
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        Dim ot As New Common.OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        ' Either the global company-number suspension or this object's own Suspended flag skips
        ' the whole pass, including the row write.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then

        End If
        If PickListOn Then

        End If

        ' An empty _BackColor shows as Gray on the button. Otherwise the stored string is decoded
        ' into the button's color.
        If _BackColor <> "" Then
            GControlByElmName("BTNBackColor", False, -1).backcolor = Common.Globals.DecodeColor(_BackColor)
        Else
            GControlByElmName("BTNBackColor", False, -1).backcolor = Color.Gray
        End If
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)
        ' The version is recorded only after the row data is final, so the next BeforeAdd copies
        ' the current version.
        SS.Enabled = True
        SS.FormVersion = _FormVersion
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    Public Sub UpdateDependentData(ByVal declass As Object, Optional ByVal e As Common.Globals3.ActionType = Common.Globals3.ActionType.Change)
        Dim ot As New Common.OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' Reloads only when the form name or version no longer matches the programmers-mode
        ' globals. Quotes are doubled for the filter, so version 2'b becomes Formversion = '2''b'.
        If FormName <> Common.ProgrammersModeVariables.ProgrammersModeForm Or _FormVersion <> Common.ProgrammersModeVariables.ProgrammersModeFormVersion Then
            FormName = Common.ProgrammersModeVariables.ProgrammersModeForm
            Filter = "Formversion = '" & Replace(Common.ProgrammersModeVariables.ProgrammersModeFormVersion, "'", "''") & "'"
            RefreshMasterDataSet(False)
            MoveFirst(False)
        End If

        ' This pass runs even without a reload, so the button color and the snapshot always follow
        ' the current row.
        DoCalculationsOnThisDataEntryForm("")
        RefreshDisplay("")

        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    Public Sub Activated(ByVal declass As Object)
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when data has already been loaded.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
    End Sub
    Public Sub BeforeNavigate()
    End Sub

    Public Sub Closing()
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
    End Sub
    ''' <summary>
    ''' The order matters: InitFields blanks the fields first and InitFieldsDef then applies
    ''' defaults. Reversing the two calls would wipe the defaults.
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
    Public Sub CodeBlock2(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ph As New ColorDialog
        If _BackColor <> "" Then ph.Color = Common.Globals.DecodeColor(_BackColor)
        ph.CustomColors = GetCommonColors()
        ' If the dialog is cancelled, the method returns before anything changes, so _BackColor
        ' and the row stay as they were.
        If ph.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return

        ' The chosen color is encoded back to a string for storage, and sender is colored directly
        ' through a late-bound call.
        _BackColor = Common.Globals.EncodeColor(ph.Color)
        sender.backcolor = ph.Color
        If ToBeDisplayed Then RefreshDisplay("")
        UpdateRow()
    End Sub
    Public Sub CodeBlock3(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
End Class
