Namespace ACTExpo.Controls
''' <summary>
''' Rich text box that colours formula text as it changes: bracketed strings, reserved placeholders,
''' known function names, delimiters and comments, re-parsing only the lines around the edit.
''' </summary>
Public Class RTextSyntax
    Inherits System.Windows.Forms.RichTextBox

    Private _IgnoreComments As Boolean
    Private _IgnoreFunctions As Boolean
    Public Enum SyntaxTypes
        ColorComment
        ColorString
        ColorReserved
        ColorFuncObj
        ColorDelimiter
        ColorNormal
    End Enum

    'These are the words that are
    'highlighted when processed.
    '---------------------------------
    '-!- The RESERVED constant contains the
    '    reserved words.  You will
    '    want to change these.
    '    Leave the si nice spaces on the
    '    ends of the string.
    Private Const RESERVED As String = " <date> <time> <string> <#_of_spaces> <number> <logical_test> <value_if_true> <value_if_false> <value1> <value2> <...> <k> <value> <#_of_chars> <#_of_decimals> <start_pos> <interval> <date1> <date2> <{firstdayofweek}> <{firstweekofyear}> <expression> <format> <rate> <nper> <pmt> <{pv}> <{type}> <per> <pv> <{fv}> <{guess}> <filepath> <year> <month> <day> <result1> <result2> <result3> <{parameters}> <{referenceDate}> <{format}> <startPosition> <stringBeingSearched> <stringSought> <{1}> <message> <allowcancel> <title> "

    '-!- The FUNC_OBJ contains all
    '    the method, objects, classes,
    '    etc.  *Note that unless they
    '    appear in this list, they will not
    '    be highlighted, so the user
    '    will build this string as
    '    programming progresses.
    Private Const FUNC_OBJ As String = " Now Time Day Weekday Weekdayname Month Monthname Year Hour Minute Second Ucase Lcase Trim Ltrim Rtrim Len Space Val Abs Sgn Sqr Int If Min MinC Max MaxC Count CountC CountBlank CountIf Avg Large Small Cos Sin Tan Exp Atn Log Left Right Mid DateDiff DateAdd DatePart DateSerial DaysInMonth Format Fv Ipmt Nper Pmt Pv Rate Round String Run Age Mod Replace ReplaceWord Case Else AutoNumber FCase FcaseL In Between Initials Contains Chr InternalRecordID CopyToClipboard MessageBox ConfirmationBox PromptBox GenerateDocument Frac2Num Pow IsNumeric ShortDate "

    '-!- These are the characters used as
    '    padding.  You will want to change
    '    these, but NOTE: Be sure to
    '    keep the space as the first
    '    character of the string.
    Private Const KEYWORD_PAD As String = " "
    ''' <summary>
    ''' A single quote outside brackets starts a comment running to the end of the line.
    ''' </summary>
    Private Const COMMENT As String = "'"
    ''' <summary>
    ''' Each of these ends the current word and is coloured as a delimiter. Brackets are checked
    ''' before this list, and '-' is in it, so hyphenated text splits into separate words.
    ''' </summary>
    Private Const DELIMITER As String = vbTab & " ,()[]-+*%/='~!&|\?:;"
    ''' <summary>
    ''' Characters that bound the block picked by clicking red or fuchsia text; CR and LF are
    ''' included so a block never spans lines.
    ''' </summary>
    Private cStoppers As String = "(;" & ")':" & vbCrLf & vbTab

    '-!- These are the flags used for the
    '    different syntax types
    Private mrgbComment As System.Drawing.Color = Color.Green
    Private mrgbString As System.Drawing.Color = Color.Fuchsia
    ''' <summary>
    ''' Select_Red compares against Color.Red and Color.Fuchsia by name, so changing the reserved or
    ''' string colour also stops click-selection.
    ''' </summary>
    Private mrgbReserved As System.Drawing.Color = Color.Red
    Private mrgbFuncObj As System.Drawing.Color = Color.Blue
    Private mrgbDelimiter As System.Drawing.Color = Color.Black
    Private mrgbNormal As System.Drawing.Color = Color.Black

    'For Period detection
    '-------------------------
    Private mlPrevSelStart As Integer
    Private mlCurSelStart As Integer

    '-!- Prevents reentrant event
    Private mbInChange As Boolean

    ''' <summary>
    ''' Passing 0 unlocks; only one window can be locked at a time.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        'DO NOT let the control autodetect URLs
        '      If this is set to true, we run
        '      in to processing problems.
        '-----------------------------------------------
        Me.DetectUrls = False
    End Sub

    ''' <summary>
    ''' Colours a range by selecting it, so every caller must save and restore the user's selection.
    ''' StartPos is a 0-based offset into Text.
    ''' </summary>
    Private Sub Highlight(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal SyntaxType As SyntaxTypes, ByVal StartPos As Integer, ByVal Length As Integer)
        'This is the main function
        '     This highlights the selection
        '--------------------------------------------------------------
        Me.SelectionStart = StartPos
        Me.SelectionLength = Length

        Select Case SyntaxType
            Case SyntaxTypes.ColorComment
                Me.SelectionColor = mrgbComment
            Case SyntaxTypes.ColorString
                Me.SelectionColor = mrgbString
            Case SyntaxTypes.ColorReserved
                Me.SelectionColor = mrgbReserved
            Case SyntaxTypes.ColorFuncObj
                Me.SelectionColor = mrgbFuncObj
            Case SyntaxTypes.ColorDelimiter
                Me.SelectionColor = mrgbDelimiter
            Case Else
                Me.SelectionColor = mrgbNormal
        End Select
    End Sub

    ''' <summary>
    ''' Re-colours only the lines between the previous and current caret positions, widened to whole
    ''' lines, so a paste that moves the caret far gets all its lines coloured.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        '-!- Note these function should be fairly fast.  We
        '    will parse the current line they are on
        '    currently for this demo.  But it can be expanded
        '    to say 3 lines above and below.
        'If processing is slow, try color coding visible
        '    lines only.
        '--------------------------------------------------------------------
        Dim s As String
        Dim lStartPos As Integer
        Dim lEndPos As Integer
        Dim lSelStart As Integer
        Dim lSelLength As Integer

        'Handle an internal event
        '----------------------------
        If mbInChange Then Exit Sub
        MyBase.OnTextChanged(e)
        ' Set before any colouring so the selection and colour changes below do not re-enter this
        ' handler; the string converts to True.
        mbInChange = True


        'Add a CRLF to the end of the string
        'Makes code processing easier
        '---------------------------------------
        '-!- replace with the last CRLF character
        s = MyBase.Text & vbLf

        'Remember where the user was
        '-------------------------------------
        lStartPos = MyBase.SelectionStart
        lSelLength = MyBase.SelectionLength

        ' Orders the two caret positions; for example previous 5 and current 40 gives a range of 5
        ' to 40.
        If mlPrevSelStart < Me.SelectionStart Then
            lSelStart = mlPrevSelStart
            lEndPos = Me.SelectionStart
        Else
            lSelStart = Me.SelectionStart
            lEndPos = mlPrevSelStart
        End If

        'If this is a paste operation,
        '    handle from the last CRLF
        '    to the next
        '----------------------------------------
        If lSelStart > 1 Then
            ' InStrRev returns a 1-based position; adding Len(vbLf) - 2 gives the 0-based offset
            ' of that line feed, so a feed at position 10 yields 9.
            If InStrRev(s, vbLf, lSelStart - 1) > 0 Then
                'Seems to be a bug in intsrrev ... when
                '    when it hits a CRLF at the
                '    start of a string, it errors.
                lSelStart = CInt(InStrRev(s, vbLf, lSelStart - 1) + Len(vbLf) - 2)
            Else
                lSelStart = 0
            End If
        Else
            ' A caret at 0 or 1 always starts parsing from the beginning of the text.
            lSelStart = 0
        End If

        'Find the ending CRLF
        '------------------------
        If InStr(lEndPos + 1, s, vbLf) > 0 Then
            ' InStr's 1-based result is the 0-based offset just past the line feed.
            lEndPos = InStr(lEndPos + 1, s, vbLf)
        Else
            ' Len(s) - 1 is the offset of the line feed appended to s above.
            lEndPos = CInt(Len(s) - 1)
        End If

        'Must call the win api to
        '   LockWindowUpdate so no ugly flashing
        '-------------------------------------------
        Dim i As Integer
        ' Painting stays locked while the select-and-colour steps run, and must be released by
        ' LockWindowUpdate(0).
        i = LockWindowUpdate(Me.Handle.ToInt32)

        'Parse the lines
        '-------------------------------------------------
        If lSelStart <> lEndPos Then
            ' Mid is 1-based, hence the +1; lSelStart is passed so line positions map back to
            ' control offsets.
            ParseLines(Mid(s, lSelStart + 1, lEndPos - lSelStart), Me, lSelStart)
        End If

        'Reset to where the use was
        '-------------------------------------
        MyBase.SelectionStart = lStartPos
        ' Colouring moved the selection; restoring it keeps the caret where the user was typing.
        MyBase.SelectionLength = lSelLength

        'Unlock the window update so
        'the richtext box will display
        '---------------------------
        i = LockWindowUpdate(0)
        Me.Refresh()

        'Handle an internal call
        '--------------------------
        mbInChange = False
    End Sub

    ''' <summary>
    ''' Keeps the last two caret positions; OnTextChanged uses the older one to find where an edit
    ''' began.
    ''' </summary>
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        'Ehh, used to test whether paste op or not
        '--------------------------------
        mlPrevSelStart = mlCurSelStart
        mlCurSelStart = MyBase.SelectionStart
        MyBase.OnSelectionChanged(e)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        '-!- Insert tabs into the text
        '------------------------------
        If msg.Msg = 256 Or msg.Msg = 260 Then
            ' Tab inserts a tab character instead of moving focus, and Shift+Tab is swallowed, so
            ' tabbing never leaves the control.
            Select Case keyData
                Case System.Windows.Forms.Keys.Tab
                    MyBase.SelectedText = vbTab
                    ProcessCmdKey = True
                Case System.Windows.Forms.Keys.Shift Or _
                    System.Windows.Forms.Keys.Tab
                    ProcessCmdKey = True
                Case Else
                    ProcessCmdKey = MyBase.ProcessCmdKey(msg, keyData)
            End Select
        Else
            ProcessCmdKey = MyBase.ProcessCmdKey(msg, keyData)
        End If

    End Function

    ''' <summary>
    ''' Splits the block at line feeds and parses each line. RTBPos is the control offset of the
    ''' first character of s; the appended vbLf makes the last line end on a feed, so an empty block
    ''' still yields one empty line.
    ''' </summary>
    Private Sub ParseLines(ByVal s As String, ByVal rtb As System.Windows.Forms.RichTextBox, ByVal RTBPos As Integer)
        'Parsing function: parses the string
        '    by sending each line to be parsed in
        '    the rich textbox
        '----------------------------------------------------
        Dim lStartPos As Integer
        Dim lEndPos As Integer

        'From pos 1 to the length of the string
        'Find the next line feed
        'Then send the string to the ParseLine()
        '    function.
        lStartPos = 1
        s = s & vbLf
        lEndPos = InStr(lStartPos, s, vbLf)
        Do Until lEndPos = 0
            ' For example RTBPos 9 and a line starting at position 4 map to control offset 12.
            ParseLine(Mid(s, lStartPos, lEndPos - lStartPos), rtb, RTBPos + lStartPos - 1)
            lStartPos = lEndPos + 1
            lEndPos = InStr(lStartPos, s, vbLf)
        Loop
    End Sub

    ''' <summary>
    ''' Scans one line character by character. Brackets open and close strings, a quote outside a
    ''' string starts a comment, delimiters end words, and each finished word is classified by
    ''' ParseWord. lPos + RTBPos - 1 converts a 1-based line position to a control offset.
    ''' </summary>
    Private Sub ParseLine(ByVal s As String, ByVal rtb As System.Windows.Forms.RichTextBox, ByVal RTBPos As Integer)
        'Parse single line
        '--------------------------------------------------------------
        Dim bInString As Boolean
        Dim bInWord As Boolean
        Dim sWord As String
        Dim lWordStart As Integer
        Dim sChar As String
        Dim lPos As Integer
        Dim lLen As Integer

        'Init the line prgfundtuibt
        '----------------------------------
        bInString = False
        bInWord = False
        sWord = ""
        sChar = ""

        'Loop through the line, char by char
        '-----------------------------------------
        lLen = s.Length
        For lPos = 1 To lLen
            sChar = Mid(s, lPos, 1)

            'If is a comment (yay, found one) then
            'highlight comment.
            'Comment goes until end of line (CRLF)
            '------------------------------------------
            If sChar = COMMENT Then
                If Not (bInString) Then
                    If bInWord Then
                        Highlight(rtb, ParseWord(sWord), lWordStart + RTBPos - 1, lPos - lWordStart)
                        sWord = ""
                        bInWord = False
                    End If
                    Highlight(rtb, SyntaxTypes.ColorComment, lPos + RTBPos - 1, CInt(Len(s)) - lPos + 1)
                    Exit Sub
                End If
            End If

            'See if is string
            '------------------------
            If sChar = "[" Or sChar = "]" Then
                If bInString Then
                    sWord = sWord & sChar

                    ' The length includes the closing bracket.
                    Highlight(rtb, SyntaxTypes.ColorString, lWordStart + RTBPos - 1, lPos - lWordStart + 1)
                    sWord = ""
                    bInString = False
                Else
                    If bInWord Then
                        Highlight(rtb, ParseWord(sWord), lWordStart + RTBPos - 1, lPos - lWordStart)
                        sWord = ""
                        bInWord = False
                    End If
                    bInString = True
                    sWord = sChar
                    lWordStart = lPos

                End If
            Else
                'See if is a delimiter
                '--------------------------
                If InStr(1, DELIMITER, sChar) > 0 Then
                    If bInWord Then
                        Highlight(rtb, ParseWord(sWord), lWordStart + RTBPos - 1, lPos - lWordStart)
                        sWord = ""
                        bInWord = False
                    End If
                    ' Inside a string this colour is overwritten when the closing bracket colours
                    ' the whole string.
                    Highlight(rtb, SyntaxTypes.ColorDelimiter, lPos + RTBPos - 1, 1)
                Else
                    If Not (bInWord) And Not (bInString) Then
                        bInWord = True
                        sWord = sChar
                        lWordStart = lPos
                    Else
                        'Is a character
                        '----------------------
                        sWord = sWord & sChar
                    End If
                End If
            End If
        Next

        'Stuck on the end there
        '-----------------------------
        If bInString Then
            ' After the loop lPos is lLen + 1, so lPos - lWordStart reaches the last character; an
            ' unclosed string is coloured to the end of the line.
            Highlight(rtb, SyntaxTypes.ColorString, lWordStart + RTBPos - 1, lPos - lWordStart)
        Else
            If bInWord Then
                Highlight(rtb, ParseWord(sWord), lWordStart + RTBPos - 1, lPos - lWordStart)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Padding with spaces matches whole words only, ignoring case, which is why both lists must
    ''' start and end with a space. Reserved words are checked first and win.
    ''' </summary>
    Private Function ParseWord(ByVal Word As String) As SyntaxTypes
        'See if is reserved
        '------------------------------
        If InStr(1, RESERVED, KEYWORD_PAD & Word & KEYWORD_PAD, CompareMethod.Text) > 0 Then
            Return SyntaxTypes.ColorReserved
        End If

        'See if is a function or method
        '-----------------------------
        If InStr(1, FUNC_OBJ, KEYWORD_PAD & Word & KEYWORD_PAD, CompareMethod.Text) > 0 Then
            Return SyntaxTypes.ColorFuncObj
        End If

        'Else, is normal
        '-----------------
        Return SyntaxTypes.ColorNormal
    End Function

    ''' <summary>
    ''' Re-runs the change handler with the caret moved to the end of the text, then restores the
    ''' user's selection.
    ''' </summary>
    Public Sub HighlightRefresh()
        Dim lSelStart As Integer
        Dim lSelLen As Integer

        'Call this if you wish to re-highlight
        'the current line.  It will reset the value for
        'mlPrevStart, which is used to determine
        'paste operations.  (The first is not a paste op)
        '-------------------------------------------------
        'Turn off the flicker
        Dim i As Integer
        i = LockWindowUpdate(Me.Handle.ToInt32)

        'Get the cursor pos
        lSelStart = MyBase.SelectionStart
        lSelLen = MyBase.SelectionLength
        MyBase.SelectionStart = MyBase.Text.Length
        mlPrevSelStart = 0
        OnTextChanged(EventArgs.Empty)
        MyBase.SelectionStart = lSelStart
        MyBase.SelectionLength = lSelLen

        'Unlock the window update so
        'the richtext box will display
        '---------------------------
        i = LockWindowUpdate(0)
        Me.Refresh()

    End Sub

    Private Sub RTextSyntax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Select_Red()
    End Sub

    Private Sub RTextSyntax_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Select_Red()
    End Sub

    ''' <summary>
    ''' A click in reserved text selects the whole placeholder; a click in string text selects the
    ''' bracketed string.
    ''' </summary>
    Private Sub Select_Red()
        Dim reservedColor As String = Color.Red.ToString
        Dim strColor As String = Me.SelectionColor.ToString
        If strColor = reservedColor Then
            SelectBlock(cStoppers)
        Else
            Dim strColor1 As String = Me.SelectionColor.ToString
            Dim objColor1 As String = Color.Fuchsia.ToString
            If strColor1 = objColor1 Then
                SelectBlock1(cStoppers)
            End If
        End If

    End Sub

    Private Sub SelectBlock(ByVal Stoppers As String)
        Dim curPos As Integer
        Dim newStart As Integer
        Dim newStop As Integer
        Dim txt As String
        Dim ch As String

        ' Get the current busy selection start cursor position
        curPos = Me.SelectionStart

        ' Locate the text currently being typed
        txt = Me.Text
        newStart = 0
        newStop = txt.Length - 1

        ' Find beginning of the block
        While curPos
            curPos = curPos - 1
            ch = txt.Substring(curPos, 1)
            If (InStr(Stoppers, ch, CompareMethod.Text) > 0) Then
                newStart = curPos + 1
                Exit While
            End If
        End While

        ' Find end of the user selection
        curPos = Me.SelectionStart - 1
        ' With the caret at the end, the block ends at the last character.
        If curPos < (txt.Length - 1) Then
            While True
                curPos = curPos + 1
                ch = txt.Substring(curPos, 1)
                If (InStr(Stoppers, ch, CompareMethod.Text) > 0) Then
                    newStop = curPos - 1
                    Exit While
                End If
                If curPos = txt.Length - 1 Then Exit While
            End While
        End If

        ' Select the user-selected block
        Me.SelectionStart = newStart
        ' Example: text A(<date>) with the caret at 4 gives start 2 and stop 7, selecting <date>.
        Me.SelectionLength = (newStop - newStart) + 1
    End Sub

    Private Sub SelectBlock1(ByVal Stoppers As String)
        Dim curPos As Integer
        Dim newStart As Integer
        Dim newStop As Integer
        Dim txt As String
        Dim ch As String

        ' Get the current busy selection start cursor position
        curPos = Me.SelectionStart

        ' Locate the text currently being typed
        txt = Me.Text
        newStart = 0
        newStop = txt.Length - 1

        ' Find beginning of the block
        While curPos
            curPos = curPos - 1
            ch = txt.Substring(curPos, 1)
            ' A ']' before the caret means the caret is past a string's end, so the block starts
            ' at the caret.
            If ch = "]" Then
                newStart = Me.SelectionStart
                Exit While
            End If
            If ch = "[" Then
                ' Both the opening and the closing bracket are included in the selection.
                newStart = curPos
                Exit While
            End If
            If (InStr(Stoppers, ch, CompareMethod.Text) > 0) Then
                newStart = curPos + 1
                Exit While
            End If
        End While

        ' Find end of the user selection
        curPos = Me.SelectionStart - 1
        If curPos < (txt.Length - 1) Then
            While True
                curPos = curPos + 1
                ch = txt.Substring(curPos, 1)
                If ch = "]" Then
                    newStop = curPos
                    Exit While
                End If
                If (InStr(Stoppers, ch, CompareMethod.Text) > 0) Then
                    newStop = curPos - 1
                    Exit While
                End If
                If curPos = txt.Length - 1 Then Exit While
            End While
        End If

        ' Select the user-selected block
        Me.SelectionStart = newStart
        Me.SelectionLength = (newStop - newStart) + 1
    End Sub

    Public Property IgnoreComments() As Boolean
        Get
            Return _IgnoreComments
        End Get
        Set(ByVal Value As Boolean)
            _IgnoreComments = Value
            ' Comments are still detected, only coloured as normal text; turning this off restores
            ' green, not any earlier colour.
            If Value Then
                mrgbComment = mrgbNormal
            Else
                mrgbComment = Color.Green
            End If
        End Set
    End Property
    Public Property IgnoreFunctions() As Boolean
        Get
            Return _IgnoreFunctions
        End Get
        Set(ByVal Value As Boolean)
            _IgnoreFunctions = Value
            ' Function names are still detected, only coloured as normal text; turning this off
            ' restores blue.
            If Value Then
                mrgbFuncObj = mrgbNormal
            Else
                mrgbFuncObj = Color.Blue
            End If
        End Set
    End Property
End Class
End Namespace
