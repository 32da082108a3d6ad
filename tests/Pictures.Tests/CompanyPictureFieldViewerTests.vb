' 095 CompanyPictureFieldViewer: the company's picture fields (Logo, Building) one at a time on the
' company layout, titles and rotations kept in the bound text field (Picture Titles).
<Collection("Host")>
Public Class CompanyPictureFieldViewerTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' Fixture.LayoutControl finds the viewer placed on the launched company layout by this full
    ''' type name.
    ''' </summary>
    Private Const Viewer As String = "Fenmelix.Company_PictureFieldViewer.CustomComponent.CompanyPictureFieldViewer"
    Private ReadOnly Fixture As HostFixture
    Private ReadOnly Companies As Object

    ''' <summary>The first company has a 4x2 logo and a 3x3 building picture.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        Companies = fixture.App.ApplicationState.CurrentCompanyList
        Companies(0).Fields("Logo") = New Bitmap(4, 2)
        Companies(0).Fields("Building") = New Bitmap(3, 3)
        ' The constructor starts with no titles stored, so the first asserts show what the viewer
        ' does with an empty field.
        Show(Nothing)
    End Sub

    ''' <summary>Stores the titles field of the first company and moves the layout onto it.</summary>
    Private Sub Show(ByVal titles As String)
        ' The titles are stored before the round trip of records, so the viewer reads them when it
        ' binds again to Companies(0).
        Dim state = Fixture.App.ApplicationState
        Companies(0).Fields("Picture Titles") = titles
        state.CurrentCompany = Companies(1)
        state.CurrentCompany = Companies(0)
    End Sub

    Private ReadOnly Property Launched As Object
        Get
            Return Fixture.LayoutControl(Viewer)
        End Get
    End Property

    Private ReadOnly Property Titles As String
        Get
            Return CStr(Companies(0).Fields("Picture Titles"))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the first company's fields are cleared here.
        For Each f In {"Logo", "Building", "Picture Titles"}
            Companies(0).Fields(f) = Nothing
        Next
    End Sub

    <Fact>
    Public Sub ShowsThePictureFieldsOneAtATime()
        ' Two picture fields, Logo and Building, give the counter "1 of 2". With no title stored,
        ' the title box shows the field's name.
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Logo", Launched.txtTitle.Text)
        ' img.a is read as the image the picture control currently shows.
        Assert.Equal(New Size(4, 2), CType(Launched.img.a, Image).Size)
        Dim first As Control = Launched.img
        Click(Launched.btnForward)
        Assert.Equal("2 of 2", Launched.lblScroller.Text)
        ' The picture shown before is released, not left to hold its window.
        Assert.True(first.IsDisposed)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub TitleAndRotationAreKeptInTheField()
        Launched.txtTitle.Text = "Our logo"
        Menu(Launched, "mnu180").PerformClick()
        ' The field starts with "^^" and holds one entry per picture, separated by "|", each as
        ' field name, tab, title, tab, rotation. The 180-degree turn is stored as 2 and the
        ' untouched Building entry as an empty title and 0.
        Assert.Equal("^^TBL_COMPANY.LOGO" & vbTab & "Our logo" & vbTab & "2|TBL_COMPANY.BUILDING" & vbTab & vbTab & "0", Titles)
        ' Storing the text again and returning to the record shows the title is read back from the
        ' field.
        Show(Titles)
        Assert.Equal("Our logo", Launched.txtTitle.Text)
        ' "|" and tabs, the field's separators, are dropped from a typed title.
        Launched.txtTitle.Text = "Our|logo" & vbTab
        Assert.Equal("^^TBL_COMPANY.LOGO" & vbTab & "Ourlogo" & vbTab & "2|TBL_COMPANY.BUILDING" & vbTab & vbTab & "0", Titles)
    End Sub

    <Fact>
    Public Sub SortReordersThePictures()
        Run("frmSort", Sub(f)
                           ' Index 1 is Building. Moving it up and confirming puts its entry first
                           ' in the stored field.
                           Find(Of ListBox)(f, "lstImages").SelectedIndex = 1
                           Find(Of Button)(f, "btnUp").PerformClick()
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub, Sub() Menu(Launched, "mnuSort").PerformClick())
        Assert.StartsWith("^^TBL_COMPANY.BUILDING", Titles)
    End Sub

    <Fact>
    Public Sub PictureClickOpensTheViewer()
        Launched.txtTitle.Text = "Our logo"
        Dim title As String = Nothing, shown As Image = Nothing
        ' frmView takes the picture's title as its caption and shows the picture in ScaleImage1.
        Run("frmView", Sub(f)
                           title = f.Text
                           shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a
                       End Sub, Sub() Click(Launched.img))
        Assert.Equal("Our logo", title)
        Assert.Equal(New Size(4, 2), shown.Size)
        ' A rotated picture opens as it is shown.
        Menu(Launched, "mnu90R").PerformClick()
        Run("frmView", Sub(f) shown = CObj(f.Controls.Find("ScaleImage1", True)(0)).a, Sub() Click(Launched.img))
        ' One right turn swaps the 4x2 picture to 2x4 in the opened viewer.
        Assert.Equal(New Size(2, 4), shown.Size)
    End Sub

    <Fact>
    Public Sub ACompanyWithoutPicturesTakesAClickAndATitle()
        ' The second company has no pictures. Clicking and typing must not fail, and no titles
        ' field is written for it.
        Fixture.App.ApplicationState.CurrentCompany = Companies(1)
        Click(Launched.img)
        Launched.txtTitle.Text = "Front"
        Assert.Null(Companies(1).Fields("Picture Titles"))
    End Sub

    <Fact>
    Public Sub PlacedOnALayoutItAsksForThePictureFieldsWhenFirstDrawn()
        ' Fixture.Designer places the viewer on a design surface. The field dialog is expected on
        ' its first paint, which Paint triggers below.
        Dim d = Fixture.Designer(Viewer)
        Try
            Dim offered As String() = Nothing
            Run("FrmFields", Sub(f)
                                 Dim source = Find(Of ListBox)(f, "lstSource")
                                 offered = source.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToArray()
                                 ' Only Building is added, so it becomes Field0 and Field1 stays
                                 ' empty.
                                 source.SelectedIndex = Array.IndexOf(offered, "Building")
                                 Find(Of Button)(f, "btnAdd").PerformClick()
                                 Find(Of Button)(f, "btnOK").PerformClick()
                             End Sub, Sub() Paint(d.Control))
            Assert.Equal({"Building", "Logo"}, offered)
            Dim placed As Object = d.Control
            Assert.Equal("Building", placed.Field0.ToString())
            Assert.Null(placed.Field1)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AUserWithAPasswordLogsOnInTheLogonWindowAndPicksThePictureFields()
        Dim bound = {"CompanyFieldDescriptor", "Field0", "Field1"}
        ' LogOnAs switches to a user with a password, given the properties the viewer binds, so
        ' the field dialog is preceded by the FormLogon window, which EnterPassword answers.
        LogOnAs(Fixture.App, "Allison Mikola", "secret", Launched, "Company", bound)
        Dim d = Fixture.Designer(Viewer)
        Try
            Dim offered As String() = Nothing
            ' The extra condition makes Run treat FrmFields as ready only once lstSource holds
            ' items.
            Run("FormLogon", AddressOf EnterPassword,
                Sub() Run("FrmFields", Sub(f)
                                           Dim source = Find(Of ListBox)(f, "lstSource")
                                           offered = source.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToArray()
                                           source.SelectedIndex = Array.IndexOf(offered, "Building")
                                           Find(Of Button)(f, "btnAdd").PerformClick()
                                           Find(Of Button)(f, "btnOK").PerformClick()
                                       End Sub, Sub() Paint(d.Control), Function(f) Find(Of ListBox)(f, "lstSource").Items.Count > 0))
            Assert.Equal({"Building", "Logo"}, offered)
            Assert.Equal("Building", CObj(d.Control).Field0.ToString())
        Finally
            d.Surface.Dispose()
            ' The user is switched back to one with no password even on failure, so later tests
            ' meet no logon window.
            LogOnAs(Fixture.App, "Chris Huffman", "", Launched, "Company", bound)
        End Try
    End Sub

    <Fact>
    Public Sub EntriesOfFieldsNotShownAreDroppedFromTheField()
        ' This stored field holds an entry for a field not on the layout (OLD) and a Logo entry
        ' with title "Mine" and rotation 1.
        Show("^^TBL_COMPANY.OLD" & vbTab & "x" & vbTab & "0|TBL_COMPANY.LOGO" & vbTab & "Mine" & vbTab & "1")
        ' Showing the record rewrites the field: the OLD entry is gone, the Logo entry is kept,
        ' and Building is added with an empty title and 0.
        Assert.Equal("^^TBL_COMPANY.LOGO" & vbTab & "Mine" & vbTab & "1|TBL_COMPANY.BUILDING" & vbTab & vbTab & "0", Titles)
        Assert.Equal("Mine", Launched.txtTitle.Text)
        ' Rotation 1, one right turn, shows the 4x2 logo as 2x4.
        Assert.Equal(New Size(2, 4), CType(Launched.img.a, Image).Size)
    End Sub

    <Fact>
    Public Sub AnEntryOfATitleStoredWithATabIsDroppedFromTheField()
        ' As the earlier release stored the typed title "Front<Tab>Left".
        Dim opened = ModalWindows.Answer(Sub() Show("^^TBL_COMPANY.LOGO" & vbTab & "Front" & vbTab & "Left" & vbTab & "1"))
        ' ModalWindows.Answer returns the windows opened during the action, and none may appear.
        Assert.Empty(opened)
        ' An entry with an extra tab is replaced by the default entry for Logo, an empty title and
        ' rotation 0, while both pictures are still counted.
        Assert.Equal("^^TBL_COMPANY.LOGO" & vbTab & vbTab & "0|TBL_COMPANY.BUILDING" & vbTab & vbTab & "0", Titles)
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverPicturesAreWithheld()
        WithTrialOver("PVP", Sub()
                                 ' PlaceLike puts a fresh viewer, bound to the listed properties,
                                 ' on the company view while the trial is over. The new control
                                 ' shows lblMissing and has no picture control.
                                 Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Company"), "CompanyFieldDescriptor", "Field0", "Field1")
                                 Try
                                     Assert.Contains("The trial version is now expired.", placed.lblMissing.Text)
                                     Assert.Null(placed.img)
                                 Finally
                                     ' The placed viewer is removed from its parent and disposed,
                                     ' so the view is left as it was.
                                     placed.Parent.Controls.Remove(placed)
                                     placed.Dispose()
                                 End Try
                             End Sub)
    End Sub

    Private Shared Sub Paint(ByVal c As Control)
        Using g = c.CreateGraphics()
            ' OnPaint is protected, so it is invoked by reflection with a Graphics from
            ' CreateGraphics. The Using block releases that Graphics.
            GetType(Control).GetMethod("OnPaint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New PaintEventArgs(g, c.ClientRectangle)})
        End Using
    End Sub

    <Fact>
    Public Sub RefreshShowsAPictureChangedInTheRecord()
        Companies(0).Fields("Logo") = New Bitmap(5, 1)
        ' No change of record happens here, so only the Refresh item can bring in the new 5x1
        ' logo.
        Menu(Launched, "mnuRefresh").PerformClick()
        Assert.Equal(New Size(5, 1), CType(Launched.img.a, Image).Size)
    End Sub
End Class
