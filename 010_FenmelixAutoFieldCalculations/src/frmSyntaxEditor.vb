' A modal editor for building a formula for one target field in the rich text box rtbSyntax,
' either by typing or by inserting field names, operators and function templates picked from three
' combo boxes. On load it restores the font and window geometry from user settings and fills the
' combos; on close it writes the geometry back. A committed combo selection inserts text only when
' a Click or an Enter key press has first raised that combo's flag, and the commit handler clears
' the flag each time. Cut, copy and paste go through the clipboard and keep the menu, popup and
' toolbar enabled states in step. OK sets the dialog result only when the counts of opening and
' closing parentheses match.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Controls
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports System.Drawing.Text

Friend Class frmSyntaxEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Table type given to the constructor; Load copies it onto CboACTFields.TypeOfField before the
    ''' combo is populated.
    ''' </summary>
    Dim _FieldType As ACTFunctions.TableType
    ''' <summary>
    ''' Two columns per row: column 0 holds a short function name and column 1 a template with
    ''' placeholders such as &lt;date&gt;. Both go into the SyntaxFunctions constructor. The array
    ''' starts as a single row and LoadFunctions resizes it.
    ''' </summary>
    Dim Functions(0, 1) As String
    ''' <summary>
    ''' Data source for cboOperators. The leading empty entry means committing the first item
    ''' replaces the selection with an empty string, which deletes any selected text.
    ''' </summary>
    Dim Operators() As String = {"", "+", "-", "*", "/", "^", ">", "<", ">=", "<=", "=", "<>", "NOT", "AND", "OR", "XOR", "EQV", "IMP", "&"}
    Dim STOPPERS As String = "(;)':" + vbCrLf + vbTab '                                        <-- chars that stops the syntax parsing  
    ''' <summary>
    ''' Each flag is set by its combo's Click handler or by Enter in its KeyDown handler. The
    ''' matching SelectionChangeCommitted handler reads it and then always resets it to False.
    ''' </summary>
    Dim bNoSkipACTFields, bNoSkipFunctions, bNoSkipOperators As Boolean '                                        <-- used when selecting text from comboboxes, pasting, etc. using the return key
    ''' <summary>
    ''' The target field name is shown in square brackets, the same form used when a field is
    ''' inserted from CboACTFields.
    ''' </summary>
    Public Sub New(ByVal TypeOfField As ACTFunctions.TableType, TargetField As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _FieldType = TypeOfField
        lbTarget.Text = "[" & TargetField & "]"
    End Sub

    ''' <summary>
    ''' Order matters here: fonts are applied before HighlightRefresh so highlighting uses the
    ''' restored font, and the field combo gets its type before Populate2.
    ''' </summary>
    Private Sub frmEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FontFamily, FontSize As String
        FontFamily = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_FONT_FAMILY, Fenmelix.ACTExpo.ApplicationSettings.Location.UserSetting)
        FontSize = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_FONT_SIZE, ACTExpo.ApplicationSettings.Location.UserSetting)
        ' A missing or non-numeric stored size falls back to "10". ApplyFont takes a Single, so
        ' the string is converted at the call.
        If Not IsNumeric(FontSize) Then FontSize = "10"
        ' A stored family that is not an installed font is replaced by Courier New, keeping the
        ' stored or fallback size.
        If Not FontExists(FontFamily) Then
            ApplyFont("Courier New", FontSize)
        Else
            ApplyFont(FontFamily, FontSize)
        End If
        CboACTFields.TypeOfField = _FieldType
        CboACTFields.Populate2(Plugin.ACTAPPL)
        ' Added after Populate2 as a plain string, not a field descriptor. The insert handler's
        ' TryCast therefore fails for it and falls back to ToString, inserting "[Internal ID]".
        CboACTFields.Items.Add("Internal ID")
        cboOperators.DataSource = Operators
        Populate_cboFunctions()
        rtbSyntax.HighlightRefresh()
        ' Each stored geometry setting is assigned straight to an Integer property, so it relies
        ' on implicit conversion of the returned value.
        Me.Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_WIDTH, ACTExpo.ApplicationSettings.Location.UserSetting)
        Me.Height = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_HEIGHT, ACTExpo.ApplicationSettings.Location.UserSetting)
        Me.Top = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_TOP, ACTExpo.ApplicationSettings.Location.UserSetting)
        Me.Left = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_LEFT, ACTExpo.ApplicationSettings.Location.UserSetting)
    End Sub
    ''' <summary>
    ''' LoadFunctions must run first so Functions holds all rows; the loop adds one SyntaxFunctions
    ''' item per row, 84 in all, in array order.
    ''' </summary>
    Private Sub Populate_cboFunctions()
        LoadFunctions()
        Dim obj As Syntax.SyntaxFunctions
        Dim z As Integer
        For z = 0 To Functions.GetUpperBound(0)
            obj = New Syntax.SyntaxFunctions(Functions(z, 0), Functions(z, 1))
            cboFunctions.Items.Add(obj)
        Next
        ' The list shows each item's DisplayName property rather than its ToString.
        cboFunctions.DisplayMember = "DisplayName"
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Dispatch is on the button's Tag compared with string literals; a button whose Tag
        ' matches none of these does nothing.
        Select Case e.Button.Tag
            Case "Cut"
                CutOperation()
            Case "Copy"
                CopyOperation()
            Case "Paste"
                PasteOperation()
            Case "Comments"
                CommentOperation()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the selection to the clipboard, then clears it. Paste is enabled because the
    ''' clipboard now holds text. UpdateCutCopy then disables cut and copy, since the selection is
    ''' now empty.
    ''' </summary>
    Private Sub CutOperation()
        ' cut
        Clipboard.SetDataObject(rtbSyntax.SelectedText)
        rtbSyntax.SelectedText = ""
        EnablePaste()
        UpdateCutCopy()
    End Sub
    Private Sub CopyOperation()
        ' copy
        Clipboard.SetDataObject(rtbSyntax.SelectedText)
        EnablePaste()
        UpdateCutCopy()
    End Sub
    ''' <summary>
    ''' Only string-format clipboard data is inserted; other formats are ignored. Inserted text
    ''' replaces the current selection, or goes at the caret when nothing is selected.
    ''' </summary>
    Private Sub PasteOperation()
        Dim iData As IDataObject
        iData = Clipboard.GetDataObject()
        Dim sStr As String = ""

        If (iData.GetDataPresent(DataFormats.StringFormat)) Then
            rtbSyntax.SelectedText = CType(iData.GetData(DataFormats.StringFormat), String)
        End If
        ' After SelectedText is replaced the selection is empty, so this disables cut and copy.
        UpdateCutCopy()
    End Sub
    ''' <summary>
    ''' Replaces the selection with a single-quote-prefixed placeholder the user is expected to
    ''' overwrite.
    ''' </summary>
    Private Sub CommentOperation()
        ' insert a comment
        rtbSyntax.SelectedText = "' " & _
       "Comment"
    End Sub
    ''' <summary>
    ''' Toolbar buttons are addressed by position: 2 is treated as paste here, while UpdateCutCopy
    ''' treats 0 and 1 as cut and copy. Reordering the toolbar buttons would toggle the wrong ones.
    ''' </summary>
    Private Sub EnablePaste()
        ' enable the paste option
        Me.mnuPaste.Enabled = True
        Me.mnuPopPaste.Enabled = True
        Me.ToolBar1.Buttons(2).Enabled = True
    End Sub
    ''' <summary>
    ''' In this form it is called only after cut, copy and paste, so selecting text with the mouse
    ''' does not change these states by itself.
    ''' </summary>
    Private Sub UpdateCutCopy()
        ' update the enabled states of the cut and copy options based
        ' on whether or not there is selected text
        ' the options are enabled if the selection length is non-zero
        Dim bEnable As Boolean = (rtbSyntax.SelectedText <> "")

        Me.mnuCut.Enabled = bEnable
        Me.mnuCopy.Enabled = bEnable
        Me.mnuPopCut.Enabled = bEnable
        Me.mnuPopCopy.Enabled = bEnable
        Me.ToolBar1.Buttons(0).Enabled = bEnable
        Me.ToolBar1.Buttons(1).Enabled = bEnable
    End Sub
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click, mnuPopCut.Click
        CutOperation()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click, mnuPopCopy.Click
        CopyOperation()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click, mnuPopPaste.Click
        PasteOperation()
    End Sub

    Private Sub mnuInsertComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CommentOperation()
    End Sub
    Private Sub CboACTFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboACTFields.Click
        bNoSkipACTFields = True
    End Sub
    Private Sub cboFunctions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFunctions.Click
        bNoSkipFunctions = True
    End Sub
    Private Sub cboOperators_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOperators.Click
        bNoSkipOperators = True
    End Sub
    ''' <summary>
    ''' Enter raises the flag and calls the commit handler directly. The handler ignores its event
    ''' args, so passing Nothing is harmless.
    ''' </summary>
    Private Sub CboACTFields_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboACTFields.KeyDown
        ' if the user has pressed enter then change bNoSkipFields to true in case they want to select a field using the keyboard
        ' if being fed from the combo drop down then bNoSkipfields will be set to true in the click event handler
        If e.KeyCode = Keys.Enter Then
            bNoSkipACTFields = True
            CboACTFields_SelectedIndexChanged(sender, Nothing)
        End If
    End Sub
    Private Sub cboFunctions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboFunctions.KeyDown
        ' if the user has pressed enter then change bNoSkipFields to true in case they want to select a field using the keyboard
        ' if being fed from the combo drop down then bNoSkipfields will be set to true in the click event handler
        If e.KeyCode = Keys.Enter Then
            bNoSkipFunctions = True
            cboFunctions_SelectedIndexChanged(sender, Nothing)

        End If
    End Sub
    Private Sub cboOperators_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboOperators.KeyDown
        ' if the user has pressed enter then change bNoSkipFields to true in case they want to select a field using the keyboard
        ' if being fed from the combo drop down then bNoSkipfields will be set to true in the click event handler
        If e.KeyCode = Keys.Enter Then
            bNoSkipOperators = True
            cboOperators_SelectedIndexChanged(sender, Nothing)

        End If
    End Sub
    ''' <summary>
    ''' Example: a field whose DisplayName is "Company" replaces the selection with "[Company]". A
    ''' commit without a preceding click or Enter inserts nothing but still clears the flag.
    ''' </summary>
    Private Sub CboACTFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboACTFields.SelectionChangeCommitted

        If bNoSkipACTFields Then
            If (CboACTFields.SelectedIndex > -1) Then
                ' TryCast yields Nothing for plain string items such as "Internal ID", which
                ' routes them to the ToString branch.
                Dim FieldSelected As Act.Framework.ComponentModel.DBFieldDescriptor = TryCast(CboACTFields.Items(CboACTFields.SelectedIndex), Act.Framework.ComponentModel.DBFieldDescriptor)
                If FieldSelected IsNot Nothing Then
                    rtbSyntax.SelectedText = "[" & FieldSelected.DisplayName & "]"
                Else
                    rtbSyntax.SelectedText = "[" & CboACTFields.Items(CboACTFields.SelectedIndex).ToString() & "]"
                End If
            End If
        End If
        ' Reset unconditionally, so each insertion needs a fresh click or Enter.
        bNoSkipACTFields = False
    End Sub
    Private Sub cboFunctions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFunctions.SelectionChangeCommitted
        If bNoSkipFunctions Then
            If (cboFunctions.SelectedIndex > -1) Then
                ' The item is Object and is converted to SyntaxFunctions implicitly. Its
                ' FunctionDescription, not the displayed name, is what gets inserted.
                Dim Func As Syntax.SyntaxFunctions = cboFunctions.Items(cboFunctions.SelectedIndex)
                rtbSyntax.SelectedText = Func.FunctionDescription
            End If
        End If
        bNoSkipFunctions = False
    End Sub
    Private Sub cboOperators_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOperators.SelectionChangeCommitted
        If bNoSkipOperators Then
            If (cboOperators.SelectedIndex > -1) Then
                ' Inserts the operator text exactly as listed, with no surrounding spaces.
                rtbSyntax.SelectedText = cboOperators.Items(cboOperators.SelectedIndex)

            End If
        End If
        bNoSkipOperators = False
    End Sub
    ''' <summary>
    ''' ReDim without Preserve discards earlier contents and sets rows 0 to 83, which gives 84
    ''' functions. Adding a function means raising this upper bound and filling both columns of the
    ''' new row, or the loop in Populate_cboFunctions will pass empty strings.
    ''' </summary>
    Private Sub LoadFunctions()

        ReDim Functions(83, 1)
        ' Column 0 is the short name with empty parentheses; column 1 is the template inserted
        ' into the editor, with arguments separated by semicolons and optional ones in braces.
        Functions(0, 0) = "Now()"
        Functions(0, 1) = "Now()"
        Functions(1, 0) = "Time()"
        Functions(1, 1) = "Time()"
        Functions(2, 0) = "Day()"
        Functions(2, 1) = "Day(<date>)"
        Functions(3, 0) = "Weekday()"
        Functions(3, 1) = "Weekday(<date>)"
        Functions(4, 0) = "Weekdayname()"
        Functions(4, 1) = "Weekdayname(<date>)"
        Functions(5, 0) = "Month()"
        Functions(5, 1) = "Month(<date>)"
        Functions(6, 0) = "Monthname()"
        Functions(6, 1) = "Monthname(<date>)"
        Functions(7, 0) = "Year()"
        Functions(7, 1) = "Year(<date>)"
        Functions(8, 0) = "Hour()"
        Functions(8, 1) = "Hour(<time>)"
        Functions(9, 0) = "Minute()"
        Functions(9, 1) = "Minute(<time>)"
        Functions(10, 0) = "Second()"
        Functions(10, 1) = "Second(<time>)"
        Functions(11, 0) = "Ucase()"
        Functions(11, 1) = "Ucase(<string>)"
        Functions(12, 0) = "Lcase()"
        Functions(12, 1) = "Lcase(<string>)"
        Functions(13, 0) = "Trim()"
        Functions(13, 1) = "Trim(<string>)"
        Functions(14, 0) = "Ltrim()"
        Functions(14, 1) = "LTrim(<string>)"
        Functions(15, 0) = "Rtrim()"
        Functions(15, 1) = "RTrim(<string>)"
        Functions(16, 0) = "Len()"
        Functions(16, 1) = "Len(<string>)"
        Functions(17, 0) = "Space()"
        Functions(17, 1) = "Space(<#_of_spaces>)"
        Functions(18, 0) = "Val()"
        Functions(18, 1) = "Val(<string>)"
        Functions(19, 0) = "Abs()"
        Functions(19, 1) = "Abs(<number>)"
        Functions(20, 0) = "Sign()"
        Functions(20, 1) = "Sign(<number>)"
        Functions(21, 0) = "Sqrt()"
        Functions(21, 1) = "Sqrt(<number>)"
        Functions(22, 0) = "Int()"
        Functions(22, 1) = "Int(<number>)"
        Functions(23, 0) = "If()"
        Functions(23, 1) = "If(<Logical_test>;<value_if_true>;<value_if_false>)"
        Functions(24, 0) = "Min()"
        Functions(24, 1) = "Min(<value1>;<value2>;<...>)"
        Functions(25, 0) = "MinC()"
        Functions(25, 1) = "MinC(<value1>;<value2>;<...>)"
        Functions(26, 0) = "Max()"
        Functions(26, 1) = "Max(<value1>;<value2>;<...>)"
        Functions(27, 0) = "MaxC()"
        Functions(27, 1) = "MaxC(<value1>;<value2>;<...>)"
        Functions(28, 0) = "Count()"
        Functions(28, 1) = "Count(<value1>;<value2>;<...>)"
        Functions(29, 0) = "CountC()"
        Functions(29, 1) = "CountC(<value1>;<value2>;<...>)"
        Functions(30, 0) = "CountBlank()"
        Functions(30, 1) = "CountBlank(<value1>;<value2>;<...>)"
        Functions(31, 0) = "CountIf()"
        Functions(31, 1) = "CountIf(<Logical_test>;<value1>;<value2>;<...>)"
        Functions(32, 0) = "Avg()"
        Functions(32, 1) = "Avg(<value1>;<value2>;<...>)"
        Functions(33, 0) = "Large()"
        Functions(33, 1) = "Large(<k>;<value1>;<value2>;<...>)"
        Functions(34, 0) = "Small()"
        Functions(34, 1) = "Small(<k>;<value1>;<value2>;<...>)"
        Functions(35, 0) = "Cos()"
        Functions(35, 1) = "Cos(<number>)"
        Functions(36, 0) = "Sin()"
        Functions(36, 1) = "Sin(<number>)"
        Functions(37, 0) = "Tan()"
        Functions(37, 1) = "Tan(<number>)"
        Functions(38, 0) = "Exp()"
        Functions(38, 1) = "Exp(<number>)"
        Functions(39, 0) = "Atan()"
        Functions(39, 1) = "Atan(<number>)"
        Functions(40, 0) = "Log()"
        Functions(40, 1) = "Log(<number>)"
        Functions(41, 0) = "Left()"
        Functions(41, 1) = "Left(<value>;<#_of_chars>)"
        Functions(42, 0) = "Right()"
        Functions(42, 1) = "Right(<value>;<#_of_chars>)"
        Functions(43, 0) = "Mid()"
        Functions(43, 1) = "Mid(<value>;<start_pos>;<#_of_chars>)"
        Functions(44, 0) = "DateDiff()"
        Functions(44, 1) = "DateDiff(<interval>;<date1>;<date2>;<{firstdayofweek}>;<{firstweekofyear}>)"
        Functions(45, 0) = "DateAdd()"
        Functions(45, 1) = "DateAdd(<interval>;<number>;<date>)"
        Functions(46, 0) = "DatePart()"
        Functions(46, 1) = "DatePart(<interval>;<date>;<{firstdayofweek}>;<{firstweekofyear}>)"
        Functions(47, 0) = "Format()"
        Functions(47, 1) = "Format(<expression>;<format>)"
        Functions(48, 0) = "Fv()"
        Functions(48, 1) = "Fv(<rate>;<nper>;<pmt>;<{pv}>;<{type}>)"
        Functions(49, 0) = "Ipmt()"
        Functions(49, 1) = "Ipmt(<rate>;<per>;<nper>;<{fv}>;<{type}>)"
        Functions(50, 0) = "Nper()"
        Functions(50, 1) = "Nper(<rate>;<pmt>;<pv>;<{fv}>;<{type}>)"
        Functions(51, 0) = "Pmt()"
        Functions(51, 1) = "Pmt(<rate>;<nper>;<pv>;<{fv}>;<{type}>)"
        Functions(52, 0) = "Pv()"
        Functions(52, 1) = "Pv(<rate>;<nper>;<pmt>;<{fv}>;<{type}>)"
        Functions(53, 0) = "Rate()"
        Functions(53, 1) = "Rate(<nper>;<pmt>;<pv>;<{fv}>;<{type}>;<{guess}>)"
        Functions(54, 0) = "String()"
        Functions(54, 1) = "String(<string>)"
        Functions(55, 0) = "Run()"
        Functions(55, 1) = "Run(<FilePath>;<{parameters}>)"
        Functions(56, 0) = "Round()"
        Functions(56, 1) = "Round(<value>;<#_of_decimals>)"
        Functions(57, 0) = "Age()"
        Functions(57, 1) = "Age(<date>;<{referenceDate}>;<{format}>)"
        Functions(58, 0) = "Mod()"
        Functions(58, 1) = "Mod(<value>;<value>)"
        Functions(59, 0) = "Replace()"
        Functions(59, 1) = "Replace(<value>;<value>;<value>)"
        Functions(60, 0) = "ReplaceWord()"
        Functions(60, 1) = "ReplaceWord(<value>;<value>;<value>)"
        Functions(61, 0) = "DateSerial()"
        Functions(61, 1) = "DateSerial(<year>;<month>;<day>)"
        Functions(62, 0) = "DaysInMonth()"
        Functions(62, 1) = "DaysInMonth(<year>;<month>)"
        Functions(63, 0) = "Case()"
        ' This template contains vbCr and vbTab, so inserting it spreads the Case arguments over
        ' several indented lines.
        Functions(63, 1) = "Case(<value>;" + vbCr + vbTab + "<value1>:<result1>;" + vbCr + vbTab + "<value2>:<result2>;" + vbCr + vbTab + "else:<result3>" + vbCr + vbTab + ")"
        Functions(64, 0) = "In()"
        Functions(64, 1) = "In(<value>;<value1>;<value2>;<...>)"
        Functions(65, 0) = "Between()"
        Functions(65, 1) = "Between(<value>;<value1>;<value2>)"
        Functions(66, 0) = "AutoNumber()"
        Functions(66, 1) = "AutoNumber(<filepath>;<{increment}>)"
        Functions(67, 0) = "Fcase()"
        Functions(67, 1) = "Fcase(<string>)"
        Functions(68, 0) = "FcaseL()"
        Functions(68, 1) = "FcaseL(<string>)"
        Functions(69, 0) = "Initials()"
        Functions(69, 1) = "Initials(<string>)"
        Functions(70, 0) = "MessageBox()"
        Functions(70, 1) = "MessageBox(<message>)"
        Functions(71, 0) = "Contains()"
        Functions(71, 1) = "Contains(<startPosition>;<stringBeingSearched>;<stringSought>;<{1}>)"
        Functions(72, 0) = "Chr()"
        Functions(72, 1) = "Chr(<value>)"
        Functions(73, 0) = "InternalRecordID()"
        Functions(73, 1) = "InternalRecordID()"
        Functions(74, 0) = "CurrentUserLogonName()"
        Functions(74, 1) = "CurrentUserLogonName()"
        Functions(75, 0) = "CurrentUserContactName()"
        Functions(75, 1) = "CurrentUserContactName()"
        Functions(76, 0) = "CopyToClipboard()"
        Functions(76, 1) = "CopyToClipboard(<string>)"
        Functions(77, 0) = "ConfirmationBox()"
        Functions(77, 1) = "ConfirmationBox(<string>)"
        Functions(78, 0) = "PromptBox()"
        Functions(78, 1) = "PromptBox(<message>;<allowcancel>;<title>)"
        Functions(79, 0) = "GenerateDocument()"
        Functions(79, 1) = "GenerateDocument(<string>)"
        Functions(80, 0) = "Frac2Num()"
        Functions(80, 1) = "Frac2Num(<string>)"
        Functions(81, 0) = "Pow()"
        Functions(81, 1) = "Pow(<value>;<value>)"
        Functions(82, 0) = "IsNumeric()"
        Functions(82, 1) = "IsNumeric(<value>)"
        Functions(83, 0) = "ShortDate()"
        Functions(83, 1) = "ShortDate(<date>)"


    End Sub
    ''' <summary>
    ''' Counts each kind of parenthesis by how much the text shrinks when that character is removed.
    ''' Example: "If((a;b)" has length 8; removing "(" leaves 6, so P1 = 2; removing ")" leaves 7,
    ''' so P2 = 1; the result is False. Only the totals are compared, not where each parenthesis
    ''' sits, and parentheses inside quoted text or comments are counted too.
    ''' </summary>
    Private Function ParenthesesChecked(ByVal str As String) As Boolean
        ' The else branch returns True when the text is empty or nothing remains after removing
        ' all parentheses.
        If str <> String.Empty AndAlso str.Replace("(", "").Replace(")", "") <> String.Empty Then
            Dim StrLength As Integer = str.Length
            Dim P1 As Integer = StrLength - str.Replace("(", "").Length, P2 As Integer = StrLength - str.Replace(")", "").Length
            ParenthesesChecked = (P1 = P2)
        Else
            ParenthesesChecked = True
        End If
    End Function
    ''' <summary>
    ''' Runs however the form closes, including Cancel and the Exit menu, so the last geometry is
    ''' always written back for the next Load.
    ''' </summary>
    Private Sub frmEditor_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_WIDTH, CStr(Me.Width), ACTExpo.ApplicationSettings.Location.UserSetting)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_HEIGHT, CStr(Me.Height), ACTExpo.ApplicationSettings.Location.UserSetting)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_LEFT, CStr(Me.Left), ACTExpo.ApplicationSettings.Location.UserSetting)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_TOP, CStr(Me.Top), ACTExpo.ApplicationSettings.Location.UserSetting)
    End Sub
    ''' <summary>
    ''' The examples dialog is shown modally and disposed when the Using block ends.
    ''' </summary>
    Private Sub mnuExamples_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExamples.Click, btnExamples.Click
        Using examples As New frmExamples()
            examples.ShowDialog()
        End Using
    End Sub
    ''' <summary>
    ''' Setting DialogResult on a modal form closes it with Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' When counts differ the form stays open with a warning and DialogResult is left unset, so the
    ''' user can correct the text.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ParenthesesChecked(rtbSyntax.Text) Then
            Me.DialogResult = DialogResult.OK
        Else
            ' pop up a message because the parentheses do not match.
            MessageBox.Show("The number of opening parentheses does not match the number of closing parentheses.", "Syntax error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' The dialog is preloaded with the editor's current font. Only the family name and size are
    ''' applied and saved, so style choices made in the dialog are dropped by ApplyFont.
    ''' HighlightRefresh runs after ApplyFont so highlighting matches the new font.
    ''' </summary>
    Private Sub mnuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFont.Click
        FontDialog1.FontMustExist = True
        FontDialog1.Font = rtbSyntax.Font
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            ApplyFont(FontDialog1.Font.FontFamily.Name, FontDialog1.Font.Size)
            rtbSyntax.HighlightRefresh()
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_FONT_FAMILY, FontDialog1.Font.FontFamily.Name, ACTExpo.ApplicationSettings.Location.UserSetting)
            ' The Single size is passed where Load later reads a string and checks it with
            ' IsNumeric before use.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_FONT_SIZE, FontDialog1.Font.Size, ACTExpo.ApplicationSettings.Location.UserSetting)
        End If
    End Sub
    ''' <summary>
    ''' Walks every installed font family and returns on the first family whose Name equals the
    ''' given name; returns False when none matches.
    ''' </summary>
    Private Function FontExists(ByVal fontname As String) As Boolean
        Dim fonts As InstalledFontCollection = New InstalledFontCollection()

        Dim fontFamilies As FontFamily() = fonts.Families

        For Each fontFamily As FontFamily In fontFamilies
            If fontFamily.Name = fontname Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' The editor and the target label get separate Font objects with the same family and size, in
    ''' regular style.
    ''' </summary>
    Private Sub ApplyFont(ByVal FontFamily As String, ByVal FontSize As Single)
        rtbSyntax.Font = New System.Drawing.Font(FontFamily, FontSize)
        lbTarget.Font = New System.Drawing.Font(FontFamily, FontSize)
    End Sub
End Class
