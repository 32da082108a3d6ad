Imports System.Security.Cryptography
Imports System.Convert
Imports System.IO

Public Class Crypto
    Private Shared mProvider As New TripleDESCryptoServiceProvider() With { _
            .Key = New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}, _
            .IV = New Byte() {56, 232, 13, 47, 109, 102, 87, 211} _
        }

#Region " fonctions de chiffrement/déchiffrement "

    ''' <summary>
    ''' Encrypt the file given in parameter using the PlainFilePath object
    ''' and save the ciphered data into EncryptedFilePath.
    ''' </summary>
    ''' <param name="PlainFilePath">File to be encrypted (plain or unencrypted file)</param>
    ''' <param name="EncryptedFilePath">File to be written (ciphered or encrypted file)</param>
    Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
        ' Cree le transformateur a utiliser
        Dim ce As ICryptoTransform = mProvider.CreateEncryptor
        Dim InputStream As New BinaryReader(File.OpenRead(PlainFilePath))
        Dim OutputStream As FileStream = File.Create(EncryptedFilePath)

        ' Cree le stream de sortie
        Dim CryptoStreamData As New CryptoStream(OutputStream, _
                                                 ce, _
                                                 CryptoStreamMode.Write)

        ' Variable pour contenir un octet du fichier televerse
        Dim bin As Byte = 0

        ' a la fin du fichier, ReadByte leve EndOfStreamException et on sort de la boucle
        Try
            Do
                ' Lecture d'un octet du fichier
                bin = CType(InputStream.ReadByte(), Byte)

                ' Maintenant, ecriture de cet octet dans le stream chiffre
                CryptoStreamData.WriteByte(bin)

            Loop

        Catch ex As EndOfStreamException
            ' Bail, on a fini .. si on est ici, c'est qu'on a lu plus
            ' que la taille du fichier :)

            ' Vidage (on lui ordonne de ne pas revenir a la methode
            ' appelante tant qu'elle n'a pas vide son buffer)
            CryptoStreamData.FlushFinalBlock()
            CryptoStreamData.Flush()

        End Try

        ' Fermeture du stream de sortie
        CryptoStreamData.Close()

        ' Fermeture du stream de lecture;
        InputStream.Close()
    End Sub
    ''' <summary>
    ''' Decrypt the file given in parameter using the EncryptedFilePath object
    ''' and save the deciphered/decoded data into DecryptedFilePath.
    ''' </summary>
    ''' <param name="EncryptedFilePath">File to be decrypted (ciphered or encrypted file)</param>
    ''' <param name="DecryptedFilePath">File to be written (deciphered or decrypted file)</param>
    Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)
        ' Cree le transformateur a utiliser
        Dim ce As ICryptoTransform = mProvider.CreateDecryptor

        ' Cree le stream de lecture dechiffre
        Dim CryptoStreamData As New CryptoStream(File.OpenRead(EncryptedFilePath), ce, CryptoStreamMode.Read)

        ' Variable pour contenir un octet du fichier lu
        Dim bin As Byte = 0

        Dim InputStream As New BinaryReader(CryptoStreamData)
        Dim OutputStream As New BinaryWriter(File.Create(DecryptedFilePath))

        ' a la fin du fichier, ReadByte leve EndOfStreamException et on sort de la boucle
        Try
            Do
                ' Lecture d'un octet du fichier
                bin = CType(InputStream.ReadByte(), Byte)

                ' Maintenant, ecriture de cet octet dans le stream dechiffre
                OutputStream.Write(bin)

            Loop
        Catch ex As EndOfStreamException
            ' Bail, on a fini .. si on est ici, c'est qu'on a lu plus
            ' que la taille du fichier :)

            ' Vidage (on lui ordonne de ne pas revenir a la methode
            ' appelante tant qu'elle n'a pas vide son buffer)
            OutputStream.Flush()
        End Try

        ' Fermeture du stream de sortie
        OutputStream.Close()

        ' Fermeture du stream de lecture;
        InputStream.Close()
    End Sub
    ''' <summary>
    ''' Fonction de chiffrement d'un string
    ''' </summary>
    ''' <param name="AString">string a encrypter</param>
    Public Shared Function EncryptString(ByVal AString As String) As String
        If AString = String.Empty Then Return AString
        AString = Reformat(AString)
        Dim b As Byte()
        Dim ce As ICryptoTransform = mProvider.CreateEncryptor
        Using MyStream As New MemoryStream
            Using CryptoStreamData As _
                    New CryptoStream(MyStream, _
                                     ce, _
                                     CryptoStreamMode.Write)
                Using StreamWriterData As New StreamWriter(CryptoStreamData)
                    ' transfert de la chaine
                    StreamWriterData.Write(AString)

                    ' copie du stream memoire vers le stream crypto
                    StreamWriterData.Flush()
                    CryptoStreamData.FlushFinalBlock()

                    ' mise a jour de la position
                    MyStream.Position = 0

                    ' copie du stream memoire dans le tableau d'octets
                    b = New Byte(CInt(MyStream.Length)) {}
                    MyStream.Read(b, 0, CInt(MyStream.Length))

                    Return ToBase64String(b, 0, b.Length)
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Fonction de dechiffrement d'un string
    ''' </summary>
    ''' <param name="AString">string a decrypter</param>
    Public Shared Function DecryptString(ByVal AString As String) As String
        If AString = String.Empty Then Return AString

        Dim b As Byte() = FromBase64String(AString)
        Dim l_length As Integer
        Using MyStream As New MemoryStream
            Using LeStream As _
                New CryptoStream(MyStream, _
                                 mProvider.CreateDecryptor, _
                                 CryptoStreamMode.Write)
                LeStream.Write(b, 0, b.Length - 1)
                LeStream.FlushFinalBlock()

                MyStream.Position = 0
                l_length = CInt(MyStream.Length)
                ReDim b(l_length - 1)
                MyStream.Read(b, 0, l_length)

                Dim retval As String
                For i As Integer = 0 To l_length - 1
                    retval &= Chr(b(i))
                Next
                Return Deformat(retval)
            End Using
        End Using

    End Function

#End Region

#Region "Fonction pour le chiffrement ROT13"
    ''' <summary>
    ''' Fonction pour le chiffrement ROT13
    ''' </summary>
    ''' <param name="sInputText">string a encrypter</param>
    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
        Dim iCount As Int32
        Dim rstrOutPutText As String
        Dim iValue As Int32
        For iCount = 1 To sInputText.Length
            iValue = Asc(Mid(sInputText, iCount, 1))
            'Caps
            Select Case CInt(iValue)
                Case 65 To 91 - 1
                    iValue = iValue + 13
                    If iValue >= 91 Then
                        iValue = iValue - 26
                    End If
                    rstrOutPutText = rstrOutPutText & CStr(Chr(iValue))
                    'Smalls
                Case 97 To 123 - 1
                    iValue = iValue + 13
                    If iValue >= 123 Then
                        iValue = iValue - 26
                    End If
                    rstrOutPutText = rstrOutPutText & CStr(Chr(iValue))
                Case Else
                    rstrOutPutText = rstrOutPutText & CStr(Chr(iValue))
            End Select
        Next
        Return rstrOutPutText
    End Function
#End Region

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
