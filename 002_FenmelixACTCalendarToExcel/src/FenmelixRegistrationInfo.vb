Imports Microsoft.Win32
Imports System.Security.Permissions
''' <summary>
''' Checks a registration code against a user name. Each expected digit comes from a shifted
''' character code of the normalized name, and Order places the digits.
''' </summary>
Public Class FenmelixRegistrationInfo
    Private _sUsername As String 'The Username to check
    Private _iDigits As Integer 'The total number of of digits to check
    Private _sCode As String 'The Code to check
    Private _iUselessDigits As Integer ' Number of useless digits
    Private _iOffset As Integer
    Private _sOrder As String
    Private _sFillString As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Order is a comma list with one entry per code character. Each entry is a 1-based digit index
    ''' or "?" for an unchecked position.
    ''' </summary>
    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String) 'New Constructor to set the license parameters
        _iOffset = Offset
        _iDigits = TotalDigits
        _iUselessDigits = UselessDigits
        _sFillString = FillString
        _sOrder = Order
    End Sub

    Public Property Username() As String 'The username property (To check)
        Get
            Return _sUsername
        End Get
        Set(ByVal Value As String)
            _sUsername = Value
        End Set
    End Property

    Public ReadOnly Property Registered() As Boolean ' Property that will return True if the Code is Valid
        Get
            Return CheckRegistration()
        End Get
    End Property

    Public Property RegCode() As String 'The code property (to check)
        Set(ByVal Value As String)
            _sCode = Value
        End Set
        Get
            Return _sCode
        End Get
    End Property

    Private Function CheckRegistration() As Boolean 'Function to check the code from a given username
        'Check if code is nothing
        If _sCode Is Nothing Then Return False
        'Check Length of Code against settings
        If _sCode.Length <> _iDigits Then Return False

        Dim i As Integer

        'Convert username to lowercase without spaces
        Dim nonalphanumeric As Char
        Dim sLowerCaseUsername As String
        Dim UpperCaseUser As String
        Dim DeclaredValue As Integer
        Dim MaxDigit As Integer
        ' Spaces are dropped and only A-Z are lowercased; all other characters are kept.
        For i = 0 To _sUsername.Length - 1
            nonalphanumeric = _sUsername.Substring(i, 1)
            If nonalphanumeric <> " " Then
                If Asc(nonalphanumeric) > 64 AndAlso Asc(nonalphanumeric) < 91 Then
                    sLowerCaseUsername = sLowerCaseUsername & Chr(Asc(nonalphanumeric) + 32)
                Else
                    sLowerCaseUsername &= nonalphanumeric
                End If
            End If
        Next

        MaxDigit = (_iDigits - _iUselessDigits)
        ' Short names are padded with FillString, then cut to MaxDigit characters. Name plus
        ' FillString must reach MaxDigit or Substring throws.
        If sLowerCaseUsername.Length < MaxDigit Then
            sLowerCaseUsername &= _sFillString
        End If
        sLowerCaseUsername = sLowerCaseUsername.Substring(0, MaxDigit)

        Dim asc_digit(MaxDigit - 1) As String
        Dim i_asc_digit As Integer
        For i = 0 To MaxDigit - 1
            ' Only the last decimal digit is kept. Example: "a" is 97; with offset 10 that is 87,
            ' giving "7".
            i_asc_digit = (Asc(sLowerCaseUsername.Substring(i, 1))) - _iOffset
            asc_digit(i) = i_asc_digit.ToString().Substring((i_asc_digit.ToString.Length - 1), 1)
        Next

        Dim array_cmd As String() = _sOrder.Split(","c)

        Dim sCheckString1 As String

        For i = 0 To array_cmd.GetUpperBound(0)
            If array_cmd(i) = "?" Then
                sCheckString1 &= "?"
            Else
                ' Numeric Order entries must lie from 1 to MaxDigit.
                sCheckString1 &= asc_digit(array_cmd(i) - 1)
            End If
        Next

        Dim sCheckString2 As String

        ' Code characters at "?" positions are also replaced by "?", so any character matches
        ' there.
        For i = 0 To array_cmd.GetUpperBound(0)
            If array_cmd(i) = "?" Then
                sCheckString2 &= "?"
            Else
                sCheckString2 &= _sCode.Substring(i, 1)
            End If
        Next

        Return (sCheckString1 = sCheckString2)

    End Function
End Class
