' Encrypts and decrypts data with one shared Triple DES provider, whose fixed key and IV are set
' once in the shared constructor, so every call in the process produces and accepts the same
' ciphertext. The file methods stream a file one byte at a time through a CryptoStream and end
' their loop when BinaryReader.ReadByte throws EndOfStreamException. EncryptString and
' DecryptString are a matched pair: the first Base64-encodes the ciphertext plus one extra
' trailing byte, and the second drops that byte before decrypting. A separate ROT13 routine shifts
' ASCII letters by 13 and is its own inverse.
Imports System.IO
Imports System.Security.Cryptography

Namespace Common
Friend Class Crypto
  ''' <summary>
  ''' Shared by all callers, so the key and IV below apply to files, strings and every value other
  ''' classes store through this class.
  ''' </summary>
  Private Shared mProvider As TripleDESCryptoServiceProvider
  Shared Sub New()
    mProvider = New TripleDESCryptoServiceProvider()
    ' A fixed 16-byte key and an 8-byte IV; changing either makes everything previously encrypted
    ' here, including the registry values and license files read by the other classes, impossible
    ' to decrypt.
    mProvider.Key = New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}
    mProvider.IV = New Byte() {56, 232, 13, 47, 109, 102, 87, 211}
  End Sub

  ''' <summary>
  ''' The loop has no exit condition and ends only through the EndOfStreamException that ReadByte
  ''' throws at the end of the plain file.
  ''' </summary>
  Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
    Dim ITransform As ICryptoTransform = mProvider.CreateEncryptor()
    Dim Writer As CryptoStream = Nothing
    Dim b As Byte
    Dim Reader As New BinaryReader(File.OpenRead(PlainFilePath))
    Try
      Dim OutFile As FileStream = File.Create(EncryptedFilePath)
      Writer = New CryptoStream(OutFile, ITransform, CryptoStreamMode.Write)
      While True
        b = Reader.ReadByte()
        Writer.WriteByte(b)
      End While
    Catch ex As EndOfStreamException
      ' FlushFinalBlock writes the last padded block; without it the final partial block of the
      ' plain file would be lost.
      Writer.FlushFinalBlock()
      Writer.Flush()
    Finally
      Reader.Close()
      ' Closing the CryptoStream also closes the output FileStream it wraps.
      If Writer IsNot Nothing Then Writer.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Decryption happens as the reader pulls bytes through the CryptoStream, which strips the
  ''' padding at the end of the encrypted file.
  ''' </summary>
  Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)
    Dim ITransform As ICryptoTransform = mProvider.CreateDecryptor()
    Dim Reader As New BinaryReader(New CryptoStream(File.OpenRead(EncryptedFilePath), ITransform, CryptoStreamMode.Read))
    Dim Writer As BinaryWriter = Nothing
    Dim b As Byte
    Try
      Writer = New BinaryWriter(File.Create(DecryptedFilePath))
      While True
        b = Reader.ReadByte()
        Writer.Write(b)
      End While
    Catch ex As EndOfStreamException
      Writer.Flush()
    Finally
      ' The nested Finally closes the reader even when closing the writer throws.
      Try
        If Writer IsNot Nothing Then Writer.Close()
      Finally
        Reader.Close()
      End Try
    End Try

  End Sub

  Public Shared Function EncryptString(ByVal AString As String) As String
    ' An empty string is returned unchanged, with no Base64 or encryption, and DecryptString
    ' returns it unchanged as well.
    If AString = String.Empty Then Return AString

    Dim MemoryStream As MemoryStream = Nothing
    Dim buffer As Byte()
    Dim ITransform As ICryptoTransform = mProvider.CreateEncryptor()
    Try
      MemoryStream = New MemoryStream
      Dim CryptoStream As CryptoStream = Nothing
      Try
        CryptoStream = New CryptoStream(MemoryStream, ITransform, CryptoStreamMode.Write)
        Dim StreamWriter As StreamWriter = Nothing

        Try
          StreamWriter = New StreamWriter(CryptoStream)
          StreamWriter.Write(AString)
          StreamWriter.Flush()
          ' The StreamWriter must be flushed first so its buffered text reaches the CryptoStream
          ' before FlushFinalBlock writes the padding.
          CryptoStream.FlushFinalBlock()
          MemoryStream.Position = 0
          ' A VB array bound is the last index, so this buffer has Length + 1 bytes; for 16 bytes
          ' of ciphertext, 17 bytes are Base64-encoded and the last one is zero.
          buffer = New Byte(CInt(MemoryStream.Length)) {}
          MemoryStream.Read(buffer, 0, CInt(MemoryStream.Length))
          Return Convert.ToBase64String(buffer, 0, buffer.Length)
        Finally
          StreamWriter.Close()
        End Try
      Finally
        CryptoStream.Close()
      End Try
    Finally
      MemoryStream.Close()
    End Try
  End Function

  Public Shared Function DecryptString(ByVal AString As String) As String
    If AString = String.Empty Then Return AString
    Dim MemoryStream As MemoryStream = Nothing
    Dim CryptoStream As CryptoStream = Nothing
    Dim Buffer As Byte() = Convert.FromBase64String(AString)
    Try
      MemoryStream = New MemoryStream
      Try
        Dim ITransform As ICryptoTransform = mProvider.CreateDecryptor()
        CryptoStream = New CryptoStream(MemoryStream, ITransform, CryptoStreamMode.Write)
        ' Length - 1 drops the extra trailing byte that EncryptString appended, so only the real
        ' ciphertext is decrypted.
        CryptoStream.Write(Buffer, 0, Buffer.Length - 1)
        CryptoStream.FlushFinalBlock()
        MemoryStream.Position = 0
        Dim returnByteCount As Integer = CInt(MemoryStream.Length)
        Buffer = New Byte(returnByteCount - 1) {}
        MemoryStream.Read(Buffer, 0, returnByteCount)

        Dim ch As Integer
        Dim sNewString As String = ""
        For ch = 0 To returnByteCount - 1
          ' Each decrypted byte becomes one character, so a letter stored as two UTF-8 bytes by
          ' the StreamWriter arrives here as two characters.
          sNewString = sNewString & Chr(Buffer(ch))
        Next

        ' These replacements turn the two-character forms of the listed accented letters back into
        ' single letters; only the letters listed here are mapped.
        sNewString = sNewString.Replace("Ã©", "é") 'e accent aigu
        sNewString = sNewString.Replace("Ã‰", "É") 'E accent aigu
        sNewString = sNewString.Replace("Ã€", "À") 'A accent grave
        sNewString = sNewString.Replace("Ã" & ChrW(&HAD), "í") 'i accent aigu
        sNewString = sNewString.Replace("Ã¡", "á") 'a accent aigu
        sNewString = sNewString.Replace("Ã³", "ó") 'o accent aigu
        sNewString = sNewString.Replace("Ãº", "ú") 'u accent aigu
        sNewString = sNewString.Replace("Ã±", "ñ") 'enne
        sNewString = sNewString.Replace("Ã«", "ë") 'e tréma
        sNewString = sNewString.Replace("Ã‹", "Ë") 'E tréma
        sNewString = sNewString.Replace("Ãª", "ê") 'e accent circonflexe
        sNewString = sNewString.Replace("ÃŠ", "Ê") 'E accent circonflexe
        sNewString = sNewString.Replace("Ã´", "ô") 'o accent circonflexe
        sNewString = sNewString.Replace("Ã¨", "è") 'e accent grave
        sNewString = sNewString.Replace("Ãˆ", "È") 'E accent grave
        sNewString = sNewString.Replace("Ã" & ChrW(&HA0), "à") 'a accent grave
        Return sNewString
      Finally
        CryptoStream.Close()
      End Try
    Finally
      MemoryStream.Close()
    End Try
  End Function

  ''' <summary>
  ''' Example: "A" (65) + 13 gives 78, "N"; "Z" (90) + 13 gives 103, which is 91 or more, so 26 is
  ''' subtracted to give 77, "M". Characters outside A-Z and a-z pass through unchanged.
  ''' </summary>
  Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
    Dim i As Integer
    Dim strNewText As String = ""
    Dim strTemp As String = ""
    For i = 1 To sInputText.Length
      strTemp = Asc(Mid$(sInputText, i, 1))
      If CInt(strTemp) >= 65 And CInt(strTemp) < 91 Then
        strTemp = CInt(strTemp) + 13
        If CInt(strTemp) >= 91 Then strTemp = CInt(strTemp) - 26
        strNewText = strNewText & Chr(CInt(strTemp))
      ElseIf CInt(strTemp) >= 97 And CInt(strTemp) < 123 Then
        strTemp = CInt(strTemp) + 13
        If CInt(strTemp) >= 123 Then strTemp = CInt(strTemp) - 26
        strNewText = strNewText & Chr(CInt(strTemp))
      Else
        strNewText = strNewText & Chr(CInt(strTemp))
      End If
    Next
    Return strNewText
  End Function
End Class
End Namespace
