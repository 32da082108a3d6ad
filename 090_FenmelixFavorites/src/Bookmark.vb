Imports Fenmelix.ACTExpo

''' <summary>
''' A favorite: a record (its ID), a lookup (saved by Lookups), a query, or a folder of favorites,
''' with the text shown and its style in the organize window.
''' </summary>
Public Class Bookmark
    Public Enum BookmarkType
        Record
        Lookup
        Query
        Folder
    End Enum

    Public Class BookmarkStyle
        Public Property Color As Integer = System.Drawing.Color.Black.ToArgb()
        Public Property Bold As Boolean
    End Class

    Public Property ID As Guid
    Public Property Table As ACTFunctions.TableType
    Public Property Type As BookmarkType
    Public Property Text As String
    Public Property Style As New BookmarkStyle
    Public Property Children As BookmarkList

    Public Sub New()
    End Sub

    ''' <summary>A new favorite (a new ID) of the kind and type.</summary>
    Public Sub New(ByVal text As String, ByVal type As BookmarkType, ByVal table As ACTFunctions.TableType)
        ID = Guid.NewGuid() : Me.Text = text : Me.Type = type : Me.Table = table
    End Sub
End Class
