Imports Act.Shared.Common

''' <summary>
''' Checks a code against digits derived from Username. Each significant character contributes the
''' last decimal digit of its character code minus Offset, those digits are arranged by Order, and
''' "?" positions always match.
''' </summary>
Public Class FenmelixRegistrationInfo
    Dim m_sUsername As String
    Dim m_iDigits As Integer
    Dim m_sCode As String
    Dim m_iUselessDigits As Integer
    Dim m_iOffset As Integer
    Dim m_sOrder As String
    Dim m_sFillString As String

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Offset, TotalDigits, UselessDigits, Order and FillString must be the same values that were
    ''' used to generate codes.
    ''' </summary>
    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
        ' Initial values
        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString

        m_sOrder = Order
    End Sub
    Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property

    ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property

    Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Value As String)
            m_sCode = Value
        End Set
    End Property

    Private Function CheckRegistration() As Boolean
        Dim _Index1, _Index2, _Index3 As Integer
        Dim _Letter As Char
        Dim _sOrderedLetters, _sRegCodeTmp As String
        Dim _sOrder() As String
        Dim _Number(), _sLogin As String

        If m_sCode Is Nothing Then
            Return False
        End If

        ' Check the length of the regcode. If it don't fit
        ' it's not registered.
        If m_sCode.Length <> m_iDigits Then
            Return False
        End If


        ' Now let's use the username
        For _Index1 = 0 To m_sUsername.Length - 1
            ' Check every letter of the name and add it
            ' to the login string
            _Letter = CStr(m_sUsername.Substring(_Index1, 1))
            ' Only data higher than 64 (A, B, ...) and lower than 91 (Z)
            ' is turned into lower case

            If _Letter <> " " Then
                If Asc(_Letter) > 64 AndAlso Asc(_Letter) < 91 Then
                    _sLogin &= CStr(Chr(Asc(_Letter) + 32))
                Else
                    _sLogin &= CType(_Letter, String)
                End If

            End If
        Next

        ' Now we check how many significant digits there is
        _Index2 = m_iDigits - m_iUselessDigits

        ' Fill the string if it doesn't have an enought length
        If _sLogin.Length < _Index2 Then
            _sLogin &= m_sFillString
        End If

        ' Crop the string
        _sLogin = _sLogin.Substring(0, _Index2)

        ' Create the array
        ReDim _Number(_Index2 - 1)
        For _Index1 = 0 To _Index2 - 1
            ' Get the code of individual letter
            _Index3 = Asc(_sLogin.Substring(_Index1, 1)) - m_iOffset

            ' Crop the last digit
            _Number(_Index1) = _Index3.ToString.Substring(_Index3.ToString.Length - 1, 1)
        Next


        ' Order of the letters
        ' Separate string by ,
        _sOrder = m_sOrder.Split(",")

        ' Create the string to check
        ' Check all the static order letters
        For _Index1 = 0 To _sOrder.GetUpperBound(0)
            If _sOrder(_Index1) = "?" Then
                ' "?" >> ignore the character
                _sOrderedLetters = _sOrderedLetters & "?"
            Else
                ' Static order in the string
                ' So, pick up the character in the array
                _sOrderedLetters = _sOrderedLetters & _Number(CType(_sOrder(_Index1), Double) - 1)
            End If
        Next


        'Create the real key in working with numbers
        For _Index1 = 0 To _sOrder.GetUpperBound(0)
            If _sOrder(_Index1) = "?" Then
                ' "?" >> ignore the character
                _sRegCodeTmp = _sRegCodeTmp & "?"
            Else
                ' Static order in the string
                ' So, pick up the character in the code given by the user
                _sRegCodeTmp = _sRegCodeTmp & m_sCode.Substring(_Index1, 1)
            End If
        Next


        ' Return format
        Return _sOrderedLetters = _sRegCodeTmp
    End Function

End Class
