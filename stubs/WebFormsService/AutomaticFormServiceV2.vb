' Part of the stand-in for the web-forms service: the operations only the second generation's
' add-on (013) calls. Its V2 forms (AutoFormV2) are kept with the V1 forms, each under its own
' contract: the V2 operations that work as the V1 ones do run through them (SameAsV1), and the
' pages of V2 forms take submissions that become results as V1's do. A form's tracking, Stripe,
' payment, BeyondTrust and save-and-resume settings are kept as the add-on sends them and given back
' as saved. Each account keeps its GDPR declaration (its status: Signed once declared, else
' MissingTolerated until its GDPRLimit, then MissingPassed), its keep period and last login, and its
' add-on subscriptions ("P" payment, "B" BeyondTrust): none unless a test's own call adds one
' (MakeAddonPaid); no add-on transaction code is accepted.
Namespace WebFormsService
    Partial Public Class AutomaticFormService

        Partial Public Class Account
            ''' <summary>How many days the service keeps a result after its import (SetKeepPeriod).</summary>
            Public KeepPeriod As Integer = 30
            ''' <summary>Until when the account may go without its GDPR declaration.</summary>
            Public GdprLimit As Date = Now.Date.AddDays(30)
            ''' <summary>The GDPR declaration (GdprDeclarationDetails) as registered.</summary>
            Public Gdpr As XElement
            Public LastLogin As Date
            Public AddonVersion, HostVersion As String
            ''' <summary>The add-on subscriptions (AddonSubscription elements).</summary>
            Public ReadOnly Addons As New List(Of XElement)
        End Class

        ''' <summary>013's operations on V2 forms that are the V1 operation on forms of the V2 contract.</summary>
        Private Shared ReadOnly SameAsV1 As New Dictionary(Of String, String) From {
            {"AddFormV2", "AddForm"}, {"DuplicateFormv2", "DuplicateForm"}, {"RenameFormv2", "RenameForm"}, {"UpdateFormV2", "UpdateForm"},
            {"DeleteFormV2", "DeleteForm"}, {"GetFormV2", "GetForm"}, {"GetFormsV2", "GetForms"}, {"GetV2Forms", "GetForms"},
            {"GetPrivateFormsWithSpecificCredentialsV2", "GetPrivateFormsWithSpecificCredentials"}, {"GetRemainingFormsCountV2", "GetRemainingFormsCount"},
            {"GetFormSeriessV2", "GetFormSeriess"}, {"GetFormUploadedCountV2", "GetFormUploadedCount"}, {"GetFormUploadedRecordIDsV2", "GetFormUploadedRecordIDs"},
            {"GetListFormUploadCountV2", "GetListFormUploadCount"}, {"GetUploadedRecordIDsV2", "GetUploadedRecordIDs"},
            {"DeleteFormUploadedRecordsV2", "DeleteFormUploadedRecords"}}

        ''' <summary>The kinds of a form's settings 013 reads and saves, by the name in their operations.</summary>
        Private Shared ReadOnly KindsV2 As String() = {"PaymentSettings", "StripeSettings", "BeyondTrustSettings", "FormTrackingData", "SaveAndResumeDetails"}

        ''' <summary>Adds an add-on subscription ("P" payment, "B" BeyondTrust) to an account until the date: a test's own call.</summary>
        Public Sub MakeAddonPaid(ByVal customerID As String, ByVal addonType As String, ByVal until As Date)
            SyncLock Me
                Dim a = Accounts.First(Function(x) x.CustomerID = customerID)
                a.Addons.Add(Make("AddonSubscription", "SubscriptionId", Guid.NewGuid().ToString(), "AddonType", addonType, "ApiKey", a.APIKey,
                    "DateStart", Now.Date, "DateEnd", until, "CreateDate", Now, "EditDate", Now))
            End SyncLock
        End Sub

        Private Function AccountOf(ByVal customer As XElement) As Account
            Dim a = AccountOf(Value(customer, "APIKey"))
            Return If(a IsNot Nothing AndAlso a.CustomerID = Value(customer, "CustomerID"), a, Nothing)
        End Function

        Private Function OperationV2(ByVal request As XElement, ByVal response As XElement) As Object
            Dim op = request.Name.LocalName
            Dim arg = Function(name As String) request.Element(Ns + name)
            Dim s = Function(name As String) CStr(arg(name))
            Dim kind = KindsV2.FirstOrDefault(Function(k) op = "Get" & k OrElse op = "Add" & k OrElse op = "Update" & k OrElse op = "Set" & k)
            If kind IsNot Nothing Then
                Dim formEl = Form(s("FormID"))
                If formEl Is Nothing OrElse Value(formEl, "APIKey") <> s("APIKey") Then Return If(op.StartsWith("Get"), Nothing, CObj(False))
                Dim saved = Setting(kind, s("FormID"))
                If op.StartsWith("Get") Then Return saved
                ' Add refuses settings the form already has, Update settings it hasn't; Set saves either way.
                If (op.StartsWith("Add") AndAlso saved IsNot Nothing) OrElse (op.StartsWith("Update") AndAlso saved Is Nothing) Then Return False
                Settings(kind & "|" & s("FormID")) = request.Elements().Last()
                Return True
            End If
            Select Case op
                Case "GetAllFormsV2"
                    Return Forms.Where(Function(f) f.Name.LocalName = "AutoFormV2" AndAlso Value(f, "APIKey") = s("APIKey")).ToList()
                Case "ChangeFormDatabase"
                    Dim el = Form(Value(arg("af"), "ID"))
                    If el Is Nothing OrElse el.Name.LocalName <> "AutoFormV2" OrElse Value(el, "APIKey") <> Value(arg("af"), "APIKey") Then Return Nothing
                    SetMember(el, "AutoFormV2", "DatabaseName", s("NewDatabaseName"))
                    SetMember(el, "AutoFormV2", "EditDate", Now)
                    Return el
                Case "GetAllBeyondTrustSettings"
                    Return Forms.Where(Function(f) Value(f, "APIKey") = s("APIKey")).Select(Function(f) Setting("BeyondTrustSettings", Value(f, "ID"))).Where(Function(x) x IsNot Nothing).
                        Select(Function(x) New XElement(Ns + "BeyondTrustSettings", x.Attributes(), x.Nodes())).ToList()
                Case "RegisterAutomaticImportSession"
                    Dim el = CType(Operation(New XElement(Ns + "RegisterImportSession", request.Nodes()), response), XElement)
                    SetMember(el, "ImportSession", "Automatic", True)
                    Return el
                Case "GetSoftwareUpdatesForClient"
                    Return Operation(New XElement(Ns + "GetSoftwareUpdates", New XElement(Ns + "SoftwareID", s("softwareID")), New XElement(Ns + "SoftwareVersion", s("softwareVersion"))), response)
                Case "GetV2GalleryFileContent"
                    Return Operation(New XElement(Ns + "GetGalleryFileContent", request.Nodes()), response)

                ' The account: last login, keep period, GDPR declaration
                Case "SetLastLogin"
                    Dim a = AccountOf(s("apiKey"))
                    If a IsNot Nothing AndAlso a.CustomerID = s("customerId") Then
                        a.LastLogin = Now : a.AddonVersion = s("awfVersionNumber") : a.HostVersion = s("actVersionNumber")
                    End If
                    Return Nothing
                Case "SetKeepPeriod"
                    Dim a = AccountOf(s("APIKey"))
                    If a Is Nothing OrElse a.CustomerID <> s("customerId") Then Return False
                    a.KeepPeriod = CInt(s("keepPeriod"))
                    Return True
                Case "RegisterGDPROutsideEU", "RegisterGDPRInEU"
                    Dim a = AccountOf(s("apiKey"))
                    If a Is Nothing OrElse a.CustomerID <> s("customerId") Then Return False
                    Dim el As New XElement(Ns + "GdprDeclarationDetails", arg("details").Attributes(), arg("details").Nodes())
                    SetMember(el, "GdprDeclarationDetails", "CreateDate", If(a.Gdpr Is Nothing, Now, CDate(a.Gdpr.Element(Ns + "CreateDate"))))
                    SetMember(el, "GdprDeclarationDetails", "EditDate", Now)
                    ' Inside the EU the service draws up the contract, which the add-on downloads.
                    SetMember(el, "GdprDeclarationDetails", "Contract", If(op = "RegisterGDPRInEU", String.Format("contracts/GDPR_{0}.pdf", a.CustomerID), Nothing))
                    a.Gdpr = el
                    Return True
                Case "GetGdprDeclarationDetails"
                    Return AccountOf(arg("customer"))?.Gdpr
                Case "GetGdprStatus"
                    Dim a = AccountOf(arg("customer"))
                    If a Is Nothing Then Return "Unknown"
                    Return If(a.Gdpr IsNot Nothing, "Signed", If(Now.Date <= a.GdprLimit, "MissingTolerated", "MissingPassed"))

                ' Add-on subscriptions
                Case "GetAddonSubscriptions"
                    Return If(AccountOf(s("APIKey"))?.Addons, New List(Of XElement))
                Case "GetAddonSubscriptionStatus"
                    Dim subs = If(AccountOf(s("APIKey"))?.Addons, New List(Of XElement)).Where(Function(x) Value(x, "AddonType") = s("AddonType")).ToList()
                    Dim ends = If(subs.Count = 0, Nothing, CType(subs.Max(Function(x) CDate(x.Element(Ns + "DateEnd"))), Date?))
                    Dim status = If(ends Is Nothing, "DoesNotExist", If(ends.Value >= Now, "Active", "Expired"))
                    Dim expiry = If(ends Is Nothing, New XElement(Ns + "ExpiryDate", New XAttribute(Xsi + "nil", True)), New XElement(Ns + "ExpiryDate", Text(ends.Value)))
                    Return New XElement(Ns + "AddonSubscriptionStatus", New XElement(Ns + "Status", status), expiry)
                Case "RegisterAddonTransactionCode"
                    response.Add(Member("NewEndDate", Date.MinValue), Member("ErrMessage", "The transaction code is not valid."))
                    Return False
            End Select
            Throw New NotSupportedException(op)
        End Function
    End Class
End Namespace
