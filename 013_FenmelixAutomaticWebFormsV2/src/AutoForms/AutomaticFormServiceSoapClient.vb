' Gives callers a single ClientBase client for a SOAP service that covers forms, form series,
' credentials, results, import sessions, uploaded records and account settings. Each operation
' appears twice. A message member implements the contract by passing a request object to the
' base-class channel. A wrapper builds a fresh request and body from its arguments, calls that
' message member through the contract interface, and returns the body's result, copying ByRef
' values back where the signature has them. No fields are declared, so calls share only the
' channel and endpoint that the chosen constructor fixed. Arguments and results pass through
' unchecked.
Imports System.ComponentModel
Imports System.ServiceModel

Namespace AutoForms
    
    ''' <summary>
    ''' Inherits the channel handling of ClientBase and also implements the contract interface
    ''' itself, so an instance can be handed to code typed against that interface.
    ''' DebuggerStepThrough makes the debugger pass over these members when stepping from caller
    ''' code. EditorBrowsable Advanced on the message members lets editors hide them from completion
    ''' lists, which leaves the wrappers as the visible surface.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AutomaticFormServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap)
        Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap
        
        ''' <summary>
        ''' Reads the endpoint for this contract from the application configuration. ClientBase
        ''' throws InvalidOperationException when none is configured, or when several are and none
        ''' is named.
        ''' </summary>
        Public Sub New()
            ' No connection is made here. ClientBase opens the channel on the first operation
            ' call, so a wrong address or an unreachable host only shows up then, as an exception
            ' from whichever wrapper runs first.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the endpoint element whose name attribute matches endpointConfigurationName.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' A name that matches no endpoint element for this contract makes ClientBase throw
            ' InvalidOperationException here, before any operation is attempted.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The binding and behaviours come from the named endpoint element. The string replaces
        ''' only its address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' Every operation on this instance goes to remoteAddress, whatever address the named
            ' element lists. ClientBase turns the string into an EndpointAddress, so a string that
            ' is not a usable URI fails at construction rather than at the first call.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' As above, but with an EndpointAddress, which can also carry identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' The address object is used for every call this instance makes. The named element
            ' still supplies the binding and behaviours, so changes to those in configuration
            ' still reach instances built this way.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Reads nothing from configuration. Binding and address come entirely from the caller, so
        ''' configuration edits have no effect on instances built this way.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' A binding that differs from the service's in SOAP version, encoding or security is
            ' not detected here, and the first call fails instead. This binding also sets the
            ' message size limits that decide whether the byte-array methods further down can
            ' succeed.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Implements the contract's add operation for PaymentSettings at message level. It keeps
        ''' its plain name because its wrapper takes three arguments, so a call with one argument
        ''' can only bind here and a call with three only to the wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddPaymentSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AddPaymentSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddPaymentSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AddPaymentSettings
            ' Channel is created by ClientBase on first use and opened automatically if the client
            ' was not opened explicitly. A transport error or a SOAP fault surfaces here as an
            ' exception, and no response object reaches the wrapper.
            Return MyBase.Channel.AddPaymentSettings(request)
        End Function
        
        ''' <summary>
        ''' Builds the request body from the parameters and returns only the Boolean result.
        ''' Settings is serialized as it stands at the moment of the call.
        ''' </summary>
        Public Function AddPaymentSettings(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As Fenmelix.AutomaticWebFormsV2.AutoForms.PaymentSettings) As Boolean
            ' FormID and APIKey are plain strings taken as given. A Nothing value is not caught on
            ' this side and goes into the body for the service to judge.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AddPaymentSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddPaymentSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddPaymentSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Settings = Settings
            ' The call goes through the interface so it always lands on whichever member carries
            ' the Implements clause. Where that member has a prefixed name, such as
            ' AutoForms_AutomaticFormServiceSoap_GetStats, a call by the plain name with a request
            ' object would not compile. Every wrapper below follows this same pattern.
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AddPaymentSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AddPaymentSettings(inValue)
            ' If the response arrives without a body, reading the result throws
            ' NullReferenceException. A False returned from here therefore always comes from the
            ' service itself, never from this code.
            Return retVal.Body.AddPaymentSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level form of the update operation. Its wrapper takes three arguments, so the
        ''' plain name cannot be confused with it by overload resolution.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdatePaymentSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdatePaymentSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdatePaymentSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdatePaymentSettings
            Return MyBase.Channel.UpdatePaymentSettings(request)
        End Function
        
        ''' <summary>
        ''' Same shape as AddPaymentSettings. The argument types match, so a mix-up between Add and
        ''' Update compiles.
        ''' </summary>
        Public Function UpdatePaymentSettings(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As Fenmelix.AutomaticWebFormsV2.AutoForms.PaymentSettings) As Boolean
            ' Nothing here tells a form that already has payment settings apart from one that has
            ' none. Which case succeeds is left to the service and reported only through the
            ' Boolean result.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdatePaymentSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdatePaymentSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdatePaymentSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Settings = Settings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdatePaymentSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdatePaymentSettings(inValue)
            Return retVal.Body.UpdatePaymentSettingsResult
        End Function
        
        ''' <summary>
        ''' Keeps its plain name because the wrapper below takes two strings, FormID and APIKey.
        ''' Calls are separated by argument count alone.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetStripeSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStripeSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStripeSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetStripeSettings
            Return MyBase.Channel.GetStripeSettings(request)
        End Function
        
        ''' <summary>
        ''' Reads the settings object for one form. FormID comes first, then APIKey, and both are
        ''' strings, so swapped arguments compile and only fail at the service. The result is
        ''' returned as received, with no default substituted, so callers must handle Nothing.
        ''' </summary>
        Public Function GetStripeSettings(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.StripeSettings
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStripeSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetStripeSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetStripeSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStripeSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetStripeSettings(inValue)
            Return retVal.Body.GetStripeSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level add for the settings type that the getter above returns. The
        ''' three-argument wrapper below leaves this one-argument name free.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddStripeSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AddStripeSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddStripeSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AddStripeSettings
            Return MyBase.Channel.AddStripeSettings(request)
        End Function
        
        ''' <summary>
        ''' Same shape as AddPaymentSettings, but with a StripeSettings object.
        ''' </summary>
        Public Function AddStripeSettings(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As Fenmelix.AutomaticWebFormsV2.AutoForms.StripeSettings) As Boolean
            ' Same body layout as AddPaymentSettings. The settings object is attached by reference
            ' and only serialized when the channel sends the message at the end of this method.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AddStripeSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddStripeSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddStripeSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Settings = Settings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AddStripeSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AddStripeSettings(inValue)
            Return retVal.Body.AddStripeSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level update for the same settings type. It pairs with the three-argument
        ''' wrapper below, so there is no name clash.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateStripeSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateStripeSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateStripeSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdateStripeSettings
            Return MyBase.Channel.UpdateStripeSettings(request)
        End Function
        
        ''' <summary>
        ''' Same shape as AddStripeSettings. The argument types match, so a mix-up between Add and
        ''' Update compiles.
        ''' </summary>
        Public Function UpdateStripeSettings(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As Fenmelix.AutomaticWebFormsV2.AutoForms.StripeSettings) As Boolean
            ' The object passed here can be the one returned by the getter above after editing.
            ' The result says only whether the service accepted it and gives no reason on failure.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateStripeSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateStripeSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateStripeSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Settings = Settings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateStripeSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdateStripeSettings(inValue)
            Return retVal.Body.UpdateStripeSettingsResult
        End Function
        
        ''' <summary>
        ''' Plain-named message member for the single-form read. Its wrapper takes two arguments, so
        ''' the names do not collide.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetBeyondTrustSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetBeyondTrustSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetBeyondTrustSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetBeyondTrustSettings
            Return MyBase.Channel.GetBeyondTrustSettings(request)
        End Function
        
        ''' <summary>
        ''' Returns the settings for one form. The same type comes back as a list from the read-all
        ''' call below and is accepted by the add and update calls, so an item can move between them
        ''' without conversion.
        ''' </summary>
        Public Function GetBeyondTrustSettings(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.BeyondTrustSettings
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetBeyondTrustSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetBeyondTrustSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetBeyondTrustSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetBeyondTrustSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetBeyondTrustSettings(inValue)
            Return retVal.Body.GetBeyondTrustSettingsResult
        End Function
        
        ''' <summary>
        ''' This member has a prefixed name instead of overloading GetAllBeyondTrustSettings. That
        ''' keeps the wrapper below, which also takes a single argument, the only one-argument
        ''' member of that name, so a call such as GetAllBeyondTrustSettings(Nothing) is not
        ''' ambiguous. Code that needs the raw message form should call through the interface, as
        ''' the wrapper does, rather than rely on this public name. Every
        ''' AutoForms_AutomaticFormServiceSoap_ member below follows the same rule: each sits beside
        ''' a one-argument wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetAllBeyondTrustSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllBeyondTrustSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllBeyondTrustSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetAllBeyondTrustSettings
            ' The channel call uses the contract's plain operation name. Only this class's member
            ' carries the prefix, so the message on the wire is the same as for any other
            ' operation.
            Return MyBase.Channel.GetAllBeyondTrustSettings(request)
        End Function
        
        ''' <summary>
        ''' Returns the list exactly as the response carries it.
        ''' </summary>
        Public Function GetAllBeyondTrustSettings(ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.BeyondTrustSettings)
            ' Only APIKey goes into the body and no FormID is sent, so which settings come back is
            ' decided by the service from the key alone. The list is returned as received, whether
            ' empty or Nothing.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllBeyondTrustSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllBeyondTrustSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllBeyondTrustSettingsRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllBeyondTrustSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetAllBeyondTrustSettings(inValue)
            Return retVal.Body.GetAllBeyondTrustSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level add for the settings type read above. The three-argument wrapper leaves
        ''' the one-argument plain name to this member.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddBeyondTrustSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AddBeyondTrustSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddBeyondTrustSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AddBeyondTrustSettings
            Return MyBase.Channel.AddBeyondTrustSettings(request)
        End Function
        
        ''' <summary>
        ''' Same shape as AddPaymentSettings, with a BeyondTrustSettings object.
        ''' </summary>
        Public Function AddBeyondTrustSettings(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As Fenmelix.AutomaticWebFormsV2.AutoForms.BeyondTrustSettings) As Boolean
            ' Settings may be an item taken from the read-all list above. FormID is sent
            ' separately and is not read from the object, so the two can disagree without anything
            ' here noticing.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AddBeyondTrustSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddBeyondTrustSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddBeyondTrustSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Settings = Settings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AddBeyondTrustSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AddBeyondTrustSettings(inValue)
            Return retVal.Body.AddBeyondTrustSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level update for the same settings type, with no clash against the
        ''' three-argument wrapper below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateBeyondTrustSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateBeyondTrustSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateBeyondTrustSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdateBeyondTrustSettings
            Return MyBase.Channel.UpdateBeyondTrustSettings(request)
        End Function
        
        ''' <summary>
        ''' Same shape as AddBeyondTrustSettings. The argument types match, so a mix-up between Add
        ''' and Update compiles.
        ''' </summary>
        Public Function UpdateBeyondTrustSettings(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As Fenmelix.AutomaticWebFormsV2.AutoForms.BeyondTrustSettings) As Boolean
            ' Mirrors the add wrapper field for field. Only the request type and the interface
            ' member called differ, and those decide which operation the service runs.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateBeyondTrustSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateBeyondTrustSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateBeyondTrustSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Settings = Settings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateBeyondTrustSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdateBeyondTrustSettings(inValue)
            Return retVal.Body.UpdateBeyondTrustSettingsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below also takes a single argument, a List(Of
        ''' ImportSession). Code that needs the full response object should call through the
        ''' contract interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteImportSessions(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteImportSessionsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteImportSessionsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteImportSessions
            Return MyBase.Channel.DeleteImportSessions(request)
        End Function
        
        ''' <summary>
        ''' Returns an Integer, not a Boolean. The request carries only the session list, with no
        ''' API key parameter.
        ''' </summary>
        Public Function DeleteImportSessions(ByVal Sessions As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession)) As Integer
            ' The list type is the one GetImportSessions returns, so its result, or a filtered
            ' copy, can be passed straight in. Every session in the list is serialized in full,
            ' not only an identifier. Nothing and an empty list are not distinguished here.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteImportSessionsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteImportSessionsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteImportSessionsRequestBody()
            inValue.Body.Sessions = Sessions
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteImportSessionsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteImportSessions(inValue)
            Return retVal.Body.DeleteImportSessionsResult
        End Function
        
        ''' <summary>
        ''' Message-level read of a user. The two-argument wrapper below keeps this one-argument
        ''' name unambiguous.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUser(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUserRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUserResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetUser
            Return MyBase.Channel.GetUser(request)
        End Function
        
        ''' <summary>
        ''' Returns a CustomerUser, the same type that Mgt_GetCustomerUserByLastname returns in a
        ''' list and that GetGdprDeclarationDetails and GetGdprStatus take. A user read here can go
        ''' straight to those calls. CustomerID comes before APIKey.
        ''' </summary>
        Public Function GetUser(ByVal CustomerID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.CustomerUser
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUserRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUserRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUserRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUserResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetUser(inValue)
            Return retVal.Body.GetUserResult
        End Function
        
        ''' <summary>
        ''' The odd "1" suffix is part of the contract's operation name and of the request and
        ''' response types, so it must match exactly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isTrialOver1(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.isTrialOver1Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.isTrialOver1Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.isTrialOver1
            Return MyBase.Channel.isTrialOver1(request)
        End Function
        
        ''' <summary>
        ''' The result is an Integer, not a Boolean, despite the "is" prefix. LeftCount also comes
        ''' back through the ByRef parameter. Both come from the service as returned.
        ''' </summary>
        Public Function isTrialOver1(ByVal CustomerID As String, ByVal APIKey As String, ByRef LeftCount As Integer) As Integer
            ' Example: with LeftCount holding 7 before the call and the response carrying 3, the
            ' variable holds 3 afterwards and the function returns the response's own Integer. If
            ' the call throws, the assignments after it never run and LeftCount keeps 7.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.isTrialOver1Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.isTrialOver1Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.isTrialOver1RequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            ' LeftCount is ByRef. The caller's value is sent in the request and then overwritten
            ' with the value from the response. Whatever the variable held before the call is lost
            ' even when the caller only wanted to read it.
            inValue.Body.LeftCount = LeftCount
            ' The response is read twice below, first for LeftCount and then for the result, so
            ' both values come from the same reply.
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.isTrialOver1Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).isTrialOver1(inValue)
            LeftCount = retVal.Body.LeftCount
            Return retVal.Body.isTrialOver1Result
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string, APIKey. A plain-named one-argument
        ''' overload would compete with it for calls passing Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetAttachmentsSizeLast30Days(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAttachmentsSizeLast30DaysRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAttachmentsSizeLast30DaysResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetAttachmentsSizeLast30Days
            Return MyBase.Channel.GetAttachmentsSizeLast30Days(request)
        End Function
        
        ''' <summary>
        ''' The result is a Double taken straight from the response. No unit conversion happens
        ''' here.
        ''' </summary>
        Public Function GetAttachmentsSizeLast30Days(ByVal APIKey As String) As Double
            ' No date range is sent. Only APIKey goes into the body, so any time window comes from
            ' the operation itself.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAttachmentsSizeLast30DaysRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAttachmentsSizeLast30DaysRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAttachmentsSizeLast30DaysRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAttachmentsSizeLast30DaysResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetAttachmentsSizeLast30Days(inValue)
            Return retVal.Body.GetAttachmentsSizeLast30DaysResult
        End Function
        
        ''' <summary>
        ''' Prefixed so that the wrapper below, which also takes a single string, has the plain name
        ''' to itself.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetAddonSubscriptions(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetAddonSubscriptions
            Return MyBase.Channel.GetAddonSubscriptions(request)
        End Function
        
        ''' <summary>
        ''' The list of AddonSubscription is returned as received. GetAddonSubscriptionStatus below
        ''' gives the status for one add-on type instead, taking APIKey first and the type as a
        ''' string.
        ''' </summary>
        Public Function GetAddonSubscriptions(ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AddonSubscription)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionsRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetAddonSubscriptions(inValue)
            Return retVal.Body.GetAddonSubscriptionsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper below takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetKeepPeriod(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetKeepPeriodRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetKeepPeriodResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetKeepPeriod
            Return MyBase.Channel.SetKeepPeriod(request)
        End Function
        
        ''' <summary>
        ''' keepPeriod is sent as given. No range check happens on this side.
        ''' </summary>
        Public Function SetKeepPeriod(ByVal customerId As String, ByVal APIKey As String, ByVal keepPeriod As Integer) As Boolean
            ' customerId and APIKey are both strings in that order, the same order as GetUser.
            ' keepPeriod is an Integer, so zero or a negative number goes to the service
            ' unchanged.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetKeepPeriodRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetKeepPeriodRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetKeepPeriodRequestBody()
            inValue.Body.customerId = customerId
            inValue.Body.APIKey = APIKey
            inValue.Body.keepPeriod = keepPeriod
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetKeepPeriodResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetKeepPeriod(inValue)
            Return retVal.Body.SetKeepPeriodResult
        End Function
        
        ''' <summary>
        ''' Prefixed so that the single-string wrapper below owns the plain name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetStyles(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStylesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStylesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetStyles
            Return MyBase.Channel.GetStyles(request)
        End Function
        
        ''' <summary>
        ''' Only APIKey is sent. The list of FormStyle comes back exactly as the response carries
        ''' it, with no sorting or filtering here.
        ''' </summary>
        Public Function GetStyles(ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormStyle)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStylesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetStylesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetStylesRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStylesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetStyles(inValue)
            Return retVal.Body.GetStylesResult
        End Function
        
        ''' <summary>
        ''' Prefixed for the same one-argument reason as the other
        ''' AutoForms_AutomaticFormServiceSoap_ members. The wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetStats(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStatsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStatsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetStats
            Return MyBase.Channel.GetStats(request)
        End Function
        
        ''' <summary>
        ''' The request carries only FormID, with no API key parameter.
        ''' </summary>
        Public Function GetStats(ByVal FormID As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormStats
            ' The single FormID is the only input, so the same FormID always produces the same
            ' request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStatsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetStatsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetStatsRequestBody()
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetStatsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetStats(inValue)
            Return retVal.Body.GetStatsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because its wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSoftwareUpdates(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetSoftwareUpdates
            Return MyBase.Channel.GetSoftwareUpdates(request)
        End Function
        
        ''' <summary>
        ''' Both version strings are sent as given. Any comparison happens in the service.
        ''' </summary>
        Public Function GetSoftwareUpdates(ByVal SoftwareID As String, ByVal SoftwareVersion As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.SoftUpdate)
            ' No API key is part of this request. Only SoftwareID and SoftwareVersion are sent,
            ' both as strings, so the wrapper does no version parsing or ordering.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesRequestBody()
            inValue.Body.SoftwareID = SoftwareID
            inValue.Body.SoftwareVersion = SoftwareVersion
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetSoftwareUpdates(inValue)
            Return retVal.Body.GetSoftwareUpdatesResult
        End Function
        
        ''' <summary>
        ''' Message-level form of the client-specific update query. The four-argument wrapper leaves
        ''' the plain name free.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSoftwareUpdatesForClient(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesForClientRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesForClientResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetSoftwareUpdatesForClient
            Return MyBase.Channel.GetSoftwareUpdatesForClient(request)
        End Function
        
        ''' <summary>
        ''' Four adjacent strings: apiKey, softwareID, softwareVersion and actVersion. A swap
        ''' compiles silently.
        ''' </summary>
        Public Function GetSoftwareUpdatesForClient(ByVal apiKey As String, ByVal softwareID As String, ByVal softwareVersion As String, ByVal actVersion As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.SoftUpdate)
            ' Returns the same SoftUpdate list type as GetSoftwareUpdates, but the request adds
            ' apiKey and actVersion and puts apiKey first. A call switched from one method to the
            ' other needs its arguments reordered.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesForClientRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesForClientRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesForClientRequestBody()
            inValue.Body.apiKey = apiKey
            inValue.Body.softwareID = softwareID
            inValue.Body.softwareVersion = softwareVersion
            inValue.Body.actVersion = actVersion
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSoftwareUpdatesForClientResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetSoftwareUpdatesForClient(inValue)
            Return retVal.Body.GetSoftwareUpdatesForClientResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single filename string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetLastUpdate(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastUpdateRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastUpdateResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetLastUpdate
            Return MyBase.Channel.GetLastUpdate(request)
        End Function
        
        ''' <summary>
        ''' The whole file comes back as one Byte() in a single response. With a text-encoded
        ''' binding the bytes travel as base64, which takes 4 characters for every 3 bytes. For
        ''' example, a 49,152-byte file becomes 65,536 characters. That alone reaches WCF's default
        ''' maxReceivedMessageSize of 65,536 before the envelope is counted, so the client binding's
        ''' limit must be raised for larger files.
        ''' </summary>
        Public Function GetLastUpdate(ByVal filename As String) As Byte()
            ' filename is sent as given. No path handling happens on this side, so any directory
            ' part in the string reaches the service unchanged.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastUpdateRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastUpdateRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastUpdateRequestBody()
            inValue.Body.filename = filename
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastUpdateResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetLastUpdate(inValue)
            Return retVal.Body.GetLastUpdateResult
        End Function
        
        ''' <summary>
        ''' Plain-named because its wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetDoubleOptInSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetDoubleOptInSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetDoubleOptInSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetDoubleOptInSettings
            Return MyBase.Channel.SetDoubleOptInSettings(request)
        End Function
        
        ''' <summary>
        ''' Pairs with GetDoubleOptInSettings below, which returns the same DoubleOptInSettings
        ''' type, so a read, edit and write round trip needs no conversion. The Boolean is the only
        ''' feedback.
        ''' </summary>
        Public Function SetDoubleOptInSettings(ByVal FormID As String, ByVal APIKey As String, ByVal DoubleOptInSettings As Fenmelix.AutomaticWebFormsV2.AutoForms.DoubleOptInSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetDoubleOptInSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetDoubleOptInSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetDoubleOptInSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.DoubleOptInSettings = DoubleOptInSettings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetDoubleOptInSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetDoubleOptInSettings(inValue)
            Return retVal.Body.SetDoubleOptInSettingsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDoubleOptInSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetDoubleOptInSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetDoubleOptInSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetDoubleOptInSettings
            Return MyBase.Channel.GetDoubleOptInSettings(request)
        End Function
        
        ''' <summary>
        ''' The returned object is built from the response. Editing it changes nothing on the
        ''' service until it is passed back through SetDoubleOptInSettings.
        ''' </summary>
        Public Function GetDoubleOptInSettings(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.DoubleOptInSettings
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetDoubleOptInSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetDoubleOptInSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetDoubleOptInSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetDoubleOptInSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetDoubleOptInSettings(inValue)
            Return retVal.Body.GetDoubleOptInSettingsResult
        End Function
        
        ''' <summary>
        ''' Plain-named message member. The two-string wrapper keeps overloads apart.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSaveAndResumeDetails(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSaveAndResumeDetailsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSaveAndResumeDetailsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetSaveAndResumeDetails
            Return MyBase.Channel.GetSaveAndResumeDetails(request)
        End Function
        
        ''' <summary>
        ''' Returns SaveAndResumeDetails, the type SetSaveAndResumeDetails below takes as its third
        ''' argument.
        ''' </summary>
        Public Function GetSaveAndResumeDetails(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.SaveAndResumeDetails
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSaveAndResumeDetailsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetSaveAndResumeDetailsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetSaveAndResumeDetailsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetSaveAndResumeDetailsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetSaveAndResumeDetails(inValue)
            Return retVal.Body.GetSaveAndResumeDetailsResult
        End Function
        
        ''' <summary>
        ''' Message-level write of the save-and-resume details, alongside a three-argument wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetSaveAndResumeDetails(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetSaveAndResumeDetailsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetSaveAndResumeDetailsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetSaveAndResumeDetails
            Return MyBase.Channel.SetSaveAndResumeDetails(request)
        End Function
        
        ''' <summary>
        ''' The third parameter has the same name as its type apart from case. Inside this method
        ''' the lowercase name refers to the argument, and VB resolves the type name in the
        ''' signature separately.
        ''' </summary>
        Public Function SetSaveAndResumeDetails(ByVal FormID As String, ByVal APIKey As String, ByVal saveAndResumeDetails As Fenmelix.AutomaticWebFormsV2.AutoForms.SaveAndResumeDetails) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetSaveAndResumeDetailsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetSaveAndResumeDetailsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetSaveAndResumeDetailsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.saveAndResumeDetails = saveAndResumeDetails
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetSaveAndResumeDetailsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetSaveAndResumeDetails(inValue)
            Return retVal.Body.SetSaveAndResumeDetailsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetTicketNumberSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetTicketNumberSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetTicketNumberSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetTicketNumberSettings
            Return MyBase.Channel.SetTicketNumberSettings(request)
        End Function
        
        ''' <summary>
        ''' A write with no matching read in this class. The TicketNumberSettings sent cannot be
        ''' read back through this client, so callers that need the current values must keep their
        ''' own copy.
        ''' </summary>
        Public Function SetTicketNumberSettings(ByVal FormID As String, ByVal APIKey As String, ByVal TicketNumberSettings As Fenmelix.AutomaticWebFormsV2.AutoForms.TicketNumberSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetTicketNumberSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetTicketNumberSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetTicketNumberSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.TicketNumberSettings = TicketNumberSettings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetTicketNumberSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetTicketNumberSettings(inValue)
            Return retVal.Body.SetTicketNumberSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level write for the submitter email settings, with no clash against the
        ''' three-argument wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetEmailToSubmitterSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailToSubmitterSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailToSubmitterSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetEmailToSubmitterSettings
            Return MyBase.Channel.SetEmailToSubmitterSettings(request)
        End Function
        
        ''' <summary>
        ''' The parameter is named EmailSettings while the type is EmailToSubmitterSettings.
        ''' GetEmailToSubmitterSettings below returns the same type for a round trip.
        ''' </summary>
        Public Function SetEmailToSubmitterSettings(ByVal FormID As String, ByVal APIKey As String, ByVal EmailSettings As Fenmelix.AutomaticWebFormsV2.AutoForms.EmailToSubmitterSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailToSubmitterSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailToSubmitterSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailToSubmitterSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.EmailSettings = EmailSettings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailToSubmitterSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetEmailToSubmitterSettings(inValue)
            Return retVal.Body.SetEmailToSubmitterSettingsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetEmailToSubmitterSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailToSubmitterSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailToSubmitterSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetEmailToSubmitterSettings
            Return MyBase.Channel.GetEmailToSubmitterSettings(request)
        End Function
        
        ''' <summary>
        ''' FormID first, then APIKey. The object returned can be edited and handed back to
        ''' SetEmailToSubmitterSettings.
        ''' </summary>
        Public Function GetEmailToSubmitterSettings(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.EmailToSubmitterSettings
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailToSubmitterSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailToSubmitterSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailToSubmitterSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailToSubmitterSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetEmailToSubmitterSettings(inValue)
            Return retVal.Body.GetEmailToSubmitterSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level write of one EmailNotification, alongside a three-argument wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetEmailNotification(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailNotificationRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailNotificationResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetEmailNotification
            Return MyBase.Channel.SetEmailNotification(request)
        End Function
        
        ''' <summary>
        ''' A single EmailNotification is sent per call, not a list. GetEmailNotification below
        ''' returns the same type.
        ''' </summary>
        Public Function SetEmailNotification(ByVal FormID As String, ByVal APIKey As String, ByVal Notification As Fenmelix.AutomaticWebFormsV2.AutoForms.EmailNotification) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailNotificationRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailNotificationRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailNotificationRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Notification = Notification
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetEmailNotificationResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetEmailNotification(inValue)
            Return retVal.Body.SetEmailNotificationResult
        End Function
        
        ''' <summary>
        ''' Plain-named because its wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetEmailNotification(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailNotificationRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailNotificationResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetEmailNotification
            Return MyBase.Channel.GetEmailNotification(request)
        End Function
        
        ''' <summary>
        ''' Returns one EmailNotification for the form, built from the response and independent of
        ''' any object passed earlier to SetEmailNotification.
        ''' </summary>
        Public Function GetEmailNotification(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.EmailNotification
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailNotificationRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailNotificationRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailNotificationRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetEmailNotificationResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetEmailNotification(inValue)
            Return retVal.Body.GetEmailNotificationResult
        End Function
        
        ''' <summary>
        ''' Message-level write of the scheme, alongside the three-argument wrapper below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetActivityTemplateScheme(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetActivityTemplateSchemeRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetActivityTemplateSchemeResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetActivityTemplateScheme
            Return MyBase.Channel.SetActivityTemplateScheme(request)
        End Function
        
        ''' <summary>
        ''' ats is sent as the third body field. GetActivityTemplateScheme below returns the same
        ''' ActivityTemplateScheme type.
        ''' </summary>
        Public Function SetActivityTemplateScheme(ByVal FormID As String, ByVal APIKey As String, ByVal ats As Fenmelix.AutomaticWebFormsV2.AutoForms.ActivityTemplateScheme) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetActivityTemplateSchemeRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetActivityTemplateSchemeRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetActivityTemplateSchemeRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.ats = ats
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetActivityTemplateSchemeResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetActivityTemplateScheme(inValue)
            Return retVal.Body.SetActivityTemplateSchemeResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetActivityTemplateScheme(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetActivityTemplateSchemeRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetActivityTemplateSchemeResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetActivityTemplateScheme
            Return MyBase.Channel.GetActivityTemplateScheme(request)
        End Function
        
        ''' <summary>
        ''' The scheme comes back as a new object from the response. Later edits to it need
        ''' SetActivityTemplateScheme to reach the service.
        ''' </summary>
        Public Function GetActivityTemplateScheme(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.ActivityTemplateScheme
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetActivityTemplateSchemeRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetActivityTemplateSchemeRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetActivityTemplateSchemeRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetActivityTemplateSchemeResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetActivityTemplateScheme(inValue)
            Return retVal.Body.GetActivityTemplateSchemeResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single Lastname string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_Mgt_GetCustomerUserByLastname(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetCustomerUserByLastnameRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetCustomerUserByLastnameResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.Mgt_GetCustomerUserByLastname
            Return MyBase.Channel.Mgt_GetCustomerUserByLastname(request)
        End Function
        
        ''' <summary>
        ''' No API key is sent. Lastname is the only input, sent as given with no trimming or case
        ''' change, so any matching rules belong to the service.
        ''' </summary>
        Public Function Mgt_GetCustomerUserByLastname(ByVal Lastname As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.CustomerUser)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetCustomerUserByLastnameRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetCustomerUserByLastnameRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetCustomerUserByLastnameRequestBody()
            inValue.Body.Lastname = Lastname
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetCustomerUserByLastnameResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).Mgt_GetCustomerUserByLastname(inValue)
            Return retVal.Body.Mgt_GetCustomerUserByLastnameResult
        End Function
        
        ''' <summary>
        ''' Prefixed so that the one-string wrapper below holds the plain name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_Mgt_GetFormByAPIKey(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetFormByAPIKeyRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetFormByAPIKeyResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.Mgt_GetFormByAPIKey
            Return MyBase.Channel.Mgt_GetFormByAPIKey(request)
        End Function
        
        ''' <summary>
        ''' Returns a List(Of AutoForm) for the key. That list can be passed as FormList to
        ''' GetListFormUploadCount and GetUploadedRecordIDs, which take the same element type.
        ''' </summary>
        Public Function Mgt_GetFormByAPIKey(ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetFormByAPIKeyRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetFormByAPIKeyRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetFormByAPIKeyRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_GetFormByAPIKeyResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).Mgt_GetFormByAPIKey(inValue)
            Return retVal.Body.Mgt_GetFormByAPIKeyResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments, FormID and Data.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Mgt_UpdateFormData(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_UpdateFormDataRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_UpdateFormDataResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.Mgt_UpdateFormData
            Return MyBase.Channel.Mgt_UpdateFormData(request)
        End Function
        
        ''' <summary>
        ''' Returns a fresh AutoForm from the response. The request carries only FormID and Data,
        ''' with no API key parameter.
        ''' </summary>
        Public Function Mgt_UpdateFormData(ByVal FormID As String, ByVal Data As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormData) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm
            ' Data is an AutoFormData object attached by reference and serialized whole when the
            ' message is sent. Only FormID ties it to a form.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_UpdateFormDataRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_UpdateFormDataRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_UpdateFormDataRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.Data = Data
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.Mgt_UpdateFormDataResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).Mgt_UpdateFormData(inValue)
            Return retVal.Body.Mgt_UpdateFormDataResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetValidationSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetValidationSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetValidationSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetValidationSettings
            Return MyBase.Channel.SetValidationSettings(request)
        End Function
        
        ''' <summary>
        ''' GetValidationSettings below returns the same ValidationSettings type, so values can be
        ''' read, changed and written back. The Boolean is the only result.
        ''' </summary>
        Public Function SetValidationSettings(ByVal FormID As String, ByVal APIKey As String, ByVal ValidationSettings As Fenmelix.AutomaticWebFormsV2.AutoForms.ValidationSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetValidationSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetValidationSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetValidationSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.ValidationSettings = ValidationSettings
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetValidationSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetValidationSettings(inValue)
            Return retVal.Body.SetValidationSettingsResult
        End Function
        
        ''' <summary>
        ''' Message-level read of validation settings, alongside a two-string wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetValidationSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetValidationSettings
            Return MyBase.Channel.GetValidationSettings(request)
        End Function
        
        ''' <summary>
        ''' formID is lowercase here, unlike most methods, but sits in the same first position
        ''' before APIKey, so callers can use the usual order.
        ''' </summary>
        Public Function GetValidationSettings(ByVal formID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.ValidationSettings
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationSettingsRequestBody()
            inValue.Body.formID = formID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetValidationSettings(inValue)
            Return retVal.Body.GetValidationSettingsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string, APIKey.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetAllUploadedCount(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllUploadedCountRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllUploadedCountResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetAllUploadedCount
            Return MyBase.Channel.GetAllUploadedCount(request)
        End Function
        
        ''' <summary>
        ''' An Integer taken straight from the response. The per-form counts come from
        ''' GetFormUploadedCount and GetListFormUploadCount instead.
        ''' </summary>
        Public Function GetAllUploadedCount(ByVal APIKey As String) As Integer
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllUploadedCountRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllUploadedCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllUploadedCountRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllUploadedCountResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetAllUploadedCount(inValue)
            Return retVal.Body.GetAllUploadedCountResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadRecords(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UploadRecords
            Return MyBase.Channel.UploadRecords(request)
        End Function
        
        ''' <summary>
        ''' The argument order is list, APIKey, FormID, which reverses the FormID, APIKey order used
        ''' by most methods here. Both are strings, so a swap compiles and only fails at the
        ''' service. Every ValidationData in the list goes into one request message.
        ''' </summary>
        Public Function UploadRecords(ByVal lstValidationData As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.ValidationData), ByVal APIKey As String, ByVal FormID As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.ValidationRecordInfo)
            ' The list is attached as given, and each ValidationData is serialized when the
            ' message is sent. An empty list still produces a request, and the service decides
            ' what that means.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordsRequestBody()
            inValue.Body.lstValidationData = lstValidationData
            inValue.Body.APIKey = APIKey
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UploadRecords(inValue)
            Return retVal.Body.UploadRecordsResult
        End Function
        
        ''' <summary>
        ''' Message-level single-record upload, alongside a three-argument wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadRecord(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UploadRecord
            Return MyBase.Channel.UploadRecord(request)
        End Function
        
        ''' <summary>
        ''' Same argument order as UploadRecords: record, APIKey, FormID.
        ''' </summary>
        Public Function UploadRecord(ByVal vd As Fenmelix.AutomaticWebFormsV2.AutoForms.ValidationData, ByVal APIKey As String, ByVal FormID As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.ValidationRecordInfo
            ' Returns one ValidationRecordInfo, the element type of the list that UploadRecords
            ' returns, so single and batch results can be handled by the same code.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordRequestBody()
            inValue.Body.vd = vd
            inValue.Body.APIKey = APIKey
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadRecordResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UploadRecord(inValue)
            Return retVal.Body.UploadRecordResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetListFormUploadCount(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetListFormUploadCount
            Return MyBase.Channel.GetListFormUploadCount(request)
        End Function
        
        ''' <summary>
        ''' Takes the full AutoForm objects, not their IDs, so every form in FormList is serialized
        ''' into the request. Days is sent unchecked.
        ''' </summary>
        Public Function GetListFormUploadCount(ByVal FormList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm), ByVal Days As Integer) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormUploadCount)
            ' Any List(Of AutoForm), such as the result of GetForms or Mgt_GetFormByAPIKey, fits
            ' FormList. There is no API key parameter, so the forms themselves are the only
            ' context sent.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountRequestBody()
            inValue.Body.FormList = FormList
            inValue.Body.Days = Days
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetListFormUploadCount(inValue)
            Return retVal.Body.GetListFormUploadCountResult
        End Function
        
        ''' <summary>
        ''' Message-level V2 count, with no clash against the two-argument wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetListFormUploadCountV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetListFormUploadCountV2
            Return MyBase.Channel.GetListFormUploadCountV2(request)
        End Function
        
        ''' <summary>
        ''' The AutoFormV2 counterpart of GetListFormUploadCount. The two take different form types,
        ''' so a list for one cannot be passed to the other.
        ''' </summary>
        Public Function GetListFormUploadCountV2(ByVal FormList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2), ByVal Days As Integer) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormUploadCountV2)
            ' FormList must hold AutoFormV2, as returned by GetAllFormsV2, GetFormsV2 or
            ' GetV2Forms. The result element is FormUploadCountV2, not FormUploadCount.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountV2RequestBody()
            inValue.Body.FormList = FormList
            inValue.Body.Days = Days
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetListFormUploadCountV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetListFormUploadCountV2(inValue)
            Return retVal.Body.GetListFormUploadCountV2Result
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single AutoForm.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormUploadedCount(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormUploadedCount
            Return MyBase.Channel.GetFormUploadedCount(request)
        End Function
        
        ''' <summary>
        ''' Takes an AutoForm. The V2 method below takes an AutoFormV2. The two are not
        ''' interchangeable.
        ''' </summary>
        Public Function GetFormUploadedCount(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm) As Integer
            ' The whole AutoForm is serialized into the request, not just its ID. The Integer
            ' comes back unchanged.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormUploadedCount(inValue)
            Return retVal.Body.GetFormUploadedCountResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the V2 wrapper also takes one argument, an AutoFormV2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormUploadedCountV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormUploadedCountV2
            Return MyBase.Channel.GetFormUploadedCountV2(request)
        End Function
        
        ''' <summary>
        ''' Counts for one AutoFormV2. Passing an AutoForm does not compile, so a caller holding the
        ''' older type must use GetFormUploadedCount.
        ''' </summary>
        Public Function GetFormUploadedCountV2(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2) As Integer
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountV2RequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedCountV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormUploadedCountV2(inValue)
            Return retVal.Body.GetFormUploadedCountV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUploadedRecordIDs(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetUploadedRecordIDs
            Return MyBase.Channel.GetUploadedRecordIDs(request)
        End Function
        
        ''' <summary>
        ''' The ArrayOfGuid returned here is the type DeleteUploadedRecords and
        ''' DeleteFormUploadedRecords take. It can be passed on without conversion.
        ''' </summary>
        Public Function GetUploadedRecordIDs(ByVal FormList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm), ByVal Days As Integer, ByVal RecordTypeList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.RecordType)) As Fenmelix.AutomaticWebFormsV2.AutoForms.ArrayOfGuid
            ' Days and RecordTypeList are sent unchecked alongside the forms. An empty
            ' RecordTypeList goes to the service as is, and what it matches is decided there.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsRequestBody()
            inValue.Body.FormList = FormList
            inValue.Body.Days = Days
            inValue.Body.RecordTypeList = RecordTypeList
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetUploadedRecordIDs(inValue)
            Return retVal.Body.GetUploadedRecordIDsResult
        End Function
        
        ''' <summary>
        ''' Message-level V2 read of record IDs, alongside a three-argument wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUploadedRecordIDsV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetUploadedRecordIDsV2
            Return MyBase.Channel.GetUploadedRecordIDsV2(request)
        End Function
        
        ''' <summary>
        ''' Returns an ArrayOfGuid, the same type DeleteFormUploadedRecordsV2 accepts.
        ''' </summary>
        Public Function GetUploadedRecordIDsV2(ByVal FormList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2), ByVal Days As Integer, ByVal RecordTypeList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.RecordType)) As Fenmelix.AutomaticWebFormsV2.AutoForms.ArrayOfGuid
            ' Takes List(Of AutoFormV2) but returns the same ArrayOfGuid type as the non-V2
            ' method, so the IDs fit either delete call by type.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsV2RequestBody()
            inValue.Body.FormList = FormList
            inValue.Body.Days = Days
            inValue.Body.RecordTypeList = RecordTypeList
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordIDsV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetUploadedRecordIDsV2(inValue)
            Return retVal.Body.GetUploadedRecordIDsV2Result
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single AutoForm.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormUploadedRecordIDs(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormUploadedRecordIDs
            Return MyBase.Channel.GetFormUploadedRecordIDs(request)
        End Function
        
        ''' <summary>
        ''' Returns the IDs for one AutoForm as ArrayOfGuid. Together with that same af, the result
        ''' can go straight to DeleteFormUploadedRecords.
        ''' </summary>
        Public Function GetFormUploadedRecordIDs(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm) As Fenmelix.AutomaticWebFormsV2.AutoForms.ArrayOfGuid
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormUploadedRecordIDs(inValue)
            Return retVal.Body.GetFormUploadedRecordIDsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the V2 wrapper takes a single AutoFormV2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormUploadedRecordIDsV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormUploadedRecordIDsV2
            Return MyBase.Channel.GetFormUploadedRecordIDsV2(request)
        End Function
        
        ''' <summary>
        ''' The V2 single-form counterpart. Its ArrayOfGuid fits DeleteFormUploadedRecordsV2 with
        ''' the same af.
        ''' </summary>
        Public Function GetFormUploadedRecordIDsV2(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2) As Fenmelix.AutomaticWebFormsV2.AutoForms.ArrayOfGuid
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsV2RequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormUploadedRecordIDsV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormUploadedRecordIDsV2(inValue)
            Return retVal.Body.GetFormUploadedRecordIDsV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteUploadedRecords(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteUploadedRecordsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteUploadedRecordsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteUploadedRecords
            Return MyBase.Channel.DeleteUploadedRecords(request)
        End Function
        
        ''' <summary>
        ''' Returns a Boolean, while the per-form variants below return an Integer. The two kinds of
        ''' result are not interchangeable in caller code.
        ''' </summary>
        Public Function DeleteUploadedRecords(ByVal IDList As Fenmelix.AutomaticWebFormsV2.AutoForms.ArrayOfGuid, ByVal APIKey As String) As Boolean
            ' IDList is sent whole with APIKey and no form context, unlike the per-form delete
            ' calls, which also send the form object.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteUploadedRecordsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteUploadedRecordsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteUploadedRecordsRequestBody()
            inValue.Body.IDList = IDList
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteUploadedRecordsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteUploadedRecords(inValue)
            Return retVal.Body.DeleteUploadedRecordsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteFormUploadedRecords(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteFormUploadedRecords
            Return MyBase.Channel.DeleteFormUploadedRecords(request)
        End Function
        
        ''' <summary>
        ''' Returns an Integer, not a success flag like DeleteUploadedRecords. Testing it as a
        ''' Boolean converts any non-zero value to True.
        ''' </summary>
        Public Function DeleteFormUploadedRecords(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm, ByVal IDList As Fenmelix.AutomaticWebFormsV2.AutoForms.ArrayOfGuid, ByVal APIKey As String) As Integer
            ' Example: a result of 0 tests False and a result of 5 tests True, so a caller that
            ' needs the Integer's own meaning must compare it as a number.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsRequestBody()
            inValue.Body.af = af
            inValue.Body.IDList = IDList
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteFormUploadedRecords(inValue)
            Return retVal.Body.DeleteFormUploadedRecordsResult
        End Function
        
        ''' <summary>
        ''' Message-level V2 delete, alongside the three-argument wrapper below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteFormUploadedRecordsV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteFormUploadedRecordsV2
            Return MyBase.Channel.DeleteFormUploadedRecordsV2(request)
        End Function
        
        ''' <summary>
        ''' Takes an AutoFormV2 where DeleteFormUploadedRecords takes an AutoForm. Returns an
        ''' Integer, as that method does.
        ''' </summary>
        Public Function DeleteFormUploadedRecordsV2(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2, ByVal IDList As Fenmelix.AutomaticWebFormsV2.AutoForms.ArrayOfGuid, ByVal APIKey As String) As Integer
            ' Argument order is af, IDList, APIKey, the same as the non-V2 method, so switching
            ' between them only changes the form type.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsV2RequestBody()
            inValue.Body.af = af
            inValue.Body.IDList = IDList
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormUploadedRecordsV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteFormUploadedRecordsV2(inValue)
            Return retVal.Body.DeleteFormUploadedRecordsV2Result
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single AutoFormV2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetUploadedRecordDetails(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordDetailsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordDetailsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetUploadedRecordDetails
            Return MyBase.Channel.GetUploadedRecordDetails(request)
        End Function
        
        ''' <summary>
        ''' Takes an AutoFormV2 although the name has no V2 suffix, so an AutoForm from GetForms
        ''' does not fit here.
        ''' </summary>
        Public Function GetUploadedRecordDetails(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.UploadedDetails)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordDetailsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordDetailsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordDetailsRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetUploadedRecordDetailsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetUploadedRecordDetails(inValue)
            Return retVal.Body.GetUploadedRecordDetailsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes no arguments at all.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetGalleryItems(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryItemsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryItemsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetGalleryItems
            Return MyBase.Channel.GetGalleryItems(request)
        End Function
        
        ''' <summary>
        ''' Sends an empty body. The operation takes no arguments.
        ''' </summary>
        Public Function GetGalleryItems() As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.GalleryItem)
            ' No API key or filter is sent, so every client gets the same request. Each
            ' GalleryItem returned can be passed to GetGalleryFileContent or
            ' GetV2GalleryFileContent.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryItemsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryItemsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryItemsRequestBody()
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryItemsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetGalleryItems(inValue)
            Return retVal.Body.GetGalleryItemsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single GalleryItem.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetGalleryFileContent(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryFileContentRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryFileContentResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetGalleryFileContent
            Return MyBase.Channel.GetGalleryFileContent(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole file as one Byte(). The client binding's maxReceivedMessageSize limits
        ''' this response, and with text encoding the limit counts base64 characters, not bytes: 4
        ''' for every 3.
        ''' </summary>
        Public Function GetGalleryFileContent(ByVal item As Fenmelix.AutomaticWebFormsV2.AutoForms.GalleryItem) As Byte()
            ' The whole GalleryItem is sent to name the file. Example: a 3,000-byte file travels
            ' as 4,000 base64 characters under a text encoding.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryFileContentRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryFileContentRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryFileContentRequestBody()
            inValue.Body.item = item
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGalleryFileContentResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetGalleryFileContent(inValue)
            Return retVal.Body.GetGalleryFileContentResult
        End Function
        
        ''' <summary>
        ''' Prefixed for the same one-argument reason as the non-V2 gallery download.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetV2GalleryFileContent(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2GalleryFileContentRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2GalleryFileContentResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetV2GalleryFileContent
            Return MyBase.Channel.GetV2GalleryFileContent(request)
        End Function
        
        ''' <summary>
        ''' Same single-message download as GetGalleryFileContent, so the same receive-size limit
        ''' applies.
        ''' </summary>
        Public Function GetV2GalleryFileContent(ByVal item As Fenmelix.AutomaticWebFormsV2.AutoForms.GalleryItem) As Byte()
            ' Takes the same GalleryItem type as GetGalleryFileContent and returns a Byte() in the
            ' same way. Only the contract operation differs.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2GalleryFileContentRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2GalleryFileContentRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2GalleryFileContentRequestBody()
            inValue.Body.item = item
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2GalleryFileContentResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetV2GalleryFileContent(inValue)
            Return retVal.Body.GetV2GalleryFileContentResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_AllowImporting(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AllowImportingRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.AllowImportingResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AllowImporting
            Return MyBase.Channel.AllowImporting(request)
        End Function
        
        ''' <summary>
        ''' ids is one string sent as given. The result is the service's Boolean.
        ''' </summary>
        Public Function AllowImporting(ByVal ids As String) As Boolean
            ' No API key is sent. The ids string is the whole request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AllowImportingRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.AllowImportingRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AllowImportingRequestBody()
            inValue.Body.ids = ids
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AllowImportingResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AllowImporting(inValue)
            Return retVal.Body.AllowImportingResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadFile(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadFileRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadFileResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UploadFile
            Return MyBase.Channel.UploadFile(request)
        End Function
        
        ''' <summary>
        ''' The whole buffer travels in one SOAP message, so its size counts against the message
        ''' limits of the binding at both ends. offset is a Long and is sent as given.
        ''' </summary>
        Public Function UploadFile(ByVal fileName As String, ByVal buffer() As Byte, ByVal offset As Long) As String
            ' offset and the buffer are independent values. Nothing here checks that offset
            ' matches a length already sent, so chunk bookkeeping is left to the caller and the
            ' service. Example: a 30,000-byte buffer becomes 40,000 base64 characters under a text
            ' encoding.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadFileRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UploadFileRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UploadFileRequestBody()
            inValue.Body.fileName = fileName
            inValue.Body.buffer = buffer
            inValue.Body.offset = offset
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UploadFileResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UploadFile(inValue)
            Return retVal.Body.UploadFileResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetAllFormsV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllFormsV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllFormsV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetAllFormsV2
            Return MyBase.Channel.GetAllFormsV2(request)
        End Function
        
        ''' <summary>
        ''' Only APIKey is sent, with no DatabaseName, unlike GetFormsV2 and GetV2Forms, which take
        ''' both.
        ''' </summary>
        Public Function GetAllFormsV2(ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllFormsV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllFormsV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllFormsV2RequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAllFormsV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetAllFormsV2(inValue)
            Return retVal.Body.GetAllFormsV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ChangeFormDatabase(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.ChangeFormDatabaseRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.ChangeFormDatabaseResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.ChangeFormDatabase
            Return MyBase.Channel.ChangeFormDatabase(request)
        End Function
        
        ''' <summary>
        ''' The af argument is left unchanged. Only the returned instance reflects NewDatabaseName.
        ''' </summary>
        Public Function ChangeFormDatabase(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2, ByVal NewDatabaseName As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2
            ' af is attached by reference with NewDatabaseName beside it. The object returned is a
            ' separate AutoFormV2 deserialized from the reply.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.ChangeFormDatabaseRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.ChangeFormDatabaseRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.ChangeFormDatabaseRequestBody()
            inValue.Body.af = af
            inValue.Body.NewDatabaseName = NewDatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.ChangeFormDatabaseResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).ChangeFormDatabase(inValue)
            Return retVal.Body.ChangeFormDatabaseResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterGDPROutsideEU(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPROutsideEURequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPROutsideEUResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterGDPROutsideEU
            Return MyBase.Channel.RegisterGDPROutsideEU(request)
        End Function
        
        ''' <summary>
        ''' apiKey comes before customerId here, the reverse of GetUser and isTrialOver1. Both are
        ''' strings, so the compiler will not catch a swap.
        ''' </summary>
        Public Function RegisterGDPROutsideEU(ByVal apiKey As String, ByVal customerId As String, ByVal details As Fenmelix.AutomaticWebFormsV2.AutoForms.GdprDeclarationDetails) As Boolean
            ' details has the same GdprDeclarationDetails type that GetGdprDeclarationDetails
            ' returns, so a read result can be resent.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPROutsideEURequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPROutsideEURequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPROutsideEURequestBody()
            inValue.Body.apiKey = apiKey
            inValue.Body.customerId = customerId
            inValue.Body.details = details
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPROutsideEUResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterGDPROutsideEU(inValue)
            Return retVal.Body.RegisterGDPROutsideEUResult
        End Function
        
        ''' <summary>
        ''' Message-level form of the second registration call, alongside its three-argument
        ''' wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterGDPRInEU(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPRInEURequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPRInEUResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterGDPRInEU
            Return MyBase.Channel.RegisterGDPRInEU(request)
        End Function
        
        ''' <summary>
        ''' Same argument order as RegisterGDPROutsideEU: apiKey, then customerId.
        ''' </summary>
        Public Function RegisterGDPRInEU(ByVal apiKey As String, ByVal customerId As String, ByVal details As Fenmelix.AutomaticWebFormsV2.AutoForms.GdprDeclarationDetails) As Boolean
            ' Identical body shape to RegisterGDPROutsideEU. Only the interface member called at
            ' the end differs, so the choice between the two is the whole difference.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPRInEURequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPRInEURequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPRInEURequestBody()
            inValue.Body.apiKey = apiKey
            inValue.Body.customerId = customerId
            inValue.Body.details = details
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterGDPRInEUResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterGDPRInEU(inValue)
            Return retVal.Body.RegisterGDPRInEUResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single CustomerUser.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetGdprDeclarationDetails(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprDeclarationDetailsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprDeclarationDetailsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetGdprDeclarationDetails
            Return MyBase.Channel.GetGdprDeclarationDetails(request)
        End Function
        
        ''' <summary>
        ''' Takes the whole CustomerUser object, which is serialized into the request.
        ''' </summary>
        Public Function GetGdprDeclarationDetails(ByVal customer As Fenmelix.AutomaticWebFormsV2.AutoForms.CustomerUser) As Fenmelix.AutomaticWebFormsV2.AutoForms.GdprDeclarationDetails
            ' The customer object usually comes from GetUser or Mgt_GetCustomerUserByLastname,
            ' which return this type. No API key is sent apart from whatever the object itself
            ' holds.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprDeclarationDetailsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprDeclarationDetailsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprDeclarationDetailsRequestBody()
            inValue.Body.customer = customer
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprDeclarationDetailsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetGdprDeclarationDetails(inValue)
            Return retVal.Body.GetGdprDeclarationDetailsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below also takes a single CustomerUser.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetGdprStatus(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprStatusRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprStatusResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetGdprStatus
            Return MyBase.Channel.GetGdprStatus(request)
        End Function
        
        ''' <summary>
        ''' The result is a StatusEnum. An enum value the client does not know makes deserialization
        ''' throw instead of returning.
        ''' </summary>
        Public Function GetGdprStatus(ByVal customer As Fenmelix.AutomaticWebFormsV2.AutoForms.CustomerUser) As Fenmelix.AutomaticWebFormsV2.AutoForms.StatusEnum
            ' Takes the same whole CustomerUser as GetGdprDeclarationDetails, so one user object
            ' serves both calls.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprStatusRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprStatusRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprStatusRequestBody()
            inValue.Body.customer = customer
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetGdprStatusResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetGdprStatus(inValue)
            Return retVal.Body.GetGdprStatusResult
        End Function
        
        ''' <summary>
        ''' Plain-named because its wrapper takes four arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetLastLogin(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetLastLoginRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetLastLoginResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetLastLogin
            Return MyBase.Channel.SetLastLogin(request)
        End Function
        
        ''' <summary>
        ''' A Sub. The operation's response carries nothing back to the caller, so success only
        ''' means that no exception was thrown. apiKey comes first here, the reverse of isTrialOver1
        ''' and GetUser. The two version strings are adjacent and can be swapped without a compile
        ''' error.
        ''' </summary>
        Public Sub SetLastLogin(ByVal apiKey As String, ByVal customerId As String, ByVal awfVersionNumber As String, ByVal actVersionNumber As String)
            ' All four strings go into the body as given. No version format is checked, so any
            ' text, including Nothing, is accepted here.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetLastLoginRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetLastLoginRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetLastLoginRequestBody()
            inValue.Body.apiKey = apiKey
            inValue.Body.customerId = customerId
            inValue.Body.awfVersionNumber = awfVersionNumber
            inValue.Body.actVersionNumber = actVersionNumber
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetLastLoginResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetLastLogin(inValue)
        End Sub
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormTrackingData(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormTrackingDataRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormTrackingDataResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormTrackingData
            Return MyBase.Channel.GetFormTrackingData(request)
        End Function
        
        ''' <summary>
        ''' The returned TrackingData is a new object built from the response.
        ''' </summary>
        Public Function GetFormTrackingData(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.TrackingData
            ' Returns the TrackingData type that AddFormTrackingData and UpdateFormTrackingData
            ' take, so a read result can be edited and sent back.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormTrackingDataRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormTrackingDataRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormTrackingDataRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormTrackingDataResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormTrackingData(inValue)
            Return retVal.Body.GetFormTrackingDataResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddFormTrackingData(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormTrackingDataRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormTrackingDataResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AddFormTrackingData
            Return MyBase.Channel.AddFormTrackingData(request)
        End Function
        
        ''' <summary>
        ''' Data is serialized as it stands at the call. Later changes to it are not sent.
        ''' </summary>
        Public Function AddFormTrackingData(ByVal FormID As String, ByVal APIKey As String, ByVal Data As Fenmelix.AutomaticWebFormsV2.AutoForms.TrackingData) As Boolean
            ' FormID and APIKey come first, as in the read call. The Boolean is the only result.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormTrackingDataRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormTrackingDataRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormTrackingDataRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Data = Data
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormTrackingDataResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AddFormTrackingData(inValue)
            Return retVal.Body.AddFormTrackingDataResult
        End Function
        
        ''' <summary>
        ''' Message-level update, alongside the three-argument wrapper below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateFormTrackingData(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormTrackingDataRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormTrackingDataResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdateFormTrackingData
            Return MyBase.Channel.UpdateFormTrackingData(request)
        End Function
        
        ''' <summary>
        ''' Same argument types as AddFormTrackingData. A mix-up between Add and Update compiles.
        ''' </summary>
        Public Function UpdateFormTrackingData(ByVal FormID As String, ByVal APIKey As String, ByVal Data As Fenmelix.AutomaticWebFormsV2.AutoForms.TrackingData) As Boolean
            ' Body layout matches the add call exactly. Only the interface member called at the
            ' end selects the update operation.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormTrackingDataRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormTrackingDataRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormTrackingDataRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Data = Data
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormTrackingDataResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdateFormTrackingData(inValue)
            Return retVal.Body.UpdateFormTrackingDataResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetAddonSubscriptionStatus(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionStatusRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionStatusResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetAddonSubscriptionStatus
            Return MyBase.Channel.GetAddonSubscriptionStatus(request)
        End Function
        
        ''' <summary>
        ''' AddonType is a free string passed through unchanged.
        ''' </summary>
        Public Function GetAddonSubscriptionStatus(ByVal APIKey As String, ByVal AddonType As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddonSubscriptionStatus
            ' APIKey comes before AddonType, and both are strings, so a swap compiles. The status
            ' object is returned as received.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionStatusRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionStatusRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionStatusRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.AddonType = AddonType
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetAddonSubscriptionStatusResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetAddonSubscriptionStatus(inValue)
            Return retVal.Body.GetAddonSubscriptionStatusResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes five arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterAddonTransactionCode(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAddonTransactionCodeRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAddonTransactionCodeResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterAddonTransactionCode
            Return MyBase.Channel.RegisterAddonTransactionCode(request)
        End Function
        
        ''' <summary>
        ''' CustomerID, APIKey and TransactionCode are three adjacent strings, so a swap compiles.
        ''' The Boolean result and the two ByRef values all come from the same response.
        ''' </summary>
        Public Function RegisterAddonTransactionCode(ByVal CustomerID As String, ByVal APIKey As String, ByVal TransactionCode As String, ByRef NewEndDate As Date, ByRef ErrMessage As String) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAddonTransactionCodeRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAddonTransactionCodeRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAddonTransactionCodeRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.TransactionCode = TransactionCode
            ' NewEndDate and ErrMessage are ByRef. The caller's values are sent in the request,
            ' then both are replaced from the response whether the Boolean result is True or
            ' False. Date is a value type, so an unset variable sends #1/1/0001#.
            inValue.Body.NewEndDate = NewEndDate
            inValue.Body.ErrMessage = ErrMessage
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAddonTransactionCodeResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterAddonTransactionCode(inValue)
            ' If the call above throws, these assignments never run, so NewEndDate and ErrMessage
            ' keep whatever the caller passed in.
            NewEndDate = retVal.Body.NewEndDate
            ErrMessage = retVal.Body.ErrMessage
            Return retVal.Body.RegisterAddonTransactionCodeResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPaymentSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPaymentSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPaymentSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetPaymentSettings
            Return MyBase.Channel.GetPaymentSettings(request)
        End Function
        
        ''' <summary>
        ''' The PaymentSettings returned is a new object, separate from any instance passed to
        ''' AddPaymentSettings earlier.
        ''' </summary>
        Public Function GetPaymentSettings(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.PaymentSettings
            ' FormID first, then APIKey. The returned object can be edited and passed to
            ' UpdatePaymentSettings.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPaymentSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetPaymentSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetPaymentSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPaymentSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetPaymentSettings(inValue)
            Return retVal.Body.GetPaymentSettingsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single ByRef string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_isServerReachable(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.isServerReachableRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.isServerReachableResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.isServerReachable
            Return MyBase.Channel.isServerReachable(request)
        End Function
        
        ''' <summary>
        ''' Reaching this line at all proves the transport works. If the service cannot be
        ''' contacted, the channel throws before any Boolean comes back, so callers that only test
        ''' the result never see that case.
        ''' </summary>
        Public Function isServerReachable(ByRef Reason As String) As Boolean
            ' Example: with Reason holding "x" before the call, a thrown exception leaves it at
            ' "x" because the assignment after the call never runs. A completed call replaces it
            ' with the response's value.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.isServerReachableRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.isServerReachableRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.isServerReachableRequestBody()
            ' Reason is ByRef and goes both ways. The caller's text is sent along, and afterwards
            ' Reason holds whatever the response carries, including Nothing if the body has no
            ' value.
            inValue.Body.Reason = Reason
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.isServerReachableResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).isServerReachable(inValue)
            ' Reason is copied back before the result is returned, so both come from the same
            ' reply.
            Reason = retVal.Body.Reason
            Return retVal.Body.isServerReachableResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes six arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterTrial(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTrialRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTrialResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterTrial
            Return MyBase.Channel.RegisterTrial(request)
        End Function
        
        ''' <summary>
        ''' Firstname, Lastname, Email, CustomerID and APIKey are all strings, so a swapped argument
        ''' compiles. The three ByRef values are only valid after the call returns without an
        ''' exception.
        ''' </summary>
        Public Function RegisterTrial(ByVal Firstname As String, ByVal Lastname As String, ByVal Email As String, ByRef CustomerID As String, ByRef APIKey As String, ByRef AlreadyExisted As Boolean) As Boolean
            ' Example: with CustomerID holding "C1" before the call and the response carrying
            ' "C2", the variable holds "C2" afterwards. If the call throws, it keeps "C1".
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTrialRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTrialRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTrialRequestBody()
            inValue.Body.Firstname = Firstname
            inValue.Body.Lastname = Lastname
            inValue.Body.Email = Email
            ' CustomerID, APIKey and AlreadyExisted are ByRef. The caller's current values are
            ' sent with the request, and all three are replaced from the response in the lines
            ' after the call.
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.AlreadyExisted = AlreadyExisted
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTrialResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterTrial(inValue)
            ' All three ByRef values are assigned before the Boolean is returned, so a False
            ' result still leaves them set from the response.
            CustomerID = retVal.Body.CustomerID
            APIKey = retVal.Body.APIKey
            AlreadyExisted = retVal.Body.AlreadyExisted
            Return retVal.Body.RegisterTrialResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes six arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterTransactionCode(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTransactionCodeRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTransactionCodeResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterTransactionCode
            Return MyBase.Channel.RegisterTransactionCode(request)
        End Function
        
        ''' <summary>
        ''' CustomerID, APIKey, TransactionCode and PhoneNumber are four adjacent strings, so a swap
        ''' compiles silently.
        ''' </summary>
        Public Function RegisterTransactionCode(ByVal CustomerID As String, ByVal APIKey As String, ByVal TransactionCode As String, ByVal PhoneNumber As String, ByRef NewEndDate As Date, ByRef ErrMessage As String) As Boolean
            ' Unlike RegisterAddonTransactionCode, this request adds PhoneNumber. The ByRef pair
            ' is handled the same way, so a thrown exception leaves both unchanged.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTransactionCodeRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTransactionCodeRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTransactionCodeRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.TransactionCode = TransactionCode
            inValue.Body.PhoneNumber = PhoneNumber
            ' Same in/out handling as RegisterAddonTransactionCode: the caller's NewEndDate and
            ' ErrMessage are sent and then overwritten from the response on every successful call.
            inValue.Body.NewEndDate = NewEndDate
            inValue.Body.ErrMessage = ErrMessage
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterTransactionCodeResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterTransactionCode(inValue)
            ' Both values are copied back before the Boolean is returned, so a False result still
            ' leaves NewEndDate and ErrMessage set from the response.
            NewEndDate = retVal.Body.NewEndDate
            ErrMessage = retVal.Body.ErrMessage
            Return retVal.Body.RegisterTransactionCodeResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddFormV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AddFormV2
            Return MyBase.Channel.AddFormV2(request)
        End Function
        
        ''' <summary>
        ''' The returned AutoFormV2 is built from the response, so any values the service assigns
        ''' appear only on it, never on the af passed in.
        ''' </summary>
        Public Function AddFormV2(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2
            ' CustomerID, APIKey and af are sent together. The object returned should replace af
            ' in caller state, since only it carries what the service added.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormV2RequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AddFormV2(inValue)
            Return retVal.Body.AddFormV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes four arguments. Note the lowercase "v2" in the
        ''' name, which must match the contract.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DuplicateFormv2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormv2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormv2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DuplicateFormv2
            Return MyBase.Channel.DuplicateFormv2(request)
        End Function
        
        ''' <summary>
        ''' The copy comes back as a new object. af still describes the source form.
        ''' </summary>
        Public Function DuplicateFormv2(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2, ByVal NewFormName As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2
            ' CustomerID, APIKey and NewFormName are all strings, but NewFormName comes last,
            ' after af, so it cannot be swapped with the first two without a type error.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormv2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormv2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormv2RequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.af = af
            inValue.Body.NewFormName = NewFormName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormv2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DuplicateFormv2(inValue)
            Return retVal.Body.DuplicateFormv2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments. The lowercase "v2" matches the
        ''' contract.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RenameFormv2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormv2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormv2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RenameFormv2
            Return MyBase.Channel.RenameFormv2(request)
        End Function
        
        ''' <summary>
        ''' Returns a separate, renamed AutoFormV2 built from the response. The af argument keeps
        ''' its old name.
        ''' </summary>
        Public Function RenameFormv2(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2, ByVal NewName As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2
            ' No API key is sent. The form object and the new name are the whole request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormv2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormv2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormv2RequestBody()
            inValue.Body.af = af
            inValue.Body.NewName = NewName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormv2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RenameFormv2(inValue)
            Return retVal.Body.RenameFormv2Result
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single AutoFormV2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_UpdateFormV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdateFormV2
            Return MyBase.Channel.UpdateFormV2(request)
        End Function
        
        ''' <summary>
        ''' The returned form is a new object built from the response. The af passed in is not
        ''' updated. Callers that keep using af after the call work with the pre-call state and
        ''' should switch to the returned instance.
        ''' </summary>
        Public Function UpdateFormV2(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2
            ' af is the only input. No API key is sent apart from whatever the form object
            ' carries.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormV2RequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdateFormV2(inValue)
            Return retVal.Body.UpdateFormV2Result
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single AutoFormV2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteFormV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteFormV2
            Return MyBase.Channel.DeleteFormV2(request)
        End Function
        
        ''' <summary>
        ''' Deletes by the whole AutoFormV2 object, not by ID. The Boolean is taken straight from
        ''' the response.
        ''' </summary>
        Public Function DeleteFormV2(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormV2RequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteFormV2(inValue)
            Return retVal.Body.DeleteFormV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormsV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormsV2
            Return MyBase.Channel.GetFormsV2(request)
        End Function
        
        ''' <summary>
        ''' FormID is not involved. APIKey and DatabaseName pick the forms, and both are strings in
        ''' that order.
        ''' </summary>
        Public Function GetFormsV2(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2)
            ' Returns AutoFormV2 items, so they fit the V2 count, ID and delete methods above and
            ' UpdateFormV2 and DeleteFormV2.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsV2RequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormsV2(inValue)
            Return retVal.Body.GetFormsV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPrivateFormsWithSpecificCredentialsV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetPrivateFormsWithSpecificCredentialsV2
            Return MyBase.Channel.GetPrivateFormsWithSpecificCredentialsV2(request)
        End Function
        
        ''' <summary>
        ''' Same arguments and return type as GetFormsV2. Only the contract operation differs, so a
        ''' mix-up between the two compiles.
        ''' </summary>
        Public Function GetPrivateFormsWithSpecificCredentialsV2(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsV2RequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetPrivateFormsWithSpecificCredentialsV2(inValue)
            Return retVal.Body.GetPrivateFormsWithSpecificCredentialsV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormV2
            Return MyBase.Channel.GetFormV2(request)
        End Function
        
        ''' <summary>
        ''' FormID first, then APIKey. The result is an AutoFormV2, while GetForm below returns an
        ''' AutoForm for the same arguments.
        ''' </summary>
        Public Function GetFormV2(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormV2RequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormV2(inValue)
            Return retVal.Body.GetFormV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetRemainingFormsCountV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetRemainingFormsCountV2
            Return MyBase.Channel.GetRemainingFormsCountV2(request)
        End Function
        
        ''' <summary>
        ''' The result is the Integer the service returns. No adjustment is made on this side.
        ''' </summary>
        Public Function GetRemainingFormsCountV2(ByVal CustomerID As String, ByVal APIKey As String) As Integer
            ' CustomerID comes before APIKey, the same order as GetUser and isTrialOver1.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountV2RequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetRemainingFormsCountV2(inValue)
            Return retVal.Body.GetRemainingFormsCountV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddForm(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AddForm
            Return MyBase.Channel.AddForm(request)
        End Function
        
        ''' <summary>
        ''' Values the service fills in appear only on the returned AutoForm, not on af.
        ''' </summary>
        Public Function AddForm(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm
            ' The AutoForm counterpart of AddFormV2, with the same argument order of CustomerID,
            ' APIKey, af.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AddForm(inValue)
            Return retVal.Body.AddFormResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes four arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DuplicateForm(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DuplicateForm
            Return MyBase.Channel.DuplicateForm(request)
        End Function
        
        ''' <summary>
        ''' Returns the copy. af still describes the source form.
        ''' </summary>
        Public Function DuplicateForm(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm, ByVal NewFormName As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm
            ' Same shape as DuplicateFormv2, but for AutoForm. NewFormName is sent last.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.af = af
            inValue.Body.NewFormName = NewFormName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DuplicateForm(inValue)
            Return retVal.Body.DuplicateFormResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RenameForm(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RenameForm
            Return MyBase.Channel.RenameForm(request)
        End Function
        
        ''' <summary>
        ''' af keeps its old name. Only the returned AutoForm carries NewName.
        ''' </summary>
        Public Function RenameForm(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm, ByVal NewName As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm
            ' As in RenameFormv2, no API key is sent. Only the form and the new name are.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormRequestBody()
            inValue.Body.af = af
            inValue.Body.NewName = NewName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RenameForm(inValue)
            Return retVal.Body.RenameFormResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single AutoForm.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_UpdateForm(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdateForm
            Return MyBase.Channel.UpdateForm(request)
        End Function
        
        ''' <summary>
        ''' Like UpdateFormV2, but for the AutoForm type. The returned object is separate from af,
        ''' and af is not updated.
        ''' </summary>
        Public Function UpdateForm(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm
            ' af is sent whole. No API key is part of this request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdateForm(inValue)
            Return retVal.Body.UpdateFormResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single AutoForm.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteForm(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteForm
            Return MyBase.Channel.DeleteForm(request)
        End Function
        
        ''' <summary>
        ''' The AutoForm counterpart of DeleteFormV2. The whole object is sent and the Boolean comes
        ''' straight back.
        ''' </summary>
        Public Function DeleteForm(ByVal af As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteForm(inValue)
            Return retVal.Body.DeleteFormResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetForms(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetForms
            Return MyBase.Channel.GetForms(request)
        End Function
        
        ''' <summary>
        ''' APIKey first, then DatabaseName. Returns AutoForm items that fit GetListFormUploadCount,
        ''' GetUploadedRecordIDs and the non-V2 form methods.
        ''' </summary>
        Public Function GetForms(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetForms(inValue)
            Return retVal.Body.GetFormsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetV2Forms(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2FormsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2FormsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetV2Forms
            Return MyBase.Channel.GetV2Forms(request)
        End Function
        
        ''' <summary>
        ''' Same arguments as GetForms, but returns AutoFormV2 objects.
        ''' </summary>
        Public Function GetV2Forms(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2)
            ' The name puts V2 before Forms, unlike GetFormsV2. Both take the same two strings and
            ' return the same list type.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2FormsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2FormsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2FormsRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetV2FormsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetV2Forms(inValue)
            Return retVal.Body.GetV2FormsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPrivateFormsWithSpecificCredentials(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetPrivateFormsWithSpecificCredentials
            Return MyBase.Channel.GetPrivateFormsWithSpecificCredentials(request)
        End Function
        
        ''' <summary>
        ''' Returns AutoForm objects. GetPrivateFormsWithSpecificCredentialsV2 returns AutoFormV2
        ''' for the same arguments.
        ''' </summary>
        Public Function GetPrivateFormsWithSpecificCredentials(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm)
            ' APIKey first, then DatabaseName, as in GetForms. Only the contract operation
            ' differs.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetPrivateFormsWithSpecificCredentialsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetPrivateFormsWithSpecificCredentials(inValue)
            Return retVal.Body.GetPrivateFormsWithSpecificCredentialsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetForm(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetForm
            Return MyBase.Channel.GetForm(request)
        End Function
        
        ''' <summary>
        ''' FormID first, then APIKey. The AutoForm returned fits UpdateForm, RenameForm and
        ''' DeleteForm.
        ''' </summary>
        Public Function GetForm(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetForm(inValue)
            Return retVal.Body.GetFormResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetRemainingFormsCount(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetRemainingFormsCount
            Return MyBase.Channel.GetRemainingFormsCount(request)
        End Function
        
        ''' <summary>
        ''' Same arguments as GetRemainingFormsCountV2, but a different operation on the contract.
        ''' </summary>
        Public Function GetRemainingFormsCount(ByVal CustomerID As String, ByVal APIKey As String) As Integer
            ' CustomerID first, then APIKey. The Integer is returned with no adjustment.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetRemainingFormsCountResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetRemainingFormsCount(inValue)
            Return retVal.Body.GetRemainingFormsCountResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddFormSeries(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormSeriesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormSeriesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.AddFormSeries
            Return MyBase.Channel.AddFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Values the service fills in appear only on the returned FormSeries, never on fs.
        ''' </summary>
        Public Function AddFormSeries(ByVal CustomerID As String, ByVal APIKey As String, ByVal fs As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries
            ' Same argument order as AddForm, with a FormSeries in place of the form.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormSeriesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormSeriesRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.fs = fs
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.AddFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).AddFormSeries(inValue)
            Return retVal.Body.AddFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes four arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DuplicateFormSeries(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormSeriesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormSeriesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DuplicateFormSeries
            Return MyBase.Channel.DuplicateFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Returns the new series. fs still describes the original.
        ''' </summary>
        Public Function DuplicateFormSeries(ByVal CustomerID As String, ByVal APIKey As String, ByVal fs As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries, ByVal NewFormSeriesName As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries
            ' NewFormSeriesName is last, after fs, as NewFormName is in DuplicateForm.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormSeriesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormSeriesRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.fs = fs
            inValue.Body.NewFormSeriesName = NewFormSeriesName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DuplicateFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DuplicateFormSeries(inValue)
            Return retVal.Body.DuplicateFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RenameFormSeries(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormSeriesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormSeriesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RenameFormSeries
            Return MyBase.Channel.RenameFormSeries(request)
        End Function
        
        ''' <summary>
        ''' fs keeps its old name. Only the returned FormSeries carries NewName.
        ''' </summary>
        Public Function RenameFormSeries(ByVal fs As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries, ByVal NewName As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries
            ' No API key is sent. fs and NewName make up the whole request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormSeriesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormSeriesRequestBody()
            inValue.Body.fs = fs
            inValue.Body.NewName = NewName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RenameFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RenameFormSeries(inValue)
            Return retVal.Body.RenameFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single FormSeries.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_UpdateFormSeries(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormSeriesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormSeriesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdateFormSeries
            Return MyBase.Channel.UpdateFormSeries(request)
        End Function
        
        ''' <summary>
        ''' The returned FormSeries is built from the response. fs is not updated by the call.
        ''' </summary>
        Public Function UpdateFormSeries(ByVal fs As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries
            ' fs is the only input. No API key or CustomerID is part of this request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormSeriesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormSeriesRequestBody()
            inValue.Body.fs = fs
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdateFormSeries(inValue)
            Return retVal.Body.UpdateFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single FormSeries.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteFormSeries(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormSeriesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormSeriesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteFormSeries
            Return MyBase.Channel.DeleteFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Deletes by the whole FormSeries object. The Boolean comes straight from the response.
        ''' </summary>
        Public Function DeleteFormSeries(ByVal fs As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormSeriesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormSeriesRequestBody()
            inValue.Body.fs = fs
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteFormSeries(inValue)
            Return retVal.Body.DeleteFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormSeriess(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormSeriess
            Return MyBase.Channel.GetFormSeriess(request)
        End Function
        
        ''' <summary>
        ''' The doubled "s" in the name is the operation's name on the contract and must stay as
        ''' written to match it.
        ''' </summary>
        Public Function GetFormSeriess(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries)
            ' APIKey first, then DatabaseName, the same pair as GetForms.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormSeriess(inValue)
            Return retVal.Body.GetFormSeriessResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormSeriessV2(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessV2Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessV2Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormSeriessV2
            Return MyBase.Channel.GetFormSeriessV2(request)
        End Function
        
        ''' <summary>
        ''' Same arguments and return type as GetFormSeriess.
        ''' </summary>
        Public Function GetFormSeriessV2(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries)
            ' Same inputs as GetFormSeriess. Only the interface member called at the end differs.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessV2Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessV2Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessV2RequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriessV2Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormSeriessV2(inValue)
            Return retVal.Body.GetFormSeriessV2Result
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormSeries(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormSeries
            Return MyBase.Channel.GetFormSeries(request)
        End Function
        
        ''' <summary>
        ''' FormSeriesID first, then APIKey, the same pattern as GetForm with a series ID in place
        ''' of a form ID.
        ''' </summary>
        Public Function GetFormSeries(ByVal FormSeriesID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormSeries
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesRequestBody()
            inValue.Body.FormSeriesID = FormSeriesID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormSeries(inValue)
            Return retVal.Body.GetFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single list.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_UpdateCredentials(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateCredentialsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateCredentialsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.UpdateCredentials
            Return MyBase.Channel.UpdateCredentials(request)
        End Function
        
        ''' <summary>
        ''' The whole credential list goes in one request, and the service returns a single Boolean
        ''' for all of it.
        ''' </summary>
        Public Function UpdateCredentials(ByVal cr As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.Credential)) As Boolean
            ' The list can be the result of GetFormCredentials or GetFormSeriesCredentials, which
            ' return the same element type. No API key is sent.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateCredentialsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateCredentialsRequestBody()
            inValue.Body.cr = cr
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.UpdateCredentialsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).UpdateCredentials(inValue)
            Return retVal.Body.UpdateCredentialsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single Credential.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteCredential(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteCredentialRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteCredentialResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.DeleteCredential
            Return MyBase.Channel.DeleteCredential(request)
        End Function
        
        ''' <summary>
        ''' Deletes by the whole Credential object, one per call. No API key is sent.
        ''' </summary>
        Public Function DeleteCredential(ByVal cr As Fenmelix.AutomaticWebFormsV2.AutoForms.Credential) As Boolean
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteCredentialRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteCredentialRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteCredentialRequestBody()
            inValue.Body.cr = cr
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.DeleteCredentialResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).DeleteCredential(inValue)
            Return retVal.Body.DeleteCredentialResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormCredentials(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormCredentialsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormCredentialsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormCredentials
            Return MyBase.Channel.GetFormCredentials(request)
        End Function
        
        ''' <summary>
        ''' Returns a List(Of Credential) for a form, in the element type that UpdateCredentials and
        ''' DeleteCredential take.
        ''' </summary>
        Public Function GetFormCredentials(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.Credential)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormCredentialsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormCredentialsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormCredentialsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormCredentials(inValue)
            Return retVal.Body.GetFormCredentialsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormSeriesCredentials(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesCredentialsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesCredentialsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormSeriesCredentials
            Return MyBase.Channel.GetFormSeriesCredentials(request)
        End Function
        
        ''' <summary>
        ''' FormSeriesID first, then APIKey. Returns the same Credential list type as
        ''' GetFormCredentials.
        ''' </summary>
        Public Function GetFormSeriesCredentials(ByVal FormSeriesID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.Credential)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesCredentialsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesCredentialsRequestBody()
            inValue.Body.FormSeriesID = FormSeriesID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormSeriesCredentialsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormSeriesCredentials(inValue)
            Return retVal.Body.GetFormSeriesCredentialsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResults(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormResults
            Return MyBase.Channel.GetFormResults(request)
        End Function
        
        ''' <summary>
        ''' dSince is serialized with its DateTimeKind. A Utc value goes with a "Z", a Local value
        ''' with the machine's offset, and an Unspecified value with no zone at all. The same clock
        ''' time can therefore mean different instants on the service depending on how the Date was
        ''' built.
        ''' </summary>
        Public Function GetFormResults(ByVal FormID As String, ByVal APIKey As String, ByVal dSince As Date) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult)
            ' Example: 10:00 with Kind Local on a machine at UTC+02:00 is sent as the same instant
            ' as 08:00 UTC. The same 10:00 with Kind Utc names an instant two hours later.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.dSince = dSince
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormResults(inValue)
            Return retVal.Body.GetFormResultsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResultsNotAlreadyImported(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsNotAlreadyImportedRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsNotAlreadyImportedResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormResultsNotAlreadyImported
            Return MyBase.Channel.GetFormResultsNotAlreadyImported(request)
        End Function
        
        ''' <summary>
        ''' Returns FormResult items with no date argument, unlike GetFormResults. The list fits
        ''' GetFileAttachments and SetFormResultToBeImportedStatus.
        ''' </summary>
        Public Function GetFormResultsNotAlreadyImported(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsNotAlreadyImportedRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsNotAlreadyImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsNotAlreadyImportedRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsNotAlreadyImportedResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormResultsNotAlreadyImported(inValue)
            Return retVal.Body.GetFormResultsNotAlreadyImportedResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetNonValidationResultsNotAlreadyImported(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetNonValidationResultsNotAlreadyImportedRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetNonValidationResultsNotAlreadyImportedResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetNonValidationResultsNotAlreadyImported
            Return MyBase.Channel.GetNonValidationResultsNotAlreadyImported(request)
        End Function
        
        ''' <summary>
        ''' Same inputs and list type as GetFormResultsNotAlreadyImported. Only the contract
        ''' operation differs.
        ''' </summary>
        Public Function GetNonValidationResultsNotAlreadyImported(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetNonValidationResultsNotAlreadyImportedRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetNonValidationResultsNotAlreadyImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetNonValidationResultsNotAlreadyImportedRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetNonValidationResultsNotAlreadyImportedResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetNonValidationResultsNotAlreadyImported(inValue)
            Return retVal.Body.GetNonValidationResultsNotAlreadyImportedResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetValidationResultsNotAlreadyImported(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationResultsNotAlreadyImportedRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationResultsNotAlreadyImportedResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetValidationResultsNotAlreadyImported
            Return MyBase.Channel.GetValidationResultsNotAlreadyImported(request)
        End Function
        
        ''' <summary>
        ''' Third variant with identical arguments and return type, so which of the three gets
        ''' called is decided only by the method name.
        ''' </summary>
        Public Function GetValidationResultsNotAlreadyImported(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationResultsNotAlreadyImportedRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationResultsNotAlreadyImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationResultsNotAlreadyImportedRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetValidationResultsNotAlreadyImportedResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetValidationResultsNotAlreadyImported(inValue)
            Return retVal.Body.GetValidationResultsNotAlreadyImportedResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResult(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormResult
            Return MyBase.Channel.GetFormResult(request)
        End Function
        
        ''' <summary>
        ''' ID first, then APIKey. Returns one FormResult rather than a list.
        ''' </summary>
        Public Function GetFormResult(ByVal ID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRequestBody()
            inValue.Body.ID = ID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormResult(inValue)
            Return retVal.Body.GetFormResultResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResultsBySessionIDs(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsBySessionIDsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsBySessionIDsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormResultsBySessionIDs
            Return MyBase.Channel.GetFormResultsBySessionIDs(request)
        End Function
        
        ''' <summary>
        ''' Unlike UploadRecords, the order here is Sessions, FormID, APIKey.
        ''' </summary>
        Public Function GetFormResultsBySessionIDs(ByVal Sessions As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession), ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult)
            ' Sessions can come from GetImportSessions, and every ImportSession is serialized in
            ' full into the request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsBySessionIDsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsBySessionIDsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsBySessionIDsRequestBody()
            inValue.Body.Sessions = Sessions
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultsBySessionIDsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormResultsBySessionIDs(inValue)
            Return retVal.Body.GetFormResultsBySessionIDsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFileAttachments(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachmentsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachmentsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFileAttachments
            Return MyBase.Channel.GetFileAttachments(request)
        End Function
        
        ''' <summary>
        ''' Every FormResult in the list is serialized in full into the request, so a long list of
        ''' large results makes a large message.
        ''' </summary>
        Public Function GetFileAttachments(ByVal FormResults As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult), ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FileAttachment)
            ' FormResults can be any list from the result readers above. Each FileAttachment
            ' returned can be passed to GetFile.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachmentsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachmentsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachmentsRequestBody()
            inValue.Body.FormResults = FormResults
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachmentsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFileAttachments(inValue)
            Return retVal.Body.GetFileAttachmentsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings. The "1" suffix matches the contract
        ''' name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFileAttachments1(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachments1Request) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachments1Response Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFileAttachments1
            Return MyBase.Channel.GetFileAttachments1(request)
        End Function
        
        ''' <summary>
        ''' Several result IDs travel in this one string. Its format is whatever the service
        ''' expects; this method passes it through unchanged.
        ''' </summary>
        Public Function GetFileAttachments1(ByVal FormResultIDs As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FileAttachment)
            ' Takes the IDs as one string rather than FormResult objects, so the request stays
            ' small however many results it names.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachments1Request = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachments1Request()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachments1RequestBody()
            inValue.Body.FormResultIDs = FormResultIDs
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileAttachments1Response = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFileAttachments1(inValue)
            Return retVal.Body.GetFileAttachments1Result
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormResultChildrenResults(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultChildrenResultsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultChildrenResultsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormResultChildrenResults
            Return MyBase.Channel.GetFormResultChildrenResults(request)
        End Function
        
        ''' <summary>
        ''' The request carries only the parent result's ID.
        ''' </summary>
        Public Function GetFormResultChildrenResults(ByVal ParentResultID As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult)
            ' No API key is sent. ParentResultID alone decides the request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultChildrenResultsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultChildrenResultsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultChildrenResultsRequestBody()
            inValue.Body.ParentResultID = ParentResultID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultChildrenResultsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormResultChildrenResults(inValue)
            Return retVal.Body.GetFormResultChildrenResultsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetChildrenResultsWithClientDBParentID(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetChildrenResultsWithClientDBParentIDRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetChildrenResultsWithClientDBParentIDResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetChildrenResultsWithClientDBParentID
            Return MyBase.Channel.GetChildrenResultsWithClientDBParentID(request)
        End Function
        
        ''' <summary>
        ''' FormResultIDs is a single string passed through unchanged, like the one for
        ''' GetFileAttachments1.
        ''' </summary>
        Public Function GetChildrenResultsWithClientDBParentID(ByVal FormResultIDs As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult)
            ' No API key is sent. The list returned is the same FormResult type as the other
            ' result readers.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetChildrenResultsWithClientDBParentIDRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetChildrenResultsWithClientDBParentIDRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetChildrenResultsWithClientDBParentIDRequestBody()
            inValue.Body.FormResultIDs = FormResultIDs
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetChildrenResultsWithClientDBParentIDResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetChildrenResultsWithClientDBParentID(inValue)
            Return retVal.Body.GetChildrenResultsWithClientDBParentIDResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormResultRelationship(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRelationshipRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRelationshipResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFormResultRelationship
            Return MyBase.Channel.GetFormResultRelationship(request)
        End Function
        
        ''' <summary>
        ''' The request carries only the child result's ID.
        ''' </summary>
        Public Function GetFormResultRelationship(ByVal ChildResultID As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormResultRelationship
            ' Returns one FormResultRelationship rather than a list, built from the response.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRelationshipRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRelationshipRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRelationshipRequestBody()
            inValue.Body.ChildResultID = ChildResultID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFormResultRelationshipResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFormResultRelationship(inValue)
            Return retVal.Body.GetFormResultRelationshipResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single FileAttachment.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFile(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetFile
            Return MyBase.Channel.GetFile(request)
        End Function
        
        ''' <summary>
        ''' Returns a DownloadFile built from the response. If its content is a byte array, the same
        ''' receive-size limit as GetLastUpdate applies.
        ''' </summary>
        Public Function GetFile(ByVal fa As Fenmelix.AutomaticWebFormsV2.AutoForms.FileAttachment) As Fenmelix.AutomaticWebFormsV2.AutoForms.DownloadFile
            ' fa can be any item from GetFileAttachments or GetFileAttachments1. It is sent whole,
            ' with no API key beside it.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileRequestBody()
            inValue.Body.fa = fa
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetFileResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetFile(inValue)
            Return retVal.Body.GetFileResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetLastImportSession(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastImportSessionRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastImportSessionResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetLastImportSession
            Return MyBase.Channel.GetLastImportSession(request)
        End Function
        
        ''' <summary>
        ''' The request carries only FormID.
        ''' </summary>
        Public Function GetLastImportSession(ByVal FormID As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession
            ' Returns one ImportSession rather than a list. GetImportSessions gives the list form.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastImportSessionRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastImportSessionRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastImportSessionRequestBody()
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetLastImportSessionResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetLastImportSession(inValue)
            Return retVal.Body.GetLastImportSessionResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single ImportSession.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_RegisterAutomaticImportSession(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAutomaticImportSessionRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAutomaticImportSessionResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterAutomaticImportSession
            Return MyBase.Channel.RegisterAutomaticImportSession(request)
        End Function
        
        ''' <summary>
        ''' The session sent and the session returned are different objects. Anything the service
        ''' assigns is only on the returned one.
        ''' </summary>
        Public Function RegisterAutomaticImportSession(ByVal Session As Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession) As Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession
            ' Session is the only input. No API key or FormID is sent separately.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAutomaticImportSessionRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAutomaticImportSessionRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAutomaticImportSessionRequestBody()
            inValue.Body.Session = Session
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterAutomaticImportSessionResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterAutomaticImportSession(inValue)
            Return retVal.Body.RegisterAutomaticImportSessionResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single ImportSession.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_RegisterImportSession(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterImportSessionRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterImportSessionResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterImportSession
            Return MyBase.Channel.RegisterImportSession(request)
        End Function
        
        ''' <summary>
        ''' As with RegisterAutomaticImportSession, callers should keep the returned ImportSession,
        ''' not the one passed in.
        ''' </summary>
        Public Function RegisterImportSession(ByVal Session As Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession) As Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession
            ' Same shape as RegisterAutomaticImportSession. Only the interface member called
            ' selects the operation.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterImportSessionRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterImportSessionRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterImportSessionRequestBody()
            inValue.Body.Session = Session
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterImportSessionResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterImportSession(inValue)
            Return retVal.Body.RegisterImportSessionResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes three arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetFormResultToBeImportedStatus(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetFormResultToBeImportedStatusRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetFormResultToBeImportedStatusResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetFormResultToBeImportedStatus
            Return MyBase.Channel.SetFormResultToBeImportedStatus(request)
        End Function
        
        ''' <summary>
        ''' One Value is applied to the whole list. To set True on some results and False on others,
        ''' make two calls. Each FormResult is serialized in full, so the request grows with the
        ''' size of the list.
        ''' </summary>
        Public Function SetFormResultToBeImportedStatus(ByVal FormResults As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult), ByVal Value As Boolean, ByVal CustomerID As String) As Boolean
            ' CustomerID is sent here instead of an API key. The Boolean Value is placed once in
            ' the body, not per result.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetFormResultToBeImportedStatusRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetFormResultToBeImportedStatusRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetFormResultToBeImportedStatusRequestBody()
            inValue.Body.FormResults = FormResults
            inValue.Body.Value = Value
            inValue.Body.CustomerID = CustomerID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetFormResultToBeImportedStatusResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetFormResultToBeImportedStatus(inValue)
            Return retVal.Body.SetFormResultToBeImportedStatusResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterSuccessfulResultImport(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterSuccessfulResultImport
            Return MyBase.Channel.RegisterSuccessfulResultImport(request)
        End Function
        
        ''' <summary>
        ''' Both IDs are strings and adjacent, SessionID first. A swap compiles.
        ''' </summary>
        Public Function RegisterSuccessfulResultImport(ByVal SessionID As String, ByVal FormResultID As String) As Boolean
            ' No API key is sent. The two IDs are the whole request.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportRequestBody()
            inValue.Body.SessionID = SessionID
            inValue.Body.FormResultID = FormResultID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterSuccessfulResultImport(inValue)
            Return retVal.Body.RegisterSuccessfulResultImportResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes four arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported
            Return MyBase.Channel.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(request)
        End Function
        
        ''' <summary>
        ''' Besides the two IDs, this sends a list of FormResult objects and the parent record info,
        ''' all serialized into one request.
        ''' </summary>
        Public Function RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(ByVal SessionID As String, ByVal FormResultID As String, ByVal FormResultsToUpdate As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.FormResult), ByVal ACTParentRecord As Fenmelix.AutomaticWebFormsV2.AutoForms.ACTRecordInfo) As Boolean
            ' The first two arguments match RegisterSuccessfulResultImport in order, so a call can
            ' be widened by adding the list and the parent record at the end.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequestBody()
            inValue.Body.SessionID = SessionID
            inValue.Body.FormResultID = FormResultID
            inValue.Body.FormResultsToUpdate = FormResultsToUpdate
            inValue.Body.ACTParentRecord = ACTParentRecord
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(inValue)
            Return retVal.Body.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetImportSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetImportSettings
            Return MyBase.Channel.GetImportSettings(request)
        End Function
        
        ''' <summary>
        ''' The request carries only FormID.
        ''' </summary>
        Public Function GetImportSettings(ByVal FormID As String) As Fenmelix.AutomaticWebFormsV2.AutoForms.FormImportSettings
            ' Returns FormImportSettings, the type SetImportSettings and SetImportSettingsExtended
            ' take as fis.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSettingsRequestBody()
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetImportSettings(inValue)
            Return retVal.Body.GetImportSettingsResult
        End Function
        
        ''' <summary>
        ''' Prefixed because the wrapper below takes a single FormImportSettings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_SetImportSettings(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetImportSettings
            Return MyBase.Channel.SetImportSettings(request)
        End Function
        
        ''' <summary>
        ''' The request carries only the settings object. Whatever identifies the form must be
        ''' inside fis.
        ''' </summary>
        Public Function SetImportSettings(ByVal fis As Fenmelix.AutomaticWebFormsV2.AutoForms.FormImportSettings) As Boolean
            ' fis is sent by itself and can be the object from GetImportSettings after editing.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsRequestBody()
            inValue.Body.fis = fis
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetImportSettings(inValue)
            Return retVal.Body.SetImportSettingsResult
        End Function
        
        ''' <summary>
        ''' Plain-named because the wrapper takes two arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetImportSettingsExtended(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsExtendedRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsExtendedResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.SetImportSettingsExtended
            Return MyBase.Channel.SetImportSettingsExtended(request)
        End Function
        
        ''' <summary>
        ''' Sends both the settings and the whole AutoForm in one request.
        ''' </summary>
        Public Function SetImportSettingsExtended(ByVal fis As Fenmelix.AutomaticWebFormsV2.AutoForms.FormImportSettings, ByVal form As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoForm) As Boolean
            ' fis first, then the AutoForm. The two are sent side by side, and nothing here checks
            ' that they refer to the same form.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsExtendedRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsExtendedRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsExtendedRequestBody()
            inValue.Body.fis = fis
            inValue.Body.form = form
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.SetImportSettingsExtendedResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).SetImportSettingsExtended(inValue)
            Return retVal.Body.SetImportSettingsExtendedResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetImportSessions(ByVal request As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSessionsRequest) As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSessionsResponse Implements Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap.GetImportSessions
            Return MyBase.Channel.GetImportSessions(request)
        End Function
        
        ''' <summary>
        ''' dSince follows the same serialization rule as GetFormResults: its DateTimeKind decides
        ''' whether a zone or offset is sent.
        ''' </summary>
        Public Function GetImportSessions(ByVal FormID As String, ByVal dSince As Date) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebFormsV2.AutoForms.ImportSession)
            ' Example: Date.Now has Kind Local and Date.UtcNow has Kind Utc, so both send a zone.
            ' A Date built with New Date(...) from its parts has Kind Unspecified and sends none.
            Dim inValue As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSessionsRequest = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSessionsRequest()
            inValue.Body = New Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSessionsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.dSince = dSince
            Dim retVal As Fenmelix.AutomaticWebFormsV2.AutoForms.GetImportSessionsResponse = CType(Me,Fenmelix.AutomaticWebFormsV2.AutoForms.AutomaticFormServiceSoap).GetImportSessions(inValue)
            Return retVal.Body.GetImportSessionsResult
        End Function
    End Class
    
End Namespace
