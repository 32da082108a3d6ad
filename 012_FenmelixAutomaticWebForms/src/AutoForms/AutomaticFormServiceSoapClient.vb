' Wraps a SOAP contract for web forms, form series, credentials, form results, import sessions,
' uploaded records and per-form settings in a WCF client built on ClientBase. Each operation has
' two members. One takes a whole request message and passes it to the base class's Channel. The
' other copies plain arguments into a new request Body, calls the first member through the
' contract interface on Me, and returns the result field of the response Body. The only shared
' state is the channel held by ClientBase, so all calls on one instance share its endpoint,
' binding and open or faulted state, and the client imposes no call order.
Option Strict On
Option Explicit On


Namespace AutoForms
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' Inheriting ClientBase with the contract as its type argument supplies the Channel property
    ''' that the forwarding members use. Implementing the same contract lets the convenience
    ''' overloads call CType(Me, contract), so each call reaches the implementing member whatever it
    ''' is named. Once a call throws a communication exception, the inherited channel can be left
    ''' Faulted, and later calls on this instance then fail until the client is aborted and a new
    ''' one is made.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AutomaticFormServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap)
        Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap
        
        ''' <summary>
        ''' Reads the endpoint for this contract from the application configuration. ClientBase
        ''' throws InvalidOperationException when the configuration has no endpoint for the
        ''' contract, or more than one, because it cannot pick an endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks one named endpoint element from configuration. This is the constructor to use when
        ''' several endpoints for the contract are configured, because the parameterless one refuses
        ''' to choose among them. A name that matches no endpoint for this contract throws while the
        ''' client is constructed.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviours from the named endpoint but replaces its address with this
        ''' URI string, so one configuration entry can target another server. The string must be an
        ''' absolute URI, or building the EndpointAddress throws before any call is made.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but takes a ready EndpointAddress, which can carry an
        ''' identity or address headers along with the URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code with no configuration lookup. The binding must agree
        ''' with what the service endpoint expects, such as SOAP version and security mode, or the
        ''' mismatch only shows up as an error on the first call.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Passes the request message to the channel unchanged. EditorBrowsable Advanced keeps it
        ''' out of the default IntelliSense list, so callers see the overload with plain arguments
        ''' first. If Open was not called, ClientBase opens the channel on this first call. Faults
        ''' and transport errors come back to the caller here as exceptions.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetEmailNotification(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetEmailNotificationRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetEmailNotificationResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetEmailNotification
            Return MyBase.Channel.GetEmailNotification(request)
        End Function
        
        ''' <summary>
        ''' Builds a GetEmailNotificationRequest, fills FormID and APIKey, sends it and returns the
        ''' EmailNotification from the response. Arguments go out as given, with no check for
        ''' Nothing or blank values, so validation is left to the service.
        ''' </summary>
        Public Function GetEmailNotification(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.EmailNotification
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetEmailNotificationRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetEmailNotificationRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetEmailNotificationRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            ' The cast to the contract interface routes the call to the member that implements
            ' GetEmailNotification. Here a direct call on Me would resolve to the same member. The
            ' cast is needed for operations whose implementing member has a prefixed name, and the
            ' wrappers share one form.
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetEmailNotificationResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetEmailNotification(inValue)
            ' A response that arrives without a Body makes this read throw NullReferenceException
            ' instead of returning Nothing.
            Return retVal.Body.GetEmailNotificationResult
        End Function
        
        ''' <summary>
        ''' Forwards the request for SetActivityTemplateScheme to the channel. The message types are
        ''' the ones the convenience overload below builds and unwraps.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetActivityTemplateScheme(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetActivityTemplateSchemeRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetActivityTemplateSchemeResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetActivityTemplateScheme
            Return MyBase.Channel.SetActivityTemplateScheme(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID, APIKey and the ActivityTemplateScheme in one body and returns the Boolean
        ''' from the response. The scheme object is serialized at the moment of the call, so changes
        ''' the caller makes to it afterwards do not reach the service unless it is sent again.
        ''' </summary>
        Public Function SetActivityTemplateScheme(ByVal FormID As String, ByVal APIKey As String, ByVal ats As Fenmelix.AutomaticWebForms.AutoForms.ActivityTemplateScheme) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetActivityTemplateSchemeRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetActivityTemplateSchemeRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetActivityTemplateSchemeRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            ' The scheme is assigned by reference into the body. Until the send serializes it, the
            ' caller and the request share the same object.
            inValue.Body.ats = ats
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetActivityTemplateSchemeResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetActivityTemplateScheme(inValue)
            Return retVal.Body.SetActivityTemplateSchemeResult
        End Function
        
        ''' <summary>
        ''' Forwards the GetActivityTemplateScheme request message to the channel and returns the
        ''' raw response message, without unwrapping its Body.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetActivityTemplateScheme(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetActivityTemplateSchemeRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetActivityTemplateSchemeResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetActivityTemplateScheme
            Return MyBase.Channel.GetActivityTemplateScheme(request)
        End Function
        
        ''' <summary>
        ''' Counterpart of SetActivityTemplateScheme. The returned scheme is a new object
        ''' deserialized from the response, not an instance held by the client, so editing it
        ''' changes nothing on the service until it is sent back through SetActivityTemplateScheme.
        ''' </summary>
        Public Function GetActivityTemplateScheme(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.ActivityTemplateScheme
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetActivityTemplateSchemeRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetActivityTemplateSchemeRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetActivityTemplateSchemeRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetActivityTemplateSchemeResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetActivityTemplateScheme(inValue)
            Return retVal.Body.GetActivityTemplateSchemeResult
        End Function
        
        ''' <summary>
        ''' The Implements clause, not the member name, binds this to the contract's
        ''' Mgt_GetCustomerUserByLastname. That is why the string overload reaches it only through
        ''' the interface cast and never by name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_Mgt_GetCustomerUserByLastname(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetCustomerUserByLastnameRequest) As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetCustomerUserByLastnameResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.Mgt_GetCustomerUserByLastname
            Return MyBase.Channel.Mgt_GetCustomerUserByLastname(request)
        End Function
        
        ''' <summary>
        ''' Sends only a last name, with no API key or customer ID, and returns a List(Of
        ''' CustomerUser). One name can match any number of users, so callers should handle an empty
        ''' list and also Nothing when the response omits the list.
        ''' </summary>
        Public Function Mgt_GetCustomerUserByLastname(ByVal Lastname As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.CustomerUser)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetCustomerUserByLastnameRequest = New Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetCustomerUserByLastnameRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetCustomerUserByLastnameRequestBody()
            inValue.Body.Lastname = Lastname
            ' Goes through the interface because the message-taking member has a prefixed name, so
            ' Me.Mgt_GetCustomerUserByLastname(inValue) would not match any overload.
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetCustomerUserByLastnameResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).Mgt_GetCustomerUserByLastname(inValue)
            Return retVal.Body.Mgt_GetCustomerUserByLastnameResult
        End Function
        
        ''' <summary>
        ''' Bound to Mgt_GetFormByAPIKey through Implements, which lets the public name stay with
        ''' the string overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_Mgt_GetFormByAPIKey(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetFormByAPIKeyRequest) As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetFormByAPIKeyResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.Mgt_GetFormByAPIKey
            Return MyBase.Channel.Mgt_GetFormByAPIKey(request)
        End Function
        
        ''' <summary>
        ''' Looks up forms by API key alone and returns them as a List(Of AutoForm). A key can map
        ''' to several forms or none, so an empty list means no match, not a failure.
        ''' </summary>
        Public Function Mgt_GetFormByAPIKey(ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.AutoForm)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetFormByAPIKeyRequest = New Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetFormByAPIKeyRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetFormByAPIKeyRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.Mgt_GetFormByAPIKeyResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).Mgt_GetFormByAPIKey(inValue)
            Return retVal.Body.Mgt_GetFormByAPIKeyResult
        End Function
        
        ''' <summary>
        ''' Forwards the Mgt_UpdateFormData request to the channel. Its name matches the contract,
        ''' so the overload below could reach it directly, but it uses the interface cast like every
        ''' other wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Mgt_UpdateFormData(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.Mgt_UpdateFormDataRequest) As Fenmelix.AutomaticWebForms.AutoForms.Mgt_UpdateFormDataResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.Mgt_UpdateFormData
            Return MyBase.Channel.Mgt_UpdateFormData(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID with an AutoFormData object and returns an AutoForm from the response. The
        ''' caller receives a separate copy of the form as it stands after the call, and the Data
        ''' object passed in is not updated. No API key travels in this body.
        ''' </summary>
        Public Function Mgt_UpdateFormData(ByVal FormID As String, ByVal Data As Fenmelix.AutomaticWebForms.AutoForms.AutoFormData) As Fenmelix.AutomaticWebForms.AutoForms.AutoForm
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.Mgt_UpdateFormDataRequest = New Fenmelix.AutomaticWebForms.AutoForms.Mgt_UpdateFormDataRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.Mgt_UpdateFormDataRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.Data = Data
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.Mgt_UpdateFormDataResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).Mgt_UpdateFormData(inValue)
            Return retVal.Body.Mgt_UpdateFormDataResult
        End Function
        
        ''' <summary>
        ''' Forwards the SetValidationSettings message to the channel and returns the response
        ''' message as it arrives.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetValidationSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetValidationSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetValidationSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetValidationSettings
            Return MyBase.Channel.SetValidationSettings(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID, APIKey and a ValidationSettings object and returns the Boolean from the
        ''' response. A False result comes back as a normal value, while communication problems
        ''' throw, so callers need to handle both.
        ''' </summary>
        Public Function SetValidationSettings(ByVal FormID As String, ByVal APIKey As String, ByVal ValidationSettings As Fenmelix.AutomaticWebForms.AutoForms.ValidationSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetValidationSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetValidationSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetValidationSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.ValidationSettings = ValidationSettings
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetValidationSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetValidationSettings(inValue)
            Return retVal.Body.SetValidationSettingsResult
        End Function
        
        ''' <summary>
        ''' Forwards the GetValidationSettings message. The request body for this operation names
        ''' its form field formID, in lower case, unlike most other bodies.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetValidationSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetValidationSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetValidationSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetValidationSettings
            Return MyBase.Channel.GetValidationSettings(request)
        End Function
        
        ''' <summary>
        ''' Reads the ValidationSettings for one form. The lower-case formID parameter is copied
        ''' into Body.formID, so renaming either side must keep it matched to the body class's
        ''' property and not to the FormID used elsewhere.
        ''' </summary>
        Public Function GetValidationSettings(ByVal formID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.ValidationSettings
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetValidationSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetValidationSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetValidationSettingsRequestBody()
            inValue.Body.formID = formID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetValidationSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetValidationSettings(inValue)
            Return retVal.Body.GetValidationSettingsResult
        End Function
        
        ''' <summary>
        ''' Implements GetAllUploadedCount under a prefixed name. The Integer overload below reaches
        ''' it only through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetAllUploadedCount(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetAllUploadedCountRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetAllUploadedCountResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetAllUploadedCount
            Return MyBase.Channel.GetAllUploadedCount(request)
        End Function
        
        ''' <summary>
        ''' Sends only an API key and returns the Integer count from the response. Unlike
        ''' GetFormUploadedCount, no form is named in the body, so any per-form split has to come
        ''' from GetListFormUploadCount or GetFormUploadedCount.
        ''' </summary>
        Public Function GetAllUploadedCount(ByVal APIKey As String) As Integer
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetAllUploadedCountRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetAllUploadedCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetAllUploadedCountRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetAllUploadedCountResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetAllUploadedCount(inValue)
            Return retVal.Body.GetAllUploadedCountResult
        End Function
        
        ''' <summary>
        ''' Forwards the UploadRecords message, which carries a whole list of ValidationData in one
        ''' SOAP request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadRecords(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordsRequest) As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.UploadRecords
            Return MyBase.Channel.UploadRecords(request)
        End Function
        
        ''' <summary>
        ''' Sends the list of ValidationData with APIKey and FormID and returns a List(Of
        ''' ValidationRecordInfo). The data comes first and FormID last, unlike most wrappers here,
        ''' so positional calls must keep this order. The whole list is serialized into one message,
        ''' so a large list is bounded by the message size limits configured on each end's binding.
        ''' </summary>
        Public Function UploadRecords(ByVal lstValidationData As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.ValidationData), ByVal APIKey As String, ByVal FormID As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.ValidationRecordInfo)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordsRequest = New Fenmelix.AutomaticWebForms.AutoForms.UploadRecordsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.UploadRecordsRequestBody()
            inValue.Body.lstValidationData = lstValidationData
            inValue.Body.APIKey = APIKey
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).UploadRecords(inValue)
            Return retVal.Body.UploadRecordsResult
        End Function
        
        ''' <summary>
        ''' Forwards the single-record UploadRecord message to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadRecord(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordRequest) As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.UploadRecord
            Return MyBase.Channel.UploadRecord(request)
        End Function
        
        ''' <summary>
        ''' Single-record form of UploadRecords, with the same argument order: data, APIKey, then
        ''' FormID. It returns one ValidationRecordInfo instead of a list. Uploading n records this
        ''' way costs n round trips, against one for UploadRecords.
        ''' </summary>
        Public Function UploadRecord(ByVal vd As Fenmelix.AutomaticWebForms.AutoForms.ValidationData, ByVal APIKey As String, ByVal FormID As String) As Fenmelix.AutomaticWebForms.AutoForms.ValidationRecordInfo
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordRequest = New Fenmelix.AutomaticWebForms.AutoForms.UploadRecordRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.UploadRecordRequestBody()
            inValue.Body.vd = vd
            inValue.Body.APIKey = APIKey
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.UploadRecordResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).UploadRecord(inValue)
            Return retVal.Body.UploadRecordResult
        End Function
        
        ''' <summary>
        ''' Forwards GetListFormUploadCount. The request carries a list of AutoForm objects and a
        ''' day count.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetListFormUploadCount(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetListFormUploadCountRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetListFormUploadCountResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetListFormUploadCount
            Return MyBase.Channel.GetListFormUploadCount(request)
        End Function
        
        ''' <summary>
        ''' Sends the FormList and the Days integer unchanged and returns a List(Of
        ''' FormUploadCount). Days is not range-checked here: passing 30 sends 30, and zero or a
        ''' negative number goes out as is, so any meaning given to such values is decided by the
        ''' service.
        ''' </summary>
        Public Function GetListFormUploadCount(ByVal FormList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.AutoForm), ByVal Days As Integer) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormUploadCount)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetListFormUploadCountRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetListFormUploadCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetListFormUploadCountRequestBody()
            inValue.Body.FormList = FormList
            inValue.Body.Days = Days
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetListFormUploadCountResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetListFormUploadCount(inValue)
            Return retVal.Body.GetListFormUploadCountResult
        End Function
        
        ''' <summary>
        ''' Implements GetFormUploadedCount under a prefixed name. The wrapper below takes a single
        ''' AutoForm.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormUploadedCount(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedCountRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedCountResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormUploadedCount
            Return MyBase.Channel.GetFormUploadedCount(request)
        End Function
        
        ''' <summary>
        ''' Sends one whole AutoForm, serialized in full and not just its identifier, and returns an
        ''' Integer. It differs from GetAllUploadedCount, which is scoped by API key only.
        ''' </summary>
        Public Function GetFormUploadedCount(ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm) As Integer
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedCountRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedCountRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedCountResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormUploadedCount(inValue)
            Return retVal.Body.GetFormUploadedCountResult
        End Function
        
        ''' <summary>
        ''' Forwards GetUploadedRecordIDs, whose response holds an ArrayOfGuid.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUploadedRecordIDs(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetUploadedRecordIDsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetUploadedRecordIDsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetUploadedRecordIDs
            Return MyBase.Channel.GetUploadedRecordIDs(request)
        End Function
        
        ''' <summary>
        ''' Sends a form list, a day count and a list of RecordType values, and returns an
        ''' ArrayOfGuid. The delete operations below take that same type, so the result can be
        ''' passed straight to DeleteUploadedRecords or DeleteFormUploadedRecords.
        ''' </summary>
        Public Function GetUploadedRecordIDs(ByVal FormList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.AutoForm), ByVal Days As Integer, ByVal RecordTypeList As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.RecordType)) As Fenmelix.AutomaticWebForms.AutoForms.ArrayOfGuid
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetUploadedRecordIDsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetUploadedRecordIDsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetUploadedRecordIDsRequestBody()
            inValue.Body.FormList = FormList
            inValue.Body.Days = Days
            inValue.Body.RecordTypeList = RecordTypeList
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetUploadedRecordIDsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetUploadedRecordIDs(inValue)
            Return retVal.Body.GetUploadedRecordIDsResult
        End Function
        
        ''' <summary>
        ''' Implements GetFormUploadedRecordIDs under a prefixed name. The AutoForm overload below
        ''' reaches it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormUploadedRecordIDs(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedRecordIDsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedRecordIDsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormUploadedRecordIDs
            Return MyBase.Channel.GetFormUploadedRecordIDs(request)
        End Function
        
        ''' <summary>
        ''' Single-form form of GetUploadedRecordIDs, with no day window or record-type filter in
        ''' the body. It returns an ArrayOfGuid that fits the IDList parameter of the delete
        ''' operations.
        ''' </summary>
        Public Function GetFormUploadedRecordIDs(ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm) As Fenmelix.AutomaticWebForms.AutoForms.ArrayOfGuid
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedRecordIDsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedRecordIDsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedRecordIDsRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormUploadedRecordIDsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormUploadedRecordIDs(inValue)
            Return retVal.Body.GetFormUploadedRecordIDsResult
        End Function
        
        ''' <summary>
        ''' Forwards DeleteUploadedRecords to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteUploadedRecords(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DeleteUploadedRecordsRequest) As Fenmelix.AutomaticWebForms.AutoForms.DeleteUploadedRecordsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DeleteUploadedRecords
            Return MyBase.Channel.DeleteUploadedRecords(request)
        End Function
        
        ''' <summary>
        ''' Sends an ArrayOfGuid, typically from GetUploadedRecordIDs, with the API key and returns
        ''' a Boolean. No form is named, so which records are affected depends only on the IDs and
        ''' the key.
        ''' </summary>
        Public Function DeleteUploadedRecords(ByVal IDList As Fenmelix.AutomaticWebForms.AutoForms.ArrayOfGuid, ByVal APIKey As String) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DeleteUploadedRecordsRequest = New Fenmelix.AutomaticWebForms.AutoForms.DeleteUploadedRecordsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DeleteUploadedRecordsRequestBody()
            inValue.Body.IDList = IDList
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DeleteUploadedRecordsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DeleteUploadedRecords(inValue)
            Return retVal.Body.DeleteUploadedRecordsResult
        End Function
        
        ''' <summary>
        ''' Forwards DeleteFormUploadedRecords to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteFormUploadedRecords(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormUploadedRecordsRequest) As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormUploadedRecordsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DeleteFormUploadedRecords
            Return MyBase.Channel.DeleteFormUploadedRecords(request)
        End Function
        
        ''' <summary>
        ''' Sends an AutoForm with an ArrayOfGuid and the API key. It returns an Integer, not the
        ''' Boolean of DeleteUploadedRecords, so callers switching between the two must change how
        ''' they read the result.
        ''' </summary>
        Public Function DeleteFormUploadedRecords(ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm, ByVal IDList As Fenmelix.AutomaticWebForms.AutoForms.ArrayOfGuid, ByVal APIKey As String) As Integer
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormUploadedRecordsRequest = New Fenmelix.AutomaticWebForms.AutoForms.DeleteFormUploadedRecordsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DeleteFormUploadedRecordsRequestBody()
            inValue.Body.af = af
            inValue.Body.IDList = IDList
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormUploadedRecordsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DeleteFormUploadedRecords(inValue)
            Return retVal.Body.DeleteFormUploadedRecordsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetGalleryItems to the channel. The request body has no fields.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetGalleryItems(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryItemsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryItemsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetGalleryItems
            Return MyBase.Channel.GetGalleryItems(request)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns the List(Of GalleryItem) from the response. The empty
        ''' body is still created so the message carries a Body element like every other request.
        ''' </summary>
        Public Function GetGalleryItems() As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.GalleryItem)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryItemsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetGalleryItemsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetGalleryItemsRequestBody()
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryItemsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetGalleryItems(inValue)
            Return retVal.Body.GetGalleryItemsResult
        End Function
        
        ''' <summary>
        ''' Implements GetGalleryFileContent under a prefixed name. The GalleryItem overload below
        ''' reaches it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetGalleryFileContent(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryFileContentRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryFileContentResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetGalleryFileContent
            Return MyBase.Channel.GetGalleryFileContent(request)
        End Function
        
        ''' <summary>
        ''' Sends one GalleryItem, typically taken from GetGalleryItems, and returns its content as
        ''' a Byte array. The whole file is held in memory and must fit the binding's
        ''' received-message size limit, or the call throws.
        ''' </summary>
        Public Function GetGalleryFileContent(ByVal item As Fenmelix.AutomaticWebForms.AutoForms.GalleryItem) As Byte()
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryFileContentRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetGalleryFileContentRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetGalleryFileContentRequestBody()
            inValue.Body.item = item
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetGalleryFileContentResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetGalleryFileContent(inValue)
            Return retVal.Body.GetGalleryFileContentResult
        End Function
        
        ''' <summary>
        ''' Implements isServerReachable under a prefixed name. Its request and response bodies both
        ''' carry a Reason field.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_isServerReachable(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.isServerReachableRequest) As Fenmelix.AutomaticWebForms.AutoForms.isServerReachableResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.isServerReachable
            Return MyBase.Channel.isServerReachable(request)
        End Function
        
        ''' <summary>
        ''' Reason is an in-out parameter. Its current text is sent in the request, and after the
        ''' call it is replaced with the response's Reason. For example, a variable holding some
        ''' earlier message goes out with the request and comes back holding the service's text,
        ''' whether the Boolean result is True or False.
        ''' </summary>
        Public Function isServerReachable(ByRef Reason As String) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.isServerReachableRequest = New Fenmelix.AutomaticWebForms.AutoForms.isServerReachableRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.isServerReachableRequestBody()
            inValue.Body.Reason = Reason
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.isServerReachableResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).isServerReachable(inValue)
            ' Copied back before returning, so the caller's variable is updated even when the
            ' Boolean result is ignored. If the call throws, this line is not reached and the
            ' variable keeps the value it had before.
            Reason = retVal.Body.Reason
            Return retVal.Body.isServerReachableResult
        End Function
        
        ''' <summary>
        ''' Forwards RegisterTrial to the channel. Its response carries three output values besides
        ''' the Boolean result.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterTrial(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.RegisterTrialRequest) As Fenmelix.AutomaticWebForms.AutoForms.RegisterTrialResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.RegisterTrial
            Return MyBase.Channel.RegisterTrial(request)
        End Function
        
        ''' <summary>
        ''' Sends the name and email plus the current values of the three ByRef arguments, then
        ''' overwrites CustomerID, APIKey and AlreadyExisted from the response before returning the
        ''' Boolean. Callers can pass uninitialised variables for the three ByRef values, but
        ''' whatever those variables hold is still sent.
        ''' </summary>
        Public Function RegisterTrial(ByVal Firstname As String, ByVal Lastname As String, ByVal Email As String, ByRef CustomerID As String, ByRef APIKey As String, ByRef AlreadyExisted As Boolean) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.RegisterTrialRequest = New Fenmelix.AutomaticWebForms.AutoForms.RegisterTrialRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.RegisterTrialRequestBody()
            inValue.Body.Firstname = Firstname
            inValue.Body.Lastname = Lastname
            inValue.Body.Email = Email
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.AlreadyExisted = AlreadyExisted
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.RegisterTrialResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).RegisterTrial(inValue)
            ' The three outputs are assigned from the response regardless of the Boolean result,
            ' so after a False return they hold whatever the service put in the response, not the
            ' caller's earlier values.
            CustomerID = retVal.Body.CustomerID
            APIKey = retVal.Body.APIKey
            AlreadyExisted = retVal.Body.AlreadyExisted
            Return retVal.Body.RegisterTrialResult
        End Function
        
        ''' <summary>
        ''' Forwards RegisterTransactionCode to the channel. Its response returns a new end date and
        ''' an error message.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterTransactionCode(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.RegisterTransactionCodeRequest) As Fenmelix.AutomaticWebForms.AutoForms.RegisterTransactionCodeResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.RegisterTransactionCode
            Return MyBase.Channel.RegisterTransactionCode(request)
        End Function
        
        ''' <summary>
        ''' Sends the customer ID, API key, transaction code and phone number, together with the
        ''' current NewEndDate and ErrMessage, and copies both back from the response. An unassigned
        ''' Date variable holds Date.MinValue and is sent as that.
        ''' </summary>
        Public Function RegisterTransactionCode(ByVal CustomerID As String, ByVal APIKey As String, ByVal TransactionCode As String, ByVal PhoneNumber As String, ByRef NewEndDate As Date, ByRef ErrMessage As String) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.RegisterTransactionCodeRequest = New Fenmelix.AutomaticWebForms.AutoForms.RegisterTransactionCodeRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.RegisterTransactionCodeRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.TransactionCode = TransactionCode
            inValue.Body.PhoneNumber = PhoneNumber
            inValue.Body.NewEndDate = NewEndDate
            inValue.Body.ErrMessage = ErrMessage
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.RegisterTransactionCodeResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).RegisterTransactionCode(inValue)
            ' Both outputs are overwritten even when the result is False, so ErrMessage can be
            ' read after a failed registration. If the call throws, both keep their old values.
            NewEndDate = retVal.Body.NewEndDate
            ErrMessage = retVal.Body.ErrMessage
            Return retVal.Body.RegisterTransactionCodeResult
        End Function
        
        ''' <summary>
        ''' Forwards the AddForm message to the channel and returns the raw response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddForm(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.AddFormRequest) As Fenmelix.AutomaticWebForms.AutoForms.AddFormResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.AddForm
            Return MyBase.Channel.AddForm(request)
        End Function
        
        ''' <summary>
        ''' Sends customer ID, API key and an AutoForm and returns an AutoForm built from the
        ''' response. The af object passed in is not updated, so callers must use the returned
        ''' object to see anything the service changed or added.
        ''' </summary>
        Public Function AddForm(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm) As Fenmelix.AutomaticWebForms.AutoForms.AutoForm
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.AddFormRequest = New Fenmelix.AutomaticWebForms.AutoForms.AddFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.AddFormRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.AddFormResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).AddForm(inValue)
            Return retVal.Body.AddFormResult
        End Function
        
        ''' <summary>
        ''' Forwards DuplicateForm to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DuplicateForm(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormRequest) As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DuplicateForm
            Return MyBase.Channel.DuplicateForm(request)
        End Function
        
        ''' <summary>
        ''' Sends the source AutoForm and a NewFormName with the customer ID and API key, and
        ''' returns the AutoForm from the response as a separate object from af. The name is sent
        ''' unchecked, so rules on duplicates or empty names are left to the service.
        ''' </summary>
        Public Function DuplicateForm(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm, ByVal NewFormName As String) As Fenmelix.AutomaticWebForms.AutoForms.AutoForm
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormRequest = New Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.af = af
            inValue.Body.NewFormName = NewFormName
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DuplicateForm(inValue)
            Return retVal.Body.DuplicateFormResult
        End Function
        
        ''' <summary>
        ''' Forwards RenameForm to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RenameForm(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.RenameFormRequest) As Fenmelix.AutomaticWebForms.AutoForms.RenameFormResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.RenameForm
            Return MyBase.Channel.RenameForm(request)
        End Function
        
        ''' <summary>
        ''' Sends an AutoForm and a new name, with no customer ID or API key in the body. It returns
        ''' an AutoForm from the response, and the af passed in keeps its old name locally unless
        ''' the caller replaces it with the result.
        ''' </summary>
        Public Function RenameForm(ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm, ByVal NewName As String) As Fenmelix.AutomaticWebForms.AutoForms.AutoForm
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.RenameFormRequest = New Fenmelix.AutomaticWebForms.AutoForms.RenameFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.RenameFormRequestBody()
            inValue.Body.af = af
            inValue.Body.NewName = NewName
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.RenameFormResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).RenameForm(inValue)
            Return retVal.Body.RenameFormResult
        End Function
        
        ''' <summary>
        ''' Implements UpdateForm under a prefixed name. The single-argument overload below reaches
        ''' it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_UpdateForm(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormRequest) As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.UpdateForm
            Return MyBase.Channel.UpdateForm(request)
        End Function
        
        ''' <summary>
        ''' Sends the whole AutoForm and returns the response's AutoForm. The full object is
        ''' serialized, so fields the caller left at default values are sent as those defaults.
        ''' </summary>
        Public Function UpdateForm(ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm) As Fenmelix.AutomaticWebForms.AutoForms.AutoForm
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormRequest = New Fenmelix.AutomaticWebForms.AutoForms.UpdateFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.UpdateFormRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).UpdateForm(inValue)
            Return retVal.Body.UpdateFormResult
        End Function
        
        ''' <summary>
        ''' Implements DeleteForm under a prefixed name. The AutoForm overload below reaches it
        ''' through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteForm(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormRequest) As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DeleteForm
            Return MyBase.Channel.DeleteForm(request)
        End Function
        
        ''' <summary>
        ''' Sends an AutoForm, with no separate key, and returns the Boolean from the response. A
        ''' False result is a normal return value, not an exception.
        ''' </summary>
        Public Function DeleteForm(ByVal af As Fenmelix.AutomaticWebForms.AutoForms.AutoForm) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormRequest = New Fenmelix.AutomaticWebForms.AutoForms.DeleteFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DeleteFormRequestBody()
            inValue.Body.af = af
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DeleteForm(inValue)
            Return retVal.Body.DeleteFormResult
        End Function
        
        ''' <summary>
        ''' Forwards GetForms to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetForms(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetForms
            Return MyBase.Channel.GetForms(request)
        End Function
        
        ''' <summary>
        ''' Sends APIKey and DatabaseName and returns a List(Of AutoForm). DatabaseName goes out as
        ''' given, with no check for Nothing.
        ''' </summary>
        Public Function GetForms(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.AutoForm)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormsRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetForms(inValue)
            Return retVal.Body.GetFormsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetPrivateFormsWithSpecificCredentials to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPrivateFormsWithSpecificCredentials(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetPrivateFormsWithSpecificCredentialsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetPrivateFormsWithSpecificCredentialsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetPrivateFormsWithSpecificCredentials
            Return MyBase.Channel.GetPrivateFormsWithSpecificCredentials(request)
        End Function
        
        ''' <summary>
        ''' Takes the same arguments and returns the same list type as GetForms, but calls a
        ''' separate contract operation. Swapping one for the other compiles without change, yet
        ''' sends a different request to the service.
        ''' </summary>
        Public Function GetPrivateFormsWithSpecificCredentials(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.AutoForm)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetPrivateFormsWithSpecificCredentialsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetPrivateFormsWithSpecificCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetPrivateFormsWithSpecificCredentialsRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetPrivateFormsWithSpecificCredentialsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetPrivateFormsWithSpecificCredentials(inValue)
            Return retVal.Body.GetPrivateFormsWithSpecificCredentialsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetForm to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetForm(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetForm
            Return MyBase.Channel.GetForm(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID and APIKey and returns one AutoForm. When the response holds no form, the
        ''' result can be Nothing, so callers should check before use.
        ''' </summary>
        Public Function GetForm(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.AutoForm
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetForm(inValue)
            Return retVal.Body.GetFormResult
        End Function
        
        ''' <summary>
        ''' Forwards GetRemainingFormsCount to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetRemainingFormsCount(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetRemainingFormsCountRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetRemainingFormsCountResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetRemainingFormsCount
            Return MyBase.Channel.GetRemainingFormsCount(request)
        End Function
        
        ''' <summary>
        ''' Sends CustomerID and APIKey and returns the Integer from the response unchanged. No
        ''' bounds or sign are applied here.
        ''' </summary>
        Public Function GetRemainingFormsCount(ByVal CustomerID As String, ByVal APIKey As String) As Integer
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetRemainingFormsCountRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetRemainingFormsCountRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetRemainingFormsCountRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetRemainingFormsCountResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetRemainingFormsCount(inValue)
            Return retVal.Body.GetRemainingFormsCountResult
        End Function
        
        ''' <summary>
        ''' Forwards AddFormSeries to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AddFormSeries(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.AddFormSeriesRequest) As Fenmelix.AutomaticWebForms.AutoForms.AddFormSeriesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.AddFormSeries
            Return MyBase.Channel.AddFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Mirrors AddForm for a FormSeries. It sends customer ID, API key and the series, and
        ''' returns a separate FormSeries from the response, while the fs passed in is left as it
        ''' was.
        ''' </summary>
        Public Function AddFormSeries(ByVal CustomerID As String, ByVal APIKey As String, ByVal fs As Fenmelix.AutomaticWebForms.AutoForms.FormSeries) As Fenmelix.AutomaticWebForms.AutoForms.FormSeries
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.AddFormSeriesRequest = New Fenmelix.AutomaticWebForms.AutoForms.AddFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.AddFormSeriesRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.fs = fs
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.AddFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).AddFormSeries(inValue)
            Return retVal.Body.AddFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Forwards DuplicateFormSeries to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DuplicateFormSeries(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormSeriesRequest) As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormSeriesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DuplicateFormSeries
            Return MyBase.Channel.DuplicateFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Mirrors DuplicateForm for a series. The source series and the new name are sent with the
        ''' customer ID and API key, and the returned FormSeries is the copy described by the
        ''' response.
        ''' </summary>
        Public Function DuplicateFormSeries(ByVal CustomerID As String, ByVal APIKey As String, ByVal fs As Fenmelix.AutomaticWebForms.AutoForms.FormSeries, ByVal NewFormSeriesName As String) As Fenmelix.AutomaticWebForms.AutoForms.FormSeries
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormSeriesRequest = New Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormSeriesRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.fs = fs
            inValue.Body.NewFormSeriesName = NewFormSeriesName
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DuplicateFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DuplicateFormSeries(inValue)
            Return retVal.Body.DuplicateFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Forwards RenameFormSeries to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RenameFormSeries(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.RenameFormSeriesRequest) As Fenmelix.AutomaticWebForms.AutoForms.RenameFormSeriesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.RenameFormSeries
            Return MyBase.Channel.RenameFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Like RenameForm, it sends only the series and the new name, with no key. The caller's fs
        ''' is unchanged, and the renamed series is the return value.
        ''' </summary>
        Public Function RenameFormSeries(ByVal fs As Fenmelix.AutomaticWebForms.AutoForms.FormSeries, ByVal NewName As String) As Fenmelix.AutomaticWebForms.AutoForms.FormSeries
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.RenameFormSeriesRequest = New Fenmelix.AutomaticWebForms.AutoForms.RenameFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.RenameFormSeriesRequestBody()
            inValue.Body.fs = fs
            inValue.Body.NewName = NewName
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.RenameFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).RenameFormSeries(inValue)
            Return retVal.Body.RenameFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Implements UpdateFormSeries under a prefixed name. The overload below reaches it through
        ''' the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_UpdateFormSeries(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormSeriesRequest) As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormSeriesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.UpdateFormSeries
            Return MyBase.Channel.UpdateFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Sends the whole FormSeries and returns the response's FormSeries, the same pattern as
        ''' UpdateForm.
        ''' </summary>
        Public Function UpdateFormSeries(ByVal fs As Fenmelix.AutomaticWebForms.AutoForms.FormSeries) As Fenmelix.AutomaticWebForms.AutoForms.FormSeries
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormSeriesRequest = New Fenmelix.AutomaticWebForms.AutoForms.UpdateFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.UpdateFormSeriesRequestBody()
            inValue.Body.fs = fs
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.UpdateFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).UpdateFormSeries(inValue)
            Return retVal.Body.UpdateFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Implements DeleteFormSeries under a prefixed name. The FormSeries overload below reaches
        ''' it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteFormSeries(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormSeriesRequest) As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormSeriesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DeleteFormSeries
            Return MyBase.Channel.DeleteFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Sends a FormSeries and returns the Boolean from the response.
        ''' </summary>
        Public Function DeleteFormSeries(ByVal fs As Fenmelix.AutomaticWebForms.AutoForms.FormSeries) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormSeriesRequest = New Fenmelix.AutomaticWebForms.AutoForms.DeleteFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DeleteFormSeriesRequestBody()
            inValue.Body.fs = fs
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DeleteFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DeleteFormSeries(inValue)
            Return retVal.Body.DeleteFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormSeriess. The doubled s is part of the contract operation name and has to
        ''' stay to match it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormSeriess(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriessRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriessResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormSeriess
            Return MyBase.Channel.GetFormSeriess(request)
        End Function
        
        ''' <summary>
        ''' Same arguments as GetForms, APIKey and DatabaseName, but it returns a List(Of
        ''' FormSeries).
        ''' </summary>
        Public Function GetFormSeriess(ByVal APIKey As String, ByVal DatabaseName As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormSeries)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriessRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriessRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriessRequestBody()
            inValue.Body.APIKey = APIKey
            inValue.Body.DatabaseName = DatabaseName
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriessResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormSeriess(inValue)
            Return retVal.Body.GetFormSeriessResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormSeries, which fetches one series, unlike the list returned by
        ''' GetFormSeriess.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormSeries(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormSeries
            Return MyBase.Channel.GetFormSeries(request)
        End Function
        
        ''' <summary>
        ''' Sends FormSeriesID and APIKey and returns one FormSeries from the response. The argument
        ''' order matches GetForm, with the ID first.
        ''' </summary>
        Public Function GetFormSeries(ByVal FormSeriesID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.FormSeries
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesRequestBody()
            inValue.Body.FormSeriesID = FormSeriesID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormSeries(inValue)
            Return retVal.Body.GetFormSeriesResult
        End Function
        
        ''' <summary>
        ''' Implements UpdateCredentials under a prefixed name. The list overload below reaches it
        ''' through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_UpdateCredentials(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.UpdateCredentialsRequest) As Fenmelix.AutomaticWebForms.AutoForms.UpdateCredentialsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.UpdateCredentials
            Return MyBase.Channel.UpdateCredentials(request)
        End Function
        
        ''' <summary>
        ''' Sends a whole List(Of Credential) in one request, with no form ID or API key beside it,
        ''' and returns one Boolean for the batch. A False result does not say which credential was
        ''' affected.
        ''' </summary>
        Public Function UpdateCredentials(ByVal cr As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.Credential)) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.UpdateCredentialsRequest = New Fenmelix.AutomaticWebForms.AutoForms.UpdateCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.UpdateCredentialsRequestBody()
            inValue.Body.cr = cr
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.UpdateCredentialsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).UpdateCredentials(inValue)
            Return retVal.Body.UpdateCredentialsResult
        End Function
        
        ''' <summary>
        ''' Implements DeleteCredential under a prefixed name. The overload below reaches it through
        ''' the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteCredential(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DeleteCredentialRequest) As Fenmelix.AutomaticWebForms.AutoForms.DeleteCredentialResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DeleteCredential
            Return MyBase.Channel.DeleteCredential(request)
        End Function
        
        ''' <summary>
        ''' Sends a single Credential and returns a Boolean. Unlike UpdateCredentials, the body
        ''' carries one object and not a list.
        ''' </summary>
        Public Function DeleteCredential(ByVal cr As Fenmelix.AutomaticWebForms.AutoForms.Credential) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DeleteCredentialRequest = New Fenmelix.AutomaticWebForms.AutoForms.DeleteCredentialRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DeleteCredentialRequestBody()
            inValue.Body.cr = cr
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DeleteCredentialResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DeleteCredential(inValue)
            Return retVal.Body.DeleteCredentialResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormCredentials to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormCredentials(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormCredentialsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormCredentialsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormCredentials
            Return MyBase.Channel.GetFormCredentials(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID and APIKey and returns a List(Of Credential), the same list type that
        ''' UpdateCredentials accepts.
        ''' </summary>
        Public Function GetFormCredentials(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.Credential)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormCredentialsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormCredentialsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormCredentialsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormCredentials(inValue)
            Return retVal.Body.GetFormCredentialsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormSeriesCredentials to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormSeriesCredentials(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesCredentialsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesCredentialsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormSeriesCredentials
            Return MyBase.Channel.GetFormSeriesCredentials(request)
        End Function
        
        ''' <summary>
        ''' Series version of GetFormCredentials. It takes FormSeriesID in place of FormID and
        ''' returns the same List(Of Credential) type.
        ''' </summary>
        Public Function GetFormSeriesCredentials(ByVal FormSeriesID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.Credential)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesCredentialsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesCredentialsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesCredentialsRequestBody()
            inValue.Body.FormSeriesID = FormSeriesID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormSeriesCredentialsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormSeriesCredentials(inValue)
            Return retVal.Body.GetFormSeriesCredentialsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormResults, whose request carries a Date cut-off.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResults(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormResults
            Return MyBase.Channel.GetFormResults(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID, APIKey and dSince and returns a List(Of FormResult). The DateTimeKind of
        ''' dSince affects how it is written into the message, so a local value and a UTC value with
        ''' the same clock reading are sent as different instants.
        ''' </summary>
        Public Function GetFormResults(ByVal FormID As String, ByVal APIKey As String, ByVal dSince As Date) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.dSince = dSince
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormResults(inValue)
            Return retVal.Body.GetFormResultsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormResultsNotAlreadyImported to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResultsNotAlreadyImported(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsNotAlreadyImportedRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsNotAlreadyImportedResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormResultsNotAlreadyImported
            Return MyBase.Channel.GetFormResultsNotAlreadyImported(request)
        End Function
        
        ''' <summary>
        ''' Like GetFormResults but with no date argument. It returns a List(Of FormResult) for the
        ''' form, and the import-state filter implied by the operation name is applied by the
        ''' service, not here.
        ''' </summary>
        Public Function GetFormResultsNotAlreadyImported(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsNotAlreadyImportedRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsNotAlreadyImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsNotAlreadyImportedRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsNotAlreadyImportedResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormResultsNotAlreadyImported(inValue)
            Return retVal.Body.GetFormResultsNotAlreadyImportedResult
        End Function
        
        ''' <summary>
        ''' Forwards GetNonValidationResultsNotAlreadyImported to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetNonValidationResultsNotAlreadyImported(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetNonValidationResultsNotAlreadyImportedRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetNonValidationResultsNotAlreadyImportedResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetNonValidationResultsNotAlreadyImported
            Return MyBase.Channel.GetNonValidationResultsNotAlreadyImported(request)
        End Function
        
        ''' <summary>
        ''' Same signature and return type as GetFormResultsNotAlreadyImported and
        ''' GetValidationResultsNotAlreadyImported. Only the contract operation differs, so choosing
        ''' among the three changes which request is sent.
        ''' </summary>
        Public Function GetNonValidationResultsNotAlreadyImported(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetNonValidationResultsNotAlreadyImportedRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetNonValidationResultsNotAlreadyImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetNonValidationResultsNotAlreadyImportedRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetNonValidationResultsNotAlreadyImportedResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetNonValidationResultsNotAlreadyImported(inValue)
            Return retVal.Body.GetNonValidationResultsNotAlreadyImportedResult
        End Function
        
        ''' <summary>
        ''' Forwards GetValidationResultsNotAlreadyImported to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetValidationResultsNotAlreadyImported(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetValidationResultsNotAlreadyImportedRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetValidationResultsNotAlreadyImportedResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetValidationResultsNotAlreadyImported
            Return MyBase.Channel.GetValidationResultsNotAlreadyImported(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID and APIKey and returns a List(Of FormResult), with the same arguments as
        ''' its two sibling operations.
        ''' </summary>
        Public Function GetValidationResultsNotAlreadyImported(ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetValidationResultsNotAlreadyImportedRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetValidationResultsNotAlreadyImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetValidationResultsNotAlreadyImportedRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetValidationResultsNotAlreadyImportedResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetValidationResultsNotAlreadyImported(inValue)
            Return retVal.Body.GetValidationResultsNotAlreadyImportedResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormResult to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResult(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormResult
            Return MyBase.Channel.GetFormResult(request)
        End Function
        
        ''' <summary>
        ''' Sends one result ID with the API key and returns a single FormResult. The ID is a
        ''' String, sent unparsed.
        ''' </summary>
        Public Function GetFormResult(ByVal ID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.FormResult
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRequestBody()
            inValue.Body.ID = ID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormResult(inValue)
            Return retVal.Body.GetFormResultResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFormResultsBySessionIDs to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFormResultsBySessionIDs(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsBySessionIDsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsBySessionIDsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormResultsBySessionIDs
            Return MyBase.Channel.GetFormResultsBySessionIDs(request)
        End Function
        
        ''' <summary>
        ''' Sends whole ImportSession objects, not bare IDs, together with FormID and APIKey.
        ''' Sessions come first, unlike most wrappers. Sessions returned by GetImportSessions or
        ''' RegisterImportSession can be passed straight in.
        ''' </summary>
        Public Function GetFormResultsBySessionIDs(ByVal Sessions As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.ImportSession), ByVal FormID As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsBySessionIDsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsBySessionIDsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsBySessionIDsRequestBody()
            inValue.Body.Sessions = Sessions
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultsBySessionIDsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormResultsBySessionIDs(inValue)
            Return retVal.Body.GetFormResultsBySessionIDsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFileAttachments, whose request carries full FormResult objects.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFileAttachments(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachmentsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachmentsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFileAttachments
            Return MyBase.Channel.GetFileAttachments(request)
        End Function
        
        ''' <summary>
        ''' Sends a list of FormResult with the API key and returns a List(Of FileAttachment). Each
        ''' FileAttachment can then be passed to GetFile to fetch its content.
        ''' </summary>
        Public Function GetFileAttachments(ByVal FormResults As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult), ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FileAttachment)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachmentsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachmentsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachmentsRequestBody()
            inValue.Body.FormResults = FormResults
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachmentsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFileAttachments(inValue)
            Return retVal.Body.GetFileAttachmentsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetFileAttachments1, the operation that takes result IDs as one string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFileAttachments1(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachments1Request) As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachments1Response Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFileAttachments1
            Return MyBase.Channel.GetFileAttachments1(request)
        End Function
        
        ''' <summary>
        ''' Returns the same List(Of FileAttachment) as GetFileAttachments, but takes FormResultIDs
        ''' as a single String. The string is passed through untouched, so its format has to be
        ''' whatever the service expects.
        ''' </summary>
        Public Function GetFileAttachments1(ByVal FormResultIDs As String, ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FileAttachment)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachments1Request = New Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachments1Request()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachments1RequestBody()
            inValue.Body.FormResultIDs = FormResultIDs
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFileAttachments1Response = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFileAttachments1(inValue)
            Return retVal.Body.GetFileAttachments1Result
        End Function
        
        ''' <summary>
        ''' Implements GetFormResultChildrenResults under a prefixed name. The string overload below
        ''' reaches it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormResultChildrenResults(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultChildrenResultsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultChildrenResultsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormResultChildrenResults
            Return MyBase.Channel.GetFormResultChildrenResults(request)
        End Function
        
        ''' <summary>
        ''' Sends one ParentResultID, with no API key, and returns the child FormResult list from
        ''' the response.
        ''' </summary>
        Public Function GetFormResultChildrenResults(ByVal ParentResultID As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultChildrenResultsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultChildrenResultsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultChildrenResultsRequestBody()
            inValue.Body.ParentResultID = ParentResultID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultChildrenResultsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormResultChildrenResults(inValue)
            Return retVal.Body.GetFormResultChildrenResultsResult
        End Function
        
        ''' <summary>
        ''' Implements GetChildrenResultsWithClientDBParentID under a prefixed name. The overload
        ''' below reaches it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetChildrenResultsWithClientDBParentID(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetChildrenResultsWithClientDBParentIDRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetChildrenResultsWithClientDBParentIDResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetChildrenResultsWithClientDBParentID
            Return MyBase.Channel.GetChildrenResultsWithClientDBParentID(request)
        End Function
        
        ''' <summary>
        ''' Sends FormResultIDs as one String, with no API key, and returns a List(Of FormResult).
        ''' It passes the string through untouched, as GetFileAttachments1 does.
        ''' </summary>
        Public Function GetChildrenResultsWithClientDBParentID(ByVal FormResultIDs As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetChildrenResultsWithClientDBParentIDRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetChildrenResultsWithClientDBParentIDRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetChildrenResultsWithClientDBParentIDRequestBody()
            inValue.Body.FormResultIDs = FormResultIDs
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetChildrenResultsWithClientDBParentIDResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetChildrenResultsWithClientDBParentID(inValue)
            Return retVal.Body.GetChildrenResultsWithClientDBParentIDResult
        End Function
        
        ''' <summary>
        ''' Implements GetFormResultRelationship under a prefixed name. The overload below reaches
        ''' it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFormResultRelationship(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRelationshipRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRelationshipResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFormResultRelationship
            Return MyBase.Channel.GetFormResultRelationship(request)
        End Function
        
        ''' <summary>
        ''' Goes from a child result ID to a FormResultRelationship, the reverse direction of
        ''' GetFormResultChildrenResults, which starts from the parent.
        ''' </summary>
        Public Function GetFormResultRelationship(ByVal ChildResultID As String) As Fenmelix.AutomaticWebForms.AutoForms.FormResultRelationship
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRelationshipRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRelationshipRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRelationshipRequestBody()
            inValue.Body.ChildResultID = ChildResultID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFormResultRelationshipResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFormResultRelationship(inValue)
            Return retVal.Body.GetFormResultRelationshipResult
        End Function
        
        ''' <summary>
        ''' Implements GetFile under a prefixed name. The FileAttachment overload below reaches it
        ''' through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetFile(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetFileRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetFileResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetFile
            Return MyBase.Channel.GetFile(request)
        End Function
        
        ''' <summary>
        ''' Sends one FileAttachment, typically from GetFileAttachments or GetFileAttachments1, and
        ''' returns a DownloadFile. The content arrives in a single response, so its size is bounded
        ''' by the binding's receive limits.
        ''' </summary>
        Public Function GetFile(ByVal fa As Fenmelix.AutomaticWebForms.AutoForms.FileAttachment) As Fenmelix.AutomaticWebForms.AutoForms.DownloadFile
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetFileRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetFileRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetFileRequestBody()
            inValue.Body.fa = fa
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetFileResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetFile(inValue)
            Return retVal.Body.GetFileResult
        End Function
        
        ''' <summary>
        ''' Implements GetLastImportSession under a prefixed name. The overload below reaches it
        ''' through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetLastImportSession(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetLastImportSessionRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetLastImportSessionResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetLastImportSession
            Return MyBase.Channel.GetLastImportSession(request)
        End Function
        
        ''' <summary>
        ''' Sends only FormID and returns one ImportSession. It can be Nothing when the response
        ''' holds none, so callers should check before use.
        ''' </summary>
        Public Function GetLastImportSession(ByVal FormID As String) As Fenmelix.AutomaticWebForms.AutoForms.ImportSession
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetLastImportSessionRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetLastImportSessionRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetLastImportSessionRequestBody()
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetLastImportSessionResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetLastImportSession(inValue)
            Return retVal.Body.GetLastImportSessionResult
        End Function
        
        ''' <summary>
        ''' Implements RegisterImportSession under a prefixed name. The ImportSession overload below
        ''' reaches it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_RegisterImportSession(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.RegisterImportSessionRequest) As Fenmelix.AutomaticWebForms.AutoForms.RegisterImportSessionResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.RegisterImportSession
            Return MyBase.Channel.RegisterImportSession(request)
        End Function
        
        ''' <summary>
        ''' Sends an ImportSession and returns an ImportSession from the response as a separate
        ''' object. Any values the service fills in appear only on the returned instance, so later
        ''' calls such as RegisterSuccessfulResultImport should use it and not the one passed in.
        ''' </summary>
        Public Function RegisterImportSession(ByVal Session As Fenmelix.AutomaticWebForms.AutoForms.ImportSession) As Fenmelix.AutomaticWebForms.AutoForms.ImportSession
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.RegisterImportSessionRequest = New Fenmelix.AutomaticWebForms.AutoForms.RegisterImportSessionRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.RegisterImportSessionRequestBody()
            inValue.Body.Session = Session
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.RegisterImportSessionResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).RegisterImportSession(inValue)
            Return retVal.Body.RegisterImportSessionResult
        End Function
        
        ''' <summary>
        ''' Forwards SetFormResultToBeImportedStatus to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetFormResultToBeImportedStatus(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetFormResultToBeImportedStatusRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetFormResultToBeImportedStatusResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetFormResultToBeImportedStatus
            Return MyBase.Channel.SetFormResultToBeImportedStatus(request)
        End Function
        
        ''' <summary>
        ''' Sends a list of FormResult, one Boolean Value for all of them, and the CustomerID, and
        ''' returns one Boolean. To give different results different values, callers must make
        ''' separate calls.
        ''' </summary>
        Public Function SetFormResultToBeImportedStatus(ByVal FormResults As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult), ByVal Value As Boolean, ByVal CustomerID As String) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetFormResultToBeImportedStatusRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetFormResultToBeImportedStatusRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetFormResultToBeImportedStatusRequestBody()
            inValue.Body.FormResults = FormResults
            inValue.Body.Value = Value
            inValue.Body.CustomerID = CustomerID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetFormResultToBeImportedStatusResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetFormResultToBeImportedStatus(inValue)
            Return retVal.Body.SetFormResultToBeImportedStatusResult
        End Function
        
        ''' <summary>
        ''' Forwards RegisterSuccessfulResultImport to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterSuccessfulResultImport(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportRequest) As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.RegisterSuccessfulResultImport
            Return MyBase.Channel.RegisterSuccessfulResultImport(request)
        End Function
        
        ''' <summary>
        ''' Sends a session ID and a form result ID, both as strings, and returns a Boolean. The
        ''' session ID would normally come from an ImportSession returned by RegisterImportSession,
        ''' but the client does not check that.
        ''' </summary>
        Public Function RegisterSuccessfulResultImport(ByVal SessionID As String, ByVal FormResultID As String) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportRequest = New Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportRequestBody()
            inValue.Body.SessionID = SessionID
            inValue.Body.FormResultID = FormResultID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).RegisterSuccessfulResultImport(inValue)
            Return retVal.Body.RegisterSuccessfulResultImportResult
        End Function
        
        ''' <summary>
        ''' Forwards RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest) As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported
            Return MyBase.Channel.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(request)
        End Function
        
        ''' <summary>
        ''' Extends RegisterSuccessfulResultImport with a list of FormResult to update and an
        ''' ACTParentRecord, all sent in one request and answered with one Boolean. A single call
        ''' thus replaces a registration call plus separate updates.
        ''' </summary>
        Public Function RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(ByVal SessionID As String, ByVal FormResultID As String, ByVal FormResultsToUpdate As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormResult), ByVal ACTParentRecord As Fenmelix.AutomaticWebForms.AutoForms.ACTRecordInfo) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest = New Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequestBody()
            inValue.Body.SessionID = SessionID
            inValue.Body.FormResultID = FormResultID
            inValue.Body.FormResultsToUpdate = FormResultsToUpdate
            inValue.Body.ACTParentRecord = ACTParentRecord
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(inValue)
            Return retVal.Body.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResult
        End Function
        
        ''' <summary>
        ''' Implements GetImportSettings under a prefixed name. The overload below reaches it
        ''' through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetImportSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetImportSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetImportSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetImportSettings
            Return MyBase.Channel.GetImportSettings(request)
        End Function
        
        ''' <summary>
        ''' Sends only FormID and returns a FormImportSettings object that can be edited and passed
        ''' back through SetImportSettings.
        ''' </summary>
        Public Function GetImportSettings(ByVal FormID As String) As Fenmelix.AutomaticWebForms.AutoForms.FormImportSettings
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetImportSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetImportSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetImportSettingsRequestBody()
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetImportSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetImportSettings(inValue)
            Return retVal.Body.GetImportSettingsResult
        End Function
        
        ''' <summary>
        ''' Implements SetImportSettings under a prefixed name. The overload below reaches it
        ''' through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_SetImportSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetImportSettings
            Return MyBase.Channel.SetImportSettings(request)
        End Function
        
        ''' <summary>
        ''' Sends the FormImportSettings object alone, with no form ID beside it, and returns a
        ''' Boolean. The settings object has to identify its form itself.
        ''' </summary>
        Public Function SetImportSettings(ByVal fis As Fenmelix.AutomaticWebForms.AutoForms.FormImportSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsRequestBody()
            inValue.Body.fis = fis
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetImportSettings(inValue)
            Return retVal.Body.SetImportSettingsResult
        End Function
        
        ''' <summary>
        ''' Forwards SetImportSettingsExtended to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetImportSettingsExtended(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsExtendedRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsExtendedResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetImportSettingsExtended
            Return MyBase.Channel.SetImportSettingsExtended(request)
        End Function
        
        ''' <summary>
        ''' Like SetImportSettings, but also sends an AutoForm in the same request. One call carries
        ''' both objects and returns one Boolean.
        ''' </summary>
        Public Function SetImportSettingsExtended(ByVal fis As Fenmelix.AutomaticWebForms.AutoForms.FormImportSettings, ByVal form As Fenmelix.AutomaticWebForms.AutoForms.AutoForm) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsExtendedRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsExtendedRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsExtendedRequestBody()
            inValue.Body.fis = fis
            inValue.Body.form = form
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetImportSettingsExtendedResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetImportSettingsExtended(inValue)
            Return retVal.Body.SetImportSettingsExtendedResult
        End Function
        
        ''' <summary>
        ''' Forwards GetImportSessions to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetImportSessions(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetImportSessionsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetImportSessionsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetImportSessions
            Return MyBase.Channel.GetImportSessions(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID and a dSince cut-off and returns a List(Of ImportSession). As with
        ''' GetFormResults, the DateTimeKind of dSince affects how the instant is serialized.
        ''' </summary>
        Public Function GetImportSessions(ByVal FormID As String, ByVal dSince As Date) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.ImportSession)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetImportSessionsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetImportSessionsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetImportSessionsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.dSince = dSince
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetImportSessionsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetImportSessions(inValue)
            Return retVal.Body.GetImportSessionsResult
        End Function
        
        ''' <summary>
        ''' Implements DeleteImportSessions under a prefixed name. The list overload below reaches
        ''' it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_DeleteImportSessions(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.DeleteImportSessionsRequest) As Fenmelix.AutomaticWebForms.AutoForms.DeleteImportSessionsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.DeleteImportSessions
            Return MyBase.Channel.DeleteImportSessions(request)
        End Function
        
        ''' <summary>
        ''' Sends a list of ImportSession objects and returns an Integer, not a Boolean. A list from
        ''' GetImportSessions can be passed straight in.
        ''' </summary>
        Public Function DeleteImportSessions(ByVal Sessions As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.ImportSession)) As Integer
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.DeleteImportSessionsRequest = New Fenmelix.AutomaticWebForms.AutoForms.DeleteImportSessionsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.DeleteImportSessionsRequestBody()
            inValue.Body.Sessions = Sessions
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.DeleteImportSessionsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).DeleteImportSessions(inValue)
            Return retVal.Body.DeleteImportSessionsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetUser to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUser(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetUserRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetUserResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetUser
            Return MyBase.Channel.GetUser(request)
        End Function
        
        ''' <summary>
        ''' Sends CustomerID and APIKey and returns one CustomerUser, the same type that
        ''' Mgt_GetCustomerUserByLastname returns in a list.
        ''' </summary>
        Public Function GetUser(ByVal CustomerID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.CustomerUser
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetUserRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetUserRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetUserRequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetUserResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetUser(inValue)
            Return retVal.Body.GetUserResult
        End Function
        
        ''' <summary>
        ''' Forwards isTrialOver1, whose response carries an in-out LeftCount besides its Integer
        ''' result.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isTrialOver1(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.isTrialOver1Request) As Fenmelix.AutomaticWebForms.AutoForms.isTrialOver1Response Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.isTrialOver1
            Return MyBase.Channel.isTrialOver1(request)
        End Function
        
        ''' <summary>
        ''' Returns an Integer, not a Boolean, despite the is prefix. LeftCount is in-out: if the
        ''' caller passes 5, then 5 is sent, and after the call the variable holds the response's
        ''' LeftCount, whatever the returned Integer is.
        ''' </summary>
        Public Function isTrialOver1(ByVal CustomerID As String, ByVal APIKey As String, ByRef LeftCount As Integer) As Integer
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.isTrialOver1Request = New Fenmelix.AutomaticWebForms.AutoForms.isTrialOver1Request()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.isTrialOver1RequestBody()
            inValue.Body.CustomerID = CustomerID
            inValue.Body.APIKey = APIKey
            inValue.Body.LeftCount = LeftCount
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.isTrialOver1Response = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).isTrialOver1(inValue)
            ' Assigned before the return, so the caller's LeftCount changes on every call that
            ' completes. If the call throws, the variable keeps the number it had before.
            LeftCount = retVal.Body.LeftCount
            Return retVal.Body.isTrialOver1Result
        End Function
        
        ''' <summary>
        ''' Implements GetAttachmentsSizeLast30Days under a prefixed name. The overload below
        ''' reaches it through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetAttachmentsSizeLast30Days(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetAttachmentsSizeLast30DaysRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetAttachmentsSizeLast30DaysResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetAttachmentsSizeLast30Days
            Return MyBase.Channel.GetAttachmentsSizeLast30Days(request)
        End Function
        
        ''' <summary>
        ''' Sends only the API key and returns a Double. The thirty-day window named in the
        ''' operation is not set or passed by the client, and the unit of the size is not stated in
        ''' the message.
        ''' </summary>
        Public Function GetAttachmentsSizeLast30Days(ByVal APIKey As String) As Double
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetAttachmentsSizeLast30DaysRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetAttachmentsSizeLast30DaysRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetAttachmentsSizeLast30DaysRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetAttachmentsSizeLast30DaysResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetAttachmentsSizeLast30Days(inValue)
            Return retVal.Body.GetAttachmentsSizeLast30DaysResult
        End Function
        
        ''' <summary>
        ''' Implements GetStyles under a prefixed name. The overload below reaches it through the
        ''' interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetStyles(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetStylesRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetStylesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetStyles
            Return MyBase.Channel.GetStyles(request)
        End Function
        
        ''' <summary>
        ''' Sends the API key and returns a List(Of FormStyle).
        ''' </summary>
        Public Function GetStyles(ByVal APIKey As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.FormStyle)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetStylesRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetStylesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetStylesRequestBody()
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetStylesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetStyles(inValue)
            Return retVal.Body.GetStylesResult
        End Function
        
        ''' <summary>
        ''' Implements GetStats under a prefixed name. The overload below reaches it through the
        ''' interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetStats(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetStatsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetStatsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetStats
            Return MyBase.Channel.GetStats(request)
        End Function
        
        ''' <summary>
        ''' Sends only FormID, with no API key, and returns a FormStats object from the response.
        ''' </summary>
        Public Function GetStats(ByVal FormID As String) As Fenmelix.AutomaticWebForms.AutoForms.FormStats
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetStatsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetStatsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetStatsRequestBody()
            inValue.Body.FormID = FormID
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetStatsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetStats(inValue)
            Return retVal.Body.GetStatsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetSoftwareUpdates to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSoftwareUpdates(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetSoftwareUpdatesRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetSoftwareUpdatesResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetSoftwareUpdates
            Return MyBase.Channel.GetSoftwareUpdates(request)
        End Function
        
        ''' <summary>
        ''' Sends a software ID and a version, both as strings passed unparsed, and returns a
        ''' List(Of SoftUpdate). Any version comparison happens outside this client.
        ''' </summary>
        Public Function GetSoftwareUpdates(ByVal SoftwareID As String, ByVal SoftwareVersion As String) As System.Collections.Generic.List(Of Fenmelix.AutomaticWebForms.AutoForms.SoftUpdate)
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetSoftwareUpdatesRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetSoftwareUpdatesRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetSoftwareUpdatesRequestBody()
            inValue.Body.SoftwareID = SoftwareID
            inValue.Body.SoftwareVersion = SoftwareVersion
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetSoftwareUpdatesResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetSoftwareUpdates(inValue)
            Return retVal.Body.GetSoftwareUpdatesResult
        End Function
        
        ''' <summary>
        ''' Implements GetLastUpdate under a prefixed name. The overload below reaches it through
        ''' the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AutoForms_AutomaticFormServiceSoap_GetLastUpdate(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetLastUpdateRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetLastUpdateResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetLastUpdate
            Return MyBase.Channel.GetLastUpdate(request)
        End Function
        
        ''' <summary>
        ''' Sends a file name and returns the whole file as a Byte array in one response, subject to
        ''' the binding's receive size limit like GetGalleryFileContent.
        ''' </summary>
        Public Function GetLastUpdate(ByVal filename As String) As Byte()
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetLastUpdateRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetLastUpdateRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetLastUpdateRequestBody()
            inValue.Body.filename = filename
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetLastUpdateResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetLastUpdate(inValue)
            Return retVal.Body.GetLastUpdateResult
        End Function
        
        ''' <summary>
        ''' Forwards SetDoubleOptInSettings to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetDoubleOptInSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetDoubleOptInSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetDoubleOptInSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetDoubleOptInSettings
            Return MyBase.Channel.SetDoubleOptInSettings(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID, APIKey and a DoubleOptInSettings object and returns a Boolean. It pairs
        ''' with GetDoubleOptInSettings, which reads the same type back.
        ''' </summary>
        Public Function SetDoubleOptInSettings(ByVal FormID As String, ByVal APIKey As String, ByVal DoubleOptInSettings As Fenmelix.AutomaticWebForms.AutoForms.DoubleOptInSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetDoubleOptInSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetDoubleOptInSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetDoubleOptInSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.DoubleOptInSettings = DoubleOptInSettings
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetDoubleOptInSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetDoubleOptInSettings(inValue)
            Return retVal.Body.SetDoubleOptInSettingsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetDoubleOptInSettings to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDoubleOptInSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetDoubleOptInSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetDoubleOptInSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetDoubleOptInSettings
            Return MyBase.Channel.GetDoubleOptInSettings(request)
        End Function
        
        ''' <summary>
        ''' Returns the form's DoubleOptInSettings as a new object from the response. Changing it
        ''' has no effect until it is sent back through SetDoubleOptInSettings.
        ''' </summary>
        Public Function GetDoubleOptInSettings(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.DoubleOptInSettings
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetDoubleOptInSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetDoubleOptInSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetDoubleOptInSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetDoubleOptInSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetDoubleOptInSettings(inValue)
            Return retVal.Body.GetDoubleOptInSettingsResult
        End Function
        
        ''' <summary>
        ''' Forwards SetTicketNumberSettings to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetTicketNumberSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetTicketNumberSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetTicketNumberSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetTicketNumberSettings
            Return MyBase.Channel.SetTicketNumberSettings(request)
        End Function
        
        ''' <summary>
        ''' Sends FormID, APIKey and a TicketNumberSettings object and returns the Boolean from the
        ''' response. The object is serialized when the call is made.
        ''' </summary>
        Public Function SetTicketNumberSettings(ByVal FormID As String, ByVal APIKey As String, ByVal TicketNumberSettings As Fenmelix.AutomaticWebForms.AutoForms.TicketNumberSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetTicketNumberSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetTicketNumberSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetTicketNumberSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.TicketNumberSettings = TicketNumberSettings
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetTicketNumberSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetTicketNumberSettings(inValue)
            Return retVal.Body.SetTicketNumberSettingsResult
        End Function
        
        ''' <summary>
        ''' Forwards SetEmailToSubmitterSettings to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetEmailToSubmitterSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetEmailToSubmitterSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetEmailToSubmitterSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetEmailToSubmitterSettings
            Return MyBase.Channel.SetEmailToSubmitterSettings(request)
        End Function
        
        ''' <summary>
        ''' The parameter is named EmailSettings but fills the body's EmailSettings field with an
        ''' EmailToSubmitterSettings object. The Boolean result comes straight from the response.
        ''' </summary>
        Public Function SetEmailToSubmitterSettings(ByVal FormID As String, ByVal APIKey As String, ByVal EmailSettings As Fenmelix.AutomaticWebForms.AutoForms.EmailToSubmitterSettings) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetEmailToSubmitterSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetEmailToSubmitterSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetEmailToSubmitterSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.EmailSettings = EmailSettings
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetEmailToSubmitterSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetEmailToSubmitterSettings(inValue)
            Return retVal.Body.SetEmailToSubmitterSettingsResult
        End Function
        
        ''' <summary>
        ''' Forwards GetEmailToSubmitterSettings to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetEmailToSubmitterSettings(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.GetEmailToSubmitterSettingsRequest) As Fenmelix.AutomaticWebForms.AutoForms.GetEmailToSubmitterSettingsResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.GetEmailToSubmitterSettings
            Return MyBase.Channel.GetEmailToSubmitterSettings(request)
        End Function
        
        ''' <summary>
        ''' Reads back the EmailToSubmitterSettings that SetEmailToSubmitterSettings writes, as a
        ''' separate object from the response.
        ''' </summary>
        Public Function GetEmailToSubmitterSettings(ByVal FormID As String, ByVal APIKey As String) As Fenmelix.AutomaticWebForms.AutoForms.EmailToSubmitterSettings
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.GetEmailToSubmitterSettingsRequest = New Fenmelix.AutomaticWebForms.AutoForms.GetEmailToSubmitterSettingsRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.GetEmailToSubmitterSettingsRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.GetEmailToSubmitterSettingsResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).GetEmailToSubmitterSettings(inValue)
            Return retVal.Body.GetEmailToSubmitterSettingsResult
        End Function
        
        ''' <summary>
        ''' Forwards SetEmailNotification to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetEmailNotification(ByVal request As Fenmelix.AutomaticWebForms.AutoForms.SetEmailNotificationRequest) As Fenmelix.AutomaticWebForms.AutoForms.SetEmailNotificationResponse Implements Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap.SetEmailNotification
            Return MyBase.Channel.SetEmailNotification(request)
        End Function
        
        ''' <summary>
        ''' Write counterpart of GetEmailNotification near the top of the class. It sends FormID,
        ''' APIKey and an EmailNotification and returns a Boolean, so an object read with
        ''' GetEmailNotification can be edited and sent back here.
        ''' </summary>
        Public Function SetEmailNotification(ByVal FormID As String, ByVal APIKey As String, ByVal Notification As Fenmelix.AutomaticWebForms.AutoForms.EmailNotification) As Boolean
            Dim inValue As Fenmelix.AutomaticWebForms.AutoForms.SetEmailNotificationRequest = New Fenmelix.AutomaticWebForms.AutoForms.SetEmailNotificationRequest()
            inValue.Body = New Fenmelix.AutomaticWebForms.AutoForms.SetEmailNotificationRequestBody()
            inValue.Body.FormID = FormID
            inValue.Body.APIKey = APIKey
            inValue.Body.Notification = Notification
            Dim retVal As Fenmelix.AutomaticWebForms.AutoForms.SetEmailNotificationResponse = CType(Me,Fenmelix.AutomaticWebForms.AutoForms.AutomaticFormServiceSoap).SetEmailNotification(inValue)
            Return retVal.Body.SetEmailNotificationResult
        End Function
    End Class
End Namespace
