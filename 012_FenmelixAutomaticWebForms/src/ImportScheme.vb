' Pairs a table with a scheme stored as a named section of an INI-style file. Delete removes that
' section and returns False instead of throwing. Name must be assigned before Delete, because the
' constructor leaves it unset.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files

Class ImportScheme
    Public Property Table As TableType
    Public Property Name As String
    Private Property SchemeFile As OldIniFile

    Public Sub New(ByVal Table As TableType, ByVal SchemeFile As OldIniFile)
        Me.Table = Table
        Me.SchemeFile = SchemeFile
    End Sub

    Public Function Delete() As Boolean
        Try
            SchemeFile.DeleteSection(Name)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
