' Hosts the add-in inside the ACT application. OnLoad hooks logon. AfterLogon builds the command
' button, picks the web-forms server, creates the SOAP client and puts the notifier on the top
' toolbar. A timer drives CheckServer, which polls the server on a background worker, works out
' the customer's registration status and fills the notifier with forms whose results are waiting.
' Clicking a notifier item starts ImportRecords, which loads the form's settings and runs the
' progress dialog into the shared Summary1. It then handles duplicates, children of imported
' results and orphaned child results before CreateLookupAndDisplayMessages shows the imported
' records and the outcome messages. Nearly all state lives in shared fields, so each step reads
' what an earlier step left there, such as the summaries, the session and the record manager
' position.
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Act
Imports DevComponents
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports System.Linq
Imports Fenmelix.AutomaticWebForms.ACTRecords
Imports System.ServiceModel
Imports System.Xml
Imports System.Text
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.ACTFunctions.ViewType
Imports Fenmelix.ACTExpo.FenmelixAddon.ActVersion
Imports System.Windows.Forms.DialogResult
Imports System.IO

''' <summary>
''' ACT calls OnLoad on this class through IPlugin. The handlers hooked from that call work through
''' the shared fields below, which keep their values from one logon to the next.
''' </summary>
Public Class Plugin
    Implements UI.IPlugin

    ''' <summary>
    ''' Add-in descriptor handed to the error handler, registration, command and log. Its
    ''' Registration is set in OnLoad and used again at logon and logoff. Its ApplicationSettings
    ''' supply the service limits, the customer ID and the API key.
    ''' </summary>
    Public Shared ThisAddon As FenmelixAddon = New FenmelixAddon("Automatic Web Forms", 370, v14_1, "", "")

    ' Declare global instance of ActApplication
    Public Shared WithEvents ACTAPPL As UI.ActApplication
    ''' <summary>
    ''' Command that owns the add-in's menu item and toolbar button. It is built in AfterLogon with
    ''' ShowInterface as its action, and ViewLoaded adds it to each view as it loads.
    ''' </summary>
    Public Shared AddonCommandInterface As ACTExpo.Command
    ''' <summary>
    ''' Summary of the current import pass. It is reset at the start of ImportRecords and filled by
    ''' the progress dialog, duplicate handling and manual validation, then read by the message
    ''' methods and CreateFinalLookup.
    ''' </summary>
    Shared Summary1 As ImportSummary
    ''' <summary>
    ''' Summary of the retry pass over orphaned child results in step 3. It is reset with Summary1
    ''' at each import and merged into Summary1 before the final messages.
    ''' </summary>
    Shared Summary2 As ImportSummary
    ''' <summary>
    ''' Import session registered at the start of ImportRecords. Its ID tags every result registered
    ''' as imported until the next ImportRecords call replaces it, and child imports and the orphan
    ''' chain reuse it.
    ''' </summary>
    Shared currentImportSession As AutoForms.ImportSession
    Public Const ALL_CATEGORIES As String = "All categories"
    Public Const BACKUP_FILE1 As String = "001.bak"
    Public Const BACKUP_FILE2 As String = "002.bak"
    Public Const NULL As String = "Null"
    Public Const SECONDOPTIN_URL_PLACEHOLDER As String = "[ConfirmationURL]"
    Public Const SECONDOPTIN_LINK_PLACEHOLDER As String = "[ConfirmationLink]"
    ''' <summary>
    ''' Candidate base addresses. CurrentServer indexes this array and GetAutoFormsServiceClient
    ''' appends the service path. Entry 1 can be overwritten from the registry at logon.
    ''' </summary>
    Friend Shared ServerAddress() As String = {"https://www.service-host.example", "http://localhost:60000", "http://localhost:60000"}
    ''' <summary>
    ''' Index into ServerAddress, chosen at logon. Only index 0 gets transport security in the
    ''' binding.
    ''' </summary>
    Friend Shared CurrentServer As Integer = 0
    Public Shared Log As ACTExpo.Files.TraceLog
    ''' <summary>
    ''' Customer record fetched once by CheckServerAsync and then kept. It supplies the API key and
    ''' customer ID used in nearly every service call, so imports fail while it is still Nothing.
    ''' </summary>
    Friend Shared CustomerUser As CustomerUser
    ''' <summary>
    ''' Recomputed by GetCustomerStatus on each successful check. IsImportAuthorized branches on it.
    ''' </summary>
    Friend Shared CustomerUserStatus As CustomerStatus
    Friend Shared IsValidCustomer As Boolean
    Friend Shared isCloseToExpire As Boolean
    Friend Shared AppSettingsLocation As ApplicationSettings.Location
    ''' <summary>
    ''' Polling timer. ActivateCheckTimer creates it, and every CheckServer call restarts it with a
    ''' five-minute interval.
    ''' </summary>
    Friend Shared WithEvents tmrServerCheck As Timer
    Friend Shared ACTNOTE As String = "ACT Note"
    Friend Shared ATTACHMENTS As String = "Attachments"
    Friend Shared FIRSTNAME_PREFIX As String = "First Name Prefix"
    Friend Shared ACTIVITY_DATE As String = "Activity Date"
    Friend Shared ACTIVITY_TIME As String = "Activity Time"
    ''' <summary>
    ''' Worker for the current server check. Every CheckServer call replaces it with a new instance.
    ''' </summary>
    Shared bg As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Client shared by the import code, built once at logon for the server chosen then. The
    ''' background check builds its own client on each run instead.
    ''' </summary>
    Friend Shared ServiceClient As AutomaticFormServiceSoapClient
    ''' <summary>
    ''' Maps dialling-code text to country name. It is filled by PopulateCountryDictionary during
    ''' AfterLogon.
    ''' </summary>
    Friend Shared dicCountries As Dictionary(Of String, String)
    ''' <summary>
    ''' Toolbar notifier. It stays Nothing when the top dock site is not found, and then CheckServer
    ''' returns at once.
    ''' </summary>
    Friend Shared WithEvents NewNotifier As NewNotifier
    Friend Shared IfNoDuplicateFoundDoNotCreateRecord As Boolean
    ''' <summary>
    ''' Cleared at the start of every import so a user picked in an earlier import does not carry
    ''' over.
    ''' </summary>
    Friend Shared ActivityScheduledForUser As Act.Framework.Users.User
    ''' <summary>
    ''' Record manager turn position. It is loaded from the form's import settings when an import
    ''' starts and saved back by CreateFinalLookup, but only when it differs from
    ''' oldLastPositionUsed.
    ''' </summary>
    Friend Shared LastPositionUsed As Integer
    ''' <summary>
    ''' Registry key "Application" under the add-in's key, opened or created at logon.
    ''' </summary>
    Friend Shared ApplicationKey As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Database name sent with GetForms. It is read from the registry under the real core database
    ''' name, so a value stored there replaces the name sent to the server.
    ''' </summary>
    Friend Shared CoreDatabaseName As String
    Shared oldLastPositionUsed As Integer
    Friend Shared AllFormsUploadCount As Integer = -1
    ''' <summary>
    ''' Only stores the application, hooks AfterLogon and the global exception handlers, and creates
    ''' the registration object. Everything that needs the framework's current user waits for
    ''' AfterLogon.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As UI.ActApplication) Implements UI.IPlugin.OnLoad

        Try
            ' Stored first because every other member reaches the application through the shared
            ' ACTAPPL field.
            ACTAPPL = actApp

            ' add handlers for required events
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            ' handle any exceptions
            Dim exHandler As ErrorHandler = New ErrorHandler(ThisAddon)
            ' Both unhandled-exception routes go to the same ErrorHandler: exceptions from any
            ' thread of the domain, and exceptions thrown on the Windows Forms message loop.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf exHandler.UnhandledException
            AddHandler Application.ThreadException, AddressOf exHandler.GlobalExceptionControl

            ThisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, False)

        Catch ex As Exception
            ' Any failure during load is shown in the add-in's error form instead of reaching ACT.
            Dim ef As Forms.FormError = New Forms.FormError(ThisAddon, ex.ToString)
            ef.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Runs after each logon and builds everything that needs a logged-on user, in an order that
    ''' matters. Registration is initialised first. CurrentServer must be final before
    ''' GetAutoFormsServiceClient builds the shared client. The command must exist before the
    ''' ViewLoaded handler uses it.
    ''' </summary>
    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)

        ' Registration is brought up to the logged-on user before anything else uses it;
        ' BeforeLogoff resets it.
        ThisAddon.Registration.InitializationAfterLogon()

        ' The icon resource name is the assembly's simple name (the text before the first comma of
        ' FullName) followed by ".Icon.ico". For example, "Fenmelix.AutomaticWebForms, Version=…"
        ' gives "Fenmelix.AutomaticWebForms.Icon.ico".
        AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, New Icon(Assembly.GetExecutingAssembly.GetManifestResourceStream(Assembly.GetExecutingAssembly.FullName.Split(New Char() {","c}).GetValue(0) & ".Icon.ico")), AddressOf ShowInterface)
        ' Visibility per view: a menu item on the main and detail views of contacts, companies,
        ' groups and opportunities, and a toolbar button only on the contact main view. Nothing
        ' appears on any file-attachment view.
        AddonCommandInterface.ShouldShowMenuItem(ContactMainFront) = True
        AddonCommandInterface.ShouldShowMenuItem(CompanyMainFront) = True
        AddonCommandInterface.ShouldShowMenuItem(GroupMainFront) = True
        AddonCommandInterface.ShouldShowMenuItem(OpportunityMainFront) = True

        AddonCommandInterface.ShouldShowToolbarButton(ContactMainFront) = True
        AddonCommandInterface.ShouldShowToolbarButton(CompanyMainFront) = False
        AddonCommandInterface.ShouldShowToolbarButton(GroupMainFront) = False
        AddonCommandInterface.ShouldShowToolbarButton(OpportunityMainFront) = False
        AddonCommandInterface.ShouldShowMenuItem(ContactDetailsFront) = True
        AddonCommandInterface.ShouldShowMenuItem(CompanyDetailsFront) = True
        AddonCommandInterface.ShouldShowMenuItem(GroupDetailsFront) = True
        AddonCommandInterface.ShouldShowMenuItem(OpportunityDetailsFront) = True
        AddonCommandInterface.ShouldShowToolbarButton(ContactDetailsFront) = False
        AddonCommandInterface.ShouldShowToolbarButton(CompanyDetailsFront) = False
        AddonCommandInterface.ShouldShowToolbarButton(GroupDetailsFront) = False
        AddonCommandInterface.ShouldShowToolbarButton(OpportunityDetailsFront) = False
        AddonCommandInterface.ShouldShowMenuItem(ContactMainFileAttachment) = False
        AddonCommandInterface.ShouldShowMenuItem(CompanyMainFileAttachment) = False
        AddonCommandInterface.ShouldShowMenuItem(GroupMainFileAttachment) = False
        AddonCommandInterface.ShouldShowMenuItem(OpportunityMainFileAttachment) = False
        AddonCommandInterface.ShouldShowMenuItem(ActivityMainFileAttachment) = False
        AddonCommandInterface.ShouldShowToolbarButton(ContactMainFileAttachment) = False
        AddonCommandInterface.ShouldShowToolbarButton(CompanyMainFileAttachment) = False
        AddonCommandInterface.ShouldShowToolbarButton(GroupMainFileAttachment) = False
        AddonCommandInterface.ShouldShowToolbarButton(OpportunityMainFileAttachment) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActivityMainFileAttachment) = False

        ' These handlers are removed in BeforeLogoff and attached again here at the next logon, so
        ' each session has one set.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

        ' Marker files pick a non-default server. The second file wins over the first, and with
        ' neither present entry 0 is used.
        Dim fiServer As FileInfo = New FileInfo("C:\Users\jdoe.FENMELIX\Desktop\1.txt")
        Dim fiServer2 As FileInfo = New FileInfo("C:\Users\jdoe.FENMELIX\Desktop\2.txt")
        If fiServer2.Exists Then
            CurrentServer = 2
        Else
            If fiServer.Exists Then
                CurrentServer = 1
            Else
                CurrentServer = 0
            End If
        End If
        ' The setting WebFormsServerURL under HKCU\Software\Fenmelix names the local server (its
        ' address in ServerAddress' local entry), else the maker's.
        Dim localServer As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "WebFormsServerURL", Nothing))
        ' CStr of a missing value gives Nothing, and VB string comparison treats Nothing as equal
        ' to String.Empty. A missing or empty setting therefore keeps the index chosen above.
        If localServer <> String.Empty Then
            ServerAddress(1) = localServer
            CurrentServer = 1
        End If

        ApplicationKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
        ' The core database name is both the value name and the default, so with no entry the name
        ' is used unchanged.
        CoreDatabaseName = ApplicationKey.GetValue(GetCoreDatabaseName(ACTAPPL), GetCoreDatabaseName(ACTAPPL))

        ' The log and the service client are created only after the server choice, so the client's
        ' endpoint follows it.
        Log = New ACTExpo.Files.TraceLog(ThisAddon, "Log.txt", True)
        ServiceClient = GetAutoFormsServiceClient()

        ' Must run only once per AfterLogon, because the dictionary is rebuilt from scratch each
        ' time.
        PopulateCountryDictionary()

        ' Remove the existing add-occurrence from all the views
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()

        ' A failed search returns an empty array, so the (0) index throws. The exception is
        ' swallowed and dsBarTop stays Nothing, which skips the notifier setup.
        Dim dsBarTop As DotNetBar.DockSite = Nothing
        Try
            dsBarTop = CType(ACTAPPL.Controls.Find("barTopDockSite", False)(0), DotNetBar.DockSite)
        Catch ex As Exception
        End Try

        If dsBarTop IsNot Nothing Then
            ' The notifier is attached to the first control of the dock site, which is cast to a
            ' bar.
            Dim bar As DotNetBar.Bar = CType(dsBarTop.Controls(0), DotNetBar.Bar)

            ' Walks backwards so RemoveAt does not shift items still to be checked. This clears
            ' any "AWF" item left from an earlier logon before a new notifier is built on the bar.
            For i As Integer = bar.Items.Count - 1 To 0 Step -1
                Dim item As DotNetBar.BaseItem = bar.Items(i)
                If item.Name = "AWF" Then
                    bar.Items.RemoveAt(i)
                End If
            Next

            ' The NewNotifier field is WithEvents, so the Notifier_ handlers below receive its
            ' events as soon as it is assigned.
            NewNotifier = New NewNotifier(bar)

        End If

    End Sub

    ''' <summary>
    ''' On each view change the command adds its button and menu item for the new view, closes the
    ''' results dropdown, and starts the polling timer if it does not exist yet.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As UI.ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))

        NewNotifier.mnuResultsDropdown.Visible = False

        ' ActivateCheckTimer returns at once when the timer already exists, so loading more views
        ' adds no extra timers.
        ActivateCheckTimer()
    End Sub

    Private Sub ACTAPP_UIClosing(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Undoes what AfterLogon set up for the session; AfterLogon attaches the handlers again at the
    ''' next logon.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)

        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded

        ThisAddon.Registration.ResetUser()

        ' DeactivateCheckTimer drops the timer reference, so the next ActivateCheckTimer builds a
        ' new timer.
        DeactivateCheckTimer()

    End Sub

    Public Sub OnUnLoad() Implements UI.IPlugin.OnUnLoad

    End Sub

    ' This functions launch the interface of the plugin
    Public Sub ShowInterface(ByVal Text As String)

        Using f As New frmMain
            f.ShowDialog()
        End Using

        CheckServer()

    End Sub

    ''' <summary>
    ''' Builds a new SOAP client for ServerAddress(CurrentServer), with limits read from user
    ''' settings. Any exception, such as a non-numeric setting in CInt, leaves the result Nothing. A
    ''' message appears only for EndpointNotFoundException.
    ''' </summary>
    Friend Shared Function GetAutoFormsServiceClient() As AutomaticFormServiceSoapClient

        GetAutoFormsServiceClient = Nothing

        Try
            ' Setup the binding
            Dim oBinding As BasicHttpBinding = New BasicHttpBinding
            With oBinding
                .Name = "Service1Soap"
                .CloseTimeout = New TimeSpan(0, 2, 0)
                .OpenTimeout = New TimeSpan(0, 2, 0)
                .ReceiveTimeout = New TimeSpan(0, 10, 0)
                .SendTimeout = New TimeSpan(0, 2, 0)
                .AllowCookies = False
                .BypassProxyOnLocal = False
                .HostNameComparisonMode = HostNameComparisonMode.StrongWildcard
                ' Size settings are in units of 1,024,000 bytes, so a setting of "5" gives
                ' 5,120,000 bytes.
                .MaxBufferSize = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_MESS_SIZE, ApplicationSettings.Location.UserSettings)) * 1024000
                .MaxBufferPoolSize = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_POOL_SIZE, ApplicationSettings.Location.UserSettings)) * 1024000
                ' In buffered transfer mode WCF requires MaxReceivedMessageSize to equal
                ' MaxBufferSize, so the value is copied, not read from its own setting.
                .MaxReceivedMessageSize = .MaxBufferSize
                .MessageEncoding = WSMessageEncoding.Text
                .TextEncoding = Encoding.UTF8
                .TransferMode = TransferMode.Buffered
                ' Transport security needs an https address. It is set only for index 0, so the
                ' other entries use the binding's default mode.
                If CurrentServer = 0 Then
                    .Security.Mode = BasicHttpSecurityMode.Transport
                End If
                .Security.Transport.ClientCredentialType = HttpClientCredentialType.None
                .Security.Transport.ProxyCredentialType = HttpProxyCredentialType.None
                .Security.Transport.Realm = ""
            End With

            ' Setup the XmlDictionnaryReaderQuotas
            Dim oReaderQuotas As XmlDictionaryReaderQuotas = New XmlDictionaryReaderQuotas
            With oReaderQuotas
                .MaxDepth = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_STRINGCONTENT_LENGTH, ApplicationSettings.Location.UserSettings))
                ' The quotas use the same 1,024,000 multiplier as the buffer sizes, except
                ' MaxDepth, which is a nesting level and is taken unscaled.
                .MaxStringContentLength = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_STRINGCONTENT_LENGTH, ApplicationSettings.Location.UserSettings)) * 1024000
                .MaxArrayLength = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_ARRAY_LENGTH, ApplicationSettings.Location.UserSettings)) * 1024000
                .MaxBytesPerRead = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_BYTESPERREAD, ApplicationSettings.Location.UserSettings)) * 1024000
                .MaxNameTableCharCount = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_NAMETABLECHAR_COUNT, ApplicationSettings.Location.UserSettings)) * 1024000
            End With
            ' Quotas are attached to the binding before the client is built from it.
            oBinding.ReaderQuotas = oReaderQuotas

            ' Setup the EndPoint
            Dim oEndPointAddress As EndpointAddress = New EndpointAddress(String.Format("{0}/AutomaticFormService.asmx", ServerAddress(CurrentServer)))

            ' Initialize the service client
            GetAutoFormsServiceClient = New AutomaticFormServiceSoapClient(oBinding, oEndPointAddress)
        Catch ex As Exception
            If TypeOf (ex) Is EndpointNotFoundException Then
                MessageBox.Show($"Unable to connect to server.{vbCrLf}Detailed message: {ex.Message}", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Derives the registration and account type from CustomerUser's service type and end date,
    ''' comparing UTC dates and ignoring the time of day. With no CustomerUser, or if anything
    ''' throws, the defaults of a new CustomerStatus are returned.
    ''' </summary>
    Friend Shared Function GetCustomerStatus() As CustomerStatus

        GetCustomerStatus = New CustomerStatus

        If CustomerUser IsNot Nothing Then
            Try
                ' Service type "T" means a trial, whatever the end date.
                If CustomerUser.ServiceType = "T" Then
                    GetCustomerStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredTrial
                Else
                    If Date.Compare(CustomerUser.DateEnd.Date, Date.UtcNow.Date) >= 0 Then
                        ' More than 14 days left counts as paid; 14 days or fewer, including an
                        ' end date of today, counts as close to renewal. An end date 20 days ahead
                        ' gives DateDiff 20 (paid), and one 14 days ahead gives 14 (close to
                        ' renew).
                        If DateDiff("d", Date.UtcNow.Date, CustomerUser.DateEnd.Date) > 14 Then
                            GetCustomerStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredPaid
                        Else
                            GetCustomerStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew
                        End If
                        ' Account type is set only for types "A" and "B"; any other type keeps the
                        ' default.
                        Select Case CustomerUser.ServiceType
                            Case "A"
                                GetCustomerStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Regular
                            Case "B"
                                GetCustomerStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro
                        End Select
                    Else
                        ' An end date before today marks the account as no longer registered.
                        If Date.Compare(CustomerUser.DateEnd.Date, Date.UtcNow.Date) < 0 Then GetCustomerStatus.RegistrationType = CustomerStatus.TypeOfRegistration.NotRegisteredAnymore
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

    End Function

    ''' <summary>
    ''' Imports one form's results into ACT. isValidation marks validation results: these go through
    ''' the progress dialog when the server says to import them directly, and otherwise through
    ''' one-by-one review. The steps run in this order: authorization, settings, session
    ''' registration, attachments, import, duplicates, children, then lookup and messages.
    ''' </summary>
    Public Shared Sub ImportRecords(ByVal form As AutoForm, ByVal formResults As List(Of FormResult), ByVal isValidation As Boolean)

        ' Both summaries start empty for every import; the orphan chain and CreateFinalLookup rely
        ' on Summary2 holding only this import's retry pass.
        Summary1 = New ImportSummary
        Summary2 = New ImportSummary
        ActivityScheduledForUser = Nothing

        Dim AllowedImportCount As Integer
        Dim isImportAuthorized As Boolean
        Try
            ' An exception here leaves isImportAuthorized False, so the import ends after the
            ' connection message.
            isImportAuthorized = Plugin.IsImportAuthorized(ServiceClient, AllowedImportCount)
        Catch ex As Exception
            TreatConnectionIssues(ex)
        End Try



        If Not isImportAuthorized Then
            Exit Sub
        End If


        Dim fvs As ValidationSettings = Nothing
        If isValidation Then
            ' Validation settings are fetched only to choose below between direct import and
            ' manual review.
            fvs = ServiceClient.GetValidationSettings(form.ID, CustomerUser.APIKey)
        End If

        Dim fis As FormImportSettings = Nothing
        ' Without import settings or the activity template the import cannot run, so a connection
        ' failure here ends it.
        Try
            fis = ServiceClient.GetImportSettings(form.ID)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Exit Sub
        End Try

        Dim ats As ActivityTemplateScheme = Nothing
        Try
            ats = ServiceClient.GetActivityTemplateScheme(form.ID, CustomerUser.APIKey)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Exit Sub
        End Try


        ' Resolves stored IDs into ACT objects before any record is written.
        Dim vfis As ValidatedImportSettings = GetValidatedImportSettings(fis)
        If vfis Is Nothing Then
            MessageBox.Show($"The import settings of the '{form.Name}' form are not up-to-date. Please check them at Import>Edit Import Settings... and try again.", ThisAddon.Name, MessageBoxButtons.OK)
            Exit Sub
        End If
        ' The starting position is stored twice so that CreateFinalLookup can tell whether the
        ' import moved it.
        If vfis.RecordManagerSettings IsNot Nothing AndAlso vfis.RecordManagerSettings.Turns IsNot Nothing Then
            LastPositionUsed = vfis.RecordManagerSettings.Turns.LastPositionUsed
            oldLastPositionUsed = LastPositionUsed
        End If

        ' When a new group is requested, an existing group with the generated name is reused. If
        ' none exists, vfis.Group stays Nothing and CreateFinalLookup creates the group.
        If vfis.CreateNewGroup Then
            vfis.Group = GetImportGroup(form, vfis)
        End If


        'Log This
        currentImportSession = New AutoForms.ImportSession
        currentImportSession.Date = Now
        currentImportSession.FormID = form.ID
        currentImportSession.UserID = ACTAPPL.ActFramework.CurrentUser.ID.ToString()
        Try
            currentImportSession = ServiceClient.RegisterImportSession(currentImportSession)
        Catch ex As Exception
            TreatConnectionIssues(ex)
        End Try

        ' The form's entity type ID is used as the table type for the lookup and for duplicate
        ' registration.
        Dim tt As ACTFunctions.TableType = form.EntityTypeID
        Dim lstFileAttachments As List(Of FileAttachment) = Nothing
        ' Attachments for all results are fetched in one call, with the result IDs joined by
        ' commas as "r1,r2,r3". Each returned attachment is then added to the result whose ID
        ' matches its FormResultID.
        If form.AttachmentDetails IsNot Nothing Then
            Dim lstFormResultsID As New List(Of String)
            For Each formResult In formResults
                lstFormResultsID.Add(formResult.ID)
            Next

            Try
                lstFileAttachments = ServiceClient.GetFileAttachments1(String.Join(",", lstFormResultsID.ToArray), CustomerUser.APIKey)
            Catch ex As Exception
                TreatConnectionIssues(ex)
            End Try
        End If
        If lstFileAttachments IsNot Nothing AndAlso lstFileAttachments.Count > 0 Then
            For Each fileAttachment As FileAttachment In lstFileAttachments
                Dim FormResultID As String = fileAttachment.FormResultID
                For Each formResult In formResults
                    If formResult.ID = FormResultID Then
                        If formResult.Attachments Is Nothing Then formResult.Attachments = New List(Of FileAttachment)
                        formResult.Attachments.Add(fileAttachment)
                    End If
                Next
            Next
        End If

        ' Ordinary results, and validation results flagged for direct import, go through the
        ' progress dialog. All other validation results are reviewed one record at a time.
        If (Not isValidation) OrElse (fvs IsNot Nothing AndAlso fvs.Data IsNot Nothing AndAlso fvs.Data.ValidationImportDirectly) Then

            ' The dialog gets Summary1 and its importSummary replaces Summary1 on OK. If it closes
            ' any other way, only CreateLookupAndDisplayMessages below still runs.
            Dim fri As frmImportResultsPB = New frmImportResultsPB(form, formResults, vfis, ats, currentImportSession, Summary1, isValidation)
            If fri.ShowDialog() = DialogResult.OK Then

                Summary1 = fri.importSummary
                If Summary1.Messages.Count > 0 Then
                    MessageBox.Show(Join(Summary1.Messages.ToArray, vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                ' Results held back as possible duplicates are resolved now, before any child
                ' import starts.
                If Summary1.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 0 Then
                    TreatPotentialDuplicates(form, Summary1, lstFileAttachments, tt, currentImportSession, vfis, ats)
                End If

                ' Orphaned child results hand control to the step 1 to 3 chain, which shows the
                ' summary and the lookup itself. This method exits so that work is not done twice.
                If Summary1.ChildResultsWithoutParent.Count > 0 Then
                    TreatChildResultsWithoutParentsStep1(form, tt, fis, vfis, ats, isValidation, lstFileAttachments)
                    Exit Sub
                Else
                    ' Otherwise, results whose parents are among this batch are imported next.
                    ImportChildrenResults(formResults)
                End If

                ' The summary is shown before the lookup and the per-reason messages that follow.
                DisplaySummary1Message()

            End If


        Else

            ' Manual review fills Summary1 directly: IDs for the lookup and the missing-record
            ' list.
            ImportValidationResultsManually(formResults, tt, form, vfis, ats)

        End If
        ' Runs after manual validation and after a completed or cancelled dialog, but not on the
        ' orphan path, which exited above.
        CreateLookupAndDisplayMessages(form, tt, fis, vfis)

    End Sub

    ''' <summary>
    ''' Imports child results of one form with that form's own settings and activity template. It
    ''' reuses the current session and passes Summary1, so its counts add to the parent import's. It
    ''' repeats ImportRecords' setup but does no authorization check, no session registration and no
    ''' attachment fetch; the caller fetches the attachments.
    ''' </summary>
    Private Shared Sub ImportChildrenResults(ByVal form As AutoForm, ByVal childrenResults As List(Of FormResult))
        Dim fis As FormImportSettings = Nothing
        Try
            fis = ServiceClient.GetImportSettings(form.ID)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Exit Sub
        End Try

        Dim ats As ActivityTemplateScheme = Nothing
        Try
            ats = ServiceClient.GetActivityTemplateScheme(form.ID, CustomerUser.APIKey)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Exit Sub
        End Try

        Dim vfis As ValidatedImportSettings = GetValidatedImportSettings(fis)
        If vfis Is Nothing Then
            MessageBox.Show($"The import settings of the '{form.Name}' form are not up-to-date. Please check them at Import>Edit Import Settings... and try again.", ThisAddon.Name, MessageBoxButtons.OK)
            Exit Sub
        End If
        ' This overwrites LastPositionUsed and its saved copy with the child form's position.
        If vfis.RecordManagerSettings IsNot Nothing AndAlso vfis.RecordManagerSettings.Turns IsNot Nothing Then
            LastPositionUsed = vfis.RecordManagerSettings.Turns.LastPositionUsed
            oldLastPositionUsed = LastPositionUsed
        End If

        If vfis.CreateNewGroup Then
            vfis.Group = GetImportGroup(form, vfis)
        End If

        Dim tt As ACTFunctions.TableType = form.EntityTypeID
        ' Passes False for isValidation: child results are always imported as ordinary results.
        Dim fri As frmImportResultsPB = New frmImportResultsPB(form, childrenResults, vfis, ats, currentImportSession, Summary1, False)
        If fri.ShowDialog() = DialogResult.OK Then
            If fri.importSummary.Messages.Count > 0 Then
                MessageBox.Show(Join(Summary1.Messages.ToArray, vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fetches the results whose parents are among the given results, groups them by form, attaches
    ''' their files and imports each group with the two-argument overload. Results r1 (form F1), r2
    ''' (F2) and r3 (F1) give {F1: [r1, r3], F2: [r2]}, so F1's import runs once for two results.
    ''' </summary>
    Private Shared Sub ImportChildrenResults(ByVal childrenResults As List(Of FormResult))
        Dim formResultsID As New List(Of String)
        For Each childResult In childrenResults
            formResultsID.Add(childResult.ID)
        Next

        ' The IDs go to the server as one comma-joined string.
        Dim lstGrandChildResults As List(Of FormResult) = ServiceClient.GetChildrenResultsWithClientDBParentID(Join(formResultsID.ToArray, ","))
        If lstGrandChildResults.Count > 0 Then
            Dim dicGrandChildrenResults As Dictionary(Of String, List(Of FormResult)) = New Dictionary(Of String, List(Of FormResult))
            For Each grandChildResult In lstGrandChildResults
                ' Grouping key is the form ID from each result's field schema.
                Dim FormID As String = grandChildResult.FieldSchema.FormID
                If dicGrandChildrenResults.ContainsKey(FormID) Then
                    dicGrandChildrenResults(FormID).Add(grandChildResult)
                Else
                    dicGrandChildrenResults.Add(FormID, New List(Of FormResult) From {grandChildResult})
                End If
            Next

            ' Forms are matched by ID against the customer's full form list. A group whose form is
            ' not in that list is skipped.
            Dim lstAllForms As List(Of Autoform) = ServiceClient.GetForms(CustomerUser.APIKey, CoreDatabaseName)
            For Each kvp As KeyValuePair(Of String, List(Of FormResult)) In dicGrandChildrenResults
                Dim Form As AutoForm = Nothing
                For Each aForm In lstAllForms
                    If aForm.ID = kvp.Key Then
                        Form = aForm
                        Exit For
                    End If
                Next

                If Form IsNot Nothing Then
                    Dim lstFileAttachments As List(Of FileAttachment) = Nothing
                    If Form.AttachmentDetails IsNot Nothing Then
                        Dim lstFormResultsID As New List(Of String)
                        For Each formResult In kvp.Value
                            lstFormResultsID.Add(formResult.ID)
                        Next

                        Try
                            lstFileAttachments = ServiceClient.GetFileAttachments1(String.Join(",", lstFormResultsID.ToArray), CustomerUser.APIKey)
                        Catch ex As Exception
                            TreatConnectionIssues(ex)
                        End Try
                    End If

                    ' Same matching as in ImportRecords: each attachment goes to the result of
                    ' this group with the same ID.
                    If lstFileAttachments IsNot Nothing AndAlso lstFileAttachments.Count > 0 Then
                        For Each fileAttachment As FileAttachment In lstFileAttachments
                            Dim FormResultID As String = fileAttachment.FormResultID
                            For Each aFormResult In kvp.Value
                                If aFormResult.ID = FormResultID Then
                                    If aFormResult.Attachments Is Nothing Then aFormResult.Attachments = New List(Of FileAttachment)
                                    aFormResult.Attachments.Add(fileAttachment)
                                End If
                            Next
                        Next
                    End If

                    ' Overload resolution picks the two-argument version, so this imports the
                    ' group instead of calling this method again.
                    ImportChildrenResults(Form, kvp.Value)
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Looks for an existing group named exactly as vfis.GetNewGroupName names it, using an
    ''' InFilterCriteria on the group name field that holds that one value. Returns the first match,
    ''' or Nothing.
    ''' </summary>
    Private Shared Function GetImportGroup(ByVal Form As AutoForm, ByVal vfis As ValidatedImportSettings) As Act.Framework.Groups.Group
        GetImportGroup = Nothing

        Dim fis(0) As Act.Framework.InFilterCriteria
        Dim Descriptor As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        Try
            Descriptor = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
        Catch ex As Exception

        End Try
        If Descriptor IsNot Nothing Then
            Dim werte(0) As String
            werte(0) = vfis.GetNewGroupName(Form)
            fis(0) = New Act.Framework.InFilterCriteria(Descriptor, werte)
        End If


        Dim gl As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroups(Nothing, fis)
        If gl.Count > 0 Then
            GetImportGroup = gl(0)
        End If

    End Function

    ''' <summary>
    ''' Turns the stored settings into live ACT objects: the group by GUID, history types by numeric
    ''' ID and the validation URL field by name. Entries that cannot be resolved stay unset, and
    ''' plain values are copied as they are. fis.Data must be present, and a non-empty GroupID must
    ''' be a valid GUID string, or the Guid constructor throws.
    ''' </summary>
    Friend Shared Function GetValidatedImportSettings(ByVal fis As FormImportSettings) As ValidatedImportSettings
        GetValidatedImportSettings = New ValidatedImportSettings

        If fis.Data.GroupID <> String.Empty Then
            Dim groups(0) As Guid
            groups(0) = New Guid(fis.Data.GroupID)

            ' An unknown group ID leaves Group unset instead of failing the import.
            Dim gl As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, groups)
            If gl.Count > 0 Then
                GetValidatedImportSettings.Group = gl(0)
            End If
        End If

        If fis.Data.HistoryID <> String.Empty Then
            Dim ht As Act.Framework.Histories.HistoryType = GetHistoryType(fis.Data.HistoryID)
            If ht IsNot Nothing Then
                GetValidatedImportSettings.HistoryType = ht
            End If
        End If

        If fis.Data.HistoryOptinID <> String.Empty Then
            Dim ht As Act.Framework.Histories.HistoryType = GetHistoryType(fis.Data.HistoryOptinID)
            If ht IsNot Nothing Then
                GetValidatedImportSettings.HistoryTypeOptin = ht
            End If
        End If

        If fis.Data.ValidationURLField <> String.Empty Then
            Dim FieldDescriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor = Nothing
            Try
                FieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(fis.Data.ValidationURLField, True)
            Catch ex As Exception

            End Try

            If FieldDescriptor IsNot Nothing Then
                Dim MaxStringSize As Integer = GetStringSizeAttribute(FieldDescriptor)
                ' The field is used only when it can hold at least 132 characters: a field of 128
                ' is rejected and one of 255 accepted. Otherwise ValidationURLField stays unset.
                If MaxStringSize >= 132 Then
                    GetValidatedImportSettings.ValidationURLField = fis.Data.ValidationURLField
                End If
            End If

        End If

        ' These values are copied without checks; CreateNewGroup with no resolvable group leads to
        ' group creation in CreateFinalLookup.
        GetValidatedImportSettings.CreateNewGroup = fis.Data.CreateNewGroup
        GetValidatedImportSettings.DisplayLookup = fis.Data.DisplayLookup
        GetValidatedImportSettings.GroupNameSyntax = fis.Data.GroupNameSyntax
        GetValidatedImportSettings.RegardingSyntax = fis.Data.RegardingSyntax
        GetValidatedImportSettings.DuplicateCheckFields = fis.Data.DuplicateCheckFields
        GetValidatedImportSettings.SettingsID = fis.ID
        GetValidatedImportSettings.Action = fis.Data.DuplicateManagementAction
        GetValidatedImportSettings.ValidationImportDirectly = fis.Data.ValidationImportDirectly
        GetValidatedImportSettings.RecordManagerSettings = fis.Data.RecordManagerSettings

    End Function

    ''' <summary>
    ''' Linear search through the database's history types. typeID must be numeric text, since CDbl
    ''' throws otherwise. "12" matches HistoryTypeId 12; no match returns Nothing.
    ''' </summary>
    Friend Shared Function GetHistoryType(ByVal typeID As String) As Act.Framework.Histories.HistoryType
        GetHistoryType = Nothing
        For Each ht In ACTAPPL.ActFramework.Histories.GetHistoryTypes
            If ht.HistoryTypeId = CDbl(typeID) Then Return ht
        Next
    End Function

    ''' <summary>
    ''' Creates the polling timer only once. A first interval of 500 ms makes the first check run
    ''' just after a view loads, and CheckServer then stretches the interval to five minutes.
    ''' </summary>
    Friend Sub ActivateCheckTimer()
        If tmrServerCheck Is Nothing Then
            tmrServerCheck = New Timer
            tmrServerCheck.Interval = 500
            tmrServerCheck.Enabled = True
            AddHandler tmrServerCheck.Tick, AddressOf CheckServer
        End If
    End Sub

    ''' <summary>
    ''' Unhooks the tick handler and drops the timer, so ActivateCheckTimer builds a new one.
    ''' </summary>
    Friend Sub DeactivateCheckTimer()
        If Not tmrServerCheck Is Nothing Then RemoveHandler tmrServerCheck.Tick, AddressOf CheckServer
        tmrServerCheck = Nothing
    End Sub

    ''' <summary>
    ''' Entry point for checks outside the timer: after an import, after the main form closes, and
    ''' from the notifier's refresh item.
    ''' </summary>
    Friend Shared Sub CheckServer()
        CheckServer(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Restarts the timer so the next tick comes five minutes (300,000 ms) from now, then starts
    ''' the check on a new BackgroundWorker so the UI thread is not blocked. A manual call therefore
    ''' also postpones the next automatic check.
    ''' </summary>
    Private Shared Sub CheckServer(ByVal sender As Object, ByVal e As EventArgs)

        ' Without a notifier there is nothing to update, so nothing is polled.
        If NewNotifier Is Nothing Then Exit Sub

        If tmrServerCheck Is Nothing Then
            tmrServerCheck = New Timer
        Else
            tmrServerCheck.Enabled = False
        End If

        tmrServerCheck.Enabled = True
        tmrServerCheck.Interval = 300000

        bg = New System.ComponentModel.BackgroundWorker
        ' The worker is new, so RemoveHandler has nothing to remove and only one DoWork handler is
        ' attached.
        RemoveHandler bg.DoWork, AddressOf CheckServerAsync
        AddHandler bg.DoWork, AddressOf CheckServerAsync

        Try
            ' RunWorkerAsync throws only if the worker is already busy, which a newly built worker
            ' is not; the empty Catch swallows any such exception.
            bg.RunWorkerAsync()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and builds its own client. The steps are reachability, a daily
    ''' update check, customer lookup and status, then the results still to import for each form;
    ''' several steps can end the check early. Every exception is swallowed, so a failed check
    ''' leaves the notifier as it was, apart from any status already set.
    ''' </summary>
    Private Shared Sub CheckServerAsync(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Try

            If NewNotifier Is Nothing Then Exit Sub

            Dim client As AutomaticFormServiceSoapClient = GetAutoFormsServiceClient()
            If Not client Is Nothing Then

                Dim StatusMessage As String = Nothing
                Dim isServerReachable As Boolean
                Try
                    ' An exception here leaves isServerReachable False, so it is treated like an
                    ' unreachable server.
                    isServerReachable = client.isServerReachable(StatusMessage)
                Catch ex As Exception

                End Try

                If Not isServerReachable Then
                    NewNotifier.CurrentStatus = NewNotifier.Status.NotConnected
                    If StatusMessage <> String.Empty Then
                        ' The text goes through Invoke when off the UI thread, because a Windows
                        ' Forms control must be changed on the thread that created it.
                        If NewNotifier.InvokeRequired Then NewNotifier.Invoke(New MethodInvoker(Sub() NewNotifier.Text = StatusMessage)) Else NewNotifier.Text = StatusMessage
                    End If
                    Exit Sub
                End If

                Dim LastSoftwareUpdateCheck As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTSOFTWAREUPDATE_CHECK, ApplicationSettings.Location.UserSettings)
                ' Skipped when the stored setting equals today's date in its default string form,
                ' so the stored value must use the same format to match.
                If LastSoftwareUpdateCheck <> Date.Now.Date.ToString Then
                    Dim lstUpdates As List(Of SoftUpdate) = Nothing
                    Try
                        lstUpdates = client.GetSoftwareUpdates("1", ThisAddon.Version)
                    Catch ex As Exception

                    End Try

                    If lstUpdates IsNot Nothing AndAlso lstUpdates.Count > 0 Then
                        For Each SoftwareUpdate In lstUpdates
                            If SoftwareUpdate IsNot Nothing Then
                                ' Keeps the highest level among the updates: levels 1, 3 and 2
                                ' leave 3.
                                If SoftwareUpdate.Level > NewNotifier.CurrentSoftStatus Then
                                    NewNotifier.CurrentSoftStatus = SoftwareUpdate.Level
                                End If
                            End If
                        Next
                    Else
                        ' No updates, or a failed request, resets the update status to None.
                        NewNotifier.CurrentSoftStatus = NewNotifier.SoftStatus.None
                    End If

                End If

                ' A critical update blocks everything else: the label is drawn and no customer or
                ' form data is fetched.
                If NewNotifier.CurrentSoftStatus = NewNotifier.SoftStatus.CriticalUpdate Then
                    NewNotifier.GenerateLabel()
                    Exit Sub
                Else
                    ' The customer is fetched only while still unknown and is kept afterwards.
                    If CustomerUser Is Nothing Then
                        Try
                            CustomerUser = client.GetUser(ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID, ApplicationSettings.Location.UserSettings), ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY, ApplicationSettings.Location.UserSettings))
                        Catch ex As Exception

                        End Try
                    End If

                    If CustomerUser IsNot Nothing Then
                        CustomerUserStatus = GetCustomerStatus()
                        ' Compares by the enum's declared order. A status that fails this keeps
                        ' the previous IsValidCustomer and notifier status.
                        If CustomerUserStatus.RegistrationType >= CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew Then
                            IsValidCustomer = True
                            NewNotifier.CurrentStatus = NewNotifier.Status.ValidUserConnected
                        End If
                    Else
                        ' Without a customer, form results cannot be queried, so the check stops
                        ' with the unregistered status.
                        IsValidCustomer = False
                        NewNotifier.CurrentStatus = NewNotifier.Status.Unregistered
                        Exit Sub
                    End If
                End If

                Dim lstAllForms As List(Of Autoform) = Nothing
                Try
                    lstAllForms = client.GetForms(CustomerUser.APIKey, CoreDatabaseName)
                Catch ex As Exception

                End Try

                If lstAllForms IsNot Nothing Then
                    ' Three parallel arrays indexed like lstAllForms: pending ordinary results,
                    ' the subset of those not waiting on an unimported parent, and pending
                    ' validation results.
                    Dim lstNonImportedResults(lstAllForms.Count - 1) As List(Of FormResult)
                    Dim lstNonImportedResultsNotTiedToNonImportedParents(lstAllForms.Count - 1) As List(Of FormResult)
                    Dim lstNonImportedValidationResults(lstAllForms.Count - 1) As List(Of FormResult)

                    For i As Integer = 0 To lstAllForms.Count - 1 Step 1
                        lstNonImportedResults(i) = client.GetNonValidationResultsNotAlreadyImported(lstAllForms(i).ID, CustomerUser.APIKey)
                        If lstNonImportedResults(i) IsNot Nothing Then
                            lstNonImportedResultsNotTiedToNonImportedParents(i) = New List(Of FormResult)
                            For Each aRes As FormResult In lstNonImportedResults(i)
                                ' Results tied to a parent not yet imported are not offered on
                                ' their own in the notifier.
                                If Not aRes.IsTiedToNonImportedParent Then
                                    lstNonImportedResultsNotTiedToNonImportedParents(i).Add(aRes)
                                End If
                            Next
                        End If
                    Next

                    For i As Integer = 0 To lstAllForms.Count - 1 Step 1
                        lstNonImportedValidationResults(i) = client.GetValidationResultsNotAlreadyImported(lstAllForms(i).ID, CustomerUser.APIKey)
                    Next

                    ' The notifier is cleared only after every per-form call has returned. A
                    ' failure part way jumps to the outer Catch and leaves the old items in place.
                    NewNotifier.Reset()

                    If lstNonImportedResultsNotTiedToNonImportedParents IsNot Nothing Then
                        For i As Integer = 0 To lstAllForms.Count - 1 Step 1
                            If lstNonImportedResultsNotTiedToNonImportedParents(i) IsNot Nothing AndAlso lstNonImportedResultsNotTiedToNonImportedParents(i).Count > 0 Then
                                ' One item per form that has pending ordinary results; forms with
                                ' none add nothing.
                                NewNotifier.AddNotificationItem(New ResultNotification(lstAllForms(i), lstNonImportedResultsNotTiedToNonImportedParents(i), ResultNotification.ResultNotificationType.Result))
                            End If
                        Next
                    End If

                    If lstNonImportedValidationResults IsNot Nothing Then
                        For i As Integer = 0 To lstAllForms.Count - 1 Step 1
                            If lstNonImportedValidationResults(i) IsNot Nothing AndAlso lstNonImportedValidationResults(i).Count > 0 Then
                                NewNotifier.AddNotificationItem(New ResultNotification(lstAllForms(i), lstNonImportedValidationResults(i), ResultNotification.ResultNotificationType.Validation))
                            End If
                        Next
                    End If

                    ' The label is drawn from the items added just above.
                    NewNotifier.GenerateLabel()
                End If
            Else
                ' A client that could not be built counts as not connected.
                NewNotifier.CurrentStatus = NewNotifier.Status.NotConnected
                Exit Sub
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Starts an import for the clicked form; an item of type Validation imports its results as
    ''' validation results.
    ''' </summary>
    Private Shared Sub Notifier_NotificationItemClicked(rn As ResultNotification) Handles NewNotifier.NotificationItemClicked

        NewNotifier.mnuResultsDropdown.Visible = False
        ImportRecords(rn.Form, rn.lstResults, rn.Type = ResultNotification.ResultNotificationType.Validation)

    End Sub

    Private Shared Sub Notifier_RefreshMenuClicked() Handles NewNotifier.RefreshMenuClicked

        CheckServer()

    End Sub

    ''' <summary>
    ''' Fetches the update list again with the shared client and shows it. An exception here is not
    ''' caught in this method.
    ''' </summary>
    Private Shared Sub Notifier_SoftwareUpdateItemClicked() Handles NewNotifier.SoftwareUpdateItemClicked

        If ServiceClient IsNot Nothing Then
            Dim lstUpdates As List(Of SoftUpdate) = ServiceClient.GetSoftwareUpdates("1", ThisAddon.Version)
            If lstUpdates IsNot Nothing AndAlso lstUpdates.Count > 0 Then
                Dim frm As frmSoftwareUpdate = New frmSoftwareUpdate(lstUpdates)
                frm.ShowDialog()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user resolve each result held back as a possible duplicate, then registers the
    ''' outcome on the server and counts it in summary. NoDecision and NoImportEver count as skipped
    ''' and UpdatedExisting as updated. ImportAnyway runs the post-import treatment without changing
    ''' a count here.
    ''' </summary>
    Friend Shared Sub TreatPotentialDuplicates(ByVal form As AutoForm, ByRef summary As ImportSummary, ByVal fileAttachmentsList As List(Of FileAttachment), ByVal tt As ACTFunctions.TableType, ByVal importSession As AutoForms.ImportSession, ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme)

        ' Treat potential duplicates (either manually or based on client instructions)
        If MessageBox.Show($"{summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count} record{IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "s", "")} {IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "are", "is")} potentially {IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "duplicates of", "a duplicate of an")} existing record{IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "s", "")} and need{IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "", "s")} to be treated manually. Do you want to do this now?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then

            Dim i As Integer

            For Each kvp As KeyValuePair(Of FormResult, List(Of Guid)) In summary.ResultsTemporarilySkippedBecauseDuplicatesFound
                Dim aFormResult As AutoForms.FormResult = kvp.Key
                Dim lstActIDs As List(Of Guid) = kvp.Value

                Dim childrenResults As List(Of FormResult) = Nothing
                Dim existingEntity As Object = Nothing
                Dim existingEntity2 As Object = Nothing
                i += 1
                ' Progress text such as "2 out of 5" for the duplicate dialog.
                Dim sProgress As String = $"{i} out of {summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Keys.Count}"
                ' The branches below read existingEntity and existingEntity2 after this call.
                Dim dtr As DuplicateTreatmentResult = ACTRecords.TreatDuplicateRecord(aFormResult, summary, lstActIDs, fileAttachmentsList, form, vfis.DuplicateCheckFields, childrenResults, existingEntity, existingEntity2, sProgress)
                Select Case dtr
                    Case DuplicateTreatmentResult.NoDecision
                        ' No decision is not registered on the server; it only raises the skipped
                        ' count.
                        summary.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount += 1
                    Case DuplicateTreatmentResult.NoImportEver
                        'End the record as "not to be imported ever" if the client said so
                        Try
                            ' A result with children is registered together with those children
                            ' and, when a matching record exists, that record's ID and table type.
                            childrenResults = ServiceClient.GetFormResultChildrenResults(aFormResult.ID)
                        Catch ex As Exception
                            TreatConnectionIssues(ex)
                            childrenResults = Nothing
                        End Try
                        If childrenResults IsNot Nothing AndAlso childrenResults.Count > 0 Then
                            'Log This - Start 
                            If existingEntity IsNot Nothing Then
                                Dim existingRecordInfo As New AutoForms.ACTRecordInfo
                                existingRecordInfo.ID = existingEntity.ID.ToString
                                existingRecordInfo.TableType = tt
                                Try
                                    ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, aFormResult.ID, childrenResults, existingRecordInfo)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                            Else
                                Try
                                    ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, aFormResult.ID, childrenResults, Nothing)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                            End If
                            'Log This - End
                        Else
                            ' A child result with no matching record is neither linked nor
                            ' registered.
                            If aFormResult.RelationToParent IsNot Nothing AndAlso aFormResult.RelationToParent.ParentResultID <> String.Empty Then 'we're dealing with child
                                If existingEntity IsNot Nothing Then
                                    ACTRecords.LinkParentRecordToReplacementChild(existingEntity, aFormResult)
                                    Try
                                        ServiceClient.RegisterSuccessfulResultImport(importSession.ID, aFormResult.ID)
                                    Catch ex As Exception
                                        TreatConnectionIssues(ex)
                                    End Try
                                End If
                            Else
                                'Log This - Start
                                Try
                                    ServiceClient.RegisterSuccessfulResultImport(importSession.ID, aFormResult.ID)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                                'Log This - End
                            End If
                        End If
                        summary.ResultsPermanentlySkippedBecauseDontWantToImport += 1
                    Case DuplicateTreatmentResult.UpdatedExisting
                        ' The last two flags of Treat differ by decision: False, True here; False,
                        ' False for ImportAnyway; and True, True in manual validation.
                        PostImportTreatment.Treat(existingEntity, existingEntity2, aFormResult, form, vfis, ats, False, True)
                        Try
                            childrenResults = ServiceClient.GetFormResultChildrenResults(aFormResult.ID)
                        Catch ex As Exception
                            TreatConnectionIssues(ex)
                            childrenResults = Nothing
                        End Try

                        'Log This - Start
                        If childrenResults IsNot Nothing AndAlso childrenResults.Count > 0 Then
                            If existingEntity IsNot Nothing Then
                                Dim existingRecordInfo As New AutoForms.ACTRecordInfo
                                existingRecordInfo.ID = existingEntity.ID.ToString
                                existingRecordInfo.TableType = tt
                                Try
                                    ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, aFormResult.ID, childrenResults, existingRecordInfo)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                            End If
                        Else
                            Try
                                ServiceClient.RegisterSuccessfulResultImport(importSession.ID, aFormResult.ID)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try
                        End If
                        'Log This - End
                        summary.RecordUpdatedCount += 1
                    Case DuplicateTreatmentResult.ImportAnyway
                        PostImportTreatment.Treat(existingEntity, existingEntity2, aFormResult, form, vfis, ats, False, False)
                        ' Unlike the branches above, this fetch and the use of existingEntity.ID
                        ' below run without a Try block.
                        childrenResults = ServiceClient.GetFormResultChildrenResults(aFormResult.ID)
                        If childrenResults IsNot Nothing AndAlso childrenResults.Count > 0 Then
                            Dim existingRecordInfo As New AutoForms.ACTRecordInfo
                            existingRecordInfo.ID = existingEntity.ID.ToString
                            existingRecordInfo.TableType = tt
                            'Log This - Start
                            Try
                                ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, aFormResult.ID, childrenResults, existingRecordInfo)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try
                            'Log This - End
                        Else
                            Try
                                'Log This - Start
                                ServiceClient.RegisterSuccessfulResultImport(importSession.ID, aFormResult.ID)
                                'Log This - End
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try
                        End If


                End Select


            Next
        End If


    End Sub

    ''' <summary>
    ''' Each validation result names the ACT record it validates by a GUID string. The record is
    ''' loaded for the table type and shown with the result in the details and merge form. Only a
    ''' single found record is offered; other table types, failed lookups and missing records go to
    ''' the missing-record list. RecordIDToValidate must be a valid GUID string.
    ''' </summary>
    Private Shared Sub ImportValidationResultsManually(ByVal lstFormResultsToBeImported As List(Of FormResult), ByVal tt As ACTFunctions.TableType, ByVal currentForm As AutoForm, ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme)

        For i As Integer = 0 To lstFormResultsToBeImported.Count - 1 Step 1
            Dim aFormResult As FormResult = lstFormResultsToBeImported(i)
            Dim recordID(0) As Guid
            recordID(0) = New Guid(aFormResult.RecordIDToValidate)

            Dim lst As Object = Nothing

            ' Only the four entity table types are handled; any other type leaves lst Nothing.
            Select Case tt
                Case ACTFunctions.TableType.Contact
                    Try
                        lst = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordID)
                    Catch ex As Exception

                    End Try
                Case ACTFunctions.TableType.Company
                    Try
                        lst = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordID)
                    Catch ex As Exception

                    End Try
                Case ACTFunctions.TableType.Group
                    Try
                        lst = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordID)
                    Catch ex As Exception

                    End Try
                Case ACTFunctions.TableType.Opportunity
                    Try
                        lst = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordID)
                    Catch ex As Exception

                    End Try
            End Select

            ' lst is late-bound, so Count and the index work on any of the four list types.
            If lst IsNot Nothing AndAlso lst.Count = 1 Then
                Dim fd As frmDetailsAndMergeOptions = New frmDetailsAndMergeOptions(aFormResult, lst(0), tt, Nothing, True)
                If fd.ShowDialog() = DialogResult.OK Then

                    Select Case fd.ReturnedResult
                        ' No decision makes no server call, so the result is not registered.
                        Case DuplicateTreatmentResult.NoDecision

                        Case DuplicateTreatmentResult.NoImportEver
                            'End the record as "not to be imported ever" if the client said so
                            Try
                                ServiceClient.RegisterSuccessfulResultImport(currentImportSession.ID, aFormResult.ID)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try
                        Case DuplicateTreatmentResult.UpdatedExisting
                            ' The validated record joins the final lookup and is registered before
                            ' the post-import treatment runs.
                            Summary1.ActIDsForFinalLookup.Add(recordID(0))
                            Try
                                ServiceClient.RegisterSuccessfulResultImport(currentImportSession.ID, aFormResult.ID)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try
                            PostImportTreatment.Treat(lst(0), Nothing, aFormResult, currentForm, vfis, ats, True, True)
                    End Select
                End If
            Else
                ' Reported afterwards by
                ' ShowCantImportValidationResultBecauseMissingRecordSummary1.
                Summary1.lstValidationResultsNotImportedBecauseMissingRecord.Add(aFormResult)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Decides from CustomerUserStatus whether an import may start, and sets AllowedImportCount.
    ''' The server supplies the count on the trial path, and paid accounts get 100000. Statuses
    ''' outside both branches return False without a message.
    ''' </summary>
    Friend Shared Function IsImportAuthorized(ByVal svc As AutomaticFormServiceSoapClient, ByRef AllowedImportCount As Integer) As Boolean
        IsImportAuthorized = False

        ' Relies on the declared order of TypeOfRegistration. Every value from RegisteredTrial
        ' upward (trial and expired accounts) takes the trial check. The ElseIf below is only
        ' reached because RegisteredPaid and RegisteredCloseToRenew sort below RegisteredTrial.
        ' Reordering the enum changes who is allowed to import.
        If CustomerUserStatus.RegistrationType >= CustomerStatus.TypeOfRegistration.RegisteredTrial Then
            Dim isTrialOver As Boolean
            Try
                isTrialOver = ServiceClient.isTrialOver1(CustomerUser.CustomerID, CustomerUser.APIKey, AllowedImportCount)
            Catch ex As Exception
                TreatConnectionIssues(ex)
            End Try

            ' When the limit is reached the user is told and the pricing page is opened with the
            ' customer ID; a failure to open the page is ignored.
            If isTrialOver Then
                MessageBox.Show("You have already imported in the last 30 days the maximum number of form results allowed by the free version.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Try
                    Process.Start("http://portal.service-host.example/Pricing.aspx?ID=" & CustomerUser.CustomerID)
                Catch ex As Exception

                End Try
                IsImportAuthorized = False

            Else
                IsImportAuthorized = True
            End If

        ElseIf CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredPaid OrElse CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew Then
            ' A fixed high count for paid and close-to-renew accounts.
            AllowedImportCount = 100000
            IsImportAuthorized = True
        End If

    End Function

    ''' <summary>
    ''' Maps international dialling codes, held as text, to country names. Keys must be unique,
    ''' because Dictionary.Add throws on a duplicate key and that would break AfterLogon; names may
    ''' repeat. Lookups need the exact code text, so "1" and "1264" are different entries.
    ''' </summary>
    Friend Shared Sub PopulateCountryDictionary()

        dicCountries = New Dictionary(Of String, String)

        dicCountries.Add("213", "Algeria")
        dicCountries.Add("376", "Andorra")
        dicCountries.Add("244", "Angola")
        dicCountries.Add("1264", "Anguilla")
        dicCountries.Add("1268", "Antigua & Barbuda")
        dicCountries.Add("599", "Antilles")
        dicCountries.Add("54", "Argentina")
        dicCountries.Add("374", "Armenia")
        dicCountries.Add("297", "Aruba")
        dicCountries.Add("247", "Ascension Island")
        dicCountries.Add("61", "Australia")
        dicCountries.Add("43", "Austria")
        dicCountries.Add("994", "Azerbaijan")
        dicCountries.Add("1242", "Bahamas")
        dicCountries.Add("973", "Bahrain")
        dicCountries.Add("880", "Bangladesh")
        dicCountries.Add("1246", "Barbados")
        dicCountries.Add("375", "Belarus")
        dicCountries.Add("32", "Belgium")
        dicCountries.Add("501", "Belize")
        dicCountries.Add("229", "Benin")
        dicCountries.Add("1441", "Bermuda")
        dicCountries.Add("975", "Bhutan")
        dicCountries.Add("591", "Bolivia")
        dicCountries.Add("387", "Bosnia Herzegovina")
        dicCountries.Add("267", "Botswana")
        dicCountries.Add("55", "Brazil")
        dicCountries.Add("673", "Brunei")
        dicCountries.Add("359", "Bulgaria")
        dicCountries.Add("226", "Burkina Faso")
        dicCountries.Add("257", "Burundi")
        dicCountries.Add("855", "Cambodia")
        dicCountries.Add("237", "Cameroon")
        ' Key "1C" keeps Canada separate from "1", the United States entry.
        dicCountries.Add("1C", "Canada")
        dicCountries.Add("238", "Cape Verde Islands")
        dicCountries.Add("1345", "Cayman Islands")
        dicCountries.Add("236", "Central African Republic")
        dicCountries.Add("56", "Chile")
        dicCountries.Add("86", "China")
        dicCountries.Add("57", "Colombia")
        dicCountries.Add("269", "Comoros")
        dicCountries.Add("242", "Congo")
        dicCountries.Add("682", "Cook Islands")
        dicCountries.Add("506", "Costa Rica")
        dicCountries.Add("385", "Croatia")
        dicCountries.Add("53", "Cuba")
        dicCountries.Add("90392", "Cyprus North")
        dicCountries.Add("357", "Cyprus South")
        dicCountries.Add("42", "Czech Republic")
        dicCountries.Add("45", "Denmark")
        dicCountries.Add("2463", "Diego Garcia")
        dicCountries.Add("253", "Djibouti")
        dicCountries.Add("1809", "Dominican Republic")
        dicCountries.Add("593", "Ecuador")
        dicCountries.Add("20", "Egypt")
        dicCountries.Add("353", "Eire")
        dicCountries.Add("503", "El Salvador")
        dicCountries.Add("240", "Equatorial Guinea")
        dicCountries.Add("291", "Eritrea")
        dicCountries.Add("372", "Estonia")
        dicCountries.Add("251", "Ethiopia")
        dicCountries.Add("500", "Falkland Islands")
        dicCountries.Add("298", "Faroe Islands")
        dicCountries.Add("679", "Fiji")
        dicCountries.Add("358", "Finland")
        dicCountries.Add("33", "France")
        dicCountries.Add("594", "French Guiana")
        dicCountries.Add("689", "French Polynesia")
        dicCountries.Add("241", "Gabon")
        dicCountries.Add("220", "Gambia")
        dicCountries.Add("7880", "Georgia")
        dicCountries.Add("49", "Germany")
        dicCountries.Add("233", "Ghana")
        dicCountries.Add("350", "Gibraltar")
        dicCountries.Add("30", "Greece")
        dicCountries.Add("299", "Greenland")
        dicCountries.Add("1473", "Grenada")
        dicCountries.Add("590", "Guadeloupe")
        dicCountries.Add("671", "Guam")
        dicCountries.Add("502", "Guatemala")
        dicCountries.Add("224", "Guinea")
        dicCountries.Add("245", "Guinea - Bissau")
        dicCountries.Add("592", "Guyana")
        dicCountries.Add("509", "Haiti")
        dicCountries.Add("504", "Honduras")
        dicCountries.Add("852", "Hong Kong")
        dicCountries.Add("36", "Hungary")
        dicCountries.Add("354", "Iceland")
        dicCountries.Add("91", "India")
        dicCountries.Add("62", "Indonesia")
        dicCountries.Add("98", "Iran")
        dicCountries.Add("964", "Iraq")
        dicCountries.Add("972", "Israel")
        dicCountries.Add("39", "Italy")
        dicCountries.Add("225", "Ivory Coast")
        dicCountries.Add("1876", "Jamaica")
        dicCountries.Add("81", "Japan")
        dicCountries.Add("962", "Jordan")
        dicCountries.Add("254", "Kenya")
        dicCountries.Add("686", "Kiribati")
        dicCountries.Add("850", "Korea North")
        dicCountries.Add("82", "Korea South")
        dicCountries.Add("965", "Kuwait")
        dicCountries.Add("996", "Kyrgyzstan")
        dicCountries.Add("856", "Laos")
        dicCountries.Add("371", "Latvia")
        dicCountries.Add("961", "Lebanon")
        dicCountries.Add("266", "Lesotho")
        dicCountries.Add("231", "Liberia")
        dicCountries.Add("218", "Libya")
        dicCountries.Add("417", "Liechtenstein")
        dicCountries.Add("370", "Lithuania")
        dicCountries.Add("352", "Luxembourg")
        dicCountries.Add("853", "Macao")
        dicCountries.Add("389", "Macedonia")
        dicCountries.Add("261", "Madagascar")
        dicCountries.Add("265", "Malawi")
        dicCountries.Add("60", "Malaysia")
        dicCountries.Add("960", "Maldives")
        dicCountries.Add("223", "Mali")
        dicCountries.Add("356", "Malta")
        dicCountries.Add("692", "Marshall Islands")
        dicCountries.Add("596", "Martinique")
        dicCountries.Add("222", "Mauritania")
        dicCountries.Add("52", "Mexico")
        dicCountries.Add("691", "Micronesia")
        dicCountries.Add("373", "Moldova")
        dicCountries.Add("377", "Monaco")
        dicCountries.Add("976", "Mongolia")
        dicCountries.Add("1664", "Montserrat")
        dicCountries.Add("212", "Morocco")
        dicCountries.Add("258", "Mozambique")
        dicCountries.Add("95", "Myanmar")
        dicCountries.Add("264", "Namibia")
        dicCountries.Add("674", "Nauru")
        dicCountries.Add("977", "Nepal")
        dicCountries.Add("31", "Netherlands")
        dicCountries.Add("687", "New Caledonia")
        dicCountries.Add("64", "New Zealand")
        dicCountries.Add("505", "Nicaragua")
        dicCountries.Add("227", "Niger")
        dicCountries.Add("234", "Nigeria")
        dicCountries.Add("683", "Niue")
        dicCountries.Add("672", "Norfolk Islands")
        dicCountries.Add("670", "Northern Marianas")
        dicCountries.Add("47", "Norway")
        dicCountries.Add("968", "Oman")
        dicCountries.Add("680", "Palau")
        dicCountries.Add("507", "Panama")
        dicCountries.Add("675", "Papua New Guinea")
        dicCountries.Add("595", "Paraguay")
        dicCountries.Add("51", "Peru")
        dicCountries.Add("63", "Philippines")
        dicCountries.Add("48", "Poland")
        dicCountries.Add("351", "Portugal")
        dicCountries.Add("1787", "Puerto Rico")
        dicCountries.Add("974", "Qatar")
        dicCountries.Add("262", "Reunion")
        dicCountries.Add("40", "Romania")
        dicCountries.Add("7", "Russia")
        dicCountries.Add("250", "Rwanda")
        dicCountries.Add("378", "San Marino")
        dicCountries.Add("239", "Sao Tome & Principe")
        dicCountries.Add("966", "Saudi Arabia")
        dicCountries.Add("221", "Senegal")
        dicCountries.Add("381", "Serbia")
        dicCountries.Add("248", "Seychelles")
        dicCountries.Add("232", "Sierra Leone")
        dicCountries.Add("65", "Singapore")
        dicCountries.Add("421", "Slovak Republic")
        dicCountries.Add("386", "Slovenia")
        dicCountries.Add("677", "Solomon Islands")
        dicCountries.Add("252", "Somalia")
        dicCountries.Add("27", "South Africa")
        dicCountries.Add("34", "Spain")
        dicCountries.Add("94", "Sri Lanka")
        dicCountries.Add("290", "St. Helena")
        dicCountries.Add("1869", "St. Kitts")
        dicCountries.Add("1758", "St. Lucia")
        dicCountries.Add("249", "Sudan")
        dicCountries.Add("597", "Suriname")
        dicCountries.Add("268", "Swaziland")
        dicCountries.Add("46", "Sweden")
        dicCountries.Add("41", "Switzerland")
        dicCountries.Add("963", "Syria")
        dicCountries.Add("886", "Taiwan")
        dicCountries.Add("66", "Thailand")
        dicCountries.Add("228", "Togo")
        dicCountries.Add("676", "Tonga")
        dicCountries.Add("1868", "Trinidad & Tobago")
        dicCountries.Add("216", "Tunisia")
        dicCountries.Add("90", "Turkey")
        dicCountries.Add("993", "Turkmenistan")
        dicCountries.Add("1649", "Turks & Caicos Islands")
        dicCountries.Add("688", "Tuvalu")
        dicCountries.Add("256", "Uganda")
        dicCountries.Add("44", "United Kingdom")
        dicCountries.Add("380", "Ukraine")
        dicCountries.Add("971", "United Arab Emirates")
        dicCountries.Add("598", "Uruguay")
        dicCountries.Add("1", "United States")
        dicCountries.Add("678", "Vanuatu")
        dicCountries.Add("379", "Vatican City")
        dicCountries.Add("58", "Venezuela")
        dicCountries.Add("84", "Vietnam")
        dicCountries.Add("1284", "Virgin Islands - British")
        dicCountries.Add("340", "Virgin Islands - US")
        dicCountries.Add("681", "Wallis & Futuna")
        dicCountries.Add("969", "Yemen")
        ' A second code for the same name is allowed, because only keys must be unique.
        dicCountries.Add("967", "Yemen")
        dicCountries.Add("243", "Zaire")
        dicCountries.Add("260", "Zambia")
        dicCountries.Add("263", "Zimbabwe")

    End Sub

    ''' <summary>
    ''' Possible ends of an import, as returned by CreateLookupAndDisplayMessages.
    ''' </summary>
    Public Enum ImportEndType
        Lookup
        NoLookup
        Aborted
    End Enum

    ''' <summary>
    ''' Closing step of every import path. It builds the lookup and shows each outcome message in a
    ''' fixed order, then runs a server check to refresh the notifier. Returns Lookup or NoLookup
    ''' from the form's DisplayLookup setting.
    ''' </summary>
    Private Shared Function CreateLookupAndDisplayMessages(ByVal Form As AutoForm, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings, ByVal vfis As ValidatedImportSettings) As ImportEndType

        CreateFinalLookup(Form, tt, fis, vfis)
        ShowCantImportBecauseParentNotYetImportedMessageSummary1()
        ShowTemporarySkippedMessageSummary1()
        ShowCantImportBecauseAttachmentImportNotAllowedMessageSummary1()
        ShowCantImportValidationResultBecauseMissingRecordSummary1()

        ' Refreshes the notifier from the server now that this import's results are registered.
        CheckServer()

        If fis.Data.DisplayLookup Then
            Return ImportEndType.Lookup
        Else
            Return ImportEndType.NoLookup
        End If

    End Function

    ''' <summary>
    ''' Loads every ACT record collected in Summary1, plus Summary2 from an orphan pass. It adds
    ''' contacts or opportunities to the import group, shows the records when DisplayLookup is set,
    ''' and saves the record manager position if it moved. Nothing happens when no record IDs were
    ''' collected.
    ''' </summary>
    Private Shared Sub CreateFinalLookup(ByVal Form As AutoForm, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings, ByVal vfis As ValidatedImportSettings)

        ' Lookup (unless asked otherwise by the client)

        Dim cl As Act.Framework.Contacts.ContactList = Nothing
        Dim comp As Act.Framework.Companies.CompanyList = Nothing
        Dim gl As Act.Framework.Groups.GroupList = Nothing
        Dim ol As Act.Framework.Opportunities.OpportunityList = Nothing

        ' Summary2 is reset at each import and filled only by the orphan chain, so this merge
        ' matters only after step 3.
        If Summary2.ActIDsForFinalLookup.Count > 0 Then
            Summary1.ActIDsForFinalLookup.AddRange(Summary2.ActIDsForFinalLookup.ToArray)
        End If

        If Summary1.ActIDsForFinalLookup.Count > 0 Then
            Dim FinalLookupTableType As ACTFunctions.TableType

            ' Activities, notes and attachments are shown through the record they belong to, so
            ' the lookup uses the form's parent table type.
            If tt = ACTFunctions.TableType.Activity OrElse tt = ACTFunctions.TableType.ActivityAttachement OrElse tt = ACTFunctions.TableType.HistoryAttachement OrElse tt = ACTFunctions.TableType.Note OrElse tt = ACTFunctions.TableType.NoteAttachement Then
                FinalLookupTableType = Data.GetFormParentTableType(Form)
            Else
                FinalLookupTableType = tt
            End If

            Select Case FinalLookupTableType
                Case ACTFunctions.TableType.Contact
                    cl = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, Summary1.ActIDsForFinalLookup.ToArray)
                    ' Contacts go into the resolved group. A new group is created only when a name
                    ' syntax is set.
                    If vfis.Group IsNot Nothing Then
                        ' Apply the group to which we have to add the records
                        vfis.Group.AppendStaticContacts(cl)
                        vfis.Group.Update()
                    ElseIf vfis.CreateNewGroup Then
                        If vfis.GroupNameSyntax <> String.Empty Then
                            Dim tmpgroup As Act.Framework.Groups.Group = ACTAPPL.ActFramework.Groups.CreateGroup
                            tmpgroup.Name = vfis.GetNewGroupName(Form)
                            tmpgroup.AppendStaticContacts(cl)
                            tmpgroup.Update()
                        End If

                    End If
                Case ACTFunctions.TableType.Company
                    comp = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, Summary1.ActIDsForFinalLookup.ToArray)
                Case ACTFunctions.TableType.Group
                    gl = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, Summary1.ActIDsForFinalLookup.ToArray)
                Case ACTFunctions.TableType.Opportunity
                    ol = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, Summary1.ActIDsForFinalLookup.ToArray)
                    ' Opportunities are linked one by one through UpdateGroups. Here a new group
                    ' is created whenever one is requested, without checking the name syntax.
                    If vfis.Group IsNot Nothing Then
                        Dim lightGID() As Guid = {vfis.Group.ID}
                        For Each opp As Act.Framework.Opportunities.Opportunity In ol
                            opp.UpdateGroups(lightGID, Nothing)
                        Next
                    ElseIf vfis.CreateNewGroup Then
                        Dim tmpgroup As Act.Framework.Groups.Group = ACTAPPL.ActFramework.Groups.CreateGroup
                        tmpgroup.Name = vfis.GetNewGroupName(Form)
                        tmpgroup.Update()
                        Dim lightGID() As Guid = {tmpgroup.ID}
                        For Each opp As Act.Framework.Opportunities.Opportunity In ol
                            opp.UpdateGroups(lightGID, Nothing)
                        Next
                    End If

            End Select

            ' Companies and groups are only loaded above so they can be shown here.
            If vfis.DisplayLookup Then
                Select Case FinalLookupTableType
                    Case ACTFunctions.TableType.Contact
                        CreateLookup(cl)
                    Case ACTFunctions.TableType.Company
                        CreateLookup(comp)
                    Case ACTFunctions.TableType.Group
                        CreateLookup(gl)
                    Case ACTFunctions.TableType.Opportunity
                        CreateLookup(ol)
                End Select

            End If

            ' The position is written back into the stored settings and saved only when the import
            ' moved it. A failed save, including one that throws, shows a message.
            If LastPositionUsed <> oldLastPositionUsed Then
                If fis IsNot Nothing Then
                    If fis.Data IsNot Nothing Then
                        If fis.Data.RecordManagerSettings IsNot Nothing Then
                            If fis.Data.RecordManagerSettings.Turns IsNot Nothing Then
                                fis.Data.RecordManagerSettings.Turns.LastPositionUsed = LastPositionUsed
                                Dim ChangesSaved As Boolean
                                Try
                                    ChangesSaved = ServiceClient.SetImportSettings(fis)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                                If Not ChangesSaved Then
                                    MessageBox.Show("Unable to save the last position used of your record manager turns!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes any of the four list types as Object, switches to its list view and makes it the
    ''' current list. Returns True only when a non-empty list was shown. Opportunity errors are
    ''' swallowed, but the refresh and True still follow.
    ''' </summary>
    Private Shared Function CreateLookup(ByVal cList As Object) As Boolean
        If cList IsNot Nothing Then
            If cList.Count > 0 Then
                If TypeOf (cList) Is Act.Framework.Contacts.ContactList Then
                    ACTAPPL.UIContactManager.ShowListView()
                    ACTAPPL.UILookupManager.LookupContacts(CType(cList, Act.Framework.Contacts.ContactList))
                ElseIf TypeOf (cList) Is Act.Framework.Companies.CompanyList Then
                    ACTAPPL.UICompanyManager.ShowListView()
                    ACTAPPL.ApplicationState.CurrentCompanyList = CType(cList, Act.Framework.Companies.CompanyList)
                ElseIf TypeOf (cList) Is Act.Framework.Groups.GroupList Then
                    ACTAPPL.UIGroupManager.ShowListView()
                    ACTAPPL.ApplicationState.CurrentGroupList = CType(cList, Act.Framework.Groups.GroupList)
                ElseIf TypeOf (cList) Is Act.Framework.Opportunities.OpportunityList Then
                    Try
                        ACTAPPL.UIOpportunityManager.ShowListView()
                        Dim os As Act.Framework.Opportunities.IOpportunitySource = ACTAPPL.ActFramework.Lookups.LookupOpportunities(CType(cList, Act.Framework.Opportunities.OpportunityList))
                        ACTAPPL.ApplicationState.SetCurrentOpportunityList(CType(cList, Act.Framework.Opportunities.OpportunityList), os)
                    Catch ex As Exception

                    End Try
                End If
                ACTAPPL.Refresh()
                Return True
            End If
        End If
        Return False
    End Function

    Private Shared Sub DisplaySummary1Message()

        ' The summary and the error form appear only when at least one result was treated.
        If Summary1.ResultsTreatedCount > 0 Then
            MessageBox.Show(Summary1.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ShowCantImportBecauseErrorMessageSummary1()
        End If

    End Sub

    Private Shared Sub ShowCantImportBecauseErrorMessageSummary1()
        If Summary1.lstResultsNotImportedBecauseError.Count > 0 Then
            ' The error form gets the current session so the failed results can be handled against
            ' it.
            Dim fem As frmErrorManagement = New frmErrorManagement(Summary1.lstResultsNotImportedBecauseError, currentImportSession)
            fem.ShowDialog()
        End If
    End Sub

    Private Shared Sub ShowCantImportBecauseParentNotYetImportedMessageSummary1()
        ' The count alone picks singular or plural wording.
        If Summary1.CantImportBecauseParentNotYetImportedCount > 0 Then
            If Summary1.CantImportBecauseParentNotYetImportedCount = 1 Then
                MessageBox.Show($"1 form result could not be imported because it should import as a sub-record of another record which has not been identified or imported yet.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show($"{Summary1.CantImportBecauseParentNotYetImportedCount} form results could not be imported because they should import as sub-records of other records which have not been identified or imported yet.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Shared Sub ShowTemporarySkippedMessageSummary1()
        If Summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue.Count > 0 Then
            ' Each missing mandatory field is collected once across all skipped results: result A
            ' missing Email and Phone plus result B missing Email give "Email, Phone".
            Dim lstFields As List(Of Act.Framework.ComponentModel.DBFieldDescriptor) = New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
            For Each kvp As KeyValuePair(Of FormResult, List(Of Act.Framework.ComponentModel.DBFieldDescriptor)) In Summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue
                For Each aFieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor In kvp.Value
                    If Not lstFields.Contains(aFieldDescriptor) Then
                        lstFields.Add(aFieldDescriptor)
                    End If
                Next
            Next

            Dim lstFieldsNames As List(Of String) = New List(Of String)
            For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In lstFields
                lstFieldsNames.Add(fd.DisplayName)
            Next

            Dim sFields As String = Join(lstFieldsNames.ToArray, ", ")

            If Summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue.Count = 1 Then
                MessageBox.Show($"1 form result could not be imported because data was missing for the following mandatory field(s):{vbCrLf}{sFields}", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show($"{Summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue.Count} form results could not be imported because data was missing for the following mandatory field(s):{vbCrLf}{sFields}", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Shared Sub ShowCantImportBecauseAttachmentImportNotAllowedMessageSummary1()
        If Summary1.CantImportBecauseAttachmentImportNotAllowedCount > 0 Then
            If Summary1.CantImportBecauseAttachmentImportNotAllowedCount = 1 Then
                MessageBox.Show($"1 form result could not be imported either because your account does not allow file attachments or because you are over your file attachment quota.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show($"{Summary1.CantImportBecauseAttachmentImportNotAllowedCount} form results could not be imported either because your account does not allow file attachments or because you are over your file attachment quota.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Shared Sub ShowCantImportValidationResultBecauseMissingRecordSummary1()
        If Summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count > 0 Then
            MessageBox.Show($"{Summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count} validation record{IIf(Summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count > 1, "s", "")} ha{IIf(Summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count > 1, "ve", "s")} been skipped because the original record does not exists in the database anymore.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Starts manual treatment of child results whose parent record could not be found, and only
    ''' for forms with a custom table. Once the user agrees, it opens the parent's detail view and
    ''' hands over to step 2. Step 2 opens a non-modal form, so control returns at once and the
    ''' summary and lookup below run while that form is still open. Step 3 runs them again at its
    ''' end.
    ''' </summary>
    Private Shared Sub TreatChildResultsWithoutParentsStep1(ByVal Form As AutoForm, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings, ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme, ByVal isValidation As Boolean, ByVal lstFileAttachments As List(Of FileAttachment))
        Dim MainTableName As String

        If Form.CustomTableInfo IsNot Nothing Then
            Dim TTstring As String = Data.GetFormParentTableType(Form).ToString
            ' Label for the messages: the parent table type's text, replaced below by a fixed name
            ' for companies, groups and opportunities.
            MainTableName = TTstring
            If MessageBox.Show($"{Summary1.ChildResultsWithoutParent.Count} form result{IIf(Summary1.ChildResultsWithoutParent.Count > 1, "s", "")} could not be imported because we could not identify the parent {TTstring}, based on the '{Form.CustomTableInfo.MainTableReferenceFieldSchema.DisplayName}' field. Do you want to treat {IIf(Summary1.ChildResultsWithoutParent.Count > 1, "them", "it")} manually now?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

                ' The parent's detail view is opened unless the parent's main view is already
                ' current, so the user can pick the parent records there.
                Select Case Data.GetFormParentTableType(Form)
                    Case ACTFunctions.TableType.Contact
                        If GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.ContactMainFront Then
                            ACTAPPL.UIContactManager.ShowDetailView()
                        End If
                    Case ACTFunctions.TableType.Company
                        MainTableName = "Company"
                        If GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.CompanyMainFront Then
                            ACTAPPL.UICompanyManager.ShowDetailView()
                        End If
                    Case ACTFunctions.TableType.Group
                        MainTableName = "Group"
                        If GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.GroupMainFront Then
                            ACTAPPL.UIGroupManager.ShowDetailView()
                        End If
                    Case ACTFunctions.TableType.Opportunity
                        MainTableName = "Opportunity"
                        If GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.OpportunityMainFront Then
                            ACTAPPL.UIOpportunityManager.ShowDetailView()
                        End If
                End Select

                TreatChildResultsWithoutParentsStep2(Form, tt, fis, vfis, ats, isValidation, lstFileAttachments, MainTableName)
            Else
                ' Declining adds one to the count, whatever the number of orphaned results.
                Summary1.CantImportBecauseParentNotYetImportedCount += 1
            End If
        End If

        DisplaySummary1Message()
        CreateLookupAndDisplayMessages(Form, tt, fis, vfis)


    End Sub

    ''' <summary>
    ''' Show, not ShowDialog, leaves ACT usable while the form is open.
    ''' </summary>
    Private Shared Sub TreatChildResultsWithoutParentsStep2(ByVal Form As AutoForm, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings, ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme, ByVal isValidation As Boolean, ByVal lstFileAttachments As List(Of FileAttachment), ByVal MainTableName As String)
        Dim frm As frmResultsWithoutParent = New frmResultsWithoutParent(Form, Summary1.ChildResultsWithoutParent, tt, fis, vfis, ats, isValidation, lstFileAttachments, MainTableName)
        frm.Show()
    End Sub

    ''' <summary>
    ''' Finishes the orphan chain. Unless cancelled, the remaining orphans move from Summary1 to
    ''' Summary2, and the records picked for a retry are imported into Summary2 with the same
    ''' session. Duplicates found in that pass are resolved, and Summary2 is merged into Summary1
    ''' before the summary and lookup run.
    ''' </summary>
    Friend Shared Sub TreatChildResultsWithoutParentsStep3(ByVal Cancel As Boolean, ByVal Form As AutoForm, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings, ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme, ByVal isValidation As Boolean, ByVal lstFileAttachments As List(Of FileAttachment), ByVal MainTableName As String, ByVal lstRecordsToTryToImportAgain As List(Of FormResult))

        If Not Cancel Then
            ' Summary1's list is emptied so the orphans are not counted twice when Summary2 is
            ' combined back.
            Summary2.ChildResultsWithoutParent.AddRange(Summary1.ChildResultsWithoutParent.ToArray)
            Summary1.ChildResultsWithoutParent.Clear()

            ' With nothing picked for a retry, only the summary and lookup below run.
            If lstRecordsToTryToImportAgain.Count > 0 Then
                Dim fri As frmImportResultsPB = New frmImportResultsPB(Form, lstRecordsToTryToImportAgain, vfis, ats, currentImportSession, Summary2, isValidation)
                If fri.ShowDialog() = DialogResult.OK Then
                    If Summary2.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 0 Then
                        TreatPotentialDuplicates(Form, Summary2, lstFileAttachments, tt, currentImportSession, vfis, ats)
                    End If
                    If Summary2.ChildResultsWithoutParent.Count > 0 Then
                        MessageBox.Show($"{Summary1.ChildResultsWithoutParent.Count} form result{IIf(Summary1.ChildResultsWithoutParent.Count > 1, "s", "")} could not be imported because we still could not identify the parent {MainTableName}, based on the {Form.CustomTableInfo.MainTableReferenceFieldSchema.DisplayName} field. {IIf(Summary1.ChildResultsWithoutParent.Count > 1, "They", "It")} will remain on the server.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    ' Combined only after duplicates are resolved, so Summary1 carries the final
                    ' counts into the messages.
                    Summary1.Combine(Summary2)
                End If
            End If
        Else
            Summary1.CantImportBecauseParentNotYetImportedCount += 1
        End If

        DisplaySummary1Message()
        CreateLookupAndDisplayMessages(Form, tt, fis, vfis)
    End Sub

#Region "Other functions"

    ''' <summary>
    ''' Shared handler for failed service calls. A missing endpoint gets a connection message, and
    ''' anything else shows the raw exception message. It only informs; each caller decides whether
    ''' to continue.
    ''' </summary>
    Friend Shared Sub TreatConnectionIssues(ex As Exception)
        If TypeOf (ex) Is EndpointNotFoundException Then
            MessageBox.Show($"Unable to connect to Automatic Web Forms server. Please check your Internet connection.{vbCrLf}{vbCrLf}", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show($"Error: {ex.Message}")
        End If

    End Sub

#End Region

End Class
