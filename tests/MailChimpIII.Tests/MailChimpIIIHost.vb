' The third-generation MailChimp tests' one launcher (082 on 033) with the MailChimp service's stand-in,
' as ActHost.exe starts them, and the helpers the tests share.
Imports MailChimpService

<CollectionDefinition("MailChimpIII")>
Public Class MailChimpIIICollection
    Implements ICollectionFixture(Of MailChimpIIIHost)
End Class

Public Class MailChimpIIIHost
    Inherits HostFixture
    Implements IDisposable

    Public Const Key As String = "5f1d2c3b4a5968778695a4b3c2d1e0f9-us5"
    Public Const Newsletter As String = "a1b2c3d4e5"
    Public ReadOnly Server As MailChimpServer = MailChimpServer.Start()

    Public Sub New()
        App.Show()
        App.ShowDetailView("Contact")
    End Sub

    ''' <summary>082's shared member by name (its Plugin's settings, data files, ...).</summary>
    Public Function Member(ByVal name As String) As Object
        Dim t = Plugin("Fenmelix.MailchimpPluginIII.Plugin").GetType()
        Return t.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    Public ReadOnly Property Settings As GeneralSettings
        Get
            Return CType(Member("Settings"), GeneralSettings)
        End Get
    End Property

    Public ReadOnly Property Account As McAccount
        Get
            Return Server.Store.Accounts(0)
        End Get
    End Property

    ''' <summary>The service's data as its file has it, the valid key current, the Newsletter list's e-mail
    ''' and names mapped, the Customers list's not.</summary>
    Public Sub Reset()
        Server.Store.Accounts = MailChimpStore.Load(IO.Path.Combine(Folder, "MailChimp.json")).Accounts
        Settings.AllApiKeys = New List(Of ApiKeyData) From {New ApiKeyData(Key)}
        Settings.CurrentApiKeyData = Settings.AllApiKeys(0)
        Settings.DatabaseDataFile.DeleteSection(Newsletter)
        Settings.DatabaseDataFile.DeleteSection("f6e5d4c3b2")
        For Each kv In {("EMAIL", "TBL_CONTACT.EMAIL"), ("FNAME", "TBL_CONTACT.FIRSTNAME"), ("LNAME", "TBL_CONTACT.LASTNAME")}
            Settings.DatabaseDataFile.SetKeyValue(Newsletter, kv.Item1, kv.Item2)
        Next
    End Sub

    ''' <summary>The account's list of that name, as 033 reads it.</summary>
    Public Function List(ByVal name As String) As SupraList
        Dim message As String = Nothing
        Return SupraLists.GetLists(New MailChimpManager(Key), Settings, SupraLists.SortEnum.ByName, message).Single(Function(l) l.Name = name)
    End Function

    ''' <summary>The task's result, the window's messages handled meanwhile (the add-on's awaits come back
    ''' to this thread).</summary>
    Public Shared Function Wait(Of T)(ByVal task As Task(Of T)) As T
        WaitFor(Function() task.IsCompleted)
        Return task.GetAwaiter().GetResult()
    End Function

    Public Shared Sub Wait(ByVal task As Task)
        WaitFor(Function() task.IsCompleted)
        task.GetAwaiter().GetResult()
    End Sub

    ''' <summary>A custom table as 071's settings file makes it, where it is missing.</summary>
    Public Sub EnsureTable(ByVal name As String, ByVal display As String, ParamArray fields As (Display As String, [Alias] As String, Type As Act.Framework.Database.FieldDataType)())
        Dim db = App.ActFramework
        If db.CustomEntities.GetCustomEntityDescriptor(name) IsNot Nothing Then Return
        Dim table = db.CustomEntities.CreateCustomSubEntity(name, display, Act.Framework.CustomEntities.ParentEntity.Contact, True, "")
        For Each f In fields
            db.Fields.Save(New Act.Framework.Database.FieldDescriptor(f.Display, f.Alias, table, f.Type))
        Next
    End Sub

    ''' <summary>Chooses the item of a combo box shown as that text.</summary>
    Public Shared Sub Choose(ByVal f As Form, ByVal box As String, ByVal text As String)
        Dim c = ModalWindows.Find(Of ComboBox)(f, box)
        c.SelectedIndex = Enumerable.Range(0, c.Items.Count).First(Function(i) c.GetItemText(c.Items(i)) = text)
    End Sub

    ''' <summary>Runs the message loop until the condition holds (at most 30 s).</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(30)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Sub Close() Implements IDisposable.Dispose
        Server.Dispose()
        MyBase.Dispose()
    End Sub
End Class
