' Lists the two OAuth2 authorization flows a caller can choose: Token or Code.
Namespace DropNet.Authenticators
    Public Enum OAuth2AuthorizationFlow
        Token
        Code
    End Enum
End Namespace
