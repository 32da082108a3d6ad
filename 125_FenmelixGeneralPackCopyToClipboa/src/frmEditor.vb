' Provides a dialog for editing a syntax text that holds bracketed field names. The constructor
' stores the table type and the starting text. On load, the field combo is filled for that table,
' and the three shared keywords are added after the fields. Choosing an entry writes "[name]" into
' the text box at the caret. Clicking in the text box can widen the selection to the whole token
' under the caret, depending on its color. OK and Cancel only set DialogResult.
Imports Fenmelix.AlleVo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Controls
Imports Act.Framework.ComponentModel
Imports Act.UI

Public Class frmEditor
    Inherits System.Windows.Forms.Form
    Dim _curTable As TableType
    ''' <summary>
    ''' The characters that end a block: space, both parentheses, semicolon, apostrophe, carriage
    ''' return and line feed.
    ''' </summary>
    Private STOPPERS As String = " (;)" & "'" & vbCrLf


    ''' <summary>
    ''' This list is shared by all instances. Its entries are added to the combo as plain strings,
    ''' not field descriptors.
    ''' </summary>
    Public Shared keywords As New List(Of String)(New String() {"InternalID", "NowTimeStamp", "NowDate"})

    Public Sub New(ByVal Table As TableType, ByVal Syntax As String)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _curTable = Table
        rtbSyntax.Text = Syntax
    End Sub

Private Sub frmEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    Dim removeList As String() = New String() {"Associated With", "Private Opportunity", "Product Name", "Access Level", "Private Contact", "IsUser", "IsPrivate"}
    CboACTFields.TypeOfField = _curTable
    CboACTFields.Populate(ActApplication.Instance, removeList)

    ' Appended after Populate, so the keywords come after the field entries in the combo.
    For Each keyword As String In frmEditor.keywords
        CboACTFields.Items.Add(keyword)
    Next

    rtbSyntax.HighlightRefresh()

End Sub


Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    DialogResult = DialogResult.OK
End Sub

Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    DialogResult = DialogResult.Cancel
End Sub

    Private Sub CboACTFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboACTFields.SelectedIndexChanged
        ' Keyword entries are strings and can't be cast to DBFieldDescriptor, so membership
        ' decides the branch. Setting SelectedText replaces the current selection, or inserts at
        ' the caret when nothing is selected.
        If Not frmEditor.keywords.Contains(CboACTFields.SelectedItem.ToString) Then
            Dim selectedField As DBFieldDescriptor = CType(CboACTFields.Items(CboACTFields.SelectedIndex), DBFieldDescriptor)
            rtbSyntax.SelectedText = "[" & selectedField.DisplayName & "]"
        Else
            rtbSyntax.SelectedText = String.Format("[{0}]", CboACTFields.SelectedItem.ToString)
        End If

    End Sub

    Private Sub Select_Red()
        With rtbSyntax
            ' Colors are compared through their string forms. A selection in any other color is
            ' left unchanged.
            If .SelectionColor.ToString = Color.Red.ToString Then
                SelectBlock(STOPPERS)
            ElseIf .SelectionColor.ToString = Color.Fuchsia.ToString Then
                SelectBlock1(STOPPERS)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Example: text "a (bc) d" with the caret at 4. The backward scan passes 'b' and finds '(' at
    ''' 2, so iStart is 3. The forward scan starts at the caret, passes 'c' and finds ')' at 5, so
    ''' iFinish is 4. This selects "bc".
    ''' </summary>
    Private Sub SelectBlock(ByVal Stoppers As String)
        Dim iOrigPos As Integer = rtbSyntax.SelectionStart
        Dim iCurPos As Integer
        Dim sBlock As String = rtbSyntax.Text
        Dim sChar As String

        ' return starting position if not exist
        Dim iStart As Integer = 0

        '  return end position if not exist
        Dim iFinish As Integer = sBlock.Length - 1

        ' search backwards for stopper or select to start of block
        iCurPos = iOrigPos
        ' With the caret at 0 this loop does not run, so the block starts at the beginning of the
        ' text.
        Do While iCurPos <> 0
            iCurPos = iCurPos - 1
            sChar = sBlock.Substring(iCurPos, 1)
            If InStr(Stoppers, sChar, CompareMethod.Text) > 0 Then
                iStart = iCurPos + 1
                Exit Do
            End If
            If iCurPos = 0 Then Exit Do
        Loop

        ' search forward for stopper or select to end of block
        iCurPos = iOrigPos - 1
        ' With the caret at the end of the text this loop does not run, so the block runs to the
        ' last character.
        Do While iCurPos < sBlock.Length - 1
            iCurPos = iCurPos + 1
            sChar = sBlock.Substring(iCurPos, 1)
            If InStr(Stoppers, sChar, CompareMethod.Text) > 0 Then
                iFinish = iCurPos - 1
                Exit Do
            End If
            If iCurPos = sBlock.Length - 1 Then Exit Do
        Loop

        rtbSyntax.SelectionStart = iStart
        rtbSyntax.SelectionLength = iFinish - iStart + 1
    End Sub

    Private Sub SelectBlock1(ByVal Stoppers As String)

        Dim iOrigPos As Integer = rtbSyntax.SelectionStart
        Dim iCurPos As Integer
        Dim sBlock As String = rtbSyntax.Text
        Dim sChar As String

        ' return starting position if not exist
        Dim iStart As Integer = 0

        '  return end position if not exist
        Dim iFinish As Integer = sBlock.Length - 1

        ' search backwards for stopper or select to start of block
        iCurPos = iOrigPos
        Do While iCurPos <> 0
            iCurPos = iCurPos - 1
            sChar = sBlock.Substring(iCurPos, 1)
            ' A ']' found before any '[' means the caret sits after a bracketed name, so the block
            ' starts at the caret. A '[' found first is included in the block.
            If sChar = "]" Then
                iStart = iOrigPos
                Exit Do
            ElseIf sChar = "[" Then
                iStart = iCurPos
                Exit Do
            ElseIf InStr(Stoppers, sChar, CompareMethod.Text) > 0 Then
                iStart = iCurPos + 1
                Exit Do
            End If
            If iCurPos = 0 Then Exit Do
        Loop

        ' search forward for stopper or select to end of block
        iCurPos = iOrigPos - 1
        Do While iCurPos < sBlock.Length - 1
            iCurPos = iCurPos + 1
            sChar = sBlock.Substring(iCurPos, 1)
            ' The closing bracket is kept in the selection. In "x [Name] y" with the caret at 4,
            ' this selects "[Name]" (start 2, length 6).
            If sChar = "]" Then
                iFinish = iCurPos
                Exit Do
            ElseIf InStr(Stoppers, sChar, CompareMethod.Text) > 0 Then
                iFinish = iCurPos - 1
                Exit Do
            End If
            If iCurPos = sBlock.Length - 1 Then Exit Do
        Loop

        rtbSyntax.SelectionStart = iStart
        rtbSyntax.SelectionLength = iFinish - iStart + 1

    End Sub

    ''' <summary>
    ''' Both Click and MouseUp run the same check.
    ''' </summary>
    Private Sub rtbSyntax_Click(sender As Object, e As EventArgs) Handles rtbSyntax.Click
        Select_Red()
    End Sub
    Private Sub rtbSyntax_MouseUp(sender As Object, e As MouseEventArgs) Handles rtbSyntax.MouseUp
        Select_Red()
    End Sub

End Class
