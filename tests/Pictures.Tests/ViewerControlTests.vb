' 070 PictureViewer (ViewerControl): the Advanced Layout Tools pack's gallery of the pictures (files
' or web addresses) listed in a contact field, placed by the launcher bound to Pictures.
Imports System.Net

<Collection("Host")>
Public Class ViewerControlTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' Full type name of this gallery viewer, which Launched passes to Fixture.LayoutControl.
    ''' </summary>
    Private Const Viewer As String = "Fenmelix.PictureViewer.ViewerControl.CustomComponent.PictureViewer"
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' Paths returned by PictureFile for a 4x2 and a 3x3 picture, used both in the field text and
    ''' in comparisons.
    ''' </summary>
    Private ReadOnly A, B As String
    Private ReadOnly Contacts As Object

    ''' <summary>Two small pictures (4x2 and 3x3) that the first contact's Pictures field lists.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        A = PictureFile("a.png", 4, 2) : B = PictureFile("b.png", 3, 3)
        Contacts = fixture.App.ApplicationState.CurrentContactList
        ' Field value of two entries, A titled Front and B titled Back, both with 0 quarter turns,
        ' in the "^^"-marked, "|"-joined, tab-split form.
        Show("^^" & A & vbTab & "Front" & vbTab & "0|" & B & vbTab & "Back" & vbTab & "0")
    End Sub

    ''' <summary>
    ''' Writes the field on the first contact, then makes the second and the first contact current
    ''' in turn, so the viewer reloads the first contact.
    ''' </summary>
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

    ''' <summary>
    ''' Runs after every test and empties the first contact's Pictures field; the files themselves
    ''' are left alone.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Contacts(0).Fields("Pictures") = Nothing
    End Sub

    <Fact>
    Public Sub ShowsTheFieldsPicturesWithCounterAndButtons()
        Assert.Equal("1 of 2", Launched.lblScroller.Text)
        Assert.Equal("Front", Launched.txtTitle.Text)
        Assert.Equal(New Size(4, 2), CType(Launched.img.a, Image).Size)
        ' Keeps the picture control in use now. After moving to another picture, the test can show
        ' that this control was disposed and a different one is shown.
        Dim first As Control = Launched.img
        Click(Launched.btnLast)
        Assert.Equal("2 of 2", Launched.lblScroller.Text)
        ' The picture shown before is released, not left to hold its window.
        Assert.True(first.IsDisposed)
        Assert.False(Launched.btnForward.Enabled)
        ' Moving back to the first picture shows its Front title again.
        Click(Launched.btnFirst)
        Assert.Equal("Front", Launched.txtTitle.Text)
    End Sub

    <Fact>
    Public Sub AddRotateAndRemoveRewriteTheField()
        Dim c = PictureFile("c.png", 2, 2)
        ' The added file becomes the third and current entry. A left turn then stores 3 in that
        ' entry.
        ChooseFile(c, Sub() Menu(Launched, "mnuAdd").PerformClick())
        Assert.Equal("3 of 3", Launched.lblScroller.Text)
        Menu(Launched, "mnu90L").PerformClick()
        Assert.EndsWith("|" & c & vbTab & vbTab & "3", Field)
        Run("MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes, Sub() Menu(Launched, "mnuRemove").PerformClick())
        ' Removing the added picture gives back exactly the starting text. The count returns to
        ' two and the view moves to the last remaining picture.
        Assert.Equal("^^" & A & vbTab & "Front" & vbTab & "0|" & B & vbTab & "Back" & vbTab & "0", Field)
        Assert.Equal("2 of 2", Launched.lblScroller.Text)
    End Sub

    <Fact>
    Public Sub AddFromTheWebDownloadsThePictureAndKeepsItsAddress()
        ' Address on a port nothing else is bound to, so the test's own listener can answer it.
        Dim url = "http://localhost:" & FreePort() & "/"
        Dim asked As Form = Nothing
        Using server As New HttpListener()
            server.Prefixes.Add(url)
            server.Start()
            ' Every request gets picture B until the server is closed.
            Dim serve As AsyncCallback = Sub(r)
                                             ' The first call comes with Nothing and only starts
                                             ' waiting. Each later call answers one request with
                                             ' B's bytes, then waits again.
                                             Try
                                                 If r IsNot Nothing Then
                                                     Dim ctx = server.EndGetContext(r)
                                                     Dim data = IO.File.ReadAllBytes(B)
                                                     ctx.Response.OutputStream.Write(data, 0, data.Length)
                                                     ctx.Response.Close()
                                                 End If
                                                 ' Waiting again before returning keeps the server
                                                 ' answering. Once Using closes the listener this
                                                 ' throws, and the empty catches end the loop.
                                                 server.BeginGetContext(serve, Nothing)
                                             Catch ex As ObjectDisposedException
                                             Catch ex As HttpListenerException
                                             End Try
                                         End Sub
            ' Starts the serving loop before the web window asks for its picture.
            serve(Nothing)
            Run("frmImageFromWeb", Sub(f)
                                       asked = f
                                       ' Any path on the server gets B's bytes, so d.png arrives
                                       ' as a 3x3 picture.
                                       Find(Of TextBox)(f, "txtURL").Text = url & "d.png"
                                       Find(Of Button)(f, "btnOK").PerformClick()
                                   End Sub, Sub() Menu(Launched, "mnuAddFromWeb").PerformClick())
        End Using
        ' The field keeps the web address, not a local copy's path, as the new entry's first part,
        ' with an empty title and 0 turns.
        Assert.EndsWith("|" & url & "d.png" & vbTab & vbTab & "0", Field)
        Assert.Equal("3 of 3", Launched.lblScroller.Text)
        Assert.Equal(New Size(3, 3), CType(Launched.img.a, Image).Size)
        ' The web window is gone once OK has added the picture.
        Assert.True(asked.IsDisposed)
    End Sub

    <Fact>
    Public Sub AWebAddressThatCantBeHadIsRefusedWithItsReason()
        Dim seen As New List(Of String)
        Run("frmImageFromWeb", Sub(f)
                                   ' The port is free and nothing listens on it, so the download
                                   ' fails.
                                   Find(Of TextBox)(f, "txtURL").Text = "http://localhost:" & FreePort() & "/none.png"
                                   ' Pressing OK makes a message box appear; its caption is
                                   ' recorded.
                                   Run("MessageBoxForm", Sub(m) seen.Add(m.Text), Sub() Find(Of Button)(f, "btnOK").PerformClick())
                                   ' The window's result is still None after the failure, so the
                                   ' address is not taken.
                                   seen.Add(f.DialogResult.ToString())
                               End Sub, Sub() Menu(Launched, "mnuAddFromWeb").PerformClick())
        Assert.Equal({"Advanced Layout Tools", "None"}, seen)
        Assert.DoesNotContain("none.png", Field)
    End Sub

    <Fact>
    Public Sub SortAndPropertiesWorkOnThisViewersPictures()
        Run("frmSort", Sub(f)
                           Dim list = Find(Of ListBox)(f, "lstImages")
                           ' Each sort entry's Name is the title with the file name in brackets.
                           Assert.Equal({"Front (a.png)", "Back (b.png)"}, list.Items.Cast(Of Object)().Select(Function(x) CStr(CObj(x).Name)).ToArray())
                           list.SelectedIndex = 1
                           Find(Of Button)(f, "btnUp").PerformClick()
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub, Sub() Menu(Launched, "mnuSort").PerformClick())
        Assert.StartsWith("^^" & B & vbTab & "Back", Field)
        Dim size As String = Nothing
        ' After the sort B is current, so the properties window reports its 3 X 3 size.
        Run("frmProperties", Sub(f) size = Find(Of Label)(f, "lblSize").Text, Sub() Menu(Launched, "mnuProperties").PerformClick())
        Assert.Equal("3 X 3", size)
    End Sub

    <Fact>
    Public Sub PictureClickOpensTheZoomWindowOrTheProgram()
        Dim view As Form = Nothing
        Run("frmView", Sub(f) view = f, Sub() Click(Launched.img))
        Assert.Contains("Front", view.Text)
        ' The zoom window is disposed once the run has dealt with it.
        Assert.True(view.IsDisposed)
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksForTheTextFieldThatHoldsTheList()
        Dim designer As ActHost.LayoutDesigner = Nothing, fields As Form = Nothing
        Dim offered As String() = Nothing
        Run("FormFields", Sub(f)
                              fields = f
                              Dim list = Find(Of ListBox)(f, "ListBox1")
                              ' The designer offers its fields by DisplayName. The Pictures field
                              ' is found in that list by name, not by position.
                              offered = list.Items.Cast(Of Object)().Select(Function(x) CStr(CObj(x).DisplayName)).ToArray()
                              list.SelectedIndex = Array.IndexOf(offered, "Pictures")
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub, Sub() designer = New ActHost.LayoutDesigner(CType(Launched, Control).GetType(), Fixture.App.DetailViews("Contact")))
        Try
            ' Only text fields are offered: Picture Titles is there, while the picture field Photo
            ' and the date field Birth Date are not.
            Assert.Contains("Picture Titles", offered)
            Assert.DoesNotContain("Photo", offered)
            Assert.DoesNotContain("Birth Date", offered)
            ' The placed viewer is bound to the field chosen in the window, whose name is
            ' TBL_CONTACT.CUST_PICTURES.
            Assert.Equal("TBL_CONTACT.CUST_PICTURES", CObj(designer.Control).FieldDescriptor.Name)
            Assert.True(fields.IsDisposed)
        Finally
            ' The designer's surface is disposed even if an assertion fails.
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AFileNoLongerThereIsNamedInsteadOfShown()
        Dim gone = IO.Path.Combine(IO.Path.GetTempPath(), "PictureViewerTests", "gone.png")
        Show("^^" & gone & vbTab & vbTab & "0")
        ' Only checks that the missing file's path appears in the label; the label may hold more
        ' text around it.
        Assert.Contains(gone, CStr(Launched.lblMissing.Text))
        Assert.Equal("1 of 1", Launched.lblScroller.Text)
    End Sub

    <Fact>
    Public Sub OnceThePacksTrialIsOverPicturesAreWithheldAndAClickOffersRegistration()
        ' The contact view's list component, kept so Finally can connect it again to its mutable
        ' entity list.
        Dim layout = Fixture.App.DetailViews("Contact").ListComponent
        Try
            WithTrialOver("810", Sub()
                                     ' A second viewer is placed with the launched one's
                                     ' FieldDescriptor while the pack's trial is over.
                                     Dim placed As Object = PlaceLike(Launched, Fixture.App.DetailViews("Contact"), "FieldDescriptor")
                                     Try
                                         Assert.Contains("The trial version is now expired.", placed.lblMissing.Text)
                                         Run("FormAboutReg", Sub(f) f.Close(), Sub() Click(placed.lblMissing))
                                     Finally
                                         ' The extra viewer is removed and disposed even on
                                         ' failure.
                                         placed.Parent.Controls.Remove(placed)
                                         placed.Dispose()
                                     End Try
                                 End Sub, AddressOf Fenmelix.ACTExpo.Crypto.EncryptString)
        Finally
            ' Placing the control reconnected the layout, which the launched viewer also checked.
            layout.Connect(layout.MutableEntityList)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the system for a free loopback port by binding to port 0. The listener is stopped at
    ''' once, leaving the port for the test's own server or for a request that nothing answers.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        ' In VB, assigning to the function's name sets its return value, here the port the system
        ' chose.
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function
End Class
