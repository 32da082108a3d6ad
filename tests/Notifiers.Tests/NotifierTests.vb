' 036 Notifier: the icon of the first of ten conditions that a field of the current contact, company
' or group meets, polled each second; right-click menu; designer asks the layout type and the field.
Imports ActHost
Imports Fenmelix.Notifier
Imports Fenmelix.Notifier.CustomComponent

<Collection("Host")>
Public Class NotifierTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ' Runs before every test because xUnit builds a new instance for each one.
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property State As Act.UI.ApplicationState
        Get
            Return Fixture.App.ApplicationState
        End Get
    End Property

    Private Function Field(ByVal name As String) As Act.Framework.Contacts.ContactFieldDescriptor
        Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptors().Single(Function(f) f.DisplayName = name)
    End Function

    ''' <summary>Shows the contact, moving away first so that the layout reloads it.</summary>
    Private Sub Show(ByVal index As Integer)
        State.CurrentContact = State.CurrentContactList((index + 1) Mod 3)
        State.CurrentContact = State.CurrentContactList(index)
    End Sub

    Private Shared Function Shown(ByVal n As Notifier) As Integer
        ' 0 for no image; otherwise 16 or 32, which tells which icon size was chosen.
        Return If(n.Image Is Nothing, 0, n.Image.Width)
    End Function

    ''' <summary>A Notifier placed on the contact layout, bound to the field with the conditions and icons.</summary>
    Private Function Place(ByVal fieldName As String, ByVal ParamArray conditions As Object()) As Notifier
        Dim n As New Notifier With {.LayoutType = MyControlDesigner.LayoutType.Contact, .ContactFieldDescriptor = Field(fieldName)}
        ' Arguments come in (condition, icon) pairs, and integer division drops an odd trailing
        ' argument; four arguments fill Condition1/ImageCondition1Met and
        ' Condition2/ImageCondition2Met.
        For i = 0 To conditions.Length \ 2 - 1
            ' Property names are built from the 1-based pair number, and GetProperty returns
            ' Nothing when no property has that name.
            n.GetType().GetProperty("Condition" & (i + 1)).SetValue(n, conditions(2 * i))
            n.GetType().GetProperty("ImageCondition" & (i + 1) & "Met").SetValue(n, conditions(2 * i + 1))
        Next
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(n)
        Return n
    End Function

    Private Sub Remove(ByVal n As Notifier)
        n.Parent.Controls.Remove(n) : n.Dispose()
    End Sub

    <Fact>
    Public Sub IconOfTheFirstConditionMetFollowsTheContact()
        Dim n = CType(Fixture.LayoutControl(GetType(Notifier).FullName), Notifier)
        Show(0)
        ' With the launched control, contact 0 shows the 16-pixel icon, contact 2 the 32-pixel one
        ' and contact 1 none.
        Assert.Equal(16, Shown(n))
        Show(2)
        Assert.Equal(32, Shown(n))
        Show(1)
        Assert.Equal(0, Shown(n))
    End Sub

    <Fact>
    Public Sub PollsTheFieldAndRedrawsWhenItChanges()
        Dim n = CType(Fixture.LayoutControl(GetType(Notifier).FullName), Notifier)
        Dim status = Field("ID/Status")
        Show(1)
        Try
            ' The record changes without any change of contact, so only the control's own polling
            ' can update the icon; WaitFor retries until it does.
            status.SetValue(State.CurrentContact, "Vendor")
            Assert.True(WaitFor(Function() Shown(n) = 32))
        Finally
            ' Contact 1 is the one shown, so this puts back the status that it started with.
            status.SetValue(State.CurrentContactList(1), "Prospect")
        End Try
        Assert.True(WaitFor(Function() Shown(n) = 0))
    End Sub

    <Fact>
    Public Sub RightClickOffersManualAndAboutWithTheTrialDays()
        TrialUsed(3)
        Dim n = Place("ID/Status", "=Customer", NotifierControl.NotifierIcon.Green32)
        Try
            Show(0)
            Dim menu = MenuOf(n, Find(Of PictureBox)(n, "PictureBox1"))
            Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
            Dim about As String = Nothing
            ' The handler reads the version label and then closes the form.
            Assert.Equal({"FormAboutReg"}, Answer(Sub() menu.MenuItems(2).PerformClick(), [When]("FormAboutReg", Sub(f)
                                                                                                                   about = Find(Of Label)(f, "lblVersion").Text
                                                                                                                   f.Close()
                                                                                                               End Sub)))
            ' Three days used leaves 18, so the trial counted here is 21 days.
            Assert.Equal("Version: 4.4.0 - trial: 18 days left", about)
        Finally
            Remove(n) : TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverItShowsTheUnregisteredIconAndAnyClickOpensRegistration()
        TrialUsed(22)
        Dim n = Place("ID/Status", "=Customer", NotifierControl.NotifierIcon.Green16)
        Try
            Show(0)
            Assert.NotNull(n.Image)
            ' After the trial an icon still shows, but not the 16-pixel icon of the condition that
            ' was met.
            Assert.NotEqual(16, Shown(n))
            ' After the trial a left click on the icon also opens FormAboutReg.
            Assert.Equal({"FormAboutReg"}, Answer(Sub() Press(Find(Of PictureBox)(n, "PictureBox1"), MouseButtons.Left)))
        Finally
            Remove(n) : TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheLayoutTypeAndTheField()
        Dim d As LayoutDesigner = Nothing
        Dim seen = Answer(Sub() d = New LayoutDesigner(GetType(Notifier)),
                          [When]("frmChooseLayoutType", Sub(f)
                                                            Find(Of RadioButton)(f, "rbCompany").Checked = True
                                                            Find(Of Button)(f, "btnOK").PerformClick()
                                                        End Sub),
                          [When]("FrmFields", Sub(f)
                                                  Dim list = Find(Of ListBox)(f, "ListBox1")
                                                  list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Industry")
                                                  Find(Of Button)(f, "btnOK").PerformClick()
                                              End Sub))
        Try
            Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen)
            Dim n = CType(d.Control, Notifier)
            Assert.Equal(MyControlDesigner.LayoutType.Company, n.LayoutType)
            Assert.Equal("Industry", n.CompanyFieldDescriptor.DisplayName)
            ' Choosing a company layout fills only CompanyFieldDescriptor and leaves the contact
            ' field Nothing.
            Assert.Null(n.ContactFieldDescriptor)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    ''' <summary>Conditions: dates compare by day with Now(±n), numbers as numbers, the rest as text;
    ''' the first condition met wins and an empty field meets none but "=".</summary>
    <Fact>
    Public Sub ConditionsCompareDatesNumbersAndTextInTheirOrder()
        Dim age = Field("Age")
        Dim born = Field("Birth Date")
        Dim chris = State.CurrentContactList(0)
        Try
            age.SetValue(chris, 10)
            ' Age 10 meets both conditions, and the first one wins, so the icon is Red16 even
            ' though ">0" is met too.
            Dim numbers = Place("Age", ">9", NotifierControl.NotifierIcon.Red16, ">0", NotifierControl.NotifierIcon.Red32)
            ' The stored birth date is long before yesterday, so ">=Now(-1)" fails and the second
            ' condition gives Red16.
            Dim dates = Place("Birth Date", ">=Now(-1)", NotifierControl.NotifierIcon.Red32, "<Now(-1)", NotifierControl.NotifierIcon.Red16)
            ' The title has a value, so "=" fails and "<>" gives Red32.
            Dim empty = Place("Title", "=", NotifierControl.NotifierIcon.Red16, "<>", NotifierControl.NotifierIcon.Red32)
            Show(0)
            Assert.Equal(16, Shown(numbers))
            Assert.Equal(16, Shown(dates))
            Assert.Equal(32, Shown(empty))
            ' 23:00 yesterday is on the day Now(-1), so ">=Now(-1)" now holds and gives Red32.
            born.SetValue(chris, Date.Today.AddDays(-1).AddHours(23))
            ' With 9, ">9" fails and ">0" gives Red32.
            age.SetValue(chris, 9)
            ' An empty title meets "=", so Red16 shows.
            Field("Title").SetValue(chris, Nothing)
            Show(0)
            Assert.Equal(32, Shown(numbers))
            Assert.Equal(32, Shown(dates))
            Assert.Equal(16, Shown(empty))
            For Each c In {numbers, dates, empty} : Remove(c) : Next
        Finally
            ' Puts back the fixed starting values that the other tests expect.
            age.SetValue(chris, Nothing) : born.SetValue(chris, #5/14/1970#) : Field("Title").SetValue(chris, "President")
        End Try
    End Sub

    ''' <summary>A Custom icon whose file is unset, or is no image, shows no icon and leaves the file free.</summary>
    <Fact>
    Public Sub ACustomIconUnsetOrUnreadableShowsNoneAndLeavesTheFileFree()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "notifier-icon.png")
        ' The file exists but holds text, so it cannot load as an image.
        IO.File.WriteAllText(file, "not an image")
        Dim unset = Place("ID/Status", "=Customer", NotifierControl.NotifierIcon.Custom)
        Dim bad = Place("ID/Status", "=Customer", NotifierControl.NotifierIcon.Custom)
        bad.CustomImageCondition1 = file
        Try
            Show(0)
            Assert.Equal(0, Shown(unset))
            Assert.Equal(0, Shown(bad))
            ' Opening with FileShare.None throws IOException if the control still holds the file
            ' open; disposing the stream at once releases it again.
            IO.File.Open(file, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None).Dispose()
        Finally
            Remove(unset) : Remove(bad) : IO.File.Delete(file)
        End Try
    End Sub
End Class
