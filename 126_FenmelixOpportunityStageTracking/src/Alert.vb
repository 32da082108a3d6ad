''' <summary>
''' The alert levels of a stage's limits, named through Alert and StageAlerts alike.
''' </summary>
Public MustInherit Class AlertLevels
    Public Enum AlertLevelEnum
        Medium = 1
        High = 2
    End Enum
End Class

''' <summary>
''' One alert limit of a stage: from how many days in the stage an opportunity reaches the level (0:
''' no limit).
''' </summary>
Public Class Alert
    Inherits AlertLevels

    Public Property Level As AlertLevelEnum
    Public Property DaysPassed As Integer

    Public Sub New(ByVal level As AlertLevelEnum, ByVal daysPassed As Integer)
        Me.Level = level : Me.DaysPassed = daysPassed
    End Sub
End Class
