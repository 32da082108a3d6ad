Imports Act.Framework

Imports Fenmelix.ACTExpo.Forms
Imports Fenmelix.ACTExpo

Namespace ACTExpo
Public Class FrameworkLogon

#Region "Public shared functions"

    ''' <summary>
    ''' Opens a connexion to the given database with the given user.
    ''' </summary>
    ''' <param name="ACTFM">Framework instance to log on</param>
    ''' <param name="PadFile">Database to connect to</param>
    ''' <param name="Username">User to log with</param>
    ''' <returns>Logged on Framework status. True if successfully logged, False otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function Logon(ByRef ACTFM As ActFramework, ByVal PadFile As String, ByVal Username As String) As Boolean
        Dim pwd As String
        ' The stored password may be Nothing or outdated. It is not validated before LogOn.
        pwd = DBPasswordManager.RetrieveDBPassword(PadFile, Username)
        Try
            ACTFM.LogOn(PadFile, Username, pwd)
        Catch ex As Exception
            ' LogOn is called again with the password returned by the prompt. The result is the
            ' framework's state after that attempt.
            Dim frmDBLogon As New FormLogon(PadFile, Username)

            If frmDBLogon.ShowDialog() = DialogResult.OK Then
                DBPasswordManager.SaveEncryptedPassword(PadFile, Username, frmDBLogon.ReturnedValidPassword)
                ACTFM.LogOn(PadFile, Username, frmDBLogon.ReturnedValidPassword)
            End If
        End Try
        ' True only when the framework reports being logged on.
        Return ACTFM.IsLoggedOn
    End Function


    ''' <summary>
    ''' Opens a connexion to the given database with the given user.
    ''' </summary>
    ''' <param name="ACTFM">Framework instance to log on</param>
    ''' <param name="PadFile">Database to connect to</param>
    ''' <param name="Username">User to log with</param>
    ''' <param name="Password">Corresponding password</param>
    ''' <returns>Logged on Framework status. True if successfully logged, False otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function Logon(ByRef ACTFM As ActFramework, ByVal PadFile As String, ByVal Username As String, ByVal Password As String) As Boolean

        ' ACTFM is ByRef, so the caller's variable now points to this new instance. Any framework
        ' passed in is replaced, not logged off.
        ACTFM = New ActFramework()
        Try
            ACTFM.LogOn(PadFile, Username, Password)
        Catch ex As Exception
            Dim frmDBLogon As New FormLogon(PadFile, Username)

            If frmDBLogon.ShowDialog() = DialogResult.OK Then
                ' Saved under the same registry layout that RetrieveDBPassword reads.
                DBPasswordManager.SaveEncryptedPassword(PadFile, Username, frmDBLogon.ReturnedValidPassword)
                ACTFM.LogOn(PadFile, Username, frmDBLogon.ReturnedValidPassword)
            End If
        End Try
        Return ACTFM.IsLoggedOn
    End Function

#End Region

End Class
End Namespace
