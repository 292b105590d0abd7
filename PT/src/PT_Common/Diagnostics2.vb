' Shows a read-only, monospaced text report of the program's release, edition, user, folders, data
' file, current company, return types, error log and operating system. The constructor builds the
' text box and docks it to fill the tab, and the Load handler reads the values from Common.Globals
' and the environment and writes the report.
Imports System.IO

Namespace Global.PT_Common

    ''' <summary>
    ''' The diagnostics tab: what support asks for first, the program's version, edition, folders,
    ''' data file and current company.
    ''' </summary>
    Public Class Diagnostics2
        Inherits WeifenLuo.WinFormsUI.Docking.DockContent

        Public MdiParentForm As Form
        Private ReadOnly txtReport As New TextBox

        Public Sub New()
            txtReport.Multiline = True
            txtReport.ReadOnly = True
            txtReport.ScrollBars = ScrollBars.Both
            txtReport.Dock = DockStyle.Fill
            txtReport.Font = New Font(FontFamily.GenericMonospace, 9)
            Me.Controls.Add(txtReport)
        End Sub

        Private Sub Diagnostics2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim lines As New List(Of String)
            lines.Add("Release: " & Application.ProductVersion)
            lines.Add("Edition: " & Common.Globals2.VersionName())
            lines.Add("User: " & Common.Globals.UserName)
            lines.Add("Program folder: " & Common.Globals.AppHomeDir)
            lines.Add("User settings: " & Common.Globals.UserSettingsDir)
            lines.Add("Default data: " & Common.Globals.DefaultDataDir)
            lines.Add("Backups: " & Common.Globals.BackupDir)
            lines.Add("PDF output: " & Common.Globals.PDFOutputDir)
            lines.Add("XML output: " & Common.Globals.XmlOutputDir)
            ' A " (missing)" suffix is appended only when no file exists at the current data-file
            ' path.
            lines.Add("Data file: " & Common.Globals.CurrentDataFile & IIf(File.Exists(Common.Globals.CurrentDataFile), "", " (missing)"))
            lines.Add("Current company: " & Common.Globals.CurrentCompanyNumber)
            ' The slip-table names are joined with ", ", so an empty collection leaves the line as
            ' just "Return types: ".
            lines.Add("Return types: " & String.Join(", ", Common.Globals.SlipTables.ToArray()))
            ' The error log is marked " (none)" when no file exists at its path yet.
            lines.Add("Error log: " & Common.Globals.ErrorLogPathName & IIf(File.Exists(Common.Globals.ErrorLogPathName), "", " (none)"))
            lines.Add("Operating system: " & Environment.OSVersion.ToString() & ", runtime " & Environment.Version.ToString())
            ' Assigning Lines replaces the whole text, so each load rebuilds the report from
            ' scratch.
            txtReport.Lines = lines.ToArray()
        End Sub
    End Class

End Namespace
