''' <summary>
''' The launcher's settings, shared by Startup, UserInterface and common.
''' </summary>
Public Module Variables

    ' The one document named on the command line, or "" for none
    Public DefaultFileName As String
    ' The local copy of the program, under the user's LocalApplicationData
    Public LocalT4ApplicationDirectory As String
    ' The network installation that NetworkPath.ini names, without a trailing backslash
    Public NetworkT4ApplicationDirectory As String
    Public PathToIniFileName As String
    ' Set when the user cancels the copy. The copy stops at the next file and nothing is started.
    Public abort As Boolean

End Module
