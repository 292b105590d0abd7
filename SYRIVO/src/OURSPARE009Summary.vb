' Drives the summary record for the OURSPARE009SUM table. The constructor registers table, key and
' identity names, blanks the fields and picks a data connection. Form lifecycle handlers
' (Deactivated, PageChanging, the CodeBlock button handlers) and UpdateDependentData all funnel
' into DoCalculationsOnThisDataEntryForm. That method validates, refreshes the shown company name
' and display, raises DataChangedEvent and then writes the row with UpdateRow. The Snapshot field
' SS is shared state whose Enabled flag is cleared on opening, on a company change and on every
' completed recalculation.
Imports Common
Imports Common.Globals
Imports Common.Globals3

Public Class OURSPARE009Summary
    Inherits OURSPARE009_Summary_Fields

    Private Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)  'When data in THIS CLASS is changed, need this for any 2way joins so data can be refreshed to clear incorrent new data before saving
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, slipId As Double, itemName As String)


    ''' <summary>
    ''' Snapshot is a Structure, so SS is held by value in this instance and setting SS.Enabled
    ''' changes this record's own copy.
    ''' </summary>
    Private SS As Snapshot

    ''' <summary>
    ''' isDirect gives a hidden instance (ToBeDisplayed False) with no add handlers, and
    ''' isDirectPersistent then chooses DTMainP over DTMain; a non-direct instance always uses
    ''' DTMainP, updates through a background worker and hooks BeforeAdd and AfterAdd to the
    ''' add-request events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "OURSPARE009SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARE009SUM_ID"
        FormTitle = "Ourspare009 Summary"
        AutoAddAtEof = False

        ' Fields are blanked before the connection is chosen, so every value starts at its default
        ' (empty text, zero, False, 1900-01-01).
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
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()

        CompanyNumber = CurrentCompanyNumber

    End Sub

    Public Sub [Setup2](ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()

    End Sub

    Public Sub InternalCalcuations()

    End Sub

    Public Sub ZeroTotals()

    End Sub

    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        Return True
    End Function

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String

        GetTabStopSetting = "X"
    End Function

    ''' <summary>
    ''' The field name is upper-cased before matching, e.g. "Slips" becomes SLIPS and yields
    ''' ("Ourspare009", "_SLIPCOUNT_", "isactive"); any unlisted name, such as "Year", maps to
    ''' "_INTERNAL_" with no filter.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper

            Case "PAYMENTS"
                CalculationMappings = New Globals2.CalculationMappings("Ourspare009", "payments", "")
            Case "SLIPS"
                CalculationMappings = New Globals2.CalculationMappings("Ourspare009", "_SLIPCOUNT_", "isactive")
            Case Else
                CalculationMappings = New Globals2.CalculationMappings("Ourspare009", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)

        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    ''' <summary>
    ''' Runs from BeforeAdd right after InitFields, so a new record is blank except for the current
    ''' company number.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then

        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before disposal so any recalculation or dependent update reached meanwhile
    ''' stops at its suspension check.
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
    ''' Validation and internal calculations run before the display refresh so the screen shows
    ''' computed values, and the event fires before the row is written.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' While IgnoreLoseFocus is set nothing is recalculated or saved; Activated clears the
        ' flag.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t As New OurTimer : t.StartTimer() : t.RestartTimer()

        ' A suspended company-number control or a suspended record skips the whole pass, including
        ' the save at the end.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        isValid(True)

        ' The company object is ensured before its _Name1 is copied into the CompanyNameH display
        ' element.
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, ActionType.Updated)

        SS.Enabled = False
        ' The row is saved on every recalculation that gets this far, not only on an explicit
        ' save.
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " " & "( " & t.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' declass must expose OrigValues and _isactive; unless _Slips is overridden, an update is
    ''' classified by comparing the original active flag with the current one. It ends by
    ''' recalculating, which already saves, and then calls UpdateRow again.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim t As New OurTimer : t.StartTimer() : t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' e.g. an original value of True with a current _isactive of False falls into the third
        ' update branch, a record going inactive.
        Dim originallyActive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)

        If Not IsOverridden("_Slips") Then

            Select Case e
                Case ActionType.Added, ActionType.Recalled
                Case ActionType.Updated
                    If originallyActive And declass._isactive Then
                    ElseIf Not originallyActive And declass._isactive Then
                    ElseIf originallyActive And Not declass._isactive Then
                    ElseIf Not originallyActive And Not declass._isactive Then
                    End If

            End Select

        End If

        If e = ActionType.Added Or e = ActionType.Updated Then
        End If

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " " & "( " & t.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' The first activation after IgnoreLoseFocus was set only clears the flag; later ones update
    ''' the position indicator and reload from the database when data is already loaded.
    ''' </summary>
    Public Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then 'only want to check it if it's already loaded
            RefreshFromDatabase()
        End If

    End Sub

    Sub Deactivated(declass As Object)

        ClearPositionIndicator()

        ' Recalculation and its save have to finish before the commit below, or the commit would
        ' not include the latest values.
        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'need this to refresh with info just saved

    End Sub

    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'need this to refresh with info just saved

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

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub

    Private Structure Snapshot
        Dim Enabled As Boolean

    End Structure

    ''' <summary>
    ''' _Overrides is a comma-separated list; stripping commas treats ",," as having no overrides,
    ''' so no prompt appears. On confirmation all overrides are cleared and the record recalculated;
    ''' the refresh and completion message show either way.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
                DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")


    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub


    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("Ourspare009", 1, -1)
    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for this record's company and the OURSPARE009 slip type.
    ''' </summary>
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim frm As New SYRIVO.FilingStatusUpdateDialog
        frm.Startup(CompanyNumber, "OURSPARE009")

    End Sub

    ''' <summary>
    ''' sender.Tag holds "FORM.FIELD" or "FORM.FIELD.INDEX", e.g. "company.Name1.2" gives first
    ''' COMPANY, second _NAME1 and idx 2, while a two-part tag uses idx 1. The form is opened before
    ''' its associated instance is looked up so the control can take focus. A tag with no dot, a
    ''' non-numeric index or a missing control all end in the catch message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim parts As Array = Split(sender.Tag, ".")
            Dim first As String = parts(0).ToString.ToUpper
            Dim second As String = parts(1).ToString.ToUpper
            If Not second.StartsWith("_") Then second = "_" & second
            Dim idx As Integer

            If parts.Length = 3 Then
                idx = CInt(parts(2))
            Else
                idx = 1
            End If

            RemoteClass.OpenFormRequest(first, idx, -1)

            If first = "OURSPARE009" Then
                Dim f As SYRIVO.OURSPARE009Slip = New SYRIVO.OURSPARE009Slip(True)
                f = GetAssociatedDeClass(first)
                Dim c As Control = f.GControl(second)
                c.Focus()
            ElseIf first = "COMPANY" Then
                Dim f As SYRIVO.Company = New SYRIVO.Company(True, False)
                f = GetAssociatedDeClass(first)
                Dim c As Control = f.GControl(second)
                c.Focus()

            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
            'this is usefull to trap if the form is not currently open.
        End Try

    End Sub

End Class
