Imports System.ServiceModel
Imports System.Runtime.Serialization

Namespace ACTExpo.ExpoSubscription

    ''' <summary>SOAP request and response of GetAccount: a document/literal wrapped message whose body holds its parameters.</summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetAccountRequest
        <MessageBodyMember(Name:="GetAccount", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetAccountRequestBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetAccountRequestBody
        ''' <summary>
        ''' Both the account number and the email are sent, in that order; either one, when Nothing,
        ''' is simply left out of the request.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public accountNumber As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public email As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetAccountResponse
        <MessageBodyMember(Name:="GetAccountResponse", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetAccountResponseBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetAccountResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetAccountResult As SubscriptionAccount
    End Class

    ''' <summary>SOAP request and response of GetSubscriptionListByAccountNumber: a document/literal wrapped message whose body holds its parameters.</summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetSubscriptionListByAccountNumberRequest
        <MessageBodyMember(Name:="GetSubscriptionListByAccountNumber", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetSubscriptionListByAccountNumberRequestBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetSubscriptionListByAccountNumberRequestBody
        ''' <summary>
        ''' Three parameters go out in this order: accountNumber, username, uId; any that are
        ''' Nothing are left out.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public accountNumber As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public username As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public uId As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetSubscriptionListByAccountNumberResponse
        <MessageBodyMember(Name:="GetSubscriptionListByAccountNumberResponse", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetSubscriptionListByAccountNumberResponseBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetSubscriptionListByAccountNumberResponseBody
        ''' <summary>
        ''' If the reply has no result element, this field stays Nothing rather than becoming an
        ''' empty list, so callers must test for Nothing before looping.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetSubscriptionListByAccountNumberResult As System.Collections.Generic.List(Of AddonSubscription)
    End Class

    ''' <summary>SOAP request and response of DeactivateSubscription: a document/literal wrapped message whose body holds its parameters.</summary>
    <MessageContract(IsWrapped:=False)>
    Public Class DeactivateSubscriptionRequest
        <MessageBodyMember(Name:="DeactivateSubscription", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As DeactivateSubscriptionRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class DeactivateSubscriptionResponse
        <MessageBodyMember(Name:="DeactivateSubscriptionResponse", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As DeactivateSubscriptionResponseBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class DeactivateSubscriptionResponseBody
        ''' <summary>
        ''' No EmitDefaultValue:=False here, so the Integer is always written, 0 included, and a
        ''' reply that lacks the element reads as 0.
        ''' </summary>
        <DataMember(Order:=0)>
        Public DeactivateSubscriptionResult As Integer
    End Class

End Namespace
