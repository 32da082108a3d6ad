' Stand-in for the host's Act.UI UIContactManager (ActApplication.UIContactManager): shows the contact
' list and detail views.
Namespace Act.UI
    Public Class UIContactManager
        Inherits UIRecordManager

        Friend Sub New(ByVal app As ActApplication)
            MyBase.New(app, "Contact")
        End Sub

        Public Sub SelectContactColumn(ByVal tableName As String, ByVal columnName As String)
            SelectColumn(tableName, columnName)
        End Sub

        ''' <summary>Makes all the database's contacts the current list.</summary>
        Public Sub ShowAllContacts()
            App.ApplicationState.CurrentContactList = App.ActFramework.Contacts.GetContacts(Nothing)
        End Sub

        ''' <summary>Makes the contact current and shows it in the contact detail view.</summary>
        Public Sub ShowContact(ByVal contact As Act.Framework.Contacts.Contact)
            App.ApplicationState.CurrentContact = contact
            ShowDetailView()
        End Sub
    End Class
End Namespace
