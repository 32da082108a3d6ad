''' <summary>
''' An activity that runs past its first day, or began before the exported range: each later day it
''' covers gets a piece of its own, until the first day past its end, when the export marks it
''' Finished.
''' </summary>
Public Class clsSpannedActivity
    Public ReadOnly Activity As Act.Framework.Activities.Activity
    Public Finished As Boolean

    Public Sub New(ByVal Activity As Act.Framework.Activities.Activity)
        Me.Activity = Activity
    End Sub

    ''' <summary>
    ''' Whether the activity covers the day; if it does, the piece of that day: from the day's start
    ''' (the activity's own start on its first day) to 23:59 (the activity's own end on its last day).
    ''' </summary>
    Public Function isDayIn(ByVal Day As Date, ByRef PieceStart As Date, ByRef PieceEnd As Date) As Boolean
        Day = Day.Date
        If Day < Activity.OccurTime.Date OrElse Day > Activity.OccurEndTime.Date Then Return False
        PieceStart = If(Day = Activity.OccurTime.Date, Activity.OccurTime, Day)
        PieceEnd = If(Day = Activity.OccurEndTime.Date, Activity.OccurEndTime, Day.AddDays(1).AddMinutes(-1))
        Return True
    End Function
End Class
