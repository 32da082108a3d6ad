Imports Act.Framework
Imports Microsoft.Win32
Imports System.IO

''' <summary>
''' Logs on through the shared ActFM session and turns the outcome into a LogonEnum value, so
''' callers can react without catching Act! exceptions themselves.
''' </summary>
Public Class DatabaseLogon

    Enum LogonEnum
        Unknown = 0
        Ok = 1
        Failed = 2
        FailedLocked = 3
        FailedNotAdmin = 4
        FailedSync = 5
        WrongActVersion = 6
        DatabaseNeedsUpdating = 7
    End Enum

    ''' <summary>
    ''' Role names are pipe-delimited so that searching for "|" &amp; name &amp; "|" matches whole
    ''' names only. For example, "Administrator" matches but "Admin" does not.
    ''' </summary>
    Private Shared AdministratorString As String = "|administrator|verwalter|beheerder|administrateur|administrador|"

    ''' <summary>
    ''' Logs on with the database path and logon name stored in the settings.
    ''' </summary>
    ''' <param name="password"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function Logon(password As String) As LogonEnum
        Dim RetVal As LogonEnum = LogonEnum.Unknown
        If ActFM Is Nothing Then ActFM = New ActFramework
        If ActFM Is Nothing Then Return LogonEnum.Failed

        ' If the shared session is already logged on, Ok is returned without using the password.
        If ActFM.IsLoggedOn Then
            RetVal = LogonEnum.Ok
        Else
            Try
                Dim filename As String = key.GetValue("DBPath")

                Dim username As String = key.GetValue("Username")

                Call ActFM.LogOn(filename, username, password)

                If ActFM.IsLoggedOn Then


                    RetVal = LogonEnum.Ok
                Else
                    RetVal = LogonEnum.Failed
                End If
            Catch ex As Exception
                ' Known Act! exceptions map to their own results so the caller can show a fitting
                ' message. Any other exception is shown here and reported as Failed.
                If TypeOf ex Is LockedDatabaseException Then
                    RetVal = LogonEnum.FailedLocked
                ElseIf TypeOf ex Is NonSyncRemoteUserException Then
                    RetVal = LogonEnum.FailedSync
                ElseIf TypeOf ex Is ActVersionMismatchException OrElse TypeOf ex Is FileNotFoundException Then
                    RetVal = LogonEnum.WrongActVersion
                ElseIf TypeOf ex Is SchemaVersionMismatchException Then
                    RetVal = LogonEnum.DatabaseNeedsUpdating
                Else
                    MessageBox.Show("Unable to log you on: " & ex.Message, prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RetVal = LogonEnum.Failed
                End If
            End Try
        End If
        Return RetVal
    End Function
    ''' <summary>
    '''   Determines if the logged on user is an administrator (and as such can create new tables, setup new 
    ''' fields etc.)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Assumes the current Act! user is one who can calibrate tables (can change layouts etc.)</remarks>
    Shared Function isAdministrator(ActFM As ActFramework) As Boolean
        If ActFM IsNot Nothing Then
            ' CompareMethod.Text makes the role match case-insensitive. When ActFM is Nothing, the
            ' function returns the default False.
            Return InStr(AdministratorString, "|" & ActFM.CurrentUser.Role.Name & "|",
                         CompareMethod.Text) > 0
        Else

        End If
    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="password"></param>
    ''' <param name="logOff"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' All errors are returned if encountered. Failed only refers to an incorrect password. The actual function of logging on may throw an exception and as such return something else than failed.
    ''' </remarks>
    Friend Shared Function TestLogon(password As String, Optional logOff As Boolean = True) As LogonEnum
        Dim RetVal As LogonEnum = LogonEnum.Unknown

        ' With logOff False the session stays open for the caller to use.
        RetVal = DatabaseLogon.Logon(password)

        If RetVal = LogonEnum.Ok Then
            If Not DatabaseLogon.isAdministrator(ActFM) Then
                RetVal = LogonEnum.FailedNotAdmin
            End If
        End If
        ' Errors while logging off are ignored so they cannot replace the logon result.
        Try
            If logOff Then
                If ActFM IsNot Nothing Then
                    ActFM.LogOff()
                End If
            End If
        Catch ex As Exception

        End Try
        Return RetVal
    End Function

    Friend Shared Function IsLogonSet() As Boolean
        ' A missing value comes back as Nothing, which VB compares equal to String.Empty, giving
        ' False.
        Dim path As String = key.GetValue("DBPath")
        Dim username As String = key.GetValue("Username")
        If path = String.Empty Then Return False
        If username = String.Empty Then Return False
        Return True
    End Function

End Class
