' A blank dockable tab document whose tab context menu only raises CloseMe or CloseAllButThis with
' itself, leaving the actual closing to whoever handles those events. flipTimer arranges for the
' form to close itself on the next Timer1 tick instead of straight away. Pressing Enter moves
' focus between controls the way Tab does.
Imports Common

Public Class Empty
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Both events pass the form itself so a handler can tell which tab the menu came from.
    ''' </summary>
    Public Event CloseMe(frm As Form)
    Public Event CloseAllButThis(frm As Form)

    Private Sub Empty_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' set the tab context menu for this form

        Dim mnu As New ContextMenu
        mnu.MenuItems.Add(LanguageConstants.TextClose, AddressOf closemeX)
        mnu.MenuItems.Add(EF(736, "Close all but this", "Fermer tous sauf l'actif"), AddressOf closeAllButThisX)
        ' Attached to the tab, so the menu appears when the user right-clicks the tab header
        ' rather than the form body.
        TabPageContextMenu = mnu

    End Sub

    Private Sub closemeX(sender As Object, e As EventArgs)
        RaiseEvent CloseMe(Me)
    End Sub

    Private Sub closeAllButThisX(sender As Object, e As EventArgs)
        RaiseEvent CloseAllButThis(Me)
    End Sub


    Public Sub flipTimer()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        '- needed to add this to deal with shown and active bindings.
        Timer1.Enabled = False
        Me.Close()

    End Sub

    Public Sub Empty_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus forward and Shift+Enter moves it back.
            ProcessTabKey(Not e.Shift)
        End If
    End Sub


End Class
