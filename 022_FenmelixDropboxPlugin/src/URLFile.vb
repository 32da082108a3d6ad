' Reads and writes an INI-style Internet shortcut (.url) file, keeping every key in the
' InternetShortcut section through the inherited OldIniFile accessors. One constructor opens a
' given file. The other builds a shortcut in the temp folder, named after the file to upload, and
' writes the URL, a remote path and a fixed remote icon. isDropbox checks whether a file is such a
' shortcut by comparing its IconFile to that icon.
Imports Fenmelix.ACTExpo.Files

Public Class URLFile
    Inherits OldIniFile

    Const INTERNET_SHORTCUT As String = "InternetShortcut"
    Const REMOTE_ICON_FILE As String = "https://dt8kf6553cww8.cloudfront.net/static/images/favicon-vflk5FiAC.ico"


    Sub New(ByVal fileName As String)
        MyBase.New(fileName)
    End Sub

    ''' <summary>
    ''' Construit un fichier .URL à partir d'un fichier d'entrée
    ''' </summary>
    Public Sub New(ByVal fileToUploadName As String, url As String)

        ' The base class gets the temp path before any key is written; for example,
        ' C:\data\report.pdf gives report.url in the temp folder.
        MyBase.New(GetTempShortcutFileName(fileToUploadName))

        Dim fic = New IO.FileInfo(Filename)
        If fic.Exists Then
            ' Clears the keys left by an earlier shortcut that had the same name.
            DeleteSection(INTERNET_SHORTCUT)
        End If

        Me.URL = url
        ' Only the file name is kept, so C:\data\report.pdf becomes report.pdf under the default
        ' upload folder.
        Me.RemotePath = String.Format("{0}/{1}", Plugin.DefaultUploadFolderPath, New IO.FileInfo(fileToUploadName).Name)

        SetKeyValue(INTERNET_SHORTCUT, "IconFile", REMOTE_ICON_FILE)
        SetKeyValue(INTERNET_SHORTCUT, "IconIndex", "1")
    End Sub

    Private Shared Function GetTempShortcutFileName(fileToUploadName As String) As String
        Dim fic = New IO.FileInfo(fileToUploadName)
        ' Files with the same name from different folders map to the same shortcut path.
        Return IO.Path.Combine(IO.Path.GetTempPath, IO.Path.ChangeExtension(fic.Name, ".url"))
    End Function

    Public Property URL As String
        Get
            Return GetKeyValue(INTERNET_SHORTCUT, "URL")
        End Get
        Set(value As String)
            SetKeyValue(INTERNET_SHORTCUT, "URL", value)
        End Set
    End Property

    Public Property RemotePath As String
        Get
            Return GetKeyValue(INTERNET_SHORTCUT, "RemotePath")
        End Get
        Set(value As String)
            SetKeyValue(INTERNET_SHORTCUT, "RemotePath", value)
        End Set
    End Property

    Private Property IconFile As String
        Get
            Return GetKeyValue(INTERNET_SHORTCUT, "IconFile")
        End Get
        Set(value As String)
            SetKeyValue(INTERNET_SHORTCUT, "IconFile", REMOTE_ICON_FILE)
        End Set
    End Property

    Public Function isDropbox() As Boolean
        ' The match is exact, so any other icon value returns False.
        Return IconFile = REMOTE_ICON_FILE
    End Function

End Class
