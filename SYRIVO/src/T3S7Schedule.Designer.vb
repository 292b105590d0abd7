Imports DT.DataAccessInterface
Imports DT.DataAccess
Imports DevExpress.Utils.Menu
Imports O2S.Components.PDF4NET
Imports Common
Imports Common.Globals
Imports Common.ProgrammersModeVariables

Public Class T3S7SCHEDULE
    Inherits T3S7_Schedule_Fields
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Private Loading As Boolean

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T3S7"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S7_ID"
        FormTitle = "T3S7 Schedule"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()

        If isDirect = True Then
            ToBeDisplayed = False
            If isDirectPersistent = True Then
                CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection()
                DTCrudx = DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
    End Sub

    ''' <summary>
    ''' summary description_Setup
    ''' </summary>
    Public Sub Setup()

        CompanyNumber = CurrentCompanyNumber

    End Sub

    ''' <summary>
    ''' Calls SetupAssociatedForms to set DEDriver of the form's associated 2nd-level forms
    ''' </summary>
    ''' <param name="deDriver"></param>
    ''' <param name="str"></param>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()


    End Sub

    ''' <summary>
    ''' summary 
    ''' </summary>
    Public Sub InternalCalcuations()
        _TotalColA = 0
        _TotalColB = 0
        _TotalColC = 0
        _TotalColD = 0
        _TotalPensionIncome = 0
        _TotalColA = _Line1AcA +
                     _Line1BcA +
                     _Line1CcA +
                     _Line1DcA +
                     _Line2AcA +
                     _Line2BcA +
                     _Line3AcA +
                     _Line3BcA +
                     _Line4AcA +
                     _Line4BcA +
                     _Line5AcA +
                     _Line5BcA +
                     _Line6AcA +
                     _Line6BcA +
                     _Line7AcA
        _TotalColB = _Line1AcB +
                     _Line1BcB +
                     _Line1CcB +
                     _Line1DcB +
                     _Line2AcB +
                     _Line2BcB +
                     _Line3AcB +
                     _Line3BcB +
                     _Line4AcB +
                     _Line4BcB +
                     _Line5AcB +
                     _Line5BcB +
                     _Line6AcB +
                     _Line6BcB +
                     _Line7AcB
        _TotalColC = _Line1AcC +
                     _Line1BcC +
                     _Line1CcC +
                     _Line1DcC +
                     _Line2AcC +
                     _Line2BcC +
                     _Line3AcC +
                     _Line3BcC +
                     _Line4AcC +
                     _Line4BcC +
                     _Line5AcC +
                     _Line5BcC +
                     _Line6AcC +
                     _Line6BcC +
                     _Line7AcC
        _TotalColD = _Line1AcD +
                     _Line1BcD +
                     _Line1CcD +
                     _Line1DcD +
                     _Line2AcD +
                     _Line2BcD +
                     _Line3AcD +
                     _Line3BcD +
                     _Line4AcD +
                     _Line4BcD +
                     _Line5AcD +
                     _Line5BcD +
                     _Line6AcD +
                     _Line6BcD +
                     _Line7AcD
        _TotalPensionIncome = _TotalColA + _TotalColB


    End Sub

    Public Sub ZeroTotals()


    End Sub

    ''' <summary>
    ''' Summary description for isValid
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function

    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper

            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3s7", "payments", "")

            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3s7", "_SCHEDULECOUNT_", "isactive")

            Case Else
                Return New Common.Globals2.CalculationMappings("T3s7", "_INTERNAL_", "")

        End Select

    End Function

    Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()

    End Sub

    Sub PrintThisForm()

        RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Sub InitFieldsDef()
        'Override certain fields

        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled = True Then
            'Change Defaults here and in form setup
        End If

    End Sub

    Sub Dispose()

        Suspended = True
        DisposeMe()

    End Sub

    Sub BeforeCompanyNumberChanged2()

    End Sub

    Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub

    ''' <summary>
    ''' Summary description for DoCalculationsOnThisDataEntryForm.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus = True Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim ot As OurTimer = New OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended = True Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        If AutoAddAtEof = True Then
        End If

        If PickListOn = True Then
        End If

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed = True Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()

        If ToBeDisplayed = True Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, 1)
        SS.Enabled = False

        Me.UpdateRow()

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' summary Look for any linked forms that need to update themselves if we change something (or delete) Look for forms that call the declass to update when form is saved or changed (only used for Templates that effect Slips) 
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <param name="e"></param>
    ''' <remarks>If we change something in this form then call the RefreshFromOtherForm method on client form to change data and refresh</remarks>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim ot As OurTimer = New OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended = True Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
        SomeThingWasChangedInUDD = False

        Select Case declass.GetType.ToString.ToUpper

            Case "SYRIVO.T3RETSCHEDULE".ToUpper

            Case "SYRIVO.T3S1SCHEDULE".ToUpper, "SYRIVO.T3S1ASCHEDULE".ToUpper, "SYRIVO.T3S2SCHEDULE".ToUpper, "SYRIVO.T3S3SCHEDULE".ToUpper,
                    "SYRIVO.T3S4SCHEDULE".ToUpper, "SYRIVO.T3S5SCHEDULE".ToUpper, "SYRIVO.T3S6SCHEDULE".ToUpper, "SYRIVO.T3S7SCHEDULE".ToUpper,
                    "SYRIVO.T3S8SCHEDULE".ToUpper, "SYRIVO.T3S9SCHEDULE".ToUpper, "SYRIVO.T3S10SCHEDULE".ToUpper, "SYRIVO.T3S11SCHEDULE".ToUpper,
                     "SYRIVO.T3S12SCHEDULE".ToUpper, "SYRIVO.T3S12aSCHEDULE".ToUpper

        End Select

        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")

        Me.UpdateRow()

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Summary description for Activated
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks>When window activated you can get data here. Be sure form to be activated calls _Activated(Me) first</remarks>
    Public Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus = True Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' summary description_Deactivated
    ''' </summary>
    ''' <param name="declass"></param>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' summary description_Closing
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub


    'Put BEFORE first slot- used only to change Default values created when class is created in Records() Function 
    Public Sub Opening()

        SS.Enabled = False

    End Sub


    ' AfterAdd is run whenever user adds a new record (by clicking "Add" button)
    ' NOTE- You must set the declaration of   Sub BeforeAdd() in the code behind file or it will not be called .
    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ' BeforeAdd is run whenever user adds a new record (by clicking "Add" button) See Records() Function
    ' NOTE- You must set the declaration of   Sub BeforeAdd() in the code behind file or it will not be called .
    'Be sure not to call subroutine in declass.Opening() which you call here otherwise you'll have recursion
    Public Sub BeforeAdd()

        InitFields()
        InitFieldsDef()

    End Sub

    ' BeforeDelete is run by server whenever an element is deleted 
    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()

    End Sub


    Public Sub PageChanging()
        'Called before paging occurs
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub


    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) = True Then
                _Overrides = ""

            End If
        End If

        DoCalculationsOnThisDataEntryForm("")

        If ToBeDisplayed = True Then
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub


    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RemoteClass.OpenFormRequest("T3s7", 1, -1)

    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim d As FilingStatusUpdateDialog = New FilingStatusUpdateDialog
        d.Startup(CompanyNumber, "T3S7")

    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            Dim s() As String = Split(sender.Tag, ".")
            Dim aForm As String = s(0).ToString.ToUpper
            Dim aField As String = s(1).ToString.ToUpper

            If aField.StartsWith("_") = False Then
                aField = "_" & aField
            End If

            Dim whichOne As Integer
            If s.Length = 3 Then
                whichOne = CInt(s(2))
            Else
                whichOne = 1
            End If

            RemoteClass.OpenFormRequest(aForm, whichOne, -1)

            T3JumpTo(aForm, aField)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub

#Region "Snapshot"

    Private SS As Snapshot
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

#End Region

End Class
