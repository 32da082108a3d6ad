' A formula editor dialog in which the user builds expression text in rtbSyntax. Picking an Act
' contact or opportunity field, a text function or a built-in variable from the combo boxes
' replaces the current selection with a bracketed token or a function template. Clicking in red or
' fuchsia text widens the selection to the whole token around the caret. On closing, the user is
' asked whether to keep changes, and Yes yields DialogResult.OK only when the opening and closing
' parenthesis counts match. The window size is read from a current-user registry subkey under
' Plugin.cAppKey when the form is built and written back once it has closed.
Option Explicit On 

Imports Act.Framework.Contacts, Act.Framework.Opportunities
Imports Microsoft.Win32

Public Class frmEditor

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Editor")
        Width = CInt(Key.GetValue("EditorWidth", 558))
        Height = CInt(Key.GetValue("EditorHeight", 117))
    End Sub

#Region " Variables "

    ''' <summary>
    ''' Row i holds a display name in column 0 and the inserted text in column 1; the upper bounds
    ''' (6 and 8) must match the rows LoadFunctions and LoadVariables fill, because Populate_cbos
    ''' loops to GetUpperBound(0).
    ''' </summary>
    Private sFunctions(6, 1) As Object
    Private sVariables(8, 1) As Object
    ''' <summary>
    ''' Token boundaries for SelectBlock and SelectBlock1: space, both parentheses, the semicolon
    ''' used as argument separator in the function templates, apostrophe, CR and LF.
    ''' </summary>
    Private sStoppers As String = " (;)'" & vbCrLf

#End Region

#Region " Form Load "

    Private Sub frmEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sCompanyColumns(6) As String, sContactColumns(3) As String

        sCompanyColumns(0) = "Associated With"
        sCompanyColumns(1) = "Private Opportunity"
        sCompanyColumns(2) = "Product Name"
        sCompanyColumns(3) = "Access Level"
        sCompanyColumns(4) = "Private Contact"
        sCompanyColumns(5) = "IsUser"
        sCompanyColumns(6) = "IsPrivate"

        sContactColumns(0) = "Company"
        sContactColumns(1) = "Contact"
        sContactColumns(2) = "Private Opportunity"
        sContactColumns(3) = "Associated With"

        CboACTContactFields.TypeOfField = CboACTFields.ACTFieldType.Contact
        CboACTContactFields.Populate(Plugin.ACTAPP, sCompanyColumns)

        ' Opportunity fields are offered only in the QIM version; otherwise the combo is disabled
        ' and never populated.
        If Plugin.Version = Plugin.VersionType.QIM Then
            CboACTOppFields.TypeOfField = CboACTFields.ACTFieldType.Opportunity
            CboACTOppFields.Populate(Plugin.ACTAPP, sContactColumns)
        Else
            CboACTOppFields.Enabled = False
        End If

        Populate_cbos()

        rtbSyntax.HighlightRefresh()

        ' Key is assigned again to the same subkey; frmEditor_Closed writes to whatever Key holds
        ' when the form closes.
        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Editor")
    End Sub

#End Region

    ''' <summary>
    ''' The arrays must be filled before the loops read them; items are appended without clearing,
    ''' so a second call would list every entry twice.
    ''' </summary>
    Private Sub Populate_cbos()
        Dim cFunct As clsFunctions

        'Populate arrays
        LoadFunctions()
        LoadVariables()

        'Populate Functions combo box
        For i As Integer = 0 To sFunctions.GetUpperBound(0)
            cFunct = New clsFunctions(CStr(sFunctions(i, 0)), CStr(sFunctions(i, 1)))
            cboFunctions.Items.Add(cFunct)
        Next

        For i As Integer = 0 To sVariables.GetUpperBound(0)
            cFunct = New clsFunctions(CStr(sVariables(i, 0)), CStr(sVariables(i, 1)))
            cboVariables.Items.Add(cFunct)
        Next

        cboFunctions.DisplayMember = "DisplayName"
        cboVariables.DisplayMember = "DisplayName"
    End Sub

    Private Sub CboACTContactFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboACTContactFields.SelectedIndexChanged
        Dim Cfd As ContactFieldDescriptor

        ' The cast requires the combo's items to be ContactFieldDescriptor objects; a field named
        ' Phone would insert "[Phone]" in place of the selection.
        Cfd = CType(CboACTContactFields.Items.Item(CboACTContactFields.SelectedIndex), ContactFieldDescriptor)
        rtbSyntax.SelectedText = "[" & Cfd.Name & "]"
    End Sub

    Private Sub CboACTOppFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboACTOppFields.SelectedIndexChanged
        Dim Ofd As OpportunityFieldDescriptor

        Ofd = CType(CboACTOppFields.Items.Item(CboACTOppFields.SelectedIndex), OpportunityFieldDescriptor)
        ' Opportunity tokens are qualified with their table, so table T and column C insert
        ' "[T.C]".
        rtbSyntax.SelectedText = "[" & Ofd.TableName & "." & Ofd.ColumnName & "]"
    End Sub

    ''' <summary>
    ''' One handler serves both combos; sender.name is resolved late-bound at run time to decide
    ''' which list's selected entry supplies FunctionDescription.
    ''' </summary>
    Private Sub cboFunctions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFunctions.SelectedIndexChanged, cboVariables.SelectedIndexChanged
        Dim Cfunct As clsFunctions

        If sender.name = "cboFunctions" Then
            Cfunct = CType(cboFunctions.Items(cboFunctions.SelectedIndex), clsFunctions)
        Else
            Cfunct = CType(cboVariables.Items(cboVariables.SelectedIndex), clsFunctions)
        End If

        rtbSyntax.SelectedText = Cfunct.FunctionDescription
    End Sub

    ''' <summary>
    ''' Template arguments are separated by semicolons, which also appear in sStoppers, so
    ''' SelectBlock stops at each argument.
    ''' </summary>
    Private Sub LoadFunctions()
        sFunctions(0, 0) = "Trim()" : sFunctions(0, 1) = "Trim(<string>)"
        sFunctions(1, 0) = "Left()" : sFunctions(1, 1) = "Left(<value>;<#_of_chars>)"
        sFunctions(2, 0) = "Right()" : sFunctions(2, 1) = "Right(<value>;<#_of_chars>)"
        sFunctions(3, 0) = "Mid()" : sFunctions(3, 1) = "Mid(<value>;<start_pos>;<#_of_chars>)"
        sFunctions(4, 0) = "UCase()" : sFunctions(4, 1) = "UCase(<string>)"
        sFunctions(5, 0) = "LCase()" : sFunctions(5, 1) = "LCase(<string>)"
        sFunctions(6, 0) = "Initials()" : sFunctions(6, 1) = "Initials(<string>)"
    End Sub

    ''' <summary>
    ''' Variables insert bracketed names, the same form as field tokens, so SelectBlock1 selects
    ''' them whole.
    ''' </summary>
    Private Sub LoadVariables()
        sVariables(0, 0) = "AutoNumber" : sVariables(0, 1) = "[AutoNumber]"
        sVariables(1, 0) = "Day" : sVariables(1, 1) = "[Day]"
        sVariables(2, 0) = "Month" : sVariables(2, 1) = "[Month]"
        sVariables(3, 0) = "Monthname" : sVariables(3, 1) = "[Monthname]"
        sVariables(4, 0) = "Year" : sVariables(4, 1) = "[Year]"
        sVariables(5, 0) = "Hour" : sVariables(5, 1) = "[Hour]"
        sVariables(6, 0) = "Minute" : sVariables(6, 1) = "[Minute]"
        sVariables(7, 0) = "Second" : sVariables(7, 1) = "[Second]"
        sVariables(8, 0) = "TemplateName" : sVariables(8, 1) = "[TemplateName]"
    End Sub

#Region " Form Closing "

    Private Sub frmEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim iAnswer As DialogResult

        ' Cancel keeps the form open; No lets it close without setting DialogResult; Yes closes
        ' only if CheckParentheses passes.
        iAnswer = MessageBox.Show("Do you want to keep your changes?", Plugin.cAppName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

        Select Case iAnswer
            Case DialogResult.Cancel
                e.Cancel = True
            Case DialogResult.No
            Case DialogResult.Yes
                If CheckParentheses(rtbSyntax.Text) = True Then
                    DialogResult = DialogResult.OK
                Else
                    MessageBox.Show("The number of opening parentheses does not match the number of closing parentheses!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Removing every "(" and, separately, every ")" leaves strings whose lengths are equal only
    ''' when the counts match. For "Trim((x)" the lengths are 6 and 7, so it fails. Order is not
    ''' checked, so ")(" passes.
    ''' </summary>
    Private Function CheckParentheses(ByVal Text As String) As Boolean
        Dim sRightParentheses As String, sLeftParentheses As String

        sLeftParentheses = Text.Replace("(", "")
        sRightParentheses = Text.Replace(")", "")

        Return (sLeftParentheses.Length = sRightParentheses.Length)
    End Function

#End Region

    ''' <summary>
    ''' Colours are compared through their ToString text; red runs the plain block selection,
    ''' fuchsia the bracket-aware one, and any other colour leaves the selection unchanged.
    ''' </summary>
    Private Sub Select_Red()
        Select Case rtbSyntax.SelectionColor.ToString
            Case Color.Red.ToString
                SelectBlock(sStoppers)
            Case Color.Fuchsia.ToString
                SelectBlock1(sStoppers)
        End Select
    End Sub

    ''' <summary>
    ''' Scans left from the caret to the nearest stopper and right to the next one, then selects
    ''' what lies between. For "Trim(abc)" with the caret at 6, the left scan stops at "(" (4) and
    ''' the right scan at ")" (8), selecting "abc" (start 5, length 3).
    ''' </summary>
    Private Sub SelectBlock(ByVal Stoppers As String)
        Dim iOrgSelStart, iCharNum As Integer, sCurChar As String, sText As String
        Dim Left, Right As Integer

        iOrgSelStart = rtbSyntax.SelectionStart

        'Search to left for stoppers
        sText = rtbSyntax.Text
        Left = 0
        Right = sText.Length - 1
        iCharNum = iOrgSelStart
        ' With the caret at 0 the left scan is skipped; if no stopper is found, Left stays 0.
        If iCharNum <> 0 Then
            Do
                iCharNum -= 1
                sCurChar = sText.Substring(iCharNum, 1)
                If InStr(Stoppers, sCurChar, CompareMethod.Text) > 0 Then
                    Left = iCharNum + 1
                    Exit Do
                End If
            Loop Until iCharNum = 0
        End If

        ' Starting one before the caret makes the first character examined the one at the caret
        ' itself. With the caret at the end the scan is skipped and Right stays at the last index;
        ' empty text gives Right -1 and length 0.
        iCharNum = iOrgSelStart - 1
        If iCharNum < sText.Length - 1 Then
            Do
                iCharNum += 1
                sCurChar = sText.Substring(iCharNum, 1)
                If InStr(Stoppers, sCurChar, CompareMethod.Text) > 0 Then
                    Right = iCharNum - 1
                    Exit Do
                End If
            Loop Until iCharNum = sText.Length - 1
        End If

        rtbSyntax.SelectionStart = Left
        rtbSyntax.SelectionLength = Right - Left + 1
    End Sub

    ''' <summary>
    ''' Works like SelectBlock but keeps brackets. A "]" met first on the left means the caret
    ''' follows a closed token, so the start stays at the caret; a "[" is included; a "]" on the
    ''' right ends the selection inclusively. For "x [Day] y" with the caret at 4, "[Day]" is
    ''' selected (start 2, length 5).
    ''' </summary>
    Private Sub SelectBlock1(ByVal Stoppers As String)
        Dim iOrgSelStart, iCharNum As Integer, sCurChar As String, sText As String
        Dim Left, Right As Integer

        iOrgSelStart = rtbSyntax.SelectionStart

        'Search to left for stoppers
        sText = rtbSyntax.Text
        Left = 0
        Right = sText.Length - 1
        iCharNum = iOrgSelStart
        If iCharNum <> 0 Then
            Do
                iCharNum -= 1
                sCurChar = sText.Substring(iCharNum, 1)
                If sCurChar = "]" Then
                    Left = iOrgSelStart
                    Exit Do
                ElseIf sCurChar = "[" Then
                    Left = iCharNum
                    Exit Do
                ElseIf InStr(Stoppers, sCurChar, CompareMethod.Text) > 0 Then
                    Left = iCharNum + 1
                    Exit Do
                End If
            Loop Until iCharNum = 0
        End If

        iCharNum = iOrgSelStart - 1
        If iCharNum < sText.Length - 1 Then
            Do
                iCharNum += 1
                sCurChar = sText.Substring(iCharNum, 1)
                If sCurChar = "]" Then
                    Right = iCharNum
                    Exit Do
                ElseIf InStr(Stoppers, sCurChar, CompareMethod.Text) > 0 Then
                    Right = iCharNum - 1
                    Exit Do
                End If
            Loop Until iCharNum = sText.Length - 1
        End If

        rtbSyntax.SelectionStart = Left
        rtbSyntax.SelectionLength = Right - Left + 1
    End Sub

    ''' <summary>
    ''' Both Click and MouseUp run the token selection, so a single click can run it twice.
    ''' </summary>
    Private Sub rtbSyntax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbSyntax.Click
        Select_Red()
    End Sub

    Private Sub rtbSyntax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbSyntax.KeyDown
    End Sub

    Private Sub rtbSyntax_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbSyntax.MouseUp
        Select_Red()
    End Sub

    ''' <summary>
    ''' Closed fires only when Closing was not cancelled; the values are stored as objects and read
    ''' back with CInt in the constructor.
    ''' </summary>
    Private Sub frmEditor_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Key.SetValue("EditorWidth", CObj(Width))
        Key.SetValue("EditorHeight", CObj(Height))
    End Sub

End Class
