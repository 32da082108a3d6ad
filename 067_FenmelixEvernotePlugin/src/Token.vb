''' <summary>
''' Holds an OAuth token's key and its secret, both public, unvalidated fields.
''' </summary>
Public Class Token
    Public Key As String
    ''' <summary>
    ''' Joined after the consumer secret and an ampersand to form the signing key.
    ''' </summary>
    Public Secret As String
End Class
