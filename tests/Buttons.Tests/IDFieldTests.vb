' 054 IDField: the record's ID, written into a field of the record (the layout binds it to Record ID).
Imports ActHost
Imports Act.Framework.ComponentModel

<Collection("Host")>
Public Class IDFieldTests
    Implements IClassFixture(Of ButtonsFixture)

    ''' <summary>
    ''' The host launched once by the shared ButtonsFixture.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        TrialUsed(Nothing)
        ' A short delay keeps the WaitFor checks below quick.
        CObj(IDField).Delay = 50
    End Sub

    Private ReadOnly Property IDField As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.IDField.Component.IDField")
        End Get
    End Property

    ''' <summary>
    ''' The Record ID field, which the layout binds the component to and which each test clears or
    ''' checks.
    ''' </summary>
    Private ReadOnly Property RecordID As DBFieldDescriptor
        Get
            Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_RECORD_ID", True)
        End Get
    End Property

    ''' <summary>
    ''' A new list copy of the current contacts on each access, so indexes follow the host's current
    ''' order.
    ''' </summary>
    Private ReadOnly Property Contacts As List(Of Act.Framework.Contacts.Contact)
        Get
            Return Fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().ToList()
        End Get
    End Property

    <Fact>
    Public Sub ShowsTheRecordsIDAndWritesItIntoTheFieldAfterTheDelay()
        ' Cleared first, so the write that follows can be seen.
        RecordID.SetValue(Contacts(1), "")
        Fixture.App.ApplicationState.CurrentContact = Contacts(1)
        ' The text shows the ID at once; the field is written only after the delay, hence the
        ' wait.
        Assert.Equal(Contacts(1).ID.ToString(), IDField.Text)
        Assert.True(WaitFor(Function() CStr(RecordID.GetValue(Contacts(1))) = Contacts(1).ID.ToString()))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverItAsksToRegisterAndWritesNothing()
        Try
            TrialUsed(22)
            RecordID.SetValue(Contacts(2), "")
            Fixture.App.ApplicationState.CurrentContact = Contacts(2)
            Assert.Equal("Click to register", IDField.Text)
            ' WaitFor returns False once five seconds pass with the field still empty.
            Assert.False(WaitFor(Function() CStr(RecordID.GetValue(Contacts(2))) <> ""))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AFieldTooShortForTheIDIsToldOfWhenTheIDIsWritten()
        Dim phone = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.BUSINESS_PHONE", True)
        ' Saved so the phone value can be put back in Finally.
        Dim was = phone.GetValue(Contacts(1))
        Fixture.App.ApplicationState.CurrentContact = Contacts(0)
        ' Record 0 is made current and its ID written first, so the record change below is what
        ' triggers the write to phone.
        WaitFor(Function() CStr(RecordID.GetValue(Contacts(0))) = Contacts(0).ID.ToString())
        Try
            ' A record's ID (36 characters) can't go into a phone field (32): the save fails, and says so.
            CObj(IDField).FieldDescriptor = phone
            ' Changing record and then waiting a second lets the delayed save fail while Shown is
            ' still collecting windows.
            Dim told = Shown(Sub()
                                 Fixture.App.ApplicationState.CurrentContact = Contacts(1)
                                 WaitFor(Function() False, 1)
                             End Sub)
            ' The size check is expected as a message box with this exact text.
            Assert.Equal({"MessageBoxForm|The field Phone holds at most 32 characters."}, told)
        Finally
            ' The binding and the phone value are restored even on failure, since the board is
            ' shared.
            CObj(IDField).FieldDescriptor = RecordID
            phone.SetValue(Contacts(1), was)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCurrentLookupFillsTheEmptyIDFieldsOfEveryListedRecord()
        Fixture.App.ApplicationState.CurrentContact = Contacts(0)
        ' Waiting for record 0's own ID first keeps its delayed write from landing while the
        ' lookup runs.
        WaitFor(Function() CStr(RecordID.GetValue(Contacts(0))) = Contacts(0).ID.ToString())
        RecordID.SetValue(Contacts(1), "")
        ' A value that is not empty must be left untouched, since only empty fields are filled.
        RecordID.SetValue(Contacts(2), "kept")
        Dim done = Function() CStr(RecordID.GetValue(Contacts(1))) = Contacts(1).ID.ToString()
        ' The progress window is the only window expected.
        Assert.Equal({"frmProgressBar"}, Shown(Sub() Invoke(IDField, "UpdateCurrentLookup"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmProgressBar", Sub(f)
                                   ' The window starts its work when activated, which Xvfb's bare display never does.
                                   GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                                   ' The last record counted, the worker only gives the window its Close button.
                                   Dim n = CStr(Contacts.Count)
                                   ' For a list of 5 records, the label must start and end with
                                   ' "5" before Close is pressed.
                                   WaitFor(Function() Find(Of Label)(f, "lblMessage").Text Like n & "*" & n)
                                   ' A half-second pause gives the worker time to finish after its
                                   ' last count.
                                   WaitFor(Function() False, 0.5)
                                   Find(Of Button)(f, "btnClose").PerformClick()
                               End Sub}}))
        Assert.True(done())
        ' The record that already held "kept" keeps it.
        Assert.Equal("kept", RecordID.GetValue(Contacts(2)))
    End Sub

    <Fact>
    Public Sub UpdateCurrentLookupShowsItselfDoneOnlyOnceEveryListedRecordIsDone()
        Fixture.App.ApplicationState.CurrentContact = Contacts(0)
        Dim last = Contacts.Last()
        ' The last listed record is cleared, so it is the one whose fill the done state is checked
        ' against.
        RecordID.SetValue(last, "")
        Dim filled = Function() CStr(RecordID.GetValue(last)) = last.ID.ToString()
        Dim finished = False
        Shown(Sub() Invoke(IDField, "UpdateCurrentLookup"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmProgressBar", Sub(f)
                                   GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                                   ' The window now says it is done: so must the last record be.
                                   finished = Find(Of Button)(f, "btnClose").Text = "Close" AndAlso filled()
                                   ' A worker still running ends by giving the window its Close button; the window goes after that.
                                   WaitFor(Function() filled() AndAlso Find(Of Button)(f, "btnClose").Text = "Close")
                                   Find(Of Button)(f, "btnClose").PerformClick()
                               End Sub}})
        ' Fails if the window claimed to be done before the last record was written.
        Assert.True(finished)
    End Sub

    <Fact>
    Public Sub PlacedOnALayoutInTheDesignerItAsksAFieldLongEnoughForAnID()
        Dim designer As LayoutDesigner = Nothing
        Dim offered As String() = Nothing
        ' Placing the component on the layout opens the field window; the names it offers are
        ' captured before Record ID is chosen.
        Dim seen = Shown(Sub() designer = New LayoutDesigner(IDField.GetType(), Fixture.App.DetailViews("Contact")), New Dictionary(Of String, Action(Of Form)) From {
            {"FormFields", Sub(f)
                               Dim list = Find(Of ListBox)(f, "ListBox1")
                               offered = list.Items.Cast(Of DBFieldDescriptor)().Select(Function(x) x.DisplayName).ToArray()
                               list.SelectedItem = list.Items.Cast(Of DBFieldDescriptor)().Single(Function(x) x.DisplayName = "Record ID")
                               Find(Of Button)(f, "btnOK").PerformClick()
                           End Sub}})
        Try
            Assert.Equal({"FormFields"}, seen)
            ' Only fields long enough for an ID are expected: Record ID is offered, while First
            ' Name and Birth Date are not.
            Assert.Contains("Record ID", offered)
            Assert.DoesNotContain("First Name", offered)
            Assert.DoesNotContain("Birth Date", offered)
            Assert.Equal("TBL_CONTACT.CUST_RECORD_ID", CType(CObj(designer.Control).FieldDescriptor, DBFieldDescriptor).Name)
            ' The control's text becomes the chosen field's display name.
            Assert.Equal("Record ID", designer.Control.Text)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
