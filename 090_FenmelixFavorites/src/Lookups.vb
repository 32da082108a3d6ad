' Stores each favorite's lookup as XML, in a file named after the favorite's ID. FileOf builds the
' path and creates the Lookups folder first. GetLookup and SaveLookup both go through FileOf.
Imports System.Xml.Serialization

''' <summary>The lookups of the favorites, kept in the add-on's data folder as Lookups\&lt;favorite's ID&gt;.xml.</summary>
Public Class Lookups
    Public Shared Function FileOf(ByVal b As Bookmark) As String
        Dim folder As String = IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Lookups")
        IO.Directory.CreateDirectory(folder)
        Return IO.Path.Combine(folder, b.ID.ToString() & ".xml")
    End Function

    Public Shared Function GetLookup(ByVal b As Bookmark) As Lookup
        ' A favorite whose lookup was never saved has no file, and OpenRead then throws.
        Using s = IO.File.OpenRead(FileOf(b))
            Return CType(New XmlSerializer(GetType(Lookup)).Deserialize(s), Lookup)
        End Using
    End Function

    Public Shared Sub SaveLookup(ByVal l As Lookup, ByVal b As Bookmark)
        ' Create overwrites any lookup already saved for the same favorite.
        Using s = IO.File.Create(FileOf(b))
            Dim x As New XmlSerializer(GetType(Lookup))
            x.Serialize(s, l)
        End Using
    End Sub
End Class
