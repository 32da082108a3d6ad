' Stand-in for the host's Act.UI.Notes.NuInsertNoteDialog: the window that inserts a note (its text
' box "textBox"); OK records the note, dated now, for the record it was opened for.
Namespace Act.UI.Notes
    Public Class NuInsertNoteDialog
        Inherits Form

        Private ReadOnly App As ActApplication
        Private ReadOnly Record As Act.Framework.MutableEntities.MutableEntity
        Private ReadOnly textBox As New TextBox With {.Name = "textBox", .Multiline = True, .Dock = DockStyle.Fill}

        Public Sub New(ByVal app As ActApplication, ByVal record As Act.Framework.MutableEntities.MutableEntity)
            Me.App = app : Me.Record = record
            Text = "Insert Note"
            ClientSize = New Size(400, 220)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button With {.Name = "okButton", .Text = "OK", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange(New Control() {cancel, ok})
            Controls.Add(textBox)
            Controls.Add(buttons)
            CancelButton = cancel
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            If DialogResult = DialogResult.OK AndAlso Record IsNot Nothing Then App.ActFramework.Notes.InsertNote(Record, textBox.Text)
        End Sub
    End Class
End Namespace
