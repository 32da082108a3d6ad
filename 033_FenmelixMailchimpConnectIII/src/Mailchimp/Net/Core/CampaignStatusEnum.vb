' Campaign statuses, each tied through a Description attribute to its lowercase API string, such
' as "schedule".
Imports System.ComponentModel

Namespace Mailchimp.Net.Core
<Flags>
Public Enum CampaignStatusEnum
    <Description("save")> Saved = 0
    <Description("paused")> Paused = 1
    <Description("schedule")> Scheduled = 2
    <Description("sending")> Sending = 3
    <Description("sent")> Sent = 4
End Enum
End Namespace
