Imports Fenmelix.ACTExpo

''' <summary>The favorites of a kind of record, folders holding theirs.</summary>
Public Class BookmarkList
    Inherits List(Of Bookmark)

    ''' <summary>Adds the favorite in a folder (at the top level when none is given).</summary>
    Public Overloads Sub Add(ByVal b As Bookmark, ByVal folder As Bookmark)
        If folder Is Nothing Then
            Add(b)
        Else
            If folder.Children Is Nothing Then folder.Children = New BookmarkList
            folder.Children.Add(b)
        End If
    End Sub

    Public Sub Save(ByVal tt As ACTFunctions.TableType)
        Bookmarks.SaveBookmarks(Me, tt)
    End Sub
End Class
