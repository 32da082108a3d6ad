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
            If Range.HasValue Then Return v IsNot Nothing AndAlso Contains(Range.Value, CDate(v))
            Return v IsNot Nothing AndAlso CDate(v).Date >= FromDate AndAlso CDate(v).Date <= ToDate
        End Function

        ''' <summary>A record's date field falls in a range relative to today (Contains).</summary>
        Public Sub New(ByVal field As ComponentModel.DBFieldDescriptor, ByVal range As DateRange)
            Me.Field = field : Me.Range = range
        End Sub

        Private ReadOnly Range As DateRange?

        Public Enum DateRange
            DR_All
            LastWeek
            LAST_WEEK = LastWeek
            TODAY
            YESTERDAY
            CURRENT_WEEK
            CURRENT_MONTH
            CURRENT_QUARTER
            LAST_MONTH
            LAST_QUARTER
            SPECIFIC_DATES
            Customized = SPECIFIC_DATES
        End Enum

        ''' <summary>Whether a date falls in the range: any date for DR_All; the seven days before today
        ''' for LastWeek; today, yesterday, or the week (from Sunday), month or quarter now or before.</summary>
        Friend Shared Function Contains(ByVal range As DateRange, ByVal value As Date) As Boolean
            Dim today = Date.Today, week = today.AddDays(-CInt(today.DayOfWeek)), month = New Date(today.Year, today.Month, 1)
            Dim quarter = month.AddMonths(-((today.Month - 1) Mod 3))
            Select Case range
                Case DateRange.LastWeek : Return value >= today.AddDays(-7) AndAlso value < today
                Case DateRange.TODAY : Return value.Date = today
                Case DateRange.YESTERDAY : Return value.Date = today.AddDays(-1)
                Case DateRange.CURRENT_WEEK : Return value.Date >= week AndAlso value.Date < week.AddDays(7)
                Case DateRange.CURRENT_MONTH : Return value.Date >= month AndAlso value.Date < month.AddMonths(1)
                Case DateRange.CURRENT_QUARTER : Return value.Date >= quarter AndAlso value.Date < quarter.AddMonths(3)
                Case DateRange.LAST_MONTH : Return value.Date >= month.AddMonths(-1) AndAlso value.Date < month
                Case DateRange.LAST_QUARTER : Return value.Date >= quarter.AddMonths(-3) AndAlso value.Date < quarter
            End Select
            Return True
        End Function
    End Class
End Namespace
