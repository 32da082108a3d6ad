''' <summary>
''' The alert limits of the stages, as kept in the database's .ini (section Alerts, one key per stage
''' ID: "medium|high" days), and the alert level of an opportunity by its days in the stage.
''' </summary>
Public Class StageAlertManager
    ''' <summary>The order of the lookup window's levels (Not Set, OK, Medium, High).</summary>
    Public Enum OppAlertStatusEnum
        NotSet = 0
        OK = 1
        Medium = 2
        High = 3
    End Enum

    Private ReadOnly Limits As New Dictionary(Of String, StageAlerts)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal ini As ACTExpo.Files.OldIniFile)
        For Each process In ACTAPPL.ActFramework.StageManager.Processes
            For Each stage In process.Stages
                Dim value = ini.GetKeyValue("Alerts", stage.ID.ToString(), "").Split("|"c)
                If value.Length <> 2 Then Continue For
                Dim sa As New StageAlerts(stage)
                sa.AddAlerts({New Alert(Alert.AlertLevelEnum.Medium, CInt(Val(value(0)))), New Alert(Alert.AlertLevelEnum.High, CInt(Val(value(1))))})
                If sa.Alerts.Any(Function(a) a.DaysPassed > 0) Then Limits(stage.ID.ToString()) = sa
            Next
        Next
    End Sub

    ''' <summary>The stage's limits; Nothing when it has none.</summary>
    Public Function GetStageAlerts(ByVal stageId As Guid) As StageAlerts
        Dim sa As StageAlerts = Nothing
        Limits.TryGetValue(stageId.ToString(), sa)
        Return sa
    End Function

    ''' <summary>High from the High limit's days on, Medium from the Medium limit's, else OK; Not Set for a
    ''' stage without limits or unknown days (below 0).</summary>
    Public Function GetOppAlertStatus(ByVal stageId As String, ByVal daysPassed As Integer) As OppAlertStatusEnum
        Dim sa As StageAlerts = Nothing
        If daysPassed < 0 OrElse Not Limits.TryGetValue(If(stageId, ""), sa) Then Return OppAlertStatusEnum.NotSet
        Dim high = sa.GetAlert(Alert.AlertLevelEnum.High).DaysPassed
        Dim medium = sa.GetAlert(Alert.AlertLevelEnum.Medium).DaysPassed
        If high > 0 AndAlso daysPassed >= high Then Return OppAlertStatusEnum.High
        If medium > 0 AndAlso daysPassed >= medium Then Return OppAlertStatusEnum.Medium
        Return OppAlertStatusEnum.OK
    End Function
End Class
