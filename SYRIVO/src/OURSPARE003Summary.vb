Imports Common
Imports DT

''' <summary>
''' Data-entry class for the annual summary record of OURSPARE003SUM, keyed by company number.
''' Recalculation, saving and commits are driven by form activation, deactivation, paging and
''' changes to linked slips.
''' </summary>
Public Class OURSPARE003Summary
    Inherits OURSPARE003_Summary_Fields

#Region "vars"

    Private Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' The snapshot holds only an Enabled flag. It is cleared on opening, on a company change and
    ''' after every recalculation.
    ''' </summary>
    Private SS As Snapshot

#End Region

#Region "DEComponents"

    '##########################################################################################################################################################
    '############################################################### This is for the YALs that arose from imports  ############################################
    'NO OTHER CODE IS PASSED through this one
    ' Follow the below for other Decomponents
    'Constructor
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        TableName = "OURSPARE003SUM" 'This is the table it works with.
        KeyCount = 1            'This is the number of keys
        Key1Name = "CompanyNumber"    'This is the name of the key1 field
        Key2Name = "~~~~~~"            'This is the name of the key2 field
        IdentityField = "OURSPARE003SUM_ID"   'This is the identity field name
        FormTitle = "Ourspare003 Summary"    'For use in reports etc
        AutoAddAtEof = False 'Can be overridden by individual YALs
        InitFields()
        AssociatedForms.Clear()

        ' A direct instance is never displayed and uses the persistent connection only when
        ' isDirectPersistent is set. isDirectPersistent is ignored unless isDirect is True.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            ' A displayed instance always uses the persistent connection, saves on a background
            ' worker and wires the add events so a new record is reinitialised.
            UseBackgroundWorkerOnUpdate = True
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        'WriteStackTraceHere --> Turn it on in Common.myDebugLine
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    ''' <summary>
    ''' Binds the record to the globally current company.
    ''' </summary>
    Public Sub Setup()
        'Entry point passing only a declass any other declass names are nonsense and will generate an error.
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber


    End Sub
    ''' <summary>
    ''' This record takes no driver string, so this only reports the call.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        'Entry point passing only a declass plus another string. See other YALs for examples, especially WorkOrderItems
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3() '(Parent As DE)
        'Entry point passing a parent class
    End Sub
    Public Sub InternalCalcuations()
    End Sub

    Public Sub ZeroTotals()
    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function
    ''' <summary>
    ''' Matching is case-insensitive. PAYMENTS draws on the payments field of Ourspare003, SLIPS on
    ''' _SLIPCOUNT_ with isactive, and every other name maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"

                Return New Common.Globals2.CalculationMappings("Ourspare003", "payments", "")

            Case "SLIPS"

                Return New Common.Globals2.CalculationMappings("Ourspare003", "_SLIPCOUNT_", "isactive")

            Case Else

                Return New Common.Globals2.CalculationMappings("Ourspare003", "_INTERNAL_", "")

        End Select

    End Function

#End Region

#Region "General"
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()


    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        Me.RevertSlip(False)
    End Sub
    Public Sub Reverting()

    End Sub
    Public Sub InitFieldsDef()

        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
            'Do any default setting up for a SNAPSHOT. Better leave empty if possible
        End If
    End Sub
    Public Sub Dispose()

        ' Set before disposing so that any recalculation or dependent update fired meanwhile exits
        ' at its Suspended check.
        Suspended = True
        DisposeMe()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' IgnoreLoseFocus and a missing company both skip the whole recalculation, including the
        ' save at the end.
        If Me.IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim _mystopwatch As New Common.OurTimer
        _mystopwatch.StartTimer()
        _mystopwatch.RestartTimer()

        ' A suspended record or company control logs and returns before validation, display or
        ' saving.
        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        If AutoAddAtEof Then

        End If
        If PickListOn Then

        End If
        ShowRequiredTip()
        Me.isValid(True)
        Me.CheckCompanyObject(True)
        ' CheckCompanyObject runs first, before CompanyObject._Name1 is read into CompanyNameH.
        If ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)

        Me.InternalCalcuations()
        If ToBeDisplayed Then
            Me.RefreshDisplay(controlInFocus)
        End If
        ' Listeners are told of the change before the row is written below.
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.UpdateContext2)

        'Save changes to SS --> For next change.
        SS.Enabled = False

        Me.UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + _mystopwatch.ElapsedTimeAsString + ")")

    End Sub
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim _mystopwatch As New Common.OurTimer
        _mystopwatch.StartTimer()
        _mystopwatch.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        ' Declass = the class of the DE calling this fn. You can also access the calling DE's backingstore and OrigValues values.
        ' For a "WITHIN" call Parent = the calling class. With a BUFFERED Setup3 the backingstore is empty.
        '      When BUFFERED the stuff can be accessed through this syntax
        '       declass.OrigValues("_ISACTIVE")

        Dim _wasIsActive As Boolean = CBool(GetOrigValue("_ISACTIVE", declass.OrigValues))

        ' A user-overridden slip count is left alone when linked slips change.
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case Common.Globals3.ActionType.NewWithinContext2


                Case Common.Globals3.ActionType.UpdateContext1

                Case Common.Globals3.ActionType.UpdateContext2
                    If _wasIsActive And declass._isactive Then
                    ElseIf Not _wasIsActive And declass._isactive Then
                    ElseIf _wasIsActive And Not declass._isactive Then
                    ElseIf Not _wasIsActive And Not declass._isactive Then
                    End If
            End Select
        End If
        If e = Common.Globals3.ActionType.NewWithinContext2 Or e = Common.Globals3.ActionType.UpdateContext2 Then
        End If

        DoCalculationsOnThisDataEntryForm("")
        ' Writes the row even when the recalculation above returned early because of
        ' IgnoreLoseFocus or a missing company.
        Me.UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + _mystopwatch.ElapsedTimeAsString + ")")

    End Sub
    Public Sub Activated(ByVal declass As Object)

        ' One-shot flag: it skips this activation only and is cleared so the next activation runs
        ' normally.
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when data has already been loaded.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

        ' Recalculates and saves before committing, so leaving the form commits the latest values.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()
        'Whoever implements this must call Me.CloseRequestedEvent
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()

    End Sub
    Public Sub BeforeNavigate()

    End Sub

#Region "Record Create/Update/Delete"
    ' Can be used to change what is done when doing anything to the record.
    Public Sub BeforeAdd()
        'If called via the RequestedBeforeAddEvent event InitFieldsDef is called after InitFields.
        'The link is only established if runCodeOnCompanyNumberChangeToo=True in the initfields statement.
        InitFields()
        ' Must follow InitFields, which blanks CompanyNumber. In reverse order a new record would
        ' have no company.
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub
#End Region

#Region "PosNavigation"
    'PN Specific code can go here. 
    Public Sub PageChanging()
        ' Recalculates and saves before the page changes.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()


    End Sub

#End Region

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Remove all overriddes flag off all fields
        If _Overrides.Replace(",", "") <> "" Then
            'Always ask if the form was OVERRIDDEN
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
                DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        If ToBeDisplayed Then Me.RefreshDisplay("")
        RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Closing form. Ask if currently OVERRIDEN       
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Close form VAT and level 1. Open Irregularity Reconciliation
        RemoteClass.OpenFormRequest("Ourspare003", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the filing status dialog for this company and form name.
        Dim x As New FilingStatusUpdateDialog
        x.Startup(CompanyNumber, "OURSPARE003")
    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Jump to slip.
        Try
            ' The tag is target.element[.slip], e.g. "COMPANY.Name1.2" opens COMPANY slip 2 and
            ' focuses "_NAME1". Both parts are upper-cased and the element gets a "_" prefix if it
            ' lacks one. With no third part, slip 1 is used.
            Dim splits() As String = Split(sender.Tag, ".")             'JUMPTO.BT_Company.1
            Dim targetName As String = splits(0).ToString.ToUpper
            Dim targetElementName As String = splits(1).ToString.ToUpper
            If Not targetElementName.StartsWith("_") Then
                targetElementName = "_" & targetElementName
            End If
            Dim slipNumber As Integer
            If splits.Length = 3 Then
                ' Fewer than two parts, a non-numeric slip or a missing control all throw and end
                ' in the message below.
                slipNumber = splits(2)
            Else
                slipNumber = 1
            End If
            ' Any target is opened. Only OURSPARE003 and COMPANY then get a control focused.
            RemoteClass.OpenFormRequest(targetName, slipNumber, -1)
            If targetName = "OURSPARE003" Then
                Dim decParent As New OURSPARE003Slip(True)
                decParent = GetAssociatedDeClass(targetName)
                Dim theTargetDE As Control = decParent.GControl(targetElementName)
                theTargetDE.Focus()
            ElseIf targetName = "COMPANY" Then
                Dim decParent As New Company(True, False)
                decParent = GetAssociatedDeClass(targetName)
                Dim theTargetDE As Control = decParent.GControl(targetElementName)
                theTargetDE.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub
#End Region

#Region "Structures"


    ''' <summary>
    ''' A value type held in a field, so SS.Enabled is changed in place.
    ''' </summary>
    Private Structure Snapshot

        Dim Enabled As Boolean

    End Structure

#End Region

End Class
