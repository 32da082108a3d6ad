Imports System.Xml.Serialization
Imports Fenmelix.ACTExpo

''' <summary>
''' The favorites of each kind of record, kept in the add-on's data folder as Favorites&lt;kind&gt;.xml.
''' </summary>
Public Class Bookmarks
    Private Shared Function FileOf(ByVal tt As ACTFunctions.TableType) As String
        IO.Directory.CreateDirectory(Plugin.ThisAddon.DataFolder)
        Return IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Favorites" & CInt(tt) & ".xml")
    End Function

    ''' <summary>The saved favorites of the kind; none before any is saved.</summary>
    Public Shared Function GetBookmarks(ByVal tt As ACTFunctions.TableType) As BookmarkList
        Dim f As String = FileOf(tt)
        If Not IO.File.Exists(f) Then Return New BookmarkList
        Using s = IO.File.OpenRead(f)
            Return CType(New XmlSerializer(GetType(BookmarkList)).Deserialize(s), BookmarkList)
        End Using
    End Function

    Public Shared Sub SaveBookmarks(ByVal bl As BookmarkList, ByVal tt As ACTFunctions.TableType)
        Using s = IO.File.Create(FileOf(tt))
            Dim x As New XmlSerializer(GetType(BookmarkList))
            x.Serialize(s, bl)
        End Using
    End Sub
End Class
