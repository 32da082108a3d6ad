' A dialog for editing a title template and a content template, both filled in from the
' constructor arguments. On load, two combo boxes are filled with the fields of the given table,
' minus an exclusion list. Picking a field inserts a bracketed field token at the caret of the
' matching text box. Clicking in either box reads the colour at the caret and may widen the
' selection to the whole word or token there. OK closes the dialog with an OK result only when
' both boxes hold non-blank text.
Imports Act.UI
Imports Act.Framework.ComponentModel
Imports Act.Shared
Imports Fenmelix.ACTExpo.Controls
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Windows = System.Windows
Imports System.Windows.Forms

Public Class frmEditor
    Private _curTable As TableType
    ''' <summary>
    ''' Characters that end a block when a selection is widened outward from the caret: space, both
    ''' parentheses, semicolon, apostrophe, carriage return and line feed.
    ''' </summary>
    Private STOPPERS As String = " (;)'" & vbCrLf
    Public Sub New(ByVal Table As TableType, ByVal titleSyntax As String, ByVal contentSyntax As String)
        MyBase.New()

        'Cet appel est exigé par le concepteur.
        InitializeComponent()

        ' The table is kept so that Load can tell both combo boxes which table's fields to list.
        _curTable = Table
        Me.txtTitle.Text = titleSyntax
        Me.txtContent.Text = contentSyntax

    End Sub


    Private Sub frmEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Field names passed to Populate as exclusions for both the content list and the title
        ' list.
        Dim ListExcludedFields() As String = New String() {"Associated With", "Private Opportunity", "Product Name", "Access Level", "Private Contact", "IsUser", "IsPrivate"}
        Me.CboACTFieldsContent.TypeOfField = Me._curTable
        Me.CboACTFieldsContent.Populate(ActApplication.Instance, ListExcludedFields)
        ' This entry is added to the content list only, and as a plain string rather than a field
        ' descriptor, so the selection handler compares the item text before casting.
        Me.CboACTFieldsContent.Items.Add("InternalID")
        Me.txtContent.HighlightRefresh()
        Me.CboACTFieldsTitle.TypeOfField = Me._curTable
        Me.CboACTFieldsTitle.Populate(ActApplication.Instance, ListExcludedFields)
        Me.txtTitle.HighlightRefresh()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Trim makes a title of only spaces count as empty. On failure, focus goes back to the box
        ' and DialogResult is not set.
        If Me.txtTitle.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter a title!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTitle.Focus()
            Exit Sub
        End If

        If Me.txtContent.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter a content!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtContent.Focus()
            Exit Sub
        End If

        ' All Check are ok
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CboACTFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboACTFieldsContent.SelectedIndexChanged
        If Not Me.CboACTFieldsContent.SelectedItem Is Nothing Then
            ' Get the current selected field info
            If Not Me.CboACTFieldsContent.SelectedItem.ToString = "InternalID" Then
                ' SelectedText replaces any current selection with the token; a field whose
                ' display name is Company inserts [Company].
                Dim field As DBFieldDescriptor = CType(Me.CboACTFieldsContent.Items(Me.CboACTFieldsContent.SelectedIndex), DBFieldDescriptor)
                Me.txtContent.SelectedText = "[" & field.DisplayName & "]"
            Else
                Me.txtContent.SelectedText = "[" & "InternalID]"

            End If

        End If

    End Sub
    Private Sub CboACTFieldsTitle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboACTFieldsTitle.SelectedIndexChanged
        If Not Me.CboACTFieldsTitle.SelectedItem Is Nothing Then
            ' Get the current selected field info
            If Not Me.CboACTFieldsTitle.SelectedItem.ToString = "InternalID" Then
                ' Works like the content handler: a descriptor becomes a bracketed display name,
                ' and the InternalID text becomes its own token.
                Dim field As DBFieldDescriptor = CType(Me.CboACTFieldsTitle.Items(Me.CboACTFieldsTitle.SelectedIndex), DBFieldDescriptor)
                Me.txtTitle.SelectedText = "[" & field.DisplayName & "]"
            Else
                Me.txtTitle.SelectedText = "[" & "InternalID]"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Colours are matched through their string forms. Red widens the selection to a plain word,
    ''' fuchsia widens it to a bracket-aware token, and any other colour leaves the selection
    ''' unchanged.
    ''' </summary>
    Private Sub Select_Red(ByVal txt As RTextSyntax)
        If txt.SelectionColor.ToString = Color.Red.ToString Then
            SelectBlock(txt, STOPPERS)
        ElseIf txt.SelectionColor.ToString = Color.Fuchsia.ToString Then
            SelectBlock1(txt, STOPPERS)
        End If

    End Sub
    Private Sub SelectBlock(ByVal box As RTextSyntax, ByVal stopChars As String)
        Dim pos As Integer = box.SelectionStart
        Dim txt As String = box.Text
        Dim [char] As String
        Dim startSelect As Integer = 0
        ' These defaults apply when no stopper is found, so the block then runs to the start or
        ' the end of the text. With empty text, endSelect is -1 and the length becomes 0.
        Dim endSelect As Integer = txt.Length - 1
        Dim i As Integer = pos
        If i <> 0 Then
            Do
                i -= 1
                [char] = txt.Substring(i, 1)
                If InStr(stopChars, [char], CompareMethod.Text) > 0 Then
                    startSelect = i + 1
                    Exit Do
                End If
                If i = 0 Then
                    Exit Do
                End If
            Loop
        End If

        ' The right scan starts at the caret itself. With "a (Name) b" and the caret at 4, the
        ' left scan stops at "(" (start 3) and the right scan stops at ")" (end 6), selecting
        ' "Name".
        i = pos - 1
        If i < txt.Length - 1 Then
            Do
                i += 1
                [char] = txt.Substring(i, 1)
                If InStr(stopChars, [char], CompareMethod.Text) > 0 Then
                    endSelect = i - 1
                    Exit Do
                End If
                If i = txt.Length - 1 Then
                    Exit Do
                End If
            Loop
        End If
        box.SelectionStart = startSelect
        box.SelectionLength = endSelect - startSelect + 1
    End Sub

    ''' <summary>
    ''' Same as SelectBlock, with brackets handled. A "[" on the left is included in the block, a
    ''' "]" on the left means the caret sits outside any token so the start stays at the caret, and
    ''' a "]" on the right is included. With "x [Company] y" and the caret at 5, the selection is
    ''' "[Company]".
    ''' </summary>
    Private Sub SelectBlock1(ByVal box As RTextSyntax, ByVal stopChars As String)
        Dim pos As Integer = box.SelectionStart
        Dim txt As String = box.Text
        Dim [char] As String
        Dim startSelect As Integer = 0
        Dim endSelect As Integer = txt.Length - 1
        Dim i As Integer = pos
        If i <> 0 Then
            Do
                i -= 1
                [char] = txt.Substring(i, 1)
                If [char] = "]" Then
                    startSelect = pos
                    Exit Do
                End If
                If [char] = "[" Then
                    startSelect = i
                    Exit Do
                End If
                If InStr(stopChars, [char], CompareMethod.Text) > 0 Then
                    startSelect = i + 1
                    Exit Do
                End If
                If i = 0 Then
                    Exit Do
                End If
            Loop
        End If

        i = pos - 1
        If i < txt.Length - 1 Then
            Do
                i += 1
                [char] = txt.Substring(i, 1)
                If [char] = "]" Then
                    endSelect = i
                    Exit Do
                End If
                If InStr(stopChars, [char], CompareMethod.Text) > 0 Then
                    endSelect = i - 1
                    Exit Do
                End If
                If i = txt.Length - 1 Then
                    Exit Do
                End If
            Loop
        End If
        box.SelectionStart = startSelect
        box.SelectionLength = endSelect - startSelect + 1
    End Sub

    ''' <summary>
    ''' Click and MouseUp on both boxes all route here; sender identifies which box to widen.
    ''' </summary>
    Private Sub txtContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContent.Click, txtTitle.Click
        Select_Red(CType(sender, RTextSyntax))
    End Sub
    Private Sub txtContent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtContent.MouseUp, txtTitle.MouseUp
        Select_Red(CType(sender, RTextSyntax))
    End Sub

End Class
