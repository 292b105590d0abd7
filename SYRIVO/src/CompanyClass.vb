' Recalculates and validates the company record each time its data entry form reacts to a change,
' then saves the row. DoCalculationsOnThisDataEntryForm exits early while lose-focus handling is
' ignored, when no company is current, or while suspended. It then flags malformed account and
' Québec identifiers and clamps out-of-range settings. It keeps paired adjustment options mutually
' exclusive and syncs the net-display radio buttons with _AdjNetMethod. It confirms any change to
' the T5/RL-3 link flag and ends by refreshing the screen, raising DataChangedEvent and calling
' UpdateRow. UpdateDependentData shares the same suspension check but otherwise only writes debug
' lines.
Partial Public Class Company
    Inherits Company_Fields


    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' IgnoreLoseFocus is set below before any message or input box is shown, so focus changes
        ' caused by those dialogs return here without recalculating.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        ' The timer only feeds the elapsed time written to the exit debug line.
        Dim MyTimer As New Common.OurTimer
        Dim RefreshT As Boolean = False
        MyTimer.StartTimer()

        MyTimer.RestartTimer()

        ' When either the company-number control or this record is suspended, the method logs and
        ' leaves before any validation, event or UpdateRow call.
        If (Common.CompanyNumberControl.Suspended Or Me.Suspended) Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        'Trap coming in through Add -AtEof   which reenters this.
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        'DON'T USE MONEYBOX OR DROPBOX... INSTEAD USE UCONTROLBYELMNAME TO UPDATE THE VALUES

        'Quick fix. should disable data adding tothis set.
        If Me.AutoAddAtEof Then
        End If
        If PickListOn Then
        End If

        If ToBeDisplayed Then
            ' An empty name shows placeholder text in the name control instead of a blank.
            If _Name1.Length = 0 Then
                Me.UControlByElmName("COMPANYNAME", "TEXT", Common.Globals.EF(2244, "Company Name Unknown", "Nom de l'entreprise inconnu"), -1) 'and ask for the info
            Else
                Me.UControlByElmName("COMPANYNAME", "TEXT", _Name1, -1)
            End If
            ' A blank account number clears the indicator rather than flagging it, so only
            ' non-empty values can be marked invalid.
            If _AccountNo = "" Then
                GControlByElmName("BADACCOUNTNUMBER", False, -1).text = ""
            ElseIf Not Common.Globals.IsValidBN15(_AccountNo) Then
                GControlByElmName("BADACCOUNTNUMBER", False, -1).text = Common.RatesConstants.TextInvalid
            Else
                GControlByElmName("BADACCOUNTNUMBER", False, -1).text = ""
            End If
            ' Beyond passing IsValidBN15, the value must have "RZ" at zero-based positions 9 and
            ' 10. OrElse means Substring only runs once IsValidBN15 has returned True.
            If _AccountNoRZ = "" Then
                GControlByElmName("BADRZACCOUNTNUMBER", False, -1).text = ""
            ElseIf Not Common.Globals.IsValidBN15(_AccountNoRZ) OrElse Not _AccountNoRZ.Substring(9, 2) = "RZ" Then
                GControlByElmName("BADRZACCOUNTNUMBER", False, -1).text = Common.RatesConstants.TextInvalid
            Else
                GControlByElmName("BADRZACCOUNTNUMBER", False, -1).text = ""
            End If
            If _AccountNoRZ_T5013 = "" Then
                GControlByElmName("BADRZACCOUNTNUMBERT5013", False, -1).text = ""
            ElseIf Not Common.Globals.IsValidBN15(_AccountNoRZ_T5013) OrElse Not _AccountNoRZ_T5013.Substring(9, 2) = "RZ" Then
                GControlByElmName("BADRZACCOUNTNUMBERT5013", False, -1).text = Common.RatesConstants.TextInvalid
            Else
                GControlByElmName("BADRZACCOUNTNUMBERT5013", False, -1).text = ""
            End If
            If _AccountNoRZ_T5018 = "" Then
                GControlByElmName("BADRZACCOUNTNUMBERT5018", False, -1).text = ""
            ElseIf Not Common.Globals.IsValidBN15(_AccountNoRZ_T5018) OrElse Not _AccountNoRZ_T5018.Substring(9, 2) = "RZ" Then
                GControlByElmName("BADRZACCOUNTNUMBERT5018", False, -1).text = Common.RatesConstants.TextInvalid
            Else
                GControlByElmName("BADRZACCOUNTNUMBERT5018", False, -1).text = ""
            End If
            ' The Like pattern requires "NR", any one character, then six digits. For example,
            ' "NR1234567" passes, while "NR12345" (too short) is flagged.
            If _AccountNoNR = "" Then
                GControlByElmName("BADACCOUNTNUMBERNR", False, -1).text = ""
            ElseIf Not _AccountNoNR Like "NR?######" Then
                GControlByElmName("BADACCOUNTNUMBERNR", False, -1).text = Common.RatesConstants.TextInvalid
            Else
                GControlByElmName("BADACCOUNTNUMBERNR", False, -1).text = ""
            End If
            If _AccountNoRZ_TFSA = "" Then
                GControlByElmName("BADRZACCOUNTNUMBERTFSA", False, -1).text = ""
            ElseIf Not Common.Globals.IsValidBN15(_AccountNoRZ_TFSA) OrElse Not _AccountNoRZ_TFSA.Substring(9, 2) = "RZ" Then
                GControlByElmName("BADRZACCOUNTNUMBERTFSA", False, -1).text = Common.RatesConstants.TextInvalid
            Else
                GControlByElmName("BADRZACCOUNTNUMBERTFSA", False, -1).text = ""
            End If
            ' Both validators run because And does not short-circuit. The ID is flagged only when
            ' neither format accepts it.
            If (Not Common.Globals.IsValidRLId(_IdNoQ) And Not Common.Globals.IsValidRL15Id(_IdNoQ)) Then
                Me.UControlByElmName("BADQFILEID", "text", Common.RatesConstants.TextInvalid, -1)
            Else
                Me.UControlByElmName("BADQFILEID", "text", "", -1)
            End If

            ' With no folder chosen, the control shows a "Default" prefix followed by the global
            ' PDF output directory.
            If _PDFOutputFolder.Length = 0 Then
                Me.GControlByElmName("PDFOutputFolder", False, -1).text = Common.Globals.EF(2247, "Default     -    ", "Défaut     -    ") & Common.Globals.PDFOutputDir & " "
            Else
                Me.GControlByElmName("PDFOutputFolder", False, -1).text = _PDFOutputFolder
            End If

            ' Any value outside 52..54 is reset to 52 and a notice is shown. For example, 55
            ' becomes 52, while 53 is kept.
            If _AdjMaxPenWks < 52 Or _AdjMaxPenWks > 54 Then
                _AdjMaxPenWks = 52
                Common.RemoteClass.ShowMessageBox(Common.Globals.EF(149, "Maximum pensionable weeks must be 52, 53 or 54", "Le nombre maximum de semaines ouvrant droit à pension doit être 52, 53 ou 54"), Common.Globals.EF(150, "Notice", "Note"))
            End If
        End If

        ' This clamp runs whether or not the form is displayed, so a negative factor is never
        ' saved.
        If _EIFactor < 0 Then
            _EIFactor = 0
        End If

        ' Only a name that differs from the value originally loaded raises the list update, tagged
        ' "U" with the company number.
        If _Name1 <> GetOrigValue("_NAME1", OrigValues) Then
            RaiseEvent UpdateCompanyListEvent("U", CompanyNumber, _Name1)
        End If

        ' The two flags must not both be on. The one that was already on originally is the one
        ' cleared, so the newly ticked option wins. For example, if _AdjCppOU was False when
        ' loaded and the user ticks it while _AdjCppWks is on, _AdjCppWks is cleared.
        If _AdjCppOU And _AdjCppWks Then
            If Not GetOrigValue("_AdjCppOU", OrigValues) Then
                _AdjCppWks = False
            Else
                _AdjCppOU = False
            End If
        End If
        ' Same rule for this pair: whichever flag was not originally set survives, and the other
        ' is turned off.
        If _AdjEIEarn And _AdjEIOnEarn Then
            If Not GetOrigValue("_AdjEIEarn", OrigValues) Then
                _AdjEIOnEarn = False
            Else
                _AdjEIEarn = False
            End If
        End If
        ' Same newest-choice-wins rule for this pair.
        If _AdjPPIPEarn And _AdjPPIPOnEarn Then
            If Not GetOrigValue("_AdjPPIPEarn", OrigValues) Then
                _AdjPPIPOnEarn = False
            Else
                _AdjPPIPEarn = False
            End If
        End If

        ' An empty method defaults to "S". That keeps the Loading branch below from leaving every
        ' radio button unset.
        If _AdjNetMethod = "" Then
            _AdjNetMethod = "S"
        End If

        ' The maximum field is enabled only while _AdjBdo is on.
        If ToBeDisplayed Then
            If _AdjBdo Then
                GControl("_AdjBdoMax").enabled = True
            Else
                GControl("_AdjBdoMax").enabled = False
            End If
        End If

        If ToBeDisplayed Then
            ' The stored method is pushed into the radio buttons only on the first pass. After
            ' that, the buttons are the source of truth and are read back below. Without this
            ' step, the controls' initial state would overwrite the saved value.
            If Loading Then 'only set the values when the data is initialy being loaded 
                Select Case _AdjNetMethod
                    Case "X"
                        GControlByElmName("_INT_DontDisplayNet", False, -1).checked = True
                        GControlByElmName("_INT_StandardNet", False, -1).checked = False
                        GControlByElmName("_INT_TaxableNet", False, -1).checked = False
                    Case "S"
                        GControlByElmName("_INT_DontDisplayNet", False, -1).checked = False
                        GControlByElmName("_INT_StandardNet", False, -1).checked = True
                        GControlByElmName("_INT_TaxableNet", False, -1).checked = False
                    Case "T"
                        GControlByElmName("_INT_DontDisplayNet", False, -1).checked = False
                        GControlByElmName("_INT_StandardNet", False, -1).checked = False
                        GControlByElmName("_INT_TaxableNet", False, -1).checked = True
                End Select
            End If

            ' The checks run in priority order: DontDisplay, then Standard. If neither is checked,
            ' the result is "T" even when Taxable is unchecked too.
            If GControlByElmName("_INT_DontDisplayNet", False, -1).checked Then
                _AdjNetMethod = "X"
            ElseIf GControlByElmName("_INT_StandardNet", False, -1).checked Then
                _AdjNetMethod = "S"
            Else
                _AdjNetMethod = "T"
            End If


            ' Choosing "X" greys out the other two options, since no net amount is displayed.
            Select Case _AdjNetMethod
                Case "X"
                    GControlByElmName("_INT_StandardNet", False, -1).enabled = False
                    GControlByElmName("_INT_TaxableNet", False, -1).enabled = False
                Case Else
                    GControlByElmName("_INT_StandardNet", False, -1).enabled = True
                    GControlByElmName("_INT_TaxableNet", False, -1).enabled = True
            End Select

            If _AdjNetMethod <> "X" Then


                ' This catches the all-unchecked case that produced "T" above and forces Standard
                ' on. For example, with all three unchecked, the method ends as "S" with Standard
                ' checked.
                If Not GControlByElmName("_INT_StandardNet", False, -1).checked And Not GControlByElmName("_INT_TaxableNet", False, -1).checked Then
                    _AdjNetMethod = "S"
                    GControlByElmName("_INT_StandardNet", False, -1).checked = True
                End If

            End If

        End If

        If ToBeDisplayed Then
            ' Only these editions honour the lock. In any other edition the lock flag is cleared,
            ' and the controls keep their current enabled state.
            If Common.Globals.IsPlus Or Common.Globals.IsEnterprise Or Common.Globals.IsDemo Then
                Me.UControl("_AdjCppOU", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjCppWks", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_Adjmaxpenwks", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjEIOverMax", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjEIOnEarn", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjPPIPOverMax", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjPPIPEarn", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjXfrSin", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjXfrIncr", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_adjmin", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjBdo", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjBDOMAX", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjEIEarn", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjPPIPOnEarn", "Enabled", Not _AdjustmentOptionsLocked)
                Me.UControl("_AdjBDOMAX", "Enabled", Not _AdjustmentOptionsLocked)
            Else
                _AdjustmentOptionsLocked = False
            End If
        End If


        If ToBeDisplayed Then
            ' Unlinking is disabled while a T5 or RL-3 is open. Otherwise it is allowed for the
            ' listed editions, or for the ADMIN user in Plus/Enterprise.
            If IST5orRL3Open() Then
                UControl("_UnLinkT5Rl3", "Enabled", False)
            Else
                If (Common.Globals.IsLite Or Common.Globals.IsDemo Or Common.Globals.IsBasic Or (Common.Globals2.IsPlusOrIsEnterprise() And Common.Globals.UserName.ToUpper = "ADMIN")) Then
                    UControl("_UnLinkT5Rl3", "Enabled", True)
                Else
                    UControl("_UnLinkT5Rl3", "Enabled", False)
                End If
            End If
            ' A change from the original value is confirmed in two steps: a Yes/No box, then
            ' typing the keyword. Declining either step restores the previous value. RefreshT
            ' makes the method close all data connections after the row is saved.
            If _UnLinkT5Rl3 <> GetOrigValue("_UnLinkT5Rl3", OrigValues) Then
                'We are trying to unlink or link the slips
                RefreshT = True
                IgnoreLoseFocus = True
                If _UnLinkT5Rl3 Then
                    If MsgBox(Common.Globals.EF("Do you wish to UNLINK the T5 and RL-3 slips for this company so that dollar amounts ARE NOT synchronized between the slips?", "Vous souhaitez DISSOCIER les feuillets T5 et relevés 3 pour cette entreprise afin que leurs montants ne soient PAS synchronisées?"), MsgBoxStyle.YesNo, Common.Globals.EF("Confirmation", "Confirmation")) = MsgBoxResult.Yes Then
                        IgnoreLoseFocus = True
                        Dim UnLink As String
                        UnLink = InputBox(Common.Globals.EF("Enter 'UNLINK' to confirm that you do NOT want to synchronize dollar amounts between T5 and RL-3 slips for this company.", "Veuillez saisir 'DISSOCIER' pour confirmer que vous ne souhaitez PAS synchroniser les montants des feuillets T5 et relevés 3 pour cette entreprise."), Common.Globals.EF("Confirmation", "Confirmation"))
                        ' Either the English or the French keyword is accepted, in any case.
                        ' Cancelling the input box yields an empty string, which counts as a
                        ' refusal.
                        If UnLink.ToUpper <> "UNLINK" And UnLink.ToUpper <> "DISSOCIER" Then
                            _UnLinkT5Rl3 = False
                        End If
                    Else
                        _UnLinkT5Rl3 = False
                    End If
                Else
                    If MsgBox(Common.Globals.EF("Do you wish to LINK the T5 and RL-3 slips for this company so that dollar amounts ARE synchronized between the slips?", "Vous souhaitez LIER les feuillets T5 et relevés 3 pour cette entreprise afin que leurs montants SOIENT synchronisées?"), MsgBoxStyle.YesNo, Common.Globals.EF("Confirmation", "Confirmation")) = MsgBoxResult.Yes Then
                        IgnoreLoseFocus = True
                        Dim Link As String
                        Link = InputBox(Common.Globals.EF("Enter 'LINK' to confirm that you DO want to synchronize dollar amounts between T5 and RL-3 slips for this company.", "Veuillez saisir 'LIER' pour confirmer que vous souhaitez synchroniser les montants des feuillets T5 et relevés 3 pour cette entreprise."), Common.Globals.EF("Confirmation", "Confirmation"))
                        ' A wrong keyword leaves the slips unlinked. A correct one shows a notice
                        ' that existing slips resync only when each is viewed.
                        If Link.ToUpper <> "LINK" And Link.ToUpper <> "LIER" Then
                            _UnLinkT5Rl3 = True
                        Else
                            IgnoreLoseFocus = True
                            MsgBox(Common.Globals.EF("You have relinked the T5 and RL-3 slips. Please note that the slips that are already entered are NOT automatically resynchronized. The amounts will only be synchronized as you view each slip in the T5 or RL-3 data entry window.", "Vous avez lié à nouveau les T5 et RL-3. Veuillez noter que les feuillets déjà saisis ne sont PAS automatiquement resynchronisés.  " _
                                           & "Les montants ne seront synchronisés que lorsque vous les afficherez dans la fenêtre de saisie de T5 ou de RL-3."))
                        End If
                    Else
                        _UnLinkT5Rl3 = True
                    End If
                End If
            End If
        End If

        ' Clearing Loading here means later passes read the user's radio-button choice instead of
        ' reapplying the stored method.
        Loading = False 'Just to make sure if this is what is changed the corrects things gets updated

        ' The display refresh is passed the control that triggered this pass.
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' The change is reported with the Add action type on every pass that reaches this point.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)   'Previously done in add: so for add code was not executed
        SS.Enabled = False
        ' The row is saved after every adjustment above, so corrected and reverted values are what
        ' get written.
        UpdateRow(Me)
        ' Connections are closed only when the T5/RL-3 link flag changed on this pass.
        If RefreshT Then DT.DataAccessInterface.CloseAllConnections(False)

        ' The elapsed time covers the whole pass, including any time spent in the dialogs.
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")



    End Sub

    ''' <summary>
    ''' Beyond the suspension check, this method only writes enter and exit debug lines. The record
    ''' and the passed arguments are left as they are.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal deClass As Object, ByVal e As Common.Globals3.ActionType)
        'UPDATE NON EVENT DRIVEN VARIABLES.
        'ONLY REFRESH VARIABLES NOT ON SCREEN. REFRESHVARIABLES WILL DO ALL.

        Dim MyTimer As New Common.OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        ' The same suspension rule as the form calculation applies: log and leave.
        If (Common.CompanyNumberControl.Suspended Or Me.Suspended) Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        'Trap coming in through Add -AtEof   which reenters this.
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        'Annual___ detail records will update Annual summary values.
        'When summary values are updated, we avoid calling the summary mainrecords update dependent that then updates the summary values again
        'endless

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & Me.TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
        ' Both debug lines report the elapsed time since the timer restart.
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")


    End Sub

End Class
