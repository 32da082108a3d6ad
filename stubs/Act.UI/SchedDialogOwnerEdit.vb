' Stand-in for the host's Act.UI.SchedDialogOwnerEdit: the schedule-activity dialog of an activity.
' Its alarm list (cboAlarm) is bound to the host's lead times with the activity's own selected; OK
' stores the chosen lead time, an item or a text such as "1 day 2 hours", in the activity. Its type
' (cboType) and priority (cboPriority) lists hold the host's types and priorities, the activity's
' own selected (else the first); its colour box (cp) shows the activity's colour, which OK stores, as it
' stores its location (txtLocation) and details (txtDetails). Opened for a new activity (ShowForNewActivity),
' it shows the template's values, and OK stores the alarm, type, priority and colour in it and schedules it.
Namespace Act.UI
    Public Class SchedDialogOwnerEdit
        Inherits Form

        Private ReadOnly activity As Act.Framework.Activities.Activity
        Private template As Act.Framework.Activities.ActivityTemplate
        Private ReadOnly cboAlarm As New ComboBox With {.Name = "cboAlarm", .Location = New Point(96, 44), .Width = 200}
        Private ReadOnly cboType As New ComboBox With {.Name = "cboType", .Location = New Point(96, 73), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly cboPriority As New ComboBox With {.Name = "cboPriority", .Location = New Point(96, 102), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly cp As New Act.Shared.Windows.Forms.WindowsColorPicker With {.Name = "cp", .Location = New Point(96, 131)}
        Private ReadOnly txtLocation As New TextBox With {.Name = "txtLocation", .Location = New Point(96, 160), .Width = 270}
        Private ReadOnly txtDetails As New TextBox With {.Name = "txtDetails", .Location = New Point(96, 189), .Size = New Size(270, 60), .Multiline = True}
        Private ReadOnly pnlBottom As New Panel With {.Name = "pnlBottom", .Dock = DockStyle.Bottom, .Height = 88}
        Private ReadOnly cbIsPrivate As New CheckBox With {.Name = "cbIsPrivate", .Text = "Private", .Location = New Point(12, 56), .AutoSize = True}
        Private ReadOnly btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(216, 8), .DialogResult = DialogResult.OK}
        Private ReadOnly btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(300, 8), .DialogResult = DialogResult.Cancel}

        Public Sub New(ByVal activity As Act.Framework.Activities.Activity)
            Me.activity = activity
            Fill(activity.Regarding, activity.ActivityTypeId, activity.Priority, activity.BannerColor, activity.Location, activity.Details, activity.LeadMinutes)
        End Sub

        ''' <summary>The dialog for a new activity, which ShowForNewActivity fills in.</summary>
        Public Sub New(ByVal app As ActApplication, ByVal manager As SchedulingDialogManager)
        End Sub

        ''' <summary>Shows the new activity's values (modal or not); OK schedules it.</summary>
        Public Sub ShowForNewActivity(ByVal template As Act.Framework.Activities.ActivityTemplate, ByVal modal As Boolean)
            Me.template = template
            Dim type = TryCast(template.Type, Act.Framework.Activities.ActivityType)
            Fill(template.Regarding, If(type Is Nothing, 0, type.ActivityTypeId), TryCast(template.Priority, Act.Framework.Activities.ActivityPriority), template.BannerColor, "", "", If(template.IsAlarmed, template.LeadMinutes, -1))
            If modal Then ShowDialog(ActApplication.Instance) Else Show(ActApplication.Instance)
        End Sub

        Private Sub Fill(ByVal regarding As String, ByVal typeId As Integer, ByVal priority As Act.Framework.Activities.ActivityPriority, ByVal color As Color, ByVal location As String, ByVal details As String, ByVal leadMinutes As Integer)
            Text = "Schedule Activity"
            ClientSize = New Size(384, 345)
            FormBorderStyle = FormBorderStyle.FixedDialog
            Controls.Add(New Label With {.Text = "Regarding: " & regarding, .Location = New Point(12, 14), .AutoSize = True})
            Controls.Add(New Label With {.Text = "Alarm:", .Location = New Point(12, 47), .AutoSize = True})
            Controls.Add(cboAlarm)
            For Each row In {New KeyValuePair(Of String, Control)("Type:", cboType), New KeyValuePair(Of String, Control)("Priority:", cboPriority), New KeyValuePair(Of String, Control)("Color:", cp), New KeyValuePair(Of String, Control)("Location:", txtLocation), New KeyValuePair(Of String, Control)("Details:", txtDetails)}
                Controls.Add(New Label With {.Text = row.Key, .Location = New Point(12, row.Value.Top + 3), .AutoSize = True})
                Controls.Add(row.Value)
            Next
            Dim activities = ActApplication.Instance.ActFramework.Activities
            cboType.Items.AddRange(activities.GetActivityTypes(False))
            cboType.SelectedItem = cboType.Items.Cast(Of Act.Framework.Activities.ActivityType)().FirstOrDefault(Function(t) t.ActivityTypeId = typeId)
            If cboType.SelectedIndex < 0 AndAlso cboType.Items.Count > 0 Then cboType.SelectedIndex = 0
            cboPriority.Items.AddRange(activities.GetActivityPriorities(False))
            cboPriority.SelectedItem = cboPriority.Items.Cast(Of Act.Framework.Activities.ActivityPriority)().FirstOrDefault(Function(p) priority IsNot Nothing AndAlso p.Id = priority.Id)
            If cboPriority.SelectedIndex < 0 AndAlso cboPriority.Items.Count > 0 Then cboPriority.SelectedIndex = 0
            cp.Color = color
            txtLocation.Text = location : txtDetails.Text = details
            pnlBottom.Controls.AddRange(New Control() {cbIsPrivate, btnOK, btnCancel})
            Controls.Add(pnlBottom)
            AcceptButton = btnOK : CancelButton = btnCancel
            Dim times As New List(Of AlarmTime) From {New AlarmTime(CType(-1, Act.Framework.Activities.SchedulingPrefsTime), "No alarm")}
            For Each m In {0, 5, 10, 15, 30, 60, 120, 1440}
                times.Add(New AlarmTime(CType(m, Act.Framework.Activities.SchedulingPrefsTime), LeadTimeText(m)))
            Next
            cboAlarm.DataSource = times
            cboAlarm.SelectedItem = times.FirstOrDefault(Function(t) CInt(t.Time) = leadMinutes)
        End Sub

        Private Shared Function LeadTimeText(ByVal minutes As Integer) As String
            If minutes >= 1440 AndAlso minutes Mod 1440 = 0 Then Return String.Format("{0} day{1}", minutes \ 1440, If(minutes > 1440, "s", ""))
            If minutes >= 60 AndAlso minutes Mod 60 = 0 Then Return String.Format("{0} hour{1}", minutes \ 60, If(minutes > 60, "s", ""))
            Return String.Format("{0} minute{1}", minutes, If(minutes > 1, "s", ""))
        End Function

        ''' <summary>The lead time of a choice in minutes: an AlarmTime's, or a text of days, hours and
        ''' minutes ("1 day 2 hours 5 minutes"); -1 for none or a text it can't read.</summary>
        Friend Shared Function LeadMinutesOf(ByVal choice As Object) As Integer
            If TypeOf choice Is AlarmTime Then Return CInt(CType(choice, AlarmTime).Time)
            Dim total = 0, found = False
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(If(choice, "").ToString(), "(\d+)\s*(day|hour|minute)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                total += CInt(m.Groups(1).Value) * If(m.Groups(2).Value.ToLower() = "day", 1440, If(m.Groups(2).Value.ToLower() = "hour", 60, 1))
                found = True
            Next
            Return If(found, total, -1)
        End Function

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            If template IsNot Nothing Then
                If DialogResult = DialogResult.OK Then
                    Dim lead = LeadMinutesOf(If(cboAlarm.SelectedIndex >= 0, cboAlarm.SelectedItem, cboAlarm.Text))
                    template.IsAlarmed = lead >= 0 : template.LeadMinutes = lead
                    template.Type = cboType.SelectedItem : template.Priority = cboPriority.SelectedItem
                    If Not cp.Color.IsEmpty Then template.BannerColor = cp.Color
                    template.Update()
                End If
                MyBase.OnFormClosing(e)
                Return
            End If
            If DialogResult = DialogResult.OK Then activity.LeadMinutes = LeadMinutesOf(If(cboAlarm.SelectedIndex >= 0, cboAlarm.SelectedItem, cboAlarm.Text))
            If DialogResult = DialogResult.OK AndAlso Not cp.Color.IsEmpty Then activity.BannerColor = cp.Color
            If DialogResult = DialogResult.OK Then activity.Location = txtLocation.Text : activity.Details = txtDetails.Text
            MyBase.OnFormClosing(e)
        End Sub
    End Class
End Namespace
