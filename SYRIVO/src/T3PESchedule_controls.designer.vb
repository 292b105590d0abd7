Imports Common
Imports SYRIVO.T3PE_Schedule_Fields

Partial Class T3PESCHEDULE

    Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
		If _Overrides.Replace(",", "") <> "" Then
			If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) = True Then
				_Overrides = ""
			End If
		End If
		DoCalculationsOnThisDataEntryForm("")
		If ToBeDisplayed Then RefreshDisplay("")
		RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
	End Sub

    Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3pe", 1, -1)
    End Sub

    Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dialog1 As New FilingStatusUpdateDialog
        dialog1.startup(CompanyNumber, "T3PE")
    End Sub

    Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			Dim controlToLinkTo As String
			Dim tabToLinkTo As String
			Dim extSplit As Array = Split(sender.Tag, ".")
			tabToLinkTo = extSplit(0).ToString.ToUpper
			controlToLinkTo = extSplit(1).ToString.ToUpper
			If Not controlToLinkTo.StartsWith("_") Then controlToLinkTo = "_" & controlToLinkTo
			Dim occurence As Integer
			If extSplit.Length = 3 Then
				occurence= Cint(extSplit(2))
			Else
				occurence= 1
			End If
			RemoteClass.OpenFormRequest(tabToLinkTo, occurence, -1)
            T3JumpTo(tabToLinkTo, controlToLinkTo)
		Catch ex As Exception

			MsgBox("Unable to jump to linked form", vbInformation)
		End Try

	End Sub
'CodeBlock15 is not on the T3PE form
End Class
