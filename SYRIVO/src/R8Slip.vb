Public Class R8Slip
    Inherits R8_Slip_Fields

    Dim Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    'saved state
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _country As String
    End Structure

    Dim SS As Snapshot

    Public Sub New(Optional isDirect As Boolean = False)

        'slip basic initialization
        TableName = "R8"             'so crud errors make sense
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "R8_ID"
        IdentityField = "R8_ID"
        FormTitle = "RL-8 Slip"  'appears at top of form in form designer and in error messages

        'associated forms are only done once no matter how many new instances are created
        AssociatedForms.Clear()

        ' A direct instance is hidden, never auto-adds, and uses the commitment connection with no
        ' add handlers. Otherwise the pick list, background update and add events are wired to the
        ' DTMainP connection.
        If isDirect Then
            Me.AutoAddAtEof = False
            Me.ToBeDisplayed = False
            Me.InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Commitment)
            Me.DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True

            Me.AutoAddAtEof = True
            Me.CanHavePickList = True
            Me.AssociatedForms.Add("R8SUM")

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Me.InitFields()

            '        BEFORE add_next  one time defaults loaded
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            '        AFTER add_next
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    Public Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        Select Case str 'str contains name of associated form'
            Case "R8SUM"
                deDriver.Add(New R8Summary(True, False))
        End Select
    End Sub
    Public Sub Setup3()
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()

        ' Last and first names are trimmed but the initial is not. Last "A", first "B", initial
        ' "C" gives "A, B C".
        Me._Name1ToPrint = Trim(Me._LastName) & ", " & Trim(Me._FirstName) & " " & Me._Initial

    End Sub

    Public Function IsActiveSlip() As Boolean
        ' Either amount being nonzero makes the slip active. The where clause in
        ' SetIsActiveForAllSlips states the same test, so per-slip and bulk flags agree.
        Return Me._AmountForStudies <> 0 Or _
               Me._TuitionFees <> 0
    End Function

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim whereclause As String = "AmountForStudies <> 0 Or TuitionFees <> 0"
        Crud.SetIsActiveForAllSlips_Code("R8", companyNumber, whereclause, initMode, "IsActive", "")
        ' The connection is closed unless the caller asks for it to stay open.
        If Not leaveConnectionOpen Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub

    Public Overloads Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        'tests and fix non crud errors like invalid list entries
        ' and screen limit checks and alter settings on the screen too if required (then save in the slip)
        ' this should change the field contents, so the display can then reflect them

        If Not Lists.IsValidListItem(Me._SlipStatus, "SLIPSTATUS") Then
            ' With FixIfInvalid false, an invalid status returns False before the status text is
            ' touched.
            If FixIfInvalid Then
                Me._SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O") 'lookup default from defaults in data dictionary
            Else
                Return False
            End If
        End If
        ' Only C and A produce printed status text. Any other valid code clears it.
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
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function
    Public Function GetPickListItemName() As String
        Select Case Me.SortOrder.ToUpper
            Case "R8_ID", "NAME1TOPRINT"
                Return Me._Name1ToPrint
            Case "SIN"
                Return Me._SIN & ": " & Me._Name1ToPrint
            Case "STUDENTNUMBER"
                Return Me._StudentNumber & ": " & Me._Name1ToPrint
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & Me.TableName)
                Return Me._Name1ToPrint
        End Select
    End Function

    ''' <summary>
    ''' Keep this in step with the parameterless overload so a slip's text is the same whether it is
    ''' built from the object or from a row. For SIN sorting, both give "SIN: name".
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As System.Data.DataRow) As String
        Select Case Me.SortOrder.ToUpper
            Case "R8_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case "SIN"
                Return dr("SIN") & ": " & dr("Name1ToPrint")
            Case "STUDENTNUMBER"
                Return dr("StudentNumber") & ": " & dr("Name1ToPrint")
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & Me.TableName)
                Return dr("Name1ToPrint")
        End Select
    End Function
    Public Function GetPickListSql() As String

        ' An empty sort order falls back to R8_ID, which shows names but keeps data entry
        ' sequence.
        If Me.SortOrder = "" Then
            Me.SortOrder = Me.IdentityField
        End If
        'below may need to add more accounting entity fields to join to to select statement and field to sort order
        '  also need to have init1 set this sort order to blanks to work

        Select Case Me.SortOrder.ToUpper
            Case "R8_ID", "NAME1TOPRINT"
                ' Single quotes in the company number are doubled so they stay inside the string
                ' literal. The selected columns must include every field that the DataRow overload
                ' of GetPickListItemName reads for the same sort order.
                Return "Select Name1ToPrint,R8_ID  from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
            Case "SIN"
                Return "Select SIN,Name1ToPrint,R8_ID  from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
            Case "STUDENTNUMBER"
                Return "Select StudentNumber,Name1ToPrint,R8_ID  from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & Me.TableName)
                Return "Select Name1ToPrint,R8_ID  from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.IdentityField
        End Select
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()

        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "R8_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1toPrint"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("S.I.N.", "N.A.S."), "SIN"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Student number", "Numéro d'étudiant"), "StudentNumber"))

    End Sub

    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        ' No field has its own mapping; every name gets the internal "XX" mapping.
        Select Case fieldName.ToString.ToUpper


            Case Else
                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub InitFieldsDef()
        ' The company number comes from the global current company, not the snapshot.
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber ' set this to global cn instead of snapshot cn when new slip added
        Me._ReportCode = "R"
        Me._OkToEmailSlip = True
        ' the following lines are only done if the summary form is open
        If SS.Enabled Then
            '   WHENEVER A NEW SLIP IS ADDED, assume that the YEAR, PROV,and COUNTRY on the SUMMARY F
            '    ORM NEEDS TO BECOME THE DEFAULT WHEN ANOTHER SLIP IS ADDED NEXT TIME

            Me._Year = SS._Year
            Me._Prov = SS._Prov
            Me._Country = SS._country

        End If

        ' the following lines are only done if the slip form is open for input
        If Me.ToBeDisplayed Then
            Me.UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
            Me.UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)

        End If

    End Sub

    Public Sub Dispose()
        ' Suspended is set before DisposeMe so calculations triggered during teardown return
        ' early.
        Me.Suspended = True

        Me.DisposeMe()    'calls undo class dispose code
    End Sub
    Public Sub Revert()
        Me.RevertSlip(False)
    End Sub
    Public Sub Reverting()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' The incomplete slip is removed while the old company number is still current.
        Me.DeleteIncompleteSlip()
    End Sub
    Public Sub CompanyNumberChanged2()


        SS.Enabled = False  'make sure summary code does not mess up changing value of controls
        'note many variable things like mask have changed so if previous value saved want to save it in input first
        RaiseEvent LoadPicklistEvent() ' load combobox for current cn
    End Sub

    Public Sub initoneslip(ByVal x As R8Slip, ByVal source As String)
        ' The status is fixed and the last name uppercased before the scan sets year defaults and
        ' the print name.
        x.fixoneslip(x)
        x._LastName = x._LastName.ToUpper()
        x.scanoneslip(x)

    End Sub
    Public Sub scanoneslip(ByVal x As R8Slip)
        '' initialize correct values in analysis and non real fields like allocation and yearid
        '' typically would make year and id 0 here.
        If x._Year = 0 Then
            ' A slip with no year gets 2012.
            x._Year = CInt("2012")
        End If
        Me.PopulatePrintFieldsOnSlip()

    End Sub
    Public Sub fixoneslip(ByVal x As R8Slip)
        ' fix invalid values found in the scan routine (this one fixes MAINTAIN mode slips)

        x.isValid(True)

    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If Me.IgnoreLoseFocus Then
            Return
        End If
        If CheckForNoCurrentCompany() Then
            Return  'do nothing if no current company being maintained (all tabs disabled)
        End If

        Dim myTimer As New Common.OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()

        'dont do update if cn control being changed or FormRef not set
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + Me.TableName + " " + IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Return  ''Do Nothing
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + Me.TableName + " " + IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        ' A blank form keeps the blank-slip prompt. Once any name, address, SIN, city or postal
        ' field has text, the prompt is cleared once and PotentialCancelAdd is reset.
        If Me.blankform Then
        Else
            ' if not blankform  remove the  prompt to change "blank slip" from messagetoanalyst
            If Me.AutoAddAtEof Then
                If Me.PotentialCancelAdd Then
                    Me.SetStatusNote("")
                    Me.PotentialCancelAdd = False

                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" means no pick list text has been recorded yet. The first pass only records the
        ' current text, so the "U" event is raised only for later changes.
        If Me.PreviousPickListItem = "!@!" Then
            Me.PreviousPickListItem = Me.GetPickListItemName()
        End If
        If Me.PickListOn Then
            ' This runs after PopulatePrintFieldsOnSlip, so name edits made in this pass show up
            ' in the pick list text.
            If Me.PreviousPickListItem <> Me.GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", Me.R8_ID, Me.GetPickListItemName())
                Me.PreviousPickListItem = Me.GetPickListItemName()
            End If
        End If

        Me.isValid(True)

        Me.CheckCompanyObject(True)
        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1) ' for layout 1
        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 2) ' for layout 2
        ' An empty SIN hides the warning. Only a non-empty SIN that fails IsValidSIN shows it.
        If _SIN.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN) Then
            Me.UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            Me.UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If
        ' The original serial is editable only for report code "A", and the MM serial only for
        ' "D". New slips default to "R", so both start disabled.
        If Me.ToBeDisplayed Then Me.UControl("_SerialOriginal", "Enabled", Me._ReportCode = "A")
        If Me.ToBeDisplayed Then Me.UControl("_SerialMM", "Enabled", Me._ReportCode = "D")
        If Me.ToBeDisplayed Then
            Me.UControlByElmName("ORIGINAL_ADDRESS", "text", Me._Address1 & " " & Me._Address2, -1)
            Me.UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", Me._Address1 <> "" Or Me._Address2 <> "", -1)
        End If
        Me._IsActive = Me.IsActiveSlip()

        Me.scanoneslip(Me)

        'save state of summary screen so can default (YEAR, PROV, COUNTRY) if new slip added

        SS.Enabled = True
        SS._Prov = Me._Prov
        SS._Year = Me._Year
        SS._country = Me._Country

        If Me.ToBeDisplayed Then Me.RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Update)
        NeedToResetTabStops = False
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim myTimer As New Common.OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()

        '   Called from ModifyAnalysis when analysis changes

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + Me.TableName + " " + IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Return  ''Do Nothing
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + Me.TableName + " " + IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & Me.TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub
    Public Sub Activated(declass As Object)

        'IgnoreLoseFocus is set true when printing and saving an existing slip or when opening a summary form
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Return
        End If
        If CheckForNoCurrentCompany() Then
            Return  'do nothing if no current company being maintained (all tabs disabled)
        End If
        Me.UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If Me.DataLoadedInClass Then RefreshFromDatabase()  'make sure display is current

    End Sub
    Public Sub Deactivated(declass As Object)

        Me.ClearPositionIndicator()
        ' Calculations and the row update run before the commit, so the last edits are included.
        Me.DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' Set first so that AfterDelete, reached through DeleteIncompleteSlip, does not show the
        ' no-more-slips message or request another close.
        Me.FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        Me.DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False  'this is so the summary screen won't mess with the form until everything is set up correctly
        Me.NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Add)
    End Sub
    Public Sub BeforeAdd()
        ' Fields are cleared first and defaults applied after. The reverse order would wipe the
        ' defaults.
        Me.InitFields()

        Me.InitFieldsDef()

    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Delete)
    End Sub
    Public Sub AfterDelete()
        ' The message and close request happen only when the last slip is gone outside closing and
        ' company number changes.
        If Me.RecordCount = 0 And Not Me.FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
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

        ' Province, country, year and amounts are not included, so defaults filled in on add do
        ' not make a slip non-blank.
        Dim st As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal

        If st.Trim.Length = 0 Then Return True Else Return False

    End Function

    ' Here are the form (slip) specific code routines that are being called by the UControls on the slip form

    Public Overrides Sub CopyAddress()
        Common.AddressSnapshot.Clear()

        Common.AddressSnapshot.Firstname1 = Me._FirstName
        Common.AddressSnapshot.FirstName2 = ""
        Common.AddressSnapshot.LastName1 = Me._LastName
        Common.AddressSnapshot.LastName2 = ""
        Common.AddressSnapshot.Initial1 = Me._Initial
        Common.AddressSnapshot.Initial2 = ""
        Common.AddressSnapshot.Address1 = Me._Address1
        Common.AddressSnapshot.Address2 = Me._Address2
        Common.AddressSnapshot.City = Me._City
        Common.AddressSnapshot.Province = Me._Prov
        Common.AddressSnapshot.Postal = Me._Postal
        Common.AddressSnapshot.Country = Me._Country

    End Sub
    Public Overrides Sub PasteAddress()
        Me._FirstName = Common.AddressSnapshot.Firstname1
        Me._LastName = Common.AddressSnapshot.LastName1
        Me._Initial = Common.AddressSnapshot.Initial1
        Me._Address1 = Common.AddressSnapshot.Address1
        Me._Address2 = Common.AddressSnapshot.Address2
        Me._City = Common.AddressSnapshot.City
        Me._Prov = Common.AddressSnapshot.Province
        Me._Postal = Common.AddressSnapshot.Postal
        Me._Country = Common.AddressSnapshot.Country
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.VBForm.close()

    End Sub


    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Common.RemoteClass.OpenFormRequest("R8SUM", 1, -1)

    End Sub
End Class
