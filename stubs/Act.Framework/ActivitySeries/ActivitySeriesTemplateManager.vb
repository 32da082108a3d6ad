' Stand-in for the host's activity series manager (ActFramework.ActivitySeries): the activity series
' templates of the database, which the stand-in keeps in memory (the data file holds none).
Namespace Act.Framework.ActivitySeries
    Public Class ActivitySeriesTemplateManager
        Friend ReadOnly Templates As New List(Of ActivitySeries)

        Public Function GetActivitySeriesTemplates() As ActivitySeriesList
            Return New ActivitySeriesList(Templates)
        End Function
    End Class
End Namespace
