Imports System.ComponentModel

Namespace Mailchimp.Net.Core
''' <summary>
''' Each Description attribute holds the string form of its member.
''' </summary>
<Flags>
Public Enum CampaignSortFieldEnum
    ''' <summary>
    ''' The date the campaign was sent.
    ''' </summary>
    <Description("send_time")> SendTime = 1

    ''' <summary>
    ''' The date the campaign was created.
    ''' </summary>
    <Description("create_time")> CreateTime = 2
End Enum
End Namespace
