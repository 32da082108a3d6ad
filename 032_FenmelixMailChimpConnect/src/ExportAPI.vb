Imports System.Web.Script.Serialization
''' <summary>
''' Calls the export interface, saves each raw response to a temp file, then reads the email
''' addresses from that file.
''' </summary>
Public Class ExportAPI


  ''' <summary>
  ''' The member names are sent verbatim as the status parameter, so renaming one changes the
  ''' request.
  ''' </summary>
  Public Enum EmailStatus
    subscribed
    unsubscribed
    cleaned
  End Enum


  ''' <summary>
  ''' The service of the key's data center: the setting MailChimpServerURL under HKCU\Software\Fenmelix
  ''' names another server (the data center as its path's first part), else MailChimp's host.
  ''' </summary>
  Private Shared Function GetBaseURL(ByVal APIKEY As String) As String
    Dim server As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "MailChimpServerURL", ""))
    If server = "" Then Return String.Format("https://{0}.api.mailchimp.com", GetDataCenter(APIKEY))
    Return String.Format("{0}/{1}", server, GetDataCenter(APIKEY))
  End Function

  ''' <summary>
  ''' The host comes from GetDataCenter(APIKEY), and the key itself travels in the query string.
  ''' </summary>
  Private Shared Function GetBaseURLForListFunction(ByVal APIKEY As String)
    Return String.Format("{0}/export/1.0/list?apikey={1}", GetBaseURL(APIKEY), APIKEY)

  End Function

  Private Shared Function GetBaseURLForCampaignFunction(ByVal APIKEY As String)
    Return String.Format("{0}/export/1.0/campaignSubscriberActivity?apikey={1}", GetBaseURL(APIKEY), APIKEY)

  End Function

  '==================================================================================================================
  '== Campaign Subscriber Activity
  ''' <summary>
  ''' Get the full activity history for each subscriber, including opens, clicks, unsubscribes, abuse complaints and bounces (both soft and hard). Each element returned will contain the email address and timestamp of the action, with other associated information depending on type. For email opens, we track the ip address and geographic location for the open. For opens and clicks, we track the timestamp and user agent string. For unsubscribes, we track the reason for unsubscribe, if supplied by the subscriber. For abuse reports, we track the type of abuse as provided to us through the use of a feedback loop enabled with the subscribing ISP. For bounces, we track the type of bounce received, as well as an explanation from the receiving server. Example readable here.
  ''' </summary>
  ''' <param name="ID">The id of the campaign to get reports for.</param>
  ''' <param name="APIKEY">Your MailChimp Apikey</param>
  ''' <returns>Always returns nothing</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetSubscriberActivity(ByVal ID As String, ByVal APIKEY As String)

    '   id	string	The id of the campaign to get reports for.
    Dim WS As Net.HttpWebRequest
    Dim Rep As Net.WebResponse = Nothing

    '--Load XML
    WS = Net.HttpWebRequest.Create(GetBaseURLForCampaignFunction(APIKEY) & "&id=" & ID)

    '--Check errors and throw error if not found
    Try
      Rep = WS.GetResponse
    Catch ex As Exception
      ' A timeout is rethrown with a readable message; other errors are rethrown as they are.
      If TypeOf ex Is Net.WebException Then
        If CType(ex, Net.WebException).Status = Net.WebExceptionStatus.Timeout Then
          Throw New Exception("Connection to MailChimp Server timed out.")
        End If
      End If
      Throw
    End Try

    '--save temp results 
    Dim Result As String
    Dim reader As New IO.StreamReader(Rep.GetResponseStream())

    Result = reader.ReadToEnd

    '--Save results to file 
    Dim TempFileName As String = IO.Path.GetTempFileName
    ' GetTempFileName creates an empty file, so appending here writes only this response.
    Dim tw As New IO.StreamWriter(TempFileName, True)

    tw.Write(Result)
    tw.Close()

    Rep.Close()
    IO.File.Delete(TempFileName)


    '--Return
    Return Nothing

  End Function

  '==================================================================================================================
  '== GetFullListEmails
  ''' <summary>
  ''' Return the email and id for a member on a list. This will return all the emails on the list.
  ''' </summary>
  ''' <param name="ID">Id of the list</param>
  ''' <param name="APIKEY">Your MailChimp API</param>
  ''' <returns>Return a list of emails</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetFullListEmails(ByVal ID As String, ByVal APIKEY As String) As List(Of String)

    '   id	string	The id of the list.

    '--Load XML
    Dim WS As Net.HttpWebRequest
    Dim Rep As Net.WebResponse = Nothing

    '--Load XML
    WS = Net.HttpWebRequest.Create(GetBaseURLForListFunction(APIKEY) & "&id=" & ID)

    '--Check errors and throw error if not found
    Try
      Rep = WS.GetResponse
    Catch ex As Exception
      If TypeOf ex Is Net.WebException Then
        If CType(ex, Net.WebException).Status = Net.WebExceptionStatus.Timeout Then
          Throw New Exception("Connection to MailChimp Server timed out.")
        End If
      End If
      Throw
    End Try

    '--save temp results 
    Dim Result As String = Nothing
    Dim reader As New IO.StreamReader(Rep.GetResponseStream())

    Result = reader.ReadToEnd

    '--Save results to file 
    Dim TempFileName As String = IO.Path.GetTempFileName
    Dim tw As New IO.StreamWriter(TempFileName, True)

    tw.Write(Result)
    tw.Close()

    Rep.Close()

    '--Read temporary file
    Return ExtractEmails(TempFileName)

  End Function

  '==================================================================================================================
  '== 
  ''' <summary>
  ''' Get the email and member id for a grouping
  ''' </summary>
  ''' <param name="ID">The id of the list.</param>
  ''' <param name="Group">The ID of the grouping to get members from.</param>
  ''' <param name="APIKEY">Your MailChimp Apikey</param>
  ''' <returns>A list of emails. You may want to expand this to the AppEmailAddress class</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetGroupEmails(ByVal ID As String, ByVal Group As MailingGroup, ByVal APIKEY As String) As List(Of String)

    '   id	string	The id of the list.

    '--Create request with segment
    Dim WS As Net.HttpWebRequest
    Dim Rep As Net.WebResponse = Nothing
    ' XXX and YYY are placeholders replaced below. For example, grouping id 12 and group "News"
    ' give field=interests-12 and value=News.
    Dim Url As String = GetBaseURLForListFunction(APIKEY) & "&id=" & ID & "&segment[match]=all&segment[conditions][0][field]=interests-XXX&segment[conditions][0][op]=all&segment[conditions][0][value]=YYY"

    '-replace
    Url = Url.Replace("XXX", Group.GroupingID).Replace("YYY", Uri.EscapeDataString(Group.Name))

    WS = Net.HttpWebRequest.Create(Url)

    '--Check errors and throw error if not found
    Try
      Rep = WS.GetResponse
    Catch ex As Exception
      If TypeOf ex Is Net.WebException Then
        If CType(ex, Net.WebException).Status = Net.WebExceptionStatus.Timeout Then
          Throw New Exception("Connection to MailChimp Server timed out.")
        End If
      End If
      Throw
    End Try

    '--save temp results 
    Dim Result As String
    Dim reader As New IO.StreamReader(Rep.GetResponseStream())

    Result = reader.ReadToEnd

    '--Save results to file 
    Dim TempFileName As String = IO.Path.GetTempFileName
    Dim tw As New IO.StreamWriter(TempFileName, True)

    tw.Write(Result)
    tw.Close()

    reader.Close()
    Rep.Close()

    '--Read temporary file
    Return ExtractEmails(TempFileName)


  End Function

  '==================================================================================================================
  '== 
  ''' <summary>
  ''' Gets email list for members with a specific status for a list.
  ''' </summary>
  ''' <param name="Status">	string	Either subscribed, unsubscribed or cleaned</param>
  ''' <param name="ListID">The id of the list.</param>
  ''' <param name="APIKEY">Your MailChimp Apikey</param>
  ''' <returns>The list of emails. You may want to expand this to the AppEmailAddress class</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetEmailsByStatus(ByVal Status As EmailStatus, ByVal ListID As String, ByVal APIKEY As String) As List(Of String)

    '   id	string	The id of the list.

    '--Load XML
    Dim WS As Net.HttpWebRequest
    Dim Rep As Net.WebResponse = Nothing

    '--Load XML
    WS = Net.HttpWebRequest.Create(GetBaseURLForListFunction(APIKEY) & "&id=" & ListID & "&status=" & Status.ToString)

    '--Check errors and throw error if not found
    Try
      Rep = WS.GetResponse
    Catch ex As Exception
      If TypeOf ex Is Net.WebException Then
        If CType(ex, Net.WebException).Status = Net.WebExceptionStatus.Timeout Then
          Throw New Exception("Connection to MailChimp Server timed out.")
        End If
      End If
      Throw
    End Try

    '--save temp results 
    Dim Result As String = Nothing
    Dim reader As New IO.StreamReader(Rep.GetResponseStream())

    Result = reader.ReadToEnd

    '--Save results to file 
    Dim TempFileName As String = IO.Path.GetTempFileName
    Dim tw As New IO.StreamWriter(TempFileName, True)

    tw.Write(Result)
    tw.Close()
    Rep.Close()

    '--Read temporary file
    Return ExtractEmails(TempFileName)

  End Function

  '================================================================================================================================
  '== Extract Emails from MailChimp return temp file
  Private Shared Function ExtractEmails(ByVal TempFileName As String) As List(Of String)

    '--This function extracts the emails from the MailChimp return
    Dim l As New List(Of String)
    Dim s As JavaScriptSerializer = New JavaScriptSerializer()

    Dim sr As New IO.StreamReader(TempFileName)

    '--Read Temp FIle

    If Not sr Is Nothing Then
      ' Reads past the header row so that it is not added as an address.
      Dim current As String = sr.ReadLine
      Dim arr As Object()
      'grab fields
      current = sr.ReadLine

      '--Just too it all
      Do While Not current Is Nothing
        Dim tt As String
        ' JavaScriptSerializer returns a JSON array as Object(), which allows indexing by
        ' position.
        ' (Mono's serializer gives an ArrayList, taken as the array.)
        arr = CType(s.Deserialize(Of Object)(current), IEnumerable).Cast(Of Object)().ToArray()
        tt = arr(0)
        l.Add(tt)
        current = sr.ReadLine

      Loop
      sr.Close()
      IO.File.Delete(TempFileName)
    End If

    Return l

  End Function

End Class
