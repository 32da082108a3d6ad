''' <summary>
''' The name of a static segment of a list: a new segment (newSegment, once created on MailChimp) or
''' the new name of one. A name the list's segments already have is refused.
''' </summary>
Public Class frmNewSegmentName
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses what btnOK does: create a segment or rename _segment.
    ''' </summary>
    Public Enum ActionEnum
        NewSegment
        Rename
    End Enum

    Friend ReadOnly txtName As New TextBox With {.Name = "txtName", .Location = New Point(12, 30), .Width = 300, .MaxLength = 100}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(156, 62)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(237, 62), .DialogResult = DialogResult.Cancel}
    ''' <summary>The segment created (NewSegment).</summary>
    Public newSegment As MailingStaticSegment
    Private ReadOnly _list As MailingList
    Private ReadOnly _action As ActionEnum
    Private ReadOnly _segment As MailingStaticSegment

    Public Sub New(ByVal list As MailingList, ByVal action As ActionEnum, ByVal segment As MailingStaticSegment)
        ' segment may be Nothing for NewSegment. Rename reads _segment.Id, so it needs a segment.
        _list = list : _action = action : _segment = segment
        Text = If(action = ActionEnum.Rename, "Rename Segment", "New Segment")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(324, 97)
        Controls.AddRange(New Control() {New Label With {.Text = "Segment Name:", .Location = New Point(12, 12), .AutoSize = True}, txtName, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' For a rename, the current name is shown to edit.
        If segment IsNot Nothing Then txtName.Text = segment.Name
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The name is trimmed, so a blank entry counts as empty and is refused.
        Dim name = txtName.Text.Trim()
        If name = String.Empty Then
            MessageBox.Show("Please enter a name for the segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' Segments are read again with True. Names are compared case-insensitively, skipping the
        ' segment being renamed, matched by reference or Id. For example, renaming "Leads" to
        ' "leads" passes, but a new segment named "leads" is refused while "Leads" exists.
        If _list.StaticSegments(True) IsNot Nothing AndAlso _list.StaticSegments.Any(Function(s) s.Name.ToLower() = name.ToLower() AndAlso s IsNot _segment AndAlso (_segment Is Nothing OrElse s.Id <> _segment.Id)) Then
            MessageBox.Show("This name is already in use!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If _action = ActionEnum.NewSegment Then
            ' Nothing means creation failed, and the list's LastExceptions are logged and shown.
            newSegment = _list.AddStaticSegment(name)
            If newSegment Is Nothing Then
                LogAndDisplayError(_list.LastExceptions, String.Format("Unable to create the '{0}' segment.", name))
                Return
            End If
        ElseIf Not _list.RenameStaticSegment(_segment.Id, name) Then
            LogAndDisplayError(_list.LastExceptions, String.Format("Unable to rename the '{0}' segment.", _segment.Name))
            Return
        End If
        ' OK is set only after a successful create or rename; on any failure the dialog stays
        ' open.
        DialogResult = DialogResult.OK
    End Sub
End Class
