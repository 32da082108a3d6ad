' Wraps one static segment of a mailing list and runs its API operations: counting members through
' a segment test, adding or removing members by e-mail address, resetting the segment and
' exporting its addresses. Every operation builds a new MailChimpManager from ApiKey and this
' object, and uses List and Id, so both must be set after construction before any call. Errors
' from the API calls are caught and appended to LastExceptions, and the method then returns
' Nothing, False or leaves a value unchanged. The contact and string overloads of
' AddMailingContacts convert their input to EmailParameter entries and pass it to the
' EmailParameter overload.
Imports Fenmelix.MailChimpConnectII.Lists
Imports Fenmelix.MailChimpConnectII.Campaigns
Imports Fenmelix.MailChimpConnectII.MailChimp
Imports Fenmelix.MailChimpConnectII.Errors
Imports Fenmelix.MailChimpConnectII.Helper

Public Class MailingStaticSegment

    Public Property Name() As String
    Public Property List() As MailingList
    Public Property Id() As String
    Public Property ApiKey() As String
    ''' <summary>
    ''' Errors pile up here across calls, because only GetEmails clears the list.
    ''' </summary>
    Public Property LastExceptions() As List(Of System.Exception)

    Public Property MemberCount() As Integer

    ''' <summary>
    ''' Date created.
    ''' </summary>
    Public Property CreateDate() As Date

    ''' <summary>
    ''' Date Last Modified.
    ''' </summary>
    Public Property LastModified() As Date

    ''' <summary>
    ''' Only the key and an empty error list are set here; Name, List and Id are assigned afterwards
    ''' by the caller.
    ''' </summary>
    Public Sub New(ApiKey As String)

        Me.LastExceptions = New List(Of Exception)()
        Me.ApiKey = ApiKey

    End Sub

    ''' <summary>
    ''' Counts members by testing a segment whose single condition is static_segment equal to this
    ''' Id. If the call fails, MemberCount keeps its previous value.
    ''' </summary>
    Public Sub RefreshMemberCount()

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim c As New CampaignSegmentCriteria()
        c.Field = "static_segment"
        c.Operator = "eq"
        c.Value = Me.Id
        Dim sOp As New CampaignSegmentOptions()
        sOp.Match = "all"
        sOp.Conditions = New List(Of CampaignSegmentCriteria) From {c}
        Dim sr As CampaignSegmentTestResult = Nothing

        Try
            sr = api.CampaignSegmentTest(Me.List.Id, sOp)

        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        If sr IsNot Nothing Then Me.MemberCount = sr.Total

    End Sub

    ''' <summary>
    ''' Add a mailing contact to this static segment.
    ''' </summary>
    Public Function AddMailingContact(mc As MailingContact) As Boolean

        If mc Is Nothing Then Return False

        ' VB's = treats Nothing and "" alike for strings, so a contact whose Email is Nothing is
        ' also skipped and recorded here.
        If mc.Email = String.Empty Then
            Me.LastExceptions.Add(New MailChimpAPIException("1 contact without e-mail address was skipped!", Nothing, Nothing))
            Return False
        End If

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim addResult As StaticSegmentMembersAddResult = Nothing
        Dim params As New EmailParameter()
        params.Email = mc.Email
        Dim lst As New List(Of EmailParameter)
        lst.Add(params)

        Try
            addResult = api.AddStaticSegmentMembers(Me.List.Id, Me.Id, lst)

        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        ' The result is True only when exactly one address is reported added. Any other count, or
        ' a failed call whose error is now in LastExceptions, gives False.
        If addResult IsNot Nothing AndAlso addResult.successCount = 1 Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Add list of mailing contacts to this static segment.
    ''' </summary>
    Public Function AddMailingContacts(mailingContactList As List(Of MailingContact)) As StaticSegmentMembersAddResult

        ' A null or empty list returns Nothing without calling the API, which is the same result a
        ' failed call gives.
        If mailingContactList Is Nothing Then Return Nothing
        If mailingContactList.Count = 0 Then Return Nothing

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim emailParamList As New List(Of EmailParameter)

        For Each mc In mailingContactList
            Dim eParam As New EmailParameter()
            ' Contacts with an empty address are passed on unchanged here, unlike
            ' AddMailingContact, which skips them before calling the API.
            eParam.Email = mc.Email()
            emailParamList.Add(eParam)
        Next

        Dim addResult As StaticSegmentMembersAddResult
        addResult = Me.AddMailingContacts(emailParamList)
        Return addResult

    End Function

    ''' <summary>
    ''' Same flow as the contact overload, but it builds the parameters from plain address strings.
    ''' </summary>
    Public Function AddMailingContacts(emailList As List(Of String)) As StaticSegmentMembersAddResult

        If emailList Is Nothing Then Return Nothing
        If emailList.Count = 0 Then Return Nothing

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim emailParamList As New List(Of EmailParameter)

        For Each email In emailList
            Dim eParam As New EmailParameter()
            eParam.Email = email
            emailParamList.Add(eParam)
        Next

        Dim addResult As StaticSegmentMembersAddResult
        addResult = Me.AddMailingContacts(emailParamList)
        Return addResult

    End Function

    ''' <summary>
    ''' Add list of mailing contacts to the current Static Segment, ApiKey, List.
    ''' </summary>
    Public Function AddMailingContacts(emailParameterList As List(Of EmailParameter)) As StaticSegmentMembersAddResult

        Dim addResult As StaticSegmentMembersAddResult = Nothing

        If emailParameterList Is Nothing Then Return Nothing
        If emailParameterList.Count = 0 Then Return Nothing

        Dim api As New MailChimpManager(Me.ApiKey, Me)

        Try
            ' The whole list goes in one request, so one failure means no result at all. The
            ' caller then gets Nothing, with the error in LastExceptions.
            addResult = api.AddStaticSegmentMembers(Me.List.Id, Me.Id, emailParameterList)

        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        Return addResult

    End Function

    ''' <summary>
    ''' Remove a Mailing Contact from this static Segment.
    ''' </summary>
    Public Function RemoveMailingContact(mc As MailingContact) As Boolean

        If mc Is Nothing Then Return False

        If mc.Email = String.Empty Then
            Me.LastExceptions.Add(New MailChimpAPIException("1 contact without e-mail address was skipped!", Nothing, Nothing))
            Return False
        End If

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim removeResult As StaticSegmentMembersDeleteResult = Nothing
        Dim params As New EmailParameter()
        params.Email = mc.Email
        Dim lst As New List(Of EmailParameter)
        lst.Add(params)

        Try
            removeResult = api.DeleteStaticSegmentMembers(Me.List.Id, Me.Id, lst)

        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        ' As in AddMailingContact, only a success count of exactly one gives True.
        If removeResult IsNot Nothing AndAlso removeResult.successCount = 1 Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Remove the specified list of Mailing Contacts from the current Static Segment, ApiKey, List.
    ''' Mailing contacts will removed by e-mail adress.
    ''' </summary>
    ''' <param name="addedCount">The number of contacts removed.</param>
    ''' <remarks>Returns false only if the list was not addressed at all.</remarks>
    Public Function RemoveMailingContacts(lst As List(Of MailingContact), ByRef addedCount As Integer) As Boolean

        If lst Is Nothing Then Return False
        If lst.Count = 0 Then Return False

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim r As StaticSegmentMembersDeleteResult
        r = Nothing

        Dim emailParamList As New List(Of EmailParameter)

        For Each mc In lst
            Dim eParam As New EmailParameter()
            eParam.Email = mc.Email()
            emailParamList.Add(eParam)
        Next

        Try
            r = api.DeleteStaticSegmentMembers(Me.List.Id, Me.Id, emailParamList)
        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        ' True means the API answered, even if successCount is 0. When the call fails, addedCount
        ' keeps the value it had on entry.
        If r Is Nothing Then Return False
        addedCount = r.successCount

        Return True

    End Function

    ''' <summary>
    ''' Remove the specified list of Mailing Contacts from the current Static Segment, ApiKey, List.
    ''' Mailing contacts will removed by e-mail adress.
    ''' </summary>
    ''' <remarks>Returns false only if the list was not addressed at all.</remarks>
    Public Function RemoveMailingContacts(lst As List(Of String), ByRef removedCount As Integer) As Boolean

        If lst Is Nothing Then Return False
        If lst.Count = 0 Then Return False

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim r As StaticSegmentMembersDeleteResult
        r = Nothing

        Dim emailParamList As New List(Of EmailParameter)

        For Each email In lst
            Dim eParam As New EmailParameter()
            eParam.Email = email
            emailParamList.Add(eParam)
        Next

        Try
            r = api.DeleteStaticSegmentMembers(Me.List.Id, Me.Id, emailParamList)

        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        ' removedCount is set only when the API answers. On empty input or a failed call it keeps
        ' the value it had on entry.
        If r Is Nothing Then Return False
        removedCount = r.successCount
        Return True

    End Function

    Public Function Reset() As Boolean

        Dim api As New MailChimpManager(Me.ApiKey, Me)
        Dim r As StaticSegmentActionResult
        r = Nothing

        Try
            r = api.ResetStaticSegment(Me.List.Id, Me.Id)

        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        If r Is Nothing Then Return False

        ' The result's Complete flag is returned as is. A failed call gives False.
        Return r.Complete

    End Function

    Public Function GetEmails() As List(Of String)

        Dim lst As List(Of String)
        lst = Nothing

        ' Clearing first makes LastExceptions describe only this export. After a failure the
        ' returned list is Nothing.
        Me.LastExceptions.Clear()

        Try
            lst = ExportAPI.GetStaticSegmentEmails(Me.Id, Me.List, Me.ApiKey)

        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        Return lst

    End Function

End Class
