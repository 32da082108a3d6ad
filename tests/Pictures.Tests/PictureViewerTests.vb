' 038 PictureViewer: the slideshow of the picture files listed in a contact field, placed by the
' launcher on the contact layout bound to Pictures (the database's layout stores it).
Imports System.Reflection

<Collection("Host")>
Public Class PictureViewerTests
    Implements IClassFixture(Of HostFixture), IDisposable

    Private Const Viewer As String = "Fenmelix.PictureViewer.CustomComponent.PictureViewer"
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' Temporary folder for this class. The missing-file test builds a path in it that no file has.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "PictureViewerTests")
    ''' <summary>
    ''' Whatever PictureFile returns for the 4x2 and 3x3 pictures. They are written as the first
    ''' part of the field's entries and compared against it.
    ''' </summary>
    Private ReadOnly A, B As String
    Private ReadOnly Contacts As Object

    ''' <summary>Two small pictures (4x2 and 3x3) that the first contact's Pictures field lists.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        A = PictureFile("a.png", 4, 2) : B = PictureFile("b.png", 3, 3)
        Contacts = fixture.App.ApplicationState.CurrentContactList
        ' Two entries after the "^^" mark, joined with "|". Each entry is file, tab, title, tab,
        ' quarter turns: A titled Front and B titled Back, both unturned.
        Show("^^" & A & vbTab & "Front" & vbTab & "0|" & B & vbTab & "Back" & vbTab & "0")
    End Sub

    ''' <summary>Stores the field value on the first contact and moves the layout onto it.</summary>
    Private Sub Show(ByVal pictures As String)
        Dim state = Fixture.App.ApplicationState
        Contacts(0).Fields("Pictures") = pictures
        state.CurrentContact = Contacts(1)
        state.CurrentContact = Contacts(0)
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
        ' Only the field is emptied after each test; the picture files themselves are not touched.
        Contacts(0).Fields("Pictures") = Nothing
    End Sub

    <Fact>
    Public Sub ShowsTheFirstPictureOfTheRecordsList()
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Front", Launched.txtTitle.Text)
        Assert.Equal(New Size(4, 2), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub ButtonsMoveThroughThePictures()
        ' Jumping to the last picture shows counter 2 of 2 and the Back title. Forward is disabled
        ' because no picture follows.
        Click(Launched.btnLast)
        Assert.Equal("2 of 2", Launched.lblScroller.Text)
        Assert.Equal("Back", Launched.txtTitle.Text)
        Assert.False(Launched.btnForward.Enabled)
        Click(Launched.btnBackward)
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
    End Sub

    <Fact>
    Public Sub AddRemoveAndClearRewriteTheField()
        Dim c = PictureFile("c.png", 2, 2)
        ' The chosen file is appended as a new last entry with an empty title and 0 turns, and the
        ' viewer moves to it (3 of 3).
        ChooseFile(c, Sub() Menu(Launched, "mnuAdd").PerformClick())
        Assert.Equal("3 of 3", Launched.lblScroller.Text)
        Assert.EndsWith("|" & c & vbTab & vbTab & "0", Field)
        ' Answering Yes removes the current picture, which is the one just added.
        Run("MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes, Sub() Menu(Launched, "mnuRemove").PerformClick())
        Assert.DoesNotContain(c, Field)
        ' After clearing all, the field is an empty string, not a lone "^^".
        Run("MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes, Sub() Menu(Launched, "mnuClearAll").PerformClick())
        Assert.Equal("", Field)
    End Sub

    <Fact>
    Public Sub RemovingTheOnlyPictureEmptiesCounterAndTitle()
        ' A list with one entry. Removing it must leave the field empty and blank both counter and
        ' title rather than show stale values.
        Show("^^" & A & vbTab & "Front" & vbTab & "0")
        Run("MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes, Sub() Menu(Launched, "mnuRemove").PerformClick())
        Assert.Equal("", Field)
        Assert.Equal("", Launched.lblScroller.Text)
        Assert.Equal("", Launched.txtTitle.Text)
    End Sub

    <Fact>
    Public Sub RotateIsKeptInTheFieldAndCopyRuns()
        Menu(Launched, "mnu90R").PerformClick()
        ' One right turn is stored as 1 in A's entry. The 4x2 picture is then shown as 2x4.
        Assert.StartsWith("^^" & A & vbTab & "Front" & vbTab & "1|", Field)
        Assert.Equal(New Size(2, 4), CType(Launched.img.a, Image).Size)
        Menu(Launched, "mnuCopy").PerformClick()
        ' Mono's X11 clipboard holds no pictures, so only the copy's run is seen here.
    End Sub

    <Fact>
    Public Sub SortReordersThePictures()
        Run("frmSort", Sub(f)
                           Find(Of ListBox)(f, "lstImages").SelectedIndex = 1
                           Find(Of Button)(f, "btnUp").PerformClick()
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub, Sub() Menu(Launched, "mnuSort").PerformClick())
        ' After moving the second entry up, B's entry with its Back title leads the field.
        Assert.StartsWith("^^" & B & vbTab & "Back", Field)
        Assert.Equal("Back", Launched.txtTitle.Text)
    End Sub

    <Fact>
    Public Sub PropertiesShowTheFileAndItsSize()
        Dim size As String = Nothing
        Run("frmProperties", Sub(f) size = Find(Of Label)(f, "lblSize").Text, Sub() Menu(Launched, "mnuProperties").PerformClick())
        ' The properties window gives the size of the current picture as width " X " height, 4 X 2
        ' for A.
        Assert.Equal("4 X 2", size)
    End Sub

    <Fact>
    Public Sub PictureClickOpensTheZoomWindow()
        Dim title As String = Nothing
        Run("frmView", Sub(f) title = f.Text, Sub() Click(Launched.img))
        ' The zoom window's caption carries the title of the picture clicked.
        Assert.Contains("Front", title)
        ' A rotated picture opens as it is shown.
        Dim shown As Size
        ' Turning first checks that the zoom window gets the picture as shown: 4x2 becomes 2x4.
        Menu(Launched, "mnu90R").PerformClick()
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a.Size, Sub() Click(Launched.img))
        Assert.Equal(New Size(2, 4), shown)
    End Sub

    <Fact>
    Public Sub EditedTitleIsWrittenToTheField()
        Launched.txtTitle.Text = "Entrance"
        ' Typing a title rewrites the field at once, with no separate save step; A's entry now
        ' carries "Entrance".
        Assert.StartsWith("^^" & A & vbTab & "Entrance" & vbTab & "0|", Field)
        ' The field's separators are left out of a title, so the list keeps its two pictures.
        Launched.txtTitle.Text = "In|out" & vbTab & "side"
        ' "In|out<Tab>side" loses its "|" and tab and is stored as "Inoutside". B's entry stays
        ' whole after it.
        Assert.Equal("^^" & A & vbTab & "Inoutside" & vbTab & "0|" & B & vbTab & "Back" & vbTab & "0", Field)
    End Sub

    <Fact>
    Public Sub AboutOpensTheRegistrationWindow()
        ' The About command opens the registration window, whose version label tells how many
        ' trial days remain.
        Run("FormAboutReg", Sub(f) Assert.Contains("days left", f.Controls.Find("lblVersion", True)(0).Text), Sub() Menu(Launched, "mnuAbout").PerformClick())
    End Sub

    <Fact>
    Public Sub RotationTurnsRoundFromTheLastQuarter()
        ' Turns count in quarters modulo 4. A left turn from 0 gives 3, and a right turn from 3
        ' goes back to 0.
        Menu(Launched, "mnu90L").PerformClick()
        Assert.StartsWith("^^" & A & vbTab & "Front" & vbTab & "3|", Field)
        Menu(Launched, "mnu90R").PerformClick()
        Assert.StartsWith("^^" & A & vbTab & "Front" & vbTab & "0|", Field)
    End Sub

    <Fact>
    Public Sub AFileNoLongerThereIsNamedInsteadOfShown()
        Dim gone = IO.Path.Combine(Folder, "gone.png")
        ' The entry names a file in the temp folder that does not exist. It still counts as a
        ' picture, 1 of 1.
        Show("^^" & gone & vbTab & vbTab & "0")
        Assert.Equal("Unable to locate file: " & gone, Launched.lblMissing.Text)
        Assert.Equal("1 of 1", Launched.lblScroller.Text)
        ' Copy has no file to put on the clipboard and leaves it as it is.
        Menu(Launched, "mnuCopy").PerformClick()
    End Sub

    <Fact>
    Public Sub TextWithoutThePictureMarkIsNoListAndStays()
        ' Without the leading "^^" the text is not taken as a list. The viewer leaves it as
        ' written and shows no counter.
        Show("C:.png" & vbTab & "x" & vbTab & "0")
        Assert.Equal("C:.png" & vbTab & "x" & vbTab & "0", Field)
        Assert.Equal("", Launched.lblScroller.Text)
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverPicturesAreWithheldAndAClickOffersRegistration()
        WithTrialOver("PVP", Sub()
                                 ' A second viewer is placed with the launched one's LayoutType
                                 ' and ContactFieldDescriptor while the trial is over.
                                 Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Contact"), "LayoutType", "ContactFieldDescriptor")
                                 Try
                                     Assert.Contains("The trial version is now expired.", placed.lblMissing.Text)
                                     Assert.Null(placed.img)
                                     ' Clicking the label that tells of the ended trial opens the
                                     ' registration window, which the handler closes.
                                     Run("FormAboutReg", Sub(f) f.Close(), Sub() Click(placed.lblMissing))
                                 Finally
                                     placed.Parent.Controls.Remove(placed)
                                     placed.Dispose()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub DesignedBackgroundColourIsThePicturesBackground()
        ' The launched viewer is shared by every test, so its colour is saved and put back in
        ' Finally.
        Dim before As Color = Launched.BackgroundColor
        Try
            Launched.BackgroundColor = Color.Navy
            ' Reloading the record lets the picture and title boxes take the new background.
            Show(Field)
            Assert.Equal(Color.Navy, CType(Launched.img, Control).BackColor)
            Assert.Equal(Color.Navy, CType(Launched.txtTitle, Control).BackColor)
        Finally
            Launched.BackgroundColor = before
        End Try
    End Sub
End Class
