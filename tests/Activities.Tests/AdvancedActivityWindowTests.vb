' 056 AdvancedActivityWindow: the schedule dialog's Location and Details filled from templates of the
' contact's fields, variables and functions, as the settings say (Settings.ini); the settings window,
' its syntax editor and the next auto-number per activity type.
Imports Fenmelix.ACTExpo.Files

<Collection("Activities")>
Public Class AdvancedActivityWindowTests
    ''' <summary>
    ''' Passing this address to RunCommand opens the schedule dialog that the plug-in fills in.
    ''' </summary>
    Private Const ScheduleUrn As String = "act-ui://com.act/application/menu/schedule/activity"
    ''' <summary>
    ''' Passing this address to RunCommand opens the settings window (frmInterface), and the syntax
    ''' editor and next-number window are reached from there.
    ''' </summary>
    Private Const SettingsUrn As String = "act-ui://com.act/application/menu/tools/Advanced Activity Window"
    ''' <summary>
    ''' The host fixture given to the constructor; every test reaches the running application and
    ''' its data through it.
    ''' </summary>
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As ActivitiesHost)
        F = fixture
    End Sub

    Private ReadOnly Property Ini As OldIniFile
        Get
            ' Reads the plug-in's shared iniSettings field and casts it, so values written here go
            ' into the same settings object the plug-in reads when it fills the dialog.
            Return CType(SharedField("Fenmelix.AdvancedActivityWindow.Plugin", "iniSettings"), OldIniFile)
        End Get
    End Property

    ''' <summary>With these settings (Key=Value, over Location on and nothing else), opens the schedule
    ''' dialog on the contact's first activity, its location and details set first; returns the
    ''' dialog's location and details, and saves them with OK when asked.</summary>
    Private Function Schedule(ByVal contact As String, ByVal location As String, ByVal details As String, ByVal settings As String(), Optional ByVal save As Boolean = False) As String()
        ' The baseline is written first and the caller's entries after it, so a caller's entry
        ' overrides the default for the same key: {"DetailsOn=1"} writes DetailsOn=0 and then 1.
        ' Keys the baseline does not name, such as the syntaxes, keep whatever an earlier call
        ' wrote.
        For Each s In {"LocationOn=1", "LocationBehavior=0", "DetailsOn=0", "DetailsBehavior=0", "SkipMyRecord=0"}.Concat(settings)
            ' The key is the text before the first "=" and the value is all the text after it, so
            ' "DetailsFont=Arial, 14pt" stores "Arial, 14pt" under DetailsFont.
            Ini.SetKeyValue("Settings", s.Split("="c)(0), s.Substring(s.IndexOf("="c) + 1))
        Next
        ' Single throws unless exactly one contact has that full name.
        Dim c = F.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Single(Function(x) x.FullName = contact)
        ' The schedule command works on the current contact, so this contact is made current
        ' before the command runs.
        F.App.ApplicationState.CurrentContact = c
        Dim act = F.App.ActFramework.Activities.GetActivitiesForContact(c, Nothing).First()
        ' These values are the text already in the dialog, which the Location and Details
        ' behaviours keep, replace or append to.
        act.Location = location : act.Details = details
        Dim shown As String() = Nothing
        ' Dialogs.Run waits for the form named SchedDialogOwnerEdit, which the last lambda opens,
        ' and runs the first lambda on it. The final argument is passed on as it stands.
        Dialogs.Run("SchedDialogOwnerEdit", Sub(w)
                                                Dim box = Find(Of TextBox)(w, "txtDetails")
                                                ' Captures three strings: the location, the details
                                                ' and the details box's font size in points. Callers
                                                ' that only check the text use Take(2).
                                                shown = {Find(Of TextBox)(w, "txtLocation").Text, box.Text, box.Font.SizeInPoints.ToString()}
                                                ' OK is pressed only when saving is asked for.
                                                ' Saving is what writes the location back to the
                                                ' activity and moves the auto-number on.
                                                If save Then Find(Of Button)(w, "btnOK").PerformClick()
                                            End Sub, Sub() F.App.RunCommand(ScheduleUrn), 800)
        ' Stays Nothing if the dialog never appeared.
        Return shown
    End Function

    <Fact>
    Public Sub ScheduleDialogGetsTheContactsLocationAndDetailsInItsFontAndOkSavesThemAndMovesTheAutoNumberOn()
        ' Auto-numbers are kept in the NextNumber section under the activity type's GUID as text.
        Dim callType = F.App.ActFramework.Activities.GetActivityType("Call").ActivityTypeGuid.ToString()
        ' Starting at 7, the dialog shows "Call no. 7", and saving must leave 8 behind.
        Ini.SetKeyValue("NextNumber", callType, "7")
        ' [Field] takes the contact's value, Ucase upper-cases its argument, "|" in the details
        ' becomes a line break, AutoNumber() takes the stored number, and DetailsFont sets the
        ' size to 14.
        Dim shown = Schedule("Brian Dunn", "", "", {"LocationSyntax=[Company], Ucase([Country])", "DetailsOn=1", "DetailsSyntax=For [First Name]|Call no. AutoNumber()", "DetailsFont=Arial, 14pt"}, True)
        Assert.Equal({"Circle Services, UNITED KINGDOM", "For Brian" & vbCrLf & "Call no. 7", "14"}, shown)
        Dim act = F.App.ActFramework.Activities.GetActivitiesForContact(F.App.ApplicationState.CurrentContact, Nothing).First()
        Assert.Equal("Circle Services, UNITED KINGDOM", act.Location)
        ' The number moves from 7 to 8 only because the dialog was saved with OK.
        Assert.Equal("8", Ini.GetKeyValue("NextNumber", callType, ""))
    End Sub

    <Fact>
    Public Sub TextAlreadyThereIsKeptReplacedOrAppendedAsTheBehavioursSay()
        Dim templates = {"LocationSyntax=[Title]", "DetailsOn=1", "DetailsSyntax=New"}
        ' With both behaviours 0 from the baseline, text already there is kept: the location stays
        ' "Demo Corp" and the details stay "Old".
        Assert.Equal({"Demo Corp", "Old"}, Schedule("Allison Mikola", "Demo Corp", "Old", templates).Take(2))
        ' LocationBehavior=1 replaces the location with the title, and DetailsBehavior=2 appends
        ' "New" after a line break.
        Assert.Equal({"Sales Manager", "Old" & vbCrLf & "New"}, Schedule("Allison Mikola", "Demo Corp", "Old", templates.Concat({"LocationBehavior=1", "DetailsBehavior=2"}).ToArray()).Take(2))
        ' DetailsBehavior=1 replaces only the details; the location keeps its old text because the
        ' baseline resets LocationBehavior to 0.
        Assert.Equal({"Demo Corp", "New"}, Schedule("Allison Mikola", "Demo Corp", "Old", templates.Concat({"DetailsBehavior=1"}).ToArray()).Take(2))
        ' Empty fields are filled even under the keep behaviour.
        Assert.Equal({"Sales Manager", "New"}, Schedule("Allison Mikola", "", "", templates).Take(2))
    End Sub

    <Fact>
    Public Sub NothingIsFilledForTheUsersOwnRecordWhenSkippedNorWithTheTemplatesOff()
        Dim template = {"LocationSyntax=[Title]", "DetailsSyntax=x"}
        ' Without the skip setting, the location template fills in this contact's title; details
        ' stay empty because the baseline turns DetailsOn off.
        Assert.Equal("President", Schedule("Chris Huffman", "", "", template)(0))
        ' With SkipMyRecord=1, neither field is filled for this contact even though both templates
        ' are on, so this contact is treated as the user's own record.
        Assert.Equal({"", ""}, Schedule("Chris Huffman", "", "", template.Concat({"SkipMyRecord=1", "DetailsOn=1"}).ToArray()).Take(2))
        ' With LocationOn=0 and DetailsOn still 0 from the baseline, neither template runs.
        Assert.Equal({"", ""}, Schedule("Brian Dunn", "", "", template.Concat({"LocationOn=0"}).ToArray()).Take(2))
    End Sub

    <Fact>
    Public Sub TemplatesExpandFunctionsInnermostFirstAndDropUnknownVariablesAndCallsWithWrongArguments()
        ' Arguments are separated by ";" and calls expand from the inside out. Initials gives
        ' "BD", Left(…;2) gives "Du", Mid(abcdef;2;3) starts at the 2nd character for 3 characters
        ' and gives "bcd", Right(xyz;1) gives "z", and Trim runs before Lcase to give "ab". The
        ' unknown [Nope] and Left(abc), which lacks its count, both become empty, which produces
        ' the "---".
        Dim shown = Schedule("Brian Dunn", "", "", {"LocationSyntax=Initials([Contact])-Left([Last Name];2)-Mid(abcdef;2;3)-Right(xyz;1)-Lcase(Trim( AB ))-[Year]-[Nope]-Left(abc)-InternalRecordID()"})
        Assert.Equal("BD-Du-bcd-z-ab-" & Now.Year & "---c0000000-0000-4000-8000-000000000003", shown(0))
    End Sub

    <Fact>
    Public Sub SettingsWindowShowsAndSavesTheSettings()
        ' DetailsBehavior=2 must show as the append radio button; LocationBehavior=0 and
        ' DetailsOn=0 are changed below.
        For Each s In {"LocationOn=1", "LocationSyntax=[Title]", "LocationBehavior=0", "DetailsOn=0", "DetailsBehavior=2", "SkipMyRecord=0"}
            Ini.SetKeyValue("Settings", s.Split("="c)(0), s.Substring(s.IndexOf("="c) + 1))
        Next
        Dialogs.Run("frmInterface", Sub(w)
                                        Assert.True(Find(Of CheckBox)(w, "chkLocation").Checked)
                                        Assert.Equal("[Title]", Find(Of TextBox)(w, "txtSyntaxLocation").Text)
                                        Assert.True(Find(Of RadioButton)(w, "rbDetailsUpdateAppend").Checked)
                                        ' The data folder box shows the plug-in's shared sDataPath
                                        ' field.
                                        Assert.Equal(CStr(SharedField("Fenmelix.AdvancedActivityWindow.Plugin", "sDataPath")), Find(Of TextBox)(w, "txtDataFolder").Text)
                                        Find(Of CheckBox)(w, "chkDetails").Checked = True
                                        Find(Of TextBox)(w, "txtSyntaxDetails").Text = "Call [Contact]"
                                        ' rbLocationUpdate is saved as LocationBehavior 1, and
                                        ' rbDetailsDoNotUpdate as DetailsBehavior 0.
                                        Find(Of RadioButton)(w, "rbLocationUpdate").Checked = True
                                        Find(Of RadioButton)(w, "rbDetailsDoNotUpdate").Checked = True
                                        Find(Of CheckBox)(w, "chkMyRecord").Checked = True
                                        Find(Of Button)(w, "btnOK").PerformClick()
                                    End Sub, Sub() F.App.RunCommand(SettingsUrn))
        ' Each expected value is paired by position with the key in the second array.
        Assert.Equal({"1", "Call [Contact]", "1", "0", "1"}, {"DetailsOn", "DetailsSyntax", "LocationBehavior", "DetailsBehavior", "SkipMyRecord"}.Select(Function(k) Ini.GetKeyValue("Settings", k, "")))
        ' Unchecking the skip box is saved also while Location is set to update.
        Dialogs.Run("frmInterface", Sub(w)
                                        Find(Of CheckBox)(w, "chkMyRecord").Checked = False
                                        Find(Of Button)(w, "btnOK").PerformClick()
                                    End Sub, Sub() F.App.RunCommand(SettingsUrn))
        Assert.Equal("0", Ini.GetKeyValue("Settings", "SkipMyRecord", ""))
    End Sub

    <Fact>
    Public Sub SyntaxEditorKeepsAChangeOnlyWithBalancedParentheses()
        Ini.SetKeyValue("Settings", "LocationSyntax", "[Title]")
        ' Each message shown while AnswerMessages is in effect is recorded here in order, which
        ' gives the three texts checked at the end.
        Dim said As New List(Of String)
        Dim kept = ""
        Dialogs.Run("frmInterface", Sub(w)
                                        Using AnswerMessages(said)
                                            Dialogs.Run("frmEditor", Sub(ed)
                                                                         ' An unbalanced syntax, with one "(" and no ")", is
                                                                         ' typed before the first close.
                                                                         CType(ed.Controls.Find("rtbSyntax", True).Single(), RichTextBox).Text = "Ucase([Title]"
                                                                         ed.Close()
                                                                         ' The editor stays open after the first close,
                                                                         ' because the parentheses check refused the change.
                                                                         Assert.True(ed.Visible)
                                                                         CType(ed.Controls.Find("rtbSyntax", True).Single(), RichTextBox).Text = "Ucase([Title])"
                                                                         ' With balanced parentheses the second close asks
                                                                         ' once more and then returns the text to the window.
                                                                         ed.Close()
                                                                     End Sub, Sub() Find(Of Button)(w, "btnSyntaxLocation").PerformClick())
                                        End Using
                                        ' Read after the editor has closed but while the settings
                                        ' window is still open.
                                        kept = Find(Of TextBox)(w, "txtSyntaxLocation").Text
                                    End Sub, Sub() F.App.RunCommand(SettingsUrn))
        Assert.Equal("Ucase([Title])", kept)
        Assert.Equal({"Do you want to keep your changes?", "The number of opening parentheses does not match the number of closing parentheses!", "Do you want to keep your changes?"}, said)
    End Sub

    <Fact>
    Public Sub NextNumberWindowSavesAChangedNumberOfTheChosenType()
        Dim meeting = F.App.ActFramework.Activities.GetActivityType("Meeting").ActivityTypeGuid.ToString()
        Ini.SetKeyValue("NextNumber", meeting, "5")
        Dialogs.Run("frmInterface", Sub(w) Dialogs.Run("frmNextNumber", Sub(n)
                                                                           ' Choosing the type loads its stored number, 5, into
                                                                           ' the box.
                                                                           Find(Of ComboBox)(n, "cboActivityType").SelectedItem = Find(Of ComboBox)(n, "cboActivityType").Items.Cast(Of Object)().Single(Function(t) t.ToString() = "Meeting")
                                                                           Assert.Equal("5", Find(Of TextBox)(n, "txtNextNumber").Text)
                                                                           ' Save stays disabled until the number is edited,
                                                                           ' and it becomes disabled again once the number is
                                                                           ' saved.
                                                                           Assert.False(Find(Of Button)(n, "btnSave").Enabled)
                                                                           Find(Of TextBox)(n, "txtNextNumber").Text = "12"
                                                                           Find(Of Button)(n, "btnSave").PerformClick()
                                                                           Assert.False(Find(Of Button)(n, "btnSave").Enabled)
                                                                       End Sub, Sub() Find(Of Button)(w, "btnEditNextNumber").PerformClick()),
                    Sub() F.App.RunCommand(SettingsUrn))
        ' The new number is stored under the chosen type's GUID.
        Assert.Equal("12", Ini.GetKeyValue("NextNumber", meeting, ""))
    End Sub
End Class
