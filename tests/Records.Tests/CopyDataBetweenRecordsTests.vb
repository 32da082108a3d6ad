' 137 CopyDataBetweenRecords: a list of the records related to the current one, copying the mapped
' fields of the one picked into the current record (on the contact layout: the contact's company,
' whose name goes to the contact's Company and whose ID to its Company ID).
Imports Act.Framework.Contacts
Imports ActHost
Imports Fenmelix.CopyDataBetweenRecords.Component
Imports Records.Tests.RecordsHost

''' <summary>
''' The Records collection shares one host across these tests and runs them one at a time, so each
''' test that edits contact 0 or places a control restores it in a Finally block for the tests that
''' follow.
''' </summary>
<Collection("Records")>
Public Class CopyDataBetweenRecordsTests
    ''' <summary>
    ''' The company ID the list's copy writes into contact 0; it is written back after tests that
    ''' clear it.
    ''' </summary>
    Private Const DemoCorp As String = "d0000000-0000-4000-8000-000000000001"
    Private ReadOnly Fixture As RecordsHost

    ''' <summary>
    ''' The fixture comes from xUnit's collection injection; the contact detail view is shown first,
    ''' so List finds the control on that layout.
    ''' </summary>
    Public Sub New(ByVal fixture As RecordsHost)
        Me.Fixture = fixture
        fixture.App.ShowDetailView("Contact")
    End Sub

    ''' <summary>
    ''' The control is looked up on every use by its type's full name, so it always follows the
    ''' layout that is currently shown.
    ''' </summary>
    Private ReadOnly Property List As CopyDataBetweenRecords
        Get
            Return CType(Fixture.LayoutControl(GetType(CopyDataBetweenRecords).FullName), CopyDataBetweenRecords)
        End Get
    End Property

    Private Function Contact(ByVal index As Integer) As Contact
        Return Fixture.App.ApplicationState.CurrentContactList(index)
    End Function

    ''' <summary>
    ''' Fields are addressed by table-qualified name through the framework's descriptors, and the
    ''' value is read straight from the contact entity.
    ''' </summary>
    Private Function Value(ByVal index As Integer, ByVal field As String) As String
        Return CStr(Fixture.App.ActFramework.Contacts.GetFieldDescriptor(field, True).GetValue(Contact(index)))
    End Function

    ''' <summary>
    ''' Update saves the contact, so the list and later reads see the new value.
    ''' </summary>
    Private Sub SetValue(ByVal index As Integer, ByVal field As String, ByVal v As String)
        Fixture.App.ActFramework.Contacts.GetFieldDescriptor(field, True).SetValue(Contact(index), v)
        Contact(index).Update()
    End Sub

    ''' <summary>Shows the contact and waits for the list's background load (and its copy).</summary>
    Private Sub Show(ByVal index As Integer)
        Fixture.App.ApplicationState.CurrentContact = Contact(index)
        ' The list loads on a background worker, so this fixed wait is the time the tests allow
        ' for the load, and the automatic copy, to finish and show.
        Pump(700)
    End Sub

    ''' <summary>
    ''' Each row becomes "name|second column", for example "Demo Corp|Software"; every item needs a
    ''' first sub-item.
    ''' </summary>
    Private Shared Function Rows(ByVal l As ListView) As String()
        Return l.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "|" & i.SubItems(1).Text).ToArray()
    End Function

    Private Shared Sub Press(ByVal l As ListView, ByVal which As MouseButtons, Optional ByVal item As Integer = 0)
        ' The layout sizes the list, which widens its columns (each half the width).
        l.Width += 1
        ' The press lands 5 pixels into the item and halfway down; an item at Y 20 with height 16
        ' is pressed at Y 28.
        Dim at = l.Items(item).Bounds
        Raise(l, "OnMouseDown", New MouseEventArgs(which, 1, at.X + 5, at.Y + at.Height \ 2, 0))
    End Sub

    <Fact>
    Public Sub ListsTheCurrentContactsCompanyWithItsIndustry()
        Show(0)
        Assert.Equal({"Demo Corp|Software"}, Rows(List))
        ' Showing another contact replaces the rows rather than adding to them.
        Show(2)
        Assert.Equal({"Circle Services|Services"}, Rows(List))
    End Sub

    <Fact>
    Public Sub AClickCopiesTheMappedFieldsAndStoresTheID_AfterAskingWhenSetTo()
        Show(0)
        ' A distinct name makes it visible whether a copy happened.
        SetValue(0, "TBL_CONTACT.COMPANYNAME", "Old name")
        Try
            List.PromptBeforeChanges = True
            ' Answer performs the click while answering each dialog with No; a single prompt
            ' appears, and the name stays as it was.
            Dim seen = Answer(Sub() Press(List, MouseButtons.Left), Sub(m) m.DialogResult = DialogResult.No)
            Assert.Single(seen)
            Assert.Equal("Old name", Value(0, "TBL_CONTACT.COMPANYNAME"))
            List.PromptBeforeChanges = False
            ' With prompting off, the click copies both mapped fields without a dialog.
            Press(List, MouseButtons.Left)
            Assert.Equal("Demo Corp", Value(0, "TBL_CONTACT.COMPANYNAME"))
            Assert.Equal(DemoCorp, Value(0, "TBL_CONTACT.COMPANYID"))
        Finally
            List.PromptBeforeChanges = False
            SetValue(0, "TBL_CONTACT.COMPANYNAME", "Demo Corp")
        End Try
    End Sub

    <Fact>
    Public Sub ShowingARecordCopiesFromTheStoredOneUnlessSwitchedOff()
        Try
            ' Contact 0 is edited while contact 1 is shown, so only the copy that runs when
            ' contact 0 is shown again can restore its name.
            For Each off In {True, False}
                List.DoNotAutomaticallyUpdateTargetFields = off
                Show(1)
                SetValue(0, "TBL_CONTACT.COMPANYNAME", "Old name")
                Show(0)
                Assert.Equal(If(off, "Old name", "Demo Corp"), Value(0, "TBL_CONTACT.COMPANYNAME"))
                ' With the automatic copy on, the stored company's row is selected; with it off,
                ' nothing is selected.
                Assert.Equal(Not off, List.Items(0).Selected)
            Next
        Finally
            List.DoNotAutomaticallyUpdateTargetFields = False
            SetValue(0, "TBL_CONTACT.COMPANYNAME", "Demo Corp")
        End Try
    End Sub

    <Fact>
    Public Sub TheListIsFilledAndTheAutomaticCopyWritesTheRecordOnTheWindowsThread()
        Show(1)
        SetValue(0, "TBL_CONTACT.COMPANYNAME", "Old name")
        ' The stand-in's table behind the contacts, whose changes the layout's controls show.
        Dim table = CType(GetType(Act.Framework.MutableEntities.MutableEntity).GetField("Row", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Contact(0)), Data.DataRow).Table
        ' The list collects the thread IDs of both company-name writes and list repaints, under
        ' one lock because the handlers could run on any thread.
        Dim writers As New List(Of Integer)
        Dim written As Data.DataColumnChangeEventHandler = Sub(s, e)
                                                         SyncLock writers
                                                             If e.Column.ColumnName = "COMPANYNAME" Then writers.Add(Threading.Thread.CurrentThread.ManagedThreadId)
                                                         End SyncLock
                                                     End Sub
        ' The list repaints as its items are cleared, added and selected.
        Dim drawn As InvalidateEventHandler = Sub(s, e)
                                                  SyncLock writers
                                                      writers.Add(Threading.Thread.CurrentThread.ManagedThreadId)
                                                  End SyncLock
                                              End Sub
        AddHandler table.ColumnChanged, written
        AddHandler List.Invalidated, drawn
        Try
            ' The contact is set directly instead of through Show, so the loop below can poll up
            ' to 10 seconds for the copy to land.
            Fixture.App.ApplicationState.CurrentContact = Contact(0)
            Dim until = Now.AddSeconds(10)
            While Value(0, "TBL_CONTACT.COMPANYNAME") <> "Demo Corp" AndAlso Now < until
                Pump(50)
            End While
            Assert.Equal("Demo Corp", Value(0, "TBL_CONTACT.COMPANYNAME"))
            SyncLock writers
                ' Every recorded write and repaint ran on this test's own thread, the one that
                ' pumps the window messages.
                Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, writers.Distinct().ToArray())
            End SyncLock
        Finally
            RemoveHandler table.ColumnChanged, written
            RemoveHandler List.Invalidated, drawn
            ' Pumping after the handlers are removed lets any remaining load end before the name
            ' is put back.
            Pump(700)
            SetValue(0, "TBL_CONTACT.COMPANYNAME", "Demo Corp")
        End Try
    End Sub

    <Fact>
    Public Sub ALoadStillRunningWhenTheRecordChangesDoesNotMixItsItemsIntoTheNextOne()
        Show(0)
        ' The private worker field is read right after each record change, which gives the worker
        ' for that change's load.
        Dim worker = GetType(CopyDataBetweenRecords).GetField("_bw", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim current As ComponentModel.BackgroundWorker = Nothing, changed = False
        ' The first load is held as it has cleared the list (the list repaints): the record changes
        ' there, and the next load is given its time before the held one goes on.
        Dim hold As InvalidateEventHandler = Sub(s, e)
                                                 ' The handler acts once, at the first repaint that
                                                 ' finds the list empty, which is when the first load
                                                 ' has cleared it.
                                                 If changed OrElse List.Items.Count > 0 Then Return
                                                 changed = True
                                                 ' Switching to contact 0 here starts a second load
                                                 ' while the first load is held inside this handler.
                                                 Fixture.App.ApplicationState.CurrentContact = Contact(0)
                                                 current = CType(worker.GetValue(List), ComponentModel.BackgroundWorker)
                                                 ' Unmended, the new load runs to its end meanwhile; mended, it waits for the held one
                                                 ' (whichever way, the list ends the same once both are done).
                                                 Dim wait = Now.AddSeconds(3)
                                                 While current.IsBusy AndAlso Now < wait
                                                     Pump(50)
                                                 End While
                                             End Sub
        ' Contact 2 is loaded first; its Circle Services row would show up at the end if the held
        ' load leaked into the next one.
        Fixture.App.ApplicationState.CurrentContact = Contact(2)
        Dim stale = CType(worker.GetValue(List), ComponentModel.BackgroundWorker)
        AddHandler List.Invalidated, hold
        Try
            Dim until = Now.AddSeconds(20)
            ' The loop waits up to 20 seconds, until the hold has run and both workers are idle.
            While (current Is Nothing OrElse stale.IsBusy OrElse current.IsBusy) AndAlso Now < until
                Pump(50)
            End While
            Assert.True(changed)
            Assert.Equal({"Demo Corp|Software"}, Rows(List))
        Finally
            RemoveHandler List.Invalidated, hold
            Pump(700)
        End Try
    End Sub

    <Fact>
    Public Sub RightClickClearsTheTargetFieldsAndUpdatesTheList()
        Show(0)
        Try
            ' The private field holds the context menu that a right-click shows.
            Dim field = GetType(CopyDataBetweenRecords).GetField("_ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' The menu runs its own loop while shown: another thread closes it.
            Using closer As New Threading.Timer(Sub()
                                                    Dim shown = CType(field.GetValue(List), ContextMenu)
                                                    If shown Is Nothing Then Return
                                                    Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                    tracker.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                                End Sub, Nothing, 300, 300)
                Press(List, MouseButtons.Right)
            End Using
            ' The closed menu stays in the field, so its items can be clicked directly.
            Dim menu = CType(field.GetValue(List), ContextMenu)
            Assert.Equal({"Clear Target Fields", "Update", "-", "Online help", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
            menu.MenuItems(0).PerformClick()
            ' Clearing empties both target fields of the mapping, the name and the ID.
            Assert.Equal("", Value(0, "TBL_CONTACT.COMPANYNAME"))
            Assert.Equal("", Value(0, "TBL_CONTACT.COMPANYID"))
            ' Update reloads: the contact now has no company.
            menu.MenuItems(1).PerformClick()
            Pump(700)
            Assert.Empty(List.Items)
        Finally
            ' The ID is restored before the name, and showing contact 1 and then contact 0 reloads
            ' the list, so later tests find the Demo Corp row again.
            SetValue(0, "TBL_CONTACT.COMPANYID", DemoCorp)
            SetValue(0, "TBL_CONTACT.COMPANYNAME", "Demo Corp")
            Show(1) : Show(0)
        End Try
    End Sub

    <Fact>
    Public Sub TheContactsGroupsTakeTheLayoutsColumnWidthsAndSortByAClickedColumn()
        ' The layout sets the widths as it loads, before the first load makes the columns.
        Dim groups As New CopyDataBetweenRecords With {.SourceRecordType = CopyDataBetweenRecords.TypeOfRecord.Group,
            .SourceDetailedRecordType = CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Groups,
            .TargetRecordType = CopyDataBetweenRecords.TypeOfRecord.Contact, .SecondColumnFieldName = "TBL_GROUP.DESCRIPTION",
            .DoNotAutomaticallyUpdateTargetFields = True, .Size = New Size(300, 120),
            .AutoResizeColumns = False, .WidthOfFirstColumn = 120, .WidthOfSecondColumn = 90}
        ' The bound field is set after construction; the groups list below depends on it.
        groups.FieldDescriptor = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_RECORD_ID", True)
        Dim view = Fixture.App.DetailViews("Contact")
        ' Placed on the contact detail view, the list loads whenever a contact is shown.
        view.PlaceLayoutControl(groups)
        Try
            Show(0)
            Assert.Equal({"Customers", "Key Accounts", "Newsletter"}, groups.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
            Assert.Equal("Monthly newsletter", groups.Items(2).SubItems(1).Text)
            ' With AutoResizeColumns off, the layout's widths of 120 and 90 stay as they are after
            ' the load.
            Assert.Equal({120, 90}, groups.Columns.Cast(Of ColumnHeader)().Select(Function(h) h.Width).ToArray())
            ' Clicking the same column twice first sorts it ascending, which matches the loaded
            ' order, and then reverses it.
            For Each expected In New String()() {New String() {"Customers", "Key Accounts", "Newsletter"}, New String() {"Newsletter", "Key Accounts", "Customers"}}
                Raise(groups, "OnColumnClick", New ColumnClickEventArgs(0))
                Assert.Equal(expected, groups.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
            Next
        Finally
            ' The control is removed, so later tests see only the layout's own list.
            view.PanelDetail.Controls.Remove(groups)
        End Try
    End Sub

    <Fact>
    Public Sub AListOfTheContactsRelationshipsIsReloadedWhenTheRelationshipWindowCloses()
        Dim related As New CopyDataBetweenRecords With {.SourceRecordType = CopyDataBetweenRecords.TypeOfRecord.Contact,
            .SourceDetailedRecordType = CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromAssociated,
            .TargetRecordType = CopyDataBetweenRecords.TypeOfRecord.Contact, .SecondColumnFieldName = "_Relationship_",
            .DoNotAutomaticallyUpdateTargetFields = True, .Size = New Size(300, 120)}
        related.FieldDescriptor = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_RECORD_ID", True)
        Dim view = Fixture.App.DetailViews("Contact")
        view.PlaceLayoutControl(related)
        ' Set while the window is open, cleared by the reload once the main window is in front again.
        Dim opened = Function() CBool(GetType(CopyDataBetweenRecords).GetField("bOpen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(related))
        Try
            Show(0)
            Dim whileOpen = False
            ' The command opens the Relate Contact dialog; the handler waits up to 5 seconds for
            ' the flag, records it, then relates the first contact in the combo with the role
            ' Manager.
            Dim seen = Answer(Sub() Fixture.App.RunCommand("act-ui://com.act/application/menu/contacts/relatecontact"),
                              Sub(f)
                                  Dim until = Now.AddSeconds(5)
                                  Do Until opened() OrElse Now > until
                                      Pump(50)
                                  Loop
                                  whileOpen = opened()
                                  Dim other = Find(Of ComboBox)(f, "contactComboBox")
                                  other.SelectedIndex = 0
                                  Find(Of TextBox)(f, "roleTextBox").Text = "Manager"
                                  Find(Of Button)(f, "okButton").PerformClick()
                              End Sub)
            ' Answer reports each dialog as "name|title", and only this one dialog appeared.
            Assert.Equal({"AssociationDialog|Relate Contact"}, seen)
            Assert.True(whileOpen)
            Dim reload = Now.AddSeconds(5)
            ' The reload clears the flag, so the loop polls for up to 5 seconds until it does.
            Do While opened() AndAlso Now < reload
                Pump(50)
            Loop
            Assert.False(opened())
        Finally
            view.PanelDetail.Controls.Remove(related)
        End Try
    End Sub

    <Fact>
    Public Sub AListOfTheContactsRelationshipsStaysEmptyAndTheLauncherGoesOn()
        ' No SQL Server here, and Mono has no OLE DB: 044's connection for the list is half made and
        ' throws again when finalized, on the finalizer thread. The launcher's program reports that
        ' and goes on, as this runner does: its config sets Mono's legacy policy for such exceptions.
        Dim related As New CopyDataBetweenRecords With {.SourceRecordType = CopyDataBetweenRecords.TypeOfRecord.Contact,
            .SourceDetailedRecordType = CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromAssociated,
            .TargetRecordType = CopyDataBetweenRecords.TypeOfRecord.Contact, .SecondColumnFieldName = "_Relationship_",
            .DoNotAutomaticallyUpdateTargetFields = True}
        related.FieldDescriptor = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_RECORD_ID", True)
        Dim view = Fixture.App.DetailViews("Contact")
        view.PlaceLayoutControl(related)
        Try
            Show(0)
            ' The two columns are made even though the load yields no rows.
            Assert.Equal(2, related.Columns.Count)
            Assert.Empty(related.Items)
        Finally
            view.PanelDetail.Controls.Remove(related)
        End Try
        ' The check reads the launcher's own config, next to ActHost.exe in the host folder.
        Dim config = Xml.Linq.XDocument.Load(IO.Path.Combine(HostFixture.Folder, "ActHost.exe.config"))
        Assert.Equal("1", config.Root.Element("runtime").Element("legacyUnhandledExceptionPolicy").Attribute("enabled").Value)
    End Sub

    <Fact>
    Public Sub CopiedValuesTakeTheTargetFieldsType()
        Dim number = Fixture.App.ActFramework.Contacts.GetFieldDescriptor("TBL_CONTACT.AGE", True)
        ' Values are converted to the target field's type: "41.6" rounds to 42 for a number field,
        ' and text that does not parse gives Nothing.
        Assert.Equal(42, CopyDataBetweenRecords.FormatDataForFieldWriting(number, "41.6"))
        Assert.Null(CopyDataBetweenRecords.FormatDataForFieldWriting(number, "n/a"))
        Dim yesNo = Fixture.App.ActFramework.Contacts.GetFieldDescriptor("TBL_CONTACT.CUSTOMER", True)
        ' A yes/no field takes "True" as True, and "maybe" gives Nothing.
        Assert.Equal(True, CopyDataBetweenRecords.FormatDataForFieldWriting(yesNo, "True"))
        Assert.Null(CopyDataBetweenRecords.FormatDataForFieldWriting(yesNo, "maybe"))
        Dim text = Fixture.App.ActFramework.Contacts.GetFieldDescriptor("TBL_CONTACT.JOBTITLE", True)
        Assert.Equal("x", CopyDataBetweenRecords.FormatDataForFieldWriting(text, "x"))
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheFieldAndItsVerbsSetSourceSecondColumnAndMapping()
        Dim designer As LayoutDesigner = Nothing
        ' Creating the designer for a company layout first asks which field to bind; the handler
        ' picks Industry.
        Dim seen = Answer(Sub() designer = New LayoutDesigner(GetType(CopyDataBetweenRecords), Fixture.App.DetailViews("Company")),
                          Sub(f)
                              Dim l = Find(Of ListBox)(f, "ListBox1")
                              l.SelectedItem = l.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Industry")
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub)
        ' Only the part of each entry before "|", the form's name, is compared.
        Assert.Equal({"FormFields"}, seen.Select(Function(s) s.Split("|"c)(0)).ToArray())
        Dim c = CType(designer.Control, CopyDataBetweenRecords)
        ' On a company layout, the target is the company, and the source defaults to the company's
        ' contacts.
        Assert.Equal(CopyDataBetweenRecords.TypeOfRecord.Company, c.TargetRecordType)
        Assert.Equal(CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_OfCompany, c.SourceDetailedRecordType)
        Assert.Equal("Industry", c.FieldDescriptor.DisplayName)
        Assert.Equal({"Select Source Type...", "Map Fields...", "Select Second Column Field..."}, designer.Verbs.Cast(Of System.ComponentModel.Design.DesignerVerb)().Select(Function(v) v.Text).ToArray())

        ' Source: the company's opportunities (the choice clears the mapping and goes on to it).
        c.Pairs = "TBL_OPPORTUNITY.NAME=TBL_COMPANY.INDUSTRY"
        ' The handler picks opportunities in the source form and cancels any other form, which is
        ' the mapping form that follows.
        seen = Answer(Sub() designer.RunVerb("Select Source Type..."),
                      Sub(f)
                          If f.Name = "frmSelectCompany" Then
                              Find(Of RadioButton)(f, "rbOpps").Checked = True
                              Find(Of Button)(f, "btnOK").PerformClick()
                          Else
                              f.DialogResult = DialogResult.Cancel
                          End If
                      End Sub)
        ' Only the first two forms are checked: the source choice and then the mapping.
        Assert.Equal({"frmSelectCompany", "frmFieldMapping"}, seen.Select(Function(s) s.Split("|"c)(0)).Take(2).ToArray())
        Assert.Equal(CopyDataBetweenRecords.TypeOfRecord.Opportunity, c.SourceRecordType)
        Assert.Equal(CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Opportunities_OfCompany, c.SourceDetailedRecordType)
        Assert.Equal("", c.Pairs)
        ' Changing the source also resets the second column to a field of the new source, here the
        ' estimated close date.
        Assert.Equal("TBL_OPPORTUNITY.ESTIMATEDCLOSEDATE", c.SecondColumnFieldName)

        ' Second column: a field of the source (opportunity) records.
        seen = Answer(Sub() designer.RunVerb("Select Second Column Field..."),
                      Sub(f)
                          ' The combo lists the source records' fields by display name.
                          Dim combo = Find(Of ComboBox)(f, "CboACTFields1")
                          combo.SelectedItem = combo.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Stage")
                          Find(Of Button)(f, "btnOK").PerformClick()
                      End Sub)
        Assert.Equal({"frmSelectSecondColumn"}, seen.Select(Function(s) s.Split("|"c)(0)).ToArray())
        Assert.Equal("TBL_OPPORTUNITY.STAGE", c.SecondColumnFieldName)
        ' The second column's caption follows the chosen field's display name.
        Assert.Equal("Stage", c.SecondColumnText)
        ' Disposing the surface disposes the designer and the control it created.
        designer.Surface.Dispose()
    End Sub

    <Fact>
    Public Sub OnAContactLayoutASourceOfAnotherRecordTypeClearsTheMappingAndGoesOnToIt()
        Dim designer As LayoutDesigner = Nothing
        Answer(Sub() designer = New LayoutDesigner(GetType(CopyDataBetweenRecords), Fixture.App.DetailViews("Contact")),
               Sub(f)
                   Dim l = Find(Of ListBox)(f, "ListBox1")
                   ' This time the bound field is picked on a contact layout.
                   l.SelectedItem = l.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Title")
                   Find(Of Button)(f, "btnOK").PerformClick()
               End Sub)
        Dim c = CType(designer.Control, CopyDataBetweenRecords)
        Try
            ' From the associated contacts to the contact's company, then on to the contact's groups.
            For Each source In {"rbCompany", "rbGroups"}
                ' The mapping is set again on each pass, so the clearing is seen for both sources.
                c.Pairs = "TBL_CONTACT.FIRSTNAME=TBL_CONTACT.JOBTITLE"
                Dim seen = Answer(Sub() designer.RunVerb("Select Source Type..."),
                                  Sub(f)
                                      If f.Name = "frmSelectContact" Then
                                          Find(Of RadioButton)(f, source).Checked = True
                                          Find(Of Button)(f, "btnOK").PerformClick()
                                      Else
                                          f.DialogResult = DialogResult.Cancel
                                      End If
                                  End Sub)
                ' Each pick goes on to the mapping form, which is cancelled, and the mapping is
                ' empty either way.
                Assert.Equal({"frmSelectContact", "frmFieldMapping"}, seen.Select(Function(s) s.Split("|"c)(0)).ToArray())
                Assert.Equal("", c.Pairs)
            Next
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CancellingTheSourceTypeAfterPickingAnotherKeepsTheMapping()
        Dim designer As LayoutDesigner = Nothing
        Answer(Sub() designer = New LayoutDesigner(GetType(CopyDataBetweenRecords), Fixture.App.DetailViews("Group")),
               Sub(f)
                   Dim l = Find(Of ListBox)(f, "ListBox1")
                   l.SelectedItem = l.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Category")
                   Find(Of Button)(f, "btnOK").PerformClick()
               End Sub)
        Dim c = CType(designer.Control, CopyDataBetweenRecords)
        Try
            c.Pairs = "TBL_CONTACT.JOBTITLE=TBL_GROUP.CATEGORY"
            Dim seen = Answer(Sub() designer.RunVerb("Select Source Type..."),
                              Sub(f)
                                  ' Whichever of the two sources is not already checked gets
                                  ' picked, so the choice is a real change before Cancel.
                                  Find(Of RadioButton)(f, If(Find(Of RadioButton)(f, "rbOpps").Checked, "rbContacts", "rbOpps")).Checked = True
                                  Find(Of Button)(f, "btnCancel").PerformClick()
                              End Sub)
            ' After a cancel, no mapping form follows, and the mapping is unchanged.
            Assert.Equal({"frmSelectGroup"}, seen.Select(Function(s) s.Split("|"c)(0)).ToArray())
            Assert.Equal("TBL_CONTACT.JOBTITLE=TBL_GROUP.CATEGORY", c.Pairs)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EscapeInTheMappingPutsBackTheTargetThePickReplaced()
        ' The layout's list maps the company's Company to the contact's Company; Industry is unmapped.
        Using f As New Fenmelix.CopyDataBetweenRecords.frmFieldMapping(List)
            f.Show()
            Dim l = Find(Of ListView)(f, "ListView1"), combo = Find(Of ComboBox)(f, "cboFloating")
            For Each row In {"Company", "Industry"}
                Dim at = l.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = row).Bounds
                ' A mouse-up 200 pixels in on a row opens the floating combo for that row.
                Raise(l, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 200, at.Y + at.Height \ 2, 0))
                ' Picking Title replaces the row's target, and Escape is then expected to undo
                ' that pick.
                combo.SelectedItem = combo.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Title")
                Raise(combo, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Escape)))
            Next
            Find(Of Button)(f, "btnOK").PerformClick()
            ' After OK, the private ReturnedPairs holds only the original Company mapping, and
            ' Industry is still unmapped.
            Assert.Equal("TBL_COMPANY.NAME=TBL_CONTACT.COMPANYNAME", f.GetType().GetField("ReturnedPairs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
        End Using
    End Sub
End Class
