' Stand-in for the host's history manager (ActFramework.Histories): the histories of the stand-in
' database (TBL_HISTORY) and their fields.
Namespace Act.Framework.Histories
    Public Class HistoryManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_HISTORY", Nothing).ToArray()
        End Function
    End Class
End Namespace
