Imports System.IO        'Needed for FileStream 
Imports System.Text     'Needed for Encoding class (not used in this example!)
Imports System.Security.Cryptography    'Needed for crypto classes and enumerations
Public Class Crypto

    'You need to keep a copy of the 128-bit key and the 64-bit initialization vector
    'in serialized form on your hard drive for long term storage. If you don't,
    'you'll never be able to decrypt your data. Keep in mind that the more secure your
    'key storage mechanism is, the more secure your encrypted data is. These arrays below
    'are for simplicity in the example code. Be sure instead to write code in your application
    'to read the key and IV from a safe place (perhaps a salted hash value that you know will
    'be on the users machine that you combine with the serialized stored value, that is, don't
    'hard-code the value in source code).

    Private Shared mProvider As New TripleDESCryptoServiceProvider

    Shared Sub New()
        With mProvider
            .Key = New Byte() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15}
            .IV = New Byte() {0, 1, 2, 3, 4, 5, 6, 7}
        End With
    End Sub

    Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
        Dim cstream As CryptoStream
        Dim encryptor As ICryptoTransform = mProvider.CreateEncryptor()

        Dim out1 As Byte
        Dim reader As New BinaryReader(File.OpenRead(PlainFilePath))
        Dim writer As FileStream
        Try
            writer = File.Create(EncryptedFilePath)
        Catch
            reader.Close()
            Throw
        End Try

        cstream = New CryptoStream(writer, encryptor, CryptoStreamMode.Write)

        Try
            While True
                out1 = reader.ReadByte()
                cstream.WriteByte(out1)
            End While
        Catch
            cstream.FlushFinalBlock()               'IMPORTANT! Otherwise last block won't 
            cstream.Flush()                         'be written to output file.
        End Try

        cstream.Close()
        reader.Close()

    End Sub

    Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)

        Dim decryptor As ICryptoTransform = mProvider.CreateDecryptor()
        Dim cstream2 As New CryptoStream(File.OpenRead(EncryptedFilePath), decryptor, CryptoStreamMode.Read)

        Dim out1 As Byte
        Dim reader2 As New BinaryReader(cstream2)
        Dim writer2 As New BinaryWriter(File.Create(DecryptedFilePath))

        Try
            While True
                out1 = reader2.ReadByte
                writer2.Write(out1)
            End While
        Catch ex As EndOfStreamException
            writer2.Flush()
        Finally
            writer2.Close()
            reader2.Close()
        End Try
    End Sub
    Public Shared Function EncryptString(ByVal AString As String) As String

        If AString = String.Empty Then Return AString

        Dim OutStr As String = Crypto.Reformat(AString)
        Dim encryptor As ICryptoTransform = mProvider.CreateEncryptor

        'put string into memory stream (change encoding as necessary using System.Text)
        Using mstream As New MemoryStream

            'use crypto stream, and write memory stream fed from string (encrypting as it goes)
            Using cstream As New CryptoStream(mstream, encryptor, CryptoStreamMode.Write)

                Using writer As New StreamWriter(cstream)

                    writer.Write(OutStr)
                    writer.Flush()
                    cstream.FlushFinalBlock()

                    mstream.Position = 0

                    'store result from memory, get length from .net
                    Dim StreamText(CInt(mstream.Length)) As Byte
                    mstream.Read(StreamText, 0, CInt(mstream.Length))

                    Return Convert.ToBase64String(StreamText, 0, StreamText.Length)

                End Using

            End Using

        End Using

    End Function

    Public Shared Function DecryptString(ByVal AString As String) As String

        If AString = String.Empty Then Return AString

        Dim decryptor As ICryptoTransform
        Dim i2 As Integer

        'FIRST convert from Base 64 string format into cipher text
        Dim ByteStr As Byte() = Convert.FromBase64String(AString)
        Dim Result As String
        Dim in1 As Integer

        'put string into memory stream
        Using mstream As New MemoryStream

            'read (decrypt) cipher text from cipher encrypted memory stream
            decryptor = mProvider.CreateDecryptor
            Using cstream As New CryptoStream(mstream, decryptor, CryptoStreamMode.Write)

                cstream.Write(ByteStr, 0, ByteStr.Length - 1)
                cstream.FlushFinalBlock()

                mstream.Position = 0

                'store result from memory, get length from .net
                i2 = CInt(mstream.Length)
                ReDim ByteStr(i2 - 1)

                mstream.Read(ByteStr, 0, i2)

                'make sure to only return actual result characters, no more
                For in1 = 0 To i2 - 1
                    Result &= Chr(ByteStr(in1))
                Next
                Result = Crypto.Deformat(Result)
                Return Result

            End Using

        End Using

    End Function

    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
        Dim sOutputText As String
        Dim i As Integer
        For i = 1 To sInputText.Length
            Dim ascii_num As String
            ascii_num = Asc(Mid(sInputText, i, 1))
            If ascii_num >= 65 And ascii_num < 91 Then
                ascii_num = ascii_num + 13
                If ascii_num >= 91 Then ascii_num = ascii_num - 26
                sOutputText = sOutputText & Chr(ascii_num)
            ElseIf ascii_num >= 97 And ascii_num < 123 Then
                ascii_num = ascii_num + 13
                If ascii_num >= 123 Then ascii_num = ascii_num - 26
                sOutputText = sOutputText & Chr(ascii_num)
            Else
                sOutputText = sOutputText & Chr(ascii_num)
            End If
        Next
        Return sOutputText
    End Function
    Private Shared Function Reformat(ByVal str As String) As String
        If str <> String.Empty Then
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
        End If
        Return str
    End Function

    Private Shared Function Deformat(ByVal str As String) As String
        If str <> String.Empty Then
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
        End If
        Return str
    End Function
End Class
