''' <summary>
''' The add-on's window, opened by its command: the criteria its purge and report read (Plugin's
''' shared members: notes or histories, the records, the dates picked in frmCalendar, the users, the
''' history types, the Regarding text, starting or contained), shown as they were last set. Report
''' counts the matching entries; Purge deletes them once the user says yes. Both run in FormPB.
''' </summary>
Public Class FormMain
    Inherits Form

    ''' <summary>
    ''' Each Row call gives its radio buttons their own FlowLayoutPanel, and Windows Forms makes
    ''' radio buttons exclusive per container, so notes/histories, the three record choices and
    ''' starts-with/contains are three independent choices.
    ''' </summary>
    Friend WithEvents rbHistories As New RadioButton With {.Name = "rbHistories", .Text = "Histories", .AutoSize = True}
    Friend WithEvents rbNotes As New RadioButton With {.Name = "rbNotes", .Text = "Notes", .AutoSize = True}
    Friend WithEvents rbCurrentRecord As New RadioButton With {.Name = "rbCurrentRecord", .Text = "Current record", .AutoSize = True}
    Friend WithEvents rbCurrentLookup As New RadioButton With {.Name = "rbCurrentLookup", .Text = "Current lookup", .AutoSize = True}
    Friend WithEvents rbAll As New RadioButton With {.Name = "rbAll", .Text = "All records", .AutoSize = True}
    Friend WithEvents chkAllDates As New CheckBox With {.Name = "chkAllDates", .Text = "All dates", .AutoSize = True}
    Friend WithEvents btnDates As New Button With {.Name = "btnDates", .Text = "Dates...", .AutoSize = True}
    Friend WithEvents lblDates As New Label With {.Name = "lblDates", .AutoSize = True}
    Friend WithEvents chkAllUsers As New CheckBox With {.Name = "chkAllUsers", .Text = "All users", .AutoSize = True}
    ''' <summary>
    ''' CheckOnClick makes one click toggle a user's tick instead of first selecting the row;
    ''' clbTypes below does the same.
    ''' </summary>
    Friend WithEvents clbUsers As New CheckedListBox With {.Name = "clbUsers", .Width = 300, .Height = 70, .CheckOnClick = True}
    Friend WithEvents clbTypes As New CheckedListBox With {.Name = "clbTypes", .Width = 300, .Height = 90, .CheckOnClick = True}
    Friend WithEvents txtRegarding As New TextBox With {.Name = "txtRegarding", .Width = 300}
    Friend WithEvents rbStartsWith As New RadioButton With {.Name = "rbStartsWith", .Text = "Starts with", .AutoSize = True}
    Friend WithEvents rbContains As New RadioButton With {.Name = "rbContains", .Text = "Contains", .AutoSize = True}
    Friend WithEvents btnReport As New Button With {.Name = "btnReport", .Text = "Report"}
    Friend WithEvents btnPurge As New Button With {.Name = "btnPurge", .Text = "Purge"}
    ''' <summary>
    ''' With DialogResult Cancel, and with CancelButton set to it in the constructor, a click or
    ''' Escape ends ShowDialog without any click handler.
    ''' </summary>
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = Plugin.ThisAddon.Name
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(360, 640)
        CancelButton = btnClose
        ' Top-down without wrapping stacks every section in one column, so the form's fixed 360 by
        ' 640 size has to hold all of it.
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .Padding = New Padding(8)}
        panel.Controls.AddRange(New Control() {
            New Label With {.Text = "Purge", .AutoSize = True}, Row(rbHistories, rbNotes),
            New Label With {.Text = "Records", .AutoSize = True}, Row(rbCurrentRecord, rbCurrentLookup, rbAll),
            Row(chkAllDates, btnDates, lblDates),
            chkAllUsers, clbUsers,
            New Label With {.Text = "History types (none: every type)", .AutoSize = True}, clbTypes,
            New Label With {.Text = "Regarding (<BLANK>: empty)", .AutoSize = True}, txtRegarding, Row(rbStartsWith, rbContains),
            Row(btnReport, btnPurge, btnClose)})
        Controls.Add(panel)
    End Sub

    ''' <summary>Controls side by side (radio buttons in one row make one choice).</summary>
    Private Shared Function Row(ByVal ParamArray items As Control()) As FlowLayoutPanel
        Dim p As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False}
        p.Controls.AddRange(items)
        Return p
    End Function

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Load restores the criteria kept in Plugin's shared fields, so reopening the window shows
        ' the values last handed over by SetCriteria rather than defaults.
        rbNotes.Checked = Plugin.iType = Plugin.RecordType.Notes
        rbHistories.Checked = Not rbNotes.Checked
        rbCurrentRecord.Checked = Plugin.iLookup = Plugin.Lookup.CurrentRecord
        rbCurrentLookup.Checked = Plugin.iLookup = Plugin.Lookup.CurrentLookup
        rbAll.Checked = Plugin.iLookup = Plugin.Lookup.All
        ' An unset Date array holds Date.MinValue, so the first opening seeds the range with the
        ' last month: on 31 March, AddMonths(-1) gives 28 or 29 February, and the range runs from
        ' there to today.
        If Plugin.dDates(0) = Date.MinValue Then Plugin.dDates = {Date.Today.AddMonths(-1), Date.Today}
        chkAllDates.Checked = Plugin.bAllDates
        For Each u In Plugin.ACTAPPL.ActFramework.Users.Users
            ' A user is ticked when its DisplayName is in sSelectedUsers; the list holds plain
            ' strings, which SetCriteria later casts back.
            clbUsers.Items.Add(u.DisplayName, Plugin.sSelectedUsers.Contains(u.DisplayName))
        Next
        chkAllUsers.Checked = Plugin.bAllUsers
        For Each t In Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes()
            clbTypes.Items.Add(t.Name, Plugin.sSelectedTypes.Contains(t.Name))
        Next
        txtRegarding.Text = Plugin.sRegardingSearched
        rbStartsWith.Checked = Plugin.bStartRegarding
        rbContains.Checked = Not Plugin.bStartRegarding
        ' Called once by hand because setting Checked to the value it already has raises no
        ' CheckedChanged, which would leave the enabled states and the date label unset.
        ShowChoices(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' rbNotes.CheckedChanged also fires when Histories is picked, since rbNotes then turns
    ''' unchecked, so one handler covers both radio buttons.
    ''' </summary>
    Private Sub ShowChoices(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllDates.CheckedChanged, chkAllUsers.CheckedChanged, rbNotes.CheckedChanged
        btnDates.Enabled = Not chkAllDates.Checked
        lblDates.Text = If(chkAllDates.Checked, "", Plugin.dDates(0).ToShortDateString() & " - " & Plugin.dDates(1).ToShortDateString())
        clbUsers.Enabled = Not chkAllUsers.Checked
        ' History types are disabled for notes, but SetCriteria still copies their ticks to
        ' Plugin.
        clbTypes.Enabled = Not rbNotes.Checked
    End Sub

    Private Sub btnDates_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDates.Click
        Using frm As New frmCalendar With {.datFromDate = Plugin.dDates(0), .datToDate = Plugin.dDates(1)}
            ' The range changes only on OK; Cancel keeps the old dates, and the label is refreshed
            ' either way.
            If frm.ShowDialog(Me) = DialogResult.OK Then Plugin.dDates = {frm.datFromDate, frm.datToDate}
        End Using
        ShowChoices(Nothing, Nothing)
    End Sub

    ''' <summary>Hands the window's choices to Plugin, where the purge and the report read them.</summary>
    Private Sub SetCriteria()
        Plugin.iType = If(rbNotes.Checked, Plugin.RecordType.Notes, Plugin.RecordType.History)
        ' All wins over Current lookup, and Current record is the fallback when neither is
        ' checked.
        Plugin.iLookup = If(rbAll.Checked, Plugin.Lookup.All, If(rbCurrentLookup.Checked, Plugin.Lookup.CurrentLookup, Plugin.Lookup.CurrentRecord))
        Plugin.bAllDates = chkAllDates.Checked
        Plugin.bAllUsers = chkAllUsers.Checked
        Plugin.sSelectedUsers = clbUsers.CheckedItems.Cast(Of String)().ToArray()
        ' No type chosen is a single Nothing entry: every type.
        Plugin.sSelectedTypes = If(clbTypes.CheckedItems.Count = 0, New String(0) {}, clbTypes.CheckedItems.Cast(Of String)().ToArray())
        Plugin.sRegardingSearched = txtRegarding.Text
        Plugin.bStartRegarding = rbStartsWith.Checked
    End Sub

    Private Sub Run(ByVal operation As FormPB.Operation)
        ' FormPB reads the criteria from Plugin's shared fields, so they must be written before it
        ' opens; for a purge this happens only after the user confirms, so a declined purge leaves
        ' the previous criteria in place.
        SetCriteria()
        Using frm As New FormPB With {.Type = operation}
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReport.Click
        Run(FormPB.Operation.Report)
    End Sub

    Private Sub btnPurge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPurge.Click
        ' Button2 makes No the default, so pressing Enter on this prompt deletes nothing.
        If MessageBox.Show(String.Format("The {0} that meet these criteria will be deleted for good. Do you want to purge them?", If(rbNotes.Checked, "notes", "histories")),
                           Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Run(FormPB.Operation.Purge)
        End If
    End Sub
End Class
