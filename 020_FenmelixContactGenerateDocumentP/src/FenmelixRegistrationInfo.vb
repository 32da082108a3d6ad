''' <summary>
''' Checks a registration code against a user name using a digit scheme given to the second
''' constructor. Reading Registered reruns the check each time: the name is folded into digits, and
''' those digits are compared with the code at the positions Order lists. Username and RegCode must
''' be set first. The parameterless constructor leaves the scheme at zero or Nothing.
''' </summary>
Public Class FenmelixRegistrationInfo

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Offset is subtracted from each character code, TotalDigits is the required code length, and
    ''' UselessDigits reduces how many name characters are used. Order lists 1-based digit positions
    ''' or "?" separated by commas, and FillString pads short names.
    ''' </summary>
    Public Sub New(ByVal Offset As Integer, _
                   ByVal TotalDigits As Integer, _
                   ByVal UselessDigits As Integer, _
                   ByVal Order As String, _
                   ByVal FillString As String)

        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString
        m_sOrder = Order

    End Sub

    Private m_sUsername As String
    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal value As String)
            m_sUsername = value
        End Set
    End Property
    Public ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property


    Private m_iDigits As Integer
    Private m_sCode As String
    Private m_iUselessDigits As Integer
    Private m_iOffset As Integer
    Private m_sOrder As String
    Private m_sFillString As String

    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal value As String)
            m_sCode = value
        End Set
    End Property

    Private Function CheckRegistration() As Boolean
        Dim i As Integer

        Dim sJudgeResult As String
        Dim sCodeResult As String

        If m_sCode Is Nothing Then
            Return False
        End If

        ' do the digit count check

        If m_sCode.Length <> m_iDigits Then
            Return False
        End If

        Dim c As Char
        Dim iDigit As Integer
        Dim j As Integer
        Dim k As Integer
        Dim iUpperBound As Integer
        Dim args() As String
        Dim DigitArray() As String
        Dim sBuildDigitString As String

        ' build up a string from valid characters the userName
        ' and if necessary, pad it with FillString
        For i = 0 To m_sUsername.Length - 1
            c = CChar(m_sUsername.Substring(i, 1))
            If c <> " " Then
                If Asc(c) > 64 AndAlso Asc(c) < 91 Then
                    sBuildDigitString = sBuildDigitString & Chr(Asc(c) + 32)
                Else
                    sBuildDigitString = sBuildDigitString & c
                End If
            End If
        Next i

        j = m_iDigits - m_iUselessDigits

        ' Padding is appended once only, so the name plus FillString must reach j characters or
        ' the Substring below throws.
        If sBuildDigitString.Length < j Then
            sBuildDigitString = sBuildDigitString & m_sFillString
        End If

        sBuildDigitString = sBuildDigitString.Substring(0, j)

        ReDim DigitArray(j - 1)
        For i = 0 To j - 1
            ' Only the last decimal character of the code minus Offset is kept: with Offset 48,
            ' 'j' (106) gives 58 and so "8".
            iDigit = Asc(sBuildDigitString.Substring(i, 1)) - m_iOffset
            DigitArray(i) = iDigit.ToString.Substring(iDigit.ToString.Length - 1, 1)
        Next i

        ' Each Order entry picks a digit by its 1-based position; for example, Order "1,2,?,3"
        ' with digits 4, 7 and 1 builds "47?1".
        args = m_sOrder.Split(","c)
        For k = 0 To args.GetUpperBound(0)
            If args(k) = "?" Then
                sJudgeResult = sJudgeResult & "?"
            Else
                sJudgeResult = sJudgeResult & DigitArray(CInt(CDbl(args(k)) - 1))
            End If
        Next k

        ' build up a string from the legit user's reg code, removing
        ' all the joining characters (e.g "-");
        For iUpperBound = 0 To args.GetUpperBound(0)
            If args(iUpperBound) = "?" Then
                sCodeResult = sCodeResult & "?"
            Else
                sCodeResult = sCodeResult & m_sCode.Substring(iUpperBound, 1)
            End If
        Next iUpperBound

        ' check the two valid strings
        If sJudgeResult = sCodeResult Then
            Return True
        Else
            Return False
        End If

    End Function


End Class
