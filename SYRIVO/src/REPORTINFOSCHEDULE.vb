' Binds the REPORTINFO table, keyed by REPORT and REPORTINFO_ID, to a data-entry form, and
' recalculates and saves the current row as the form is used. The constructor chooses the data
' connection and, for a displayed form, hooks the add events. DoCalculationsOnThisDataEntryForm is
' the central path: it validates, refreshes the display, raises DataChangedEvent, clears the
' snapshot flag and writes the row with UpdateRow. Deactivation, page changes and dependent-data
' updates all run through that path, and deactivation and closing then commit the connection. The
' CodeBlock handlers answer form controls by refreshing, closing or opening linked forms.
Partial Public Class REPORTINFOSCHEDULE
  Inherits REPORTINFO_Schedule_Fields

#Region "Class Vars"

  ''' <summary>
  ''' Holds only the Enabled flag, which is set False on opening, on a company change and after each
  ''' recalculation.
  ''' </summary>
  Private Structure Snapshot
    Dim Enabled As Boolean
  End Structure

  Private Loading As Boolean
  Private SS As Snapshot

#End Region

  Public Event DataChangedEvent(ByVal tableName As String, e As Common.Globals3.ActionType)
  Public Event CloseRequestedEvent(ByVal sender As Object)
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

  ''' <summary>
  ''' With isDirect the instance stays hidden, with no add-event handlers and no background update;
  ''' isDirectPersistent is only read then, choosing the automatic "T3" metadata connection over a
  ''' new tax-slip connection. Every branch takes DTCrudx from DTMetadataR.
  ''' </summary>
  Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)

    TableName = "REPORTINFO"
    KeyCount = 2
    Key1Name = "REPORT"
    Key2Name = "REPORTINFO_ID"
    IdentityField = "REPORTINFO_ID"
    FormTitle = "Reportinfo Data"
    AutoAddAtEof = False
    InitFields()
    FormCaresAboutCompanyNumber = False


    AssociatedForms.Clear()

    If isDirect Then
      ToBeDisplayed = False
      If isDirectPersistent Then
        DT.DataAccessInterface.CreateMetadataRConnection("T3", DT.DataAccess.ConnectionStateType.Automatic)
        DTCrudx = DT.DataAccessInterface.DTMetadataR
      Else
        DT.DataAccessInterface.CreateTaxslipConnection()
        DTCrudx = DT.DataAccessInterface.DTMetadataR
      End If
    Else
      UseBackgroundWorkerOnUpdate = True
      DT.DataAccessInterface.CreateMetadataRConnection("T3", DT.DataAccess.ConnectionStateType.Automatic)
      DTCrudx = DT.DataAccessInterface.DTMetadataR
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
    End If

    Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))

  End Sub

  Sub Setup()
  End Sub

  Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    MsgBox("Setup2 in " + TableName + " not setup correctly.")
    Exit Sub

  End Sub

  Sub Setup3()
  End Sub

  Sub InternalCalcuations()
  End Sub

  Sub ZeroTotals()
  End Sub

  Public Overloads Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
    Return True
  End Function

  Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
    Return "X"
  End Function

  ''' <summary>
  ''' Matches the field name case-insensitively, so "slips" becomes SLIPS and maps to a schedule
  ''' count filtered on isactive. PAYMENTS maps to the payments column, and any other name falls
  ''' through to _INTERNAL_.
  ''' </summary>
  Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
    Select Case fieldName.ToString.ToUpper
      Case "PAYMENTS" : Return New Common.Globals2.CalculationMappings("Reportinfo", "payments", "")
      Case "SLIPS" : Return New Common.Globals2.CalculationMappings("Reportinfo", "_SCHEDULECOUNT_", "isactive")
    End Select
    Return New Common.Globals2.CalculationMappings("Reportinfo", "_INTERNAL_", "")
  End Function

  Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)

    combo.Items.Clear()

  End Sub

  Sub PrintThisForm()

    Common.RemoteClass.PrintThisForm(Me)
    Exit Sub

  End Sub

  Sub Revert()
    RevertSlip(False)
  End Sub

  Sub Reverting()
  End Sub

  Sub InitFieldsDef()
    InitFields()
    If SS.Enabled Then
    End If
  End Sub

  Sub Dispose()
    Me.Suspended = True
    Me.DisposeMe()

  End Sub

  Sub BeforeCompanyNumberChanged2()
  End Sub

  Sub CompanyNumberChanged2()

    SS.Enabled = False


  End Sub

  Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
    ' These early exits come before any work, so no event is raised and no row is saved when
    ' lose-focus handling is suppressed or no company is current.
    If IgnoreLoseFocus Then Exit Sub
    If CheckForNoCurrentCompany() Then Exit Sub


    Dim myTimer = New Common.OurTimer
    myTimer.StartTimer()
    myTimer.RestartTimer()

    ' If either the company control or this instance is suspended, the skip is logged and nothing
    ' is recalculated or written.
    If Common.CompanyNumberControl.Suspended Or Suspended Then
      Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
      Exit Sub
    End If

    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))

    If AutoAddAtEof Then
    End If

    If PickListOn Then
    End If


    ShowRequiredTip()
    ' Validation runs with fixIfInvalid before the company name and display are refreshed, so the
    ' displayed values have already been validated.
    isValid(fixIfInvalid:=True)

    If ToBeDisplayed Then
      UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

    End If

    InternalCalcuations()


    If ToBeDisplayed Then
      RefreshDisplay(controlInFocus)
    End If


    RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DataEntryModified)


    ' The snapshot flag is cleared after listeners are notified and before the row is written.
    SS.Enabled = False

    UpdateRow(Me)

    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " & myTimer.ElapsedTimeAsString() + ")")

  End Sub

  Public Sub UpdateDependentData(ByVal declass As Object, e As Common.Globals3.ActionType)

    Dim myTimer = New Common.OurTimer
    myTimer.StartTimer()
    myTimer.RestartTimer()
    If Common.CompanyNumberControl.Suspended Or Suspended Then
      Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
      Exit Sub
    End If


    Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))

    DoCalculationsOnThisDataEntryForm("")

    ' When the recalculation above runs, it has already called UpdateRow, so this writes the row a
    ' second time. When the recalculation exits early because lose-focus handling is suppressed or
    ' no company is current, this is the only write.
    UpdateRow(Me)

    Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " & myTimer.ElapsedTimeAsString() + ")")

  End Sub

  Sub Activated(ByVal declass As Object)
    ' A set IgnoreLoseFocus is used up here: the first activation after it is set clears it and
    ' skips the indicator update and the reload.
    If IgnoreLoseFocus Then
      IgnoreLoseFocus = False
      Exit Sub
    End If

    If CheckForNoCurrentCompany() Then Exit Sub

    UpdatePositionIndicator("")
    ProgrammersModeStatusMessage()
    ' Reloads from the database only once data has been loaded into the class.
    If DataLoadedInClass Then RefreshFromDatabase()
  End Sub

  Sub Deactivated(ByVal declass As Object)
    ClearPositionIndicator()

    ' Recalculating and saving before the commit puts the latest row into the committed data.
    DoCalculationsOnThisDataEntryForm("")
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

  End Sub

  Sub Closing()
    FormIsClosing = True
    ' Marks the form as closing before committing the connection.
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)


  End Sub

  Sub Opening()
    SS.Enabled = False
  End Sub

  Sub AfterAdd()
  End Sub

  Sub BeforeNavigate()
  End Sub

  Sub BeforeAdd()
    ' Resets the fields before a new row is added; InitFieldsDef calls InitFields again on its
    ' own.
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

#Region "Code Blocks"
  Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ' Refreshes the display only for a visible form, but the completion message is shown in either
    ' case.
    If ToBeDisplayed Then RefreshDisplay("")
    Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

  End Sub

  Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

    VBForm.close()

  End Sub

  Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Common.RemoteClass.OpenFormRequest("Reportinfo", 1, -1)

  End Sub

  Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

  End Sub

  Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Dim myformName As String = ""
    Dim myControlName As String = ""
    Dim myRowNumber As Integer
    Dim myTagParts As Array
    Try


      ' The sender's Tag is "form.control" with an optional ".row". For example,
      ' "Reportinfo.payments.3" opens REPORTINFO at row 3, and "Reportinfo.payments" opens it at
      ' row 1. A tag with no dot fails at index 1, as does an empty tag, and that failure is
      ' caught below.
      myTagParts = Split(CStr(sender.Tag), ".")
      myformName = myTagParts(0).ToString.ToUpper
      myControlName = myTagParts(1).ToString.ToUpper
      If Not myControlName.StartsWith("_") Then
        myControlName = "_" & myControlName
      End If
      If myTagParts.Length = 3 Then

        myRowNumber = CInt(myTagParts(2))
      Else
        myRowNumber = 1
      End If

      Common.RemoteClass.OpenFormRequest(myformName, myRowNumber, -1)


    Catch ex As Exception
      MsgBox("Unable to jump to linked form", vbInformation, "")

    End Try
  End Sub
#End Region

End Class
