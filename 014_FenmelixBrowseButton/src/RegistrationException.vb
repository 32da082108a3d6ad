''' <summary>
''' An ApplicationException subtype that clsLock throws when stored trial dates look altered.
''' </summary>
Public Class RegistrationException
  Inherits System.ApplicationException

  Public Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub


End Class
