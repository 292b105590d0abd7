' Handlers wired to the slip form's screen controls. They share MySyncType with the main class:
' the edit-identifier buttons choose the sync mode for the next MLSynchronize call, which resets
' it to SyncAll once the contract number changes. Link buttons read their Tag to open another form
' and focus one of its fields.
Imports Common

Partial Public Class TFSASlip

#Region "Screen Control Event Code"

    ''' <summary>
    ''' Totals are recomputed without saving (False), then copied to records that share the contract
    ''' number before the screen redraws.
    ''' </summary>
    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As EventArgs)
        CalculateRecipientTotals(False)
        MLSynchronize()
        RefreshDisplay("")
    End Sub

    Public Sub CodeBlock2(ByVal sender As System.Object, ByVal e As EventArgs)
        EditIdentifier(True, TotalPages)
        MySyncType = Globals.SyncTypes.SyncAll
    End Sub

    ''' <summary>
    ''' With SyncIdentifier, the next change to the contract number is written to every record that
    ''' still holds the old number, instead of copying fields from a matching record as SyncAll
    ''' does.
    ''' </summary>
    Public Sub CodeBlock3(ByVal sender As System.Object, ByVal e As EventArgs)
        EditIdentifier(True, TotalPages)
        MySyncType = Globals.SyncTypes.SyncIdentifier
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As EventArgs)
        RemoteClass.OpenFormRequest("TfsaSUM", 1, -1)
    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As EventArgs) 'used by link buttons

        Try
            Dim formName As String
            Dim FieldName As String
            Dim recordId As Integer
            ' The Tag has the form Form.Field[.Id], so "TfsaSum.Total.3" gives form TFSASUM, field
            ' _TOTAL and record 3. A tag with two parts uses record 1, and a malformed tag ends in
            ' the Catch.
            Dim s() As String = Split(CType(sender.Tag, String), ".")
            formName = s(0).ToString.ToUpper
            FieldName = s(1).ToString.ToUpper

            If Not FieldName.StartsWith("_") Then FieldName = "_" & FieldName

            If s.Length = 3 Then
                recordId = CInt(s(2))
            Else
                recordId = 1
            End If

            RemoteClass.OpenFormRequest(formName, recordId, -1)
            'Following code needs to be used to have object get focus now
            If formName = "TFSASUM" Then            ' Was the Form the first one that gets focus?
                Dim temp1 As New TFSASummary(True, False)
                temp1 = GetAssociatedDeClass(formName)
                DirectCast(temp1.GControl(FieldName), Control).Focus()
            ElseIf formName = "COMPANY" Then       ' or the second one?
                Dim temp2 As New Company(True, False)
                temp2 = GetAssociatedDeClass(formName)
                DirectCast(temp2.GControl(FieldName), Control).Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region
End Class
