''' <summary>
''' The valid options of a data-entry box (F2 or a double-click): the items of its selection list,
''' or of the combo box itself. GetResult is the chosen item's code, Nothing when none was chosen.
''' </summary>
Public Class PickList
    Inherits Form

    Private ReadOnly List As New ListBox With {.Dock = DockStyle.Fill}
    Private m_Result As String

    Public Sub New()
        Text = EF("Valid options", "Options valides")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(360, 300)
        Controls.Add(List)
        AddHandler List.DoubleClick, AddressOf Choose
        AddHandler List.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then Choose(s, e) Else If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Public Sub Setup(ByVal box As Object)
        If TypeOf box Is ComboBox Then
            For Each item As Object In CType(box, ComboBox).Items
                List.Items.Add(item)
            Next
        Else
            For Each item As Object In SYRIVO.Lists.GetTheList(box.SelectionListName, True)
                List.Items.Add(item)
            Next
        End If
    End Sub

    Public Function GetResult() As String
        Return m_Result
    End Function

    Private Sub Choose(ByVal sender As Object, ByVal e As EventArgs)
        If List.SelectedItem Is Nothing Then Exit Sub
        m_Result = List.SelectedItem.ToString.Split("|"c)(0).Trim
        Close()
    End Sub

End Class
