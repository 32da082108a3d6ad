' Stand-in for the host's Act.Framework.ActivitySeries.ActivitySeries: a named series of activities
' (its items) that can be scheduled together.
Namespace Act.Framework.ActivitySeries
    Public Class ActivitySeries
        Public Property Key As Guid = Guid.NewGuid()
        Public Property Name As String
        Public ReadOnly Property Items As New List(Of ActivitySeriesItem)
    End Class
End Namespace
