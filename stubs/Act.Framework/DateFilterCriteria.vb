' Stand-in for the host's Act.Framework.DateFilterCriteria: date ranges that filter records by a date
' field (DateRange), relative to today.
Namespace Act.Framework
    Public Class DateFilterCriteria
        Implements IFilterCriteria
        Private ReadOnly Field As ComponentModel.DBFieldDescriptor
        Private ReadOnly FromDate, ToDate As Date

        ''' <summary>A record's date field falls from one day to another, both included.</summary>
        Public Sub New(ByVal field As ComponentModel.DBFieldDescriptor, ByVal fromDate As Date, ByVal toDate As Date)
            Me.Field = field : Me.FromDate = fromDate.Date : Me.ToDate = toDate.Date
        End Sub

        Public Function Matches(ByVal record As Object) As Boolean Implements IFilterCriteria.Matches
            Dim v = Field.GetValue(record)
            Return v IsNot Nothing AndAlso CDate(v).Date >= FromDate AndAlso CDate(v).Date <= ToDate
        End Function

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
