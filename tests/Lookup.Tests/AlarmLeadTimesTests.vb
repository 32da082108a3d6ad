' 128 AdditionalAlarmLeadTimes: the schedule dialog's alarm list gets the lead times of LeadTimes.txt
' in the add-on's data folder, the activity's own selected, and the vendor's link.
<Collection("Host")>
Public Class AlarmLeadTimesTests
    Private Const Schedule As String = "act-ui://com.act/application/menu/schedule/activity"

    ''' <summary>Opens the schedule dialog of the contact's first activity, with these lines in
    ''' LeadTimes.txt (no file for Nothing); returns the alarm list's items, its selected item or
    ''' text, and the link's text.</summary>
    Private Shared Function Dialog(ByVal contact As String, ByVal lines As String()) As String()
        Using fixture As New HostFixture()
            Dim folder As String = CObj(Dialogs.SharedField("Fenmelix.AdditionalAlarmLeadTimes.Plugin", "ThisAddon")).DataFolder
            Dim file = IO.Path.Combine(folder.Replace("\", "/"), "LeadTimes.txt")
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
            If lines Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllLines(file, lines)
            fixture.App.ApplicationState.CurrentContact = fixture.App.ActFramework.Contacts.GetContacts(Nothing).Single(Function(c) c.FullName = contact)
            Dim result As String() = Nothing
            Dialogs.Run("SchedDialogOwnerEdit",
                        Sub(f)
                            Dim alarm = Dialogs.Find(Of ComboBox)(f, "cboAlarm")
                            Dim link = f.Controls.Find("FenmelixLink", True).FirstOrDefault()
                            result = {String.Join(",", alarm.Items.Cast(Of Object)()), If(alarm.SelectedIndex >= 0, alarm.SelectedItem.ToString(), "text:" & alarm.Text), If(link Is Nothing, "", link.Text)}
                        End Sub,
                        Sub() fixture.App.RunCommand(Schedule),
                        Function(f) f.Controls.Find("FenmelixLink", True).Any())
            Return result
        End Using
    End Function

    <Fact>
    Public Sub ScheduleDialogListsLeadTimesOfTheFileWithActivitysOwnSelectedAndTheLink()
        Dim shown = Dialog("Chris Huffman", {"1 hour", "2 hours", "1 day 1 hour", "3 days"})
        Assert.Equal("No alarm,0 minute,1 hour,2 hours,1 day 1 hour,3 days", shown(0))
        Assert.Equal("2 hours", shown(1))
        Assert.Equal("Additional Alarm Lead Times provided by Fenmelix", shown(2))
    End Sub

    <Fact>
    Public Sub LeadTimeMatchesItsLineByDaysAndHoursElseIsWrittenAsText()
        Assert.Equal("1 day 1 hour", Dialog("Allison Mikola", {"2 hours", "1 day 1 hour"})(1))
        Assert.Equal("text:1 day 1 hour", Dialog("Allison Mikola", {"2 hours", "25 hours"})(1))
        ' No lead time with the activity: the one stored on the server, none without it.
        Assert.Equal("No alarm", Dialog("Brian Dunn", {"2 hours"})(1))
    End Sub

    <Fact>
    Public Sub WithoutLeadTimesFileTheHostsListStaysAndTheLinkIsAdded()
        Dim shown = Dialog("Chris Huffman", Nothing)
        Assert.StartsWith("No alarm,0 minute,5 minutes,", shown(0))
        Assert.Equal("2 hours", shown(1))
        Assert.Equal("Additional Alarm Lead Times provided by Fenmelix", shown(2))
    End Sub
End Class
