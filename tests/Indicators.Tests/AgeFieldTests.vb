' 106 ContactAgeField and 120 AgeField: the whole years since a date field of the current record,
' placed on a layout through the layout designer, which asks for the fields.
Imports ActHost
Imports Microsoft.Win32

<Collection("Host")>
Public Class AgeFieldTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' Full type names used to find the controls the launcher placed and to create designers.
    ''' </summary>
    Private Const ContactAge As String = "Fenmelix.Contact_AgeField.CustomComponent.ContactAgeField"
    Private Const AgeField As String = "Fenmelix.AgeField.CustomComponent.AgeField"
    Private ReadOnly Fixture As HostFixture
    ''' <summary>Design surfaces of the test, closed after it.</summary>
    Private ReadOnly Designers As New List(Of LayoutDesigner)

    ''' <summary>The ContactAgeField the launcher placed asks for its date field once its window is made.</summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ContactAgeAsksForItsDateField(fixture)
    End Sub

    <Fact>
    Public Sub ContactAgePlacedByLauncherAskedForDateFieldAndShowsAge()
        ' Declared As Object, so DateFieldDescriptor is resolved late-bound without referencing
        ' the control's type.
        Dim launched As Object = Fixture.LayoutControl(ContactAge)
        Assert.Equal("Birth Date", launched.DateFieldDescriptor.ToString())
        Dim state = Fixture.App.ApplicationState
        ' The second contact's birth date decides the expected age.
        state.CurrentContact = state.CurrentContactList(1)
        Assert.Equal(YearsSince(#11/2/1985#), launched.Text)
    End Sub

    <Fact>
    Public Sub AgeFieldPlacedByLauncherShowsTheContactsAge()
        ' AgeField is a separate type from ContactAgeField, yet it must show the same age for the
        ' same contact.
        Dim launched = Fixture.LayoutControl(AgeField)
        Dim state = Fixture.App.ApplicationState
        state.CurrentContact = state.CurrentContactList(1)
        Assert.Equal(YearsSince(#11/2/1985#), launched.Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes each design surface a test created, so no designer outlives its test.
        Designers.ForEach(Sub(d) d.Surface.Dispose())
    End Sub

    Private Shared Function YearsSince(ByVal d As Date) As String
        ' The year difference overcounts until the birthday comes round. For someone born tomorrow
        ' 30 years ago, n = 30, and d.AddYears(30) is tomorrow, which is after today, so n becomes
        ' 29.
        Dim n = Date.Today.Year - d.Year
        If Date.Today < d.AddYears(n) Then n -= 1
        Return CStr(n)
    End Function

    ''' <summary>Places a ContactAgeField with the designer (date field Birth Date, target field Age)
    ''' and saves it onto the contact layout.</summary>
    Private Function PlaceContactAge(ByRef designer As LayoutDesigner) As Control
        Dim d As LayoutDesigner = Nothing
        ' Creating the designer opens two pickers: FrmFields is answered with Birth Date as the
        ' date field, and the target picker with Age from its lstFields list.
        Answer(Sub() d = Fixture.Designer(ContactAge), [When]("FrmFields", Pick("Birth Date")), [When]("ContactFieldDescriptorPickerForm", Pick("Age", "lstFields")))
        ' The designer comes back through ByRef while the function returns the placed control;
        ' callers passing Nothing get a temporary, so only the control reaches them.
        designer = d
        Dim placed = d.SaveTo(Fixture.App.DetailViews("Contact"))
        Designers.Add(d)
        Return placed
    End Function

    <Fact>
    Public Sub ContactAgeAsksForDateAndTargetFieldsWhenPlacedAndAddsCaption()
        Dim designer As LayoutDesigner = Nothing
        PlaceContactAge(designer)
        Dim placed As Object = designer.Control
        Assert.Equal("Birth Date", placed.DateFieldDescriptor.ToString())
        Assert.Equal("Age", placed.ContactFieldDescriptor.ToString())
        ' Single requires exactly one Label on the design surface: the caption added along with
        ' the control.
        Dim caption = designer.Host.Container.Components.OfType(Of Act.UI.Designer.Controls.Label)().Single()
        Assert.Equal("Age", caption.Text)
        ' The caption is placed so its right edge sits 20 pixels left of the control.
        Assert.Equal(designer.Control.Left - 20, caption.Right)
        ' The ScrollBars property is hidden from the designer, so GetProperties has no entry for
        ' it and returns Nothing.
        Assert.Null(ComponentModel.TypeDescriptor.GetProperties(designer.Control)("ScrollBars"))
    End Sub

    <Fact>
    Public Sub ContactAgeWhoseDateFieldWasNotChosenLetsTheContactChange()
        Dim state = Fixture.App.ApplicationState
        state.CurrentContact = state.CurrentContactList(0)
        Dim d As LayoutDesigner = Nothing
        ' Only the target picker is answered here, so no date field is chosen for this control.
        Answer(Sub()
                   d = Fixture.Designer(ContactAge)
                   d.SaveTo(Fixture.App.DetailViews("Contact"))
               End Sub, [When]("ContactFieldDescriptorPickerForm", Pick("Age", "lstFields")))
        Designers.Add(d)
        state.CurrentContact = state.CurrentContactList(1)
        ' Even so, the contact change must go through, and the control the launcher placed must
        ' still show the age.
        Assert.Equal(YearsSince(#11/2/1985#), Fixture.LayoutControl(ContactAge).Text)
    End Sub

    <Fact>
    Public Sub ContactAgeFollowsCurrentContactAndIsWrittenOnSave()
        Dim state = Fixture.App.ApplicationState
        Dim contacts = state.CurrentContactList
        state.CurrentContact = contacts(0)
        Dim box = PlaceContactAge(Nothing)
        Assert.Equal(YearsSince(#5/14/1970#), box.Text)
        state.CurrentContact = contacts(1)
        Assert.Equal(YearsSince(#11/2/1985#), box.Text)
        state.CurrentContact = contacts(2)
        ' With the third contact current, the box must be empty.
        Assert.Equal("", box.Text)
        state.CurrentContact = contacts(0)
        ' The save command is run through its act-ui address; RunCommand must return True.
        Assert.True(Fixture.App.RunCommand("act-ui://com.act/application/menu/file/save"))
        ' Only the contact current at save time gets its Age field written; the second contact was
        ' shown earlier but its Age stays Nothing.
        Assert.Equal(YearsSince(#5/14/1970#), CStr(contacts(0).Fields("Age")))
        Assert.Null(contacts(1).Fields("Age"))
    End Sub

    <Fact>
    Public Sub AgeCountsWholeYearsOnlyOnceTheBirthdayIsReached()
        Dim state = Fixture.App.ApplicationState
        Dim contacts = state.CurrentContactList
        Dim box = PlaceContactAge(Nothing)
        ' The original birth date is kept so the Finally block can restore it for the other tests
        ' that expect it.
        Dim born = contacts(0).Fields("Birth Date")
        Try
            ' Three birth dates around the 30th birthday: tomorrow gives 29, today gives 30,
            ' yesterday gives 30.
            For Each c In {New With {.Born = Date.Today.AddYears(-30).AddDays(1), .Age = "29"},
                           New With {.Born = Date.Today.AddYears(-30), .Age = "30"},
                           New With {.Born = Date.Today.AddYears(-30).AddDays(-1), .Age = "30"}}
                contacts(0).Fields("Birth Date") = c.Born
                ' Moving to another contact and back reloads the record, so the box reads the
                ' changed birth date.
                state.CurrentContact = contacts(1)
                state.CurrentContact = contacts(0)
                Assert.Equal(c.Age, box.Text)
            Next
        Finally
            contacts(0).Fields("Birth Date") = born
        End Try
    End Sub

    <Fact>
    Public Sub AgeFieldOnCompanyLayoutAsksLayoutTypeThenDateField()
        Dim d As LayoutDesigner = Nothing
        ' Off the contact layout, AgeField first asks which layout type it is for (company here)
        ' and then asks for the date field, Founded.
        Answer(Sub() d = Fixture.Designer(AgeField),
               [When]("frmChooseLayoutType", Sub(f)
                                                  CType(f.Controls.Find("rbCompany", True)(0), RadioButton).Checked = True
                                                  CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                              End Sub),
               [When]("FrmFields", Pick("Founded")))
        Designers.Add(d)
        Dim box = d.SaveTo(Fixture.App.DetailViews("Company"))
        Dim state = Fixture.App.ApplicationState
        state.CurrentCompany = state.CurrentCompanyList(0)
        Assert.Equal(YearsSince(#3/1/1994#), box.Text)
        state.CurrentCompany = state.CurrentCompanyList(1)
        Assert.Equal(YearsSince(#12/31/2009#), box.Text)
    End Sub

    ''' <summary>Places an AgeField on the group layout, which holds group field boxes.</summary>
    Private Function PlaceGroupAge(ByRef asked As List(Of String)) As Control
        Dim d As LayoutDesigner = Nothing
        Dim groups = Fixture.App.DetailViews("Group")
        ' The designer is built directly for the group view, using the type of the launcher's
        ' control; the caller checks that only FrmFields was asked.
        asked = Answer(Sub() d = New LayoutDesigner(Fixture.LayoutControl(AgeField).GetType(), groups), [When]("FrmFields", Pick("Created")))
        Designers.Add(d)
        Return d.SaveTo(groups)
    End Function

    <Fact>
    Public Sub AgeFieldTakesLayoutTypeFromTheLayoutsFieldBoxes()
        Dim asked As List(Of String) = Nothing
        Dim box = PlaceGroupAge(asked)
        Assert.Equal({"FrmFields"}, asked)
        Dim state = Fixture.App.ApplicationState
        state.CurrentGroup = state.CurrentGroupList(0)
        Assert.Equal(YearsSince(#6/15/2015#), box.Text)
        state.CurrentGroup = state.CurrentGroupList(1)
        ' The second group must show empty text.
        Assert.Equal("", box.Text)
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverAgesAreWithheldAndAClickOffersRegistration()
        Const FirstRunKey As String = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        Const LastRunKey As String = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        Dim first = Registry.CurrentUser.CreateSubKey(FirstRunKey), last = Registry.CurrentUser.CreateSubKey(LastRunKey)
        ' This pack has its own value names and its own Crypto class, separate from the 810 values
        ' the other test classes use.
        Dim firstName = Fenmelix.AdvancedLayoutControls.Crypto.EncryptString("FirstRunGLP"), lastName = Fenmelix.AdvancedLayoutControls.Crypto.EncryptString("LastRunGLP")
        ' The current values are read first so the Finally block can put them back, or delete them
        ' if there were none.
        Dim firstRun = first.GetValue(firstName), lastRun = last.GetValue(lastName)
        Dim asked As List(Of String) = Nothing
        Try
            ' First run 22 days ago and last run a minute ago: the assertions that follow expect
            ' the trial to be over.
            first.SetValue(firstName, Fenmelix.AdvancedLayoutControls.Crypto.EncryptString(Now.AddDays(-22).ToString()))
            last.SetValue(lastName, Fenmelix.AdvancedLayoutControls.Crypto.EncryptString(Now.AddMinutes(-1).ToString()))
            Dim state = Fixture.App.ApplicationState
            state.CurrentGroup = state.CurrentGroupList(0)
            Dim box = PlaceGroupAge(asked)
            Assert.Equal("Click to register", box.Text)
            Dim click = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            asked = Answer(Sub() click.Invoke(box, {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)}))
            Assert.Equal({"FormAboutReg"}, asked)
            state.CurrentContact = state.CurrentContactList(0)
            ' With the trial over, a ContactAgeField placed now withholds the age and shows empty
            ' text.
            Assert.Equal("", PlaceContactAge(Nothing).Text)
        Finally
            ' A value that did not exist before is deleted rather than left behind with the test's
            ' date.
            If firstRun Is Nothing Then first.DeleteValue(firstName, False) Else first.SetValue(firstName, firstRun)
            If lastRun Is Nothing Then last.DeleteValue(lastName, False) Else last.SetValue(lastName, lastRun)
        End Try
    End Sub
End Class
