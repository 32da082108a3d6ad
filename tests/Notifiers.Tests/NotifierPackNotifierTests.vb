' 072 Notifier Pack notifier: the icon of the first of ten conditions that a field of the current record
' meets; the condition rule with dates, Now(n), anniversaries, numbers and text.
Imports ActHost
Imports Fenmelix.NotifierPack.NotifierControl
Imports Fenmelix.NotifierPack.NotifierControl.Component
Imports Microsoft.Win32

<Collection("Host")>
Public Class NotifierPackNotifierTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ' Runs before every test, so a trial age left over from one test cannot reach the next.
        PackTrialUsed(Nothing)
    End Sub

    ''' <summary>The pack's trial (product code 810) as begun that many days ago; Nothing starts it anew.</summary>
    Private Shared Sub PackTrialUsed(ByVal days As Integer?)
        ' Value names and values both pass through the same EncryptString, so neither is written
        ' to the registry in plain text.
        Dim crypt = Function(t As String) Fenmelix.ACTExpo.Crypto.EncryptString(t)
        Using first = Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            If days Is Nothing Then
                ' DeleteValue with False does not throw when the value is absent, so resetting an
                ' already reset trial is harmless.
                first.DeleteValue(crypt("FirstRun810"), False) : last.DeleteValue(crypt("LastRun810"), False)
            Else
                ' The first run is dated days back from now in the local ToString format, and the
                ' last run now; with 22 the first run lies 22 days in the past.
                first.SetValue(crypt("FirstRun810"), crypt(Now.AddDays(-days.Value).ToString()))
                last.SetValue(crypt("LastRun810"), crypt(Now.ToString()))
            End If
        End Using
    End Sub

    Private ReadOnly Property State As Act.UI.ApplicationState
        Get
            Return Fixture.App.ApplicationState
        End Get
    End Property

    Private ReadOnly Property Placed As Notifier
        Get
            Return CType(Fixture.LayoutControl(GetType(Notifier).FullName), Notifier)
        End Get
    End Property

    Private Function Field(ByVal name As String) As Act.Framework.Contacts.ContactFieldDescriptor
        ' Single throws when no field, or more than one, has that display name.
        Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptors().Single(Function(f) f.DisplayName = name)
    End Function

    ''' <summary>Shows the contact, moving away first so that the layout reloads it.</summary>
    Private Sub Show(ByVal index As Integer)
        State.CurrentContact = State.CurrentContactList((index + 1) Mod 3)
        State.CurrentContact = State.CurrentContactList(index)
    End Sub

    Private Shared Function Shown(ByVal n As Notifier) As Integer
        ' Width stands for the icon size: 0 for no image, otherwise 16 or 32, which the tests read
        ' as the met and unmet icons.
        Return If(n.Image Is Nothing, 0, n.Image.Width)
    End Function

    ''' <summary>Whether the condition holds for a contact whose field has the value: a notifier on the
    ''' contact layout shows its 16-pixel icon when it does, its 32-pixel one for none met.</summary>
    Private Function Met(ByVal fieldName As String, ByVal condition As String, ByVal value As Object) As Boolean
        ' Contact 2 serves as the scratch record; its field value is saved first and put back in
        ' Finally, even when an assertion fails.
        Dim f = Field(fieldName), contact = State.CurrentContactList(2)
        Dim before = f.GetValue(contact)
        ' A single condition with differently sized icons: 16 pixels means met and 32 means not
        ' met.
        Dim n As New Notifier With {.FieldDescriptor = f, .Condition01 = condition, .ImageCondition01Met = NotifierControl.NotifierIcon.Green16, .ImageNoConditionMet = NotifierControl.NotifierIcon.Red32}
        Try
            f.SetValue(contact, value)
            Fixture.App.DetailViews("Contact").PlaceLayoutControl(n)
            Show(2)
            ' Requiring some icon means that a False result is a real "not met" rather than a
            ' notifier that drew nothing.
            Assert.NotEqual(0, Shown(n))
            Return Shown(n) = 16
        Finally
            f.SetValue(contact, before)
            n.Parent.Controls.Remove(n) : n.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub IconOfTheFirstConditionMetFollowsTheContact()
        Dim birth = Field("Birth Date"), chris = State.CurrentContactList(0)
        Dim before = birth.GetValue(chris)
        Show(0)
        ' Contact 0 starts with the 32-pixel icon and contact 1 with no icon.
        Assert.Equal(32, Shown(Placed))
        Show(1)
        Assert.Equal(0, Shown(Placed))
        Try
            ' Born before 1980 and born on this day: the first condition's icon.
            birth.SetValue(chris, New Date(1970, Today.Month, Today.Day))
            Show(0)
            Assert.Equal(16, Shown(Placed))
        Finally
            birth.SetValue(chris, before)
        End Try
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverNoIconShows()
        Try
            PackTrialUsed(22)
            Show(0)
            Assert.Equal(0, Shown(Placed))
        Finally
            PackTrialUsed(Nothing)
        End Try
        ' After the reset, contact 0 shows its 32-pixel icon again, so the reset takes effect at
        ' once.
        Show(0)
        Assert.Equal(32, Shown(Placed))
    End Sub

    <Fact>
    Public Sub DatesCompareByDayAndNowTakesAnOffsetInDays()
        ' One hour past midnight today still equals Now, because dates compare by day.
        Assert.True(Met("Birth Date", "=Now", Today.AddHours(1)))
        Assert.True(Met("Birth Date", ">=Now(-2)", Today.AddDays(-2)))
        ' 23:00 on the day two days back is not after Now(-2), because the hour is ignored.
        Assert.False(Met("Birth Date", ">Now(-2)", Today.AddDays(-2).AddHours(23)))
        ' Two days ahead is before Now(3).
        Assert.True(Met("Birth Date", "<Now(3)", Today.AddDays(2)))
    End Sub

    <Fact>
    Public Sub AnniversaryIgnoresTheYearAndTakesAnOffsetInDays()
        Assert.True(Met("Birth Date", "=isAnniversary", Today.AddYears(-40)))
        ' One day off, even with the year ignored, is not an anniversary.
        Assert.False(Met("Birth Date", "=isAnniversary", Today.AddDays(1).AddYears(-40)))
        Assert.True(Met("Birth Date", "=isAnniversary(-3)", Today.AddDays(-3).AddYears(-40)))
    End Sub

    <Fact>
    Public Sub NumbersCompareAsNumbersAndAnEmptyFieldCountsAsZero()
        ' As numbers 9 >= 10 is false; as text "9" would sort after "10", so this tells the two
        ' comparisons apart.
        Assert.False(Met("Age", ">=10", "9"))
        ' "=>" is accepted in the same way as ">=".
        Assert.True(Met("Age", "=>10", "12"))
        ' An empty Age counts as 0, and 0 < 5.
        Assert.True(Met("Age", "<5", ""))
        ' The empty value counts as 0, so <>0 fails.
        Assert.False(Met("Age", "<>0", ""))
    End Sub

    <Fact>
    Public Sub TextComparesAsTextWithoutTheQuotes()
        Assert.True(Met("Title", "=""Buyer""", "Buyer"))
        Assert.False(Met("Title", "<>Buyer", "Buyer"))
        ' As text, "Buyer" sorts before "C".
        Assert.True(Met("Title", "<C", "Buyer"))
        ' An empty condition is not met even by a field that has a value.
        Assert.False(Met("Title", "", "Buyer"))
    End Sub

    <Fact>
    Public Sub RightClickOnTheIconShowsAbout()
        ' Controls(0) is the notifier's first child control.
        Assert.Equal({"FormAboutReg"}, Answer(Sub() Press(Placed.Controls(0), MouseButtons.Right)))
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheFieldOfTheLayoutsRecords()
        Dim d As LayoutDesigner = Nothing
        ' With the detail view given, only the field dialog appears and the layout type is not
        ' asked.
        Dim seen = Answer(Sub() d = New LayoutDesigner(GetType(Notifier), Fixture.App.DetailViews("Contact")),
                          [When]("FormFields", Sub(f)
                                                   Dim list = Find(Of ListBox)(f, "ListBox1")
                                                   list.SelectedItem = list.Items.Cast(Of Act.Framework.ComponentModel.DBFieldDescriptor)().Single(Function(x) x.DisplayName = "Birth Date")
                                                   Find(Of Button)(f, "btnOK").PerformClick()
                                               End Sub))
        Try
            Assert.Equal({"FormFields"}, seen)
            ' Checks the database name behind the chosen display name.
            Assert.Equal("TBL_CONTACT.BIRTH_DATE", CType(CType(d.Control, Notifier).FieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor).Name)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
