' Logs on to an ACT database and, when that fails, shows a logon form and stores the chosen path
' and credentials under HKCU Software\Fenmelix\DBs. That key maps index-named values to database
' paths, and each index has a DB subkey holding encrypted passwords by user name plus TruePath.
' The shared Key field is reopened by every method.
Imports Plugin
Imports ACT.Common
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Act.Shared
Imports Act.Framework

Public Class clsLogon
    Private Shared Key As RegistryKey

    Public Shared Function LogonFM(ByVal DBName As AFCFileInfoExt, ByVal DBPath As String, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim TempDB As String
        TempDB = DBName.Fullname
        Try
            ' Any exception here falls through to the interactive logon form.
            ACTFM.LogOn(DBPath, UserName, Password)
        Catch ex As Exception
            Dim Logon As New FormLogon(DBName.CoreFileName, DBPath, UserName)
            If Logon.ShowDialog = DialogResult.OK Then
                DBName = New AFCFileInfoExt(Logon.ReturnedDB)
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                Dim DatabaseIndex As Integer = GetDatabaseIndex(DBPath)
                If DatabaseIndex = -1 Then
                    DatabaseIndex = GetNextIndex()
                End If
                Key.SetValue(CStr(DatabaseIndex), DBPath)
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(DatabaseIndex))
                ' The value name is the user name and its data the encrypted password.
                Key.SetValue(UserName, Crypto.EncryptString(Logon.ReturnedPassword))
                Key.SetValue("TruePath", Logon.ReturnedDB)
            End If
        End Try
        ' The result comes from the session, so a cancelled form reports whatever IsLoggedOn
        ' holds.
        Return ACTFM.IsLoggedOn
    End Function
    Public Shared Function GetDatabaseIndex(ByVal Path As String)
        Dim KeyValues As String()
        Dim i As Integer
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        KeyValues = Key.GetValueNames
        If Not KeyValues Is Nothing Then
            For i = 0 To KeyValues.GetUpperBound(0)
                If Key.GetValue(KeyValues(i)) = Path Then
                    ' Returns the position in the value-name list, not the value's name.
                    Return i
                End If
            Next
        End If
        Return -1
    End Function
    Private Shared Function GetNextIndex() As Integer
        Dim KeyValues As String()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        KeyValues = Key.GetValueNames
        ' With no values the upper bound is -1, giving index 0.
        Return KeyValues.GetUpperBound(0) + 1
    End Function

End Class
