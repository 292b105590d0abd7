Imports Common
Imports Common.ProgrammersModeVariables
Imports Common.Globals2
Imports Common.SELECTOptions
Imports Common.Globals3
Imports Common.Globals
Imports Common.RatesConstants
Imports Common.RemoteClass
Imports DT

''' <summary>
''' Summary record for the current company, stored in table OURSPARE008SUM and keyed by company
''' number alone. It refreshes its totals, saves itself and raises DataChangedEvent so open forms
''' can follow.
''' </summary>
Public Class OURSPARE008Summary
    Inherits OURSPARE008_Summary_Fields

#Region "Events"
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

#Region "Variables"
    Dim Loading As Boolean
#End Region

#Region "Snapshot"   'Declare snapshot data structure

    Private Structure Snapshot
        '********** ADD VARIABLES TO SAVE AND SET BELOW HERE *********
        Dim Enabled As Boolean
        '*************************************************************
    End Structure

    Dim SS As Snapshot

#End Region

#Region "New"

    ''' <summary>
    ''' isDirect builds a hidden instance for use from other classes, and isDirectPersistent then
    ''' picks the persistent connection. A form instance always uses the persistent connection,
    ''' saves through the background worker and hooks the add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        ''****INSERT CODE TO CREATE DATATABLE CONNECTION IF IN FORM OR DIRECT FROM CLASS*****
        TableName = "OURSPARE008SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARE008SUM_ID"
        ' Add additional key fields above as keynCount
        FormTitle = "Ourspare008 Summary"
        AutoAddAtEof = False
        ' Fields get their defaults before the connection is opened, so the row starts from known
        ' values.
        InitFields() 'Initialize the fields to their default values
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                CreateTaxslipConnectionP("")  'MUST come before newcrud statement
                DTCrudx = DataAccessInterface.DTMainP

            Else
                CreateTaxslipConnection()  'MUST come before newcrud statement
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            CreateTaxslipConnectionP("")  'MUST come before newcrud statement
            DTCrudx = DataAccessInterface.DTMainP
            ' Only form instances hook these, so the reset in BeforeAdd runs only for rows added
            ' through a form.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()

        ' *********INSERT CODE HERE FOR ANY SETUP REQUIRED AFTER CLASS INSTANTIATED *************

        Me.CompanyNumber = CurrentCompanyNumber

        ' *************************************************************************************
    End Sub

    ''' <summary>
    ''' This form's table is fixed in the constructor, so reaching this routine means a caller set
    ''' it up the wrong way; it only warns.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        ' For this form setup 2 does nothing Table name is hard coded in form parameters

        MsgBox("Setup2 in " & Me.TableName & " not setup correctly.")

    End Sub

    Public Sub Setup3()

        'not used in form

    End Sub


#End Region

#Region "Validation"


#End Region

#Region "Triggers"

#Region "Calculations"

    Public Sub InternalCalcuations()

    End Sub

    Public Sub ZeroTotals()

    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

#End Region

#Region "GControl"

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' The field name is upper-cased before matching, so any casing works, and a Nothing argument
    ''' throws. Names other than Payments and Slips fall to the _INTERNAL_ mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New CalculationMappings("Ourspare008", "payments", "")
            Case "SLIPS"
                Return New CalculationMappings("Ourspare008", "_SLIPCOUNT_", "isactive")
            Case Else
                Return New CalculationMappings("Ourspare008", "_INTERNAL_", "")
        End Select

    End Function

#End Region

#Region "ToolStrip"

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()

        RemoteClass.PrintThisForm(Me)

    End Sub
#End Region

    Public Sub Revert()

        RevertSlip(False)

    End Sub

    Public Sub Reverting()

    End Sub

#End Region

#Region "InitFields"

    Public Sub InitFieldsDef()

        ' ********PUT CODE BELOW FOR THOSE FIELDS THAT HAVE DEFAULT VALUES WHEN A FORM IS OPENED OR ADDITIONAL VALUES WHEN A ROW IS ADDED********

        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If

        ' ******************************************************************************************************************

    End Sub


#End Region

#Region "Events"

#Region "NotEachTime"

    Public Sub Dispose()

        Suspended = True
        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()

        SS.Enabled = False
    End Sub

#End Region

#Region "Every Time"

#Region "Validating"


#End Region

#Region "LostFocus"

    ''' <summary>
    ''' Recomputes, refreshes, notifies and saves this record. Each early exit also skips the save.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        '** Can be ran from the Form or from the Class (when modifying data in another class) ***
        '** When ran from a class, controlInFocus should be set to "" and ToBeDisplayed equals False **
        '** When ran from a class, IgnoreLoseFocus should equal False **
        '** When ran from a form, make sure all COntrols LOSTFOCUS events call this routine **
        '** When ran from a form, make sure the IgnoreLoseFocus variable is set to False in the Validating control of cancel buttons **

        Dim myTime As OurTimer

        ' A cancel button sets IgnoreLoseFocus so that leaving a control neither runs calculations
        ' nor writes the row.
        If IgnoreLoseFocus Then Exit Sub

        If Me.CheckForNoCurrentCompany() Then Exit Sub

        myTime = New OurTimer
        myTime.StartTimer()
        myTime.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then

        End If

        If PickListOn Then

        End If

        ShowRequiredTip()
        ' Validation runs before the internal calculations so they work on corrected values.
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Listeners always receive ActionType.Added here, whatever changed, and they hear of it
        ' before the row is written.
        RaiseEvent DataChangedEvent(TableName, ActionType.Added) 'Inform other classes and forms that data has changed in this object

        SS.Enabled = False ' Nothing causes this calculation currently


        'Write to DB and refresh data in memory (Can just call the updating routine)
        Me.UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTime.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' declass is the slip object whose change triggered this. Its OrigValues (an ArrayList) and
    ''' _isactive are resolved at run time, so any class passed in must expose both.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        'declass = the calling class, e= type of action that requested the update

        ' ************** This routine used ONLY when OURSPARE008X data changes ***********************************
        ' ************** Pay attention to variable names that must be changed below ****************************

        Dim myTime As OurTimer
        myTime = New OurTimer
        myTime.StartTimer()

        myTime.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' The slip's active flag as it stood before the edit, compared below with its current
        ' flag.
        Dim wasactive As Boolean = CBool(Me.GetOrigValue("_ISACTIVE", CType(CType(declass, Object).OrigValues, ArrayList)))

        ' A slip count the user has overridden is left as entered.
        If Not IsOverridden("_Slips") Then
            'Calculate Slips
            Select Case e
                Case ActionType.Added
                    If wasactive And declass._isactive Then
                    ElseIf Not wasactive And declass._isactive Then
                    ElseIf wasactive And Not declass._isactive Then
                    ElseIf Not wasactive And Not declass._isactive Then
                    End If
                Case ActionType.Deleted
                Case ActionType.Changed
            End Select
        End If

        If e = ActionType.Changed Or e = ActionType.Added Then
        End If

        Me.DoCalculationsOnThisDataEntryForm("")

        Me.UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTime.ElapsedTimeAsString & ")")

    End Sub


#Region "Changing Focus"    'Aplicable to primary dataentry datatables

    ''' <summary>
    ''' IgnoreLoseFocus is consumed once here. When it is set, the flag is cleared and the refresh
    ''' from the database is skipped.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
        Else
            If Me.CheckForNoCurrentCompany() Then Exit Sub

            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then
                RefreshFromDatabase()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Calculations run, and save the row, before the commit so that the commit includes the latest
    ''' values.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")

        CommitTaxSlipConnectionP(False)

    End Sub

#End Region

    Public Sub Closing()

        FormIsClosing = True
        CommitTaxSlipConnectionP(False)

    End Sub

#End Region

    Sub Opening()

        SS.Enabled = False

    End Sub

    'The following Events are called either from a Dataview in a data form or by the Crud class
    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' InitFields blanks CompanyNumber, so InitFieldsDef must follow it to put the current company
    ''' back.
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


#End Region


#End Region

#Region "Form Actions"
    ''' <summary>
    ''' _Overrides holds comma-separated entries. A value made only of commas counts as empty, and
    ''' no prompt is shown.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)    'clear overrides
        If _Overrides.Replace(",", "") <> "" Then
            'Just in case one wants to clear an override on the DT screen or to add exclusions
            Dim result As Boolean = Confirm(TextConfirmClearOverride, TextClearOveriddenFields)
            If result Then
                _Overrides = ""
                Me.DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        ' The completion message shows whether or not the user agreed to clear.
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)    'close
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)    'ToolStripButtonComment_Click
        RemoteClass.OpenFormRequest("Ourspare008", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)    'Update Filing Status
        Dim edit As New FilingStatusUpdateDialog
        edit.Startup(CompanyNumber, "OURSPARE008")
    End Sub

    ''' <summary>
    ''' sender.Tag reads FORM.CONTROL or FORM.CONTROL.SLIP. For example, "ourspare008.payments.3"
    ''' opens slip 3 and focuses _PAYMENTS; with only two parts, slip 1 is used.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)    'Jump to maintainance form
        Dim goToControl As String
        Dim goToForm As String
        Dim snum As Integer
        Dim myArray As Array
        Try
            myArray = Split(sender.Tag, ".")
            goToForm = myArray(0).ToString.ToUpper
            goToControl = myArray(1).ToString.ToUpper
            If Not goToControl.StartsWith("_") Then goToControl = "_" & goToControl 'Backward compatible  'Replace isthis by _isthis
            ' Only exactly three parts give a slip number; four or more parts fall back to slip 1.
            If myArray.Length = 3 Then
                snum = myArray(2)
            Else
                snum = 1
            End If


            RemoteClass.OpenFormRequest(goToForm, snum, -1)
            ' Only these two forms get a focused control; any other form is just opened.
            If goToForm = "OURSPARE008" Then
                Dim Slip As New OURSPARE008Slip(True)
                Slip = GetAssociatedDeClass(goToForm)
                Dim goToCon As Windows.Forms.Control = Slip.GControl(goToControl)
                goToCon.Focus()
            Else
                If goToForm = "COMPANY" Then
                    Dim setupForm As New Company(True, False)
                    setupForm = GetAssociatedDeClass(goToForm)
                    Dim goToCon As Windows.Forms.Control = setupForm.GControl(goToControl)
                    goToCon.Focus()
                End If
            End If
        Catch ex As Exception
            ' A tag with fewer than two parts, a non-numeric slip number, or any error while
            ' opening the form or focusing the control lands here.
            MsgBox("Unable to jump to linked form", vbOKOnly + vbInformation, "")
        End Try
    End Sub

#End Region


End Class
