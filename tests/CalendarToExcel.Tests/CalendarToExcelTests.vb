' 002 ACT! Calendar To Excel: its command in the contact, company, opportunity, history and task
' views (made for ACT 2005, the add-on refuses this host's v22 with its own message: the main window
' is tested behind that check), whose Export writes the date range's activities for the template's
' fields into the add-in's data file (a multi-day activity one piece a day) and runs the add-in's
' macro in Excel on the template, and whose Edit template opens the template in Excel.
Imports Microsoft.Win32

''' <summary>
''' Tests in the "Calendar" collection share one CalendarHost, so the host is launched once for all
''' of them.
''' </summary>
<CollectionDefinition("Calendar")>
Public Class CalendarCollection
    Implements ICollectionFixture(Of CalendarHost)
End Class

Public Class CalendarHost
    Implements IDisposable

    Public Host As HostFixture

    Public Sub New()
        ' Windows shown while the host starts or stops are answered, so neither blocks.
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub
End Class

<Collection("Calendar")>
Public Class CalendarToExcelTests
    Private ReadOnly Fixture As HostFixture
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/ACT! Calendar To Excel"
    Private Const Settings As String = "Software\VB and VBA Program Settings\ACT! Calendar To Excel\Settings"

    Public Sub New(ByVal launched As CalendarHost)
        Fixture = launched.Host
        ' Clears the recorded Excel runs and deletes the data file, so each test sees only its own
        ' export and can assert that none happened.
        Excel.Application.Runs.Clear()
        IO.File.Delete(DataFile)
        ' The folders the command reads before it opens the window.
        Plugin.GetMethod("InitializeDefaultLocations", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The add-on's Plugin type is looked up by name in its assembly and reached through
    ''' reflection.
    ''' </summary>
    Private Shared ReadOnly Plugin As Type = GetType(Fenmelix.ACTCalendarToExcel.frmMain).Assembly.GetType("Fenmelix.ACTCalendarToExcel.Plugin")

    ''' <summary>The add-on's data folder (its installed add-in and templates, the files it writes).</summary>
    Private Shared ReadOnly Property DataFolder As String
        Get
            ' Backslashes become forward slashes; the registry assertion turns them back before
            ' comparing.
            Return CObj(Plugin.GetField("ThisAddon", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)).DataFolder.Replace("\", "/")
        End Get
    End Property

    Private Shared ReadOnly Property DataFile As String
        Get
            Return DataFolder & "/Calendar.dat"
        End Get
    End Property

    ''' <summary>The main window as the command opens it once the add-on's checks pass: the template, the
    ''' range, the types checked (every one when none is given), the options as given; then a button pressed,
    ''' answering the windows it opens. The texts of the message boxes shown.</summary>
    Private Function Run(ByVal button As String, ByVal from As Date, ByVal [to] As Date, ByVal types As String(), Optional ByVal showCleared As Boolean = False, Optional ByVal hideWeekEnds As Boolean = False) As List(Of String)
        Dim texts As New List(Of String)
        ' The window is built directly, because the command itself refuses this host version.
        Using f As New Fenmelix.ACTCalendarToExcel.frmMain(Fenmelix.ACTExpo.ACTFunctions.ViewType.CDTC_CONTACT_VIEW)
            f.Show()
            Find(Of ComboBox)(f, "cboTemplate").SelectedItem = "Calendar.xlt"
            Find(Of DateTimePicker)(f, "dtpStart").Value = from
            Find(Of DateTimePicker)(f, "dtpEnd").Value = [to]
            For Each name In {"clbTypes", "clbPriorities", "clbUsers"}
                Dim list = Find(Of CheckedListBox)(f, name)
                For i = 0 To list.Items.Count - 1
                    ' Priorities and users are all checked; a type is checked when no types are
                    ' given or it is among them.
                    list.SetItemChecked(i, name <> "clbTypes" OrElse types.Length = 0 OrElse types.Contains(CStr(list.Items(i))))
                Next
            Next
            Find(Of CheckBox)(f, "chkShowCleared").Checked = showCleared
            Find(Of CheckBox)(f, "chkDoNotPrintEmpty").Checked = False
            Find(Of CheckBox)(f, "chkDoNotPrintWeekEnds").Checked = hideWeekEnds
            Answering(Sub() Find(Of Button)(f, button).PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                {"MessageBoxForm", Sub(m) texts.Add(CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)))}})
            f.Close()
        End Using
        Return texts
    End Function

    ''' <summary>The data file's sections, each with its lines.</summary>
    Private Shared Function Sections() As Dictionary(Of String, List(Of String))
        Dim result As New Dictionary(Of String, List(Of String))
        Dim current As List(Of String) = Nothing
        ' A line starting with "[" opens a section named without its brackets; any other line
        ' joins the open section, and one before the first header throws since current is still
        ' Nothing.
        For Each line In IO.File.ReadAllLines(DataFile)
            If line.StartsWith("[") Then
                current = New List(Of String) : result(line.Trim("["c, "]"c)) = current
            Else
                current.Add(line)
            End If
        Next
        Return result
    End Function

    ''' <summary>The activity pieces' values of a field, in the order written.</summary>
    Private Shared Function Pieces(ByVal field As String) As List(Of String)
        Dim s = Sections()
        ' Counts the numeric sections and reads "0" up to that count minus one in order, each
        ' needing exactly one line for the field; "A:Regarding=Planning" gives "Planning". A gap
        ' in the numbering throws.
        Return Enumerable.Range(0, s.Keys.Where(Function(k) IsNumeric(k)).Count()).Select(Function(i) s(CStr(i)).Single(Function(l) l.StartsWith(field & "=")).Substring(field.Length + 1)).ToList()
    End Function

    ''' <summary>Schedules an activity with Chris Huffman (with no contact when asked) on the tests' own dates; cleared when asked.</summary>
    Private Sub Schedule(ByVal regarding As String, ByVal start As Date, ByVal [end] As Date, Optional ByVal type As String = "Meeting", Optional ByVal cleared As Boolean = False, Optional ByVal withContact As Boolean = True)
        Dim fw = Fixture.App.ActFramework
        Dim t = fw.Activities.CreateActivity()
        t.StartTime = start : t.EndTime = [end] : t.Regarding = regarding : t.Type = fw.Activities.GetActivityType(type)
        If withContact Then t.ActivityContacts.Add(fw.Contacts.GetContactsByID(Nothing, {New Guid("c0000000-0000-4000-8000-000000000001")})(0))
        t.Update()
        ' The activity is cleared after saving, found by its regarding among the range's
        ' activities, so the regarding must be unique there.
        If cleared Then fw.Activities.GetActivities(start, [end]).Single(Function(a) a.Regarding = regarding).Clear()
    End Sub

    <Fact>
    Public Sub TheCommandRefusesThisHostVersionWithItsOwnMessage()
        Dim texts As New List(Of String)
        ' RunCommand succeeds, but the only window shown is the refusing message box.
        Assert.Equal({"MessageBoxForm"}, Answering(Sub() Assert.True(Fixture.App.RunCommand(Urn)), New Dictionary(Of String, Action(Of Form)) From {
            {"MessageBoxForm", Sub(f) texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))}}))
        Assert.Matches("^This add-on is designed to work with Act(! )? ?(Version)?2005\. We detected that your database version is v\.22", texts.Single())
    End Sub

    <Fact>
    Public Sub ExportWritesTheRangesActivitiesWithTheTemplatesFieldsAndRunsTheAddInOnTheTemplate()
        ' No message box means the export went ahead on the activities already in the host's data.
        Assert.Empty(Run("btnExport", New Date(2027, 1, 11), New Date(2027, 1, 12), {}))
        Dim general = Sections()("General")
        Assert.Contains("StartDate=D:(2027,1,11", general)
        ' One piece on each of the two days.
        Assert.Contains("Days=1,1", general)
        Assert.Contains("G:Users=All", general)
        Assert.Contains("G:Summary=1 Call, 1 Meeting, 0 To-do, 0 Custom Activity", general)
        Assert.Equal({"Renewal call", "Demo meeting"}, Pieces("A:Regarding"))
        Assert.Equal({"D:(2027,1,11", "D:(2027,1,12"}, Pieces("A:Date"))
        Assert.Equal({"Chris Huffman", "Allison Mikola"}, Pieces("C:Contact"))
        Assert.Equal({"Demo Corp", "Demo Corp"}, Pieces("CY:Company"))
        ' Exactly one macro run: the add-in's start macro on the template.
        Dim macro = Excel.Application.Runs.Single()
        Assert.StartsWith("Addin_Excel_Calendar.xla!AddIn_Start() on ", macro)
        Assert.EndsWith("Calendar.xlt", macro)
        Using key = Registry.CurrentUser.OpenSubKey(Settings)
            ' Export stores "False" here, Edit template "True".
            Assert.Equal("False", key.GetValue("EditTemplate"))
            Assert.Equal(DataFolder.Replace("/", "\") & "\Calendar.dat", CStr(key.GetValue("DataFile")).Replace("/", "\"))
        End Using
    End Sub

    <Fact>
    Public Sub EditTemplateOpensTheTemplateInExcelWithoutWritingActivities()
        Assert.Empty(Run("btnEdit", New Date(2027, 1, 11), New Date(2027, 1, 12), {}))
        Assert.EndsWith("Calendar.xlt", Excel.Application.Runs.Single())
        Using key = Registry.CurrentUser.OpenSubKey(Settings)
            Assert.Equal("True", key.GetValue("EditTemplate"))
        End Using
        Assert.False(IO.File.Exists(DataFile))
    End Sub

    <Fact>
    Public Sub AMultiDayActivityIsWrittenOnePieceADayEvenWhenItBeganBeforeTheRange()
        ' From 15:00 on the first day to 10:00 on the third: pieces of 15:00–23:59, a whole day,
        ' and 00:00–10:00.
        Schedule("Trade fair", New Date(2028, 1, 20, 15, 0, 0), New Date(2028, 1, 22, 10, 0, 0))
        Run("btnExport", New Date(2028, 1, 20), New Date(2028, 1, 22), {})
        Assert.Contains("Days=1,1,1", Sections()("General"))
        Assert.Equal({"Trade fair", "Trade fair", "Trade fair"}, Pieces("A:Regarding"))
        Assert.Equal({"1", "2", "3"}, Pieces("A:DayNumber"))
        ' The first day's piece ends at 23:59, a whole day counts as one day.
        Assert.Equal({"8 hours 59 minutes", "1 day", "10 hours"}, Pieces("A:Duration"))
        ' A range from the second day still numbers pieces from the activity's own start, giving 2
        ' and 3.
        Run("btnExport", New Date(2028, 1, 21), New Date(2028, 1, 22), {})
        Assert.Equal({"2", "3"}, Pieces("A:DayNumber"))
        Assert.Equal({"D:(2028,1,21", "D:(2028,1,22"}, Pieces("A:Date"))
    End Sub

    <Fact>
    Public Sub OnlyTheChosenTypesAreWrittenAndTheChoicesAreShownAgain()
        Schedule("Board meeting", New Date(2028, 2, 7, 9, 0, 0), New Date(2028, 2, 7, 10, 0, 0))
        Schedule("Board call", New Date(2028, 2, 7, 11, 0, 0), New Date(2028, 2, 7, 11, 15, 0), "Call")
        Run("btnExport", New Date(2028, 2, 7), New Date(2028, 2, 7), {"Meeting"}, hideWeekEnds:=True)
        Assert.Equal({"Board meeting"}, Pieces("A:Regarding"))
        Dim general = Sections()("General")
        Assert.Contains("G:Types=Meeting", general)
        Assert.Contains("G:Priorities=All", general)
        Assert.Contains("G:DisplayOptions=Hide Week-Ends", general)
        Assert.Contains("WeekEnds=True", general)
        Assert.Contains("G:Summary=0 Call, 1 Meeting, 0 To-do, 0 Custom Activity", general)
        ' A new window shows the types, week-end option and end date from the last export.
        Using f As New Fenmelix.ACTCalendarToExcel.frmMain(Fenmelix.ACTExpo.ACTFunctions.ViewType.CDTC_CONTACT_VIEW)
            f.Show()
            Assert.Equal({"Meeting"}, Find(Of CheckedListBox)(f, "clbTypes").CheckedItems.Cast(Of String)())
            Assert.True(Find(Of CheckBox)(f, "chkDoNotPrintWeekEnds").Checked)
            Assert.Equal(New Date(2028, 2, 7), Find(Of DateTimePicker)(f, "dtpEnd").Value.Date)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ClearedActivitiesAreLeftOutUnlessShown()
        Schedule("Done call", New Date(2028, 3, 6, 9, 0, 0), New Date(2028, 3, 6, 9, 30, 0), "Call", cleared:=True)
        Schedule("Open call", New Date(2028, 3, 6, 10, 0, 0), New Date(2028, 3, 6, 10, 30, 0), "Call")
        Run("btnExport", New Date(2028, 3, 6), New Date(2028, 3, 6), {})
        Assert.Equal({"Open call"}, Pieces("A:Regarding"))
        Run("btnExport", New Date(2028, 3, 6), New Date(2028, 3, 6), {}, showCleared:=True)
        Assert.Equal({"Done call", "Open call"}, Pieces("A:Regarding"))
        ' Each piece states whether its activity is cleared.
        Assert.Equal({"True", "False"}, Pieces("A:IsCleared"))
    End Sub

    <Fact>
    Public Sub AnActivityWithoutContactIsWrittenWithoutContactFieldsAndTheLaterOnesToo()
        Schedule("Planning", New Date(2028, 5, 8, 9, 0, 0), New Date(2028, 5, 8, 10, 0, 0), withContact:=False)
        Schedule("Follow-up call", New Date(2028, 5, 8, 11, 0, 0), New Date(2028, 5, 8, 11, 30, 0), "Call")
        Run("btnExport", New Date(2028, 5, 8), New Date(2028, 5, 8), {})
        Assert.Equal({"Planning", "Follow-up call"}, Pieces("A:Regarding"))
        ' The first piece, which has no contact, has no line starting with "C", so neither C: nor
        ' CY: fields are written for it.
        Assert.Equal({"A:Regarding=Planning"}, Sections()("0").Where(Function(l) l.StartsWith("C") OrElse l.StartsWith("A:Regarding")))
    End Sub

    <Fact>
    Public Sub ARangeWithoutActivitiesIsSaidAndTheAddInIsNotRun()
        ' With no activities only the message appears: no macro runs and no data file is written.
        Assert.Equal({"There are no activities to display. Please check your filter settings."}, Run("btnExport", New Date(2028, 4, 3), New Date(2028, 4, 4), {}))
        Assert.Empty(Excel.Application.Runs)
        Assert.False(IO.File.Exists(DataFile))
    End Sub
End Class
