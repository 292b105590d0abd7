' A data-entry class for the OURSPARESCH006 table, built on a Crud base through a fields class
' that holds the company number, overrides text, identity, totals flag, init method and payments
' amount. The constructor sets the table metadata, resets the fields and picks a connection
' according to whether the instance is direct and persistent. Activation, deactivation, page
' changes and the calculate button all lead into DoCalculationsOnThisDataEntryForm, which
' refreshes the display, raises DataChangedEvent and writes the row through UpdateRow.
' Deactivation and closing then commit the persistent connection.
Imports SYRIVO.DT.DataAccess
Imports SYRIVO.DT.DataAccessInterface
Imports Common
Imports Common.RemoteClass
Imports Common.RatesConstants
Imports Common.Globals
Imports Common.CompanyNumberControl
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports DevExpress.XtraReports.UI
Imports Common.InstantReports
Public Class OURSPARESCH006SCHEDULE
    Inherits OURSPARESCH006_Schedule_Fields

    ''' <summary>
    ''' The snapshot flag is cleared on Opening, on CompanyNumberChanged2 and after each calculation
    ''' pass, and is tested in InitFieldsDef.
    ''' </summary>
    Private Structure Snapshot : Public Enabled As Boolean : End Structure
    Private Loading As Boolean
    Private SS As Snapshot

    Public Event DataChangedEvent(tableName As String, e As ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' A direct instance is hidden and uses either the persistent connection (DTMainP) or the plain
    ''' one (DTMain), depending on isDirectPersistent. A non-direct instance always uses the
    ''' persistent connection, updates through a background worker and handles the before and after
    ''' add events.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)

        TableName = "OURSPARESCH006"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARESCH006_ID"
        FormTitle = "Oursparesch006 Summary"
        AutoAddAtEof = False

        ' Fields are reset to empty and zero defaults before any connection is made, so the
        ' instance never starts with leftover values.
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection()
                DTCrudx = DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            ' BeforeAdd resets the fields and reapplies the current company number before a new
            ' record is added.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(deDriver As Object, str As String)
        'for creating summary tables on the fly
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub
    Public Sub Setup3()
        'for initialising summary tables on the fly
    End Sub
    Public Sub InternalCalcuations()
    End Sub
    Public Sub ZeroTotals()
    End Sub

    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' The name is upper-cased before matching, so "Slips" becomes "SLIPS" and maps to
    ''' _SCHEDULECOUNT_ filtered by isactive. Any name other than PAYMENTS or SLIPS maps to
    ''' _INTERNAL_. A Nothing argument throws on ToString.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As CalculationMappings

        Select Case fieldName.ToString.ToUpper()
            Case "PAYMENTS"     : Return New CalculationMappings("Oursparesch006", "payments", "")
            Case "SLIPS"        : Return New CalculationMappings("Oursparesch006", "_SCHEDULECOUNT_", "isactive")
            Case Else           : Return New CalculationMappings("Oursparesch006", "_INTERNAL_", "")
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
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set before DisposeMe. Any calculation pass or UpdateDependentData reached
    ''' afterwards therefore takes the suspended branch and only logs.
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
    ''' Returns with no work when IgnoreLoseFocus is set or there is no current company. It only
    ''' logs when either the global or the instance Suspended flag is on. Otherwise it validates
    ''' with fixIfInvalid True and makes sure the company object exists. It then shows the company
    ''' name in CompanyNameH when displayed, runs the internal calculations and refreshes. Finally
    ''' it notifies listeners before UpdateRow writes the row.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim ot As New OurTimer()
        ot.StartTimer()
        ' The elapsed time reported in the exit log line is measured from this restart.
        ot.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            If AutoAddAtEof Then
            End If
            If PickListOn Then
            End If
            ShowRequiredTip()
            isValid(True)
            CheckCompanyObject(True)
            If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            InternalCalcuations()
            If ToBeDisplayed Then RefreshDisplay(controlInFocus)
            RaiseEvent DataChangedEvent(TableName, ActionType.Update)
            SS.Enabled = False
            UpdateRow(Me)
            myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
        End If
    End Sub
    ''' <summary>
    ''' When not suspended, this runs a full calculation pass for this form and then calls
    ''' UpdateRow.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As ActionType)
        Dim ot As New OurTimer()
        ot.StartTimer()
        ot.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            DoCalculationsOnThisDataEntryForm("")
            UpdateRow(Me)
            myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
        End If
    End Sub
    ''' <summary>
    ''' A set IgnoreLoseFocus flag is consumed here: it is reset and this one activation does
    ''' nothing else. Otherwise the position indicator is updated and, if data has been loaded, the
    ''' record is reloaded from the database.
    ''' </summary>
    Public Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    ''' <summary>
    ''' The calculation pass runs before the commit, so the row written by UpdateRow is included in
    ''' what is committed.
    ''' </summary>
    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' FormIsClosing is set before the commit, so code reached during the commit can see that the
    ''' form is closing.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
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


    ''' <summary>
    ''' The prompt appears only if _Overrides holds something other than commas. A value such as
    ''' ",," is treated as empty and skipped. If the user confirms, the overrides are cleared before
    ''' the recalculation, so the pass runs without them.
    ''' </summary>
    Public Sub CodeBlock11(sender As System.Object, e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then _Overrides = ""
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("Oursparesch006", 1, -1)
    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for the current company and this table.
    ''' </summary>
    Public Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        Dim fueDialog As New FilingStatusUpdateDialog
        fueDialog.Startup(CompanyNumber, "OURSPARESCH006")
    End Sub

    ''' <summary>
    ''' The sender's Tag is split on dots as form.control or form.control.n. For example,
    ''' "Abc.def.3" gives form ABC, control _DEF and n = 3, while any other part count gives n = 1.
    ''' A tag with fewer than two parts or a non-numeric third part throws, and the exception is
    ''' caught and reported in the message box.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Try
            Dim bits As Array = Split(sender.Tag, ".")
            Dim formName As String = bits(0).ToString.ToUpper
            Dim controlName As String = bits(1).ToString.ToUpper
            If Not controlName.StartsWith("_") Then controlName = "_" & controlName

            Dim n As Integer
            If bits.Length = 3 Then
                n = bits(2)
            Else : n = 1
            End If

            Common.RemoteClass.OpenFormRequest(formName, n, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

End Class


''' <summary>
''' Holds the backing value for each column of the table, with properties that read and write them
''' directly and InitFields to reset them.
''' </summary>
Public Class OURSPARESCH006_Schedule_Fields
    Inherits Crud
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Private m_OURSPARESCH006_ID As Int32
    Public Property OURSPARESCH006_ID() As Int32
        Get
            Return m_OURSPARESCH006_ID
        End Get
        Set(ByVal Value As Int32)
            m_OURSPARESCH006_ID = Value
        End Set
    End Property
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Private m_Payments As Decimal
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property


    ''' <summary>
    ''' Resets every field except OURSPARESCH006_ID, which keeps its current value.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Payments = 0.0

    End Sub

End Class
