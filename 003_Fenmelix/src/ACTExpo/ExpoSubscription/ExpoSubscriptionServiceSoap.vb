' Describes the SOAP service contract that a WCF client uses for subscription accounts: fetching
' an account, listing subscriptions for an account number, and deactivating a subscription. Every
' operation takes one request message object and returns a matching response message. The
' ConfigurationName binds the contract to an endpoint entry in the application configuration, and
' each Action string is the SOAP action header sent with its call.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.ServiceModel


Namespace ACTExpo.ExpoSubscription
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://fenmelix.com/", ConfigurationName:="ExpoSubscription.ExpoSubscriptionServiceSoap")>  _
    Public Interface ExpoSubscriptionServiceSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetAccount", ReplyAction:="*")>  _
        Function GetAccount(ByVal request As GetAccountRequest) As GetAccountResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetSubscriptionListByAccountNumber", ReplyAction:="*")>  _
        Function GetSubscriptionListByAccountNumber(ByVal request As GetSubscriptionListByAccountNumberRequest) As GetSubscriptionListByAccountNumberResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/DeactivateSubscription", ReplyAction:="*")>  _
        Function DeactivateSubscription(ByVal request As DeactivateSubscriptionRequest) As DeactivateSubscriptionResponse
    End Interface
    
End Namespace
