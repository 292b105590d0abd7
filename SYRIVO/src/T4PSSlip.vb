' Defines a T4PS slip record on the shared slip-entry base, compiled only when specialprice is
' false or undefined. The constructor picks the table, the two-part key and one of two data
' connections. The remaining public methods respond to form steps such as opening, activation,
' add, delete, navigation and closing. DoCalculationsOnThisDataEntryForm is the central pass. It
' validates the slip, rebuilds the printed name, keeps the picklist in step, recomputes the active
' flag, records a snapshot and writes the row back. The snapshot carries year, province and
' country from the last calculated slip into InitFieldsDef, so a newly added slip starts with them
' until Opening or a company change disables it.
#If Not specialprice Then
Imports Common

Public Class T4PSSlip
    Inherits T4PS_Slip_Fields
    Private Loading As Boolean
    ''' <summary>
    ''' Raised with the table name when a record is added, changed or deleted, so listeners can
    ''' refresh data that depends on it.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U" when the current slip's picklist label changes; slipId carries T4PS_ID.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
    ''' <summary>
    ''' Values copied from the last calculated slip; InitFieldsDef applies them to a new slip only
    ''' while Enabled is True.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _country As String
    End Structure
    Private SS As Snapshot
    ''' <summary>
    ''' With isDirect True the instance is hidden, does not auto-add at end of file and uses DTMain.
    ''' Otherwise it is a visible entry form with a picklist and the T4PSSUM associated form, uses
    ''' DTMainP, and hooks the before/after add events.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        Me.TableName = "T4PS"
        ' The key is CompanyNumber plus the identity column T4PS_ID.
        Me.KeyCount = 2
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "T4PS_ID"
        Me.IdentityField = "T4PS_ID"
        Me.FormTitle = "T4PS slip"
        Me.AssociatedForms.Clear()
        If isDirect Then
            Me.AutoAddAtEof = False
            Me.ToBeDisplayed = False
            Me.InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection()
            Me.DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True
            Me.AutoAddAtEof = True
            Me.CanHavePickList = True
            Me.AssociatedForms.Add("T4PSSUM")
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Me.InitFields()
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Adds a directly created (hidden) summary instance to the driver when asked for T4PSSUM; any
    ''' other name adds nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "T4PSSUM" Then
            deDriver.Add(New T4PSSummary(True))
        End If
    End Sub
    Public Sub Setup3()
        'this occurs after the fields are populated
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
        ' Builds "LAST, FIRST I" with last and first names trimmed but the initial used as is,
        ' e.g. last "Smith ", first "Ann", initial "B" gives "Smith, Ann B".
        Me._Name1ToPrint = Trim(Me._LastName) & ", " & Trim(Me._FirstName) & " " & Me._Initial

    End Sub
    Public Function IsActiveSlip() As Boolean
        ' A slip is active when the sum of its twelve amount fields is non-zero, so amounts that
        ' cancel out, e.g. 100 and -100, make it inactive.
        Return ((Me._Actual_E + Me._Taxable_E + Me._Credit_E + Me._CapGains + Me._Other + Me._Forfeited + Me._Actual + Me._Taxable + Me._Credit + Me._ForeignIncome + Me._ForeignTax + Me._ForeignCapGains) <> 0)
    End Function
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim sql As String
        ' The condition adds the same twelve columns as IsActiveSlip, so the bulk update and the
        ' per-slip flag agree.
        sql = "Actual_E + Taxable_E + Credit_E + CapGains + Other + Forfeited + Actual + Taxable + Credit + foreignincome + ForeignTax + ForeignCapGains <> 0"
        SetIsActiveForAllSlips_Code("T4PS", companyNumber, sql, initMode)
        ' The P connection is closed unless the caller asks to keep it open.
        If Not leaveConnectionOpen Then ' communicating with parent form
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If

    End Sub
    ''' <summary>
    ''' With FixIfInvalid False, an invalid status returns False and leaves the fields untouched.
    ''' With True, the status is replaced through FixInvalid, passing "O", the status InitFieldsDef
    ''' gives new slips. The status text is then derived.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        ' ensure lists contain valid values only.

        If Not Lists.IsValidListItem(Me._SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then
                Me._SlipStatus = Me.FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If

        ' C gives CANCELLED, A gives AMENDED, and any other status gives an empty text.
        Select Case Me._SlipStatus
            Case "C"
                Me._SlipStatusText = "CANCELLED"
            Case "A"
                Me._SlipStatusText = "AMENDED"
            Case Else
                Me._SlipStatusText = ""
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function


    Public Function GetPickListItemName() As String
        Return Me._Name1ToPrint
    End Function
    ''' <summary>
    ''' Reads the Name1ToPrint column, the same column GetPickListSql selects.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Return dr("Name1ToPrint")
    End Function

    ''' <summary>
    ''' An unset sort order defaults to the identity field T4PS_ID. Single quotes in the company
    ''' number are doubled, e.g. O'Neil becomes O''Neil.
    ''' </summary>
    Public Function GetPickListSql() As String
        If Me.SortOrder = "" Then Me.SortOrder = Me.IdentityField
        Return "Select Name1ToPrint,T4PS_ID from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        ' this should load the combobox with options and set the Text and SortOrder property to match the currentsortorder value.
        combo.Items.Clear()
        ' Two options: data-entry sequence sorts by T4PS_ID, and name sorts by Name1ToPrint.
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "T4PS_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

    ''' <summary>
    ''' Returns the same ("XX", "_INTERNAL_") mapping whatever fieldName is.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim F As String = fieldName.ToString.ToUpper
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_")
    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    ''' <summary>
    ''' Defaults for a new slip are the current company, status O and email allowed. When the
    ''' snapshot is enabled, the year, province and country of the last calculated slip are added.
    ''' </summary>
    Public Sub InitFieldsDef()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
        Me._SlipStatus = "O"
        Me._OkToEmailSlip = True
        If SS.Enabled Then
            Me._Year = SS._Year
            Me._Prov = SS._Prov
            Me._Country = SS._country
        End If
    End Sub
    Public Overloads Sub Dispose()
        Me.Suspended = True ' prevent Crud.DoCalculations being called when EndEdit is called.
        DisposeMe()
    End Sub
    Public Sub Revert()
        'revert to Disk version of record. Discard any changes made to Row object. !!! Don't use DT here.
        RevertSlip()
    End Sub
    Public Sub Reverting()
        ' called immediately before revert is invoked.

    End Sub
    ''' <summary>
    ''' An incomplete slip is deleted before the company switches.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    Public Sub CompanyNumberChanged2()
        ' Snapshot values belong to the previous company, so they are dropped before the picklist
        ' is reloaded.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub


    ''' <summary>
    ''' Normalizes a slip in order: status fixed through isValid, last name upper-cased, then the
    ''' year default and printed name from scanoneslip.
    ''' </summary>
    Public Sub initoneslip(ByVal x As T4PSSlip, ByVal source As String) ' called when empting the sheet
        fixoneslip(x)
        x._LastName = x._LastName.ToUpper
        scanoneslip(x)
    End Sub
    Public Sub scanoneslip(ByVal x As T4PSSlip)
        ' A slip with year 0 gets a default year before its printed name is rebuilt.
        If x._Year = 0 Then x._Year = "2012"
        x.PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub fixoneslip(ByVal x As T4PSSlip)
        x.isValid(True)
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then
            'This ensures that confirmdelete etc does not erase changes twice.
        Else
            If CheckForNoCurrentCompany() Then
                Exit Sub
            End If
            Dim ot As New OurTimer()
            ot.StartTimer()
            ot.RestartTimer()
            ' The whole pass is skipped while the company control or this form is suspended, e.g.
            ' during Dispose.
            If CompanyNumberControl.Suspended Or Suspended Then
                ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
                Exit Sub
            End If
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))


            If blankform() Then

            End If

            ' Once any name, address, SIN, city or postal field has text, a pending cancel-add is
            ' dropped and its status note cleared.
            If Not blankform() Then
                If Me.AutoAddAtEof Then
                    If Me.PotentialCancelAdd Then
                        Me.SetStatusNote("")
                        Me.PotentialCancelAdd = False
                    End If
                End If
            End If



            PopulatePrintFieldsOnSlip()

            ' "!@!" marks that no previous label is recorded yet. It is replaced with the current
            ' label so the first pass raises no picklist update.
            If Me.PreviousPickListItem = "!@!" Then Me.PreviousPickListItem = Me.GetPickListItemName

            If PickListOn Then
                ' The update is raised only when the label differs, e.g. changing the last name
                ' from Smith to Smyth changes Name1ToPrint and sends mode U with this T4PS_ID.
                If Me.PreviousPickListItem <> Me.GetPickListItemName Then
                    RaiseEvent MaintainPicklistEvent("U", Me.T4PS_ID, Me.GetPickListItemName)
                    Me.PreviousPickListItem = Me.GetPickListItemName
                End If

            End If


            ' The status is fixed before the status text and the row are written.
            Me.isValid(True)
            CheckCompanyObject()

            If Me.ToBeDisplayed Then
                UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1)
                UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 2)
            End If

            ' A blank SIN hides the warning; only a non-empty SIN that fails IsValidSIN shows it.
            If Me._SIN.Length <> 0 And Not Common.Globals.IsValidSIN(Me._SIN) Then
                Me.UControlByElmName("INVALIDSIN", "visible", True)
            Else
                Me.UControlByElmName("INVALIDSIN", "visible", False)
            End If

            ' The active flag is recomputed from the amounts on each pass.
            Me._IsActive = Me.IsActiveSlip()
            scanoneslip(Me)
            ' Records year, province and country so the next added slip inherits them through
            ' InitFieldsDef.
            SS.Enabled = True
            SS._Prov = Me._Prov
            SS._Year = Me._Year
            SS._country = Me._Country


            If Me.ToBeDisplayed Then Me.RefreshDisplay(controlInFocus)
            RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.recordChanged)
            Me.NeedToResetTabStops = False
            ' Writes the field values back to the row last, after all derived fields are set.
            Me.UpdateRow(Me)
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
        End If
    End Sub
    ''' <summary>
    ''' Only writes debug lines; no dependent data changes here.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' If IgnoreLoseFocus was set, the flag is reset and nothing else happens this time. Otherwise
    ''' the position indicator is updated and loaded data is re-read from the database.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        ' User has selected the tab.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Me.UpdatePositionIndicator()
        ProgrammersModeStatusMessage()

        If Me.DataLoadedInClass Then
            Me.RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ' user has selected away from tab
        Me.ClearPositionIndicator()
        ' Runs the calculation pass so pending edits reach the row before the P connection is
        ' committed.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    Public Sub Closing()
        ' Set first so AfterDelete shows no message and raises no close request while the form is
        ' closing.
        Me.FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub

    Public Sub Opening()
        ' form is opening
        Me.SS.Enabled = False
        Me.NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.recordAdded)
    End Sub
    ''' <summary>
    ''' Base defaults run first, then this form's defaults, which may take snapshot values.
    ''' </summary>
    Public Sub BeforeAdd()
        Me.InitFields()
        Me.InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.recordDeleted)
    End Sub
    Public Sub AfterDelete()
        ' Only when the last slip is gone, and not during closing or a company change, is the user
        ' told and closing requested.
        If Me.RecordCount() = 0 And Not Me.FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips)
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging()
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
        'Not required
    End Sub
    Private Function blankform() As Boolean
        Dim all As String
        ' Blank means the joined name, address, SIN, city and postal fields are all whitespace;
        ' province, country and amounts are not considered.
        all = Me._FirstName & Me._LastName & Me._Initial & Me._Address1 & Me._Address2 & Me._SIN & Me._City & Me._Postal
        If all.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#Region "buttoncodeblocks"
    ''' <summary>
    ''' This slip has one set of name fields, so only the first name slots are filled and the second
    ''' ones are cleared.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()
        AddressSnapshot.Firstname1 = _FirstName
        AddressSnapshot.FirstName2 = ""

        AddressSnapshot.LastName1 = _LastName
        AddressSnapshot.LastName2 = ""

        AddressSnapshot.Initial1 = _Initial
        AddressSnapshot.Initial2 = ""

        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub
    ''' <summary>
    ''' Pastes only the first name slots, then recalculates so the printed name, picklist and row
    ''' follow the pasted values.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        _FirstName = AddressSnapshot.Firstname1
        _LastName = AddressSnapshot.LastName1
        _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub CodeBlock1(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.VBForm.close()
    End Sub
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Asks to open the T4PSSUM summary form.
        RemoteClass.OpenFormRequest("T4PSSUM", 1, -1)
    End Sub
#End Region
End Class
#End If
