' Shows, hides, moves and enables groups of form controls and handles company number changes and
' teardown for a data entry slip. Controls are looked up by element or property name, first in
' RegisteredControlList and only then in RegisteredControlList2. Every entry in either list that
' shares the matched Id is treated as one group and updated together. A company number change
' rebuilds the form and either opens the first record or starts a new slip, and a Static flag
' carries that choice into later mode "2" calls. The dispose routines drop references, and
' disposeme2 clears both sides of the two-way link between paired slips.
Imports Common
Imports Common.CommonSpace

Partial Public Class Crud

#Region " Parts of the form"



#End Region

    ''' <summary>
    ''' The state of the form; a company change that leaves the master table empty puts the form in
    ''' Add.
    ''' </summary>
    Public Enum EditMode
        View
        edit
        Add
    End Enum


#Region " Properties "

    ''' <summary>
    ''' Acts only while PotentialCancelAdd is True, and resets it afterwards, so a second call does
    ''' nothing.
    ''' </summary>
    Public Sub DeleteIncompleteSlip()

        '-- delete Incomplete line
        If PotentialCancelAdd = True Then
            DeleteSlip(True)
            SetStatusNote("")
            PotentialCancelAdd = False

        End If


    End Sub

    ''' <summary>
    ''' Mode "1" reloads the form for the current company and mode "2" runs the recalculation; any
    ''' other mode string only writes the debug line.
    ''' </summary>
    Public Sub CompanyNumberChanged(mode As String)
        If ToBeDisplayed = False Then Exit Sub
        If FormCaresAboutCompanyNumber = False Then Exit Sub
        ProgrammersModeVariables.myDebugLine("AutoCompanyNumberChanged".ToUpper, "Auto Change Company - " & Me.TableName & " " & mode & " " & Globals.CurrentCompanyNumber)

        ' A Static local in an instance method keeps its value between calls on the same object.
        ' It is cleared after each reload and set only when the reload had to start a new slip,
        ' which makes the next mode "2" call skip its calculations.
        Static CompanyNumberChangeState As Boolean = False


        Select Case mode

            Case "1"
                ' The shared counter goes up here and down after RefreshDisplay, so it stays above
                ' zero while any form is still reloading.
                CompanyNumberControl.CompanyNumberChanging = True
                CompanyNumberControl.CompanyNumberChangeState += 1
                ' Late binding through CObj lets the runtime type supply these three members; if
                ' that type lacks one, the call fails at run time.
                With CObj(Me)
                    .BeforeCompanyNumberChanged2()
                    .setup()
                    .CompanyNumberChanged2()
                End With
                '--
                RefreshMasterDataSet(False)
                CompanyNumberChangeState = False
                ' No rows for the new company means there is nothing to show, so a new slip is
                ' opened in Add mode instead of moving to the first record.
                If MasterDataSet.Tables(0).Rows.Count = 0 Then
                    Me.CurrentEditMode = EditMode.Add
                    CompanyNumberChangeState = True
                    NewSlip()
                Else
                    MoveFirst(False)
                End If
                RefreshDisplay("")
                CompanyNumberControl.CompanyNumberChangeState -= 1

            ' Suppressed when the last reload created a new slip, because the calculations would
            ' otherwise run on the blank record.
            Case "2"

                Debug.Print("BEEP " & TableName)
                If CompanyNumberChangeState = False Then
                    Up2DoCalculationsOnThisDataEntryForm()
                End If

        End Select




    End Sub
    ''' <summary>
    ''' Releases only the control lists, notes and override groups, and leaves the data set, company
    ''' object and form in place.
    ''' </summary>
    Public Sub DisposeLite()
        RegisteredControlList = Nothing
        RegisteredControlList2 = Nothing
        HelperNote = Nothing
        StatusNote = Nothing
        PrimaryOverRideGroups = Nothing
    End Sub

    ''' <summary>
    ''' Releases everything DisposeLite does plus the data, company, form and pick list references,
    ''' then unlinks any paired slip.
    ''' </summary>
    Public Sub DisposeMe()
        RegisteredControlList = Nothing
        RegisteredControlList2 = Nothing

        MasterDataSet = Nothing
        CompanyObject = Nothing
        Me.DataEntryScreensPointer = Nothing
        OrigValues = Nothing
        RevertValues = Nothing
        HelperNote = Nothing

        '--------- Form 
        VBForm = Nothing
        PickListListBox = Nothing
        StatusNote = Nothing
        PrimaryOverRideGroups = Nothing
        disposeme2()
    End Sub

    ''' <summary>
    ''' Picks the cast from TableName, so it relies on TableName matching the object's real type. T4
    ''' pairs with R1 and T5 with R3, and both directions of the pair are cleared.
    ''' </summary>
    Public Sub disposeme2()
        If TableName = "T4" Then
            With CType(Me, T4Slip)
                If Not .LinkedR1Slip Is Nothing Then
                    .LinkedR1Slip.LinkedT4Slip = Nothing
                    .LinkedR1Slip = Nothing
                End If
            End With
        End If
        If TableName = "R1" Then
            With CType(Me, R1Slip)
                If Not .LinkedT4Slip Is Nothing Then
                    .LinkedT4Slip.LinkedR1Slip = Nothing
                    .LinkedT4Slip = Nothing
                End If
            End With

        End If
        If TableName = "T5" Then
            With CType(Me, T5Slip)
                If Not .LinkedR3Slip Is Nothing Then
                    .LinkedR3Slip.LinkedT5Slip = Nothing
                    .LinkedR3Slip = Nothing
                End If
            End With

        End If
        If TableName = "R3" Then
            With CType(Me, R3Slip)
                If Not .LinkedT5Slip Is Nothing Then
                    .LinkedT5Slip.LinkedR3Slip = Nothing
                    .LinkedT5Slip = Nothing
                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' The name match ignores case. The first match wins, and the second list is searched only if
    ''' the first list has no match. For example, if "SIN" is found in the first list with Id 7,
    ''' every control with Id 7 in both lists gets the new Visible value. Any exception is shown in
    ''' a message box rather than thrown.
    ''' </summary>
    Public Sub SetVisibleByElmName(targetElmName As String, status As Boolean, Optional defaultValue As Object = Nothing)
        Try
            If ProgrammersMode = True Then status = True 'override for ease
            Dim eachControlInfo As Object
            Dim ControlInfo As ControlInfoElement
            Dim eachControlInfo2 As ControlInfoElement
            Dim eachControlInfo2b As ControlInfoElement
            Dim ctl As Object
            Dim targetId As Integer = 0



            eachControlInfo = Nothing 'initialize reference variable to nothing
            targetId = 0
            'if either list is empty
            'exit the method
            If RegisteredControlList Is Nothing Then
                Exit Sub
            End If

            If RegisteredControlList2 Is Nothing Then
                Exit Sub
            End If
            'If the table is not to be displayed 
            'exit the method

            If ToBeDisplayed = False Then
                Exit Sub
            End If
            '----------------------------------------------

            For Each eachControlInfo In RegisteredControlList
                ControlInfo = eachControlInfo
                If ControlInfo.ElmName.ToUpper = targetElmName.ToString.ToUpper Then
                    ctl = ControlInfo.Control
                    targetId = ControlInfo.Id
                    ctl.visible = status
                    For Each eachControlInfo2 In RegisteredControlList2
                        ControlInfo = eachControlInfo2
                        If ControlInfo.Id = targetId Then
                            ControlInfo.Control.visible = status
                        End If
                    Next eachControlInfo2
                    ' This pass includes the matched control itself, which simply gets the same
                    ' value again.
                    For Each eachControlInfo2b In RegisteredControlList
                        ControlInfo = eachControlInfo2b
                        If ControlInfo.Id = targetId Then
                            ControlInfo.Control.visible = status
                        End If
                    Next eachControlInfo2b
                    ' Nothing means the current value is kept; any other value is written through
                    ' the property bound to the element.
                    If Not defaultValue Is Nothing Then
                        Me.SetValueByProperty(targetElmName, defaultValue)
                    End If

                    Exit Sub
                End If
            Next eachControlInfo

            ' Fallback for names registered only in the second list, with the same group update as
            ' above.
            For Each eachControlInfo In RegisteredControlList2
                ControlInfo = eachControlInfo
                If ControlInfo.ElmName.ToUpper = targetElmName.ToString.ToUpper Then
                    ctl = ControlInfo.Control
                    targetId = ControlInfo.Id
                    ctl.visible = status
                    For Each eachControlInfo2 In RegisteredControlList2
                        ControlInfo = eachControlInfo2
                        If ControlInfo.Id = targetId Then
                            ControlInfo.Control.visible = status
                        End If
                    Next eachControlInfo2
                    For Each eachControlInfo2b In RegisteredControlList
                        ControlInfo = eachControlInfo2b
                        If ControlInfo.Id = targetId Then
                            ControlInfo.Control.visible = status
                        End If
                    Next eachControlInfo2b
                    If Not defaultValue Is Nothing Then
                        Me.SetValueByProperty(targetElmName, defaultValue)
                    End If

                    Exit For
                End If
            Next eachControlInfo

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Like SetVisibleByElmName, but the match and the group must also be on pageNumber.
    ''' whichProperty selects the action on the group: VISIBLE, ENABLED, VB2F (show and bring to
    ''' front) or "TOP" followed by a number (set Top). The matched control itself always gets
    ''' Visible = status, whatever whichProperty is.
    ''' </summary>
    Public Sub HideElementbyElmName(str As String, status As Boolean,
                    pageNumber As Integer, Optional whichProperty As String = "VISIBLE")


        Try



            If ToBeDisplayed = False Then Exit Sub
            If ProgrammersMode = True Then status = True 'override for ease
            Dim eachControlInfo As Object
            Dim ControlInfo As ControlInfoElement
            Dim eachControlInfo2 As ControlInfoElement
            Dim eachControlInfo2b As ControlInfoElement
            Dim ctl As Object
            Dim targetId As Integer = 0

            eachControlInfo = Nothing 'initialize reference variable to nothing
            targetId = 0

            '----------------------------------------------

            For Each eachControlInfo In RegisteredControlList
                ControlInfo = eachControlInfo
                If ControlInfo.ElmName.ToUpper = str.ToString.ToUpper _
                        And pageNumber = ControlInfo.PageNumber Then
                    ctl = ControlInfo.Control
                    targetId = ControlInfo.Id
                    ctl.visible = status
                    For Each eachControlInfo2 In RegisteredControlList2
                        ControlInfo = eachControlInfo2
                        If ControlInfo.Id = targetId And ControlInfo.PageNumber = pageNumber Then
                            If whichProperty.ToUpper = "VISIBLE" Then ControlInfo.Control.visible = status
                            If whichProperty.ToUpper = "ENABLED" Then ControlInfo.Control.enabled = status
                            If whichProperty.ToUpper = "VB2F" Then
                                ControlInfo.Control.visible = status
                                ControlInfo.Control.bringtofront()
                            End If
                            ' Unlike the other keywords, the TOP prefix is compared
                            ' case-sensitively, and the rest of the string must convert to an
                            ' integer.
                            If whichProperty.StartsWith("TOP") Then
                                ' Labels sit 2 pixels lower and take an alternating row colour
                                ' from their parent. For example, "TOP53" gives Top 55 and c = (55
                                ' - 5) / 25 = 2, which is even, so bandcolor is used. "TOP78"
                                ' gives Top 80 and c = 3, which is odd, so backcolor is used. A
                                ' non-integer c always falls to backcolor.
                                If ControlInfo.Control.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.LABEL" Then
                                    Try
                                        ControlInfo.Control.Top = CInt(whichProperty.Replace("TOP", "")) + 2

                                        ' Needs a parent that exposes bandcolor. The inner Try
                                        ' swallows any failure here, so the new Top stays set even
                                        ' if the colour is not applied.
                                        Dim pnl = ControlInfo.Control.parent
                                        Dim c As Double

                                        c = (ControlInfo.Control.Top - 3 - 2) / 25
                                        If c / 2 = Int(c / 2) Then
                                            ControlInfo.Control.backcolor = pnl.bandcolor
                                        Else
                                            ControlInfo.Control.backcolor = pnl.backcolor

                                        End If

                                    Catch ex As Exception

                                    End Try
                                Else
                                    ControlInfo.Control.Top = CInt(whichProperty.Replace("TOP", ""))
                                End If
                            End If

                        End If
                    Next eachControlInfo2
                    ' In this pass VB2F brings the control to front before showing it, and TOP
                    ' sets the value with no label offset or band colour.
                    For Each eachControlInfo2b In RegisteredControlList
                        ControlInfo = eachControlInfo2b
                        If ControlInfo.Id = targetId And ControlInfo.PageNumber = pageNumber Then
                            If whichProperty.ToUpper = "VISIBLE" Then ControlInfo.Control.visible = status
                            If whichProperty.ToUpper = "ENABLED" Then ControlInfo.Control.enabled = status
                            If whichProperty.ToUpper = "VB2F" Then
                                ControlInfo.Control.bringtofront()
                                ControlInfo.Control.visible = status
                            End If
                            If whichProperty.StartsWith("TOP") Then
                                ControlInfo.Control.Top = CInt(whichProperty.Replace("TOP", ""))
                            End If
                        End If
                    Next eachControlInfo2b

                    Exit Sub
                End If
            Next eachControlInfo

            ' Fallback for names found only in the second list. Here only VISIBLE and ENABLED
            ' reach the group, so VB2F and TOP affect nothing beyond the matched control's
            ' Visible.
            For Each eachControlInfo In RegisteredControlList2
                ControlInfo = eachControlInfo
                If ControlInfo.ElmName.ToUpper = str.ToString.ToUpper _
                        And pageNumber = ControlInfo.PageNumber Then
                    ctl = ControlInfo.Control
                    targetId = ControlInfo.Id
                    ctl.visible = status
                    For Each eachControlInfo2 In RegisteredControlList2
                        ControlInfo = eachControlInfo2
                        If ControlInfo.Id = targetId And ControlInfo.PageNumber = pageNumber Then
                            If whichProperty.ToUpper = "VISIBLE" Then ControlInfo.Control.visible = status
                            If whichProperty.ToUpper = "ENABLED" Then ControlInfo.Control.enabled = status
                        End If
                    Next eachControlInfo2
                    For Each eachControlInfo2b In RegisteredControlList
                        ControlInfo = eachControlInfo2b
                        If ControlInfo.Id = targetId And ControlInfo.PageNumber = pageNumber Then
                            If whichProperty.ToUpper = "VISIBLE" Then ControlInfo.Control.visible = status
                            If whichProperty.ToUpper = "ENABLED" Then ControlInfo.Control.enabled = status
                        End If
                    Next eachControlInfo2b

                    Exit For
                End If
            Next eachControlInfo

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Matches on PropertyName and page number, and searches only the first list. The group is then
    ''' collected by Id with no page check: entries from the second list first, then from the first
    ''' list. The controls are appended to the caller's list without clearing it, and no match
    ''' leaves it unchanged.
    ''' </summary>
    Public Sub LoadControlArrayList(dataFieldName As String, pageNumber As Integer,
                  ByRef controlArray As ArrayList)
        'Take all controls that have the property value set and returns the associated control into a array list
        dataFieldName = dataFieldName.ToUpper
        Dim eachControlInfo As Object
        Dim ControlInfo As ControlInfoElement
        Dim eachControlInfo2 As ControlInfoElement
        Dim eachControlInfo2b As ControlInfoElement
        Dim targetId As Integer = 0

        'foreach item in registered control list
        eachControlInfo = Nothing 'initialize reference variable to nothing
        For Each eachControlInfo In RegisteredControlList
            ControlInfo = eachControlInfo
            If ControlInfo.PropertyName.ToUpper = dataFieldName _
                       And pageNumber = ControlInfo.PageNumber Then
                targetId = CInt(ControlInfo.Id)
                For Each eachControlInfo2 In RegisteredControlList2

                    ControlInfo = eachControlInfo2
                    If ControlInfo.Id = targetId Then
                        controlArray.Add(ControlInfo.Control)
                    End If
                Next eachControlInfo2
                For Each eachControlInfo2b In RegisteredControlList
                    ControlInfo = eachControlInfo2b
                    If ControlInfo.Id = targetId Then
                        controlArray.Add(ControlInfo.Control)
                    End If
                Next eachControlInfo2b
                ' Stops after the first matching property, so a second registration of the same
                ' field on the page adds nothing.
                Exit For
            End If
        Next eachControlInfo
    End Sub
#End Region

End Class
