Imports System.Data.SqlClient
Imports Act.UI
Imports Fenmelix.ACTExpo.DirectAccess

Public Class ACTContacts

    ''' <summary>
    ''' Sets field to value on every contact whose email matches and returns only the ids whose
    ''' stored value differed beforehand.
    ''' </summary>
    Public Shared Function UpdateCorrespondingActContacts2(emailList As List(Of String), emailField As Act.Framework.ComponentModel.DBFieldDescriptor, field As Act.Framework.ComponentModel.DBFieldDescriptor, value As Boolean, ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional actFM As Act.Framework.ActFramework = Nothing, Optional reporting As ProgressReporting = Nothing) As List(Of Guid)
        Dim updatedContactGuids As New List(Of Guid)
        Dim contactIds As String()
        ' We update the record in DB
        If actFM Is Nothing Then
            Try
                actFM = ActApplication.Instance.ActFramework
            Catch ex As Exception

            End Try

        End If

        'Getting the list on contacts
        contactIds = ActDatabase.GetContactIdsByEmails(emailList, emailField, operationStatus, reporting)
        ' Any status other than NotCancelled returns an empty list before the database is touched.
        ' The caller must pass NotCancelled in, because the lookup only writes the status on
        ' cancel or error.
        If operationStatus <> ProgressReporting.OperationStatusEnum.NotCancelled Then
            Return updatedContactGuids
        End If

        'Build query to get Act contact Guids that have to be updated
        Dim activeconn As New ACTConnection
        Dim selectCmd As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Try
            selectCmd.Connection = activeconn.StartSession(ActApplication.Instance)
            ' This runs before the update so it can capture which contacts will actually change.
            ' value.ToString compares against "True" or "False"; rows where the column is NULL are
            ' returned too, as the update changes them.
            selectCmd.CommandText = String.Format("SELECT CONTACTID FROM {0} WHERE CONTACTID IN('{1}') AND ({2} <> '{3}' OR {2} IS NULL)", field.TableName, String.Join("','", contactIds), field.ColumnName, value.ToString)

            sqlReader = selectCmd.ExecuteReader()

            If sqlReader.HasRows Then
                While sqlReader.Read()
                    updatedContactGuids.Add(CType(sqlReader.Item(0), System.Guid))
                End While
            End If
        Catch ex As Exception
            ' Without the list of contacts that would change, the update is not run.
            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
            updatedContactGuids.Clear()
            Return updatedContactGuids
        Finally
            Try
                If Not sqlReader Is Nothing Then
                    sqlReader.Close()
                End If

                selectCmd.Connection.Close()
            Catch ex As Exception
            End Try

        End Try

        Dim updateCmd As New SqlCommand
        Try
            updateCmd.Connection = activeconn.StartSession(ActApplication.Instance)
            ' Writes every matched contact, including those whose value was already equal.
            updateCmd.CommandText = String.Format("UPDATE {0} SET {1} = '{2}' WHERE CONTACTID IN('{3}') ", field.TableName, field.ColumnName, value.ToString, String.Join("','", contactIds))

            ' Updates the contact field
            updateCmd.ExecuteNonQuery()

        Catch ex As Exception
            ' On a failed update the result is emptied so the caller sees no contact as changed.
            updatedContactGuids.Clear()

        Finally
            Try
                updateCmd.Connection.Close()
            Catch ex As Exception
            End Try

        End Try

        Return updatedContactGuids
    End Function

End Class
