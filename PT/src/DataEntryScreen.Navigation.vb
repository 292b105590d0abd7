' Move-last, move-previous and move-first handlers for the data entry screen, plus key commands
' that hand off to DEClass copy and paste routines. Each move runs calculations for the slip being
' left, calls beforenavigate, stops if the form is closing, then moves and reselects the new
' current slip in the pick list when it is shown.
Imports ControlLibrary

Partial Public Class DataEntryScreen



    Public Sub Navigate_ML(sender As Object, e As EventArgs)
        ' move last

        If DEClass.PotentialCancelAdd = True Then
            Exit Sub
        End If

        ' Only one slip type gets a field name back here; all others pass "" to the calculations.
        Dim ctrlInFocus As Object = GetSpecialControlInFocus()

        DEClass.DoCalculationsOnThisDataEntryForm(ctrlInFocus)

        DEClass.beforenavigate()
        ' Checked after beforenavigate, because that call can start closing the form.
        If DEClass.formisclosing Then
            Exit Sub
        End If

        DEClass.movelast()

        If Not PickListPanel Is Nothing AndAlso PickListPanel.Visible Then
            ' "L" selects the list item whose slip id matches the new current record, leaving the
            ' selection unchanged if none matches.
            MaintainPicklist("L", DEClass.GetValueByProperty(DEClass.IdentityField), "")
        End If

    End Sub

    Public Sub Navigate_MP(sender As Object, e As EventArgs)
        ' move previous

        If DEClass.CheckPotentialCancelAdd() Then
            ' When CheckPotentialCancelAdd reports true, the previous-record command becomes a
            ' move to the last record.
            Navigate_ML(sender, e)
            Exit Sub
        End If

        Dim ctrlInFocus As Object = GetSpecialControlInFocus()

        DEClass.DoCalculationsOnThisDataEntryForm(ctrlInFocus)

        DEClass.beforenavigate()
        If DEClass.formisclosing Then
            Exit Sub
        End If

        DEClass.moveprevious()
        If Not PickListPanel Is Nothing AndAlso PickListPanel.Visible Then
            MaintainPicklist("L", DEClass.GetValueByProperty(DEClass.IdentityField), "")
        End If

    End Sub

    Public Sub DO_F7(sender As Object, e As EventArgs)
        DEClass.CopyAddress()

    End Sub

    Public Sub DO_SHIFT_F6(sender As Object, e As EventArgs)
        DEClass.Paste_Company_Info()

    End Sub

    Public Sub DO_SHIFT_F7(sender As Object, e As EventArgs)
        DEClass.pasteAddress()

    End Sub


    Public Sub Navigate_MF(sender As Object, e As EventArgs)
        ' Its result does not change the path here, so the move to the first record runs either
        ' way.
        DEClass.CheckPotentialCancelAdd()

        Dim ctrlInFocus As Object = GetSpecialControlInFocus()

        DEClass.DoCalculationsOnThisDataEntryForm(ctrlInFocus)

        DEClass.beforenavigate()
        If DEClass.formisclosing Then
            Exit Sub
        End If

        DEClass.movefirst()
        If Not PickListPanel Is Nothing AndAlso PickListPanel.Visible Then
            MaintainPicklist("L", DEClass.GetValueByProperty(DEClass.IdentityField), "")
        End If

    End Sub

    Private Sub ResizeBands(sender As Object, e As EventArgs)
        ' This sub tried to compensate for the mouse wheel ONLY.
        Dim i As DataEntryPanel
        For Each i In MasterPanel.Controls
        Next
    End Sub

    Private Sub ResizeIt(sender As Object, e As EventArgs)


    End Sub

End Class
