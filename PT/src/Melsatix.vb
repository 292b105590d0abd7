' Setup1 opens a MelsatixForm without blocking. After the user confirms, Setup3 sends every file
' in a test folder to a named printer through DirectPrint with an automatically selected paper
' source. Setup2 and Setup4 do nothing.
Imports System.IO
Imports ControlLibrary
Imports PT_Common
Imports Common
Imports System.Drawing.Printing

Public NotInheritable Class Melsatix
    Private Sub New()
    End Sub

    Public Shared Sub Setup1(ByVal MdiForm As System.Windows.Forms.Form)
        Dim Form As New MelsatixForm
        Form.Show()
    End Sub

    Public Shared Sub Setup2(ByVal MdiForm As System.Windows.Forms.Form)
    End Sub

    Public Shared Sub Setup3(ByVal MdiForm As System.Windows.Forms.Form)

        Const DIRNAME As String = "C:\T4Net\MyData\TestPDFForms"

        If Not (Common.Globals.Confirm("This will quick print the pdf forms in " & DIRNAME & ". OK?", "")) Then Exit Sub

        ' GetFiles returns full paths and does not search subfolders, and no extension filter is
        ' applied, so every file there is sent.
        Dim F = My.Computer.FileSystem.GetFiles(DIRNAME, FileIO.SearchOption.SearchTopLevelOnly)

        Dim printform As New SYRIVO.PrintForms
        Dim ps As New System.Drawing.Printing.PaperSource
        ps.SourceName = "Automatically Select"
        ps.RawKind = 15
        For Each forms In F
            printform.DirectPrint(forms, "Bullzip PDF Printer", ps)
        Next

    End Sub

    Public Shared Sub Setup4(ByVal MdiForm As System.Windows.Forms.Form)

    End Sub

End Class
