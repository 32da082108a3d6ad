Imports System.Xml.Serialization

''' <summary>
''' Loads and saves the list definitions and the static lists as XML files. A missing or unreadable
''' file gives an empty manager.
''' </summary>
Module LoadSaveSettings
    Public Function LoadLists(ByVal FileName As String) As clsListManager
        Return If(Load(Of clsListManager)(FileName), New clsListManager)
    End Function

    Public Function LoadStaticLists(ByVal FileName As String) As clsStaticListManager
        Return If(Load(Of clsStaticListManager)(FileName), New clsStaticListManager)
    End Function

    Public Sub Save(ByVal Manager As Object, ByVal FileName As String)
        Using sw As New IO.StreamWriter(FileName)
            Dim x As New XmlSerializer(Manager.GetType())
            x.Serialize(sw, Manager)
        End Using
    End Sub

    Private Function Load(Of T As Class)(ByVal FileName As String) As T
        If Not IO.File.Exists(FileName) Then Return Nothing
        Try
            Using sr As New IO.StreamReader(FileName)
                Return CType(New XmlSerializer(GetType(T)).Deserialize(sr), T)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Module
