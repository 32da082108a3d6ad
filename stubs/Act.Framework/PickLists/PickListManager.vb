' Stand-in for the host's Act.Framework.PickLists.PickListManager: the drop-down lists of the
' stand-in database and the fields they belong to.
Namespace Act.Framework.PickLists
    Public Class PickListManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The field's drop-down list; Nothing when the field has none.</summary>
        Public Function GetPickList(ByVal field As ComponentModel.DBFieldDescriptor) As PickList
            If field Is Nothing OrElse String.IsNullOrEmpty(field.PickListName) Then Return Nothing
            Return Framework.Store.PickLists.FirstOrDefault(Function(p) String.Equals(p.Name, field.PickListName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The drop-down list of that name; Nothing when there is none.</summary>
        Public Function GetPickListByName(ByVal name As String) As PickList
            Return Framework.Store.PickLists.FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace
