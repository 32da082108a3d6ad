' Keeps per-user database passwords in the current user's registry, encrypted with Crypto. A DBs
' key maps numeric value names to database file paths, and a DB<index> subkey next to it holds
' each username's encrypted password plus the path as TruePath. getDBPassword decrypts the stored
' password and checks it by opening a connection. If that fails, it shows a logon form and saves
' and returns the password that the form accepts.
Imports Microsoft.Win32
Friend Class DBPasswordManager
    ''' <summary>
    ''' Returns the password from the current user's register (encrypted but returned decrypted
    ''' </summary>
    ''' <param name="PadFile">Pad file path</param>
    ''' <param name="Username"></param>
    ''' <returns>password or null if not found</returns>
    ''' <remarks></remarks>
    Friend Shared Function getDBPassword(ByVal PadFile As String, ByVal Username As String) As String
        Dim Password As String = RetrieveDBPassword(PadFile, Username)

        If isPasswordValid(PadFile, Username, Password) Then
            Return Password
        Else
            ' Reached when the password is missing, cannot be decrypted or is rejected; any dialog
            ' result other than OK returns Nothing and saves nothing.
            Dim LogonForm As Fenmelix.AlleVo.Forms.FormLogon = New Fenmelix.AlleVo.Forms.FormLogon(PadFile, Username)
            If LogonForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                SaveEncryptedPassword(PadFile, Username, LogonForm.ReturnedValidPassword)
                Return LogonForm.ReturnedValidPassword
            Else
                Return Nothing
            End If
        End If

    End Function

    Friend Shared Function RetrieveDBPassword(ByVal PadFile As String, ByVal Username As String) As String
        Dim Key As RegistryKey
        '*** Check if db's already been accessed
        Dim DBIndex As Integer
        ' -1 means the file path is not registered, so there is no stored password to decrypt.
        DBIndex = CInt(GetDatabaseIndex(PadFile))
        If DBIndex <> -1 Then
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & DBIndex)
            ' A username with no stored value passes Nothing to DecryptString2, which returns it
            ' unchanged.
            Return Fenmelix.AlleVo.Crypto.DecryptString2(CStr(Key.GetValue(Username)))
        Else
            Return Nothing
        End If
    End Function

    Friend Shared Function isPasswordValid(ByVal PadFile As String, ByVal Username As String, ByVal Password As String) As Boolean
        Dim AO As ActOLE

        ' A password counts as valid only if a connection opens with these credentials; the
        ' connection is closed again at once.
        AO = New ActOLE(PadFile, Username, Password)
        If AO.OpenConnection = ConnectionState.Open Then
            AO.CloseConnection()
            Return True
        Else
            Return False
        End If

    End Function

    Friend Shared Sub SaveEncryptedPassword(ByVal PadFile As String, ByVal Username As String, ByVal Password As String)
        Dim Key As RegistryKey
        Dim iDBIndex As Integer

        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        'Get db index if exists, otherwise add a new index
        iDBIndex = CInt(GetDatabaseIndex(PadFile))
        If iDBIndex = -1 Then
            iDBIndex = GetNextIndex()
        End If
        ' Writes the index-to-path entry again even when the index already exists, which leaves it
        ' unchanged.
        Key.SetValue(CStr(iDBIndex), PadFile)

        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & iDBIndex)
        ' Encrypted with Crypto.EncryptString, the counterpart of the DecryptString2 call in
        ' RetrieveDBPassword.
        Key.SetValue(Username, Fenmelix.AlleVo.Crypto.EncryptString(Password))
        Key.SetValue("TruePath", PadFile)

    End Sub

    ''' <summary>
    ''' Returns the position, in GetValueNames order, of the first value whose data equals Path, as
    ''' a boxed Integer, or -1 when none matches. The paths are compared as stored text, without
    ''' normalising them.
    ''' </summary>
    Private Shared Function GetDatabaseIndex(ByVal Path As String) As Object

        Dim iDBKey As Microsoft.Win32.RegistryKey
        iDBKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim values() As String = iDBKey.GetValueNames()
        If Not values Is Nothing Then
            Dim I As Integer
            For I = 0 To values.GetUpperBound(0)
                If iDBKey.GetValue(values(I)) = Path Then
                    Return I
                End If
            Next
        End If

        Return -1

    End Function

    Private Shared Function GetNextIndex() As Integer
        Dim iDBKey As Microsoft.Win32.RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim values() As String = iDBKey.GetValueNames()
        ' Equals the number of values: an empty key has an upper bound of -1 and so gives index 0,
        ' and a key with two values gives 2.
        Return values.GetUpperBound(0) + 1

    End Function
End Class
