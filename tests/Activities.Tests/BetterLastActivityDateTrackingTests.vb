' 117 BetterLastActivityDateTracking: clearing an activity (one or several) and recording a history
' stamp the date fields that the active scheme of the history type names on the records concerned,
' as its overwrite rule says; the scheme manager and editor, and the preferences' data folder.
Imports Fenmelix.BetterLastActivityDateTracking
Imports Act.Framework.Activities

''' <summary>
''' Test classes in the "Activities" collection share one host fixture and do not run in parallel
''' with each other.
''' </summary>
<Collection("Activities")>
Public Class BetterLastActivityDateTrackingTests
    ''' <summary>
    ''' Opening this command shows the scheme manager (frmMain).
    ''' </summary>
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/Better Last Activity Date Tracking"
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As ActivitiesHost)
        F = fixture
        ' The data folder that holds the database's schemes, as installed.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(CurrentSettings.FilePath.Replace("\", "/")))
        ' ToList copies the schemes first, because DeleteScheme changes the collection being
        ' looped over. Every test therefore starts with no schemes.
        For Each s In CurrentSettings.Schemes.Values.ToList()
            CurrentSettings.DeleteScheme(s)
        Next
    End Sub

    Private ReadOnly Property CurrentSettings As Settings
        Get
            ' The plug-in's shared settings object; schemes saved through it are the ones the
            ' plug-in acts on.
            Return CType(SharedField("Fenmelix.BetterLastActivityDateTracking.Plugin", "CurrentSettings"), Settings)
        End Get
    End Property

    ''' <summary>Saves the active scheme of the history type stamping the contact's Birth Date and the company's Founded.</summary>
    Private Sub SchemeFor(ByVal result As String, Optional ByVal overwrite As Scheme.OverwriteEnum = Scheme.OverwriteEnum.Always, Optional ByVal stamp As Scheme.DateRecordTypeEnum = Scheme.DateRecordTypeEnum.ActivityClosedDate)
        ' Saving again for the same history type is how a test changes that type's overwrite rule
        ' or date source. The group field is stamped only when an activity has a group.
        CurrentSettings.Save(New Scheme With {.HistoryType = F.App.ActFramework.Histories.GetHistoryType(result), .ContactDateFieldName = "TBL_CONTACT.BIRTH_DATE",
                                              .CompanyDateFieldName = "TBL_COMPANY.FOUNDED", .GroupDateFieldName = "TBL_GROUP.CREATED", .Overwrite = overwrite, .DateRecordType = stamp, .IsActive = True})
    End Sub

    Private Function Contact(ByVal name As String) As Act.Framework.Contacts.Contact
        Return F.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Single(Function(c) c.FullName = name)
    End Function

    Private Function Birth(ByVal name As String) As Object
        ' Returned as Object so that tests comparing before and after also work when the field is
        ' empty.
        Return F.App.ActFramework.GetFieldDescriptor("TBL_CONTACT.BIRTH_DATE").GetValue(Contact(name))
    End Function

    ''' <summary>A new activity of the type on 3 March 2029 at 8:00 with the contact (and the company, group), shown in the task list.</summary>
    Private Function Schedule(ByVal type As String, ByVal regarding As String, Optional ByVal contactName As String = Nothing, Optional ByVal withCompanyAndGroup As Boolean = False) As Activity
        Dim manager = F.App.ActFramework.Activities
        Dim t = manager.CreateActivity()
        t.Type = manager.GetActivityType(type)
        t.Regarding = regarding
        ' A fixed future day, 3 March 2029, with a one-hour length, so the lookup below can find
        ' the activity by its day and regarding.
        t.StartTime = New Date(2029, 3, 3, 8, 0, 0) : t.EndTime = t.StartTime.AddHours(1)
        If contactName IsNot Nothing Then t.ActivityContacts.Add(Contact(contactName))
        If withCompanyAndGroup Then
            ' The first company and first group stand for the activity's company and group, and
            ' the stamp tests read these same records back.
            t.SetCompanies({F.App.ActFramework.Companies.GetCompanies(Nothing)(0)})
            t.SetGroups({F.App.ActFramework.Groups.GetGroups(Nothing)(0)})
        End If
        t.Update()
        ' The task list is shown so that the new activity is in its grid before FromTaskList looks
        ' for it.
        F.App.ShowTaskList()
        ' Single requires each regarding to be unique on that day, so every test uses its own
        ' regarding.
        Return manager.GetActivities(New Date(2029, 3, 3), New Date(2029, 3, 3)).Single(Function(a) a.Regarding = regarding)
    End Function

    ''' <summary>Selects the activities in the task list and runs the item of the grid's right-click menu; the action works the dialog.</summary>
    Private Sub FromTaskList(ByVal acts As Activity(), ByVal item As String, ByVal dialog As String, ByVal work As Action(Of Form))
        Dim grid = F.App.TaskView.Controls.Find("grid", True).OfType(Of DataGridView)().Single()
        ' Matches grid rows to the activities by ActivityId of each row's bound activity.
        Dim rows = grid.Rows.Cast(Of C1.Win.C1FlexGrid.Row)().Where(Function(r) acts.Any(Function(a) a.ActivityId = CType(r.DataSource, Activity).ActivityId)).ToList()
        ' The current cell is moved to the first matching row before the selection is cleared and
        ' rebuilt, so the context menu acts on exactly these rows.
        grid.CurrentCell = rows(0).Cells(0)
        grid.ClearSelection()
        rows.ForEach(Sub(r) r.Selected = True)
        Using ContinueTrials()
            ' The menu item is found by its exact text; Single throws if it is missing.
            Dialogs.Run(dialog, work, Sub() grid.ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = item).PerformClick(), 800)
        End Using
    End Sub

    ''' <summary>Clears the activity with the result at that date and time.</summary>
    Private Sub Clear(ByVal act As Activity, ByVal result As String, ByVal [when] As Date)
        FromTaskList({act}, "Clear Activity...", "ClearActivityDialog", Sub(w)
                                                                             Dim results = Find(Of ComboBox)(w, "cboHistTypes")
                                                                             results.SelectedItem = results.Items.Cast(Of Object)().Single(Function(t) t.ToString() = result)
                                                                             ' Only the date part goes into the date picker; the
                                                                             ' time is typed separately below.
                                                                             Find(Of DateTimePicker)(w, "ultraDate").Value = [when].Date
                                                                             ' The time is typed into the first child control as
                                                                             ' "h:mm tt" in the invariant culture, so 14:30
                                                                             ' becomes "2:30 PM".
                                                                             Find(Of Control)(w, "tscStartTime").Controls(0).Text = [when].ToString("h:mm tt", Globalization.CultureInfo.InvariantCulture)
                                                                             Find(Of Button)(w, "btnClear").PerformClick()
                                                                         End Sub)
    End Sub

    <Fact>
    Public Sub ClearingAnActivityStampsItsContactAndCompanyWithTheClearanceDateAndTime()
        ' The defaults Always and ActivityClosedDate write the clearance date and time as given,
        ' not the scheduled day.
        SchemeFor("Call Completed")
        Dim act = Schedule("Call", "Stamp call", "Brian Dunn", True)
        Clear(act, "Call Completed", New Date(2030, 4, 5, 14, 30, 0))
        Assert.True(act.IsCleared)
        ' The contact gets the clearance date, 5 April 2030 14:30, not the scheduled day in 2029.
        Assert.Equal(New Date(2030, 4, 5, 14, 30, 0), CDate(Birth("Brian Dunn")))
        Assert.Equal(New Date(2030, 4, 5, 14, 30, 0), CDate(F.App.ActFramework.GetFieldDescriptor("TBL_COMPANY.FOUNDED").GetValue(F.App.ActFramework.Companies.GetCompanies(Nothing)(0))))
    End Sub

    <Fact>
    Public Sub OverwriteRulesKeepOrReplaceADateAlreadyThereAndATimestampSchemeWritesNow()
        SchemeFor("Call Left Message", Scheme.OverwriteEnum.OnlyWhenOlder)
        ' OnlyWhenOlder writes 2031 first, then keeps it when the 2020 clearance follows, because
        ' the stored date is newer.
        Clear(Schedule("Call", "Older one", "Allison Mikola"), "Call Left Message", New Date(2031, 6, 1, 9, 0, 0))
        Clear(Schedule("Call", "Even older", "Allison Mikola"), "Call Left Message", New Date(2020, 6, 1, 9, 0, 0))
        Assert.Equal(New Date(2031, 6, 1, 9, 0, 0), CDate(Birth("Allison Mikola")))
        SchemeFor("Call Left Message", Scheme.OverwriteEnum.Never)
        ' Never keeps the stored 2031 date even though 2032 is later.
        Clear(Schedule("Call", "Never over", "Allison Mikola"), "Call Left Message", New Date(2032, 6, 1, 9, 0, 0))
        Assert.Equal(New Date(2031, 6, 1, 9, 0, 0), CDate(Birth("Allison Mikola")))
        SchemeFor("Call Left Message", Scheme.OverwriteEnum.Always, Scheme.DateRecordTypeEnum.Timestamp)
        ' With Timestamp the 2020 clearance date is ignored and the time of clearing is written,
        ' so the value must fall within the last minute.
        Clear(Schedule("Call", "Stamped now", "Allison Mikola"), "Call Left Message", New Date(2020, 1, 1, 9, 0, 0))
        Assert.InRange(CDate(Birth("Allison Mikola")), Now.AddMinutes(-1), Now)
    End Sub

    <Fact>
    Public Sub AResultWithoutAnActiveSchemeAndClearingWithoutHistoryStampNothing()
        SchemeFor("Call Attempted")
        Dim before = Birth("Chris Huffman")
        ' A different result from the scheme's history type stamps nothing.
        Clear(Schedule("Call", "Other result", "Chris Huffman"), "Call Received", New Date(2033, 1, 1, 9, 0, 0))
        ' The scheme is switched off through its entry in Schemes, keyed by the history type's
        ' name.
        CurrentSettings.Schemes("Call Attempted").IsActive = False
        Clear(Schedule("Call", "Scheme off", "Chris Huffman"), "Call Attempted", New Date(2033, 1, 1, 9, 0, 0))
        ' The scheme is switched back on, so that the third case only checks clearing without a
        ' history.
        SchemeFor("Call Attempted")
        FromTaskList({Schedule("Call", "No history", "Chris Huffman")}, "Clear Activity...", "ClearActivityDialog", Sub(w)
                                                                                                                  Find(Of RadioButton)(w, "rbNoHistory").Checked = True
                                                                                                                  Find(Of Button)(w, "btnClear").PerformClick()
                                                                                                              End Sub)
        ' All three clearings leave the contact's date as it was before the first one.
        Assert.Equal(before, Birth("Chris Huffman"))
    End Sub

    <Fact>
    Public Sub ClearingSeveralActivitiesStampsEachWithItsOwnDayAtTheTimeOfClearing()
        SchemeFor("Meeting Held")
        ' The meeting has a company and group but no contact; the call has a contact but no
        ' company or group.
        Dim acts = {Schedule("Meeting", "Group meeting", Nothing, True), Schedule("Call", "A call", "Brian Dunn")}
        Dim before = Birth("Brian Dunn")
        FromTaskList(acts, "Clear Multiple Activities...", "ClearMultipleActivitiesDialog", Sub(w) Find(Of Button)(w, "okButton").PerformClick())
        Assert.All(acts, Sub(a) Assert.True(a.IsCleared))
        Dim created = CDate(F.App.ActFramework.GetFieldDescriptor("TBL_GROUP.CREATED").GetValue(F.App.ActFramework.Groups.GetGroups(Nothing)(0)))
        ' The group's date takes the meeting's own day, 3 March 2029, while its time of day is the
        ' time of clearing.
        Assert.Equal(New Date(2029, 3, 3), created.Date)
        Assert.InRange(created.TimeOfDay, Now.TimeOfDay.Add(TimeSpan.FromMinutes(-1)), Now.TimeOfDay)
        ' The contact's date is unchanged, so clearing the call did not stamp it under this
        ' scheme.
        Assert.Equal(before, Birth("Brian Dunn"))
    End Sub

    <Fact>
    Public Sub RecordingAHistoryStampsTheCurrentContactAtTheDialogsDateAndTime()
        SchemeFor("Meeting Not Held")
        ' The record-history command records against the current contact.
        F.App.ApplicationState.CurrentContact = Contact("Allison Mikola")
        ' Each history recorded stamps, not only the first dialog's.
        For Each day In {New Date(2034, 2, 3), New Date(2034, 5, 6)}
            Dialogs.Run("NuRecordHistoryDialog", Sub(w)
                                                     Dim types = Find(Of ComboBox)(w, "activityTypeComboBox")
                                                     types.SelectedItem = types.Items.Cast(Of Object)().Single(Function(t) t.ToString() = "Meeting")
                                                     Dim results = Find(Of ComboBox)(w, "typeComboBox")
                                                     results.SelectedItem = results.Items.Cast(Of Object)().Single(Function(t) t.ToString() = "Meeting Not Held")
                                                     Find(Of DateTimePicker)(w, "datePicker").Value = day
                                                     Find(Of ComboBox)(w, "tscStartTime").Text = "9:15 AM"
                                                     Dim ok = Find(Of Button)(w, "okButton")
                                                     ' OK is pressed through its protected OnMouseDown,
                                                     ' raised by reflection as a left-button press,
                                                     ' rather than PerformClick, so that handlers
                                                     ' attached to the mouse-down run.
                                                     GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ok, {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
                                                 End Sub, Sub() F.App.RunCommand("act-ui://com.act/application/menu/contacts/recordhistory"), 800)
            ' The stamp is the dialog's date plus the typed 9:15.
            Assert.Equal(day.Add(New TimeSpan(9, 15, 0)), CDate(Birth("Allison Mikola")))
        Next
    End Sub

    <Fact>
    Public Sub SchemeManagerAddsASchemeThroughTheEditorAndSavesWhichAreActive()
        Using ContinueTrials()
            Dialogs.Run("frmMain", Sub(m)
                                       Dialogs.Run("frmSchemeLogic", Sub(ed)
                                                                         Dim types = Find(Of ComboBox)(ed, "cboHistoryType")
                                                                         types.SelectedItem = types.Items.Cast(Of Object)().Single(Function(t) t.ToString() = "To-do Done")
                                                                         Dim fields = Find(Of ComboBox)(ed, "cboContactTargetDateField")
                                                                         fields.SelectedItem = fields.Items.Cast(Of Object)().Single(Function(t) t.ToString() = "Birth Date")
                                                                         Find(Of RadioButton)(ed, "rbOverwriteNever").Checked = True
                                                                         Find(Of Button)(ed, "btnOK").PerformClick()
                                                                     End Sub, Sub() Find(Of Button)(m, "btnNew").PerformClick())
                                       Dim list = Find(Of CheckedListBox)(m, "lstSchemes")
                                       ' A new scheme is listed under its history type's name and
                                       ' is checked, which means active.
                                       Assert.Equal({"To-do Done"}, list.Items.Cast(Of Scheme)().Select(Function(s) s.Name))
                                       Assert.True(list.GetItemChecked(0))
                                       ' Unchecking before OK is what makes the saved scheme
                                       ' inactive.
                                       list.SetItemChecked(0, False)
                                       Find(Of Button)(m, "btnOK").PerformClick()
                                   End Sub, Sub() F.App.RunCommand(Urn))
        End Using
        ' Loading the settings from the file shows that the scheme reached disk, not only memory.
        Dim saved = Settings.LoadSettings(CurrentSettings.FilePath).Schemes("To-do Done")
        Assert.Equal({"TBL_CONTACT.BIRTH_DATE", "Never", "False"}, {saved.ContactDateFieldName, saved.Overwrite.ToString(), saved.IsActive.ToString()})
        ' GetScheme finds nothing for the type, so the running settings also treat the scheme as
        ' inactive.
        Assert.Null(CurrentSettings.GetScheme(F.App.ActFramework.Histories.GetHistoryType("To-do Done")))
    End Sub
    <Fact>
    Public Sub ASchemeThatLocksItsDateFieldsDisablesThemOnTheLayoutFromTheNextLogon()
        CurrentSettings.Save(New Scheme With {.HistoryType = F.App.ActFramework.Histories.GetHistoryType("To-do Not Done"), .ContactDateFieldName = "TBL_CONTACT.BIRTH_DATE", .DisableDateFields = True, .IsActive = True})
        ' The logon's step that reads the schemes' locked fields.
        Dim plugin = F.Plugin("Fenmelix.BetterLastActivityDateTracking.Plugin")
        ' Calls the plug-in's private InitializeFieldsToDisable directly on the fixture's plug-in
        ' instance.
        plugin.GetType().GetMethod("InitializeFieldsToDisable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(plugin, Nothing)
        F.App.ShowTaskList()
        F.App.ShowDetailView("Contact")
        ' Flattens the whole control tree recursively; the lambda calls itself through the
        ' variable all.
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
        Dim boxes = all(F.App.DetailViews("Contact")).OfType(Of Act.UI.PickList.NuPicklistControl)().ToList()
        ' Only the field the scheme names is disabled; the job title box next to it stays enabled.
        Assert.False(boxes.Single(Function(b) b.ContactFieldDescriptor.Name = "TBL_CONTACT.BIRTH_DATE").Enabled)
        Assert.True(boxes.Single(Function(b) b.ContactFieldDescriptor.Name = "TBL_CONTACT.JOBTITLE").Enabled)
    End Sub

    <Fact>
    Public Sub PreferencesMoveTheDataFolderAndTheSchemesAreReadFromIt()
        SchemeFor("Call Completed")
        ' A fresh, uniquely named folder with no scheme file in it.
        Dim other = IO.Path.Combine(IO.Path.GetTempPath(), "blat-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(other)
        ' Saves the current DATAPATH setting so that Finally can put it back.
        Dim before = CStr(CObj(SharedField("Fenmelix.BetterLastActivityDateTracking.Plugin", "ThisAddon")).ApplicationSettings.GetSettingFromAllLocations(SharedField("Fenmelix.BetterLastActivityDateTracking.AppSettings", "DATAPATH")))
        Try
            Using ContinueTrials()
                Dialogs.Run("frmMain", Sub(m)
                                           Dialogs.Run("frmPreferences", Sub(p)
                                                                             Find(Of TextBox)(p, "txtDataFolder").Text = other
                                                                             Find(Of Button)(p, "btnOK").PerformClick()
                                                                         End Sub, Sub() Find(Of Button)(m, "btnPreferences").PerformClick())
                                           ' After the move the list is empty, because the schemes
                                           ' are read from the new folder.
                                           Assert.Empty(Find(Of CheckedListBox)(m, "lstSchemes").Items)
                                       End Sub, Sub() F.App.RunCommand(Urn))
            End Using
            Assert.StartsWith(other, CurrentSettings.FilePath)
        Finally
            ' Restores the user-level data path, and ReloadSettings makes the plug-in read from
            ' that folder again, so later tests see their own schemes.
            CObj(SharedField("Fenmelix.BetterLastActivityDateTracking.Plugin", "ThisAddon")).ApplicationSettings.SetSetting(SharedField("Fenmelix.BetterLastActivityDateTracking.AppSettings", "DATAPATH"), before, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
            ReloadSettings()
        End Try
    End Sub

    Private Shared Sub ReloadSettings()
        ' Takes the first loaded assembly that defines the plug-in type and invokes its private
        ' static LoadSettings.
        AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType("Fenmelix.BetterLastActivityDateTracking.Plugin")).First(Function(x) x IsNot Nothing).GetMethod("LoadSettings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub
End Class
