' Defines the item types that the print-forms dialog keeps in its list controls, along with some
' of its event handlers. SlipItem, FieldNameItem and OrderByItem each override ToString, so a list
' displays the name or description while the item still carries its ID or field. IncludeSlipTypes
' pairs a slip type with an index, and TranslateSelectedValue turns that index into a position in
' cboSlipFilter. Double-clicking a selected slip unchecks every matching entry in ctlAllSlips and
' then calls ShowSelectedSlips.
Partial Public Class PrintFormsDialog
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Public Delegate Sub CloseMeEventHandler(ByVal frm As Form)
    Public Delegate Sub CloseAllButThisEventHandler(ByVal frm As Form)

    Private Structure SlipItem
        Public Slip_ID As Long
        Public Name As String
        Public SlipStatus As String
        Public IsActive As Boolean
        Public NoEmailConsent As Boolean
        Public SlipTag As String
        ''' <summary>
        ''' The list shows only Name, but Slip_ID stays with the item, so the double-click handler
        ''' can still match the slip.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Name
        End Function
    End Structure

    Private Structure FieldNameItem
        Public Field As String
        Public Description As String
        Public Overrides Function ToString() As String
            Return Me.Description
        End Function
    End Structure

    Private Structure OrderByItem
        Public Field As String
        Public Description As String
        Public Overrides Function ToString() As String
            Return Me.Description
        End Function
    End Structure

    ''' <summary>
    ''' The type and index are set only in the constructor and exposed read-only, so an entry cannot
    ''' change once it is in cboSlipFilter.
    ''' </summary>
    Private Class IncludeSlipTypes
        Private SlipType As String
        Private SlipTypeIndex As Short

        Public Sub New(ByVal p_SlipType As String, ByVal p_SlipTypeIndex As Short)
            Me.SlipType = p_SlipType
            Me.SlipTypeIndex = p_SlipTypeIndex
        End Sub

        Public ReadOnly Property [GetSlipType]() As String
            Get
                Return Me.SlipType
            End Get
        End Property

        Public ReadOnly Property [GetSlipTypeIndex]() As Short
            Get
                Return Me.SlipTypeIndex
            End Get
        End Property
    End Class

    Private Sub lstSelectedSlips_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedSlips.DoubleClick
        ' SelectedIndex is -1 when nothing is selected, and the method exits before the cast would
        ' fail.
        Dim l_Index As Integer = lstSelectedSlips.SelectedIndex
        If l_Index < 0 Then Exit Sub
        Dim l_Item As SlipItem = CType(lstSelectedSlips.Items(l_Index), SlipItem)
        ' The loop does not stop at the first match, so every ctlAllSlips entry with the same
        ' Slip_ID gets unchecked.
        For i As Integer = 0 To ctlAllSlips.Items.Count - 1
            If ctlAllSlips.Items(i).Slip_ID = l_Item.Slip_ID Then ctlAllSlips.SetItemChecked(i, False)
        Next
        ShowSelectedSlips()
    End Sub

    Private Sub cmdEditor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditor.Click
        Common.RemoteClass.SpecialFunction_OpenMetaDataREditor()
    End Sub

    ''' <summary>
    ''' Returns the zero-based combo position of the first entry whose index equals ValueIndex. For
    ''' example, with entry indexes 3, 5 and 7, a ValueIndex of 5 gives 1. An unmatched value also
    ''' gives 0, the same as the first entry.
    ''' </summary>
    Private Function TranslateSelectedValue(ByVal ValueIndex As Short) As Short
        Dim l_Position As Short = 0
        For Each l_Type As IncludeSlipTypes In cboSlipFilter.Items
            If l_Type.GetSlipTypeIndex = ValueIndex Then Return l_Position
            l_Position += 1S
        Next
        Return 0
    End Function
End Class
