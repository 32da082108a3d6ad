''' <summary>
''' Exception type for registration failures that carries only a message.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
