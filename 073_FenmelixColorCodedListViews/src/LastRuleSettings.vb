Imports Fenmelix.ACTExpo

''' <summary>
''' The rule or rule set last picked in a grid's tool strip, by its display name, per view type and
''' table: the grid's tool strip shows it again when the view next loads.
''' </summary>
Public Class LastRuleSettings
    Private Shared Function Setting(viewType As ACTFunctions.ViewType, table As ColoringRule.TableTypeEnum) As ApplicationSettings.StringSetting
        Return New ApplicationSettings.StringSetting(String.Format("LastRuleSet{0}_{1}", CInt(viewType), table), "")
    End Function

    Public Shared Function GetSetting(viewType As ACTFunctions.ViewType, table As ColoringRule.TableTypeEnum) As String
        Return ThisAddon.ApplicationSettings.GetSetting(Setting(viewType, table), ApplicationSettings.Location.Database)
    End Function

    Public Shared Sub SetSetting(displayName As String, viewType As ACTFunctions.ViewType, table As ColoringRule.TableTypeEnum)
        ThisAddon.ApplicationSettings.SetSetting(Setting(viewType, table), displayName, ApplicationSettings.Location.Database)
    End Sub

    Public Shared Sub DeleteSetting(viewType As ACTFunctions.ViewType, table As ColoringRule.TableTypeEnum)
        ThisAddon.ApplicationSettings.DeleteSetting(Setting(viewType, table), ApplicationSettings.Location.Database)
    End Sub
End Class
