Imports Act.Framework

Imports Act.Framework.Contacts
Imports Act.Shared.Collections

Imports Act.UI.Forms
Imports DevComponents.DotNetBar


Namespace ACTExpo


''' <summary>
''' Extends the Crypto class with string extension
''' </summary>
''' <remarks></remarks>
Public Class Crypto2
    Inherits Crypto

    ''' <summary>
    ''' An extension of the EncryptString method, aiming to protect more digital letters when the character takes more than one digit to be represented
    ''' </summary>
    ''' <param name="toBeEncrypted"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Shadows Function EncryptString(ByVal toBeEncrypted As String) As String
        ' Returns Nothing for an empty input. VB compares Nothing as equal to String.Empty, so
        ' Nothing also returns Nothing.
        Dim tempStr As String = Nothing
        Dim i As Integer
        If toBeEncrypted <> String.Empty Then
            Dim toBeEncryptedList As New List(Of String)
            Dim toBeEncryptedList2 As New List(Of String)

            Dim toBeEncryptedString As String

            'break string to chararray 
            For i = 0 To toBeEncrypted.Length - 1
                toBeEncryptedList.Add(toBeEncrypted.Substring(i, 1))
            Next


            'read chars as integer 
            For i = 0 To toBeEncryptedList.Count - 1
                ' Each character becomes its decimal code as text, e.g. "A" becomes "65". Codes
                ' can differ in digit count.
                toBeEncryptedList2.Add(Asc(toBeEncryptedList(i)).ToString)
            Next

            ' The separator lets codes of different lengths be split apart again, e.g. "AB"
            ' becomes "65" & Chr(8) & "66" before the base encryption.
            toBeEncryptedString = Join(toBeEncryptedList2.ToArray, Chr(8)) 'convert back into String (with separator Chr(8) (back space))

            tempStr = Crypto.EncryptString(toBeEncryptedString)
        End If

        Return tempStr
    End Function

    ''' <summary>
    ''' An extension of the DecryptString method, reversing the EncryptString method in this class.
    ''' </summary>
    ''' <param name="encrypted"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Shadows Function DecryptString(ByVal encrypted As String) As String
        Dim tempStr As String = Nothing
        Dim decTemp As String = Crypto.DecryptString2(encrypted)
        Dim toBeEncryptedList As New List(Of String)
        Dim toBeEncryptedList2 As New List(Of String)
        ' The code list is split on the same Chr(8) separator that EncryptString inserts.
        Dim s() As String = decTemp.Split(Chr(8))
        toBeEncryptedList2.AddRange(s)
        Dim i As Integer
        For i = 0 To toBeEncryptedList2.Count - 1
            ' Empty pieces are skipped, so a decrypted empty string produces no characters.
            If toBeEncryptedList2(i) <> String.Empty Then
                ' Chr reverses the Asc step, e.g. "66" becomes "B".
                toBeEncryptedList.Add(Chr(CInt(toBeEncryptedList2(i))))
            End If
        Next
        ' Returns Nothing when no character codes were recovered, mirroring EncryptString on empty
        ' input.
        If toBeEncryptedList.Count > 0 Then
            tempStr = Join(toBeEncryptedList.ToArray, "")
        End If
        Return tempStr
    End Function

End Class

End Namespace
