' Programmer's mode handling for the data entry driver: when a registered control is activated,
' ProgrammersModeSync finds the form that hosts it, looks the control up in one of the screen
' class's registered control lists, and writes its form name, page, panel and version into the
' DEEDIT screen. It then moves the DEELEMENTS screen to the same element id.
' programmersModeItemClicked records the clicked element and handles Ctrl-click selection
' colouring through shared fields such as SelectionModeOn and CurrentActionOnSelected. The key
' handlers either swallow one key press while KillKey is set or forward to KeyHandler.
Imports SYRIVO
Imports System.data
Imports DT.DataEntryDriver
Imports DT.DEConstants
Imports System.Collections
Imports ControlLibrary
Imports Common.CommonSpace
Imports Common.ProgrammersModeVariables

Partial Public Class DataEntryDriver

    ''' <summary>
    ''' Handler entry that syncs against registeredcontrollist.
    ''' </summary>
    Private Sub ProgrammersModeSync1(ByVal sender As Object, ByVal e As EventArgs)
        ProgrammersModeSync(sender, e, 1)
    End Sub
    ''' <summary>
    ''' Handler entry that syncs against registeredcontrollist2.
    ''' </summary>
    Private Sub ProgrammersModeSync2(ByVal sender As Object, ByVal e As EventArgs)
        ProgrammersModeSync(sender, e, 2)
    End Sub

    ''' <summary>
    ''' Mode 1 searches registeredcontrollist and any other mode searches registeredcontrollist2;
    ''' mode 3 behaves like 1 but runs even when the class is not in ProgrammersMode.
    ''' </summary>
    Private Sub ProgrammersModeSync(ByVal sender As Object, ByVal e As EventArgs, ByVal mode As Integer)
        Dim nSender As Object = sender
        Dim editArray As ArrayList
        Dim DE As DataEntryScreenInformation
        Dim oParent As Object
        Dim t As Object
        Dim iDataEntryPanel As ControlLibrary.DataEntryPanel
        Dim iPanel As Panel
        Dim iDataEntryForm As Form
        Dim iRCElement As ControlInfoElement
        Dim did As Integer
        Dim nDE As DataEntryScreenInformation
        Dim nDEArray As ArrayList
        Dim iDynamicTextBox As DynamicTextBox
        Dim nElement As ControlInfoElement
        Dim delement As DataEntryScreenInformation
        Dim dCrud As DEElements
        Dim bchanged As Boolean
        ' Inside a TabButton the registered control is the button, so matching uses nSender while
        ' the parent walk still starts from sender.
        If TypeOf (sender.parent) Is ControlLibrary.TabButton Then
            nSender = sender.parent
        End If
        t = GetDEClass(sender)
        If Not mode = 3 Then
            If Not t.ProgrammersMode Then Exit Sub
        End If

        If mode = 3 Then mode = 1
        oParent = sender.parent

        ' A DataEntryPanel must be an ancestor of sender; without one oParent eventually becomes
        ' Nothing and the late-bound parent access throws.
        Do Until TypeOf (oParent) Is ControlLibrary.DataEntryPanel
            oParent = oParent.parent
        Loop

        iDataEntryPanel = DirectCast(oParent, ControlLibrary.DataEntryPanel)

        ' Expected nesting is DataEntryPanel in Panel in Form; any other layout makes DirectCast
        ' throw InvalidCastException.
        iPanel = DirectCast(iDataEntryPanel.Parent, Panel)
        iDataEntryForm = DirectCast(iPanel.Parent, Form)

        'Find DE Array
        nDE = New DataEntryScreenInformation

        ' The screen class owning this form replaces the one from GetDEClass; if no entry matches,
        ' t keeps the GetDEClass result.
        For Each nDE In DECollection
            If nDE.DataEntryVBForm Is iDataEntryForm Then
                t = nDE.TaxSlipClass
                Exit For
            End If
        Next

        nDEArray = New ArrayList
        If mode = 1 Then
            nDEArray = t.registeredcontrollist
        Else
            nDEArray = t.registeredcontrollist2
        End If

        ' Only the first element whose control is nSender is synced, because of the Exit For after
        ' processing.
        For Each iRCElement In nDEArray
            If iRCElement.Control Is nSender Then
                did = iRCElement.Id
                'Find TE Array
                For Each DE In DECollection
                    editArray = New ArrayList

                    ' Table names are compared upper-cased, so any casing of DEEDIT matches.
                    If DE.TaxSlipClass.tablename.ToString.ToUpper = "DEEDIT" Then
                        editArray = DE.TaxSlipClass.registeredcontrollist
                        iDynamicTextBox = New DynamicTextBox

                        ' Each of the four fields is written only when its text differs, so
                        ' bchanged stays False when the edit screen already shows this element.
                        For Each nElement In editArray
                            If nElement.PropertyName.ToUpper = "_FORMNAMEX" Then
                                If nElement.Control.text <> t.tablename Then
                                    nElement.Control.text = t.tablename
                                    iDynamicTextBox = DirectCast(nElement.Control, DynamicTextBox)
                                    bchanged = True
                                End If
                            End If

                            If nElement.PropertyName.ToUpper = "_PAGENUMBER" Then
                                If nElement.Control.text.trim <> iRCElement.MetadataPageNumber.ToString.Trim Then
                                    ' A PageNumber of 0 writes page 1, otherwise
                                    ' MetadataPageNumber is written; for example PageNumber 0 with
                                    ' MetadataPageNumber 3 writes 1.
                                    If iRCElement.PageNumber = 0 Then
                                        nElement.Control.text = 1
                                    Else
                                        nElement.Control.text = iRCElement.MetadataPageNumber
                                    End If
                                    iDynamicTextBox = DirectCast(nElement.Control, DynamicTextBox)
                                    bchanged = True
                                End If
                            End If

                            If nElement.PropertyName.ToUpper = "_PANELNUMBER" Then
                                If nElement.Control.text.trim <> iRCElement.PanelNumber.ToString.Trim Then
                                    nElement.Control.text = iRCElement.PanelNumber
                                    iDynamicTextBox = DirectCast(nElement.Control, DynamicTextBox)
                                    bchanged = True
                                End If

                            End If
                            If nElement.PropertyName.ToUpper = "_FORMVERSION" Then
                                If nElement.Control.text.trim <> iRCElement.FormVersion.ToString.Trim Then
                                    nElement.Control.text = iRCElement.FormVersion
                                    iDynamicTextBox = DirectCast(nElement.Control, DynamicTextBox)
                                    bchanged = True
                                End If
                            End If
                        Next nElement
                        ' Focus goes to the last changed edit box and then back to sender, so the
                        ' user stays on the original control.
                        If bchanged Then
                            iDynamicTextBox.Focus()
                            sender.focus()
                        End If
                        ' Only the first DEEDIT screen in DECollection is updated.
                        Exit For
                    End If
                Next

                'Loop to fwd to right record
                For Each delement In DECollection
                    ' This placeholder instance is replaced by the screen's own DEElements object
                    ' when the DEELEMENTS entry is found.
                    dCrud = New DEElements(False)
                    If delement.TaxSlipClass.tablename.ToString.ToUpper = "DEELEMENTS" Then
                        dCrud = CType(delement.TaxSlipClass, DEElements)
                        ' If MoveToId leaves a different current id, the master dataset is
                        ' reloaded and the move retried once, covering an id absent from the data
                        ' currently loaded.
                        dCrud.MoveToId(did)
                        If Not dCrud.DEElements_ID = did Then
                            dCrud.RefreshMasterDataSet(False)
                            dCrud.MoveToId(did)
                        End If
                        Exit For
                    End If
                Next


                Exit For
            End If
        Next iRCElement


    End Sub

    ''' <summary>
    ''' Sets DEClass and records the clicked element's id, form name and position in shared fields,
    ''' then applies selection colouring.
    ''' </summary>
    Private Sub programmersModeItemClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim TDEC As Object
        Dim iRC As ArrayList
        Dim iRCElement As ControlInfoElement
        TDEC = GetDEClass(sender)
        DEClass = TDEC
        iRC = TDEC.registeredcontrollist

        For Each iRCElement In TDEC.registeredcontrollist
            If iRCElement.Control Is sender Then
                CurrentMetaDataD = iRCElement.Id
                CurrentMetaDataForm = TDEC.tablename
                CurrentLeft = iRCElement.Control.left
                CurrentTop = iRCElement.Control.top
                ' Selection applies only to DynamicTextBox controls whose ElementCode equals
                ' CurrentElementSelected.
                If SelectionModeOn Then
                    If iRCElement.Control.GetType.ToString.ToUpper = "CONTROLLIBRARY.DYNAMICTEXTBOX" Then
                        If iRCElement.ElementCode = CurrentElementSelected Then
                            If CType(iRCElement.Control.backcolor, Color) <> selectedColour Then
                                ' Ctrl-click adds to the selection; a plain click sets
                                ' CurrentActionOnSelected to Clear and pumps events until other
                                ' code resets it to an empty string, then selects just this
                                ' control.
                                If Control.ModifierKeys = Keys.Control Then
                                    iRCElement.Control.BackColor = selectedColour
                                Else
                                    CurrentActionOnSelected = "Clear"
                                    Do Until CurrentActionOnSelected = ""
                                        Application.DoEvents()
                                    Loop
                                    iRCElement.Control.BackColor = selectedColour
                                End If
                            Else
                                ' Ctrl-click on an already selected control restores
                                ' OrigBackColor; a plain click on it leaves it selected.
                                If Control.ModifierKeys = Keys.Control Then
                                    iRCElement.Control.BackColor = iRCElement.Control.OrigBackColor
                                Else
                                End If
                            End If
                        End If
                    End If
                End If

                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' While KillKey is set, exactly one key press is suppressed and marked handled, and the flag
    ''' is reset so later keys pass through.
    ''' </summary>
    Private Sub KeyHandler2(sender As Object, e As KeyEventArgs)
        If KillKey Then
            Dim keycode As Keys
            keycode = e.KeyCode

            KillKey = False
            e.SuppressKeyPress = True
            e.Handled = True

        End If

    End Sub
#Region "Publc Methods"
    ''' <summary>
    ''' Public entry that forwards preview key events to KeyHandler.
    ''' </summary>
    Public Sub PublicKeyHandler(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        KeyHandler(sender, e)
    End Sub


#End Region


End Class
