Imports Act.Framework.ActFramework
Imports Act.Framework.Activities
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.UI

Namespace ACTExpo
Public Class Calendar
  'Rare cas que vous aurez à vous servir de cette class vous même.

  Public Shared Function IsDayWorkable(ByVal dayIndex As Integer, ByRef offsetToGetToNextWorkable As Integer) As Boolean
    'Si la journée est jour de fin de semaine, renvoie false et le nombre de jour qu'il faut ajouter pour atteindre le prochain jour de travaile
    'si c'est un jour de semaine, renvoie true étant donnée qu'aucun ajout est requis; compatible avec notre infra de "isNoWeekend"

    Dim dayNames() As String = {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"}

    ' dayIndex is a DayOfWeek value, 0 for Sunday to 6 for Saturday. The list of names repeats so
    ' that dayIndex + 6 stays within bounds. The preference keys use the English day names.
    If ActApplication.Instance.ActFramework.Preferences.UserPreferences.GetBoolValue(String.Format("Calendars/Workweek/{0}", dayNames(dayIndex))) = True Then
      Return True
    End If

    ' With a Mon–Fri week, Saturday (6) checks Sunday at j=1, then Monday at j=2, and returns 2.
    ' If no day is workable, it returns False and the offset is left unchanged.
    For j As Integer = 1 To 6 Step 1 'ajout possible maximum
      If ActApplication.Instance.ActFramework.Preferences.UserPreferences.GetBoolValue(String.Format("Calendars/Workweek/{0}", dayNames(dayIndex + j))) = True Then
        offsetToGetToNextWorkable = j
        Return False
      End If
    Next

  End Function

End Class
End Namespace
