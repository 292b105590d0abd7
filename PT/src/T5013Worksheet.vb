''' <summary>
''' Worksheet of the current company's T5013 slips: every slip row, read only, to check the
''' amounts side by side.
''' </summary>
Public Class T5013Worksheet
    Inherits System.Windows.Forms.Form

    Private ReadOnly Grid As New DataGridView

    Public Sub New()
        Me.Text = EF("T5013 Worksheet", "Feuille de travail T5013")
        Me.Size = New Size(900, 450)
        ' Dock Fill keeps the grid sized to the form as it is resized.
        Grid.Dock = DockStyle.Fill
        Grid.ReadOnly = True
        ' No blank new row is shown, so every grid row is a loaded slip.
        Grid.AllowUserToAddRows = False
        Me.Controls.Add(Grid)
    End Sub

    Private Sub T5013Worksheet_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        DT.DataAccessInterface.CreateTaxslipConnection()
        DT.DataAccessInterface.DTMain.OpenConnection()
        Dim slips As New DataTable("T5013")
        Using cmd As IDbCommand = DT.DataAccessInterface.DTMain.DbConnection.CreateCommand()
            ' The ? placeholder is positional, so the one unnamed parameter below supplies the
            ' company number.
            cmd.CommandText = "Select * From T5013 Where CompanyNumber = ?"
            Dim p As IDbDataParameter = cmd.CreateParameter()
            p.Value = CurrentCompanyNumber
            cmd.Parameters.Add(p)
            ' Load takes its columns from the reader, so the grid shows every T5013 column.
            slips.Load(cmd.ExecuteReader())
        End Using
        Grid.DataSource = slips
    End Sub
End Class
