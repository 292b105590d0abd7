Partial Public Class Company
    Inherits Company_Fields

    Public Delegate Sub DataChangedEventEventHandler(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Delegate Sub MaintainPicklistEventEventHandler(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Delegate Sub UpdateCompanyListEventEventHandler(ByVal mode As String, ByVal companyNumber As String, ByVal companyName As String)

    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
        Loading = True
    End Sub

    '--------------------------------------------------------------------------------------------------------
    'Basic event procedures for maintaining data referenced by boiler code, do not edit or delete        
    'except for customizing - ie. add additional thing to do after item added

    Public Sub AfterAdd()
        CheckAllSummaries(DTCrudx, CompanyNumber)
    End Sub

    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Shadows Sub PageChanged()
        RefreshDisplay("")
    End Sub

    '--------------------------------------------------------------------------------------------------------

    Public Sub FlipForm()

    End Sub

    'PDFOutputPath
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
	Public Sub CodeBlock1(sender As Object, e As System.EventArgs)

		Dim Success As Boolean
		Dim Temp As String = ""
        Common.RemoteClass.ShowFolderDialog(Temp, Common.Globals.EF(151, "Select PDF Folder for ", "Sélectionner le dossier PDF de ") & _Name1, Common.Globals.PDFOutputDir, System.Environment.SpecialFolder.Desktop, Success)
		If Success And Temp.Length <> 0 Then
			_PDFOutputFolder = Temp
			UpdateRow_Commit()
			DoCalculationsOnThisDataEntryForm("")

		End If

	End Sub

	Public Sub CodeBlock2(sender As Object, e As System.EventArgs)
		Dim A As Boolean = False
        Common.RemoteClass.ShowConfirmBox(Common.Globals.EF(152, "Do you wish to clear the PDF output path for this company?", "Souhaitez-vous effacer le chemin vers le dossier PDF pour cette entreprise?"), Common.Globals.EF(2023, "Clear path?", "Effacer le chemin?"), A)
		If A Then
			_PDFOutputFolder = ""
			UpdateRow_Commit()
			DoCalculationsOnThisDataEntryForm("")

		End If
	End Sub

	Private Structure Snapshot
		Dim Enabled As Boolean
	End Structure

End Class
