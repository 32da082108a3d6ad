' Keeps one SqlConnection per instance, opening it on the first StartSession call and reusing it
' while it stays open. If the stored connection is found in any other state, it is closed, dropped
' and reopened with the given string. A failed open returns Nothing rather than throwing, so
' callers must expect a null connection. ACTConnection takes its connection string from
' Hack.GetConnectionString instead of a caller-supplied one.
Imports System.Data
Imports System.Data.SqlClient

Public MustInherit Class Connection
    Public Shared ConnString As String
    Private _Session As SqlConnection
    Public Function StartSession(ByVal ConnectionString As String) As SqlConnection
        ' A stored session goes through ReactivateSession, which either returns it as is or clears
        ' it and calls back into this method to open a fresh one.
        If _Session IsNot Nothing Then
            Return ReactivateSession(ConnectionString)
        Else
            Dim cnxSession As New SqlConnection
            Try
                cnxSession.ConnectionString = ConnectionString
                cnxSession.Open()
                _Session = cnxSession
                Return _Session
            Catch ex As Exception
                Return Nothing
            End Try
        End If
    End Function
    Private Function ReactivateSession(ByVal ConnectionString As String) As SqlConnection
        If _Session.State <> ConnectionState.Open Then
            CloseConexion()
            _Session = Nothing
            Return StartSession(ConnectionString)
        Else
            Return _Session
        End If
    End Function
    Public ReadOnly Property Session() As SqlConnection
        Get
            Return _Session
        End Get
    End Property
    ''' <summary>
    ''' Any error on close is swallowed, including the NullReferenceException raised when no session
    ''' was ever opened.
    ''' </summary>
    Public Sub CloseConexion()
        Try
            _Session.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
Public Class ACTConnection
    Inherits Connection
    Public Shared Shadows ConnString As String
    Public Overloads Function StartSession() As SqlConnection
        Return MyBase.StartSession(Fenmelix.ACTExpo.Hack.GetConnectionString())
    End Function
End Class
