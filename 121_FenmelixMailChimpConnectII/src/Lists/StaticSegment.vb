' Declares the data-contract shapes that MailChimp list JSON replies map to: static segment
' records and the results of creating, adding to and removing from them, member info, activity,
' geo data and notes, segment listings, subscriber locations and unsubscribe outcomes. Each
' DataMember Name is the JSON key, so property names can differ from the wire names. The types
' nest: SegmentResult holds lists of static and saved segments, and a saved segment carries
' campaign segment options.
Imports System.Runtime.Serialization


Namespace Lists
   <DataContract()> _
   Public Class StaticSegment
      ''' <summary>
      ''' Added is kept as the raw reply string, so no date parsing happens when the reply is read.
      ''' </summary>
      <DataMember(Name:="id")> _
      Public Property Id As Integer
      <DataMember(Name:="name")> _
      Public Property Name As String
      <DataMember(Name:="added")> _
      Public Property Added As String
   End Class

   ''' <summary>
   ''' Carries only the reply's complete flag for a segment action.
   ''' </summary>
   <DataContract()> _
   Public Class StaticSegmentActionResult
      <DataMember(Name:="complete")> _
      Public Property Complete As Boolean
   End Class

   <DataContract()> _
   Public Class StaticSegmentAddResult
      ''' <summary>
      ''' Only the new segment's id is read, under a property name that differs from the JSON key.
      ''' </summary>
      <DataMember(Name:="id")> _
      Public Property NewStaticSegmentID As Integer
   End Class

   <DataContract()> _
   Public Class StaticSegmentMembersAddResult
      ''' <summary>
      ''' When a key is absent from the reply, the property keeps its default, so Errors can be
      ''' Nothing.
      ''' </summary>
      <DataMember(Name:="success_count")> _
      Public Property successCount As Integer
      <DataMember(Name:="errors")> _
      Public Property Errors As List(Of ListError)
   End Class

   ''' <summary>
   ''' Result of removing members from a static segment: success count, error count and the errors.
   ''' </summary>
   <DataContract()> _
   Public Class StaticSegmentMembersDeleteResult
      ''' <summary>
      ''' Unlike the add result, this one also reads an explicit error_count next to the errors
      ''' list.
      ''' </summary>
      <DataMember(Name:="success_count")> _
      Public Property successCount As Integer
      <DataMember(Name:="error_count")> _
      Public Property errorCount As Integer
      <DataMember(Name:="errors")> _
      Public Property Errors As List(Of ListError)
   End Class

   <DataContract()> _
   Public Class MemberInfoResult
      <DataMember(Name:="success_count")> _
      Public Property SuccessCount As Integer
      <DataMember(Name:="error_count")> _
      Public Property ErrorCount As Integer
      ''' <summary>
      ''' Data is declared with the qualified MailChimpConnectII.Lists.MemberInfo name, while
      ''' MembersResult uses the short name.
      ''' </summary>
      <DataMember(Name:="data")> _
      Public Property Data As List(Of MailChimpConnectII.Lists.MemberInfo)
   End Class

   ' The rest of MemberActivity (the member's address and activity list) is in MemberActivity.ActivityList.vb.
   Partial Public Class MemberActivity
      <DataMember(Name:="action")> _
      Public Property Action As String
      ''' <summary>
      ''' The timestamp stays a string, with no conversion to a date.
      ''' </summary>
      <DataMember(Name:="timestamp")> _
      Public Property TimeStamp As String
      <DataMember(Name:="ip")> _
      Public Property IP As String
      ''' <summary>
      ''' The JSON key type is read into MailType.
      ''' </summary>
      <DataMember(Name:="type")> _
      Public Property MailType As String
      <DataMember(Name:="campaign_id")> _
      Public Property CampaignId As String
      <DataMember(Name:="url")> _
      Public Property URL As String
   End Class

   <DataContract()> _
   Public Class MemberGeo
      ''' <summary>
      ''' Coordinates, offsets and timezone are all kept as strings, so no numeric conversion
      ''' happens on read.
      ''' </summary>
      <DataMember(Name:="latitude")> _
      Public Property Latitude As String
      <DataMember(Name:="longitude")> _
      Public Property Longitude As String
      <DataMember(Name:="gmtoff")> _
      Public Property GMTOffset As String
      <DataMember(Name:="dstoff")> _
      Public Property DSTOffset As String
      <DataMember(Name:="timezone")> _
      Public Property Timezone As String
      <DataMember(Name:="cc")> _
      Public Property CountryCode As String
      <DataMember(Name:="region")> _
      Public Property Region As String
   End Class

   <DataContract()> _
   Public Class MembersResult
      ''' <summary>
      ''' Total is read from the reply on its own, not worked out from the Data count.
      ''' </summary>
      <DataMember(Name:="total")> _
      Public Property Total As Integer
      <DataMember(Name:="data")> _
      Public Property Data As List(Of MemberInfo)
   End Class

   <DataContract()> _
   Public Class MemberNote
      ''' <summary>
      ''' A note has a numeric id, while its created and updated times stay strings.
      ''' </summary>
      <DataMember(Name:="id")> _
      Public Property Id As Integer
      <DataMember(Name:="note")> _
      Public Property Note As String
      <DataMember(Name:="created")> _
      Public Property Created As String
      <DataMember(Name:="updated")> _
      Public Property Updated As String
      <DataMember(Name:="created_by_name")> _
      Public Property CreatedByName As String
   End Class

   <DataContract()> _
   Public Class MemberActivityResult
      <DataMember(Name:="success_count")> _
      Public Property SuccessCount As Integer
      <DataMember(Name:="error_count")> _
      Public Property ErrorCount As Integer
      <DataMember(Name:="data")> _
      Public Property Data As List(Of MemberActivity)
   End Class

   <DataContract()> _
   Public Class StaticSegmentResult
      <DataMember(Name:="id")> _
      Public Property Id As Integer
      <DataMember(Name:="name")> _
      Public Property Name As String
      <DataMember(Name:="member_count")> _
      Public Property MemberCount As Integer
      ''' <summary>
      ''' Unlike the string timestamps elsewhere, these are DateTime, so the reply's value must be
      ''' in a form the serializer accepts as a date or reading fails.
      ''' </summary>
      <DataMember(Name:="created_date")> _
      Public Property CreatedDate As DateTime
      <DataMember(Name:="last_update")> _
      Public Property LastUpdate As DateTime
   End Class

   <DataContract()> _
   Public Class SavedSegmentResult
      <DataMember(Name:="id")> _
      Public Property Id As Integer
      <DataMember(Name:="name")> _
      Public Property Name As String
      ''' <summary>
      ''' The saved segment's options nest the campaign segment options type from the Campaigns
      ''' namespace.
      ''' </summary>
      <DataMember(Name:="segment_opts")> _
      Public Property SegmentOpts As Campaigns.CampaignSegmentOptions
      <DataMember(Name:="segment_text")> _
      Public Property SegmentText As String
      <DataMember(Name:="created_date")> _
      Public Property CreatedDate As DateTime
      <DataMember(Name:="last_update")> _
      Public Property LastUpdate As DateTime
   End Class

   <DataContract()> _
   Public Class SegmentResult
      ''' <summary>
      ''' The static and saved keys each fill their own list; an absent key leaves that list
      ''' Nothing.
      ''' </summary>
      <DataMember(Name:="static")> _
      Public Property StaticResult As List(Of StaticSegmentResult)
      <DataMember(Name:="saved")> _
      Public Property SavedResult As List(Of SavedSegmentResult)
   End Class

   <DataContract()> _
   Public Class SubscriberLocation
      <DataMember(Name:="country")> _
      Public Property Country As String
      <DataMember(Name:="cc")> _
      Public Property CountryCode As String
      ''' <summary>
      ''' Percent and Total are Double, so fractional values from the reply are kept.
      ''' </summary>
      <DataMember(Name:="percent")> _
      Public Property Percent As Double
      <DataMember(Name:="total")> _
      Public Property Total As Double
   End Class

   <DataContract()> _
   Public Class UnsubscribeResult
      ''' <summary>
      ''' Only the complete flag of an unsubscribe reply is read.
      ''' </summary>
      <DataMember(Name:="complete")> _
      Public Property Complete As Boolean
   End Class
End Namespace
