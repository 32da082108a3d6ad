' Holds one downloaded tar file with a numbering and its own random Guid, which names a folder
' beside that file for extraction.
Imports System.IO

Public Class DownloadedFile
    Public Property Guid As Guid
    Public Property TarFileFullName As String
    Public Property FileNumber As Integer
    Public ReadOnly Property ExtractDirectory As DirectoryInfo
        Get
            Dim fileInfo As New FileInfo(TarFileFullName)
            Dim di As New DirectoryInfo(Path.Combine(fileInfo.Directory.FullName, Me.Guid.ToString))
            ' The folder is created on every read, and Create does nothing if it already exists,
            ' so repeated reads return the same folder for this instance.
            di.Create()
            Return di
        End Get
    End Property

    Public Sub New(fileName As String, fileNumber As Integer)
        Me.Guid = System.Guid.NewGuid
        TarFileFullName = fileName
        Me.FileNumber = fileNumber
    End Sub
End Class
