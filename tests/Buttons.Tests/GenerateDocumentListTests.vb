' 042 GenerateDocumentList: a list of the workgroup's templates chosen in the designer; a
' double-click writes the document for the current contact from one.
Imports ActHost
Imports Fenmelix.GeneralPack.GenerateDocumentList

<Collection("Host")>
Public Class GenerateDocumentListTests
    Implements IClassFixture(Of ButtonsFixture)

    ''' <summary>
    ''' The host launched once by the shared ButtonsFixture.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Fixture = launched.Host
        Fixture.App.Show()
        Fixture.App.ShowDetailView("Contact")
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property List As ListBox
        Get
            ' Cast to ListBox so SelectedIndex can be set and Items read.
            Return CType(Fixture.LayoutControl("Fenmelix.GeneralPack.GenerateDocumentList.Component.GenerateDocumentList"), ListBox)
        End Get
    End Property

    ''' <summary>
    ''' Gives the workgroup folder the host reports for a supplemental file type.
    ''' </summary>
    Private Function Folder(ByVal type As Act.Framework.SupplementalFiles.SupplementalType) As String
        Return Fixture.App.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(type, True)
    End Function

    ''' <summary>A new template of the workgroup (its name), or only its name when it is not made.</summary>
    Private Function NewTemplate(Optional ByVal made As Boolean = True) As String
        ' The "N" form of a GUID is 32 hex digits with no dashes, so each template name is unique
        ' and safe as a file name.
        Dim name = "List" & Guid.NewGuid().ToString("N")
        ' The file's text is its own name, so the written document can be matched to the template
        ' it came from.
        If made Then IO.File.WriteAllText(IO.Path.Combine(Folder(Act.Framework.SupplementalFiles.SupplementalType.Templates), name & ".adt"), name)
        Return name
    End Function

    ''' <summary>Double-clicks the template of that name in the list.</summary>
    Private Function Generated(ByVal name As String) As List(Of String)
        ' The list is given exactly one template, so index 0 selects it.
        CObj(List).Templates = New List(Of Template) From {New Template(name)}
        List.SelectedIndex = 0
        ' OnDoubleClick is protected, so reflection raises the double-click.
        Return Shown(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(List, {EventArgs.Empty}))
    End Function

    Private Function Document(ByVal name As String) As String
        ' Documents are expected in the workgroup document folder as "<template> - <contact full
        ' name>.adt".
        Return IO.Path.Combine(Folder(Act.Framework.SupplementalFiles.SupplementalType.Document), name & " - " & Fixture.App.ApplicationState.CurrentContact.FullName & ".adt")
    End Function

    <Fact>
    Public Sub DoubleClickWritesTheDocumentFromTheTemplate()
        Dim name = NewTemplate()
        ' Success opens no window, and the document holds the template's text unchanged.
        Assert.Empty(Generated(name))
        Assert.Equal(name, IO.File.ReadAllText(Document(name)))
    End Sub

    <Fact>
    Public Sub AMissingTemplateOrTheTrialsEndWritesNone()
        ' A template that is listed but was never written to disk yields only the missing-template
        ' message.
        Assert.Equal({"MessageBoxForm|Could not find the template! Please check that it still exists."}, Generated(NewTemplate(False)))
        Dim name = NewTemplate()
        Try
            TrialUsed(22)
            ' Past the trial, only the trial window opens and no document is written.
            Assert.Equal({"FormTrial"}, Generated(name))
            Assert.False(IO.File.Exists(Document(name)))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub SelectTemplatesVerbListsTheWorkgroupsTemplatesTheChosenChecked()
        ' kept is given to the designer's list first; added exists only on disk, so the dialog
        ' must offer both.
        Dim kept = NewTemplate(), added = NewTemplate()
        Dim designer = New LayoutDesigner(List.GetType())
        CObj(designer.Control).Templates = New List(Of Template) From {New Template(kept)}
        Dim checkedBefore As String() = Nothing
        Shown(Sub() designer.RunVerb("Select Templates..."), New Dictionary(Of String, Action(Of Form)) From {
            {"frmSelect", Sub(f)
                              Dim box = Find(Of CheckedListBox)(f, "lstTemplates")
                              ' Captured before any change, so it shows what the dialog
                              ' preselected.
                              checkedBefore = box.CheckedItems.Cast(Of Template)().Select(Function(t) t.Name).ToArray()
                              ' added is found by name because its position depends on the
                              ' dialog's ordering.
                              box.SetItemChecked(box.Items.Cast(Of Template)().ToList().FindIndex(Function(t) t.Name = added), True)
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub}})
        Assert.Equal({kept}, checkedBefore)
        ' After OK, the control lists both templates sorted by name.
        Assert.Equal({kept, added}.OrderBy(Function(n) n), CType(designer.Control, ListBox).Items.Cast(Of Template)().Select(Function(t) t.Name))
        designer.Surface.Dispose()
    End Sub
End Class
