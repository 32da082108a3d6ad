Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models
Imports Newtonsoft.Json

Imports Fenmelix
Imports Act.Shared.Collections

Partial Public Class SupraList
    Inherits SupraEntity(Of Mailchimp.Net.Models.List)

#Region " Members "

    Public Async Function AddMemberAsync(member As SupraMember, updateExisting As Boolean) As Task(Of AsyncResponse(Of Mailchimp.Net.Models.Member))

        Dim response As New AsyncResponse(Of Mailchimp.Net.Models.Member)

        Dim _addMember As Func(Of Mailchimp.Net.Models.Member) = Function()
                                                                      ' .Result blocks a pool thread until the call ends.
                                                                      ' A failure comes out wrapped in an
                                                                      ' AggregateException and, unlike the batch methods,
                                                                      ' is not caught or recorded in LastExceptions.
                                                                      ' Unless updateExisting is set, an existing member is returned as it is and
                                                                      ' nothing is written.
                                                                      If updateExisting = False Then
                                                                          Dim existing As Mailchimp.Net.Models.Member = Manager.Members.Get(Entity.Id, member.Entity.EmailAddress, Nothing, Nothing)
                                                                          If Not existing Is Nothing Then Return existing
                                                                      End If
                                                                      Return Manager.Members.AddOrUpdateAsync(Entity.Id, member.Entity).Result
                                                                  End Function

        response.OutputObject = Await Task.Run(_addMember)

        Return response
    End Function

    ''' <summary>
    ''' Returns a BatchMonitorItem object to the new Batch that we create here. Calling this function
    ''' multiple times will return a list of BatchMonitorItems, one for each of the Batches that
    ''' were created.
    ''' </summary>
    ''' <param name="members"></param>
    ''' <param name="tag">
    ''' Pass a tag if you want the members to be assigned to this tag upon being added to the list.
    ''' Set it to Nothing if you just want to add the members to the list.
    ''' </param>
    Public Async Function Get_AddUpdateMembers_BatchMonitorItemAsync(members As List(Of SupraMember), tag As SupraTag) As Task(Of AsyncResponse(Of BatchMonitorItem))

        Dim batchResponse As New AsyncResponse(Of BatchMonitorItem)

        ' A Nothing or empty list skips the batch; the response comes back with no OutputObject
        ' and its status unchanged.
        If members?.Count > 0 Then

            Dim bReq As New BatchRequest
            Dim opList As New List(Of Operation)

            For Each member In members
                ' As per the V3 API documentation, you cannot POST data for an existing member. Use PUT to update an existing member.
                Dim memberHash As String = Manager.Members.Hash(member.Entity.EmailAddress)
                ' NullValueHandling.Ignore leaves unset properties out of the body instead of
                ' sending them as null.
                Dim op As New Operation With {.Method = "PUT", .Path = $"/lists/{Entity.Id}/members/{memberHash}", .Body = JsonConvert.SerializeObject(member.Entity, Formatting.None, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore})}

                ' You need to add the operation first then add the tags to avoid a Resource Not Found error
                opList.Add(op)
                If Not tag Is Nothing Then
                    ' Add to the tag
                    Dim tOp As New Operation With {.Method = "POST", .Path = $"/lists/{Entity.Id}/members/{memberHash}/tags", .Body = JsonConvert.SerializeObject(tag.Entity.ToAddRemoveRequest(True), Formatting.None, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore})}
                    opList.Add(tOp)
                End If
            Next
            bReq.Operations = opList

            Dim _addBatch As Batch

            Try
                ' AddAsync throws an unhandled exception if the URI is > 2048 characters
                _addBatch = Await Manager.Batches.AddAsync(bReq)
                ' The count is of operations, not members: with a tag each member adds two, so 3
                ' members give 6.
                batchResponse.OutputObject = New BatchMonitorItem(_addBatch.Id, bReq.Operations.Count)
            Catch exception_ As Exception
                ' On failure OutputObject stays unset, so callers must check Status before reading
                ' it.
                batchResponse.Status = ProgressReporting.OperationStatusEnum.AbortedDueToError
                LastExceptions.Add(exception_)
            End Try
        End If

        Return batchResponse
    End Function

    Public Async Function Get_ArchiveMembers_BatchMonitorItemAsync(emails As List(Of String)) As Task(Of AsyncResponse(Of BatchMonitorItem))

        Dim batchResponse As New AsyncResponse(Of BatchMonitorItem)
        ' Earlier failures are cleared here, so LastExceptions holds only this call's error; the
        ' add/update batch does not clear it, so its failures build up across calls.
        LastExceptions.Clear()

        If emails?.Count > 0 Then

            Dim bReq As New BatchRequest
            Dim opList As New List(Of Operation)
            Dim em As Models.Member

            For Each email In emails

                ' DELETE member route archives the member. There's no support for permanently deleting a member.
                em = New Models.Member With {.EmailAddress = email}
                ' Only the email is set, so the serialized body carries just that field; the path
                ' already names the member by its hash.
                Dim op As New Operation With {.Method = "DELETE", .Path = $"/lists/{Entity.Id}/members/{Manager.Members.Hash(em.EmailAddress)}", .Body = JsonConvert.SerializeObject(em, Formatting.None, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore})}
                opList.Add(op)
            Next
            bReq.Operations = opList

            Dim _addBatch As Batch
            Try
                ' AddAsync throws an unhandled exception if the URI is > 2048 characters
                _addBatch = Await Manager.Batches.AddAsync(bReq)
                batchResponse.OutputObject = New BatchMonitorItem(_addBatch.Id, bReq.Operations.Count)
            Catch exception_ As Exception
                batchResponse.Status = ProgressReporting.OperationStatusEnum.AbortedDueToError
                LastExceptions.Add(exception_)
            End Try
        End If

        Return batchResponse
    End Function

#End Region  ' Members

#Region " archive subscribers "

    Public Async Function ArchiveSubscriberAsync(email As String) As Task(Of Boolean)

        Dim _archivebySubscriberEmail As Func(Of Boolean) = Function()
                                                                ' As with AddMemberAsync, a failure here propagates
                                                                ' to the caller as an AggregateException rather than
                                                                ' a False result.
                                                                Return Manager.Members.ArchiveAsync(Entity.Id, email).Result
                                                            End Function

        Return Await Task.Run(_archivebySubscriberEmail)
    End Function


#End Region ' archive subscribers

#Region " tags "

    Public Async Function AddTagAsync(name) As Task(Of SupraTag)

        Dim _add As Func(Of SupraTag) = Function()
                                            Return AddTag(name)
                                        End Function

        Return Await Task.Run(_add)
    End Function

    Public Async Function GetTagsAsync() As Task(Of List(Of SupraTag))

        Return Await Task.Run(AddressOf GetTags)
    End Function

#End Region ' tags

End Class
