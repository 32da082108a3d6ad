Imports System.ComponentModel

Partial Public Class RTextSyntax
  Inherits System.Windows.Forms.RichTextBox


  '+------------------------------------------------------------+
  '|                       CONSTRUCTOR                          |
  '+------------------------------------------------------------+
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    '*** turn off URL detection -- it interferes with the syntax
    '*** coloring by changing the URL blue
    Me.DetectURLs = False

  End Sub


  '+------------------------------------------------------------+
  '|           PUBLICLY AVAILABLE COLOR PROPERTIES             |
  '| These are the only colors used in the syntax coloring     |
  '+------------------------------------------------------------+
  Public Enum SyntaxTypes
    ColorComment
    ColorString
    ColorReserved
    ColorFuncObj
    ColorDelimiter
    ColorNormal
  End Enum

  '+------------------------------------------------------------+
  '|                     REGEX DEFINITIONS                      |
  '+------------------------------------------------------------+

#Region "Regular Expressions"

  '----------------------------------------------------------------
  ' RESERVED
  ' these words are colored red
  '----------------------------------------------------------------
  Private Const RESERVED As String = " <date> <time> <string> <#_of_spaces> <number> " & _
    "<logical_test> <value_if_true> <value_if_false> " & _
    "<value1> <value2> <...> <k> <value> <#_of_chars> " & _
    "<#_of_decimals> <start_pos> <interval> <date1> " & _
    "<date2> <{firstdayofweek}> <{firstweekofyear}> " & _
    "<expression> <format> <rate> <nper> <pmt> <{pv}> <{type}> " & _
    "<per> <pv> <{fv}> <{guess}> <filepath> <year> <month> <day> " & _
    "<result1> <result2> <result3> <{parameters}> <startPosition> " & _
    "<stringBeingSearched> " & _
    "<stringSought> <{1}> "

  '----------------------------------------------------------------
  ' FUNC_OBJ
  ' these words are colored blue
  '----------------------------------------------------------------
  Private Const FUNC_OBJ As String = " Now Time Day Weekday Weekdayname Month Monthname " & _
    "Year Hour Minute Second Ucase Lcase Trim Ltrim " & _
    "Rtrim Len Space Val Abs Sgn Sqr Int If Min MinC Max MaxC Count " & _
    "CountC CountBlank CountIf Avg " & _
    "Large Small Cos Sin Tan Exp Atn Log Left Right Mid " & _
    "DateDiff DateAdd DatePart DateSerial DaysInMonth " & _
    "Format Fv Ipmt Nper Pmt Pv Rate Round " & _
    "String Run Age Mod Replace ReplaceWord" & _
    " Case Else AutoNumber FCase FcaseL In Between Initials Chr" & _
    " Contains "

  '----------------------------------------------------------------
  ' DELIMITER
  ' these characters are colored black
  '----------------------------------------------------------------

  Private Const KEYWORD_PAD As String = " "
  Private Const COMMENT As String = "'"
  Private Const DELIMITER As String = vbTab & " ,()[]-+*%/='~!&|\?:;"
#End Region


  '+------------------------------------------------------------+
  '|           DEFAULT RICHEDIT COLORS                          |
  '+------------------------------------------------------------+

  Private mrgbComment As Color = Color.Green

  Private mrgbString As Color = Color.Fuchsia

  Private mrgbReserved As Color = Color.Red

  Private mrgbFuncObj As Color = Color.Blue

  Private mrgbDelimiter As Color = Color.Black

  Private mrgbNormal As Color = Color.Black


  Private mlPrevSelStart As Long, mlCurSelStart As Long

  '*** this function is inteneded to lock the windows handle 
  '*** to avoid painting when the screen is being repainted
  '*** it is supposed to speed up the process of recoloring
  '*** it doesn't do much, but we'll leave it in place
  Public Declare Function LockWindowUpdate Lib "user32" _
  (ByVal hwndLock As Integer) As Integer

  Private mbInChange As Boolean


  '+------------------------------------------------------------+
  '|           HIGHLIGHT A FRAGMENT OF CODE                     |
  '+------------------------------------------------------------+

  Private Sub Highlight(ByVal rtb As RichTextBox, _
    ByVal SyntaxType As SyntaxTypes, _
    ByVal StartPos As Integer, _
    ByVal Length As Integer)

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


  Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)

    '+------------------------------------------------------------+
    '|           COLORIZE THE TEXT AREA AFTER EDITING             |
    '+------------------------------------------------------------+


    Dim strTextFragment As String
    Dim lSelStart As Long
    Dim lSelLength As Long
    Dim lAnchor As Integer
    Dim lBreak As Integer

    ' Guard against nested recolouring while the selection and colours are changed below. The flag
    ' is cleared only at the end of this method.
    If mbInChange = True Then Exit Sub
    MyBase.OnTextChanged(e)
    mbInChange = True


    '*** GET THE STRING THAT CHANGED
    strTextFragment = Me.Text + Microsoft.VisualBasic.vbLf
    lSelStart = Me.SelectionStart
    lSelLength = Me.SelectionLength

    ' The edited span lies between the caret before and after the edit. lBreak takes the lower
    ' position and lAnchor the higher.
    If mlPrevSelStart < Me.SelectionStart Then
      lBreak = CInt(mlPrevSelStart)
      lAnchor = Me.SelectionStart
    Else
      lBreak = Me.SelectionStart
      lAnchor = mlPrevSelStart
    End If

    '*** NOW DO IT ONE MORE TIME MAKING SURE WE GET THE BEGINNING
    '*** AND END OF THE LINE


    If lBreak > 1 Then
      If InStrRev(strTextFragment, Microsoft.VisualBasic.vbLf, lBreak - 1) > 0 Then
        ' InStrRev is 1-based, so p + 1 - 2 gives the 0-based index of the previous line feed. For
        ' "ab" & vbLf & "cd" with lBreak 4, p is 3 and lBreak becomes 2. The parse then starts at
        ' that line feed, which only adds an empty first line.
        lBreak = InStrRev(strTextFragment, Microsoft.VisualBasic.vbLf, lBreak - 1) _
        + Microsoft.VisualBasic.Len(Microsoft.VisualBasic.vbLf) - 2

      Else
        lBreak = 0
      End If

    Else
      lBreak = 0
    End If


    If InStr(lAnchor + 1, strTextFragment, Microsoft.VisualBasic.vbLf) > 0 Then
      lAnchor = InStr(lAnchor + 1, strTextFragment, Microsoft.VisualBasic.vbLf)
    Else
      ' Len - 1 leaves out the line feed appended above.
      lAnchor = Len(strTextFragment) - 1
    End If

    '*** LOCK THE WINDOW DOWN FROM REPAINTING
    LockWindowUpdate(Me.Handle.ToInt32())

    ' Equal ends mean an empty span, so nothing is recoloured. Mid takes lBreak + 1 because it
    ' counts from 1 while lBreak counts from 0.
    If lBreak <> lAnchor Then
      '*** Recolor
      ParseLines(Microsoft.VisualBasic.Mid(strTextFragment, lBreak + 1, lAnchor - lBreak), _
      Me, lBreak)
    End If

    '*** GET BACK WHERE WE STARTED
    Me.SelectionStart = CInt(lSelStart)
    ' Highlight moves the selection, so the caret and selection saved at the start are put back
    ' here.
    Me.SelectionLength = CInt(lSelLength)

    '*** UNLOCK THE WINDOW
    LockWindowUpdate(0)

    '*** REFRESH
    Me.Refresh()

    '*** DONE WITH THE CHANGE IN TEXT
    mbInChange = False

  End Sub

  Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)

    '+------------------------------------------------------------+
    '|           CHANGE IN THE SELECTION AREA                  |
    '+------------------------------------------------------------+

    mlPrevSelStart = mlCurSelStart
    ' OnTextChanged uses mlPrevSelStart as one end of the edited span, so both positions are
    ' updated on every selection change.
    mlCurSelStart = Me.SelectionStart
    MyBase.OnSelectionChanged(e)
  End Sub

  Protected Overloads Overrides Function _
  ProcessCmdKey(ByRef msg As Message, _
  ByVal keyData As Keys) As Boolean

    '+------------------------------------------------------------+
    '|  WE MIGHT NEED TO OVERRIDE THE TAB KEY FOR A MULTILINE     |
    '|  CONTROL                                                   |
    '+------------------------------------------------------------+
    If msg.Msg = &H100 _
    Or msg.Msg = &H104 Then
      ' &H100 and &H104 are key-down and system-key-down. Tab inserts a tab character and returns
      ' True, so focus stays in the box. Shift+Tab is swallowed.
      Select Case keyData
        Case System.Windows.Forms.Keys.Tab
          '*** CHANGE THE KEY INTO TAB
          Me.SelectedText = Microsoft.VisualBasic.vbTab
          '*** NEVER JUMP OUT OF THE BOX
          Return True
        Case System.Windows.Forms.Keys.Shift Or _
          System.Windows.Forms.Keys.Tab
          '*** junk the shift-tab combination
          '*** move this to the tag value if you 
          '*** want to do something special here
          Return True

      End Select
    End If

    Return MyBase.ProcessCmdKey(msg, keyData)
  End Function

  '+--------------------------------------------------------------+
  '|                     PARSE AN ARRAY OF STRINGS                |
  '+--------------------------------------------------------------+
  Private Sub ParseLines(ByVal s As String, _
  ByVal rtb As RichTextBox, _
  ByVal RTBPos As Long)

    Dim iStartPos As Integer = 1
    Dim iNewLinePos As Integer

    ' The extra line feed makes the loop below hand the final line to ParseLine even when the
    ' fragment has no closing line feed.
    s = s + Microsoft.VisualBasic.vbLf 'often the last character, if not helpful

    iNewLinePos = InStr(iStartPos, s, Microsoft.VisualBasic.vbLf)

    Do While iNewLinePos > 0
      ' RTBPos + iStartPos - 1 is the control offset of the line's first character. With RTBPos 10
      ' and "ab" & vbLf & "cd", the lines start at 10 and 13.
      ParseLine(Microsoft.VisualBasic.Mid(s, iStartPos, iNewLinePos - iStartPos), _
      rtb, RTBPos + iStartPos - 1)

      iStartPos = iNewLinePos + 1
      iNewLinePos = InStr(iStartPos, s, Microsoft.VisualBasic.vbLf)
    Loop

  End Sub


  '+--------------------------------------------------------------+
  '|                       PARSE A LINE OF SOURCE                 |
  '|      THIS IS CRUDE, BUTS WORKS SURPRISINGLY WELL.            |
  '|                                                              |
  '+--------------------------------------------------------------+
  ' s Actual string
  ' rtb RTB we're working with
  ' RTBPos is the absolute position
  '+--------------------------------------------------------------+
  ' This code uses two seperate conditions to stand in various
  ' states while processing a particular line.   The presumption
  ' is that the parse begin in a "normal state" already coming out
  ' of a normal state.
  ' the 2 conditions are:
  '       InString      currently processing a string
  '       InWord        currently processing a word
  '+--------------------------------------------------------------+
  Private Sub ParseLine(ByVal s As String, _
  ByVal rtb As RichTextBox, ByVal RTBPos As Long)

    ' InString will be set to true if we're in a string.  Can only get
    ' set true when InWord false.    
    Dim InString As Boolean = False

    ' InWord will be set to true if we're in a word.  Can only get
    ' set true when InString false.
    Dim InWord As Boolean = False

    ' These are characters that appear 
    Dim PosWordBegin As Long, PosWordEnd As Long
    Dim sThisChar As String
    Dim sCurWord As String = Nothing

    ' Most code under here is divided and paritioned by whether or
    ' not the character being tested is part of a string, a word, or whether
    ' it's normal.   The actual method of testing each character (in a 
    ' huge for loop) is to check these states, and push characters
    ' onto the proper stacks (word or string) for later testing and 
    ' highlighting.      Normal processing begins with assuming the 
    ' current set of characters being read isn't associated with strings.
    ' or words, etc.   The region between words, strings and delimited
    ' characters are assumed "do nothing" or "normal" space.

    For PosWordEnd = 1 To s.Length

      '*** GET NEXT CHARACTER TO TEST
      sThisChar = Microsoft.VisualBasic.Mid(s, PosWordEnd, 1)

      '*** GET START OF COMMENT
      If sThisChar = COMMENT AndAlso InString = False Then
        If InWord Then '*** NOTHING NEW, WE JUST NEED TO FLUSH
          ' Positions in s count from 1, so PosWordBegin + RTBPos - 1 is the 0-based control
          ' index. The length stops before the current character.
          Highlight(rtb, ParseWord(sCurWord), PosWordBegin + RTBPos - 1, PosWordEnd - PosWordBegin)

          InWord = False
          sCurWord = ""
        End If

        '*** HIGHLIGHT FLUSH TO THE END
        Highlight(rtb, SyntaxTypes.ColorComment, PosWordEnd + RTBPos - 1, Microsoft.VisualBasic.Len(s) - PosWordEnd + 1)
        Exit Sub
      End If

      ''*** START OF A STRING
      If sThisChar = "[" Or sThisChar = "]" Then
        If InString Then
          sCurWord = sCurWord + sThisChar
          Highlight(rtb, SyntaxTypes.ColorString, PosWordBegin + RTBPos - 1, PosWordEnd - PosWordBegin + 1)
          sCurWord = ""
          InString = False
        Else
          If InWord Then '*** NOTHING NEW, WE JUST NEED TO FLUSH
            Highlight(rtb, ParseWord(sCurWord), PosWordBegin + RTBPos - 1, PosWordEnd - PosWordBegin)
            sCurWord = ""
            InWord = False
          End If
          InString = True
          sCurWord = sThisChar
          PosWordBegin = PosWordEnd
        End If
        ''*** this is a delimiter for normal white space
      ElseIf InStr(1, DELIMITER, sThisChar, Microsoft.VisualBasic.CompareMethod.Binary) > 0 Then

        If InWord Then '*** NOTHING NEW, WE JUST NEED TO FLUSH
          Highlight(rtb, ParseWord(sCurWord), PosWordBegin + RTBPos - 1, PosWordEnd - PosWordBegin)

          sCurWord = ""
          InWord = False
        End If
        Highlight(rtb, SyntaxTypes.ColorDelimiter, PosWordEnd + RTBPos - 1, 1)
      ElseIf Not InWord And Not InString Then
        '*** STARTING A NEW WORD
        InWord = True
        sCurWord = sThisChar
        PosWordBegin = PosWordEnd
      Else
        '*** NOTHING NEW
        sCurWord = sCurWord + sThisChar
      End If

    Next

    ' After the loop PosWordEnd is s.Length + 1, so PosWordEnd - PosWordBegin reaches the last
    ' character. An unclosed bracket colours the rest of the line as a field.
    If InString Then
      '*** FLUSH STRING STACK
      Highlight(rtb, SyntaxTypes.ColorString, PosWordBegin + RTBPos - 1, PosWordEnd - PosWordBegin)
    ElseIf InWord = True Then
      '*** NOTHING NEW, WE JUST NEED TO FLUSH
      Highlight(rtb, ParseWord(sCurWord), PosWordBegin + RTBPos - 1, PosWordEnd - PosWordBegin)
    End If


  End Sub

  '+--------------------------------------------------------------+
  '|                      PARSE A WORD TO SEE WHAT IT IS          |
  '+--------------------------------------------------------------+
  Private Function ParseWord(ByVal Word As String) As SyntaxTypes

    ' Padding the word with spaces means only whole list entries match, case-insensitively.
    ' RESERVED is tested first, so a word listed in both lists gets the reserved colour.
    If InStr(1, RESERVED, KEYWORD_PAD + Word + KEYWORD_PAD _
    , CompareMethod.Text) > 0 Then
      Return SyntaxTypes.ColorReserved
    ElseIf InStr(1, FUNC_OBJ, KEYWORD_PAD + Word + KEYWORD_PAD, _
    CompareMethod.Text) > 0 Then
    Return SyntaxTypes.ColorFuncObj
    End If

    Return SyntaxTypes.ColorNormal


  End Function

  '+------------------------------------------------------------+
  '|             REFRESH HIGHLIGHT                             |
  '+------------------------------------------------------------+

  '*** USED TO COLORIZE THE WINDOW ON OLD TEXT
  Public Sub HighlightRefresh()
    Dim lSelStart As Long
    Dim lSelLength As Long

    ' OnTextChanged works out its span from mlPrevSelStart and the caret, so both are set before
    ' calling it. Nothing is recoloured if a change is already in progress.
    LockWindowUpdate(Me.Handle.ToInt32())
    lSelStart = Me.SelectionStart
    lSelLength = Me.SelectionLength

    Me.SelectionStart = Me.Text.Length
    mlPrevSelStart = 0
    OnTextChanged(EventArgs.Empty)

    Me.SelectionStart = CInt(lSelStart)
    Me.SelectionLength = CInt(lSelLength)
    LockWindowUpdate(0)
    Me.Refresh()

  End Sub


End Class
