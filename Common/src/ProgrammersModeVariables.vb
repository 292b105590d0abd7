Imports System.Drawing

''' <summary>
''' Programmer's mode state shared by the whole process: the metadata form, page and panel being
''' edited, the element selection on a data-entry panel, and the debug trace.
''' </summary>
Public Class ProgrammersModeVariables
    Public Shared ProgrammersMode As Boolean = False
    Public Shared ProgrammersConsoleOn As Boolean = False

    ' The form whose screen metadata (MetaDataD) the DEForms, DEPanels and DEElements editors open.
    Public Shared FormInFocusForMetaDataD As String = ""
    Public Shared ProgrammersModeForm As String = ""
    Public Shared ProgrammersModeFormVersion As String = ""
    Public Shared ProgrammersModePage As Integer = 0
    Public Shared ProgrammersModePanel As Integer = 0

    ' Drag selection on a data-entry panel: the element code of the boxes that can be picked, their
    ' highlight colour, and the request ("Clear", "AL", "AR") that the host form carries out and
    ' then sets back to "".
    Public Shared SelectionModeOn As Boolean = False
    Public Shared CurrentElementSelected As String = ""
    Public Shared CurrentActionOnSelected As String = ""
    Public Shared selectedColour As Color = Color.LightSkyBlue

    Public Shared AdditionalTables As Boolean = False
    Public Shared DataReaderLoadMode As Boolean = False
    Public Shared TestingTimer2 As New OurTimer
    Public Shared TestingTimer3 As New OurTimer

    ''' <summary>
    ''' In programmer's mode, writes the time, the category and the line to the trace listeners.
    ''' Outside it nothing is recorded.
    ''' </summary>
    Public Shared Sub myDebugLine(ByVal category As String, ByVal message As String)
        If Not ProgrammersMode Then Exit Sub
        Trace.WriteLine(Now.ToString("HH:mm:ss.fff") & " " & message, category)
    End Sub
End Class
