' Carries the choices for one form import: grouping, history types, duplicate handling, validation
' and record-manager settings. GetNewGroupName builds a group name from the GroupNameSyntax
' template by filling in the form's name and parts of the current UTC date.
Imports Act.Framework.Groups
Imports Act.Framework.Histories
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Public Class ValidatedImportSettings
    Public Property IsAutomatic As Boolean
    Public Property CreateNewGroup As Boolean
    Public Property Group As Group
    Public Property HistoryType As HistoryType
    Public Property HistoryTypeOptin As HistoryType
    Public Property DisplayLookup As Boolean
    Public Property RegardingSyntax As String
    Public Property GroupNameSyntax As String
    Public Property SettingsID As String
    Public Property DuplicateCheckFields As String
    Public Property Action As DuplicateManagementAction
    Public Property ValidationURLField As String
    Public Property ValidationImportDirectly As Boolean
    Public Property RecordManagerSettings As RecordManagerSettings
    Public Property HistoryTypeConsents As HistoryType

    ''' <summary>
    ''' Returns Nothing when GroupNameSyntax is empty or Nothing, since VB compares Nothing as equal
    ''' to an empty string. Tokens match only in the exact casings listed. For example, "[Name]
    ''' [Month]" for a form named Contact gives "Contact" followed by the UTC year and month as
    ''' yyyy-MM.
    ''' </summary>
    Public Function GetNewGroupName(curForm As AutoFormV2) As String
        Dim GN As String = Nothing
        If Me.GroupNameSyntax <> String.Empty Then
            GN = GroupNameSyntax.Replace("[Name]", curForm.Name).Replace("[name]", curForm.Name)
            ' "short date" is a named format, so the result follows the current culture. This
            ' token has no lowercase variant.
            GN = GN.Replace("[Date]", Format(DateTime.UtcNow.Date, "short date"))
            GN = GN.Replace("[Day]", Format(DateTime.UtcNow.Date, "yyyy-MM-dd")).Replace("[day]", Format(DateTime.UtcNow.Date, "yyyy-MM-dd"))
            GN = GN.Replace("[Month]", Format(DateTime.UtcNow.Date, "yyyy-MM")).Replace("[month]", Format(DateTime.UtcNow.Date, "yyyy-MM"))
            GN = GN.Replace("[Year]", Format(DateTime.UtcNow.Date, "yyyy")).Replace("[year]", Format(DateTime.UtcNow.Date, "yyyy"))
        End If
        Return GN
    End Function
End Class
