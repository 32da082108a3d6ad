' Reads a whole web response body into a string, prints it to the debug output, and deserializes
' it as JSON or XML into the requested type. The JSON reader for `WebResponse` first cleans the
' text: it cuts out one malformed "send_time" field and turns escaped double quotes into single
' quotes. The XML readers differ only in the namespace handed to `XmlSerializer`.
Imports System.Net
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions
Public Module HttpContentExtensions
    <System.Runtime.CompilerServices.Extension>
    Public Function ReadJsonResponse(Of T)(ByVal response As WebResponse) As T
        ReadJsonResponse = Nothing

        '*** DIAGNOSTICS ****
        Dim receiveStream As IO.Stream = response.GetResponseStream()
        Dim readStream As New IO.StreamReader(receiveStream)

        Dim badStart = """send_time"":""-001"
        Dim str As String = readStream.ReadToEnd()
        If (str.Contains(badStart)) Then
            ' `x` is the position just past the marker. The loop looks for a comma 20 to 25
            ' characters further on and removes everything from the marker's start through that
            ' comma. If the comma is at i = 22, badStart.Length + 23 characters go. With no comma
            ' in that window, the text is left unchanged.
            Dim x = str.IndexOf(badStart) + badStart.Length
            For i As Integer = 20 To 25
                If x + i >= str.Length Then Exit For
                Dim currentPos As String = str.Substring(x + i, 1)
                If currentPos = "," Then
                    Dim wrongPart As String = str.Substring(str.IndexOf(badStart), badStart.Length + i + 1)
                    ' `Replace` removes every occurrence of that exact text, not only the first.
                    str = str.Replace(wrongPart, "")
                    Exit For
                End If
            Next
        End If
        ' A quote escaped by an odd number of backslashes becomes a single quote, keeping the
        ' backslash pairs before it: \" becomes ' and \\\" becomes \\'. An escaped backslash
        ' followed by a real quote, \\", is left alone.
        str = Regex.Replace(str, "(?<!\\)((?:\\\\)*)\\""", "$1'")

        Debug.Print("RESPONSE RECEIVED:")
        Debug.Print(str)
        Debug.Print("=====================================")
        Debug.Print(" ")
        ReadJsonResponse = JsonConvert.DeserializeObject(Of T)(str)
    End Function

    ''' <summary>
    ''' This one has no `Extension` attribute, so it is called as a plain function, not on the
    ''' response.
    ''' </summary>
    Public Function ReadApiCommandxmlResponse(Of T)(ByVal response As WebResponse) As T
        ReadApiCommandxmlResponse = Nothing

        '*** DIAGNOSTICS ****
        Dim receiveStream As IO.Stream = response.GetResponseStream()
        Dim readStream As New IO.StreamReader(receiveStream)

        Dim str As String = readStream.ReadToEnd()
        Debug.Print("RESPONSE RECEIVED:")
        Debug.Print(str)
        Debug.Print("=====================================")
        Debug.Print(" ")

        ' The reader works on the already-read string, because the response stream can only be
        ' consumed once and was drained for the debug print.
        Dim r = Xml.XmlReader.Create(New IO.StringReader(str))
        ' The root element must be in the API command namespace given here, or deserialization
        ' throws.
        Dim mySerializer As Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(GetType(T), "http://www.bomgar.com/namespaces/API/command")
        ReadApiCommandxmlResponse = CType(mySerializer.Deserialize(r), T)
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function ReadApiReportingxmlResponse(Of T)(ByVal response As WebResponse) As T
        ReadApiReportingxmlResponse = Nothing

        '*** DIAGNOSTICS ****
        Dim receiveStream As IO.Stream = response.GetResponseStream()
        Dim readStream As New IO.StreamReader(receiveStream)

        Dim str As String = readStream.ReadToEnd()
        Debug.Print("RESPONSE RECEIVED:")
        Debug.Print(str)
        Debug.Print("=====================================")
        Debug.Print(" ")

        Dim r = Xml.XmlReader.Create(New IO.StringReader(str))
        ' Same as the command reader, but it expects the API reporting namespace.
        Dim mySerializer As Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(GetType(T), "http://www.bomgar.com/namespaces/API/reporting")
        ReadApiReportingxmlResponse = CType(mySerializer.Deserialize(r), T)
    End Function


    ''' <summary>
    ''' Retrieves json result as string when using Https with PATCH requests
    ''' </summary>
    ''' <typeparam name="T">The target class of the returned json string</typeparam>
    ''' <param name="content">The HttpContent</param>
    Public Async Function ReadAsAsync(Of T)(ByVal content As HttpContent) As Task(Of T)
        Dim result As T = Nothing

        '*** DIAGNOSTICS ****
        Dim str = Await content.ReadAsStringAsync
        Debug.Print(" ")
        Debug.Print("=====================================")
        Debug.Print(str)
        Debug.Print("=====================================")
        Debug.Print(" ")

        result = JsonConvert.DeserializeObject(Of T)(str)
        Return result
    End Function
End Module
