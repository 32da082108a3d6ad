' 022 DropboxPlugin as the launcher joins it, on the storage services' stand-in: the settings window
' (default upload folder), uploading a document and attaching its shortcut, converting an attachment,
' remote file properties, removing a document (also on Dropbox), sign-in; then the rules they rest on.
' The document actions first ask the add-on's access gate, which refuses this host version (the
' add-on is made for v11 to v20): their tests start behind it, with what each handler runs after it.
Imports Microsoft.Win32

<Collection("Storage")>
Public Class DropboxPluginTests
    ''' <summary>
    ''' The add-on's plug-in type, by full name; every reflective read, write and call in these
    ''' tests goes through it.
    ''' </summary>
    Private Const PluginType As String = "Fenmelix.DropboxPlugin.Plugin"
    Private ReadOnly Host As StorageHost

    ''' <summary>
    ''' Each test gets a fresh instance, so this resets the add-on's shared state before every test:
    ''' saved tokens let the client connect without a sign-in window, and clearing the cached client
    ''' makes each test build its own.
    ''' </summary>
    Public Sub New(ByVal host As StorageHost)
        Me.Host = host
        Key.SetValue("UserToken", "token")
        Key.SetValue("UserSecret", "secret")
        ' With no client kept, the next read of CurrentClient connects again, which is what
        ' SignInSavesTheTokensWhenNoneAreKept relies on.
        StorageHost.SetMember(PluginType, "_currentClient", Nothing)
        ' Clearing both the field and the ini value puts uploads at the remote root, so "/old.txt"
        ' and the properties window's "Root" hold.
        StorageHost.SetMember(PluginType, "DefaultUploadFolderPath", Nothing)
        CObj(StorageHost.Member(PluginType, "iniSettings")).SetKeyValue("Dropbox", "DefaultUploadFolder", "")
    End Sub

    Private Shared ReadOnly Property Key As RegistryKey
        Get
            ' CreateSubKey opens the add-on's registry key, or makes it if it is absent, so values
            ' can be set before the add-on has ever written there.
            Return Registry.CurrentUser.CreateSubKey(CStr(CObj(StorageHost.Member(PluginType, "thisAddon")).RegistryKey))
        End Get
    End Property

    ''' <summary>
    ''' Maps a remote path to its file in the server's folder, for example "/Quotes/quote.txt"
    ''' becomes "dropbox\Quotes\quote.txt" under Host.Server.Folder on Windows.
    ''' </summary>
    Private Function Remote(ByVal path As String) As String
        Return IO.Path.Combine(Host.Server.Folder, "dropbox" & path.Replace("/"c, IO.Path.DirectorySeparatorChar))
    End Function

    ''' <summary>Runs a private method of the started plug-in (what a handler runs behind the gate).</summary>
    Private Function Behind(ByVal method As String, ParamArray args As Object()) As Object
        Dim plugin = Host.Plugin(PluginType)
        ' GetMethod looks the method up by name alone, so it must not be overloaded, and errors
        ' from the method come back wrapped in a TargetInvocationException.
        Return plugin.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(plugin, args)
    End Function

    ''' <summary>The Documents tab's "File (Upload to Dropbox)" item.</summary>
    Private Function UploadItem() As ToolStripItem
        ' The item lives in the drop-down of the Contact view's Documents tab strip; First picks
        ' it by name among the host's own items.
        Dim strip = CType(Host.App.DetailViews("Contact").Tabs.TabPages("libraryTab").Controls.Find("toolStrip", True).Single(), ToolStrip)
        Return CType(strip.Items("addDocumentButton"), ToolStripDropDownButton).DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Name = "AddToDropbox")
    End Function

    ''' <summary>Uploads a new local file and attaches its shortcut, as the upload item does behind the gate.</summary>
    Private Function UploadShortcut(ByVal name As String, ByVal text As String) As Boolean
        Dim result As Boolean
        ' Runs inside Answer so that any window the upload opens is answered; the result leaves
        ' the lambda through the captured local.
        StorageHost.Answer(Sub() result = CBool(Behind("UploadToDropboxAndAttachShortcut", StorageHost.LocalFile(name, text))))
        Return result
    End Function

    Private Function MenuItem(ByVal menu As ContextMenu, ByVal name As String) As MenuItem
        ' Single also proves that the add-on added the item exactly once to the menu.
        Return menu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Name = name)
    End Function

    <Fact>
    Public Sub SettingsWindowChoosesTheDefaultUploadFolder()
        ' The folder must exist on the server so that the folder tree lists it.
        IO.Directory.CreateDirectory(Remote("/Clients/Acme"))
        Dim shown As String = Nothing
        Dim opened = StorageHost.Answer(Sub() Host.App.RunCommand("act-ui://com.act/application/menu/tools/DB Plugin for Act!"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Sub(f)
                            ' Pumps messages so the window can finish loading before its text is
                            ' read.
                            StorageHost.Pump(300)
                            shown = StorageHost.Find(Of TextBox)(f, "txtDefaultRemoteFolderPath").Text
                            ' Browse opens the folder picker modally; Answer handles it from that
                            ' window's own message loop, so this click returns only after the
                            ' picker has closed.
                            StorageHost.Find(Of Button)(f, "btnBrowse").PerformClick()
                            StorageHost.Find(Of Button)(f, "btnOK").PerformClick()
                        End Sub},
            {"frmSelectRemoteFolder", Sub(f)
                                          Dim tree = f.Controls.OfType(Of TreeView)().Single()
                                          ' Nodes(0) is the tree's single top node, and the wanted
                                          ' folders are found below it by their text.
                                          tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Clients")
                                          tree.SelectedNode = tree.SelectedNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Acme")
                                          f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                                      End Sub}})
        ' Only the add-on's own "frm" windows are compared, so any message box in between does not
        ' change the result.
        Assert.Equal({"frmMain", "frmSelectRemoteFolder"}, opened.Where(Function(o) o.StartsWith("frm")))
        Assert.Equal("Dropbox Root", shown)
        Assert.Equal("/Clients/Acme", CStr(StorageHost.Member(PluginType, "DefaultUploadFolderPath")))
        Assert.Equal("/Clients/Acme", CObj(StorageHost.Member(PluginType, "iniSettings")).GetKeyValue("Dropbox", "DefaultUploadFolder"))
    End Sub

    <Fact>
    Public Sub DocumentActionsAreRefusedOnThisHostVersion()
        Dim local = StorageHost.LocalFile("refused.txt", "r")
        ' The click goes through the real handler, so the access gate runs, and its refusal is the
        ' only window.
        Dim opened = StorageHost.Answer(Sub() UploadItem().PerformClick())
        Assert.Single(opened)
        Assert.StartsWith("MessageBoxForm|This add-on is designed to work with Act! 2011 to v20.", opened(0))
        Assert.False(IO.File.Exists(Remote("/refused.txt")))
    End Sub

    <Fact>
    Public Sub PreferencesMoveTheDataFolderAndReloadTheUploadFolder()
        Dim addon As Object = StorageHost.Member(PluginType, "thisAddon")
        Dim setting = StorageHost.Member("Fenmelix.DropboxPlugin.AppSettings", "DATAPATH")
        Dim folder = IO.Path.GetDirectoryName(StorageHost.LocalFile("x", ""))
        ' Writes an ini file with the add-on's ini file name into the new folder, so that after
        ' the move the upload folder is read from there as "/Moved".
        IO.File.WriteAllText(IO.Path.Combine(folder, IO.Path.GetFileName(CStr(CObj(StorageHost.Member(PluginType, "iniSettings")).Filename))), "[Dropbox]" & vbCrLf & "DefaultUploadFolder=/Moved" & vbCrLf)
        IO.Directory.CreateDirectory(Remote("/Moved"))
        Dim shown As String = Nothing
        Try
            StorageHost.Answer(Sub() Host.App.RunCommand("act-ui://com.act/application/menu/tools/DB Plugin for Act!"), New Dictionary(Of String, Action(Of Form)) From {
                {"frmMain", Sub(f)
                                StorageHost.Pump(300)
                                ' The preferences window opens modally and is answered with the
                                ' new folder; the text box is read only after it closes and the
                                ' folder has been reloaded.
                                StorageHost.MenuItem(f, "mnuPreferences").PerformClick()
                                shown = StorageHost.Find(Of TextBox)(f, "txtDefaultRemoteFolderPath").Text
                                f.Close()
                            End Sub},
                {"frmPreferences", Sub(f)
                                       f.Controls.OfType(Of TextBox)().Single().Text = folder
                                       f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                                   End Sub}})
            Assert.Equal(folder, CStr(addon.ApplicationSettings.GetSettingFromAllLocations(setting)))
        Finally
            ' Puts the data folder back and reruns the static loader even if an assert failed, so
            ' later tests read the original ini.
            addon.ApplicationSettings.SetSetting(setting, addon.DataFolder, Nothing)
            GetType(Fenmelix.DropboxPlugin.URLFile).Assembly.GetType(PluginType).GetMethod("Initialize_DefaultUploadFolder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        End Try
        ' Asserted after the restore, so a failure here cannot leave the add-on pointed at the
        ' temporary folder.
        Assert.Equal("/Moved", shown)
    End Sub

    <Fact>
    Public Sub UploadStoresTheFileOnDropboxAndAttachesItsShortcut()
        StorageHost.SetMember(PluginType, "DefaultUploadFolderPath", "/Quotes")
        Assert.True(UploadShortcut("quote.txt", "Q-1"))
        Assert.Equal("Q-1", IO.File.ReadAllText(Remote("/Quotes/quote.txt")))
        ' The newly attached document is the last one in the list.
        Dim doc = Host.Documents().Last()
        Assert.Equal("quote.txt", doc.Regarding)
        Assert.Equal(".url", IO.Path.GetExtension(doc.Attachment.FileName))
        Dim shortcut As New Fenmelix.DropboxPlugin.URLFile(doc.Attachment.FileName)
        Assert.True(shortcut.isDropbox())
        Assert.Equal("/Quotes/quote.txt", shortcut.RemotePath)
        Using client As New Net.WebClient()
            ' The shortcut's URL resolves on the server to the uploaded bytes.
            Assert.Equal("Q-1", client.DownloadString(shortcut.URL))
        End Using
    End Sub

    <Fact>
    Public Sub ConvertUploadsALocalAttachmentAndReplacesIt()
        Host.AttachToContact(StorageHost.LocalFile("notes.txt", "N"))
        Dim menu = Host.Popup(Host.DocumentsGrid(), "notes.txt")
        ' Conversion is offered only for a local attachment, and properties only for the add-on's
        ' shortcuts.
        Assert.True(MenuItem(menu, "DropboxConversion").Enabled)
        Assert.False(MenuItem(menu, "DropboxProperties").Enabled)
        ' The item's Tag carries the selected attachment record that the handler would act on.
        Dim selected = CType(MenuItem(menu, "DropboxConversion").Tag, Fenmelix.OneDrivePlugin.ActFileAttachment)
        ' As in the handler, the original attachment is deleted only when the upload returned
        ' True.
        StorageHost.Answer(Sub() If CBool(Behind("UploadToDropboxAndAttachShortcut", selected.GetValue(Fenmelix.OneDrivePlugin.ActFileAttachment.Field.AttachmentFileName))) Then Behind("DeleteAttachment", selected))
        Assert.Equal("N", IO.File.ReadAllText(Remote("/notes.txt")))
        Dim docs = Host.Documents().Where(Function(h) h.Regarding = "notes.txt").ToList()
        ' Single proves that the local attachment is gone and only the shortcut remains.
        Assert.Equal(".url", IO.Path.GetExtension(docs.Single().Attachment.FileName))
    End Sub

    <Fact>
    Public Sub RemoteFilePropertiesShowTheDropboxFile()
        UploadShortcut("plan.txt", "12345")
        Dim menu = Host.Popup(Host.DocumentsGrid(), "plan.txt")
        Assert.True(MenuItem(menu, "DropboxProperties").Enabled)
        Assert.False(MenuItem(menu, "DropboxConversion").Enabled)
        Dim name As String = Nothing, size As String = Nothing, folder As String = Nothing
        StorageHost.Answer(Sub()
                               Using props As New Fenmelix.DropboxPlugin.frmRemoteFileProperties(CType(MenuItem(menu, "DropboxProperties").Tag, Fenmelix.DropboxPlugin.URLFile))
                                   props.ShowDialog()
                               End Using
                           End Sub, New Dictionary(Of String, Action(Of Form)) From {
            {"frmRemoteFileProperties", Sub(f)
                                            StorageHost.Pump(400)
                                            name = StorageHost.Find(Of TextBox)(f, "txtName").Text
                                            size = StorageHost.Find(Of Label)(f, "lbFileSize").Text
                                            folder = StorageHost.Find(Of Label)(f, "lbFolder").Text
                                            f.Close()
                                        End Sub}})
        ' "5 bytes" is the length of the five characters "12345", and "Root" follows from the
        ' cleared upload folder.
        Assert.Equal({"plan.txt", "5 bytes", "Root"}, {name, size, folder})
    End Sub

    <Fact>
    Public Sub RemoveDocumentAlsoDeletesItOnDropboxWhenAsked()
        UploadShortcut("old.txt", "x")
        Dim menu = Host.Popup(Host.DocumentsGrid(), "old.txt")
        Assert.True(MenuItem(menu, "DropboxRemove").Visible)
        ' The host's own Remove is hidden while the add-on's removal item stands in for it.
        Assert.False(menu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "&Remove").Visible)
        Dim tag = CType(MenuItem(menu, "DropboxRemove").Tag, Fenmelix.DropboxPlugin.ActDropboxFileAttachment)
        Assert.Equal("/old.txt", tag.RemotePath)
        ' Removal is done in two steps, as the handler does once the user agrees to delete the
        ' remote file: first the remote file, then the attachment.
        CObj(StorageHost.Member(PluginType, "CurrentClient")).Delete(tag.RemotePath)
        Behind("DeleteAttachment", tag.ActFileAttachment)
        Assert.False(IO.File.Exists(Remote("/old.txt")))
        Assert.DoesNotContain(Host.Documents(), Function(h) h.Regarding = "old.txt")
    End Sub

    <Fact>
    Public Sub SignInSavesTheTokensWhenNoneAreKept()
        Key.DeleteValue("UserToken", False)
        Key.DeleteValue("UserSecret", False)
        Dim client As Object = Nothing
        ' Reading CurrentClient with no saved tokens opens the sign-in window and then the success
        ' message, in that order.
        Dim opened = StorageHost.Answer(Sub() client = StorageHost.Member(PluginType, "CurrentClient"))
        Assert.Equal({"frmLogin2", "MessageBoxForm|Login was successful."}, opened)
        Assert.NotNull(client)
        Assert.NotEmpty(CStr(Key.GetValue("UserToken")))
    End Sub

    <Fact>
    Public Sub MenuItemsActOnlyOnOneSelectedExistingDocument()
        Host.AttachToContact(StorageHost.LocalFile("a.txt", "a"))
        Dim grid = Host.DocumentsGrid()
        ' Nothing selects no row, so the add-on's items must not apply and the host's Remove must
        ' stay visible.
        Dim menu = Host.Popup(grid, Nothing)
        Assert.False(MenuItem(menu, "DropboxConversion").Enabled)
        Assert.False(MenuItem(menu, "DropboxRemove").Visible)
        Assert.True(menu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "&Remove").Visible)
        Dim doc = Host.Documents().Last()
        ' With the attachment's file gone, conversion must stay off even though a row is selected.
        IO.File.Delete(doc.Attachment.FileName)
        menu = Host.Popup(Host.DocumentsGrid(), "a.txt")
        Assert.False(MenuItem(menu, "DropboxConversion").Enabled)
    End Sub

    <Fact>
    Public Sub HostRemoveComesBackForAnotherShortcutAfterADropboxOne()
        UploadShortcut("kept.txt", "k")
        Host.AttachToContact(StorageHost.LocalFile("site.url", "[InternetShortcut]" & vbCrLf & "URL=http://example.invalid/s" & vbCrLf))
        ' The first popup hides the host's Remove; the second checks that this does not carry over
        ' to an ordinary internet shortcut.
        Host.Popup(Host.DocumentsGrid(), "kept.txt")
        Dim menu = Host.Popup(Host.DocumentsGrid(), "site.url")
        Assert.False(MenuItem(menu, "DropboxRemove").Visible)
        Assert.True(menu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "&Remove").Visible)
    End Sub

    <Fact>
    Public Sub ViewLoadedExtendsTheMenusOnce()
        Host.App.ShowDetailView("Contact")
        ' Showing the view twice checks that a second load does not add the items again.
        Host.App.ShowDetailView("Contact")
        Dim grid = Host.DocumentsGrid()
        Assert.Single(grid.ContextMenu.MenuItems.Cast(Of MenuItem)(), Function(m) m.Name = "DropboxProperties")
        ' The removal item goes among the host's own (at 2), the others after them.
        Assert.Equal("DropboxRemove", grid.ContextMenu.MenuItems(2).Name)
    End Sub

    <Fact>
    Public Sub ServiceOutOfReachIsToldAndClosesTheSettingsWindow()
        IO.Directory.CreateDirectory(Remote("/Away"))
        CObj(StorageHost.Member(PluginType, "iniSettings")).SetKeyValue("Dropbox", "DefaultUploadFolder", "/Away")
        Dim url = Registry.GetValue(StorageServices.StorageServer.SettingsKey, "DropboxServerURL", "")
        ' Nothing answers on port 1 of localhost, so the connection fails; the old value is kept
        ' so the Finally can restore it.
        Registry.SetValue(StorageServices.StorageServer.SettingsKey, "DropboxServerURL", "http://localhost:1")
        Dim result As DialogResult
        Dim opened As List(Of String)
        Try
            Using main As New Fenmelix.DropboxPlugin.frmMain()
                opened = StorageHost.Answer(Sub() result = main.ShowDialog())
            End Using
        Finally
            Registry.SetValue(StorageServices.StorageServer.SettingsKey, "DropboxServerURL", url)
            CObj(StorageHost.Member(PluginType, "iniSettings")).SetKeyValue("Dropbox", "DefaultUploadFolder", "")
        End Try
        Assert.Contains("MessageBoxForm|Either you're not connected to the Internet or the Dropbox service is momentarily down.", opened)
        ' On the failure the window closes itself with No, after the message box.
        Assert.Equal(DialogResult.No, result)
    End Sub

    <Fact>
    Public Sub ShortcutIsTheServicesOnlyWithItsIcon()
        ' Building a shortcut from a local file and a URL writes a ".url" file that the add-on
        ' recognises as its own.
        Dim made As New Fenmelix.DropboxPlugin.URLFile(StorageHost.LocalFile("b.pdf", ""), "http://example.invalid/b")
        Assert.Equal(".url", IO.Path.GetExtension(made.Filename))
        Assert.True(made.isDropbox())
        Dim other = StorageHost.LocalFile("c.url", "[InternetShortcut]" & vbCrLf & "URL=http://example.invalid/c" & vbCrLf)
        ' A hand-written shortcut with only a URL line is not taken as one of the add-on's.
        Assert.False(New Fenmelix.DropboxPlugin.URLFile(other).isDropbox())
    End Sub
End Class
