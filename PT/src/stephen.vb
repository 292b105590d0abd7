''' <summary>
''' Times three loops of 100,000 iterations with a Stopwatch and shows each elapsed time in
''' milliseconds in a message box. The first loop is empty, the second prints a literal to debug
''' output, and the third prints the string returned by gethi. Resetting the stopwatch before each
''' Start makes each reading cover only its own loop. Setup2 through Setup4 do nothing.
''' </summary>
Public NotInheritable Class stephen
    Private Sub New()
    End Sub

    Public Shared Sub Setup1(ByVal MdiForm As System.Windows.Forms.Form)

        Dim stopwatch1 As New System.Diagnostics.Stopwatch

        stopwatch1.Start()

        For i As Double = 1 To 100000
        Next

        stopwatch1.Stop()

        MsgBox(stopwatch1.ElapsedMilliseconds)
        stopwatch1.Reset()
        stopwatch1.Start()

        For i As Double = 1 To 100000
            System.Diagnostics.Debug.Print("HI")
        Next
        stopwatch1.Stop()

        MsgBox(stopwatch1.ElapsedMilliseconds)
        stopwatch1.Reset()
        stopwatch1.Start()

        For i As Double = 1 To 100000
            System.Diagnostics.Debug.Print(gethi)
        Next
        stopwatch1.Stop()

        MsgBox(stopwatch1.ElapsedMilliseconds)
    End Sub

    Private Shared Function gethi() As String
        Return "HI"
    End Function

    Public Shared Sub Setup2(ByVal MdiForm As System.Windows.Forms.Form)

    End Sub

    Public Shared Sub Setup3(ByVal MdiForm As System.Windows.Forms.Form)

    End Sub

    Public Shared Sub Setup4(ByVal MdiForm As System.Windows.Forms.Form)

    End Sub


End Class
