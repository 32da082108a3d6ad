' Stand-in for the PerceptiveMCAPI client library's methods: each posts its input's parameters to the
' MailChimp service's API 1.3 (<HKCU\Software\Fenmelix\MailChimpServerURL>/<data center of the key>/1.3/
' ?method=<name>) and returns the answer; an error answer ({"error", "code"}) or a failed connection
' (code "ex") fills api_ErrorMessages.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports PerceptiveMCAPI.Types

Namespace PerceptiveMCAPI.Methods
    Public MustInherit Class Api_Method(Of TIn As Api_BaseInput, TOut As {Api_BaseOutput, New})
        Protected ReadOnly Input As TIn

        Protected Sub New(ByVal input As TIn)
            Me.Input = input
        End Sub

        Public Overridable Function Execute() As TOut
            Dim output As New TOut
            Dim key = If(Input.Parameters.apikey, "")
            Dim dc = If(key.Contains("-"), key.Substring(key.LastIndexOf("-"c) + 1), "us1")
            ' Every call goes to the URL stored in the registry, with the key's data center as a
            ' path segment, and api_AccessType plays no part here; MailChimp's API 1.3 puts the
            ' data center in its own host name instead.
            Dim server = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "MailChimpServerURL", ""))
            Try
                Using client As New Net.WebClient()
                    client.Encoding = Text.Encoding.UTF8
                    client.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
                    output.api_Response = client.UploadString(String.Format("{0}/{1}/1.3/?method={2}&output=json", server, dc, Me.GetType().Name), JsonConvert.SerializeObject(Input.Parameters))
                End Using
            Catch ex As Exception
                output.api_Response = ""
                output.api_ErrorMessages.Add(New Api_Error With {.code = "ex", .error = ex.Message})
                Return output
            End Try
            Dim answer = TryCast(JsonConvert.DeserializeObject(output.api_Response), JObject)
            If answer IsNot Nothing AndAlso answer("error") IsNot Nothing AndAlso answer("code") IsNot Nothing Then
                output.api_ErrorMessages.Add(New Api_Error With {.code = CStr(answer("code")), .error = CStr(answer("error"))})
            End If
            Return output
        End Function
    End Class

    Public Class lists
        Inherits Api_Method(Of listsInput, listsOutput)
        Public Sub New(ByVal input As listsInput)
            MyBase.New(input)
        End Sub

        Public Overrides Function Execute() As listsOutput
            Dim output = MyBase.Execute()
            output.result = If(output.api_ErrorMessages.Count = 0, JsonConvert.DeserializeObject(Of listsResults)(output.api_Response), New listsResults())
            Return output
        End Function
    End Class

    Public Class listMembers
        Inherits Api_Method(Of listMembersInput, listMembersOutput)
        Public Sub New(ByVal input As listMembersInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listMemberInfo
        Inherits Api_Method(Of listMemberInfoInput, listMemberInfoOutput)
        Public Sub New(ByVal input As listMemberInfoInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listSubscribe
        Inherits Api_Method(Of listSubscribeInput, listSubscribeOutput)
        Public Sub New(ByVal input As listSubscribeInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listBatchSubscribe
        Inherits Api_Method(Of listBatchSubscribeInput, listBatchSubscribeOutput)
        Public Sub New(ByVal input As listBatchSubscribeInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listUnsubscribe
        Inherits Api_Method(Of listUnsubscribeInput, listUnsubscribeOutput)
        Public Sub New(ByVal input As listUnsubscribeInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listMergeVars
        Inherits Api_Method(Of listMergeVarsInput, listMergeVarsOutput)
        Public Sub New(ByVal input As listMergeVarsInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listMergeVarAdd
        Inherits Api_Method(Of listMergeVarAddInput, listMergeVarAddOutput)
        Public Sub New(ByVal input As listMergeVarAddInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listMergeVarDel
        Inherits Api_Method(Of listMergeVarDelInput, listMergeVarDelOutput)
        Public Sub New(ByVal input As listMergeVarDelInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class listInterestGroupings
        Inherits Api_Method(Of listInterestGroupingsInput, listInterestGroupingsOutput)
        Public Sub New(ByVal input As listInterestGroupingsInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class campaigns
        Inherits Api_Method(Of campaignsInput, campaignsOutput)
        Public Sub New(ByVal input As campaignsInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class campaignMembers
        Inherits Api_Method(Of campaignMembersInput, campaignMembersOutput)
        Public Sub New(ByVal input As campaignMembersInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class campaignOpenedAIM
        Inherits Api_Method(Of campaignOpenedAIMInput, campaignOpenedAIMOutput)
        Public Sub New(ByVal input As campaignOpenedAIMInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class campaignStats
        Inherits Api_Method(Of campaignStatsInput, campaignStatsOutput)
        Public Sub New(ByVal input As campaignStatsInput)
            MyBase.New(input)
        End Sub
    End Class

    Public Class campaignContent
        Inherits Api_Method(Of campaignContentInput, campaignContentOutput)
        Public Sub New(ByVal input As campaignContentInput)
            MyBase.New(input)
        End Sub
    End Class
End Namespace
