' The storage tests' one launcher (022, 092) with the storage services' stand-in, as ActHost.exe
' starts them, and the helpers that answer the windows the add-ons open.
Imports Microsoft.Win32
Imports StorageServices

<CollectionDefinition("Storage")>
Public Class StorageCollection
    Implements ICollectionFixture(Of StorageHost)
End Class

Public Class StorageHost
    Inherits HostFixture
    Implements IDisposable

    Public ReadOnly Server As StorageServer = StorageServer.Start()

    Public Sub New()
        ' Attachments are copied beside the database: none left from an earlier run.
        Dim attachments = IO.Path.Combine(Folder, "ActDemo-database files", "Attachments")
        If IO.Directory.Exists(attachments) Then IO.Directory.Delete(attachments, True)
        App.Show()
        App.ShowDetailView("Contact")
    End Sub

    ''' <summary>A shared field or property of a part's (non-public) class, by the class's full name.</summary>
    Public Shared Function Member(ByVal typeName As String, ByVal name As String) As Object
        Dim t = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(typeName)).First(Function(x) x IsNot Nothing)
        Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim f = t.GetField(name, flags)
        Return If(f IsNot Nothing, f.GetValue(Nothing), t.GetProperty(name, flags).GetValue(Nothing))
    End Function

    Public Shared Sub SetMember(ByVal typeName As String, ByVal name As String, ByVal value As Object)
        Dim t = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(typeName)).First(Function(x) x IsNot Nothing)
        t.GetField(name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    ''' <summary>Runs a command and answers each modal window it opens: by the action given for its type
    ''' name (run from the window's own message loop), a trial window by continuing the trial, a message
    ''' box Yes to a question, else OK. Returns the windows in the order they opened, a message box as
    ''' "MessageBoxForm|its text".</summary>
    Public Shared Function Answer(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim opened As New List(Of String)
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso x.Tag IsNot "seen").ToList()
                                           f.Tag = "seen"
                                           Dim name = f.GetType().Name
                                           Dim text = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f))
                                           opened.Add(If(text Is Nothing, name, name & "|" & text))
                                           f.BeginInvoke(New MethodInvoker(Sub()
                                                                               Try
                                                                                   If answers IsNot Nothing AndAlso answers.ContainsKey(name) Then
                                                                                       answers(name)(f)
                                                                                   ElseIf name.StartsWith("FormTrial") Then
                                                                                       Find(Of Button)(f, "btnTry").PerformClick()
                                                                                   ElseIf text IsNot Nothing Then
                                                                                       f.DialogResult = If(text.TrimEnd().EndsWith("?"), DialogResult.Yes, DialogResult.OK)
                                                                                   End If
                                                                               Catch ex As Exception
                                                                                   failure = ex
                                                                                   f.Close()
                                                                               End Try
                                                                           End Sub))
                                       Next
                                   End Sub
            timer.Start()
            command()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & String.Join(", ", opened), failure)
        Return opened
    End Function

    Public Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>A menu item of the window's menu bar by name, at any depth.</summary>
    Public Shared Function MenuItem(ByVal f As Form, ByVal name As String) As ToolStripMenuItem
        Dim all As Func(Of ToolStripItemCollection, IEnumerable(Of ToolStripMenuItem)) = Function(items) items.OfType(Of ToolStripMenuItem)().SelectMany(Function(i) {i}.Concat(all(i.DropDownItems)))
        Return all(f.Controls.OfType(Of MenuStrip)().Single().Items).Single(Function(i) i.Name = name)
    End Function

    ''' <summary>Runs the message loop for a while (the windows' one-shot timers).</summary>
    Public Shared Sub Pump(ByVal milliseconds As Integer)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    ''' <summary>Answers Mono's file dialog with a path: its file name box, then Open.</summary>
    Public Shared Sub ChooseFile(ByVal f As Form, ByVal path As String)
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
        all(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = path
        all(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
    End Sub

    ''' <summary>The current contact's Documents tab grid, read again.</summary>
    Public Function DocumentsGrid() As Act.Shared.Windows.Forms.ActFlexGrid
        Dim tabs = App.DetailViews("Contact").Tabs
        tabs.SelectedIndex = 0
        tabs.SelectedTab = tabs.TabPages("libraryTab")
        Return CType(tabs.TabPages("libraryTab").Controls.Find("grid", True).Single(), Act.Shared.Windows.Forms.ActFlexGrid)
    End Function

    ''' <summary>Opens the grid's context menu with the row of that document selected (none: no row), as
    ''' a right-click does, and returns it. (Under Linux the shortcut's display name, cut from a path as
    ''' Windows writes it, keeps a leading "/".)</summary>
    Public Function Popup(ByVal grid As DataGridView, ByVal displayName As String) As ContextMenu
        grid.ClearSelection()
        For Each row As DataGridViewRow In grid.Rows
            If CStr(row.Cells("AttachmentDisplayName").Value).TrimStart("/"c) = displayName Then row.Selected = True
        Next
        Dim menu = grid.ContextMenu
        GetType(ContextMenu).GetField("src_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(menu, grid)
        GetType(ContextMenu).GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(menu, {EventArgs.Empty})
        Return menu
    End Function

    ''' <summary>Attaches a file to the current contact as the host's Documents tab does.</summary>
    Public Function AttachToContact(ByVal file As String) As Act.Framework.Histories.History
        Dim fw = App.ActFramework
        Dim h = fw.Histories.CreateHistory()
        h.StartTime = Now : h.EndTime = Now
        h.Regarding = IO.Path.GetFileName(file)
        h.Attachment = fw.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, file, IO.Path.GetFileName(file), False)
        h.ContactList = fw.Contacts.GetContactsByID(Nothing, {App.ApplicationState.CurrentContact.ID})
        h.Update()
        Return h
    End Function

    ''' <summary>The current contact's histories with a document attached.</summary>
    Public Function Documents() As List(Of Act.Framework.Histories.History)
        Return App.ActFramework.Histories.GetHistories(Nothing, App.ApplicationState.CurrentContact, Nothing, True).Where(Function(h) h.Attachment IsNot Nothing).ToList()
    End Function

    ''' <summary>A new local file with that name and text.</summary>
    Public Shared Function LocalFile(ByVal name As String, ByVal text As String) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim path = IO.Path.Combine(folder, name)
        IO.File.WriteAllText(path, text)
        Return path
    End Function

    Public Sub Close() Implements IDisposable.Dispose
        ' The windows the add-ons leave undisposed are finalized while the display is still there.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Server.Dispose()
        MyBase.Dispose()
    End Sub
End Class
