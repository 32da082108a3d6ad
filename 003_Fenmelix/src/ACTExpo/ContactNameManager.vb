' Recovers the text a contact's full name holds before its first name and after its last name;
' each helper returns Nothing when that name part is empty or not found.
Imports System.ServiceModel
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Shared
Imports Act.Shared.Collections
Imports Act.Framework.Core
Imports Act.Framework.Security.Core
Imports Act.Framework.Serialization
Imports Act.Framework.Table
Namespace ACTExpo
Public Class ContactNameManager

    Public Shared Function GetFirstNamePrefix(ByVal c As Contact) As String
        Dim ret As String = Nothing
        Try
            If Not c.FirstName = String.Empty Then
                ' For FullName "Dr. Jane Smith Jr." and FirstName "Jane", idx is 4, giving "Dr.";
                ' an absent first name makes idx -1, Substring throws and Nothing is returned.
                Dim idx As Integer = c.FullName.IndexOf(c.FirstName)
                ret = c.FullName.Substring(0, idx).Trim()
            End If
        Catch ex As Exception
            'Ignore formatting error
        End Try
        Return ret
    End Function

    Public Shared Function GetLastNameSuffix(ByVal c As Contact) As String
        Dim ret As String = Nothing
        Try
            If Not c.LastName = String.Empty Then
                Dim pos As Integer = c.FullName.IndexOf(c.LastName)
                ' With LastName "Smith" in that same name, pos is 9 and idx 14, so " Jr." trims to
                ' "Jr.".
                Dim idx As Integer = pos + c.LastName.Length
                If pos >= 0 Then ret = c.FullName.Substring(idx).Trim()
            End If
        Catch ex As Exception
            'Ignore formatting error
        End Try
        Return ret
    End Function

End Class
End Namespace
