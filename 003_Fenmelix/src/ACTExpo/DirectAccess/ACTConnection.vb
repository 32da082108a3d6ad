Imports System.Data
Imports System.Data.SqlClient

Namespace ACTExpo.DirectAccess
    ''' <summary>
    ''' One SQL connection to the host's database per instance, with the connection string the host
    ''' holds (Hack.GetConnectionString). StartSession reuses the connection while it is open, and
    ''' returns Nothing when it can't be opened.
    ''' </summary>
    Public Class ACTConnection
        Private _Session As SqlConnection

        Public Function StartSession() As SqlConnection
            Return StartSession(Hack.GetConnectionString())
        End Function

        Public Function StartSession(ByVal ACTAPPL As Act.UI.ActApplication) As SqlConnection
            Return StartSession(Hack.GetConnectionString())
        End Function

        Public Function StartSession(ByVal ConnectionString As String) As SqlConnection
            If _Session IsNot Nothing AndAlso _Session.State = ConnectionState.Open Then Return _Session
            CloseConexion()
            Dim cnxSession As New SqlConnection
            Try
                cnxSession.ConnectionString = ConnectionString
                cnxSession.Open()
                _Session = cnxSession
                Return _Session
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public ReadOnly Property Session() As SqlConnection
            Get
                Return _Session
            End Get
        End Property

        Public Sub CloseConexion()
            Try
                If _Session IsNot Nothing Then _Session.Close()
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
