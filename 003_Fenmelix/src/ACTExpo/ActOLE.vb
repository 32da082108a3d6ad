Namespace ACTExpo
''' <summary>
''' Holds at most one OleDb connection per instance. It is opened on demand by OpenConnection, and
''' its connection string is fixed at construction.
''' </summary>
Public Class ActOLE
    ' Simplifie les connexion à ACT, des fonctions pratiques pour ceux qui n'ont jamais manipulé de connexion ADO hors ACT!
    Dim _Connection As OleDb.OleDbConnection
    Dim _ConnString As String
    Dim _Command As OleDb.OleDbCommand

    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication)
        _ConnString = ACTAPPL.ActFramework.CurrentACTOLEDB2
    End Sub

    Public Sub New(ByVal ActFM As Act.Framework.ActFramework)
        _ConnString = ActFM.CurrentACTOLEDB2
    End Sub

    Public Sub New(ByVal PadFile As String, ByVal Username As String)
        'Ouvre une base de données ACT! à l'aide de PadFile et de son Username; va chercher automatiquement le password dans la base de registre

        Dim Pass As String = DBPasswordManager.getDBPassword(PadFile, Username)

        ' The password comes from DBPasswordManager for this pad file and user name.
        _ConnString = "Provider=ACTOLEDB2.1;Data Source=" & PadFile & ";User ID=" & Username & ";Password=" & Pass & ";"
    End Sub

    Friend Sub New(ByVal PadFile As String, ByVal Username As String, ByVal Password As String)
        'Note : Contrairement aux application ACT! Desktop, l'OLE-DB Provider ne peut rentrer automatiquement dans la table 
        ' du DB_PASSWORD.  Pour ces raison, si vous voulez ouvrir des PAD par OLE-DB, vous devez connaître le mot de passe, 
        'étant donnée que vous ne pouvez pas d'ACT! Application lire la table contenant les mots de passe. (REF à DBPasswordManger)
        '! N'utiliser pas cette fonction à moins que vous voulez connaître le mot de passe 

        _ConnString = "Provider=ACTOLEDB2.1;Data Source=" & PadFile & ";User ID=" & Username & ";Password=" & Password & ";"
    End Sub

    ''' <summary>
    ''' Open failures return Closed instead of throwing. _Connection then stays Nothing, so the next
    ''' call tries a new connection.
    ''' </summary>
    Public Function OpenConnection() As System.Data.ConnectionState
        Dim _Conn As OleDb.OleDbConnection

        If Not _Connection Is Nothing Then
            ' Vérifier si l'instance encore connecté, sinon reconnecter (Ferme l'instance et reouvre)
            Return ReactivateConnection()
        Else
            _Conn = New OleDb.OleDbConnection

            Try
                _Conn.ConnectionString = _ConnString
                _Conn.Open()
                _Connection = _Conn
                Return ConnectionState.Open
            Catch ex As Exception
                Return ConnectionState.Closed
            End Try

        End If
    End Function


    ''' <summary>
    ''' _Connection is reset to Nothing before calling OpenConnection. Without that, OpenConnection
    ''' would route straight back here and recurse.
    ''' </summary>
    Private Function ReactivateConnection() As System.Data.ConnectionState

        If _Connection.State <> ConnectionState.Open Then
            Dim _Old As OleDb.OleDbConnection = _Connection
            CloseConnection()
            _Connection = Nothing
            Dim _State As System.Data.ConnectionState = OpenConnection()
            If Not _Command Is Nothing AndAlso _Command.Connection Is _Old Then
                _Command.Connection = _Connection
            End If
            Return _State
        Else
            'Déjà connectée
            Return ConnectionState.Open
        End If

    End Function

    ''' <summary>
    ''' Nothing until OpenConnection has succeeded once.
    ''' </summary>
    Public ReadOnly Property Connection() As System.Data.OleDb.OleDbConnection
        Get
            Return _Connection
        End Get
    End Property

    Public Property Command() As System.Data.OleDb.OleDbCommand
        Get
            If _Command Is Nothing Then
                _Command = New System.Data.OleDb.OleDbCommand
            End If
            ' The command is bound on first read. If it was read before OpenConnection, it stays
            ' unbound and is bound on a later read. A connection created later by
            ' ReactivateConnection replaces the old one on a command that was bound to it.
            If _Command.Connection Is Nothing Then
                'On change pas la connection après, donc on peut rester avec.
                _Command.Connection = _Connection

            End If

            Return _Command
        End Get
        Set(ByVal value As System.Data.OleDb.OleDbCommand)
            _Command = value
        End Set
    End Property

    ''' <summary>
    ''' Any error is ignored, including the case where no connection was ever opened.
    ''' </summary>
    Public Sub CloseConnection()
        Try
            _Connection.Close()
        Catch ex As Exception

        End Try
    End Sub


End Class
End Namespace
