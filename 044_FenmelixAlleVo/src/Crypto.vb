' Encrypts and decrypts files and strings with Triple DES through a single shared provider whose
' key and IV are fixed in the shared constructor. The file methods pass bytes one at a time
' through a CryptoStream until the reader reaches end of stream. The string methods send text
' through a CryptoStream into a MemoryStream and carry the ciphertext as Base64. EncryptString and
' the decrypt methods are paired through one extra trailing byte that the decrypt side drops.
' DecryptString decodes the plaintext as UTF-8, while DecryptString2 maps each byte to a character
' with Chr.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Public Class Crypto

    ''' <summary>
    ''' Shared by every method and every instance, so encryption and decryption always use the same
    ''' key and IV; changing them in the shared constructor leaves earlier ciphertext undecryptable.
    ''' </summary>
    Private Shared mProvider As New TripleDESCryptoServiceProvider
#Region "constructors"

    Shared Sub New()

        'Placeholder key and IV: supply the real values.
        mProvider.Key = New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}
        mProvider.IV = New Byte() {1, 2, 3, 4, 5, 6, 7, 8}

    End Sub
#End Region

    ''' <summary>
    ''' Reads the plain file byte by byte and ends the loop on the EndOfStreamException that
    ''' BinaryReader throws past the last byte. FlushFinalBlock then writes the padded final block,
    ''' and without it the output would lack that block. Closing the CryptoStream also closes the
    ''' output file, and the input is closed in Finally even if creating the output fails.
    ''' </summary>
    Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
        Dim iTransform As ICryptoTransform = mProvider.CreateEncryptor()

        Dim iInStream As New BinaryReader(File.OpenRead(PlainFilePath))
        Try
            Dim iOutsStream As FileStream = File.Create(EncryptedFilePath)
            Dim ioStream As New CryptoStream(iOutsStream, iTransform, CryptoStreamMode.Write)

            Try
                While (True)
                    Dim iByte As Byte = iInStream.ReadByte

                    ioStream.WriteByte(iByte)
                End While
            Catch ex As EndOfStreamException
                ioStream.FlushFinalBlock()
                ioStream.Flush()
            End Try

            ioStream.Close()
        Finally
            iInStream.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Decrypts while reading: the CryptoStream removes the padding from the last block, and
    ''' BinaryReader's EndOfStreamException marks the end of the plaintext. The writer and the
    ''' reader chain, which closes the encrypted file, are closed afterwards.
    ''' </summary>
    Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)
        Dim iTransform As ICryptoTransform = mProvider.CreateDecryptor()

        Dim iOutsStream As FileStream = File.OpenRead(EncryptedFilePath)
        Dim ioStream As New CryptoStream(iOutsStream, iTransform, CryptoStreamMode.Read)
        Dim iInStream As New BinaryReader(ioStream)

        Dim iWriter As New BinaryWriter(File.Create(DecryptedFilePath))
        Try
            While (True)
                Dim iByte As Byte = iInStream.ReadByte
                iWriter.Write(iByte)
            End While
        Catch ex As EndOfStreamException
            iWriter.Flush()
        End Try
        iWriter.Close()
        iInStream.Close()

    End Sub

    '_______________________________________________________________________________________
    '   Utilise cette methode pour crypter tes chaines
    '   A l'environnement de ton projet pour bénificier de la clef cryptee et IV 
    ' 
    '   page 74 du cours
    '_______________________________________________________________________________________
    Public Shared Function EncryptString(ByVal AString As String) As String

        ' Nothing and an empty string both compare equal to String.Empty in Visual Basic, so
        ' either one is returned unchanged and not encrypted.
        If AString = String.Empty Then Return AString

        Dim iByte() As Byte
        '----------------------------------------------------

        Dim iMen As MemoryStream = Nothing
        Dim iStream As CryptoStream = Nothing

        '******************************************
        '* Key and IV can be pulled in by BinaryReader()
        Dim iTransform As ICryptoTransform = Crypto.mProvider.CreateEncryptor()
        '******************************************

        Dim iWriter As StreamWriter = Nothing

        Try
            iMen = New MemoryStream()
            Try
                iStream = New CryptoStream(iMen, iTransform, CryptoStreamMode.Write)

                Try
                    ' StreamWriter writes UTF-8 here. Flush pushes the buffered characters into
                    ' the CryptoStream, and FlushFinalBlock then pads and emits the last block, so
                    ' both must run before the MemoryStream is read.
                    iWriter = New StreamWriter(iStream)
                    iWriter.Write(AString)

                    iWriter.Flush()
                    iStream.FlushFinalBlock()

                    iMen.Position = 0
                    ' ReDim gives Length + 1 elements, so the Base64 text carries one zero byte
                    ' after the ciphertext; for example, 16 ciphertext bytes become a 17-byte
                    ' array. The decrypt methods write Length - 1 bytes so that this byte is
                    ' dropped.
                    ReDim iByte(iMen.Length)

                    iMen.Read(iByte, 0, iMen.Length)
                    Return Convert.ToBase64String(iByte, 0, iByte.Length)

                Finally
                    iWriter.Close()
                End Try

            Finally
                iStream.Close()
            End Try
        Finally
            iMen.Close()
        End Try

    End Function

    '_______________________________________________________________________________________
    '   Utilise cette methode pour decrypter tes chaines
    '   A l'environnement de ton projet pour bénificier de la clef cryptee et IV 
    ' 
    '   page 74 du cours
    '_______________________________________________________________________________________


    <Obsolete("Use DecryptString2 instead. Works with accents")> _
    Public Shared Function DecryptString(ByVal AString As String) As String

        If AString = String.Empty Then Return AString

        Dim iByte() As Byte
        '----------------------------------------------------
        Dim iMen As MemoryStream = Nothing
        Dim iStream As CryptoStream = Nothing

        '******************************************
        '* Key and IV can be pulled in by BinaryReader()
        Dim iTransform As ICryptoTransform = mProvider.CreateDecryptor()
        '******************************************

        Try
            ' Text that is not valid Base64 returns Nothing instead of throwing.
            iByte = Convert.FromBase64String(AString)
        Catch ex As Exception
            Return Nothing
        End Try

        Try
            iMen = New MemoryStream()

            Try
                iStream = New CryptoStream(iMen, iTransform, CryptoStreamMode.Write)
                ' Leaves out the trailing byte that EncryptString added; FlushFinalBlock then
                ' removes the block padding, so only plaintext bytes remain in iMen.
                iStream.Write(iByte, 0, iByte.Length - 1)
                iStream.FlushFinalBlock()

                iMen.Position = 0
                Dim iTotalLength As Integer = CType(iMen.Length, Integer)
                ReDim iByte(iTotalLength - 1)
                iMen.Read(iByte, 0, iTotalLength)

                ' UTF-8 matches the encoding that the StreamWriter in EncryptString used.
                Return System.Text.Encoding.UTF8.GetString(iByte)

            Finally
                iStream.Close()
            End Try


        Finally
            iMen.Close()
        End Try

    End Function

    Public Shared Function DecryptString2(ByVal AString As String) As String

        If AString = String.Empty Then Return AString

        Dim iByte() As Byte
        '----------------------------------------------------
        Dim iMen As MemoryStream = Nothing
        Dim iStream As CryptoStream = Nothing

        '******************************************
        '* Key and IV can be pulled in by BinaryReader()
        Dim iTransform As ICryptoTransform = mProvider.CreateDecryptor()
        '******************************************

        Try
            iByte = Convert.FromBase64String(AString)
        Catch ex As Exception
            Return Nothing
        End Try

        Try
            iMen = New MemoryStream()

            Try
                iStream = New CryptoStream(iMen, iTransform, CryptoStreamMode.Write)
                iStream.Write(iByte, 0, iByte.Length - 1)
                iStream.FlushFinalBlock()

                iMen.Position = 0
                Dim iTotalLength As Integer = CType(iMen.Length, Integer)
                ReDim iByte(iTotalLength - 1)
                iMen.Read(iByte, 0, iTotalLength)
                ' iMsg starts as Nothing, which Visual Basic concatenates as an empty string, so a
                ' plaintext of zero bytes returns Nothing rather than an empty string.
                Dim iMsg As String = Nothing
                Dim i As Integer
                For i = 0 To iTotalLength - 1
                    ' Each byte becomes exactly one character through Chr; bytes below 128 map to
                    ' the same ASCII character.
                    iMsg += Chr(iByte(i))
                Next

                Return iMsg

            Finally
                iStream.Close()
            End Try


        Finally
            iMen.Close()
        End Try


    End Function

End Class
