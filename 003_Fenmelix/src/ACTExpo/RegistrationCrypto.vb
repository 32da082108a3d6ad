' Encrypts and decrypts text with TripleDES using the key, IV and error mode fixed at
' construction. EncryptString encrypts the UTF-8 bytes of the text and returns them as Base64;
' DecryptString reverses those steps, so it expects Base64 ciphertext made with the same key and
' IV. Each call builds and disposes its own provider, so no cipher state carries over from one
' call to the next.
Imports System.Security.Cryptography
Imports System.IO

Namespace ACTExpo
    ''' <summary>
    ''' TripleDES encryption of registration strings with the key and IV it is given. When
    ''' ThrowOnError is False, a string that can't be encrypted or decrypted gives String.Empty.
    ''' </summary>
    Public Class RegistrationCrypto
        Private ReadOnly _Key As Byte()
        Private ReadOnly _IV As Byte()
        Private ReadOnly _ThrowOnError As Boolean

        Public Sub New(ByVal Key As Byte(), ByVal IV As Byte(), ByVal ThrowOnError As Boolean)
            _Key = Key
            _IV = IV
            _ThrowOnError = ThrowOnError
        End Sub

        Public ReadOnly Property Key() As Byte()
            Get
                Return _Key
            End Get
        End Property

        Public ReadOnly Property IV() As Byte()
            Get
                Return _IV
            End Get
        End Property

        Public Function EncryptString(ByVal AString As String) As String
            ' In VB, = treats Nothing as an empty string, so Nothing also returns String.Empty
            ' here without reaching the cipher.
            If AString = String.Empty Then Return String.Empty
            Try
                Using provider As New TripleDESCryptoServiceProvider()
                    Dim data = Text.Encoding.UTF8.GetBytes(AString)
                    Dim result = provider.CreateEncryptor(_Key, _IV).TransformFinalBlock(data, 0, data.Length)
                    Return Convert.ToBase64String(result)
                End Using
            Catch ex As Exception
                If _ThrowOnError Then Throw
                Return String.Empty
            End Try
        End Function

        Public Function DecryptString(ByVal AString As String) As String
            If AString = String.Empty Then Return String.Empty
            Try
                Using provider As New TripleDESCryptoServiceProvider()
                    ' Text that isn't valid Base64 throws FormatException here, and ciphertext
                    ' that doesn't decrypt to valid padding throws CryptographicException in
                    ' TransformFinalBlock; both reach the Catch.
                    Dim data = Convert.FromBase64String(AString)
                    Dim result = provider.CreateDecryptor(_Key, _IV).TransformFinalBlock(data, 0, data.Length)
                    Return Text.Encoding.UTF8.GetString(result)
                End Using
            Catch ex As Exception
                ' Throw rethrows with the original stack trace; otherwise a failure returns
                ' String.Empty, the same result as an empty input.
                If _ThrowOnError Then Throw
                Return String.Empty
            End Try
        End Function
    End Class
End Namespace
