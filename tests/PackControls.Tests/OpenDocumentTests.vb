' 063 the pack's OpenDocument: a click opens the file (or folder) named in the bound field of the
' current record (the contact layout binds it to Document), by its default folder and extension.
Imports ActHost

''' <summary>
''' Shares the collection's one PackHost, so each test resets what it changes on the contact and the
''' button.
''' </summary>
<Collection("PackControls")>
Public Class OpenDocumentTests
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' Initialised per instance, so every test gets its own new temporary folder, named by a
    ''' 32-digit GUID so no two tests share one.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "pack-" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub New(ByVal launched As PackHost)
        Fixture = launched.Host
        TrialUsed(Nothing)
        Fixture.App.ShowDetailView("Contact")
    End Sub

    Private ReadOnly Property Button As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.OpenDocument.Component.OpenDocument")
        End Get
    End Property

    Private Sub Holds(ByVal path As String)
        ' Writes the path into the current contact's CUST_DOCUMENT field, the field the contact
        ' layout binds the button to.
        Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_DOCUMENT", True).SetValue(Fixture.App.ApplicationState.CurrentContact, path)
    End Sub

    ''' <summary>A new executable file that leaves a file beside it, named as it is with ".done", when it runs.</summary>
    Private Function Script(ByVal name As String) As String
        Dim path = IO.Path.Combine(Folder, name)
        ' In sh, $0 is the path the script was started by, so running offer.sh leaves
        ' offer.sh.done beside it.
        IO.File.WriteAllText(path, "#!/bin/sh" & vbLf & "touch ""$0.done""" & vbLf)
        ' Waits for chmod to finish so the script is executable before any click tries to run it.
        Diagnostics.Process.Start("chmod", "+x """ & path & """").WaitForExit()
        Return path
    End Function

    <Fact>
    Public Sub ClickOpensTheFileOfTheFieldAsGivenOrInTheDefaultFolderWithTheDefaultExtension()
        Dim file = Script("offer.sh")
        ' With no default folder or extension, the field's path is opened exactly as given.
        CObj(Button).DefaultFolder = Nothing : CObj(Button).DefaultExtension = Nothing
        Holds(file)
        ' Opening the file shows no window. The script runs on its own, so WaitFor polls up to
        ' five seconds for its marker.
        Assert.Empty(Shown(Sub() Click(Button)))
        Assert.True(WaitFor(Function() IO.File.Exists(file & ".done")))
        ' The marker is deleted so the next check can only pass on a new run.
        IO.File.Delete(file & ".done")
        CObj(Button).DefaultFolder = Folder : CObj(Button).DefaultExtension = "sh"
        ' "offer" resolves to Folder/offer.sh: the default folder, then the name, then the
        ' extension "sh" with a dot added.
        Holds("offer")
        Assert.Empty(Shown(Sub() Click(Button)))
        Assert.True(WaitFor(Function() IO.File.Exists(file & ".done")))
        ' Set directly, the folder reads back with a trailing "/".
        Assert.Equal(Folder & "/", CObj(Button).DefaultFolder)
    End Sub

    <Fact>
    Public Sub ANameFoundNowhereIsSaidAsAFolderAndAnEmptyFieldIsSaid()
        ' ".txt" already carries its dot, so "Offers" becomes Offers.txt, as the expected message
        ' shows.
        CObj(Button).DefaultFolder = Folder : CObj(Button).DefaultExtension = ".txt"
        Holds("Offers")
        Assert.Equal({"MessageBoxForm|Unable to find the specified folder: " & Folder & "/Offers.txt. "}, Shown(Sub() Click(Button)))
        Holds("")
        Assert.Equal({"MessageBoxForm|There is no file or folder to open. The associated field contains no value."}, Shown(Sub() Click(Button)))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverAClickOpensNothing()
        Dim file = Script("late.sh")
        Holds(file)
        TrialUsed(22)
        Try
            Shown(Sub() Click(Button))
            ' One second with no marker counts as the script never having run.
            Assert.False(WaitFor(Function() IO.File.Exists(file & ".done"), 1))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub PlacedOnALayoutItAsksTheFieldOfThePathAndItsVerbTheDefaultFolder()
        Dim designer As LayoutDesigner = Nothing
        Dim seen = Shown(Sub() designer = New LayoutDesigner(Button.GetType(), Fixture.App.DetailViews("Contact")), New Dictionary(Of String, Action(Of Form)) From {{"FormFields", PickField("Document")}})
        Try
            Assert.Equal({"FormFields"}, seen)
            Assert.Equal("TBL_CONTACT.CUST_DOCUMENT", CObj(designer.Control).FieldDescriptor.Name)
            Assert.Equal("Open", designer.Control.Text)
            RunFolderVerb(designer, "Select Default Folder", Folder)
            ' Set through the designer verb, the folder is exactly the path answered in the folder
            ' dialog.
            Assert.Equal(Folder, CObj(designer.Control).DefaultFolder)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersOnlineHelpAndAbout()
        Dim menu = RightClickMenu(Button)
        Assert.Equal({"Online help", "-", "About..."}, Texts(menu.MenuItems))
        Assert.Equal({"FormAboutReg"}, Shown(Sub() menu.MenuItems(2).PerformClick()))
    End Sub
End Class
