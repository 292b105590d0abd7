' Provides the data-entry class for the OURSPARESCH007 table on top of a plain field-holder class
' that derives from Crud. The constructor sets the table metadata, resets the fields and picks a
' connection: a closed or persistent one for direct (hidden) use, or always the persistent one for
' a displayed form, which also gets add handlers. Form lifecycle handlers such as Deactivated,
' PageChanging and UpdateDependentData all go through DoCalculationsOnThisDataEntryForm, which
' validates, refreshes the display, raises DataChangedEvent and writes the row with UpdateRow. The
' SS snapshot flag is shared state that several handlers clear.
#Region " Imports "
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Math
Imports System
Imports Common
Imports Common.Constants
Imports Common.Structures
Imports Common.DatabaseConstants
Imports Common.RatesConstants
Imports Common.Startup
Imports Common.Utilities
Imports Common.Globals
Imports Common.Globals3
Imports Common.Database
Imports Common.CompanyInfo
Imports Common.Taxslip
Imports Common.Branch
Imports Common.SortIndexes
Imports Common.BasicFunctions
Imports Common.XMLConstants
Imports Common.ProgrammersModeVariables


#End Region

Public Class OURSPARESCH007SCHEDULE
    Inherits SYRIVO.OURSPARESCH007_Schedule_Fields


#Region " Constants / Events"

    ''' <summary>
    ''' Raised by DoCalculationsOnThisDataEntryForm with ActionType.Updated after every
    ''' recalculation that gets past its guards, passing this class's TableName.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)


    Private Loading As Boolean                  ' True if loading data
    ''' <summary>
    ''' Only SS.Enabled is used; the shown code only ever sets it to False, and InitFieldsDef is the
    ''' only place that tests it.
    ''' </summary>
    Private SS As Snapshot                          ' Snapshot

#End Region

#Region " Properties -  as per OURSPARESCH007SCHEDULE record "

#End Region

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

#Region " Global DT - s "

#End Region

#Region " Setup / Initialisation of data capture class "
    ''' <summary>
    ''' isDirectPersistent is read only when isDirect is True; a displayed instance (isDirect False)
    ''' always uses the persistent connection and background-worker updates.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False _
     , Optional ByVal isDirectPersistent As Boolean = False _
     )


        Me.TableName = "OURSPARESCH007"
        Me.KeyCount = 1
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "~~~~~~"
        Me.IdentityField = "OURSPARESCH007_ID"

        Me.FormTitle = "Oursparesch007 Summary"
        Me.AutoAddAtEof = False

        ' Set field defaults
        InitFields()

        AssociatedForms.Clear()

        If isDirect Then
            Me.ToBeDisplayed = False
            If isDirectPersistent = True Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            Me.UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' These handlers are wired only for a displayed form, so BeforeAdd's field reset runs
            ' on add only in that mode.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

    End Sub


#End Region

#Region " Crud Methods "

    Sub Setup()
        ' Copies the globally selected company into the record key.
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Sub Setup3()
    End Sub


    Sub InternalCalcuations()
    End Sub

    Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Always returns True whatever fixIfInvalid is, so the validation step in
    ''' DoCalculationsOnThisDataEntryForm never stops the update.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True

    End Function

    ''' <summary>
    ''' Returns "X" for every property name passed in.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matches the upper-cased field name, so "slips" and "SLIPS" both map to the _SCHEDULECOUNT_
    ''' target filtered by "isactive"; any unlisted name, e.g. "TOTAL", maps to _INTERNAL_. A
    ''' Nothing argument throws on ToString.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return (New Common.Globals2.CalculationMappings("Oursparesch007", "payments", ""))
            Case "SLIPS"
                Return (New Common.Globals2.CalculationMappings("Oursparesch007", "_SCHEDULECOUNT_", "isactive"))
            Case Else
                Return (New Common.Globals2.CalculationMappings("Oursparesch007", "_INTERNAL_", ""))

        End Select
    End Function

    ''' <summary>
    ''' Leaves the sort combo empty; this schedule offers no sort options.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        Return
    End Sub

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Delegates to the base RevertSlip with False.
    ''' </summary>
    Sub Revert()
        RevertSlip(False)
    End Sub

    Sub Reverting()
        ' Not Required
    End Sub

    Sub InitFieldsDef()
        ' Runs after InitFields in BeforeAdd, so a new record starts with the current company
        ' number instead of the empty string InitFields sets.
        Me.CompanyNumber = CurrentCompanyNumber
        'This subroutine can be used to reset default values when a control panel is cleared of data and started again..
        ' put as last line initfields..the base class method
        If SS.Enabled Then
            'on init record

        End If
    End Sub


    ''' <summary>
    ''' Suspended is set before DisposeMe so that DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData exit early if they are triggered during disposal.
    ''' </summary>
    Overloads Sub Dispose()
        Me.Suspended = True
        Me.DisposeMe()
        Exit Sub
    End Sub

    Sub BeforeCompanyNumberChanged2()
    End Sub

    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub


#End Region


#Region "DataEntryControlPanelMethods"

#Region "Common to Class "

    ''' <summary>
    ''' Order matters: the guards run first (a pending IgnoreLoseFocus, no current company, or a
    ''' suspended control or class means nothing is recalculated or saved), then validation, company
    ''' header, internal calculations and display refresh, and only then are listeners told and the
    ''' row written by UpdateRow.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim swTimeOnThisMethod As New Common.OurTimer
        swTimeOnThisMethod.StartTimer()
        swTimeOnThisMethod.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        isValid(True) ' check for valid state and fix if necessary
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Listeners are notified before UpdateRow persists this row.
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Updated)


        SS.Enabled = False

        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & swTimeOnThisMethod.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' DoCalculationsOnThisDataEntryForm already calls UpdateRow, so on the normal path the row is
    ''' written twice; the second call also runs when DoCalculationsOnThisDataEntryForm exits on
    ''' IgnoreLoseFocus or no current company.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        'Called when a row in a parentTable is updated.
        Dim swTimeOnThisMethod As New Common.OurTimer
        swTimeOnThisMethod.StartTimer()
        swTimeOnThisMethod.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & swTimeOnThisMethod.ElapsedTimeAsString & ")")
        Exit Sub
    End Sub

    Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is consumed here: one activation is skipped and the flag is reset, so
        ' the next activation proceeds normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads from the database only when data has already been loaded, so a first activation
        ' does not trigger a fetch.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    Sub Deactivated(ByVal declass As Object)
        ' Recalculates and saves the row before committing the persistent connection, so edits
        ' made before the form loses focus are included in the commit.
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
    ''' InitFields blanks every persisted field, then InitFieldsDef puts back the company number.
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

#Region "Specific To Class"


    Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commas are stripped before the test, so "" or ",," counts as no overrides while ",a,"
        ' does and prompts the user. Recalculation below runs whether or not the user agrees to
        ' clear.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            ' A second refresh after the one inside DoCalculationsOnThisDataEntryForm, which is
            ' skipped when that method exits early on its guards.
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub


#Region "DataEntryControlPanelButtons"

    Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub


    Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reopens this schedule at page 1.
        RemoteClass.OpenFormRequest("Oursparesch007", 1, -1)
    End Sub


    Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dialog As New FilingStatusUpdateDialog
        dialog.Startup(CompanyNumber, "OURSPARESCH007")
    End Sub

    Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The sender's Tag is expected as "Form.Element" or "Form.Element.Page": "ABC.total.2"
            ' gives form "ABC" and page 2, and "ABC.total" gives page 1. A tag without a dot or
            ' with a non-numeric page throws, and the catch below reports it.
            Dim ParsedField As Array = Split(sender.Tag, ".", -1, CompareMethod.Binary)
            Dim FormName As String = ParsedField(0).ToString.ToUpper
            Dim ElementName As String = ParsedField(1).ToString.ToUpper
            If Not ElementName.StartsWith("_") Then
                ElementName = "_" & ElementName
            End If

            Dim PageNumber As Integer
            If ParsedField.Length = 3 Then
                PageNumber = CInt(ParsedField(2))
            Else
                PageNumber = 1
            End If

            RemoteClass.OpenFormRequest(FormName, PageNumber, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class

''' <summary>
''' Holds the record's fields as plain backing variables behind properties; InitFields resets the
''' persisted ones.
''' </summary>
Public Class OURSPARESCH007_Schedule_Fields
    Inherits SYRIVO.Crud
#Region "Pseudo Properties"     ' to be defined in startup as Object Property
    Private m_CompanyNumber As String
    Private m_Overrides As String
    Private m_OURSPARESCH007_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Payments As Decimal
#End Region

#Region "Compile these properties in the startUp subroutine"     ' these values are fixed.  not loaded from a database

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    Public Property OURSPARESCH007_ID() As Integer
        Get
            Return m_OURSPARESCH007_ID
        End Get
        Set(ByVal Value As Integer)
            m_OURSPARESCH007_ID = Value
        End Set
    End Property

    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property

    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Nothing on the Boolean and Decimal fields gives False and 0. m_OURSPARESCH007_ID is not
    ''' reset, so it keeps whatever value it had before.
    ''' </summary>
    Friend Sub InitFields()    ' These fields are persisted in a database table
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = Nothing
        m_InitRecordMethod = ""
        m_Payments = Nothing

    End Sub
End Class
