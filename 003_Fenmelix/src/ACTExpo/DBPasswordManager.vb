Imports Microsoft.Win32

Imports Fenmelix.ACTExpo.Forms

Namespace ACTExpo
''' <summary>
''' Under HKCU\Software\Fenmelix\DBs, each value maps an index to a pad file path. Subkey
''' DB&lt;index&gt; holds one encrypted password per user name plus TruePath.
''' </summary>
Friend Class DBPasswordManager

#Region "Public shared functions"

    ''' <summary>
    ''' Gets the decrypted and valid password related to the provided Username, PadFile, and stored in the window registry
    ''' </summary>
    ''' <param name="PadFile">Database to log on</param>
    ''' <param name="Username">Username to log on</param>
    ''' <returns>Valid and correct password if found, otherwise nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function getDBPassword(ByVal PadFile As String, ByVal Username As String) As String
        Dim pwd As String
        ' Nothing when the pad file has never been stored.
        pwd = RetrieveDBPassword(PadFile, Username) 'search and return decrypted password from registry

        ' Validity is checked by really opening a connection with the credentials.
        If (isPasswordValid(PadFile, Username, pwd)) Then 'checks the decrypted password
            Return pwd
        Else
            Dim frmDBLogon As New Forms.FormLogon(PadFile, Username)

            If frmDBLogon.ShowDialog() = DialogResult.OK Then
                ' Only a password confirmed through the form is saved.
                SaveEncryptedPassword(PadFile, Username, frmDBLogon.ReturnedValidPassword)
                Return frmDBLogon.ReturnedValidPassword
            Else
                ' Nothing when the user cancels the logon form.
                Return Nothing
            End If
        End If
    End Function
#End Region

#Region "Search for the password in the window registry"

    ''' <summary>
    ''' Get the decrypted and valid password for the given database, credential and return it in string format, or Nothing otherwise.
    ''' </summary>
    ''' <param name="PadFile">Database to log on</param>
    ''' <param name="Username">Username to log on</param>
    ''' <returns>password, or nothing if not found. Note that it can be invalid.</returns>
    ''' <remarks></remarks>
    Friend Shared Function RetrieveDBPassword(ByVal PadFile As String, ByVal Username As String) As String
        Dim dbIndex As Integer
        dbIndex = GetDatabaseIndex(PadFile) 'returns -1 if PadFile not found
        If dbIndex <> -1 Then
            Dim regKey As RegistryKey
            ' CreateSubKey also creates the key if it is absent. For an unknown user name,
            ' GetValue gives Nothing.
            regKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & dbIndex)
            ' Decryption must stay paired with the encryption used in SaveEncryptedPassword:
            ' EncryptString stores UTF-8, which DecryptString reads back (DecryptString2 reads each
            ' byte as a character of its own, so accented letters would come back garbled).
            Return Crypto.DecryptString(regKey.GetValue(Username))
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Password validity check"

    ''' <summary>
    ''' Check whether the Username and the Password enables to connect to the PadFile
    ''' </summary>
    ''' <param name="PadFile">Database to log on</param>
    ''' <param name="Username">Username to log on</param>
    ''' <param name="Password">Password to check</param>
    ''' <returns>validity</returns>
    ''' <remarks></remarks>
    Friend Shared Function isPasswordValid(ByVal PadFile As String, ByVal Username As String, ByVal Password As String) As Boolean
        ' Uses a separate connection that is closed again. No framework logon is kept.
        Dim testConnection As New ActOLE(PadFile, Username, Password) 'create testing connexion instance
        If testConnection.OpenConnection() = ConnectionState.Open Then 'connect
            testConnection.CloseConnection() 'disconnect
            Return True
        End If
        Return False
    End Function

#End Region

#Region "Save credentials in registry"

    ''' <summary>
    ''' Store the encrypted password and PadFile file in the window registry, if the Username doesn't already exists.
    ''' Adds a reference to an already existing PadFile, otherwise create a new reference.
    ''' </summary>
    ''' <param name="PadFile">Database to log on and to store</param>
    ''' <param name="Username">Username to log on and to store</param>
    ''' <param name="Password">Password to encrypt and to store</param>
    ''' <remarks></remarks>
    Friend Shared Sub SaveEncryptedPassword(ByVal PadFile As String, ByVal Username As String, ByVal Password As String)
        Dim regKey As RegistryKey
        Dim dbIndex As Integer
        regKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        dbIndex = GetDatabaseIndex(PadFile)
        If dbIndex = -1 Then
            ' A new pad file takes the next free index.
            dbIndex = GetNextIndex()
        End If
        ' The integer index becomes the value name, e.g. "2" pointing to the path.
        regKey.SetValue(dbIndex, PadFile) 'reference the padfile
        regKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & dbIndex) 'create reference to padfile
        ' Replaces any password stored earlier for the same user name.
        regKey.SetValue(Username, Crypto.EncryptString(Password)) 'store encrypted password
        regKey.SetValue("TruePath", PadFile) ' save PadFile value
    End Sub
#End Region

#Region "Helpers used by this class"
    ''' <summary>
    ''' Check if the Path is known. If yes, return its index in the window registry, otherwise return -1
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns>the path index in window registry, -1 if not found</returns>
    ''' <remarks></remarks>
    Private Shared Function GetDatabaseIndex(ByVal Path As String)
        Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim listPadFiles() As String = regKey.GetValueNames
        If (Not listPadFiles Is Nothing) Then
            For i As Integer = 0 To listPadFiles.GetUpperBound(0)
                If regKey.GetValue(listPadFiles(i)) = Path Then
                    ' Returns the position in GetValueNames, not the value name. The two only
                    ' agree while names are written as 0, 1, 2… with none removed.
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Get the current number of databases and return it
    ''' </summary>
    ''' <returns>the next reference index, 0 otherwise</returns>
    ''' <remarks></remarks>
    Private Shared Function GetNextIndex() As Integer
        Dim regkey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim ListPadFile() As String = regkey.GetValueNames
        ' Example: values "0" and "1" give upper bound 1, so the next index is 2. With no values
        ' the bound is -1, so it gives 0.
        Return ListPadFile.GetUpperBound(0) + 1
    End Function

#End Region

End Class

End Namespace
