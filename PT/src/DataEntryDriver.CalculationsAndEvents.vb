' Computes values for calculated data-entry fields and handles event wiring and teardown for
' data-entry screens. GetCalculatedValue turns a calculation mapping into one of three things: a
' fixed default, a text lookup, or a count or sum query over the company's rows.
' TurnOnEventsInternalToDEScreen attaches handlers to the registered controls of a screen.
' RemoveItem runs for a closing form: it finds the screen in DECollection whose Guid equals the
' form's Tag, takes it out of the collection, detaches its controls and disposes its slip class.
' resizeForm uses the same Tag-to-Guid match, and changeBaseDELine edits layout values on every DE
' line sharing a control's Id.
Imports Common.ProgrammersModeVariables
Imports Common.CommonSpace
Imports Common
Imports System.Data.SqlClient
Imports DT
Partial Public Class DataEntryDriver
    ''' <summary>
    ''' Resolves one calculated field for the company in deClass. Token field names return at once
    ''' without a query, except _SLIPCOUNT_. A SupportData of "TEXT" uses DLookup. Every other
    ''' mapping becomes a SUM over the company's rows.
    ''' </summary>
    Public Function GetCalculatedValue(ByVal deClass As Object, ByVal calculationMapping As Common.Globals2.CalculationMappings, ByVal dynText As ControlLibrary.DynamicTextBox) As Object

        DataAccessInterface.CommitTaxSlipConnectionP(False)
        ' Single quotes are doubled because the company number sits inside a quoted SQL literal,
        ' both in the queries and in the DLookup criteria. Table, field and SupportData names from
        ' the mapping are inserted as they are.
        Dim targetCompanyNumber As String = Replace(CStr(deClass.CompanyNumber), "'", "''")
        Dim myTableName As String = calculationMapping.TableName
        Dim mySupportData As String = calculationMapping.SupportData
        Dim ds As DataSet


        Dim fieldPieces() As String
        Dim fieldPiece As String
        Dim finalString As String
        Dim cb As Common.Globals.BoxType
        Dim targetFieldName As String = calculationMapping.FieldName
        Dim sql As String
        ds = New DataSet
        ' Token names are matched after upper-casing, so "_slipcount_" also matches. For a
        ' SupportData of "Printed", the query counts the company's rows where Printed=true.
        If targetFieldName.ToUpper = "_SLIPCOUNT_" Then
            sql = "Select count(*) as MyValue from " & myTableName & " where companynumber  ='" & targetCompanyNumber & "' and " & mySupportData & "=true"
        ElseIf targetFieldName.ToUpper = "_INTERNAL_" Then
            Return ValidationAndFormatting.UnFormatMaster(dynText.Text, dynText.FormatType, "DE")
        ElseIf targetFieldName.ToUpper = "_TOTALSUMMARY_" Then
            Return 0
        ElseIf targetFieldName.ToUpper = "_RECALC_" Then
            ' _RECALC_ returns an empty value of the kind the box's format type expects, instead
            ' of reading the database.
            cb = dynText.FormatType
            Select Case cb
                Case _
                  Common.Globals.BoxType.BT_DYNAMICCHECKBOX, _
                  Common.Globals.BoxType.BT_CHECKEDBOX, _
                  Common.Globals.BoxType.BT_DOLLAR, _
                  Common.Globals.BoxType.BT_NUMERIC, _
                  Common.Globals.BoxType.BT_SSN, _
                  Common.Globals.BoxType.BT_PROVINCE, _
                  Common.Globals.BoxType.BT_ALPHA, _
                  Common.Globals.BoxType.BT_CALCULATED
                    Return 0
                Case Common.Globals.BoxType.BT_DATE, Common.Globals.BoxType.BT_DATETEXT
                    ' Date-type boxes get this fixed date literal, and so do the gender, tax-year
                    ' and foreign-address boxes below.
                    Return #1/1/1900#
                Case Common.Globals.BoxType.BT_GENDER
                    Return #1/1/1900#
                Case Common.Globals.BoxType.BT_TAXYEAR
                    Return #1/1/1900#
                Case Common.Globals.BoxType.BT_FOREIGNADDRESS
                    Return #1/1/1900#
                Case Else
                    ' Any other box type gets the eight-character marker "[RECALC]" only if
                    ' MaxLength can hold it; shorter boxes get an empty string.
                    If dynText.MaxLength >= 8 Then
                        Return "[RECALC]"
                    Else
                        Return ""
                    End If
            End Select

        ElseIf targetFieldName.ToUpper = "_TEXT_" Then
            Return ""
        ElseIf targetFieldName.ToUpper = "_NOTHING_" Then
            Return 0
        ElseIf targetFieldName.ToUpper = "_ZERO_" Then
            Return 0
        ElseIf mySupportData = "TEXT" Then
            ' A field name such as "First| |Last" splits into "First", " " and "Last". The
            ' single-space piece is kept literally, and each other piece is looked up in the
            ' company's row, giving "<First> <Last>".
            If targetFieldName.Contains("|") Then
                finalString = ""
                fieldPieces = targetFieldName.Split("|"c)
                For Each fieldPiece In fieldPieces
                    Select Case fieldPiece
                        Case " "
                            finalString = finalString & fieldPiece
                        Case Else
                            'take care of DLookup to the database
                            finalString = finalString + DT.DataAccessInterface.DLookup(fieldPiece, myTableName, "CompanyNumber='" & targetCompanyNumber & "'", "MAINP")
                    End Select

                Next fieldPiece
                ' Trim drops the leading or trailing space left when one side of the joined lookup
                ' is empty.
                Return Trim(finalString)
            Else
                'take care of DLookup to the database
                Return DT.DataAccessInterface.DLookup(targetFieldName, myTableName, "CompanyNumber='" & targetCompanyNumber & "'", "MAINP")
            End If

        Else

            'take care of SQL command sums
            sql = "Select sum(" & targetFieldName & ") as MyValue from " & myTableName & " where companynumber  ='" & targetCompanyNumber & "'"
        End If

        ' Only the count and sum branches reach this point, and both alias their result as
        ' MyValue.
        DT.DataAccessInterface.DTMain.CreateDataSet(ds, myTableName, sql, Common.Globals.ConnectionAction.Immediate)

        ' The first row of the first table is read. SQL SUM over no matching rows gives NULL, and
        ' the IfNull call with 0 covers that case.
        Return Common.Globals.IfNull(ds.Tables(0).Rows(0).Item("MyValue"), 0)

    End Function
    ''' <summary>
    ''' Subscribes handlers on each registered control by its runtime type. AddHandler adds a new
    ''' subscription on every call, so running this twice on the same list makes each handler fire
    ''' twice.
    ''' </summary>
    Private Sub TurnOnEventsInternalToDEScreen(ByVal TargetRegisteredControlList As System.Collections.ArrayList)
        Dim thisControlInfoElement As ControlInfoElement
        Dim thisComboBox As ControlLibrary.DynamicComboBox
        Dim thisLabel As Label
        Dim thisCheckBox As ControlLibrary.DynamicCheckBox
        Dim thisTabButton As ControlLibrary.TabButton
        Dim thisTabButtonB As ControlLibrary.TabButton
        Dim thisTextBox As ControlLibrary.DynamicTextBox
        Dim thisButton As Button

        Dim thisPicture As ControlLibrary.DynamicPictureBox
        Dim thisPictureF4 As ControlLibrary.DynamicPictureBox
        Dim thisPictureHelpMe As ControlLibrary.DynamicPictureBox
        For Each thisControlInfoElement In TargetRegisteredControlList
            If TypeOf thisControlInfoElement.Control Is ControlLibrary.DynamicComboBox Then
                thisComboBox = thisControlInfoElement.Control
                ' Combo boxes, check boxes, buttons and text boxes all get the same pair:
                ' PreviewKeyDown goes to KeyHandler and KeyDown goes to KeyHandler2.
                AddHandler thisComboBox.PreviewKeyDown, AddressOf KeyHandler
                AddHandler thisComboBox.KeyDown, AddressOf KeyHandler2
            End If
            If TypeOf thisControlInfoElement.Control Is ControlLibrary.DynamicCheckBox Then
                thisCheckBox = thisControlInfoElement.Control
                AddHandler thisCheckBox.PreviewKeyDown, AddressOf KeyHandler
                AddHandler thisCheckBox.KeyDown, AddressOf KeyHandler2
            End If
            If TypeOf thisControlInfoElement.Control Is Label Then
                If thisControlInfoElement.ControlType.ToUpper = "HYPERLINK" Then
                    thisLabel = thisControlInfoElement.Control
                    ' The control's grandparent name is upper-cased but the Tag is not, so the
                    ' match needs an upper-case Tag. Hyperlinks inside the matching "BF_MASTER"
                    ' container stay inert.
                    If Not thisLabel.Parent.Parent.Name.ToUpper = "BF_MASTER" & CStr(thisLabel.Tag) Then
                        AddHandler thisLabel.MouseEnter, AddressOf HyperLink_MouseEnter
                        AddHandler thisLabel.MouseLeave, AddressOf HyperLink_MouseLeave
                        AddHandler thisLabel.MouseClick, AddressOf HyperLink_MouseClick
                        thisLabel.Cursor = Cursors.Hand
                    Else

                    End If
                End If
            End If
            If TypeOf thisControlInfoElement.Control Is ControlLibrary.TabButton Then
                If thisControlInfoElement.ControlType.ToUpper = "TABBUTTON" Then
                    thisTabButton = thisControlInfoElement.Control
                    ' Tab buttons use the same master-container test. Their mouse handlers go on
                    ' the inner button, and ViewPage is wired in both branches.
                    If Not thisTabButton.Parent.Parent.Name.ToUpper = "BF_MASTER" & CStr(thisTabButton.Tag) Then
                        AddHandler thisTabButton.thebutton.MouseEnter, AddressOf TABBUTTON_MouseEnter
                        AddHandler thisTabButton.thebutton.MouseLeave, AddressOf TABBUTTON_MouseLeave
                        AddHandler thisTabButton.thebutton.Click, AddressOf TABBUTTON_MouseClick
                        AddHandler thisTabButton.thebutton.MouseDown, AddressOf TABBUTTON_MouseDown
                        AddHandler thisTabButton.ViewPage, AddressOf TABBUTTON_gotfocus
                        thisTabButton.thebutton.Cursor = Cursors.Hand
                    Else
                        AddHandler thisTabButton.ViewPage, AddressOf TABBUTTON_gotfocus
                    End If
                End If
            End If
            If TypeOf thisControlInfoElement.Control Is ControlLibrary.DynamicPictureBox Then
                ' SelectOnDoubleClick and OverrideIndicator are independent, so one picture box
                ' can have both Item_DoubleClicked and Item_F4Clicked on its DoubleClick.
                If thisControlInfoElement.Control.SelectOnDoubleClick Then
                    thisPicture = thisControlInfoElement.Control
                    AddHandler thisPicture.DoubleClick, AddressOf Item_DoubleClicked
                End If
                If thisControlInfoElement.Control.OverrideIndicator Then
                    thisPictureF4 = thisControlInfoElement.Control
                    AddHandler thisPictureF4.DoubleClick, AddressOf Item_F4Clicked
                End If
                ' A non-empty HelperNote makes a single Click open help, unlike the double-click
                ' handlers above.
                If Not thisControlInfoElement.Control.HelperNote.ToString.Length = 0 Then
                    thisPictureHelpMe = thisControlInfoElement.Control
                    AddHandler thisPictureHelpMe.Click, AddressOf HelpMe_Clicked
                End If
            End If
            If TypeOf thisControlInfoElement.Control Is ControlLibrary.TabButton Then
                thisTabButtonB = thisControlInfoElement.Control

            End If
            If TypeOf thisControlInfoElement.Control Is Button Then
                thisButton = thisControlInfoElement.Control
                AddHandler thisButton.PreviewKeyDown, AddressOf KeyHandler
                AddHandler thisButton.KeyDown, AddressOf KeyHandler2

            End If


            If TypeOf thisControlInfoElement.Control Is ControlLibrary.DynamicTextBox Then
                thisTextBox = thisControlInfoElement.Control
                AddHandler thisTextBox.PreviewKeyDown, AddressOf KeyHandler
                AddHandler thisTextBox.KeyDown, AddressOf KeyHandler2
                ' Text boxes share Item_DoubleClicked with picture boxes, but only when
                ' SelectOnDoubleClick is set.
                If thisControlInfoElement.Control.SelectOnDoubleClick Then
                    AddHandler thisTextBox.DoubleClick, AddressOf Item_DoubleClicked
                End If


            End If

        Next thisControlInfoElement


    End Sub
    ''' <summary>
    ''' Every DECollection entry whose screen Guid equals the form's Tag is resized. The loop does
    ''' not stop at the first match.
    ''' </summary>
    Private Sub resizeForm(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim thisFormToResize As Form = DirectCast(sender, Form)
        Dim thisScreenInformation As DataEntryScreenInformation
        For Each thisScreenInformation In DECollection

            If thisScreenInformation.DataEntryScreen.Guid = thisFormToResize.Tag Then
                thisScreenInformation.DataEntryScreen.ResizeMe()

            End If
        Next

    End Sub

    ''' <summary>
    ''' Tears down the screen belonging to the closing form in a fixed order. The slip class is
    ''' flagged and deactivated first, then closed, removed from DECollection and unhooked. Its
    ''' controls are then detached, and the slip class is disposed last.
    ''' </summary>
    Private Sub RemoveItem(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim thisFormToClose As Form = DirectCast(sender, Form)
        Dim thisScreenInformation As DataEntryScreenInformation
        Dim EventArgsClosing As EventArgs
        Dim thisControlInfoElement As ControlInfoElement

        Dim textBoxWithDCE As ControlLibrary.DataEntryPanel
        Dim onlyTbx As ControlLibrary.DynamicTextBox
        Dim panelTbx As ControlLibrary.DataEntryPanel
        Dim onlyPicLineIndicator As ControlLibrary.DynamicPictureBox
        Dim lineIndicatorToRemoveEvent As ControlInfoElement


        For Each thisScreenInformation In DECollection

            If thisScreenInformation.DataEntryScreen.Guid = thisFormToClose.Tag Then


                thisScreenInformation.TaxSlipClass.FormIsClosing = True

                EventArgsClosing = New System.EventArgs

                thisScreenInformation.DataEntryScreen.Form_Deactivate(thisScreenInformation.DataEntryVBForm, EventArgsClosing)
                myDebugLine("OPENCLOSEFORM", "Close " + thisScreenInformation.TaxSlipClass.tablename)
                thisScreenInformation.TaxSlipClass.Closing()

                ' The entry is removed from DECollection while it is still being enumerated. The
                ' Exit For below keeps the loop from stepping on after this change.
                DECollection.Remove(thisScreenInformation)

                removeEvents(thisScreenInformation)

                For Each thisControlInfoElement In thisScreenInformation.TaxSlipClass.RegisteredControlList
                    ' Mono's Remove takes the parent away even from a control that is not the form's own child.
                    If thisControlInfoElement.Control.Parent Is thisScreenInformation.DataEntryVBForm Then thisScreenInformation.DataEntryVBForm.Controls.Remove(thisControlInfoElement.Control)

                    ' Types are matched by their full name string, so only the exact classes are
                    ' handled; subclasses fall to Case Else.
                    Select Case thisControlInfoElement.Control.GetType.ToString
                        Case "ControlLibrary.DynamicTextBox"

                            onlyTbx = CType(thisControlInfoElement.Control, ControlLibrary.DynamicTextBox)
                            ' The parent is converted to DataEntryPanel here, so a text box inside
                            ' some other kind of container would fail this assignment.
                            panelTbx = onlyTbx.Parent
                            ' Under Mono the closed form is already disposed here, and its boxes have no parent.
                            If panelTbx IsNot Nothing Then
                                panelTbx.removeDataChangedEvent(onlyTbx)
                                panelTbx.removeToolTips()
                            End If

                        Case "ControlLibrary.DynamicPictureBox"

                            onlyPicLineIndicator = CType(thisControlInfoElement.Control, ControlLibrary.DynamicPictureBox)
                            onlyPicLineIndicator.AssociatedControl = Nothing
                            ' These RemoveHandler calls use the same two flag conditions as
                            ' TurnOnEventsInternalToDEScreen, so each one matches a subscription
                            ' made there.
                            If onlyPicLineIndicator.SelectOnDoubleClick Then
                                RemoveHandler onlyPicLineIndicator.DoubleClick, AddressOf Item_DoubleClicked
                            End If
                            If onlyPicLineIndicator.OverrideIndicator Then
                                RemoveHandler onlyPicLineIndicator.DoubleClick, AddressOf Item_F4Clicked
                            End If

                            textBoxWithDCE = onlyPicLineIndicator.Parent
                            If textBoxWithDCE IsNot Nothing Then textBoxWithDCE.removeToolTips()
                        Case Else

                    End Select
                Next

                ' Controls in the second registered list are removed from the form without the
                ' parent check applied to the first list.
                For Each lineIndicatorToRemoveEvent In thisScreenInformation.TaxSlipClass.RegisteredControlList2

                    thisScreenInformation.DataEntryVBForm.Controls.Remove(lineIndicatorToRemoveEvent.Control)

                Next

                thisScreenInformation.TaxSlipClass.Dispose()

                Exit For
            End If

        Next
        ' This runs on every call, including when no screen matched the form.
        MDIParent.CloseAllForms("H", Nothing)
    End Sub
    ''' <summary>
    ''' Changes one layout field on every DE line whose control shares sender's registered Id.
    ''' declass and its elements are used late-bound throughout.
    ''' </summary>
    Sub changeBaseDELine(ByVal declass As Object, ByVal sender As Object, ByVal fieldToChange As Object, ByVal newValue As Object)

        Dim temp As Integer = -1
        Dim thisCIE As ControlInfoElement
        Dim thisindex As Integer

        ' thisCIE is declared outside the loop, so after Exit For it still holds the element whose
        ' control is sender.
        For Each thisCIE In declass.registeredcontrollist
            temp = temp + 1
            If thisCIE.Control Is sender Then
                Exit For
            End If
        Next
        ' temp is reset because the second pass uses it as the position of the current element.
        thisindex = thisCIE.Id : temp = -1
        For Each thisCIE In declass.registeredcontrollist
            temp = temp + 1
            If thisCIE.Id = thisindex Then
                Dim thisregisteredcontrollist As Object = declass.registeredcontrollist
                ' The item at position temp is thisCIE itself, fetched again through the
                ' late-bound list.
                Dim thisregisteredcontrolListElement As Object = thisregisteredcontrollist.item(temp)
                Dim thisregisteredcontrolListElementDELine As Object = thisregisteredcontrolListElement.deline

                ' fieldToChange must equal one of these strings exactly, since the comparison is
                ' case-sensitive; anything else changes nothing.
                Select Case fieldToChange
                    Case "DYNAMICBOXWIDTH"
                        thisregisteredcontrolListElementDELine.dynamicboxwidth = newValue
                    Case "BANDNUMBER"
                        thisregisteredcontrolListElementDELine.bandnumber = newValue
                    Case "L"
                        ' "L" adds newValue rather than assigning it. For an element with code A
                        ' whose boxnumber equals sender's text "14", an l2 of 10 with newValue 5
                        ' becomes 15. Code A can adjust both l1 and l2, while code B can adjust
                        ' only l1.
                        Select Case thisregisteredcontrolListElement.elementcode
                            Case "A"
                                If thisregisteredcontrolListElementDELine.titlelabel = sender.text Then
                                    thisregisteredcontrolListElementDELine.l1 += newValue
                                    ' Debug.Print writes only in debug builds, so this line has no
                                    ' effect on the line values.
                                    Debug.Print(thisregisteredcontrolListElement.control.text)
                                End If

                                If thisregisteredcontrolListElementDELine.boxnumber = sender.text Then
                                    thisregisteredcontrolListElementDELine.l2 += newValue
                                    Debug.Print(thisregisteredcontrolListElement.control.text)
                                End If

                            Case "B"

                                If thisregisteredcontrolListElementDELine.titlelabel = sender.text Then

                                    thisregisteredcontrolListElementDELine.l1 += newValue
                                    Debug.Print(thisregisteredcontrolListElement.control.text)
                                End If
                        End Select
                    Case Else
                End Select

            End If
        Next


    End Sub
End Class
