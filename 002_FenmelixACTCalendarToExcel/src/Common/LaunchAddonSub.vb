' Declares a delegate type for subroutines that take one string argument.
Option Explicit On
Option Strict On
Namespace Common
Public Delegate Sub LaunchAddonSub(ByVal Text As String)
End Namespace
