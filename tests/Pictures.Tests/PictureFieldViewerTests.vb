' 037 PictureFieldViewer: the contact's picture fields (Photo, Signature) one at a time, titles and
' rotations kept in the bound text field (Picture Titles); the layout designer asks for the memo field
' and the picture fields.
<Collection("Host")>
Public Class PictureFieldViewerTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' Full type name of this viewer. Launched gives it to Fixture.LayoutControl to reach the
    ''' instance placed on the contact layout.
    ''' </summary>
    Private Const Viewer As String = "Fenmelix.PictureFieldViewer.CustomComponent.PictureFieldViewer"
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' The current contact list, held as Object for late-bound access. The first contact carries
    ''' the pictures, and the second is used to move away and back.
    ''' </summary>
    Private ReadOnly Contacts As Object

    ''' <summary>The first contact has a 4x2 photo and a 3x3 signature.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        Contacts = fixture.App.ApplicationState.CurrentContactList
        Contacts(0).Fields("Photo") = New Bitmap(4, 2)
        Contacts(0).Fields("Signature") = New Bitmap(3, 3)
        ' No stored titles at the start, so each picture's title is its field name and every
        ' rotation is 0.
        Show(Nothing)
    End Sub

    ''' <summary>
    ''' Stores the titles text on the first contact, then makes the second contact current and the
    ''' first again. The viewer then rereads the first contact with what was just written.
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
    ''' Runs after every test, as xUnit makes a new instance per test. It empties pictures and
    ''' titles on the first contact so no test inherits another's state.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In {"Photo", "Signature", "Picture Titles"}
            Contacts(0).Fields(f) = Nothing
        Next
    End Sub

    <Fact>
    Public Sub ShowsThePictureFieldsOneAtATimeAndKeepsTitleAndRotation()
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Photo", Launched.txtTitle.Text)
        Assert.Equal(New Size(4, 2), CType(Launched.img.a, Image).Size)
        Launched.txtTitle.Text = "Portrait"
        Menu(Launched, "mnu90R").PerformClick()
        ' Only the Photo entry is checked here. It carries the typed title and one right quarter
        ' turn (1); the Signature entry follows after "|".
        Assert.StartsWith("^^TBL_CONTACT.PHOTO" & vbTab & "Portrait" & vbTab & "1", Titles)
        Show(Titles)
        Assert.Equal("Portrait", Launched.txtTitle.Text)
        ' Read back from the stored text, the 4x2 photo with one quarter turn is shown as 2x4.
        Assert.Equal(New Size(2, 4), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub TypingATitleOnAContactWithoutPicturesWritesNothing()
        ' This class puts no pictures on the second contact. Its Picture Titles value is read
        ' first so the test can show that typing a title leaves it exactly as it was.
        Dim before = Contacts(1).Fields("Picture Titles")
        Fixture.App.ApplicationState.CurrentContact = Contacts(1)
        Launched.txtTitle.Text = "Portrait"
        Assert.Equal(before, Contacts(1).Fields("Picture Titles"))
    End Sub

    <Fact>
    Public Sub SortReordersThePictures()
        Run("frmSort", Sub(f)
                           Find(Of ListBox)(f, "lstImages").SelectedIndex = 1
                           Find(Of Button)(f, "btnUp").PerformClick()
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub, Sub() Menu(Launched, "mnuSort").PerformClick())
        ' Moving the second entry up puts Signature's entry first in the stored text.
        Assert.StartsWith("^^TBL_CONTACT.SIGNATURE", Titles)
        Show(Titles)
        ' After a reload the first picture is the Signature. Its title is the field name because
        ' no title was typed.
        Assert.Equal("Signature", Launched.txtTitle.Text)
    End Sub

    <Fact>
    Public Sub PictureClickOpensTheViewer()
        Dim shown As Image = Nothing
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a, Sub() Click(Launched.img))
        ' The zoom window gets the picture at its stored size of 4x2.
        Assert.Equal(New Size(4, 2), shown.Size)
        ' A rotated picture opens as it is shown.
        Menu(Launched, "mnu90R").PerformClick()
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a, Sub() Click(Launched.img))
        ' After one right quarter turn, the zoom window receives the picture as it is on screen,
        ' 2x4, not the record's 4x2.
        Assert.Equal(New Size(2, 4), shown.Size)
    End Sub

    <Fact>
    Public Sub PlacedOnALayoutItAsksLayoutTypeTitleFieldAndPictureFields()
        ' Filled only by the innermost action, which places the viewer in the designer. Each
        ' window that placing opens is answered by the handler of the Run naming it.
        Dim d As ActHost.LayoutDesigner = Nothing
        Run("frmChooseLayoutType", Sub(f)
                                       Find(Of RadioButton)(f, "rbContact").Checked = True
                                       Find(Of Button)(f, "btnOK").PerformClick()
                                   End Sub,
            Sub() Run("FrmFields", Sub(f)
                                       Dim l = Find(Of ListBox)(f, "ListBox1")
                                       ' Picks the list item whose text is "Links". IndexOf gives
                                       ' -1 when it is absent, and the ListBox then has no
                                       ' selection.
                                       l.SelectedIndex = l.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToList().IndexOf("Links")
                                       Find(Of Button)(f, "btnOK").PerformClick()
                                   End Sub,
                      Sub() Run("FrmPictureFields", Sub(f)
                                                        Dim source = Find(Of ListBox)(f, "lstSource")
                                                        ' Only Signature is moved from the source list with
                                                        ' Add, so the viewer's PictureFields must hold that
                                                        ' one key and nothing else.
                                                        source.SelectedIndex = source.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToList().IndexOf("Signature")
                                                        Find(Of Button)(f, "btnAdd").PerformClick()
                                                        Find(Of Button)(f, "btnOK").PerformClick()
                                                    End Sub, Sub() d = Fixture.Designer(Viewer))))
        Try
            Dim placed As Object = d.Control
            Assert.Equal("Links", placed.ContactFieldDescriptor.ToString())
            ' PictureFields is read as strings of field keys; the Signature key is the single one
            ' chosen.
            Assert.Equal({"TBL_CONTACT.SIGNATURE"}, CType(placed.PictureFields, IEnumerable(Of String)).ToArray())
        Finally
            ' The designer surface is disposed whether or not the assertions pass.
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AUserWithAPasswordLogsOnInTheLogonWindowAndPicksTheFields()
        ' Names of the viewer properties handed to LogOnAs along with the user, password and
        ' layout.
        Dim bound = {"LayoutType", "ContactFieldDescriptor", "PictureFields"}
        ' Switches the host to a user who has a password before the viewer is placed in the
        ' designer.
        LogOnAs(Fixture.App, "Allison Mikola", "secret", Launched, "Contact", bound)
        Dim d As ActHost.LayoutDesigner = Nothing
        Try
            ' The picture fields' window logs on again; the logon window it opens is closed.
            Run("frmChooseLayoutType", Sub(f)
                                           Find(Of RadioButton)(f, "rbContact").Checked = True
                                           Find(Of Button)(f, "btnOK").PerformClick()
                                       End Sub,
                Sub() Run("FormLogon", AddressOf EnterPassword,
                Sub() Run("FrmFields", Sub(f)
                                           Dim l = Find(Of ListBox)(f, "ListBox1")
                                           l.SelectedIndex = l.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToList().IndexOf("Links")
                                           Find(Of Button)(f, "btnOK").PerformClick()
                                       End Sub,
                Sub() Run("FrmPictureFields", Sub(f)
                                                  ' The condition given with this window is that
                                                  ' lstSource already holds items. The field windows
                                                  ' here also carry such a condition on their lists.
                                                  Dim source = Find(Of ListBox)(f, "lstSource")
                                                  source.SelectedIndex = source.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToList().IndexOf("Signature")
                                                  Find(Of Button)(f, "btnAdd").PerformClick()
                                                  Find(Of Button)(f, "btnOK").PerformClick()
                                              End Sub, Sub() d = Fixture.Designer(Viewer), Function(f) Find(Of ListBox)(f, "lstSource").Items.Count > 0),
                          Function(f) Find(Of ListBox)(f, "ListBox1").Items.Count > 0)))
            Dim placed As Object = d.Control
            Assert.Equal("Links", placed.ContactFieldDescriptor.ToString())
            Assert.Equal({"TBL_CONTACT.SIGNATURE"}, CType(placed.PictureFields, IEnumerable(Of String)).ToArray())
        Finally
            ' d stays Nothing if a window failed before the designer was made, so the surface is
            ' only disposed when there is one.
            If d IsNot Nothing Then d.Surface.Dispose()
            ' Logs back on as the user with an empty password, so later tests of the shared Host
            ' collection run under that user again.
            LogOnAs(Fixture.App, "Chris Huffman", "", Launched, "Contact", bound)
        End Try
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverPicturesAreWithheld()
        WithTrialOver("PVP", Sub()
                                 ' A second viewer is placed with the launched one's LayoutType,
                                 ' ContactFieldDescriptor and PictureFields while the trial is
                                 ' over.
                                 Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Contact"), "LayoutType", "ContactFieldDescriptor", "PictureFields")
                                 Try
                                     Assert.Contains("The trial version is now expired.", placed.lblMissing.Text)
                                     ' No picture control exists once the trial has run out.
                                     Assert.Null(placed.img)
                                 Finally
                                     ' The placed viewer is removed and disposed even on failure,
                                     ' leaving only the launched viewer on the contact view.
                                     placed.Parent.Controls.Remove(placed)
                                     placed.Dispose()
                                 End Try
                             End Sub)
    End Sub
End Class
