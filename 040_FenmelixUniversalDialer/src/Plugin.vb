' Enumerates six dialing methods with fixed integer values for Plugin.
Partial Friend Class Plugin

    Friend Enum DialingMethods
        CallTo = 0
        Sip = 1
        CommandLine = 2
        Tel = 3
        Clipboard = 4
        Skype = 5
    End Enum


End Class
