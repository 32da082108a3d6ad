Imports System.Xml.Serialization

''' <summary>The queries on the Queries menu, in menu order, kept as Bookmarks.xml in the data folder.</summary>
Public Class BookmarkList
    Inherits List(Of Bookmark)

    Private Shared ReadOnly Property FileName As String
        Get
            Return IO.Path.Combine(Plugin.DataFolder, "Bookmarks.xml")
        End Get
    End Property

    ''' <summary>The saved list; an empty one before any is saved.</summary>
    Public Shared Function Load() As BookmarkList
        If Not IO.File.Exists(FileName) Then Return New BookmarkList
        Using s = IO.File.OpenRead(FileName)
            Return CType(New XmlSerializer(GetType(BookmarkList)).Deserialize(s), BookmarkList)
        End Using
    End Function

    Public Sub Save()
        IO.Directory.CreateDirectory(Plugin.DataFolder)
        Using s = IO.File.Create(FileName)
            Call New XmlSerializer(GetType(BookmarkList)).Serialize(s, Me)
        End Using
    End Sub
End Class
