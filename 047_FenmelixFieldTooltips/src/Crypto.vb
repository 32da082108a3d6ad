' Encrypts and decrypts files and strings with one shared Triple DES provider, plus a ROT13 letter
' rotation. The shared constructor fixes the key and IV before any member runs, so each encryptor
' or decryptor created later uses the same pair. EncryptFile pairs with DecryptFile, and
' EncryptString with DecryptString, whose input is Base64 text.
Option Strict On

Imports System
Imports System.IO
Imports System.Security.Cryptography


Public Class Crypto

    Private Shared mProvider As TripleDESCryptoServiceProvider

    ''' <summary>
    ''' Runs once, before Crypto is first used. Triple DES needs a 16- or 24-byte key and an 8-byte
    ''' IV to match its 8-byte block, and other sizes make these setters throw.
    ''' </summary>
    Shared Sub New()
        ' Doubt this is needed, but it is better to
        ' set up the provider in the shared initializer
        mProvider = New TripleDESCryptoServiceProvider
        ' placeholder values
        mProvider.Key = New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}
        mProvider.IV = New Byte() {1, 2, 3, 4, 5, 6, 7, 8}
    End Sub

    Public Sub EncryptFile(ByVal PlainFilePath As String, _
                           ByVal EncryptedFilePath As String)
        Dim enc As ICryptoTransform = mProvider.CreateEncryptor()
        Dim br As BinaryReader = New BinaryReader(File.OpenRead(PlainFilePath))
        Dim fs As FileStream = File.OpenWrite(EncryptedFilePath)
        Dim cs As CryptoStream = New CryptoStream(fs, enc, _
                                  CryptoStreamMode.Write)
        Dim bytIn As Byte

        ' The loop has no end-of-file test. It stops when ReadByte throws at the end of the input,
        ' and the Catch then pads and writes the last block, so even an empty file yields 8 bytes
        ' of ciphertext.
        Try
            Do
                bytIn = br.ReadByte
                cs.WriteByte(bytIn)
            Loop
        Catch
            cs.FlushFinalBlock()
            cs.Flush()
        End Try

        ' Close CryptoStream, BinaryReader
        cs.Close()
        ' Closing cs above also closed fs beneath it, and this call releases the plaintext file.
        br.Close()
    End Sub

    Public Sub DecryptFile(ByVal EncryptedFilePath As String, _
                           ByVal DecryptedFilePath As String)
        Dim dec As ICryptoTransform = mProvider.CreateDecryptor()
        Dim cs As CryptoStream = New CryptoStream( _
                                File.OpenRead(EncryptedFilePath), _
                                dec, CryptoStreamMode.Read)
        Dim br As BinaryReader = New BinaryReader(cs)
        Dim bw As BinaryWriter = New _
                    BinaryWriter(File.OpenWrite(DecryptedFilePath))
        Dim bytIn As Byte

        ' This uses the same pattern as EncryptFile: ReadByte throws at the end of the decrypted
        ' data, after the CryptoStream has stripped the padding.
        Try
            Do
                bytIn = br.ReadByte
                bw.Write(bytIn)
            Loop
        Catch
            bw.Flush()
        End Try

        ' Close BinaryWriter, CryptoStream, FileStream
        bw.Close()
        br.Close()
    End Sub


    Public Shared Function EncryptString(ByVal AString As String) As String
        'encrypts a string
        Dim ms As MemoryStream
        Dim bit() As Byte

        ' Nothing also equals String.Empty under VB string comparison, so both come back
        ' unchanged.
        If AString = String.Empty Then Return AString

        Dim Enc As ICryptoTransform = mProvider.CreateEncryptor()
        Dim sr As StreamWriter
        Dim cs As CryptoStream

        Try
            ms = New MemoryStream
            Try
                cs = New CryptoStream(ms, Enc, CryptoStreamMode.Write)
                Try
                    sr = New StreamWriter(cs)
                    sr.Write(AString)
                    sr.Flush()
                    ' sr.Flush has to come first because it pushes the buffered characters into
                    ' cs. Only then can FlushFinalBlock pad and write the final block; in the
                    ' other order the tail of the text would be lost.
                    cs.FlushFinalBlock()
                    ms.Position = 0

                    'Read completed encrypted value into a byte() and
                    'Convert the byte() to Base64String and Return it
                    ReDim bit(CInt(ms.Length))
                    ms.Read(bit, 0, CInt(ms.Length))

                    Return Convert.ToBase64String(bit, 0, bit.Length)
                Finally
                    sr.Close()
                End Try
            Finally
                cs.Close()
            End Try
        Finally
            ms.Close()
        End Try
    End Function

    Public Shared Function DecryptString(ByVal AString As String) As String
        'decrypts a string
        Dim ms As MemoryStream
        Dim bit() As Byte
        Dim cs As CryptoStream
        Dim UB As Integer
        Dim Dec As ICryptoTransform

        If AString = String.Empty Then Return AString

        Dim I As Integer

        ' Malformed Base64 throws FormatException here, before any stream is opened.
        bit = Convert.FromBase64String(AString)

        Try
            ms = New MemoryStream
            Try
                Dec = mProvider.CreateDecryptor()
                cs = New CryptoStream(ms, Dec, CryptoStreamMode.Write)
                cs.Write(bit, 0, bit.Length - 1)
                cs.FlushFinalBlock()
                ms.Position = 0

                'Read the whole decrypted value into a byte()
                UB = CInt(ms.Length)
                ReDim bit(UB - 1)
                ms.Read(bit, 0, UB)

                For I = 0 To UB - 1
                    ' Each plaintext byte becomes one character through Chr. The text builds up in
                    ' the function's implicit return variable, which starts as Nothing.
                    DecryptString &= Chr(CInt(bit(I)))
                Next
                Return DecryptString
            Finally
                cs.Close()
            End Try
        Finally
            ms.Close()
        End Try
    End Function

    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
        'rot13 encrypts/decrypts depending on sInputText value
        Dim idx As Integer        ' Counter variable
        Dim sEncryptDecryptText As String
        Dim sTempChar As String

        For idx = 1 To sInputText.Length
            sTempChar = CStr(Asc(Mid(sInputText, idx, 1)))
            If CInt(sTempChar) >= 65 And CInt(sTempChar) < 91 Then
                sTempChar = CStr(CInt(sTempChar) + 13)          ' Add 13
                ' Worked example: 'N' is 78, and adding 13 gives 91, which is past 'Z', so 26 is
                ' taken off to reach 65, 'A'. Because 13 + 13 = 26, applying the function twice
                ' restores the input.
                If CInt(sTempChar) >= 91 Then sTempChar = CStr(CInt(sTempChar) - 26)  ' Sub 26
                sEncryptDecryptText = sEncryptDecryptText & Chr(CInt(sTempChar))
            ElseIf CInt(sTempChar) >= 97 And CInt(sTempChar) < 123 Then
                sTempChar = CStr(CInt(sTempChar) + 13)          ' Add 13
                If CInt(sTempChar) >= 123 Then sTempChar = CStr(CInt(sTempChar) - 26) ' Sub 26
                sEncryptDecryptText = sEncryptDecryptText & Chr(CInt(sTempChar))
            Else
                sEncryptDecryptText = sEncryptDecryptText & Chr(CInt(sTempChar))
            End If
        Next idx

        'return the results
        Return sEncryptDecryptText
    End Function

End Class
