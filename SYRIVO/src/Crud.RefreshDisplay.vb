' Copies values from this object's public properties into the form controls registered for the
' current page, formatting each one according to its control type. RefreshDisplay walks
' RegisteredControlList in order. It resolves each element's property by reflection and caches the
' PropertyInfo on the element, so later refreshes skip the lookup. It also keeps state across
' calls: PrimaryOverRideGroups is built lazily on the first call and kept, PagesRefreshDisplayed
' records which pages have been refreshed, and each element's OverrideGroup holds the companion
' controls. Any exception ends the pass and is reported through the shared error dialog.
Imports Common.CommonSpace
Imports Common.Validation
Imports DT.Data
Imports System.Reflection

Imports O2S.Components.PDF4NET

Partial Public Class Crud
#Region "Full Refresh Display Routine"
    ''' <summary>
    ''' controlInFocus does not affect what is refreshed; it only appears in the timing line written
    ''' at the end.
    ''' </summary>
    Public Sub RefreshDisplay(Optional ByVal controlInFocus As String = "")

        ' Both guards return before any work, so a screen that is hidden or flagged to skip
        ' refreshing keeps whatever its controls currently show.
        If Not ToBeDisplayed Then Exit Sub
        If CType(DataEntryScreensPointer.SkipRefreshDisplay, Boolean) Then Exit Sub
        Try
            ' With no registered controls there is nothing to push values into, and the loop below
            ' would fail on a Nothing list.
            If RegisteredControlList Is Nothing Then Exit Sub

            If Not ToBeDisplayed Then Exit Sub

            ' The timer measures this pass so the elapsed time can be written to the debug line at
            ' the end.
            Dim SW As New Common.OurTimer
            SW.StartTimer()
            SW.RestartTimer()

            'If Not tabs are disabled, we want to check each time to see if the tabstops need to be reenabled 
            Dim pi As PropertyInfo
            Dim CurrentRegisteredControlItem As ControlInfoElement
            Dim ti As System.Type

            ti = Me.GetType
            ' Built only once, because nothing here resets it to Nothing. It collects elements
            ' whose name is "OVERRIDEGROUP" plus a suffix. For example, "OverrideGroupRate" (17
            ' characters) qualifies, while a bare "OverrideGroup" (13 characters) fails the length
            ' test and is treated as a primary below.
            If PrimaryOverRideGroups Is Nothing Then
                PrimaryOverRideGroups = New ArrayList
                For Each CurrentRegisteredControlItem1 As ControlInfoElement In RegisteredControlList
                    With CurrentRegisteredControlItem1
                        If .ElmName.Length > 13 AndAlso .ElmName.ToUpper.StartsWith("OVERRIDEGROUP") Then
                            PrimaryOverRideGroups.Add(CurrentRegisteredControlItem1)
                        End If
                    End With
                Next
            End If

            ' An index loop is used so a modified element can be written back to the same slot.
            For i As Integer = 0 To RegisteredControlList.Count - 1
                CurrentRegisteredControlItem = CType(RegisteredControlList(i), ControlInfoElement)
                ' A control is refreshed if it belongs to the current page, if either page list
                ' names the page, or if either list contains "A". Spaces are stripped and a comma
                ' is prefixed. For example, page 2 with ShowOnPages "2, 5" gives ",2,5", which
                ' contains ",2,".
                With CurrentRegisteredControlItem
                    'If are the right page, get the data & refresh, then go on to the next item
                    ' If not, skip to the next ite
                    If PageNumber = .MetadataPageNumber Or ("," & .ShowOnPages.Replace(" ", "")).Contains("," & PageNumber.ToString.Trim & ",") Or ("," & .FloatToPages.Replace(" ", "")).Contains("," & PageNumber.ToString.Trim & ",") Or .ShowOnPages.Contains("A") Or .FloatToPages.Contains("A") Then
                        ' In programmers mode, DYNTXT controls flagged as faked are skipped before
                        ' the page is recorded as refreshed.
                        If Common.ProgrammersModeVariables.ProgrammersMode Then
                            Select Case CurrentRegisteredControlItem.ControlType
                                Case "DYNTXT"
                                    If CurrentRegisteredControlItem.Control.FakedForProgrammer Then Continue For
                            End Select
                        End If

                        ' A page is added only once, and only when at least one of its controls
                        ' passes the checks above.
                        If Not PagesRefreshDisplayed.Contains(PageNumber) Then PagesRefreshDisplayed.Add(PageNumber)

                        Dim pn As String

                        pn = .PropertyName.ToUpper
                        ' Reset on every item so a PropertyInfo from the previous control cannot
                        ' leak into the LOOKUP test at 76.
                        pi = Nothing

                        Select Case CurrentRegisteredControlItem.ControlType
                            Case "LOOKUP"
                                ' LOOKUP controls resolve their property from LookupDataField, not
                                ' PropertyName. A failed GetProperty leaves PropertyObject as
                                ' Nothing, so the lookup is retried on every refresh.
                                If .Control.LookupDataField <> "" Then
                                    If .PropertyObject Is Nothing Then
                                        pi = ti.GetProperty(CStr(.Control.LookupDataField), BindingFlags.IgnoreCase + BindingFlags.Instance + BindingFlags.Public)
                                        .PropertyObject = pi
                                        ' Stores the updated element back into the list so the
                                        ' cached PropertyInfo is found on the next pass.
                                        RegisteredControlList(i) = CurrentRegisteredControlItem
                                    Else
                                        pi = CType(.PropertyObject, System.Reflection.PropertyInfo)
                                    End If
                                End If

                                ' "NONE" in either the data field or the list name shows fixed
                                ' placeholder text instead of a looked-up value.
                                If .Control.LookupDataField.ToString.ToUpper = "NONE" Or .Control.SelectionListName.ToString.ToUpper = "NONE" Then
                                    .Control.text = "Developer"

                                ElseIf pi Is Nothing Then
                                    ' With no public property of that name, the raw code comes
                                    ' from GetDataFromClass. Either way, ListLookup translates the
                                    ' code through the named selection list.
                                    Dim WorkingString As String = .Control.LookupDataField.ToString
                                    Dim ReturnedData As String
                                    ReturnedData = CType(GetDataFromClass(Me, WorkingString), String)
                                    .Control.text = Lists.ListLookup(ReturnedData, .Control.SelectionListName.ToString)
                                Else
                                    ' A Nothing property value makes ToString throw; that lands in
                                    ' the outer Catch and stops every remaining control.
                                    Dim WorkingString As String = pi.GetValue(Me, Nothing).ToString
                                    .Control.text = Lists.ListLookup(WorkingString, .Control.SelectionListName.ToString)
                                End If

                            Case Else
                                ' An empty or "N/A" property name means the control is not bound,
                                ' so it is left untouched.
                                If pn <> "" And pn <> "N/A" Then
                                    If .PropertyObject Is Nothing Then
                                        pi = ti.GetProperty(.PropertyName, BindingFlags.IgnoreCase + BindingFlags.Instance + BindingFlags.Public)
                                        .PropertyObject = pi
                                        RegisteredControlList(i) = CurrentRegisteredControlItem
                                    Else
                                        pi = CType(.PropertyObject, System.Reflection.PropertyInfo)
                                    End If
                                    ' An unresolved property skips the control quietly. Because
                                    ' Nothing is what gets cached, resolution is attempted again
                                    ' on each refresh.
                                    If pi Is Nothing Then Continue For
                                Else
                                    Continue For
                                End If

                                If pi.Name.ToString.ToUpper = pn Then
                                    ' Tab stops are re-read only when both flags are set.
                                    ' getTabStopSetting is called late-bound through an Object
                                    ' reference. "T" and "F" set the tab stop; "X" and any other
                                    ' value leave it as it is.
                                    If CustomTabStops And NeedToResetTabStops Then
                                        'see if the property has a customtabstop value 
                                        Dim TabStopSource As Object = Me
                                        Dim tabstopMetadataValue As String = CStr(TabStopSource.getTabStopSetting(pn))
                                        If tabstopMetadataValue = "T" OrElse tabstopMetadataValue = "F" Then
                                            Dim newTabStopValue As Boolean
                                            If tabstopMetadataValue = "T" Then
                                                newTabStopValue = True
                                            Else
                                                newTabStopValue = False
                                            End If
                                            ' The assignment happens only on a real change, so an
                                            ' unchanged tab stop is never rewritten.
                                            If .Control.tabstop <> newTabStopValue Then .Control.tabstop = newTabStopValue
                                        ElseIf tabstopMetadataValue = "X" Then
                                        End If

                                    End If

                                    Select Case CurrentRegisteredControlItem.ControlType
                                        Case "DYNLBL"
                                            Dim formattedText As String
                                            ' Labels are formatted by dynamicType in "DE" mode and
                                            ' written only when the text differs.
                                            formattedText = Common.ValidationAndFormatting.FormatMaster(pi.GetValue(Me, Nothing).ToString, .Control.dynamicType, "DE")
                                            If .Control.text <> formattedText Then
                                                .Control.text = formattedText
                                            End If

                                        Case "DYNTXT"
                                            Dim tempstring As String

                                            ' Only overridable properties have their appearance
                                            ' changed. Overridden ones become editable with an
                                            ' aqua background. Otherwise the control is read-only
                                            ' and shows yellow when a recalculation is pending, or
                                            ' its original color when not.
                                            If IsOverridable(pn) Then
                                                If IsOverridden(pn) Then
                                                    .Control.BackColor = System.Drawing.Color.Aqua
                                                    .Control.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                                                    .Control.readonly = False
                                                    ' An element named exactly "OVERRIDEGROUP" is a
                                                    ' primary. Its members are the DYNTXT entries named
                                                    ' "OVERRIDEGROUP" plus its DataField. For example,
                                                    ' DataField "Rate" gathers "OVERRIDEGROUPRATE". The
                                                    ' group is filled only while empty, so a group with
                                                    ' no matches is searched again each time.
                                                    If .ElmName.ToUpper = "OVERRIDEGROUP" Then
                                                        If .OverrideGroup.Count = 0 Then
                                                            'build the tab chain

                                                            For Each CRII7 As ControlInfoElement In PrimaryOverRideGroups
                                                                If CRII7.ElmName.ToUpper = "OVERRIDEGROUP" & .Control.DataField.ToUpper Then
                                                                    If CRII7.ControlType = "DYNTXT" Then .OverrideGroup.Add(CRII7.Control)
                                                                End If
                                                            Next
                                                        End If
                                                        ' Every member takes on the primary's overridden
                                                        ' look, so the whole group becomes editable
                                                        ' together.
                                                        For Each myFld As Object In .OverrideGroup
                                                            myFld.BackColor = System.Drawing.Color.Aqua
                                                            myFld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                                                            myFld.readonly = False
                                                        Next
                                                    End If
                                                Else
                                                    ' IIf evaluates both branches and returns Object,
                                                    ' which late binding assigns to BackColor.
                                                    .Control.BackColor = IIf(IsRecalcNeeded(pn), System.Drawing.Color.Yellow, .OrigBackColor)
                                                    .Control.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                                                    .Control.readonly = True
                                                    If .ElmName.ToUpper = "OVERRIDEGROUP" Then
                                                        If .OverrideGroup.Count = 0 Then
                                                            'build the tab chain

                                                            For Each CRII7 As ControlInfoElement In PrimaryOverRideGroups
                                                                If CRII7.ElmName.ToUpper = "OVERRIDEGROUP" & .Control.DataField.ToUpper Then
                                                                    If CRII7.ControlType = "DYNTXT" Then .OverrideGroup.Add(CRII7.Control)
                                                                End If
                                                            Next
                                                        End If
                                                        ' Group members mirror the primary's read-only state
                                                        ' and recalculation color.
                                                        For Each myFld As Object In .OverrideGroup
                                                            myFld.BackColor = IIf(IsRecalcNeeded(pn), System.Drawing.Color.Yellow, .OrigBackColor)
                                                            myFld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                                                            myFld.readonly = True
                                                        Next
                                                    End If
                                                End If
                                            End If

                                            ' The value is formatted by the control's formattype
                                            ' in "DE" mode.
                                            tempstring = Common.ValidationAndFormatting.FormatMaster(pi.GetValue(Me, Nothing).ToString, .Control.formattype, "DE")

                                            If .Control.text <> tempstring Then
                                                ' refreshing is raised only around the text
                                                ' assignment and cleared right after it, and only
                                                ' when the text actually changes.
                                                .Control.refreshing = True
                                                .Control.text = tempstring
                                                .Control.refreshing = False
                                            End If

                                            ' Validity is checked on the raw property value, not
                                            ' the formatted text. Invalid data is shown in red.
                                            If Common.Globals.IsValidData(pi.GetValue(Me, Nothing).ToString, .Control.formattype) Then
                                                .Control.ForeColor = System.Drawing.Color.Black
                                            Else
                                                .Control.ForeColor = System.Drawing.Color.Red
                                            End If
                                        Case "RADIO"
                                            Dim TempBool As Boolean
                                            ' The string is converted implicitly to Boolean. Only
                                            ' text that VB can read as a Boolean converts;
                                            ' anything else throws into the outer Catch.
                                            TempBool = pi.GetValue(Me, Nothing).ToString
                                            If .Control.checked <> TempBool Then
                                                .Control.refreshing = True
                                                .Control.checked = TempBool
                                                .Control.refreshing = False
                                            End If

                                        Case "CHKBOX"
                                            Dim TempBool As Boolean
                                            TempBool = pi.GetValue(Me, Nothing).ToString
                                            If .Control.checked <> TempBool Then
                                                .Control.refreshing = True
                                                .Control.checked = TempBool
                                                .Control.refreshing = False
                                            End If

                                        Case "COMBOBOX"
                                            Dim CurrentValue As String
                                            Dim ListValue As String
                                            CurrentValue = pi.GetValue(Me, Nothing).ToString
                                            ' The first item whose itemcode equals the property
                                            ' value is selected. If nothing matches, the current
                                            ' selection is kept.
                                            For k As Integer = 0 To .Control.Items.Count - 1
                                                ListValue = .Control.Items(k).itemcode
                                                If ListValue = CurrentValue Then
                                                    .Control.refreshing = True
                                                    .Control.selectedindex = k
                                                    .Control.refreshing = False
                                                    Exit For
                                                End If
                                            Next
                                        Case Else
                                            ' An unknown control type shows a message, and the
                                            ' loop then continues with the next control.
                                            Common.RemoteClass.ShowMessageBox("Missing type in refresh: " & .ControlType.ToString, "")
                                    End Select

                                End If
                        End Select
                    End If
                End With
            Next
            ' The debug line records the table, the focused control, the page and the elapsed time
            ' of this pass.
            Common.ProgrammersModeVariables.myDebugLine("Refreshdisplay", "    Refreshdisplay " & TableName & " " & controlInFocus & " (Page: " & PageNumber.ToString & ")  ( " & SW.ElapsedTimeAsString & ")")
        Catch ex As Exception
            ' Any failure abandons the controls not yet refreshed and shows the error instead of
            ' propagating it.
            Common.RemoteClass.ShowErrorMessage(ex, "")
        End Try
    End Sub
#End Region

End Class
