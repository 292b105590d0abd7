' Drives a data-entry schedule bound to table T5013S141, adding form lifecycle handlers to the
' fields class it inherits. The constructor sets the table name, a single CompanyNumber key and
' the identity column, then chooses a connection. Hidden direct instances use either a persistent
' connection or a closed-state one; displayed instances use the persistent connection, background
' updates, a summary link and add handlers. DoCalculationsOnThisDataEntryForm is the central
' recalculation path: it syncs header values from the company and summary, resolves the yes/no
' checkbox pairs, refreshes the display, raises DataChangedEvent and saves the row. Activation,
' deactivation, page changes and dependent-data updates all lead into that path, and deactivation
' and closing commit the persistent connection.
Option Strict Off
Option Explicit On

Imports Common
Imports Common.Globals3
Imports DT
Imports DT.DataAccess

Public Class T5013S141Schedule
    Inherits T5013S141_Schedule_Fields


#Region " "

    Private Loading As Boolean

#End Region

#Region " "

    '**************************************************************
    '***** F I E L D S   W H I C H   A R E   S A V E D   A S ******
    '********     S N A P S H O T 1 S   O N   S C R E E N ********* 
    '**************************************************************
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    ''' <summary>
    ''' Every assignment to SS.Enabled in this class sets it to False: on opening, on a company
    ''' change and after each recalculation.
    ''' </summary>
    Dim SS As Snapshot

#End Region

#Region " "

    ''' <summary>
    ''' Raised by DoCalculationsOnThisDataEntryForm with ActionType.Change after each recalculation,
    ''' before the row is saved.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#End Region


#Region " "


    '*************************************************************
    '***** N E W   D E C L A S S   I N I T I A L I S A T I O N ******
    '*************************************************************

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "T5013S141"
        ' Only one key is in use, and Key1Name ties records to CompanyNumber.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013S141_ID"
        FormTitle = "T5013 Schedule 141"
        AutoAddAtEof = False
        ' Fields are reset before the connection is chosen, so both constructor paths start from
        ' the same blank record.
        InitFields()
        AssociatedForms.Clear()
        ' Direct instances are never displayed. isDirectPersistent chooses between the shared
        ' persistent connection (DTMainP) and one created in the Closed state (DTMain).
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.Closed)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            ' The displayed path always uses the persistent connection and links to the T5013Sum
            ' summary, so this schedule can read summary values such as YearEnd and PageNumber.
            UseBackgroundWorkerOnUpdate = True
            AssociatedSummaryName = "T5013Sum"
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP


            ' Only displayed instances get the add hooks, so only they reset fields and reapply
            ' the current company before a new row is added.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd

            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        ' Copies the global current company number into this record's key.
        CompanyNumber = CurrentCompanyNumber

    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & Me.TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()

    End Sub
#End Region

#Region " "
    ''' <summary>
    ''' When both boxes of a pair are checked, whichever was checked in the original values is
    ''' cleared and the other kept. For example, if name1 was originally True and the user also
    ''' ticks name2, name1 is unchecked. If neither was originally checked, both stay checked.
    ''' </summary>
    Public Sub FixRelatedCheckBoxes_DEAD(ByVal name1 As String, ByVal name2 As String)
        Dim b1 As Boolean = CBool(GetValueByProperty(name1))
        Dim b2 As Boolean = CBool(GetValueByProperty(name2))
        If b1 And b2 Then
            If CBool(GetOrigValue(name1, OrigValues)) Then
                GControl(name1).Checked = False
                GControl(name2).Checked = True
            Else
                If CBool(GetOrigValue(name2, OrigValues)) Then
                    GControl(name1).Checked = True
                    GControl(name2).Checked = False
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Applies FixRelatedCheckBoxes, not the _DEAD variant above, to twelve Yes/No property pairs.
    ''' It runs on every recalculation, after the header fields are synced.
    ''' </summary>
    Public Sub InternalCalcuations()
        FixRelatedCheckBoxes("_Box095Yes", "_Box095No")
        FixRelatedCheckBoxes("_Box097Yes", "_Box097No")
        FixRelatedCheckBoxes("_Box099Yes", "_Box099No")
        FixRelatedCheckBoxes("_Box101Yes", "_Box101No")
        FixRelatedCheckBoxes("_Box102Yes", "_Box102No")
        FixRelatedCheckBoxes("_Box103Yes", "_Box103No")
        FixRelatedCheckBoxes("_Box104Yes", "_Box104No")
        FixRelatedCheckBoxes("_Box105Yes", "_Box105No")
        FixRelatedCheckBoxes("_Box106Yes", "_Box106No")
        FixRelatedCheckBoxes("_Box107Yes", "_Box107No")
        FixRelatedCheckBoxes("_Box108Yes", "_Box108No")
        FixRelatedCheckBoxes("_Box109Yes", "_Box109No")


    End Sub
    Public Sub ZeroTotals()

    End Sub
    ''' <summary>
    ''' FixIfInvalid is ignored and every call returns True, so the validation step in the
    ''' recalculation path never blocks it.
    ''' </summary>
    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        Return True
    End Function
#End Region


#Region " "


    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        ' Every property name gets the same setting, "X".
        Return "X"

    End Function
#End Region

#Region " "
    '******************************
    '** CALCULATION   M A P P I N G
    '******************************
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings


        Dim p1 As String = fieldName.ToString.ToUpper

        ' Every field name gets the same mapping, with "_INTERNAL_" as its source, whatever the
        ' input.
        Dim CM As New Globals2.CalculationMappings("T5013S141", "_INTERNAL_", "")

        Return CM
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        ' Clears the combo without adding any options, so no sort choices are offered.
        combo.Items.Clear()

    End Sub

#End Region

#Region " "


#Region " "
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        ' Passes False to RevertSlip.
        RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub

    Public Sub InitFieldsDef()

        ' Only the company number is set here, so after BeforeAdd the new record carries the
        ' current company.
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then


        End If

    End Sub
    Public Sub Dispose()


        ' Setting Suspended first makes any recalculation or dependent update triggered during
        ' teardown exit early.
        Suspended = True

        Me.DisposeMe()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    Public Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' IgnoreLoseFocus and the no-company check both exit before the timer starts or anything
        ' is logged.
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return

        Dim Tmr As New OurTimer
        Tmr.StartTimer()
        Tmr.RestartTimer()

        ' Suspension of either the company number control or this schedule stops the recalculation
        ' before any field or display changes.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then 'this is normally when the Key1 value is changed. We cant have any blank 'id blank entries.
        End If

        If PickListOn Then
        End If

        isValid(True)

        CheckCompanyObject(True)

        If ToBeDisplayed Then
            ' T5013SUM is replaced by the result of GetAssociatedSummaryObject, so the instance
            ' built here serves only as the argument passed in.
            Dim T5013SUM As New T5013Summary(True, False)
            T5013SUM = CType(Me.GetAssociatedSummaryObject(T5013SUM), T5013Summary)

            'these are controls on or off the screen which have no control on their own. Used by the validation routines
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, -1)
            UControlByElmName("Company.Name1", "text", CompanyObject._Name1, -1)

            UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, -1)
            ' YearEnd is formatted as a Character box with the "DE" code before it is written to
            ' the summary control.
            UControlByElmName("T5013Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(CStr(T5013SUM._YearEnd), Globals.BoxType.Character, "DE"), -1)


        End If


        ' Checkbox pairs are resolved after the header sync and before the refresh, so the display
        ' shows the resolved state.
        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        ' Listeners are told of the change before the row is written, so they see the values but
        ' not yet a saved row.
        RaiseEvent DataChangedEvent(TableName, ActionType.Change)

        SS.Enabled = False
        ' Saves the current field values through UpdateRow, passing this instance.
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & Tmr.ElapsedTimeAsString() & ")")

    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)

        Dim Tmr As New OurTimer
        Tmr.StartTimer()
        Tmr.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        ' The recalculation already saves through UpdateRow; the call that follows saves the row
        ' once more.
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & Tmr.ElapsedTimeAsString() & ")")
    End Sub
    '*******************************
    '**    S C H E D U L E _ A C T I V A T E D
    '**                                        i.e. An Activated Event
    '***********************************************************
    Public Sub Activated(ByVal declass As Object)

        ' A set IgnoreLoseFocus skips exactly one activation and clears itself, so the next
        ' activation runs normally.
        If IgnoreLoseFocus Then

            'VBForm only.
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany() Then Return

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()



        ' Reloads from the database only when data has already been loaded into the class.
        If Me.DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        ' Recalculates and saves before committing, so the commit includes the latest values.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()
        ' The closing flag is set before the commit, so code that runs during the commit can see
        ' that the form is closing.
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()

        SS.Enabled = False

    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()


        ' InitFieldsDef runs second, so CompanyNumber ends as CurrentCompanyNumber whatever
        ' InitFields leaves in it.
        InitFields()

        InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()
    End Sub
    Public Sub PageChanging()
        ' Each page change triggers a full recalculation and save, with no control named as having
        ' focus.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
#End Region

#Region " "

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes the form through VBForm.
        VBForm.close()

    End Sub
#End Region

#Region " "

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim LastPage As Integer
        Dim T5013SUM As New T5013Summary(True, False)
        T5013SUM = CType(Me.GetAssociatedSummaryObject(T5013SUM), T5013Summary)

        ' Reads the page number from the linked summary object, then asks for the T5013SUM form to
        ' open at that page, passing -1 as the third argument.
        LastPage = T5013SUM.PageNumber

        RemoteClass.OpenFormRequest("T5013SUM", LastPage, -1)


    End Sub
#End Region


#End Region

End Class
