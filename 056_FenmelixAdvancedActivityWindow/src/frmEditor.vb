' Provides a dialog for editing a syntax string in the rtbSyntax box, starting from the text
' passed to the constructor. Choosing an entry in CboACTFields, cboFunctions or cboVariables
' replaces the current selection with that entry's text. Clicking in the box selects the whole
' coloured token under the caret. On close, a changed text must pass CheckParentheses before
' DialogResult becomes OK, and the window size is saved for the next Load.
Imports Fenmelix.ACTExpo.Syntax

Public Class frmEditor

    ''' <summary>
    ''' Table type handed to CboACTFields so it lists fields of that table.
    ''' </summary>
    Private _curTable As ACTExpo.ACTFunctions.TableType
    ''' <summary>
    ''' Twelve rows by two columns: column 0 is the name shown in cboFunctions, column 1 the
    ''' template inserted into the text. Filled by LoadFunctions.
    ''' </summary>
    Private Functions(11, 1)
    ''' <summary>
    ''' Seven rows laid out like Functions, filled by LoadVariables and shown in cboVariables.
    ''' </summary>
    Private Variables(6, 1)
    ''' <summary>
    ''' Characters that end a token when SelectBlock and SelectBlock1 scan outward from the caret:
    ''' space, parentheses, semicolon, apostrophe, CR and LF.
    ''' </summary>
    Private STOPPERS As String = " (;)'" & ControlChars.CrLf
#Region "Form Procedures"
    Sub New(ByVal Table As ACTExpo.ACTFunctions.TableType, ByVal origSyntax As String)
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()
        _curTable = Table
        ' Kept unchanged so the Closing handler can tell whether the user edited the text.
        _origSyntax = origSyntax
    End Sub

    Private _origSyntax As String

    Private Sub frmEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rtbSyntax.Text = _origSyntax
        ' Size comes from the settings saved by frmEditor_Closed.
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EDITOR_WIDTH))
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EDITOR_HEIGHT))

        ' Display names of fields left out of the field list.
        Dim FieldsToExclude() As String = {"Associated With", "Private Opportunity", "Product Name", "Access Level", "Private Contact", "IsUser", "IsPrivate"}
        CboACTFields.TypeOfField = _curTable
        CboACTFields.Populate(Plugin.ACTAPPL, FieldsToExclude)
        ' Fills the function and variable lists before the first highlight pass.
        Populate_cbos()
        rtbSyntax.HighlightRefresh()
    End Sub

    Private Sub Populate_cbos()
        Dim simp1 As SyntaxFunctions
        Dim loop1 As Integer

        ' The arrays are empty until these run, so they must come before the loops that read them.
        LoadFunctions()
        LoadVariables()

        For loop1 = 0 To Functions.GetUpperBound(0)
            ' Elements are Object, hence CStr; each row becomes one SyntaxFunctions of (shown
            ' name, inserted text).
            simp1 = New SyntaxFunctions(CStr(Functions(loop1, 0)), CStr(Functions(loop1, 1)))
            cboFunctions.Items.Add(simp1)
        Next

        For loop1 = 0 To Variables.GetUpperBound(0)
            simp1 = New SyntaxFunctions(CStr(Variables(loop1, 0)), CStr(Variables(loop1, 1)))
            cboVariables.Items.Add(simp1)
        Next

        cboFunctions.DisplayMember = "DisplayName"
        cboVariables.DisplayMember = "DisplayName"
    End Sub

#End Region

    Private Sub CboACTFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboACTFields.SelectedIndexChanged
        Dim temp As Act.Framework.ComponentModel.DBFieldDescriptor
        temp = CType(CboACTFields.Items.Item(CboACTFields.SelectedIndex), Act.Framework.ComponentModel.DBFieldDescriptor)

        ' Field names are wrapped in square brackets, e.g. a field shown as Day is inserted as
        ' [Day], replacing any selected text.
        rtbSyntax.SelectedText = "[" & temp.DisplayName & "]"
    End Sub

    ''' <summary>
    ''' Serves both lists; sender's name picks which one was used.
    ''' </summary>
    Private Sub cboFunctions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     cboFunctions.SelectedIndexChanged, cboVariables.SelectedIndexChanged
        Dim simp1 As SyntaxFunctions = Nothing
        ' Late-bound access to the Name property of the sender.
        If sender.name = "cboFunctions" Then
            ' A SelectedIndex of -1 means nothing is chosen, so nothing is inserted.
            If cboFunctions.SelectedIndex > -1 Then
                simp1 = CType(cboFunctions.Items(cboFunctions.SelectedIndex), SyntaxFunctions)
            End If
        Else

            If cboVariables.SelectedIndex > -1 Then
                simp1 = CType(cboVariables.Items(cboVariables.SelectedIndex), SyntaxFunctions)
            End If
        End If

        If simp1 IsNot Nothing Then
            ' Inserts the template, e.g. choosing Left() puts Left(<value>;<#_of_chars>) at the
            ' caret.
            rtbSyntax.SelectedText = simp1.FunctionDescription
        End If

    End Sub

#Region "Load Functions"

    Private Sub LoadFunctions()
        Functions(0, 0) = "Trim()" : Functions(0, 1) = "Trim(<string>)"
        Functions(1, 0) = "Left()" : Functions(1, 1) = "Left(<value>;<#_of_chars>)"
        Functions(2, 0) = "Right()" : Functions(2, 1) = "Right(<value>;<#_of_chars>)"
        Functions(3, 0) = "Mid()" : Functions(3, 1) = "Mid(<value>;<start_pos>;<#_of_chars>)"
        Functions(4, 0) = "UCase()" : Functions(4, 1) = "UCase(<string>)"
        Functions(5, 0) = "LCase()" : Functions(5, 1) = "LCase(<string>)"
        Functions(6, 0) = "Initials()" : Functions(6, 1) = "Initials(<string>)"
        Functions(7, 0) = "InternalRecordID()" : Functions(7, 1) = "InternalRecordID()"
        Functions(8, 0) = "Rtrim()" : Functions(8, 1) = "Rtrim(<string>)"
        Functions(9, 0) = "Ltrim()" : Functions(9, 1) = "Ltrim(<string>)"
        Functions(10, 0) = "Space()" : Functions(10, 1) = "Space(<#_of_spaces>)"
        Functions(11, 0) = "AutoNumber()" : Functions(11, 1) = "AutoNumber()"
    End Sub

    Private Sub LoadVariables()
        Variables(0, 0) = "Day" : Variables(0, 1) = "[Day]"
        Variables(1, 0) = "Month" : Variables(1, 1) = "[Month]"
        Variables(2, 0) = "Monthname" : Variables(2, 1) = "[Monthname]"
        Variables(3, 0) = "Year" : Variables(3, 1) = "[Year]"
        Variables(4, 0) = "Hour" : Variables(4, 1) = "[Hour]"
        Variables(5, 0) = "Minute" : Variables(5, 1) = "[Minute]"
        Variables(6, 0) = "Second" : Variables(6, 1) = "[Second]"
    End Sub

#End Region

    Private Sub frmEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ds1 As DialogResult
        Dim strModified As Boolean
        ' Any difference from the starting text counts as a change, even if the text was edited
        ' back and forth.
        If _origSyntax <> rtbSyntax.Text Then
            strModified = True
        Else
            strModified = False
        End If

        If strModified = True Then
            ds1 = MessageBox.Show("Do you want to keep your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Select Case ds1
                ' Cancel keeps the form open.
                Case DialogResult.Cancel
                    e.Cancel = True
                Case DialogResult.Yes
                    ' Yes closes with OK only when the parenthesis counts match; otherwise the
                    ' form stays open after the error message. No leaves DialogResult as it is and
                    ' lets the form close.
                    If CheckParentheses(rtbSyntax.Text) = True Then
                        Me.DialogResult = DialogResult.OK
                        Exit Sub
                    Else
                        MessageBox.Show("The number of opening parentheses does not match the number of closing parentheses!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                    End If
            End Select
        End If
    End Sub

    Private Function CheckParentheses(ByVal Text As String) As Boolean
        Dim tmp1, tmp2 As String
        ' Removing each bracket kind and comparing lengths compares their counts: "((a)" gives
        ' "a)" (2) and "((a" (3), so False.
        tmp1 = Text.Replace("(", "")
        tmp2 = Text.Replace(")", "")
        ' When lengths differ, the function ends without a Return and yields False, the Boolean
        ' default. Only counts are compared, so ")(" also gives True.
        If tmp1.Length = tmp2.Length Then Return True

    End Function

    Private Sub Select_Red()
        With rtbSyntax
            ' Colours are compared through their string forms. Red text gets a plain
            ' stopper-delimited selection; Fuchsia text gets the bracket-aware one.
            If .SelectionColor.ToString = Color.Red.ToString Then
                SelectBlock(STOPPERS)
            ElseIf .SelectionColor.ToString = Color.Fuchsia.ToString Then
                SelectBlock1(STOPPERS)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Scans backward and forward from the caret to the nearest stopper on each side and selects
    ''' the text between them.
    ''' </summary>
    Private Sub SelectBlock(ByVal Stoppers As String)
        Dim SavePos As Integer = rtbSyntax.SelectionStart
        Dim loop1 As Integer
        Dim Text As String = rtbSyntax.Text
        Dim curChar As String
        Dim StartPos As Integer = 0
        Dim EndPos As Integer = Text.Length - 1

        loop1 = SavePos
        ' At position 0 there is nothing to scan back, so StartPos stays 0.
        If loop1 > 0 Then
            Do
                loop1 -= 1
                curChar = Text.Substring(loop1, 1)
                If InStr(Stoppers, curChar, CompareMethod.Text) > 0 Then
                    StartPos = loop1 + 1
                    Exit Do
                End If
            Loop Until loop1 = 0
        End If

        ' Starts one before the caret because the loop increments first, so the character at the
        ' caret is checked first.
        loop1 = SavePos - 1
        ' With the caret at the end of the text the forward scan is skipped and EndPos stays at
        ' the last index; for empty text this gives length 0.
        If loop1 < Text.Length - 1 Then
            Do
                loop1 += 1
                curChar = Text.Substring(loop1, 1)
                If InStr(Stoppers, curChar, CompareMethod.Text) > 0 Then
                    EndPos = loop1 - 1
                    Exit Do
                End If
            Loop Until loop1 = (Text.Length - 1)
        End If

        rtbSyntax.SelectionStart = StartPos
        ' Example: "UCase(abc)" with the caret at 7 finds '(' at 5 and ')' at 9, so it selects
        ' "abc" from 6 with length 3.
        rtbSyntax.SelectionLength = EndPos - StartPos + 1
    End Sub

    ''' <summary>
    ''' Works like SelectBlock but keeps square brackets inside the selection, so a bracketed name
    ''' is selected whole.
    ''' </summary>
    Private Sub SelectBlock1(ByVal Stoppers As String)
        Dim SavePos As Integer = rtbSyntax.SelectionStart
        Dim loop1 As Integer
        Dim Text As String = rtbSyntax.Text
        Dim curChar As String
        Dim StartPos As Integer = 0
        Dim EndPos As Integer = Text.Length - 1

        loop1 = SavePos
        If loop1 > 0 Then
            Do
                loop1 -= 1
                curChar = Text.Substring(loop1, 1)
                ' A ']' before any '[' means the caret sits after a closing bracket, so the
                ' selection starts at the caret itself.
                If curChar = "]" Then
                    StartPos = SavePos
                    Exit Do
                ElseIf curChar = "[" Then
                    ' The opening bracket is included in the selection.
                    StartPos = loop1
                    Exit Do
                ElseIf InStr(Stoppers, curChar, CompareMethod.Text) > 0 Then
                    StartPos = loop1 + 1
                    Exit Do
                End If
            Loop Until loop1 = 0
        End If

        loop1 = SavePos - 1
        If loop1 < Text.Length - 1 Then
            Do
                loop1 += 1
                curChar = Text.Substring(loop1, 1)
                If curChar = "]" Then
                    ' The closing bracket is included too: in "[Day]" with the caret at 2 the
                    ' selection runs from 0 to 4.
                    EndPos = loop1
                    Exit Do
                ElseIf InStr(Stoppers, curChar, CompareMethod.Text) > 0 Then
                    EndPos = loop1 - 1
                    Exit Do
                End If
            Loop Until loop1 = (Text.Length - 1)
        End If

        rtbSyntax.SelectionStart = StartPos
        rtbSyntax.SelectionLength = EndPos - StartPos + 1
    End Sub

#Region "RichTextSyntaxbox Procedures"
    Private Sub rtbSyntax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbSyntax.Click
        Select_Red()

    End Sub

    Private Sub rtbSyntax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbSyntax.KeyDown
    End Sub

    Private Sub rtbSyntax_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbSyntax.MouseUp
        Select_Red()

    End Sub

    Private Sub frmEditor_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Saves the size that frmEditor_Load reads back next time.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_WIDTH, CStr(Me.Width))
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_HEIGHT, CStr(Me.Height))
    End Sub
#End Region

End Class
