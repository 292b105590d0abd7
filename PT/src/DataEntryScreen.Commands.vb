' Handles the data entry screen's toolbar commands and lays out its slip pick list. The sort,
' override, list-options, revert and print commands hand their work to DEClass; the override and
' list-options commands find the focused registered DynamicTextBox and send the driver's key
' handler a made-up F4 or F2 key. FindSlip shows or hides a pick list panel at the left, with the
' Divider label between it and MasterPanels. Dragging the divider works by attaching MoveSplitter
' on mouse down and detaching it on mouse up, and ResizeMe keeps the sizes in step with the form.
Imports Common

Partial Public Class DataEntryScreen

	Private Sub SortSlips(ByVal sender As Object, ByVal e As System.EventArgs)
		' sender is late-bound; changes made while the dropdown is still open are ignored, so
		' sorting happens only after the list closes.
		If sender.DroppedDown Then
			Exit Sub
		End If

		Dim DEPointer = DEClass

		Dim tscb As ToolStripComboBox = sender

		If tscb.Items.Count = 0 Then Exit Sub

           'get selected item
		If Not tscb.SelectedItem Is Nothing Then
			'compare sort order
			Dim fields As String = tscb.SelectedItem.fields
			' An entry with blank fields leaves the current order untouched.
			If fields.Trim.Length = 0 Then
				Exit Sub
			End If

               'check sorting is required
			If DEPointer.SortOrder.ToUpper <> fields.ToUpper Then
				DEPointer.SortOrder = fields.ToUpper
				DEPointer.RefreshMasterDataSet()

				'reset to first record
				If DEPointer.MasterDataSet.Tables.Count <> 0 Then
					' After the reload in the new order, the record pointer is realigned only when
					' the data set has tables.
					DEPointer.AlignInternalMasterDataSetPointer()
				End If

				' The open pick list is rebuilt in the new order, keyed on the current record's
				' identity value.
				If PickListPanel.Visible Then
					LoadPickList(PickListControl.ListBox, DEClass.GetValueByProperty(DEClass.IdentityField))
				End If
			End If
		End If

		' This runs even when no new order was chosen, so the current order is saved each time.
		Try
			If DEPointer.SortOrder <> "" Then
				Dim contains = DEPointer.SortOrder.contains("_ID")

				Dim startswith = DEPointer.SortOrder.Startswith(DEPointer.Tablename)

				' Example: with TableName "T4" and SortOrder "EMP_ID", contains is true and
				' startswith is false, so the order is cleared and an empty value is saved.
				If contains And Not startswith Then
                       Debug.Assert(False, "Error in SortSlips")
                       DEPointer.SortOrder = "" ' Get rid of error
                   End If
				' The section name is the table name plus "SLIP De_Options", so each table keeps
				' its own saved order.
				Common.Globals2.SaveUserIniSetting(DEPointer.TableName + "SLIP De_Options", "SortOrder", DEPointer.SortOrder)
			End If
		Catch ex As Exception
		Finally

		End Try
	End Sub

	Private Sub OverrideCalculatedField(ByVal sender As Object, ByVal e As System.EventArgs)
		For Each ControlInfo As CommonSpace.ControlInfoElement In DEClass.registeredcontrollist
			' The type is matched by its exact full name, ignoring case, so types derived from
			' DynamicTextBox do not match.
			If ControlInfo.Control.GetType.ToString.ToUpper = "ControlLibrary.DynamicTextBox".ToUpper Then
				Dim textbox As ControlLibrary.DynamicTextBox = ControlInfo.Control
                   ' Only a focused box whose data field is overridable gets the F4, which goes
                   ' through the same handler as a typed key.
                   If textbox.Focused And DEClass.isOverridable(textbox.DataField) Then
                       Debug.Print(ControlInfo.PropertyName)
                       Dim e1 As New System.Windows.Forms.PreviewKeyDownEventArgs(Keys.F4)
                       Dim DEPointer As DataEntryDriver = DEClass.DataEntryScreensPointer
                       DEPointer.PublicKeyHandler(textbox, e1)
                   End If
			End If
		Next
	End Sub

	Private Sub ListValidOptions(ByVal sender As Object, ByVal e As System.EventArgs)
		For Each ControlInfo As CommonSpace.ControlInfoElement In DEClass.registeredcontrollist
			If ControlInfo.Control.GetType.ToString.ToUpper = "ControlLibrary.DynamicTextBox".ToUpper Then
				Dim textbox As ControlLibrary.DynamicTextBox = ControlInfo.Control
				If textbox.Focused Then

					Debug.Print(ControlInfo.PropertyName)

                       ' F2 is sent to any focused text box; no overridable check is made here.
                       Dim e1 As New System.Windows.Forms.PreviewKeyDownEventArgs(Keys.F2)
                       Dim DEPointer As DataEntryDriver = DEClass.DataEntryScreensPointer
                       DEPointer.PublicKeyHandler(textbox, e1)
				End If
			End If
		Next
	End Sub

	Private Sub Revert(ByVal sender As Object, ByVal e As System.EventArgs)
		DEClass.Revert()
	End Sub

       Private Sub PrintThisForm(ByVal sender As Object, ByVal e As System.EventArgs)
           ' A shareable connection is opened before the print runs.
           DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.ShareableConnection)

           DEClass.PrintThisForm()
       End Sub

       Private Sub StopSplitterMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
           Dim label As Label = sender
           RemoveHandler label.MouseMove, AddressOf MoveSplitter
       End Sub
       Private Sub StartSplitterMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
           Dim label As Label = sender
           ' MoveSplitter is attached only while the mouse button is down on the divider;
           ' StopSplitterMove detaches it.
           AddHandler label.MouseMove, AddressOf MoveSplitter
       End Sub
       Private Sub MoveSplitter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
           ' The Static flag keeps its value between calls and blocks re-entry while the layout is
           ' being changed.
           Static _in As Boolean = False
           'prevent recursion
           If _in Then Exit Sub

           VBForm.SuspendLayout()

           _in = True

           ' e.Location is relative to the divider, so its X is the drag offset. Example: Left 244
           ' and X 10 give 254, and the panels get Left 258 and width VBForm.Width - 258.
           Dim newLeft As Double = Divider.Left + e.Location.X
           Divider.Left = newLeft

           For Each p As Panel In MasterPanels
               p.Left = Divider.Left + 4
               p.Width = VBForm.Width - (Divider.Left - 4) - 8
           Next

           ' The pick list ends 4 pixels before the divider.
           PickListPanel.Width = Divider.Left - 4
           PickListControl.Width = PickListPanel.Width

           VBForm.ResumeLayout()

           _in = False
       End Sub

       Public Sub ResizeMe()
           If PickListPanel.Visible = True Then
               PickListPanel.Height = VBForm.Height
               PickListControl.Width = PickListPanel.Width
               Divider.Height = VBForm.Height

               For Each p As Panel In MasterPanels
                   ' The 8 pixels match the gap that FindSlip leaves between the pick list and the
                   ' panels.
                   p.Width = VBForm.Width - PickListPanel.Width - 8
               Next
           End If
       End Sub


       Public Sub CloseSlipPickList()
           ' FindSlip toggles, so this hides the list only when it is visible.
           FindSlip(Nothing, Nothing)
       End Sub

	Private Sub FindSlip(ByVal sender As Object, ByVal e As System.EventArgs)
           If Not DEClass.canhavepicklist Then
               Exit Sub
           End If

           If PickListPanel Is Nothing Then Exit Sub
           If Divider Is Nothing Then Exit Sub

           If PickListPanel.Visible = True Then
			PickListPanel.Visible = False
			Divider.Visible = False
			For Each p As Panel In MasterPanels
				p.Dock = DockStyle.Fill
               Next
               DEClass.pickliston = False
               With DEClass
                   For Each ControlInfo As CommonSpace.ControlInfoElement In .registeredcontrollist
                       ' Focus returns to the first initial-focus control on the current page;
                       ' SelectionLength is late-bound and sits in a Try because a control may
                       ' lack it.
                       If ControlInfo.PageNumber = PageNumber And ControlInfo.InitialFocus Then
                           ControlInfo.Control.focus()
                           Try
                               ControlInfo.Control.SelectionLength = 0
                           Catch ex As Exception
                           End Try
                           Exit Sub
                       End If
                   Next
               End With
           Else
               DEClass.pickliston = True
               VBForm.SuspendLayout()

               PickListPanel.Visible = True
               ' The list opens at a fixed 240 pixels each time, so an earlier drag width is not
               ' kept.
               PickListPanel.Width = 240
               PickListPanel.BorderStyle = BorderStyle.FixedSingle
               PickListPanel.Height = VBForm.Height
               PickListControl.Width = PickListPanel.Width
               PickListControl.DEObject = DEClass
               PickListControl.RefreshMe()

               For Each p As Panel In MasterPanels
                   p.Dock = DockStyle.Right
                   p.Left = PickListPanel.Width + 8
                   p.Width = VBForm.Width - PickListPanel.Width - 8
                   p.Top = 0
               Next

               ' DEClass is given the list box so it can work with the pick list directly.
               DEClass.PickListListBox = PickListControl.ListBox

               LoadPickList(PickListControl.ListBox, DEClass.GetValueByProperty(DEClass.IdentityField))

               Divider.Left = PickListPanel.Width + 4
               Divider.Top = 0
               Divider.Height = VBForm.Height
               Divider.Width = 1
               Divider.BackColor = Color.LightGray
               Divider.AutoSize = False
               Divider.Cursor = Cursors.VSplit
               Divider.BorderStyle = BorderStyle.None
               Divider.Visible = True

               ' Removing the handler before adding it keeps repeated openings from attaching
               ' SlipSelected more than once.
               RemoveHandler PickListControl.SlipSelectedEvent, AddressOf SlipSelected
               AddHandler PickListControl.SlipSelectedEvent, AddressOf SlipSelected

               VBForm.ResumeLayout()
               PickListControl.ListBox.Focus()
           End If
       End Sub

       Public Sub LoadPickListRequest()
           ' Reloads the list keyed on the current identity value, the same way FindSlip does.
           LoadPickList(PickListControl.ListBox, DEClass.GetValueByProperty(DEClass.IdentityField))
       End Sub

   End Class
