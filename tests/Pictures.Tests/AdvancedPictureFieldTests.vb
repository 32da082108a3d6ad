' 088 AdvancedPictureField: the Advanced Layout Tools pack's picture box bound to a picture field (the
' contact's Photo on the launcher's layout); a picture set in it is first brought within its limits.
Imports System.Reflection

<Collection("Host")>
Public Class AdvancedPictureFieldTests
    Implements IClassFixture(Of HostFixture), IDisposable

    Private Const Box As String = "Fenmelix.PictureViewer.AdvancedPictureField.Component.AdvancedPictureField"
    Private ReadOnly Fixture As HostFixture
    Private ReadOnly Contacts As Object

    ''' <summary>The first contact has a 4x2 photo.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        ' The constructor stores a 4x2 bitmap as the first contact's photo. It then calls Show so
        ' the control on the launched layout is bound to that record before any test reads it.
        Me.Fixture = fixture
        Contacts = fixture.App.ApplicationState.CurrentContactList
        Contacts(0).Fields("Photo") = New Bitmap(4, 2)
        Show()
    End Sub

    Private Sub Show()
        ' Making another contact current first means the next line is a real change of record,
        ' even when Contacts(0) is already current, so the control is bound again to the record
        ' and its field values.
        Fixture.App.ApplicationState.CurrentContact = Contacts(1)
        Fixture.App.ApplicationState.CurrentContact = Contacts(0)
    End Sub

    Private ReadOnly Property Launched As Object
        Get
            ' The control is looked up on every access rather than kept, so each read goes to the
            ' instance the fixture holds on the launched layout at that moment.
            Return Fixture.LayoutControl(Box)
        End Get
    End Property

    Private ReadOnly Property Photo As Image
        Get
            ' This reads the record's field, not the control. Tests can then check what was stored
            ' separately from what is shown.
            Return CType(Contacts(0).Fields("Photo"), Image)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Contacts(0).Fields("Photo") = Nothing
        Contacts(1).Fields("Photo") = Nothing
        ' The control and the contacts are shared by every test in the "Host" collection. Dispose
        ' therefore clears both photos and restores the limits (640x640, 150000) and
        ' Enforce.Always, so no test's lowered limit or enforcement mode carries into the next
        ' one.
        Launched.maxWidth = 640 : Launched.maxHeight = 640 : Launched.MaxWeight = 150000
        Launched.EnforceCriterias = Fenmelix.PictureViewer.AdvancedPictureField.Component.AdvancedPictureField.Enforce.Always
    End Sub

    ''' <summary>Runs a command of the right-click menu: the handler its item calls.</summary>
    Private Sub Command(ByVal handler As String)
        ' This picks the non-public instance method with that name and exactly two parameters, the
        ' (sender, e) shape of a menu handler, and calls it as a click would. Single throws if
        ' there is no such method or more than one, so a renamed handler fails the test.
        Launched.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Instance).Single(Function(m) m.Name = handler AndAlso m.GetParameters().Length = 2).Invoke(Launched, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ShowsTheRecordsPictureAndFollowsTheRecord()
        ' The size 4x2 is the one set in the constructor, so a match shows the picture came from
        ' the record's field.
        Assert.Equal(New Size(4, 2), CType(Launched.Image, Image).Size)
        Contacts(1).Fields("Photo") = New Bitmap(3, 3)
        Fixture.App.ApplicationState.CurrentContact = Contacts(1)
        Assert.Equal(New Size(3, 3), CType(Launched.Image, Image).Size)
    End Sub

    <Fact>
    Public Sub SetImageShrinksAPictureToTheLimitsAndStoresIt()
        ' A 40x20 picture within 10x10 is scaled by the smaller ratio, min(10/40, 10/20) = 0.25,
        ' which gives 10x5 with the shape kept. ChooseFile answers the file dialog that SetImage
        ' opens with the given path.
        Launched.maxWidth = 10 : Launched.maxHeight = 10
        ChooseFile(PictureFile("big.png", 40, 20), Sub() Command("SetImage"))
        Assert.Equal(New Size(10, 5), Photo.Size)
        ' Assert.Same requires the object stored in the field and the one shown to be the same
        ' instance.
        Assert.Same(Photo, Launched.Image)
    End Sub

    <Fact>
    Public Sub OnlyAPictureTooHeavyIsShrunkWhenSoChosen()
        Launched.maxWidth = 10 : Launched.maxHeight = 10
        Launched.EnforceCriterias = Fenmelix.PictureViewer.AdvancedPictureField.Component.AdvancedPictureField.Enforce.OnlyIfDoesNotMeetWeightCondition
        ' Under this mode only the weight is checked. The 40x20 picture is over the 10x10 size
        ' limits but is expected to be stored at its own size.
        ChooseFile(PictureFile("light.png", 40, 20), Sub() Command("SetImage"))
        Assert.Equal(New Size(40, 20), Photo.Size)
    End Sub

    <Fact>
    Public Sub APictureTooHeavyIsCompressedWithinTheWeight()
        Dim noisy As New Bitmap(120, 120)
        Dim random As New Random(1)
        ' A seeded Random fills every pixel with a random colour. The noise is the same on every
        ' run and is meant to leave the PNG over the 20000-byte limit, so SetImage has to compress
        ' it.
        For x = 0 To 119
            For y = 0 To 119
                noisy.SetPixel(x, y, Color.FromArgb(random.Next(256), random.Next(256), random.Next(256)))
            Next
        Next
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "PictureViewerTests", "noisy.png")
        noisy.Save(path, Imaging.ImageFormat.Png)
        Launched.MaxWeight = 20000
        ' This snapshot of the temp folder lets TempPictures pick out files that appear during
        ' SetImage.
        Dim before = IO.Directory.GetFiles(IO.Path.GetTempPath())
        ChooseFile(path, Sub() Command("SetImage"))
        ' No new temp file may still hold a 120x120 picture, so copies written while compressing
        ' must not be left behind.
        Assert.Empty(TempPictures(before, noisy.Size))
        Dim saved = IO.Path.GetTempFileName()
        ' The photo is saved in its own raw format. A length from 1 to 20000 bytes shows the
        ' stored picture meets MaxWeight, and the JPEG format check shows it was recompressed as
        ' JPEG.
        Photo.Save(saved)
        Assert.InRange(New IO.FileInfo(saved).Length, 1, 20000)
        Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, Photo.RawFormat.Guid)
        IO.File.Delete(saved)
        ' The same file is set again under the weight-only mode, so that path is also checked for
        ' leftover temp copies.
        Launched.EnforceCriterias = Fenmelix.PictureViewer.AdvancedPictureField.Component.AdvancedPictureField.Enforce.OnlyIfDoesNotMeetWeightCondition
        ChooseFile(path, Sub() Command("SetImage"))
        Assert.Empty(TempPictures(before, noisy.Size))
    End Sub

    ''' <summary>The temp folder's files, not in the list, that hold a picture of that size.</summary>
    Private Function TempPictures(ByVal before As String(), ByVal size As Size) As String()
        ' Only names matching tmp*.tmp in the temp folder are considered, the pattern
        ' Path.GetTempFileName produces, and Except drops every file that was already there.
        Return IO.Directory.GetFiles(IO.Path.GetTempPath(), "tmp*.tmp").Except(before).Where(
            Function(f)
                Try
                    ' The bytes are read into memory so the file is not held open. Any file that
                    ' is not a picture throws and is counted as False.
                    Using i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(f)))
                        Return i.Size = size
                    End Using
                Catch
                    Return False
                End Try
            End Function).ToArray()
    End Function

    <Fact>
    Public Sub APictureTooHeavyAtEveryStepLeavesTheRecordsPicture()
        ' With a 50-byte limit the test expects every attempt to bring the picture within
        ' MaxWeight to fail.
        Launched.MaxWeight = 50
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {PictureFile("heavy.png", 40, 20)}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' OnDragDrop is a protected member of Control, so it is invoked by reflection. Run answers
        ' the message box that appears with OK.
        Run("MessageBoxForm", Sub(f) f.DialogResult = DialogResult.OK, Sub() GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Launched, {e}))
        ' After the failure both the field and the control still hold the 4x2 picture set in the
        ' constructor.
        Assert.Equal(New Size(4, 2), Photo.Size)
        Assert.Equal(New Size(4, 2), CType(Launched.Image, Image).Size)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheField()
        Command("ClearImage")
        Assert.Null(Photo)
        Assert.Null(Launched.Image)
    End Sub

    <Fact>
    Public Sub SaveAsFileWritesTheChosenKindOfFile()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "PictureViewerTests", "saved.jpg")
        ' Any file left by an earlier run is removed, so the asserts read the file this test
        ' writes. File.Delete does not throw when the file is missing.
        IO.File.Delete(path)
        ' The chosen file name ends in .jpg, and the saved file is expected to be JPEG data of the
        ' photo's 4x2 size.
        ChooseFile(path, Sub() Command("SaveAsFile"))
        ' Image.FromFile keeps the file open until the image is disposed, hence the Using block.
        Using saved = Image.FromFile(path)
            Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, saved.RawFormat.Guid)
            Assert.Equal(New Size(4, 2), saved.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ADroppedFileBecomesThePicture()
        ' The allowed effect is Copy and the current effect starts as None. For the assert below
        ' to pass, OnDragEnter must set Copy itself to accept the drop.
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {PictureFile("dropped.png", 5, 1)}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        GetType(Control).GetMethod("OnDragEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Launched, {e})
        Assert.Equal(DragDropEffects.Copy, e.Effect)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Launched, {e})
        Assert.Equal(New Size(5, 1), Photo.Size)
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksForThePictureField()
        ' Building the designer opens the FormFields dialog, so the designer is created inside
        ' Run's action and the dialog is answered by the callback.
        Dim designer As ActHost.LayoutDesigner = Nothing
        Dim offered As String() = Nothing
        Run("FormFields", Sub(f)
                              Dim list = Find(Of ListBox)(f, "ListBox1")
                              offered = list.Items.Cast(Of Object)().Select(Function(x) CStr(CObj(x).DisplayName)).ToArray()
                              list.SelectedIndex = Array.IndexOf(offered, "Signature")
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub, Sub() designer = New ActHost.LayoutDesigner(CType(Launched, Control).GetType(), Fixture.App.DetailViews("Contact")))
        Try
            ' The offered names are sorted before comparing, so the order the dialog lists them in
            ' does not matter.
            Assert.Equal({"Photo", "Signature"}, offered.OrderBy(Function(x) x).ToArray())
            Assert.Equal("TBL_CONTACT.SIGNATURE", CObj(designer.Control).FieldDescriptor.Name)
        Finally
            ' The design surface is disposed even when an assert fails.
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OnceThePacksTrialIsOverTheRecordsPictureIsWithheld()
        ' WithTrialOver runs the action with the pack's trial treated as over. Show is called
        ' inside it so the control binds to the record again under that state.
        WithTrialOver("810", Sub()
                                 Show()
                                 Assert.NotEqual(New Size(4, 2), CType(Launched.Image, Image).Size)
                                 Assert.Equal(Cursors.Hand, CType(Launched, Control).Cursor)
                             End Sub, AddressOf Fenmelix.ACTExpo.Crypto.EncryptString)
        ' After WithTrialOver returns, showing the record again brings back the 4x2 photo, so the
        ' trial state must be put back.
        Show()
        Assert.Equal(New Size(4, 2), CType(Launched.Image, Image).Size)
    End Sub
End Class
