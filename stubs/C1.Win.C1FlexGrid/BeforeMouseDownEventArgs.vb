' Stand-in for C1.Win.C1FlexGrid.BeforeMouseDownEventArgs: a mouse press the grid is about to handle;
' Cancel keeps the grid from handling it.
Namespace C1.Win.C1FlexGrid
    Public Class BeforeMouseDownEventArgs
        Inherits MouseEventArgs

        Public Property Cancel As Boolean

        Public Sub New(ByVal button As MouseButtons, ByVal clicks As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delta As Integer)
            MyBase.New(button, clicks, x, y, delta)
        End Sub
    End Class
End Namespace
