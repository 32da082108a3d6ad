' The V2 web-forms tests' one launcher (013) with the web-forms service's stand-in, as ActHost.exe
' starts them, and the helpers that reach the add-on, make accounts, V2 forms and submissions, and
' answer its windows (as WebForms.Tests' host does for 012).
Imports WebFormsService
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Microsoft.Win32

<CollectionDefinition("WebFormsV2")>
Public Class WebFormsV2Collection
    Implements ICollectionFixture(Of WebFormsV2Host)
End Class

Public Class WebFormsV2Host
    Inherits WebFormsWindows
    Implements IDisposable

    Public Shared ReadOnly Server As WebFormsServer

    ' The server starts before the launcher, whose logon reads the setting that points at it.
    Shared Sub New()
        Server = WebFormsServer.Start()
    End Sub

    Public Sub New()
        ' Windows Forms leaves the runner's context in place here also where a test makes a window
        ' outside OnWindowThread steps, so that the service calls made there don't wait for this thread.
        WindowsFormsSynchronizationContext.AutoInstall = False
        OnWindowThread(Sub()
                           App.Show()
                           App.ShowDetailView("Contact")
                           ' The first server check, half a second after the view loads, ends before the tests begin.
                           Dim limit = Date.Now.AddSeconds(20)
                           Do While Not (TypeOf Member("Plugin", "bg") Is ComponentModel.BackgroundWorker AndAlso Not CType(Member("Plugin", "bg"), ComponentModel.BackgroundWorker).IsBusy) AndAlso Date.Now < limit
                               Application.DoEvents()
                               Threading.Thread.Sleep(10)
                           Loop
                       End Sub)
    End Sub

    Public ReadOnly Property Service As AutomaticFormService
        Get
            Return Server.Service
        End Get
    End Property

    Private Shared Function AddonType(ByVal typeName As String) As Type
        Return GetType(AutoFormV2).Assembly.GetType("Fenmelix.AutomaticWebFormsV2." & typeName)
    End Function

    ''' <summary>A shared field or property of the add-on's class, by its name in Fenmelix.AutomaticWebFormsV2.</summary>
    Public Shared Function Member(ByVal typeName As String, ByVal name As String) As Object
        Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim f = AddonType(typeName).GetField(name, flags)
        Return If(f IsNot Nothing, f.GetValue(Nothing), AddonType(typeName).GetProperty(name, flags).GetValue(Nothing))
    End Function

    Public Shared Sub SetMember(ByVal typeName As String, ByVal name As String, ByVal value As Object)
        AddonType(typeName).GetField(name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    ''' <summary>Runs a shared method of the add-on's class.</summary>
    Public Shared Function Run(ByVal typeName As String, ByVal method As String, ParamArray args As Object()) As Object
        Return AddonType(typeName).GetMethod(method, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing, args.Select(Function(a) a.GetType()).ToArray(), Nothing).Invoke(Nothing, args)
    End Function

    Private Shared OwnClient As AutomaticFormServiceSoapClient

    ''' <summary>The tests' own client of the service, made as the add-on makes its own (each server
    ''' check replaces the add-on's, so a test's call could meet one being opened).</summary>
    Public Shared ReadOnly Property Client As AutomaticFormServiceSoapClient
        Get
            If OwnClient Is Nothing Then OwnClient = CType(Run("Plugin", "GetAutoFormsServiceClient"), AutomaticFormServiceSoapClient)
            Return OwnClient
        End Get
    End Property

    ''' <summary>The add-on's settings key (its registry key's Application).</summary>
    Public Shared ReadOnly Property Settings As RegistryKey
        Get
            Return Registry.CurrentUser.CreateSubKey(CStr(CObj(Member("Plugin", "ThisAddon")).RegistryKey) & "\Application")
        End Get
    End Property

    ''' <summary>A new trial account registered with the service and logged in (its IDs in the add-on's
    ''' settings), as the login window leaves it; no account when trial is False.</summary>
    Public Function Account(Optional ByVal trial As Boolean = True) As CustomerUser
        Dim id As String = Nothing, key As String = Nothing, existed As Boolean
        ChecksEnded()
        Settings.SetValue("CustomerID", "") : Settings.SetValue("APIKey", "")
        SetMember("Plugin", "CustomerUser", Nothing)
        If Not trial Then Return Nothing
        Client.RegisterTrial("Test", "User", Guid.NewGuid().ToString("N") & "@example.com", id, key, existed)
        Settings.SetValue("CustomerID", id) : Settings.SetValue("APIKey", key)
        Dim user = Client.GetUser(id, key)
        SetMember("Plugin", "CustomerUser", user)
        SetMember("Plugin", "CustomerUserStatus", Run("Plugin", "GetCustomerStatus"))
        Return user
    End Function

    ''' <summary>Makes the account paid (A: regular, B: pro) on the service, as a purchase would, and
    ''' logs it in again.</summary>
    Public Function Paid(ByVal user As CustomerUser, Optional ByVal serviceType As String = "A") As CustomerUser
        ChecksEnded()
        Service.MakePaid(user.CustomerID, serviceType, Now.Date.AddYears(1))
        Dim again = Client.GetUser(user.CustomerID, user.APIKey)
        SetMember("Plugin", "CustomerUser", again)
        SetMember("Plugin", "CustomerUserStatus", Run("Plugin", "GetCustomerStatus"))
        Return again
    End Function

    ''' <summary>Saves a form's import settings on the service (its other settings as the service
    ''' keeps them by default).</summary>
    Public Sub ImportSettings(ByVal form As AutoFormV2, ByVal change As Action(Of FormImportSettingsData))
        Dim fis = Client.GetImportSettings(form.ID)
        change(fis.Data)
        Client.SetImportSettings(fis)
    End Sub

    ''' <summary>Imports the form's waiting results as a user does, through the notifier's item of the
    ''' form after a server check, answering the windows as given; returns the windows answered.</summary>
    Public Function Import(ByVal form As AutoFormV2, Optional ByVal answers As Dictionary(Of String, Func(Of Form, Boolean)) = Nothing) As List(Of String)
        CheckServer()
        Dim item = NotifierItems().Single(Function(i) i.Text.StartsWith(form.Name & " ("))
        Dim all = If(answers, New Dictionary(Of String, Func(Of Form, Boolean)))
        If Not all.ContainsKey("frmImportResultsPB") Then all("frmImportResultsPB") = AddressOf Ended
        Return Answer(Sub() item.DropDownItems(0).PerformClick(), all)
    End Function

    ''' <summary>A field of a form (its label the field's name).</summary>
    Public Shared Overloads Function Field(ByVal realName As String, ByVal displayName As String, Optional ByVal type As TypeOfField = TypeOfField.Text) As FieldDetailsAndSchema
        Return New FieldDetailsAndSchema With {.RealName = realName, .DisplayName = displayName, .Label = displayName, .FieldType = type, .FieldLength = 64}
    End Function

    ''' <summary>A new form of the account on the service, creating records of the type (contacts by default).</summary>
    Public Function NewForm(ByVal user As CustomerUser, ByVal name As String, ByVal fields As FieldDetailsAndSchema(), Optional ByVal entityType As Integer = 1) As AutoFormV2
        Dim af As New AutoFormV2 With {.Name = name, .DatabaseName = CStr(Member("Plugin", "CoreDatabaseName")), .EntityTypeID = entityType.ToString(),
            .FieldDetailsAndSchemas = fields.ToList(), .Data = New AutoFormDataV2 With {.Title = name, .SubmitButtonText = "Send", .ThankYouMessage = "Thank you!"}}
        Return Client.AddFormV2(user.CustomerID, user.APIKey, af)
    End Function

    ''' <summary>Submits the form's page with the values of its fields in order (f0, f1, ...); returns the page answered.</summary>
    Public Function Submit(ByVal form As AutoFormV2, ParamArray values As String()) As String
        Return Post(form.ID, values.Select(Function(v, i) New KeyValuePair(Of String, String)("f" & i, v)).ToArray())
    End Function

    ''' <summary>The page of a form (form.aspx?ID=query) as a browser gets it.</summary>
    Public Function Page(ByVal query As String) As String
        Using web As New Net.WebClient()
            Return Text.Encoding.UTF8.GetString(web.DownloadData(Server.Url & "/form.aspx?ID=" & query))
        End Using
    End Function

    Public Function Post(ByVal query As String, ParamArray values As KeyValuePair(Of String, String)()) As String
        Using web As New Net.WebClient()
            Dim posted As New Specialized.NameValueCollection()
            For Each v In values
                posted.Add(v.Key, v.Value)
            Next
            Return Text.Encoding.UTF8.GetString(web.UploadValues(Server.Url & "/form.aspx?ID=" & query, posted))
        End Using
    End Function

    ''' <summary>Waits until the server check the add-on started last (after its main window closed,
    ''' after an import) has ended: it reads the account's IDs from the settings.</summary>
    Public Shared Sub ChecksEnded()
        Dim worker = TryCast(Member("Plugin", "bg"), ComponentModel.BackgroundWorker)
        Dim limit = Date.Now.AddSeconds(20)
        OnWindowThread(Sub()
                           Do While worker IsNot Nothing AndAlso worker.IsBusy AndAlso Date.Now < limit
                               Application.DoEvents()
                               Threading.Thread.Sleep(10)
                           Loop
                       End Sub)
    End Sub

    ''' <summary>Runs the add-on's server check and waits until the notifier shows its outcome.</summary>
    Public Function CheckServer() As Label
        ' A check the add-on started itself (its main window closed) would add its items beside these.
        ChecksEnded()
        Dim notifier = CType(Member("Plugin", "NewNotifier"), Label)
        notifier.Text = ""
        OnWindowThread(Sub()
                           Run("Plugin", "CheckServer")
                           Dim worker = CType(Member("Plugin", "bg"), ComponentModel.BackgroundWorker)
                           Dim until = Date.Now.AddSeconds(20)
                           Do While (worker.IsBusy OrElse notifier.Text = "") AndAlso Date.Now < until
                               Application.DoEvents()
                               Threading.Thread.Sleep(20)
                           Loop
                       End Sub)
        Return notifier
    End Function

    ''' <summary>The notifier's waiting-results items (a form's item, its "n Form Results" sub-items).</summary>
    Public Function NotifierItems() As List(Of ToolStripMenuItem)
        Dim menu = CType(Field(Member("Plugin", "NewNotifier"), "mnuResultsDropdown"), ContextMenuStrip)
        Return menu.Items.OfType(Of ToolStripMenuItem)().ToList()
    End Function

    ''' <summary>Opens the add-on's main window through its command and, once it has loaded, runs the
    ''' steps on it (their windows answered as given); returns the windows answered.</summary>
    Public Function Main(ByVal steps As Action(Of Form), Optional ByVal answers As Dictionary(Of String, Func(Of Form, Boolean)) = Nothing) As List(Of String)
        ' A server check the add-on started itself replaces and opens its service client on its worker;
        ' the window's load opening that client at the same time fails under Mono (no lock there).
        ChecksEnded()
        Dim all = If(answers, New Dictionary(Of String, Func(Of Form, Boolean)))
        all("frmMain") = Function(f)
                             If Not Loaded(f) Then Return False
                             steps(f)
                             Return True
                         End Function
        Return Answer(Sub() App.RunCommand("act-ui://com.act/application/menu/tools/Automatic Web Forms II"), all)
    End Function

    Public Sub Close() Implements IDisposable.Dispose
        GC.Collect()
        GC.WaitForPendingFinalizers()
        MyBase.Dispose()
        Server.Dispose()
    End Sub
End Class
