''' <summary>
''' Thrown by clsLock when the stored trial dates conflict or the clock went back.
''' </summary>
Public Class RegistrationException
    Inherits System.ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
