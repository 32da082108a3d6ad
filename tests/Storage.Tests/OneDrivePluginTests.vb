' 092 OneDrivePlugin as the launcher joins it (its IPlugin written from its callers), on the storage
' services' stand-in: the options window (default upload folder, browsing folders with their access),
' loading files for the contact (imported as attachments, or uploaded and recorded), the upload window,
' remote file properties; then the rules they rest on. Its sign-in window needs a web browser engine,
' which Mono lacks: tests keep a token.
Imports Microsoft.Win32

<Collection("Storage")>
Public Class OneDrivePluginTests
    ''' <summary>
    ''' Full name of the plugin's non-public class; every shared field this file reads or sets is
    ''' reached through it by reflection, via StorageHost.Member and SetMember.
    ''' </summary>
    Private Const PluginType As String = "Fenmelix.OneDrivePlugin.Plugin"
    ''' <summary>
    ''' Prefix of the host's command URIs under the Tools menu; each test appends a menu caption and
    ''' runs the result with RunCommand.
    ''' </summary>
    Private Const Tools As String = "act-ui://com.act/application/menu/tools/"
    Private ReadOnly Host As StorageHost

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test and rebuilds a
    ''' signed-in state: a stored token, no cached client, settings read again, no default folder,
    ''' upload option 1, and three remote folders.
    ''' </summary>
    Public Sub New(ByVal host As StorageHost)
        Me.Host = host
        Dim addon As Object = StorageHost.Member(PluginType, "thisAddon")
        ' A token value under the add-on's own registry key lets the plugin find a token without
        ' its sign-in window; BrowsingWithTheSignInLeftUndone deletes it, and the next constructor
        ' writes it back.
        Registry.CurrentUser.CreateSubKey(CStr(addon.RegistryKey)).SetValue("AccessToken", "token")
        ' Dropping the cached client makes the plugin build a new one from the token just written,
        ' rather than reuse one left by an earlier test.
        StorageHost.SetMember(PluginType, "_currentClient", Nothing)
        ' The two keys are written after this read, so the folder ID it loads is not changed by
        ' them; tests that need a default folder call DefaultFolder, or set DefaultUploadFolderID
        ' directly.
        Initialize()
        Ini.SetKeyValue("OneDrive", "DefaultUploadFolder", "")
        ' With "1", Load Files imports the chosen file as an attachment; the tests that upload set
        ' "2".
        Ini.SetKeyValue("OneDrive", "UploadOption", "1")
        For Each folder In {"Docs", "Projects/Work", "Public"}
            ' Remote maps each path onto the server folder on disk; the options test expects the
            ' top-level ones listed as "Docs (Just me)", "Projects (Just me)" and "Public
            ' (Public)".
            IO.Directory.CreateDirectory(Remote(folder))
        Next
    End Sub

    ''' <summary>
    ''' Fetched again by reflection on every use, and typed Object, so GetKeyValue and SetKeyValue
    ''' on it are late-bound calls.
    ''' </summary>
    Private ReadOnly Property Ini As Object
        Get
            Return StorageHost.Member(PluginType, "iniSettings")
        End Get
    End Property

    Private Function Remote(ByVal path As String) As String
        ' "/" becomes the platform separator, so "Projects/Work" maps to onedrive/Projects/Work
        ' under the server's folder; tests seed and check remote files through this.
        Return IO.Path.Combine(Host.Server.Folder, "onedrive", path.Replace("/"c, IO.Path.DirectorySeparatorChar))
    End Function

    ''' <summary>Reads the settings file and the default upload folder, as after logon.</summary>
    Private Shared Sub Initialize()
        ' The class is not public, so it is found through the assembly of a public plugin type,
        ' and its shared method is invoked with no instance and no arguments.
        GetType(Fenmelix.OneDrivePlugin.FileBrowserContext).Assembly.GetType(PluginType).GetMethod("Initialize_DefaultUploadFolder").Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>Sets the default upload folder as the options window saves it, read again as at logon.</summary>
    Private Sub DefaultFolder(ByVal id As String)
        ' The key is written before Initialize so that the read picks up the new ID; nested
        ' folders are joined by "!", as in "folder.me.Projects!Work".
        Ini.SetKeyValue("OneDrive", "DefaultUploadFolder", id)
        Initialize()
    End Sub

    <Fact>
    Public Sub OptionsChooseTheDefaultUploadFolder()
        Dim shown As String = Nothing, listed As String() = Nothing
        ' Browse opens the picker modally inside frmMain's handler; Answer runs the picker's
        ' handler from that window's own loop, and frmMain's OK runs only after the picker closes.
        Dim opened = StorageHost.Answer(Sub() Host.App.RunCommand(Tools & "OneDrive Options"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Sub(f)
                            ' Lets the window's one-shot timers fill its controls before they are
                            ' read.
                            StorageHost.Pump(300)
                            shown = StorageHost.Find(Of TextBox)(f, "txtDefaultRemoteFolderPath").Text
                            StorageHost.Find(Of Button)(f, "btnBrowse").PerformClick()
                            StorageHost.Find(Of Button)(f, "btnOK").PerformClick()
                        End Sub},
            {"frmSelectRemoteFolder", Sub(f)
                                          StorageHost.Pump(300)
                                          Dim tree = StorageHost.Find(Of TreeView)(f, "TreeView1")
                                          ' Node 0 is the root; its children are the top-level
                                          ' folders, each with its access in parentheses.
                                          listed = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                                          ' The first child is Docs, a private folder, so OK
                                          ' raises the message box asserted below, which Answer
                                          ' closes by its default rule.
                                          tree.SelectedNode = tree.Nodes(0).Nodes(0)
                                          StorageHost.Find(Of Button)(f, "btnOK").PerformClick()
                                      End Sub}})
        Assert.Equal("OneDrive Root", shown)
        Assert.Equal({"Docs (Just me)", "Projects (Just me)", "Public (Public)"}, listed)
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|This folder is a private folder."))
        ' The choice lands in three places: the settings key, the ID field and the folder object.
        Assert.Equal("folder.me.Docs", Ini.GetKeyValue("OneDrive", "DefaultUploadFolder"))
        Assert.Equal("folder.me.Docs", CStr(StorageHost.Member(PluginType, "DefaultUploadFolderID")))
        Assert.Equal("folder.me.Docs", CStr(CObj(StorageHost.Member(PluginType, "DefaultUploadFolder")).Id))
        ' Read again as at the next logon, from the data folder's settings file.
        Initialize()
        Assert.Equal("folder.me.Docs", CStr(StorageHost.Member(PluginType, "DefaultUploadFolderID")))
    End Sub

    <Fact>
    Public Sub BrowsingWithTheSignInLeftUndoneListsNoFolder()
        Dim addon As Object = StorageHost.Member(PluginType, "thisAddon")
        ' With the token deleted and the cached client dropped, the plugin has no credentials.
        Registry.CurrentUser.CreateSubKey(CStr(addon.RegistryKey)).DeleteValue("AccessToken")
        StorageHost.SetMember(PluginType, "_currentClient", Nothing)
        ' Starting at -1 shows the picker's handler really ran when 0 is read back.
        Dim listed As Integer = -1
        Dim opened = StorageHost.Answer(Sub() Host.App.RunCommand(Tools & "OneDrive Options"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Sub(f)
                            StorageHost.Pump(300)
                            StorageHost.Find(Of Button)(f, "btnBrowse").PerformClick()
                            f.Close()
                        End Sub},
            {"frmSelectRemoteFolder", Sub(f)
                                          StorageHost.Pump(300)
                                          listed = StorageHost.Find(Of TreeView)(f, "TreeView1").Nodes.Count
                                          f.Close()
                                      End Sub},
            {"frmLogin", Sub(f) f.Close()}})
        ' frmLogin opens after the picker, so the picker asks for sign-in while it loads its tree
        ' and is left with no nodes.
        Assert.Equal({"frmMain", "frmSelectRemoteFolder", "frmLogin"}, opened)
        Assert.Equal(0, listed)
    End Sub

    <Fact>
    Public Sub LoadImportsTheChosenFilesAsTheContactsAttachments()
        ' The upload option stays at "1" from the constructor, so the file is imported even though
        ' a default folder is set.
        DefaultFolder("folder.me.Projects!Work")
        Dim local = StorageHost.LocalFile("brief.txt", "b")
        ' DialogForm is Mono's file dialog; ChooseFile types the path and clicks Open.
        StorageHost.Answer(Sub() Host.App.RunCommand(Tools & "OneDrive Load Files"), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) StorageHost.ChooseFile(f, local)}})
        ' The newest attachment history is expected last in the list.
        Dim doc = Host.Documents().Last()
        Assert.Equal("brief.txt", doc.Regarding)
        ' The attachment's own file holds the chosen file's text.
        Assert.Equal("b", IO.File.ReadAllText(doc.Attachment.FileName))
        Assert.False(IO.File.Exists(Remote("Projects/brief.txt")))
    End Sub

    <Fact>
    Public Sub LoadUploadsWhenSetSoAndRecordsTheDocument()
        ' "2" makes Load Files upload the file and record it, and it is set before DefaultFolder
        ' reads the settings again.
        Ini.SetKeyValue("OneDrive", "UploadOption", "2")
        DefaultFolder("folder.me.Projects!Work")
        Dim local = StorageHost.LocalFile("spec.txt", "s")
        ' Counted first, so the assert below proves exactly one history was added.
        Dim before = Host.App.ActFramework.Histories.GetHistories(Nothing, Host.App.ApplicationState.CurrentContact, Nothing, True).Count
        StorageHost.Answer(Sub() Host.App.RunCommand(Tools & "OneDrive Load Files"), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) StorageHost.ChooseFile(f, local)}})
        Assert.Equal("s", IO.File.ReadAllText(Remote("Projects/Work/spec.txt")))
        Dim histories = Host.App.ActFramework.Histories.GetHistories(Nothing, Host.App.ApplicationState.CurrentContact, Nothing, True)
        Assert.Equal(before + 1, histories.Count)
        ' The history's subject is the file name, then the service and the remote file ID in
        ' parentheses; the ID is the folder ID with "file." in place of "folder." and "!spec.txt"
        ' added.
        Assert.Equal("spec.txt (OneDrive, file.me.Projects!Work!spec.txt)", histories.Last().Regarding)
        ' With no default folder, into the root.
        DefaultFolder("")
        StorageHost.Answer(Sub() Host.App.RunCommand(Tools & "OneDrive Load Files"), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) StorageHost.ChooseFile(f, StorageHost.LocalFile("top.txt", "t"))}})
        Assert.Equal("t", IO.File.ReadAllText(Remote("top.txt")))
    End Sub

    <Fact>
    Public Sub LoadUploadIntoAFolderGoneFromTheServiceTellsTheError()
        Ini.SetKeyValue("OneDrive", "UploadOption", "2")
        IO.Directory.CreateDirectory(Remote("Old"))
        ' The folder exists while the settings are read, then it is deleted, leaving the plugin
        ' with the ID of a folder the service no longer has.
        DefaultFolder("folder.me.Old")
        IO.Directory.Delete(Remote("Old"))
        Dim opened = StorageHost.Answer(Sub() Host.App.RunCommand(Tools & "OneDrive Load Files"), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) StorageHost.ChooseFile(f, StorageHost.LocalFile("lost.txt", "l"))}})
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|UploadFile : "))
        ' A failed upload records no history for the file.
        Assert.DoesNotContain(Host.App.ActFramework.Histories.GetHistories(Nothing, Host.App.ApplicationState.CurrentContact, Nothing, True), Function(h) h.Regarding.StartsWith("lost.txt"))
    End Sub

    <Fact>
    Public Sub UploadThatFailsOverAFileOfThatNameFailsAndKeepsIt()
        ' Set directly, without the settings file or Initialize; the upload window reads this
        ' field.
        StorageHost.SetMember(PluginType, "DefaultUploadFolderID", "folder.me.Docs")
        IO.File.WriteAllText(Remote("Docs/memo.txt"), "old")
        Dim local = StorageHost.LocalFile("memo.txt", "new")
        ' The local file is deleted, so the FileInfo names a missing file and the upload fails
        ' while the remote copy of that name stays as it was.
        IO.File.Delete(local)
        Dim result As DialogResult
        Using upload As New Fenmelix.OneDrivePlugin.frmUpload(New IO.FileInfo(local))
            StorageHost.Answer(Sub() result = upload.ShowDialog())
            ' The link field is read by reflection inside the Using, before disposal; it stays
            ' Nothing when nothing was sent.
            Assert.Null(upload.GetType().GetField("returnedURL", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(upload))
        End Using
        ' No marks a failed upload; a successful one returns Yes.
        Assert.Equal(DialogResult.No, result)
        Assert.Equal("old", IO.File.ReadAllText(Remote("Docs/memo.txt")))
    End Sub

    <Fact>
    Public Sub UploadWindowSendsTheFileToTheDefaultFolderAndReturnsItsLink()
        StorageHost.SetMember(PluginType, "DefaultUploadFolderID", "folder.me.Docs")
        ' Not in a Using, because the link field is read after ShowDialog returns; the window is
        ' disposed at the end.
        Dim upload As New Fenmelix.OneDrivePlugin.frmUpload(New IO.FileInfo(StorageHost.LocalFile("deck.txt", "deck")))
        Dim result As DialogResult
        StorageHost.Answer(Sub() result = upload.ShowDialog())
        Assert.Equal(DialogResult.Yes, result)
        Assert.Equal("deck", IO.File.ReadAllText(Remote("Docs/deck.txt")))
        Dim link = CStr(upload.GetType().GetField("returnedURL", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(upload))
        ' The link is parsed through a shortcut over a throwaway local path; cid=me and
        ' resid=Docs!deck.txt give "file." & cid & "." & resid.
        Assert.Equal("file.me.Docs!deck.txt", New Fenmelix.OneDrivePlugin.URLFile(StorageHost.LocalFile("deck.pdf", ""), link).RemoteID)
        upload.Dispose()
    End Sub

    <Fact>
    Public Sub UploadWithoutAFolderAsksForOne()
        StorageHost.SetMember(PluginType, "DefaultUploadFolderID", "folder.me.Gone")
        Dim result As DialogResult
        Dim opened As List(Of String)
        Using upload As New Fenmelix.OneDrivePlugin.frmUpload(New IO.FileInfo(StorageHost.LocalFile("x.txt", "x")))
            opened = StorageHost.Answer(Sub() result = upload.ShowDialog())
        End Using
        Assert.Equal(DialogResult.No, result)
        Assert.Contains("MessageBoxForm|You must select a Default Remote folder under Options>Preferences", opened)
    End Sub

    <Fact>
    Public Sub RemotePropertiesShowTheFileAndItsFolder()
        ' 3000 characters, which the window is expected to show as "3 KB".
        IO.File.WriteAllText(Remote("Docs/terms.txt"), New String("t"c, 3000))
        ' The URL carries cid=me and resid=Docs!terms.txt, the same form the shortcut parses into
        ' a remote ID.
        Dim shortcut As New Fenmelix.OneDrivePlugin.URLFile(StorageHost.LocalFile("terms.txt", ""), Host.Server.Url & "/onedrive/redir?cid=me&resid=Docs!terms.txt")
        Dim values As String() = Nothing
        StorageHost.Answer(Sub()
                               Using props As New Fenmelix.OneDrivePlugin.frmRemoteFileProperties(shortcut)
                                   props.ShowDialog()
                               End Using
                           End Sub, New Dictionary(Of String, Action(Of Form)) From {
            {"frmRemoteFileProperties", Sub(f)
                                            StorageHost.Pump(300)
                                            ' Reading through Control serves both the text box and
                                            ' the labels.
                                            values = {"txtName", "lbFileSize", "lbFileAccess", "lbFolder"}.Select(Function(n) StorageHost.Find(Of Control)(f, n).Text).ToArray()
                                            f.Close()
                                        End Sub}})
        Assert.Equal({"terms.txt", "3 KB", "Just me", "Docs"}, values)
    End Sub

    <Fact>
    Public Sub OptionsShowANestedDefaultFolderWithItsParents()
        ' Nested folder names are joined by "!" in the ID, and the window shows them joined by
        ' ">".
        Ini.SetKeyValue("OneDrive", "DefaultUploadFolder", "folder.me.Projects!Work")
        Dim shown As String = Nothing
        StorageHost.Answer(Sub()
                               Using main As New Fenmelix.OneDrivePlugin.frmMain()
                                   main.ShowDialog()
                               End Using
                           End Sub, New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Sub(f)
                            StorageHost.Pump(300)
                            shown = StorageHost.Find(Of TextBox)(f, "txtDefaultRemoteFolderPath").Text
                            f.Close()
                        End Sub}})
        Assert.Equal("Projects>Work", shown)
    End Sub

    <Fact>
    Public Sub APublicFolderIsChosenOnlyAfterTheWarning()
        Dim kept As Boolean
        Dim picker As New Fenmelix.OneDrivePlugin.frmSelectRemoteFolder("")
        StorageHost.Answer(Sub() picker.ShowDialog(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmSelectRemoteFolder", Sub(f)
                                          StorageHost.Pump(300)
                                          Dim tree = StorageHost.Find(Of TreeView)(f, "TreeView1")
                                          ' Single also checks that exactly one node has this
                                          ' text.
                                          tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Public (Public)")
                                          StorageHost.Find(Of Button)(f, "btnOK").PerformClick()
                                          ' Read right after OK: the picker still being visible
                                          ' shows it stayed open once the warning was answered No.
                                          kept = f.Visible
                                          f.Close()
                                      End Sub},
            {"MessageBoxForm", Sub(f) f.DialogResult = DialogResult.No}})
        Assert.True(kept)
        ' No folder is handed back when the warning is declined.
        Assert.Null(picker.GetType().GetField("ReturnedFolder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(picker))
        picker.Dispose()
    End Sub

    <Fact>
    Public Sub ServiceOutOfReachIsToldAndClosesTheOptions()
        Ini.SetKeyValue("OneDrive", "DefaultUploadFolder", "folder.me.Docs")
        ' Saved so the Finally block puts the shared setting back even when the window or an
        ' assert fails.
        Dim url = Registry.GetValue(StorageServices.StorageServer.SettingsKey, "OneDriveServerURL", "")
        ' Points the plugin at an address the test expects the connection to fail on.
        Registry.SetValue(StorageServices.StorageServer.SettingsKey, "OneDriveServerURL", "http://localhost:1")
        Dim result As DialogResult
        Dim opened As List(Of String)
        Try
            Using main As New Fenmelix.OneDrivePlugin.frmMain()
                opened = StorageHost.Answer(Sub() result = main.ShowDialog())
            End Using
        Finally
            Registry.SetValue(StorageServices.StorageServer.SettingsKey, "OneDriveServerURL", url)
        End Try
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|The OneDrive plugin can't connect to the remote server."))
        ' The window closes itself with No after telling the error.
        Assert.Equal(DialogResult.No, result)
    End Sub

    <Fact>
    Public Sub SignInPagesCodeIsExchangedForTokens()
        Dim client As New Fenmelix.OneDrivePlugin.Client.Client("id", "secret", CStr(StorageHost.Member(PluginType, "callBackUrl")), Nothing, Nothing)
        Dim page = client.GetAuthorizationRequestUrl(New List(Of Fenmelix.OneDrivePlugin.Client.Scope) From {Fenmelix.OneDrivePlugin.Client.Scope.Signin})
        ' HttpWebRequest follows redirects by default, so ResponseUri is the final address with
        ' its code parameter.
        Dim request = CType(Net.WebRequest.Create(page), Net.HttpWebRequest)
        Dim landed As String
        Using response = request.GetResponse()
            landed = response.ResponseUri.ToString()
        End Using
        ' The capture takes the code's value up to the next "&" or the end.
        Dim token = client.GetAccessToken(Text.RegularExpressions.Regex.Match(landed, "code=([^&]+)").Groups(1).Value)
        Assert.NotEmpty(token.Access_Token)
        ' The client keeps the token it obtained as its current one.
        Assert.Equal(token.Access_Token, client.GetCurrentAccessToken())
    End Sub

    <Fact>
    Public Sub ShortcutNamesItsRemoteItemAndIsTheServicesByItsIcon()
        Dim made As New Fenmelix.OneDrivePlugin.URLFile(StorageHost.LocalFile("r.doc", ""), "http://example.invalid/redir?cid=A1&resid=A1!5")
        ' cid=A1 and resid=A1!5 give "file.A1.A1!5".
        Assert.Equal("file.A1.A1!5", made.RemoteID)
        Assert.True(made.isOneDrive())
        ' A plain internet shortcut to another address, without cid or resid.
        Dim other = StorageHost.LocalFile("o.url", "[InternetShortcut]" & vbCrLf & "URL=http://example.invalid/o" & vbCrLf)
        Assert.False(New Fenmelix.OneDrivePlugin.URLFile(other).isOneDrive())
        ' With both parts empty, the ID is just "file." followed by the dot between them.
        Assert.Equal("file..", New Fenmelix.OneDrivePlugin.URLFile(other).RemoteID)
    End Sub
End Class
