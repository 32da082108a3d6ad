' Wraps one saved segment of a mailing list with its key, list and options. GetMemberCount and
' GetEmails query the service, record any exception in LastExceptions instead of throwing, and
' return -1 or Nothing on failure. IsEqualTo compares segments only through their option sets.
Option Strict Off
Option Explicit On

Imports Act.Framework.Objects
Imports Fenmelix.ActExpo

Public Class MailingSavedSegment

    Public Property Name As String
    Public Property Id As String
    Public Property CreateDate As Date
    Public Property LastModified As Date

    ''' <summary>
    ''' GetEmails clears this before its call, while GetMemberCount only appends, so failures from
    ''' earlier calls can remain.
    ''' </summary>
    Public Property LastExceptions As New List(Of Exception)

    Public Property ApiKey As String
    Public Property List As MailingList

    Public Property SegmentOpts As Campaigns.CampaignSegmentOptions
    Public Property SegmentText As String

    Public Sub New(ApiKey As String)
        Me.ApiKey = ApiKey
    End Sub

    Public Function GetMemberCount() As Integer
        ' Stays -1 when the test call throws or returns nothing, so callers can tell failure from
        ' an empty segment.
        Dim count As Integer = -1

        Dim mcm As New MailChimp.MailChimpManager(ApiKey, Me)

        Dim result As MailChimp.CampaignSegmentTestResult = Nothing
        Dim options As New Campaigns.CampaignSegmentOptions
        ' Only SavedSegmentId is set, so the test uses the stored segment's Id rather than
        ' SegmentOpts.
        options.SavedSegmentId = Me.Id
        Try
            result = mcm.ListSegmentTest(Me.List.Id, options)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try

        If Not result Is Nothing Then
            count = result.Total
        End If

        Return count
    End Function

    Public Function GetEmails() As List(Of String)

        Dim emails As List(Of String) = Nothing

        LastExceptions.Clear()
        Try
            emails = ExportAPI.GetSavedSegmentEmails(Me.Id, Me.List, Me.ApiKey)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try

        Return emails
    End Function

    Public Function IsEqualTo(segment As MailingSavedSegment) As Boolean
        ' Name, Id and dates are ignored, so two segments are equal when their options match.
        Return AreSegmentOptionsEqualTo(segment.SegmentOpts)
    End Function

    Public Function AreSegmentOptionsEqualTo(options As Campaigns.CampaignSegmentOptions)


        Dim result As Boolean

        If Not options Is Nothing Then
            If options.Match = SegmentOpts.Match Then
                If options.Conditions.Count = SegmentOpts.Conditions.Count Then
                    result = True
                    ' Conditions are compared by position, so the same conditions in another order
                    ' count as unequal, and two empty lists count as equal.
                    For i As Integer = 0 To options.Conditions.Count - 1
                        If Not options.Conditions(i).IsEqualTo(SegmentOpts.Conditions(i)) Then
                            result = False
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        Return result

    End Function


End Class
