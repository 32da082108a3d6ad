' 077 ContactUserRestrictedMemoFieldInfoBar: a contact memo that administrators and the users they
' pick (041's checklist) may edit; text written back by the field's type; right-click menu; designer.
Imports ActHost
Imports Microsoft.Win32
Imports Fenmelix.AdvancedLayoutControls
Imports Fenmelix.Contact_InfoBarUserRestrictedMemoField.CustomComponent

''' <summary>
''' Tests the contact memo bar whose edits are restricted to chosen users. An administrator's
''' right-click menu picks a further user who may edit. Then a bar created under the Standard role
''' must refuse a typed key and open one window. The tests also check that the bar shows the current
''' contact's memo and that File &gt; Save writes an edit back, as well as its Help submenu and its
''' designer's field picker. The role and the picks live in encrypted registry values under the
''' current user, so tests set them through Crypto and restore them in Finally.
''' </summary>
<Collection("Host")>
Public Class ContactUserRestrictedMemoTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' Key whose UserR value holds the encrypted role; the tests restore it to Administrator when
    ''' they finish.
    ''' </summary>
    Private Const Current As String = "Software\Fenmelix\Advanced Layout Tools\Current"
    ''' <summary>
    ''' Key holding the picks; a test undoes its pick by deleting the value named by the encrypted
    ''' caption Manager Notes.
    ''' </summary>
    Private Const Users As String = "Software\Fenmelix\Advanced Layout Tools Notifier Pack\Users"

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Launched As ContactUserRestrictedMemoFieldInfoBar
        Get
            Return CType(Fixture.LayoutControl(GetType(ContactUserRestrictedMemoFieldInfoBar).FullName), ContactUserRestrictedMemoFieldInfoBar)
        End Get
    End Property

    Private Function Show(ByVal index As Integer) As Act.Framework.Contacts.Contact
        Dim state = Fixture.App.ApplicationState
        ' Selecting another of the three contacts first makes the next assignment a real change;
        ' for index 2, (2 + 1) Mod 3 = 0.
        state.CurrentContact = state.CurrentContactList((index + 1) Mod 3)
        state.CurrentContact = state.CurrentContactList(index)
        Return state.CurrentContact
    End Function

    ''' <summary>The memo field the launched control is stored on, a field of its own.</summary>
    Private Function Notes() As Act.Framework.Contacts.ContactFieldDescriptor
        Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_MANAGER_NOTES", True)
    End Function

    Private Shared Function Typed(ByVal box As TextBox) As Boolean
        Dim e As New KeyPressEventArgs("a"c)
        ' Sends one keypress through the protected OnKeyPress; a handler that refuses the edit
        ' sets Handled, so True means the character was let through.
        GetType(TextBox).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {e})
        Return Not e.Handled
    End Function

    Private Function PickUsers(ByVal index As Integer) As List(Of String)
        ' The pick is made on the fixture's bar on contact 1, while the role is still the restored
        ' Administrator.
        Show(1)
        Dim menu = MenuOf(Launched, Launched)
        ' The administrator's menu has three entries: the user picker, a separator and a Help
        ' entry.
        Assert.Equal({"Select authorized users...", "-", "Help"}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
        Return Answer(Sub() menu.MenuItems(0).PerformClick(), [When]("frmSelectUsers", Sub(f)
                                                                                          ' Ticks the user at the given index of the checklist
                                                                                          ' and confirms; the returned list holds the names of
                                                                                          ' the windows Answer saw.
                                                                                          Find(Of CheckedListBox)(f, "ListBox1").SetItemChecked(index, True)
                                                                                          Find(Of Button)(f, "btnOK").PerformClick()
                                                                                      End Sub))
    End Function

    <Fact>
    Public Sub TheAdministratorPicksWhoElseMayEdit()
        ' CreateSubKey opens the key when it already exists, so the role can be changed here and
        ' restored in Finally.
        Dim role = Registry.CurrentUser.CreateSubKey(Current)
        Dim box As ContactUserRestrictedMemoFieldInfoBar = Nothing
        Try
            Assert.Equal({"frmSelectUsers"}, PickUsers(1))
            ' The role becomes Standard only after the pick, so the picker itself ran as
            ' administrator.
            role.SetValue("UserR", Crypto.EncryptString("Standard"))
            ' A new bar on the same memo field, created after the role change.
            box = New ContactUserRestrictedMemoFieldInfoBar With {.ContactFieldDescriptor = Notes()}
            Fixture.App.DetailViews("Contact").PlaceLayoutControl(box)
            Dim allowed As Boolean = True
            ' Typing must open exactly one window, which Answer closes, and the key must be
            ' refused.
            Assert.Single(Answer(Sub() allowed = Typed(box)))
            Assert.False(allowed)
        Finally
            ' Restores the Administrator role, deletes the pick (the False argument means no error
            ' if it is missing) and removes the extra bar only if it was created.
            role.SetValue("UserR", Crypto.EncryptString("Administrator"))
            Registry.CurrentUser.CreateSubKey(Users).DeleteValue(Crypto.EncryptString("Manager Notes"), False)
            If box IsNot Nothing Then box.Parent.Controls.Remove(box) : box.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersHelpWithManualAndAbout()
        Dim box As New ContactUserRestrictedMemoFieldInfoBar With {.ContactFieldDescriptor = Notes()}
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(box)
        Try
            Show(0)
            ' Right-clicks the bar itself; the third entry is the Help submenu, whose items are
            ' checked next.
            Dim help = MenuOf(box, box).MenuItems(2)
            Assert.Equal({"User's manual", "-", "About..."}, help.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
            Assert.Equal({"FormAboutReg"}, Answer(Sub() help.MenuItems(2).PerformClick()))
        Finally
            box.Parent.Controls.Remove(box) : box.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ShowsTheContactsMemoAndWritesItBack()
        Dim allison = Show(1)
        ' The memo is read straight from the field, so the bar's Text can be compared with the
        ' stored value.
        Dim before = Notes().GetValue(allison)
        Assert.Equal(before, Launched.Text)
        Try
            ' File > Save: the other memo controls of the layout (041's, 029's), on fields of their
            ' own, write back beside it.
            Launched.Text = "changed"
            ' Save is run with the contact detail view showing, through its act-ui command, and
            ' RunCommand must report True.
            Fixture.App.ShowDetailView("Contact")
            Assert.True(Fixture.App.RunCommand("act-ui://com.act/application/menu/file/save"))
            Assert.Equal("changed", Notes().GetValue(allison))
        Finally
            ' Writes the original memo back through the field, whatever the save did.
            Notes().SetValue(allison, before)
        End Try
    End Sub

    <Fact>
    Public Sub DesignerAsksTheContactFieldAndAddsItsCaption()
        Dim d As LayoutDesigner = Nothing
        Dim seen = Answer(Sub()
                              d = New LayoutDesigner(GetType(ContactUserRestrictedMemoFieldInfoBar))
                              Dim h = d.Control.Handle
                          End Sub, [When]("FrmFields", Sub(f)
                                                           Dim list = Find(Of ListBox)(f, "ListBox1")
                                                           ' Picks Links and ticks chkLabel so a caption label
                                                           ' is added, then confirms.
                                                           list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Links")
                                                           Find(Of CheckBox)(f, "chkLabel").Checked = True
                                                           Find(Of Button)(f, "btnOK").PerformClick()
                                                       End Sub))
        Try
            Assert.Equal({"FrmFields"}, seen)
            Assert.Equal("Links", CType(d.Control, ContactUserRestrictedMemoFieldInfoBar).ContactFieldDescriptor.DisplayName)
            Assert.Equal("Links", d.Host.Container.Components.OfType(Of Act.UI.Designer.Controls.Label)().Single().Text)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
