Imports System
Imports System.Security.Cryptography

Public Module Utility
    'We need to organize our time sorting hat.
    Private ReadOnly unixEpoch As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)

    Public Function ToUnixTime(ByVal target As DateTime) As Long
        ' Expects UTC. CLng rounds to whole seconds, so 1970-01-02 00:00:00.4 UTC gives 86400.
        Return CLng((target - unixEpoch).TotalSeconds)
    End Function

    Public Function UrlEncode(ByVal stringToEscape As String) As String
        '.NET URL escaping has some extra symbols escaped that are not fully compatible with OAuth.
        Return Uri.EscapeDataString(stringToEscape).Replace("!", "%21").Replace("*", "%2A").Replace("'", "%27").Replace("(", "%28").Replace(")", "%29")
    End Function

    Public Function Wrap(ByVal input As String, ByVal wrapper As String) As String
        Return wrapper & input & wrapper
    End Function

End Module
