' Stand-in for the host's Act.Framework.DateFilterCriteria: date ranges that filter records by a date
' field (DateRange), relative to today.
Namespace Act.Framework
    Public Class DateFilterCriteria
        Public Enum DateRange
            DR_All
            LastWeek
        End Enum

        ''' <summary>Whether a date falls in the range: any date for DR_All; the seven days before today
        ''' for LastWeek.</summary>
        Friend Shared Function Contains(ByVal range As DateRange, ByVal value As Date) As Boolean
            If range = DateRange.LastWeek Then Return value >= Date.Today.AddDays(-7) AndAlso value < Date.Today
            Return True
        End Function
    End Class
End Namespace
