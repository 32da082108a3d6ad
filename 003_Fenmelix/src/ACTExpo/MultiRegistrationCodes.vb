' Plain holder pairing one login with a validated registration code.
Namespace ACTExpo
Public Class MultiRegistrationCodes

    Public User As String
    Public Code As String

End Class
End Namespace
