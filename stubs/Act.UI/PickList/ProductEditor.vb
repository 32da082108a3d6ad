' Stand-in for the host's Act.UI.PickList.ProductEditor: the editor of a product field box, over the
' products' column it names (NAME, ITEMCODE).
Namespace Act.UI.PickList
    Public Class ProductEditor
        Public ReadOnly Property ColumnName As String

        Public Sub New(ByVal columnName As String)
            Me.ColumnName = columnName
        End Sub
    End Class
End Namespace
