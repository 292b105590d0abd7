''' <summary>
''' Editor for the current user's record in table USERSETTINGS of UserSettings.mdb (BTObjects.objUser,
''' the Setup > User settings screen). The row is keyed by user name; its columns are the properties
''' of UserSettings_Fields.
''' </summary>
Public Class UserSettings
    Inherits UserSettings_Fields
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' With isDirect the instance stays hidden and no add handlers are attached; otherwise an add
    ''' first resets the fields and applies this screen's defaults through BeforeAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        TableName = "USERSETTINGS"
        KeyCount = 1
        Key1Name = "UserName"
        Key2Name = "~~~~~~"
        IdentityField = "USERSETTINGS_ID"
        FormTitle = "User Settings"
        AutoAddAtEof = False
        FormCaresAboutCompanyNumber = False
        InitFields()
        AssociatedForms.Clear()
        ' The settings live in their own file, so both kinds of instance use the DTUser connection.
        DT.DataAccessInterface.CreateUserSettingsConnection()
        DTCrudx = DT.DataAccessInterface.DTUser
        If isDirect Then
            ToBeDisplayed = False
        Else
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        ' Points the record at the current user's row, the table's only key.
        UserName = Common.Globals.UserName
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
    End Sub
    Public Sub Dispose()
        ' Suspended is set before disposal so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData return at once while the instance is being torn down.
        Suspended = True
        DisposeMe()
    End Sub
    ''' <summary>
    ''' BeforeAdd calls this after InitFields, so the user name and pensionable weeks set here are
    ''' applied last.
    ''' </summary>
    Public Sub InitFieldsDef()
        UserName = Common.Globals.UserName
        ' A company copies these; its screen accepts 52, 53 or 54 maximum pensionable weeks.
        _AdjMaxPenWks = 52
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
    End Sub
    ''' <summary>
    ''' Returns early if either suspend flag is set. Otherwise it refreshes the display, raises the
    ''' change event, saves the row, then refreshes the shared user class. A hidden instance still
    ''' saves but skips the display and user-class refresh.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        If Common.CompanyNumberControl.Suspended Or Suspended Then Return
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)
        UpdateRow(Me)
        ' What the screen saved reaches the rest of the program (the filing's transmitter) at once.
        If ToBeDisplayed Then BTObjects.RefreshUserClass()
    End Sub
    Public Sub UpdateDependentData(ByVal declass As Object, Optional ByVal e As Common.Globals3.ActionType = Common.Globals3.ActionType.Change)
        If Common.CompanyNumberControl.Suspended Or Suspended Then Return
        ' An empty control name means no control is passed as the one in focus.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub Activated(ByVal declass As Object)
        UpdatePositionIndicator("")
        ' Reloads only when data was already loaded, so returning to the screen shows the stored
        ' row.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    Public Sub Closing()
    End Sub
    Public Sub Opening()
    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub
    Public Sub PageChanging()
        ' A page change saves the current values through the same path as an edit.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
End Class
