' Stand-in for the Thrift run-time's transports that 051's callers use
' (Fenmelix.EvernoteConnect.Thrift.Transport): Thrift over HTTP (each flush posts the written call and
' reads the reply) and over a pair of streams (what a server reads from and writes to).
Namespace Thrift.Transport

    Public Class TTransportException
        Inherits IO.IOException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public MustInherit Class TTransport
        Implements IDisposable
        Public MustOverride Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer) As Integer
        Public MustOverride Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer)
        Public Overridable Sub Flush()
        End Sub
        Public Overridable Sub Close()
        End Sub

        ''' <summary>Reads exactly length bytes, or fails when the transport ends first.</summary>
        Public Function ReadAll(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer) As Integer
            Dim got = 0
            While got < length
                Dim n = Read(buffer, offset + got, length - got)
                If n <= 0 Then Throw New TTransportException("Cannot read, the transport ended after " & got & " of " & length & " bytes.")
                got += n
            End While
            Return got
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>Thrift over HTTP: calls are gathered until Flush, which posts them to the address
    ''' (application/x-thrift) and keeps the reply's body for the reads that follow.</summary>
    Public Class THttpClient
        Inherits TTransport

        Public ReadOnly Property Uri As Uri
        Public Property CustomHeaders As New Dictionary(Of String, String)
        Private Output As New IO.MemoryStream()
        Private Input As IO.Stream = New IO.MemoryStream()

        Public Sub New(ByVal uri As Uri)
            Me.Uri = uri
        End Sub

        Public Overrides Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer) As Integer
            Return Input.Read(buffer, offset, length)
        End Function

        Public Overrides Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer)
            Output.Write(buffer, offset, length)
        End Sub

        Public Overrides Sub Flush()
            Dim body = Output.ToArray()
            Output = New IO.MemoryStream()
            Dim request = CType(Net.WebRequest.Create(Uri), Net.HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/x-thrift"
            request.Accept = "application/x-thrift"
            For Each header In CustomHeaders
                request.Headers(header.Key) = header.Value
            Next
            request.ContentLength = body.Length
            Using s = request.GetRequestStream()
                s.Write(body, 0, body.Length)
            End Using
            Dim reply As New IO.MemoryStream()
            Try
                Using response = request.GetResponse(), s = response.GetResponseStream()
                    s.CopyTo(reply)
                End Using
            Catch ex As Net.WebException
                Throw New TTransportException(ex.Message)
            End Try
            reply.Position = 0
            Input = reply
        End Sub
    End Class

    ''' <summary>Reads from one stream and writes to another (a server's request and reply).</summary>
    Public Class TStreamTransport
        Inherits TTransport

        Private ReadOnly InputStream, OutputStream As IO.Stream

        Public Sub New(ByVal inputStream As IO.Stream, ByVal outputStream As IO.Stream)
            Me.InputStream = inputStream
            Me.OutputStream = outputStream
        End Sub

        Public Overrides Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer) As Integer
            Return InputStream.Read(buffer, offset, length)
        End Function

        Public Overrides Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer)
            OutputStream.Write(buffer, offset, length)
        End Sub

        Public Overrides Sub Flush()
            OutputStream.Flush()
        End Sub
    End Class
End Namespace
