' Provides a SOAP client for the subscription service, made of a request body type for
' deactivation and a client that sends calls over a WCF channel. Each operation has two forms. The
' message-level method passes a full request object straight to the channel. The convenience
' overload takes plain parameters, fills a new request body, routes it through the service
' interface so the message-level method does the sending, and returns the one result field from
' the response body. The constructor used decides the endpoint, binding and address for every
' later call.
Option Strict On
Option Explicit On

Imports System.Collections.Generic

Namespace ACTExpo.ExpoSubscription
    
    ''' <summary>
    ''' Holds the four values sent in a deactivation call. The DataContract namespace must match the
    ''' service's XML namespace, or the server will not bind the fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://fenmelix.com/")>  _
    Public Class DeactivateSubscriptionRequestBody
        
        ''' <summary>
        ''' EmitDefaultValue false leaves the element out of the message when the value is Nothing,
        ''' instead of sending it as nil. Order puts this field first, with addonCode,
        ''' subProductName and username following as 1, 2 and 3.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public accountNumber As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public addonCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public subProductName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public username As String
        
        ''' <summary>
        ''' Leaves every field Nothing, so no field is serialized until it is set. The client's
        ''' convenience overload builds the body this way and then assigns the fields one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets all four fields at once. Any argument passed as Nothing is still left out of the
        ''' message.
        ''' </summary>
        Public Sub New(ByVal accountNumber As String, ByVal addonCode As String, ByVal subProductName As String, ByVal username As String)
            MyBase.New
            Me.accountNumber = accountNumber
            Me.addonCode = addonCode
            Me.subProductName = subProductName
            Me.username = username
        End Sub
    End Class
    
    ''' <summary>
    ''' ClientBase owns the channel and creates it on first use of Channel. Every operation here
    ''' therefore shares that one channel and its endpoint.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ExpoSubscriptionServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap)
        Implements Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap
        
        ''' <summary>
        ''' Takes the binding and address from the application configuration's client endpoint for
        ''' this contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a named endpoint element from configuration, needed when more than one endpoint
        ''' serves this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration endpoint but replaces its address, so the same binding can
        ''' point at another server.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint entirely in code, with no configuration lookup.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetAccount(ByVal request As Fenmelix.ACTExpo.ExpoSubscription.GetAccountRequest) As Fenmelix.ACTExpo.ExpoSubscription.GetAccountResponse Implements Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap.GetAccount
            Return MyBase.Channel.GetAccount(request)
        End Function
        
        ''' <summary>
        ''' Wraps accountNumber and email in a new request body, sends it, and returns only
        ''' GetAccountResult from the response body.
        ''' </summary>
        Public Function GetAccount(ByVal accountNumber As String, ByVal email As String) As Fenmelix.ACTExpo.ExpoSubscription.SubscriptionAccount
            Dim inValue As Fenmelix.ACTExpo.ExpoSubscription.GetAccountRequest = New Fenmelix.ACTExpo.ExpoSubscription.GetAccountRequest()
            inValue.Body = New Fenmelix.ACTExpo.ExpoSubscription.GetAccountRequestBody()
            inValue.Body.accountNumber = accountNumber
            inValue.Body.email = email
            ' Casting Me to the service interface calls the Implements method above instead of
            ' this overload again.
            Dim retVal As Fenmelix.ACTExpo.ExpoSubscription.GetAccountResponse = CType(Me,Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap).GetAccount(inValue)
            Return retVal.Body.GetAccountResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSubscriptionListByAccountNumber(ByVal request As Fenmelix.ACTExpo.ExpoSubscription.GetSubscriptionListByAccountNumberRequest) As Fenmelix.ACTExpo.ExpoSubscription.GetSubscriptionListByAccountNumberResponse Implements Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap.GetSubscriptionListByAccountNumber
            Return MyBase.Channel.GetSubscriptionListByAccountNumber(request)
        End Function
        
        ''' <summary>
        ''' Follows the same wrap, send and unwrap steps with accountNumber, username and uId, and
        ''' returns the list held in the response body.
        ''' </summary>
        Public Function GetSubscriptionListByAccountNumber(ByVal accountNumber As String, ByVal username As String, ByVal uId As String) As System.Collections.Generic.List(Of Fenmelix.ACTExpo.ExpoSubscription.AddonSubscription)
            Dim inValue As Fenmelix.ACTExpo.ExpoSubscription.GetSubscriptionListByAccountNumberRequest = New Fenmelix.ACTExpo.ExpoSubscription.GetSubscriptionListByAccountNumberRequest()
            inValue.Body = New Fenmelix.ACTExpo.ExpoSubscription.GetSubscriptionListByAccountNumberRequestBody()
            inValue.Body.accountNumber = accountNumber
            inValue.Body.username = username
            inValue.Body.uId = uId
            Dim retVal As Fenmelix.ACTExpo.ExpoSubscription.GetSubscriptionListByAccountNumberResponse = CType(Me,Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap).GetSubscriptionListByAccountNumber(inValue)
            Return retVal.Body.GetSubscriptionListByAccountNumberResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeactivateSubscription(ByVal request As Fenmelix.ACTExpo.ExpoSubscription.DeactivateSubscriptionRequest) As Fenmelix.ACTExpo.ExpoSubscription.DeactivateSubscriptionResponse Implements Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap.DeactivateSubscription
            Return MyBase.Channel.DeactivateSubscription(request)
        End Function
        
        ''' <summary>
        ''' Sends the four values in a DeactivateSubscriptionRequestBody and returns the service's
        ''' integer DeactivateSubscriptionResult as it is.
        ''' </summary>
        Public Function DeactivateSubscription(ByVal accountNumber As String, ByVal addonCode As String, ByVal subProductName As String, ByVal username As String) As Integer
            Dim inValue As Fenmelix.ACTExpo.ExpoSubscription.DeactivateSubscriptionRequest = New Fenmelix.ACTExpo.ExpoSubscription.DeactivateSubscriptionRequest()
            inValue.Body = New Fenmelix.ACTExpo.ExpoSubscription.DeactivateSubscriptionRequestBody()
            inValue.Body.accountNumber = accountNumber
            inValue.Body.addonCode = addonCode
            inValue.Body.subProductName = subProductName
            inValue.Body.username = username
            Dim retVal As Fenmelix.ACTExpo.ExpoSubscription.DeactivateSubscriptionResponse = CType(Me,Fenmelix.ACTExpo.ExpoSubscription.ExpoSubscriptionServiceSoap).DeactivateSubscription(inValue)
            Return retVal.Body.DeactivateSubscriptionResult
        End Function
    End Class
End Namespace
