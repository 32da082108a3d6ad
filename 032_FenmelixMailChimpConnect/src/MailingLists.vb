Imports PerceptiveMCAPI.Types
Imports Fenmelix.ACTExpo.ACT
Imports System.Web.Script.Serialization
Imports Fenmelix.ActExpo.Files

Public Class MailingLists

    ''' <summary>
    ''' Return a list of mailingLists from the MailChimp server
    ''' </summary>
    ''' <param name="APIKEY">The API key for the account</param>
    ''' <param name="log">A log to be used to track calls</param>
    Public Shared Function GetMailingLists(ByVal APIKEY As String, ByVal log As TraceLog) As List(Of MailingList)
        Dim lsts As New List(Of MailingList)
        Dim input As New listsInput
        InitializeInput(input, APIKEY)
        ' Requests up to 100 lists in one call; no further page is requested here.
        input.parms.limit = 100
        Dim l As New PerceptiveMCAPI.Methods.lists(input) 'This allow to interrogate the mailChimp server
        Dim output = l.Execute()
        If output.api_ErrorMessages.Count = 0 Then
            ' The loop runs to result.total rather than to the count of data, so an index past
            ' the returned data is caught below and skipped instead of ending the loop.
            For pos = 0 To output.result.total - 1
                Dim current As Object = Nothing
                Try
                    current = output.result.data(pos)
                Catch ex As Exception

                End Try
                If Not current Is Nothing Then
                    Dim foundList As New MailingList(CType(current, listsResults.DataItem), APIKEY, log) 'create a list with my objects
                    lsts.Add(foundList)
                    log.Write(String.Format("Mailing list '{0}' found.", foundList.Name))
                End If
            Next
        Else
            ' Any API error fails the whole call, and no partial list is returned.
            Throw New MailChimpException(output.api_ErrorMessages)
        End If
        Return lsts
    End Function


End Class
