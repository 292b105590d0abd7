' Holds one T5013 Schedule 12 record and drives its data entry. A plain field class keeps private
' values behind properties and resets them in InitFields. The schedule class's constructor sets
' the table, key and identity names, then picks a data connection. Recalculation runs through
' DoCalculationsOnThisDataEntryForm, which refreshes the company header controls, derives
' subtotals in InternalCalculations, refreshes the display, raises DataChangedEvent and saves the
' row. Navigation, keyboard and button handlers all funnel into that method, and leaving or
' closing the form commits the persistent connection.
Option Explicit On 

Imports Common
Imports Common.Globals

''' <summary>
''' Record holder: each property reads and writes its matching private field with no checks, so any
''' value, including Nothing for a string, is stored as given.
''' </summary>
Public Class T5013S125_Schedule_Fields
    Inherits Crud


#Region "Primary_Database_Fields"

    Private m_CompanyNumber As String
    Private m_T5013S125_ID As Integer
    Private m_Overrides As String
    Private m_Amended As Boolean
    Private m_OperatingName As String
    Private m_Description As String
    Private m_Sequence As String
    ''' <summary>
    ''' The amount fields are Decimal, so they already start at 0 before InitFields runs; InitFields
    ''' sets them to 0 again when a record is reset.
    ''' </summary>
    Private m_Amt8299 As Decimal
    Private m_Amt8518 As Decimal
    Private m_Amt8519 As Decimal
    Private m_Amt9368 As Decimal
    Private m_Amt9369 As Decimal
    Private m_Amt9659 As Decimal
    Private m_Amt9898 As Decimal
    Private m_Amt9899 As Decimal
    Private m_Amt9999 As Decimal
    Private m_Amt9367 As Decimal
    Private m_Amt9998 As Decimal
    Private m_Amt7000 As Decimal
    Private m_Amt7002 As Decimal
    Private m_Amt7004 As Decimal
    Private m_Amt7006 As Decimal
    Private m_Amt7008 As Decimal
    Private m_Amt7010 As Decimal
    Private m_Amt7020 As Decimal

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Public Property T5013S125_ID() As Integer
        Get
            Return m_T5013S125_ID
        End Get
        Set(value As Integer)
            m_T5013S125_ID = value
        End Set
    End Property

    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property

    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(value As Boolean)
            m_Amended = value
        End Set
    End Property

    Public Property _OperatingName() As String
        Get
            Return m_OperatingName
        End Get
        Set(value As String)
            m_OperatingName = value
        End Set
    End Property

    Public Property _Description() As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property

    Public Property _Sequence() As String
        Get
            Return m_Sequence
        End Get
        Set(value As String)
            m_Sequence = value
        End Set
    End Property

    Public Property _Amt8299() As Decimal
        Get
            Return m_Amt8299
        End Get
        Set(value As Decimal)
            m_Amt8299 = value
        End Set
    End Property

    Public Property _Amt8518() As Decimal
        Get
            Return m_Amt8518
        End Get
        Set(value As Decimal)
            m_Amt8518 = value
        End Set
    End Property

    Public Property _Amt8519() As Decimal
        Get
            Return m_Amt8519
        End Get
        Set(value As Decimal)
            m_Amt8519 = value
        End Set
    End Property

    Public Property _Amt9368() As Decimal
        Get
            Return m_Amt9368
        End Get
        Set(value As Decimal)
            m_Amt9368 = value
        End Set
    End Property

    Public Property _Amt9369() As Decimal
        Get
            Return m_Amt9369
        End Get
        Set(value As Decimal)
            m_Amt9369 = value
        End Set
    End Property

    Public Property _Amt9659() As Decimal
        Get
            Return m_Amt9659
        End Get
        Set(value As Decimal)
            m_Amt9659 = value
        End Set
    End Property

    Public Property _Amt9898() As Decimal
        Get
            Return m_Amt9898
        End Get
        Set(value As Decimal)
            m_Amt9898 = value
        End Set
    End Property

    Public Property _Amt9899() As Decimal
        Get
            Return m_Amt9899
        End Get
        Set(value As Decimal)
            m_Amt9899 = value
        End Set
    End Property

    Public Property _Amt9999() As Decimal
        Get
            Return m_Amt9999
        End Get
        Set(value As Decimal)
            m_Amt9999 = value
        End Set
    End Property

    Public Property _Amt9367() As Decimal
        Get
            Return m_Amt9367
        End Get
        Set(value As Decimal)
            m_Amt9367 = value
        End Set
    End Property

    Public Property _Amt9998() As Decimal
        Get
            Return m_Amt9998
        End Get
        Set(value As Decimal)
            m_Amt9998 = value
        End Set
    End Property

    Public Property _Amt7000() As Decimal
        Get
            Return m_Amt7000
        End Get
        Set(value As Decimal)
            m_Amt7000 = value
        End Set
    End Property

    Public Property _Amt7002() As Decimal
        Get
            Return m_Amt7002
        End Get
        Set(value As Decimal)
            m_Amt7002 = value
        End Set
    End Property

    Public Property _Amt7004() As Decimal
        Get
            Return m_Amt7004
        End Get
        Set(value As Decimal)
            m_Amt7004 = value
        End Set
    End Property

    Public Property _Amt7006() As Decimal
        Get
            Return m_Amt7006
        End Get
        Set(value As Decimal)
            m_Amt7006 = value
        End Set
    End Property

    Public Property _Amt7008() As Decimal
        Get
            Return m_Amt7008
        End Get
        Set(value As Decimal)
            m_Amt7008 = value
        End Set
    End Property

    Public Property _Amt7010() As Decimal
        Get
            Return m_Amt7010
        End Get
        Set(value As Decimal)
            m_Amt7010 = value
        End Set
    End Property

    Public Property _Amt7020() As Decimal
        Get
            Return m_Amt7020
        End Get
        Set(value As Decimal)
            m_Amt7020 = value
        End Set
    End Property

    ''' <summary>
    ''' Sets every text field to an empty string, the flag to False and each amount to 0;
    ''' m_T5013S125_ID is left as it was, so a reset record keeps whatever ID it held.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        m_OperatingName = ""
        m_Description = ""
        m_Sequence = ""
        m_Amt8299 = 0
        m_Amt8518 = 0
        m_Amt8519 = 0
        m_Amt9368 = 0
        m_Amt9369 = 0
        m_Amt9659 = 0
        m_Amt9898 = 0
        m_Amt9899 = 0
        m_Amt9999 = 0
        m_Amt9367 = 0
        m_Amt9998 = 0
        m_Amt7000 = 0
        m_Amt7002 = 0
        m_Amt7004 = 0
        m_Amt7006 = 0
        m_Amt7008 = 0
        m_Amt7010 = 0
        m_Amt7020 = 0
    End Sub
#End Region

End Class


''' <summary>
''' Schedule 12 data-entry class; it runs with a visible form in the Taxslip mode, or hidden in
''' direct mode.
''' </summary>
Public Class T5013S12Schedule
    Inherits T5013S12_Schedule_Fields

#Region "New"
    ''' <summary>
    ''' In direct mode the instance is hidden and gets its own connection, which is the persistent
    ''' one when isDirectPersistent is True. Otherwise it joins the Taxslip form set with background
    ''' updates, two associated forms and the add handlers. Both flags default to False, so New()
    ''' gives the Taxslip mode.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        ' This class must make no references to BTForms.  It is accessed directly from .NET programs (Income Splitting).
        ' isDirect property indicates that we are NOT using DTMaind Dataaccess. Even if this is -1, if isDirectPersistent is also -1, then it is STILL not using DTMain.

        Loading = True

        TableName = "T5013S12"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"


        IdentityField = "T5013S12_ID"

        FormTitle = "T5013 Schedule 12"


        AutoAddAtEof = False
        ' InitFields runs before the mode branch, so every field starts blank or zero whichever
        ' connection is chosen.
        Call InitFields()


        ' Clearing first means only the forms added in the Taxslip branch are associated; a direct
        ' instance ends with an empty list.
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False ' Then let us keep it as standard

            If isDirectPersistent Then    'creates a dataacess object for this class
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain

            End If

        Else ' In Taxslip

            UseBackgroundWorkerOnUpdate = True

            ' Setup2 recognises exactly these two names, in the same case, when it builds the
            ' hidden companion classes.
            Call AssociatedForms.Add("T5013SUM")
            Call AssociatedForms.Add("T5013S1")
            AssociatedSummaryName = "T5013Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' KeyBoard Moves

            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd

        End If

        ' For a direct instance this logs "NEW T5013S12 Hidden", since ToBeDisplayed was set to
        ' False above.
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


    End Sub


#End Region


#Region "NON-Data Entry Form Events - Setup, InitFieldsDef, isValid, Refresh, DoCalcs, Totals"

    ''' <summary>
    ''' Raised at the end of each recalculation with ActionType.DataEntryEvent, so listeners can
    ''' refresh data that depends on this table.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As System.Object)

    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)


    Private Loading As Boolean


#Region "Setup"

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub


    ''' <summary>
    ''' deDriver is late-bound, so Add and AddEventHandlersForHiddenClasses are resolved at run
    ''' time. str is compared case-sensitively, and any name other than "T5013SUM" or "T5013S1" adds
    ''' nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        If str = "T5013SUM" Then
            Dim T5013_ As New T5013Summary(True, False)

            ' The summary companion is told that the T5013 form is associated with it before it is
            ' handed to the driver.
            T5013_.AssociatedForms.Add("T5013")
            deDriver.Add(T5013_)
            deDriver.AddEventHandlersForHiddenClasses(T5013_)
        End If

        If str = "T5013S1" Then
            Dim T5013S1_ As New T5013S1Schedule(True, False)
            deDriver.Add(T5013S1_)
            deDriver.AddEventHandlersForHiddenClasses(T5013S1_)

        End If

    End Sub

    Public Sub Setup3()
    End Sub

#End Region

    ''' <summary>
    ''' Derives subtotals and differences from the entered lines. For example, A1 to A4 of 10, 20,
    ''' 30 and 40 give A5 = 100; A6 = 15 and A7 = 5 give A8 = 20; so A9 = 80. Sections B and C
    ''' follow the same sum-then-subtract pattern, and a negative difference is kept as it is.
    ''' </summary>
    Public Sub InternalCalculations()
        _A5 = _A1 + _A2 + _A3 + _A4
        _A8 = _A6 + _A7
        _A9 = _A5 - _A8

        _B4 = _B1 + _B2 + _B3
        _B7 = _B5 + _B6
        _B8 = _B4 - _B7

        _C4 = _C1 + _C2 + _C3
        _C8 = _C5 + _C6 + _C7
        _C9 = _C4 - _C8

        ' Each D row total adds the current-year, transferred-in and other-addition amounts, then
        ' subtracts transfers out and other deductions; for example, 100 + 20 + 5 - 30 - 10 = 85.
        _D1Total = _D1CurrentYear + _D1Transferred + _D1OtherAdditions - _D1Transfers - _D1OtherDeductions
        _D2Total = _D2CurrentYear + _D2Transferred + _D2OtherAdditions - _D2Transfers - _D2OtherDeductions
        _D3Total = _D3CurrentYear + _D3Transferred + _D3OtherAdditions - _D3Transfers - _D3OtherDeductions
        _D4Total = _D4CurrentYear + _D4Transferred + _D4OtherAdditions - _D4Transfers - _D4OtherDeductions

        ' _D1 is overwritten with the sum of the four row totals, so any value typed into it is
        ' replaced on every recalculation.
        _D1 = _D1Total + _D2Total + _D3Total + _D4Total


    End Sub

    Public Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Returns True for any record and does not use FixIfInvalid.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean


        Return True


    End Function

    ''' <summary>
    ''' Gives "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Every field gets the same internal T5013S12 mapping; fieldName must not be Nothing, because
    ''' ToString is called on it.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
        Dim pn As String = fieldName.ToString.ToUpper

        Dim mappings As Common.Globals2.CalculationMappings
        mappings = New Common.Globals2.CalculationMappings("T5013S12", "_INTERNAL_", "")
        Return mappings
    End Function

    ''' <summary>
    ''' Leaves the sort combo empty; currentSortOrder is not used.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()

    End Sub


#End Region


#Region "Crud"
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub


    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    ''' <summary>
    ''' Sets the defaults for a new record. BeforeAdd calls it after InitFields, so the company
    ''' number blanked there is restored to the current company.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then
        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe, so DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData, which both check it, exit early during teardown.
    ''' </summary>
    Public Sub Dispose()

        Suspended = True
        DisposeMe()


    End Sub

#Region "Before and After"


    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    ''' <summary>
    ''' The snapshot flag is turned off whenever the company changes.
    ''' </summary>
    Public Sub CompanyNumberChanged2()

        SS.Enabled = False
    End Sub


#End Region

#Region "Event Calls"
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' IgnoreLoseFocus skips the recalculation entirely; Activated clears that flag on the next
        ' activation.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub ' if company context is not in the vbform context, it means that currentcompanynumber is not set, and lotus notes is still loading up - so vbforms is not ready

        Dim timer As New OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        ' A suspended company control or a suspended instance stops the recalculation before
        ' anything is written or saved.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        isValid(True)

        ' The company object must be loaded before the header loop, which reads its name and T5013
        ' account number.
        Call CheckCompanyObject(True)


        If ToBeDisplayed Then
            ' This new summary instance serves only as the argument to GetAssociatedSummaryObject;
            ' the associated summary that is returned replaces it and supplies the year end.
            Dim d As New T5013Summary(True, False)

            d = DirectCast(GetAssociatedSummaryObject(d), T5013Summary)

            ' Writes the same company name, account number and year end to the header controls,
            ' passing 1 and then 2 as the last argument so both copies are filled; the year end is
            ' formatted as an integer for data entry.
            For T5013 As Integer = 1 To 2

                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, T5013)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, T5013)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, T5013)
                UControlByElmName("T5013Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(CType(d._YearEnd, String), Globals.BoxType.bt_INTEGER, "DE"), T5013)
            Next


        End If

        ' Totals are computed after the header refresh and before RefreshDisplay, so the display
        ' shows the new subtotals.
        Call InternalCalculations()


        If ToBeDisplayed Then Call RefreshDisplay(controlInFocus)

        ' Listeners are told of the change before UpdateRow saves the row.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.DataEntryEvent)
        SS.Enabled = False

        Call UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
    End Sub


    ''' <summary>
    ''' declass and e are not used. Only the suspend check guards this method, so the UpdateRow here
    ''' still runs when the recalculation returns early for IgnoreLoseFocus or a missing company.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Globals3.ActionType)

        Dim timer As New OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        Call DoCalculationsOnThisDataEntryForm("")
        Call UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
    End Sub


#End Region

#Region "Navigation Events"
    ''' <summary>
    ''' The first activation after IgnoreLoseFocus is set only clears the flag and returns. Later
    ''' activations update the position indicator and reload from the database when data has been
    ''' loaded.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub ' if company context is not in the vbform context, it means that currentcompanynumber is not set, and lotus notes is still loading up - so vbforms is not ready

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()


        If DataLoadedInClass Then RefreshFromDatabase()


    End Sub

    ''' <summary>
    ''' Leaving the form recalculates and saves first, then commits the persistent connection, so
    ''' the row just updated is included in the commit.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        Call DoCalculationsOnThisDataEntryForm("")


        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub


    ''' <summary>
    ''' Closing sets FormIsClosing and commits without recalculating, unlike Deactivated.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' Snapshot holds a single flag, and every assignment to it in this class sets it to False.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Private SS As Snapshot


    Public Sub Opening()

        SS.Enabled = False

    End Sub
#End Region
#End Region

#Region "KeyBoard Events"
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    ''' <summary>
    ''' Order matters here: InitFields blanks the company number, and InitFieldsDef then sets it to
    ''' the current company.
    ''' </summary>
    Public Sub BeforeAdd()
        Call InitFields()
        Call InitFieldsDef()


    End Sub
    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()


    End Sub

    ''' <summary>
    ''' The record is recalculated and saved before the page changes.
    ''' </summary>
    Public Sub PageChanging()


        Call DoCalculationsOnThisDataEntryForm("")

    End Sub


    Public Sub FlipForm()
    End Sub


#End Region

#Region "Code Call Events"
    ''' <summary>
    ''' An override list made only of commas counts as empty; for example, ",," becomes "" and no
    ''' prompt appears. Otherwise the user is asked to confirm clearing it. The recalculation runs
    ''' in both cases, and a completion message follows.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Dim msgReply As Boolean

        If _Overrides.Replace(",", "") <> "" Then
            msgReply = Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields)
            If msgReply Then _Overrides = ""
        End If


        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then Call RefreshDisplay("")


        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")


    End Sub
    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    ''' <summary>
    ''' Opens the summary form on the page number held by the associated summary object.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim d As New T5013Summary(True, False)

        d = DirectCast(GetAssociatedSummaryObject(d), T5013Summary)

        Dim Page As Integer = d.PageNumber


        RemoteClass.OpenFormRequest("T5013SUM", Page, -1)

    End Sub


    ''' <summary>
    ''' Jumps to a linked control named in sender.Tag as form.control or form.control.page. For
    ''' example, "t5013s1.amount.2" gives form T5013S1, control _AMOUNT and page 2; with no page
    ''' part it opens page 1. Only T5013S1 links move the focus after the form opens.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim fName As String
        Dim controlName As String

        Try ' jump to line referenced by sender.tag

            ' A Tag with no dot gives one element, so reading CodeLink(1) throws and the catch
            ' shows the message instead.
            Dim CodeLink() = Split(sender.Tag, ".")

            fName = CStr(CodeLink(0)).ToUpper
            controlName = CStr(CodeLink(1)).ToUpper

            ' Adds the leading underscore when it is missing, so "Amount" and "_Amount" both
            ' become "_AMOUNT".
            If Not controlName.StartsWith("_") Then controlName = "_" & controlName

            Dim page As Integer
            If CodeLink.Length = 3 Then
                ' The page part is converted implicitly; a non-numeric value throws and lands in
                ' the catch.
                page = CodeLink(2)
            Else
                page = 1
            End If

            RemoteClass.OpenFormRequest(fName, page, -1)

            If fName = "T5013S1" Then
                Dim k = New T5013S1Schedule(True, False)
                ' The new instance is replaced by the associated class; if none is returned, the
                ' GControl call throws and the catch shows the message.
                k = CType(GetAssociatedDeClass(fName), T5013S1Schedule)

                Dim ctrl As Control
                ctrl = k.GControl(controlName)
                ctrl.Focus()
            End If

        Catch ex As Exception

            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")

        End Try
    End Sub

#End Region



End Class               ' CLASS :  Database record structure for T5013S12_SCHEDULE
