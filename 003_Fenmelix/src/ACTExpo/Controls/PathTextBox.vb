' Text box for showing a path that the user can clear but not type into. A click hands the text to
' the shell to open, and a context-menu item reports whether the path is writable through
' Windows.Windows.HasWriteAccess. The cursor becomes a hand whenever the text is non-blank, to
' show that a click will open it.
Imports System.Windows.Forms.Control
Imports Fenmelix.ACTExpo.Windows

Namespace ACTExpo.Controls
Public Class PathTextbox
    Inherits System.Windows.Forms.TextBox

    Public Sub New()

        ' Show the proper cursor
        Cursor = Cursors.Arrow

        ' Contextmenu

        ContextMenuStrip = New ContextMenuStrip
        Dim miCheckPermissions As ToolStripMenuItem = New ToolStripMenuItem
        miCheckPermissions.Text = "Check Permissions"

        ContextMenuStrip.Items.AddRange(New ToolStripItem() {miCheckPermissions})

        AddHandler miCheckPermissions.Click, AddressOf Me.mnuCheckPermissions_Click
    End Sub

    Private Sub mnuCheckPermissions_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' An empty box shows no message at all, but whitespace-only text is still passed to the
        ' access check.
        If Text <> String.Empty Then
            If Windows.Windows.HasWriteAccess(Text) Then
                MessageBox.Show("Write Access confirmed!", "Write Access Test", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Write Access denied!", "Write Access Test", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub PathTextbox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Only these four keys pass through: Delete and Backspace let the path be cleared, and the
        ' arrows move the caret.
        If e.KeyCode <> Keys.Delete AndAlso _
           e.KeyCode <> Keys.Back AndAlso _
           e.KeyCode <> Keys.Left AndAlso _
           e.KeyCode <> Keys.Right Then
            e.Handled = True
            ' Typed characters are dropped too; Ctrl shortcuts such as copy still reach the box.
            If Not e.Control Then e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub PathTextbox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        Try
            ' Any click, right clicks and clicks on an empty box included, asks the shell to open
            ' the text. Failures such as a missing path are swallowed without any message.
            System.Diagnostics.Process.Start(Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PathTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        ' Trim makes whitespace-only text count as empty, so that text keeps the arrow cursor.
        If Trim(Text) <> String.Empty Then
            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Arrow
        End If
    End Sub

End Class
End Namespace
