''' <summary>
''' One day's piece of an activity as the calendar shows it: StartDate and EndDate are the piece's
''' times on that day (a multi-day activity is cut at 23:59 of each day), ActualStartDate and
''' ActualEndDate those of the whole activity.
''' </summary>
Public Class clsActivity
    Public ReadOnly Activity As Act.Framework.Activities.Activity
    Public ReadOnly StartDate As Date
    Public ReadOnly EndDate As Date
    Public ReadOnly ActualStartDate As Date
    Public ReadOnly ActualEndDate As Date

    Public Sub New(ByVal Activity As Act.Framework.Activities.Activity, ByVal StartDate As Date, ByVal EndDate As Date, ByVal ActualStartDate As Date, ByVal ActualEndDate As Date)
        Me.Activity = Activity
        Me.StartDate = StartDate
        Me.EndDate = EndDate
        Me.ActualStartDate = ActualStartDate
        Me.ActualEndDate = ActualEndDate
    End Sub
End Class
