' Exposes the project's settings as My.Settings. It returns the shared MySettings.Default instance
' on every read, so all callers read and write the same settings object.
Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Fenmelix.AutomaticFieldCalculations.Button.My.MySettings
            Get
                Return Global.Fenmelix.AutomaticFieldCalculations.Button.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
