' Wraps one OLE DB connection whose connection string is chosen by the constructor. OpenConnection
' opens it lazily and opens a new one when it is no longer open. The Command property hands out a
' command bound to that connection.
Imports System.Data.OleDb
Imports Act.UI
Public Class ActOLE

    Private _Connection As OleDbConnection
    Private _ConnString As String
    Private _Command As OleDbCommand

    Sub New(ByVal ACTAPPL As ActApplication)
        _ConnString = ACTAPPL.ActFramework.CurrentACTOLEDB2
    End Sub

    Sub New(ByVal PadFile As String, ByVal Username As String)
        ' The password comes from DBPasswordManager for this file and user instead of being passed
        ' in.
        Dim DBPassword As String = Fenmelix.AlleVo.DBPasswordManager.getDBPassword(PadFile, Username)
        _ConnString = "Provider=ACTOLEDB2.1;Data Source=" & PadFile & ";User ID=" & Username & ";Password=" & DBPassword & ";"
    End Sub


    Friend Sub New(ByVal PadFile As String, ByVal Username As String, ByVal Password As String)
        _ConnString = "Provider=ACTOLEDB2.1;Data Source=" & PadFile & ";User ID=" & Username & ";Password=" & Password & ";"
    End Sub


    ''' <summary>
    ''' Failure is reported as ConnectionState.Closed rather than thrown, and _Connection stays
    ''' Nothing so the next call tries again.
    ''' </summary>
    Public Function OpenConnection() As ConnectionState
        If Not _Connection Is Nothing Then
            Return ReactivateConnection()
        Else
            Dim cTMPConn As OleDbConnection = New OleDbConnection()
            Try
                cTMPConn.ConnectionString() = _ConnString
                cTMPConn.Open()
                _Connection = cTMPConn
                Return ConnectionState.Open
            Catch ex As Exception
                Return ConnectionState.Closed
            End Try
        End If
    End Function

    Private Function ReactivateConnection() As ConnectionState
        If (_Connection.State <> ConnectionState.Open) Then
            Dim oldConnection As OleDbConnection = _Connection
            CloseConnection()
            ' Clearing the field sends OpenConnection to its open-new branch; left set,
            ' OpenConnection would call straight back into this method.
            _Connection = Nothing
            Dim state As ConnectionState = OpenConnection()
            ' A command bound to the old connection is moved to the new one.
            If _Command IsNot Nothing AndAlso _Command.Connection Is oldConnection Then _Command.Connection = _Connection
            Return state
        End If
        Return ConnectionState.Open
    End Function


    Public ReadOnly Property Connection() As OleDbConnection
        Get
            Return _Connection
        End Get
    End Property

    Public Property Command() As OleDbCommand
        Set(ByVal value As OleDbCommand)
            _Command = value
        End Set

        Get
            If _Command Is Nothing Then _Command = New OleDbCommand
            ' A command read before any connection exists stays unbound, and a later read binds it
            ' once _Connection is set.
            If _Command.Connection Is Nothing Then
                _Command.Connection = _Connection
            End If
            Return _Command
        End Get
    End Property

    Public Sub CloseConnection()
        Try
            ' Errors are swallowed, including a call made before any connection was created.
            _Connection.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
