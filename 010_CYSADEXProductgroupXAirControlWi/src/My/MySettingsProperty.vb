' Publishes this project's settings as My.Settings; the hidden module name lets callers use the
' short form.
Namespace My

    ''' <summary>
    ''' My.Settings: the project's settings instance.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.CYSADEX.Productgroup.XAirControl.Wizards.Data.My.MySettings
            Get
                ' The getter creates nothing; every read hands out MySettings.Default.
                Return Global.CYSADEX.Productgroup.XAirControl.Wizards.Data.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
