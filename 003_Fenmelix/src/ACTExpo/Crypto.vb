' Encrypts and decrypts files and strings with Triple DES through one shared provider whose key
' and IV are fixed in the shared constructor, so output can only be reversed with that same key
' and IV. The file methods copy bytes one at a time and treat the EndOfStreamException from
' BinaryReader.ReadByte as the end of input. EncryptString returns Base64 ciphertext, and
' DecryptString and DecryptString2 reverse it, differing only in how the decrypted bytes become
' text. The string methods are paired through a trailing byte: EncryptString emits one extra byte
' after the ciphertext, and both decryptors drop the last decoded byte.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Namespace ACTExpo
    Public Class Crypto
        ''' <summary>
        ''' Each call takes a fresh encryptor or decryptor from this provider. Its default CBC mode
        ''' and PKCS7 padding make every ciphertext a multiple of 8 bytes.
        ''' </summary>
        Private Shared mProvider As New TripleDESCryptoServiceProvider
        
        ''' <summary>
        ''' Runs once before first use. The 16 key bytes select two-key Triple DES, and the 8-byte
        ''' IV matches the block size.
        ''' </summary>
        Shared Sub New()
            mProvider.Key = New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}
            mProvider.IV = New Byte() {1, 2, 3, 4, 5, 6, 7, 8}
        End Sub

        Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
            Dim encryptTransform As ICryptoTransform = mProvider.CreateEncryptor
            Dim source As New BinaryReader(File.OpenRead(PlainFilePath))
            Try
                Dim dest As FileStream = File.Create(EncryptedFilePath)
                Dim cryptStream As New CryptoStream(dest, encryptTransform, CryptoStreamMode.Write)
                Try
                    ' The loop ends only through the EndOfStreamException that ReadByte throws
                    ' after the last byte.
                    While True
                        Dim filebyte As Byte = source.ReadByte
                        cryptStream.WriteByte(filebyte)
                    End While
                Catch ex As EndOfStreamException
                    ' Pads and writes the final block, so a 13-byte file becomes 16 bytes of
                    ' ciphertext and an empty file becomes 8.
                    cryptStream.FlushFinalBlock()
                    cryptStream.Flush()
                Finally
                    ' Also closes the destination FileStream underneath.
                    cryptStream.Close()
                End Try
            Finally
                source.Close()
            End Try
        End Sub

        Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)
            Dim encryptTransform As ICryptoTransform = Crypto.mProvider.CreateDecryptor
            Dim cryptStream As New CryptoStream(File.OpenRead(EncryptedFilePath), encryptTransform, CryptoStreamMode.Read)
            Dim source As New BinaryReader(cryptStream)
            Dim dest As New BinaryWriter(File.Create(DecryptedFilePath))
            ' The decryptor strips the padding at the end. Errors other than end of stream, such
            ' as a CryptographicException for bad padding, propagate after the Finally closes both
            ' files.
            Try
                While True
                    Dim filebyte As Byte = source.ReadByte
                    dest.Write(filebyte)
                End While
            Catch ex As EndOfStreamException
                dest.Flush()
            Finally
                dest.Close()
                source.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Nothing also returns here, since VB compares it equal to an empty string.
        ''' </summary>
        Public Shared Function EncryptString(ByVal AString As String) As String
            If AString = String.Empty Then Return AString
            Dim EncryptTransform As ICryptoTransform
            Dim TransformedBytes() As Byte
            Dim InputStream As MemoryStream = Nothing
            EncryptTransform = Crypto.mProvider.CreateEncryptor
            Try
                InputStream = New MemoryStream()
                Dim CryptStream As CryptoStream = Nothing
                Try
                    CryptStream = New CryptoStream(InputStream, EncryptTransform, CryptoStreamMode.Write)
                    Dim SourceStream As StreamWriter = Nothing
                    Try
                        SourceStream = New StreamWriter(CryptStream)
                        SourceStream.Write(AString)
                        ' Must come before FlushFinalBlock so the whole text is encrypted before
                        ' the last block is padded.
                        SourceStream.Flush()
                        CryptStream.FlushFinalBlock()
                        InputStream.Position = 0
                        ' ReDim sets the upper bound, so the array is one byte longer than the
                        ' ciphertext and ends in a zero byte. Example: "abc" is 3 UTF-8 bytes, 8
                        ' bytes of ciphertext, 9 bytes in the array and 12 Base64 characters.
                        ReDim TransformedBytes(CInt(InputStream.Length))
                        InputStream.Read(TransformedBytes, 0, CInt(InputStream.Length))
                        Return Convert.ToBase64String(TransformedBytes, 0, TransformedBytes.Length)
                    Finally
                        SourceStream.Close()
                    End Try
                Finally
                    CryptStream.Close()
                End Try
            Finally
                InputStream.Close()
            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing for input that is not Base64, and returns empty or Nothing input
        ''' unchanged.
        ''' </summary>
        <Obsolete("Use DecryptString2 instead. Works with accents")> _
        Public Shared Function DecryptString(ByVal AString As String) As String
            Dim Decryptor As ICryptoTransform
            Dim TransformedBytes() As Byte
            Dim InputStream As MemoryStream = Nothing
            Dim CryptStream As CryptoStream = Nothing
            Dim ByteCount As Integer
            If AString = String.Empty Then Return AString
            Try
                TransformedBytes = Convert.FromBase64String(AString)
            Catch ex As Exception
                Return Nothing
            End Try
            Try
                InputStream = New MemoryStream()
                Try
                    Decryptor = Crypto.mProvider.CreateDecryptor
                    CryptStream = New CryptoStream(InputStream, Decryptor, CryptoStreamMode.Write)
                    ' Skips the trailing byte that EncryptString adds: 8 of the 9 bytes in the
                    ' "abc" example, which decrypt to 3.
                    CryptStream.Write(TransformedBytes, 0, TransformedBytes.Length - 1)
                    CryptStream.FlushFinalBlock()
                    InputStream.Position = 0
                    ByteCount = CInt(InputStream.Length)
                    ReDim TransformedBytes(ByteCount - 1)
                    InputStream.Read(TransformedBytes, 0, ByteCount)
                    ' UTF-8 matches the encoding that EncryptString's StreamWriter used.
                    Return System.Text.Encoding.UTF8.GetString(TransformedBytes)
                Finally
                    CryptStream.Close()
                End Try
            Finally
                InputStream.Close()
            End Try
        End Function


        Public Shared Function DecryptString2(ByVal AString As String) As String
            Dim Decryptor As ICryptoTransform
            Dim TransformedBytes() As Byte
            Dim InputStream As MemoryStream = Nothing
            Dim CryptStream As CryptoStream = Nothing
            Dim ByteCount As Integer
            If AString = String.Empty Then Return AString
            Try
                TransformedBytes = Convert.FromBase64String(AString)
            Catch ex As Exception
                Return Nothing
            End Try
            Try
                InputStream = New MemoryStream()
                Try
                    Decryptor = Crypto.mProvider.CreateDecryptor
                    CryptStream = New CryptoStream(InputStream, Decryptor, CryptoStreamMode.Write)
                    CryptStream.Write(TransformedBytes, 0, TransformedBytes.Length - 1)
                    CryptStream.FlushFinalBlock()
                    InputStream.Position = 0
                    ByteCount = CInt(InputStream.Length)
                    ReDim TransformedBytes(ByteCount - 1)
                    InputStream.Read(TransformedBytes, 0, ByteCount)
                    'Convert with Chr from the ANSI code. Needed for special characters.
                    Dim retVal As String = Nothing
                    ' Each byte becomes one character through Chr in the current ANSI code page,
                    ' so the result has ByteCount characters. Zero bytes leave the result as
                    ' Nothing.
                    For i As Integer = 0 To ByteCount - 1
                        retVal &= Chr(TransformedBytes(i))
                    Next
                    Return retVal
                Finally
                    CryptStream.Close()
                End Try
            Finally
                InputStream.Close()
            End Try
        End Function

    End Class

End Namespace
