' Stand-in for the host's Act.Framework.ActivitySeries.ActivitySeriesItem: one activity of a series,
' placed by its offset from the series' anchor date.
Namespace Act.Framework.ActivitySeries
    Public Class ActivitySeriesItem
        Public Property Organizer As Object
        Public Property AnchorOffset As Integer
        Public Property AnchorOffsetPeriod As AnchorOffsetPeriod
        Public Property IsNoWeekends As Boolean
        Public Property Type As Object
        Public Property Duration As Integer
        Public Property Regarding As String
        Public Property Priority As Object
        Public Property BannerColor As System.Drawing.Color
        Public Property IsAlarmed As Boolean
        Public Property IsTimeless As Boolean
        Public Property LeadMinutes As Integer
    End Class
End Namespace
