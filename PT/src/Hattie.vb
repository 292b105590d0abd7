Public NotInheritable Class Hattie
    Private Sub New()
    End Sub

    Public Shared Sub Setup1(ByVal MdiForm As System.Windows.Forms.Form)
        Dim oPrint As New SYRIVO.PrintReportsDX
        oPrint.CreateT3S1BackupSchedule()
    End Sub

    Public Shared Sub Setup2(MdiForm As System.Windows.Forms.Form)

        'Popup a blank Dock Form
        Dim Diagnostics2 As PT_Common.Diagnostics2
        ' The main window's panel keeps documents as MDI children (DocumentStyle SystemMdi), which
        ' refuses the Document dock state, so the tab is shown the way the main window shows its
        ' documents.
        Dim formMDI As PT.MDIParent = CType(MdiForm, MDIParent)
        Diagnostics2 = New PT_Common.Diagnostics2
        Diagnostics2.TabText = Common.Globals.EF(1314, "Diagnostics2", "Diagnostic2")
        Diagnostics2.Name = "Diagnostics2"
        Diagnostics2.Text = Diagnostics2.TabText
        ' Document-only, so the tab cannot float or dock to an edge.
        Diagnostics2.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Document
        Diagnostics2.MdiParentForm = formMDI
        formMDI.ShowContent(Diagnostics2)

    End Sub

    Public Shared Sub Setup3(ByVal MdiForm As System.Windows.Forms.Form)

        Dim p As System.Diagnostics.Process = New System.Diagnostics.Process()
        p.StartInfo.FileName = "F:\Users\Alex\Remote Assistance\TeamViewerQS_en.exe"
        ' Shell execute starts the executable as a standalone process.
        p.StartInfo.UseShellExecute = True
        p.Start()

    End Sub

    Public Shared Sub Setup4(ByVal MdiForm As System.Windows.Forms.Form)

    End Sub

End Class
