''' <summary>
''' Derives the expected registration code from the user name and compares it with RegCode. The
''' parameterless constructor leaves every rule empty.
''' </summary>
Public Class FenmelixRegistrationInfo
    'Variables used to compute registration codes
    Private m_sUsername As String
    Private m_iDigits As Integer
    Private m_sCode As String

    Private m_iUselessDigits As Integer

    Private m_iOffset As Integer
    Private m_sOrder As String
    Private m_sFillString As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString
        m_sOrder = Order
    End Sub

    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property

    Public ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property

    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Value As String)
            m_sCode = Value
        End Set
    End Property

    Private Function CheckRegistration() As Boolean
        Dim i, iLen As Integer
        Dim j, iChar As Integer
        Dim sChar As Char
        Dim sReal, sSupposed As String
        Dim arrCodeChars(), arrOrder() As String
        Dim sReference As String

        ' Username must be set before this runs, because its Length is read unguarded.
        If m_sCode Is Nothing Then Return (False)
        ' A code of the wrong length is rejected before any character is compared.
        If m_sCode.Length <> m_iDigits Then Return (False)

        'We first get the Reference code, by combining all user's name characters and by adding the fill string if it is too short
        For i = 0 To m_sUsername.Length - 1
            sChar = CChar(m_sUsername.Substring(i, 1))
            If sChar <> " " Then
                ' Only ASCII A to Z are lowercased by adding 32. All other characters are kept as
                ' they are, and spaces are dropped.
                If Asc(sChar) > 64 AndAlso Asc(sChar) < 91 Then
                    sReference += Chr(Asc(sChar) + 32)
                Else
                    sReference += CStr(sChar)
                End If
            End If
        Next

        ' The last UselessDigits positions of the code take no part in the reference.
        iLen = m_iDigits - m_iUselessDigits

        ' The fill string is appended only once, so the name plus the fill must reach iLen
        ' characters for the Substring below.
        If sReference.Length < iLen Then 'if the string is shorter than the digit's number
            sReference += m_sFillString 'we add the fill string
        End If

        sReference = sReference.Substring(0, iLen)

        'We then compute the numeric code based on the sReference
        ReDim arrCodeChars(iLen - 1)

        For i = 0 To iLen - 1
            ' Each character gives one digit, the last decimal digit of its code minus Offset. For
            ' example, "a" is 97, and with an offset of 10 that gives 87, so the digit is "7".
            iChar = Asc(sReference.Substring(i, 1)) - m_iOffset
            arrCodeChars(i) = iChar.ToString.Substring(iChar.ToString.Length - 1, 1)
        Next

        'If the order was modified, we change the order of the code
        arrOrder = m_sOrder.Split(",")

        ' Order is a comma list of 1-based positions. For example, "2,?,1" with digits 7 and 4
        ' gives "4?7".
        For i = 0 To arrOrder.GetUpperBound(0)
            If arrOrder(i) = "?" Then
                sReal &= "?"
            Else
                sReal &= arrCodeChars(CType(arrOrder(i), Double) - 1)
            End If
        Next

        ' The code is read position by position, and "?" positions are masked on both sides, so
        ' any character matches there.
        For i = 0 To arrOrder.GetUpperBound(0)
            If arrOrder(i) = "?" Then
                sSupposed &= "?"
            Else
                sSupposed &= CStr(m_sCode.Substring(i, 1))
            End If
        Next

        ' Order must not list more entries than the code has characters.
        Return (sReal = sSupposed)
    End Function

End Class
