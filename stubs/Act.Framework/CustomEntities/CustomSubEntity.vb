' Stand-in for the host's Act.Framework.CustomEntities.CustomSubEntity: a record of a custom table
' (a row of its table in the stand-in database), linked to contacts (CONTACTID: their IDs, ";").
Namespace Act.Framework.CustomEntities
    Public Class CustomSubEntity
        Inherits MutableEntities.MutableEntity

        Public Sub New(ByVal state As CustomSubEntityInitializationState)
            MyBase.New(state.Framework, state.Row)
        End Sub

        Public Sub SetContacts(ByVal contacts As Contacts.ContactList)
            If Not Row.Table.Columns.Contains("CONTACTID") Then Row.Table.Columns.Add("CONTACTID", GetType(String))
            Row("CONTACTID") = String.Join(";", contacts.Select(Function(c) c.ID.ToString()))
        End Sub

        ''' <summary>Stores the record; a new one is added to its table.</summary>
        Public Overrides Sub Update()
            If Row.RowState = DataRowState.Detached Then Row.Table.Rows.Add(Row)
            MyBase.Update()
        End Sub
    End Class
End Namespace
