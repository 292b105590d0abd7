Namespace My

    ''' <summary>
    ''' My.Settings, the project's settings as MySettings.Designer.vb declares them.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.PT.My.MySettings
            Get
                ' No instance is created here; each read returns whatever MySettings.Default
                ' currently holds.
                Return Global.PT.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
