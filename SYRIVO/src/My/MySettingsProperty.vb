' Exposes MySettings.Default as My.Settings; HideModuleNameAttribute lets callers write
' My.Settings without naming the MySettingsProperty module.
Option Strict On
Option Explicit On

Namespace My

    ''' <summary>My.Settings: the shared instance of this project's MySettings.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.SYRIVO.My.MySettings
            Get
                Return Global.SYRIVO.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
