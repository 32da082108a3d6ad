' Carries an OAuth 2.0 token response, with one property for each field of the response.
Imports RestSharp.Deserializers
Imports RestSharp
Imports System.Security.Cryptography.X509Certificates
Imports Fenmelix.ActAppUI

Namespace Model
Public Class UserToken
    'pour deserialisation
    Property Access_Token As String
    Property Refresh_Token As String
    ''' <summary>
    ''' Seconds of validity counted from when the token was issued, not a clock time.
    ''' </summary>
    Property Expires_In As Long
    Property Scope As String
    Property Token_Type As String

End Class
End Namespace
