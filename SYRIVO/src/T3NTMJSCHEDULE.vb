' Holds one company-keyed T3NTMJ record and derives its computed lines from the entered ones. Form
' hooks (Deactivated, PageChanging, UpdateDependentData and the recalculate button) all go through
' DoCalculationsOnThisDataEntryForm. That method checks its guards, validates, refreshes the
' company object, runs InternalCalcuations, redraws the display if it is shown, raises
' DataChangedEvent and writes the row. The constructor picks the database connection before any of
' this runs. The Suspended and IgnoreLoseFocus flags decide whether a hook does any work.
Option Strict Off

Imports Common.Globals
Imports VB = Microsoft.VisualBasic
Imports Common
Public Class T3NTMJSCHEDULE
    Inherits T3NTMJ_Schedule_Fields

    Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#Region "Variable Declarations"
    Private Loading As Boolean
    ''' <summary>
    ''' A direct instance is not displayed and uses a persistent or a fresh connection depending on
    ''' isDirectPersistent. Any other instance always uses the persistent connection, updates
    ''' through a background worker and hooks the before-add and after-add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T3NTMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NTMJ_ID"
        FormTitle = "T3ntmj Summary"
        AutoAddAtEof = False
        InitFields()
        Me.AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False 'not necessarily but probably true
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection() 'make a new connection for this guy!
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#End Region


    ''' <summary>
    ''' Enabled is cleared on opening, on a company change and after every calculation pass;
    ''' InitFieldsDef tests it but takes no action either way.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Dim SS As Snapshot

#Region "Setup"
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Any call reports a setup error to the user and changes nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        'unexpected usage of setup2
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub
#End Region

#Region "Exit"
#End Region

#Region "Help"
#End Region

#Region "Startup Methods"
#End Region

#Region "Tab 1 - XXXX"
#End Region

#Region "Tab n - XXXX - Zero Totals"
#End Region


#Region "Calculations"

    Public Sub InternalCalcuations()

        Me._Line2c1 = 0D
        Me._Line2c2 = 0D
        Me._Line2c3 = 0D
        Me._Line2c4 = 0D

        Me._Line4c1 = 0D
        Me._Line4c2 = 0D
        Me._Line4c3 = 0D
        Me._Line4c4 = 0D

        Me._Line6c1 = 0D
        Me._Line6c2 = 0D
        Me._Line6c3 = 0D
        Me._Line6c4 = 0D

        Me._Line8c1 = 0D
        Me._Line8c2 = 0D
        Me._Line8c3 = 0D
        Me._Line8c4 = 0D


        ' Band example: Line1 = 50000 takes the second branch, so Line4c2 = 13115, Line6c2 =
        ' 1127.89 and Line8c2 = 1127.89 + 2176 = 3303.89.
        If Me._Line1 <= 36885 Then
            Me._Line2c1 = Me._Line1
            Me._Line4c1 = Me._Line2c1 - 0
            Me._Line6c1 = RoundCur(Me._Line4c1 * 0.059)
            Me._Line8c1 = Me._Line6c1 + 0
        ElseIf Me._Line1 <= 73772 Then
            Me._Line2c2 = Me._Line1
            Me._Line4c2 = Me._Line2c2 - 36885
            Me._Line6c2 = RoundCur(Me._Line4c2 * 0.086)
            Me._Line8c2 = Me._Line6c2 + 2176
        ElseIf Me._Line1 <= 119936 Then
            Me._Line2c3 = Me._Line1
            Me._Line4c3 = Me._Line2c3 - 73772
            Me._Line6c3 = RoundCur(Me._Line4c3 * 0.122)
            Me._Line8c3 = Me._Line6c3 + 5348
        Else
            Me._Line2c4 = Me._Line1
            Me._Line4c4 = Me._Line2c4 - 119936
            Me._Line6c4 = RoundCur(Me._Line4c4 * 0.1405)
            Me._Line8c4 = Me._Line6c4 + 10981
        End If
        Me._Line9 = RoundCur(Me._Line1 * 0.1405)


        ' Testamentary sums all four Line8 columns, which equals the one nonzero band. InterVivos
        ' uses the flat Line9. Unknown gives zero.
        Select Case GetTrustType(getT3ReturnClass())

            Case TrustType.Testamentary

                Me._Line10 = Me._Line8c1 + Me._Line8c2 + Me._Line8c3 + Me._Line8c4

            Case TrustType.InterVivos

                '14.05% of total income
                Me._Line10 = Me._Line9
            Case TrustType.unknown
                Me._Line10 = 0D
        End Select


        ' The first 200 of Line17AS11 goes to Line11x and the rest to Line12x. For example, 500
        ' gives 200 and 300, so Line11 = 11.80, Line12 = 42.15 and Line13 = 53.95.
        If Me._Line17AS11 <= 200D Then
            Me._Line11x = Me._Line17AS11
            Me._Line12x = 0D
        Else
            Me._Line11x = 200D
            Me._Line12x = Me._Line17AS11 - 200D
        End If

        Me._Line11 = RoundCur(Me._Line11x * 0.059)
        Me._Line12 = RoundCur(Me._Line12x * 0.1405)

        Me._Line13 = Me._Line11 + Me._Line12
        Me._Line14 = RoundCur(Me._Line24S8 * 0.3706)

        Me._Line15 = RoundCur(Me._Line31S8 * 0.3)

        Me._Line16 = RoundCur(Me._Line30S11 * 0.45)

        Me._Line17 = Me._Line13 + Me._Line14 + Me._Line15 + Me._Line16

        ' Line18 is the excess of Line10 over the credits in Line17, never negative.
        If Me._Line17 < Me._Line10 Then
            Me._Line18 = Me._Line10 - Me._Line17
        Else
            Me._Line18 = 0
        End If


        Me._Line20 = Me._Line18 + Me._Line19


        ' Line21 is applied as a multiplier to Line20, and the product is rounded.
        Me._Line22 = RoundCur(Me._Line20 * Me._Line21)

        ' The Line29 to Line35 column fields are not cleared first, so the branch not taken keeps
        ' its earlier values. Up to 100 counts in full, and 100 to 900 gives 100 plus half the
        ' excess, so 400 gives 250. Above 900 the result is fixed at 500, which matches the 900
        ' boundary value.
        If Me._Line28 <= 100 Then
            Me._Line29c1 = Me._Line28
            Me._Line31c1 = Me._Line29c1 - 0
            Me._Line33c1 = RoundCur(Me._Line31c1 * 1)
            Me._Line35c1 = Me._Line33c1 + 0
            Me._Line24 = Me._Line35c1
        ElseIf Me._Line28 <= 900 Then
            Me._Line29c2 = Me._Line28
            Me._Line31c2 = Me._Line29c2 - 100
            Me._Line33c2 = RoundCur(Me._Line31c2 * 0.5)
            Me._Line35c2 = Me._Line33c2 + 100
            Me._Line24 = Me._Line35c2
        Else
            Me._Line24 = 500
        End If

        ' Line25c2 is Line25c1 capped at 30000, and c3 is the part over the cap. For example,
        ' 45000 splits into 30000 and 15000, and only the capped part feeds Line26.
        If Me._Line25c1 < 30000 Then
            Me._Line25c2 = Me._Line25c1
        Else
            Me._Line25c2 = 30000
        End If
        Me._Line25c3 = Me._Line25c1 - Me._Line25c2

        Me._Line25 = Me._Line25c2

        Me._Line26 = Me._Line23 + Me._Line24 + Me._Line25


        ' Line27 is the excess of Line22 over the reductions in Line26, never negative.
        If Me._Line26 < Me._Line22 Then
            Me._Line27 = Me._Line22 - Me._Line26
        Else
            Me._Line27 = 0
        End If

    End Sub
    Public Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Always reports the record as valid, whatever fixIfInvalid is.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        'all form data has been entered . . ready to proceed.
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function


    ''' <summary>
    ''' The field name is matched case-insensitively. PAYMENTS and SLIPS get specific mappings, and
    ''' any other name maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        'custom mapping information.
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Globals2.CalculationMappings("T3ntmj", "payments", "")
            Case "SLIPS"
                Return New Globals2.CalculationMappings("T3ntmj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Globals2.CalculationMappings("T3ntmj", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
#End Region

#Region "Print"
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        Me.RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
#End Region

#Region "Initialize Fields"
    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so the current company number wins over the generic
    ''' defaults.
    ''' </summary>
    Public Sub InitFieldsDef()
        Me.CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then

        End If
    End Sub
#End Region

#Region "Dispose"
    ''' <summary>
    ''' Suspended is set before disposal so that the calculation hooks exit early if they fire
    ''' during teardown.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True 'this should stop any data entry code from starting.???
        DisposeMe()
    End Sub
#End Region

#Region "Before and after events"
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

#End Region

#Region "Subs That Can Be Run On This Guy"
    ''' <summary>
    ''' Exits with no work when IgnoreLoseFocus is set, when no company is current, or when this
    ''' object or the company control is suspended. The calculation runs only after validation and
    ''' the company object refresh, so the company name shown is current. The row is written after
    ''' listeners receive DataChangedEvent.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim bob As New OurTimer : bob.StartTimer() : bob.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
            'WARNING!!!WARNING!signals a slip is being added or viewed first time. rejecting jump. Debug - should not be here.!!!
        End If
        If PickListOn Then
            'WARNING!!!WARNING!tried to jump during a pick list. rejecting jump.!!!
        End If
        ShowRequiredTip()
        Me.isValid(True) 'with fix
        'setup company object
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.CalculationsDone)
        SS.Enabled = False
        Me.UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & bob.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' The calculation pass already writes the row, so the second UpdateRow writes it again.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim bob As New OurTimer : bob.StartTimer() : bob.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        DoCalculationsOnThisDataEntryForm("")
        Me.UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & bob.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' A set IgnoreLoseFocus is consumed here: it is cleared and this one activation does nothing
    ''' else. When data is loaded, the record is reread from the database.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then : IgnoreLoseFocus = False : Exit Sub : End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        'needs to refresh the query if anyone looks at it - hopefully done automaticlly because of automatic refresh function.
        If DataLoadedInClass Then
            RefreshFromDatabase() 'should wake up the currentrecord
        End If

    End Sub
    ''' <summary>
    ''' Recalculates and saves before committing the persistent connection, so edits made while
    ''' active are included in the commit.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("") 'does isdrty,getvalid etc
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'asynch command 
    End Sub

    ''' <summary>
    ''' Commits the persistent connection without recalculating first.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'asynch command 
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub

    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    ''' <summary>
    ''' Registered only for non-direct instances in the constructor.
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

#Region "Control Events"
#End Region

#Region "Zoom In"
    ''' <summary>
    ''' An override list made only of commas counts as empty, so no confirmation is asked for it.
    ''' The calculation pass already redraws a shown form, so the display is refreshed a second time
    ''' before the completion message.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3ntmj", 1, -1)
    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for the current company and this table.
    ''' </summary>
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bob As New FilingStatusUpdateDialog()
        bob.Startup(CompanyNumber, "T3NTMJ")
    End Sub

    ''' <summary>
    ''' The sender's Tag is read as "form.field" or "form.field.slip", and the form and field are
    ''' upper-cased. For example, "FORMX.Line5.2" opens slip 2 of FORMX and jumps to _LINE5, while a
    ''' two-part tag uses slip 1. A missing part, a non-numeric slip or a failed jump is caught and
    ''' reported in one message box.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim tagArray = Split(sender.Tag, ".")
            Dim formName = tagArray(0).ToString.ToUpper
            Dim textBoxName = tagArray(1).ToString.ToUpper
            If Not textBoxName.StartsWith("_") Then textBoxName = "_" & textBoxName
            Dim slipNumber As Integer = If(tagArray.Length = 3, tagArray(2), 1)
            RemoteClass.OpenFormRequest(formName, slipNumber, -1)
            T3JumpTo(formName, textBoxName)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub
#End Region

End Class
