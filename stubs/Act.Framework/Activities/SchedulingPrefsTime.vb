' Stand-in for the host's Act.Framework.Activities.SchedulingPrefsTime: an alarm lead time, its
' value in minutes (-1: no alarm).
Namespace Act.Framework.Activities
    Public Enum SchedulingPrefsTime
        NoAlarm = -1
        ZeroMinutes = 0
        FiveMinutes = 5
        TenMinutes = 10
        FifteenMinutes = 15
        ThirtyMinutes = 30
        OneHour = 60
        TwoHours = 120
        OneDay = 1440
    End Enum
End Namespace
