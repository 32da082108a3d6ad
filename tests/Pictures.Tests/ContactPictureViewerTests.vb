' 019 ContactPictureViewer: the contact's picture album of the PictureViewer pack, on the contact
' layout bound to the same Pictures field as 038's viewer.
<Collection("Host")>
Public Class ContactPictureViewerTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' The album viewer on the contact layout is found by this full type name.
    ''' </summary>
    Private Const Viewer As String = "Fenmelix.Contact_PictureViewer.CustomComponent.ContactPictureViewer"
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' A and B hold paths to picture files of 4x2 and 3x3.
    ''' </summary>
    Private ReadOnly A, B As String
    Private ReadOnly Contacts As Object

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        A = PictureFile("a.png", 4, 2) : B = PictureFile("b.png", 3, 3)
        Contacts = fixture.App.ApplicationState.CurrentContactList
        ' Here the field holds file paths, not field names: "^^" then entries of path, tab, title,
        ' tab, rotation, separated by "|".
        Contacts(0).Fields("Pictures") = "^^" & A & vbTab & "Front" & vbTab & "0|" & B & vbTab & "Back" & vbTab & "0"
        ' Making another contact current and then the first again binds the viewer to the album
        ' just stored.
        fixture.App.ApplicationState.CurrentContact = Contacts(1)
        fixture.App.ApplicationState.CurrentContact = Contacts(0)
    End Sub

    Private ReadOnly Property Launched As Object
        Get
            Return Fixture.LayoutControl(Viewer)
        End Get
    End Property

    Private ReadOnly Property Field As String
        Get
            Return CStr(Contacts(0).Fields("Pictures"))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Contacts(0).Fields("Pictures") = Nothing
    End Sub

    <Fact>
    Public Sub ShowsTheAlbumWithItsCounterAndMovesThroughIt()
        ' The album has two entries, and the first one's title "Front" is shown.
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Front", Launched.txtTitle.Text)
        Dim first As Control = Launched.img
        Click(Launched.btnForward)
        Assert.Equal("2 of 2", Launched.lblScroller.Text)
        ' The picture shown before is released, not left to hold its window.
        Assert.True(first.IsDisposed)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub MenuAddsRotatesSortsAndRemovesPictures()
        Dim c = PictureFile("c.png", 2, 2)
        ' mnuAdd opens a file dialog that ChooseFile answers with c. The new entry goes at the end
        ' with an empty title and rotation 0.
        ChooseFile(c, Sub() Menu(Launched, "mnuAdd").PerformClick())
        Assert.EndsWith("|" & c & vbTab & vbTab & "0", Field)
        ' The rotation lands on the entry for c, so the picture just added is the one shown.
        Menu(Launched, "mnu90R").PerformClick()
        Assert.EndsWith("|" & c & vbTab & vbTab & "1", Field)
        Run("frmSort", Sub(f)
                           ' Index 2 is c. Moving it up puts it before B.
                           Find(Of ListBox)(f, "lstImages").SelectedIndex = 2
                           Find(Of Button)(f, "btnUp").PerformClick()
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub, Sub() Menu(Launched, "mnuSort").PerformClick())
        Assert.EndsWith("|" & c & vbTab & vbTab & "1|" & B & vbTab & "Back" & vbTab & "0", Field)
        ' Removal is confirmed with Yes, and the field is left with c then B, so the entry for A
        ' is gone.
        Run("MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes, Sub() Menu(Launched, "mnuRemove").PerformClick())
        Assert.Equal("^^" & c & vbTab & vbTab & "1|" & B & vbTab & "Back" & vbTab & "0", Field)
        Run("MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes, Sub() Menu(Launched, "mnuClearAll").PerformClick())
        ' After clearing all, the field holds an empty string and not even the "^^" mark.
        Assert.Equal("", Field)
    End Sub

    <Fact>
    Public Sub PictureMenuHoldsEachItemInItsPlace()
        ' ContextMenu1 is a non-public property, so it is read by reflection. "-" entries are
        ' separators.
        Dim shown = CType(Launched.GetType().GetProperty("ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Launched), ContextMenu)
        Assert.Equal({"Copy", "Add picture", "Rotate", "Sort...", "-", "Remove picture", "Remove all pictures", "-", "Help"}, shown.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
        Assert.Equal({"User's manual", "-", "About..."}, Menu(Launched, "mnuHelp").MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
    End Sub

    <Fact>
    Public Sub PictureClickOpensTheViewer()
        Dim title As String = Nothing
        ' The viewer's caption is the title of the picture clicked, here "Front".
        Run("frmView", Sub(f) title = f.Text, Sub() Click(Launched.img))
        Assert.Equal("Front", title)
        ' A rotated picture opens as it is shown.
        Dim shown As Size
        Menu(Launched, "mnu90R").PerformClick()
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a.Size, Sub() Click(Launched.img))
        Assert.Equal(New Size(2, 4), shown)
    End Sub

    <Fact>
    Public Sub ShowingAContactKeepsOtherTextInItsField()
        ' The field holds plain text that is not in the album format, and placing a viewer must
        ' leave it as it is.
        Contacts(0).Fields("Pictures") = "Met at the fair"
        Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Contact"), "ContactFieldDescriptor")
        Try
            Assert.Equal("Met at the fair", Field)
        Finally
            placed.Parent.Controls.Remove(placed)
            placed.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyAlbumTakesAClickAndATitle()
        Fixture.App.ApplicationState.CurrentContact = Contacts(1)
        Click(Launched.img)
        Launched.txtTitle.Text = "Front"
        ' CStr gives "" for Nothing, so this passes only if no entry is written for the empty
        ' album's typed title.
        Assert.Equal("", CStr(Contacts(1).Fields("Pictures")))
    End Sub

    <Fact>
    Public Sub HelpOffersTheManualAndAbout()
        Dim said As String = Nothing
        Run("MessageBoxForm", Sub(f) said = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)), Sub() Menu(Launched, "mnuManual").PerformClick())
        Assert.StartsWith("Unable to locate the User's manual", said)
        ' Only the About window's opening is checked, and Run closes it.
        Run("FormAboutReg", Sub(f) f.Close(), Sub() Menu(Launched, "mnuAbout").PerformClick())
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheAlbumIsWithheld()
        WithTrialOver("PVP", Sub()
                                 ' PlaceLike places a fresh viewer on the contact view bound to
                                 ' the descriptor, to check it under the expired trial.
                                 Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Contact"), "ContactFieldDescriptor")
                                 Try
                                     Assert.Contains("The trial version is now expired.", placed.lblMissing.Text)
                                     Assert.Null(placed.img)
                                 Finally
                                     placed.Parent.Controls.Remove(placed)
                                     placed.Dispose()
                                 End Try
                             End Sub)
    End Sub
End Class
