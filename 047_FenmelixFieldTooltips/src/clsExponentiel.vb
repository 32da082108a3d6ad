' Decides whether the logged-on user is registered, on trial or locked. clsExpoUser reads that
' user's stored code from the registry, puts the name and code into a FenmelixRegistrationInfo,
' then asks Plugin.ExpReg whether it is registered and otherwise counts trial days.
' FenmelixRegistrationInfo checks a code by deriving digits from the name, using the settings
' given to its constructor.
Imports Microsoft.Win32
Public Class clsExpoUser

    Private _ACTAPP As Act.UI.ActApplication
    Private _Name As String
    Private _ExpReg As FenmelixRegistrationInfo
    Private _Key As RegistryKey

    ''' <summary>
    ''' ExpReg is a reference type, so GetStatus writes the name and code into the caller's own
    ''' object.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByRef ExpReg As FenmelixRegistrationInfo)
        _Name = ACTAPP.ActFramework.CurrentUser.UserLogOn
        _ExpReg = ExpReg
    End Sub

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Function GetRegCode() As String
        ' CreateSubKey opens the Registration key under the current user and creates it if it is
        ' absent. The code is the value named after the user, and a user with no value gives
        ' Nothing.
        _Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Registration")
        Return CStr(_Key.GetValue(_Name))
    End Function

    Public Function GetStatus() As Status
        _ExpReg.Username = _Name
        _ExpReg.RegCode = GetRegCode()
        If Not (Plugin.ExpReg.Registered) Then
            Try
                Dim NewLock As New clsLock(Plugin.cAppName, Plugin.cSoftwareCode)
                ' Worked example: with 30 trial days, 30 used days leaves 0 and the status stays
                ' UnderTrial, while 31 used days leaves -1 and locks.
                If Plugin.cTrialDays - NewLock.UsedDays < 0 Then
                    Return Status.Locked
                Else
                    Return Status.UnderTrial
                End If

            Catch ex As Exception

            End Try
        Else
            Return Status.Registered
        End If

    End Function

    ''' <summary>
    ''' NotKnown is 0, the enum default. GetStatus returns it when clsLock throws, because the empty
    ''' Catch lets control reach the end of the function with no Return.
    ''' </summary>
    Public Enum Status
        NotKnown
        Registered
        UnderTrial
        Locked
    End Enum
End Class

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
        Dim c As Char
        Dim iTmp As Integer
        Dim sTempPass As String
        Dim sTempRealPass As String
        Dim sLetters As String
        Dim sCodeDigits() As String
        Dim sLetterOrder() As String

        ' When a serial-number registration is present, it decides the result alone and none of
        ' the code below runs.
        If clsRegBySerialNumber.isRegBySerial Then
            Return clsRegBySerialNumber.Registered
        Else
            If m_sCode Is Nothing Then
                Return False
            ElseIf Not m_sCode.Length = m_iDigits Then
                Return False
            Else

                'First, we need to strip out the spaces
                For i = 0 To m_sUsername.Length - 1
                    c = CChar(m_sUsername.Substring(i, 1))
                    If CStr(c) <> " " Then

                        If Asc(c) > 64 AndAlso Asc(c) < 91 Then
                            sLetters = sLetters & Chr(Asc(c) + 32)
                        Else
                            sLetters = sLetters & c

                        End If

                    End If
                Next

                'Now, we have to get the number of useful digits:
                iTmp = m_iDigits - m_iUselessDigits

                'if less letters than iTmp, add fillstring
                If sLetters.Length < iTmp Then
                    ' The fill string must bring sLetters to at least iTmp characters, or the
                    ' Substring below throws.
                    sLetters += m_sFillString

                End If

                'and cut to iTmp
                sLetters = sLetters.Substring(0, iTmp)


                'Then, we are going to substract or add Offset to each value and take the last digit
                ReDim sCodeDigits(iTmp - 1)
                ' VB evaluates the For bound only once, so reusing iTmp inside the loop does not
                ' change the count. Each digit is the last character of the letter's code minus
                ' the offset: 'a' (97) with offset 10 gives 87, so '7', and -3 gives '3'.
                For i = 0 To iTmp - 1
                    iTmp = Asc(sLetters.Substring(i, 1)) - m_iOffset
                    sCodeDigits(i) = iTmp.ToString.Substring(iTmp.ToString.Length - 1, 1)
                Next i

                'now reorder according to configuration by the user, and compare to the real deal
                sLetterOrder = m_sOrder.Split(","c)

                ' m_sOrder is a comma-separated list. A '?' entry marks a position that is ignored
                ' on both sides, and any other entry is a 1-based index into sCodeDigits.
                For i = 0 To sLetterOrder.GetUpperBound(0)
                    If sLetterOrder(i) = "?" Then
                        sTempPass &= "?"
                    Else
                        sTempPass &= sCodeDigits(CInt(CDbl(sLetterOrder(i)) - 1))
                    End If
                Next i

                For i = 0 To sLetterOrder.GetUpperBound(0)
                    If sLetterOrder(i) = "?" Then
                        sTempRealPass &= "?"
                    Else
                        sTempRealPass &= m_sCode.Substring(i, 1)
                    End If
                Next i

                ' Worked example: the name 'Jo Bo' with 6 digits, 2 useless and offset 0 gives the
                ' letters 'jobo' and the digits 6, 1, 8, 1. The order '1,?,3,2' then expects
                ' '6?81', so the code '6X81zz' matches, since only positions 0 to 3 are compared.
                Return (sTempPass = sTempRealPass)

            End If
        End If
    End Function
End Class
