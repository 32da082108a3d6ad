' Collects a subscriber's merge values as tag/value pairs and renders them, with any interest
' groupings, as one JSON object string. Add and the property setters share one dictionary, so a
' later write to the same tag replaces the earlier value. ToString reads the dictionary and
' Groupings at call time, so values must be set before rendering.
Imports System.Collections.Generic
Imports System.Linq
Imports Fenmelix.MailChimpConnectII.Lists


' The class of a subscriber's merge values that MailingList and the client name Lists.SubscribeMergeVars.
Namespace Lists
Public Class SubscribeMergeVars

#Region "Method"
   Private dic As New Dictionary(Of String, String)
   Private fieldList As List(Of String)

   ''' <summary>
   ''' An existing tag is overwritten instead of raising the dictionary's duplicate-key error; tags
   ''' compare case-sensitively.
   ''' </summary>
   Public Sub Add(ByVal fieldTag As String, ByVal value As String)
      If (dic.ContainsKey(fieldTag)) Then
         dic(fieldTag) = value
      Else
         dic.Add(fieldTag, value)
      End If
   End Sub

   ''' <summary>
   ''' An absent tag gives Nothing, so the property getters return Nothing until set.
   ''' </summary>
   Public Function GetValue(ByVal key As String) As String
      Dim value As String = Nothing
      If (dic.ContainsKey(key)) Then
         value = dic(key)
      End If
      Return value
   End Function

   Public Overrides Function ToString() As String
      Dim reval As String = Nothing
      Dim ar As New List(Of String)
      For Each kvp As KeyValuePair(Of String, String) In dic
         ' Each pair is written as two quoted strings, e.g. tag FNAME with value Ann gives
         ' "FNAME":"Ann". A Nothing value renders as "". MailingContact has escaped the values.
         ar.Add(String.Format("{2}{0}{2}:{2}{1}{2}", kvp.Key, kvp.Value, Chr(34)))
      Next

      'handle Interest Groupings -----
      Dim igar As New List(Of String) 'interest group array
      If (Groupings IsNot Nothing) Then
         For Each ig As MailChimpConnectII.Lists.InterestGrouping In Groupings
            Dim igna As New List(Of String)  'interest grouping name array
            If (ig.GroupNames IsNot Nothing) Then
               For Each igm As MailChimpConnectII.Lists.InterestGrouping.InnerGroup In ig.GroupNames
                  igna.Add(JsonEscape(igm.Name))
               Next
            End If
            ' Names Red and Blue give ["Red","Blue"]; a grouping with no names gives [].
            Dim igstr As String = If(igna.Count = 0, "[]", String.Format("[{1}{0}{1}]", Join(igna.ToArray, Chr(34) & "," & Chr(34)), Chr(34)))
            ' Braces go in as arguments {4} and {5} because literal braces in a format string
            ' would be read as placeholders; Id 5, name Color, groups ["Red"] gives
            ' {"id":5,"name":"Color","groups":["Red"]}.
            igar.Add(String.Format("{4}{3}id{3}:{0},{3}name{3}:{3}{1}{3},{3}groups{3}:{2}{5}", ig.Id, JsonEscape(ig.Name), igstr, Chr(34), "{", "}"))
         Next
      End If
      ' The groupings key is written only when at least one grouping exists, so an empty list
      ' leaves it out.
      If (igar.Count > 0) Then
         ar.Add(String.Format("{1}groupings{1}:[{0}]", Join(igar.ToArray, ","), Chr(34)))
      End If
      ' With no pairs and no groupings the result is {}.
      reval = "{" & Join(ar.ToArray, ",") & "}"

      Return reval
   End Function

   Private Shared Function JsonEscape(ByVal s As String) As String
      If s Is Nothing Then Return ""
      Dim sb As New System.Text.StringBuilder()
      For Each c As Char In s
         Select Case c
            Case """"c : sb.Append("\""")
            Case "\"c : sb.Append("\\")
            Case Else
               If AscW(c) < 32 Then
                  sb.Append("\u").Append(AscW(c).ToString("x4"))
               Else
                  sb.Append(c)
               End If
         End Select
      Next
      Return sb.ToString()
   End Function
#End Region

#Region "Properties"
   ''' <summary>
   ''' These properties store under fixed tags in the same dictionary, so setting NewEmail and
   ''' calling Add("new-email") change one entry.
   ''' </summary>
   Public Property NewEmail As String
      Get
         Return GetValue("new-email")
      End Get
      Set(value As String)
         Add("new-email", value)
      End Set
   End Property

   Public Property OptinIp As String
      Get
         Return GetValue("optin_ip")
      End Get
      Set(value As String)
         Add("optin_ip", value)
      End Set
   End Property

   Public Property OptinTime As String
      Get
         Return GetValue("optin_time")
      End Get
      Set(value As String)
         Add("optin_time", value)
      End Set
   End Property

   Public Property Language As String
      Get
         Return GetValue("mc_language")
      End Get
      Set(value As String)
         Add("mc_language", value)
      End Set
   End Property


   Public Property Groupings As List(Of MailChimpConnectII.Lists.InterestGrouping)


#End Region

End Class
End Namespace
