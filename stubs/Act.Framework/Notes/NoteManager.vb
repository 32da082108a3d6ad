' Stand-in for the host's note manager (ActFramework.Notes): the notes of the stand-in database
' (TBL_NOTE) and their fields.
Namespace Act.Framework.Notes
    Public Class NoteManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_NOTE", Nothing).ToArray()
        End Function
    End Class
End Namespace
