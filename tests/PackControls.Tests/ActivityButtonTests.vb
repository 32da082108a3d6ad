' 102 ActivityButton: an activity for the current contact (the contact layout binds the button to
' Birth Date, the activity's date) or for the current opportunity's contacts, scheduled at once or
' through the host's schedule dialog, as the button's Activity properties say.
Imports System.ComponentModel
Imports ActHost
Imports Act.Framework.Activities

''' <summary>
''' Every test class of the "PackControls" collection gets the one shared PackHost through its
''' constructor, and xUnit runs a collection's tests one after another. Each test must therefore
''' undo what it changes on the host: trial state, views, placed controls and field bindings.
''' </summary>
<Collection("PackControls")>
Public Class ActivityButtonTests
    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. It resets the
    ''' trial state with TrialUsed(Nothing) and returns to the contact detail view, which an earlier
    ''' test may have left.
    ''' </summary>
    Public Sub New(ByVal launched As PackHost)
        Fixture = launched.Host
        TrialUsed(Nothing)
        Fixture.App.ShowDetailView("Contact")
    End Sub

    ''' <summary>
    ''' Typed Object so that the button's Activity properties (SkipActivityWindow, Type, DayOffset
    ''' and the rest) are reached by late binding at run time. A misspelt property name fails only
    ''' when the test runs.
    ''' </summary>
    Private ReadOnly Property Button As Object
        Get
            Return Fixture.LayoutControl("Fenmelix.ActivityButton.Component.ActivityButton")
        End Get
    End Property

    Private Function Contact(ByVal name As String) As Act.Framework.Contacts.Contact
        ' Single throws unless exactly one contact of the current list has that full name, so a
        ' renamed or duplicated contact fails the test here.
        Return Fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Single(Function(c) c.FullName = name)
    End Function

    ''' <summary>The activity rows of the stand-in database that the command scheduled.</summary>
    Private Function Scheduled(ByVal command As Action) As List(Of DataRow)
        ' Reaches the framework's non-public Store field, then that store's non-public Tables
        ' DataSet, by reflection, to read the activity table directly.
        Dim store = GetType(Act.Framework.ActFramework).GetField("Store", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Fixture.App.ActFramework)
        Dim table = CType(store.GetType().GetField("Tables", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(store), DataSet).Tables("TBL_ACTIVITY")
        ' Snapshot of the existing row objects. Except then compares rows by reference, since
        ' DataRow keeps object equality, so only rows the command added come back and rows it
        ' merely edits are left out. For example, four rows before and one scheduled activity give
        ' a list of one.
        Dim before = table.Rows.Cast(Of DataRow)().ToList()
        command()
        Return table.Rows.Cast(Of DataRow)().Except(before).ToList()
    End Function

    Private Sub SetUp(ByVal button As Object, ByVal skipWindow As Boolean, ByVal type As String, ByVal alarm As Integer)
        ' Sets each Activity property a test checks, so no test depends on values left on the
        ' button by another.
        button.SkipActivityWindow = skipWindow : button.Type = type : button.Priority = "High" : button.Duration = 30
        ' Time is the current culture's short-time text for 14:30; ToShortTimeString drops the 1
        ' Jan 2000 date part. DayOffset 1 moves the activity one day past its base date.
        button.Time = New Date(2000, 1, 1, 14, 30, 0).ToShortTimeString() : button.DayOffset = 1 : button.Regarding = "Birthday call"
        ' AlarmBefore is in minutes and is stored as LEADMINUTES; Color is checked below as its
        ' ARGB integer in BANNERCOLOR.
        button.AlarmBefore = alarm : button.Color = Color.Red
    End Sub

    <Fact>
    Public Sub SkippingTheWindowSchedulesTheActivityForTheContactAndItsCompanyAtOnce()
        ' This contact's Birth Date, the field the contact layout binds the button to, is the
        ' activity's base date.
        Fixture.App.ApplicationState.CurrentContact = Contact("Chris Huffman")
        SetUp(Button, True, "Call", 15)
        ' Mono has no winmm for the sound played after: its error is said then.
        Dim rows = Scheduled(Sub() Shown(Sub() Click(CType(Button, Control))))
        ' Exactly one row must be added. Its columns are joined with "|": type, priority,
        ' regarding, the 15-minute alarm and the red colour as an ARGB integer.
        Assert.Equal({"Call|High|Birthday call|15|" & Color.Red.ToArgb()}, rows.Select(Function(r) String.Join("|", r("Type"), r("Priority"), r("REGARDING"), r("LEADMINUTES"), r("BANNERCOLOR"))))
        ' The start is the base date plus DayOffset at Time, so the expected 15 May 1970 at 14:30
        ' comes from a birth date one day earlier. The end on the next line adds Duration, 30
        ' minutes, giving 15:00.
        Assert.Equal(New Date(1970, 5, 15, 14, 30, 0), CDate(rows(0)("StartTime")))
        Assert.Equal(New Date(1970, 5, 15, 15, 0, 0), CDate(rows(0)("EndTime")))
        ' Both IDs are stored as text, so the Guids' ToString results are compared.
        Assert.Equal(Contact("Chris Huffman").ID.ToString(), rows(0)("CONTACTID"))
        Assert.Equal(Contact("Chris Huffman").CompanyID.ToString(), rows(0)("COMPANYID"))
    End Sub

    <Fact>
    Public Sub OtherwiseTheScheduleDialogOpensFilledInAndOKSchedulesIt()
        Fixture.App.ApplicationState.CurrentContact = Contact("Chris Huffman")
        SetUp(Button, False, "To-do", 60)
        Dim filled As String = Nothing
        ' Shown must report exactly one window, the schedule dialog. Its answer reads the type,
        ' priority and alarm combos as the button filled them, then sets DialogResult OK so the
        ' dialog is accepted and schedules the activity.
        Dim rows = Scheduled(Sub() Assert.Equal({"SchedDialogOwnerEdit"}, Shown(Sub() Click(CType(Button, Control)), New Dictionary(Of String, Action(Of Form)) From {
            {"SchedDialogOwnerEdit", Sub(f)
                                         filled = String.Join("|", Find(Of ComboBox)(f, "cboType").Text, Find(Of ComboBox)(f, "cboPriority").Text, Find(Of ComboBox)(f, "cboAlarm").Text)
                                         f.DialogResult = DialogResult.OK
                                     End Sub}})))
        ' An AlarmBefore of 60 appears in the dialog's alarm list as "1 hour".
        Assert.Equal("To-do|High|1 hour", filled)
        Assert.Equal({"To-do|Birthday call|60"}, rows.Select(Function(r) String.Join("|", r("Type"), r("REGARDING"), r("LEADMINUTES"))))
        ' Clicked again with no answer given for the dialog, the click must add no row.
        Assert.Empty(Scheduled(Sub() Shown(Sub() Click(CType(Button, Control)))))
    End Sub

    <Fact>
    Public Sub OnAnOpportunityLayoutTheActivityIsWithTheOpportunitysContactsAndTheOpportunity()
        Dim view = Fixture.App.DetailViews("Opportunity")
        Dim onOpportunity = CType(Activator.CreateInstance(Button.GetType()), Control)
        Fixture.App.ShowDetailView("Opportunity")
        view.PlaceLayoutControl(onOpportunity)
        Try
            Dim opportunity = Fixture.App.ApplicationState.CurrentOpportunityList.Cast(Of Act.Framework.Opportunities.Opportunity)().Single(Function(o) o.Name = "Demo Corp renewal")
            Fixture.App.ApplicationState.CurrentOpportunity = opportunity
            SetUp(onOpportunity, False, "Meeting", 0)
            Dim template As ActivityTemplate = Nothing
            Shown(Sub() Click(onOpportunity), New Dictionary(Of String, Action(Of Form)) From {
                {"SchedDialogOwnerEdit", Sub(f) template = CType(f.GetType().GetField("template", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ActivityTemplate)}})
            ' The activity's contacts are the opportunity's two contacts, in this order.
            Assert.Equal({"Chris Huffman", "Allison Mikola"}, template.ActivityContacts.Select(Function(c) c.FullName))
            Assert.Equal({opportunity.ID}, template.Opportunities.Cast(Of Act.Framework.Opportunities.Opportunity)().Select(Function(o) o.ID))
            Assert.Equal(Date.Today.AddDays(1), template.StartTime.Date)
        Finally
            ' Removes and disposes the extra button even on failure, and shows the Contact view
            ' again, because later tests look for the button on the contact layout.
            view.PanelDetail.Controls.Remove(onOpportunity)
            onOpportunity.Dispose()
            Fixture.App.ShowDetailView("Contact")
        End Try
    End Sub

    <Fact>
    Public Sub AContactWithoutTheDateGetsTodayAnUnknownTypeAMeetingAndNoAlarmAtZero()
        ' This contact has no Birth Date, so the base date falls back to today.
        Fixture.App.ApplicationState.CurrentContact = Contact("Brian Dunn")
        SetUp(Button, True, "Lunch", 0)
        Dim rows = Scheduled(Sub() Shown(Sub() Click(CType(Button, Control))))
        ' "Lunch" is no known activity type, so Meeting is stored; an AlarmBefore of 0 is stored
        ' as LEADMINUTES -1.
        Assert.Equal({"Meeting|-1"}, rows.Select(Function(r) r("Type") & "|" & r("LEADMINUTES")))
        Assert.Equal(Date.Today.AddDays(1).AddHours(14).AddMinutes(30), CDate(rows(0)("StartTime")))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverAClickSchedulesNothing()
        Fixture.App.ApplicationState.CurrentContact = Contact("Chris Huffman")
        SetUp(Button, True, "Call", 15)
        ' With TrialUsed(22) the click must add no row. Finally restores TrialUsed(Nothing) even
        ' when the assert fails, since later tests of the collection need it.
        TrialUsed(22)
        Try
            Assert.Empty(Scheduled(Sub() Shown(Sub() Click(CType(Button, Control)))))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    ''' <summary>The property grid's context of the button's property being edited.</summary>
    Private Class Editing
        Implements ITypeDescriptorContext
        ''' <summary>
        ''' The button under edit, handed to the editor as the context's Instance.
        ''' </summary>
        Private ReadOnly Button As Object
        Public Sub New(ByVal button As Object)
            Me.Button = button
        End Sub
        ''' <summary>
        ''' Container, and PropertyDescriptor below, are never set, so an editor sees Nothing for
        ''' both.
        ''' </summary>
        Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
            Get
                Return Button
            End Get
        End Property
        Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub
        ''' <summary>
        ''' Returning True lets the editor go ahead with its change.
        ''' </summary>
        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function
        ''' <summary>
        ''' No service is ever provided, so an editor gets no IWindowsFormsEditorService and opens
        ''' its own form, which Edited answers by name.
        ''' </summary>
        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Nothing
        End Function
    End Class

    ''' <summary>The value the editor of the button's property returns, its dialog answered.</summary>
    Private Function Edited(ByVal propertyName As String, ByVal answer As Action(Of Form)) As Object
        ' The UITypeEditor declared for the named property of the button, found through
        ' TypeDescriptor.
        Dim editor = CType(TypeDescriptor.GetProperties(Button)(propertyName).GetEditor(GetType(Drawing.Design.UITypeEditor)), Drawing.Design.UITypeEditor)
        Dim value As Object = Nothing
        ' The editor's form is answered by the name "frmSelectActivity" plus the property name,
        ' such as "frmSelectActivityType". EditValue gets the Editing context, no service provider
        ' and no current value, and its result is captured for return.
        Answering(Sub() value = editor.EditValue(New Editing(Button), Nothing, Nothing), New Dictionary(Of String, Action(Of Form)) From {{"frmSelectActivity" & propertyName, answer}})
        Return value
    End Function

    <Fact>
    Public Sub DesignerEditorsPickTheTypePriorityAndTime()
        ' Builds an answer that selects, in the named list box, the item whose Name (read by late
        ' binding) equals the text, then clicks OK. Single throws unless exactly one item has that
        ' name.
        Dim pick = Function(list As String, item As String) CType(Sub(f As Form)
                                                                     Dim l = Find(Of ListBox)(f, list)
                                                                     l.SelectedItem = l.Items.Cast(Of Object)().Single(Function(o) CObj(o).Name = item)
                                                                     Find(Of Button)(f, "btnOK").PerformClick()
                                                                 End Sub, Action(Of Form))
        Assert.Equal("Call", Edited("Type", pick("lstTypes", "Call")))
        Assert.Equal("Medium", Edited("Priority", pick("lstPriorities", "Medium")))
        ' The Time editor returns only a short-time string, so 9:45 today and 9:45 on 1 Jan 2000
        ' give the same text.
        Assert.Equal(New Date(2000, 1, 1, 9, 45, 0).ToShortTimeString(), Edited("Time", Sub(f)
                                                                                             Find(Of DateTimePicker)(f, "DateTimePicker1").Value = Date.Today.AddHours(9).AddMinutes(45)
                                                                                             Find(Of Button)(f, "btnOK").PerformClick()
                                                                                         End Sub))
    End Sub

    <Fact>
    Public Sub PlacedOnALayoutItAsksTheDateFieldOfTheActivity()
        ' Stays Nothing if the constructor throws, hence the d? in Finally.
        Dim d As LayoutDesigner = Nothing
        Dim offered As New List(Of String)
        ' Building a LayoutDesigner for the button's type on the contact view asks for its date
        ' field through the FormFields chooser. The answer records every offered field, then picks
        ' Birth Date.
        Dim asked = Answering(Sub() d = New LayoutDesigner(Button.GetType(), Fixture.App.DetailViews("Contact")), New Dictionary(Of String, Action(Of Form)) From {
            {"FormFields", Sub(f)
                               offered.AddRange(Find(Of ListBox)(f, "ListBox1").Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                               PickField("Birth Date")(f)
                           End Sub}})
        Try
            Assert.Equal({"FormFields"}, asked)
            ' Age must not be among the fields offered for the activity's date.
            Assert.DoesNotContain("Age", offered)
            Assert.Equal("TBL_CONTACT.BIRTH_DATE", CObj(d.Control).FieldDescriptor.Name)
        Finally
            ' Disposing the design surface releases the designer built above.
            d?.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersOnlineHelpAndAbout()
        Dim menu = RightClickMenu(CType(Button, Control))
        Assert.Equal({"Online help", "-", "About..."}, Texts(menu.MenuItems))
        ' Item 2, "About...", opens the registration window FormAboutReg.
        Assert.Equal({"FormAboutReg"}, Shown(Sub() menu.MenuItems(2).PerformClick()))
    End Sub
End Class
