''' <summary>
''' A string list whose Add ignores a message already in it.
''' </summary>
Public Class MessageList
    Inherits List(Of String)

    Public Overloads Sub Add(ByVal Message As String)
        If Not Me.Contains(Message) Then
            MyBase.Add(Message)
        End If
    End Sub
End Class
