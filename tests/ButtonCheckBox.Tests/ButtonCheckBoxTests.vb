' 015 ButtonCheckBox (with 105, its other half): a contact Yes/No field shown as On/Off buttons.
Imports ActHost
Imports Fenmelix.ButtonCheckBox.CustomComponent
Imports Fenmelix.Contact_ButtonCheckBox

''' <summary>
''' Exercises the contact On/Off button control inside a host that is launched once and shared by
''' every test in the class. The control the launcher placed shows the Customer Yes/No field of the
''' current contact, follows record changes and writes the field back on save. Fresh instances made
''' with Bind cover the right-click menu, the trial lock on left click and the designer's placement
''' dialogs. Reel reaches the inner radio buttons and Press fakes a mouse press on them. Modal
''' windows are answered through Answer, and tests that change shared data or the trial state
''' restore it before they end.
''' </summary>
<Collection("Host")>
Public Class ButtonCheckBoxTests
    Implements IClassFixture(Of ButtonCheckBoxFixture)

    ''' <summary>
    ''' The host comes from the class fixture, so every test here sees the same running application
    ''' and database. A test that changes a record or the trial state must undo that change or the
    ''' next test inherits it.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' xUnit passes in the single ButtonCheckBoxFixture it built for this class; only the host it
    ''' launched is kept.
    ''' </summary>
    Public Sub New(ByVal fixture As ButtonCheckBoxFixture)
        Me.Fixture = fixture.Host
    End Sub

    Private ReadOnly Property View As Act.UI.DetailView
        Get
            Return Fixture.App.DetailViews("Contact")
        End Get
    End Property

    Private ReadOnly Property Customer As Act.Framework.Contacts.ContactFieldDescriptor
        Get
            ' Single throws unless exactly one contact field has the display name Customer, so a
            ' renamed or duplicated field fails here rather than later.
            Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptors().Single(Function(f) f.DisplayName = "Customer")
        End Get
    End Property

    Private Function Contact(ByVal index As Integer) As Act.Framework.Contacts.Contact
        ' Indexes the host's current contact list. The tests rely on its order: contact 0 holds
        ' Customer as Yes and contact 1 holds it as No.
        Return Fixture.App.ApplicationState.CurrentContactList(index)
    End Function

    ''' <summary>A new control placed as a layout saved with it bound to Customer holds it.</summary>
    Private Function Bind(ByVal c As ButtonCheckBox) As ButtonCheckBox
        c.LayoutType = MyControlDesigner.LayoutType.Contact
        c.ContactFieldDescriptor = Customer
        ' The layout type and field are set before placement, so the control is already bound when
        ' it joins the detail panel that the tests later remove it from.
        View.PlaceLayoutControl(c)
        Return c
    End Function

    ''' <summary>The control the launcher placed as the database's layout stores it (contact layout, Customer).</summary>
    Private ReadOnly Property Launched As ButtonCheckBox
        Get
            ' The fixture looks up the launched control by the full name of its type and returns
            ' it as a plain Control, so it is cast back here.
            Return CType(Fixture.LayoutControl(GetType(ButtonCheckBox).FullName), ButtonCheckBox)
        End Get
    End Property

    Private Shared Function Reel(ByVal c As Control, ByVal name As String) As RadioButton
        ' The radio buttons sit in the one Panel that is not named GroupBox1. Single fails if that
        ' layout ever holds two such panels.
        Return CType(c.Controls.OfType(Of Panel)().Single(Function(p) p.Name <> "GroupBox1").Controls(name), RadioButton)
    End Function

    Private Shared Sub Press(ByVal button As Control, ByVal which As MouseButtons)
        ' OnMouseDown is protected, so it is invoked through reflection. This fires the control's
        ' mouse handlers with the given button at point (5,5) without a real window or input
        ' message.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button, {New MouseEventArgs(which, 1, 5, 5, 0)})
    End Sub

    <Fact>
    Public Sub ShowsTheCurrentContactsFieldFollowsRecordsAndWritesBackOnSave()
        Dim c = Launched
        Fixture.App.ApplicationState.CurrentContact = Contact(0)
        Assert.True(c.CheckedState)
        Fixture.App.ApplicationState.CurrentContact = Contact(1)
        Assert.False(c.CheckedState)
        ' While the field reads No, the Off button carries the Button2BackColorOn colour, meaning
        ' the pressed side shows its own "on" colour.
        Assert.Equal(c.Button2BackColorOn, Reel(c, "rbOff").BackColor)

        ' Checking the On radio button stands in for a user click and repaints that side with
        ' Button1BackColorOn.
        Reel(c, "rbOn").Checked = True
        Assert.Equal(c.Button1BackColorOn, Reel(c, "rbOn").BackColor)
        Fixture.App.ShowDetailView("Contact")
        ' The host's File > Save command is what pushes the control's state into the record; the
        ' detail view is shown first so that the command applies to it.
        Assert.True(Fixture.App.RunCommand("act-ui://com.act/application/menu/file/save"))
        Assert.Equal(True, Customer.GetValue(Contact(1)))
        ' Puts contact 1 back to No, because the other tests expect the original data.
        Customer.SetValue(Contact(1), False)
    End Sub

    <Fact>
    Public Sub ARecordChangeDisposesTheButtonsItReplaces()
        Dim c = Launched
        Fixture.App.ApplicationState.CurrentContact = Contact(0)
        Dim old = Reel(c, "rbOn")
        Fixture.App.ApplicationState.CurrentContact = Contact(1)
        ' A record change rebuilds the buttons and disposes the earlier ones, so a button
        ' reference taken before the change goes stale and must be fetched again with Reel.
        Assert.True(old.IsDisposed)
    End Sub

    <Fact>
    Public Sub EmptyFieldShowsOffAndSavesNo()
        Dim c = Launched
        ' Nothing leaves the field empty rather than No.
        Customer.SetValue(Contact(2), Nothing)
        Fixture.App.ApplicationState.CurrentContact = Contact(2)
        Assert.False(c.CheckedState)
        ' UpdateValue writes the shown state back to the record, so an empty field comes out
        ' stored as False rather than staying empty.
        c.UpdateValue()
        Assert.Equal(False, Customer.GetValue(Contact(2)))
    End Sub

    <Fact>
    Public Sub RightClickOffersManualAndAboutWhichShowsTheTrialDays()
        ' Setting the first run 3 days back gives 3 used days, which the About form later reports
        ' as 18 days left (21 − 3).
        TrialLockTests.SetFirstRun("GLP", -3)
        Dim c = Bind(New ButtonCheckBox With {.Size = New Size(120, 30)})
        Try
            ' The menu runs its own loop while shown, which answers no timer: another thread closes it.
            Dim field = c.GetType().GetField("_ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim menu As ContextMenu = Nothing
            ' A thread-pool timer fires every 300 ms and reads the private _ContextMenu1 field.
            ' Once a menu has been stored there, it deactivates that menu's tracker through
            ' reflection, which ends the menu's loop so that Press can return.
            Using closer As New Threading.Timer(Sub()
                                                    Dim shown = CType(field.GetValue(c), ContextMenu)
                                                    If shown Is Nothing Then Return
                                                    Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                    tracker.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                                End Sub, Nothing, 300, 300)
                ' Press blocks while the menu is up. Leaving the Using block disposes the timer
                ' only after the menu has closed.
                Press(Reel(c, "rbOn"), MouseButtons.Right)
            End Using
            ' The field still holds the menu after it closes, so its items can be read here.
            menu = CType(field.GetValue(c), ContextMenu)
            Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
            Dim about As String = Nothing
            ' Answer runs the About click and closes every modal form it sees. It returns "type
            ' name|window title" for each one, which is what the assertion on seen compares.
            Dim seen = Answer(Sub() menu.MenuItems(2).PerformClick(),
                              Sub(f)
                                  about = f.Controls.Find("lblVersion", True).Single().Text
                                  f.Close()
                              End Sub)
            ' Shows the 18 days left that follow from the 3 days set above.
            Assert.Equal("Version: 4.4.0 - trial: 18 days left", about)
            Assert.Equal({"FormAboutReg|Registration Advanced Layout Tools General Pack"}, seen)
        Finally
            ' The control was added to the shared detail panel by Bind, so it is removed and
            ' disposed here. The trial entries are also cleared so that later tests start without
            ' a trial.
            View.PanelDetail.Controls.Remove(c) : c.Dispose()
            TrialLockTests.ClearTrial("GLP")
        End Try
    End Sub

    <Fact>
    Public Sub LeftClickOpensRegistrationOnlyOnceTheTrialIsOver()
        ' 21 used days is the last day still inside the trial and 22 is the first day past it.
        ' Only the second should open the About form showing that the trial has expired.
        For Each used In {21, 22}
            TrialLockTests.SetFirstRun("GLP", -used)
            Dim c = Bind(New ButtonCheckBox With {.Size = New Size(120, 30)})
            Dim about As String = Nothing
            Try
                Dim seen = Answer(Sub() Press(Reel(c, "rbOn"), MouseButtons.Left),
                                  Sub(f)
                                      about = f.Controls.Find("lblVersion", True).Single().Text
                                      f.Close()
                                  End Sub)
                ' Within the trial, a left click opens no modal window at all.
                If used = 21 Then
                    Assert.Empty(seen)
                Else
                    Assert.Equal("Version: 4.4.0 - the trial has expired", about)
                End If
            Finally
                View.PanelDetail.Controls.Remove(c) : c.Dispose()
                TrialLockTests.ClearTrial("GLP")
            End Try
        Next
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheLayoutTypeAndTheField()
        Dim designer As LayoutDesigner = Nothing
        Dim seen = Answer(Sub() designer = New LayoutDesigner(GetType(ButtonCheckBox)),
                          Sub(f)
                              ' Placement shows two dialogs in turn. The layout-type chooser is
                              ' answered with Contact, and every other form is taken to be the
                              ' field list, where Customer is picked.
                              If f.GetType().Name = "frmChooseLayoutType" Then
                                  CType(f.Controls.Find("rbContact", True).Single(), RadioButton).Checked = True
                              Else
                                  Dim list = CType(f.Controls.Find("ListBox1", True).Single(), ListBox)
                                  list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Customer")
                              End If
                              Click(f, "btnOK")
                          End Sub)
        ' Only the type names are compared, so the order matters: layout type first, then field.
        Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen.Select(Function(s) s.Split("|"c)(0)).ToArray())
        Dim c = CType(designer.Control, ButtonCheckBox)
        Assert.Equal(MyControlDesigner.LayoutType.Contact, c.LayoutType)
        Assert.Equal("Customer", c.ContactFieldDescriptor.DisplayName)
        ' Placement in the designer also leaves sDatabasePath pointing at the demo database inside
        ' the fixture's folder.
        Assert.Equal(IO.Path.Combine(HostFixture.Folder, "ActDemo.pad"), sDatabasePath)
    End Sub
End Class
