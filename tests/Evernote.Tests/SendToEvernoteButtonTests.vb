' 131 SendToEvernoteButton as the launcher places it on the contact layout: a click sends the current
' record as a note from the button's templates to its default notebook (through 067's export window);
' a missing template or notebook is said in that window's words; its designer verbs edit the templates
' and pick the notebook.
Imports ActHost
Imports Fenmelix.EvernotePlugin
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

''' <summary>
''' Tests in the "Evernote" collection run one at a time and share one EvernoteHost instance.
''' Notebooks, notes, settings and button properties set by one test are therefore still there in
''' the next.
''' </summary>
<Collection("Evernote")>
Public Class SendToEvernoteButtonTests
    ''' <summary>
    ''' This is the full type name that the host's LayoutControl uses to find the button placed on
    ''' the shown layout.
    ''' </summary>
    Private Const ButtonType As String = "Fenmelix.SendToEvernoteButton.Component.SendToEvernoteButton"
    Private ReadOnly F As EvernoteHost
    ''' <summary>
    ''' The tests set this notebook's Guid as the button's default notebook and expect notes to land
    ''' in it.
    ''' </summary>
    Private ReadOnly Leads As Notebook

    ''' <summary>
    ''' Runs before every test. It shows the contact detail view so the button is on screen. It
    ''' reuses a "Leads" notebook left by an earlier test and only creates one when none exists, so
    ''' repeated runs do not add one notebook per test.
    ''' </summary>
    Public Sub New(ByVal host As EvernoteHost)
        F = host
        F.App.ShowDetailView("Contact")
        Leads = F.Server.NoteStore.Notebooks.FirstOrDefault(Function(n) n.Name = "Leads")
        If Leads Is Nothing Then Leads = F.Server.NoteStore.createNotebook("token", New Notebook With {.Name = "Leads"})
    End Sub

    ''' <summary>
    ''' The button is looked up again on each access. It is typed Object so the tests can set
    ''' TitleTemplate, ContentTemplate and DefaultNotebook late-bound, without referencing the
    ''' button's type.
    ''' </summary>
    Private ReadOnly Property SendButton As Object
        Get
            Return F.LayoutControl(ButtonType)
        End Get
    End Property

    ''' <summary>Clicks the button; the export window's notebook is read, then OK pressed.</summary>
    Private Function Send(ByRef notebook As String) As List(Of String)
        Dim shown As String = Nothing
        ' OnClick is protected on Control, so it is invoked by reflection to raise the click.
        ' Answer runs the action and calls the handler keyed by each window's name as it opens. It
        ' returns the opened windows in order, with message boxes as "MessageBoxForm|text".
        Dim opened = EvernoteHost.Answer(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(SendButton, {EventArgs.Empty}),
            New Dictionary(Of String, Action(Of Form)) From {{"frmExportNote", Sub(w)
                                                                                   ' The notebook box is read before OK is pressed, so
                                                                                   ' the caller can check which notebook the button
                                                                                   ' filled in.
                                                                                   shown = CType(w, frmExportNote).txtNotebookName.Text
                                                                                   CType(w, frmExportNote).btnOK.PerformClick()
                                                                               End Sub}})
        ' The out value stays Nothing if the export window never opened.
        notebook = shown
        Return opened
    End Function

    <Fact>
    Public Sub ClickSendsTheRecordFromTheTemplatesToTheDefaultNotebook()
        ' Bracketed names are filled from the current contact. The vbLf in the content comes out
        ' in the note body as a carriage return followed by "<br />", as the last assert checks.
        SendButton.TitleTemplate = "Follow up [Contact]"
        SendButton.ContentTemplate = "[Phone]" & vbLf & "[InternalID]"
        SendButton.DefaultNotebook = Leads.Guid
        Dim notebook As String = Nothing
        Assert.Equal({"frmExportNote", "MessageBoxForm|The note was created successfully in Evernote."}, Send(notebook))
        Assert.Equal("Leads", notebook)
        ' Only active notes are searched. Single fails if two active notes carry this title, for
        ' example when the same title was already exported into the shared store.
        Dim note = F.Server.NoteStore.Notes.Single(Function(n) n.Active AndAlso n.Title = "Follow up Chris Huffman")
        Assert.Equal(Leads.Guid, note.NotebookGuid)
        Assert.Contains("+1 (480) 555-0101" & vbCr & "<br />c0000000-0000-4000-8000-000000000001", note.Content)
    End Sub

    <Fact>
    Public Sub AMissingTemplateOrNotebookIsSaidInTheExportWindowsWords()
        ' An empty title template leaves the window's title empty, so OK gives the title warning
        ' instead of creating a note.
        SendButton.TitleTemplate = ""
        SendButton.ContentTemplate = "[Phone]"
        SendButton.DefaultNotebook = Leads.Guid
        Dim notebook As String = Nothing
        Assert.Equal({"frmExportNote", "MessageBoxForm|You need to enter a title for the note!"}, Send(notebook))
        SendButton.TitleTemplate = "Call [Contact]"
        ' The default notebook is an unknown id and the user-level default export notebook setting
        ' is removed. With both gone the window has no notebook to fill in, and its box reads ""
        ' as the final assert checks.
        SendButton.DefaultNotebook = "no such notebook"
        Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DEFAULT_EXPORTNOTE_NOTEBOOK, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Assert.Equal({"frmExportNote", "MessageBoxForm|You need to select a notebook for the note!"}, Send(notebook))
        Assert.Equal("", notebook)
    End Sub

    <Fact>
    Public Sub DesignerVerbsEditTheTemplatesAndPickTheNotebook()
        ' The designer hosts a new instance of the button's type. That instance, not the live
        ' layout button, is read back through designer.Control.
        Dim designer = New LayoutDesigner(F.LayoutControl(ButtonType).GetType())
        Try
            ' Each verb is run by its menu text. The editor's title and content boxes are found by
            ' name and filled before OK.
            Dim opened = EvernoteHost.Answer(Sub() designer.RunVerb("Template Designer..."), New Dictionary(Of String, Action(Of Form)) From {
                {"frmEditor", Sub(w)
                                  ModalWindows.Find(Of RichTextBox)(w, "txtTitle").Text = "Visit [Company]"
                                  ModalWindows.Find(Of RichTextBox)(w, "txtContent").Text = "[Contact]" & vbLf & "[Phone]"
                                  ModalWindows.Find(Of Button)(w, "btnOK").PerformClick()
                              End Sub}})
            ' The second verb's windows are appended, so the assert below checks that each verb
            ' opened exactly one window, in order.
            opened.AddRange(EvernoteHost.Answer(Sub() designer.RunVerb("Default Notebook..."), New Dictionary(Of String, Action(Of Form)) From {
                {"frmNotebook", Sub(w)
                                    Dim list = w.Controls.OfType(Of ListBox)().Single()
                                    ' The list holds the store's Notebook objects, so the item is
                                    ' chosen by its Name.
                                    list.SelectedItem = list.Items.Cast(Of Notebook)().Single(Function(x) x.Name = "Leads")
                                    ' The OK button is inside the window's only Panel and is found
                                    ' by its caption.
                                    w.Controls.OfType(Of Panel)().Single().Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                                End Sub}}))
            Assert.Equal({"frmEditor", "frmNotebook"}, opened)
            Dim control As Object = designer.Control
            Assert.Equal({"Visit [Company]", "[Contact]" & vbLf & "[Phone]", Leads.Guid}, {CStr(control.TitleTemplate), CStr(control.ContentTemplate), CStr(control.DefaultNotebook)})
        Finally
            ' Disposing the surface in Finally releases the designer and its hosted button even
            ' when an assert fails.
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
