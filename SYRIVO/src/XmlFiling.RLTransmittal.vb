Imports Common
Imports Common.ConnectionAction
Imports Common.PdfReportModule
Imports Common.RemoteClass
Imports DevExpress.XtraReports
Imports DT

Partial Public Class XmlFiling

#Region " Members "

#End Region

#Region " Printing "

#Region " R.L. Transmittal "


    Public Sub PrintRLTransmittal()

        If Aborted Then
            Return
        End If

        'create temp table
        Me.PrintRLTransmittalPopulatePrintTable()

        Dim PrintForms As New PrintForms

        'Get the name of the actual form file
        'and other attributes from the PdfForms table
        PrintForms.ReportName = "ED400"
        PrintForms.MainTable = "ED400Temp"
        PrintForms.FormName = PrintForms.ReportName & EF(".pdf", "Fr.pdf")
        PrintForms.FormPath = PDFFormsDir

        ' PDFFormsDir is joined by plain concatenation, so it must end with a path separator.
        If Not IO.File.Exists(PDFFormsDir & PrintForms.FormName) Then
            ShowMessageBox(String.Format(EF(544, "The Pdf template file for this form ({0}) is missing from the Pdf forms folder ({1}). The report cannot be printed.", "Aucun fichier modèle Pdf pour ce formulaire ({0}) n'a été trouvé dans le dossier de formulaires Pdf ({1}). Impossible d'imprimer le rapport."), PrintForms.FormName, PDFFormsDir), EF(545, "Missing Pdf Template", "Modèle Pdf manquant"))
            Exit Sub
        End If

        'Get the FormInfo Dataset for the ED400 report.
        PrintForms.GetReportInfoDataset(PrintForms.ReportName, "FormInfo")

        Dim FormInfo As DataRow
        Try
            ' Rows(0) throws when the query returned no FormInfo row, which is reported below;
            ' extra rows are ignored.
            FormInfo = PrintForms.ReportInfo.Tables("FormInfo").Rows(0)
        Catch ex As Exception
            ShowMessageBox("The FormInfo record for " & PrintForms.ReportName & " is missing from MetaDataR.mdb.", "")
            Exit Sub
        End Try

        Try
            'Get the report info that tells where each field on the form is to be
            'place (x, y), and the font and size
            PrintForms.ReportInfo.Tables.Clear()
            PrintForms.GetReportInfoDataset(PrintForms.ReportName, "Detail")

            PrintForms.RelatedTables = New ArrayList
            PrintForms.OutputFilename = PDFOutputDir & "ED400 - " & Date.Now.ToString("yyyyMMdd-HHmmss") & ".pdf"
            PrintForms.DataToPrint = New DataSet

            'Create ED400Temp table
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Open)
            ' Quotes in the user name are doubled so the value stays inside the SQL string
            ' literal, and only the current user's rows are loaded.
            Dim SqlSelect As String = "Select * From ED400Temp Where Username = '" & Replace(UserName, "'", "''") & "'"
            DataAccessInterface.DTMain.CreateDataSet(PrintForms.DataToPrint, "ED400Temp", SqlSelect, ConnectionAction.None)

            'This is a Quebec report
            Call PrintForms.MakePdfSimple(1)

            Dim startInfo As New ProcessStartInfo
            ' Shell execute opens the PDF in its associated viewer, since a .pdf cannot be started
            ' as a program.
            startInfo.UseShellExecute = True
            startInfo.FileName = PrintForms.OutputFilename
            Process.Start(startInfo)

        Catch ex As Exception
            ShowMessageBox(ex.Message, "")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fills ED400Temp with the current user's transmittal row, the one MakePdfSimple prints on the
    ''' ED400 form: the transmitter fields of the user's settings (the Mag* columns), the names of
    ''' the companies included, the number of companies and of slips in the transmission, and the
    ''' XML file's name. The table is made when the data file lacks it; the user's earlier row is
    ''' replaced.
    ''' </summary>
    Private Sub PrintRLTransmittalPopulatePrintTable()
        If CurrentUser Is Nothing Then CurrentUser = CreateCurrentUserDS()
        If CompanyIncluded Is Nothing Then CompanyIncluded = CreateCompanyDS()
        Dim values As New List(Of KeyValuePair(Of String, Object))
        values.Add(New KeyValuePair(Of String, Object)("Username", UserName))
        Dim userTable As DataTable = CurrentUser.Tables("USERSETTINGS")
        For Each col As DataColumn In userTable.Columns
            If col.ColumnName.StartsWith("Mag", StringComparison.OrdinalIgnoreCase) Then
                values.Add(New KeyValuePair(Of String, Object)(col.ColumnName, IfNull(userTable.Rows(0)(col), "").ToString))
            End If
        Next
        Dim names As New List(Of String)
        For Each companyRow As DataRow In CompanyIncluded.Tables("Company").Rows
            names.Add(IfNull(companyRow("Name1"), "").ToString)
        Next
        values.Add(New KeyValuePair(Of String, Object)("CompanyNames", String.Join(", ", names.ToArray)))
        values.Add(New KeyValuePair(Of String, Object)("Companies", names.Count))
        values.Add(New KeyValuePair(Of String, Object)("Slips", TotalSlipsInXmit))
        values.Add(New KeyValuePair(Of String, Object)("XmlFileName", IfNull(MMUserFileName, "")))

        DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Open)
        Dim dtMain As DataAccess = DataAccessInterface.DTMain
        If Not dtMain.TableExists("ED400Temp") Then
            Dim columns As New List(Of String)
            For Each kv As KeyValuePair(Of String, Object) In values
                columns.Add("[" & kv.Key & "] " & If(TypeOf kv.Value Is String, "text(255)", "integer"))
            Next
            dtMain.ExecuteSQL("Create Table ED400Temp (" & String.Join(", ", columns.ToArray) & ")")
        End If
        dtMain.OpenConnection()
        Using cmd As IDbCommand = dtMain.DbConnection.CreateCommand()
            cmd.CommandText = "Delete From ED400Temp Where Username = ?"
            AddParameter(cmd, UserName)
            cmd.ExecuteNonQuery()
        End Using
        Using cmd As IDbCommand = dtMain.DbConnection.CreateCommand()
            Dim columnList As New List(Of String), marks As New List(Of String)
            For Each kv As KeyValuePair(Of String, Object) In values
                columnList.Add("[" & kv.Key & "]")
                marks.Add("?")
                AddParameter(cmd, kv.Value)
            Next
            cmd.CommandText = "Insert Into ED400Temp (" & String.Join(", ", columnList.ToArray) & ") Values (" & String.Join(", ", marks.ToArray) & ")"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub AddParameter(ByVal cmd As IDbCommand, ByVal value As Object)
        Dim p As IDbDataParameter = cmd.CreateParameter()
        p.Value = value
        cmd.Parameters.Add(p)
    End Sub

#End Region

#End Region

End Class
