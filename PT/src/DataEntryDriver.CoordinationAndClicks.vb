' Coordinates related data-entry screens and handles clicks on the dynamic controls.
' CoordinateScreens walks DECollection, the shared list of open screens, and pushes a source
' screen's changes into the screens of its associated forms. It opens any missing screen through
' Setup2 first, and records each updated slip class in CurrentCoordinationGroup. An F4 click goes
' through a one-shot timer to KeyHandler, with f4ClickedItem carrying the clicked control from one
' handler to the other. Help clicks map a helper-note code to a message box. Double clicks open a
' PickList for a text box or for the control linked to a picture box, write back the choice and
' rerun the form's calculations.
Partial Public Class DataEntryDriver
    ''' <summary>
    ''' Set back to False by F4Timer_Tick once the deferred KeyHandler call has returned.
    ''' </summary>
    Private KillKey As Boolean
    ''' <summary>
    ''' Control that raised the latest F4 click; it is held as Object, so F4Timer_Tick reaches its
    ''' AssociatedControl by late binding.
    ''' </summary>
    Private f4ClickedItem As Object

    ''' <summary>
    ''' Only the first screen whose table name equals sourceTableName acts as the source, and that
    ''' match is case-sensitive. Pass 1 only checks that each associated form accepted by
    ''' FormShouldBeProcessed has an open screen. Pass 2 calls UpdateDependentData with the source
    ''' slip class and action e on every screen of that form, matching table names
    ''' case-insensitively.
    ''' </summary>
    Public Sub CoordinateScreens(ByVal sourceTableName As String, ByVal e As Common.Globals3.ActionType)
        'see if the source screen has any additional screens that needs open/close coordination

        Common.ProgrammersModeVariables.myDebugLine("OPENCLOSEASSOCIATED", "CoordinateScreens: From " & sourceTableName)
' After a hidden screen is opened, control jumps here out of every loop and re-enters the pass
' loop at pass 1, so the rescan sees a collection that holds the new screen.
KeepCoordinating:
        ' Updates happen only in pass 2, after pass 1 has opened any screens that were missing.
        For pass As Integer = 1 To 2
            For Each d As DataEntryScreenInformation In DECollection
                If d.TaxSlipClass.tablename = sourceTableName Then
                    For Each formname In d.TaxSlipClass.AssociatedForms
                        ' Forms rejected here are neither opened nor updated.
                        If Not d.TaxSlipClass.FormShouldBeProcessed(formname, d.TaxSlipClass.tablename) Then
                            Continue For
                        End If

                        ' Set when any screen for this form is seen in either pass; if it is still
                        ' False after the scan, the form has no open screen.
                        Dim oneDone As Boolean = False

                        Dim searchtable As String = formname.ToString

                        Dim item As DataEntryScreenInformation
                        Dim stoppingindex As Integer
                        Dim recordindex As Integer
                        Dim AlreadyDone As New ArrayList
' Each rescan numbers the matching screens again from 1. AlreadyDone holds the screens already
' updated, so a screen is updated only once for each associated form.
ProcessedAlready:
                        recordindex = 0
                        For Each item In DECollection
                            If item.TaxSlipClass.tablename.ToString.ToUpper = searchtable.ToUpper Then
                                oneDone = True
                                If pass = 2 Then
                                    ' The count is taken just before the update, so the check
                                    ' below catches screens opened or closed by
                                    ' UpdateDependentData.
                                    stoppingindex = DECollection.Count
                                    recordindex += 1
                                    If Not AlreadyDone.Contains(item) Then
                                        item.TaxSlipClass.ShowTipNumber = 0
                                        item.TaxSlipClass.UpdateDependentData(d.TaxSlipClass, e)
                                        If CurrentCoordinationGroup Is Nothing Then CurrentCoordinationGroup = New ArrayList
                                        ' CurrentCoordinationGroup is created on first use and
                                        ' holds each slip class once, however many associated
                                        ' forms update it.
                                        If Not CurrentCoordinationGroup.Contains(item.TaxSlipClass) Then CurrentCoordinationGroup.Add(item.TaxSlipClass)
                                        AlreadyDone.Add(item)
                                    Else
                                        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "SKIP UpDepend " + item.TaxSlipClass.tablename)
                                    End If
                                    ' The flag is cleared before the jump, so each report of a
                                    ' closed related form causes one restart; screens already in
                                    ' AlreadyDone are still skipped.
                                    If d.TaxSlipClass.closedRelatedForm Then
                                        d.TaxSlipClass.SetClosedRelatedForm(False)
                                        GoTo ProcessedAlready
                                    Else
                                        ' A changed count means the collection was altered during
                                        ' the scan, so the scan starts over. AlreadyDone keeps its
                                        ' entries, so screens already updated are skipped.
                                        If DECollection.Count <> stoppingindex Then 'if we closed part of this form collection (e.g., the link form, then start again
                                            Debug.Print("Restart2")
                                            GoTo ProcessedAlready
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Example: if associated form 'x' has no screen, Setup2 receives 'X' and
                        ' the method starts again; the next pass 1 finds the screen and pass 2
                        ' updates it.
                        If Not oneDone Then
                            'the form we are looking for has to be opened and closed
                            Common.ProgrammersModeVariables.myDebugLine("OPENCLOSEASSOCIATED", "+Open hidden " & searchtable.ToString)
                            d.TaxSlipClass.Setup2(Me, searchtable.ToUpper)
                            GoTo KeepCoordinating
                        End If
                    Next
                    ' Later screens with the same source table name are never used as a source.
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Stores the clicked control and starts a new 40 ms timer for each click; the actual handling
    ''' runs in F4Timer_Tick.
    ''' </summary>
    Private Sub Item_F4Clicked(sender As Object, e As EventArgs)
        f4ClickedItem = sender
        Dim timer2 As New Timer
        timer2.Enabled = False
        timer2.Interval = 40
        AddHandler timer2.Tick, AddressOf F4Timer_Tick
        ' The F4 handling is deferred by 40 ms so that KeyHandler runs after the current event has
        ' finished. A second F4 before the tick replaces f4ClickedItem, so both ticks act on the later
        ' control.
        timer2.Enabled = True

    End Sub

    Private Sub F4Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender is the timer created in Item_F4Clicked, and disabling it straight away makes
        ' each timer fire only once.
        sender.enabled = False
        Common.ProgrammersModeVariables.myDebugLine("OverriddingNow", "KHH")
        ' A synthetic F4 key event lets KeyHandler treat the click as an F4 key press on the
        ' associated control.
        Dim kk As New PreviewKeyDownEventArgs(Keys.F4)
        Me.KeyHandler(f4ClickedItem.AssociatedControl, kk)
        KillKey = False
    End Sub

    ''' <summary>
    ''' Shows a bilingual help text chosen by the sender's helpernote. The note is read by late
    ''' binding and upper-cased first, so 'hn00003' matches 'HN00003'. Each text goes to
    ''' Common.Globals.EF in its English and French versions, and the first two calls also pass a
    ''' number.
    ''' </summary>
    Private Sub HelpMe_Clicked(sender As Object, e As EventArgs)


        Dim msg As String = ""

        Select Case sender.helpernote.ToString.ToUpper

            Case "HN00001"
                msg = Common.Globals.EF(849, "To print text at the top of this slip (e.g., 'Additional' or 'Duplicate'), enter it here. If this slip is amended or cancelled do not indicate this here. The requirements of amended or cancelled slips are taken care of by setting the status of the slip.",
                                        "Saisissez ici le texte que vous souhaitez voir imprimer dans la partie supérieure de ce feuillet (par ex.: « Supplémentaire » ou « Copie »). Si ce feuillet est modifié ou annulé, ne l'indiquez pas ici. Les exigences relatives aux feuillets modifiés ou annulés se font en définissant l'état du feuillet.")

            Case "HN00002"
                msg = Common.Globals.EF(1767, "The 'pensionable weeks' value applies only if 'Adjust based on number of pensionable weeks' is checked in Company > Adjustment Options. Click the Jump button to view or change the adjustment options selected for this company.",
                                        "La valeur « Nombre de semaines assujettis aux cotisations du RPC/RRQ » n’est activée que si la case « Ajuster en fonction du nombre de semaines ouvrant droit à une pension » est cochée dans Entreprise > Options d’ajustement. Cliquez sur le bouton sauter pour voir ou modifier les options d’ajustement choisies pour cette entreprise.")

            Case "HN00003"
                msg = Common.Globals.EF("If you need to modify the contract number or cancel the contract of a record that has been filed already, you should cancel the record by changing the slip type code to 'C'. The contract number is a critical element that is used to target and identify the individual record. When cancelling an individual record, you must resend the identical record and only change the slip type code to 'C'. For all other situations where you need to amend information provided on a previous individual record (except contract number), you must submit an amended individual record. If you are amending a record, you must change the slip type code to 'A' and then change the data you are modifying.",
                                        "Le seul cas où vous devriez avoir recours à une annulation pour modifier un dossier individuel antérieur est si vous avez besoin de modifier le numéro du contrat ou d'annuler le contrat. Le numéro du contrat est essentiel pour cibler et repérer le dossier individuel. Au moment d'annuler un dossier, vous devez renvoyer le dossier individuel identique et ne remplacer que le code de type de feuillet par « C ». Dans toutes les autres situations où vous devez modifier des renseignements fournis dans un ancien dossier individuel (à l'exception du numéro de contrat), vous devez envoyer un dossier individuel modifié. Si vous modifiez un dossier individuel, vous devez remplacer le code de type de feuillet par « A » et changer ensuite les données que vous modifiez.")

            Case "HN00004"
                ' Within each language, paragraphs are joined with vbNewLine followed by cr.
                msg = Common.Globals.EF("The 'Number of partnership units held' may be used to calculate box 005 'Partner's share (%) of partnership' on the slip, and box 107 '(%) of partnership interest' on Schedule 50. This calculation will be done only if you select 'U' as the 'Method by which partner's share (%) ... ' on the T5013 Setup screen. " & vbNewLine & cr &
                                     "The percentage can also be calculated based on 'Partner's share of net income', box 220 of Schedule 50. Alternatively, you may enter or import the percentage." & vbNewLine & cr &
                                     "The number of partnership units are not reported to CRA, only the percentage is reported.",
                                     "Le « nombre d’unités détenues par l’associé » peut servir à calculer le montant de la case 005 (Part de l’associé [%] dans la société de personnes) du feuillet T5013, et celui de la case 107 (% de participation de l’associé) dans l’Annexe 50. Vous n’obtiendrez ce calcul que si vous sélectionnez « U » comme « méthode par laquelle la part de l’associé (%) sera déterminée, » sous l’onglet Configuration du formulaire T5013. " & vbNewLine & cr &
                                     "Vous pouvez également calculer le pourcentage selon la « Part de l’associé du revenu net », à la case 220 de l’Annexe 50. Vous pouvez aussi saisir ou importer le pourcentage. " & vbNewLine & cr &
                                     "Le nombre d’unités détenues n’est pas transmis à l’ARC; celle-ci ne reçoit que le pourcentage.")

            Case "HN00005"
                msg = Common.Globals.EF("The 'Partner's share of the net income (loss)' prints on Schedule 50, and it optionally may be used to calculate box 005 'Partner's share (%) of partnership' on the T5013 slip, and box 107 '(%) of partnership interest' on Schedule 50. This calculation will be done only if you select 'A' as the 'Method by which partner's share (%) ... ' on the T5013 Setup screen.",
                                        "La « part de l’associé (%) du revenu net (perte nette) » apparaît dans l’Annexe 50. Elle peut servir à calculer le montant de la case 005 (Part de l’associé [%] dans la société de personnes), et celui de la case 107 (% de participation de l’associé) dans l’Annexe 50. Vous n’obtiendrez ce calcul que si vous avez sélectionné « A » comme « méthode par laquelle la part de l’associé (%) sera déterminée »sous l’onglet Configuration du formulaire T5013. ")

            ' A code not listed here ends the handler without showing a message.
            Case Else
                Exit Sub

        End Select

        ' Shown with the Information icon and an empty title.
        MsgBox(msg, MsgBoxStyle.Information, "")

    End Sub


    ''' <summary>
    ''' oneitem is the form class from GetDEClass. Its isoverridden, isoverridable and calculation
    ''' methods are all called by late binding on the sender's data field.
    ''' </summary>
    Private Sub Item_DoubleClicked(sender As Object, e As EventArgs)

        Dim oneitem As Object = GetDEClass(sender)

        If TypeOf sender Is ControlLibrary.DynamicTextBox Then

            Dim p As New PickList
            ' For a text box with a selection list, the handler ends without a pick list if the
            ' box has no data field, if the field can be overridden but has not been, or if the
            ' box is read-only. An exception in these checks is swallowed, and the handler goes on
            ' to the next block.
            Try
                If sender.selectionlistname <> "" Then

                    If sender.datafield = "" Then
                        Exit Sub
                    End If

                    ' Example: when isoverridable is True and isoverridden is False, the handler
                    ' exits here; once the field is overridden, the pick list opens.
                    If Not oneitem.isoverridden(sender.datafield) And oneitem.isoverridable(sender.datafield) Then
                        Exit Sub
                    End If

                    If sender.ReadOnly Then Exit Sub

                End If
            Catch ex As Exception

            End Try

            Try
                ' A text box without a selection list never opens a pick list.
                If sender.selectionlistname = "" Then
                    Exit Sub
                End If
            Catch ex As Exception

            End Try
            p.Setup(sender)

            p.ShowDialog()

            ' When GetResult is Nothing, the text and the calculations are left untouched.
            If Not p.GetResult Is Nothing Then

                sender.text = p.GetResult

                Dim myobjectname As String = ""
                ' Only fields that start with AT_, equal _TAXSHELTERCODE or match a Like pattern
                ' pass their own name, and each # in a pattern is one digit. So '_e07text2'
                ' becomes '_E07TEXT2' and matches, and the name passed keeps its original case.
                ' All other fields pass an empty string.
                If sender.datafield.ToString.ToUpper.StartsWith("AT_") Or sender.DataField.ToString.ToUpper = "_TAXSHELTERCODE" _
                    Or sender.DataField.ToString.ToUpper Like "_E##TEXT1" _
                    Or sender.DataField.ToString.ToUpper Like "_E##TEXT2" _
                    Or sender.DataField.ToString.ToUpper Like "_E##TEXT3" _
                    Or sender.DataField.ToString.ToUpper Like "_X##TEXT1" _
                    Or sender.DataField.ToString.ToUpper Like "_X##TEXT2" _
                    Or sender.DataField.ToString.ToUpper Like "_X##TEXT3" Then
                    myobjectname = sender.datafield.ToString

                End If
                ' Runs after the new text is in the box, so the calculations see the picked value.
                oneitem.docalculationsonthisdataentryform(myobjectname)

            End If

        End If

        If TypeOf sender Is ControlLibrary.DynamicPictureBox Then

            ' A picture box stands in for its associated control. A combo box gets a pick list
            ' built from its items, and a text box goes through the same guards as a direct double
            ' click.
            If TypeOf sender.associatedcontrol Is ControlLibrary.DynamicComboBox Then
                Dim associatedcombobox As ControlLibrary.DynamicComboBox = sender.associatedcontrol

                Dim getBoxActionItem As New PickList
                getBoxActionItem.Setup(associatedcombobox)
                getBoxActionItem.ShowDialog()
                Dim selv As String = getBoxActionItem.GetResult
                ' The first item whose itemcode equals the picked code becomes selected; if no
                ' code is equal, the selection stays as it was.
                For x As Integer = 0 To associatedcombobox.Items.Count - 1
                    Dim selx As String = associatedcombobox.Items(x).itemcode
                    If selx = selv Then
                        associatedcombobox.SelectedIndex = x
                        Exit For
                    End If
                Next
            End If

            If TypeOf sender.associatedcontrol Is ControlLibrary.DynamicTextBox Then

                Dim associatedtextbox As ControlLibrary.DynamicTextBox = sender.associatedcontrol

                Dim p As New PickList
                ' Same guards as for a direct text-box double click, with exceptions likewise
                ' ignored.
                Try
                    If associatedtextbox.SelectionListName <> "" Then

                        If associatedtextbox.DataField = "" Then
                            Exit Sub
                        End If

                        If Not oneitem.isoverridden(associatedtextbox.DataField) And oneitem.isoverridable(associatedtextbox.DataField) Then
                            Exit Sub
                        End If

                        If associatedtextbox.ReadOnly Then Exit Sub

                    End If
                Catch ex As Exception

                End Try

                p.Setup(associatedtextbox)

                p.ShowDialog()

                If Not p.GetResult Is Nothing Then

                    associatedtextbox.Text = p.GetResult

                    Dim myobjectname As String = ""
                    ' Here only the AT_ prefix and _TAXSHELTERCODE pass the field name. The _E##
                    ' and _X## patterns are not checked, so those fields pass an empty string.
                    If associatedtextbox.DataField.ToString.ToUpper.StartsWith("AT_") Or associatedtextbox.DataField.ToString.ToUpper = "_TAXSHELTERCODE" Then
                        myobjectname = associatedtextbox.DataField.ToString
                    End If
                    oneitem.docalculationsonthisdataentryForm(myobjectname)

                End If

            End If

        End If

    End Sub


End Class
