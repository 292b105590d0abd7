' Shows an external helper program's window inside Panel1 of a docking tab. On the first
' activation, loadembedded starts the helper with two arguments: a marker file name and an XML
' path. It then polls until the helper creates the marker file or exits, and reparents the
' helper's main window into Panel1 through the Win32 SetParent call. The proc field carries the
' started process from loadembedded to FormClosing, which kills and releases it.
Imports WeifenLuo.WinFormsUI.Docking

Public Class Form2
    Inherits DockContent

    Private ALREADY As Boolean = False
    Const WM_SYSCOMMAND As Integer = &H112
    Const SC_MAXIMIZE As Integer = &HF030

    Declare Auto Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As Integer
    Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Dim proc As Process

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        loadembedded()
    End Sub

    Private Sub loadembedded()

        If Common.Registry.IsDotNetVersion3orAbove() Then

            Panel1.Top = 0
            Panel1.Left = 0

            ' The name varies only by the current millisecond (0 to 999), so millisecond 42 gives
            ' T42.RQTMP under the temp folder, and two runs can produce the same name.
            Dim filename As String = Common.Globals.XmlOutputDir & "temp\T" & Now.Millisecond.ToString.Trim & ".RQTMP"
            Dim cwdir As Object = "C:\t4net\MRQWebService\12009070001.XML"

            ' Spaces become "?" so that each path stays a single command-line argument, e.g. "My
            ' Dir\T42.RQTMP" becomes "My?Dir\T42.RQTMP".
            Dim textSend As String = filename.Replace(" ", "?") + " " + cwdir.Replace(" ", "?")

            ' A file left over from an earlier run would end the wait loop at once, before the
            ' helper has a window.
            If (System.IO.File.Exists(filename)) Then
                System.IO.File.Delete(filename)
            End If
            proc = System.Diagnostics.Process.Start("C:\t4net\MRQWebService\bin\Debug\webservice.exe", textSend)
            ' Blocks the UI thread until the helper creates the file or exits.
            Do While System.IO.File.Exists(filename) = False AndAlso Not proc.HasExited
                ' Acts as a 100 ms pause that ends early if the helper exits.
                proc.WaitForExit(100)
            Loop
            ' If the helper exited without creating the marker, nothing is embedded, but proc
            ' stays set for FormClosing.
            If System.IO.File.Exists(filename) = False Then
                Exit Sub
            End If
            proc.WaitForInputIdle()
            ' SetParent returns the previous parent handle, or zero on failure, and the value is
            ' only written to debug output.
            Dim returnvalue As Integer = SetParent(proc.MainWindowHandle, Panel1.Handle)
            System.Diagnostics.Debug.Print(CStr(returnvalue) & " " & proc.Handle.ToString & " " & Panel1.Handle.ToString)
            If (System.IO.File.Exists(filename)) Then
                System.IO.File.Delete(filename)
            End If
        Else
            MsgBox("You need to install the DOT Net Framwork 3 or above.")
        End If
    End Sub

    Private Sub Form2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Activated fires every time the tab regains focus, so the flag limits the launch to the
        ' first time.
        If ALREADY = False Then
            ALREADY = True
            loadembedded()
        End If
    End Sub

    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' If proc is Nothing or the helper has already exited, the exception is swallowed by the
        ' outer Catch, and the inner Finally still calls Close whenever proc exists.
        Try
            Try
                proc.Kill()
            Finally
                proc.Close()
            End Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
