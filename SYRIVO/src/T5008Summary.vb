' Maintains one company's T5008 summary record, whose slip count, identification-record count and
' proceeds, face and book totals come from that company's T5008 slip rows. Totals are produced two
' ways: TotalSummary rescans matching slip rows, rewriting each slip and storing active and
' inactive counts on the company object, while UpdateDependentData shifts the totals by the
' difference between a slip's current and original values. Slip count, proceeds and identification
' records change only when not overridden; face and book totals are always recomputed. The
' _needTotals flag links the two paths: DoCalculationsOnThisDataEntryForm runs a full rescan when
' it is set, and a successful unfiltered scan clears it.
Imports DT
Imports DT.DataAccessInterface
Imports DT.CRUD.DataAccess
Imports DT.DataAccess.DataAccess
Imports Common
Imports Common.Globals3

' ReSharper disable ClassNeverInstantiated.Global
Public Class T5008Summary
    Inherits T5008_Summary_Fields


    Private Loading As Boolean
    Public Event DataChangedEvent(tableName As String, e As ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    'now with delimited SortKey and CodeLangF in the itemName
    Private SS As Snapshot

#Region "BackEndTableDefinition"

    ' The slip form names its summary by this constant (T5008Slip).
    Public Const MyTableName As String = "T5008SUM"

    '   IMPORTANT - The TableName Must stay in SYNC with the INI Setting 
    '   Also note that the Audit tables must a identically named  + Z_
    '           (with a Z_AUDIT_TIMESTAMP appended)

    Public Sub New(Optional isDirect As Boolean = False,
        Optional isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "T5008SUM" 'Must be tablename in Backend Database
        KeyCount = 1 '<<<Maintain these>>>
        
        Key1Name = "CompanyNumber" '<<<Maintain these>>>    
        Key2Name = "~~~~~~"

        IdentityField = "T5008SUM_ID" 'field name of indentity column or null if none.

        FormTitle = "T5008 Summary" 'Form Name in Forms Table

        AutoAddAtEof = False
        InitFields()
        
        AssociatedForms.Clear() '<<<Maintain these>>>

        
        ' A direct instance is never displayed and uses the persistent DTMainP connection when
        ' isDirectPersistent is set, otherwise DTMain.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection(Nothing)
                DTCrudx = DTMain
            End If
        Else
            ' Interactive instances update in the background, always work on the private
            ' persistent connection, and get add handlers so fields are reset before each new
            ' record.
            UseBackgroundWorkerOnUpdate = True
        '   If not a subform then init the para tablename fields
        '   DTCruxx Points to the Taxslip Database on a private DT Connection
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd

        End If
        
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#End Region
#Region "GeneratedTableMethods"

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber '<<<Maintain these>>>
    End Sub


    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    Public Sub InternalCalcuations()
        '   Calculate the program generated fields (ie not specific criteria for each province)
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))

    End Sub

    ''' <summary>
    ''' Overridden fields keep their user-entered values through a rescan, but face and book totals
    ''' are always reset because they have no override check.
    ''' </summary>
    Public Sub ZeroTotals()
        If Not IsOverridden("SLIPIDENTIFICATIONRECORDS") Then _slipidentificationrecords = 0
        If Not IsOverridden("SLIPS") Then _slips = 0
        If Not IsOverridden("PROCEEDSAMOUNT") Then _proceedsamount = 0
        _bookvalue = 0
        _faceamount = 0
    End Sub
    ''' <summary>
    ''' The one slip object passed in is reloaded for each row read, so the caller's instance is
    ''' left holding the last row's values.
    ''' </summary>
    Public Sub TotalSummary(ByVal T5008Slip As T5008Slip, Optional ByVal sqlFilter As String = "true") 'NOTE NO ByRef since first line resets total
        
        Dim extraMessage As String
        
        Dim timer As New OurTimer : timer.StartTimer() : timer.RestartTimer()
        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Dim DR As IDataReader
        ' ReSharper disable once TooManyDeclarations
        Dim ii As Long, inactiveSlips As Long

        Try
            Cursor.Current = Cursors.WaitCursor

            ' An empty filter becomes "true" so the appended " and true" keeps the WHERE clause
            ' valid and selects all of the company's slips.
            If sqlFilter = "" Then sqlFilter = "true"

            myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            ' Flags pending work on the private connection and, unless commits are deferred,
            ' commits it before the scan starts.
            DTMainP_NeedsCommit = True
            If Not DeferCommitt Then CommitTaxSlipConnectionP(False)

            ZeroTotals()
            CheckCompanyObjectDR()

            ' The filter is appended verbatim as an SQL condition; only the company number is
            ' quoted, with apostrophes doubled, so O'Neil becomes 'O''Neil'.
            extraMessage = " and " & sqlFilter
            DR = DTCrudx.GetDR("Select * from " & " " & " T5008 where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & extraMessage)
            ' A filtered scan sees only some slips, so totals stay marked as needed; only an
            ' unfiltered "true" scan marks them current.
            _needTotals = (sqlFilter.ToUpper <> "TRUE")
            Do While DR.Read
                ii = ii + 1
                ShowCalcStatus(ii, 25)
                T5008Slip.LoadFromDataReader2(DR, T5008Slip.OrigValues)
                ' While an init method is pending, each slip is initialised by it rather than just
                ' scanned.
                If Not _InitRecordMethod.Length = 0 Then
                    T5008Slip.InitOneSlip(T5008Slip, _InitRecordMethod)
                Else
                    T5008Slip.ScanOneSlip(T5008Slip)
                End If
                T5008Slip.PopulatePrintFieldsOnSlip()

                ' The computed active state is stored on the slip before UpdateRow writes it back,
                ' so the saved isactive column matches what was counted.
                If Not T5008Slip._isActive = T5008Slip.IsActiveSlip Then
                    T5008Slip._isActive = T5008Slip.IsActiveSlip
                End If
                T5008Slip.UpdateRow()

                If Not IsOverridden("PROCEEDSAMOUNT") Then _proceedsamount = _proceedsamount + T5008Slip._proceedsamount

                ' Inactive slips still add to proceeds, face and book totals but are counted in
                ' inactiveSlips instead of _slips.
                If T5008Slip.IsActiveSlip Then
                    If Not IsOverridden("SLIPS") Then _slips += 1
                Else
                    inactiveSlips += 1
                End If

                _FaceAmount = _FaceAmount + T5008Slip._faceamount
                _bookvalue = _bookvalue + T5008Slip._bookvalue

            Loop
            ' Only a scan over every slip consumes the pending init method; a filtered scan leaves
            ' it for the next full pass.
            If sqlFilter.ToUpper = "TRUE" And Not _InitRecordMethod.Length = 0 Then
                _InitRecordMethod = ""
            End If
            DTCrudx.CloseDR(DR)
            '   have to do these CompanyObject 1 at a time in case we are updating the GST Header while updating one of the GST Details
            CompanyObject._T5008Slips = _Slips
            CompanyObject._T5008SlipsInactive = inactiveSlips

            ' With DeferCommitt set, rows are updated without committing and CloseAllConnections
            ' is skipped, leaving the commit to the caller.
            If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()

            InternalCalcuations()

            ' The identification-record count mirrors the active slip count unless it has been
            ' overridden.
            If Not IsOverridden("SLIPIDENTIFICATIONRECORDS") Then _slipidentificationrecords = _Slips
            If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow()

            If Not DeferCommitt Then CloseAllConnections(True)


        Catch ex As Exception
            ' On failure the reader is closed and totals are flagged as needed, so the next
            ' calculation pass on a displayed form retries a full scan.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DTCrudx.CloseDR(DR)
            _NeedTotals = True
            RemoteClass.ShowErrorMessage(ex, "T5008Summary.TotalSummary")
        Finally
            ' The please-wait form is cleared whether or not the scan succeeded.
            RemoteClass.ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default
        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & timer.ElapsedTimeAsString & ")")

    End Sub

#End Region


    ''' <summary>
    ''' Reports valid in every case; fixIfInvalid has no effect.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        ' ReSharper disable once UseOfImplicitGlobalInFunctionScope
        isValid = True
    End Function
    
    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' PROCEEDSAMOUNT maps to the slip column of that name and SLIPS to a slip count conditioned on
    ''' isactive; every other field maps to "_INTERNAL_". Asking for SLIPIDENTIFICATIONRECORDS also
    ''' sets _needTotals.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        ' ReSharper disable once UseOfImplicitGlobalInFunctionScope
        Select Case fieldName.ToString.ToUpper
            Case "PROCEEDSAMOUNT"
                Return New Common.Globals2.CalculationMappings("T5008", "PROCEEDSAMOUNT", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T5008", "_SLIPCOUNT_", "isactive")
            Case "SLIPIDENTIFICATIONRECORDS"
                _needTotals = True
                Return New Common.Globals2.CalculationMappings("T5008", "_INTERNAL_", "")
            Case Else
                Return New Common.Globals2.CalculationMappings("T5008", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' The combo is emptied and no sort options are added.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

#Region "SetupGeneratedByProgramButNeedsEditing"

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

#Region "UserShouldWriteCodeFor"

    Public Sub Revert()
        RevertSlip(False)

    End Sub

    Public Sub Reverting()

    End Sub

    ''' <summary>
    ''' Called from BeforeAdd after InitFields, so the new record defaults to the current company.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        '===========================================================
        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set first so DoCalculationsOnThisDataEntryForm and UpdateDependentData return
    ''' early while the object is being disposed.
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
    ''' Order matters: a pending full rescan runs before InternalCalcuations and RefreshDisplay so
    ''' the display shows fresh totals, and the row is saved last on every completed pass.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim timer As New OurTimer : timer.StartTimer() : timer.RestartTimer()

        ' Suspension either globally through CompanyNumberControl or on this instance skips all
        ' recalculation and saving.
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
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        ' A year of zero is replaced with a fixed default year.
        If _Year = 0 Then _Year = "2012"

        If ToBeDisplayed Then UControlByElmName("Company.AccountNoRZ", "text", Common.Globals.FormatBN(CompanyObject._AccountNoRZ), 1)

        ' Both language boxes checked means one was just ticked; the box that was unchecked in the
        ' original values stays checked and the other is cleared. With original F=True, E=False
        ' and both now checked, E stays and F is cleared.
        If _languagee And _languagef Then
            If GetOrigValue("_LanguageF", OrigValues) = True And GetOrigValue("_LanguageE", OrigValues) = False Then
                GControl("_LanguageE").checked = True
                GControl("_LanguageF").checked = False
            ElseIf GetOrigValue("_LanguageF", OrigValues) = False And GetOrigValue("_LanguageE", OrigValues) = True Then
                GControl("_LanguageF").checked = True
                GControl("_LanguageE").checked = False
            End If
        End If

        ' The same rule keeps the unclaimed and not-unclaimed boxes mutually exclusive, favouring
        ' the box that was not originally checked.
        If _isunclaimed And _isnotunclaimed Then
            If GetOrigValue("_IsNotUnclaimed", OrigValues) = True And GetOrigValue("_IsUnclaimed", OrigValues) = False Then
                GControl("_IsUnclaimed").checked = True
                GControl("_IsNotUnclaimed").checked = False
            ElseIf GetOrigValue("_IsNotUnclaimed", OrigValues) = False And GetOrigValue("_IsUnclaimed", OrigValues) = True Then
                GControl("_IsNotUnclaimed").checked = True
                GControl("_IsUnclaimed").checked = False
            End If
        End If

        If ToBeDisplayed Then
            ' The rescan uses a fresh hidden slip on the private connection, disposed afterwards;
            ' its "true" filter lets a successful scan clear _needTotals.
            If _needTotals Then
                Dim myt5008slip As T5008Slip = New T5008Slip(True)
                myt5008slip.USEDTMAINP()
                myt5008slip.CompanyNumber = CompanyNumber
                RemoteClass.ShowStatusMessage(TextCalculatingTotals)

                TotalSummary(myt5008slip, "true")
                RemoteClass.ShowStatusMessage("")

                myt5008slip.Dispose()
                myt5008slip = Nothing
            End If
        End If
        '==========Totals===========================

        If ToBeDisplayed Then

            ' This sentinel date marks an unset certification date, shown blank or as a
            ' placeholder in programmers mode.
            If _certdate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = _certdate.ToLongDateString
            End If
        End If


        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        '   After detail record changes, the record is rewritten to the Summary File to keep it up to date
        '       This is mainly to keep track of which data is being worked on.

        RaiseEvent DataChangedEvent(TableName, ActionType.Modified)
        ' DataChangedEvent is raised before the row is saved.
        SS.Enabled = False
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Adjusts totals incrementally from one slip's original and current values instead of
    ''' rescanning the slip table.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)

        Dim timer As New OurTimer : timer.StartTimer() : timer.RestartTimer()
        ' ReSharper disable once TooManyDeclarations
        Dim WasActive As Boolean
        ' ReSharper disable once TooManyDeclarations
        Dim mySlip As T5008Slip

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        '   Note that this Should run very fast,...no reading of the database can be done
        mySlip = DirectCast(declass, T5008Slip)
        ' WasActive comes from the slip's original values, so comparing it with the current
        ' _isactive shows whether this edit changed activation.
        WasActive = GetOrigValue("_ISACTIVE", declass.OrigValues)

        If Not IsOverridden("_Slips") Then
            ' Only transitions move the count: inactive to active adds one, active to inactive or
            ' deleting an active slip subtracts one, and added slips are left for a full total.
            Select Case e
                Case ActionType.RecordDeleted
                    If WasActive Then _slips -= 1
                Case ActionType.Modified
                    If WasActive And declass._isactive Then 'nop
                    ElseIf Not WasActive And declass._isactive Then
                        _slips += 1
                    ElseIf WasActive And Not declass._isactive Then
                        _slips -= 1
                    ElseIf Not WasActive And Not declass._isactive Then 'nop
                    End If
                Case ActionType.RecordAdded
                    '   Will be total when added
            End Select

        End If
        If Not IsOverridden("SLIPIDENTIFICATIONRECORDS") Then _slipidentificationrecords = _Slips
        If e = ActionType.RecordDeleted Or e = ActionType.Modified Then
            ' The current amount (zero on delete) is added and the original subtracted. With
            ' summary proceeds at 1000 and a slip originally at 100, changing it to 150 gives 1050
            ' and deleting it gives 900.
            If Not IsOverridden("_ProceedsAmount") Then _proceedsamount = _proceedsamount + IIf(e = ActionType.RecordDeleted, 0, mySlip._proceedsamount) - CDbl(GetOrigValue("_ProceedsAmount", mySlip.OrigValues))

            _faceamount = _faceamount + IIf(e = ActionType.RecordDeleted, 0, mySlip._faceamount) - CDbl(GetOrigValue("_FaceAmount", mySlip.OrigValues))
            _bookvalue = _bookvalue + IIf(e = ActionType.RecordDeleted, 0, mySlip._bookvalue) - CDbl(GetOrigValue("_BookValue", mySlip.OrigValues))
        End If
        ' A changed SIN or recipient account number, a change in activation, or a deletion makes
        ' the NEED_TOTALS indicator visible on the form.
        If mySlip._SIN <> GetOrigValue("SIN", mySlip.OrigValues) _
                Or mySlip._recipientaccountnumber <> GetOrigValue("RecipientAccountNumber", mySlip.OrigValues) _
                Or (WasActive And Not declass._ISACTIVE) _
                Or (Not WasActive And declass._ISACTIVE) Or (e = ActionType.RecordDeleted) Then
            UControlByElmName("NEED_TOTALS", "visible", True, -1)
        End If

        ' The form recalculation saves the row itself; the row is then saved again here.
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timer.ElapsedTimeAsString & ")")


    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus acts once: the first activation after it is set only clears it and does
    ''' nothing else.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        RefreshCompanyObject(CompanyNumber, False)
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    ''' <summary>
    ''' Recalculation runs before the commit so the committed summary holds the form's latest
    ''' values.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)

    End Sub
    ''' <summary>
    ''' Pending work on the private connection is committed when the form closes.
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
    ''' <summary>
    ''' Wired to RequestedBeforeAddEvent only for interactive instances; it resets all fields, then
    ''' applies the company default.
    ''' </summary>
    Public Sub BeforeAdd()
        '   if the order of fields can change on any form, we MUST use named referenced when populating!! >>>>>FFFF<<<<<
        InitFields()
        InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()

    End Sub

    ''' <summary>
    ''' Leaving a page recalculates and saves the summary.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

#End Region

#End Region

    ''' <summary>
    ''' Overrides are offered for clearing first, and a string of only commas counts as no
    ''' overrides. If the user declines, overridden fields stay fixed through the rescan that
    ''' follows.
    ''' </summary>
    Public Sub CodeBlock11(sender As Object, e As EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        Dim T5008Slip As New T5008Slip(True)
        T5008Slip.USEDTMAINP()
        T5008Slip.CompanyNumber = CompanyNumber
        TotalSummary(T5008Slip, "true")
        T5008Slip.Dispose()
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")


    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs) 'Close
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        RemoteClass.OpenFormRequest("T5008", 1, -1)    'Edit the Company Specific Data

    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for this company's T5008 filing.
    ''' </summary>
    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        
        Dim CertDate As New FilingStatusUpdateDialog 'Filing Status Dialog
        CertDate.Startup(CompanyNumber, "T5008")
        
    End Sub

    ''' <summary>
    ''' The sender's Tag is read as FORM.FIELD with an optional .INSTANCE, uppercased, and the field
    ''' is given a leading underscore. For example "company.name1.2" opens COMPANY instance 2 and
    ''' focuses _NAME1.
    ''' </summary>
    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        'open a new form or jump a form
        Try
            Dim parts As Array = Split(sender.Tag, ".")
            Dim formNameX As String = parts(0).ToString.ToUpper
            Dim fieldNameX As String = parts(1).ToString.ToUpper
            If Not fieldNameX.StartsWith("_") Then
                fieldNameX = "_" & fieldNameX
            End If
            Dim instanceX As Integer
            ' Without a third part the first instance is opened.
            If parts.Length = 3 Then instanceX = parts(2) Else instanceX = 1
            RemoteClass.OpenFormRequest(formNameX, instanceX, -1)
            If formNameX = "T5008" Then
                Dim t5008x As New T5008Slip(True)
                ' The control to focus is looked up on the class object that GetAssociatedDeClass
                ' returns for the opened form.
                t5008x = DirectCast(GetAssociatedDeClass(formNameX), T5008Slip)
                Dim cg1 As Control = t5008x.GControl(fieldNameX)
                cg1.Focus()
            ElseIf formNameX = "COMPANY" Then
                ' A Tag with fewer than two parts, or naming a control that is not found, ends in
                ' the catch block's message.
                Dim cx As New Company(True, False)
                cx = DirectCast(GetAssociatedDeClass(formNameX), Company)
                Dim cg1 As Control = cx.GControl(fieldNameX)
                cg1.Focus()
            End If
        Catch ex As Exception
            'what is my goal.<endofline> If i click on a form name link, i want a new form opened.<endofline> If i click on a field name link, i want to jumso the form named in the .tag to the field named in the .tag (new form or jump to existing)
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class
' ReSharper restore ClassNeverInstantiated.Global
