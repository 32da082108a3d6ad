' The MailChimp tests' one launcher (034 on 032) with the MailChimp service's stand-in, as ActHost.exe
' starts them, and the helpers that answer the windows the add-on opens.
Imports MailChimpService

<CollectionDefinition("MailChimp")>
Public Class MailChimpCollection
    Implements ICollectionFixture(Of MailChimpHost)
End Class

Public Class MailChimpHost
    Inherits HostFixture
    Implements IDisposable

    Public Const PluginType As String = "Fenmelix.MailChimpPlugin.Plugin"
    Public Const Command As String = "act-ui://com.act/application/menu/tools/MailChimp Plugin for ACT!"
    Public Const Key As String = "5f1d2c3b4a5968778695a4b3c2d1e0f9-us5"
    Public Const Newsletter As String = "a1b2c3d4e5"
    Public ReadOnly Server As MailChimpServer = MailChimpServer.Start()

    Public Sub New()
        App.Show()
        App.ShowDetailView("Contact")
    End Sub

    ''' <summary>The service's data as its file has it, the valid key in the preferences, the Newsletter
    ''' list's Email and first-name fields mapped and the history types the add-on starts with.</summary>
    Public Sub Reset()
        Server.Store.Accounts = MailChimpStore.Load(IO.Path.Combine(Folder, "MailChimp.json")).Accounts
        Member("APIKEY") = Key
        DataFile.SetKeyValue(Newsletter, "EMAIL", "TBL_CONTACT.EMAIL")
        DataFile.SetKeyValue(Newsletter, "FNAME", "TBL_CONTACT.FIRSTNAME")
        DataFile.SetKeyValue(Newsletter, "LNAME", "")
        DataFile.SetKeyValue(Newsletter, "PHONE", "")
        For Each kv In {("Sent", "16"), ("Opened", "63"), ("Hard", "63"), ("Soft", "63")}
            DataFile.SetKeyValue("HistoryTypes", kv.Item1, kv.Item2)
        Next
    End Sub

    ''' <summary>A shared member of the add-on's Plugin (or another of its types, by full name).</summary>
    Public Property Member(ByVal name As String, Optional ByVal typeName As String = PluginType) As Object
        Get
            Dim t = PluginAssembly.GetType(typeName)
            Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
            Return If(t.GetField(name, flags)?.GetValue(Nothing), t.GetProperty(name, flags)?.GetValue(Nothing))
        End Get
        Set(ByVal value As Object)
            PluginAssembly.GetType(typeName).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, value)
        End Set
    End Property

    Public ReadOnly Property PluginAssembly As Reflection.Assembly
        Get
            Return Plugin(PluginType).GetType().Assembly
        End Get
    End Property

    ''' <summary>The database's data file (field maps, campaigns' history choices, history types).</summary>
    Public ReadOnly Property DataFile As Object
        Get
            Return Member("DBSpecificDataFile")
        End Get
    End Property

    ''' <summary>Calls a function of a module of the add-on (CustomTables) by name.</summary>
    Public Function CallModule(ByVal typeName As String, ByVal name As String, ParamArray args As Object()) As Object
        Return PluginAssembly.GetType(typeName).GetMethod(name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>The MailChimp tables, created where they are missing.</summary>
    Public Sub EnsureTables()
        If Not CBool(CallModule(PluginType, "CustomTableExists")) Then
            For Each f In {"CreateResultsTable", "CreateListTable", "CreateCampaignTable"}
                If Member(f.Replace("Create", "MC").Replace("ResultsTable", "ResultsCustomEntity").Replace("ListTable", "ListCustomEntity").Replace("CampaignTable", "CampaignCustomEntity")) Is Nothing Then CallModule("Fenmelix.MailChimpPlugin.CustomTables", f)
            Next
        End If
    End Sub

    ''' <summary>Runs a command and answers each modal window it opens: by the action given for its type
    ''' name, the trial by continuing it, a message box OK (a question No, Yes where yes is set); each
    ''' window still open after is closed, but the splash, which closes itself. The main window is
    ''' answered once its reading of the account is done and its splash closed (a message box of that
    ''' reading may show it during its Load). Returns the windows in the order they opened, a message box as
    ''' "MessageBoxForm|its text".</summary>
    Public Shared Function Answer(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing, Optional ByVal yes As Boolean = False) As List(Of String)
        Dim opened As New List(Of String)
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso x.Tag IsNot "seen").ToList()
                                           Dim name = f.GetType().Name
                                           If name = "frmMain" AndAlso Not Loaded(f) Then Continue For
                                           f.Tag = "seen"
                                           Dim text = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f))
                                           opened.Add(If(text Is Nothing, name, name & "|" & text))
                                           If name = "frmSplash" Then Continue For
                                           f.BeginInvoke(New MethodInvoker(Sub()
                                                                               Try
                                                                                   If name = "FormTrial" Then ModalWindows.Find(Of Button)(f, "btnTry").PerformClick()
                                                                                   If text IsNot Nothing Then f.DialogResult = If(text.TrimEnd().EndsWith("?"), If(yes, DialogResult.Yes, DialogResult.No), DialogResult.OK)
                                                                                   If answers IsNot Nothing AndAlso answers.ContainsKey(name) Then answers(name)(f)
                                                                               Catch ex As Exception
                                                                                   failure = ex
                                                                               End Try
                                                                               If f.Visible Then f.Close()
                                                                           End Sub))
                                       Next
                                   End Sub
            timer.Start()
            command()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & String.Join(", ", opened), failure)
        Return opened
    End Function

    ''' <summary>Whether the main window has read the account and its splash is no longer shown.</summary>
    Private Shared Function Loaded(ByVal f As Form) As Boolean
        Dim splash = CType(f.GetType().GetField("frmSplash", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Form)
        Return ModalWindows.Find(Of Control)(f, "lbLists").Text.StartsWith("-") AndAlso Not splash.Modal
    End Function

    ''' <summary>Opens the main window by the add-on's command and runs the action in it.</summary>
    Public Function Main(ByVal action As Action(Of Form), Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing, Optional ByVal yes As Boolean = False) As List(Of String)
        Dim all = If(answers, New Dictionary(Of String, Action(Of Form)))
        all("frmMain") = action
        Return Answer(Sub() App.RunCommand(Command), all, yes)
    End Function

    ''' <summary>Runs the message loop until the condition holds (at most 30 s).</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(30)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Clicks a menu item of the main window's menu by name.</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal item As String)
        CType(f.GetType().GetProperty(item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MenuItem).PerformClick()
    End Sub

    ''' <summary>Chooses the item of a combo or list box shown as that text.</summary>
    Public Shared Sub Choose(ByVal f As Form, ByVal box As String, ByVal text As String)
        Dim c = ModalWindows.Find(Of ListControl)(f, box)
        Dim items As IList = If(TypeOf c Is ComboBox, CType(c, ComboBox).Items, CType(c, ListBox).Items)
        c.SelectedIndex = Enumerable.Range(0, items.Count).First(Function(i) c.GetItemText(items(i)) = text)
    End Sub

    ''' <summary>The current contact list's e-mail addresses.</summary>
    Public Function CurrentEmails() As List(Of String)
        Return App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.ValidEmailAddress).ToList()
    End Function

    ''' <summary>The histories of the contact with that e-mail: "type|regarding".</summary>
    Public Function Histories(ByVal email As String) As List(Of String)
        Dim c = App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().First(Function(x) x.ValidEmailAddress = email)
        Return App.ActFramework.Histories.GetHistories(Nothing, c, Nothing, True).Select(Function(h) h.HistoryType?.Name & "|" & h.Regarding).Where(Function(h) h.Contains("MailChimp")).ToList()
    End Function

    Public Sub Close() Implements IDisposable.Dispose
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Server.Dispose()
        MyBase.Dispose()
    End Sub
End Class
