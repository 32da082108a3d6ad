''' <summary>
''' Arranges the Queries menu: moves a bookmark up or down, removes it, or sets it apart with a line.
''' OK puts the new order in Plugin.BookmarkList (the caller saves it); Cancel changes nothing.
''' </summary>
Public Class frmArrange
    Inherits Form

    ''' <summary>
    ''' DisplayMember shows each item's DisplayName while the items stay Bookmark objects, which the
    ''' OK and checkbox handlers cast back.
    ''' </summary>
    Friend WithEvents lstBookmarks As New ListBox With {.Left = 10, .Top = 10, .Width = 260, .Height = 200, .DisplayMember = "DisplayName"}
    Friend WithEvents btnUp As New Button With {.Text = "Move Up", .Left = 280, .Top = 10, .Width = 90}
    Friend WithEvents btnDown As New Button With {.Text = "Move Down", .Left = 280, .Top = 40, .Width = 90}
    Friend WithEvents btnDelete As New Button With {.Text = "Delete", .Left = 280, .Top = 70, .Width = 90}
    Friend WithEvents chkBeginGroup As New CheckBox With {.Text = "Begin a group", .Left = 10, .Top = 215, .Width = 200}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Left = 200, .Top = 245, .Width = 80}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Left = 290, .Top = 245, .Width = 80, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Arrange Menu"
        ClientSize = New Size(380, 280)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowIcon = False
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({lstBookmarks, btnUp, btnDown, btnDelete, chkBeginGroup, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
        ' The list holds copies of the bookmarks, so changes to order, deletions or BeginGroup
        ' reach Plugin.BookmarkList only when OK replaces its contents; Cancel discards the
        ' copies.
        For Each b In Plugin.BookmarkList
            lstBookmarks.Items.Add(New Bookmark With {.DisplayName = b.DisplayName, .File = b.File, .BeginGroup = b.BeginGroup})
        Next
        If lstBookmarks.Items.Count > 0 Then lstBookmarks.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Moves the selected item by one place (by is -1 or 1) and keeps it selected. Nothing happens
    ''' with no selection or at an end: with three items, Move(1) on index 2 stops because 2 + 1
    ''' &gt;= 3.
    ''' </summary>
    Private Sub Move(ByVal by As Integer)
        Dim i = lstBookmarks.SelectedIndex
        If i < 0 OrElse i + by < 0 OrElse i + by >= lstBookmarks.Items.Count Then Exit Sub
        Dim b = lstBookmarks.Items(i)
        lstBookmarks.Items.RemoveAt(i)
        lstBookmarks.Items.Insert(i + by, b)
        lstBookmarks.SelectedIndex = i + by
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUp.Click
        Move(-1)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDown.Click
        Move(1)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Dim i = lstBookmarks.SelectedIndex
        If i < 0 Then Exit Sub
        lstBookmarks.Items.RemoveAt(i)
        ' The selection stays at the same index, or moves to the new last item. For example,
        ' deleting index 2 of three items leaves two, so index Min(2, 1) = 1 is selected.
        If lstBookmarks.Items.Count > 0 Then lstBookmarks.SelectedIndex = Math.Min(i, lstBookmarks.Items.Count - 1)
    End Sub

    ''' <summary>
    ''' Setting the checkbox here raises its CheckedChanged, which writes the same value back to the
    ''' bookmark.
    ''' </summary>
    Private Sub lstBookmarks_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstBookmarks.SelectedIndexChanged
        Dim b = TryCast(lstBookmarks.SelectedItem, Bookmark)
        If b IsNot Nothing Then chkBeginGroup.Checked = b.BeginGroup
    End Sub

    Private Sub chkBeginGroup_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBeginGroup.CheckedChanged
        Dim b = TryCast(lstBookmarks.SelectedItem, Bookmark)
        If b IsNot Nothing Then b.BeginGroup = chkBeginGroup.Checked
    End Sub

    ''' <summary>
    ''' Replaces the shared list's contents in place, in the order shown; nothing is written to disk
    ''' here.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Plugin.BookmarkList.Clear()
        Plugin.BookmarkList.AddRange(lstBookmarks.Items.Cast(Of Bookmark)())
        DialogResult = DialogResult.OK
    End Sub
End Class
