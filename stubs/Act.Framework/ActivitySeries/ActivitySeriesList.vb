' Stand-in for the host's Act.Framework.ActivitySeries.ActivitySeriesList: activity series templates.
Namespace Act.Framework.ActivitySeries
    Public Class ActivitySeriesList
        Inherits List(Of ActivitySeries)

        Friend Sub New(ByVal items As IEnumerable(Of ActivitySeries))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
