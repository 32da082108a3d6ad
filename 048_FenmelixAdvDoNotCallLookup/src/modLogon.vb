' Logs the shared framework object on to an ACT! database and remembers paths and encrypted
' passwords per user under HKEY_CURRENT_USER\Software\Fenmelix\DBs. That key holds numbered values
' whose data is a database path; a matching subkey DB<n> stores the encrypted password under the
' user name and the chosen path under TruePath. LogonFM falls back to a logon dialog when LogOn
' throws and writes these entries, and GetDatabaseIndex and GetNextIndex pick the number.
Imports Microsoft.Win32
Module modLogon

    Public Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean

        ' Keeps the computed file name before DBName is replaced by the dialog's choice.
        Dim TempFile As String = DBName.Fullname

        Try
            ACTFM.LogOn(DBPath, User, Password)

        Catch ex As Exception

            ' Any exception from LogOn leads here, whatever its cause.
            Dim Frm As New FormLogon(DBName.CoreFileName, DBPath, ExpReg.Username)
            If Frm.ShowDialog = DialogResult.OK Then

                ' Set new DBName
                DBName = New FileInfoExt(Frm.ReturnedDB)

                ' write to registry
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")

                Dim Index As Integer
                ' Bug decides which path identifies the entry, matching the lookup LaunchIt used
                ' to find it.
                If Bug Then
                    Index = GetDatabaseIndex(TempFile)
                    If Index = -1 Then
                        Index = GetNextIndex()
                    End If
                    ' The value name is the index as text, and its data is the path to match
                    ' later.
                    Key.SetValue(CStr(Index), TempFile)


                Else
                    Index = GetDatabaseIndex(DBPath)
                    If Index = -1 Then
                        Index = GetNextIndex()
                    End If
                    Key.SetValue(CStr(Index), DBPath)

                End If

                Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(Index))
                Key.SetValue(User, Crypto.EncryptString(Frm.ReturnedPassword))
                ' TruePath lets a later launch in the Bug case log on with the path the user
                ' actually chose.
                Key.SetValue("TruePath", Frm.ReturnedDB)

            End If
        End Try

        ' The result reflects only the LogOn attempt above; values from the dialog are stored for
        ' the next launch.
        Return ACTFM.IsLoggedOn

    End Function

    ''' <summary>
    ''' Returns the position in the GetValueNames array, not the number in the value's name; the
    ''' path comparison is a string equality under Option Strict Off.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)

        Dim i As Integer
        Using DBsKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            Dim DBlist() As String = DBsKey.GetValueNames
            If Not DBlist Is Nothing Then
                For i = 0 To DBlist.GetUpperBound(0)
                    If DBsKey.GetValue(DBlist(i)) = Path Then
                        Return i
                    End If
                Next
            End If
        End Using

        Return -1

    End Function

    Private Function GetNextIndex() As Integer

        Using DBsKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            Dim DBlist() As String = DBsKey.GetValueNames
            ' With no values the upper bound is -1, so the first index is 0; in general it equals
            ' the current value count.
            Return DBlist.GetUpperBound(0) + 1
        End Using

    End Function

End Module
