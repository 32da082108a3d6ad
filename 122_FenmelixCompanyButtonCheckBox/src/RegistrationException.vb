Imports System

#Region " RegistrationException "

''' <summary>
''' Thrown by clsLock when stored trial data is inconsistent or the clock was set back.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException

    ' Summary:
    '     Initializes a new instance of the System.ApplicationException class with a
    '     specified error message.
    '
    ' Parameters:
    '   message:
    '     A message that describes the error.
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class

#End Region
