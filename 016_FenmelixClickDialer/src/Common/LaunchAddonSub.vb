' Declares a delegate type for callbacks that take one string and return nothing.
Namespace Common
    Public Delegate Sub LaunchAddonSub(ByVal Text As String)
End Namespace
