' Checks, ignoring case, whether the current user's role name is one of the pipe-delimited
' administrator names; a missing application returns False.
Imports Act.UI
Namespace ACTExpo
Public Class UserRoles
    Private Shared AdministratorString As String = "|administrator|verwalter|beheerder|administrateur|administrador|"

    Public Shared Function isAdministrator(ByVal ACTAPP As ActApplication) As Boolean
        If Not ACTAPP Is Nothing Then
            Return InStr(AdministratorString, "|" + ACTAPP.ActFramework.CurrentUser.Role.Name + "|", CompareMethod.Text) > 0
        End If
    End Function
End Class
End Namespace
