' Declares the Windows Communication Foundation SOAP contract for the forms web service. Each
' Function is one blocking request–reply operation: the caller passes one Request message object
' and waits until the matching Response object, a fault or a timeout comes back. Calls are matched
' on the wire by the Action literal on each member, not by member order or position, so the
' members can be regrouped freely. The Action literals must stay character for character as they
' are, including case. The ConfigurationName on the interface is the key an endpoint entry in the
' application configuration uses to bind to this contract.
Option Strict On
Option Explicit On

Namespace AutoForms
    
    ''' <summary>
    ''' The service contract of the web-forms service as 013 calls it: 012's 77 operations and the
    ''' 48 that only the second generation uses, each routed by its Action "fenmelix/<operation>".
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="fenmelix", ConfigurationName:="AutoForms.AutomaticFormServiceSoap")>  _
    Public Interface AutomaticFormServiceSoap
        
        ''' <summary>
        ''' Adding payment settings and updating them are two actions with two Request/Response
        ''' pairs. The read, GetPaymentSettings, is declared much further down, which does not
        ''' matter because dispatch goes by Action text, not by position in the interface.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AddPaymentSettings", ReplyAction:="*")>  _
        Function AddPaymentSettings(ByVal request As AddPaymentSettingsRequest) As AddPaymentSettingsResponse
        
        ''' <summary>
        ''' ReplyAction "*" means WCF does not require a particular Action value on the reply, so
        ''' the reply is taken as this operation's response whatever Action header it carries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdatePaymentSettings", ReplyAction:="*")>  _
        Function UpdatePaymentSettings(ByVal request As UpdatePaymentSettingsRequest) As UpdatePaymentSettingsResponse
        
        ''' <summary>
        ''' The Stripe group is Get, Add and Update, each with its own message types. The contract
        ''' does not promise that what Get returns can be handed back to Update without being copied
        ''' into the other request type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetStripeSettings", ReplyAction:="*")>  _
        Function GetStripeSettings(ByVal request As GetStripeSettingsRequest) As GetStripeSettingsResponse
        
        ''' <summary>
        ''' Adding and updating are separate actions. Choosing between them is the caller's job,
        ''' since nothing in this declaration picks one based on whether settings already exist.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AddStripeSettings", ReplyAction:="*")>  _
        Function AddStripeSettings(ByVal request As AddStripeSettingsRequest) As AddStripeSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateStripeSettings", ReplyAction:="*")>  _
        Function UpdateStripeSettings(ByVal request As UpdateStripeSettingsRequest) As UpdateStripeSettingsResponse
        
        ''' <summary>
        ''' Reading one set of BeyondTrust settings and reading all of them are distinct actions
        ''' with unrelated Request and Response types. Passing one operation's request to the other
        ''' is therefore caught by the compiler before anything is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetBeyondTrustSettings", ReplyAction:="*")>  _
        Function GetBeyondTrustSettings(ByVal request As GetBeyondTrustSettingsRequest) As GetBeyondTrustSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAllBeyondTrustSettings", ReplyAction:="*")>  _
        Function GetAllBeyondTrustSettings(ByVal request As GetAllBeyondTrustSettingsRequest) As GetAllBeyondTrustSettingsResponse
        
        ''' <summary>
        ''' Add and Update for BeyondTrust repeat the Stripe layout above. Any change to the
        ''' settings fields must be made in each affected Request type, because the members share no
        ''' type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AddBeyondTrustSettings", ReplyAction:="*")>  _
        Function AddBeyondTrustSettings(ByVal request As AddBeyondTrustSettingsRequest) As AddBeyondTrustSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateBeyondTrustSettings", ReplyAction:="*")>  _
        Function UpdateBeyondTrustSettings(ByVal request As UpdateBeyondTrustSettingsRequest) As UpdateBeyondTrustSettingsResponse
        
        ''' <summary>
        ''' Removing import sessions is a single blocking call. Nothing in this contract ties it to
        ''' the import-session reads and registrations near the end, and it enforces no order among
        ''' them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteImportSessions", ReplyAction:="*")>  _
        Function DeleteImportSessions(ByVal request As DeleteImportSessionsRequest) As DeleteImportSessionsResponse
        
        ''' <summary>
        ''' Like every member, this takes exactly one Request object and returns exactly one
        ''' Response object. Any parameters sit inside those message types, not in the method
        ''' signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetUser", ReplyAction:="*")>  _
        Function GetUser(ByVal request As GetUserRequest) As GetUserResponse
        
        ''' <summary>
        ''' The Action keeps the lowercase "is" and the trailing "1" exactly as the method name has
        ''' them. Normalising that spelling in the literal would send a different Action value and
        ''' so ask for a different operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/isTrialOver1", ReplyAction:="*")>  _
        Function isTrialOver1(ByVal request As isTrialOver1Request) As isTrialOver1Response
        
        ''' <summary>
        ''' The thirty-day span in the name is not a parameter of this declaration. Whatever range
        ''' applies comes from the request type and the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAttachmentsSizeLast30Days", ReplyAction:="*")>  _
        Function GetAttachmentsSizeLast30Days(ByVal request As GetAttachmentsSizeLast30DaysRequest) As GetAttachmentsSizeLast30DaysResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAddonSubscriptions", ReplyAction:="*")>  _
        Function GetAddonSubscriptions(ByVal request As GetAddonSubscriptionsRequest) As GetAddonSubscriptionsResponse
        
        ''' <summary>
        ''' A write with a Response type like the reads. Because the operation is not one-way, the
        ''' caller still blocks until the service replies or faults.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetKeepPeriod", ReplyAction:="*")>  _
        Function SetKeepPeriod(ByVal request As SetKeepPeriodRequest) As SetKeepPeriodResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetStyles", ReplyAction:="*")>  _
        Function GetStyles(ByVal request As GetStylesRequest) As GetStylesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetStats", ReplyAction:="*")>  _
        Function GetStats(ByVal request As GetStatsRequest) As GetStatsResponse
        
        ''' <summary>
        ''' SOAP dispatch does not allow overloading. This and GetSoftwareUpdatesForClient below
        ''' therefore need both distinct method names and distinct Action strings, which they have.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetSoftwareUpdates", ReplyAction:="*")>  _
        Function GetSoftwareUpdates(ByVal request As GetSoftwareUpdatesRequest) As GetSoftwareUpdatesResponse
        
        ''' <summary>
        ''' A separate operation from GetSoftwareUpdates, with its own request type, rather than an
        ''' extra argument on the same call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetSoftwareUpdatesForClient", ReplyAction:="*")>  _
        Function GetSoftwareUpdatesForClient(ByVal request As GetSoftwareUpdatesForClientRequest) As GetSoftwareUpdatesForClientResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetLastUpdate", ReplyAction:="*")>  _
        Function GetLastUpdate(ByVal request As GetLastUpdateRequest) As GetLastUpdateResponse
        
        ''' <summary>
        ''' Set and Get for double opt-in use different message types, so the shape sent and the
        ''' shape returned are fixed independently by those types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetDoubleOptInSettings", ReplyAction:="*")>  _
        Function SetDoubleOptInSettings(ByVal request As SetDoubleOptInSettingsRequest) As SetDoubleOptInSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetDoubleOptInSettings", ReplyAction:="*")>  _
        Function GetDoubleOptInSettings(ByVal request As GetDoubleOptInSettingsRequest) As GetDoubleOptInSettingsResponse
        
        ''' <summary>
        ''' Save-and-resume details are read here and written by the next member. The two Actions
        ''' differ only in the Get/Set prefix, so a mistyped literal would quietly point at the
        ''' other operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetSaveAndResumeDetails", ReplyAction:="*")>  _
        Function GetSaveAndResumeDetails(ByVal request As GetSaveAndResumeDetailsRequest) As GetSaveAndResumeDetailsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetSaveAndResumeDetails", ReplyAction:="*")>  _
        Function SetSaveAndResumeDetails(ByVal request As SetSaveAndResumeDetailsRequest) As SetSaveAndResumeDetailsResponse
        
        ''' <summary>
        ''' A Set operation whose read counterpart, if there is one, is not part of this contract.
        ''' Callers get back only what the Response type carries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetTicketNumberSettings", ReplyAction:="*")>  _
        Function SetTicketNumberSettings(ByVal request As SetTicketNumberSettingsRequest) As SetTicketNumberSettingsResponse
        
        ''' <summary>
        ''' The next three pairs follow the same Set/Get layout. Each literal must match its own
        ''' method exactly, because two members with the same Action in one contract make WCF reject
        ''' the contract when it loads.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetEmailToSubmitterSettings", ReplyAction:="*")>  _
        Function SetEmailToSubmitterSettings(ByVal request As SetEmailToSubmitterSettingsRequest) As SetEmailToSubmitterSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetEmailToSubmitterSettings", ReplyAction:="*")>  _
        Function GetEmailToSubmitterSettings(ByVal request As GetEmailToSubmitterSettingsRequest) As GetEmailToSubmitterSettingsResponse
        
        ''' <summary>
        ''' Email notification settings are written here and read by the following member. As with
        ''' the other pairs, the two calls are independent round trips.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetEmailNotification", ReplyAction:="*")>  _
        Function SetEmailNotification(ByVal request As SetEmailNotificationRequest) As SetEmailNotificationResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetEmailNotification", ReplyAction:="*")>  _
        Function GetEmailNotification(ByVal request As GetEmailNotificationRequest) As GetEmailNotificationResponse
        
        ''' <summary>
        ''' Activity template scheme write; the read follows. The pairing exists only in the names,
        ''' and no shared type links the two.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetActivityTemplateScheme", ReplyAction:="*")>  _
        Function SetActivityTemplateScheme(ByVal request As SetActivityTemplateSchemeRequest) As SetActivityTemplateSchemeResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetActivityTemplateScheme", ReplyAction:="*")>  _
        Function GetActivityTemplateScheme(ByVal request As GetActivityTemplateSchemeRequest) As GetActivityTemplateSchemeResponse
        
        ''' <summary>
        ''' The Mgt_ prefix, underscore included, is part of both the method name and the Action
        ''' text. The three members in this group must keep it in their literals even if the VB
        ''' names are ever changed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/Mgt_GetCustomerUserByLastname", ReplyAction:="*")>  _
        Function Mgt_GetCustomerUserByLastname(ByVal request As Mgt_GetCustomerUserByLastnameRequest) As Mgt_GetCustomerUserByLastnameResponse
        
        ''' <summary>
        ''' A lookup keyed by whatever the request type carries. The name suggests an API key, but
        ''' this declaration constrains nothing beyond the message types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/Mgt_GetFormByAPIKey", ReplyAction:="*")>  _
        Function Mgt_GetFormByAPIKey(ByVal request As Mgt_GetFormByAPIKeyRequest) As Mgt_GetFormByAPIKeyResponse
        
        ''' <summary>
        ''' An update in the Mgt_ group. It is a single request–reply call, and any failure comes
        ''' back as a fault or exception, not through an extra return value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/Mgt_UpdateFormData", ReplyAction:="*")>  _
        Function Mgt_UpdateFormData(ByVal request As Mgt_UpdateFormDataRequest) As Mgt_UpdateFormDataResponse
        
        ''' <summary>
        ''' Validation settings write; the read follows.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetValidationSettings", ReplyAction:="*")>  _
        Function SetValidationSettings(ByVal request As SetValidationSettingsRequest) As SetValidationSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetValidationSettings", ReplyAction:="*")>  _
        Function GetValidationSettings(ByVal request As GetValidationSettingsRequest) As GetValidationSettingsResponse
        
        ''' <summary>
        ''' The first of several upload-count and record-ID reads. Each has its own action, and
        ''' several have a V2 twin declared right after them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAllUploadedCount", ReplyAction:="*")>  _
        Function GetAllUploadedCount(ByVal request As GetAllUploadedCountRequest) As GetAllUploadedCountResponse
        
        ''' <summary>
        ''' Batch upload and single-record upload (next member) differ by one letter in the name but
        ''' have different Request and Response types. Switching between them means building a
        ''' different message, not just calling another method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UploadRecords", ReplyAction:="*")>  _
        Function UploadRecords(ByVal request As UploadRecordsRequest) As UploadRecordsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UploadRecord", ReplyAction:="*")>  _
        Function UploadRecord(ByVal request As UploadRecordRequest) As UploadRecordResponse
        
        ''' <summary>
        ''' Each V2 member below is a separate action with its own message pair. Keeping an original
        ''' and its V2 side by side changes nothing on the wire, because dispatch ignores
        ''' declaration order.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetListFormUploadCount", ReplyAction:="*")>  _
        Function GetListFormUploadCount(ByVal request As GetListFormUploadCountRequest) As GetListFormUploadCountResponse
        
        ''' <summary>
        ''' The V2 count read. Its Response type is distinct from the original's, so callers that
        ''' move to it must also change how they read the result.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetListFormUploadCountV2", ReplyAction:="*")>  _
        Function GetListFormUploadCountV2(ByVal request As GetListFormUploadCountV2Request) As GetListFormUploadCountV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormUploadedCount", ReplyAction:="*")>  _
        Function GetFormUploadedCount(ByVal request As GetFormUploadedCountRequest) As GetFormUploadedCountResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormUploadedCountV2", ReplyAction:="*")>  _
        Function GetFormUploadedCountV2(ByVal request As GetFormUploadedCountV2Request) As GetFormUploadedCountV2Response
        
        ''' <summary>
        ''' Record-ID reads come in four forms: plain, V2, per-form, and per-form V2. Each is its
        ''' own Action literal, and all four must keep exact spelling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetUploadedRecordIDs", ReplyAction:="*")>  _
        Function GetUploadedRecordIDs(ByVal request As GetUploadedRecordIDsRequest) As GetUploadedRecordIDsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetUploadedRecordIDsV2", ReplyAction:="*")>  _
        Function GetUploadedRecordIDsV2(ByVal request As GetUploadedRecordIDsV2Request) As GetUploadedRecordIDsV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormUploadedRecordIDs", ReplyAction:="*")>  _
        Function GetFormUploadedRecordIDs(ByVal request As GetFormUploadedRecordIDsRequest) As GetFormUploadedRecordIDsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormUploadedRecordIDsV2", ReplyAction:="*")>  _
        Function GetFormUploadedRecordIDsV2(ByVal request As GetFormUploadedRecordIDsV2Request) As GetFormUploadedRecordIDsV2Response
        
        ''' <summary>
        ''' The delete operations are plain request–reply calls like the reads. The contract
        ''' declares no transaction flow, so a delete is not tied atomically to any other call made
        ''' through it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteUploadedRecords", ReplyAction:="*")>  _
        Function DeleteUploadedRecords(ByVal request As DeleteUploadedRecordsRequest) As DeleteUploadedRecordsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteFormUploadedRecords", ReplyAction:="*")>  _
        Function DeleteFormUploadedRecords(ByVal request As DeleteFormUploadedRecordsRequest) As DeleteFormUploadedRecordsResponse
        
        ''' <summary>
        ''' The V2 per-form delete, with its own request type distinct from
        ''' DeleteFormUploadedRecords.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteFormUploadedRecordsV2", ReplyAction:="*")>  _
        Function DeleteFormUploadedRecordsV2(ByVal request As DeleteFormUploadedRecordsV2Request) As DeleteFormUploadedRecordsV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetUploadedRecordDetails", ReplyAction:="*")>  _
        Function GetUploadedRecordDetails(ByVal request As GetUploadedRecordDetailsRequest) As GetUploadedRecordDetailsResponse
        
        ''' <summary>
        ''' Gallery listing and file-content reads follow.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetGalleryItems", ReplyAction:="*")>  _
        Function GetGalleryItems(ByVal request As GetGalleryItemsRequest) As GetGalleryItemsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetGalleryFileContent", ReplyAction:="*")>  _
        Function GetGalleryFileContent(ByVal request As GetGalleryFileContentRequest) As GetGalleryFileContentResponse
        
        ''' <summary>
        ''' Here the V2 marker sits right after "Get" rather than at the end, unlike most V2
        ''' members. The Action literal has to keep that placement exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetV2GalleryFileContent", ReplyAction:="*")>  _
        Function GetV2GalleryFileContent(ByVal request As GetV2GalleryFileContentRequest) As GetV2GalleryFileContentResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AllowImporting", ReplyAction:="*")>  _
        Function AllowImporting(ByVal request As AllowImportingRequest) As AllowImportingResponse
        
        ''' <summary>
        ''' File upload goes through the same one-request, one-response pattern. The payload travels
        ''' inside the Request message type, not as a stream parameter.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UploadFile", ReplyAction:="*")>  _
        Function UploadFile(ByVal request As UploadFileRequest) As UploadFileResponse
        
        ''' <summary>
        ''' GetAllFormsV2, GetFormsV2, GetV2Forms and GetForms are four distinct actions with four
        ''' distinct message pairs. They are easy to confuse because the "All" and the V2 marker sit
        ''' in different places in each name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAllFormsV2", ReplyAction:="*")>  _
        Function GetAllFormsV2(ByVal request As GetAllFormsV2Request) As GetAllFormsV2Response
        
        ''' <summary>
        ''' A single call carrying whatever the request type holds. The contract offers no way to
        ''' query its progress separately.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/ChangeFormDatabase", ReplyAction:="*")>  _
        Function ChangeFormDatabase(ByVal request As ChangeFormDatabaseRequest) As ChangeFormDatabaseResponse
        
        ''' <summary>
        ''' The two GDPR registrations (outside EU, in EU) are different actions. The caller decides
        ''' which one to send, because nothing here chooses between them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterGDPROutsideEU", ReplyAction:="*")>  _
        Function RegisterGDPROutsideEU(ByVal request As RegisterGDPROutsideEURequest) As RegisterGDPROutsideEUResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterGDPRInEU", ReplyAction:="*")>  _
        Function RegisterGDPRInEU(ByVal request As RegisterGDPRInEURequest) As RegisterGDPRInEUResponse
        
        ''' <summary>
        ''' Declaration details and status are two separate reads of the GDPR area.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetGdprDeclarationDetails", ReplyAction:="*")>  _
        Function GetGdprDeclarationDetails(ByVal request As GetGdprDeclarationDetailsRequest) As GetGdprDeclarationDetailsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetGdprStatus", ReplyAction:="*")>  _
        Function GetGdprStatus(ByVal request As GetGdprStatusRequest) As GetGdprStatusResponse
        
        ''' <summary>
        ''' A write that still returns a Response and blocks. No operation in this contract is
        ''' declared one-way.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetLastLogin", ReplyAction:="*")>  _
        Function SetLastLogin(ByVal request As SetLastLoginRequest) As SetLastLoginResponse
        
        ''' <summary>
        ''' Form tracking data has Get, Add and Update as three actions, and choosing between Add
        ''' and Update is left to the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormTrackingData", ReplyAction:="*")>  _
        Function GetFormTrackingData(ByVal request As GetFormTrackingDataRequest) As GetFormTrackingDataResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AddFormTrackingData", ReplyAction:="*")>  _
        Function AddFormTrackingData(ByVal request As AddFormTrackingDataRequest) As AddFormTrackingDataResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateFormTrackingData", ReplyAction:="*")>  _
        Function UpdateFormTrackingData(ByVal request As UpdateFormTrackingDataRequest) As UpdateFormTrackingDataResponse
        
        ''' <summary>
        ''' The add-on reads and registration here are separate from GetAddonSubscriptions near the
        ''' top. Dispatch does not care that they are declared apart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAddonSubscriptionStatus", ReplyAction:="*")>  _
        Function GetAddonSubscriptionStatus(ByVal request As GetAddonSubscriptionStatusRequest) As GetAddonSubscriptionStatusResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterAddonTransactionCode", ReplyAction:="*")>  _
        Function RegisterAddonTransactionCode(ByVal request As RegisterAddonTransactionCodeRequest) As RegisterAddonTransactionCodeResponse
        
        ''' <summary>
        ''' The read counterpart of AddPaymentSettings and UpdatePaymentSettings at the top of the
        ''' contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetPaymentSettings", ReplyAction:="*")>  _
        Function GetPaymentSettings(ByVal request As GetPaymentSettingsRequest) As GetPaymentSettingsResponse
        
        ''' <summary>
        ''' Like every member, this is a blocking request–reply call. If the endpoint cannot be
        ''' reached, WCF reports that with a communication exception or a timeout, so no Response
        ''' object is returned to inspect.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/isServerReachable", ReplyAction:="*")>  _
        Function isServerReachable(ByVal request As isServerReachableRequest) As isServerReachableResponse
        
        ''' <summary>
        ''' Trial and transaction-code registrations are independent single calls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterTrial", ReplyAction:="*")>  _
        Function RegisterTrial(ByVal request As RegisterTrialRequest) As RegisterTrialResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterTransactionCode", ReplyAction:="*")>  _
        Function RegisterTransactionCode(ByVal request As RegisterTransactionCodeRequest) As RegisterTransactionCodeResponse
        
        ''' <summary>
        ''' The V2 form members mirror AddForm through GetRemainingFormsCount further down. Each has
        ''' its own Action and its own message types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AddFormV2", ReplyAction:="*")>  _
        Function AddFormV2(ByVal request As AddFormV2Request) As AddFormV2Response
        
        ''' <summary>
        ''' The suffix is a lowercase "v" in both the method name and the Action, unlike AddFormV2
        ''' and UpdateFormV2. That case must be kept, because Action strings are compared as exact
        ''' text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DuplicateFormv2", ReplyAction:="*")>  _
        Function DuplicateFormv2(ByVal request As DuplicateFormv2Request) As DuplicateFormv2Response
        
        ''' <summary>
        ''' Same lowercase "v" as DuplicateFormv2, and it must not be changed to match the other V2
        ''' members.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RenameFormv2", ReplyAction:="*")>  _
        Function RenameFormv2(ByVal request As RenameFormv2Request) As RenameFormv2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateFormV2", ReplyAction:="*")>  _
        Function UpdateFormV2(ByVal request As UpdateFormV2Request) As UpdateFormV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteFormV2", ReplyAction:="*")>  _
        Function DeleteFormV2(ByVal request As DeleteFormV2Request) As DeleteFormV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormsV2", ReplyAction:="*")>  _
        Function GetFormsV2(ByVal request As GetFormsV2Request) As GetFormsV2Response
        
        ''' <summary>
        ''' The V2 counterpart of GetPrivateFormsWithSpecificCredentials. Its request type is
        ''' distinct from the non-V2 one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetPrivateFormsWithSpecificCredentialsV2", ReplyAction:="*")>  _
        Function GetPrivateFormsWithSpecificCredentialsV2(ByVal request As GetPrivateFormsWithSpecificCredentialsV2Request) As GetPrivateFormsWithSpecificCredentialsV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormV2", ReplyAction:="*")>  _
        Function GetFormV2(ByVal request As GetFormV2Request) As GetFormV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetRemainingFormsCountV2", ReplyAction:="*")>  _
        Function GetRemainingFormsCountV2(ByVal request As GetRemainingFormsCountV2Request) As GetRemainingFormsCountV2Response
        
        ''' <summary>
        ''' The original form operations start here. They keep their own Action literals alongside
        ''' the V2 set, so both sets can be called through the same contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AddForm", ReplyAction:="*")>  _
        Function AddForm(ByVal request As AddFormRequest) As AddFormResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DuplicateForm", ReplyAction:="*")>  _
        Function DuplicateForm(ByVal request As DuplicateFormRequest) As DuplicateFormResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RenameForm", ReplyAction:="*")>  _
        Function RenameForm(ByVal request As RenameFormRequest) As RenameFormResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateForm", ReplyAction:="*")>  _
        Function UpdateForm(ByVal request As UpdateFormRequest) As UpdateFormResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteForm", ReplyAction:="*")>  _
        Function DeleteForm(ByVal request As DeleteFormRequest) As DeleteFormResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetForms", ReplyAction:="*")>  _
        Function GetForms(ByVal request As GetFormsRequest) As GetFormsResponse
        
        ''' <summary>
        ''' Not the same action as GetFormsV2 above, because the position of V2 differs. The two
        ''' also use separate message types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetV2Forms", ReplyAction:="*")>  _
        Function GetV2Forms(ByVal request As GetV2FormsRequest) As GetV2FormsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetPrivateFormsWithSpecificCredentials", ReplyAction:="*")>  _
        Function GetPrivateFormsWithSpecificCredentials(ByVal request As GetPrivateFormsWithSpecificCredentialsRequest) As GetPrivateFormsWithSpecificCredentialsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetForm", ReplyAction:="*")>  _
        Function GetForm(ByVal request As GetFormRequest) As GetFormResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetRemainingFormsCount", ReplyAction:="*")>  _
        Function GetRemainingFormsCount(ByVal request As GetRemainingFormsCountRequest) As GetRemainingFormsCountResponse
        
        ''' <summary>
        ''' The form-series group repeats the Add, Duplicate, Rename, Update, Delete pattern of the
        ''' form members, with its own message types throughout.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/AddFormSeries", ReplyAction:="*")>  _
        Function AddFormSeries(ByVal request As AddFormSeriesRequest) As AddFormSeriesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DuplicateFormSeries", ReplyAction:="*")>  _
        Function DuplicateFormSeries(ByVal request As DuplicateFormSeriesRequest) As DuplicateFormSeriesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RenameFormSeries", ReplyAction:="*")>  _
        Function RenameFormSeries(ByVal request As RenameFormSeriesRequest) As RenameFormSeriesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateFormSeries", ReplyAction:="*")>  _
        Function UpdateFormSeries(ByVal request As UpdateFormSeriesRequest) As UpdateFormSeriesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteFormSeries", ReplyAction:="*")>  _
        Function DeleteFormSeries(ByVal request As DeleteFormSeriesRequest) As DeleteFormSeriesResponse
        
        ''' <summary>
        ''' The doubled "s" is part of the Action text as well as the name. It is matched exactly
        ''' and differs by one letter from GetFormSeries below, which is a different action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormSeriess", ReplyAction:="*")>  _
        Function GetFormSeriess(ByVal request As GetFormSeriessRequest) As GetFormSeriessResponse
        
        ''' <summary>
        ''' The V2 form of the doubled-"s" listing, with the same exact spelling in its literal.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormSeriessV2", ReplyAction:="*")>  _
        Function GetFormSeriessV2(ByVal request As GetFormSeriessV2Request) As GetFormSeriessV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormSeries", ReplyAction:="*")>  _
        Function GetFormSeries(ByVal request As GetFormSeriesRequest) As GetFormSeriesResponse
        
        ''' <summary>
        ''' Credentials are updated and deleted here and read per form or per series by the next two
        ''' members. Each of these is a separate round trip.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateCredentials", ReplyAction:="*")>  _
        Function UpdateCredentials(ByVal request As UpdateCredentialsRequest) As UpdateCredentialsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteCredential", ReplyAction:="*")>  _
        Function DeleteCredential(ByVal request As DeleteCredentialRequest) As DeleteCredentialResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormCredentials", ReplyAction:="*")>  _
        Function GetFormCredentials(ByVal request As GetFormCredentialsRequest) As GetFormCredentialsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormSeriesCredentials", ReplyAction:="*")>  _
        Function GetFormSeriesCredentials(ByVal request As GetFormSeriesCredentialsRequest) As GetFormSeriesCredentialsResponse
        
        ''' <summary>
        ''' The result reads start here: all results, those not yet imported (in three variants), a
        ''' single result, and results by session IDs. Each variant is its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResults", ReplyAction:="*")>  _
        Function GetFormResults(ByVal request As GetFormResultsRequest) As GetFormResultsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultsNotAlreadyImported", ReplyAction:="*")>  _
        Function GetFormResultsNotAlreadyImported(ByVal request As GetFormResultsNotAlreadyImportedRequest) As GetFormResultsNotAlreadyImportedResponse
        
        ''' <summary>
        ''' The non-validation and validation reads of not-yet-imported results are separate
        ''' actions. A caller that wants both must make two calls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetNonValidationResultsNotAlreadyImported", ReplyAction:="*")>  _
        Function GetNonValidationResultsNotAlreadyImported(ByVal request As GetNonValidationResultsNotAlreadyImportedRequest) As GetNonValidationResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetValidationResultsNotAlreadyImported", ReplyAction:="*")>  _
        Function GetValidationResultsNotAlreadyImported(ByVal request As GetValidationResultsNotAlreadyImportedRequest) As GetValidationResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResult", ReplyAction:="*")>  _
        Function GetFormResult(ByVal request As GetFormResultRequest) As GetFormResultResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultsBySessionIDs", ReplyAction:="*")>  _
        Function GetFormResultsBySessionIDs(ByVal request As GetFormResultsBySessionIDsRequest) As GetFormResultsBySessionIDsResponse
        
        ''' <summary>
        ''' GetFileAttachments and GetFileAttachments1 are two distinct actions. The trailing "1"
        ''' must stay in the literal, just as with isTrialOver1.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFileAttachments", ReplyAction:="*")>  _
        Function GetFileAttachments(ByVal request As GetFileAttachmentsRequest) As GetFileAttachmentsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFileAttachments1", ReplyAction:="*")>  _
        Function GetFileAttachments1(ByVal request As GetFileAttachments1Request) As GetFileAttachments1Response
        
        ''' <summary>
        ''' Child-result reads come in two forms, by form result and by a parent ID the request
        ''' carries. Both are followed by the relationship read.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultChildrenResults", ReplyAction:="*")>  _
        Function GetFormResultChildrenResults(ByVal request As GetFormResultChildrenResultsRequest) As GetFormResultChildrenResultsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetChildrenResultsWithClientDBParentID", ReplyAction:="*")>  _
        Function GetChildrenResultsWithClientDBParentID(ByVal request As GetChildrenResultsWithClientDBParentIDRequest) As GetChildrenResultsWithClientDBParentIDResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultRelationship", ReplyAction:="*")>  _
        Function GetFormResultRelationship(ByVal request As GetFormResultRelationshipRequest) As GetFormResultRelationshipResponse
        
        ''' <summary>
        ''' A single-file read through the same message pattern.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFile", ReplyAction:="*")>  _
        Function GetFile(ByVal request As GetFileRequest) As GetFileResponse
        
        ''' <summary>
        ''' The import-session members follow: a read of the last session, automatic and manual
        ''' registration, status setting, and success registration. The contract lets them be called
        ''' in any order, so any required sequence is up to the caller and the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetLastImportSession", ReplyAction:="*")>  _
        Function GetLastImportSession(ByVal request As GetLastImportSessionRequest) As GetLastImportSessionResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterAutomaticImportSession", ReplyAction:="*")>  _
        Function RegisterAutomaticImportSession(ByVal request As RegisterAutomaticImportSessionRequest) As RegisterAutomaticImportSessionResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterImportSession", ReplyAction:="*")>  _
        Function RegisterImportSession(ByVal request As RegisterImportSessionRequest) As RegisterImportSessionResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetFormResultToBeImportedStatus", ReplyAction:="*")>  _
        Function SetFormResultToBeImportedStatus(ByVal request As SetFormResultToBeImportedStatusRequest) As SetFormResultToBeImportedStatusResponse
        
        ''' <summary>
        ''' The plain success registration and the variant that also updates sub-records are
        ''' separate single calls. With no transaction flow declared, two such calls are not atomic
        ''' with each other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterSuccessfulResultImport", ReplyAction:="*")>  _
        Function RegisterSuccessfulResultImport(ByVal request As RegisterSuccessfulResultImportRequest) As RegisterSuccessfulResultImportResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported", ReplyAction:="*")>  _
        Function RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(ByVal request As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest) As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse
        
        ''' <summary>
        ''' Import settings are read here. SetImportSettings and SetImportSettingsExtended are
        ''' independent writes whose accepted fields are set by their own request types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetImportSettings", ReplyAction:="*")>  _
        Function GetImportSettings(ByVal request As GetImportSettingsRequest) As GetImportSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetImportSettings", ReplyAction:="*")>  _
        Function SetImportSettings(ByVal request As SetImportSettingsRequest) As SetImportSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetImportSettingsExtended", ReplyAction:="*")>  _
        Function SetImportSettingsExtended(ByVal request As SetImportSettingsExtendedRequest) As SetImportSettingsExtendedResponse
        
        ''' <summary>
        ''' The contract's last operation is read-only. New operations can be added anywhere in the
        ''' interface, as long as each gets a unique Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetImportSessions", ReplyAction:="*")>  _
        Function GetImportSessions(ByVal request As GetImportSessionsRequest) As GetImportSessionsResponse
        
    End Interface
    
End Namespace
