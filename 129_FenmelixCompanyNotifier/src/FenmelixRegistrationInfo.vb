' Checks a registration code against a user name using values given to the constructor: the code
' length, the number of unchecked positions, a character offset, a fill string and a
' comma-separated order. Callers set Username and RegCode and then read Registered, which
' recomputes the result on every read.
Imports Microsoft.Win32
Imports System.Math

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
    ''' Order lists one entry per code position, either a one-based index into the digits derived
    ''' from the name or ? for a position whose character is not compared.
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
        Dim i As Integer, str As String
        Dim c As Char

        ' Check if there is a username & registration code inside the application
        If m_sCode Is Nothing Then
            ' A missing code, or one of the wrong length, fails before the user name is examined.
            Return False
        ElseIf m_sCode.Length <> m_iDigits Then
            Return False
        End If

        ' Computing code from user name
        Dim iCodeFromName As Integer, sCodeFromName As String, sRegCode As String

        ' Removes spaces and turns ASCII capitals (codes 65–90) into lower case by adding 32, so
        ' names that differ only in case or spacing give the same result.
        For i = 0 To m_sUsername.Length - 1
            c = m_sUsername.Substring(i, 1)
            If c <> " " Then
                If Asc(c) > 64 AndAlso Asc(c) < 91 Then
                    str &= Chr(Asc(c) + 32)
                Else
                    str &= c
                End If
            End If
        Next

        Dim iUsefulDigits As Integer
        iUsefulDigits = m_iDigits - m_iUselessDigits

        ' A short name is padded once with the fill string and then cut to exactly the number of
        ' useful digits.
        If str.Length < iUsefulDigits Then str &= m_sFillString

        str = str.Substring(0, iUsefulDigits)

        Dim aDigits(0 To iUsefulDigits - 1) As String

        For i = 0 To iUsefulDigits - 1
            ' Each digit is the last decimal digit of the character code minus the offset; for
            ' example, code 100 with offset 7 gives 93, and so the digit 3.
            iCodeFromName = Asc(str.Substring(i, 1)) - m_iOffset
            aDigits(i) = iCodeFromName.ToString.Substring(iCodeFromName.ToString.Length - 1, 1)
        Next

        Dim sOrder() As String = m_sOrder.Split(CChar(","))
        For i = 0 To sOrder.GetUpperBound(0)
            If sOrder(i) = "?" Then
                sCodeFromName &= "?"
            Else
                sCodeFromName &= aDigits(CDbl(sOrder(i)) - 1)
            End If
        Next

        ' Positions marked ? are masked in both strings, so they compare equal whatever the
        ' entered code holds there.
        For i = 0 To sOrder.GetUpperBound(0)
            If sOrder(i) = "?" Then
                sRegCode &= "?"
            Else
                sRegCode &= m_sCode.Substring(i, 1)
            End If
        Next

        Return (sCodeFromName = sRegCode)

    End Function

End Class
