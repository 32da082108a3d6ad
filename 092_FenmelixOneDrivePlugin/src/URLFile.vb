' Reads and writes Internet shortcut (.url) files through the inherited INI-file support, keeping
' every value in the InternetShortcut section. The two-argument constructor builds a shortcut in
' the temp folder for a file being uploaded, storing its URL and a fixed remote icon. isOneDrive
' later checks for that icon, and RemoteID turns the URL's cid and resid query values into an
' identifier.
Option Strict Off

Imports System.Threading.Thread
Imports Act.Shared.Collections.Generic
Imports Act.Framework.Collections
Imports Fenmelix.ActExpo.Files
Imports Fenmelix.ActExpo.Core.TokenManagers

Public Class URLFile
    Inherits OldIniFile

    Private Const INTERNET_SHORTCUT As String = "InternetShortcut"
    Private Const REMOTE_ICON_FILE As String = "https://p.sfx.ms/images/favicon.ico"

    Public Sub New(fileName As String)
        MyBase.New(fileName)
    End Sub

    Public Sub New(fileToUploadName As String, url As String)
        ' The shortcut path is derived from the upload's file name; for example,
        ' "C:\docs\report.docx" becomes "report.url" in the temp folder.
        MyBase.New(GetTempShortcutFileName(fileToUploadName))

        Dim fi As New IO.FileInfo(Me.Filename)

        ' Clearing the section of an existing file stops keys from an earlier shortcut with the
        ' same name from surviving.
        If fi.Exists Then
            Me.DeleteSection(INTERNET_SHORTCUT)
        End If

        Me.URL = url
        MyBase.SetKeyValue(INTERNET_SHORTCUT, "IconFile", REMOTE_ICON_FILE)
        Me.SetKeyValue(INTERNET_SHORTCUT, "IconIndex", "1")
    End Sub

    Public Property URL As String
        Get
            Return MyBase.GetKeyValue(INTERNET_SHORTCUT, "URL")
        End Get
        Set(value As String)
            Me.SetKeyValue(INTERNET_SHORTCUT, "URL", value)
        End Set
    End Property

    Private Property IconFile As String
        Get
            Return MyBase.GetKeyValue(INTERNET_SHORTCUT, "IconFile")
        End Get
        Set(value As String)
            Me.SetKeyValue(INTERNET_SHORTCUT, "IconFile", REMOTE_ICON_FILE)
        End Set
    End Property

    Public ReadOnly Property RemoteID As String
        Get
            If Me.URL <> String.Empty Then
                Dim fileUri = New Uri(Me.URL)
                Dim queryString = Web.HttpUtility.ParseQueryString(fileUri.Query)
                ' For example, "?cid=A1&resid=B2" gives "file.A1.B2". A missing parameter leaves
                ' its slot empty.
                Return String.Format("file.{0}.{1}", queryString("cid"), queryString("resid"))
            End If
            Return Nothing
        End Get
    End Property

    Public Function isOneDrive() As Boolean
        ' Only the icon value is compared, so any shortcut carrying this icon URL counts.
        Return Me.IconFile = REMOTE_ICON_FILE
    End Function

    Private Shared Function GetTempShortcutFileName(fileToUploadName As String) As String
        Dim fi = New IO.FileInfo(fileToUploadName)

        Return IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.ChangeExtension(fi.Name, ".url"))
    End Function

End Class
