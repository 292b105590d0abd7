''' <summary>
''' How the running version compares with the newest one published.
''' </summary>
Public Enum NewVersionStatus
    NEWER
    EQUAL
    [ERROR]
End Enum

Partial Public Class BTObjects

    ''' <summary>
    ''' Reads the newest published version, a text such as 2014.1.2.3, from the address in the
    ''' system settings ([Settings] ProgramUpdateUrl) and compares it with this program's version.
    ''' On any failure it returns ERROR with the reason in errorMessage.
    ''' </summary>
    Public Shared Function CheckProgramUpdateType(ByRef errorMessage As String) As NewVersionStatus
        Try
            Dim address As String = Common.Globals2.GetSystemSettingsIniSetting("Settings", "ProgramUpdateUrl")
            If address = "" Then
                errorMessage = Common.Globals.EF("No update address is set.", "Aucune adresse de mise à jour n'est définie.")
                Return NewVersionStatus.ERROR
            End If
            Dim published As Version
            Using client As New System.Net.WebClient
                published = New Version(client.DownloadString(address).Trim)
            End Using
            If published > My.Application.Info.Version Then Return NewVersionStatus.NEWER
            Return NewVersionStatus.EQUAL
        Catch ex As Exception
            errorMessage = ex.Message
            Return NewVersionStatus.ERROR
        End Try
    End Function
End Class
