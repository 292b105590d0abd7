' Tears down and sets up a data entry screen's link to its MDI parent window. Form_Deactivate
' disables the parent's shared menu items and toolbar buttons and detaches this screen's handlers
' from them. It then empties the slip sort list, lowers the activation count and tells DEClass the
' screen was deactivated. Go builds the screen's controls inside the given form, calls
' DEClass.Opening, hooks the form's Resize event to ResizeIt and logs how long the build took.
Imports DevExpress.XtraReports
Imports Common
Partial Public Class DataEntryScreen

    Public Sub Form_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        ProgrammersModeVariables.myDebugLine("ACTIVATEDEACTIVATE", "DEACTIVATE " & Me.TableName)
        Me.NavigationEventsOn = False


        ' These menu and toolbar items belong to the parent, not to this screen, so they are
        ' disabled here to stop their commands being used once this screen is no longer active.
        MDIParent.EditMenuOverrideCalculatedField.Enabled = False
        MDIParent.EditMenuListValidOptions.Enabled = False

        MDIParent.tbRevert.Enabled = False
        MDIParent.EditMenuRevert.Enabled = False
        MDIParent.FileMenuPrintThisForm.Enabled = False
        MDIParent.tbPrintThisForm.Enabled = False

        MDIParent.EditMenuNextSlip.Enabled = False
        MDIParent.EditMenuPreviousSlip.Enabled = False
        MDIParent.EditMenuFirstSlip.Enabled = False
        MDIParent.EditMenuLastSlip.Enabled = False
        MDIParent.EditMenuAddSlip.Enabled = False
        MDIParent.EditMenuDeleteSlip.Enabled = False
        MDIParent.EditMenuSelectSlip.Enabled = False

        MDIParent.tbMoveNextSlip.Enabled = False
        MDIParent.tbMovePreviousSlip.Enabled = False
        MDIParent.tbMoveFirstSlip.Enabled = False
        MDIParent.tbMoveLastSlip.Enabled = False
        MDIParent.tbNewSlip.Enabled = False
        MDIParent.tbDeleteSlip.Enabled = False
        MDIParent.tbFindSlip.Enabled = False


        MDIParent.EditMenuInsertCompanyAddress.Enabled = False
        MDIParent.EditMenuCopyEmployeeInformation.Enabled = False
        MDIParent.EditMenuPasteEmployeeInformation.Enabled = False

        MDIParent.tbPositionIndicator.Enabled = False


        ' Handlers must be detached because the parent's controls outlive this screen, and a click
        ' would otherwise still run this screen's methods. Menu items and toolbar buttons point at
        ' the same methods, so each control is detached on its own. RemoveHandler with a delegate
        ' that was never added does nothing, so a repeated deactivation causes no error.
        RemoveHandler MDIParent.EditMenuOverrideCalculatedField.Click, AddressOf OverrideCalculatedField
        RemoveHandler MDIParent.EditMenuListValidOptions.Click, AddressOf ListValidOptions
        RemoveHandler MDIParent.FileMenuPrintThisForm.Click, AddressOf PrintThisForm
        RemoveHandler MDIParent.tbPrintThisForm.Click, AddressOf PrintThisForm

        RemoveHandler MDIParent.tbRevert.Click, AddressOf Revert
        RemoveHandler MDIParent.EditMenuRevert.Click, AddressOf Revert

        RemoveHandler MDIParent.EditMenuNextSlip.Click, AddressOf Navigate_MN
        RemoveHandler MDIParent.EditMenuFirstSlip.Click, AddressOf Navigate_MF
        RemoveHandler MDIParent.EditMenuPreviousSlip.Click, AddressOf Navigate_MP
        RemoveHandler MDIParent.EditMenuLastSlip.Click, AddressOf Navigate_ML

        RemoveHandler MDIParent.EditMenuAddSlip.Click, AddressOf NewSlip
        RemoveHandler MDIParent.EditMenuDeleteSlip.Click, AddressOf DeleteSlip
        RemoveHandler MDIParent.EditMenuSelectSlip.Click, AddressOf FindSlip

        RemoveHandler MDIParent.tbMoveNextSlip.Click, AddressOf Navigate_MN
        RemoveHandler MDIParent.tbMoveFirstSlip.Click, AddressOf Navigate_MF
        RemoveHandler MDIParent.tbMovePreviousSlip.Click, AddressOf Navigate_MP
        RemoveHandler MDIParent.tbMoveLastSlip.Click, AddressOf Navigate_ML

        RemoveHandler MDIParent.tbNewSlip.Click, AddressOf NewSlip
        RemoveHandler MDIParent.tbDeleteSlip.Click, AddressOf DeleteSlip
        RemoveHandler MDIParent.tbFindSlip.Click, AddressOf FindSlip

        RemoveHandler MDIParent.EditMenuInsertCompanyAddress.Click, AddressOf DO_SHIFT_F6
        RemoveHandler MDIParent.EditMenuCopyEmployeeInformation.Click, AddressOf DO_F7
        RemoveHandler MDIParent.EditMenuPasteEmployeeInformation.Click, AddressOf DO_SHIFT_F7


        ' The sort list's handlers are removed before its items are cleared, so any
        ' SelectedIndexChanged raised by the clearing cannot reach SortSlips.
        RemoveHandler MDIParent.tbSlipSortOrder.SelectedIndexChanged, AddressOf SortSlips
        RemoveHandler MDIParent.tbSlipSortOrder.KeyDown, AddressOf SortSlips_KeyDown
        RemoveHandler MDIParent.tbSlipSortOrder.DropDownClosed, AddressOf SortSlips_DropDownClosed

        MDIParent.tbSlipSortOrder.Items.Clear()
        MDIParent.tbSlipSortOrder.SelectedItem = Nothing
        MDIParent.tbSlipSortOrder.Enabled = False
        ' Kept from going negative: a deactivation with the count already at 0 gives -1, which is
        ' reset to 0.
        Me.ActivationCounter -= 1
        If Me.ActivationCounter < 0 Then Me.ActivationCounter = 0
        ' DEClass is told only after every parent control has been disabled and detached from this
        ' screen.
        DEClass.Deactivated(DEClass)
    End Sub

    Public Sub Go(ByVal frm As Form, ByVal t4 As Object)
        ProgrammersModeVariables.myDebugLine("ScreenBuild", DEClass.tablename + " Screen Build start")

        ' The timer serves only to report the build time in the closing debug line.
        Dim MyTimer As New OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        ' BuildScreen runs before DEClass.Opening, and ResizeIt is attached only after both have
        ' finished, so a resize cannot call it while the screen is still being built.
        BuildScreen(frm, t4)

        DEClass.Opening()

        AddHandler frm.Resize, AddressOf ResizeIt
        ProgrammersModeVariables.myDebugLine("ScreenBuild", DEClass.tablename + " Screen Built in " + MyTimer.ElapsedTimeAsString())
    End Sub

#Region "Resize Handler"

    Private Sub test(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

#End Region

End Class
