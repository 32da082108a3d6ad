Imports System.Security.Cryptography
Imports System.IO

Public Class RegistrationException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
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
            Username = m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property

    Public ReadOnly Property Registered() As Boolean
        Get
            Registered = CheckRegistration()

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
        Dim iOrdinal As Integer
        Dim iTotalCharacterToCheck As Integer
        Dim iOrdinalNumber As Integer
        Dim crt As Char

        Dim sExpected As String
        Dim sToCompare As String
        Dim sSplitedOrder() As String
        Dim sOrdinalCodeValue As String
        If m_sCode Is Nothing Then
            CheckRegistration = False
        ElseIf m_sCode.Length <> m_iDigits Then
            CheckRegistration = False
        Else
            For iOrdinal = 0 To m_sUsername.Length - 1
                crt = m_sUsername.Substring(iOrdinal, 1)
                If crt <> " " Then
                    If Asc(crt) > 64 AndAlso Asc(crt) < 91 Then
                        sOrdinalCodeValue &= Chr(Asc(crt) + 32)
                    Else
                        sOrdinalCodeValue &= crt
                    End If
                End If

            Next

            ' Now reduce Orderinate Characters to the length of compare
            iTotalCharacterToCheck = m_iDigits - m_iUselessDigits
            If sOrdinalCodeValue.Length < iTotalCharacterToCheck Then sOrdinalCodeValue &= m_sFillString

            sOrdinalCodeValue = sOrdinalCodeValue.Substring(0, iTotalCharacterToCheck)


            Dim aa(iTotalCharacterToCheck - 1) As String

            For iOrdinal = 0 To iTotalCharacterToCheck - 1

                iOrdinalNumber = Asc(sOrdinalCodeValue.Substring(iOrdinal, 1)) - m_iOffset
                aa(iOrdinal) = iOrdinalNumber.ToString.Substring(iOrdinalNumber.ToString.Length - 1, 1)
            Next


            sSplitedOrder = m_sOrder.Split(",")


            ' Evaluate a Code
            For iOrdinal = 0 To sSplitedOrder.GetUpperBound(0)
                If sSplitedOrder(iOrdinal) = "?" Then
                    sExpected &= "?"
                Else
                    sExpected &= aa(CDbl(sSplitedOrder(iOrdinal)) - 1)
                End If
            Next

            For iOrdinal = 0 To sSplitedOrder.GetUpperBound(0)
                If sSplitedOrder(iOrdinal) = "?" Then
                    sToCompare &= "?"
                Else
                    sToCompare &= m_sCode.Substring(iOrdinal, 1)
                End If
            Next

            CheckRegistration = (sExpected = sToCompare)

        End If
    End Function


End Class

Public Class Crypto
    Private Shared mProvider As New TripleDESCryptoServiceProvider()
    Sub New()
    End Sub
    Shared Sub New()
        ' Key ' 128 bit
        mProvider.Key = New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}
        ' IV 64 bits
        mProvider.IV = New Byte() {1, 2, 3, 4, 5, 6, 7, 8}
    End Sub
    Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
        Dim binReader As New BinaryReader(File.OpenRead(PlainFilePath))
        Dim encryptedFile As FileStream = File.OpenWrite(EncryptedFilePath)

        Dim encryptor As ICryptoTransform = mProvider.CreateEncryptor()

        'Create a new CryptoStream using the FileStream
        'and the passed key and initialization vector (IV).
        '
        Dim cryptStream As New CryptoStream(encryptedFile, encryptor, CryptoStreamMode.Write)

        Dim dataByte As Byte
        Try
            ' We could just use a CopyStream rather than reading, writing individual bytes,
            ' but the purpose of this function is to encrypt and we need to read from
            ' PlainFile and write to cryptStream - one byte at a time.

            'Write Encrypted Data
            While (1)
                dataByte = binReader.ReadByte
                cryptStream.WriteByte(dataByte)
            End While
        Catch epReadError As Exception
            cryptStream.FlushFinalBlock()
            cryptStream.Flush()
        End Try
        cryptStream.Close()
        binReader.Close()
    End Sub

    Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)

        Dim decryptor As ICryptoTransform = mProvider.CreateDecryptor()

        Dim cryptStream As New CryptoStream(File.OpenRead(EncryptedFilePath), decryptor, CryptoStreamMode.Read)

        ' Read Encrypted Source, Write Decrypted Data
        Dim dataByte As Byte
        Dim binReader As New BinaryReader(cryptStream)
        Dim binWriter As New BinaryWriter(File.OpenWrite(DecryptedFilePath))

        ' Here we reverse encryption
        Try
            While (1)
                dataByte = binReader.ReadByte
                binWriter.Write(dataByte)
            End While
        Catch epReadError As Exception
            binWriter.Flush()
        End Try

        binWriter.Close()
        binReader.Close()

    End Sub

    Public Shared Function EncryptString(ByVal AString As String) As String

        ' Don't bother if given an empty string
        If AString = String.Empty Then
            Return AString
        End If

        Dim memStream As MemoryStream
        Dim encryptedBytes As Byte()

        ' Create new memory stream to hold encrypted data until we can
        ' put the data back in a string
        Dim encryptor As ICryptoTransform = mProvider.CreateEncryptor()
        Dim cryptStream As CryptoStream
        Try
            memStream = New MemoryStream

            ' Create CryptoStream to write encrypted data to memory stream
            Try
                cryptStream = New CryptoStream(memStream, encryptor, CryptoStreamMode.Write)
                Dim binWriter As StreamWriter
                ' Write the string to the stream
                Try
                    binWriter = New StreamWriter(cryptStream)
                    binWriter.Write(AString)

                    ' This flushes the data from the internal buffers of the writing 
                    ' stream and the underlying stream
                    binWriter.Flush()

                    ' This flushes the final block markers (if the tranform
                    ' type requires this) and writes a final buffer to the underlying
                    ' stream.  It does not close the underlying stream (or perform a
                    ' full Close of the crypto stream - just flushing is done here)
                    cryptStream.FlushFinalBlock()

                    ' Reset the position in the memory stream
                    memStream.Position = 0

                    ' read the data from the crypto stream and put into the 
                    ' encrypted byte array
                    encryptedBytes = New Byte(memStream.Length) {}
                    memStream.Read(encryptedBytes, 0, memStream.Length)

                    ' Convert the encrypted bytes to a string. We could use:
                    ' UnicodeEncoding.Unicode.GetString(encryptedBytes)
                    '
                    ' However, Unicode is a 2-byte character set, and putting
                    ' binary data into a Unicode string may drop the high byte
                    ' from any byte whose value is > 127.  When the decrypt
                    ' procedure tries to convert the string back to a byte array,
                    ' the debug version of the FCL throws an exception indicating
                    ' the problem with parsing the Unicode data.
                    '
                    ' Instead, we'll convert the encrypted binary data into a
                    ' Base64 string, which only uses (ecch) 6 bits for each byte,
                    ' and is designed to be ANSI safe.  This way we won't lose
                    ' valuable bits from the encrypted byte array.
                    Return Convert.ToBase64String(encryptedBytes, 0, encryptedBytes.Length)
                Finally
                    If binWriter IsNot Nothing Then
                        binWriter.Close()
                    End If
                End Try
            Finally
                If cryptStream IsNot Nothing Then
                    cryptStream.Close()
                End If
            End Try

        Finally
            If memStream IsNot Nothing Then
                memStream.Close()
            End If
        End Try
    End Function

    Public Shared Function DecryptString(ByVal AString As String) As String

        ' don't try to decrypt a string that was not encrypted in the first place
        If AString = String.Empty Then
            Return AString
        End If

        ' Convert the ciphertext string into a byte array.  Remember, the string
        ' is a base64 string - like a radix 64 (ascii-safe) representation of
        ' the encrypted data.
        Dim encryptedBytes As Byte() = Convert.FromBase64String(AString)

        ' Create new memory stream to hold encrypted data
        Dim memStream As New MemoryStream

        ' Put the encrypted bytes into the memory stream
        Try
            Dim cryptStream As CryptoStream
            Try
                ' Create decryptor and decryption stream
                Dim decryptor As ICryptoTransform = mProvider.CreateDecryptor()
                cryptStream = New CryptoStream(memStream, decryptor, CryptoStreamMode.Write)
                cryptStream.Write(encryptedBytes, 0, encryptedBytes.Length - 1)

                'Flush the stream
                cryptStream.FlushFinalBlock()

                'Reset the position to 0 so we can read the data back
                memStream.Position = 0

                ' read the data back as bytes
                Dim intBytesRead As Integer = CInt(memStream.Length)
                encryptedBytes = New Byte(intBytesRead - 1) {}
                memStream.Read(encryptedBytes, 0, intBytesRead)

                ' Convert the bytes back into a string
                Dim ch As Char
                Dim sReturnString As String
                For iChar As Integer = 0 To intBytesRead - 1
                    ch = Chr(encryptedBytes(iChar))
                    sReturnString = sReturnString & ch
                Next

                Return sReturnString
            Finally
                If cryptStream IsNot Nothing Then
                    cryptStream.Close()
                End If
            End Try


        Finally
            memStream.Close()
        End Try

    End Function


    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
        Dim iCount As Integer
        Dim sRetrun As String
        For iCount = 1 To sInputText.Length
            Dim iOrdinal As String = Asc(Mid$(sInputText, iCount, 1))

            'Determine if the character is between A and Z
            If iOrdinal >= Asc("A") And iOrdinal < Asc("[") Then
                'Obviously, 'Z' requires special handling
                iOrdinal = iOrdinal + 13
                If iOrdinal >= Asc("[") Then
                    iOrdinal = iOrdinal - 26
                End If
                sRetrun = sRetrun & Chr(iOrdinal)

                'Determine if the character is between a and z
            ElseIf iOrdinal >= Asc("a") And iOrdinal < Asc("{") Then
                'Obviously, 'z' requires special handling
                iOrdinal = iOrdinal + 13
                If iOrdinal >= Asc("{") Then
                    iOrdinal = iOrdinal - 26
                End If
                sRetrun = sRetrun & Chr(iOrdinal)
            Else
                'Not a character that can be [ROT 13] encrypted
                '  A space, a number, a punctuation mark, etc.
                sRetrun = sRetrun & Chr(iOrdinal)
            End If
        Next iCount
        Return sRetrun
    End Function


End Class
