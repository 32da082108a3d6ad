' 020 ContactGenerateDocumentPlugin: finds 058's buttons and 083's (older) lists on the contact layout
' when a view or layout loads, and writes documents from their templates through the host, behind the
' pack's trial (its status read once, at the first load).
Imports Fenmelix.Contact_GenerateDocument.CustomComponent

''' <summary>
''' Shares the single DocumentsHost with the other Documents classes, and runs serially alongside
''' them.
''' </summary>
<Collection("Documents")>
Public Class GenerateDocumentPluginTests
    Private ReadOnly Fixture As DocumentsHost
    ''' <summary>
    ''' Module1 is found by name in the plug-in's assembly; ContextMenu1 and CurrentStatus are read
    ''' from it through reflection below.
    ''' </summary>
    Private Shared ReadOnly Plugin As Type = GetType(Fenmelix.ContactGenerateDocumentPlugin.Plugin).Assembly.GetType("Fenmelix.ContactGenerateDocumentPlugin.Module1")

    ''' <summary>
    ''' A new instance per test shows the contact view again and resets the trial before each test.
    ''' </summary>
    Public Sub New(ByVal fixture As DocumentsHost)
        Me.Fixture = fixture
        fixture.Host.App.ShowDetailView("Contact")
        PackTrialUsed(Nothing)
    End Sub

    Private ReadOnly Property List As JalriBex.ContactGenerateDocumentList
        Get
            ' The layout's older list, found by its type's full name.
            Return CType(Fixture.Host.LayoutControl(GetType(JalriBex.ContactGenerateDocumentList).FullName), JalriBex.ContactGenerateDocumentList)
        End Get
    End Property

    Private ReadOnly Property Templates As String
        Get
            ' The workgroup's templates folder; templates placed here are shown in the list by
            ' file name only.
            Return Fixture.Host.App.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Template, True)
        End Get
    End Property

    ''' <summary>The layout's list with these templates (as its designer stores them, multi-select), loaded
    ''' again as the view is, all selected.</summary>
    Private Function Listing(ParamArray files As String()) As JalriBex.ContactGenerateDocumentList
        ' Templates is cleared first, so the list holds exactly the given files, in the given
        ' order.
        List.Templates.Clear()
        For Each f In files
            List.Templates.Add(New Template(f))
        Next
        List.Template = ""
        Fixture.Host.App.ShowDetailView("Contact")
        ' Every item is selected, so a run acts on all of the listed templates at once.
        For i = 0 To List.Items.Count - 1
            List.SetSelected(i, True)
        Next
        Return List
    End Function

    ''' <summary>Presses the right button on the list and returns the plug-in's menu it shows (its own loop
    ''' ended from another thread).</summary>
    Private Function RightClick(ByVal list As ListBox) As ContextMenu
        ' ContextMenu1 is shared; it is looked up as both public and non-public because it is read
        ' through reflection.
        Dim menu = Plugin.GetProperty("ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
        ' The right click enters the menu's own modal loop and blocks this thread; the timer fires
        ' on a pool thread after 300 ms, then every 300 ms, and deactivates the shown menu's
        ' tracker so that the loop returns.
        Using closer As New Threading.Timer(Sub()
                                                Dim shown = CType(menu.GetValue(Nothing), ContextMenu)
                                                Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                ' The tracker can be Nothing when a tick comes
                                                ' before the menu is up, so the call is skipped
                                                ' then.
                                                tracker?.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                            End Sub, Nothing, 300, 300)
            ' OnMouseDown is protected, so it is called through reflection: one right-button press
            ' at (5, 5).
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        End Using
        ' The menu is read again after the loop has ended and the timer has been disposed by
        ' Using.
        Return CType(menu.GetValue(Nothing), ContextMenu)
    End Function

    Private Shared Sub DoubleClick(ByVal c As Control)
        ' OnDoubleClick is protected and is called through reflection, as a real double-click
        ' would raise it.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub DoubleClickWritesADocumentPerSelectedTemplateFoundInTheTemplatesFolder()
        Dim a = Letter(Templates), b = Letter(Templates)
        Dim list = Listing(a, b)
        ' The list's items show each template by its file name, because both files are in the
        ' templates folder.
        Assert.Equal({IO.Path.GetFileName(a), IO.Path.GetFileName(b)}, list.Items.Cast(Of Template)().Select(Function(t) t.Template).ToArray())
        Assert.Empty(Shown(Sub() DoubleClick(list)))
        Assert.True(IO.File.Exists(DocumentOf(Fixture, a)))
        Assert.True(IO.File.Exists(DocumentOf(Fixture, b)))
        ' Run in the list's menu does the same.
        IO.File.Delete(DocumentOf(Fixture, a))
        ' Run is found by its text, not by its position, and clicked through PerformClick.
        Dim run = RightClick(list).MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "Run")
        Assert.Empty(Shown(Sub() run.PerformClick()))
        ' Only a's document was deleted, so finding it again shows that Run wrote it anew.
        Assert.True(IO.File.Exists(DocumentOf(Fixture, a)))
        ' The list is rebuilt with one path that does not exist; the message gives its text, then
        ' a carriage return, then the full path.
        Listing("/nowhere/Gone.adt")
        Assert.Equal({"MessageBoxForm|Cannot find template." & vbCr & "/nowhere/Gone.adt"}, Shown(Sub() DoubleClick(list)))
    End Sub

    <Fact>
    Public Sub EditOpensTheSelectedTemplateInTheHostsEditorAndAboutTheRegistration()
        Dim a = Letter(Templates)
        Dim menu = RightClick(Listing(a))
        ' Index 1 is Edit and index 3 is About; the separator takes index 2.
        Assert.Equal({"Run", "Edit", "-", "About..."}, Texts(menu.MenuItems))
        Assert.True(menu.MenuItems(1).Enabled)
        ' Edit opens a window named "Form"; the handler changes the template's text and saves, and
        ' the next assertion checks that the file itself was rewritten.
        Assert.Equal({"Form"}, Shown(Sub() menu.MenuItems(1).PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"Form", Sub(f)
                                                                                                                                   Find(Of TextBox)(f, "txtTemplate").Text = "Dear {Contact}, hello"
                                                                                                                                   Find(Of Button)(f, "btnSave").PerformClick()
                                                                                                                               End Sub}}))
        Assert.Equal("Dear {Contact}, hello", IO.File.ReadAllText(a))
        Assert.Equal({"FormAboutReg"}, Shown(Sub() menu.MenuItems(3).PerformClick()))
        ' With nothing selected, Run and Edit are off.
        List.ClearSelected()
        ' A fresh right click rebuilds the menu, so Edit is disabled once nothing is selected.
        Assert.False(RightClick(List).MenuItems(1).Enabled)
    End Sub

    <Fact>
    Public Sub TheButtonsTemplateNamesTheUserAndWhatIsMissingIsSaid()
        Dim button = CType(Fixture.Host.LayoutControl(GetType(ContactGenerateDocument).FullName), ContactGenerateDocument)
        Dim folder = IO.Directory.CreateDirectory(Mark()).FullName
        ' This file's name holds the name of the user the host runs as, so that "[User]" in the
        ' button's template resolves to this file.
        IO.File.WriteAllText(IO.Path.Combine(folder, "Letter Chris Huffman.adt"), "Dear {Contact}")
        button.Template = IO.Path.Combine(folder, "Letter [User].adt")
        Assert.Empty(Shown(Sub() Click(button)))
        ' The document is named after the resolved file, not after the "[User]" pattern.
        Assert.True(IO.File.Exists(DocumentOf(Fixture, IO.Path.Combine(folder, "Letter Chris Huffman.adt"))))
        button.Template = IO.Path.Combine(folder, "Gone.adt")
        ' A missing template is reported with its full path after a carriage return, and no
        ' document is written.
        Assert.Equal({"MessageBoxForm|Cannot find template." & vbCr & IO.Path.Combine(folder, "Gone.adt")}, Shown(Sub() Click(button)))
        button.Template = Nothing
        ' With no template at all, a different message is shown.
        Assert.Equal({"MessageBoxForm|There is no template associated with this button!"}, Shown(Sub() Click(button)))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverEachRunAsksThroughTheTrialWindow()
        ' CurrentStatus holds the trial status, which the plug-in reads once; clearing it to 0 and
        ' showing the view again makes it read the status anew, as a new session would.
        Dim status = Plugin.GetField("CurrentStatus")
        Dim button = CType(Fixture.Host.LayoutControl(GetType(ContactGenerateDocument).FullName), ContactGenerateDocument)
        button.Template = Letter(IO.Path.GetTempPath())
        Try
            ' A new session of the host, begun after the trial.
            PackTrialUsed(22)
            status.SetValue(Nothing, 0)
            Fixture.Host.App.ShowDetailView("Contact")
            Assert.Equal({"FormTrial"}, Shown(Sub() Click(button)))
            ' With the trial over, only the trial window opens and no document is written.
            Assert.False(IO.File.Exists(DocumentOf(Fixture, button.Template)))
        Finally
            ' The trial, the status and the view are all put back even on failure, so later tests
            ' see a fresh trial.
            PackTrialUsed(Nothing)
            status.SetValue(Nothing, 0)
            Fixture.Host.App.ShowDetailView("Contact")
        End Try
    End Sub
End Class
