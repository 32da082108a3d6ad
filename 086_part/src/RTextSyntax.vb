Imports System.ComponentModel

Imports System.Drawing.Color
Imports System.Windows.Forms.RichTextBox
Imports System.Windows.Forms.Control
Imports System.Windows.Forms.Keys
Imports System.Windows.Forms.Message

''' <summary>
''' RichTextBox that recolours the lines around the caret after every text change. Colours are set
''' through the control's own selection, which is saved and restored around each pass.
''' </summary>
Public Class RTextSyntax

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.DetectUrls = False
    End Sub


    'Syntax Highlighting defaults
    Private mrgbComment As System.Drawing.Color = System.Drawing.Color.Green
    Private mrgbString As System.Drawing.Color = System.Drawing.Color.Fuchsia
    Private mrgbReserved As System.Drawing.Color = System.Drawing.Color.Red
    Private mrgbFuncObj As System.Drawing.Color = System.Drawing.Color.Blue
    Private mrgbDelimiter As System.Drawing.Color = System.Drawing.Color.Black
    Private mrgbNormal As System.Drawing.Color = System.Drawing.Color.Black

    'The following constants show syntax higlighting keyword and delimiter settings
    Const RESERVED = " <date> <time> <string> <#_of_spaces> <number> <logical_test> <value_if_true> <value_if_false> <value1> <value2> <...> <k> <value> <#_of_chars> <#_of_decimals> <start_pos> <interval> <date1> <date2> <{firstdayofweek}> <{firstweekofyear}> <expression> <format> <rate> <nper> <pmt> <{pv}> <{type}> <per> <pv> <{fv}> <{guess}> <filepath> <year> <month> <day> <result1> <result2> <result3> <{parameters}> <Birthdate> <{ReferenceDate}> "
    ''' <summary>
    ''' Entries are separated by single spaces, and the list begins and ends with one, because
    ''' ParseWord looks for the word with a space on each side. A new entry must keep that padding
    ''' and contain no delimiter character.
    ''' </summary>
    Const FUNC_OBJ = " Now Time Day Weekday Weekdayname Month Monthname Year Hour Minute Second Ucase Lcase Trim Ltrim Rtrim Len Space Val Abs Sgn Sqr Int If Min MinC Max MaxC Count CountC CountBlank CountIf Avg Large Small Cos Sin Tan Exp Atn Log Left Right Mid DateDiff DateAdd DatePart DateSerial DaysInMonth Format Fv Ipmt Nper Pmt Pv Rate Round String Run Age Mod Replace ReplaceWord Case Else AutoNumber FCase FcaseL In Between Initials "
    Const KEYWORD_PAD = " "
    Const COMMENT = "'"
    ''' <summary>
    ''' Any of these characters ends the current word and is coloured as a delimiter. The comment
    ''' mark is also in the set, but ParseLine tests for it first. Brackets are handled separately.
    ''' </summary>
    Const DELIMITER = chr(9) + " ,()[]-+*%/='~!&|\?:;"

    'Used to suspend redrawing while the text is highlighted
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    'Used for tracking the cursor position
    Private mlPrevSelStart As Long
    Private mlCurSelStart As Long
    ''' <summary>
    ''' Set during a pass so that the selection and colour changes made while highlighting do not
    ''' start another pass.
    ''' </summary>
    Private mbInChange As Boolean


    'Custom events
    'When the text property has changed then the text in the 
    'rich textbox needs to be evaluated
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Dim sLine As String
        Dim lSelEnd, lSelLen, lLinePos As Long
        Dim lStartPos, lLineStart, lNextCrLf As Integer

        'Don't update if we're already in a screen update
        If mbInChange Then Exit Sub
        MyBase.OnTextChanged(e)

        mbInChange = True

        'Re-evaluate the lines on the current line.  So save off the
        'cursor position information for the current line
        lSelEnd = Me.SelectionStart
        lSelLen = Me.SelectionLength

        'Tack a cr onto the text so that contents consist of last line, also
        sLine = Me.Text & vbLf

        'When there is a cut or paste the selection start point is the same as the
        'start of the next line.  So, use the selectionstart where it is the
        'minimum (ie. the first line) to get the starting line.
        If mlPrevSelStart < Me.SelectionStart Then
            ' The smaller caret position marks where the edit began, so a paste spanning several
            ' lines is re-parsed from its first line.
            lLineStart = mlPrevSelStart
            lLinePos = Me.SelectionStart
        Else
            lLineStart = Me.SelectionStart
            lLinePos = mlPrevSelStart
        End If

        'Get start position
        If lLineStart > 1 Then
            ' SelectionStart is 0-based and InStrRev is 1-based. Searching from lLineStart - 1
            ' skips the character just before the caret, so a line break the user just typed still
            ' re-parses the line above it.
            If InStrRev(sLine, vbLf, lLineStart - 1) > 0 Then
                ' Gives the 0-based index of that line break. For "ab" & vbLf & "cd" with the
                ' caret at 5, the break is at 1-based 3, so lStartPos = 3 + 1 - 2 = 2.
                lStartPos = InStrRev(sLine, vbLf, lLineStart - 1) + Len(vbLf) - 2
            Else
                lStartPos = 0
            End If
        Else
            lStartPos = 0
        End If

        'Get end point
        If InStr(CInt(lLinePos + 1), sLine, vbLf) > 0 Then
            ' This is the 1-based position of the next line break after the later of the two
            ' positions. The parsed segment runs up to and includes it.
            lNextCrLf = InStr(CInt(lLinePos + 1), sLine, vbLf)
        Else
            lNextCrLf = Len(sLine) - 1
        End If

        'Draw Only on the line we are currently editing
        [LockWindowUpdate](Me.Handle.ToInt32)
        ' The segment starts on the preceding line break, which ParseLines turns into an empty
        ' first piece, so the offsets still line up.
        If lStartPos <> lNextCrLf Then ParseLines(Mid$(sLine, lStartPos + 1, lNextCrLf - lStartPos), Me, lStartPos)

        'Put the cursor back to the original location
        Me.SelectionStart = lSelEnd
        Me.SelectionLength = lSelLen

        'Allow redraw again
        [LockWindowUpdate](0)
        Me.Refresh()

        mbInChange = False

    End Sub

    'Put an event here to trap when the selection changes.  This will
    'set the prev cursor position to the pos at the last selection change.
    Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
        ' This holds the caret position from before the latest selection change, and OnTextChanged
        ' uses it.
        mlPrevSelStart = mlCurSelStart
        mlCurSelStart = Me.SelectionStart
        MyBase.OnSelectionChanged(e)
    End Sub


    'The processcmdkey prevents several keystrokes from being processed
    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        'No synytax hilighting on some keys
        If msg.Msg = &H100 Or msg.Msg = &H104 Then
            ' &H100 and &H104 are WM_KEYDOWN and WM_SYSKEYDOWN.
            Select Case keyData
                ' Tab inserts a tab character instead of moving focus. Returning True marks the
                ' key as handled.
                Case Tab
                    'Just view the text, render the tab
                    Me.SelectedText = vbTab
                    Return True

                ' Shift+Tab is swallowed: focus stays where it is and nothing is inserted.
                Case Shift Or Tab
                    Return True


            End Select
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function


    'Syntax highlighting processing starts here
    Private Sub ParseLines(ByVal s As String, ByVal rtb As RichTextBox, ByVal RTBPos As Long)
        Dim lStartPos As Integer
        Dim lEndPos As Integer

        lStartPos = 1

        'Get the line into the s string
        s = s & vbLf

        'Get the lines from the LF chars
        lEndPos = InStr(lStartPos, s, vbLf)

        'Loop here to get every line
        While lEndPos > 0

            ' This turns the 1-based position in s into a control index. With RTBPos 2 and
            ' lStartPos 2, the piece starts at index 3.
            ParseLine(Mid$(s, lStartPos, lEndPos - lStartPos), rtb, RTBPos + lStartPos - 1)

            lStartPos = lEndPos + 1
            lEndPos = InStr(lStartPos, s, vbLf)

        End While

    End Sub

    ''' <summary>
    ''' Ptr is 1-based within s, and Ptr + RTBPos - 1 is the index in the control. Text from one
    ''' bracket to the next bracket of either kind is a string. Outside brackets, the comment mark
    ''' colours the rest of the line.
    ''' </summary>
    Private Sub ParseLine(ByVal s As String, ByVal rtb As RichTextBox, ByVal RTBPos As Long)
        'Loop through the line and attempt to find a  match
        'in the delimiter, comment , string, and keywords
        'list.  If a match exists then set the seleciton to the
        'correct color

        Dim Ptr As Long
        Dim StartLocation As Long
        Dim ch As String
        Dim s2 As String
        Dim bInString As Boolean
        Dim bInWord As Boolean

        Dim LineLen As Integer

        bInString = False       'True while in a bracketed section
        bInWord = False         'True while in a word

        LineLen = s.Length

        'While in a word add letters to s2
        For Ptr = 1 To LineLen
            ch = Mid$(s, Ptr, 1)
            If ch = COMMENT Then
                If Not bInString Then
                    If bInWord Then
                        Highlight(rtb, ParseWord(s2), StartLocation + RTBPos - 1, Ptr - StartLocation)
                        s2 = ""
                        bInWord = False
                    End If
                    Highlight(rtb, SyntaxTypes.ColorComment, Ptr + RTBPos - 1, Len(s) - Ptr + 1)
                    Exit Sub
                End If
            End If

            If ch = "[" Or ch = "]" Then
                If bInString Then
                    s2 = s2 & ch
                    ' The whole span, including both brackets, is recoloured as a string. This
                    ' overwrites any delimiter colours applied inside it.
                    Highlight(rtb, SyntaxTypes.ColorString, StartLocation + RTBPos - 1, Ptr - StartLocation + 1)
                    s2 = ""
                    bInString = False
                Else
                    If bInWord Then
                        Highlight(rtb, ParseWord(s2), StartLocation + RTBPos - 1, Ptr - StartLocation)
                        s2 = ""
                        bInWord = False
                    End If
                    bInString = True
                    s2 = ch
                    StartLocation = Ptr
                End If
            Else
                If InStr(1, DELIMITER, ch) > 0 Then
                    If bInWord Then
                        Highlight(rtb, ParseWord(s2), StartLocation + RTBPos - 1, Ptr - StartLocation)
                        s2 = ""
                        bInWord = False
                    End If
                    Highlight(rtb, SyntaxTypes.ColorDelimiter, Ptr + RTBPos - 1, 1)
                Else
                    If (Not bInWord) And (Not bInString) Then
                        bInWord = True
                        s2 = ch
                        StartLocation = Ptr
                    Else
                        s2 = s2 & ch
                    End If
                End If
            End If
        Next Ptr

        ' After the loop Ptr is LineLen + 1, so the span reaches the last character. For example,
        ' LineLen 5 and StartLocation 3 give 3 characters.
        If bInString Then
            Highlight(rtb, SyntaxTypes.ColorString, StartLocation + RTBPos - 1, Ptr - StartLocation)
        ElseIf bInWord Then
            Highlight(rtb, ParseWord(s2), StartLocation + RTBPos - 1, Ptr - StartLocation)
        End If

    End Sub

    'Determine if word is either a Reserved word or a regular function object
    'Reserved words are checked before function objects.
    Private Function ParseWord(ByVal Word As String) As SyntaxTypes

        'Check if it Exists in the Reserved word list
        If InStr(1, RESERVED, KEYWORD_PAD + Word + KEYWORD_PAD, CompareMethod.Text) > 0 Then
            ' The match ignores case and needs the whole padded entry, so Min does not match MinC.
            ' Angle brackets are not delimiters, so <date> arrives here as one word.
            Return SyntaxTypes.ColorReserved
        ElseIf InStr(1, FUNC_OBJ, KEYWORD_PAD + Word + KEYWORD_PAD, CompareMethod.Text) > 0 Then
            Return SyntaxTypes.ColorFuncObj
        Else
            Return SyntaxTypes.ColorNormal
        End If
    End Function

    'Actually Highlight the term, if ther is a match for it
    Private Sub Highlight(ByVal rtb As RichTextBox, ByVal SyntaxType As SyntaxTypes, ByVal StartPos As Integer, ByVal Length As Integer)
        ' The selection is left on the term, and callers restore it.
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

    Public Enum SyntaxTypes
        ColorComment
        ColorString
        ColorReserved
        ColorFuncObj
        ColorDelimiter
        ColorNormal
    End Enum

    Public Sub HighlightRefresh()

        Dim lSelEnd, lSelLen As Long

        [LockWindowUpdate](Me.Handle.ToInt32)
        lSelEnd = Me.SelectionStart
        lSelLen = Me.SelectionLength
        ' A previous position of 0 with the caret at the end makes OnTextChanged parse everything.
        ' For a 10-character text that is 11 characters from index 0, including the appended line
        ' feed.
        Me.SelectionStart = Me.Text.Length
        mlPrevSelStart = 0
        OnTextChanged(EventArgs.Empty)
        Me.SelectionStart = lSelEnd
        Me.SelectionLength = lSelLen
        [LockWindowUpdate](0)
        Me.Refresh()
    End Sub

End Class
