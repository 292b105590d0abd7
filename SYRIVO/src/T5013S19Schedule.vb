' Drives the T5013 Schedule 19 data-entry object on top of its fields class. The constructor gives
' the Crud base its table metadata and picks a tax-slip connection, depending on whether the
' object is created directly or for display. Lifecycle handlers such as Deactivated, PageChanging
' and the recalculate button all lead into DoCalculationsOnThisDataEntryForm. That method copies
' company and summary values onto the screen, raises DataChangedEvent and saves the row with
' UpdateRow. Shared state is the Loading flag, the Suspended flag that Dispose sets, and the SS
' flag, which is only ever cleared here.
Imports System.Windows.Forms
Imports Common
Imports Common.Globals
Imports Common.RatesConstants
Imports Common.ProgrammersModeVariables
Imports Common.ValidationAndFormatting

Public Class T5013S19Schedule
    Inherits T5013S19_Schedule_Fields
    ''' <summary>
    ''' Stays True from construction until the first pass through DoCalculationsOnThisDataEntryForm.
    ''' </summary>
    Private Loading As Boolean
#Region "Public Events"
    Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region
#Region "Public Methods"

    ''' <summary>
    ''' With isDirect the object is hidden: isDirectPersistent makes it share DTMainP, otherwise it
    ''' opens a long-duration connection on DTMain. Without isDirect it is shown, always uses
    ''' DTMainP, updates through a background worker, links to the T5013Sum summary and hooks the
    ''' add events.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        Loading = True
        TableName = "T5013S19"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = New String("~"c, 6)
        IdentityField = "T5013S19_ID"
        FormTitle = "T5013 Schedule 19"
        AutoAddAtEof = False

        InitFields()

        ' We know this reference will always go out of scope when the object is disposed.
        AssociatedForms.Clear()


        If isDirect = True Then
            ToBeDisplayed = False
            If isDirectPersistent = True Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.LongDuration)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            AssociatedSummaryName = "T5013Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' These handlers are added only for displayed objects, so a direct object never gets
            ' BeforeAdd's reset through this event.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Sub Setup2(deDriver As Object, str As String)
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub
    Sub Setup3()

    End Sub
    Sub InternalCalcuations()

    End Sub
    Sub ZeroTotals()

    End Sub
    ''' <summary>
    ''' Returns True whatever FixIfInvalid says, so the call inside
    ''' DoCalculationsOnThisDataEntryForm never stops or changes anything.
    ''' </summary>
    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        Return True 'No validation is required!

    End Function
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        GetTabStopSetting = "X"
    End Function
    ''' <summary>
    ''' The field name does not affect the result: every field maps to the same _INTERNAL_ entry for
    ''' T5013S19.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Dim tnameToUpper As String = fieldName.ToString.ToUpper
        Dim thisMapping As Common.Globals2.CalculationMappings
        thisMapping = New Common.Globals2.CalculationMappings("T5013S19", "_INTERNAL_", "")
        Return thisMapping
    End Function

    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)

    End Sub

    Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()
    End Sub

#End Region
#Region "Protected Methods"
    ''' <summary>
    ''' Private one-flag snapshot. It starts False and is only ever assigned False in this class.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot


    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then

        End If

    End Sub


    ''' <summary>
    ''' Suspended is set before DisposeMe so that DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData, which both check it, return early instead of recalculating or saving
    ''' during teardown.
    ''' </summary>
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
    ''' Returns early while focus changes are ignored, when no company is current, or when this
    ''' object or the company control is suspended. Otherwise it fills the header, runs
    ''' InternalCalcuations, refreshes, raises CalculationsComplete and saves.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        'Timing Code Part One.
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        IsValid(True)


        ' A hidden object gets a fresh VBForm on the first pass only, so VBForm is set even though
        ' nothing is shown.
        If Loading Then
            If Not ToBeDisplayed Then
                VBForm = New Form
            End If
            Loading = False
        End If

        CheckCompanyObject(True)
        If ToBeDisplayed Then
            Dim mySummary As New T5013Summary(True, False)
            mySummary = GetAssociatedSummaryObject(mySummary)

            ' Writes the header into control copies 1 and 2. The account-number call passes -1
            ' instead of j, so the same call is made on both passes.
            For j As Integer = 1 To 2
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, j)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, j)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, -1)
                UControlByElmName("T5013Sum.YearEnd", "text", FormatMaster(mySummary._YearEnd, BoxType.DateEntry, "DE"), j)
            Next


        End If

        InternalCalcuations()


        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Raised after RefreshDisplay, so listeners see CalculationsComplete only once the screen
        ' holds the recalculated values.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.CalculationsComplete)


        SS.Enabled = False 'Turn off the below processing
        UpdateRow(Me)

        'Timing Code Part Two.
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub



    ''' <summary>
    ''' A T5013Slip sender is recognised by comparing its upper-cased full type name with
    ''' SYRIVO.T5013SLIP. In every case not suspended, the method then recalculates and saves the
    ''' row again.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ' I put the below here to see if the screens would suspend and not update change of directors messages all over the place.

            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim decltype As String = declass.GetType.ToString.ToUpper
        If decltype = "SYRIVO.T5013SLIP".ToUpper Then
            Dim T5013Slip As T5013Slip = DirectCast(declass, T5013Slip)

        End If

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub

#End Region
#Region "Private subroutines numbered sequentially as they get populated with code."

    ''' <summary>
    ''' IgnoreLoseFocus is consumed here: when it is set, it is cleared and this activation does
    ''' nothing, so only the next activation refreshes.
    ''' </summary>
    Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    ''' <summary>
    ''' Recalculates and saves the row before committing the persistent connection, so the edits are
    ''' in the row when the commit happens.
    ''' </summary>
    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Sub Opening()

        SS.Enabled = False
    End Sub


    Sub AfterAdd()
    End Sub

    Sub BeforeNavigate()


    End Sub
    ''' <summary>
    ''' InitFields blanks CompanyNumber, then InitFieldsDef sets it to the current company. In the
    ''' reverse order the new row would keep an empty company number.
    ''' </summary>
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub


    Sub BeforeDelete()

    End Sub


    Sub AfterDelete()

    End Sub

    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Sub FlipForm()

    End Sub

#End Region
#Region "Auto Descovery of SS item"

    ''' <summary>
    ''' Commas are stripped before the emptiness test, so an override list of ",," counts as empty
    ''' and no prompt appears, while ",x," asks whether to clear the overrides.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Update Due to forms being converted to .net components.  The below close should simply work with the screen component of this form.
        VBForm.close()

    End Sub

    ''' <summary>
    ''' Opens the T5013SUM form at the page number of the associated summary object.
    ''' </summary>
    Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim TnewSum As New T5013Summary(True, False)
        TnewSum = GetAssociatedSummaryObject(TnewSum)
        Dim tmpPageNumber As Int32 = TnewSum.PageNumber

        RemoteClass.OpenFormRequest("T5013SUM", tmpPageNumber, -1)

    End Sub

#End Region
End Class
