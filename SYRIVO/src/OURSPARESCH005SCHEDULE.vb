Option Strict Off

'Taxslip.Net
Imports Microsoft.VisualBasic
Imports System
Imports System.Convert
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFRender4NET
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Math
Imports DevExpress.XtraReports.UI

''' <summary>
''' Screen class for the OURSPARESCH005 table, keyed only by CompanyNumber, with the field storage
''' inherited from OURSPARESCH005_Schedule_Fields.
''' </summary>
Public Class OURSPARESCH005SCHEDULE
    Inherits OURSPARESCH005_Schedule_Fields

    Private Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

#Region "Screen Functions"
    ''' <summary>
    ''' isDirect builds a hidden instance with no add handlers; isDirectPersistent only picks the
    ''' persistent connection for that hidden case. A screen instance always uses the persistent
    ''' connection.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        TableName = "OURSPARESCH005"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARESCH005_ID"
        FormTitle = "Oursparesch005 Summary"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.None)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' These handlers are wired only for the screen instance, so a direct instance gets no
            ' field reset before an add.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub


    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(deDriver As Object, str As String)
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub


    Public Sub Setup3()
    End Sub

    Public Sub InternalCalcuations()
        '   command to do any calculations from data entry
    End Sub
    Public Sub ZeroTotals()

    End Sub

    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
        ' Matching is case-insensitive, and any unlisted field name falls back to the _INTERNAL_
        ' mapping rather than failing.
        Dim s = fieldName.ToString().ToUpper()

        Select Case s
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("Oursparesch005", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("Oursparesch005", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("Oursparesch005", "_INTERNAL_", "")
        End Select
    End Function
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then

        End If
    End Sub
    Public Sub Dispose()
        ' Suspended is set before disposal so that calculation and dependency calls arriving
        ' meanwhile exit early.
        Suspended = True
        DisposeMe()
        '   Dispose() - Use this sub to dispose of the class and its objects


    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        '   This routine will be performed before the CompanyNumberChanged (below)
        '   See CompanyNumberChanged2 below, for more info

    End Sub

    Public Sub CompanyNumberChanged2()
        '   This routine will be concurrently performed with  CompanyNumberChanged (above)
        '   However, in this routine, do not refresh or reread any screen entities, the
        '       refresh will be done after these routines, in CompanyNumberChanged above
        SS.Enabled = False
    End Sub
#End Region
#Region "Database Functions"

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus$)

        ' These early exits happen before anything is saved, so a suppressed or company-less pass
        ' changes nothing.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim z As Common.OurTimer = New Common.OurTimer()
        z.StartTimer()
        z.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If
        ShowRequiredTip()

        isValid(True)

        ' The company object must be loaded before its _Name1 is shown on the next line.
        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        ' Calculations run before the refresh so the screen shows the recalculated values.
        InternalCalcuations()                   '   Do any calculations in the object

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)            'refresh the screen


        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Acted)

        ' The snapshot is cleared before the row is saved.
        SS.Enabled = False
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + z.ElapsedTimeAsString() + ")")

    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        '   If any screen exists that can modify the values in this object (then this object is dependent on another)

        Dim z As Common.OurTimer = New Common.OurTimer()
        z.StartTimer()
        z.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        DoCalculationsOnThisDataEntryForm("")
        ' This save still runs when the calculation pass above exits early on IgnoreLoseFocus or a
        ' missing company.
        UpdateRow(Me)                              '   if this record is displayed, update it's information on the screen
        '   and do the calculations
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + z.ElapsedTimeAsString() + ")")
    End Sub

    Public Sub Activated(declass As Object)
        ' The flag is consumed once: this activation only clears it and skips the refresh. Until
        ' then, calculation passes also exit early.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        '   Activated - The routine that is called when the user activates this screen
        '       The user clicks on the specific form and the form calls this method
        '       This routine is also called (from NewData() ) when a new Slip is added to the database and/or brought to view

        If DataLoadedInClass Then RefreshFromDatabase()           '   re-draw the screen
    End Sub
    Public Sub Deactivated(declass As Object)


        '   Deactivated - The routine that is called when the user activates a different screen
        ClearPositionIndicator()
        ' Values are calculated and saved before the persistent connection is committed, so the
        ' commit includes this screen's last edits.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)


    End Sub
    Public Sub Closing()
        ' The closing flag is set before the commit.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub


    Public Sub AfterAdd()


    End Sub
    Public Sub BeforeNavigate()

    End Sub
    Public Sub BeforeAdd()
        ' InitFields blanks CompanyNumber, so InitFieldsDef must run after it to restore the
        ' current company.
        InitFields()            '   initialize the entire object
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

    Public Sub CodeBlock11(sender As Object, e As EventArgs)

        ' Removing the commas means a list holding only separators counts as empty, and no prompt
        ' is shown. The overrides are cleared only if the user confirms.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)

        Me.VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        Common.RemoteClass.OpenFormRequest("Oursparesch005", 1, -1)
    End Sub


    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        'Slip: SCHEDULE     Company objects: All
        'browse: FILINGSTATUS     Sort: 'Other:  -Select/ Where/ Action:   Type: 1

        Dim otherBrowse As New FilingStatusUpdateDialog
        otherBrowse.Startup(CompanyNumber, "OURSPARESCH005")  '4/25/2012 Added Sort Form to display only FilingStatus for This Form design for Update Local Filng Status.
    End Sub

    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        'Slip: SCHEDULE     Company objects: All
        'Request: Open a Linked Form her CB14     Tag: E.Fields.Value

        Dim FormNameA$
        Dim FormNameB$
        Dim formIndex%

        Try
            ' The tag reads Form.Field or Form.Field.Index. With fewer than two parts, or a
            ' non-numeric index, the code lands in the catch below.
            Dim parts() As String = Split(sender.Tag, ".")
            FormNameA = parts(0).ToString.ToUpper()
            FormNameB = parts(1).ToString.ToUpper()
            If Not FormNameB.StartsWith("_") Then FormNameB = "_" + FormNameB
            ' Any part count other than three opens the first form.
            If parts.Length = 3 Then
                formIndex = parts(2)
            Else
                formIndex = 1
            End If

            Common.RemoteClass.OpenFormRequest(FormNameA, formIndex, -1)


        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Snapshot is a structure, so SS always exists and Enabled starts False.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

End Class
