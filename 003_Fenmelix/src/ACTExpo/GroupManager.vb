Imports Act.Framework.Groups
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Fenmelix.ACTExpo.DirectAccess
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Act.Shared.Collections

Namespace ACTExpo
Public Class GroupManager
    ''' <summary>
    ''' Returns False and sets errorMessage only when the insert batch fails. When there is nothing
    ''' left to add, it returns True.
    ''' </summary>
    Public Shared Function AddContactsToGroup(ByVal group As Group, ByVal contactList As ContactList, Optional ByRef errorMessage As String = Nothing) As Boolean
        '//Retrieve connection
        Dim transaction As SqlTransaction = Nothing
        Dim result As Boolean = True
        Dim currentCommand As New SqlCommand
        Dim currentConnection As ACTConnection = New ACTConnection
        Try
            currentCommand.Connection = currentConnection.StartSession(Act.UI.ActApplication.Instance)

            '//Retrieve Contacts not already in that group
            Dim listContactsIds As List(Of String) = GetContactsNotAlreadyInGroup(group, contactList, currentCommand.Connection)

            '//If no contact to add are returned...
            If listContactsIds.Count > 0 Then

                '//Create SQL Command
                currentCommand.Parameters.AddWithValue("@GroupID", group.ID)
                ' All INSERT statements are joined into one command text and run in a single
                ' ExecuteNonQuery under one transaction, so either every listed contact is added
                ' or none is. With three new contacts, three INSERTs run in one batch.
                For Each contactID As String In listContactsIds
                    currentCommand.CommandText &= String.Format("INSERT INTO [dbo].[TBL_GROUP_CONTACT] ([GROUPID],[CONTACTID]) VALUES (@GroupID,'{0}') ", contactID)
                Next

                '//Execute
                Try
                    ' The transaction begins only here, so the membership check above reads
                    ' outside it.
                    transaction = currentCommand.Connection.BeginTransaction
                    currentCommand.Transaction = transaction
                    currentCommand.ExecuteNonQuery()
                    transaction.Commit()
                Catch ex As Exception
                    errorMessage = ex.Message
                    result = False
                    If transaction IsNot Nothing Then transaction.Rollback()
                Finally
                    If currentConnection IsNot Nothing Then currentConnection.CloseConexion()
                End Try

            End If
        Catch : End Try

        Return result
    End Function

    Private Shared Function GetContactsNotAlreadyInGroup(ByVal group As Group, ByVal contactList As ContactList, ByVal connection As SqlConnection) As List(Of String)
        Dim contactListToAdd As List(Of String) = New List(Of String)
        Dim contactListAlreadyInGroup As New List(Of String)
        Dim mySqlCommand As SqlCommand = New SqlCommand
        Dim mySqlReader As SqlDataReader = Nothing
        Dim paramIDs As String = Nothing

        '//Generate IDs string
        For Each contact As Contact In contactList
            ' Builds a quoted, comma-separated list: IDs a and b give 'a','b'. No comma is put
            ' before the first ID because paramIDs starts as Nothing, and VB treats Nothing as
            ' equal to String.Empty.
            paramIDs &= String.Format("{0}'{1}'", IIf((paramIDs = String.Empty), "", ","), contact.ID.ToString)
        Next

        ' An empty contact list returns an empty list without querying.
        If (paramIDs = String.Empty) Then Return contactListToAdd

        paramIDs = String.Format("IN({0})", paramIDs)

        '//Execute SQL query
        Try
            mySqlCommand.Connection = connection
            mySqlCommand.CommandText = String.Format("SELECT CONTACTID FROM TBL_GROUP_CONTACT WHERE GROUPID=@GroupID AND CONTACTID {0} ", paramIDs)
            mySqlCommand.Parameters.AddWithValue("@GroupID", group.ID)
            mySqlReader = mySqlCommand.ExecuteReader

            If (mySqlReader.HasRows) Then
                While (mySqlReader.Read)
                    contactListAlreadyInGroup.Add(mySqlReader(0).ToString)
                End While
            End If
        Catch ex As Exception
        Finally
            ' The inner Try is there because mySqlReader stays Nothing if the query fails before
            ' ExecuteReader returns.
            Try
                mySqlReader.Close()
            Catch ex As Exception
            End Try
        End Try

        ' Keeps the order of contactList. If the query failed, the exclusion list is empty and
        ' every contact is returned. A contact listed twice is returned twice.
        For Each contact As Contact In contactList
            If contactListAlreadyInGroup.Contains(contact.ID.ToString) = False Then
                contactListToAdd.Add(contact.ID.ToString)
            End If
        Next

        Return contactListToAdd

    End Function

End Class
End Namespace
