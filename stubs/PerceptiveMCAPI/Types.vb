' Stand-in for the PerceptiveMCAPI client library's input and output types: each method's input holds
' its parameters (parms, sent as the JSON body of the call), each output the service's answer
' (api_Response) and its errors (api_ErrorMessages). Only the members 032 uses.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters

Namespace PerceptiveMCAPI.Types
    Public Class Api_Error
        ''' <summary>The service's error code ("104": invalid API key), or "ex" when the call failed to connect.</summary>
        Public Property code As String
        Public Property [error] As String
    End Class

    Public Class Api_Parms
        Public Property apikey As String
    End Class

    Public MustInherit Class Api_BaseInput
        Public Property api_AccessType As EnumValues.AccessType
        Public Property api_OutputType As EnumValues.OutputType
        Public Property api_Validate As Boolean
        Friend MustOverride ReadOnly Property Parameters As Api_Parms
    End Class

    Public Class Api_BaseInput(Of T As {Api_Parms, New})
        Inherits Api_BaseInput
        Public Property parms As New T

        Friend Overrides ReadOnly Property Parameters As Api_Parms
            Get
                Return parms
            End Get
        End Property
    End Class

    Public Class Api_BaseOutput
        Public Property api_Response As String
        Public Property api_ErrorMessages As New List(Of Api_Error)
    End Class

    Public Class Api_PageParms
        Inherits Api_Parms
        Public Property start As Integer
        Public Property limit As Integer = 25
    End Class

    Public Class Api_ListParms
        Inherits Api_PageParms
        Public Property id As String
    End Class

    Public Class Api_CampaignParms
        Inherits Api_PageParms
        Public Property cid As String
    End Class

    Public Class interestGroupings
        Public Property id As String
        Public Property name As String
        Public Property groups As List(Of String)
    End Class

    Public Class mergevar_options
        <JsonConverter(GetType(StringEnumConverter))>
        Public Property field_type As EnumValues.field_Type
        Public Property [Public] As Boolean
        Public Property req As Boolean
    End Class

    Public Class listsInput : Inherits Api_BaseInput(Of Api_PageParms) : End Class
    Public Class listsOutput
        Inherits Api_BaseOutput
        Public Property result As listsResults
    End Class
    Public Class listsResults
        Public Property total As Integer
        Public Property data As New List(Of DataItem)

        Public Class DataItem
            Public Property id As String
            Public Property name As String
            Public Property stats As New StatsItem
        End Class

        Public Class StatsItem
            Public Property member_count As Integer
        End Class
    End Class

    Public Class listMembersParms
        Inherits Api_ListParms
        Public Property status As String
    End Class
    Public Class listMembersInput : Inherits Api_BaseInput(Of listMembersParms) : End Class
    Public Class listMembersOutput : Inherits Api_BaseOutput : End Class

    Public Class listMemberInfoParms
        Inherits Api_ListParms
        Public Property email_address As List(Of String)
    End Class
    Public Class listMemberInfoInput : Inherits Api_BaseInput(Of listMemberInfoParms) : End Class
    Public Class listMemberInfoOutput : Inherits Api_BaseOutput : End Class

    Public Class listSubscribeParms
        Inherits Api_ListParms
        Public Property email_address As String
        Public Property merge_vars As Object = New Dictionary(Of String, Object)
        Public Property double_optin As Boolean = True
        Public Property update_existing As Boolean
        Public Property replace_interests As Boolean = True
    End Class
    Public Class listSubscribeInput : Inherits Api_BaseInput(Of listSubscribeParms) : End Class
    Public Class listSubscribeOutput : Inherits Api_BaseOutput : End Class

    Public Class listBatchSubscribeParms
        Inherits Api_ListParms
        Public Property batch As List(Of Dictionary(Of String, Object))
        Public Property double_optin As Boolean = True
        Public Property update_existing As Boolean
        Public Property replace_interests As Boolean = True
    End Class
    Public Class listBatchSubscribeInput : Inherits Api_BaseInput(Of listBatchSubscribeParms) : End Class
    Public Class listBatchSubscribeOutput : Inherits Api_BaseOutput : End Class

    Public Class listUnsubscribeParms
        Inherits Api_ListParms
        Public Property email_address As String
        Public Property send_goodbye As Boolean = True
    End Class
    Public Class listUnsubscribeInput : Inherits Api_BaseInput(Of listUnsubscribeParms) : End Class
    Public Class listUnsubscribeOutput : Inherits Api_BaseOutput : End Class

    Public Class listMergeVarsInput : Inherits Api_BaseInput(Of Api_ListParms) : End Class
    Public Class listMergeVarsOutput : Inherits Api_BaseOutput : End Class

    Public Class listMergeVarAddParms
        Inherits Api_ListParms
        Public Property tag As String
        Public Property name As String
        Public Property options As mergevar_options
    End Class
    Public Class listMergeVarAddInput : Inherits Api_BaseInput(Of listMergeVarAddParms) : End Class
    Public Class listMergeVarAddOutput : Inherits Api_BaseOutput : End Class

    Public Class listMergeVarDelParms
        Inherits Api_ListParms
        Public Property tag As String
    End Class
    Public Class listMergeVarDelInput : Inherits Api_BaseInput(Of listMergeVarDelParms) : End Class
    Public Class listMergeVarDelOutput : Inherits Api_BaseOutput : End Class

    Public Class listInterestGroupingsInput : Inherits Api_BaseInput(Of Api_ListParms) : End Class
    Public Class listInterestGroupingsOutput : Inherits Api_BaseOutput : End Class

    Public Class campaignsParms
        Inherits Api_PageParms
        Public Property filters As Object = New Dictionary(Of String, Object)
    End Class
    Public Class campaignsInput : Inherits Api_BaseInput(Of campaignsParms) : End Class
    Public Class campaignsOutput : Inherits Api_BaseOutput : End Class

    Public Class campaignMembersParms
        Inherits Api_CampaignParms
        <JsonIgnore>
        Public Property status As EnumValues.campaignMembers_status

        <JsonProperty("status")>
        Private ReadOnly Property StatusName As String
            Get
                Return If(status = EnumValues.campaignMembers_status.NotSpecified, "", status.ToString())
            End Get
        End Property
    End Class
    Public Class campaignMembersInput : Inherits Api_BaseInput(Of campaignMembersParms) : End Class
    Public Class campaignMembersOutput : Inherits Api_BaseOutput : End Class

    Public Class campaignOpenedAIMInput : Inherits Api_BaseInput(Of Api_CampaignParms) : End Class
    Public Class campaignOpenedAIMOutput : Inherits Api_BaseOutput : End Class

    Public Class campaignStatsInput : Inherits Api_BaseInput(Of Api_CampaignParms) : End Class
    Public Class campaignStatsOutput : Inherits Api_BaseOutput : End Class

    Public Class campaignContentInput : Inherits Api_BaseInput(Of Api_CampaignParms) : End Class
    Public Class campaignContentOutput : Inherits Api_BaseOutput : End Class
End Namespace
