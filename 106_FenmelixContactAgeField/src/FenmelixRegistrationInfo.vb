''' <summary>
''' Checks a registration code against one derived from the username, using the offset, the digit
''' counts, the Order formula and the fill text.
''' </summary>
Public Class FenmelixRegistrationInfo

    Private m_sUsername As String
    Private m_iDigits As Integer
    Private m_sCode As String
    Private m_iUselessDigits As Integer
    Private m_iOffset As Integer
    Private m_sOrder As String
    Private m_sFillString As String

    '=====================================================================================
    'Job: Classes constructors
    '====================================================================================
    Public Sub New()
        'Username and m_sCode are set later
    End Sub

    ''' <summary>
    ''' Order is a comma-separated list with one entry per code character. A "?" entry is not
    ''' checked. A number N takes the Nth derived digit, counting from 1.
    ''' </summary>
    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
        m_iOffset = Offset
        m_iDigits = TotalDigits 'Should equal to UsefulDigits + useless digits
        m_iUselessDigits = UselessDigits

        'User's name should be at least "UsefulDigits" long
        'Else, padding automatically occurs using FillString
        'If the name is longer than "UsefulDigits", we crop it.

        m_sFillString = FillString

        'Spaces in the username are ignored

        'Order contains the formula for code generation.
        'N° corresponds to the Nth digit of the username's code
        'Useless code digits ('?') don't insert an N°, but a '?'
        m_sOrder = Order

        'For example if UsefulDigits = 6, UselessDigits = 2 (total code = 8)
        'and jDigits = 1, M is the code's 2nd digit
        'M is padded with 0 if needed.
        'M = 0 + Ascii(username.Substring(1-1,1) - iOffset ..
    End Sub
    '#################################################################

#Region "User information"
    '=====================================================================================
    'Job: Holds registrant user name (or email) 
    '====================================================================================
    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property
    '#################################################################

    '=====================================================================================
    'Job: Indicates whether the registration code is valid
    '====================================================================================
    Public ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property
    '#################################################################

    '=====================================================================================
    'Job: Holds registration code
    '====================================================================================
    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Value As String)
            m_sCode = Value
        End Set
    End Property
#End Region
    '#################################################################

#Region "Registration check"
    '=====================================================================================
    'Job: Checks if the RegCode is composed of TotalDigits characters
    '     Checks if the RegCode is equal to the expected RegCode
    '====================================================================================
    Private Function CheckRegistration() As Boolean
        Dim i As Integer
        Dim iUselessDigits As Integer
        Dim jDigit As Integer
        Dim OneC As Char
        Dim TempCode As String
        Dim TempRegCode As String
        Dim RegCodeByChar() As String
        Dim Code() As String
        Dim TempName As String

        'Validate RegCode
        If m_sCode Is Nothing = True Then Return False

        ' The code length must equal TotalDigits exactly.
        If m_sCode.Length <> m_iDigits Then Return False

        'Getting the expected code value:
        'we begin by removing the spaces from the name
        'and lowering the case of its upper case letters
        For i = 0 To m_sUsername.Length - 1
            OneC = CChar(m_sUsername.Substring(i, 1))
            If OneC <> " " Then
                If Asc(OneC) > 64 AndAlso Asc(OneC) < 91 Then
                    TempName = TempName & Chr(Asc(OneC) + 32)
                Else
                    TempName = TempName & OneC
                End If
            End If
        Next

        ' In spite of its name, this is TotalDigits minus UselessDigits, the number of name
        ' characters that are used. For example, 8 minus 2 gives 6.
        iUselessDigits = m_iDigits - m_iUselessDigits
        ' The fill text is added only once, so the name plus FillString must reach this length or
        ' Substring throws.
        If TempName.Length < iUselessDigits Then
            TempName = TempName & m_sFillString
        End If
        TempName = TempName.Substring(0, iUselessDigits)

        'OK, UsefulCode is defined
        'Here is looping to get specific digits
        'from the registered user
        ReDim RegCodeByChar(iUselessDigits - 1)

        For i = 0 To iUselessDigits - 1
            ' Each character gives its character code minus Offset, and only the last decimal
            ' digit is kept. For example, "a" is 97, and with Offset 10 that gives 87 and the
            ' digit "7".
            jDigit = Asc(TempName.Substring(i, 1)) - m_iOffset
            RegCodeByChar(i) = jDigit.ToString.Substring(jDigit.ToString.Length - 1, 1)
        Next

        Dim MyChar() As Char = New Char() {","c}
        Code = m_sOrder.Split(MyChar)

        'Construct the template for Registration code check
        For i = 0 To Code.GetUpperBound(0)
            If Code(i) = "?" Then
                TempCode = TempCode & "?"
            Else
                ' Order numbers count from 1, so each must lie between 1 and the number of used
                ' characters.
                TempCode = TempCode & RegCodeByChar(CDbl(Code(i)) - 1)
            End If
        Next

        For i = 0 To Code.GetUpperBound(0)
            If Code(i) = "?" Then
                TempRegCode = TempRegCode + "?"
            Else
                ' Order entry i is matched against code character i. For example, Order "1,?,2"
                ' with derived digits 7 and 3 builds "7?3", and the code "7x3" matches it.
                TempRegCode = TempRegCode + Me.m_sCode.Substring(i, 1)
            End If
        Next

        Return TempCode = TempRegCode
    End Function
#End Region

End Class
