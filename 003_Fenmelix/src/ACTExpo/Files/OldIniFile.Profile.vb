Imports System.Text

Namespace ACTExpo.Files
    ''' <summary>
    ''' The Win32 profile functions OldIniFile calls, in managed code so that they work where
    ''' kernel32 isn't there (Mono): an INI file of "[section]" lines and "key=value" lines, names
    ''' matched without regard to case. A write that fails returns 0, a read of a missing file gives
    ''' the default.
    ''' </summary>
    Partial Public Class OldIniFile
        Private Shared Function ReadLines(ByVal file As String) As List(Of String)
            Return If(IO.File.Exists(file), IO.File.ReadAllLines(file).ToList(), New List(Of String))
        End Function

        ''' <summary>The line of the section's header and the line after its last line; -1 when missing.</summary>
        Private Shared Function SectionRange(ByVal lines As List(Of String), ByVal section As String, ByRef [end] As Integer) As Integer
            Dim start = lines.FindIndex(Function(l) String.Equals(l.Trim(), "[" & section & "]", StringComparison.OrdinalIgnoreCase))
            [end] = start
            If start < 0 Then Return -1
            [end] = lines.FindIndex(start + 1, Function(l) l.Trim().StartsWith("["))
            If [end] < 0 Then [end] = lines.Count
            Return start
        End Function

        ''' <summary>The key lines of a section, by line number.</summary>
        Private Shared Function KeyLines(ByVal lines As List(Of String), ByVal section As String) As List(Of Integer)
            Dim [end] As Integer
            Dim start = SectionRange(lines, section, [end])
            If start < 0 Then Return New List(Of Integer)
            Return Enumerable.Range(start + 1, [end] - start - 1).Where(Function(i) lines(i).Contains("=") AndAlso Not lines(i).TrimStart().StartsWith(";")).ToList()
        End Function

        ''' <summary>The line of the key in the section, -1 when missing.</summary>
        Private Shared Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
            For Each i In KeyLines(lines, section)
                If String.Equals(KeyOf(lines(i)), key, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Private Shared Function KeyOf(ByVal line As String) As String
            Return line.Substring(0, line.IndexOf("="c)).Trim()
        End Function

        Private Shared Function ValueOf(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As String
            Dim i = FindKey(lines, section, key)
            Return If(i < 0, Nothing, lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim())
        End Function

        Private Shared Function Save(ByVal lines As List(Of String), ByVal file As String) As Integer
            Try
                IO.File.WriteAllLines(file, lines)
                Return 1
            Catch ex As Exception
                Return 0
            End Try
        End Function

        Private Shared Function GetPrivateProfileInt(ByVal section As String, ByVal key As String, ByVal [default] As Integer, ByVal file As String) As Integer
            Dim value As Integer
            Return If(Integer.TryParse(ValueOf(ReadLines(file), section, key), value), value, [default])
        End Function

        Private Shared Function GetPrivateProfileString(ByVal section As String, ByVal key As String, ByVal [default] As String, ByVal result As StringBuilder, ByVal size As Integer, ByVal file As String) As Integer
            Dim value = If(ValueOf(ReadLines(file), section, key), If([default], ""))
            result.Length = 0
            result.Append(Left(value, size - 1))
            Return result.Length
        End Function

        ''' <summary>With no key, the section's key names, each ended by a null.</summary>
        Private Shared Function GetPrivateProfileString(ByVal section As String, ByVal key As String, ByVal [default] As String, ByVal result() As Char, ByVal size As Integer, ByVal file As String) As Integer
            Dim lines = ReadLines(file)
            Dim text = If(key Is Nothing, String.Concat(KeyLines(lines, section).Select(Function(i) KeyOf(lines(i)) & vbNullChar)), If(ValueOf(lines, section, key), If([default], "")))
            text = Left(text, size - 1)
            text.CopyTo(0, result, 0, text.Length)
            Return text.Length
        End Function

        ''' <summary>The section names, each ended by a null.</summary>
        Private Shared Function GetPrivateProfileSectionNames(ByVal result() As Byte, ByVal size As Integer, ByVal file As String) As Integer
            Dim text = String.Concat(ReadLines(file).Where(Function(l) l.Trim().StartsWith("[") AndAlso l.Trim().EndsWith("]")).Select(Function(l) l.Trim().Trim("["c, "]"c) & vbNullChar))
            Dim bytes = Encoding.ASCII.GetBytes(Left(text, size - 1))
            bytes.CopyTo(result, 0)
            Return bytes.Length
        End Function

        ''' <summary>Sets the key's value; no value removes the key, no key the whole section.</summary>
        Private Shared Function WritePrivateProfileString(ByVal section As String, ByVal key As String, ByVal value As String, ByVal file As String) As Integer
            Dim lines = ReadLines(file)
            Dim [end] As Integer
            Dim start = SectionRange(lines, section, [end])
            If key Is Nothing Then
                If start >= 0 Then lines.RemoveRange(start, [end] - start)
                Return Save(lines, file)
            End If
            Dim i = FindKey(lines, section, key)
            If value Is Nothing Then
                If i >= 0 Then lines.RemoveAt(i)
            ElseIf i >= 0 Then
                lines(i) = key & "=" & value
            ElseIf start >= 0 Then
                lines.Insert([end], key & "=" & value)
            Else
                lines.Add("[" & section & "]")
                lines.Add(key & "=" & value)
            End If
            Return Save(lines, file)
        End Function

        ''' <summary>Replaces the section's lines by the null-separated "key=value" lines; none removes it.</summary>
        Private Shared Function WritePrivateProfileSection(ByVal section As String, ByVal text As String, ByVal file As String) As Integer
            WritePrivateProfileString(section, Nothing, Nothing, file)
            If text Is Nothing Then Return 1
            Dim lines = ReadLines(file)
            lines.Add("[" & section & "]")
            lines.AddRange(text.Split(ControlChars.NullChar).Where(Function(l) l <> ""))
            Return Save(lines, file)
        End Function
    End Class
End Namespace
