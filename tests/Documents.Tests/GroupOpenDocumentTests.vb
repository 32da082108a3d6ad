' 081 GroupOpenDocument, the old General Pack's: a click opens the file named in the bound group field
' (the group layout binds it to Description), behind the pack's trial (clsLock).
Imports ActHost
Imports Fenmelix.Group_OpenDocument.CustomComponent

''' <summary>
''' Runs serially with the other Documents classes and shares their single host.
''' </summary>
<Collection("Documents")>
Public Class GroupOpenDocumentTests
    Private ReadOnly Fixture As DocumentsHost
    ''' <summary>
    ''' A field initializer runs for each test instance, so every test gets a new folder from the
    ''' path that Mark returns.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateDirectory(Mark()).FullName

    Public Sub New(ByVal fixture As DocumentsHost)
        Me.Fixture = fixture
        ' The group view is shown first so that there is a current group whose Description the
        ' tests can set.
        fixture.Host.App.ShowDetailView("Group")
        PackTrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Description As Act.Framework.Groups.GroupFieldDescriptor
        Get
            Return Fixture.Host.App.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.DESCRIPTION", True)
        End Get
    End Property

    ''' <summary>Runs a test on the current group's Description set to a value, and puts it back.</summary>
    Private Sub WithDescription(ByVal value As String, ByVal test As Action)
        Dim group = Fixture.Host.App.ApplicationState.CurrentGroup
        ' The old value is kept so that Finally can restore it, even when the test fails.
        Dim before = Description.GetValue(group)
        Description.SetValue(group, value)
        Try
            test()
        Finally
            Description.SetValue(group, before)
            ' The contact view is shown again afterward, leaving the host as the other classes
            ' expect it.
            Fixture.Host.App.ShowDetailView("Contact")
        End Try
    End Sub

    ''' <summary>A new button as the layout holds it (its trial status is its own), on the group layout.</summary>
    Private Function Placed() As GroupOpenDocument
        ' The descriptor is set before the button is placed, so the button is bound when the
        ' layout receives it.
        Dim button As New GroupOpenDocument With {.GroupFieldDescriptor = Description}
        Fixture.Host.App.DetailViews("Group").PlaceLayoutControl(button)
        Return button
    End Function

    <Fact>
    Public Sub ClickOpensTheFileOfTheGroupFieldAsGivenOrInTheDefaultFolder()
        ' Running the script leaves a ".done" file beside it, so that marker proves the click
        ' opened the file.
        Dim script = DocumentsHost.Script(Folder, "minutes.sh")
        Dim button = Fixture.Host.LayoutControl(GetType(GroupOpenDocument).FullName)
        WithDescription(script, Sub()
                                    Assert.Empty(Shown(Sub() Click(button)))
                                    ' WaitFor polls because the file is opened in another process,
                                    ' which can finish after the click returns.
                                    Assert.True(WaitFor(Function() IO.File.Exists(script & ".done")))
                                End Sub)
        ' The marker is removed so that the second click has to create it again.
        IO.File.Delete(script & ".done")
        Dim relative = Placed()
        ' "minutes.sh" is a bare name, so it is resolved against DefaultFolder, the folder of the
        ' script.
        relative.DefaultFolder = Folder
        WithDescription("minutes.sh", Sub()
                                          Assert.Empty(Shown(Sub() Click(relative)))
                                          Assert.True(WaitFor(Function() IO.File.Exists(script & ".done")))
                                          ' After use, DefaultFolder reads back with a trailing
                                          ' "/".
                                          Assert.Equal(Folder & "/", relative.DefaultFolder)
                                      End Sub)
    End Sub

    <Fact>
    Public Sub AFileFoundNowhereIsSaid()
        ' A new button has no default folder, so the name is resolved against the current
        ' directory, and the message gives that full path followed by ". ".
        WithDescription("nowhere.pdf", Sub() Assert.Equal({"MessageBoxForm|Unable to find the specified file: " & IO.Path.GetFullPath("nowhere.pdf") & ". "}, Shown(Sub() Click(Placed()))))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheClickSaysSoAndShowsTheRegistrationInstead()
        Dim script = DocumentsHost.Script(Folder, "late.sh")
        WithDescription(script, Sub()
                                    Try
                                        PackTrialUsed(22)
                                        ' Once the trial is over, the click shows the expiry
                                        ' message and then the registration window, in that order.
                                        Assert.Equal({"MessageBoxForm|The trial version has expired.", "FormAboutReg"}, Shown(Sub() Click(Placed())))
                                        ' The short wait must pass without the marker appearing,
                                        ' so the script never ran.
                                        Assert.False(WaitFor(Function() IO.File.Exists(script & ".done"), 1))
                                    Finally
                                        ' The trial is reset even on failure, so later tests run
                                        ' inside it.
                                        PackTrialUsed(Nothing)
                                    End Try
                                End Sub)
    End Sub

    <Fact>
    Public Sub RightClickOffersTheManualAndAbout()
        Dim button = Placed()
        ' Switching to the contact view leaves the placed button without its layout being current;
        ' its right-click menu is still offered.
        Fixture.Host.App.ShowDetailView("Contact")
        Assert.Equal({"User's manual", "-", "About..."}, Texts(RightClickMenu(button).MenuItems))
        Assert.Equal({"FormAboutReg"}, Shown(Sub() Invoke(button, "Register")))
    End Sub

    <Fact>
    Public Sub DesignerAsksTheGroupFieldAndAddsItsCaption()
        Dim d As LayoutDesigner = Nothing
        Dim seen = Shown(Sub()
                             d = New LayoutDesigner(GetType(GroupOpenDocument))
                             ' Reading Handle creates the control's window inside Shown, so the
                             ' field window that comes up is caught and answered by the handler
                             ' below.
                             Dim h = d.Control.Handle
                         End Sub, New Dictionary(Of String, Action(Of Form)) From {
            {"FrmFields", Sub(f)
                              Dim list = Find(Of ListBox)(f, "ListBox1")
                              list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Description")
                              ' Checking chkLabel asks the designer to add a caption label next to
                              ' the button.
                              Find(Of CheckBox)(f, "chkLabel").Checked = True
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub}})
        Try
            Assert.Equal({"FrmFields"}, seen)
            Assert.Equal("Description", CType(d.Control, GroupOpenDocument).GroupFieldDescriptor.DisplayName)
            ' Single fails unless exactly one designer Label was added to the container.
            Dim caption = d.Host.Container.Components.OfType(Of Act.UI.Designer.Controls.Label)().Single()
            Assert.Equal("Description", caption.Text)
            ' The caption sits to the left of the button, its right edge 20 pixels before the
            ' button's left edge.
            Assert.Equal(d.Control.Left - 20, caption.Right)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
