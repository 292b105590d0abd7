''' <summary>
''' Holds one schedule slip record and drives its data-entry form lifecycle on top of the inherited
''' field and CRUD plumbing. The constructor picks a hidden, non-displayed instance on a closed
''' connection, or a displayed form on the persistent connection with add handlers wired. Form
''' events (Activated, Deactivated, Closing, PageChanging, BeforeNavigate) funnel into
''' DoCalculationsOnThisDataEntryForm and commits of the persistent connection. Picklist text, SQL
''' and sort options all key off the shared SortOrder and the Issuer field. Suspended flags on this
''' slip or on the company control stop calculation passes.
''' </summary>
Public Class OURSPARESCH002SCHEDULE
    Inherits SYRIVO.OURSPARESCH002_Schedule_Fields
    Public Sub New(Optional ByVal isDirect As Boolean = False, _
    Optional ByVal isDirectPersistent As Boolean = False)

        Me.TableName = "OURSPARESCH002"

        Me.KeyCount = 2
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "OURSPARESCH002_ID"
        Me.IdentityField = "OURSPARESCH002_ID"

        Me.FormTitle = "OURSPARESCH002 Slip"
        Me.AssociatedForms.Clear()

        ' Direct mode keeps the record hidden and never auto-adds a row at end of file, so none of
        ' the picklist or add handlers are wired.
        If isDirect Then
            Me.AutoAddAtEof = False
            Me.ToBeDisplayed = False
            Me.InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
            Me.DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True

            Me.SetupAssociatedForms(Me.AssociatedForms, Me.TableName)

            Me.AutoAddAtEof = True

            Me.CanHavePickList = True

            ' The displayed form shares the persistent connection, which Deactivated, Closing and
            ' BeforeNavigate later commit.
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DT.DataAccessInterface.DTMainP

            ' Fields are reset before the add handlers are attached, so the first BeforeAdd starts
            ' from the same blank state.
            Me.InitFields()
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        Me.SetupAssociatedForms2(deDriver, str)

    End Sub
    Public Sub Setup3()

    End Sub
    Public Sub PopulatePrintFieldsOnSlip()

    End Sub

    Function IsActiveSlip() As Boolean
        Return True
    End Function
    Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, _
                                      Optional ByVal leaveConnectionOpen As Boolean = False, _
                                      Optional ByVal initMode As String = "")
    End Sub
    Sub InternalCalcuations()

    End Sub
    ''' <summary>
    ''' Zero totals that cannot be parsed should be done in this sub
    ''' </summary>
    ''' <remarks></remarks>
    Sub ZeroTotals()

    End Sub
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Used by the picklist code to return the item name for the current row in the crud
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPickListItemName() As String
        ' Both accepted sort orders yield the Issuer text. For example, SortOrder
        ' "oursparesch002_id" uppercases to a match. Any other order shows a message and still
        ' falls through to return Issuer.
        Dim lsortOrder As String = Me.SortOrder.ToUpper
        Select Case lsortOrder
            Case UCase("OURSPARESCH002_ID"), UCase("Issuer")
                Return Me._Issuer
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & Me.TableName)
        End Select

        Return Me._Issuer
    End Function
    ''' <summary>
    ''' Used by the picklist code to return the item name for the passed-in datarow in the crud
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPickListItemName(ByVal dr As System.Data.DataRow) As String
        ' Same rules as the parameterless overload, but it reads Issuer from the given row instead
        ' of the current record.
        Dim lsortOrder As String = Me.SortOrder.ToUpper
        Select Case lsortOrder
            Case UCase("OURSPARESCH002_ID"), UCase("Issuer")
                Return dr("Issuer")
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & Me.TableName)
        End Select

        Return dr("Issuer")
    End Function


    Public Function GetPickListSql() As String
        ' An empty sort order defaults to the identity column, so the list is ordered by
        ' OURSPARESCH002_ID.
        If Me.SortOrder = "" Then Me.SortOrder = Me.IdentityField
        Select Case Me.SortOrder.ToUpper
            Case UCase("OURSPARESCH002_ID"), UCase("Issuer")
                ' Single quotes in the company number are doubled, so A'B becomes A''B inside the
                ' literal. Both branches build the same statement.
                Return "Select Issuer,OURSPARESCH002_ID " & _
                " from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & Me.TableName)
                Return "Select Issuer,OURSPARESCH002_ID " & _
                " from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
        End Select
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        ' The two values added here are exactly the sort orders that the picklist methods accept.
        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "OURSPARESCH002_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Issuer", "Issuer"), "Issuer"))

    End Sub

    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

        ' Matching is case-insensitive. "Slips" becomes SLIPS and maps to the schedule count
        ' filtered on isactive, while unknown names map to _INTERNAL_.
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("Oursparesch002", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("Oursparesch002", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("Oursparesch002", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub PrintThisForm()

    End Sub
    Public Sub Revert()

        Me.RevertSlip(False)

    End Sub
    Public Sub Reverting()

    End Sub
    Public Sub InitFieldsDef()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub
    Public Sub Dispose()
        ' Setting Suspended first makes calculation and dependent-update passes exit early during
        ' teardown.
        Me.Suspended = True
        Me.DisposeMe()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()
        ' An incomplete slip is removed while the old company number is still in effect.
        Me.DeleteIncompleteSlip()

    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        ' Asks listeners to rebuild the picklist for the newly selected company.
        RaiseEvent LoadPicklistEvent()

    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Returns at once while a lose-focus pass is being ignored, or while no company is
        ' current.
        If Me.IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ot As New Common.OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        End If

        ' A non-blank Issuer means a pending add is now real, so the cancel-add note is cleared.
        If Not Me.blankform() Then
            If Me.AutoAddAtEof Then
                If Me.PotentialCancelAdd Then
                    Me.SetStatusNote("")
                    Me.PotentialCancelAdd = False
                End If
            End If
        End If

        Me.PopulatePrintFieldsOnSlip()

        ' The "!@!" marker means no name has been captured yet. Seeding it first stops the first
        ' pass from raising a spurious picklist update.
        If Me.PreviousPickListItem = "!@!" Then Me.PreviousPickListItem = Me.GetPickListItemName()
        If Me.PickListOn Then
            If Me.PreviousPickListItem <> Me.GetPickListItemName Then
                ' Mode "U" tells picklist listeners to rename this slip's entry. The Integer ID
                ' widens to the event's Double.
                RaiseEvent MaintainPicklistEvent("U", Me.OURSPARESCH002_ID, Me.GetPickListItemName)
                Me.PreviousPickListItem = Me.GetPickListItemName
            End If
        End If

        ' isValid is asked to fix the record, but it currently reports every record as valid.
        Me.isValid(True)

        Me.CheckCompanyObject(True)

        If Me.ToBeDisplayed Then
            Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)
        End If

        Me.InternalCalcuations()


        If Me.ToBeDisplayed = True Then
            Me.RefreshDisplay(controlInFocus)
        End If

        ' Listeners hear about the calculation before the row is written back by UpdateRow.
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Calculation)

        SS.Enabled = False
        Me.UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim ot As New Common.OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        End If

        ' The calculation pass already calls UpdateRow, so the row is written a second time here.
        Me.DoCalculationsOnThisDataEntryForm("")


        Me.UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is consumed by a single activation: it is cleared and the refresh is
        ' skipped.
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        Me.UpdatePositionIndicator("")

        Me.ProgrammersModeStatusMessage()

        If Me.DataLoadedInClass Then
            Me.RefreshFromDatabase()
        End If

    End Sub
    Public Sub Deactivated(ByVal declass As Object)

        Me.ClearPositionIndicator()

        ' Pending edits are recalculated and saved before the persistent connection is committed.
        Me.DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()

        ' The flag is set before deleting, so AfterDelete does not show its no-more-slips message
        ' or request a close while the form shuts.
        Me.FormIsClosing = True

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

        Me.DeleteIncompleteSlip()

    End Sub
    Public Sub Opening()

        SS.Enabled = False

        Me.NeedToResetTabStops = True

    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Add)

    End Sub
    Public Sub BeforeNavigate()

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub BeforeAdd()

        ' InitFields blanks CompanyNumber, so InitFieldsDef must run after it to restore the
        ' current company.
        Me.InitFields()

        Me.InitFieldsDef()

    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Delete)

    End Sub
    Public Sub AfterDelete()
        ' Fires only when the last slip is gone during normal use, not while the form closes or
        ' the company is changing.
        If (Me.RecordCount = 0 And Not Me.FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging) Then
            Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips, "")

            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging()

        Me.DoCalculationsOnThisDataEntryForm("")

    End Sub
    Public Sub FlipForm()


    End Sub

    Private Function blankform() As Boolean
        ' A record counts as blank when Issuer is empty or only whitespace.
        If Me._Issuer.Trim.Length = 0 Then Return True
        Return False
    End Function

    Public Overrides Sub CopyAddress()
    End Sub
    Public Overrides Sub PasteAddress()
    End Sub
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.VBForm.close()

    End Sub
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' This code assumes CodeBlock14 is on all tabstops

        'tag property of control (self documenting)
        'value(2)             '<formname>.<CaptionName>.<controltag (optional for multiple controls)>   
        'In older tax years <formname> needs _taxyear appended to call correct form classname
        '<formname> must start with _
        'examples:-
        '   _OURSAVINGS001.Accounts.3 (can use this version if more than 1 link to different crud tabstops on same form)
        '   _OURSAVINGS001.Accounts

        'get target formname and tabstop from tag property and use them
        Try
            ' Tag "_OURSAVINGS001.Accounts.3" gives form "_OURSAVINGS001" and tab 3. A two-part
            ' tag opens tab 1. Fewer than two parts, or a non-numeric third part, throws and ends
            ' in the message below.
            Dim pages() As String = Split(sender.Tag, ".")
            Dim frmName As String = pages(0).ToString.ToUpper
            Dim tabstop As String = pages(1).ToString.ToUpper

            ' A missing leading underscore is added, so "OURSAVINGS001.Accounts" opens
            ' "_OURSAVINGS001".
            If Not frmName.StartsWith("_") Then
                frmName = "_" & frmName
            End If
            Dim TabNumber As Integer
            If pages.Length = 3 Then
                TabNumber = pages(2)
            Else
                TabNumber = 1
            End If
            Common.RemoteClass.OpenFormRequest(frmName, TabNumber, -1)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

    ''' <summary>
    ''' One Enabled flag, cleared on opening, on company change and after each calculation pass.
    ''' </summary>
    Private SS As Snapshot
    Private Loading As Boolean = False 'Flag gets set when recordsource property or other text properties are being assigned stuff during the Load process
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)

    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Mode is a single-letter action code; only "U" (update) is raised in this class.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

End Class
