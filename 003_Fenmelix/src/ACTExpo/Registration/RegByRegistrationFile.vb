' Detects a "Registration.dat" file in the add-on's data folder and turns it into a
' RegistrationInfo. The code stored in the file for the current user is checked by
' RegByRegistryCode.GetRegistrationInfo, and a passing result is relabelled as registered by
' licence file.
Imports Fenmelix.ACTExpo.Files
Imports Act.UI

Namespace ACTExpo.Registration
    Friend Class RegByRegistrationFile
        ''' <summary>
        ''' Only checks that the file exists; its contents are neither read nor checked here.
        ''' </summary>
        Public Shared Function isRegByFile(Addon As FenmelixAddon) As Boolean
            Dim f1 As New System.IO.FileInfo(Addon.DataFolder + "\" + "Registration.dat")
            Try
                If f1 IsNot Nothing Then
                    Return f1.Exists
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function
        Shared Function GetRegistrationInfo(ByVal Addon As FenmelixAddon, ByVal ACTAPPL As ActApplication, Username As String, ByRef RegCode As String) As Registration.RegistrationInfo
            Dim FileName As String = Addon.DataFolder + "\" + "Registration.dat"
            Dim bNewUser As Boolean = False
            Dim f As New System.IO.FileInfo(FileName)
            If f.Exists Then 'we found the license file
                Addon.Registration.Log.Write("Found Registration File")
                Dim RegFile As New OldIniFile(FileName)
                ' The key is Addon.Registration.Username, while the Username argument goes on to
                ' validation; a missing key yields "". RegCode is ByRef, so the caller receives
                ' the code read.
                RegCode = RegFile.GetKeyValue("Registration", Addon.Registration.Username, "")
                Dim t = RegByRegistryCode.GetRegistrationInfo(Addon, ACTAPPL, Username, RegCode, True)
                ' A file holding an invalid code is treated the same as a missing file.
                If t.Type = RegistrationInfo.RegistrationType.NotRegistered Then Return Nothing
                ' Any other validated type is overwritten, so callers see only the licence-file
                ' outcome.
                t.Type = RegistrationInfo.RegistrationType.RegisteredByLicenseFile
                Return t
            Else
                Return Nothing
            End If
        End Function
    End Class
End Namespace
