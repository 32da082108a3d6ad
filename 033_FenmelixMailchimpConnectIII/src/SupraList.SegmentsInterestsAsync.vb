' Asynchronous counterparts of SupraList's synchronous tag, segment, interest and email members.
' Each wrapper runs the blocking member on a thread-pool task through Task.Run and returns that
' member's result unchanged. GetSegmentFromSegmentOptionsAsync builds on GetSegmentsAsync and
' picks a segment by name. The email wrappers create an AsyncResponse first and hand its Status to
' GetEmails, then attach the list to the same response.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Exceptions
Imports System.Threading

Partial Public Class SupraList
    Inherits SupraEntity(Of Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models.List)
#Region "Tags"
    Public Async Function DeleteTagAsync(ByVal tagId As String) As Task(Of Boolean)

        ' Awaiting the Task.Run result keeps the caller's thread free while DeleteTag blocks, and
        ' the Boolean is passed back as is.
        Dim result = Await Task.Run(Function()
                                        ' Call the Mailchimp method to delete the tag, synchronously inside the task to avoid a deadlock
                                        Return Me.DeleteTag(tagId)
                                    End Function)


        Return result

    End Function

#End Region

#Region "Segments"
    Public Async Function GetSegmentsAsync() As Task(Of List(Of SupraSavedSegment))

        Dim segments As List(Of SupraSavedSegment) = Await Task.Run(Function()
                                                                        ' Call the Mailchimp method to get the segments, synchronously inside the task to avoid a deadlock
                                                                        Return Me.GetSegments
                                                                    End Function)


        Return segments
    End Function

#End Region

#Region "SegmentForReporting"
    Public Async Function GetSegmentFromSegmentOptionsAsync(ByVal options As Models.SegmentOptions) As Task(Of SupraSavedSegment)
        Dim existingSegment As SupraSavedSegment = Nothing

        ' Gets existing segments
        Dim segments As List(Of SupraSavedSegment) = Await Me.GetSegmentsAsync
        ' A Nothing or empty segment list skips the search, so the method returns Nothing.
        If segments IsNot Nothing AndAlso segments.Count > 0 Then
            ' The match is culture-invariant and case-sensitive: a segment named "News" does not
            ' match options.Name "news".
            Dim segmentsNamed = From segment In segments
                                Where segment.Name.Equals(options.Name, StringComparison.InvariantCulture)
                                Select segment
            ' When several segments share the name, the first one in the order returned by
            ' GetSegments wins.
            If segmentsNamed.Count > 0 Then
                existingSegment = segmentsNamed(0)
            End If
        End If

        ' Callers must handle Nothing, which means no segment with that exact name exists yet.
        Return existingSegment
    End Function

    Public Async Function GetSegmentFromSegmentIdAsync(ByVal segmentId As String) As Task(Of SupraSavedSegment)
        Dim segment As SupraSavedSegment = Await Task.Run(Function()
                                                              ' Call the Mailchimp method to get the segment, synchronously inside the task to avoid a deadlock
                                                              Return Me.GetSegmentFromSegmentId(segmentId)
                                                          End Function)


        Return segment

    End Function

#End Region

#Region "Interests"
    Public Async Function GetInterestAsync(ByVal interestCategoryId As String, ByVal interestId As String) As Task(Of SupraInterest)
        Dim supraInterest As SupraInterest = Await Task.Run(Function()
                                                                ' No extra work is done around GetInterest; its
                                                                ' result, including Nothing, is returned unchanged.
                                                                Return Me.GetInterest(interestCategoryId, interestId)
                                                            End Function)

        Return supraInterest
    End Function

    Public Async Function GetInterestCategoryAsync(ByVal interestCategoryId As String) As Task(Of Models.InterestCategory)

        Dim interestCategory As Models.InterestCategory =
       Await Task.Run(Function()
                          Return Me.GetInterestCategory(interestCategoryId)
                      End Function)

        Return interestCategory
    End Function
#End Region

#Region "Emails"
    ''' <summary>
    ''' Same flow as GetEmailsAsync, but GetEmails receives Nothing where that method passes a
    ''' status.
    ''' </summary>
    Public Async Function GetAllEmailsAsync(Optional ByVal reporting As ProgressReporting = Nothing) As Task(Of AsyncResponse(Of List(Of String)))

        ' The response is created before the task starts so GetEmails can write to its Status
        ' object from the worker thread.
        Dim emailResponse As New AsyncResponse(Of List(Of String))

        ' Perform the task in another thread
        Dim emails As List(Of String) = Await Task.Run(
            Function()
                ' Return filtered data
                Return GetEmails(Nothing, emailResponse.Status, reporting)
            End Function)

        ' Outputs
        emailResponse.OutputObject = emails

        ' OutputObject is set only after the task completes, so it holds the list returned by
        ' GetEmails.
        Return emailResponse

    End Function
    Public Async Function GetEmailsAsync(ByVal status As Mailchimp.Net.Models.StatusEnum, Optional ByVal reporting As ProgressReporting = Nothing) As Task(Of AsyncResponse(Of List(Of String)))
        Dim response As New AsyncResponse(Of List(Of String))

        ' Application du filtre
        Dim emails As List(Of String) = Await Task.Run(
               Function()
                   ' The caller's status, the response's Status object and the optional reporting
                   ' object all go to GetEmails together.
                   Return GetEmails(status, response.Status, reporting)
               End Function)

        ' Outputs
        response.OutputObject = emails

        ' The caller reads the emails from OutputObject and whatever GetEmails recorded in Status.
        Return response

    End Function

#End Region


End Class
