Option Strict Off
Option Explicit On
Imports DT

''' <summary>
''' Class for [T3yt]
''' </summary>
Public Class T3YTSCHEDULE
    Inherits SYRIVO.T3YT_Schedule_Fields


#Region " Class Data "

    Private Loading As Boolean

    Public Shadows Event DataChangedEvent(ByVal tableName As String, e As Common.Globals3.ActionType)
    Public Shadows Event CloseRequestedEvent(ByVal sender As Object)
    Public Shadows Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Private SS As Snapshot

#End Region

    ''' <summary>
    ''' With isDirect the instance is hidden, gets no associated forms and no add handlers, and
    ''' isDirectPersistent chooses between the persistent and the plain connection. Otherwise it
    ''' always uses the persistent connection.
    ''' </summary>
    Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        TableName = "T3YT"
        KeyCount = 1 ' Number of columns in the primary key
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3YT_ID"
        FormTitle = "T3YT Schedule"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect = True Then

            ToBeDisplayed = False
            If isDirectPersistent = True Then
                Call DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                Call DT.DataAccessInterface.CreateTaxslipConnection(0)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            Call DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
    End Sub


    Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub


    Sub Setup2(deDriver As Object, str As String)
        Me.SetupAssociatedForms2(deDriver, str)
    End Sub

    Sub Setup3()
    End Sub

#Region " Calculations "

    ''' <summary>
    ''' Recomputes every derived line from the stored inputs. It neither saves nor refreshes, so
    ''' DoCalculationsOnThisDataEntryForm calls it before RefreshDisplay and UpdateRow.
    ''' </summary>
    Sub InternalCalcuations()

        'Clear Multi-Line Calculation Fields
        Me._Line1x = 0
        ' Every bracket column is reset first because each pass fills only one column set, and
        ' Line13 sums all four Line8 columns; a column left from an earlier bracket would be added
        ' in. Line1x is reset too, so Line9 stays 0 unless the trust is inter vivos.
        Me._Line2c1 = 0
        Me._Line2c2 = 0
        Me._Line2c3 = 0
        Me._Line2c4 = 0
        Me._Line4c1 = 0
        Me._Line4c2 = 0
        Me._Line4c3 = 0
        Me._Line4c4 = 0
        Me._Line6c1 = 0
        Me._Line6c2 = 0
        Me._Line6c3 = 0
        Me._Line6c4 = 0
        Me._Line8c1 = 0
        Me._Line8c2 = 0
        Me._Line8c3 = 0
        Me._Line8c4 = 0
        Me._P2Line1c1 = 0
        Me._P2Line1c2 = 0
        Me._P2Line1c3 = 0
        Me._P2Line3c1 = 0
        Me._P2Line3c2 = 0
        Me._P2Line3c3 = 0
        Me._P2Line5c1 = 0
        Me._P2Line5c2 = 0
        Me._P2Line5c3 = 0
        Me._P2Line7c1 = 0
        Me._P2Line7c2 = 0
        Me._P2Line7c3 = 0

        ' Testamentary trusts fall into one of four brackets on Line1 (up to 41,544, up to 83,088,
        ' up to 128,800, and above). The part over the bracket floor is taxed at 7.04%, 9.68%,
        ' 11.44% or 12.76%, and a fixed amount is added that matches, within a dollar, the tax on
        ' the lower brackets. Example: Line1 = 50,000 gives Line4c2 = 8,456, Line6c2 =
        ' RoundCur(818.54), and Line8c2 about 3,744.
        Dim currentTrustType As Crud.TrustType = Me.GetTrustType(Me.getT3ReturnClass)

        'T0021:  case
        Select Case currentTrustType

            'T0001:   case %t3trustType = 'TESTAMENTARY':	/*Testamentary*/
            Case Crud.TrustType.Testamentary

                'T0002:    if (%Line1) <= 41_544 then
                If Me._Line1 <= 41544 Then

                    'T0003:     let %Line2.c1 = %Line1
                    Me._Line2c1 = Me._Line1

                    'T0005:     let %Line4.c1 = (%Line1) - 0
                    Me._Line4c1 = (Me._Line1) - 0

                    'T0007:     let %Line6.c1 = round(%Line4.c1 * 0.0704,0)
                    Me._Line6c1 = Common.Globals.RoundCur(CDbl(Me._Line4c1) * 0.0704)

                    'T0009:     let %Line8.c1 = (%Line6.c1) + 0
                    Me._Line8c1 = (Me._Line6c1) + 0

                    'T0011    else if (%Line1) <=  83_088 then
                ElseIf Me._Line1 <= 83088 Then

                    'T0012:     let %Line2.c2 = %Line1
                    Me._Line2c2 = Me._Line1

                    'T0014:     let %Line4.c2 = (%Line1) - 41_544
                    Me._Line4c2 = (Me._Line1) - 41544

                    'T0016:     let %Line6.c2 = round(%Line4.c2 * 0.0968,0)
                    Me._Line6c2 = Common.Globals.RoundCur(CDbl(Me._Line4c2) * 0.0968)

                    'T0018:     let %Line8.c2 = (%Line6.c2) + 2_925
                    Me._Line8c2 = (Me._Line6c2) + 2925

                    'T0020    else if (%Line1) <= 128_800 then
                ElseIf Me._Line1 <= 128800 Then

                    'T0021:     let %Line2.c3 = %Line1
                    Me._Line2c3 = Me._Line1

                    'T0023:     let %Line4.c3 = (%Line1) - 83_088
                    Me._Line4c3 = (Me._Line1) - 83088

                    'T0025:     let %Line6.c3 = round(%Line4.c3 * 0.1144,0)
                    Me._Line6c3 = Common.Globals.RoundCur(CDbl(Me._Line4c3) * 0.1144)

                    'T0027:     let %Line8.c3 = (%Line6.c3) + 6_946
                    Me._Line8c3 = (Me._Line6c3) + 6946

                    'T0029    else
                Else

                    'T0030:     let %Line2.c4 = %Line1
                    Me._Line2c4 = Me._Line1

                    'T0032:     let %Line4.c4 = (%Line1) - 128_800
                    Me._Line4c4 = (Me._Line1) - 128800

                    'T0034:     let %Line6.c4 = round(%Line4.c4 * 0.1276,0)
                    Me._Line6c4 = Common.Globals.RoundCur(CDbl(Me._Line4c4) * 0.1276)

                    'T0036:     let %Line8.c4 = (%Line6.c4) + 12_176
                    Me._Line8c4 = (Me._Line6c4) + 12176

                    'T0037:    end
                End If


                'T0038:   case %t3trustType = 'INTER VIVOS':	/*Inter vivos*/
            Case Crud.TrustType.InterVivos

                'T0039:    let %Line1x = %Line1
                Me._Line1x = Me._Line1


                'T0040:  end
        End Select

        'T0042:  let %Line9 = round(%Line1x * 0.1276,0)
        Me._Line9 = Common.Globals.RoundCur(CDbl(Me._Line1x) * 0.1276)

        'T0045:  let %Line10x = min(200, %Line17A)
        Me._Line10x = Math.Min(200, Me._Line17AS1)


        'T0047:  let %Line11x = max(0, %Line17A - 200)
        Me._Line11x = Math.Max(0, Me._Line17AS1 - 200)


        'T0050:  let %Line10 = round(%Line10x * 0.0704,0)
        Me._Line10 = Common.Globals.RoundCur(CDbl(Me._Line10x) * 0.0704)

        'T0052:  let %Line11 = round(%Line11x * 0.1276,0)
        Me._Line11 = Common.Globals.RoundCur(CDbl(Me._Line11x) * 0.1276)

        'T0054:  let %Line12 = %Line10 + %Line11
        Me._Line12 = Me._Line10 + Me._Line11

        'T0055:  if %t3trustType = 'TESTAMENTARY' then
        If currentTrustType = Crud.TrustType.Testamentary Then

            'T0056:    let %Line13 = %Line8.c1 + %Line8.c2 + %Line8.c3 + %Line8.c4
            Me._Line13 = Me._Line8c1 + Me._Line8c2 + Me._Line8c3 + Me._Line8c4
        End If


        'T0057:  if %t3trustType = 'INTER VIVOS' then
        If currentTrustType = Crud.TrustType.InterVivos Then

            'T0058:    let %Line13 = %Line9
            Me._Line13 = Me._Line9
        End If


        'T0059:  if %t3trustType = 'UNKNOWN' then
        If currentTrustType = Crud.TrustType.unknown Then

            'T0060:    let %Line13 = 0
            Me._Line13 = 0
        End If


        'T0061:  let %Line14 = %Line12
        Me._Line14 = Me._Line12

        'T0062:  let %Line15 = round(%Line24S8 * 0.5185,0)
        Me._Line15 = Common.Globals.RoundCur(CDbl(Me._Line24S8) * 0.5185)

        'T0064:  let %Line16 = round(%Line31S8 * 0.2257,0)
        Me._Line16 = Common.Globals.RoundCur(CDbl(Me._Line31S8) * 0.2257)

        'T0066:  let %Line17 = round(%Line30S11 * 0.44,0)
        Me._Line17 = Common.Globals.RoundCur(CDbl(Me._Line30S11) * 0.44)

        'T0068:  let %Line18 = %Line14 + %Line15 + %Line16 + %Line17
        Me._Line18 = Me._Line14 + Me._Line15 + Me._Line16 + Me._Line17

        'T0071:  let %Line19 = max(%Line13 - %Line18,0)
        Me._Line19 = System.Math.Max(Me._Line13 - Me._Line18, 0)

        'T0072:  let %Line21 = %Line19 + %Line20
        Me._Line21 = Me._Line19 + Me._Line20

        'T0075:  let %Line22 = round(max(%Line21 - 6_000,0) * 0.05,0)
        Me._Line22 = Common.Globals.RoundCur(CDbl(System.Math.Max(Me._Line21 - 6000, 0)) * 0.05)

        'T0077:  let %Line23 = %Line21 + %Line22
        Me._Line23 = Me._Line21 + Me._Line22

        'T0081:  if %LineA <= 100 then
        If Me._LineA <= 100 Then

            'T0082:    let %P2Line1c1 = %LineA
            Me._P2Line1c1 = Me._LineA

            'T0084:    let %P2Line3c1 = %P2Line1c1 - 0
            Me._P2Line3c1 = Me._P2Line1c1 - 0

            'T0086:    let %P2Line5c1 = round(%P2Line3c1 * .75,0)
            Me._P2Line5c1 = Common.Globals.RoundCur(CDbl(Me._P2Line3c1) * 0.75)

            'T0088:    let %P2Line7c1 = %P2Line5c1 + 0
            Me._P2Line7c1 = Me._P2Line5c1 + 0

            'T0089:    let %Line26 = %P2Line7c1
            Me._Line26 = Me._P2Line7c1

            'T0091  else if %LineA <= 550 then
        ElseIf Me._LineA <= 550 Then

            'T0092:    let %P2Line1c2 = %LineA
            Me._P2Line1c2 = Me._LineA

            'T0094:    let %P2Line3c2 = %P2Line1c2 - 100
            Me._P2Line3c2 = Me._P2Line1c2 - 100

            'T0096:    let %P2Line5c2 = round(%P2Line3c2 * .5,0)
            Me._P2Line5c2 = Common.Globals.RoundCur(CDbl(Me._P2Line3c2) * 0.5)

            'T0098:    let %P2Line7c2 = %P2Line5c2 + 75
            Me._P2Line7c2 = Me._P2Line5c2 + 75

            'T0099:    let %Line26 = %P2Line7c2
            Me._Line26 = Me._P2Line7c2

            'T0101  else if %LineA <= 1150 then
        ElseIf Me._LineA <= 1150 Then

            'T0102:    let %P2Line1c3 = %LineA
            Me._P2Line1c3 = Me._LineA

            'T0104:    let %P2Line3c3 = %P2Line1c3 - 550
            Me._P2Line3c3 = Me._P2Line1c3 - 550

            'T0106:    let %P2Line5c3 = round(%P2Line3c3 * .3333,0)
            Me._P2Line5c3 = Common.Globals.RoundCur(CDbl(Me._P2Line3c3) * 0.3333)

            'T0108:    let %P2Line7c3 = %P2Line5c3 + 300
            Me._P2Line7c3 = Me._P2Line5c3 + 300

            'T0109:    let %Line26 = %P2Line7c3
            Me._Line26 = Me._P2Line7c3

            'T0111  else
        Else

            'T0112:    let %Line26 = 500
            Me._Line26 = 500


            'T0113:  end
        End If


        'T0115:  let %Line25 = %LineA
        Me._Line25 = Me._LineA

        'T0116:  let %Line27 = %Line24 + %Line26
        Me._Line27 = Me._Line24 + Me._Line26

        'T0117:  let %Line28 = max(%Line23 - %Line27,0)
        Me._Line28 = System.Math.Max(Me._Line23 - Me._Line27, 0)

    End Sub

    Sub ZeroTotals()
    End Sub

    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3yt", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3yt", "_SCHEDULECOUNT_", "isactive")


            Case Else
                ' Any field name not listed above maps to the internal calculation mapping.
                Return New Common.Globals2.CalculationMappings("T3yt", "_INTERNAL_", "")
        End Select
    End Function

    Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()

    End Sub
#End Region

    Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Sub Revert()
        Me.RevertSlip(False)
    End Sub

    Sub Reverting()

    End Sub
    Sub InitFieldsDef()
        'initialize fields; e.g. booleans, dates, particular literals - called before value init
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

        If Me.SS.Enabled Then

        End If
    End Sub


#Region " Dispose Support "

    Sub Dispose()
        ' Suspended is set before disposal so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData exit early if they are called during teardown.
        Suspended = True
        DisposeMe()
    End Sub
#End Region

#Region " Events "

    Sub BeforeCompanyNumberChanged2()
    End Sub

    Sub CompanyNumberChanged2()

        SS.Enabled = False


    End Sub


    ''' <summary>
    ''' The guards run in order: IgnoreLoseFocus, no current company, then suspension. Any of them
    ''' leaves the form without recalculating or saving.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)

        Dim st As New Common.OurTimer

        'this is the routine that you call to carry out calculations on the form whenever any of the data
        'has changed.   It should call all the other internal calculation routines

        If IgnoreLoseFocus = True Then  'This is set to true during Initializations to prevent recursion
            Exit Sub
        End If

        If CheckForNoCurrentCompany() = True Then 'This allows classes with currentcompanykeylookupfields to operate even though they are not yet initialized with values
            Exit Sub
        End If

        st.StartTimer()
        st.RestartTimer()


        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        Me.ShowRequiredTip()  'Shows the tip depending on which data is initialized and which required data is yet to be entered
        Me.isValid(True)
        Me.CheckCompanyObject(True)

        If Me.ToBeDisplayed Then 'Do Only if the form is Active
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        If Me.ToBeDisplayed Then 'Do Only if the form is Active
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If

        InternalCalcuations()


        If Me.ToBeDisplayed Then 'Do Only if the form is Active
            Me.RefreshDisplay(controlInFocus)
        End If

        ' Listeners are told after the recalculation and before UpdateRow, so they see the new
        ' values before the row is written.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Calculate)

        SS.Enabled = False

        Me.UpdateRow(Me)


        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & st.ElapsedTimeAsString & ")")
    End Sub


    ''' <summary>
    ''' Event Controller for DataChanged events raised by any other DEDDATA
    ''' </summary>
    ''' <param name="declass">The declass.</param>
    ''' <param name="e">The <see cref="Common.Globals3.ActionType"/> instance containing the event data.</param>
    Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim st As New Common.OurTimer
        st.StartTimer()
        st.RestartTimer()


        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))

        SomeThingWasChangedInUDD = False
        ' Sources are matched by their full type name in upper case. A class with another name or
        ' namespace will not feed this form.
        Dim name As String = declass.GetType.ToString.ToUpper
        If name = "SYRIVO.T3RETSCHEDULE".ToUpper Then
            Dim d As T3RETSchedule = (CType(declass, T3RETSchedule))
            SomeThingWasChangedInUDD = HasTrustTypeChanged(CType(declass, T3RETSchedule))
            SomeThingWasChangedInUDD = HasTrustLocationChanged(CType(declass, T3RETSchedule)) Or SomeThingWasChangedInUDD
            ' Fields named in the override list keep their entered value instead of being pulled
            ' from the source schedule.
            If Not IsOverridden("_Line1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, d._Line56)
        ElseIf name = "SYRIVO.T3S8SCHEDULE".ToUpper Then
            Dim d As T3S8SCHEDULE = (CType(declass, T3S8SCHEDULE))
            If Not IsOverridden("_Line24S8") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line24S8, d._Line24)
            If Not IsOverridden("_Line31S8") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line31S8, d._Line31)
        ElseIf name = "SYRIVO.T3S11SCHEDULE".ToUpper Then
            Dim d As T3S11SCHEDULE = (CType(declass, T3S11SCHEDULE))
            If Not IsOverridden("_Line17AS1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17AS1, d._Line17A)
            If Not IsOverridden("_Line30S11") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line30S11, d._Line30)
        ElseIf name = "SYRIVO.T3S12SCHEDULE".ToUpper Then
            Dim d As T3S12Schedule = (CType(declass, T3S12Schedule))
            If Not IsOverridden("_Line20") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line20, d._P6LineM)
        End If

        ' Recalculation runs only when a pulled value changed, but the row is written either way.
        If SomeThingWasChangedInUDD Then
            Me.DoCalculationsOnThisDataEntryForm("")
        End If

        Me.UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & st.ElapsedTimeAsString & ")")

    End Sub


    Sub Activated(declass As Object)

        ' IgnoreLoseFocus is consumed here. The first activation after it is set only clears it
        ' and does nothing else.
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() = True Then 'This allows classes with currentcompanykeylookupfields to operate even though they are not yet initialized with values
            Exit Sub
        End If

        Me.UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        ' The refresh from the database is skipped until data has been loaded into the class.
        If Me.DataLoadedInClass Then 'prevents execution when first loaded
            Me.RefreshFromDatabase()
        End If

    End Sub

    Sub Deactivated(declass As Object)
        ' Recalculating and saving before the commit makes the committed data include the latest
        ' values.
        ClearPositionIndicator()
        Me.DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Sub Closing()
        ' FormIsClosing is set before the commit.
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


    Sub BeforeAdd()
        Call Me.InitFields()
        Call Me.InitFieldsDef()

    End Sub


    Sub BeforeDelete()
    End Sub

    Sub AfterDelete()
    End Sub

#End Region

#Region " Merged Forms "

    Sub PageChanging()
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region

    Public Sub FlipForm()
    End Sub

    Public Sub CodeBlock11(sender As Object, e As EventArgs)
        ' _Overrides is a comma list. A list holding only commas counts as empty, so no
        ' confirmation is asked.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
                Me.DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        If Me.ToBeDisplayed Then 'Do Only if the form is Active
            RefreshDisplay("")
        End If
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.Close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        Common.RemoteClass.OpenFormRequest("T3yt", 1, -1)
    End Sub


    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        Dim dlg As New FilingStatusUpdateDialog
        dlg.Startup(Me.CompanyNumber, "T3YT")
    End Sub

    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        Try
            ' sender.Tag is read as "Form.Field" or "Form.Field.Display". For "T3S8.Line24", form
            ' T3S8 opens with display 1 and the jump goes to _LINE24.
            Dim arr As Array = Split(sender.Tag, ".")
            Dim jumpformname As String = arr(0).ToString.ToUpper
            Dim jumpfield As String = arr(1).ToString.ToUpper
            If Not jumpfield.StartsWith("_") Then  'and is not a property
                jumpfield = "_" & jumpfield
            End If
            Dim display As Integer
            If arr.Length = 3 Then
                ' Option Strict Off converts the third part implicitly. A non-numeric display part
                ' or a missing field part throws and ends in the message box below.
                display = arr(2)
            Else
                display = 1
            End If
            Common.RemoteClass.OpenFormRequest(jumpformname, display, -1)
            T3JumpTo(jumpformname, jumpfield)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
End Class
