' File subtype with an item count, a root path constant and a type constant.
Namespace Model
Public Class Folder
    Inherits File

    Public Const Root As String = "/me/SkyDrive"
    Public Const FolderType As String = "folder"

    Public Property Count As Long
End Class
End Namespace
