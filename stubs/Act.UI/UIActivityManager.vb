' Stand-in for the host's Act.UI UIActivityManager (ActApplication.UIActivityManager): the host's
' activity windows: the pop-up of an activity, its schedule dialog, and scheduling a new activity for
' the current contact.
Namespace Act.UI
    Public Class UIActivityManager
        Private ReadOnly App As ActApplication

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        ''' <summary>A small window beside the owner with the activity's type, date, regarding and user.</summary>
        Public Sub ShowActivityPopUp(ByVal owner As IWin32Window, ByVal activity As Act.Framework.Activities.Activity)
            Dim popUp As New Form With {.Name = "ActivityPopUp", .Text = activity.Regarding, .ShowInTaskbar = False, .Size = New Size(320, 120)}
            Dim type = App.ActFramework.Activities.GetActivityTypes().FirstOrDefault(Function(t) t.ActivityTypeId = activity.ActivityTypeId)
            popUp.Controls.Add(New Label With {.Name = "lblActivity", .Dock = DockStyle.Fill, .Text = String.Format("{0} {1:g}" & vbCrLf & "{2}" & vbCrLf & "{3}", type, activity.OccurTime, activity.Regarding, activity.ScheduledFor)})
            popUp.Show(owner)
        End Sub

        ''' <summary>Opens the schedule dialog of the activity.</summary>
        Public Sub EditActivity(ByVal activity As Act.Framework.Activities.Activity, ByVal readOnlyView As Boolean)
            Using dialog As New SchedDialogOwnerEdit(activity)
                dialog.ShowDialog(App)
            End Using
        End Sub

        ''' <summary>Opens the clear dialog of the activity (Clear Activity...).</summary>
        Public Sub ClearActivity(ByVal activity As Act.Framework.Activities.Activity)
            Using dialog As New ActivityViews.ClearActivityDialog(activity)
                dialog.ShowDialog(App)
            End Using
        End Sub

        ''' <summary>Opens the dialog that clears the activities (Clear Multiple Activities...).</summary>
        Public Sub ClearActivities(ByVal activities As Act.Framework.Activities.Activity())
            Using dialog As New ActivityViews.ClearMultipleActivitiesDialog(activities)
                dialog.ShowDialog(App)
            End Using
        End Sub

        ''' <summary>Asks for the regarding and the time of a new activity of the type with the current
        ''' contact; OK schedules it.</summary>
        Public Sub ScheduleNewActivity(ByVal type As Act.Framework.Activities.ActivityType)
            ScheduleNewActivity(type, Now, Now.AddHours(1), If(App.ApplicationState.CurrentContact Is Nothing, Nothing, App.ActFramework.Contacts.GetContactAsContactList(App.ApplicationState.CurrentContact)))
        End Sub

        ''' <summary>The same with the contacts and the start and end it proposes; OK keeps that length.</summary>
        Public Sub ScheduleNewActivity(ByVal type As Act.Framework.Activities.ActivityType, ByVal startTime As Date, ByVal endTime As Date, ByVal contacts As Act.Framework.Contacts.ContactList)
            Dim template = App.ActFramework.Activities.CreateActivity()
            template.Type = type
            If contacts IsNot Nothing Then template.ActivityContacts.AddRange(contacts.Cast(Of Act.Framework.Contacts.Contact)())
            Using dialog As New Form With {.Name = "ScheduleActivity", .Text = "Schedule " & type.Name, .Size = New Size(320, 140)}
                Dim regarding As New TextBox With {.Name = "txtRegarding", .Dock = DockStyle.Top}
                Dim start As New DateTimePicker With {.Name = "dtpStart", .Dock = DockStyle.Top, .Format = DateTimePickerFormat.Custom, .CustomFormat = "g", .Value = startTime}
                Dim ok As New Button With {.Name = "btnOK", .Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                dialog.Controls.AddRange(New Control() {start, regarding, ok})
                dialog.AcceptButton = ok
                If dialog.ShowDialog(App) <> DialogResult.OK Then Return
                template.Regarding = regarding.Text
                template.StartTime = start.Value
                template.EndTime = start.Value.Add(endTime - startTime)
            End Using
            template.Update()
        End Sub
    End Class
End Namespace
