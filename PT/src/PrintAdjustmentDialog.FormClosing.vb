Partial Class PrintAdjustmentDialog

    ''' <summary>
    ''' Closing stops a run in progress at its next check, keeps the recent companies when the
    ''' selection changed, and lets the report go.
    ''' </summary>
    Private Sub PrintAdjustmentDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If DXReport IsNot Nothing Then DXReport.ReportAborted = True
        If CompanySelection1.SelectionListChanged Then CompanySelection1.SaveMostRecentCompanies()
        If DXReport IsNot Nothing Then DXReport.Dispose()
        DXReport = Nothing
    End Sub

End Class
