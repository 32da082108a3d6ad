' The launcher of the MailChimp II tests (035 on 121) with the MailChimp service's stand-in, as
' ActHost.exe starts them: the database prepared with the MailChimp tables (as its table manager makes
' them), and the helpers that answer the windows the add-on opens.
Imports Fenmelix.MailChimpConnectII
Imports MailChimpService

<CollectionDefinition("MailChimpII")>
Public Class MailChimpIICollection
    Implements ICollectionFixture(Of MailChimpIIHost)
End Class

Public Class MailChimpIIHost
    Inherits HostFixture
    Implements IDisposable

    Public Const Command As String = "act-ui://com.act/application/menu/tools/MailChimp Plugin for Act! II"
    Public Const Key As String = "5f1d2c3b4a5968778695a4b3c2d1e0f9-us5"
    Public Const Newsletter As String = "a1b2c3d4e5"
    Public ReadOnly Server As MailChimpServer = MailChimpServer.Start()
    Private Shared ReadOnly Flags As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance

    Public Sub New()
        App.Show()
        App.ShowDetailView("Contact")
    End Sub

    ''' <summary>The four MailChimp tables of the database, from 121's field lists, where missing.</summary>
    Private Sub EnsureTables()
        For Each t In {(MCListEntityManager.FieldList, "EXPO_MCLISTS"), (MCCampaignEntityManager.FieldList, "EXPO_MCCAMPAIGNS"), (MCResultEntityManager.FieldList, "EXPO_MCRESULTS"), (MCActivityEntityManager.FieldList, "EXPO_MCACTIVITIES")}
            If App.ActFramework.CustomEntities.GetCustomEntityDescriptor(t.Item2) IsNot Nothing Then Continue For
            Dim ced = App.ActFramework.CustomEntities.CreateCustomSubEntity(t.Item2, t.Item2, Act.Framework.CustomEntities.ParentEntity.Contact, True, "")
            For Each cf In t.Item1
                App.ActFramework.Fields.Save(New Act.Framework.Database.FieldDescriptor(cf.DisplayName, cf.Alias, ced, cf.DataType))
            Next
        Next
    End Sub

    ''' <summary>The service's data as its file has it with a static segment (VIP: chris) and a saved one
    ''' (Event Goers: the Events group) in Newsletter, the valid key, the Newsletter list's Email and
    ''' first-name fields mapped, history types (e-mail sent or not sent, to-do done for an open), every window open to all.</summary>
    Public Sub Reset()
        EnsureTables()
        Server.Store.Accounts = MailChimpStore.Load(IO.Path.Combine(Folder, "MailChimp.json")).Accounts
        Account.List(Newsletter).Segments.AddRange({New McSegment With {.Id = 1, .Name = "VIP", .Emails = New List(Of String) From {"chris@example.com"}},
            New McSegment With {.Id = 7, .Name = "Event Goers", .Type = "saved", .Options = Newtonsoft.Json.Linq.JObject.Parse("{""match"": ""all"", ""conditions"": [{""field"": ""interests-101"", ""op"": ""one"", ""value"": ""Events""}]}")}})
        Plugin("ApiKey") = Key
        GlobalFile.SetKeyValue("General", "ApiKey", Key)
        GlobalFile.SetKeyValue("General", "AdminRequired", "0")
        GlobalFile.SetKeyValue("General", "AdminRequiredExport", "0")
        DataFile.DeleteSection("General")
        DataFile.DeleteSection(Newsletter)
        DataFile.SetKeyValue(Newsletter, "EMAIL", "TBL_CONTACT.EMAIL")
        DataFile.SetKeyValue(Newsletter, "FNAME", "TBL_CONTACT.FIRSTNAME")
        For Each kv In {("Sent", "16"), ("Opened", "7"), ("Hard", "17"), ("Soft", "17")}
            DataFile.SetKeyValue("HistoryTypes", kv.Item1, kv.Item2)
        Next
    End Sub

    ''' <summary>A shared member of the add-on's Plugin.</summary>
    Public Property Plugin(ByVal name As String) As Object
        Get
            Dim t = GetType(Fenmelix.MailChimpPluginII.Plugin)
            Return If(t.GetField(name, Flags)?.GetValue(Nothing), t.GetProperty(name, Flags)?.GetValue(Nothing))
        End Get
        Set(ByVal value As Object)
            Dim t = GetType(Fenmelix.MailChimpPluginII.Plugin)
            If t.GetField(name, Flags) IsNot Nothing Then t.GetField(name, Flags).SetValue(Nothing, value) Else t.GetProperty(name, Flags).SetValue(Nothing, value)
        End Set
    End Property

    ''' <summary>The database's data file (key, field maps, history types) and the global one.</summary>
    Public ReadOnly Property DataFile As Fenmelix.ACTExpo.Files.OldIniFile
        Get
            Return CType(Plugin("DBSpecificDataFile"), Fenmelix.ACTExpo.Files.OldIniFile)
        End Get
    End Property

    Public ReadOnly Property GlobalFile As Fenmelix.ACTExpo.Files.OldIniFile
        Get
            Return CType(Plugin("GlobalDataFile"), Fenmelix.ACTExpo.Files.OldIniFile)
        End Get
    End Property

    Public ReadOnly Property Account As McAccount
        Get
            Return Server.Store.Accounts(0)
        End Get
    End Property

    ''' <summary>Runs a command and answers each modal window it opens: by the action given for its type
    ''' name, the trial by continuing it, a message box OK (a question No, Yes where yes is set); each
    ''' window still open after is closed, but the splash, which closes itself. The main window is
    ''' answered once its reading of the account is done. Returns the windows in the order they opened,
    ''' a message box as "MessageBoxForm|its text".</summary>
    Public Shared Function Answer(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing, Optional ByVal yes As Boolean = False) As List(Of String)
        Dim opened As New List(Of String)
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso x.Tag IsNot "seen").ToList()
                                           Dim name = f.GetType().Name
                                           If name = "frmMain" AndAlso Not Loaded(f) Then Continue For
                                           f.Tag = "seen"
                                           Dim text = CStr(f.GetType().GetField("msgbox_text", Flags)?.GetValue(f))
                                           opened.Add(If(text Is Nothing, name, name & "|" & text))
                                           If name = "frmSplash" Then Continue For
                                           f.BeginInvoke(New MethodInvoker(Sub()
                                                                               Try
                                                                                   If name = "FormTrial" Then ModalWindows.Find(Of Button)(f, "btnTry").PerformClick()
                                                                                   If text IsNot Nothing Then f.DialogResult = If(text.TrimEnd().EndsWith("?") OrElse text.Contains("Do you want"), If(yes, DialogResult.Yes, DialogResult.No), DialogResult.OK)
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

    ''' <summary>Whether the main window has read the account (its status said) and its splash is gone.</summary>
    Private Shared Function Loaded(ByVal f As Form) As Boolean
        Dim splash = CType(f.GetType().GetField("frmSplash", Flags).GetValue(f), Form)
        Return CType(ModalWindows.Find(Of Control)(f, "StatusStrip1"), StatusStrip).Items(0).Text <> "" AndAlso Not splash.Modal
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

    ''' <summary>Waits until the form's background workers are done.</summary>
    Public Shared Sub WaitWorkers(ByVal f As Form)
        Dim workers = f.GetType().GetFields(Flags).Where(Function(x) x.FieldType Is GetType(ComponentModel.BackgroundWorker)).Select(Function(x) CType(x.GetValue(f), ComponentModel.BackgroundWorker)).ToList()
        WaitFor(Function() workers.All(Function(w) Not w.IsBusy))
    End Sub

    ''' <summary>Clicks a menu item of the main window's menu by name.</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal item As String)
        CType(f.GetType().GetProperty(item, Flags).GetValue(f), MenuItem).PerformClick()
    End Sub

    ''' <summary>Clicks a button, checks a radio or check box of a window by name.</summary>
    Public Shared Sub Press(ByVal f As Control, ParamArray names As String())
        For Each n In names
            Dim c = ModalWindows.Find(Of Control)(f, n)
            If TypeOf c Is Button Then CType(c, Button).PerformClick() Else If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True Else CType(c, CheckBox).Checked = True
        Next
    End Sub

    ''' <summary>Chooses the item of a combo or list box shown as that text.</summary>
    Public Shared Sub Choose(ByVal f As Control, ByVal box As String, ByVal text As String)
        Dim c = ModalWindows.Find(Of ListControl)(f, box)
        Dim items As IList = If(TypeOf c Is ComboBox, CType(c, ComboBox).Items, CType(c, ListBox).Items)
        c.SelectedIndex = Enumerable.Range(0, items.Count).First(Function(i) c.GetItemText(items(i)) = text)
    End Sub

    ''' <summary>Makes these contacts (by e-mail) the current lookup.</summary>
    Public Sub Lookup(ParamArray emails As String())
        Dim ids = App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Where(Function(c) emails.Contains(c.ValidEmailAddress)).Select(Function(c) c.ID).ToArray()
        Dim list = App.ActFramework.Contacts.GetContactsByID(Nothing, ids)
        App.ApplicationState.SetCurrentContactList(list, App.ActFramework.Lookups.LookupContacts(list))
    End Sub

    ''' <summary>The current contact list's e-mail addresses, in order.</summary>
    Public Function CurrentEmails() As List(Of String)
        Return App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.ValidEmailAddress).OrderBy(Function(e) e).ToList()
    End Function

    ''' <summary>The MailChimp histories of the contact with that e-mail: "type|regarding".</summary>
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
