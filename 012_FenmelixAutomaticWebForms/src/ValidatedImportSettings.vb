' Holds group, history-type, duplicate-handling and validation settings, and builds a new group's
' name by filling placeholders in GroupNameSyntax with the form's name and the current UTC date.
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Act.Framework.Histories
Imports Act.Framework.Groups

Public Class ValidatedImportSettings
    Public Property CreateNewGroup As Boolean
    Public Property [Group] As Group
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

    Public Function GetNewGroupName(curForm As AutoForm) As String
        Dim curGroupname As String = Nothing
        ' In VB a Nothing string equals String.Empty here, so an unset or empty syntax returns
        ' Nothing.
        If Not GroupNameSyntax = String.Empty Then
            ' Only the exact "[Name]" and "[name]" spellings are replaced; "[NAME]" stays literal.
            curGroupname = GroupNameSyntax.Replace("[Name]", curForm.Name).Replace("[name]", curForm.Name)

            ' Dates use UTC, so near midnight they can differ from local time; "Leads [Month]"
            ' becomes "Leads " plus yyyy-MM.
            curGroupname = curGroupname.Replace("[Day]", Format(Date.UtcNow.Date, "yyyy-MM-dd")).Replace("[day]", Format(Date.UtcNow.Date, "yyyy-MM-dd"))
            curGroupname = curGroupname.Replace("[Month]", Format(Date.UtcNow.Date, "yyyy-MM")).Replace("[month]", Format(Date.UtcNow.Date, "yyyy-MM"))
            curGroupname = curGroupname.Replace("[Year]", Format(Date.UtcNow.Date, "yyyy")).Replace("[year]", Format(Date.UtcNow.Date, "yyyy"))
        End If

        Return curGroupname
    End Function
End Class
