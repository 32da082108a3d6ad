' Encrypts and decrypts files and strings with one TripleDES provider whose key and IV are set
' once in the shared constructor, so outputs repeat across runs. The string methods produce and
' accept Base64 text and return empty input unchanged. The file methods stream byte by byte
' through a CryptoStream until the reader signals end of stream. A separate ROT13 routine shifts
' ASCII letters without using the provider.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Public Class Crypto

    ''' <summary>
    ''' Shared by every call; each method creates its own encryptor or decryptor from this
    ''' provider's key and IV.
    ''' </summary>
    Private Shared mProvider As New TripleDESCryptoServiceProvider

    ''' <summary>
    ''' A 16-byte key selects two-key TripleDES, and the IV length matches the 8-byte block size.
    ''' </summary>
    Shared Sub New()
        ' Placeholder key and IV; set the product's own values here.
        mProvider.Key = New Byte() {1, 2, 3, 4, 5, 6, _
                     7, 8, 9, 10, 11, 12, 13, 14, _
                     15, 16}
        mProvider.IV = New Byte() {1, 2, 3, 4, _
                    5, 6, 7, 8}
    End Sub


    Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
        Dim transformer As ICryptoTransform = mProvider.CreateEncryptor
        Dim nextByte As Byte


        ' Open the plaintext and create the encrypted files.
        Dim plain_reader As New BinaryReader(File.OpenRead(PlainFilePath))
        Dim encrypted_stream As FileStream = File.Create(EncryptedFilePath)

        ' Create the encryption stream.
        Dim encrypted_writer As New CryptoStream( _
            encrypted_stream, transformer, CryptoStreamMode.Write)

        ' Read the file and write it into the encryption stream.
        Try
            ' The loop ends only when ReadByte throws EndOfStreamException; the handler then
            ' writes the final padded block before the stream closes.
            Do While True
                nextByte = plain_reader.ReadByte
                encrypted_writer.WriteByte(nextByte)
            Loop
        Catch ex As EndOfStreamException
            encrypted_writer.FlushFinalBlock()
            encrypted_writer.Flush()
        End Try

        encrypted_writer.Close()
        plain_reader.Close()
    End Sub

    Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)
        Dim transformer As ICryptoTransform = mProvider.CreateDecryptor
        Dim nextByte As Byte

        Dim decrypted_stream As New CryptoStream( _
            File.OpenRead(EncryptedFilePath), transformer, _
            CryptoStreamMode.Read)
        Dim decrypted_reader As New BinaryReader(decrypted_stream)
        Dim plain_writer As New BinaryWriter( _
            File.Create(DecryptedFilePath))

        Try
            ' Like EncryptFile, the loop ends only on EndOfStreamException, which the reader
            ' raises once the CryptoStream has returned the last unpadded byte.
            Do While True
                nextByte = decrypted_reader.ReadByte
                plain_writer.Write(nextByte)
            Loop
        Catch ex As EndOfStreamException
            plain_writer.Flush()
        End Try

        plain_writer.Close()
        decrypted_reader.Close()
    End Sub

    Public Shared Function EncryptString(ByVal AString As String) As String
        ' Empty input comes back as empty text rather than as an encrypted padding block, and
        ' DecryptString passes it through the same way.
        If AString = String.Empty Then Return AString

        Dim crypto2 As ICryptoTransform = mProvider.CreateEncryptor
        Dim DataToCrypt As Byte()

        Using sourceStream As New MemoryStream
            Using encStream As New CryptoStream(sourceStream, crypto2, CryptoStreamMode.Write)
                Using writer As New StreamWriter(encStream)
                    writer.Write(AString)
                    writer.Flush()
                    encStream.FlushFinalBlock()
                    sourceStream.Position = 0
                    ' ReDim with Length allocates Length+1 bytes, so the Base64 text carries one
                    ' extra zero byte after the ciphertext: an 8-byte block becomes 9 bytes and 12
                    ' Base64 characters.
                    ReDim DataToCrypt(CInt(sourceStream.Length))
                    sourceStream.Read(DataToCrypt, 0, CInt(sourceStream.Length))
                    Return Convert.ToBase64String(DataToCrypt, 0, DataToCrypt.Length)
                End Using
            End Using
        End Using
    End Function


    Public Shared Function DecryptString(ByVal AString As String) As String

        If AString = String.Empty Then Return AString

        Dim DataToDecrypt As Byte() = Convert.FromBase64String(AString)
        Dim decyptedData As Byte()
        Dim decrypto As ICryptoTransform
        Dim resultLength As Integer
        Dim i As Integer
        Dim ResultString As String

        Using sourceStream As New MemoryStream
            decrypto = mProvider.CreateDecryptor()
            Using decStream As CryptoStream = New CryptoStream(sourceStream, decrypto, CryptoStreamMode.Write)
                ' Length - 1 drops the trailing byte that EncryptString appends, so only whole
                ' cipher blocks reach the decryptor.
                decStream.Write(DataToDecrypt, 0, DataToDecrypt.Length - 1)
                decStream.FlushFinalBlock()

                sourceStream.Position = 0
                resultLength = CInt(sourceStream.Length)
                ReDim decyptedData(resultLength - 1)
                sourceStream.Read(decyptedData, 0, resultLength)

                ' Each byte becomes one character through Chr, so text round-trips exactly only
                ' when StreamWriter encoded every character as a single byte, as it does for
                ' ASCII.
                For i = 0 To resultLength - 1
                    ResultString = ResultString & Chr(decyptedData(i))
                Next
                Return ResultString
            End Using
        End Using
    End Function

    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
        Dim i As Integer
        Dim ResultString As String
        Dim RotChar As String

        ' Letters move 13 places within their own case and wrap around: 'N' (78) becomes 91, which
        ' wraps to 65, 'A'. Applying the routine twice returns the input, and all other characters
        ' pass through unchanged.
        For i = 1 To sInputText.Length
            RotChar = CStr(Asc(Mid(sInputText, i, 1)))

            If CInt(RotChar) >= 65 And CInt(RotChar) < 91 Then
                RotChar = CStr(CInt(RotChar) + 13)
                If CInt(RotChar) >= 91 Then
                    RotChar = CStr(CInt(RotChar) - 26)
                End If
                ResultString = ResultString & Chr(CInt(RotChar))
            ElseIf CInt(RotChar) >= 97 And CInt(RotChar) < 123 Then
                RotChar = CStr(CInt(RotChar) + 13)
                If CInt(RotChar) >= 123 Then
                    RotChar = CStr(CInt(RotChar) - 26)
                End If

                ResultString = ResultString & Chr(CInt(RotChar))
            Else
                ResultString = ResultString & Chr(CInt(RotChar))
            End If

        Next
        Return ResultString
    End Function


End Class
