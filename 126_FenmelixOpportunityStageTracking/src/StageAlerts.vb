Imports Act.Framework.Opportunities

''' <summary>
''' The Medium and High alert limits of one stage (0 days when not set).
''' </summary>
Public Class StageAlerts
    Inherits AlertLevels
    Public ReadOnly Property Stage As Stage
    Public ReadOnly Property Alerts As New List(Of Alert) From {New Alert(Alert.AlertLevelEnum.Medium, 0), New Alert(Alert.AlertLevelEnum.High, 0)}

    Public Sub New(ByVal stage As Stage)
        Me.Stage = stage
    End Sub

    Public Function GetAlert(ByVal level As Alert.AlertLevelEnum) As Alert
        Return Alerts.First(Function(a) a.Level = level)
    End Function

    ''' <summary>Takes the limits of the alerts given, level by level.</summary>
    Public Sub AddAlerts(ByVal newAlerts As IEnumerable(Of Alert))
        For Each a In newAlerts
            GetAlert(a.Level).DaysPassed = a.DaysPassed
        Next
    End Sub
End Class
