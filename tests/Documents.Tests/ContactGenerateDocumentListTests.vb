' 083 ContactGenerateDocumentList: the newer list shows the template files named in its data file
' (Data<n>.dat, n from its name); the older one (JalriBex) takes its templates from the designer's
' collection editor, as Template items.
Imports ActHost

<Collection("Documents")>
Public Class ContactGenerateDocumentListTests
    Private ReadOnly Fixture As DocumentsHost
    Private Shared ReadOnly DataFolder As String = IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, "Plugins", "Fenmelix", "Generate Document")).FullName

    Public Sub New(ByVal fixture As DocumentsHost)
        Me.Fixture = fixture
    End Sub

    Private Shared Function Names(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of IO.FileInfo)().Select(Function(f) f.Name).ToArray()
    End Function

    <Fact>
    Public Sub ListsTheTemplatesOfItsDataFileThatExist()
        Dim list = CType(Fixture.Host.LayoutControl("Fenmelix.Contact_GenerateDocumentList.CustomComponent.ContactGenerateDocumentList"), ListBox)
        Dim a = Letter(IO.Path.GetTempPath()), b = Letter(IO.Path.GetTempPath())
        IO.File.WriteAllLines(IO.Path.Combine(DataFolder, "Data1.dat"), {a, "/nowhere/Gone.adt", b})
        CObj(list).Template = ""
        Assert.Equal({IO.Path.GetFileName(a), IO.Path.GetFileName(b)}, Names(list))
        Assert.Equal(0, list.SelectedIndex)
        ' A name ending in two digits reads the data file of both.
        Dim other As New Fenmelix.Contact_GenerateDocumentList.CustomComponent.ContactGenerateDocumentList With {.Name = "List12"}
        IO.File.WriteAllLines(IO.Path.Combine(DataFolder, "Data12.dat"), {b})
        other.Template = ""
        Assert.Equal({IO.Path.GetFileName(b)}, Names(other))
    End Sub

    <Fact>
    Public Sub TheOlderListPlacedByTheLauncherPicksSeveralTemplates()
        Dim list = CType(Fixture.Host.LayoutControl(GetType(JalriBex.ContactGenerateDocumentList).FullName), ListBox)
        Assert.Equal(SelectionMode.MultiExtended, list.SelectionMode)
    End Sub

    <Fact>
    Public Sub TheOlderListTakesItsTemplatesFromTheDesignersCollectionEditor()
        Dim designer As New LayoutDesigner(GetType(JalriBex.ContactGenerateDocumentList))
        Try
            Dim properties = ComponentModel.TypeDescriptor.GetProperties(designer.Control)
            Assert.Null(properties("DataSource"))
            Dim editor = properties("Templates").GetEditor(GetType(Drawing.Design.UITypeEditor))
            Assert.IsType(Of clsCollectionEditor)(editor)
            Assert.Equal({GetType(Template)}, CType(editor.GetType().GetMethod("CreateNewItemTypes", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor, Nothing), Type()))
            ' A template in the host's templates folder is shown by its file's name, one elsewhere keeps its
            ' path; the file editor starts in that folder.
            Dim templates = Fixture.Host.App.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Template, True)
            Assert.Equal(templates, GetType(Template).Assembly.GetType("Module1").GetField("cTemplatesPath").GetValue(Nothing))
            Assert.Equal("Letter.adt", New Template(IO.Path.Combine(templates, "Letter.adt")).File)
            Assert.Equal("/other/Letter.adt", New Template("/other/Letter.adt").File)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
