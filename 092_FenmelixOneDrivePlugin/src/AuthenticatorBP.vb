' Disposal for a partial class that holds an authentication browser, a DataCollectorBP and a token
' timestamp: Dispose only marks the instance disposed and suppresses finalization.
Imports Act.Framework
Imports Act.UI


Partial Public Class AuthenticatorBP

    Implements IDisposable

    Private browser As IAuthenticationBrowser
    Private dcBP As DataCollectorBP
    Private dtAuthToken As DateTime


#Region "ImpIDisposable"

    Private disposed As Boolean


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
        End If
        Me.disposed = True
    End Sub

#End Region

End Class
