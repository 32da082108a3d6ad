' Declares the client-side SOAP contract for a remote form service: two enumerations that travel
' inside messages, and one interface listing the service's operations. Each interface method takes
' one request object and returns one response object. WCF builds the SOAP envelope from the
' request, sends it with the method's Action string as the SOAP action, and maps the reply into
' the response type. The enums and the interface share the "fenmelix" XML namespace, which,
' together with member names and Action strings, fixes the wire format. Renaming any of these
' breaks compatibility with the service even though the VB code still compiles. The contract
' enforces no call order; each method is an independent, synchronous request-reply exchange.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace AutoForms
    
    ''' <summary>
    ''' The DataContract sets the wire name "TypeOfField" and the namespace "fenmelix" explicitly,
    ''' so renaming the VB enum would not change what is sent. Renaming a member would change it.
    ''' Members run contiguously from 0 to 21.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="TypeOfField", [Namespace]:="fenmelix")>  _
    Public Enum TypeOfField
        
        ''' <summary>
        ''' EnumMemberAttribute carries no Value here, so each member travels as its own name, not
        ''' its number: Text is written as "Text", never as "0". Text is 0, which is also the
        ''' default of any unassigned variable or field of this type, so such a field serializes as
        ''' "Text". The numbers matter only to VB code that converts to or from Integer, and Option
        ''' Strict requires an explicit CType for that.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Text = 0
        
        ''' <summary>
        ''' The square brackets only escape the identifier in VB and are not part of the serialized
        ''' name, so this member goes on the wire as "Email".
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Email] = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        URL = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Memo = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Numeric = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Dropdown_Text = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Checkbox = 6
        
        ''' <summary>
        ''' Date is a VB keyword, so the brackets are required here, but the wire name is still the
        ''' plain "Date". For example, TypeOfField.Date has value 7 and serializes as "Date", and an
        ''' incoming "Date" deserializes back to 7.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Date] = 7
        
        ''' <summary>
        ''' Decimal is also a VB keyword and is handled the same way. It is separate from
        ''' Dropdown_Decimal (20) and DropdownLimitedToList_Decimal (21), which have their own names
        ''' and values.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Decimal] = 8
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Note = 9
        
        ''' <summary>
        ''' A message holding a name this enum does not declare fails deserialization with a
        ''' SerializationException instead of falling back to a default member. If the service adds
        ''' a field type, any reply carrying it breaks until a member with the same name is added
        ''' here.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        MultiselectDropdown = 10
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        MultiselectDropdownLimitedToList = 11
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownLimitedToList_Text = 12
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Upload = 13
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Phone = 14
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Time = 15
        
        ''' <summary>
        ''' The serializer matches members only by name, so inserting a member here with a new
        ''' number is harmless on the wire. Renumbering existing members changes only the Integer
        ''' values seen by VB code.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownDoNotShowList = 16
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Attachment = 17
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Dropdown_Numeric = 18
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownLimitedToList_Numeric = 19
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Dropdown_Decimal = 20
        
        ''' <summary>
        ''' This is the highest member. A value outside 0 to 21 created by casting, such as
        ''' CType(22, TypeOfField), has no member name. The serializer refuses to write it, so the
        ''' call fails before anything reaches the service.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownLimitedToList_Decimal = 21
    End Enum
    
    ''' <summary>
    ''' RecordManagerEnum follows the same rules as TypeOfField: the explicit wire name
    ''' "RecordManagerEnum", the namespace "fenmelix", and members sent by name. Its members run
    ''' from 0 to 4.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RecordManagerEnum", [Namespace]:="fenmelix")>  _
    Public Enum RecordManagerEnum
        
        ''' <summary>
        ''' CurrentUser is 0, so any variable or field of this type that is never assigned
        ''' serializes as "CurrentUser" rather than being left out.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CurrentUser = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SpecificUser = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        FieldValueBased = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        TurnBased = 3
        
        ''' <summary>
        ''' ParentRecord is the last member; a cast Integer above 4 cannot be serialized, just as
        ''' with TypeOfField.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ParentRecord = 4
    End Enum
    
    ''' <summary>
    ''' ConfigurationName must equal the contract named by the client endpoint in the application
    ''' configuration, because the endpoint is looked up by this string. The "fenmelix" namespace
    ''' qualifies the request and response elements. Both values must match the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="fenmelix", ConfigurationName:="AutoForms.AutomaticFormServiceSoap")>  _
    Public Interface AutomaticFormServiceSoap
        
        ''' <summary>
        ''' The service dispatches on Action, so the string must match the service's value exactly.
        ''' ReplyAction "*" makes WCF accept the reply whatever its action header says. The call
        ''' blocks until a reply, a fault or the binding's timeout arrives. A SOAP fault returned by
        ''' the service surfaces as a FaultException, not as a response object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetEmailNotification", ReplyAction:="*")>  _
        Function GetEmailNotification(ByVal request As GetEmailNotificationRequest) As GetEmailNotificationResponse
        
        ''' <summary>
        ''' SetActivityTemplateScheme and GetActivityTemplateScheme are linked only by their names.
        ''' Each has its own request type, response type and Action, so changing one leaves the
        ''' other untouched.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetActivityTemplateScheme", ReplyAction:="*")>  _
        Function SetActivityTemplateScheme(ByVal request As SetActivityTemplateSchemeRequest) As SetActivityTemplateSchemeResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetActivityTemplateScheme", ReplyAction:="*")>  _
        Function GetActivityTemplateScheme(ByVal request As GetActivityTemplateSchemeRequest) As GetActivityTemplateSchemeResponse
        
        ''' <summary>
        ''' Keep the method and its Action string in step with the service. The service sees only
        ''' the Action, so a mistyped string reaches it as an operation it does not know and the
        ''' call fails.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/Mgt_GetCustomerUserByLastname", ReplyAction:="*")>  _
        Function Mgt_GetCustomerUserByLastname(ByVal request As Mgt_GetCustomerUserByLastnameRequest) As Mgt_GetCustomerUserByLastnameResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/Mgt_GetFormByAPIKey", ReplyAction:="*")>  _
        Function Mgt_GetFormByAPIKey(ByVal request As Mgt_GetFormByAPIKeyRequest) As Mgt_GetFormByAPIKeyResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/Mgt_UpdateFormData", ReplyAction:="*")>  _
        Function Mgt_UpdateFormData(ByVal request As Mgt_UpdateFormDataRequest) As Mgt_UpdateFormDataResponse
        
        ''' <summary>
        ''' Like the activity template pair, SetValidationSettings and GetValidationSettings are
        ''' separate exchanges with separate message types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetValidationSettings", ReplyAction:="*")>  _
        Function SetValidationSettings(ByVal request As SetValidationSettingsRequest) As SetValidationSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetValidationSettings", ReplyAction:="*")>  _
        Function GetValidationSettings(ByVal request As GetValidationSettingsRequest) As GetValidationSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAllUploadedCount", ReplyAction:="*")>  _
        Function GetAllUploadedCount(ByVal request As GetAllUploadedCountRequest) As GetAllUploadedCountResponse
        
        ''' <summary>
        ''' Each invocation of any method here is one round trip. Calling UploadRecord repeatedly
        ''' costs one exchange per call, while UploadRecords sends whatever its single request holds
        ''' at once. A long exchange is still bounded by the binding's send timeout and throws
        ''' TimeoutException when that runs out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UploadRecords", ReplyAction:="*")>  _
        Function UploadRecords(ByVal request As UploadRecordsRequest) As UploadRecordsResponse
        
        ''' <summary>
        ''' UploadRecord has its own Action and message types; nothing on this side routes it
        ''' through UploadRecords.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UploadRecord", ReplyAction:="*")>  _
        Function UploadRecord(ByVal request As UploadRecordRequest) As UploadRecordResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetListFormUploadCount", ReplyAction:="*")>  _
        Function GetListFormUploadCount(ByVal request As GetListFormUploadCountRequest) As GetListFormUploadCountResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormUploadedCount", ReplyAction:="*")>  _
        Function GetFormUploadedCount(ByVal request As GetFormUploadedCountRequest) As GetFormUploadedCountResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetUploadedRecordIDs", ReplyAction:="*")>  _
        Function GetUploadedRecordIDs(ByVal request As GetUploadedRecordIDsRequest) As GetUploadedRecordIDsResponse
        
        ''' <summary>
        ''' The Form-prefixed variants, such as GetFormUploadedRecordIDs next to
        ''' GetUploadedRecordIDs, are distinct operations with distinct Actions. Choosing between
        ''' them is a choice of service operation, not of a client-side filter.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormUploadedRecordIDs", ReplyAction:="*")>  _
        Function GetFormUploadedRecordIDs(ByVal request As GetFormUploadedRecordIDsRequest) As GetFormUploadedRecordIDsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteUploadedRecords", ReplyAction:="*")>  _
        Function DeleteUploadedRecords(ByVal request As DeleteUploadedRecordsRequest) As DeleteUploadedRecordsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteFormUploadedRecords", ReplyAction:="*")>  _
        Function DeleteFormUploadedRecords(ByVal request As DeleteFormUploadedRecordsRequest) As DeleteFormUploadedRecordsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetGalleryItems", ReplyAction:="*")>  _
        Function GetGalleryItems(ByVal request As GetGalleryItemsRequest) As GetGalleryItemsResponse
        
        ''' <summary>
        ''' Replies from this and the other file-returning operations are bounded by the binding's
        ''' MaxReceivedMessageSize, which is 65536 bytes by default in WCF. A larger reply is
        ''' rejected on receipt with a CommunicationException rather than truncated.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetGalleryFileContent", ReplyAction:="*")>  _
        Function GetGalleryFileContent(ByVal request As GetGalleryFileContentRequest) As GetGalleryFileContentResponse
        
        ''' <summary>
        ''' An unreachable endpoint does not yield a response from this call. The channel throws
        ''' instead, typically EndpointNotFoundException, CommunicationException or
        ''' TimeoutException. Callers probing reachability must therefore catch these rather than
        ''' inspect a result. The lower-case initial is part of the Action and stays as written.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/isServerReachable", ReplyAction:="*")>  _
        Function isServerReachable(ByVal request As isServerReachableRequest) As isServerReachableResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterTrial", ReplyAction:="*")>  _
        Function RegisterTrial(ByVal request As RegisterTrialRequest) As RegisterTrialResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterTransactionCode", ReplyAction:="*")>  _
        Function RegisterTransactionCode(ByVal request As RegisterTransactionCodeRequest) As RegisterTransactionCodeResponse
        
        ''' <summary>
        ''' The form operations from AddForm through GetRemainingFormsCount each carry their own
        ''' request and response types; the contract shares no state between them.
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
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetPrivateFormsWithSpecificCredentials", ReplyAction:="*")>  _
        Function GetPrivateFormsWithSpecificCredentials(ByVal request As GetPrivateFormsWithSpecificCredentialsRequest) As GetPrivateFormsWithSpecificCredentialsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetForm", ReplyAction:="*")>  _
        Function GetForm(ByVal request As GetFormRequest) As GetFormResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetRemainingFormsCount", ReplyAction:="*")>  _
        Function GetRemainingFormsCount(ByVal request As GetRemainingFormsCountRequest) As GetRemainingFormsCountResponse
        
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
        ''' GetFormSeriess and GetFormSeries differ only by their final letter but have different
        ''' Action strings. A call made to the wrong one reaches a different service operation, and
        ''' the compiler will not catch it as long as the request type fits.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormSeriess", ReplyAction:="*")>  _
        Function GetFormSeriess(ByVal request As GetFormSeriessRequest) As GetFormSeriessResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormSeries", ReplyAction:="*")>  _
        Function GetFormSeries(ByVal request As GetFormSeriesRequest) As GetFormSeriesResponse
        
        ''' <summary>
        ''' UpdateCredentials, DeleteCredential and the two credential getters are independent
        ''' exchanges; any relation between their data is kept by the service, not here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/UpdateCredentials", ReplyAction:="*")>  _
        Function UpdateCredentials(ByVal request As UpdateCredentialsRequest) As UpdateCredentialsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteCredential", ReplyAction:="*")>  _
        Function DeleteCredential(ByVal request As DeleteCredentialRequest) As DeleteCredentialResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormCredentials", ReplyAction:="*")>  _
        Function GetFormCredentials(ByVal request As GetFormCredentialsRequest) As GetFormCredentialsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormSeriesCredentials", ReplyAction:="*")>  _
        Function GetFormSeriesCredentials(ByVal request As GetFormSeriesCredentialsRequest) As GetFormSeriesCredentialsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResults", ReplyAction:="*")>  _
        Function GetFormResults(ByVal request As GetFormResultsRequest) As GetFormResultsResponse
        
        ''' <summary>
        ''' The three NotAlreadyImported variants and GetFormResults are four separate operations,
        ''' each dispatched by its own Action string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultsNotAlreadyImported", ReplyAction:="*")>  _
        Function GetFormResultsNotAlreadyImported(ByVal request As GetFormResultsNotAlreadyImportedRequest) As GetFormResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetNonValidationResultsNotAlreadyImported", ReplyAction:="*")>  _
        Function GetNonValidationResultsNotAlreadyImported(ByVal request As GetNonValidationResultsNotAlreadyImportedRequest) As GetNonValidationResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetValidationResultsNotAlreadyImported", ReplyAction:="*")>  _
        Function GetValidationResultsNotAlreadyImported(ByVal request As GetValidationResultsNotAlreadyImportedRequest) As GetValidationResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResult", ReplyAction:="*")>  _
        Function GetFormResult(ByVal request As GetFormResultRequest) As GetFormResultResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultsBySessionIDs", ReplyAction:="*")>  _
        Function GetFormResultsBySessionIDs(ByVal request As GetFormResultsBySessionIDsRequest) As GetFormResultsBySessionIDsResponse
        
        ''' <summary>
        ''' GetFileAttachments and GetFileAttachments1 are separate operations with different
        ''' Actions and message types. They must not be swapped even where their request shapes look
        ''' alike.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFileAttachments", ReplyAction:="*")>  _
        Function GetFileAttachments(ByVal request As GetFileAttachmentsRequest) As GetFileAttachmentsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFileAttachments1", ReplyAction:="*")>  _
        Function GetFileAttachments1(ByVal request As GetFileAttachments1Request) As GetFileAttachments1Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultChildrenResults", ReplyAction:="*")>  _
        Function GetFormResultChildrenResults(ByVal request As GetFormResultChildrenResultsRequest) As GetFormResultChildrenResultsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetChildrenResultsWithClientDBParentID", ReplyAction:="*")>  _
        Function GetChildrenResultsWithClientDBParentID(ByVal request As GetChildrenResultsWithClientDBParentIDRequest) As GetChildrenResultsWithClientDBParentIDResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFormResultRelationship", ReplyAction:="*")>  _
        Function GetFormResultRelationship(ByVal request As GetFormResultRelationshipRequest) As GetFormResultRelationshipResponse
        
        ''' <summary>
        ''' GetFile returns file content in the reply, so the same MaxReceivedMessageSize limit
        ''' applies here as for GetGalleryFileContent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetFile", ReplyAction:="*")>  _
        Function GetFile(ByVal request As GetFileRequest) As GetFileResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetLastImportSession", ReplyAction:="*")>  _
        Function GetLastImportSession(ByVal request As GetLastImportSessionRequest) As GetLastImportSessionResponse
        
        ''' <summary>
        ''' The import-session operations are declared independently; the contract itself imposes no
        ''' sequence between registering a session and registering result imports.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterImportSession", ReplyAction:="*")>  _
        Function RegisterImportSession(ByVal request As RegisterImportSessionRequest) As RegisterImportSessionResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetFormResultToBeImportedStatus", ReplyAction:="*")>  _
        Function SetFormResultToBeImportedStatus(ByVal request As SetFormResultToBeImportedStatusRequest) As SetFormResultToBeImportedStatusResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterSuccessfulResultImport", ReplyAction:="*")>  _
        Function RegisterSuccessfulResultImport(ByVal request As RegisterSuccessfulResultImportRequest) As RegisterSuccessfulResultImportResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported", ReplyAction:="*")>  _
        Function RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(ByVal request As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest) As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetImportSettings", ReplyAction:="*")>  _
        Function GetImportSettings(ByVal request As GetImportSettingsRequest) As GetImportSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetImportSettings", ReplyAction:="*")>  _
        Function SetImportSettings(ByVal request As SetImportSettingsRequest) As SetImportSettingsResponse
        
        ''' <summary>
        ''' SetImportSettingsExtended is dispatched separately from SetImportSettings, with its own
        ''' request type; updating one does not route through the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetImportSettingsExtended", ReplyAction:="*")>  _
        Function SetImportSettingsExtended(ByVal request As SetImportSettingsExtendedRequest) As SetImportSettingsExtendedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetImportSessions", ReplyAction:="*")>  _
        Function GetImportSessions(ByVal request As GetImportSessionsRequest) As GetImportSessionsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/DeleteImportSessions", ReplyAction:="*")>  _
        Function DeleteImportSessions(ByVal request As DeleteImportSessionsRequest) As DeleteImportSessionsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetUser", ReplyAction:="*")>  _
        Function GetUser(ByVal request As GetUserRequest) As GetUserResponse
        
        ''' <summary>
        ''' The trailing 1 is part of both the method name and the Action, and it must be kept as
        ''' written to reach this operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/isTrialOver1", ReplyAction:="*")>  _
        Function isTrialOver1(ByVal request As isTrialOver1Request) As isTrialOver1Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetAttachmentsSizeLast30Days", ReplyAction:="*")>  _
        Function GetAttachmentsSizeLast30Days(ByVal request As GetAttachmentsSizeLast30DaysRequest) As GetAttachmentsSizeLast30DaysResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetStyles", ReplyAction:="*")>  _
        Function GetStyles(ByVal request As GetStylesRequest) As GetStylesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetStats", ReplyAction:="*")>  _
        Function GetStats(ByVal request As GetStatsRequest) As GetStatsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetSoftwareUpdates", ReplyAction:="*")>  _
        Function GetSoftwareUpdates(ByVal request As GetSoftwareUpdatesRequest) As GetSoftwareUpdatesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetLastUpdate", ReplyAction:="*")>  _
        Function GetLastUpdate(ByVal request As GetLastUpdateRequest) As GetLastUpdateResponse
        
        ''' <summary>
        ''' Each Set/Get settings pair from here to the end works like the earlier pairs: separate
        ''' Actions, separate message types, one blocking round trip each.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetDoubleOptInSettings", ReplyAction:="*")>  _
        Function SetDoubleOptInSettings(ByVal request As SetDoubleOptInSettingsRequest) As SetDoubleOptInSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetDoubleOptInSettings", ReplyAction:="*")>  _
        Function GetDoubleOptInSettings(ByVal request As GetDoubleOptInSettingsRequest) As GetDoubleOptInSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetTicketNumberSettings", ReplyAction:="*")>  _
        Function SetTicketNumberSettings(ByVal request As SetTicketNumberSettingsRequest) As SetTicketNumberSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetEmailToSubmitterSettings", ReplyAction:="*")>  _
        Function SetEmailToSubmitterSettings(ByVal request As SetEmailToSubmitterSettingsRequest) As SetEmailToSubmitterSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/GetEmailToSubmitterSettings", ReplyAction:="*")>  _
        Function GetEmailToSubmitterSettings(ByVal request As GetEmailToSubmitterSettingsRequest) As GetEmailToSubmitterSettingsResponse
        
        ''' <summary>
        ''' SetEmailNotification is the counterpart of GetEmailNotification at the top of the
        ''' interface. The two share nothing on this side but their naming.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="fenmelix/SetEmailNotification", ReplyAction:="*")>  _
        Function SetEmailNotification(ByVal request As SetEmailNotificationRequest) As SetEmailNotificationResponse
        
    End Interface
    
End Namespace
