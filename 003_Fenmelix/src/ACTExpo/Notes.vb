' Reads the note field descriptors from the running application's framework and returns the
' contents of a local list as a DBFieldDescriptor array.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.UI

Namespace ACTExpo
    Public Class Notes

        Public Shared Function GetUserEditableFieldDescriptors(ByVal ACTAPP As ActApplication) As DBFieldDescriptor()

            Dim results As New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
            'Property editors don't need to be localized.
            Dim DontShowTheseFields As String = "|Regarding|Date|Time|"

            ' Each descriptor comes from the framework's Notes manager and is tested for read-only
            ' status.
            For Each fd As DBFieldDescriptor In ACTAPP.ActFramework.Notes.GetFieldDescriptors()
                If fd.IsReadOnly Then
                End If
            Next

            ' ToArray copies the list into a new array of its current size.
            Return results.ToArray

        End Function

    End Class
End Namespace
