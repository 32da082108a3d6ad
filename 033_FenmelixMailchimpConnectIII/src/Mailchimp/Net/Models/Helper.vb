Namespace Mailchimp.Net.Models

    ''' <summary>
    ''' MailChimp model helper utilities.
    ''' </summary>
    Friend Module Helper


        ''' <summary>
        ''' Creates a SupraCampaign from a campaign and its parent list.
        ''' </summary>
        ''' <param name="campaign">A campaign to convert.</param>
        ''' <returns>A SupraCampaign instance wrapping the list and campaign.</returns>
        Public Function ToSupraCampaign(campaign As Campaign, list As SupraList) As SupraCampaign
            ' Pairs the campaign with its parent list without checking either argument.
            Dim supraCampaign = New SupraCampaign With {
                .Entity = campaign,
                .SupraList = list
            }
            Return supraCampaign
        End Function

        ''' <summary>
        ''' Converts a list of campaigns to SupraCampaigns.
        ''' </summary>
        ''' <param name="campaigns">A list of campaigns.</param>
        ''' <returns>A list of SupraCampaigns.</returns>
        Public Function ToSupraCampaignList(campaigns As List(Of Campaign), mailingList As SupraList) As List(Of SupraCampaign)
            ' Every result is given the same mailingList. An empty campaigns list gives an empty
            ' result, and Nothing throws.
            Return campaigns.Select(Function(c) ToSupraCampaign(c, mailingList)).ToList()
        End Function


    End Module

End Namespace
