Option Compare Text
Option Explicit On
Option Strict On

Imports Act.UI

Public Class clsUserRoles

#Region "Administrator Utilities"

    ''' <summary>
    ''' The pipes make only whole role names match. Option Compare Text makes "Administrator" match
    ''' too.
    ''' </summary>
    Private Shared AdministratorString As String = "|administrator|verwalter|beheerder|administrateur|administrador|" 'Cater for top user in different languages NL FR DE ES PT
    'will also match English versions
    Public Shared Function isAdministrator(ByVal ACTAPP As ActApplication) As Boolean
        ' If ACTAPP is Nothing, the function returns False.
        If Not ACTAPP Is Nothing Then
            Return (InStr(AdministratorString, "|" & ACTAPP.ActFramework.CurrentUser.Role.Name & "|") > 0)
        End If
    End Function

#End Region


End Class
