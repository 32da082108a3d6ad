' 055 Progressbar: a bar of a numeric field of the current record (the contact layout binds it to
' Age), up to an optional maximum field, following both while they are typed in, through 005's field
' monitor.
Imports ActHost
Imports Act.Framework.ComponentModel

''' <summary>
''' Shares the collection's one PackHost; each test clears the maximum field it binds in Finally.
''' </summary>
<Collection("PackControls")>
Public Class ProgressbarTests
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As PackHost)
        Fixture = launched.Host
        TrialUsed(Nothing)
        Fixture.App.ShowDetailView("Contact")
    End Sub

    ''' <summary>
    ''' Object, so Value, Maximum, MaximumValueFieldDescriptor and WarningText are reached by late
    ''' binding.
    ''' </summary>
    Private ReadOnly Property Bar As Object
        Get
            Return Fixture.LayoutControl("Fenmelix.GraphicsPack.Progressbar.Component.Progressbar")
        End Get
    End Property

    Private Function Field(ByVal column As String) As DBFieldDescriptor
        ' The contact field of TBL_CONTACT with that column name, for example "AGE".
        Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT." & column, True)
    End Function

    ''' <summary>Makes the contact of the current list at that place current (after another one when it already is).</summary>
    Private Function Show(ByVal index As Integer) As Act.Framework.Contacts.Contact
        Dim state = Fixture.App.ApplicationState
        ' When that contact is already current, another one is made current first, so the
        ' assignment below is a real change and the bar reads its fields again. (index + 1) Mod 3
        ' turns 2 into 0, and index 1 needs a list of at least three contacts.
        If state.CurrentContact Is state.CurrentContactList(index) Then state.CurrentContact = state.CurrentContactList((index + 1) Mod 3)
        state.CurrentContact = state.CurrentContactList(index)
        Return state.CurrentContact
    End Function

    <Fact>
    Public Sub BarShowsTheCurrentRecordsNumberUpToItsMaximumField()
        Dim contacts = Fixture.App.ApplicationState.CurrentContactList
        ' Both values go to the second contact before it is shown; the maximum field holds the
        ' text "80".
        Field("AGE").SetValue(contacts(1), 42) : Field("CUST_RECORD_ID").SetValue(contacts(1), "80")
        ' Binds the bar's maximum to this field. Finally clears it so other tests see a bar
        ' without one.
        Bar.MaximumValueFieldDescriptor = Field("CUST_RECORD_ID")
        Try
            Show(1)
            Assert.Equal(42, CInt(Bar.Value))
            ' The maximum is parsed from the field's text: "80" gives 80.
            Assert.Equal(80, CInt(Bar.Maximum))
        Finally
            Bar.MaximumValueFieldDescriptor = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub NoNumberShowsZeroAndNoNumberInTheMaximumFieldKeepsTheMaximum()
        Dim contacts = Fixture.App.ApplicationState.CurrentContactList
        ' A fixed maximum set first, which the unparsable field below must leave alone.
        Bar.Maximum = 70
        Bar.MaximumValueFieldDescriptor = Field("CUST_RECORD_ID")
        Field("AGE").SetValue(contacts(2), Nothing) : Field("CUST_RECORD_ID").SetValue(contacts(2), "n/a")
        Try
            Show(2)
            ' An empty Age reads as 0, and "n/a" in the maximum field keeps the 70 set above.
            Assert.Equal(0, CInt(Bar.Value))
            Assert.Equal(70, CInt(Bar.Maximum))
        Finally
            Bar.MaximumValueFieldDescriptor = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub InTheTrialEachFieldChangeAsksOnceWhateverIsPlacedAfterTheBar()
        ' The layout's controls are connected once: one placed after the bar leaves it one monitor.
        Dim other As New Fenmelix.GeneralPack.OpenDocument.Component.OpenDocument
        ' Placed after the bar on the contact layout, which the test's own comment says leaves the
        ' bar a single monitor.
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(other)
        Try
            Show(0)
            ' Sets Age through the field monitor, as typing would, and answers the trial window
            ' with its btnTry button.
            Dim asked = Answering(Sub() Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(Field("AGE"), "59", False, False),
                                  New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(f) Find(Of Button)(f, "btnTry").PerformClick()}})
            ' Exactly one trial prompt must open, and the bar then shows 59.
            Assert.Equal({"FormTrial"}, asked)
            Assert.Equal(59, CInt(Bar.Value))
        Finally
            ' Removed and disposed even on failure, so later tests see the layout's usual
            ' controls.
            other.Parent.Controls.Remove(other) : other.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub BarFollowsTheValueAndMaximumFieldsWhenAnotherAddOnChangesThem()
        Show(0)
        Bar.MaximumValueFieldDescriptor = Field("CUST_RECORD_ID")
        Try
            Dim asked = Answering(Sub()
                                      Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(Field("AGE"), "57", False, False)
                                      Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(Field("CUST_RECORD_ID"), "90", False, False)
                                  End Sub, New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(f) Find(Of Button)(f, "btnTry").PerformClick()}})
            ' Every window opened must be the trial prompt; this also passes when none opens.
            Assert.All(asked, Sub(n) Assert.Equal("FormTrial", n))
            Assert.Equal(57, CInt(Bar.Value))
            Assert.Equal(90, CInt(Bar.Maximum))
        Finally
            Bar.MaximumValueFieldDescriptor = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ABarLeftWithoutAFieldKeepsTheBarsPlacedAfterItFollowingTheirFields()
        Dim unbound As New Fenmelix.GraphicsPack.Progressbar.Component.Progressbar
        ' The second bar is bound to CUST_RECORD_ID; the first has no field at all.
        Dim second As New Fenmelix.GraphicsPack.Progressbar.Component.Progressbar With {.FieldDescriptor = Field("CUST_RECORD_ID")}
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(unbound)
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(second)
        Try
            Show(0)
            Answering(Sub() Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(Field("CUST_RECORD_ID"), "33", False, False),
                      New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(f) Find(Of Button)(f, "btnTry").PerformClick()}})
            ' The change to 33 must still reach the second bar, placed behind the unbound one; its
            ' Value is read through the typed control here.
            Assert.Equal(33, second.Value)
        Finally
            For Each b In {unbound, second}
                b.Parent.Controls.Remove(b) : b.Dispose()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub ATypedValueAsksForTheTrialOnceHoweverOftenTheLayoutConnects()
        Show(0)
        Dim list = Fixture.App.DetailViews("Contact").ListComponent
        ' Connects the layout's list twice more, so the monitor could be hooked up more than once.
        list.Connect(list.MutableEntityList) : list.Connect(list.MutableEntityList)
        Dim asked = Answering(Sub() Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(Field("AGE"), "58", False, False),
                              New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(f) Find(Of Button)(f, "btnTry").PerformClick()}})
        ' Still exactly one trial prompt for a single typed value.
        Assert.Equal({"FormTrial"}, asked)
        Assert.Equal(58, CInt(Bar.Value))
    End Sub

    <Fact>
    Public Sub DesignerAsksANumericFieldAndItsVerbTheMaximumField()
        Dim view = Fixture.App.DetailViews("Contact")
        ' The layout's own Age control, found by its column. First throws if there is none.
        Dim ageBox = view.PanelDetail.Controls.OfType(Of Act.UI.PickList.LayoutPickListControl)().First(Function(c) CType(c.FieldDescriptor, DBFieldDescriptor).ColumnName = "AGE")
        ' Taken off the layout for the test; Finally adds it back.
        view.PanelDetail.Controls.Remove(ageBox)
        Dim offered As New List(Of String)
        Dim d As LayoutDesigner = Nothing
        Try
            Dim asked = Answering(Sub() d = New LayoutDesigner(Bar.GetType(), view), New Dictionary(Of String, Action(Of Form)) From {
                {"FormFields", Sub(f)
                                   offered.AddRange(Find(Of ListBox)(f, "ListBox1").Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                                   PickField("Age")(f)
                               End Sub}})
            Assert.Equal({"FormFields"}, asked)
            ' With the layout's Age control removed, Age must be the only field the chooser
            ' offers.
            Assert.Equal({"Age"}, offered)
            Assert.Equal("TBL_CONTACT.AGE", CObj(d.Control).FieldDescriptor.Name)
            ' The optional verb opens frmSelectSecondColumn; its combo item with display name
            ' "Record ID" is chosen and OK clicked.
            Answering(Sub() d.RunVerb("Select Maximum Value Field... (optional)"), New Dictionary(Of String, Action(Of Form)) From {
                {"frmSelectSecondColumn", Sub(f)
                                              Dim fields = Find(Of ComboBox)(f, "CboACTFields1")
                                              fields.SelectedItem = fields.Items.Cast(Of DBFieldDescriptor)().Single(Function(x) x.DisplayName = "Record ID")
                                              Find(Of Button)(f, "btnOK").PerformClick()
                                          End Sub}})
            ' The chosen field becomes the bar's maximum field.
            Assert.Equal("TBL_CONTACT.CUST_RECORD_ID", CObj(d.Control).MaximumValueFieldDescriptor.Name)
        Finally
            view.PanelDetail.Controls.Add(ageBox)
            ' Restores the Age control first, then disposes the design surface if the designer was
            ' built.
            d?.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersOnlineHelpAndAbout()
        Dim menu = RightClickMenu(CType(Bar, Control))
        Assert.Equal({"Online help", "-", "About..."}, Texts(menu.MenuItems))
        Assert.Equal({"FormAboutReg"}, Shown(Sub() menu.MenuItems(2).PerformClick()))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheBarIsFullAndAClickOpensTheRegistration()
        TrialUsed(22)
        Try
            ' Show forces the bar to read its fields again under the changed trial state.
            Show(1)
            ' With the trial over, the bar stays full at 100 and warns "Click".
            Assert.Equal(100, CInt(Bar.Value))
            Assert.Equal("Click", Bar.WarningText)
            Assert.Equal({"FormAboutReg"}, Shown(Sub() Click(CType(Bar, Control))))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub
End Class
