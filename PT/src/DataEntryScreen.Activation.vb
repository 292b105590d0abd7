' Prepares a data-entry screen when it becomes the active document: it can put keyboard focus on a
' chosen control, and it connects the main MDI window's shared menu and toolbar commands to this
' screen's handlers. Form_Activated attaches the revert, print, override and list-options
' handlers. When DEClass.KeyCount is 1 it disables the slip navigation commands; otherwise it
' enables them, fills the slip sort box and attaches the navigation handlers. It then passes
' control to DEClass.Activated. SetFocusOnAppropriateControl reads DEClass's registered control
' list and current page number, and DumpInfo prints the docked Empty forms to debug output.
Partial Public Class DataEntryScreen

  ''' <summary>
  ''' Only the first registered control on the current page that matches the requested mode gets
  ''' focus. "PAGE" uses the InitialFocusPage flag, "FORM" (the default) uses InitialFocus, and any
  ''' value starting with "TAB" picks the tab button for the page. Any other value leaves focus
  ''' unchanged.
  ''' </summary>
  Public Sub SetFocusOnAppropriateControl(Optional ByVal focustype As String = "FORM")
    ' The value is held as Object, so every member used below is late-bound and resolved at run
    ' time.
    Dim mydataentryclass As Object = DEClass

    If focustype = "PAGE" Then
      'set Focus on primary control on initial form page.
      For Each RegisteredControl As Common.CommonSpace.ControlInfoElement In mydataentryclass.registeredcontrollist
        If RegisteredControl.PageNumber = mydataentryclass.PageNumber And RegisteredControl.InitialFocusPage Then
          RegisteredControl.Control.focus()
          Try
            ' Not every registered control has a SelectionLength property, so the late-bound call
            ' can throw; the empty Catch lets focus stay set on such controls. For controls that
            ' have it, this clears any highlighted text.
            RegisteredControl.Control.SelectionLength = 0
          Catch ex As Exception
          End Try
          Exit For
        End If
      Next
    ElseIf focustype = "FORM" Then

      'set Focus on primary control on Entire Form.
      For Each RegisteredControl As Common.CommonSpace.ControlInfoElement In mydataentryclass.registeredcontrollist
        If RegisteredControl.PageNumber = mydataentryclass.PageNumber And RegisteredControl.InitialFocus Then
          RegisteredControl.Control.focus()
          Try
            RegisteredControl.Control.SelectionLength = 0
          Catch ex As Exception
          End Try
          Exit For
        End If
      Next

    ElseIf focustype.Substring(0, 3) = "TAB" Then
      For Each RegisteredControl As Common.CommonSpace.ControlInfoElement In mydataentryclass.registeredcontrollist
        If RegisteredControl.PageNumber = mydataentryclass.PageNumber And TypeOf (RegisteredControl.Control) Is ControlLibrary.TabButton Then
          ' A tab button is chosen by comparing its Tag with the page number. For example, on page
          ' 2 only the TabButton whose Tag equals 2 is focused.
          If RegisteredControl.Control.tag = mydataentryclass.pagenumber Then
            RegisteredControl.Control.focus()
            Try
              RegisteredControl.Control.SelectionLength = 0
            Catch ex As Exception
            End Try
            Exit For
          End If
        End If
      Next

    End If

  End Sub

  Sub DumpInfo()
    ' Only docked contents of type Empty are printed. Each block is framed by "--" lines and lists
    ' the name, tab text, dock state, then top, left, width and height on one line.
    For Each doc As WeifenLuo.WinFormsUI.Docking.IDockContent In My.Forms.MDIParent.DockPanel.Contents
      If TypeOf doc Is Empty Then
        Dim thisform As Empty = CType(doc, Empty)
        Debug.Print("--")
        Debug.Print(thisform.Name)
        Debug.Print(thisform.TabText)
        Debug.Print(CStr(thisform.DockState))
        Debug.Print(CStr(thisform.Top) & " " & CStr(thisform.Left) & " " & CStr(thisform.Width) & " " & CStr(thisform.Height))
        Debug.Print("--")

      End If
    Next

  End Sub

  Public Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim lctablename As String
    ' Toolbar icons are reloaded on every activation, even when the handlers are already attached.
    My.Forms.MDIParent.LoadToolBarIcons()

    ' Each AddHandler adds another subscription, so running this block twice would make one click
    ' run a handler twice. The flag skips the block while it is already True. This method never
    ' sets it back to False.
    If NavigationEventsOn Then

    Else

      Common.ProgrammersModeVariables.myDebugLine("ACTIVATEDEACTIVATE", "ACTIVATE " & TableName)

      NavigationEventsOn = True

      AddHandler My.Forms.MDIParent.EditMenuOverrideCalculatedField.Click, AddressOf OverrideCalculatedField
      AddHandler My.Forms.MDIParent.EditMenuListValidOptions.Click, AddressOf ListValidOptions

      My.Forms.MDIParent.EditMenuOverrideCalculatedField.Enabled = True
      My.Forms.MDIParent.EditMenuListValidOptions.Enabled = True

      AddHandler My.Forms.MDIParent.tbRevert.Click, AddressOf Revert
      My.Forms.MDIParent.tbRevert.Enabled = True
      AddHandler My.Forms.MDIParent.EditMenuRevert.Click, AddressOf Revert
      My.Forms.MDIParent.EditMenuRevert.Enabled = True

      lctablename = DEClass.tablename.ToString.ToUpper
      ' The COMPANY, USERSETTINGS and TRUSTSETUP tables never get the print-this-form handlers or
      ' the enabled state from this method. The comparison is case-insensitive because the table
      ' name is uppercased first.
      If lctablename = "COMPANY" OrElse lctablename = "USERSETTINGS" OrElse lctablename = "TRUSTSETUP" Then
      ElseIf True Then
        AddHandler My.Forms.MDIParent.FileMenuPrintThisForm.Click, AddressOf PrintThisForm
        My.Forms.MDIParent.FileMenuPrintThisForm.Enabled = True
        AddHandler My.Forms.MDIParent.tbPrintThisForm.Click, AddressOf PrintThisForm
        My.Forms.MDIParent.tbPrintThisForm.Enabled = True
      End If


      lctablename = DEClass.tablename.ToString.ToUpper

      ' The DEFORMS, DEPANELS, DEEDIT and DEELEMENTS tables do not replace the table name recorded
      ' in FormInFocusForMetaDataD. Every other table overwrites it with its own uppercased name.
      If lctablename = "DEFORMS" OrElse lctablename = "DEPANELS" Then
      ElseIf lctablename = "DEEDIT" Then
      ElseIf lctablename = "DEELEMENTS" Then
      ElseIf True Then
        Common.ProgrammersModeVariables.FormInFocusForMetaDataD = DEClass.tablename.ToString.ToUpper
        Common.ProgrammersModeVariables.myDebugLine("METADATAD", "Focus on " & Common.ProgrammersModeVariables.FormInFocusForMetaDataD)
      End If

      ' With a KeyCount of 1, every slip command is disabled, and the seven toolbar slip buttons
      ' are passed "D" instead of the "R" used in the other branch. The sort box is also emptied,
      ' so it shows no stale options from another screen.
      If DEClass.KeyCount = 1 Then

        My.Forms.MDIParent.EditMenuCopyEmployeeInformation.Enabled = False
        My.Forms.MDIParent.EditMenuPasteEmployeeInformation.Enabled = False
        My.Forms.MDIParent.EditMenuInsertCompanyAddress.Enabled = False

        My.Forms.MDIParent.EditMenuNextSlip.Enabled = False
        My.Forms.MDIParent.EditMenuPreviousSlip.Enabled = False
        My.Forms.MDIParent.EditMenuFirstSlip.Enabled = False
        My.Forms.MDIParent.EditMenuLastSlip.Enabled = False
        My.Forms.MDIParent.EditMenuAddSlip.Enabled = False
        My.Forms.MDIParent.EditMenuDeleteSlip.Enabled = False
        My.Forms.MDIParent.EditMenuSelectSlip.Enabled = False

        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMoveNextSlip, "D")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMovePreviousSlip, "D")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMoveFirstSlip, "D")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMoveLastSlip, "D")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbNewSlip, "D")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbDeleteSlip, "D")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbFindSlip, "D")

        My.Forms.MDIParent.tbPositionIndicator.Enabled = False
        My.Forms.MDIParent.tbSlipSortOrder.Enabled = False
        My.Forms.MDIParent.tbSlipSortOrder.Items.Clear()
        My.Forms.MDIParent.tbSlipSortOrder.SelectedItem = Nothing

      Else
        My.Forms.MDIParent.EditMenuCopyEmployeeInformation.Enabled = True
        My.Forms.MDIParent.EditMenuPasteEmployeeInformation.Enabled = True
        My.Forms.MDIParent.EditMenuInsertCompanyAddress.Enabled = True
        My.Forms.MDIParent.EditMenu.Enabled = True

        My.Forms.MDIParent.EditMenuNextSlip.Enabled = True
        My.Forms.MDIParent.EditMenuPreviousSlip.Enabled = True
        My.Forms.MDIParent.EditMenuFirstSlip.Enabled = True
        My.Forms.MDIParent.EditMenuLastSlip.Enabled = True
        My.Forms.MDIParent.EditMenuAddSlip.Enabled = True
        My.Forms.MDIParent.EditMenuDeleteSlip.Enabled = True
        My.Forms.MDIParent.EditMenuSelectSlip.Enabled = True

        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMoveNextSlip, "R")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMovePreviousSlip, "R")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMoveFirstSlip, "R")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbMoveLastSlip, "R")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbNewSlip, "R")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbDeleteSlip, "R")
        My.Forms.MDIParent.ConfigureToolBarIcon(My.Forms.MDIParent.tbFindSlip, "R")

        My.Forms.MDIParent.tbPositionIndicator.Enabled = True
        My.Forms.MDIParent.tbSlipSortOrder.Enabled = True
        Call DEClass.LoadSlipSortOptions(My.Forms.MDIParent.tbSlipSortOrder, DEClass.sortorder)

        ' This only prints a debug marker and does not affect the screen's state.
        If DEClass.GetType.ToString.ToUpper.Contains("T4A") Then
          Debug.Print("ER")
        End If
        My.Forms.MDIParent.tbSlipSortOrder.DropDownStyle = ComboBoxStyle.DropDownList
        ' Index 0 is selected first, so an item is still selected if none of the options matches
        ' the sort order below. This happens while SortSlips is not yet attached, so setting the
        ' index here and in the loop does not trigger a sort.
        If My.Forms.MDIParent.tbSlipSortOrder.Items.Count > 0 Then My.Forms.MDIParent.tbSlipSortOrder.SelectedIndex = 0
        ' An empty sort order falls back to the uppercased identity field. For example, with
        ' sortorder "" and identityfield "empid", sortorder becomes "EMPID".
        If DEClass.sortorder.ToString.Length = 0 Then
          DEClass.sortorder = DEClass.identityfield.ToString.ToUpper
        End If

        ' The loop selects the first option whose fields match the sort order, ignoring case. In
        ' the example, an item with fields "EmpId" matches "EMPID". If nothing matches, index 0
        ' stays selected.
        For iii As Integer = 0 To My.Forms.MDIParent.tbSlipSortOrder.Items.Count - 1
          If My.Forms.MDIParent.tbSlipSortOrder.Items.Item(iii).fields.ToString.ToUpper = DEClass.sortorder.ToString.ToUpper Then
            My.Forms.MDIParent.tbSlipSortOrder.SelectedIndex = iii
            Exit For
          End If

        Next
        My.Forms.MDIParent.tbSlipSortOrder.Enabled = True


        AddHandler My.Forms.MDIParent.EditMenuNextSlip.Click, AddressOf Navigate_MN
        AddHandler My.Forms.MDIParent.EditMenuFirstSlip.Click, AddressOf Navigate_MF
        AddHandler My.Forms.MDIParent.EditMenuPreviousSlip.Click, AddressOf Navigate_MP
        AddHandler My.Forms.MDIParent.EditMenuLastSlip.Click, AddressOf Navigate_ML
        AddHandler My.Forms.MDIParent.EditMenuAddSlip.Click, AddressOf NewSlip
        AddHandler My.Forms.MDIParent.EditMenuDeleteSlip.Click, AddressOf DeleteSlip
        AddHandler My.Forms.MDIParent.EditMenuSelectSlip.Click, AddressOf FindSlip
        AddHandler My.Forms.MDIParent.EditMenuInsertCompanyAddress.Click, AddressOf DO_SHIFT_F6
        AddHandler My.Forms.MDIParent.EditMenuCopyEmployeeInformation.Click, AddressOf DO_F7
        AddHandler My.Forms.MDIParent.EditMenuPasteEmployeeInformation.Click, AddressOf DO_SHIFT_F7

        AddHandler My.Forms.MDIParent.tbMoveNextSlip.Click, AddressOf Navigate_MN
        AddHandler My.Forms.MDIParent.tbMoveFirstSlip.Click, AddressOf Navigate_MF
        AddHandler My.Forms.MDIParent.tbMovePreviousSlip.Click, AddressOf Navigate_MP
        AddHandler My.Forms.MDIParent.tbMoveLastSlip.Click, AddressOf Navigate_ML
        AddHandler My.Forms.MDIParent.tbNewSlip.Click, AddressOf NewSlip
        AddHandler My.Forms.MDIParent.tbDeleteSlip.Click, AddressOf DeleteSlip
        AddHandler My.Forms.MDIParent.tbFindSlip.Click, AddressOf FindSlip
        ' The sort box's selection, key and drop-down handlers are attached only after its items
        ' and selected index are set. Because of that order, the setup above does not trigger
        ' them.
        AddHandler My.Forms.MDIParent.tbSlipSortOrder.SelectedIndexChanged, AddressOf SortSlips
        AddHandler My.Forms.MDIParent.tbSlipSortOrder.KeyDown, AddressOf SortSlips_KeyDown
        AddHandler My.Forms.MDIParent.tbSlipSortOrder.DropDownClosed, AddressOf SortSlips_DropDownClosed
      End If

      ' The counter keeps counting across activations. Any value other than 1 means this block has
      ' run more than once, and that is printed to debug output with the table name.
      ActivationCounter += 1
      If ActivationCounter <> 1 Then
        Debug.Print("Activation Counter A " & TableName & " " & ActivationCounter)
      End If

      ' DEClass.Activated is called only after all handlers and menu states above are in place,
      ' and only on runs that pass the NavigationEventsOn check.
      DEClass.Activated(DEClass)
    End If
  End Sub
End Class
