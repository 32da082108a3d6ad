''' <summary>
''' Checks RegCode against Username under a scheme made of an offset, a total length, filler digits,
''' an order list and a fill string.
''' </summary>
Public Class FenmelixRegistrationInfo

#Region "Class Members"

    Private m_sUsername As String       'Username as inputed on the registration screen 
    Private m_iDigits As Integer        'Indicates the specific Registration Schematic (how many digits are in the final code?)
    Private m_sCode As String           'Registration Code that is tested against the generated the code
    Private m_iUselessDigits As Integer 'Specifies the number of useless digits that are added at the end of the final code
    Private m_iOffset As Integer        'Specifies the specific offset digit used when combining the organized decrypted name with the useless code

    ''' <summary>
    ''' Each comma-separated entry covers exactly one code position, in code order. Numeric entries
    ''' are 1-based and must not exceed TotalDigits minus UselessDigits.
    ''' </summary>
    Private m_sOrder As String          'Specifies the order in which the digits of the decoded name are displayed
    'Every '?' indicates that a useless digit (or group of digits) is at that specific location.
    'Otherwise, the number specifies from which position, on the decoded name, should the digit (or letter) be taken from.
    'If the number 11 is indicated, then the digit (or letter) from position 11 of the decoded name will be taken.
    Private m_sFillString As String     '"Fillstring" indicates the additional characters needed to be decoded if the username is shorter than the total combined digits minus the useless ones, when generating the code.

#End Region 'Class Members

#Region "Constructors"

    ''' <summary>
    ''' Default Constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor that sets the registration scheme.
    ''' </summary>
    ''' <param name="Offset">Specifies the offset digit used when taking apart and putting back together the
    ''' decoded variation of the username.</param>
    ''' <param name="TotalDigits">Specifies how large the final code is.</param>
    ''' <param name="UselessDigits">Specifies the total numbers of digits that are NOT DIRECTLY related to the 
    ''' username entered.</param>
    ''' <param name="Order">Comma separated values indicating where EXACTLY and in what sequence the name
    ''' and useless digits are to go.</param>
    ''' <param name="FillString">Contains the digits to be added to name in order to achieve a full-length name should
    ''' the username be shorter than the length of the Code - UselessDigits.</param>
    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString
        m_sOrder = Order
    End Sub

#End Region 'Constructors

#Region "Class Properties"

    'Username property that passes the Username into the class
    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property 'UserName()

    ''' <summary>
    ''' Returns true/false depending upon whether the registration scheme matches the respective reg code and name combination.        
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns true if registration code can be matched back to a registered end user.</returns>
    Public ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property 'Registered()

    'User Enters RegCode for Verification if in trial and attempting to enter Registration Code in hopes of having their trial
    'transformed into a registered end user.
    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Value As String)
            m_sCode = Value
        End Set
    End Property 'RegCode()

#End Region 'Class Properties


#Region "Class Methods"

    ''' <summary>
    ''' Verifies whether the registration code has the right length and matches the name under the registration scheme. 
    ''' For instance: 3rd digit of registration code  is a variation of the 3rd letter of a given name, by reversing
    ''' the code generation process.
    ''' </summary>
    ''' <returns>Returns true if correctly matched, otherwise false.</returns>
    Private Function CheckRegistration() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim oneChar As Char
        Dim NumCharacters As Integer
        Dim ReversededName As String = ""
        Dim ReversededCode As String = ""
        Dim CodeDigits As String = ""
        Dim temp As Integer
        Dim TempArray() As String
        Dim itemList() As String

        'Check if the code is null.
        If (m_sCode Is Nothing) Then
            ' Username must also be set before Registered is read, because the name loop below
            ' dereferences it.
            Return False
        Else 'Check if the code has the right numebr of digits.
            ' A code of any other length fails before the name is examined.
            If (m_sCode.Length <> m_iDigits) Then
                Return False
            End If
        End If

        'Check if the name of the end user matches the schematic generated by the registration key
        For i = 0 To m_sUsername.Length - 1
            oneChar = m_sUsername.Substring(i, 1)
            If (oneChar <> " ") Then
                ' Only ASCII A-Z (65-90) is lowered by adding 32; spaces are dropped, and every
                ' other character passes unchanged.
                If Asc(oneChar) > 64 AndAlso Asc(oneChar) < 91 Then 'convert all capitals to lowercase
                    ReversededName = ReversededName & Chr(Asc(oneChar) + 32)
                Else : ReversededName = ReversededName & oneChar
                End If
            End If

        Next

        'Shortens or extends the string to "NumCharacters"
        NumCharacters = m_iDigits - m_iUselessDigits
        If (ReversededName.Length < NumCharacters) Then
            ' FillString is appended once. A name plus FillString shorter than NumCharacters makes
            ' the Substring below throw.
            ReversededName = ReversededName & m_sFillString
        End If
        ReversededName = ReversededName.Substring(0, NumCharacters)

        'Applies the inverse offset to the name
        ReDim TempArray(NumCharacters - 1)
        For i = 0 To NumCharacters - 1
            ' Keeps only the last character of the decimal text. For example, 'a' (97) with offset
            ' 3 gives 94 and keeps "4"; a negative result also keeps its last digit.
            temp = Asc(ReversededName.Substring(i, 1)) - m_iOffset
            TempArray(i) = temp.ToString.Substring(temp.ToString.Length - 1, 1)
        Next

        'Reorders the letters and encripted numbers to compare against the code provided.
        itemList = m_sOrder.Split(",")
        For i = 0 To itemList.GetUpperBound(0)
            If (itemList(i) = "?") Then
                ReversededCode = ReversededCode & "?"
            Else
                ' Entry "1" picks TempArray(0).
                ReversededCode = ReversededCode & TempArray(CDbl(itemList(i)) - 1)
            End If

        Next

        'when creating the final code, not needed. But for decoding a code when matching the names, we need to grab only the numeric digits when trying
        'to break apart the registration code to pair it up with the name provided

        For j = 0 To itemList.GetUpperBound(0)
            If (itemList(j) = "?") Then
                CodeDigits = CodeDigits & "?"
            Else
                ' The j-th Order entry is paired with the j-th code character. "?" positions
                ' accept any character, and code characters beyond the Order count are never
                ' compared.
                CodeDigits = CodeDigits & m_sCode.Substring(j, 1)
            End If
        Next

        ' Example: name "Al", offset 3, 4 digits with 1 useless, FillString "xyz", Order "2,?,1".
        ' The name becomes "alx", then digits 4,5,7, giving "5?4". Code "5Z4Q" matches.
        Return (ReversededCode = CodeDigits)
    End Function ' CheckRegistration()

#End Region 'Class Methods

End Class
