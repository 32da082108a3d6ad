' Connects the add-in to the CRM host and to a remote form-results SOAP service, then imports the
' form results it finds into host records. The host's logon event sets up menus, the notifier bar,
' logs and the service client. A timer then starts background checks that refresh the customer
' status, list pending results in the notifier and run automatic imports. Clicking a notification
' starts a dialog-driven manual import that shares importSession, summary1, summary2 and
' LastPositionUsed with the lookup, grouping and message steps that close it. Each check also
' writes exit-survey answers of remote support sessions into opportunity fields, through both the
' SDK and direct SQL.
Imports System.ServiceModel

Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Registration
Imports Act.UI
Imports Act.Shared
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Opportunities
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.AutomaticWebFormsV2.NewNotifier
Imports DevComponents.DotNetBar
Imports Fenmelix.ACTExpo.ApplicationSettings
Imports Microsoft.Win32
Imports Act.Framework.MutableEntities
Imports System.Xml
Imports Act.Framework.Groups

''' <summary>
''' Add-in entry point for the CRM host. Its state is held in shared fields, including the manual
''' import's importSession, summary1 and summary2, so only one manual import can be in progress at a
''' time; an automatic import keeps its own.
''' </summary>
Public Class Plugin
    Implements Act.UI.IPlugin


#Region "Addon Declarations"
    ' Create the addon using the unique Application ID provided at registration
    ' This ID will determine the name of the data directory where the 
    ' addon documents will be stored.
    Public Shared ThisAddon As New FenmelixAddon("Automatic Web Forms II", 371, FenmelixAddon.ActVersion.Act2016, "", "")
#End Region

#Region "Members"
    ''' <summary>
    ''' Indexed by CurrentServer. Only index 0 gets HTTPS transport security in
    ''' GetAutoFormsServiceClient. Index 1 may be overwritten at logon from the registry, so the
    ''' local entry can point anywhere without a rebuild.
    ''' </summary>
    Friend Shared ServerAddress() As String = {"https://www.survey-hub.example", "http://localhost:60000", "http://www.crm-addons.example"}
    ''' <summary>
    ''' A change here takes effect only when GetAutoFormsServiceClient next builds a client.
    ''' CheckServerAsync does that on every background check, so the switch applies from the next
    ''' poll.
    ''' </summary>
    Friend Shared CurrentServer As Integer = 0
    Public Shared AddonCommandInterface As Fenmelix.ACTExpo.Command
    Public Shared Log As Fenmelix.ACTExpo.Files.TraceLog
    ''' <summary>
    ''' Loaded once by CheckServerAsync while it is Nothing, from the stored customer ID and API
    ''' key. Many service calls read its APIKey, so imports only work after a check has found the
    ''' user.
    ''' </summary>
    Friend Shared CustomerUser As AutoForms.CustomerUser
    ''' <summary>
    ''' Recomputed by GetCustomerStatus on every check in which the user is known.
    ''' IsImportAuthorized reads it, and so does the test that decides whether a form's results may
    ''' be imported automatically.
    ''' </summary>
    Friend Shared CustomerUserStatus As CustomerStatus
    ''' <summary>
    ''' Set True when the registration type is RegisteredPaid or higher, or after the GDPR
    ''' declaration is accepted. Set False when no user is found or the GDPR status comes back as
    ''' MissingPassed.
    ''' </summary>
    Friend Shared IsValidCustomer As Boolean
    Friend Shared isCloseToExpire As Boolean
    Friend Shared AppSettingsLocation As Fenmelix.ACTExpo.ApplicationSettings.Location
    Public Shared WithEvents ACTAPPL As Act.UI.ActApplication
    ''' <summary>
    ''' Declared WithEvents, but its Tick is wired with AddHandler in ActivateCheckTimer.
    ''' CheckServer restarts it with CHECKSERVER_INTERVAL on each run.
    ''' </summary>
    Friend Shared WithEvents tmrServerCheck As System.Windows.Forms.Timer
    ''' <summary>
    ''' Replaced with a freshly built client at the start of every background check. A reference
    ''' taken earlier may therefore point to an older client for the previous server choice.
    ''' </summary>
    Friend Shared ServiceClient As AutoForms.AutomaticFormServiceSoapClient
    ''' <summary>
    ''' Filled once per logon by PopulateCountryDictionary, which runs before any view is loaded.
    ''' </summary>
    Friend Shared dicCountries As Dictionary(Of String, String)
    Friend Shared WithEvents NewNotifier As NewNotifier
    Friend Shared IfNoDuplicateFoundDoNotCreateRecord As Boolean
    ''' <summary>
    ''' Cleared to Nothing at the start of every manual and automatic import, so a user chosen
    ''' during one import does not carry over into the next.
    ''' </summary>
    Friend Shared ActivityScheduledForUser As Act.Framework.Users.User
    ''' <summary>
    ''' Copied from the form's record-manager turns at the start of an import, with the same value
    ''' also kept in oldLastPositionUsed. CreateFinalLookup saves it back to the server only when
    ''' the two differ at the end. For example, a start of 3 and an end of 5 triggers a save, while
    ''' 3 and 3 does not.
    ''' </summary>
    Friend Shared LastPositionUsed As Integer
    Friend Shared ApplicationKey As RegistryKey
    ''' <summary>
    ''' Read from the add-in's registry Application key at logon. It is sent with GetV2Forms, so the
    ''' forms listed depend on which database name this maps to.
    ''' </summary>
    Friend Shared CoreDatabaseName As String

    Friend Shared ATTACHMENT As String = "Attachment"
    Friend Shared SIGNATURE As String = "Signature"
    Friend Shared FIRSTNAME_PREFIX As String = "First Name Prefix"
    Friend Shared LASTNAME_SUFFIX As String = "Last Name Suffix"
    Friend Shared ACTIVITY_DATE As String = "Activity Date"
    Friend Shared ACTIVITY_TIME As String = "Activity Time"
    Friend Shared ACTIVITY_ALARM As String = "Alarm"
    Friend Shared ACTIVITY_TYPE As String = "Type"
    Friend Shared AllFormsUploadCount As Integer = -1
    Friend Shared FULLNAME_REALFIELDNAME As String = "TBL_CONTACT.FULLNAME"
    Friend Shared FIRSTNAME_REALFIELDNAME As String = "TBL_CONTACT.FIRSTNAME"
    Friend Shared LASTNAME_REALFIELDNAME As String = "TBL_CONTACT.LASTNAME"
    Public Const ALL_CATEGORIES As String = "All categories"
    Public Const BACKUP_FILE1 As String = "001.bak"
    Public Const BACKUP_FILE2 As String = "002.bak"
    Public Const [NULL] As String = "Null"

    Public Const SECONDOPTIN_URL_PLACEHOLDER As String = "[ConfirmationURL]"
    Public Const SECONDOPTIN_LINK_PLACEHOLDER As String = "[ConfirmationLink]"

    ''' <summary>
    ''' The service returns the GDPR status as a number that CheckServerAsync casts straight to this
    ''' enum. Unknown is 0, MissingTolerated 1, MissingPassed 2 and Signed 3, so reordering the
    ''' members would change how server values are read.
    ''' </summary>
    Public Enum GDPRStatusEnum
        Unknown
        MissingTolerated
        MissingPassed
        Signed
    End Enum

    ''' <summary>
    ''' Starts as Unknown and is fetched from the service only while it is still Unknown. Once
    ''' MissingPassed, it blocks both notification-driven and automatic imports and shows the GDPR
    ''' forms after every check.
    ''' </summary>
    Friend Shared CurrentGDPRStatus As GDPRStatusEnum

    ''' <summary>
    ''' Return value of CreateLookupAndDisplayMessages. That method yields only Lookup or NoLookup,
    ''' and its callers here discard the result.
    ''' </summary>
    Public Enum ImportEndType
        Lookup
        NoLookup
        Aborted
    End Enum

    ''' <summary>
    ''' A separate trace file, BT.txt, for the exit-survey checks, so their detailed steps do not
    ''' mix with the main Log.
    ''' </summary>
    Private Shared bt_log As Fenmelix.ACTExpo.Files.TraceLog

    ''' <summary>
    ''' Opened at each logon on command.sql in the data folder with append off, so each logon starts
    ''' an empty file. AutoFlush puts every SQL text on disk as soon as it is written, before it is
    ''' executed. It is closed in BeforeLogoff.
    ''' </summary>
    Private Shared sqlStreamWriter As System.IO.StreamWriter

    ''' <summary>
    ''' Used as a Windows Forms timer interval, which is in milliseconds, so 300000 gives a check
    ''' every five minutes.
    ''' </summary>
    Private Const CHECKSERVER_INTERVAL As Integer = 300000

    ''' <summary>
    ''' True while InitiateAutoImportRecords is running AutoImportRecords. CheckServer returns at
    ''' once while it is set, so a timer tick or refresh click cannot start a second check in the
    ''' middle of an automatic import.
    ''' </summary>
    Private Shared AutomaticImportRunning As Boolean

    ''' <summary>
    ''' Collects the counts, messages and record IDs of the current manual import. ImportRecords
    ''' replaces it, and every summary message and the final lookup read from it.
    ''' </summary>
    Private Shared summary1 As ImportSummary
    ''' <summary>
    ''' Holds the second attempt at child results whose parent could not be found.
    ''' TreatChildResultsWithoutParentsStep3 folds it into summary1 with Combine, and
    ''' CreateFinalLookup adds its lookup IDs.
    ''' </summary>
    Private Shared summary2 As ImportSummary

    ''' <summary>
    ''' The server-registered session of the current manual import. Child imports, duplicate
    ''' handling and the error-management form register their results against its ID, so it has to
    ''' outlive the dialog that created it.
    ''' </summary>
    Private Shared importSession As AutoForms.ImportSession
    Private Shared oldLastPositionUsed As Integer
    ''' <summary>
    ''' A new worker is created for every check. The field only keeps the latest one reachable.
    ''' </summary>
    Private Shared bg As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Guard against overlapping survey checks. It is set only once there is something to process
    ''' and is cleared at the end of CheckBeyondTrustSurveys.
    ''' </summary>
    Private Shared stillCheckingBeyondTrustSurveys As Boolean
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' The Initialize method is called after the Main Application UI has 
    ''' loaded all plugins. The host application passes an instance of 
    ''' the Act.UI.ActApplication object. The plugin can do any initialization
    ''' tasks that are required in order to function in the application. If the 
    ''' plugin should create any user interface elements, it should do so in 
    ''' this method.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements Act.UI.IPlugin.OnLoad
        ' Any failure during load is shown in the add-in's error dialog instead of reaching the
        ' host.
        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            ' Addon initialization logic goes here

            ' Make available to all Classes
            ACTAPPL = actApp
            ' Almost all setup needs a logged-on framework, so it is deferred to
            ' ACTAPP_AfterLogon. This handler stays attached for the whole session, so every later
            ' logon repeats that setup.
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            ' hook exceptions to log to file
            Dim handler As ErrorHandler = New ErrorHandler(ThisAddon)
            ' Routes exceptions that end a thread, and unhandled Windows Forms UI-thread
            ' exceptions, to the add-in's ErrorHandler. These cover the whole host process, not
            ' just this add-in.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf handler.UnhandledException
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf handler.GlobalExceptionControl

            ' Register this addon
            ThisAddon.Registration = New AddonRegistration(ACTAPPL, ThisAddon, _
                                                         New Byte() {0, 0, 0, 0, 0, 0, 0, 0, _
          0, 0, 0, 0, 0, 0, 0, 0}, New Byte() {0, 0, 0, 0, _
          0, 0, 0, 0}, False)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Catch ex As Exception
            ' Shows the full exception text, including the stack trace, from ex.ToString.
            Dim dlg As New Fenmelix.ACTExpo.Forms.FormError(ThisAddon, ex.ToString)
            dlg.ShowDialog()

        End Try
    End Sub
#End Region

#Region "AfterLogon"

    ''' <summary>
    ''' Runs at every logon. It builds the command and its menus, hooks view and logoff events,
    ''' chooses the server and database name, and opens the logs. It then creates the service client
    ''' and the notifier, and opens the SQL trace file. Nothing here is wrapped in Try, so a failure
    ''' stops the rest of the setup for that logon.
    ''' </summary>
    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        ' The icon is read from an embedded resource named after the assembly's simple name, the
        ' part of FullName before the first comma, followed by ".Icon.ico". ShowInterface is the
        ' callback the command invokes.
        AddonCommandInterface = New Fenmelix.ACTExpo.Command(ACTAPPL, _
                                                                ThisAddon, New System.Drawing.Icon _
                                                                (System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream _
                                                                (System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(CType(",", Char))(0) + _
                                                                ".Icon.ico")), AddressOf ShowInterface)
        ' Menu entries are enabled for the contact, company, group and opportunity views, but only
        ' the contact view also gets a toolbar button.
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Contact) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Company) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Group) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Opportunity) = True

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Contact) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Company) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Group) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Opportunity) = False

        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Email) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Letter) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Marketing_Campaigns) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Product) = True

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Email) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Letter) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Marketing_Campaigns) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Product) = False

        ' The remaining views get neither a menu item nor a toolbar button.
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Boomerang_Automation) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Calendar) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Insights) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Social_Media) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Apps) = False

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Boomerang_Automation) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Calendar) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Insights) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Social_Media) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Apps) = False

        ' ViewLoaded adds the command for each view as it loads and starts the check timer.
        ' BeforeLogoff removes these handlers again, so a later logon does not attach them twice.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

        ' Only when a particular marker file exists on a particular development machine does a
        ' prompt offer to switch to the local server entry. Everywhere else this block does
        ' nothing.
        Dim CustomForm As New System.IO.FileInfo("C:\Users\devuser\Desktop\1.txt")
        If CustomForm.Exists Then
            If My.Computer.Name = "DEVBOX01" Then
                If MessageBox.Show("Set as local?", ThisAddon.Name, _
                                      MessageBoxButtons.YesNo, _
                                      MessageBoxIcon.Error, _
                                      MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                    CurrentServer = 1
                End If
            End If
        End If
        ' The setting WebFormsServerURL under HKCU\Software\Fenmelix names the local server (its
        ' address in ServerAddress' local entry), else the maker's.
        Dim localServer As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "WebFormsServerURL", Nothing))
        ' Registry.GetValue returns Nothing when the value is missing. VB string comparison treats
        ' Nothing as equal to String.Empty, so the default server stays selected in that case.
        If localServer <> String.Empty Then
            ServerAddress(1) = localServer
            CurrentServer = 1
        End If
        ' CreateSubKey opens the key if it exists and creates it otherwise, so the following
        ' GetValue always has a key to read.
        ApplicationKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\" & "Application")
        ' The lookup value is named after the host's core database name and defaults to that same
        ' name. CoreDatabaseName therefore equals the real name unless the registry maps it to
        ' another one.
        CoreDatabaseName = CStr(ApplicationKey.GetValue(ACTFunctions.GetCoreDatabaseName(ACTAPPL), ACTFunctions.GetCoreDatabaseName(ACTAPPL)))

        Log = New Fenmelix.ACTExpo.Files.TraceLog(ThisAddon, "Log.txt", True)

        ' Built here so the client exists before the first check. CheckServerAsync replaces it on
        ' every poll.
        ServiceClient = GetAutoFormsServiceClient()

        PopulateCountryDictionary()
        ' Clears the command from every view, so that ACTAPP_ViewLoaded can add it back only for
        ' the view actually loaded.
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
        Dim ts As DockSite = Nothing
        ' Controls.Find with searchAllChildren False looks only at the main window's direct
        ' children. If there is no dock site, indexing the empty result throws, the catch leaves
        ' ts as Nothing, and no notifier is created.
        Try
            ts = CType(ACTAPPL.Controls.Find("barTopDockSite", False)(0), DockSite)
        Catch ex As Exception
        End Try

        If ts IsNot Nothing Then
            ' Items named AWF from an earlier logon are removed before a new notifier is added to
            ' the same bar. The loop runs backwards so RemoveAt does not shift items not yet
            ' visited. For example, matches at 3 and 2 are both removed, where a forward loop
            ' would skip the item that moved into index 2.
            Dim b As Bar = CType(ts.Controls(0), Bar)
            For i As Integer = b.Items.Count() - 1 To 0 Step -1
                If (b.Items(i).Name = "AWF") Then
                    b.Items.RemoveAt(i)
                End If
            Next
            NewNotifier = New NewNotifier(b)
        End If

        ' The survey log and command.sql are opened last. Both are used only by the survey checks
        ' that start with the first timer tick.
        bt_log = New Fenmelix.ACTExpo.Files.TraceLog(ACTAPPL, ThisAddon, "BT.txt", True)
        Dim temppath As String = IO.Path.Combine(ThisAddon.DataFolder, "command.sql")
        sqlStreamWriter = New IO.StreamWriter(temppath, False)
        sqlStreamWriter.AutoFlush = True
    End Sub

    ''' <summary>
    ''' Runs on every view change. Each view gets the command for its own type. ActivateCheckTimer
    ''' creates the timer only on the first call, so later views do not restart it.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
        NewNotifier.mnuResultsDropdown.Visible = False
        ActivateCheckTimer()

    End Sub
    Private Sub ACTAPP_UIClosing(ByVal sender As Object, _
              ByVal e As EventArgs)

    End Sub
    ''' <summary>
    ''' The two handlers added at logon are removed first, so the next logon's ACTAPP_AfterLogon
    ''' attaches them exactly once. Failures while resetting the user or closing the SQL file are
    ''' ignored so that logoff always reaches DeactivateCheckTimer.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, _
              ByVal e As EventArgs)

        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded

        ' reset user info incase we log on as different Act user
        Try

            ThisAddon.Registration.ResetUser()

        Catch ex As Exception
        End Try

        Try
            sqlStreamWriter.Close()
        Catch ex As Exception

        End Try

        DeactivateCheckTimer()

    End Sub
    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad


    End Sub


    ''' <summary>
    ''' All classes should implement the ShowInterface(text as string) if 
    ''' they appear in a Command interface 
    ''' </summary>
    ''' <param name="Text"></param>
    ''' <remarks></remarks>
    Public Sub ShowInterface(ByVal Text As String)
        Using frmM As New frmMain
            frmM.ShowDialog()
        End Using
        CheckServer()

    End Sub

    ''' <summary>
    ''' Builds the binding in code, with no configuration file. Size limits come from computer-scope
    ''' settings multiplied by 1024000, so a setting of 10 gives 10240000 bytes. A setting that is
    ''' empty, non-numeric or above 2097 makes CInt or the multiplication throw, because VB checks
    ''' integer overflow by default. The general catch then returns Nothing, which CheckServerAsync
    ''' shows as not connected.
    ''' </summary>
    Friend Shared Function GetAutoFormsServiceClient() As AutoForms.AutomaticFormServiceSoapClient
        Dim frmClient As AutoForms.AutomaticFormServiceSoapClient = Nothing
        Try
            Dim binding As New System.ServiceModel.BasicHttpBinding
            binding.Name = "Service1Soap"
            binding.CloseTimeout = New System.TimeSpan(0, 2, 0)
            binding.OpenTimeout = New System.TimeSpan(0, 2, 0)
            binding.ReceiveTimeout = New System.TimeSpan(0, 10, 0)
            binding.SendTimeout = New System.TimeSpan(0, 2, 0)
            binding.AllowCookies = False
            binding.BypassProxyOnLocal = False
            binding.HostNameComparisonMode = System.ServiceModel.HostNameComparisonMode.StrongWildcard
            binding.MaxBufferSize = CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_MESS_SIZE,
                               Fenmelix.ACTExpo.ApplicationSettings.Location.COMPUTERSCOPE)) * 1024000
            binding.MaxBufferPoolSize = CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_POOL_SIZE,
                                             Fenmelix.ACTExpo.ApplicationSettings.Location.COMPUTERSCOPE)) * 1024000
            ' In buffered transfer mode WCF requires MaxReceivedMessageSize to equal
            ' MaxBufferSize, so the second value is copied rather than read from its own setting.
            binding.MaxReceivedMessageSize = binding.MaxBufferSize
            binding.MessageEncoding = System.ServiceModel.WSMessageEncoding.Text
            binding.TextEncoding = System.Text.Encoding.UTF8
            binding.TransferMode = System.ServiceModel.TransferMode.Buffered

            ' Only server 0 uses Transport security, which needs an https address. The other
            ' entries keep the binding's default of no security, so plain http addresses work. The
            ' TLS 1.2 setting on ServicePointManager applies to every later connection in the host
            ' process, not just this client.
            If CurrentServer = 0 Then
                binding.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.Transport
                ' ReSharper disable InvokeAsExtensionMethod
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12 'ADDED BECAUSE OF .NET 4.0 HTTP BUG
                ' ReSharper restore InvokeAsExtensionMethod
            End If

            binding.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.None
            binding.Security.Transport.ProxyCredentialType = System.ServiceModel.HttpProxyCredentialType.None
            binding.Security.Transport.Realm = ""

            ' Each quota is read from a computer-scope setting. All except MaxDepth are also
            ' multiplied by 1024000, so they carry the same overflow limit as the buffer sizes
            ' above.
            Dim myReaderQuotas As New XmlDictionaryReaderQuotas
            ' ReSharper disable InvokeAsExtensionMethod
            myReaderQuotas.MaxDepth = CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_STRINGCONTENT_LENGTH,
                                          Fenmelix.ACTExpo.ApplicationSettings.Location.COMPUTERSCOPE)) 'Default:32 
            myReaderQuotas.MaxStringContentLength = CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_STRINGCONTENT_LENGTH,
                                    Fenmelix.ACTExpo.ApplicationSettings.Location.COMPUTERSCOPE)) * 1024000 'Default:8192 
            myReaderQuotas.MaxArrayLength = CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_ARRAY_LENGTH,
                              Fenmelix.ACTExpo.ApplicationSettings.Location.COMPUTERSCOPE)) * 1024000 'Default:16384 
            myReaderQuotas.MaxBytesPerRead = CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_BYTESPERREAD,
                                 Fenmelix.ACTExpo.ApplicationSettings.Location.COMPUTERSCOPE)) * 1024000 'Default:4096 
            myReaderQuotas.MaxNameTableCharCount =
                CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_NAMETABLECHAR_COUNT,
                                                              Fenmelix.ACTExpo.ApplicationSettings.Location.COMPUTERSCOPE)) *
                1024000 'Default:16384 

            ' ReSharper restore InvokeAsExtensionMethod

            binding.ReaderQuotas = myReaderQuotas
            ' The service address is the chosen server followed by /AutomaticFormService.asmx.
            Dim endpoint As New EndpointAddress(String.Format("{0}/AutomaticFormService.asmx", ServerAddress(CurrentServer)))
            frmClient = New AutoForms.AutomaticFormServiceSoapClient(binding, endpoint)
        Catch ex As System.ServiceModel.EndpointNotFoundException
            System.Windows.Forms.MessageBox.Show(String.Format("Unable to connect to server.{0}Detailed message: {1}", vbCrLf, ex.Message),
                                                 ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        Catch ex As Exception
        End Try
        Return frmClient
    End Function

    ''' <summary>
    ''' Builds the status from CustomerUser using UTC dates. ServiceType "T" means trial whatever
    ''' the end date. Otherwise an end date more than 14 days ahead is RegisteredPaid. An end date 0
    ''' to 14 days ahead, today included, is RegisteredCloseToRenew. A past end date is
    ''' NotRegisteredAnymore. Only unexpired accounts get an AccountType, and only for "A" or "B",
    ''' and only they get add-on subscriptions from the service. Errors are swallowed, so a partly
    ''' filled status can be returned. With no user, the default status is returned.
    ''' </summary>
    Friend Shared Function GetCustomerStatus() As CustomerStatus
        Dim s As New CustomerStatus()
        If CustomerUser IsNot Nothing Then
            Try
                If CustomerUser.ServiceType = "T" Then
                    s.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredTrial
                Else
                    If CustomerUser.DateEnd.Date >= System.DateTime.UtcNow.Date Then
                        ' DateDiff with "d" counts whole days from today to the end date. An end
                        ' date 15 days away gives 15, which is above 14 and counts as paid. 14
                        ' days away counts as close to renew.
                        If DateDiff("d", System.DateTime.UtcNow.Date, CustomerUser.DateEnd.Date) > 14 Then
                            s.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredPaid
                        Else
                            s.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew
                        End If

                        Select Case CustomerUser.ServiceType
                            Case "A"
                                s.AccountType = CustomerStatus.TypeOfPaidAccount.Regular
                            Case "B"
                                s.AccountType = CustomerStatus.TypeOfPaidAccount.Pro
                        End Select
                        s.AddonSubscriptions = ServiceClient.GetAddonSubscriptions(CustomerUser.APIKey)
                    ElseIf CustomerUser.DateEnd.Date < System.DateTime.UtcNow.Date Then
                        s.RegistrationType = CustomerStatus.TypeOfRegistration.NotRegisteredAnymore
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        Return s
    End Function

    ''' <summary>
    ''' Manual import of one form's results, started from a notification. It checks authorisation
    ''' and fetches the validation, import and activity settings. It then registers an import
    ''' session, attaches files to their results, and either runs the import dialog or walks
    ''' validation records one by one. It ends with the lookup and the summary messages. It resets
    ''' the shared summaries, so it must not overlap another manual import.
    ''' </summary>
    Public Shared Sub ImportRecords(ByVal form As AutoFormV2, ByVal formResults As List(Of FormResult), ByVal isValidation As Boolean)
        summary1 = New ImportSummary

        summary2 = New ImportSummary

        ActivityScheduledForUser = Nothing

        Dim AllowedImportCount As Integer
        Dim importAllowed As Boolean
        Try
            ' If authorisation throws, the error is shown and importAllowed keeps its default of
            ' False, so the import stops at the next test.
            importAllowed = IsImportAuthorized(ServiceClient, AllowedImportCount)
        Catch ex As Exception
            TreatConnectionIssues(ex)
        End Try

        If Not importAllowed Then
            Return
        End If

        Dim validationSettings As ValidationSettings = Nothing
        If (isValidation) Then
            validationSettings = ServiceClient.GetValidationSettings(form.ID, CustomerUser.APIKey)
        End If
        Dim formimportsettings As FormImportSettings = Nothing

        Try
            formimportsettings = ServiceClient.GetImportSettings(form.ID)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Return
        End Try

        Dim d As ActivityTemplateScheme = Nothing
        Try
            d = ServiceClient.GetActivityTemplateScheme(form.ID, CustomerUser.APIKey)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Return
        End Try

        Dim vfis As ValidatedImportSettings = GetValidatedImportSettings(formimportsettings)

        If vfis Is Nothing Then
            MessageBox.Show(String.Format("The import settings of the '{0}' form are not up-to-date. Please check them at Import>Edit Import Settings... and try again.", form.Name),
                            ThisAddon.Name,
                            MessageBoxButtons.OK)
            Return
        End If

        'Gettings the ongoing or default turn
        If vfis.RecordManagerSettings IsNot Nothing AndAlso vfis.RecordManagerSettings.Turns IsNot Nothing Then
            LastPositionUsed = vfis.RecordManagerSettings.Turns.LastPositionUsed
            oldLastPositionUsed = LastPositionUsed
        End If

        ' Reuses an existing group whose name matches the generated group name. If none exists,
        ' Group stays Nothing and CreateFinalLookup may create one.
        If vfis.CreateNewGroup Then
            vfis.Group = GetImportGroup(form, vfis)
        End If

        importSession = New AutoForms.ImportSession
        importSession.Date = Date.Now
        importSession.FormID = form.ID

        importSession.UserID = ACTAPPL.ActFramework.CurrentUser.ID.ToString()
        Try
            ' The server returns the session with its assigned ID. If registration fails, the
            ' error is shown and the import continues with the local object, which has no server
            ' ID.
            importSession = ServiceClient.RegisterImportSession(importSession)
        Catch ex As Exception
            TreatConnectionIssues(ex)
        End Try

        Dim tt As ACTFunctions.TableType = CType(CInt(form.EntityTypeID), ACTFunctions.TableType)

        Dim lstFileAttachments As List(Of FileAttachment) = Nothing

        Dim lstIDs As New List(Of String)
        For Each fr As FormResult In formResults
            lstIDs.Add(fr.ID)
        Next
        Try
            ' All attachments are fetched in one call with the result IDs joined by commas. IDs
            ' "a" and "b" give "a,b". If the call fails, the results are imported without
            ' attachments.
            lstFileAttachments = ServiceClient.GetFileAttachments1(Join(lstIDs.ToArray(), ","), CustomerUser.APIKey)
        Catch ex As Exception
            TreatConnectionIssues(ex)
        End Try
        If lstFileAttachments IsNot Nothing Then
            If (lstFileAttachments.Count > 0) Then

                ' Each attachment goes to every result whose ID equals its FormResultID, creating
                ' the list on first use. A result with no attachments keeps Attachments as
                ' Nothing.
                For Each fa As FileAttachment In lstFileAttachments
                    Dim strFormResultID As String = fa.FormResultID

                    For Each fr As FormResult In formResults
                        If fr.ID = strFormResultID Then

                            If (fr.Attachments Is Nothing) Then
                                fr.Attachments = New List (Of FileAttachment)
                            End If

                            fr.Attachments.Add(fa)
                        End If
                    Next
                Next
            End If

        End If

        ' Ordinary results, and validation results whose settings allow direct import, go through
        ' the progress dialog. Other validation results are checked one by one against their
        ' existing record. validationSettings is read only when isValidation is True, which the
        ' OrElse short-circuit guarantees.
        If Not isValidation OrElse (validationSettings IsNot Nothing AndAlso validationSettings.Data IsNot Nothing AndAlso validationSettings.Data.ValidationImportDirectly) Then
            Dim frmImportResults As New frmImportResultsPB(form, formResults, vfis, d, importSession, summary1, isValidation)
            ' If the dialog is not closed with OK, nothing in this block runs and the method goes
            ' straight to the lookup and messages at its end.
            If frmImportResults.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                summary1 = frmImportResults.importSummary

                If summary1.Messages.Count > 0 Then
                    MessageBox.Show(Join(summary1.Messages.ToArray(), vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' Duplicates are handled before orphan children, so records created or updated
                ' while resolving duplicates can serve as parents.
                If (summary1.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 0) Then
                    TreatPotentialDuplicates(form, summary1, lstFileAttachments, tt, importSession, vfis, d)
                End If

                If summary1.ChildResultsWithoutParent.Count > 0 Then
                    ' TreatChildResultsWithoutParentsStep1 shows the summary and runs
                    ' CreateLookupAndDisplayMessages itself, so this path returns to avoid running
                    ' them twice.
                    TreatChildResultsWithoutParentsStep1(form, tt, formimportsettings, vfis, d, isValidation, lstFileAttachments)
                    Return
                Else
                    ' With no orphans, results of other forms that were waiting for these records
                    ' as parents are imported next, before the summary is shown.
                    ImportChildrenResults(formResults)
                    DisplaySummary1Message()
                End If

            End If
        Else
            ImportValidationResultsManually(formResults, tt, form, vfis, d)
        End If

        CreateLookupAndDisplayMessages(form, tt, formimportsettings, vfis)

    End Sub

    ''' <summary>
    ''' Imports results of another form into the same manual session. It fetches that form's import
    ''' and activity settings, but reuses the shared importSession and summary1, so the children
    ''' land in the same counts and final lookup. Connection errors are shown and end this form's
    ''' part without affecting the others.
    ''' </summary>
    Private Shared Sub ImportChildrenResults(ByVal form As AutoFormV2, ByVal childrenResults As List(Of FormResult))
        Dim formImportSettings As FormImportSettings = Nothing
        Try
            formImportSettings = ServiceClient.GetImportSettings(form.ID)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Return
        End Try
        Dim d As ActivityTemplateScheme = Nothing
        Try
            d = ServiceClient.GetActivityTemplateScheme(form.ID, CustomerUser.APIKey)
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Return
        End Try

        Dim resultImportSettings As ValidatedImportSettings = GetValidatedImportSettings(formImportSettings)

        If resultImportSettings Is Nothing Then
            MessageBox.Show(String.Format("The import settings of the '{0}' form are not up-to-date. Please check them at Import>Edit Import Settings... and try again.", form.Name),
                            ThisAddon.Name,
                            MessageBoxButtons.OK)
            Return
        End If

        'Gettings the ongoing or default turn
        If resultImportSettings.RecordManagerSettings IsNot Nothing AndAlso resultImportSettings.RecordManagerSettings.Turns IsNot Nothing Then
            LastPositionUsed = resultImportSettings.RecordManagerSettings.Turns.LastPositionUsed
            oldLastPositionUsed = LastPositionUsed
        End If

        If resultImportSettings.CreateNewGroup Then
            resultImportSettings.Group = GetImportGroup(form, resultImportSettings)
        End If

        Dim tt As ACTFunctions.TableType = CType(CInt(form.EntityTypeID), ACTFunctions.TableType)
        ' Child results always go through the ordinary import dialog with isValidation False, and
        ' no attachments are fetched for them here.
        Dim frmImportResults As New frmImportResultsPB(form, childrenResults, resultImportSettings, d, importSession, summary1, False)
        If frmImportResults.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If frmImportResults.importSummary.Messages.Count > 0 Then
                MessageBox.Show(Join(summary1.Messages.ToArray(), vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Asks the server for other-form results whose parent now exists in the client database,
    ''' groups them by form ID and imports each group. For example, three results of form A and one
    ''' of form B give two calls. A group whose form ID is not in the user's form list for
    ''' CoreDatabaseName is skipped.
    ''' </summary>
    Private Shared Sub ImportChildrenResults(ByVal childrenResults As List(Of FormResult))
        Dim lstIDs As New List(Of String)
        For Each fr As FormResult In childrenResults
            lstIDs.Add(fr.ID)
        Next
        Dim lstResultsFromOtherForms As List (Of FormResult) = ServiceClient.GetChildrenResultsWithClientDBParentID(Join(lstIDs.ToArray(), ","))
        If lstResultsFromOtherForms.Count > 0 Then
            Dim dic As New Dictionary(Of String, List(Of FormResult))
            For Each fr as FormResult in lstResultsFromOtherForms
                Dim ID = fr.FieldSchema.FormID
                If dic.ContainsKey(ID) Then
                    dic (ID).Add(fr)
                Else
                    dic.Add(ID, New List(Of FormResult) From {fr})
                End If
            Next
            ' The form list is fetched once for all groups, and each group is then matched by
            ' linear search over it.
            Dim lstForms = ServiceClient.GetV2Forms(CustomerUser.APIKey,CoreDatabaseName)

            For Each kvp in dic
                Dim af as AutoFormV2 = Nothing
                For Each item as AutoFormV2 in lstForms
                    If item.ID = kvp.Key Then
                        af = item
                        Exit For
                    End If
                Next

                If af IsNot Nothing Then
                    ImportChildrenResults(af, kvp.Value)
                End If
            Next
        End If
    End Sub
    
   


    ''' <summary>
    ''' Looks up a group whose name equals the generated import group name and returns the first
    ''' match, or Nothing. Repeated imports that generate the same name therefore add to the same
    ''' existing group.
    ''' </summary>
    Private Shared Function GetImportGroup(ByVal Form As AutoFormV2, ByVal vfis As ValidatedImportSettings) As Act.Framework.Groups.Group
        Dim g As Act.Framework.Groups.Group = Nothing

        Dim groupNameCriteria(0) As Act.Framework.InFilterCriteria

        Dim groupNameDesc As DBFieldDescriptor = Nothing
        Try
            ' If the group name field cannot be resolved, no name criterion is set and the
            ' GetGroups call below runs without it.
            groupNameDesc = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
        Catch ex As Exception

        End Try

        If groupNameDesc IsNot Nothing Then
            Dim groupName() As String = {vfis.GetNewGroupName(Form)}
            groupNameCriteria(0) = New Act.Framework.InFilterCriteria(groupNameDesc, groupName)
        End If

        Dim groups As GroupList = ACTAPPL.ActFramework.Groups.GetGroups(Nothing, groupNameCriteria)

        If groups.Count > 0 Then
            g = groups.Item(0)
        End If

        Return g
    End Function

    ''' <summary>
    ''' Automatic import of one form's results, run on the check's background thread. Its summaries
    ''' and session are locals that hide the shared fields, so it never touches a manual import's
    ''' state. Any setup failure is logged through TreatConnectionIssues in unattended mode and
    ''' returns False, with no dialog. It returns True once the records have been processed, even if
    ''' some of them failed.
    ''' </summary>
    Public Shared Function InitiateAutoImportRecords(ByVal form As AutoFormV2, ByVal formResults As List(Of FormResult), ByRef errorMessages As List (Of String)) As Boolean
        Dim summary1 As New ImportSummary

        Dim summary2 As New ImportSummary

        ActivityScheduledForUser = Nothing

        Dim AllowedImportCount As Integer
        Dim importAllowed As Boolean

        Try
            importAllowed = IsImportAuthorized(ServiceClient, AllowedImportCount, False)
        Catch ex As Exception
            TreatConnectionIssues(ex, True)
            Return False
        End Try

        If Not importAllowed Then
            Return False
        End If

        Dim formImportSettings As FormImportSettings = Nothing
       
        Try
            formImportSettings = ServiceClient.GetImportSettings(form.ID)
        Catch ex As Exception
            TreatConnectionIssues(ex, True)
            Return False
        End Try

        Dim d As ActivityTemplateScheme = Nothing
        Try
            d = ServiceClient.GetActivityTemplateScheme(form.ID, CustomerUser.APIKey)
        Catch ex As Exception
            TreatConnectionIssues(ex, True)
            Return False
        End Try

        Dim vfis As ValidatedImportSettings = GetValidatedImportSettings(formImportSettings)

        If vfis Is Nothing Then
            Log.Write(String.Format("Auto Import Issue: the import settings of the '{0}' form are not up-to-date. Please check them at Import>Edit Import Settings... and try again.", form.Name))
            Return False
        End If

        'Gettings the ongoing or default turn
        If vfis.RecordManagerSettings IsNot Nothing AndAlso vfis.RecordManagerSettings.Turns IsNot Nothing Then
            LastPositionUsed = vfis.RecordManagerSettings.Turns.LastPositionUsed
            oldLastPositionUsed = LastPositionUsed
        End If

        If vfis.CreateNewGroup Then
            vfis.Group = GetImportGroup(form, vfis)
        End If
        Dim importSession As New AutoForms.ImportSession
        importSession.Date = Date.Now
        importSession.FormID = form.ID

        importSession.UserID = ACTAPPL.ActFramework.CurrentUser.ID.ToString()
        Try
            ' Automatic imports use their own registration call on the server, separate from
            ' RegisterImportSession used by manual imports.
            importSession = ServiceClient.RegisterAutomaticImportSession(importSession)
        Catch ex As Exception
            TreatConnectionIssues(ex, True)
            Return False
        End Try

        Dim tt As ACTFunctions.TableType = CType(CInt(form.EntityTypeID), ACTFunctions.TableType)

        Dim lstFileAttachments As List(Of FileAttachment) = Nothing

        Dim lstIDs As New List(Of String)
        For Each fr As FormResult In formResults
            lstIDs.Add(fr.ID)
        Next
        Try
            lstFileAttachments = ServiceClient.GetFileAttachments1(Join(lstIDs.ToArray(), ","), CustomerUser.APIKey)
        Catch ex As Exception
            TreatConnectionIssues(ex, True)
            Return False
        End Try

        If lstFileAttachments IsNot Nothing Then
            If (lstFileAttachments.Count > 0) Then

                For Each fa As FileAttachment In lstFileAttachments
                    Dim strFormResultID As String = fa.FormResultID

                    For Each fr As FormResult In formResults
                        If fr.ID = strFormResultID Then

                            If (fr.Attachments Is Nothing) Then
                                fr.Attachments = New List(Of FileAttachment)
                            End If

                            fr.Attachments.Add(fa)
                        End If
                    Next
                Next
            End If

        End If

        ' Brackets the loop so that CheckServer refuses to start a new check while records are
        ' being written.
        AutomaticImportRunning = True
        AutoImportRecords(form, formResults, d, vfis, importSession, summary1, errorMessages)
        AutomaticImportRunning = False
        Return True
    End Function

    ''' <summary>
    ''' Imports each result in turn. A record that AddRecord creates or updates is registered with
    ''' the server, together with its children when it has any, and then passes through
    ''' PostImportTreatment. A result whose add throws, or yields no record, has its message
    ''' collected and is not registered, so it is not marked as imported. Import settings are
    ''' fetched again here, and the method does nothing when there is no service client.
    ''' </summary>
    Public Shared Sub AutoImportRecords(ByVal form As AutoFormV2, ByVal results As List(Of FormResult), ByVal ats As ActivityTemplateScheme,
                                        ByVal vfis As ValidatedImportSettings, ByVal importSession As AutoForms.ImportSession,
                                        ByVal importSummary As ImportSummary, ByRef errorMessages As List(Of String))

        If ServiceClient Is Nothing Then
            Return
        End If

        Dim settings As FormImportSettings = ServiceClient.GetImportSettings(form.ID)

        For i As Integer = 0 To results.Count - 1
            Dim result As FormResult = results(i)

            Dim o As Object = Nothing

            Dim o2 As Object = Nothing

            Dim result1 As ACTRecords.AddRecordResult
            Dim actIDs As List(Of Object) = Nothing
            Try
                ' Passed to AddRecord as True only when the form's duplicate action is
                ' AlwaysPrompt. All other actions pass False.
                Dim updateIfDuplicateFoundAndSameTypeOfActivityNotAlreadyScheduled As Boolean = (settings.Data.DuplicateManagementAction =
                    DuplicateManagementAction.AlwaysPrompt)
                result1 = ACTRecords.AddRecord(result, form, settings.Data, importSummary, o, o2, actIDs,
                                               updateIfDuplicateFoundAndSameTypeOfActivityNotAlreadyScheduled, True)
            Catch ex As Exception
                errorMessages.Add(ex.Message)
                o = Nothing
            End Try

            If o Is Nothing Then
                Continue For
            End If

            Dim childrenResults As List (Of FormResult) = ServiceClient.GetFormResultChildrenResults(result.ID)

            If childrenResults.Count > 0 Then
                Dim recordInfo As ACTRecordInfo = New ACTRecordInfo

                ' o is typed Object, so o.ID is resolved late at run time. The server stores this
                ' ID with the table type so it can link the not-yet-imported child results to the
                ' new record.
                recordInfo.ID = o.ID.ToString()
                recordInfo.TableType = CInt(form.EntityTypeID)

                Try
                    ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, result.ID, childrenResults, recordInfo)
                Catch ex As Exception
                    TreatConnectionIssues(ex)
                End Try

            Else
              
                Try
                    ServiceClient.RegisterSuccessfulResultImport(importSession.ID, result.ID)
                Catch ex As Exception
                    TreatConnectionIssues(ex)
                End Try
               
            End If

            PostImportTreatment.Treat(o, o2, actIDs, results(i), form, vfis, ats, False, False)

        Next

        ' One log per form per automatic run, written after all of its results have been
        ' processed.
        GenerateAutoImportLog(form, importSummary)
    End Sub

    Private Shared Sub GenerateAutoImportLog(ByVal form As AutoFormV2, ByVal ImportSummary As ImportSummary)
        ' The file name carries only the day of the month, so on the 7th it is
        ' AutomaticImportsLog_07.txt. The same names come back every month.
        Dim fileName As String = String.Format("AutomaticImportsLog_{0}.txt", Format(Date.Now(), "dd"))
        Dim autoLog As AutoImportLog = New AutoImportLog(ThisAddon, fileName, form, ImportSummary)

        autoLog.GenerateLog()
    End Sub

    ''' <summary>
    ''' Turns server-side IDs in the import settings into host objects. The group ID must parse as a
    ''' Guid or New Guid throws. History type IDs must be numeric for GetHistoryType. IDs that do
    ''' not resolve leave their property at Nothing. The validation URL field is kept only if it
    ''' exists and holds at least 43 characters. fis and fis.Data must not be Nothing, and a new
    ''' object is returned in every other case.
    ''' </summary>
    Friend Shared Function GetValidatedImportSettings(ByVal fis As FormImportSettings) As ValidatedImportSettings
        Dim vfis As New ValidatedImportSettings
        If fis.Data.GroupID <> String.Empty Then
            Dim groupIDToSearch() As Guid = {New Guid(fis.Data.GroupID)}
            Dim lstGroups As GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, groupIDToSearch)
            If lstGroups.Count > 0 Then vfis.Group = lstGroups.Item(0)
        End If
        If fis.Data.HistoryID <> String.Empty Then
            Dim ht As Act.Framework.Histories.HistoryType = GetHistoryType(fis.Data.HistoryID)
            If ht IsNot Nothing Then vfis.HistoryType = ht
        End If
        If fis.Data.HistoryOptinID <> String.Empty Then
            Dim ht As Act.Framework.Histories.HistoryType = GetHistoryType(fis.Data.HistoryOptinID)
            If ht IsNot Nothing Then vfis.HistoryTypeOptin = ht
        End If
        If fis.Data.HistoryConsentsID <> String.Empty Then
            Dim ht As Act.Framework.Histories.HistoryType = GetHistoryType(fis.Data.HistoryConsentsID)
            If ht IsNot Nothing Then vfis.HistoryTypeConsents = ht
        End If

        If fis.Data.ValidationURLField <> String.Empty Then
            Dim fieldDescriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor = Nothing
            Try
                ' If the field name cannot be resolved, the exception is ignored and
                ' ValidationURLField stays unset.
                fieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(fis.Data.ValidationURLField, True)
            Catch ex As Exception

            End Try
            If fieldDescriptor IsNot Nothing Then
                Dim stringLength As Integer = ACTFunctions.GetStringSizeAttribute(fieldDescriptor)
                If stringLength >= 43 Then
                    vfis.ValidationURLField = fis.Data.ValidationURLField
                End If
            End If

        End If

        vfis.IsAutomatic = fis.Data.IsAutomatic
        vfis.CreateNewGroup = fis.Data.CreateNewGroup
        vfis.DisplayLookup = fis.Data.DisplayLookup
        vfis.GroupNameSyntax = fis.Data.GroupNameSyntax
        vfis.RegardingSyntax = fis.Data.RegardingSyntax
        vfis.DuplicateCheckFields = fis.Data.DuplicateCheckFields
        vfis.SettingsID = fis.ID
        vfis.Action = fis.Data.DuplicateManagementAction

        vfis.ValidationImportDirectly = fis.Data.ValidationImportDirectly

        vfis.RecordManagerSettings = fis.Data.RecordManagerSettings

        Return vfis
    End Function

    ''' <summary>
    ''' Converts typeID with CDbl on each comparison, so "12" matches the history type whose ID is
    ''' 12. A non-numeric ID throws InvalidCastException on the first comparison. It returns Nothing
    ''' when no type matches.
    ''' </summary>
    Friend Shared Function GetHistoryType(ByVal typeID As String) As Act.Framework.Histories.HistoryType
        Dim t() As Act.Framework.Histories.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryTypes()
        For Each ht As Act.Framework.Histories.HistoryType In t
            If ht.HistoryTypeId = CDbl(typeID) Then
                Return ht
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Created only once. The 500 ms first interval makes the first check run almost as soon as a
    ''' view loads, and CheckServer then stretches the interval to CHECKSERVER_INTERVAL.
    ''' </summary>
    Friend Sub ActivateCheckTimer()
        If tmrServerCheck Is Nothing Then
            tmrServerCheck = New System.Windows.Forms.Timer
            tmrServerCheck.Interval = 500
            tmrServerCheck.Enabled = True
            AddHandler tmrServerCheck.Tick, AddressOf CheckServer
        End If


    End Sub

    ''' <summary>
    ''' Detaches the check and drops the reference, so that a later ActivateCheckTimer builds a
    ''' fresh timer.
    ''' </summary>
    Friend Sub DeactivateCheckTimer()
        If tmrServerCheck IsNot Nothing Then RemoveHandler tmrServerCheck.Tick, AddressOf CheckServer
        tmrServerCheck = Nothing
    End Sub

    ''' <summary>
    ''' Entry point for the refresh menu, the main form and the end of manual imports, which have no
    ''' timer event arguments.
    ''' </summary>
    Friend Shared Sub CheckServer()
        CheckServer(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Disabling and re-enabling the timer restarts its countdown, so a manual refresh also puts
    ''' off the next automatic check by a full interval. The check itself runs in CheckServerAsync
    ''' on a worker thread. CheckServerCompleted then runs on the thread that started it.
    ''' </summary>
    Private Shared Sub CheckServer(sender As Object, e As System.EventArgs)
        If NewNotifier Is Nothing Then Exit Sub
        If AutomaticImportRunning Then Exit Sub

        If tmrServerCheck Is Nothing Then
            tmrServerCheck = New System.Windows.Forms.Timer
        Else
            tmrServerCheck.Enabled = False
        End If

        tmrServerCheck.Enabled = True
        tmrServerCheck.Interval = CHECKSERVER_INTERVAL


        ' A fresh worker is created for every check, so RunWorkerAsync never meets a busy worker.
        bg = New System.ComponentModel.BackgroundWorker()
        RemoveHandler bg.RunWorkerCompleted, AddressOf CheckServerCompleted
        AddHandler bg.RunWorkerCompleted, AddressOf CheckServerCompleted
        RemoveHandler bg.DoWork, AddressOf CheckServerAsync
        AddHandler bg.DoWork, AddressOf CheckServerAsync
        Try
            bg.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When the check was started from the UI thread, the completion runs there, which lets it show
    ''' the modal GDPR forms.
    ''' </summary>
    Private Shared Sub CheckServerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If CurrentGDPRStatus = GDPRStatusEnum.MissingPassed Then
            ShowGDPRBlock()
        End If
       
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It rebuilds the client, tests that the server is reachable, loads
    ''' the customer, refreshes status, GDPR state, surveys and updates, then lists pending results
    ''' per form. Results eligible for automatic import are imported and the rest are shown as
    ''' notifications. The outer catch swallows every failure, so a failed check just leaves the
    ''' notifier as it was until the next tick.
    ''' </summary>
    Private Shared Sub CheckServerAsync(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Try
            If NewNotifier Is Nothing Then Exit Sub

            ServiceClient = GetAutoFormsServiceClient()

            If ServiceClient IsNot Nothing Then
                Dim exMessage As String = Nothing
                Dim serverReachable As Boolean
                Try
                    serverReachable = ServiceClient.isServerReachable(exMessage)
                Catch ex As Exception

                End Try

                ' An unreachable server sets NotConnected and shows the server's message, if any.
                ' The message is marshalled to the UI thread through Invoke.
                If Not serverReachable Then
                    NewNotifier.CurrentStatus = NewNotifier.Status.NotConnected

                    If exMessage <> String.Empty Then
                        If NewNotifier.InvokeRequired Then NewNotifier.Invoke(New MethodInvoker(Sub() NewNotifier.Text = exMessage)) Else NewNotifier.Text = exMessage
                    End If

                    Exit Sub
                End If
                If CustomerUser Is Nothing Then
                    Dim customerID As String = ThisAddon.ApplicationSettings.GetSetting _
                             (AppSettings.CUSTOMERID,ActExpo.ApplicationSettings.Location.COMPUTERSCOPE)

                    Dim apikeyFromAWF As String = ThisAddon.ApplicationSettings.GetSetting _
                        (AppSettings.APIKEY,ActExpo.ApplicationSettings.Location.COMPUTERSCOPE)

                    ' When this add-in has no stored customer ID, the credentials of the earlier
                    ' add-in are read instead. They are copied into this add-in's settings only if
                    ' an ID was found there, so the lookup happens only until the copy succeeds.
                    If (customerID = String.Empty) Then
                        Dim awfAddon As FenmelixAddon = New FenmelixAddon("Automatic Web Forms", 371, FenmelixAddon.ActVersion.Act2010_2014, "", "")
                        customerID = awfAddon.ApplicationSettings.GetSetting _
                             (AppSettings.CUSTOMERID, ActExpo.ApplicationSettings.Location.COMPUTERSCOPE)
                        apikeyFromAWF = awfAddon.ApplicationSettings.GetSetting _
                            (AppSettings.APIKEY,
                             ActExpo.ApplicationSettings.Location.COMPUTERSCOPE)

                        If customerID <> String.Empty Then
                            ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMERID,
                                                                     customerID,
                                                                     ActExpo.ApplicationSettings.Location.COMPUTERSCOPE)
                            ThisAddon.ApplicationSettings.SetSetting(AppSettings.APIKEY,
                                                                     apikeyFromAWF,
                                                                     ActExpo.ApplicationSettings.Location.COMPUTERSCOPE)
                        End If

                    End If

                    Try
                        CustomerUser = ServiceClient.GetUser(customerID, apikeyFromAWF)
                    Catch ex As Exception

                    End Try
                End If

                If CustomerUser IsNot Nothing Then
                    Try
                        ' Reports this add-in's version and the host's version to the service on
                        ' every check. A failure is ignored.
                        ServiceClient.SetLastLogin(CustomerUser.APIKey, CustomerUser.CustomerID, ThisAddon.Version, ACTAPPL.ProductVersion)
                    Catch ex As Exception

                    End Try
                    CustomerUserStatus = GetCustomerStatus()
                    ' Any registration type numerically at or above RegisteredPaid counts as a
                    ' valid paid customer and shows the connected state.
                    If CustomerUserStatus.RegistrationType >= CustomerStatus.TypeOfRegistration.RegisteredPaid Then
                        IsValidCustomer = True
                        NewNotifier.CurrentStatus = NewNotifier.Status.ValidUserConnected
                    End If

                    If CurrentGDPRStatus = GDPRStatusEnum.Unknown Then
                        ' The numeric status from the server is cast to GDPRStatusEnum. A
                        ' MissingPassed status turns off IsValidCustomer straight away.
                        CurrentGDPRStatus = CType(ServiceClient.GetGdprStatus(CustomerUser), GDPRStatusEnum)
                        If (CurrentGDPRStatus = GDPRStatusEnum.MissingPassed) Then
                            IsValidCustomer = False
                        End If
                    End If

                    CheckBeyondTrustSurveys()

                    CheckForUpdates()

                Else
                    ' Without a customer the check stops here, so no forms are listed and no
                    ' imports run.
                    IsValidCustomer = False
                    NewNotifier.CurrentStatus = NewNotifier.Status.Unregistered
                    Exit Sub
                End If


                Dim lstForm As List (Of AutoFormV2) = Nothing
                Try
                    
                    lstForm = ServiceClient.GetV2Forms(CustomerUser.APIKey, CoreDatabaseName)
                Catch ex As Exception

                End Try

                ' If the form list could not be fetched, the check ends without resetting the
                ' notifier, so the previous notifications stay visible.
                If (lstForm Is Nothing) Then
                    Return
                End If

                Dim nonValidationResultsList() As List(Of FormResult)
                Dim nonImportedAndNonTiedResultsList() As List(Of FormResult)
                Dim validationResultsList() As List(Of FormResult)

                ' The three arrays run parallel to lstForm by index. Entry i always belongs to
                ' lstForm(i), and an entry stays Nothing when the service returns nothing for that
                ' form.
                ReDim nonValidationResultsList(lstForm.Count - 1)
                ReDim nonImportedAndNonTiedResultsList(lstForm.Count - 1)
                ReDim validationResultsList(lstForm.Count - 1)

                For i As Integer = 0 To lstForm.Count - 1
                    nonValidationResultsList(i) = ServiceClient.GetNonValidationResultsNotAlreadyImported(lstForm(i).ID, CustomerUser.APIKey)

                    If nonValidationResultsList(i) IsNot Nothing Then
                        nonImportedAndNonTiedResultsList(i) = New List(Of FormResult)
                        For Each result As FormResult In nonValidationResultsList(i)
                            ' Results tied to a parent that has not been imported yet are held
                            ' back. They come in later through the child import that runs after
                            ' their parent is imported.
                            If Not result.IsTiedToNonImportedParent Then
                                nonImportedAndNonTiedResultsList(i).Add(result)
                            End If
                        Next
                    End If
                Next

                For i As Integer = 0 To lstForm.Count - 1
                    validationResultsList(i) = ServiceClient.GetValidationResultsNotAlreadyImported(lstForm(i).ID, CustomerUser.APIKey)
                Next

                ' Cleared before being refilled, so forms with no pending results disappear from
                ' the notifier.
                NewNotifier.Reset()
                Dim formsThatMayBeImportedAutomatically As New Dictionary(Of AutoFormV2, List(Of FormResult))

                'Preparing automatic imports
                If nonImportedAndNonTiedResultsList IsNot Nothing Then
                    For i As Integer = 0 To lstForm.Count - 1
                        If nonImportedAndNonTiedResultsList(i) IsNot Nothing AndAlso nonImportedAndNonTiedResultsList(i).Count > 0 Then
                            Dim importSettings As FormImportSettings = ServiceClient.GetImportSettings(lstForm.Item(i).ID)
                            If (importSettings IsNot Nothing AndAlso importSettings.Data IsNot Nothing) Then
                                ' Results go to automatic import only when the form is set to
                                ' automatic and the account type ranks above FreeVersion.
                                ' Otherwise they become a notification for manual import. Forms
                                ' whose import settings cannot be read are left out of both.
                                If importSettings.Data.IsAutomatic AndAlso CustomerUserStatus.AccountType > CustomerStatus.TypeOfPaidAccount.FreeVersion Then
                                    formsThatMayBeImportedAutomatically.Add(lstForm.Item(i), nonImportedAndNonTiedResultsList(i))
                                Else
                                    NewNotifier.AddNotificationItem(New ResultNotification(lstForm.Item(i), nonImportedAndNonTiedResultsList(i), ResultNotification.ResultNotificationType.Result))
                                End If
                            End If
                        End If
                    Next

                End If

                If validationResultsList IsNot Nothing Then
                    For i As Integer = 0 To lstForm.Count - 1
                        If validationResultsList(i) IsNot Nothing AndAlso validationResultsList(i).Count > 0 Then
                            ' Validation results are always offered as notifications and never
                            ' imported automatically.
                            NewNotifier.AddNotificationItem(New ResultNotification(lstForm.Item(i), validationResultsList(i), ResultNotification.ResultNotificationType.Validation))
                        End If
                    Next
                End If

                NewNotifier.GenerateLabel()

                'Automatic imports
                If formsThatMayBeImportedAutomatically.Count > 0 AndAlso Not CurrentGDPRStatus = GDPRStatusEnum.MissingPassed Then
                    For Each kvp As KeyValuePair(Of AutoFormV2, List(Of FormResult)) In formsThatMayBeImportedAutomatically
                        Dim errorMessages As New List (Of String)
                        If Not InitiateAutoImportRecords(kvp.Key, kvp.Value, errorMessages) Then

                            For Each message As String In errorMessages
                                Log.Write(message)
                            Next
                        End If
                    Next
                End If
            Else
                NewNotifier.CurrentStatus = NewNotifier.Status.NotConnected
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Asks the service for updates whenever the stored check marker differs from today's date at
    ''' midnight formatted as text. The notifier's software status is raised to the highest Level
    ''' found, and is reset to None when the service returns nothing or fails. For example, updates
    ''' at levels 1 and 3 leave the status at level 3. Only a critical update redraws the label
    ''' here.
    ''' </summary>
    Private Shared Sub CheckForUpdates()
        Dim lastUpdate As String = ThisAddon.ApplicationSettings.GetSetting _
                            (AppSettings.LASTSOFTWAREUPDATE_CHECK,
                             ActExpo.ApplicationSettings.Location.COMPUTERSCOPE)
        Dim curDateTime As DateTime = DateAndTime.Now
        curDateTime = curDateTime.Date

        If lastUpdate <> curDateTime.ToString() Then
            Dim updates As List(Of SoftUpdate)= Nothing
            Try
                updates = GetUpdates()
            Catch ex As Exception

            End Try

            If updates IsNot Nothing AndAlso updates.Count > 0 Then


                For Each su As SoftUpdate In updates
                    If su IsNot Nothing Then
                        If CType(su.Level, NewNotifier.SoftStatus) > NewNotifier.CurrentSoftStatus Then NewNotifier.CurrentSoftStatus = CType(su.Level, NewNotifier.SoftStatus)
                    End If
                Next
            Else
                NewNotifier.CurrentSoftStatus = NewNotifier.SoftStatus.None
            End If


        End If

        If NewNotifier.CurrentSoftStatus = NewNotifier.SoftStatus.CriticalUpdate Then
            NewNotifier.GenerateLabel()
        Else

        End If

    End Sub

    Private Shared Function GetUpdates() As List(Of SoftUpdate)
        ' Sends this add-in's version and the database schema version so the service can pick the
        ' matching updates.
        Return ServiceClient.GetSoftwareUpdatesForClient(CustomerUser.APIKey, "2", ThisAddon.Version, ACTAPPL.ActFramework.ActDatabase.SchemaVersion)

    End Function

    ''' <summary>
    ''' The GDPR block takes priority over importing. Otherwise the dropdown is hidden and the
    ''' chosen form's results are imported, as validation results when the notification is of the
    ''' Validation type.
    ''' </summary>
    Private Shared Sub FaNotifier_NotificationItemClicked(ByVal rn As ResultNotification) Handles NewNotifier.NotificationItemClicked
        If CurrentGDPRStatus = GDPRStatusEnum.MissingPassed Then
            ShowGDPRBlock()
            Exit Sub
        End If

        NewNotifier.mnuResultsDropdown.Visible = False
        ImportRecords(rn.Form, rn.lstResults, rn.Type = ResultNotification.ResultNotificationType.Validation)

    End Sub

    Private Shared Sub Notifier_RefreshMenuClicked() Handles NewNotifier.RefreshMenuClicked
        CheckServer()
    End Sub

    ''' <summary>
    ''' The update list is fetched again at click time, and the form opens only when it has entries.
    ''' </summary>
    Private Shared Sub Notifier_SoftwareUpdateItemClicked() Handles NewNotifier.SoftwareUpdateItemClicked
        If (ServiceClient IsNot Nothing) Then
            Dim lstSoftwareUpdate As List(Of SoftUpdate) = GetUpdates()

            If (lstSoftwareUpdate IsNot Nothing AndAlso lstSoftwareUpdate.Count > 0) Then
                Dim frmSoftwareUpdate As New frmSoftwareUpdate(lstSoftwareUpdate)
                frmSoftwareUpdate.ShowDialog()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Asks once, then lets the user decide each result that was held back as a possible duplicate,
    ''' showing progress such as "2 out of 5". NoDecision only counts the result as skipped, so it
    ''' stays on the server. NoImportEver and UpdatedExisting register the result as done, linking
    ''' its children to record1 when there is one. ImportAnyway runs post-import treatment and
    ''' registers the result, with its children pointed at the new record1. Answering No leaves the
    ''' summary unchanged.
    ''' </summary>
    Friend Shared Sub TreatPotentialDuplicates(ByVal form As AutoFormV2, ByRef summary As ImportSummary, ByVal fileAttachmentsList As List(Of
        FileAttachment), ByVal tt As ACTFunctions.TableType, ByVal importSession As AutoForms.ImportSession, ByVal vfis As ValidatedImportSettings,
                                               ByVal ats As ActivityTemplateScheme)


        ' The wording follows the count. One gives "1 record is potentially a duplicate of an
        ' existing record and needs to be treated manually". Three give "3 records are potentially
        ' duplicates of existing records and need to be treated manually".
        If MessageBox.Show(String.Format("{0} record{1} {2} potentially {3} existing record{1} and need{4} to be treated manually. Do you want to do this now?",
                                        summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count,
                                        IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "s", ""),
                                        IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "are", "is"),
                                        IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "duplicates of", "a duplicate of an"),
                                        IIf(summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 1, "", "s")),
                                        ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            Dim currentCount As Integer
            For Each kvp As KeyValuePair(Of FormResult, List(Of Guid)) In summary.ResultsTemporarilySkippedBecauseDuplicatesFound
                Dim result As FormResult = kvp.Key
                Dim matchingRecordsList As List(Of Guid) = kvp.Value
                Dim childrenList As List(Of FormResult) = Nothing
                Dim record1 As Object = Nothing
                Dim record2 As Object = Nothing
                Dim actIDs As List(Of Object) = Nothing
                currentCount += 1
                Dim strOutOf As String = String.Format("{0} out of {1}", currentCount, summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Keys.Count)
                Select Case ACTRecords.TreatDuplicateRecord(result, summary, matchingRecordsList, fileAttachmentsList, form, vfis.DuplicateCheckFields,
                                                            childrenList, record1, record2, actIDs, strOutOf)
                    Case ACTRecords.DuplicateTreatmentResult.NoDecision
                        summary.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount += 1
                    Case ACTRecords.DuplicateTreatmentResult.NoImportEver

                        'All children results should be ignored.
                        Try
                            childrenList = ServiceClient.GetFormResultChildrenResults(result.ID)
                        Catch ex As Exception
                            TreatConnectionIssues(ex)
                            childrenList = Nothing
                        End Try

                        If childrenList IsNot Nothing AndAlso childrenList.Count > 0 Then
                            If record1 IsNot Nothing Then
                                Dim recordInfo As ACTRecordInfo = New ACTRecordInfo
                                recordInfo.ID = record1.ID.ToString()
                                recordInfo.TableType = tt
                                Try
                                    ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, result.ID,
                                                                                                                 childrenList, recordInfo)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try

                            Else

                                Try
                                    ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, result.ID, childrenList, Nothing)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                            End If
                        Else
                            ' A child result that was not imported is still linked: its parent
                            ' record, record1, is tied to the replacement child before the result
                            ' is registered. Without record1 the child is left unregistered.
                            If (result.RelationToParent IsNot Nothing AndAlso result.RelationToParent.ParentResultID <> String.Empty) Then
                                If record1 IsNot Nothing Then
                                    ACTRecords.LinkParentRecordToReplacementChild(record1, result)
                                    Try
                                        ServiceClient.RegisterSuccessfulResultImport(importSession.ID, result.ID)
                                    Catch ex As Exception
                                        TreatConnectionIssues(ex)
                                    End Try
                                End If
                            Else
                                Try
                                    ServiceClient.RegisterSuccessfulResultImport(importSession.ID, result.ID)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                                
                            End If
                        End If

                        summary.ResultsPermanentlySkippedBecauseDontWantToImport += 1
                    Case ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                        ' The existing record was updated, so post-import treatment runs on it
                        ' before its children are pointed at it.
                        PostImportTreatment.Treat(record1, record2, actIDs, result, form, vfis, ats, False, True)

                        'record 1 should become the record which will contain all the children records.
                        Try
                            childrenList = ServiceClient.GetFormResultChildrenResults(result.ID)
                        Catch ex As Exception
                            TreatConnectionIssues(ex)
                            childrenList = Nothing
                        End Try

                        If childrenList IsNot Nothing AndAlso childrenList.Count > 0 Then
                            If record1 IsNot Nothing Then
                                Dim recordInfo As ACTRecordInfo = New ACTRecordInfo
                                recordInfo.ID = record1.ID.ToString()
                                recordInfo.TableType = tt
                                Try
                                    ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, result.ID,
                                                                                                                 childrenList, recordInfo)
                                Catch ex As Exception
                                    TreatConnectionIssues(ex)
                                End Try
                            End If
                        Else
                            Try
                                ServiceClient.RegisterSuccessfulResultImport(importSession.ID, result.ID)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try
                        End If

                        summary.RecordUpdatedCount += 1
                    Case ACTRecords.DuplicateTreatmentResult.ImportAnyway
                        PostImportTreatment.Treat(record1, record2, actIDs, result, form, vfis, ats, False, False)

                        ' This fetch has no Try, unlike the other branches, so a connection
                        ' failure here ends the whole duplicate loop. recordInfo also reads
                        ' record1.ID directly.
                        childrenList = ServiceClient.GetFormResultChildrenResults(result.ID)

                        If childrenList IsNot Nothing AndAlso childrenList.Count > 0 Then
                            Dim recordInfo As New ACTRecordInfo
                            recordInfo.ID = record1.ID.ToString()
                            recordInfo.TableType = tt
                            Try
                                ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(importSession.ID, result.ID, childrenList,
                                                                                                             recordInfo)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try

                        Else
                            Try
                                ServiceClient.RegisterSuccessfulResultImport(importSession.ID, result.ID)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try
                        End If
                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each validation result names the existing record it refers to in RecordIDToValidate, which
    ''' must parse as a Guid. The record is fetched by table type. Table types other than the four
    ''' listed, a lookup error, or anything other than exactly one match add the result to the
    ''' missing-record list shown later. With one match, the details-and-merge dialog decides.
    ''' NoDecision and a cancelled dialog change nothing.
    ''' </summary>
    Private Shared Sub ImportValidationResultsManually(ByVal lstFormResultsToBeImported As List(Of FormResult), ByVal tt As ACTFunctions.TableType,
                                                       ByVal currentForm As AutoFormV2, ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme)
        For i As Integer = 0 To lstFormResultsToBeImported.Count - 1
            Dim fr As FormResult = lstFormResultsToBeImported(i)
            Dim arrGuids(0) As Guid
            arrGuids(0) = New Guid(fr.RecordIDToValidate)
            Dim res As Object = Nothing

            Select Case tt
                Case ACTFunctions.TableType.Contact
                    Try
                        res = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, arrGuids)
                    Catch ex As Exception

                    End Try

                Case ACTFunctions.TableType.Company
                    Try
                        res = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, arrGuids)
                    Catch ex As Exception

                    End Try

                Case ACTFunctions.TableType.Group
                    Try
                        res = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, arrGuids)
                    Catch ex As Exception

                    End Try
                Case ACTFunctions.TableType.Opportunity
                    Try
                        res = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, arrGuids)
                    Catch ex As Exception

                    End Try

            End Select
            ' res is typed Object, so Count and res(0) are resolved late at run time on whichever
            ' host list type was returned.
            If res IsNot Nothing AndAlso res.Count = 1 Then
                Dim dar As New frmDetailsAndMergeOptions(currentForm, fr, res(0), tt, Nothing, True)
                If dar.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Select Case dar.ReturnedResult
                        Case ACTRecords.DuplicateTreatmentResult.NoDecision

                        Case ACTRecords.DuplicateTreatmentResult.NoImportEver
                            Try
                                ServiceClient.RegisterSuccessfulResultImport(importSession.ID, fr.ID)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try

                        Case ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                            ' Only records the user chose to update are added to the final lookup.
                            ' A result marked never to import is still registered, so it is not
                            ' offered again.
                            summary1.ActIDsForFinalLookup.Add(arrGuids(0))
                            Try
                                ServiceClient.RegisterSuccessfulResultImport(importSession.ID, fr.ID)
                            Catch ex As Exception
                                TreatConnectionIssues(ex)
                            End Try

                            PostImportTreatment.Treat(res(0), Nothing, Nothing, fr, currentForm, vfis, ats, True, True)

                    End Select
                End If

            Else
                'Couldn't find the record anymore.
                summary1.lstValidationResultsNotImportedBecauseMissingRecord.Add(fr)
                Continue For
            End If
        Next
    End Sub

    ''' <summary>
    ''' For a registration type at or above RegisteredTrial, the service's trial check decides, and
    ''' any non-zero answer means the limit is reached. If that call throws, the error is reported
    ''' and istrialover stays False, so the import is allowed. For lower types, only RegisteredPaid
    ''' or RegisteredCloseToRenew allow the import, with AllowedImportCount set to 100000. Any other
    ''' type returns False. In unattended mode the refusal is logged instead of shown.
    ''' </summary>
    Friend Shared Function IsImportAuthorized(ByVal svc As AutoForms.AutomaticFormServiceSoapClient,
                                              ByRef AllowedImportCount As Integer, Optional ByVal unattended As Boolean = False) As Boolean

        Dim importAllowed As Boolean = False
        If CustomerUserStatus.RegistrationType >= CustomerStatus.TypeOfRegistration.RegisteredTrial Then
        
            Dim istrialover As Boolean
            Try
                istrialover = ServiceClient.isTrialOver1(CustomerUser.CustomerID, CustomerUser.APIKey, AllowedImportCount) <> 0
            Catch ex As Exception
                TreatConnectionIssues(ex, unattended)
            End Try


            If istrialover Then
                If unattended Then
                    Log.Write("Auto Import Issue: you have already imported in the last 30 days the maximum number of form results allowed by the free version.")

                Else
                    MessageBox.Show("You have already imported in the last 30 days the maximum number of form results allowed by the free version.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Try
                        ' Opens the pricing page for this customer in the default browser. A
                        ' failure to start the browser is ignored.
                        Process.Start("http://pricing.survey-hub.example/Pricing.aspx?ID=" & CustomerUser.CustomerID)
                    Catch ex As Exception
                    End Try
                End If
                importAllowed = False
            Else
                importAllowed = True
            End If
        Else
            If (CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredPaid OrElse CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew) Then
                AllowedImportCount = 100000
                importAllowed = True
            End If
        End If

        Return importAllowed
    End Function

    ''' <summary>
    ''' Rebuilt on every logon. Dictionary.Add throws on a repeated key, and AfterLogon has no Try,
    ''' so every key in this list must be unique. Keys are matched as exact strings. Names may
    ''' repeat, as two keys here map to the same name, so a lookup from name to key is not
    ''' one-to-one.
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
        dicCountries.Add("967", "Yemen")
        dicCountries.Add("243", "Zaire")
        dicCountries.Add("260", "Zambia")
        dicCountries.Add("263", "Zimbabwe")

    End Sub


    ''' <summary>
    ''' Closes a manual import. It runs the final lookup and grouping, then each summary message in
    ''' a fixed order, then CheckServer so the notifier drops the results just imported. The return
    ''' value only reports whether the form's settings ask for a lookup.
    ''' </summary>
    Private Shared Function CreateLookupAndDisplayMessages(ByVal Form As AutoFormV2, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings, ByVal vfis As ValidatedImportSettings) As ImportEndType
        '
        'Ending section - Summary management
        '

        'Final lookup
        CreateFinalLookup(Form, tt, fis, vfis)

        'Message for records not imported because missing mandatory fields
        ShowCantImportBecauseParentNotYetImportedMessageSummary1()

        'Message for records temporary skipped because duplicates found
        ShowTemporarySkippedMessageSummary1()

        'Message for result which couldn't be imported because attachment were present but attachment option is not available
        ShowCantImportBecauseAttachmentImportNotAllowedMessageSummary1()

        'Message for validation result which couldn't be imported because original record didn't exist anymore
        ShowCantImportValidationResultBecauseMissingRecordSummary1()

        CheckServer()
        If fis.Data.DisplayLookup Then
            Return ImportEndType.Lookup

        End If

        Return ImportEndType.NoLookup
    End Function

    ''' <summary>
    ''' Works only when there are record IDs to show. It first merges the second attempt's IDs into
    ''' summary1. Result types that are not main records (attachment, signature, subform, custom
    ''' table, undefined) are looked up under the form's parent table instead. Contacts and
    ''' opportunities are then added to the settings' group, or to a new group. The lookup is shown
    ''' if requested, and a changed record-manager position is saved to the server.
    ''' </summary>
    Private Shared Sub CreateFinalLookup(ByVal Form As AutoFormV2, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings,
                                         ByVal vfis As ValidatedImportSettings)
        Dim contactL As ContactList = Nothing
        Dim companyL As CompanyList = Nothing
        Dim groupL As GroupList = Nothing
        Dim oppL As OpportunityList = Nothing

        If summary2.ActIDsForFinalLookup.Count > 0 Then
            summary1.ActIDsForFinalLookup.AddRange(summary2.ActIDsForFinalLookup.ToArray())
        End If

        If summary1.ActIDsForFinalLookup.Count > 0 Then
            Dim ttSearch As ACTFunctions.TableType
            If tt = ACTFunctions.TableType.Attachment OrElse tt = ACTFunctions.TableType.Signature OrElse tt = ACTFunctions.TableType.Subform OrElse tt =
                ACTFunctions.TableType.CustomTable OrElse tt = ACTFunctions.TableType.UNDEFINED Then
                ttSearch = Data.GetFormParentTableType(Form)
            Else
                ttSearch = tt
            End If

            Select Case ttSearch
                Case ACTFunctions.TableType.Contact

                    contactL = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, summary1.ActIDsForFinalLookup.ToArray())
                    If vfis.Group IsNot Nothing Then
                        vfis.Group.AppendStaticContacts(contactL)
                        vfis.Group.Update()
                    ElseIf vfis.CreateNewGroup Then

                        ' A new contact group is created only when a group name syntax is set. The
                        ' opportunity branch below creates one whenever CreateNewGroup is on.
                        If vfis.GroupNameSyntax <> String.Empty Then
                            Dim g As Act.Framework.Groups.Group = ACTAPPL.ActFramework.Groups.CreateGroup()
                            g.Name = vfis.GetNewGroupName(Form)
                            g.AppendStaticContacts(contactL)
                            g.Update()
                        End If
                    End If
                Case ACTFunctions.TableType.Company
                    companyL = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, summary1.ActIDsForFinalLookup.ToArray())
                Case ACTFunctions.TableType.Group
                    groupL = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, summary1.ActIDsForFinalLookup.ToArray())
                Case ACTFunctions.TableType.Opportunity
                    oppL = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, summary1.ActIDsForFinalLookup.ToArray())

                    If vfis.Group IsNot Nothing Then
                        Dim lstGroups() As Guid = {vfis.Group.ID}
                        ' UpdateGroups with the group's ID links each opportunity to that group.
                        ' Passing Nothing as the second argument removes no groups.
                        For Each opp As Act.Framework.Opportunities.Opportunity In oppL
                            opp.UpdateGroups(lstGroups, Nothing)
                        Next

                    ElseIf vfis.CreateNewGroup Then

                        Dim g As Act.Framework.Groups.Group = ACTAPPL.ActFramework.Groups.CreateGroup()
                        g.Name = vfis.GetNewGroupName(Form)
                        g.Update()
                        Dim lstGroups() As Guid = {g.ID}

                        For Each opp As Act.Framework.Opportunities.Opportunity In oppL
                            opp.UpdateGroups(lstGroups, Nothing)
                        Next

                    End If

            End Select

            If vfis.DisplayLookup Then
                Select Case ttSearch
                    Case ACTFunctions.TableType.Contact
                        CreateLookup(contactL)

                    Case ACTFunctions.TableType.Company
                        CreateLookup(companyL)

                    Case ACTFunctions.TableType.Group
                        CreateLookup(groupL)

                    Case ACTFunctions.TableType.Opportunity
                        CreateLookup(oppL)

                End Select
            End If

            ' The position is written into the same settings object that the import started from
            ' and sent back with SetImportSettings. If saving fails, whether from an error or a
            ' False answer, the user is told.
            If LastPositionUsed <> oldLastPositionUsed Then
                If fis IsNot Nothing AndAlso fis.Data IsNot Nothing AndAlso fis.Data.RecordManagerSettings IsNot Nothing AndAlso fis.Data.RecordManagerSettings.Turns IsNot Nothing Then
                    fis.Data.RecordManagerSettings.Turns.LastPositionUsed = LastPositionUsed

                    Dim settingsSaved As Boolean
                    Try
                        settingsSaved = ServiceClient.SetImportSettings(fis)
                    Catch ex As Exception
                        TreatConnectionIssues(ex)
                    End Try


                    If Not settingsSaved Then
                        MessageBox.Show("Unable to save the last position used of your record manager turns!",
                                        ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The list is passed as Object, so its Count is resolved late at run time. Each type switches
    ''' the host to its list view and makes the list current. Contacts go through the lookup
    ''' manager, and opportunities need an opportunity source from a lookup. It returns True only
    ''' when a non-empty list was shown.
    ''' </summary>
    Private Shared Function CreateLookup(ByVal cList As Object) As Boolean

        If cList IsNot Nothing Then
            If cList.Count > 0 Then
                If TypeOf cList Is ContactList Then
                    ACTAPPL.UIContactManager.ShowListView()
                    ACTAPPL.UILookupManager.LookupContacts(CType(cList, Act.Framework.Contacts.ContactList))

                ElseIf TypeOf cList Is CompanyList Then
                    ACTAPPL.UICompanyManager.ShowListView()
                    ACTAPPL.ApplicationState.CurrentCompanyList = CType(cList, Act.Framework.Companies.CompanyList)

                ElseIf TypeOf cList Is GroupList Then
                    ACTAPPL.UIGroupManager.ShowListView()

                    ACTAPPL.ApplicationState.CurrentGroupList = CType(cList, Act.Framework.Groups.GroupList)

                ElseIf TypeOf cList Is OpportunityList Then
                    Try
                        ACTAPPL.UIOpportunityManager.ShowListView()
                        Dim oppSource As Act.Framework.Opportunities.IOpportunitySource = ACTAPPL.ActFramework.Lookups.LookupOpportunities(CType(cList, Act.Framework.Opportunities.OpportunityList))
                        ACTAPPL.ApplicationState.SetCurrentOpportunityList(CType(cList, Act.Framework.Opportunities.OpportunityList), oppSource)
                    Catch ex As Exception
                    End Try

                End If

                ACTAPPL.Refresh()
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Shown only when at least one result was processed. Results that failed with an error are
    ''' then offered in the error-management form, which works on the current importSession.
    ''' </summary>
    Private Shared Sub DisplaySummary1Message()
        If summary1.ResultsTreatedCount > 0 Then
            MessageBox.Show(summary1.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ShowCantImportBecauseErrorMessageSummary1()
        End If
    End Sub

    Private Shared Sub ShowCantImportBecauseErrorMessageSummary1()
        If summary1.lstResultsNotImportedBecauseError.Count > 0 Then
            Dim errorManagementForm As New frmErrorManagement(summary1.lstResultsNotImportedBecauseError, importSession)
            errorManagementForm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Counts results that still lack a parent, including the one added in step 1 or step 3 when
    ''' the user declines or cancels the manual parent assignment.
    ''' </summary>
    Private Shared Sub ShowCantImportBecauseParentNotYetImportedMessageSummary1()
        If summary1.CantImportBecauseParentNotYetImportedCount > 0 Then
            If (summary1.CantImportBecauseParentNotYetImportedCount = 1) Then
                MessageBox.Show("1 form result could not be imported because it should import as a sub-record of another record which has not been identified or imported yet.",
                                ThisAddon.Name,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            Else
                MessageBox.Show(String.Format("{0} form results could not be imported because they should import as sub-records of other records which have not been identified or imported yet.", summary1.CantImportBecauseParentNotYetImportedCount),
                                ThisAddon.Name,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects each missing mandatory field once across all skipped results. If result A lacks
    ''' Email and Phone and result B lacks Email, the message lists "Email, Phone".
    ''' </summary>
    Private Shared Sub ShowTemporarySkippedMessageSummary1()
        If summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue.Count > 0 Then
            Dim lstProblematicFields As New List(Of DBFieldDescriptor)
            For Each kvp As KeyValuePair(Of FormResult, List(Of DBFieldDescriptor)) In summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue
                For Each fd As DBFieldDescriptor In kvp.Value
                    If Not lstProblematicFields.Contains(fd) Then lstProblematicFields.Add(fd)
                Next
            Next

            Dim lstProblematicFieldsNames As New List(Of String)

            For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In lstProblematicFields
                lstProblematicFieldsNames.Add(fd.DisplayName)
            Next

            Dim problematicFieldsList As String = Join(lstProblematicFieldsNames.ToArray(), ", ")

            If summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue.Count = 1 Then
                MessageBox.Show(String.Format("1 form result could not be imported because data was missing for the following mandatory field(s):{0}{1}", vbCrLf, problematicFieldsList),
                                ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(String.Format("{0} form results could not be imported because data was missing for the following mandatory field(s):{1}{2}",
                summary1.ResultsTemporarilySkippedBecauseMissingMandatoryValue.Count, vbCrLf, problematicFieldsList),
                                ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            
        End If
    End Sub

    ''' <summary>
    ''' Singular and plural wording are chosen by count, following the same pattern as the other
    ''' summary messages.
    ''' </summary>
    Private Shared Sub ShowCantImportBecauseAttachmentImportNotAllowedMessageSummary1()
        If summary1.CantImportBecauseAttachmentImportNotAllowedCount > 0 Then
            If (summary1.CantImportBecauseAttachmentImportNotAllowedCount = 1) Then
                MessageBox.Show("1 form result could not be imported either because your account does not allow file attachments or because you are over your file attachment quota.",
                                ThisAddon.Name,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            Else
                MessageBox.Show(String.Format("{0} form results could not be imported either because your account does not allow file attachments or because you are over your file attachment quota.", summary1.CantImportBecauseAttachmentImportNotAllowedCount),
                                ThisAddon.Name,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Example of the wording: a count of 1 gives "1 validation record has been skipped", and 2
    ''' gives "2 validation records have been skipped".
    ''' </summary>
    Private Shared Sub ShowCantImportValidationResultBecauseMissingRecordSummary1()
        If summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count > 0 Then
            MessageBox.Show(String.Format("{0} validation record{1} ha{2} been skipped because the original record does not exists in the database anymore.",
                summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count, IIf(summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count > 1, "s", ""), IIf(summary1.lstValidationResultsNotImportedBecauseMissingRecord.Count > 1, "ve", "s")),
                ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Handles results whose parent record could not be found from the custom table's reference
    ''' field. It does so only for forms that have CustomTableInfo. On Yes, the host switches to the
    ''' parent table's detail view and the list of orphans opens in a window without blocking. On
    ''' No, the count of results waiting for a parent goes up by one, whatever the number of
    ''' orphans. The summary and final lookup run in both cases.
    ''' </summary>
    Private Shared Sub TreatChildResultsWithoutParentsStep1(ByVal Form As AutoFormV2, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings,
                                                            ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme,
                                                            ByVal isValidation As Boolean, ByVal lstFileAttachments As List(Of FileAttachment))
        If Form.CustomTableInfo IsNot Nothing Then
            Dim MainTableName As String = Nothing

            ' For contacts the enum name is kept as the label, and the other parent types replace
            ' it with a fixed word below. The label is only used in messages.
            MainTableName = Data.GetFormParentTableType(Form).ToString()

            If MessageBox.Show(String.Format("{0} form result{1} could not be imported because we could not identify the parent {2}, based on the " &
                "'{3}' field. Do you want to treat {4} manually now?",
                                        summary1.ChildResultsWithoutParent.Count, IIf(summary1.ChildResultsWithoutParent.Count > 1, "s", ""), MainTableName, Form.CustomTableInfo.MainTableReferenceFieldSchema.DisplayName,
                                        IIf(summary1.ChildResultsWithoutParent.Count > 1, "them", "it")),
                                          ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) =
                DialogResult.Yes Then
                Select Case Data.GetFormParentTableType(Form)
                    Case ACTFunctions.TableType.Contact
                        If ACTFunctions.GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.Contact Then
                            ACTAPPL.UIContactManager.ShowDetailView()
                        End If
                    Case ACTFunctions.TableType.Company
                        MainTableName = "Company"
                        If ACTFunctions.GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.Company Then
                            ACTAPPL.UICompanyManager.ShowDetailView()
                        End If
                    Case ACTFunctions.TableType.Group
                        MainTableName = "Group"
                        If ACTFunctions.GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.Group Then
                            ACTAPPL.UIGroupManager.ShowDetailView()
                        End If
                    Case ACTFunctions.TableType.Opportunity
                        MainTableName = "Opportunity"
                        If ACTFunctions.GetCurrentViewType(ACTAPPL) <> ACTFunctions.ViewType.Opportunity Then
                            ACTAPPL.UIOpportunityManager.ShowDetailView()
                        End If

                End Select
                TreatChildResultsWithoutParentsStep2(Form, tt, fis, vfis, ats, isValidation, lstFileAttachments, MainTableName)

            Else
                summary1.CantImportBecauseParentNotYetImportedCount += 1
            End If
        End If

        DisplaySummary1Message()
        CreateLookupAndDisplayMessages(Form, tt, fis, vfis)
        
    End Sub

    Private Shared Sub TreatChildResultsWithoutParentsStep2(ByVal Form As AutoFormV2, ByVal tt As ACTFunctions.TableType, ByVal fis As FormImportSettings,
                                                            ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme,
                                                            ByVal isValidation As Boolean, ByVal lstFileAttachments As List(Of FileAttachment),
                                                            ByVal MainTableName As String)
        Dim frmResultsWt As New frmResultsWithoutParent(Form, summary1.ChildResultsWithoutParent, tt, fis, vfis, ats, isValidation, lstFileAttachments,
                                                        MainTableName)
        ' Show does not block, so this returns before the user works through the records.
        ' TreatChildResultsWithoutParentsStep3 takes the same arguments plus the user's outcome.
        frmResultsWt.Show()
    End Sub

    ''' <summary>
    ''' Second attempt for orphan children. The orphans move from summary1 to summary2 so summary1
    ''' does not report them again. The records the user picked are imported into summary2 under the
    ''' shared session, and duplicates are handled. Any results still without a parent are reported
    ''' as staying on the server. summary2 is then combined into summary1. On cancel, only the
    ''' waiting-for-parent count goes up.
    ''' </summary>
    Friend Shared Sub TreatChildResultsWithoutParentsStep3(ByVal Cancel As Boolean, ByVal Form As AutoFormV2, ByVal tt As ACTFunctions.TableType,
                                                           ByVal fis As FormImportSettings, ByVal vfis As ValidatedImportSettings, ByVal ats As ActivityTemplateScheme,
                                                           ByVal isValidation As Boolean, ByVal lstFileAttachments As List(Of FileAttachment),
                                                           ByVal MainTableName As String, ByVal lstRecordsToTryToImportAgain As List(Of FormResult))
        If Not Cancel Then
            summary2.ChildResultsWithoutParent.AddRange(summary1.ChildResultsWithoutParent.ToArray())
            summary1.ChildResultsWithoutParent.Clear()

            'Attempt 2
            If lstRecordsToTryToImportAgain.Count > 0 Then
                Dim frmImportResults As New frmImportResultsPB(Form, lstRecordsToTryToImportAgain, vfis, ats, importSession,summary2, isValidation)
                If frmImportResults.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If (summary2.ResultsTemporarilySkippedBecauseDuplicatesFound.Count > 0) Then

                        TreatPotentialDuplicates(Form, summary2, lstFileAttachments, tt, importSession, vfis, ats)
                    End If

                    If summary2.ChildResultsWithoutParent.Count > 0 Then

                        MessageBox.Show(String.Format("{0} form result{1} could not be imported because we still could not identify the parent " &
                            "{2}, based on the {3} field. {4} will remain on the server.",
                                                      summary2.ChildResultsWithoutParent.Count, IIf(
                                                          summary2.ChildResultsWithoutParent.Count > 1, "s", ""), MainTableName,
                                                      Form.CustomTableInfo.MainTableReferenceFieldSchema.DisplayName,
                                                      IIf(summary2.ChildResultsWithoutParent.Count > 1, "They", "It")),
                                                      ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                    summary1.Combine(summary2)
                End If
            End If

        Else
            summary1.CantImportBecauseParentNotYetImportedCount += 1
        End If

        DisplaySummary1Message()

        CreateLookupAndDisplayMessages(Form, tt, fis, vfis)
    End Sub

    ''' <summary>
    ''' A missing endpoint gets a connection message, and any other error shows its own text.
    ''' Unattended callers, meaning automatic imports on the worker thread, log the message instead
    ''' of opening a dialog.
    ''' </summary>
    Friend Shared Sub TreatConnectionIssues(ByVal ex As Exception, Optional ByVal unattended As Boolean = False)
        Dim message As String = Nothing

        If TypeOf ex Is EndpointNotFoundException Then
            message = String.Format("Unable to connect to Automatic Web Forms server. Please check your Internet connection.{0}{1}", vbCrLf, ex.Message)
        Else
            message = String.Format("Error: {0}", ex.Message)

        End If

        If unattended Then
            Log.Write("Auto import issue:" & message)
        Else
            MessageBox.Show(message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' A form qualifies only when its entity type is between 1 and 4. Every field whose display
    ''' name names a table must also name that same table. Fields whose display name names no table
    ''' are allowed.
    ''' </summary>
    Friend Shared Function canFormBeUsedForValidation(ByVal af As AutoFormV2) As Boolean
        If CType(af.EntityTypeID, integer) > 4 OrElse CType(af.EntityTypeID,Integer) = 0 Then
            Return False
        End If

        Dim tb As String = CType(CInt(af.EntityTypeID), ACTFunctions.TableType).ToString()

        For Each fd As FieldDetailsAndSchema In af.FieldDetailsAndSchemas
            Dim tb2 As String = Fenmelix.ACTExpo.MultiTableField.GetTableNameFromDisplayName(fd.DisplayName)
            If tb2 <> String.Empty AndAlso tb2 <> tb Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Both forms are modal. Only accepting the declaration restores IsValidCustomer.
    ''' CurrentGDPRStatus is not changed here, so the block comes back after each check and on each
    ''' notification click.
    ''' </summary>
    Private Shared Sub ShowGDPRBlock()
       
       
        Dim frm As New frmGDPRBlock
        frm.ShowDialog()
        Dim frm2 As New frmGDPRDeclaration
        If frm2.ShowDialog() = DialogResult.OK Then
            IsValidCustomer = True

        End If
      
    End Sub

    ''' <summary>
    ''' Finds opportunities whose support session survey has not been imported yet. It gets one
    ''' access token using the first entry's settings and reuses it for every entry. A survey that
    ''' is found is imported. A session dated after today is marked imported without answers. A
    ''' session older than 48 hours, when an abandoned field is set, is marked abandoned. Any other
    ''' session is only logged. It runs on the check's worker thread and is kept from overlapping by
    ''' stillCheckingBeyondTrustSurveys.
    ''' </summary>
    Private Shared Sub CheckBeyondTrustSurveys()
        If stillCheckingBeyondTrustSurveys Then
            bt_log.Write("Checking skipped, previous checking not finished.")
            Return
        End If

        bt_log.Write("Checking...")
        Dim BeyondTrustMissingSurveyDetailsList As List (Of BeyondTrustMissingSurveyDetails) = GetBeyondTrustNonImportedSurveysDetails()

        If BeyondTrustMissingSurveyDetailsList IsNot Nothing AndAlso BeyondTrustMissingSurveyDetailsList.Count > 0 Then

            stillCheckingBeyondTrustSurveys = True
            Dim token As String = Nothing

            Try
                token = BeyondTrust.SendPostRequestJsonResponse(Of AccessToken)("oauth2/token", "grant_type=client_credentials", BeyondTrustMissingSurveyDetailsList(0).Settings).AccessToken
                bt_log.Write("Token found")
            Catch ex As Exception
                bt_log.Write("Failed getting token")
            End Try

            ' An empty or failed token skips every entry for this check. They are retried on the
            ' next one.
            If token <> String.Empty Then
                For Each details As BeyondTrustMissingSurveyDetails In BeyondTrustMissingSurveyDetailsList
                    Dim session As BomgarSession = Nothing
                    Dim exitSurvey As BomgarExitSurvey = GetExitSurveyFromBomgar(details, token, session)
                    If exitSurvey IsNot Nothing Then
                        bt_log.Write(String.Format("Survey found for session Id {0}", details.ExternalIdGuid))
                        ImportExitSurvey(details, exitSurvey, session)
                    Else
                        If details.SessionDate.Date > Date.Now.Date Then
                            bt_log.Write(String.Format("Survey found for session Id {0}", details.ExternalIdGuid))
                            ImportExitSurvey(details, Nothing, Nothing)
                        ElseIf DateDiff(DateInterval.Hour, details.SessionDate, Date.Now) > 48 AndAlso details.Settings.ImportAbandonedField <> String.Empty Then
                            'We mark it as abandoned.
                            If AbandonSurvey(details) Then
                                bt_log.Write(String.Format("No survey found for session Id {0}. Marked as abandoned.", details.ExternalIdGuid))
                            End If
                        Else
                            bt_log.Write(String.Format("No survey found for session Id {0}", details.ExternalIdGuid))
                        End If
                    End If

                Next
            Else
                bt_log.Write("Empty Token")
            End If

            bt_log.Write("--END OF CHECK")
            ' The same end marker goes into command.sql, so each check's statements can be told
            ' apart in that file.
            sqlStreamWriter.WriteLine("--END OF CHECK")
            Beep()
        End If

        stillCheckingBeyondTrustSurveys = False
    End Sub

    ''' <summary>
    ''' Sets the abandoned field through the SDK and saves the opportunity, which alone decides the
    ''' return value. It then writes 'True' into the same column with a direct SQL UPDATE on that
    ''' opportunity's ID. The SQL text is written to command.sql before it is executed, and any SQL
    ''' error is ignored.
    ''' </summary>
    Private Shared Function AbandonSurvey(ByVal details As BeyondTrustMissingSurveyDetails) As Boolean
        Dim ImportAbandonedFieldDescriptor As DBFieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(details.Settings.ImportAbandonedField, True)
        Dim success As Boolean
        If ImportAbandonedFieldDescriptor IsNot Nothing Then
            Try
                ImportAbandonedFieldDescriptor.SetValue(details.Opp, True)
                details.Opp.Update()
                success = True
            Catch ex As Exception
            End Try

            Try
                Dim conn As New DirectAccess.ACTConnection
                Dim sqlCommand1 As New SqlClient.SqlCommand
                sqlCommand1.Connection = conn.StartSession(ACTAPPL)

                sqlCommand1.CommandText = String.Format("UPDATE TBL_OPPORTUNITY SET {0} = 'True' WHERE OPPORTUNITYID = '{1}'",
                                                        ImportAbandonedFieldDescriptor.ColumnName,
                                                        details.Opp.ID)

                sqlStreamWriter.WriteLine(sqlCommand1.CommandText)

                Try
                    sqlCommand1.ExecuteNonQuery()
                Catch ex As Exception
                Finally
                    conn.CloseConexion()
                End Try
            Catch ex As Exception

            End Try

            
        End If

        Return success
    End Function
    ''' <summary>
    ''' Fills a map of field descriptor to SQL literal and sets the same values on the opportunity
    ''' through the SDK. Answers map to fields by position: answer i goes to the i-th
    ''' comma-separated field name. With field names "F1,F2" and three answers, the third is
    ''' ignored, and empty answers are skipped. The SQL update from TreatDic runs before the SDK
    ''' save. If two settings resolve to the same field, Dictionary.Add throws, the outer catch logs
    ''' the error, and neither update runs.
    ''' </summary>
    Private Shared Sub ImportExitSurvey(ByVal details As BeyondTrustMissingSurveyDetails, ByVal exitSurvey As BomgarExitSurvey, ByVal session As BomgarSession)
        Try
            Dim valueDic As New Dictionary(Of DBFieldDescriptor, String)

            Dim successfullyUpdateFlag As Boolean = True
            If exitSurvey IsNot Nothing Then

                If exitSurvey.SubmittedBy <> String.Empty Then
                    Dim ImportRepresentativeFieldDescriptor As DBFieldDescriptor = Nothing
                    Try
                        ImportRepresentativeFieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(details.Settings.ImportRepresentativeField, True)
                    Catch ex As Exception

                    End Try
                    If ImportRepresentativeFieldDescriptor IsNot Nothing Then

                        valueDic.Add(ImportRepresentativeFieldDescriptor, GetFormattedValue(ImportRepresentativeFieldDescriptor,
                                                                                            exitSurvey.SubmittedBy))
                        If SetValue(ImportRepresentativeFieldDescriptor, details, exitSurvey.SubmittedBy) Then successfullyUpdateFlag = True
                    End If
                End If

                If exitSurvey.QuestionList IsNot Nothing Then
                    Dim arrFields() As String = details.Settings.ImportRepSurveyConcatenatedFieldNames.Split(CChar(","))
                    For i As Integer = 0 To exitSurvey.QuestionList.Count - 1
                        Dim textValue As String = exitSurvey.QuestionList(i).AnswerList.Answer

                        If textValue <> String.Empty AndAlso Not i > arrFields.GetUpperBound(0) Then
                            Dim FieldDescriptor As DBFieldDescriptor = Nothing
                            Try

                                FieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(arrFields(i), True)
                            Catch ex As Exception

                            End Try


                            If FieldDescriptor IsNot Nothing Then
                                valueDic.Add(FieldDescriptor, GetFormattedValue(FieldDescriptor, textValue))

                                If SetValue(FieldDescriptor, details, textValue) Then successfullyUpdateFlag = True
                            End If

                        End If
                    Next

                End If

                If session IsNot Nothing Then
                    Dim DurationFieldDescriptor As DBFieldDescriptor = Nothing
                    Try
                        DurationFieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(details.Settings.ImportSessionDurationField, True)
                    Catch ex As Exception

                    End Try

                    If DurationFieldDescriptor IsNot Nothing Then
                        valueDic.Add(DurationFieldDescriptor, GetFormattedValue(DurationFieldDescriptor, session.Duration))

                        If SetValue(DurationFieldDescriptor, details, session.Duration) Then successfullyUpdateFlag = True

                    End If

                    Dim SecondaryRepresentativesFieldDescriptor As DBFieldDescriptor = Nothing

                    Try
                        SecondaryRepresentativesFieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(details.Settings.ImportSecondaryRepresentativeField, True)
                    Catch ex As Exception

                    End Try

                    If SecondaryRepresentativesFieldDescriptor IsNot Nothing Then
                        valueDic.Add(SecondaryRepresentativesFieldDescriptor, GetFormattedValue(SecondaryRepresentativesFieldDescriptor, session.SecondaryReps))
                        If SetValue(SecondaryRepresentativesFieldDescriptor, details, session.SecondaryReps) Then successfullyUpdateFlag = True
                    End If
                End If
            End If

            Dim ImportedFieldDescriptor As DBFieldDescriptor = Nothing

            Try
                ImportedFieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(details.Settings.ImportRepImportedField, True)
            Catch ex As Exception

            End Try

            ' The imported flag always goes to SQL as 'True'. On the SDK side it takes
            ' successfullyUpdateFlag instead.
            If ImportedFieldDescriptor IsNot Nothing Then
                valueDic.Add(ImportedFieldDescriptor, GetFormattedValue(ImportedFieldDescriptor, "True"))
                ImportedFieldDescriptor.SetValue(details.Opp, successfullyUpdateFlag)
            End If

            TreatDic(valueDic, details)

            Try
                details.Opp.Update()
                bt_log.Write(String.Format("Survey imported successfully through SDK for session Id {0}{1}====", details.ExternalIdGuid, vbCrLf))
            Catch ex As Exception
                bt_log.Write(String.Format("Unable to update {0}", details.Opp.Name & "/" & details.ExternalIdGuid))
            End Try

        Catch ex As Exception
            bt_log.Write(String.Format("Error updating {0}: {1}", details.Opp.Name & "/" & details.ExternalIdGuid, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Returns SQL literal text. An empty value gives two single quotes. For the stage view, a
    ''' stage name is first replaced by the ID of the first stage that GetStages returns for it.
    ''' String-like types are cut to the field's size and have quotes doubled, so O'Neil becomes
    ''' 'O''Neil'. Boolean and Guid values are quoted as they are. Any other field type keeps the
    ''' empty literal.
    ''' </summary>
    Private Shared Function GetFormattedValue(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal value As String) As String
        Dim v As String = "''"
        If value <> String.Empty Then
            If f.TableName.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS" Then
                Dim stg As Act.Framework.Opportunities.Stage() = ACTAPPL.ActFramework.StageManager.GetStages(value)
                If stg IsNot Nothing Then value = stg(0).ID.ToString
            End If

            Select Case f.ACTFieldType

                Case Act.Framework.Database.FieldDataType.String, Act.Framework.Database.FieldDataType.UnicodeString, Act.Framework.Database.FieldDataType.StringList,
                    Act.Framework.Database.FieldDataType.Memo, Act.Framework.Database.FieldDataType.Unknown
                    Dim fieldSizeCriterium As Integer = ACTFunctions.GetStringSizeAttribute(f)
                    value = Fenmelix.ACTExpo.Windows.Windows.Truncate(value, fieldSizeCriterium)
                    v = String.Format("'{0}'", value.Replace("'", "''"))

                Case Act.Framework.Database.FieldDataType.Boolean, Act.Framework.Database.FieldDataType.Guid
                    v = String.Format("'{0}'", value.Replace("'", "''"))

            End Select
        End If
        Return v
    End Function

    ''' <summary>
    ''' Groups the literals by table and builds one UPDATE per table. The stage view's STAGE column
    ''' is written as STAGEID on TBL_OPPORTUNITY, and any other table starting with VWT is skipped.
    ''' The ID column is the text after the first underscore plus "ID", so TBL_OPPORTUNITY gives
    ''' OPPORTUNITYID. All statements are joined into one command and run in a single transaction,
    ''' which is rolled back on any error.
    ''' </summary>
    Private Shared Sub TreatDic(ByVal dic As Dictionary(Of DBFieldDescriptor, String), ByVal details As BeyondTrustMissingSurveyDetails)
        Dim dic1 As New Dictionary(Of String, List(Of Dictionary(Of String, String)))

        For Each kvp As KeyValuePair(Of DBFieldDescriptor, String) In dic
            Dim fd As DBFieldDescriptor = kvp.Key

            Dim d As New Dictionary(Of String, String)

            Dim cName As String = fd.ColumnName
            If cName.ToUpper = "STAGE" Then
                cName = "STAGEID"
            End If
            d.Add(cName, kvp.Value)

            Dim tName As String = fd.TableName

            If tName.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS" Then
                tName = "TBL_OPPORTUNITY"
            End If

            If dic1.ContainsKey(tName) Then
                dic1 (tName).Add(d)
            Else
                dic1.Add(tName, New List(Of Dictionary(Of String, String)) From {d})
            End If
        Next

        Dim InstructionList As New List(Of String)

        For Each kvp As KeyValuePair(Of String, List(Of Dictionary(Of String, String))) In dic1
            If Not kvp.Key.StartsWith("VWT") Then
                Dim FieldList As New List(Of String)
                For Each dicTable In kvp.Value
                    For Each kvpTable As KeyValuePair(Of String, String) In dicTable
                        ' A table with columns A and B gives " UPDATE TBL_OPPORTUNITY SET A='x' ,
                        ' B='1' WHERE OPPORTUNITYID = '<id>'". The leading space separates
                        ' statements once they are joined.
                        FieldList.Add(String.Format("{0}={1}", kvpTable.Key, kvpTable.Value))
                    Next
                Next

                Dim IDField As String = kvp.Key.Substring(kvp.Key.IndexOf("_") + 1) & "ID"
                Dim command As String = String.Format(" UPDATE {0} SET {1} WHERE {2} = '{3}'", kvp.Key, Join(FieldList.ToArray(), " , "), IDField,
                                                      details.Opp.ID.ToString())
                Debug.Print(command)
                InstructionList.Add(command)
            End If
        Next

        Dim conn As New DirectAccess.ACTConnection
        Dim sqlCommand1 As New SqlClient.SqlCommand
        Dim trans As SqlClient.SqlTransaction = Nothing
        sqlCommand1.Connection = conn.StartSession(ACTAPPL)

        ' If every table was skipped, CommandText stays empty. ExecuteNonQuery then throws
        ' InvalidOperationException, which the catch logs after the rollback.
        For Each s As String In InstructionList
            sqlCommand1.CommandText += s
        Next
        Try
            sqlStreamWriter.WriteLine(sqlCommand1.CommandText)
            trans = sqlCommand1.Connection.BeginTransaction()
            sqlCommand1.Transaction = trans
            sqlCommand1.ExecuteNonQuery()
            trans.Commit()
            bt_log.Write(String.Format("Survey imported successfully through SQL for session Id {0}", details.ExternalIdGuid))
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()

            bt_log.Write(String.Format("Error updating session id {0}: {1}", details.ExternalIdGuid, ex.Message))
        Finally
            conn.CloseConexion()

        End Try
        ' Refreshes the opportunity list view so the values written by SQL become visible. It runs
        ' whether the update succeeded or not.
        ACTAPPL.RefreshView("Act.UI.OpportunityView.OpportunityListView")
    End Sub

    ''' <summary>
    ''' A stage value is a stage name: the first stage that GetStages returns is assigned, and True
    ''' means one was found. Any other field gets the value through its descriptor, and True means
    ''' no exception. Failures are logged with the opportunity name and session ID.
    ''' </summary>
    Private Shared Function SetValue(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal details As BeyondTrustMissingSurveyDetails,
                                     ByVal value As String) As Boolean
        If f.Name = "VWT_OPPORTUNITY_STAGE_PROCESS.STAGE" Then
            Dim te As Act.Framework.Opportunities.Stage() = Nothing

            Try
                te = ACTAPPL.ActFramework.StageManager.GetStages(value)
            Catch ex As Exception

            End Try

            If te IsNot Nothing AndAlso te.GetUpperBound(0) > -1 Then
                details.Opp.Stage = te(0)
                bt_log.Write(String.Format("{0}:{1}", f.Name, value))
                Return True
            End If
        Else

            Try

                f.SetValue(details.Opp, value)
                bt_log.Write(String.Format("{0}:{1}", f.Name, value))
                Return True
            Catch ex As Exception
                bt_log.Write(String.Format("Error updating field {0} of {1}: {2}", f.DisplayName, details.Opp.Name & "/" & details.ExternalIdGuid, ex.Message))
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Runs two one-day reports for the session's date, formatted as yyyy-MM-dd. The first finds
    ''' the session whose ExternalKey equals the stored session ID and returns it through session.
    ''' The second finds the team's exit survey with that session's LSID. Either step finding
    ''' nothing, or failing, gives Nothing. session is still set when only the survey is missing.
    ''' </summary>
    Private Shared Function GetExitSurveyFromBomgar(ByVal details As BeyondTrustMissingSurveyDetails, ByVal token As String,
                                                    ByRef session As BomgarSession) As BomgarExitSurvey
        Dim exitSurvey As BomgarExitSurvey = Nothing
        Dim DateString As String = details.SessionDate.ToString("yyyy-MM-dd")
        ' Get Session from API Report
        Dim el As BomgarSessionList = Nothing
        Try
            el = BeyondTrust.SendGetRequestApiReportingXmlResponse(Of BomgarSessionList)(String.Format("api/reporting?generate_report=SupportSession" _
                      & "&start_date={0}&duration=1&report_type=rep&id=all", DateString), token, details.Settings)
        Catch ex As Exception

        End Try

        If el IsNot Nothing Then
            For Each s As BomgarSession In el
                If s.ExternalKey = details.ExternalIdGuid Then
                    session = s
                    Exit For
                End If
            Next
        End If

        If session IsNot Nothing Then
            Dim BomgarExitSurveyList1 As BomgarExitSurveyList = Nothing
            Try
                BomgarExitSurveyList1 = BeyondTrust.SendGetRequestApiReportingXmlResponse(Of BomgarExitSurveyList)(String.Format(
                    "api/reporting?generate_report=SupportRepExitSurvey&report_type=team&id={0}&start_date={1}&duration=1",
                    details.Settings.TeamId, DateString), token, details.Settings)
            Catch ex As Exception

            End Try
            ' Retrieve the survey
            If BomgarExitSurveyList1 IsNot Nothing Then
                For Each es As BomgarExitSurvey In BomgarExitSurveyList1
                    If es.LSID = session.LSID Then
                        exitSurvey = es
                        Exit For
                    End If
                Next
            End If

        End If

        Return exitSurvey
    End Function

    ''' <summary>
    ''' Works only when the customer has an active add-on subscription with code "B". Settings
    ''' entries with neither survey field names nor a representative field set are ignored. Every
    ''' other entry adds its pending opportunities to one combined list.
    ''' </summary>
    Private Shared Function GetBeyondTrustNonImportedSurveysDetails() As List(Of BeyondTrustMissingSurveyDetails)
     
        Dim details As New List(Of BeyondTrustMissingSurveyDetails)

        If CustomerUserStatus.HasActiveAddonSubscription("B") Then
            Dim settings As List(Of BeyondTrustSettings) = Nothing
            Try
                settings = ServiceClient.GetAllBeyondTrustSettings(CustomerUser.APIKey)
            Catch ex As Exception

            End Try

            If (settings IsNot Nothing) Then
                For Each bts As BeyondTrustSettings In settings
                    If bts.ImportRepSurveyConcatenatedFieldNames <> String.Empty OrElse bts.ImportRepresentativeField <> String.Empty Then

                        details.AddRange(GetBeyondTrustNonImportedSurveyDetails(bts))
                    End If
                Next
            End If
        End If

        Return details
    End Function

    ''' <summary>
    ''' Needs the session ID, imported and abandoned fields to be configured and resolvable. The
    ''' descriptor stored in ImportRepresentativeFieldDescriptor is resolved from
    ''' ImportRepImportedField. The opportunities chosen have both flags False and a session ID not
    ''' equal to "NULL". CDate on the session date throws when an opportunity holds no valid date,
    ''' ending the whole survey check.
    ''' </summary>
    Private Shared Function GetBeyondTrustNonImportedSurveyDetails(ByVal settings As BeyondTrustSettings) As List(Of BeyondTrustMissingSurveyDetails)
        Dim details As New List(Of BeyondTrustMissingSurveyDetails)
        'No survey imported - Let's get started
        If settings.ImportSessionIdField <> String.Empty AndAlso settings.ImportRepImportedField <> String.Empty AndAlso settings.ImportAbandonedField <> String.Empty Then
            Dim ImportRepresentativeFieldDescriptor As DBFieldDescriptor = Nothing
            Dim ImportSessionIdDescriptor As DBFieldDescriptor = Nothing
            Dim ImportSessionDateDescriptor As DBFieldDescriptor = Nothing
            Dim ImportAbandonedFieldDescriptor As DBFieldDescriptor = Nothing

            Try
                ImportRepresentativeFieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(settings.ImportRepImportedField, True)
            Catch ex As Exception
                bt_log.Write("Imported Field not found.")
            End Try

            Try
                ImportAbandonedFieldDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(settings.ImportAbandonedField, True)
            Catch ex As Exception
                bt_log.Write("Abandoned Field not found.")
            End Try

            If ImportRepresentativeFieldDescriptor IsNot Nothing AndAlso ImportAbandonedFieldDescriptor IsNot Nothing Then
                Try
                    ImportSessionIdDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(settings.ImportSessionIdField, True)
                Catch ex As Exception
                    bt_log.Write("Session Id Field not found.")
                End Try

                If ImportSessionIdDescriptor IsNot Nothing Then
                    Try
                        ImportSessionDateDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(settings.ImportSessionDateField, True)
                    Catch ex As Exception
                        bt_log.Write("Session Date not found.")
                    End Try

                    If ImportSessionDateDescriptor IsNot Nothing Then
                        ' The three criteria are passed to GetOpportunities together in one array.
                        Dim FilterCriteria(2) As Act.Framework.IFilterCriteria
                        FilterCriteria(0) = New Act.Framework.ComparisonFilterCriteria(ImportRepresentativeFieldDescriptor,
                                                                                Act.Framework.ComparisonFilterCriteria.Operation.Equal, False)
                        FilterCriteria(1) = New Act.Framework.ComparisonFilterCriteria(ImportAbandonedFieldDescriptor,
                                                                                Act.Framework.ComparisonFilterCriteria.Operation.Equal, False)
                        FilterCriteria(2) = New Act.Framework.ComparisonFilterCriteria(ImportSessionIdDescriptor, Act.Framework.ComparisonFilterCriteria.Operation.NotEqual, "NULL")

                        Dim od As Act.Framework.Opportunities.OpportunityList = Nothing
                        Try
                            od = ACTAPPL.ActFramework.Opportunities.GetOpportunities(Nothing, FilterCriteria)
                        Catch ex As Exception
                            bt_log.Write("Error obtaining opp with non imported surveys.")
                        End Try

                        If od IsNot Nothing Then
                            bt_log.Write(String.Format("{0} opps found with non-imported surveys.", od.Count))
                            For Each o As Act.Framework.Opportunities.Opportunity In od
                                Dim dd As New BeyondTrustMissingSurveyDetails
                                dd.Opp = o
                                dd.ExternalIdGuid = CStr(ImportSessionIdDescriptor.GetValue(o))
                                dd.SessionDate = CDate(ImportSessionDateDescriptor.GetValue(o))
                                dd.Settings = settings
                                details.Add(dd)
                            Next

                        End If
                    End If
                End If
            End If
        End If

        Return details
    End Function

#End Region
End Class
