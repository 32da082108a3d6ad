' 099 EmailAddressesLookup: pasted or imported e-mail addresses become the current contact lookup.
' The matching runs as SQL on the host's database server, which the stand-in can't serve: here the
' lookup reports that no record was found and the window stays open for the list to be edited.
<Collection("Host")>
Public Class EmailAddressesLookupTests
    ''' <summary>
    ''' Caption of the add-on's command; CommandUrn searches every menu depth for it and returns
    ''' Nothing while the command is not on the menu bar.
    ''' </summary>
    Private Const Name As String = "E-mail Addresses Lookup"

    ''' <summary>Closes every message box that running shows; returns how many.</summary>
    Private Shared Function MessagesDuring(ByVal run As Action) As Integer
        ' A set, so a box that is still open on a later tick is counted once, not again for each
        ' Close.
        Dim seen As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 50}
            ' The ticks run on the UI thread while run's click pumps messages, so modal message
            ' boxes are closed as they appear.
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible).ToList()
                                           seen.Add(f) : f.Close()
                                       Next
                                   End Sub
            timer.Start()
            run()
        End Using
        Return seen.Count
    End Function

    <Fact>
    Public Sub CommandInCompanyListTakesPastedAndImportedAddressesAndLooksThemUp()
        Using fixture As New HostFixture()
            ' The command is only on the menus once the Company list view is shown.
            Assert.Null(Dialogs.CommandUrn(fixture.App, Name))
            fixture.App.ShowListView("Company")
            Dim urn = Dialogs.CommandUrn(fixture.App, Name)
            Assert.NotNull(urn)
            ' Kept to check later that the failed lookup leaves the current contact list as the
            ' very same object.
            Dim before = fixture.App.ApplicationState.CurrentContactList
            Dim messages = 0, stayedOpen = False, imported As String = Nothing
            Dialogs.Run("frmInterface", Sub(f)
                                            Dim emails = Dialogs.Find(Of TextBox)(f, "txtEmails")
                                            ' The pasted line ends with a line break, so imported
                                            ' addresses start on their own line.
                                            emails.Text = "brian@example.org" & vbCrLf
                                            Dim file = IO.Path.GetTempFileName()
                                            IO.File.WriteAllLines(file, {"allison@example.com", "chris@example.com"})
                                            ' The Import button opens a file dialog, which
                                            ' ChooseFile answers with the temporary file's path.
                                            Dialogs.ChooseFile(file, Sub() Dialogs.Find(Of Button)(f, "btnImport").PerformClick())
                                            imported = emails.Text
                                            ' The lookup reports its outcome in one or more
                                            ' message boxes; each is closed and counted while the
                                            ' click runs.
                                            messages = MessagesDuring(Sub() Dialogs.Find(Of Button)(f, "btnLookup").PerformClick())
                                            stayedOpen = f.Visible
                                        End Sub, Sub() fixture.App.RunCommand(urn))
            ' Pasted text first, then each line of the file, every line ending in CRLF.
            Assert.Equal("brian@example.org" & vbCrLf & "allison@example.com" & vbCrLf & "chris@example.com" & vbCrLf, imported)
            Assert.True(messages > 0)
            Assert.True(stayedOpen)
            Assert.Same(before, fixture.App.ApplicationState.CurrentContactList)
        End Using
    End Sub

    <Fact>
    Public Sub AddressListKeepsOnlyAddressCharactersAndTheLineSeparator()
        Using fixture As New HostFixture()
            ' The window is created directly by reflection, not through the command, so CleanInput
            ' can be called late-bound without showing it.
            Using f = CType(Activator.CreateInstance(AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType("Fenmelix.EmailAddressesLookup.frmInterface")).First(Function(t) t IsNot Nothing)), Form)
                Dim clean = Function(s As String) CStr(CObj(f).CleanInput(s))
                Assert.Equal("a.b@c-d.com|e_f@g.org", clean("a.b@c-d.com|e_f@g.org"))
                Assert.Equal("x@y.comDROPTABLE", clean(" x@y.com');DROP TABLE" & vbLf))
                Assert.Equal("", clean("'"","";"))
            End Using
        End Using
    End Sub
End Class
