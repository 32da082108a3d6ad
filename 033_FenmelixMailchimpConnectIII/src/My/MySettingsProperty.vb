' Gives code a My.Settings shortcut; HideModuleName lets callers write My.Settings without naming
' the module.
Namespace My
    ''' <summary>My.Settings: the project's settings (MySettings.Default).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.Fenmelix.MailchimpConnectIII.My.MySettings
            Get
                ' Nothing is created here; each read just forwards to Default.
                Return Global.Fenmelix.MailchimpConnectIII.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
