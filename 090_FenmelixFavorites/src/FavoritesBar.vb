Imports Fenmelix.ACTExpo

''' <summary>The favorites' side of the views: a favorite made of the record shown.</summary>
Public Class FavoritesBar
    ''' <summary>A favorite of the current view's record (its ID), with the text given.</summary>
    Public Shared Function CreateBookmarkForCurrentRecord(ByVal tt As ACTFunctions.TableType, ByVal text As String) As Bookmark
        Dim record = ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)
        Return New Bookmark With {.ID = record.ID, .Table = tt, .Type = Bookmark.BookmarkType.Record, .Text = text}
    End Function
End Class
