' Builds and shows a modal grid editor for Schedule 9 entries, stored under table T5013S9GB, with
' one column for each Schedule 9 line from 9-100 to 9-700. The work is done in the shared
' ShowSchedule9Grid, so the T5013 forms list can call it without an instance of this window. The
' button here calls the same method.
Imports Common

Public Class TestGrid

    Private Sub btnS9_Click(sender As Object, e As EventArgs) Handles btnS9.Click
        ShowSchedule9Grid()
    End Sub

    ''' <summary>
    ''' The Schedule 9 grid of the current company, as this window and the T5013 forms list open it.
    ''' </summary>
    Public Shared Sub ShowSchedule9Grid()
        ' A new form is made on each call, so nothing carries over between openings. ShowDialog
        ' blocks the caller until the user closes the form, and Dispose then releases it.
        Dim t5013s9gb As New SYRIVO.DataGridViewForm
        t5013s9gb.TableName = "T5013S9GB"
        t5013s9gb.Text = "Affiliated Corporations, Partnerships, Partners or Trusts"
        t5013s9gb.SectionCode = ""

        ' Each header puts the schedule line code on its first line and the EF text on the second,
        ' joined by vbCrLf. For example, the first header begins with "9-100" followed by a line
        ' break.
        Dim name As String = "9-100" & vbCrLf & EF("Name of Affiliated Entity", "Nom de l'entité affiliée")
        Dim country As String = "9-200" & vbCrLf & EF("Country of Residence", "Pays de résidence")
        Dim business As String = "9-300" & vbCrLf & EF("Business or identification number of affiliated entity (Canadian entity only)", "Numéro d'entreprise ou d'id. (entité canadienne seulement)")
        Dim code As String = "9-400" & vbCrLf & EF("Affiliation code", "Code d'affiliation")
        Dim shares As String = "9-500" & vbCrLf & EF("Number of common shares, preferred shares, partnership interests or trust interests owned", "Nombre d'actions ordinaires, d'actions privilégiées, de parts de sociétés de personnes ou de parts de fiducies détenues")
        Dim interest As String = "9-600" & vbCrLf & EF("Type of equities owned", "Type d'intérêts détenus")
        Dim percent As String = "9-650" & vbCrLf & EF("% of ownership", "% de participation")
        Dim book As String = "9-700" & vbCrLf & EF("Book value of equities owned", "Valeur comptable des intérêts détenus")

        ' Columns appear in the order they are added, so this sequence sets the grid's
        ' left-to-right layout in the schedule's line-code order.
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("NameOfEntity", 130, 80, name, "9-100", DataGridViewContentAlignment.MiddleLeft, , , , True))
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("Country", 130, 3, country, "9-200", , , "Upper", "COUNTRY"))
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("IDNumber", 130, 9, business, , , , "Upper"))
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("AffiliationCode", 130, 1, code))
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("UnitsOwned", 5, 14, shares, , , "#,##0.########"))
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("TypeOwned", 130, 1, interest))
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("PercentageOwned", 5, 11, percent, , , "##0.########", , "%"))
        t5013s9gb.DGVColumns.Add(New SYRIVO.DataGridViewForm.DGVColumn("BookValue", 6, 14, book, , , "#,##0.00"))

        t5013s9gb.ShowDialog()
        t5013s9gb.Dispose()
    End Sub
End Class
