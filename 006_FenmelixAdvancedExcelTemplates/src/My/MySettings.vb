Namespace My
    ''' <summary>My.Settings: the project's settings; it keeps none of its own (its settings are AppSettings').</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)
    End Class
End Namespace
