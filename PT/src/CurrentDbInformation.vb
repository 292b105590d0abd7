' Shows a summary of the open data file: its name, its folder, the number of companies and, for
' each slip type, the active and inactive slip totals summed over all companies. On load, every
' caption comes from EF's English/French pairs. With no file open, the name reads "None", the
' location is blank and the folder button is disabled. The folder button starts Explorer on the
' file's directory.
Imports System.IO
Imports System.Data.OleDb
Imports DT.DataAccessInterface
Imports PT.Common.Globals
Imports PT.Common.LoadTables_eForms

Public Class CurrentDbInformation

	Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	Private Sub BtnOpenCurrentDbFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenCurrentDbFolder.Click
		Dim pi As New System.Diagnostics.Process()
		pi.StartInfo.FileName = "Explorer.exe"
		' Only the directory is passed, so Explorer opens the folder itself.
		pi.StartInfo.Arguments = System.IO.Path.GetDirectoryName(Common.Globals.CurrentDataFile)
		pi.StartInfo.UseShellExecute = True
		pi.Start()

	End Sub

	Private Sub CurrentDbInformation_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

	End Sub

	Private Sub CurrentDbInformation_Load(sender As Object, e As System.EventArgs) Handles Me.Load
		Me.Text = EF("Current Database", "Base de données en cours")
		btnOpenCurrentDbFolder.Text = EF("Go to location", "Ouvrir le dossier")
		btnClose.Text = EF("Close", "Fermer")
		Dim cgn As String = EF("File name: ", "Nom de fichier : ")
		Dim loc As String = EF("Location: ", "Emplacement : ")
		Dim cos As String = EF("Companies: ", "Entreprises : ")
		Dim slipcounters As String = EF("Active/inactive slips: ", "Feuillets actifs/inactifs :")
		If CurrentDataFile = "" Then
			cgn += EF("None", "Aucun")
			loc = ""
		Else
			cgn += Path.GetFileName(CurrentDataFile)
			loc += System.IO.Path.GetDirectoryName(CurrentDataFile)
			cos += DCount("*", "Company", "True", "MAINP").ToString

			Dim lst As New ArrayList
			LoadCGSlipTablesAll(lst)
			For Each Slipname As String In lst
				' Each slip type names two Company columns, so "T4" reads "T4Slips" and
				' "T4SlipsInactive", each summed over every row.
				Dim slipsP As String = Slipname & "Slips"
				Dim slipsI As String = Slipname & "SlipsInactive"
				Dim scountP As Long = CLng(DSum(slipsP, "Company", "True", "MAINP"))
				Dim scountI As Long = CLng(DSum(slipsI, "Company", "True", "MAINP"))

				' Slip types with no slips of either kind are left off the list.
				If scountP > 0 Or scountI > 0 Then
					If Common.Globals.IsRLReturn(Slipname) Then
						' Replace changes every "R" in the name, so "R1" becomes "RL-1".
						Slipname = Slipname.Replace("R", "RL-")
					End If

					' 20140201
					Dim z As String = Slipname
					Select Case z
						Case "TFSA"
							Slipname = EF("TFSA", "CELI")
						Case "RRSP"
							Slipname = EF("RRSP", "REER")
					End Select
					' 20140201
					Dim slipinfo As String = Slipname & vbTab & "(" & scountP.ToString & " / " & scountI.ToString & ")"
					SlipsList.Items.Add(slipinfo)
				End If
			Next Slipname
		End If
		lblDatabaseName.Text = cgn
		lblDatabaseFolder.Text = loc
		lblCompanies.Text = cos
		lblSlips.Text = slipcounters
		' Comparing the string with "" is true for any non-empty path.
		btnOpenCurrentDbFolder.Enabled = CurrentDataFile > ""
	End Sub

End Class
