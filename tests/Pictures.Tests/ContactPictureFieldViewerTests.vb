' 116 ContactPictureFieldViewer: the contact's picture fields (Photo, Signature, as Field0 and Field1
' of the layout) one at a time, titles and rotations kept in the bound text field (Picture Titles).
<Collection("Host")>
Public Class ContactPictureFieldViewerTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' The contact layout's viewer, found by its full type name, binds Photo and Signature as
    ''' Field0 and Field1.
    ''' </summary>
    Private Const Viewer As String = "Fenmelix.Contact_PictureFieldViewer.CustomComponent.ContactPictureFieldViewer"
    Private ReadOnly Fixture As HostFixture
    Private ReadOnly Contacts As Object

    ''' <summary>The first contact has a 4x2 photo and a 3x3 signature.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        Contacts = fixture.App.ApplicationState.CurrentContactList
        Contacts(0).Fields("Photo") = New Bitmap(4, 2)
        Contacts(0).Fields("Signature") = New Bitmap(3, 3)
        ' Show(Nothing) starts with no titles stored and binds the viewer again to the first
        ' contact.
        Show(Nothing)
    End Sub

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

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose clears both pictures and the titles on the first contact, as they are shared by
        ' every test.
        For Each f In {"Photo", "Signature", "Picture Titles"}
            Contacts(0).Fields(f) = Nothing
        Next
    End Sub

    <Fact>
    Public Sub ShowsTheLayoutsPictureFieldsWithCounter()
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Photo", Launched.txtTitle.Text)
        Assert.Equal(New Size(4, 2), CType(Launched.img.a, Image).Size)
        Dim first As Control = Launched.img
        ' With two pictures, btnLast goes straight to the second, giving "2 of 2".
        Click(Launched.btnLast)
        Assert.Equal("2 of 2", Launched.lblScroller.Text)
        ' The picture shown before is released, not left to hold its window.
        Assert.True(first.IsDisposed)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub TitleAndRotationAreKeptInTheField()
        Launched.txtTitle.Text = "Portrait"
        Menu(Launched, "mnu90L").PerformClick()
        ' One left turn is stored as 3, that is three right turns. The Signature entry keeps an
        ' empty title and 0.
        Assert.Equal("^^TBL_CONTACT.PHOTO" & vbTab & "Portrait" & vbTab & "3|TBL_CONTACT.SIGNATURE" & vbTab & vbTab & "0", Titles)
        Show(Titles)
        Assert.Equal("Portrait", Launched.txtTitle.Text)
        ' Read back, rotation 3 shows the 4x2 photo as 2x4.
        Assert.Equal(New Size(2, 4), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub AContactWithoutPicturesTakesATitle()
        ' The second contact has no pictures, and a typed title must not create a titles field for
        ' it.
        Fixture.App.ApplicationState.CurrentContact = Contacts(1)
        Launched.txtTitle.Text = "Portrait"
        Assert.Null(Contacts(1).Fields("Picture Titles"))
        ' A click on the empty picture opens nothing.
        Click(Launched.img)
    End Sub

    <Fact>
    Public Sub PictureClickOpensTheViewer()
        Dim shown As Image = Nothing
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a, Sub() Click(Launched.img))
        Assert.Equal(New Size(4, 2), shown.Size)
        ' A rotated picture opens as it is shown.
        Menu(Launched, "mnu90R").PerformClick()
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a, Sub() Click(Launched.img))
        Assert.Equal(New Size(2, 4), shown.Size)
    End Sub

    <Fact>
    Public Sub SortReordersThePicturesAndAboutShowsTheRegistration()
        Run("frmSort", Sub(f)
                           ' Index 1 is Signature. Moving it up makes its entry first, and the
                           ' viewer shows its 3x3 picture at once.
                           Find(Of ListBox)(f, "lstImages").SelectedIndex = 1
                           Find(Of Button)(f, "btnUp").PerformClick()
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub, Sub() Menu(Launched, "mnuSort").PerformClick())
        Assert.StartsWith("^^TBL_CONTACT.SIGNATURE", Titles)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
        ' Shown again, the record's pictures keep that order.
        Show(Titles)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
        ' The About window's version label must mention the days left, read from lblVersion
        ' wherever it sits in the form.
        Run("FormAboutReg", Sub(f) Assert.Contains("days left", f.Controls.Find("lblVersion", True)(0).Text), Sub() Menu(Launched, "mnuAbout").PerformClick())
    End Sub

    <Fact>
    Public Sub RefreshShowsAPictureChangedInTheRecord()
        Contacts(0).Fields("Photo") = New Bitmap(5, 1)
        ' The photo was replaced in the record without a change of record, so only Refresh can
        ' bring the 5x1 picture into view.
        Menu(Launched, "mnuRefresh").PerformClick()
        Assert.Equal(New Size(5, 1), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub AManualThatCantBeOpenedIsSaid()
        Dim said As String = Nothing
        ' MessageBoxForm keeps its text in the private field msgbox_text, which is read by
        ' reflection from the form Run hands over.
        Run("MessageBoxForm", Sub(f) said = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)), Sub() Menu(Launched, "mnuManual").PerformClick())
        Assert.StartsWith("Unable to locate the User's manual", said)
    End Sub

    <Fact>
    Public Sub AnEntryOfATitleStoredWithATabIsDroppedFromTheField()
        ' As the earlier release stored the typed title "Front<Tab>Left" (the contact's other viewers
        ' of the field rewrite it too).
        ModalWindows.Answer(Sub() Show("^^TBL_CONTACT.PHOTO" & vbTab & "Front" & vbTab & "Left" & vbTab & "1"))
        ' No prompt is answered here. The viewer still counts both pictures and falls back to the
        ' field's name as the title.
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Photo", Launched.txtTitle.Text)
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverPicturesAreWithheld()
        WithTrialOver("PVP", Sub()
                                 ' PlaceLike places a fresh viewer bound like the launched one to
                                 ' the descriptor and both fields, so its state under the expired
                                 ' trial can be checked.
                                 Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Contact"), "ContactFieldDescriptor", "Field0", "Field1")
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
