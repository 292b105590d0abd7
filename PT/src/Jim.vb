Imports System.IO

Public NotInheritable Class Jim
    Private Sub New()
    End Sub


    Public Shared Sub Setup1(ByVal MdiForm As System.Windows.Forms.Form)
        Const filespec As String = "C:\T4Net\MyData\CGEF.txt"
        Dim curMaxCGEF As Long
        Dim outStream As StreamWriter
        Dim linedata As String

        Dim r As StreamReader

        Try
            r = File.OpenText(filespec)
        Catch ex As Exception
            MsgBox("unable to open " & filespec)
            Exit Sub
        End Try

        Dim existingArray As New ArrayList

        Try
        While Not r.EndOfStream
            linedata = r.ReadLine
            Dim l As Integer = linedata.IndexOf("CG.EF")
            If l <> -1 Then
                ' For a line such as x = CG.EF(27, "Name"), op is the first "(" and op2 is the
                ' first "," after CG.EF, and the text between them, "27", is taken.
                Dim op As Integer = linedata.IndexOf("(", l)
                Dim op2 As Integer = linedata.IndexOf(",", l)
                If op <> -1 AndAlso op2 > op Then

                Dim CG_EF As String = linedata.Substring(op + 1, op2 - op - 1)
                If IsNumeric(CG_EF) Then
                    ' curMaxCGEF starts at 0, so if no entry is numeric, the loop at 176 does not
                    ' run and the output file is empty.
                    If CLng(CG_EF) > curMaxCGEF Then curMaxCGEF = CLng(CG_EF)
                End If

                ' The raw text is stored even when it is not numeric, and the lookup at 177
                ' matches exact text, so only an entry written exactly as i.ToString counts as
                ' present.
                existingArray.Add(CG_EF)
                End If
            End If
        End While
        Finally
            r.Close()
        End Try

        MsgBox("Highest EF number found: " & curMaxCGEF.ToString)
        outStream = File.CreateText("C:\T4Net\MyData\CGEF_Missing.txt")

        existingArray.Sort()
        ' CInt throws an OverflowException if the highest number exceeds the Integer range.
        For i = 1 To CInt(curMaxCGEF)
            If existingArray.IndexOf(i.ToString) = -1 Then outStream.WriteLine("N.Add(" & i.ToString & ")")
        Next

        outStream.Close()
    End Sub

    Public Shared Sub Setup2(MdiForm As System.Windows.Forms.Form)
        Dim s As New T5013Worksheet
        s.ShowDialog()
    End Sub

    Public Shared Sub Setup3(ByVal MdiForm As System.Windows.Forms.Form)

        Const DIRNAME As String = "C:\T4Net\MyData\TestPDFForms"

        If Not (Common.Globals.Confirm("This will quick print the pdf forms in " & DIRNAME & ". OK?", "")) Then Exit Sub

        Dim F = My.Computer.FileSystem.GetFiles(DIRNAME, FileIO.SearchOption.SearchTopLevelOnly)

        Dim printform As New SYRIVO.PrintForms
        Dim ps As New System.Drawing.Printing.PaperSource
        ps.SourceName = "Automatically Select"
        ps.RawKind = 15
        For Each forms In F
            printform.DirectPrint(forms, "\\Printserver\HP LaserJet 4", ps)
        Next

    End Sub

    Public Shared Sub Setup4(MdiForm As System.Windows.Forms.Form)

        Dim newdialog As New PrintFormsDialog
        If newdialog.Startup("RRSP", "SLIP", 0, "") Then
            newdialog.TabText = "RRSP"
            newdialog.Name = "Print RRSP"
            CType(MdiForm, MDIParent).ShowContent(newdialog)
        End If

    End Sub

    Structure barcodeCell
        Public component As String
        Public initial As Integer
        Public final As Integer
        Public count As Integer
        ''' <summary>
        ''' The parameters are untyped, and count is the inclusive size of the range, so initial 5
        ''' and final 9 give count 5.
        ''' </summary>
        Public Sub New(ByVal component, ByVal initial, ByVal final) 'constructor.
            Me.component = component
            Me.initial = CInt(initial)
            Me.final = CInt(final)
            count = final - initial + 1
        End Sub
    End Structure

End Class
