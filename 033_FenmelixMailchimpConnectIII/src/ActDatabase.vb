Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Linq
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.DirectAccess
Imports Act.Framework.Activities
Imports Act.UI
Imports Act.Framework.CustomProperties
Imports Fenmelix.Json
Imports Act.Shared.Collections
Imports System.Net.Mail
Imports System.Net.Http
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models


''' <summary>
''' Shared helpers that read and write the Act! database directly through SQL on a session
''' connection.
''' </summary>
Public Class ActDatabase

    ''' <summary>
    ''' Check the format of the current Act! Database
    ''' </summary>
    ''' <param name="actFM"></param>
    ''' <param name="errorMessage">Return the error</param>
    ''' <returns>True is the database is ok, otherwise set errorMessage and return False</returns>
    Public Shared Function IsDatabaseMCReady(Optional ByVal actFM As ActFramework = Nothing, Optional ByRef errorMessage As String = Nothing) As Boolean

        'Check the activity table
        Dim qlmcactivityDB As MCActivityEntityManager = Nothing

        ' Tables are checked in order, and the first failure returns False. errorMessage therefore
        ' holds only that first failure, and the later tables are not checked.
        Try
            qlmcactivityDB = New MCActivityEntityManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get Activity table: " & ex.Message
        End Try

        If qlmcactivityDB Is Nothing Then
            Return False
        End If

        'Check the campaign table
        Dim qlmccampaignDB As MCCampaignManager = Nothing

        Try
            qlmccampaignDB = New MCCampaignManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get Campaign table: " & ex.Message
        End Try

        If qlmccampaignDB Is Nothing Then
            Return False
        End If

        'Check the list table
        Dim qlmclistDB As MCListManager = Nothing

        Try
            qlmclistDB = New MCListManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get List table: " & ex.Message
        End Try

        If qlmclistDB Is Nothing Then
            Return False
        End If

        'Check the Result table
        Dim qlmcresultDB As MCResultManager = Nothing

        Try
            qlmcresultDB = New MCResultManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get Result table: " & ex.Message
        End Try

        If qlmcresultDB Is Nothing Then
            Return False
        End If

        'Check the Setting table
        Dim qlmcsettingDB As MCSettingManager = Nothing

        Try
            qlmcsettingDB = New MCSettingManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get Setting table: " & ex.Message
        End Try

        If qlmcsettingDB Is Nothing Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Gets a list of all Act contact Ids for which Act contact email matches any of the passed emails
    ''' </summary>
    ''' <param name="emailList"></param>
    ''' <param name="emailField"></param>
    ''' <returns>String array of contact Ids</returns>
    Public Shared Function GetContactIdsByEmails(ByVal emailList As List(Of String), ByVal emailField As DBFieldDescriptor, ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional ByVal reporting As ProgressReporting = Nothing) As String()

        Dim contactIds As New List(Of String)
        ' Gets ACT default connection
        Dim selectCmd As New SqlCommand
        'Init
        If Not reporting Is Nothing Then
            reporting.Reporting(0, "Getting corresponding contacts in Act!")
        End If

        ' Only TBL_EMAIL rows of this email field's type are joined, so addresses stored under
        ' other email types never match.
        Dim emailTypeId As Guid = CType(Hack.GetFieldValue(emailField, "column").TypeColumnValue, System.Guid)

        Dim activeconn As New ACTConnection
        selectCmd.Connection = activeconn.StartSession(ActApplication.Instance)
        ' DISTINCT applies per query only. A contact matching emails in two different batches
        ' appears twice in the result.
        Dim queryStartString As String = String.Format("SELECT DISTINCT TBL_CONTACT.CONTACTID FROM dbo.TBL_CONTACT LEFT OUTER JOIN dbo.TBL_EMAIL gp1 ON TBL_CONTACT.CONTACTID = gp1.CONTACTID AND gp1.TYPEID = '{0}' WHERE (", emailTypeId)
        Dim sqlReader As SqlDataReader = Nothing
        ' Each batch of up to 100 emails becomes one query with one parameter per email. Example:
        ' 250 emails give 3 queries (100, 100, 50).
        Dim batch = New BatchList(Of String)(emailList, 100)
        For i As Integer = 0 To batch.Count - 1
            Dim EmailWhereConditionList As New List(Of String)
            ' Parameter names restart at @email0 in every batch, so the previous batch's
            ' parameters must be removed first.
            selectCmd.Parameters.Clear()
            For j As Integer = 0 To batch(i).Count - 1
                Dim paramName As String = "@email" & j.ToString()
                ' The address is compared with LIKE; its [, % and _ are escaped, so they match only themselves.
                EmailWhereConditionList.Add(String.Format("gp1.ADDRESS LIKE {0}", paramName))
                ' Single quotes are removed, so an address containing ' is looked up without it.
                selectCmd.Parameters.AddWithValue(paramName, batch(i)(j).Replace("'", "").Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]"))
            Next
            selectCmd.CommandText = queryStartString & String.Format("{0})", String.Join(" Or ", EmailWhereConditionList.ToArray))
            ' A failing batch ends the lookup with AbortedDueToError, so a partial list is not taken
            ' as complete.
            Try
                sqlReader = selectCmd.ExecuteReader()

                If sqlReader.HasRows Then
                    While sqlReader.Read()
                        contactIds.Add(sqlReader.Item(0).ToString)
                    End While
                End If

                'Make sure to use this pattern to access the data
            Catch ex As Exception
                operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                Exit For
            Finally
                ' sqlReader is Nothing when ExecuteReader threw on the first batch; the inner Try
                ' absorbs that.
                Try
                    sqlReader.Close()
                Catch ex As Exception
                End Try
            End Try
            If Not reporting Is Nothing Then
                'Report the % done for each batch
                If reporting.Reporting(i, batch.Count) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                    'User cancels
                    operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                    Exit For
                End If
            End If
        Next

        activeconn.CloseConexion()
        Return contactIds.ToArray()

    End Function

    ''' <summary>
    ''' Gets the Contact list of all Act contact email matches any of the passed emails, along with the Act email Guid
    ''' </summary>
    ''' <param name="members"></param>
    ''' <param name="emailField"></param>
    ''' <returns>Dictionary of Member, List(Of Act email Guid)</returns>
    Public Shared Function GetDictionaryContactEmails(ByVal members As Dictionary(Of String, Models.Member), ByVal emailField As DBFieldDescriptor, Optional ByVal reporting As ProgressReporting = Nothing) As Dictionary(Of Models.Member, List(Of Guid))
        Dim dictResult As New Dictionary(Of Models.Member, List(Of Guid))
        Dim contactEmails As New Dictionary(Of String, List(Of Guid))
        ' Gets ACT default connection
        Dim selectCmd As New SqlCommand
        'Init

        Dim emailTypeId As Guid = CType(Hack.GetFieldValue(emailField, "column").TypeColumnValue, System.Guid)
        If Not reporting Is Nothing Then
            reporting.Reporting(0, "Getting corresponding contacts in Act!")
        End If


        Dim activeconn As New ACTConnection
        selectCmd.Connection = activeconn.StartSession(ActApplication.Instance)
        ' Addresses come back lowercased, so a member is found below only if its dictionary key is
        ' lowercase too.
        Dim queryStartString As String = String.Format("Select LOWER(gp1.ADDRESS), TBL_CONTACT.CONTACTID FROM dbo.TBL_CONTACT LEFT OUTER JOIN dbo.TBL_EMAIL gp1 On TBL_CONTACT.CONTACTID = gp1.CONTACTID And gp1.TYPEID = '{0}' WHERE (", emailTypeId)
        Dim sqlReader As SqlDataReader = Nothing
        Dim batch = New BatchList(Of String)(members.Keys.ToList, 100)
        For i As Integer = 0 To batch.Count - 1
            Dim EmailWhereConditionList As New List(Of String)
            selectCmd.Parameters.Clear()
            For j As Integer = 0 To batch(i).Count - 1
                Dim paramName As String = "@email" & j.ToString()
                EmailWhereConditionList.Add(String.Format("gp1.ADDRESS LIKE {0}", paramName))
                selectCmd.Parameters.AddWithValue(paramName, batch(i)(j).Replace("'", ""))
            Next
            selectCmd.CommandText = queryStartString & String.Format("{0})", String.Join(" Or ", EmailWhereConditionList.ToArray))
            Try
                sqlReader = selectCmd.ExecuteReader()
                If sqlReader.HasRows Then
                    While sqlReader.Read()
                        ' One address can belong to several contacts; their ids are collected
                        ' under the same key.
                        If contactEmails.ContainsKey(sqlReader.Item(0).ToString) Then
                            contactEmails(sqlReader.Item(0).ToString).Add(CType(sqlReader.Item(1), System.Guid))
                            'It might have several Acts corresponding to the same same email
                        Else
                            contactEmails.Add(sqlReader.Item(0).ToString, New List(Of Guid) From {CType(sqlReader.Item(1), System.Guid)})
                        End If

                    End While
                End If

                'Make sure to use this pattern to access the data
            Catch ex As Exception
                ' Do nothing
            Finally
                Try
                    sqlReader.Close()
                Catch ex As Exception
                End Try
            End Try
            If Not reporting Is Nothing Then
                ' A cancel stops this loop.
                If reporting.Reporting(i, batch.Count) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                    Exit For
                End If
            End If

        Next
        activeconn.CloseConexion()

        For Each dict As KeyValuePair(Of String, List(Of Guid)) In contactEmails
            Dim mcMember As Models.Member = Nothing
            Try
                ' An address with no matching member key is dropped.
                mcMember = members(dict.Key)
            Catch ex As Exception
            End Try
            If Not mcMember Is Nothing Then
                Try
                    ' If two keys map to the same Member object, only the first key's id list is
                    ' kept.
                    dictResult.Add(mcMember, dict.Value)
                Catch ex As Exception
                End Try

            End If

        Next

        Return dictResult
    End Function

    ''' <summary>
    ''' Gets a list of all contacts for which Act contact email matches any of the passed emails
    ''' </summary>
    ''' <param name="emailList"></param>
    ''' <param name="emailField"></param>
    ''' <returns>Contacts list</returns>
    Public Shared Function GetContactsByEmail(ByVal emailList As List(Of String), ByVal emailField As DBFieldDescriptor, ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional ByVal reporting As ProgressReporting = Nothing) As Act.Framework.Contacts.ContactList


        Dim clist As Act.Framework.Contacts.ContactList = Nothing
        Dim contactIds As String() = GetContactIdsByEmails(emailList, emailField, operationStatus, reporting)
        ' Now get the contacts
        Dim gids As Guid() = (From id In contactIds Select New Guid(id)).ToArray()
        ' Returns Nothing, not an empty list, when no contact matched.
        If contactIds.Count > 0 Then
            clist = ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Nothing, gids)
        End If
        Return clist

    End Function

    'Get Act contact Ids that are not in the given list - Not being used.
    Friend Shared Function ReverseContacts(contactIds As String()) As Guid()
        Dim reverseContactIds As New List(Of Guid)
        ' Gets ACT default connection

        Dim selectCmd As New SqlCommand

        Dim activeconn As New ACTConnection
        selectCmd.Connection = activeconn.StartSession(ActApplication.Instance)
        Dim queryStartString As String = String.Format("SELECT CONTACTID FROM dbo.TBL_CONTACT WHERE CONTACTID NOT IN('{0}')", String.Join("','", contactIds))
        selectCmd.CommandText = queryStartString
        Dim sqlReader As SqlDataReader = Nothing

        Try
            sqlReader = selectCmd.ExecuteReader()

            If sqlReader.HasRows Then
                While sqlReader.Read()
                    reverseContactIds.Add(CType(sqlReader.Item(0), System.Guid))

                End While
            End If

            'Make sure to use this pattern to access the data
        Catch ex As Exception
            ' Do nothing
        Finally
            Try
                sqlReader.Close()
            Catch ex As Exception
            End Try
        End Try
        activeconn.CloseConexion()

        Return reverseContactIds.ToArray()
    End Function


    ''' <summary>
    ''' Nothing and "" become DBNull, True stays True, and False becomes Nothing rather than DBNull.
    ''' Any other type is returned unchanged.
    ''' </summary>
    Public Shared Function ConvertValue(value As Object) As Object
        Dim retValue As Object = value

        If (retValue Is Nothing) Then
            retValue = DBNull.Value
        Else
            If TypeOf retValue Is String Then
                If (retValue = String.Empty) Then
                    retValue = DBNull.Value
                End If
            ElseIf TypeOf retValue Is Boolean Then
                ' To be on the safe side
                If CBool(retValue) Then
                    retValue = True
                Else
                    retValue = Nothing
                End If
            End If
        End If

        Return retValue
    End Function
End Class
