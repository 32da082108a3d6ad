' Provides a modal editor for a title and a content template in which field names from the current
' table are inserted as bracketed tokens. The constructor fills both syntax text boxes, and the
' Load handler fills the two field lists for that table and refreshes the highlighting. Picking a
' field inserts it at the caret. A click or mouse-up inside a text box passes through Select_Red
' to one of two scanners, which widen the selection around the caret according to the colour at
' the caret. OK only returns when both boxes are non-blank.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Controls
Imports Windows = System.Windows

Public Class frmEditor
    Private _curTable As ACTFunctions.TableType
    ''' <summary>
    ''' Characters that end a block for the scanners: space, parentheses, semicolon, apostrophe,
    ''' carriage return and line feed.
    ''' </summary>
    Private STOPPERS As String = " (;)'" & Constants.vbCrLf
    Public Sub New(ByVal Table As ACTFunctions.TableType, ByVal titleSyntax As String, ByVal contentSyntax As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._curTable = Table
        txtTitle.Text = titleSyntax
        ' Content arrives with "|" as its line separator, so each "|" becomes a line feed for
        ' editing.
        txtContent.Text = contentSyntax.Replace("|", Constants.vbLf)
    End Sub

    Private Sub frmEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These field names are passed to Populate2 for both lists, so the same set applies to
        ' title and content.
        Dim exclude As String() = New String() {"Associated With", "Private Opportunity", "Product Name", "Access Level", "Private Contact", "IsUser", "IsPrivate"}
        CboACTFieldsContent.TypeOfField = Me._curTable
        CboACTFieldsContent.Populate2(Act.UI.ActApplication.Instance, exclude)
        txtContent.HighlightRefresh()
        CboACTFieldsTitle.TypeOfField = Me._curTable
        CboACTFieldsTitle.Populate2(Act.UI.ActApplication.Instance, exclude)
        txtTitle.HighlightRefresh()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtTitle.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter a title!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtTitle.Focus()
            Exit Sub
        End If
        If txtContent.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter a content!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtContent.Focus()
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' An index of -1 makes Items(...) throw, and the empty Catch ignores it, so nothing is
    ''' inserted.
    ''' </summary>
    Private Sub CboACTFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboACTFieldsContent.SelectedIndexChanged
        Try
            txtContent.SelectedText = "[" & CboACTFieldsContent.Items(CboACTFieldsContent.SelectedIndex).DisplayName & "]"
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CboACTFieldsTitle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboACTFieldsTitle.SelectedIndexChanged
        Try
            txtTitle.SelectedText = "[" & CboACTFieldsTitle.Items(CboACTFieldsTitle.SelectedIndex).DisplayName & "]"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Red text is widened to the run between stoppers, and fuchsia text to a bracketed token; any
    ''' other colour leaves the selection unchanged.
    ''' </summary>
    Private Sub Select_Red(ByVal txt As Controls.RTextSyntax)
        Select Case txt.SelectionColor.ToString
            Case Color.Red.ToString
                SelectBlock(STOPPERS, txt)
            Case Color.Fuchsia.ToString
                SelectBlock1(STOPPERS, txt)
        End Select

    End Sub
    ''' <summary>
    ''' The backward scan starts at Pos-1 and the forward scan starts at Pos itself. For "Hi (Name)"
    ''' with the caret at 5, the backward scan stops on "(" at 3, giving StartPos 4. The forward
    ''' scan stops on ")" at 8, giving EndPos 7, so "Name" is selected.
    ''' </summary>
    Private Sub SelectBlock(ByVal Stoppers As String, ByVal txt As Controls.RTextSyntax)
        Dim Pos As Integer
        Dim tmp As String
        Dim StartPos As Integer = 0
        Dim EndPos As Integer
        Dim CurPos As Integer
        Dim curStringtoSearch As String

        Pos = txt.SelectionStart
        CurPos = Pos
        curStringtoSearch = txt.Text
        EndPos = curStringtoSearch.Length - 1
        ' At the start of the text there is nothing to scan backward, so StartPos stays 0.
        If CurPos = 0 Then GoTo toEnd
        Do While True
            CurPos = CurPos - 1
            tmp = curStringtoSearch.Substring(CurPos, 1)
            If InStr(Stoppers, tmp, CompareMethod.Text) > 0 Then
                StartPos = CurPos + 1
                Exit Do
            End If
            If CurPos = 0 Then Exit Do
        Loop
toEnd:
        CurPos = Pos - 1
        ' With the caret at or past the last character, EndPos keeps its default of the last
        ' index. For empty text this gives length -1 - 0 + 1 = 0.
        If CurPos >= curStringtoSearch.Length - 1 Then GoTo Line1
        Do While True
            CurPos = CurPos + 1
            tmp = curStringtoSearch.Substring(CurPos, 1)
            If InStr(Stoppers, tmp, CompareMethod.Text) > 0 Then
                EndPos = CurPos - 1
                Exit Do
            End If
            If CurPos = curStringtoSearch.Length - 1 Then Exit Do
        Loop
Line1:
        txt.SelectionStart = StartPos
        txt.SelectionLength = EndPos - StartPos + 1
    End Sub
    ''' <summary>
    ''' This scanner works like SelectBlock, except that brackets also end the scan and "[" and "]"
    ''' become part of the selection. For "[Company]" with the caret at 3, "[" is found at 0 and "]"
    ''' at 8, so all nine characters are selected.
    ''' </summary>
    Private Sub SelectBlock1(ByVal Stoppers As String, ByVal txt As Controls.RTextSyntax)
        Dim Pos As Integer
        Dim tmp As String
        Dim StartPos As Integer = 0
        Dim EndPos As Integer
        Dim CurPos As Integer
        Dim curStringtoSearch As String

        Pos = txt.SelectionStart
        CurPos = Pos
        curStringtoSearch = txt.Text
        EndPos = curStringtoSearch.Length - 1
        If CurPos = 0 Then GoTo toEnd
        Do While True
            CurPos = CurPos - 1
            tmp = curStringtoSearch.Substring(CurPos, 1)
            If tmp = "]" Then
                ' A "]" just behind the caret means the caret follows a token, so the block starts
                ' at the caret itself.
                StartPos = Pos
                Exit Do
            ElseIf tmp = "[" Then
                StartPos = CurPos
                Exit Do
            ElseIf InStr(Stoppers, tmp, CompareMethod.Text) > 0 Then
                StartPos = CurPos + 1
                Exit Do
            End If
            If CurPos = 0 Then Exit Do
        Loop
toEnd:
        CurPos = Pos - 1
        If CurPos >= curStringtoSearch.Length - 1 Then GoTo Line1
        Do While True
            CurPos = CurPos + 1
            tmp = curStringtoSearch.Substring(CurPos, 1)
            If tmp = "]" Then
                ' The closing bracket is included in the selection, while a stopper is excluded.
                EndPos = CurPos
                Exit Do
            ElseIf InStr(Stoppers, tmp, CompareMethod.Text) > 0 Then
                EndPos = CurPos - 1
                Exit Do
            End If
            If CurPos = curStringtoSearch.Length - 1 Then Exit Do
        Loop
Line1:

        txt.SelectionStart = StartPos
        txt.SelectionLength = EndPos - StartPos + 1
    End Sub
    ''' <summary>
    ''' Click and MouseUp from either text box both route through Select_Red.
    ''' </summary>
    Private Sub txtContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContent.Click, txtTitle.Click
        Select_Red(CType(sender, Controls.RTextSyntax))
    End Sub
    Private Sub txtContent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtContent.MouseUp, txtTitle.MouseUp
        Select_Red(CType(sender, Controls.RTextSyntax))
    End Sub

End Class
