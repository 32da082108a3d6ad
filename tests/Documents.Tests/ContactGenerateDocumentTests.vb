' 058 ContactGenerateDocument, the old General Pack's button: 020's plug-in wires its click on the
' contact layout to write a document for the current contact from the button's template.
Imports Fenmelix.Contact_GenerateDocument.CustomComponent

''' <summary>
''' Putting the class in the Documents collection makes xUnit run it one test at a time alongside
''' the other classes there, all sharing the one DocumentsHost.
''' </summary>
<Collection("Documents")>
Public Class ContactGenerateDocumentTests
    Private ReadOnly Fixture As DocumentsHost

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts with the contact view shown
    ''' again and the pack's trial reset.
    ''' </summary>
    Public Sub New(ByVal fixture As DocumentsHost)
        Me.Fixture = fixture
        fixture.Host.App.ShowDetailView("Contact")
        PackTrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Button As ContactGenerateDocument
        Get
            ' The button is looked up on the layout by its type's full name each time the property
            ' is read, so the button's current state is always the one used.
            Return CType(Fixture.Host.LayoutControl(GetType(ContactGenerateDocument).FullName), ContactGenerateDocument)
        End Get
    End Property

    <Fact>
    Public Sub ClickWritesTheDocumentForTheContactFromTheTemplate()
        Dim template = Letter(IO.Path.GetTempPath())
        Button.Template = template
        ' Shown gives the names of the windows opened during the click, so an empty result means
        ' the document was written without any message or dialog.
        Assert.Empty(Shown(Sub() Click(Button)))
        ' The document holds the template's text unchanged, placeholder included, at the path that
        ' DocumentOf builds.
        Assert.Equal("Dear {Contact}", IO.File.ReadAllText(DocumentOf(Fixture, template)))
    End Sub

    <Fact>
    Public Sub SelectTemplateVerbSetsTheTemplateFromTheTemplatesFolder()
        ' The template is made inside the host's templates folder so that the test can check the
        ' file dialog opens there.
        Dim template = Letter(Fixture.Host.App.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Template, True))
        Dim designer = Fixture.Host.Designer(GetType(ContactGenerateDocument).FullName)
        Dim folder As String = Nothing
        ' The handler runs while the dialog is up: it first reads the starting folder of the
        ' designer's private OpenFileDialog1 through reflection, then picks the new template
        ' through the dialog.
        Shown(Sub() designer.RunVerb("Select Template"), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f)
                                                                                                                       folder = CType(designer.Designer.GetType().GetProperty("OpenFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(designer.Designer), OpenFileDialog).InitialDirectory
                                                                                                                       ChooseFile(f, template)
                                                                                                                   End Sub}})
        ' Disposing the design surface in Finally frees the designer even when an assertion fails.
        Try
            Assert.Equal(IO.Path.GetDirectoryName(template), folder)
            Assert.Equal(template, CType(designer.Control, ContactGenerateDocument).Template)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersTheManualAndAbout()
        ' A new button is placed on the contact layout instead of using the layout's own button.
        Dim button As New ContactGenerateDocument()
        Fixture.Host.App.DetailViews("Contact").PlaceLayoutControl(button)
        Assert.Equal({"User's manual", "-", "About..."}, Texts(RightClickMenu(button).MenuItems))
        ' Register is not public, so it is called by name; it opens the registration window.
        Assert.Equal({"FormAboutReg"}, Shown(Sub() Invoke(button, "Register")))
    End Sub

    <Fact>
    Public Sub EncryptedAndDecryptedFilesReplaceLongerFilesOfTheSameName()
        ' Each call to GetTempFileName returns a different path, so the source and the two target
        ' files are distinct.
        Dim plain = IO.Path.GetTempFileName(), encrypted = IO.Path.GetTempFileName(), decrypted = IO.Path.GetTempFileName()
        IO.File.WriteAllText(plain, "Dear {Contact}")
        ' Both targets start with 100 characters, longer than the 14 of "Dear {Contact}"; if they
        ' were written over without being cut short, trailing x's would stay and the final
        ' comparison would fail.
        IO.File.WriteAllText(encrypted, New String("x"c, 100))
        IO.File.WriteAllText(decrypted, New String("x"c, 100))
        Dim crypto As New Fenmelix.Contact_GenerateDocument.Crypto()
        crypto.EncryptFile(plain, encrypted)
        crypto.DecryptFile(encrypted, decrypted)
        Assert.Equal("Dear {Contact}", IO.File.ReadAllText(decrypted))
    End Sub
End Class

Public Module Letters
    ''' <summary>A template of its own in the folder.</summary>
    Public Function Letter(ByVal folder As String) As String
        ' The "N" format gives the GUID as 32 hex digits with no dashes, so each call makes a new
        ' file name and no two tests share a template or its document.
        Dim path = IO.Path.Combine(folder, "Letter" & Guid.NewGuid().ToString("N") & ".adt")
        IO.File.WriteAllText(path, "Dear {Contact}")
        Return path
    End Function

    ''' <summary>Where the host writes the document of a template for the current contact.</summary>
    Public Function DocumentOf(ByVal fixture As DocumentsHost, ByVal template As String) As String
        Dim documents = fixture.Host.App.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Document, True)
        ' The path is the documents folder, the template's name without extension, " - ", the
        ' current contact's full name, then ".adt"; for example Letter<guid>.adt gives
        ' "Letter<guid> - <full name>.adt".
        Return IO.Path.Combine(documents, IO.Path.GetFileNameWithoutExtension(template) & " - " & fixture.Host.App.ApplicationState.CurrentContact.FullName & ".adt")
    End Function
End Module
