' 089 PictureFieldViewer (FieldViewerControl): the Advanced Layout Tools pack's viewer of the contact's
' picture fields (Photo, Signature) one at a time, titles and rotations kept in the bound text field
' (Picture Titles).
<Collection("Host")>
Public Class FieldViewerTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' Full type name of the viewer under test. Launched passes it to Fixture.LayoutControl, so
    ''' each read gets the control the host placed on the layout and not a private copy.
    ''' </summary>
    Private Const Viewer As String = "Fenmelix.PictureViewer.FieldViewerControl.Component.PictureFieldViewer"
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' The host's current contact list, held as Object so that indexing and Fields are late bound.
    ''' The tests use only its first two entries: the first gets the pictures, and the second is the
    ''' one to step away to.
    ''' </summary>
    Private ReadOnly Contacts As Object

    ''' <summary>The first contact has a 4x2 photo and a 3x3 signature.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        Contacts = fixture.App.ApplicationState.CurrentContactList
        Contacts(0).Fields("Photo") = New Bitmap(4, 2)
        Contacts(0).Fields("Signature") = New Bitmap(3, 3)
        ' Clearing Picture Titles lets every test start from the viewer's own entries. With
        ' nothing stored, each picture is titled with its field's name.
        Show(Nothing)
    End Sub

    ''' <summary>
    ''' Writes the titles text on the first contact, then makes the second contact current and the
    ''' first again. That way the viewer is handed the first contact anew and reads the stored text,
    ''' as if the record had just been opened.
    ''' </summary>
    Private Sub Show(ByVal titles As String)
        Dim state = Fixture.App.ApplicationState
        Contacts(0).Fields("Picture Titles") = titles
        state.CurrentContact = Contacts(1)
        state.CurrentContact = Contacts(0)
    End Sub

    Private ReadOnly Property Launched As Object
        Get
            Return Fixture.LayoutControl(Viewer)
        End Get
    End Property

    Private ReadOnly Property Titles As String
        Get
            Return CStr(Contacts(0).Fields("Picture Titles"))
        End Get
    End Property

    ''' <summary>
    ''' xUnit runs the constructor and Dispose around every test. Emptying all three fields here
    ''' keeps one test's pictures or stored titles out of the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In {"Photo", "Signature", "Picture Titles"}
            Contacts(0).Fields(f) = Nothing
        Next
    End Sub

    <Fact>
    Public Sub ShowsTheRecordsPictureFieldsOneByOne()
        ' Both picture fields hold a picture, so the counter shows 2. With no stored titles, the
        ' first title is the field name "Photo".
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Photo", Launched.txtTitle.Text)
        Assert.Equal(New Size(4, 2), CType(Launched.img.a, Image).Size)
        Click(Launched.btnForward)
        Assert.Equal("2 of 2", Launched.lblScroller.Text)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub TitleAndRotationAreKeptInTheField()
        Launched.txtTitle.Text = "Portrait"
        Menu(Launched, "mnu90R").PerformClick()
        ' The stored text is "^^" followed by entries joined with "|". Each entry is field key,
        ' tab, title, tab, quarter turns. Photo became "Portrait" and turned once right (1);
        ' Signature was not touched but still gets an entry with an empty title and 0.
        Assert.Equal("^^TBL_CONTACT.PHOTO" & vbTab & "Portrait" & vbTab & "1|TBL_CONTACT.SIGNATURE" & vbTab & vbTab & "0", Titles)
        ' Reloading from the stored text shows that title and rotation are read back. The 4x2
        ' photo turned a quarter comes back as 2x4.
        Show(Titles)
        Assert.Equal("Portrait", Launched.txtTitle.Text)
        Assert.Equal(New Size(2, 4), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub SortReordersThePictures()
        Run("frmSort", Sub(f)
                           ' In the sort window the second entry (Signature) is selected and moved
                           ' up before OK, so Signature's entry must lead the stored text.
                           Find(Of ListBox)(f, "lstImages").SelectedIndex = 1
                           Find(Of Button)(f, "btnUp").PerformClick()
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub, Sub() Menu(Launched, "mnuSort").PerformClick())
        Assert.StartsWith("^^TBL_CONTACT.SIGNATURE", Titles)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
        ' Shown again, the record's pictures keep that order.
        Show(Titles)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub RefreshShowsAPictureChangedInTheRecord()
        ' The record's picture is replaced behind the viewer's back. Only Refresh is expected to
        ' pick up the new 5x1 picture.
        Contacts(0).Fields("Photo") = New Bitmap(5, 1)
        Menu(Launched, "mnuRefresh").PerformClick()
        Assert.Equal(New Size(5, 1), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub PictureClickOpensTheViewer()
        Dim shown As Image = Nothing
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a, Sub() Click(Launched.img))
        Assert.Equal(New Size(4, 2), shown.Size)
    End Sub

    <Fact>
    Public Sub EntriesOfFieldsWithoutAPictureAreDroppedFromTheField()
        Contacts(0).Fields("Signature") = Nothing
        ' Signature is emptied but its entry comes first with title "x". The viewer drops that
        ' entry, keeps Photo's "Mine" with 2 quarter turns, and counts a single picture.
        Show("^^TBL_CONTACT.SIGNATURE" & vbTab & "x" & vbTab & "0|TBL_CONTACT.PHOTO" & vbTab & "Mine" & vbTab & "2")
        Assert.Equal("^^TBL_CONTACT.PHOTO" & vbTab & "Mine" & vbTab & "2", Titles)
        Assert.Equal("1 of 1", Launched.lblScroller.Text)
    End Sub

    <Fact>
    Public Sub AnEntryOfATitleStoredWithATabIsDroppedFromTheField()
        ' As the earlier release stored the typed title "Front<Tab>Left" (the contact's other viewer
        ' of the field may tell of it: its box is closed).
        ModalWindows.Answer(Sub() Show("^^TBL_CONTACT.PHOTO" & vbTab & "Front" & vbTab & "Left" & vbTab & "1"))
        ' With its tab, "Front<Tab>Left" splits the entry into four parts instead of three. The
        ' entry is dropped and each picture field gets a fresh entry with an empty title and 0
        ' turns.
        Assert.Equal("^^TBL_CONTACT.PHOTO" & vbTab & vbTab & "0|TBL_CONTACT.SIGNATURE" & vbTab & vbTab & "0", Titles)
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
    End Sub

    <Fact>
    Public Sub ATitleTheFieldCannotHoldIsReported()
        ' A 4000-character title alone reaches the limit, so with "^^", the field keys and tabs
        ' the text to store would be longer. Answer returns the windows that opened as "type|text"
        ' strings.
        Dim opened = ModalWindows.Answer(Sub() Launched.txtTitle.Text = New String("x"c, 4000))
        Assert.Equal({"MessageBoxForm|The field Picture Titles holds at most 4000 characters."}, opened)
    End Sub

    <Fact>
    Public Sub OnceThePacksTrialIsOverPicturesAreWithheld()
        Dim layout = Fixture.App.DetailViews("Contact").ListComponent
        Try
            WithTrialOver("810", Sub()
                                     Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Contact"), "FieldDescriptor", "PictureFields")
                                     Try
                                         Assert.Contains("The trial version is now expired.", placed.lblMissing.Text)
                                         ' Once the trial is over, img is Nothing: the picture
                                         ' control is not made at all, not merely hidden.
                                         Assert.Null(placed.img)
                                     Finally
                                         ' The extra viewer is taken off the contact view and
                                         ' disposed even when an assertion fails, so later tests
                                         ' see only the launched one.
                                         placed.Parent.Controls.Remove(placed)
                                         placed.Dispose()
                                     End Try
                                 End Sub, AddressOf Fenmelix.ACTExpo.Crypto.EncryptString)
        Finally
            ' Placing the control reconnected the layout, which the launched viewer also checked.
            layout.Connect(layout.MutableEntityList)
        End Try
    End Sub
End Class
