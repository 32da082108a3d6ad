''' <summary>
''' Checks a registration code against a username. The name is lowercased (ASCII A–Z only) with
''' spaces removed, padded with the fill string and cut to the useful length. Each character becomes
''' the last decimal digit of its character code minus the offset, and the comma-separated order
''' list arranges those digits. The code is accepted when it equals that digit string at every
''' position the order list does not mark with "?". Registered repeats the check on every read, so
''' new Username or RegCode values take effect at once.
''' </summary>
Public Class FenmelixRegistrationInfo
  Private m_sUsername As String
  Private m_iDigits As Integer
  Private m_sCode As String
  Private m_iUselessDigits As Integer
  Private m_iOffset As Integer
  Private m_sOrder As String
  Private m_sFillString As String

  Public Sub New()

  End Sub

  ''' <summary>
  ''' Order holds comma-separated 1-based indexes into the username digits, or "?" for positions
  ''' that are not compared. UselessDigits is subtracted from TotalDigits to get how many username
  ''' characters are used.
  ''' </summary>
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
    Dim i As Integer
    Dim t As Integer
    Dim c As Char
    Dim sComp As String
    Dim aNum() As String
    Dim sUse As String
    Dim sNum As String
    Dim aOrder() As String
    Dim iDigitsUsed As Integer

    If m_sCode Is Nothing Then
      Return False
    ElseIf m_sCode.Length <> m_iDigits Then
      Return False
    Else
      For i = 0 To m_sUsername.Length - 1
        c = CChar(m_sUsername.Substring(i, 1))
        If c <> " " Then
          'Remove the uppercase to the username
          If Asc(c) > 64 AndAlso Asc(c) < 91 Then
            sComp += Chr(Asc(c) + 32)
          Else
            sComp += c
          End If
        End If
      Next i

      'Get the greatest number of useful digits
      iDigitsUsed = m_iDigits - m_iUselessDigits
      If sComp.Length < iDigitsUsed Then 'The username is smaller than the registration number.
        sComp &= m_sFillString
      End If
      ' After the single padding step, exactly iDigitsUsed characters are kept.
      sComp = sComp.Substring(0, iDigitsUsed)

      ReDim aNum(iDigitsUsed - 1)

      For i = 0 To iDigitsUsed - 1
        t = Asc(sComp.Substring(i, 1)) - m_iOffset
        ' Example: "a" (97) with offset 10 gives 87, digit "7"; a negative result such as -3 also
        ' yields "3".
        aNum(i) = t.ToString.Substring(t.ToString.Length - 1, 1)
      Next i

      aOrder = m_sOrder.Split(",")
      For i = 0 To aOrder.GetUpperBound(0)
        If aOrder(i) = "?" Then
          sNum += "?"
        Else
          sNum += aNum(CInt(CDbl(aOrder(i)) - 1))
        End If
      Next
      For i = 0 To aOrder.GetUpperBound(0)
        If aOrder(i) = "?" Then
          sUse += "?"
        Else
          ' Code position i is paired with order entry i, so the "?" positions drop out of both
          ' strings equally.
          sUse += m_sCode.Substring(i, 1)
        End If
      Next

      Return sNum = sUse
    End If
  End Function

End Class
