''' <summary>
''' Adds a reversible encoding on top of Crypto. EncryptString replaces each character with its Asc
''' code as decimal text, joins the codes with Chr(8) and encrypts the result; for example, "Ab"
''' becomes "65", Chr(8), "98". DecryptString decrypts with DecryptString2, splits on Chr(8) and
''' rebuilds each character with Chr. The intermediate text holds only ASCII digits and Chr(8), so
''' the one-byte-per-character mapping restores it exactly. Empty input gives Nothing.
''' </summary>
Public Class Crypto2
    Inherits AlleVo.Crypto

    Public Overloads Shared Function EncryptString(ByVal toBeEncrypted As String) As String
        Dim Returned As String = Nothing

        If toBeEncrypted <> String.Empty Then

            Dim PlainChar As New List(Of String)
            Dim AscChar As New List(Of String)

            Dim I As Integer
            For I = 0 To toBeEncrypted.Length - 1
                PlainChar.Add(toBeEncrypted.Substring(I, 1))
            Next

            For I = 0 To PlainChar.Count - 1
                AscChar.Add(Asc(PlainChar.Item(I)).ToString)
            Next

            Dim PreEncrypted As String = Join(AscChar.ToArray, Chr(8))

            Returned = Crypto.EncryptString(PreEncrypted)

        End If

        EncryptString = Returned

    End Function

    Public Overloads Shared Function DecryptString(ByVal encrypted As String) As String
        Dim Returned As String = Nothing

        Dim PreDecrypted As String = Crypto.DecryptString2(encrypted)

        Dim AscChar As New List(Of String)
        Dim PlainChar As New List(Of String)

        PlainChar.AddRange(PreDecrypted.Split(Chr(8)))

        Dim I As Integer
        For I = 0 To PlainChar.Count - 1
            If PlainChar(I) <> String.Empty Then
                AscChar.Add(Chr(CInt(PlainChar(I))))
            End If
        Next

        If AscChar.Count > 0 Then
            Returned = Join(AscChar.ToArray, String.Empty)
        End If

        DecryptString = Returned


    End Function

End Class
