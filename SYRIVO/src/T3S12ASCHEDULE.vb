#Region "Imports statements"

Imports DT
Imports Common.Globals2
Imports Common.Globals
Imports Common
Imports Common.Globals3
Imports Common.ProgrammersModeVariables

Imports DevExpress.XtraReports.UI

Imports O2S.Components.PDFRender4NET

Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.TextMap
Imports O2S.Components.PDF4NET.PDFFile

#End Region

''' <summary>
''' Screen-level behaviour for the T3S12A record, layered over the generated field holder; the base
''' Crud class supplies row persistence, display refresh and suspension state.
''' </summary>
Public Class T3S12ASCHEDULE
    Inherits SYRIVO.T3S12A_Schedule_Fields

    Dim Loading As Boolean

#Region "Structures and ENums"

    ''' <summary>
    ''' Snapshot flag that is cleared when the company number changes, when the form opens and at
    ''' the end of each calculation pass; InitFieldsDef tests it.
    ''' </summary>
    Private SS As Snapshot
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised once at the end of every completed calculation pass, with ActionType.DoNotKnow.
    ''' </summary>
    Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Event CloseRequestedEvent(ByVal sender As Object)
    Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#End Region

    ''' <summary>
    ''' With isDirect the instance stays hidden and uses either the persistent connection or a newly
    ''' allocated closed one; otherwise it is displayed, uses the persistent connection and hooks
    ''' the add events.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.new()

        TableName = "T3S12A"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S12A_ID"
        FormTitle = "T3S12A Schedule"
        AutoAddAtEof = False
        ' Blanks every field except the identity before any connection is made.
        InitFields()
        AssociatedForms.Clear()

        If isDirect = True Then
            ToBeDisplayed = False
            If isDirectPersistent = True Then
                'allows processes like menus to persist a connection so it 
                'does not have to be re-established on each access
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                ' DTCrudx is the connection all later reads and writes go through, so it must be
                ' set before any load or update.
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.ClosedConnection) 'allocate DTMain
                DTCrudx = DT.DataAccessInterface.DTMain
            End If

        Else
            ' The displayed path always uses the persistent connection, which Deactivated and
            ' Closing commit.
            UseBackgroundWorkerOnUpdate = True

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' Before a record is added, BeforeAdd resets the fields and restores the current
            ' company number.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#Region "Code Generated Methods"

    Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2 _
        (deDriver, str)

    End Sub

    Sub Setup3()
        'empty routine
    End Sub


    ''' <summary>
    ''' Derives the subtotal lines from the entered ones. Example: Line1=1000 and Line2=250 give
    ''' Line3=750; Line4=400 and Line5=100 give Line6=300; Line7=50 then gives Line8=350. Line6 must
    ''' be computed before Line8, which reads it. Line9 and Payments are not touched.
    ''' </summary>
    Sub InternalCalcuations()
        _Line3 = _Line1 - _Line2
        _Line6 = _Line4 - _Line5
        _Line8 = _Line6 + _Line7
    End Sub

    Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Reports every record as valid and ignores fixIfInvalid.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        ' Returns "X" for every property name.
        Return "X"
    End Function

    ''' <summary>
    ''' fieldName is untyped and is compared in upper case, so "payments" and "Payments" map to the
    ''' same payments column. "SLIPS" maps to the schedule count filtered by "isactive", and any
    ''' other name falls to "_INTERNAL_". A Nothing argument throws on ToString.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Is = "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3s12a", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3s12a", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3s12a", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' Clears the combo and adds no options; currentSortOrder is not used.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox,
                          ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Sub Revert()
        RevertSlip(False)
    End Sub

    Sub Reverting()
        'empty routine
    End Sub

    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before disposal so that any calculation or dependent update reaching this
    ''' instance returns early during teardown.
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
    ''' Recalculates and saves the record. It returns early while IgnoreLoseFocus is set, when there
    ''' is no current company, or when either this instance or the company-number control is
    ''' suspended.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return

        ' The timer only supplies the elapsed time for the exit debug line.
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
            'Perform processing for AutoAddAtEOF

        End If
        If PickListOn Then
            'Here do those things relative to the PickLists
        End If
        ShowRequiredTip()
        isValid(True)
        ' The company object is checked first so that its name is current before it is written
        ' into the CompanyNameH element.
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        ' Derived lines are computed after validation and before the refresh, so the display and
        ' the saved row show the new totals.
        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, ActionType.DoNotKnow)
        SS.Enabled = False
        ' The row is written on every pass that gets past the guards, whether or not anything
        ' changed.
        Me.UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub

#End Region


    ''' <summary>
    ''' Reacts to a change in another schedule instance, matched by its full type name in upper
    ''' case; because both sides are upper-cased, "SYRIVO.T3S12aSCHEDULE" also matches this class.
    ''' No branch sets SomeThingWasChangedInUDD here, so after the reset no recalculation follows.
    ''' The row is still saved.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        SomeThingWasChangedInUDD = False
        Select Case declass.GetType.ToString.ToUpper
            Case Is = "SYRIVO.T3RETSCHEDULE".ToUpper
            Case "SYRIVO.T3S1SCHEDULE".ToUpper
            Case "SYRIVO.T3S1ASCHEDULE".ToUpper
            Case "SYRIVO.T3S2SCHEDULE".ToUpper
            Case "SYRIVO.T3S3SCHEDULE".ToUpper
            Case "SYRIVO.T3S4SCHEDULE".ToUpper
            Case "SYRIVO.T3S5SCHEDULE".ToUpper
            Case "SYRIVO.T3S6SCHEDULE".ToUpper
            Case "SYRIVO.T3S7SCHEDULE".ToUpper
            Case "SYRIVO.T3S8SCHEDULE".ToUpper
            Case "SYRIVO.T3S9SCHEDULE".ToUpper
            Case "SYRIVO.T3S10SCHEDULE".ToUpper
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
            Case "SYRIVO.T3S12SCHEDULE".ToUpper
            Case "SYRIVO.T3S12aSCHEDULE".ToUpper


        End Select
        If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")
        Me.UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub

#Region "Form Handling Events"

    ''' <summary>
    ''' One activation after IgnoreLoseFocus has been set is consumed and cleared without
    ''' refreshing. Later activations reload the record from the database, provided data has been
    ''' loaded.
    ''' </summary>
    Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If
        If CheckForNoCurrentCompany() Then Return

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the form recalculates and saves the row before the persistent connection is
    ''' committed, so the commit includes the latest derived lines.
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
        'empty routine
    End Sub
    Sub BeforeNavigate()
        'empty routine
    End Sub
    ''' <summary>
    ''' InitFields leaves CompanyNumber empty, so InitFieldsDef must run afterwards to give the new
    ''' record the current company.
    ''' </summary>
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Sub BeforeDelete()
        'empty routine
    End Sub

    Sub AfterDelete()
        'empty routine
    End Sub


    ''' <summary>
    ''' Recalculates and saves before the page changes.
    ''' </summary>
    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Sub FlipForm()
        'empty routine
    End Sub
#End Region

    ''' <summary>
    ''' Recalculate button handler. The overrides list is treated as empty once its commas are
    ''' removed, so "" or ",,," asks no question. A non-empty list such as "Line3," prompts for
    ''' confirmation, and clearing it lets the calculation overwrite those fields. The pass then
    ''' runs and a completion message is shown.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) = True Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed = True Then
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Asks RemoteClass to open the T3s12a form with arguments 1 and -1.0.
        RemoteClass.OpenFormRequest("T3s12a", 1, -1.0)
    End Sub

    Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        ' Opens the filing-status dialog for this company and the T3S12A table.
        Dim statusDialog As New FilingStatusUpdateDialog
        statusDialog.Startup(CompanyNumber, "T3S12A")
    End Sub

    ''' <summary>
    ''' Link-jump handler driven by the sender's Tag, in the form "SCHEDULE.field[.page]".
    ''' "T3S1.Line5.2" opens T3S1 at 2 and jumps to "_LINE5"; "T3S1.Line5" uses 1. A Tag with no
    ''' dot, or a non-numeric third part, throws and ends in the message box.
    ''' </summary>
    Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Dim Tag As String
        Dim SchnameToOpen As String
        Dim jumpTo As Integer
        Try
            Dim pos As Array = Split(sender.Tag, ".")
            SchnameToOpen = pos(0).ToString.ToUpper
            Tag = pos(1).ToString.ToUpper
            ' Field names are given a leading underscore to match the property naming, such as
            ' _Line5.
            If Not Tag.StartsWith("_") Then Tag = "_" & Tag
            If pos.Length = 3 Then
                jumpTo = pos(2)
            Else
                jumpTo = 1
            End If
            RemoteClass.OpenFormRequest(SchnameToOpen, jumpTo, -1.0)
            ' The jump target is passed after the form open has been requested.
            T3JumpTo(SchnameToOpen, Tag)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub

End Class

''' <summary>
''' Generated field holder: each column has a private backing field and a pass-through property.
''' Properties whose names start with an underscore are stored in columns without it.
''' </summary>
Public Class T3S12A_Schedule_Fields
    Inherits Crud

#Region "Generated Field Definitions"

    Private m_CompanyNumber As String
    Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Private m_Overrides As String
    Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    Private m_T3S12A_ID As Integer
    Property T3S12A_ID As Integer
        Get
            Return m_T3S12A_ID
        End Get
        Set(ByVal value As Integer)
            m_T3S12A_ID = value
        End Set
    End Property

    Private m_NeedTotals As Boolean
    Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    Private m_InitRecordMethod As String
    Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    Private m_Payments As Decimal
    Property _Payments As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
        End Set
    End Property

    Private m_Line9 As Decimal
    Property _Line9 As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal value As Decimal)
            m_Line9 = value
        End Set
    End Property

    Private m_Line8 As Decimal
    Property _Line8 As Decimal
        Get
            Return m_Line8
        End Get
        Set(ByVal value As Decimal)
            m_Line8 = value
        End Set
    End Property

    Private m_Line7 As Decimal
    Property _Line7 As Decimal
        Get
            Return m_Line7
        End Get
        Set(ByVal value As Decimal)
            m_Line7 = value
        End Set
    End Property

    Private m_Line6 As Decimal
    Property _Line6 As Decimal
        Get
            Return m_Line6
        End Get
        Set(ByVal value As Decimal)
            m_Line6 = value
        End Set
    End Property

    Private m_Line5 As Decimal
    Property _Line5 As Decimal
        Get
            Return m_Line5
        End Get
        Set(ByVal value As Decimal)
            m_Line5 = value
        End Set
    End Property

    Private m_Line4 As Decimal
    Property _Line4 As Decimal
        Get
            Return m_Line4
        End Get
        Set(ByVal value As Decimal)
            m_Line4 = value
        End Set
    End Property

    Private m_Line3 As Decimal
    Property _Line3 As Decimal
        Get
            Return m_Line3
        End Get
        Set(ByVal value As Decimal)
            m_Line3 = value
        End Set
    End Property

    Private m_Line2 As Decimal
    Property _Line2 As Decimal
        Get
            Return m_Line2
        End Get
        Set(ByVal value As Decimal)
            m_Line2 = value
        End Set
    End Property

    Private m_Line1 As Decimal
    Property _Line1 As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal value As Decimal)
            m_Line1 = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resets every field to an empty string, False or zero. m_T3S12A_ID is left unchanged, so a
    ''' reset record keeps its identity.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Payments = CDec(0)
        m_Line9 = CDec(0)
        m_Line8 = CDec(0)
        m_Line7 = CDec(0)
        m_Line6 = CDec(0)
        m_Line5 = CDec(0)
        m_Line4 = CDec(0)
        m_Line3 = CDec(0)
        m_Line2 = CDec(0)
        m_Line1 = CDec(0)
    End Sub

    ''' <summary>
    ''' Clears origValues, then reads each column and appends its value with the property name, in
    ''' column order, as the original value. For the string and identity columns a DBNull leaves the
    ''' previous field value in place, and that value is what gets recorded. NeedTotals and the
    ''' decimal columns are converted without a null check, so a DBNull there throws
    ''' InvalidCastException and origValues stays partly filled.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As ArrayList)
        origValues.Clear()
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CType(dr("Overrides"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        If Not IsDBNull(dr("T3S12A_ID")) Then m_T3S12A_ID = CType(dr("T3S12A_ID"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T3S12A_ID, "T3S12A_ID"))
        m_NeedTotals = CType(dr("NeedTotals"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
        If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = CType(dr("InitRecordMethod"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
        m_Payments = CType(dr("Payments"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Payments, "_Payments"))
        m_Line9 = CType(dr("Line9"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line9, "_Line9"))
        m_Line8 = CType(dr("Line8"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line8, "_Line8"))
        m_Line7 = CType(dr("Line7"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line7, "_Line7"))
        m_Line6 = CType(dr("Line6"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line6, "_Line6"))
        m_Line5 = CType(dr("Line5"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line5, "_Line5"))
        m_Line4 = CType(dr("Line4"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line4, "_Line4"))
        m_Line3 = CType(dr("Line3"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line3, "_Line3"))
        m_Line2 = CType(dr("Line2"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line2, "_Line2"))
        m_Line1 = CType(dr("Line1"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Line1, "_Line1"))
    End Sub

End Class
