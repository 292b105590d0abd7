' Holds the calculations and event handling for one data-entry schedule keyed by company number,
' built on the inherited field class. The constructor picks a persistent or non-persistent
' connection and, for displayed instances, wires the add events. UpdateDependentData copies values
' from other schedules into input fields that are not overridden. Any change triggers
' DoCalculationsOnThisDataEntryForm, which runs InternalCalcuations, refreshes the display, raises
' DataChangedEvent and writes the row. Deactivated and Closing commit the persistent connection.
#Region "Imports"

Imports Xceed.Zip
Imports Xceed.FileSystem
Imports DevExpress.XtraReports.UI

#End Region

Public Class T3S11SCHEDULE
    Inherits T3S11_Schedule_Fields


#Region "Directives"

#End Region

#Region "Variable Declarations"

#Region "Variables"

    Private Loading As Boolean
    ''' <summary>
    ''' Set False on opening, on company change and after each completed calculation; InitFieldsDef
    ''' reads it.
    ''' </summary>
    Private SS As Snapshot

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised after every completed calculation with DataEntryChanged_Calculated, before the row is
    ''' written.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#End Region

#Region "Structures"

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

#End Region

#End Region

#Region "Custom Class Code"

    ''' <summary>
    ''' A direct instance is hidden, gets no associated forms and no add handlers, and uses the
    ''' persistent connection only when isDirectPersistent is True. A displayed instance always uses
    ''' the persistent connection and background-worker updates.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "T3S11"
        KeyCount = 1 'Key Count 1 to 7 (optionally has 0 as key to make zero based array ok)
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S11_ID"
        FormTitle = "T3S11 Schedule"

        AutoAddAtEof = False

        ' Fields are initialised before the associated forms are cleared or set up, so both paths
        ' start from the same default values.
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True

            SetupAssociatedForms(AssociatedForms, TableName)

            'connection to database
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' BeforeAdd resets the fields for a new record; these handlers are attached only for
            ' displayed instances.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If


        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


    End Sub

    Public Sub Setup()
        'local setup stuff only
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        'Sets up the Crud Connection.
        MyBase.SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()

    End Sub

    ''' <summary>
    ''' Derives every calculated line from the input lines and the trust type. It writes the
    ''' underscored backing fields directly, and DoCalculationsOnThisDataEntryForm persists the
    ''' result afterwards.
    ''' </summary>
    Public Sub InternalCalcuations()

        Dim t3retval As Crud.TrustType

        ' All bracket columns and _Line1x are zeroed on every run, so only the column matching the
        ' current _Line1 holds values. Without this, a value left from an earlier bracket would
        ' still be added into _Line21.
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

        ' The trust type comes from the linked return class and drives both Select Case blocks
        ' below.
        t3retval = Me.GetTrustType(Me.getT3ReturnClass)
        Select Case t3retval
            Case Is = Crud.TrustType.Testamentary
                If _Line1 <= 41544 Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line2c1 - 0
                    _Line6c1 = Common.Globals.RoundCur(_Line4c1 * 0.15)
                    _Line8c1 = _Line6c1 + 0
                ElseIf _Line1 <= 83088 Then
                    _Line2c2 = _Line1
                    _Line4c2 = _Line2c2 - 41544
                    _Line6c2 = Common.Globals.RoundCur(_Line4c2 * 0.22)
                    _Line8c2 = _Line6c2 + 6232
                ElseIf _Line1 <= 128800 Then
                    _Line2c3 = _Line1
                    _Line4c3 = _Line2c3 - 83088
                    _Line6c3 = Common.Globals.RoundCur(_Line4c3 * 0.26)
                    _Line8c3 = _Line6c3 + 15371
                Else
                    _Line2c4 = _Line1
                    _Line4c4 = _Line2c4 - 128800
                    _Line6c4 = Common.Globals.RoundCur(_Line4c4 * 0.29)
                    _Line8c4 = _Line6c4 + 27256
                End If

            ' For an inter vivos trust the whole of _Line1 is copied to _Line1x and taxed flat at
            ' 29% on _Line9. For every other type _Line1x stays 0, so _Line9 comes out 0.
            Case Is = Crud.TrustType.InterVivos
                _Line1x = _Line1

            ' With an unknown type, the bracket columns and _Line1x all stay zero.
            Case Is = Crud.TrustType.unknown
                'nothing here
        End Select

        'Qualified
        _Line9 = Common.Globals.RoundCur(_Line1x * 0.29)

        'Both
        _Line10 = _LineA + _LineB + _LineC
        ' _Line50T3Return is filled from the return's _Line50 in UpdateDependentData.
        _Line13 = Common.Globals.RoundCur(_Line50T3Return * 0.75)

        _Line14 = _Line11 + _Line12 + _Line13

        ' _Line15 takes the smaller of _Line10 and _Line14; when they are equal both branches give
        ' the same value.
        If _Line10 < _Line14 Then
            _Line15 = _Line10
        Else
            _Line15 = _Line14
        End If

        _Line17 = _Line15 + _Line16

        ' The first 200 of _Line17A is taxed at 0.15 and the rest at 0.29. Example: 500 gives
        ' _Line18x = 200 and _Line19x = 300, so _Line18 = 30, _Line19 = 87 and _Line20 = 117. A
        ' negative _Line17A takes the first branch.
        If _Line17A <= 200 Then
            _Line18x = _Line17A
            _Line19x = 0
        Else
            _Line18x = 200
            _Line19x = _Line17A - 200
        End If

        _Line18 = Common.Globals.RoundCur(_Line18x * 0.15)
        _Line19 = Common.Globals.RoundCur(_Line19x * 0.29)
        _Line20 = _Line18 + _Line19

        Select Case t3retval
            Case Is = Crud.TrustType.Testamentary
                ' Because of the reset above, at most one of the four column totals is nonzero.
                _Line21 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4

            Case Is = Crud.TrustType.InterVivos
                _Line21 = _Line9

            Case Is = Crud.TrustType.unknown
                _Line21 = 0

        End Select

        _Line23 = _Line21 + _Line22

        ' _Line24S8 and _Line31S8 are copied from the schedule 8 object in UpdateDependentData.
        _Line24 = Common.Globals.RoundCur(_Line24S8 * 0.565217)
        _Line25 = Common.Globals.RoundCur(_Line31S8 * 0.666667)
        _Line26 = _Line24 + _Line25
        _Line27 = _Line20

        _Line28 = _Line26 + _Line27

        ' Math.Max keeps _Line29 and _Line31 at zero or above when the credits exceed the tax.
        _Line29 = Math.Max((_Line23 - _Line28), 0)

        _Line31 = Math.Max((_Line29 - _Line30), 0)

        _Line32 = Common.Globals.RoundCur(_Line31 * 0.48)
        ' _Line31 is never negative here, so _Line33 equals _Line31 plus 48 percent of it.
        _Line33 = Math.Max((_Line31 + _Line32), 0)


        _Line41 = _Line34 + _Line36 + _Line37 + _Line38 + _Line39 + _Line40
        _Line42 = Math.Max((_Line33 - _Line41), 0)
        _Line44 = Math.Max((_Line42 + _Line43), 0)

        _Line45 = Common.Globals.RoundCur(_Line31 * 0.165)

    End Sub

    Public Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Reports every record as valid and ignores fixIfInvalid.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function

    ''' <summary>
    ''' Matching is case-insensitive. Only "PAYMENTS" and "SLIPS" get field mappings; any other name
    ''' maps to "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case Is = "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3s11", "payments", "") 'specific field on this form
            Case Is = "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3s11", "_SCHEDULECOUNT_", "isactive") 'specific field on this form
            Case Else
                Return New Common.Globals2.CalculationMappings("T3s11", "_INTERNAL_", "") 'NO MAPPINGS
        End Select

    End Function

    ''' <summary>
    ''' Clears the sort combo and adds no entries, so this schedule offers no sort choices.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()

        Common.RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub

#End Region

#Region "Crud Overrides"

    ''' <summary>
    ''' Gives a new record the current company number as its key.
    ''' </summary>
    Public Sub InitFieldsDef()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before disposal, so calculations and dependent updates arriving during
    ''' teardown exit early.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()

    End Sub


#End Region

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub



#Region "Methods Needing Implementation"

    ''' <summary>
    ''' Guard order matters: IgnoreLoseFocus, then a missing current company, then suspension. Each
    ''' one exits before any field is changed or any event is raised.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If


        Dim myTimer As New Common.OurTimer         'initialize new instance
        myTimer.StartTimer()
        myTimer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        Me.isValid(True)
        ' The company object is checked before its _Name1 is copied into the two company-name
        ' controls.
        CheckCompanyObject(True)


        If Me.ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        If Me.ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If

        ' Calculation runs after validation and before the display refresh, so the refreshed
        ' controls show the new values.
        Me.InternalCalcuations()

        If Me.ToBeDisplayed Then
            Me.RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DataEntryChanged_Calculated)

        SS.Enabled = False

        ' The row is written after DataChangedEvent is raised.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")


    End Sub

#End Region

#Region "Table Events"

    ''' <summary>
    ''' Pulls input values from the schedule object that raised the change, matched by its
    ''' upper-cased type name. Fields the user has overridden are left alone. Types listed without a
    ''' body, including this class itself, change nothing.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim myTimer As New Common.OurTimer         'initialize new instance
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Me.SomeThingWasChangedInUDD = False

        Select Case declass.GetType.ToString.ToUpper

            Case Is = "SYRIVO.T3RETSCHEDULE".ToUpper
                With DirectCast(declass, T3RETSchedule)
                    If Not Me.IsOverridden("_Line1") Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line1, ._Line56)     'sets a flag if there is a change, assigns values
                    If Not Me.IsOverridden("_Line50T3Return") Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line50T3Return, ._Line50)     'sets a flag if there is a change, assigns values
                End With

            Case Is = "SYRIVO.T3S1SCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S1ASCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S2SCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S3SCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S4SCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S5SCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S6SCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S7SCHEDULE".ToUpper

            Case Is = "SYRIVO.T3S8SCHEDULE".ToUpper
                With DirectCast(declass, T3S8SCHEDULE)
                    If Not Me.IsOverridden("_Line24S8") Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line24S8, ._Line24)     'sets a flag if there is a change, assigns values
                    If Not Me.IsOverridden("_Line31S8") Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line31S8, ._Line31)     'sets a flag if there is a change, assigns values
                End With

            Case Is = "SYRIVO.T3S9SCHEDULE".ToUpper
            Case Is = "SYRIVO.T3S10SCHEDULE".ToUpper

            Case Is = "SYRIVO.T3S11SCHEDULE".ToUpper

            Case Is = "SYRIVO.T3S12SCHEDULE".ToUpper
                With DirectCast(declass, T3S12Schedule)
                    If Not Me.IsOverridden("_Line30") Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line30, ._Line72)     'sets a flag if there is a change, assigns values
                End With

            Case Is = "SYRIVO.T3S12aSCHEDULE".ToUpper
        End Select

        ' Recalculation runs only when a copied value changed, but the row is written in either
        ' case.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If

        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")


    End Sub

    ''' <summary>
    ''' A pending IgnoreLoseFocus is consumed by one activation, which then skips the refresh; the
    ''' next activation proceeds normally.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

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
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        ' Calculations run before the commit, so the committed row holds the computed values.
        DoCalculationsOnThisDataEntryForm("")

        '05/25/2011 - must commit here because other sheets can't see the changes unless committed.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()

        FormIsClosing = True

        '05/25/2011 - must commit here because other sheets can't see the changes unless committed.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()

        ' Clears the snapshot flag each time the form opens.
        SS.Enabled = False

    End Sub
#End Region

#Region "Custom Methods Needing Implementation"

    Public Sub AfterAdd()


    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' InitFieldsDef runs after InitFields so its company number default is not wiped by the reset.
    ''' </summary>
    Public Sub BeforeAdd()

        Me.InitFields()
        Me.InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()

    End Sub

    Public Sub PageChanging()
        'Implement if changes to form when pages need to be done and you want to check the page by page display
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region

#Region "Local Methods"

    Public Sub FlipForm()
    End Sub
    ''' <summary>
    ''' Commas are stripped before the emptiness test, so an override list made only of commas
    ''' counts as none. The completion message is shown even when the user declines to clear
    ''' overrides.
    ''' </summary>
    Public Sub CodeBlock11(sender As Object, e As EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
                DoCalculationsOnThisDataEntryForm("")
            End If
        End If

        If Me.ToBeDisplayed Then
            RefreshDisplay("")
        End If


        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        ' Opens this same schedule at index 1.
        Common.RemoteClass.OpenFormRequest("T3s11", 1, -1)
    End Sub

    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        Dim f As New FilingStatusUpdateDialog
        f.Startup(Me.CompanyNumber, "T3S11")
    End Sub

    ''' <summary>
    ''' sender.Tag holds "Form.Property" or "Form.Property.Index". Example: "T3S8.Line24.2" opens
    ''' T3S8 at index 2 and jumps to _LINE24; without a third part the index is 1. A tag with fewer
    ''' than two parts or a non-numeric index raises an error, which the Catch reports as a message.
    ''' </summary>
    Public Sub CodeBlock14(sender As Object, e As EventArgs)

        Try
            Dim tag As Array = Split(sender.Tag, ".")

            Dim newFormName, newProperty As String
            Dim newIndex As Integer

            newFormName = tag(0).ToString.ToUpper
            newProperty = tag(1).ToString.ToUpper
            If Not newProperty.StartsWith("_") Then newProperty = "_" & newProperty

            If tag.Length = 3 Then
                newIndex = CInt(tag(2))
            Else
                newIndex = 1
            End If

            Common.RemoteClass.OpenFormRequest(newFormName, newIndex, -1)
            T3JumpTo(newFormName, newProperty)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub


#End Region

End Class
