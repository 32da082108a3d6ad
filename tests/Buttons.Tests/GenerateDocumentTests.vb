' 087 GenerateDocument: a document for the current contact written from the button's template.
<Collection("Host")>
Public Class GenerateDocumentTests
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

    Private ReadOnly Property Button As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.GenerateDocument.Component.GenerateDocument")
        End Get
    End Property

    Private Function Folder(ByVal type As Act.Framework.SupplementalFiles.SupplementalType) As String
        Return Fixture.App.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(type, True)
    End Function

    ''' <summary>A template of its own in the folder, and where its document for the current contact goes.</summary>
    Private Function NewTemplate(ByVal where As String) As Tuple(Of String, String)
        ' A GUID suffix keeps each template and its document unique across tests.
        Dim name = "Letter" & Guid.NewGuid().ToString("N")
        ' The text "Dear {Contact}" is expected back unchanged in the document.
        IO.File.WriteAllText(IO.Path.Combine(where, name & ".adt"), "Dear {Contact}")
        ' Item1 is the template's path. Item2 is the document expected in the workgroup document
        ' folder as "<name> - <full name>.adt".
        Return Tuple.Create(IO.Path.Combine(where, name & ".adt"), IO.Path.Combine(Folder(Act.Framework.SupplementalFiles.SupplementalType.Document), name & " - " & Fixture.App.ApplicationState.CurrentContact.FullName & ".adt"))
    End Function

    <Fact>
    Public Sub ClickWritesTheDocumentFromTheTemplate()
        ' The template lies in the temporary folder, outside the workgroup.
        Dim files = NewTemplate(IO.Path.GetTempPath())
        CObj(Button).Template = files.Item1
        ' A successful click opens no window at all.
        Assert.Empty(Shown(Sub() Click(Button)))
        Assert.Equal("Dear {Contact}", IO.File.ReadAllText(files.Item2))
    End Sub

    <Fact>
    Public Sub ATemplateMovedAwayIsTakenFromTheWorkgroupTemplatesByName()
        Dim files = NewTemplate(Folder(Act.Framework.SupplementalFiles.SupplementalType.Templates))
        ' The stored path points to a folder that is not on this machine. Only its file name
        ' matches the template in the workgroup templates folder, and the click is expected to
        ' find it there.
        CObj(Button).Template = "C:\Other machine\Templates\" & IO.Path.GetFileName(files.Item1)
        Assert.Empty(Shown(Sub() Click(Button)))
        Assert.True(IO.File.Exists(files.Item2))
        ' A name found in neither place gives only the missing-template message.
        CObj(Button).Template = "C:\Other machine\Templates\Gone.adt"
        Assert.Equal({"MessageBoxForm|Could not find the template! Please check that it still exists."}, Shown(Sub() Click(Button)))
        ' With no template set, the click asks for one to be associated instead.
        CObj(Button).Template = Nothing
        Assert.Equal({"MessageBoxForm|You need to associate a template with this button (in the Layout Manager)."}, Shown(Sub() Click(Button)))
    End Sub

    <Fact>
    Public Sub NoDocumentOnceTheTrialIsOver()
        Dim files = NewTemplate(IO.Path.GetTempPath())
        CObj(Button).Template = files.Item1
        Try
            TrialUsed(22)
            ' Past the trial, only the trial window opens and no document file appears.
            Assert.Equal({"FormTrial"}, Shown(Sub() Click(Button)))
            Assert.False(IO.File.Exists(files.Item2))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub SelectTemplateVerbSetsTheTemplateFromItsDialog()
        Dim files = NewTemplate(IO.Path.GetTempPath())
        ' The fixture's designer is looked up by the component's full type name.
        Dim designer = Fixture.Designer(Button.GetType().FullName)
        ' The file dialog, of type name DialogForm, is answered by typing the template path and
        ' pressing Open.
        Shown(Sub() designer.RunVerb("Select Template"), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) ChooseFile(f, files.Item1)}})
        Assert.Equal(files.Item1, CObj(designer.Control).Template)
        designer.Surface.Dispose()
    End Sub
End Class
