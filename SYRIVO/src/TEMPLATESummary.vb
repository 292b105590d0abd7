' Backs a summary record for the current company: one row in TEMPLATESUM, keyed by CompanyNumber.
' It can run as a displayed form or as a hidden direct-access object, and the constructor picks
' the matching database connection. Most of the work runs through
' DoCalculationsOnThisDataEntryForm, which validates, refreshes the company name, recalculates,
' raises DataChangedEvent and writes the row with UpdateRow. UpdateDependentData, Deactivated,
' PageChanging and the recalculate button all run it, and Deactivated and Closing then commit the
' persistent connection. The SS snapshot flag is cleared on opening, on a company change and after
' each calculation pass.
Imports SYRIVO.DT
Imports BB
Imports BB.PL
Imports Common
Imports Common.Constants

Imports Common.Utilities


Public Class TEMPLATESummary
    Inherits Template_Summary_Fields
#Region "DataEntryForm"
#Region "Declarations"
    Private Loading As Boolean
    ''' <summary>
    ''' Raised with acUpdate near the end of each calculation pass that is not suspended, before the
    ''' row is written.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Holds one flag. InitFieldsDef reads it, and Opening, CompanyNumberChanged2 and every
    ''' completed calculation pass reset it to False.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    Private SS As Snapshot
#End Region
#Region "Setup"
    ''' <summary>
    ''' With isDirect the object stays hidden and hooks no add handlers, and isDirectPersistent
    ''' picks DTMainP over DTMain. Otherwise the form always uses the persistent DTMainP, updates on
    ''' a background worker, and routes the add events to BeforeAdd and AfterAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "TEMPLATESUM"   'if none use table name 
        ' With KeyCount at 1, only Key1Name identifies the row, so each company has at most one
        ' summary.
        KeyCount = 1                'if none use "~~~~~~"
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "TEMPLATESUM_ID"
        FormTitle = "Template Summary"
        AutoAddAtEof = False
        InitFields()

        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            Me.UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")

            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Overloads Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Overloads Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")

    End Sub

    Public Sub Setup3()
    End Sub

#End Region

#Region "Common Functions"

    Public Sub InternalCalcuations()


    End Sub

    Public Sub ZeroTotals()
    End Sub

    Public Overloads Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' The field name is upper-cased first, so "Slips" and "SLIPS" both give the active-slip count,
    ''' filtered on isactive. PAYMENTS maps to the payments column with no filter, and any other
    ''' name falls to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New CalculationMappings("Template", "payments", "")
            Case "SLIPS"
                Return New CalculationMappings("Template", "_SLIPCOUNT_", "isactive")
            Case Else
                Return New CalculationMappings("Template", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' Leaves the combo empty, so this form offers no sort choices whatever currentSortOrder is.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Overloads Sub Reverting()

    End Sub


    ''' <summary>
    ''' BeforeAdd runs this after InitFields, so a new row starts with the current company's number
    ''' over the generic defaults.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then

        End If
    End Sub

    ''' <summary>
    ''' Suspended is set first so that any calculation or dependent-data call made during DisposeMe
    ''' exits at its suspension check.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Three early exits are checked in order: a pending IgnoreLoseFocus, no current company, then
    ''' a suspended form or company control. Only after these does any recalculation or save happen.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        ' The timer only feeds the elapsed time written to the exit debug line.
        Dim myTimer As New OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then

        End If
        If PickListOn Then
        End If
        ShowRequiredTip()
        isValid(True)

        ' CheckCompanyObject runs before CompanyObject._Name1 is read for the CompanyNameH
        ' display.
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        ' Listeners are told of the change before UpdateRow writes it.
        RaiseEvent DataChangedEvent(TableName, ActionType.acUpdate)

        SS.Enabled = False


        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Called with a changed slip object and its action. The slip's original and current active
    ''' flags are compared before the summary is recalculated and saved.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)

        Dim t As New OurTimer : t.StartTimer() : t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        ' declass is late-bound, so OrigValues and _isactive are looked up at run time on whatever
        ' slip object was passed.
        Dim oldActive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)

        ' When _Slips is in the override list, the slip-count branch is skipped and the user's
        ' value stays.
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case ActionType.acUpdate

                    ' The four branches cover every pairing of the old and new active flags.
                    If oldActive And declass._isactive Then
                        '           sum and decrement adhoc 
                        '           don't sum system
                    ElseIf Not oldActive And declass._isactive Then
                        '           sum but don't decrement adhoc (it was done in the start deleted)
                    ElseIf oldActive And Not declass._isactive Then
                        '           don't sum adhoc but decrement both adhoc and system
                    ElseIf Not oldActive And Not declass._isactive Then
                        '           don't sum adhoc but decrement both adhoc and system
                    End If
                Case ActionType.acDelete
                    '           don't sum but decrement only for acDeleted
                Case ActionType.acInserted
                    '           sum but don't decrement adhoc
            End Select
        End If

        If e = ActionType.acInserted Or e = ActionType.acUpdate Then

        End If

        ' If this pass exits early on IgnoreLoseFocus or a missing company, the UpdateRow below
        ' still writes the row.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' A set IgnoreLoseFocus is used up by one activation, which then skips the refresh. Otherwise
    ''' the form reloads from the database only when data is already loaded.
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
        If DataLoadedInClass Then
            RefreshFromDatabase()
        Else
            'Do Nothing
        End If
    End Sub

    ''' <summary>
    ''' The summary is recalculated and saved before the persistent connection is committed, so the
    ''' commit includes the latest values.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the final commit.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub

    Public Sub AfterAdd()
    End Sub

    Public Sub BeforeNavigate()
    End Sub

    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()

    End Sub



    ''' <summary>
    ''' Recalculates and saves before the page changes.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub

#End Region

#Region "Common Procedures"

    ''' <summary>
    ''' _OverRides is a comma-separated list, so a value of only commas such as ",," counts as empty
    ''' and no prompt appears. Recalculation and the completion message follow whether or not the
    ''' user agrees to clear it.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If _OverRides.Replace(",", "") <> "" Then


            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _OverRides = ""
            End If

        End If


        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub


    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Opens form 1 of Template, passing -1 as the third argument.
        RemoteClass.OpenFormRequest("Template", 1, -1)

    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Frm As New FilingStatusUpdateDialog

        Frm.Startup(CompanyNumber, "TEMPLATE")
    End Sub

    ''' <summary>
    ''' sender.Tag holds FORM.CONTROL or FORM.CONTROL.NUMBER. For example, "company.name1" opens
    ''' COMPANY form 1 and focuses _NAME1, while "template.payments.2" opens form 2. For forms other
    ''' than TEMPLATE and COMPANY, the form opens but no control is focused.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim ControlName, FormName As String
            Dim FormNumber As Integer
            ' A tag with no dot gives a one-element array, so Names(1) throws and the catch shows
            ' the jump message.
            Dim Names As Array = Split(sender.Tag, ".")
            FormName = Names(0).ToString.ToUpper
            ControlName = Names(1).ToString.ToUpper
            If Not ControlName.StartsWith("_") Then
                ControlName = "_" & ControlName
            End If
            If Names.Length = 3 Then
                FormNumber = Names(2)
            Else
                FormNumber = 1
            End If
            RemoteClass.OpenFormRequest(FormName, FormNumber, -1)
            If FormName = "TEMPLATE" Then
                Dim DirectAccessDeclass As New TEMPLATESlip(True)
                DirectAccessDeclass = GetAssociatedDeClass(FormName)
                Dim DirectAccessControl As Control = DirectAccessDeclass.GControl(ControlName)
                DirectAccessControl.Focus()
            ElseIf FormName = "COMPANY" Then
                Dim DirectAccessDeclass As New Company(True, False)
                DirectAccessDeclass = GetAssociatedDeClass(FormName)
                Dim DirectAccessControl As Control = DirectAccessDeclass.GControl(ControlName)
                DirectAccessControl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub
#End Region
#End Region
End Class
