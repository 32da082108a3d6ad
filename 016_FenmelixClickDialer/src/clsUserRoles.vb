''' <summary>
''' Reports whether the current ACT user is an administrator by matching the role name, ignoring
''' case, against a pipe-delimited list of localized administrator role names; with no application
''' it returns False.
''' </summary>
Public Class clsUserRoles

    Private Shared AdministratorString As String = "|administrator|verwalter|beheerder|administrateur|administrador|" ' English, German, Dutch, French, Spanish

    Public Shared Function isAdministrator(ByVal ACTAPP As Act.UI.ActApplication) As Boolean

        If ACTAPP IsNot Nothing Then
            Return (InStr(AdministratorString, "|" & ACTAPP.ActFramework.CurrentUser.Role.Name & "|", CompareMethod.Text) > 0)
        Else
        End If

    End Function

End Class
