' Part of the stand-in for the web-forms service: the SOAP operations of AutomaticFormService.asmx
' (namespace "fenmelix") on the service's data kept in memory. Accounts are trial accounts
' (RegisterTrial) that answer unpaid: a trial imports at most TrialQuota results in 30 days
' (isTrialOver1), no transaction code is accepted (RegisterTransactionCode), and only a test's own
' call (MakePaid) makes an account paid. Forms, series, credentials and each form's settings are
' kept as the add-on sends them (their elements), and given back as they were saved; results are
' made by the forms' pages. The service writes the data contracts it makes in the order of the
' members of its schema (Contracts). The second generation's add-on (013) talks to the same
' service: its V2 forms are kept beside these and its own operations are in
' AutomaticFormServiceV2.vb.
Imports System.Xml

Namespace WebFormsService
    Partial Public Class AutomaticFormService
        Public Shared ReadOnly Ns As XNamespace = "fenmelix"
        Private Shared ReadOnly Xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
        Private Shared ReadOnly Xsd As XNamespace = "http://www.w3.org/2001/XMLSchema"

        ''' <summary>The members of the data contracts the service writes, in their order on the wire.</summary>
        Public Shared ReadOnly Contracts As New Dictionary(Of String, String()) From {
            {"AutoForm", {"ID", "APIKey", "Name", "DatabaseName", "CreateDate", "EditDate", "FieldDetailsAndSchemas", "Data", "FieldSchemaID", "FieldDetailsID", "StyleID", "EntityTypeID", "CustomTableInfo", "Pages", "CustomStyleSheetContent", "ValidatorsOffset", "ReturnURLSettings", "isPrivateAccess", "UseCredentialFrom", "AttachmentDetails", "Version", "AllowSingleValidationOnly", "DoubleOptinSettings", "TicketNumberSettings", "DisplayName"}},
            {"FormSeries", {"ID", "APIKey", "Name", "DatabaseName", "Form1ID", "Form2ID", "Form3ID", "Settings", "CreateDate", "EditDate", "IsPrivateAccess", "UseCredentialsFrom", "DisplayName"}},
            {"Credential", {"ID", "FormID", "FormSeriesID", "Username", "Password", "isActive"}},
            {"CustomerUser", {"APIKey", "Company", "CustomerID", "FirstName", "LastName", "Phone", "Email", "ServiceType", "MaxDatabases", "AttachmentQuota", "UploadRecordQuota", "DateStart", "DateEnd", "CreateDate", "EditDate", "ImportCountLeft", "HideLogo", "KeepAfterImportPeriod", "GDPRLimit", "AllowUpdate"}},
            {"FormResult", {"ID", "Data", "EntityID", "CreateDate", "FieldSchema", "IP", "SecurityCode", "ToBeImported", "RelationToParent", "Attachments", "RecordIDToValidate", "DoubleOptInDetails", "IsTiedToNonImportedParent"}},
            {"FieldSchema", {"ID", "CreateDate", "Data", "FormID", "EntityTypeID"}},
            {"FieldSchemaData", {"DisplayName", "RealName", "FieldType", "FieldLength", "Disabled"}},
            {"FormResultRelationship", {"ChildResultID", "ParentResultID", "ReferenceValue", "ParentEntityType", "ClientDBParentID", "Relation"}},
            {"ImportSession", {"ID", "FormID", "Date", "UserID", "Automatic", "ImportCount"}},
            {"FormImportSettings", {"ID", "Data", "FormID", "CreateDate", "EditDate"}},
            {"FormImportSettingsData", {"IsAutomatic", "CreateNewGroup", "HistoryID", "HistoryOptinID", "RegardingSyntax", "GroupID", "GroupNameSyntax", "DisplayLookup", "DuplicateCheckFields", "DuplicateManagementAction", "ValidationURLField", "ValidationImportDirectly", "RecordManagerSettings", "HistoryConsentsID"}},
            {"FileAttachment", {"ID", "FileName", "FormResultID", "APIKey", "Size", "Description"}},
            {"DownloadFile", {"FileAttachment", "Content"}},
            {"ValidationRecordInfo", {"RecordID", "ValidationID"}},
            {"FormUploadCount", {"AllCount", "ValidatedCount", "NotValidatedAndOlderThanDaysCount", "Days", "Form"}},
            {"FormStats", {"FormID", "ResultCount", "LastResultDate"}},
            {"TicketNumberSettings", {"NextNumber", "Data"}},
            {"SoftUpdate", {"Software", "Level", "Version", "Description", "URL", "CreateDate"}},
            {"AutoFormV2", {"ID", "APIKey", "Name", "DatabaseName", "CreateDate", "EditDate", "FieldDetailsAndSchemas", "Data", "FieldSchemaID", "FieldDetailsID", "StyleID", "EntityTypeID", "CustomTableInfo", "Pages", "CustomStyleSheetContent", "ReturnURLSettings", "isPrivateAccess", "UseCredentialFrom", "Version", "DoubleOptinSettings", "TicketNumberSettings", "NoCaptcha", "DisplayName"}},
            {"FormUploadCountV2", {"AllCount", "ValidatedCount", "NotValidatedAndOlderThanDaysCount", "Days", "Form"}},
            {"AddonSubscription", {"SubscriptionId", "AddonType", "ApiKey", "TransactionCode", "DateStart", "DateEnd", "CreateDate", "EditDate"}},
            {"GdprDeclarationDetails", {"APIKey", "CustomerID", "FirstName", "LastName", "Company", "Phone", "Email", "Address1", "Address2", "Country", "BasedInEU", "ProcessEUData", "ActUsername",
                "Personal_Name", "Personal_Revenu", "Personal_Bank", "Personal_Identity", "Personal_Health", "Personal_NextOfKin", "Personal_Other1", "Personal_Other2", "Personal_Other3",
                "Cat_Clients", "Cat_Prospects", "Cat_Employees", "Cat_Other1", "Cat_Other2", "Cat_Other3", "CreateDate", "EditDate", "Contract"}}}

        Partial Public Class Account
            Public CustomerID As String = Guid.NewGuid().ToString("N").Substring(0, 10).ToUpperInvariant()
            Public APIKey As String = Guid.NewGuid().ToString()
            Public FirstName, LastName, Email, Company, Phone As String
            ''' <summary>T: trial; A: regular; B: pro.</summary>
            Public ServiceType As String = "T"
            Public DateStart As Date = Now.Date
            Public DateEnd As Date = Now.Date.AddDays(30)
            Public MaxDatabases As Integer = 1
            Public AttachmentQuota As Integer = 10
            Public UploadRecordQuota As Integer = 100
        End Class

        ''' <summary>A submission of a form's page, waiting for import until an import session registers it.</summary>
        Public Class Result
            Public ID As String = Guid.NewGuid().ToString()
            Public FormID As String
            Public Created As Date = Now
            Public ReadOnly Values As New List(Of String)
            Public Schema As XElement
            Public IP As String
            Public Imported As Boolean
            Public ImportedOn As Date
            Public SessionID As String
            Public ToBeImported As Boolean
            Public Relation As XElement
            Public RecordIDToValidate As String
            Public ReadOnly Attachments As New List(Of Attachment)
        End Class

        Public Class Attachment
            Public ID As String = Guid.NewGuid().ToString()
            Public FileName, Description As String
            Public Content As Byte()
        End Class

        ''' <summary>A record uploaded for a pre-filled validation form.</summary>
        Public Class Upload
            Public FormID, RecordID As String
            Public ValidationID As String = Guid.NewGuid().ToString()
            Public Data As XElement
            Public Uploaded As Date = Now
            Public Validated As Boolean
        End Class

        ''' <summary>An e-mail the service sends (to a form's submitter).</summary>
        Public Class Mail
            Public From, [To], Subject, Body As String
        End Class

        Public ReadOnly Property Accounts As New List(Of Account)
        Public ReadOnly Property Forms As New List(Of XElement)
        Public ReadOnly Property Series As New List(Of XElement)
        Public ReadOnly Property Credentials As New List(Of XElement)
        ''' <summary>Each form's settings by kind and form ID ("ImportSettings|id" ...), as saved.</summary>
        Public ReadOnly Property Settings As New Dictionary(Of String, XElement)
        Public ReadOnly Property Results As New List(Of Result)
        Public ReadOnly Property Sessions As New List(Of XElement)
        Public ReadOnly Property Uploads As New List(Of Upload)
        ''' <summary>The e-mails the service has sent.</summary>
        Public ReadOnly Property Outbox As New List(Of Mail)
        ''' <summary>The software updates, gallery items and styles the service offers (SoftUpdate, GalleryItem, FormStyle elements).</summary>
        Public ReadOnly Property Updates As New List(Of XElement)
        Public ReadOnly Property Gallery As New List(Of XElement)
        Public ReadOnly Property Styles As New List(Of XElement)
        ''' <summary>How many results a trial (or expired) account imports in 30 days.</summary>
        Public Property TrialQuota As Integer = 30

        ''' <summary>Makes an account paid (A: regular, B: pro) until the date: a test's own call.</summary>
        Public Sub MakePaid(ByVal customerID As String, ByVal serviceType As String, ByVal until As Date)
            SyncLock Me
                Dim a = Accounts.First(Function(x) x.CustomerID = customerID)
                a.ServiceType = serviceType : a.DateEnd = until
            End SyncLock
        End Sub

#Region "Elements"

        Friend Shared Function Text(ByVal value As Object) As String
            If TypeOf value Is Date Then Return XmlConvert.ToString(CDate(value), XmlDateTimeSerializationMode.RoundtripKind)
            If TypeOf value Is Boolean Then Return If(CBool(value), "true", "false")
            If TypeOf value Is Byte() Then Return Convert.ToBase64String(CType(value, Byte()))
            Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A member's element: another element renamed, a list of elements, or a value's text.</summary>
        Private Shared Function Member(ByVal name As String, ByVal value As Object) As XElement
            If TypeOf value Is XElement Then Return New XElement(Ns + name, CType(value, XElement).Attributes(), CType(value, XElement).Nodes())
            If TypeOf value Is IEnumerable(Of XElement) Then Return New XElement(Ns + name, CType(value, IEnumerable(Of XElement)).ToList())
            Return New XElement(Ns + name, Text(value))
        End Function

        ''' <summary>A data contract's element with the members given (name, value, ...; Nothing is left out), in the contract's order.</summary>
        Friend Shared Function Make(ByVal contract As String, ByVal ParamArray members As Object()) As XElement
            Dim el As New XElement(Ns + contract)
            For i = 0 To members.Length - 2 Step 2
                SetMember(el, contract, CStr(members(i)), members(i + 1))
            Next
            Return el
        End Function

        ''' <summary>Sets (or with Nothing removes) a member of a contract's element, in its place among the others.</summary>
        Friend Shared Sub SetMember(ByVal el As XElement, ByVal contract As String, ByVal name As String, ByVal value As Object)
            el.Element(Ns + name)?.Remove()
            If value Is Nothing Then Return
            Dim order = Contracts(contract)
            Dim place = Array.IndexOf(order, name)
            Dim after = el.Elements().FirstOrDefault(Function(e) Array.IndexOf(order, e.Name.LocalName) > place)
            If after Is Nothing Then el.Add(Member(name, value)) Else after.AddBeforeSelf(Member(name, value))
        End Sub

        Private Shared Function Value(ByVal el As XElement, ByVal name As String) As String
            Return If(el Is Nothing, Nothing, CStr(el.Element(Ns + name)))
        End Function

#End Region

#Region "Operations"

        ''' <summary>The response element of an operation's request (its result and out parameters).</summary>
        Friend Function Answer(ByVal request As XElement) As XElement
            Dim op = request.Name.LocalName
            Dim response As New XElement(Ns + (op & "Response"))
            Dim result As Object
            SyncLock Me
                result = Operation(request, response)
            End SyncLock
            If result IsNot Nothing Then response.AddFirst(Member(op & "Result", result))
            Return response
        End Function

        Private Function AccountOf(ByVal apiKey As String) As Account
            Return Accounts.FirstOrDefault(Function(a) a.APIKey = apiKey)
        End Function

        Private Function Form(ByVal id As String) As XElement
            Return Forms.FirstOrDefault(Function(f) Value(f, "ID") = id)
        End Function

        Private Function OneSeries(ByVal id As String) As XElement
            Return Series.FirstOrDefault(Function(f) Value(f, "ID") = id)
        End Function

        Private Function ResultsOf(ByVal formID As String) As IEnumerable(Of Result)
            Return Results.Where(Function(r) r.FormID = formID)
        End Function

        ''' <summary>How many results of the account's forms were imported in the last 30 days.</summary>
        Private Function ImportedLast30Days(ByVal a As Account) As Integer
            Dim ids = Forms.Where(Function(f) Value(f, "APIKey") = a.APIKey).Select(Function(f) Value(f, "ID")).ToList()
            Return Results.Where(Function(r) ids.Contains(r.FormID) AndAlso r.Imported AndAlso r.ImportedOn > Now.AddDays(-30)).Count()
        End Function

        Private Function IsPaid(ByVal a As Account) As Boolean
            Return a.ServiceType <> "T" AndAlso a.DateEnd >= Now.Date
        End Function

        Private Function UserXml(ByVal a As Account) As XElement
            Return Make("CustomerUser", "APIKey", a.APIKey, "Company", a.Company, "CustomerID", a.CustomerID, "FirstName", a.FirstName, "LastName", a.LastName, "Phone", a.Phone,
                "Email", a.Email, "ServiceType", a.ServiceType, "MaxDatabases", a.MaxDatabases, "AttachmentQuota", a.AttachmentQuota, "UploadRecordQuota", a.UploadRecordQuota,
                "DateStart", a.DateStart, "DateEnd", a.DateEnd, "CreateDate", a.DateStart, "EditDate", a.DateStart,
                "ImportCountLeft", If(IsPaid(a), 100000, TrialQuota - ImportedLast30Days(a)), "HideLogo", IsPaid(a),
                "KeepAfterImportPeriod", a.KeepPeriod, "GDPRLimit", a.GdprLimit, "AllowUpdate", True)
        End Function

        ''' <summary>A result's element: its values in the order of its schema's fields.</summary>
        Private Function ResultXml(ByVal r As Result) As XElement
            Dim values = r.Values.Select(Function(v) New XElement(Ns + "FormResultData", New XElement(Ns + "Value", New XAttribute(Xsi + "type", "d:string"), New XAttribute(XNamespace.Xmlns + "d", Xsd), v)))
            Dim parent = If(r.Relation Is Nothing, Nothing, Results.FirstOrDefault(Function(p) p.ID = Value(r.Relation, "ParentResultID")))
            Dim tied = parent IsNot Nothing AndAlso Not parent.Imported AndAlso String.IsNullOrEmpty(Value(r.Relation, "ClientDBParentID"))
            Return Make("FormResult", "ID", r.ID, "Data", values, "CreateDate", r.Created, "FieldSchema", r.Schema, "IP", r.IP, "ToBeImported", r.ToBeImported,
                "RelationToParent", r.Relation, "Attachments", If(r.Attachments.Count = 0, Nothing, r.Attachments.Select(Function(a) AttachmentXml(r, a))),
                "RecordIDToValidate", r.RecordIDToValidate, "IsTiedToNonImportedParent", tied)
        End Function

        Private Function AttachmentXml(ByVal r As Result, ByVal a As Attachment) As XElement
            Return Make("FileAttachment", "ID", a.ID, "FileName", a.FileName, "FormResultID", r.ID, "Size", a.Content.Length, "Description", a.Description)
        End Function

        Private Function Waiting(ByVal formID As String) As IEnumerable(Of Result)
            Return ResultsOf(formID).Where(Function(r) Not r.Imported OrElse r.ToBeImported)
        End Function

        Private Shared Function Ids(ByVal list As XElement, ByVal contract As String) As List(Of String)
            Return If(list Is Nothing, New List(Of String), list.Elements().Select(Function(e) Value(e, "ID")).ToList())
        End Function

        ''' <summary>A form's settings of a kind, as last saved.</summary>
        Private Function Setting(ByVal kind As String, ByVal formID As String) As XElement
            Dim el As XElement = Nothing
            Settings.TryGetValue(kind & "|" & formID, el)
            Return el
        End Function

        Private Function Operation(ByVal request As XElement, ByVal response As XElement) As Object
            Dim op = request.Name.LocalName
            ' 013's operations on V2 forms that work as the V1 ones do, on the forms of that contract.
            Dim formContract = "AutoForm"
            If SameAsV1.ContainsKey(op) Then
                op = SameAsV1(op)
                formContract = "AutoFormV2"
            End If
            Dim arg = Function(name As String) request.Element(Ns + name)
            Dim s = Function(name As String) CStr(arg(name))
            Select Case op
                Case "isServerReachable"
                    response.Add(New XElement(Ns + "Reason", ""))
                    Return True
                Case "RegisterTrial"
                    Dim a = Accounts.FirstOrDefault(Function(x) String.Equals(x.Email, s("Email"), StringComparison.OrdinalIgnoreCase))
                    Dim existed = a IsNot Nothing
                    If a Is Nothing Then
                        a = New Account With {.FirstName = s("Firstname"), .LastName = s("Lastname"), .Email = s("Email")}
                        Accounts.Add(a)
                    End If
                    response.Add(Member("CustomerID", a.CustomerID), Member("APIKey", a.APIKey), Member("AlreadyExisted", existed))
                    Return True
                Case "RegisterTransactionCode"
                    response.Add(Member("NewEndDate", Date.MinValue), Member("ErrMessage", "The transaction code is not valid."))
                    Return False
                Case "GetUser"
                    Dim a = AccountOf(s("APIKey"))
                    Return If(a Is Nothing OrElse a.CustomerID <> s("CustomerID"), Nothing, UserXml(a))
                Case "isTrialOver1"
                    Dim a = AccountOf(s("APIKey"))
                    If a Is Nothing OrElse a.CustomerID <> s("CustomerID") Then
                        response.Add(Member("LeftCount", 0))
                        Return 1
                    End If
                    Dim left = If(IsPaid(a), 100000, TrialQuota - ImportedLast30Days(a))
                    response.Add(Member("LeftCount", left))
                    Return If(left <= 0, 1, 0)
                Case "GetAttachmentsSizeLast30Days"
                    Dim ids = Forms.Where(Function(f) Value(f, "APIKey") = s("APIKey")).Select(Function(f) Value(f, "ID")).ToList()
                    Return Results.Where(Function(r) ids.Contains(r.FormID) AndAlso r.Created > Now.AddDays(-30)).SelectMany(Function(r) r.Attachments).Sum(Function(x) x.Content.Length) / 1048576.0
                Case "GetSoftwareUpdates"
                    Return Updates.Where(Function(u) CInt(Value(u, "Software")) = CInt(Val(s("SoftwareID"))) OrElse Value(u, "Software") = s("SoftwareID")).Where(Function(u) New Version(Value(u, "Version")) > New Version(s("SoftwareVersion"))).ToList()
                Case "GetLastUpdate", "GetGalleryFileContent"
                    Dim name = If(op = "GetLastUpdate", s("filename"), Value(arg("item"), "Filename"))
                    Dim item = Gallery.Concat(Updates).FirstOrDefault(Function(g) Value(g, "Filename") = name OrElse Value(g, "URL") = name)
                    Return If(item Is Nothing, Nothing, Value(item, "Content"))
                Case "GetGalleryItems"
                    Return Gallery
                Case "GetStyles"
                    Return Styles.Where(Function(x) Value(x, "APIKey") = s("APIKey")).ToList()

                ' Forms and series
                Case "AddForm", "AddFormSeries"
                    Dim isForm = op = "AddForm"
                    Dim a = AccountOf(s("APIKey"))
                    If a Is Nothing OrElse a.CustomerID <> s("CustomerID") Then Return Nothing
                    Dim contract = If(isForm, formContract, "FormSeries")
                    Dim el As New XElement(Ns + contract, arg(If(isForm, "af", "fs")).Attributes(), arg(If(isForm, "af", "fs")).Nodes())
                    SetMember(el, contract, "ID", Guid.NewGuid().ToString())
                    SetMember(el, contract, "APIKey", a.APIKey)
                    SetMember(el, contract, "CreateDate", Now) : SetMember(el, contract, "EditDate", Now)
                    SetMember(el, contract, "DisplayName", Value(el, "Name"))
                    ' A new form's data says its groups have no borders until the pages window
                    ' saves them (the add-on reads the value as a Boolean).
                    Dim grouping = el.Element(Ns + "Data")?.Element(Ns + "DisplayGroupingsAsGroup")
                    If grouping IsNot Nothing AndAlso grouping.Parent.Element(Ns + "GroupUseBorders") Is Nothing Then grouping.AddBeforeSelf(New XElement(Ns + "GroupUseBorders", "false"))
                    If isForm Then Forms.Add(TableInfo(el)) Else Series.Add(el)
                    Return el
                Case "DuplicateForm", "DuplicateFormSeries"
                    Dim isForm = op = "DuplicateForm"
                    Dim a = AccountOf(s("APIKey"))
                    Dim original = If(isForm, Form(Value(arg("af"), "ID")), OneSeries(Value(arg("fs"), "ID")))
                    If a Is Nothing OrElse original Is Nothing Then Return Nothing
                    Dim contract = If(isForm, formContract, "FormSeries")
                    Dim el = New XElement(original)
                    SetMember(el, contract, "ID", Guid.NewGuid().ToString())
                    SetMember(el, contract, "Name", s(If(isForm, "NewFormName", "NewFormSeriesName")))
                    SetMember(el, contract, "DisplayName", s(If(isForm, "NewFormName", "NewFormSeriesName")))
                    SetMember(el, contract, "CreateDate", Now) : SetMember(el, contract, "EditDate", Now)
                    If isForm Then
                        Forms.Add(el)
                        For Each kind In {"ImportSettings", "ActivityTemplateScheme", "ValidationSettings", "EmailNotification", "EmailToSubmitterSettings", "DoubleOptInSettings", "FormTrackingData", "SaveAndResumeDetails"}
                            Dim copy = Setting(kind, Value(original, "ID"))
                            If copy IsNot Nothing Then Settings(kind & "|" & Value(el, "ID")) = New XElement(copy)
                        Next
                    Else
                        Series.Add(el)
                    End If
                    Return el
                Case "RenameForm", "RenameFormSeries"
                    Dim isForm = op = "RenameForm"
                    Dim el = If(isForm, Form(Value(arg("af"), "ID")), OneSeries(Value(arg("fs"), "ID")))
                    If el Is Nothing Then Return Nothing
                    Dim contract = If(isForm, formContract, "FormSeries")
                    SetMember(el, contract, "Name", s("NewName")) : SetMember(el, contract, "DisplayName", s("NewName")) : SetMember(el, contract, "EditDate", Now)
                    Return el
                Case "UpdateForm", "UpdateFormSeries", "Mgt_UpdateFormData"
                    Dim isForm = op <> "UpdateFormSeries"
                    Dim sent = If(op = "UpdateForm", arg("af"), arg("fs"))
                    Dim el = If(op = "Mgt_UpdateFormData", Form(s("FormID")), If(isForm, Form(Value(sent, "ID")), OneSeries(Value(sent, "ID"))))
                    If el Is Nothing Then Return Nothing
                    Dim contract = If(isForm, formContract, "FormSeries")
                    If op = "Mgt_UpdateFormData" Then
                        SetMember(el, contract, "Data", arg("Data"))
                    Else
                        Dim keep = {"ID", "APIKey", "CreateDate"}.ToDictionary(Function(n) n, Function(n) Value(el, n))
                        el.ReplaceNodes(sent.Nodes())
                        For Each k In keep
                            SetMember(el, contract, k.Key, k.Value)
                        Next
                        SetMember(el, contract, "DisplayName", Value(el, "Name"))
                        If isForm Then TableInfo(el)
                    End If
                    SetMember(el, contract, "EditDate", Now)
                    Return el
                Case "DeleteForm", "DeleteFormSeries"
                    Dim isForm = op = "DeleteForm"
                    Dim el = If(isForm, Form(Value(arg("af"), "ID")), OneSeries(Value(arg("fs"), "ID")))
                    If el Is Nothing Then Return False
                    If isForm Then
                        Forms.Remove(el)
                        Results.RemoveAll(Function(r) r.FormID = Value(el, "ID"))
                    Else
                        Series.Remove(el)
                    End If
                    Return True
                Case "GetForms", "Mgt_GetFormByAPIKey"
                    Return Forms.Where(Function(f) f.Name.LocalName = formContract AndAlso Value(f, "APIKey") = s("APIKey") AndAlso (op <> "GetForms" OrElse String.Equals(Value(f, "DatabaseName"), s("DatabaseName"), StringComparison.OrdinalIgnoreCase))).ToList()
                Case "GetPrivateFormsWithSpecificCredentials"
                    Return Forms.Where(Function(f) f.Name.LocalName = formContract AndAlso Value(f, "APIKey") = s("APIKey") AndAlso (s("DatabaseName") Is Nothing OrElse String.Equals(Value(f, "DatabaseName"), s("DatabaseName"), StringComparison.OrdinalIgnoreCase)) AndAlso
                        Value(f, "isPrivateAccess") = "true" AndAlso Credentials.Any(Function(c) Value(c, "FormID") = Value(f, "ID"))).ToList()
                Case "GetForm"
                    Dim el = Form(s("FormID"))
                    Return If(el IsNot Nothing AndAlso el.Name.LocalName = formContract AndAlso Value(el, "APIKey") = s("APIKey"), el, Nothing)
                Case "GetRemainingFormsCount"
                    Dim a = AccountOf(s("APIKey"))
                    Return If(a Is Nothing, 0, Math.Max(0, If(IsPaid(a), 1000, 5) - Forms.Where(Function(f) Value(f, "APIKey") = a.APIKey).Count()))
                Case "GetFormSeriess"
                    Return Series.Where(Function(f) Value(f, "APIKey") = s("APIKey") AndAlso String.Equals(Value(f, "DatabaseName"), s("DatabaseName"), StringComparison.OrdinalIgnoreCase) AndAlso
                        If(Form(Value(f, "Form1ID"))?.Name.LocalName, "AutoForm") = formContract).ToList()
                Case "GetFormSeries"
                    Dim el = OneSeries(s("FormSeriesID"))
                    Return If(el IsNot Nothing AndAlso Value(el, "APIKey") = s("APIKey"), el, Nothing)
                Case "Mgt_GetCustomerUserByLastname"
                    Return Accounts.Where(Function(a) String.Equals(a.LastName, s("Lastname"), StringComparison.OrdinalIgnoreCase)).Select(AddressOf UserXml).ToList()

                ' Credentials of private forms
                Case "UpdateCredentials"
                    For Each c In arg("cr").Elements().ToList()
                        Dim el As New XElement(Ns + "Credential", c.Attributes(), c.Nodes())
                        If String.IsNullOrEmpty(Value(el, "ID")) Then SetMember(el, "Credential", "ID", Guid.NewGuid().ToString())
                        Credentials.RemoveAll(Function(x) Value(x, "ID") = Value(el, "ID"))
                        Credentials.Add(el)
                    Next
                    Return True
                Case "DeleteCredential"
                    Return Credentials.RemoveAll(Function(x) Value(x, "ID") = Value(arg("cr"), "ID")) > 0
                Case "GetFormCredentials"
                    Return Credentials.Where(Function(c) Value(c, "FormID") = s("FormID")).ToList()
                Case "GetFormSeriesCredentials"
                    Return Credentials.Where(Function(c) Value(c, "FormSeriesID") = s("FormSeriesID")).ToList()

                ' Results and imports
                Case "GetFormResults"
                    Dim since = XmlConvert.ToDateTime(s("dSince"), XmlDateTimeSerializationMode.RoundtripKind)
                    Return ResultsOf(s("FormID")).Where(Function(r) r.Created >= since).Select(AddressOf ResultXml).ToList()
                Case "GetFormResultsNotAlreadyImported"
                    Return Waiting(s("FormID")).Select(AddressOf ResultXml).ToList()
                Case "GetNonValidationResultsNotAlreadyImported"
                    Return Waiting(s("FormID")).Where(Function(r) String.IsNullOrEmpty(r.RecordIDToValidate)).Select(AddressOf ResultXml).ToList()
                Case "GetValidationResultsNotAlreadyImported"
                    Return Waiting(s("FormID")).Where(Function(r) Not String.IsNullOrEmpty(r.RecordIDToValidate)).Select(AddressOf ResultXml).ToList()
                Case "GetFormResult"
                    Dim r = Results.FirstOrDefault(Function(x) x.ID = s("ID"))
                    Return If(r Is Nothing, Nothing, ResultXml(r))
                Case "GetFormResultsBySessionIDs"
                    Dim sessions = Ids(arg("Sessions"), "ImportSession")
                    Return ResultsOf(s("FormID")).Where(Function(r) sessions.Contains(r.SessionID)).Select(AddressOf ResultXml).ToList()
                Case "GetFileAttachments", "GetFileAttachments1"
                    Dim wanted = If(op = "GetFileAttachments", Ids(arg("FormResults"), "FormResult"), s("FormResultIDs").Split(","c).ToList())
                    Return Results.Where(Function(r) wanted.Contains(r.ID)).SelectMany(Function(r) r.Attachments.Select(Function(a) AttachmentXml(r, a))).ToList()
                Case "GetFile"
                    Dim id = Value(arg("fa"), "ID")
                    Dim r = Results.FirstOrDefault(Function(x) x.Attachments.Any(Function(a) a.ID = id))
                    If r Is Nothing Then Return Nothing
                    Dim found = r.Attachments.First(Function(a) a.ID = id)
                    Return Make("DownloadFile", "FileAttachment", AttachmentXml(r, found), "Content", found.Content)
                Case "GetFormResultChildrenResults"
                    Return Results.Where(Function(r) Value(r.Relation, "ParentResultID") = s("ParentResultID")).Select(AddressOf ResultXml).ToList()
                Case "GetChildrenResultsWithClientDBParentID"
                    Dim parents = s("FormResultIDs").Split(","c)
                    Return Results.Where(Function(r) Not r.Imported AndAlso parents.Contains(Value(r.Relation, "ParentResultID")) AndAlso Not String.IsNullOrEmpty(Value(r.Relation, "ClientDBParentID"))).Select(AddressOf ResultXml).ToList()
                Case "GetFormResultRelationship"
                    Return Results.FirstOrDefault(Function(x) x.ID = s("ChildResultID"))?.Relation
                Case "SetFormResultToBeImportedStatus"
                    Dim wanted = Ids(arg("FormResults"), "FormResult")
                    For Each r In Results.Where(Function(x) wanted.Contains(x.ID))
                        r.ToBeImported = s("Value") = "true"
                    Next
                    Return True
                Case "RegisterImportSession"
                    Dim el As New XElement(Ns + "ImportSession", arg("Session").Attributes(), arg("Session").Nodes())
                    SetMember(el, "ImportSession", "ID", Guid.NewGuid().ToString())
                    SetMember(el, "ImportSession", "ImportCount", 0)
                    Sessions.Add(el)
                    Return el
                Case "GetLastImportSession"
                    Return Sessions.Where(Function(x) Value(x, "FormID") = s("FormID")).OrderBy(Function(x) CDate(x.Element(Ns + "Date"))).LastOrDefault()
                Case "GetImportSessions"
                    Dim since = XmlConvert.ToDateTime(s("dSince"), XmlDateTimeSerializationMode.RoundtripKind)
                    Return Sessions.Where(Function(x) Value(x, "FormID") = s("FormID") AndAlso CDate(x.Element(Ns + "Date")) >= since).ToList()
                Case "DeleteImportSessions"
                    Dim wanted = Ids(arg("Sessions"), "ImportSession")
                    Return Sessions.RemoveAll(Function(x) wanted.Contains(Value(x, "ID")))
                Case "RegisterSuccessfulResultImport", "RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported"
                    Dim r = Results.FirstOrDefault(Function(x) x.ID = s("FormResultID"))
                    Dim session = Sessions.FirstOrDefault(Function(x) Value(x, "ID") = s("SessionID"))
                    If r Is Nothing Then Return False
                    r.Imported = True : r.ToBeImported = False : r.ImportedOn = Now : r.SessionID = s("SessionID")
                    If session IsNot Nothing Then SetMember(session, "ImportSession", "ImportCount", CInt(Value(session, "ImportCount")) + 1)
                    Dim parentRecord = Value(arg("ACTParentRecord"), "ID")
                    If Not String.IsNullOrEmpty(parentRecord) Then
                        Dim children = Ids(arg("FormResultsToUpdate"), "FormResult")
                        For Each child In Results.Where(Function(x) children.Contains(x.ID) AndAlso x.Relation IsNot Nothing)
                            SetMember(child.Relation, "FormResultRelationship", "ClientDBParentID", parentRecord)
                        Next
                    End If
                    Return True
                Case "GetStats"
                    Dim list = ResultsOf(s("FormID")).ToList()
                    Return Make("FormStats", "FormID", s("FormID"), "ResultCount", list.Count, "LastResultDate", If(list.Count = 0, Date.MinValue, list.Max(Function(r) r.Created)))

                ' A form's settings, kept as saved
                Case "GetImportSettings"
                    Dim el = Setting("ImportSettings", s("FormID"))
                    If el Is Nothing AndAlso Form(s("FormID")) IsNot Nothing Then
                        el = Make("FormImportSettings", "ID", Guid.NewGuid().ToString(), "Data", Make("FormImportSettingsData", "IsAutomatic", False, "CreateNewGroup", False, "DisplayLookup", True, "DuplicateManagementAction", "AlwaysPrompt", "ValidationImportDirectly", False), "FormID", s("FormID"))
                        Settings("ImportSettings|" & s("FormID")) = el
                    End If
                    Return el
                Case "SetImportSettings", "SetImportSettingsExtended"
                    Dim el As New XElement(Ns + "FormImportSettings", arg("fis").Attributes(), arg("fis").Nodes())
                    If Form(Value(el, "FormID")) Is Nothing Then Return False
                    SetMember(el, "FormImportSettings", "EditDate", Now.ToString("s"))
                    Settings("ImportSettings|" & Value(el, "FormID")) = el
                    If op = "SetImportSettingsExtended" AndAlso arg("form") IsNot Nothing Then Operation(New XElement(Ns + "UpdateForm", New XElement(Ns + "af", arg("form").Nodes())), New XElement("x"))
                    Return True
                Case "GetActivityTemplateScheme", "GetValidationSettings", "GetEmailNotification", "GetEmailToSubmitterSettings", "GetDoubleOptInSettings"
                    Dim kind = op.Substring(3)
                    Return If(Setting(kind, If(s("FormID"), s("formID"))), If(kind = "ActivityTemplateScheme", New XElement("empty"), Nothing))
                Case "SetActivityTemplateScheme", "SetValidationSettings", "SetEmailNotification", "SetEmailToSubmitterSettings", "SetDoubleOptInSettings", "SetTicketNumberSettings"
                    Dim kind = op.Substring(3)
                    Dim formEl = Form(s("FormID"))
                    If formEl Is Nothing OrElse Value(formEl, "APIKey") <> s("APIKey") Then Return False
                    Dim sent = request.Elements().Last()
                    Settings(kind & "|" & s("FormID")) = sent
                    If kind = "DoubleOptInSettings" Then SetMember(formEl, formEl.Name.LocalName, "DoubleOptinSettings", sent)
                    If kind = "TicketNumberSettings" Then SetMember(formEl, formEl.Name.LocalName, "TicketNumberSettings", sent)
                    Return True

                ' Records uploaded for pre-filled validation forms
                Case "UploadRecord", "UploadRecords"
                    Dim sent = If(op = "UploadRecord", {arg("vd")}, arg("lstValidationData").Elements().ToArray())
                    Dim infos As New List(Of XElement)
                    For Each vd In sent
                        Dim u = Uploads.FirstOrDefault(Function(x) x.FormID = s("FormID") AndAlso x.RecordID = Value(vd, "RecordID"))
                        If u Is Nothing Then
                            u = New Upload With {.FormID = s("FormID"), .RecordID = Value(vd, "RecordID")}
                            Uploads.Add(u)
                        End If
                        u.Data = vd : u.Uploaded = Now
                        infos.Add(Make("ValidationRecordInfo", "RecordID", u.RecordID, "ValidationID", u.ValidationID))
                    Next
                    Return If(op = "UploadRecord", CObj(infos(0)), infos)
                Case "GetAllUploadedCount"
                    Dim ids = Forms.Where(Function(f) Value(f, "APIKey") = s("APIKey")).Select(Function(f) Value(f, "ID")).ToList()
                    Return Uploads.Where(Function(u) ids.Contains(u.FormID)).Count()
                Case "GetFormUploadedCount"
                    Return Uploads.Where(Function(u) u.FormID = Value(arg("af"), "ID")).Count()
                Case "GetListFormUploadCount"
                    Dim days = CInt(s("Days"))
                    Return arg("FormList").Elements().Select(Function(f) UploadCount(Value(f, "ID"), f, days, If(formContract = "AutoForm", "FormUploadCount", "FormUploadCountV2"))).ToList()
                Case "GetFormUploadedRecordIDs"
                    Return Uploads.Where(Function(u) u.FormID = Value(arg("af"), "ID")).Select(Function(u) New XElement(Ns + "guid", u.RecordID)).ToList()
                Case "GetUploadedRecordIDs"
                    Dim forms = Ids(arg("FormList"), "AutoForm")
                    Dim days = CInt(s("Days"))
                    Return Uploads.Where(Function(u) forms.Contains(u.FormID) AndAlso Not u.Validated AndAlso u.Uploaded < Now.AddDays(-days)).Select(Function(u) New XElement(Ns + "guid", u.RecordID)).ToList()
                Case "DeleteUploadedRecords", "DeleteFormUploadedRecords"
                    Dim wanted = arg("IDList").Elements().Select(Function(e) e.Value).ToList()
                    Dim formID = Value(arg("af"), "ID")
                    Dim count = Uploads.RemoveAll(Function(u) wanted.Contains(u.RecordID) AndAlso (formID Is Nothing OrElse u.FormID = formID))
                    Return If(op = "DeleteUploadedRecords", CObj(True), count)
            End Select
            Return OperationV2(request, response)
        End Function

        ''' <summary>A form's custom-table information, empty for a form of a main record type: the
        ''' service keeps one with every form, and the add-on reads it without a check.</summary>
        Private Shared Function TableInfo(ByVal form As XElement) As XElement
            If form.Element(Ns + "CustomTableInfo") Is Nothing Then SetMember(form, form.Name.LocalName, "CustomTableInfo", New XElement(Ns + "CustomTableInfo"))
            Return form
        End Function

        Private Function UploadCount(ByVal formID As String, ByVal form As XElement, ByVal days As Integer, ByVal contract As String) As XElement
            Dim list = Uploads.Where(Function(u) u.FormID = formID).ToList()
            Return Make(contract, "AllCount", list.Count, "ValidatedCount", list.Where(Function(u) u.Validated).Count(),
                "NotValidatedAndOlderThanDaysCount", list.Where(Function(u) Not u.Validated AndAlso u.Uploaded < Now.AddDays(-days)).Count(), "Days", days, "Form", form)
        End Function

#End Region
    End Class
End Namespace
