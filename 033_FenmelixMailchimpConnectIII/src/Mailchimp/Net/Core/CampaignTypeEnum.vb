Imports System.ComponentModel

Namespace Mailchimp.Net.Core
''' <summary>
''' The values are distinct powers of two, so types can be combined: Regular Or Plaintext gives 3.
''' Each Description holds that member's string form.
''' </summary>
<Flags>
Public Enum CampaignTypeEnum
    ''' <summary>
    ''' A classic Mailchimp campaign mailed as a single variation to part or all of your list.
    ''' </summary>
    <Description("regular")> Regular = 1

    ''' <summary>
    ''' A campaign sent as a plain-text email, without any HTML.
    ''' </summary>
    <Description("plaintext")> Plaintext = 2

    ''' <summary>
    ''' One of Mailchimp's Multivariate Campaigns, 
    ''' where multiple combinations of ‘from’ name, ‘subject’ line or ‘send time’ are tested
    ''' </summary>
    <Description("absplit")> Absplit = 4

    ''' <summary>
    ''' A Mailchimp RSS-to-Email campaign, currently the primary type of campaign sent to 
    ''' blog and feed subscribers
    ''' </summary>
    <Description("rss")> Rss = 8

    ''' <summary>
    ''' Allows multiple versions of your campaign content, generally layout options, to be 
    ''' tested and optimised for clicks
    ''' </summary>
    <Description("variate")> Variate = 16
End Enum
End Namespace
