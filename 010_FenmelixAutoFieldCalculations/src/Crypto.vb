Imports System.IO
Imports System.Security.Cryptography

Public Class Crypto

    Private Shared mProvider As TripleDESCryptoServiceProvider

    Shared Sub New()

        'Initialize the shared property
        'the algorithm to execute the encrption
        mProvider = New TripleDESCryptoServiceProvider()
        mProvider.Key = New Byte() {&H11, &H22, &H33, &H44, &H55, &H66, &H77, &H88, &H99, &HAA, &HBB, &HCC, &HDD, &HEE, &HFF, &H10}
        mProvider.IV = New Byte() {&H11, &H22, &H33, &H44, &H55, &H66, &H77, &H88}

    End Sub

#Region "File"
    Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
        'Encrypt the contents of the file
        Dim ICT As ICryptoTransform = mProvider.CreateEncryptor()
        Dim inputStream As BinaryReader = New BinaryReader(System.IO.File.OpenRead(PlainFilePath))
        Dim fs As FileStream = System.IO.File.Create(EncryptedFilePath)
        Dim cs As CryptoStream = New CryptoStream(fs, ICT, CryptoStreamMode.Write)
        Dim bin As Byte
        Try
            While True
                'cycle thru the contents of the file
                bin = inputStream.ReadByte()
                'write the encrypted data to the encrypted file
                cs.WriteByte(bin)
            End While
        Catch End1 As System.Exception
            cs.FlushFinalBlock()
            cs.Flush()
        End Try
        cs.Close()
        inputStream.Close()
    End Sub

    Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)
        'Decrypt the contents of the file
        Dim cs As CryptoStream
        Dim ICT As ICryptoTransform = mProvider.CreateDecryptor()
        cs = New CryptoStream(System.IO.File.OpenRead(EncryptedFilePath), ICT, CryptoStreamMode.Read)
        'cryptostream is a stream, reading and writing must be done on a byte level
        Dim bin As Byte
        Dim sr As BinaryReader = New BinaryReader(cs)
        Dim OutputStream As BinaryWriter = New BinaryWriter(System.IO.File.Create(DecryptedFilePath))
        Try
            'cycle thru the contents of the file (applying the magic through the cryptostream)
            While True
                'cycle thru the contents of the file
                bin = sr.ReadByte()
                'write the contents
                OutputStream.Write(bin)
            End While

        Catch End2 As EndOfStreamException
            OutputStream.Flush()
        End Try
        OutputStream.Close()
        sr.Close()
    End Sub
#End Region

#Region "String"
    'Encrypts a string passed to it and returns
    'the encrypted string as a Base64 encoded string
    Public Shared Function EncryptString(ByVal AString As String) As String

        Dim encryptedStream As MemoryStream
        Dim cs As CryptoStream
        Dim sw As StreamWriter

        If AString = String.Empty Then
            Return AString
        End If

        AString = Crypto.Reformat(AString)

        'Create an encryptor with our Key and IV            
        Dim ICT As ICryptoTransform = mProvider.CreateEncryptor()

        Try
            'Create a memory stream to hold the encrypted string
            encryptedStream = New MemoryStream
            Try
                'Create a Crypto stream that encrypts the data going through it
                cs = New CryptoStream(encryptedStream, ICT, CryptoStreamMode.Write)
                Try
                    'And create the writer
                    sw = New StreamWriter(cs)
                    'Write the plaintext string to the SteamWriter thus encrypting it
                    sw.Write(AString)
                    sw.Flush()
                    cs.FlushFinalBlock()

                    'Reset the position of the stream to allow the reading to start
                    encryptedStream.Position = 0
                    'Create a byte buffer the size of the encrypted stream
                    'Add an additional byte due to Visual Basic arrays as base is actually one less than length

                    Dim buffer(CInt(encryptedStream.Length)) As Byte

                    'Read the encrypted string
                    encryptedStream.Read(buffer, 0, CInt(encryptedStream.Length))
                    'Convert Encrypted string as Base64
                    EncryptString = Convert.ToBase64String(buffer, 0, buffer.Length)
                Finally
                    sw.Close()
                End Try
            Finally
                cs.Close()
            End Try
        Finally
            encryptedStream.Close()
        End Try

    End Function

    'Decrypts a string passed to it and returns the decrypted string
    Public Shared Function DecryptString(ByVal AString As String) As String

        Dim decryptedStream As MemoryStream
        Dim cs As CryptoStream
        Dim s As String
        Dim I As Integer

        If AString = String.Empty Then
            Return AString
        End If

        'Convert from Base64 to "ordinary" string
        Dim buffer() As Byte = Convert.FromBase64String(AString)

        Try

            'Create a Memory Stream to hold the decrypted string
            decryptedStream = New MemoryStream
            Try

                'Create a decryptor
                Dim ICT As ICryptoTransform = mProvider.CreateDecryptor()

                'Create a Crypto Stream that decrypts the data going through
                cs = New CryptoStream(decryptedStream, ICT, CryptoStreamMode.Write)
                'Write the encrypted string to the decrypting stream
                cs.Write(buffer, 0, (buffer.Length - 1))

                cs.FlushFinalBlock()

                'Read the decrypted string from the output stream
                decryptedStream.Position = 0
                Dim iLen As Integer = CInt(decryptedStream.Length)
                ReDim buffer(iLen - 1)
                decryptedStream.Read(buffer, 0, iLen)

                For I = 0 To iLen - 1
                    s = s & Chr(buffer(I))
                Next I

                DecryptString = Crypto.Deformat(s)

            Finally
                cs.Close()
            End Try

        Finally
            decryptedStream.Close()
        End Try

    End Function

    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String

        Dim Position, AsciiNumber As Integer

        Dim sReturnValue As String

        For Position = 1 To sInputText.Length

            AsciiNumber = Asc(Mid(sInputText, Position, 1))

            If AsciiNumber >= 65 And AsciiNumber < 91 Then

                AsciiNumber += 13

                If AsciiNumber >= 91 Then AsciiNumber -= 26

                sReturnValue &= Chr(AsciiNumber)

            ElseIf AsciiNumber >= 97 And AsciiNumber < 123 Then

                AsciiNumber += 13

                If AsciiNumber >= 123 Then AsciiNumber -= 26

                sReturnValue &= Chr(AsciiNumber)

            Else

                sReturnValue &= Chr(AsciiNumber)

            End If

        Next

        Return sReturnValue

    End Function

#End Region

#Region "Utils"

    Private Shared Function Reformat(ByVal str As String) As String
        'format string, replacing accented characters by escape sequences

        If str = String.Empty Then
            Return str
        End If


        str = str.Replace("à", "\a`\").Replace("À", "\A`\")
        str = str.Replace("è", "\e`\").Replace("È", "\E`\")


        str = str.Replace("á", "\a|\")
        str = str.Replace("é", "\e|\").Replace("É", "\E|\")

        str = str.Replace("ê", "\e^\").Replace("Ê", "\E^\")
        str = str.Replace("ë", "\e*\").Replace("Ë", "\E*\")

        str = str.Replace("ä", "\a*\").Replace("Ä", "\A*\")
        str = str.Replace("ü", "\u*\").Replace("Ü", "\U*\")
        str = str.Replace("ú", "\u|\")

        str = str.Replace("ï", "\i*\").Replace("Ï", "\I*\")
        str = str.Replace("í", "\i|\")

        str = str.Replace("ö", "\o*\").Replace("Ö", "\O*\")
        str = str.Replace("ó", "\o|\")

        str = str.Replace("ß", "\B*\")

        str = str.Replace("ç", "\c*\").Replace("Ç", "\C*\")
        str = str.Replace("ñ", "\n*\").Replace("Ñ", "\N*\")

        Return str

    End Function

    Private Shared Function Deformat(ByVal str As String) As String

        If str = String.Empty Then
            Return str
        End If

        str = str.Replace("\a`\", "à").Replace("\A`\", "À")
        str = str.Replace("\e`\", "è").Replace("\E`\", "È")


        str = str.Replace("\a|\", "á")
        str = str.Replace("\e|\", "é").Replace("\E|\", "É")

        str = str.Replace("\e^\", "ê").Replace("\E^\", "Ê")
        str = str.Replace("\e*\", "ë").Replace("\E*\", "Ë")

        str = str.Replace("\a*\", "ä").Replace("\A*\", "Ä")

        str = str.Replace("\u*\", "ü").Replace("\U*\", "Ü")
        str = str.Replace("\u|\", "ú")

        str = str.Replace("\i*\", "ï").Replace("\I*\", "Ï")
        str = str.Replace("\i|\", "í")

        str = str.Replace("\o*\", "ö").Replace("\O*\", "Ö")
        str = str.Replace("\o|\", "ó")

        str = str.Replace("\B*\", "ß")
        str = str.Replace("\c*\", "ç").Replace("\C*\", "Ç")
        str = str.Replace("\n*\", "ñ").Replace("\N*\", "Ñ")

        Return str

    End Function

#End Region

End Class
