''' <summary>
''' Colours template text as it is typed. Only the lines between the previous and the current caret
''' position are rescanned.
''' </summary>
Public Class RTextSyntaxAA

    Public Enum SyntaxTypes
        ColorComment
        ColorString
        ColorReserved
        ColorFuncObj
        ColorDelimiter
        ColorNormal
    End Enum

#Const cWinApi = True
#If cWinApi Then
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer
#End If

    'Different colour for various syntax 
    Private mrgbComment As System.Drawing.Color = System.Drawing.Color.Green
    Private mrgbString As System.Drawing.Color = System.Drawing.Color.Fuchsia
    Private mrgbReserved As System.Drawing.Color = System.Drawing.Color.Red
    Private mrgbFuncObj As System.Drawing.Color = System.Drawing.Color.Blue
    Private mrgbDelimiter As System.Drawing.Color = System.Drawing.Color.Black
    Private mrgbNormal As System.Drawing.Color = System.Drawing.Color.Black
    'Keep track of the current and previous selection start 
    Private mlPrevSelStart As Long
    Private mlCurSelStart As Long

    ''' <summary>
    ''' True while OnTextChanged is colouring text, so any TextChanged raised during that pass
    ''' returns at once.
    ''' </summary>
    Private mbInChange As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DetectUrls = False
    End Sub

    Private Sub Highlight(ByVal rtb As System.Windows.Forms.RichTextBox, _
    ByVal SyntaxType As SyntaxTypes, ByVal StartPos As Integer, ByVal Length As Integer)

        'Select the text and paint them 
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

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

        Dim lStart As Integer
        Dim lEnd As Integer
        Dim lTextLength As Long
        Dim lSelLength As Long

        MyBase.OnTextChanged(e)

        If mbInChange Then Exit Sub

        'Prevent reentrant 
        mbInChange = True

        'Tag a new line at the end to process the last line 
        Dim sText As String = Me.Text + vbLf

        'Save the current cursor position so that we can restore it later. 
        lTextLength = Me.SelectionStart        'Text Length 
        ' Highlight moves the selection, so the caret and the selection length are saved here and
        ' put back after colouring.
        lSelLength = Me.SelectionLength        'Selection Length 

        'Only scan the text between the current and the previous cursor position 


        If mlPrevSelStart < Me.SelectionStart Then
            ' The range spans both caret positions, smaller first. For example, a previous start
            ' of 3 and a current start of 10 give a range of 3 to 10.
            lStart = CInt(mlPrevSelStart)
            lEnd = Me.SelectionStart
        Else
            ' Selection start is the same 
            lStart = Me.SelectionStart
            lEnd = CInt(mlPrevSelStart)
        End If

        If lStart > 1 Then
            ' Steps back to the line break before the range. lStart becomes that break's 0-based
            ' index, so the scan starts on the break and the first segment is empty.
            If InStrRev(sText, vbLf, lStart - 1) > 0 Then
                'Shift to the previous CrLf 
                lStart = InStrRev(sText, vbLf, lStart - 1) + Len(ControlChars.Lf) - 2
            Else
                lStart = 0
            End If
        Else
            lStart = 0
        End If

        'Find the next CrLf from the end of the range 
        If InStr(lEnd + 1, sText, vbLf) > 0 Then
            ' InStr returns a 1-based position, which used as an exclusive 0-based end includes
            ' the line break itself.
            lEnd = InStr(lEnd + 1, sText, vbLf)
        Else
            ' With no later break, the range ends at the end of the control text and leaves out
            ' the appended vbLf.
            lEnd = Len(sText) - 1
        End If


        'Stop the screen update while processing 
        LockWindowUpdate(Me.Handle.ToInt32)

        ' An empty range skips colouring, but the selection is still restored.
        If lStart <> lEnd Then
            'Parse the line and refresh the screen 
            ParseLines(Mid$(sText, lStart + 1, lEnd - lStart), Me, lStart)
        End If

        'Restore the selection start and length to its original position 
        Me.SelectionStart = lTextLength
        Me.SelectionLength = lSelLength
        'Allow screen update 
        LockWindowUpdate(0&)

        Me.Refresh()

        mbInChange = False
    End Sub

    ''' <summary>
    ''' Holds the last two caret positions, which OnTextChanged scans between.
    ''' </summary>
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectionChanged(e)
        'When the selection changes update the selection start 
        mlPrevSelStart = mlCurSelStart
        mlCurSelStart = Me.SelectionStart
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Const WM_KEYDOWN As Integer = &H100
        Const WM_SYSKEYDOWN As Integer = &H104

        ' Insert a tab character 
        If (msg.Msg = WM_KEYDOWN) Or (msg.Msg = WM_SYSKEYDOWN) Then
            ' Tab inserts a tab character instead of moving focus. Ctrl+Tab is swallowed.
            Select Case keyData
                Case Keys.Tab
                    Me.SelectedText = Chr(9)
                    Return True

                Case Keys.Control Or Keys.Tab
                    'Ctrl-Tab = Do nothing 
                    Return True
            End Select
        End If

        'Otherwise let the system handle it 
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    ''' <summary>
    ''' RTBPos is the 0-based offset of s in the control. Each line's offset is RTBPos plus its
    ''' 1-based start minus 1.
    ''' </summary>
    Private Sub ParseLines(ByVal s As String, ByVal rtb As System.Windows.Forms.RichTextBox, ByVal RTBPos As Long)
        'Add a CrLf at the end to simplify processing of the last line 
        Dim lStart As Integer = 1
        Dim lEnd As Integer

        ' The text already ends in vbLf, so the last segment is empty and ParseLine does nothing
        ' with it.
        s = s + vbLf
        lEnd = InStr(lStart, s, vbLf)
        While lEnd > 0
            ParseLine(Mid$(s, lStart, lEnd - lStart), rtb, RTBPos + lStart - 1)
            'Find the next CrLf 
            lStart = lEnd + Len(vbLf)
            lEnd = InStr(lStart, s, vbLf)
        End While
    End Sub

    ''' <summary>
    ''' i is 1-based. With RTBPos 10, a word starting at i = 3 is coloured from control index 12. A
    ''' ' outside brackets colours the rest of the line as a comment.
    ''' </summary>
    Private Sub ParseLine(ByVal s As String, ByVal rtb As System.Windows.Forms.RichTextBox, ByVal RTBPos As Long)
        Dim bInString As Boolean = False
        Dim bInWord As Boolean = False
        Dim i As Long
        Dim lStartString As Long
        Dim lStartWord As Long
        Dim strCharacter As String
        Dim sWord As String

        Dim l As Long = s.Length
        For i = 1 To l
            'Loop 
            strCharacter = Mid$(s, i, 1)
            If strCharacter = "'" Then
                If Not bInString Then
                    If bInWord Then
                        'Comment is in the same word 
                        Highlight(rtb, ParseWord(sWord), lStartWord + RTBPos - 1, i - lStartWord)
                        sWord = ""
                        bInWord = False
                    End If
                    'Comment, exit 
                    Highlight(rtb, SyntaxTypes.ColorComment, i + RTBPos - 1, Len(s) - i + 1)
                    Exit Sub
                End If
            End If
            ' Either bracket toggles the state: "]" outside a string opens one, and "[" inside one
            ' closes it.
            If strCharacter = "[" Or strCharacter = "]" Then
                'Look for [ ] delimiters --> Start or end of string 
                If bInString Then
                    'End of string. Record it and reset 
                    sWord = sWord + strCharacter
                    Highlight(rtb, SyntaxTypes.ColorString, lStartString + RTBPos - 1, i - lStartString + 1)
                    sWord = ""
                    bInString = False
                Else
                    'Start of string 
                    If bInWord Then
                        Highlight(rtb, ParseWord(sWord), lStartWord + RTBPos - 1, i - lStartWord)
                        sWord = ""
                        bInWord = False
                    End If
                    bInString = True
                    sWord = strCharacter
                    lStartString = i
                End If
            Else
                If InStr(1, DELIMITER, strCharacter) > 0 Then
                    'It is a delimiter character 
                    If bInWord Then
                        'Parse and record the word 
                        Highlight(rtb, ParseWord(sWord), lStartWord + RTBPos - 1, i - lStartWord)
                        sWord = ""
                        bInWord = False
                    End If
                    Highlight(rtb, SyntaxTypes.ColorDelimiter, i + RTBPos - 1, 1)
                Else
                    If Not bInWord And Not bInString Then
                        'First character of the word 
                        bInWord = True
                        sWord = strCharacter
                        lStartWord = i
                    Else
                        ' Add to word 
                        sWord = sWord + strCharacter
                    End If
                End If
            End If
        Next
        'End of the line, if we are in string or word, record it 
        If bInString Then
            ' After the loop i is one past the last character, so i minus the start reaches the
            ' line end. An unclosed bracket colours the rest of the line as a string.
            Highlight(rtb, SyntaxTypes.ColorString, lStartString + RTBPos - 1, i - lStartString)
        ElseIf bInWord Then
            Highlight(rtb, ParseWord(sWord), lStartWord + RTBPos - 1, i - lStartWord)
        End If
    End Sub
    

    Private Function ParseWord(ByVal Word As String) As SyntaxTypes
        ' Padding with spaces matches whole entries only, ignoring case: "mid" matches " Mid " but
        ' "Mi" does not. Reserved words are checked before functions.
        If InStr(1, RESERVED, " " + Word + " ", CompareMethod.Text) > 0 Then
            Return SyntaxTypes.ColorReserved
        ElseIf InStr(1, FUNC_OBJ, " " + Word + " ", CompareMethod.Text) > 0 Then
            Return SyntaxTypes.ColorFuncObj
        Else
            Return SyntaxTypes.ColorNormal
        End If
    End Function

    ''' <summary>
    ''' Saves the selection, rescans from offset 0 with the caret at the end of the text, then
    ''' restores the selection.
    ''' </summary>
    Public Sub HighlightRefresh()
        Dim lStart As Long
        Dim lSelLen As Long
        LockWindowUpdate(Me.Handle.ToInt32)

        'Save the current selection 
        lStart = Me.SelectionStart
        lSelLen = Me.SelectionLength

        'Re-draw everything 
        Me.SelectionStart = Me.Text.Length
        mlPrevSelStart = 0
        OnTextChanged(EventArgs.Empty)

        'Restore the original selection 
        Me.SelectionStart = lStart
        Me.SelectionLength = lSelLen
        LockWindowUpdate(0&)
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Entries are separated and padded by single spaces for ParseWord's padded search. "&lt;" and
    ''' "&gt;" are not delimiters, so "&lt;date&gt;" reaches ParseWord as one word.
    ''' </summary>
    Private Const RESERVED As String = " " & _
    "<date> <time> <string> <#_of_spaces> <number> <value> <#_of_chars> <start_pos> <expression> <format> "
    Private Const FUNC_OBJ As String = " Now Time Day Weekday Weekdayname Month Monthname Year Hour Minute Second Ucase Lcase Trim Ltrim Rtrim Space Left Right Mid Format Initials "

    'Keywords should always be padded with a space on the left and right 
    Private Const KEYWORD_PAD As String = " "
    Private Const COMMENT As String = "'"
    ''' <summary>
    ''' These characters end a word and get the delimiter colour. Brackets and ' are tested before
    ''' this list.
    ''' </summary>
    Private Const DELIMITER As String = vbTab + " ,()[]-+*%/='~!&|\?:;"

End Class
