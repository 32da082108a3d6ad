''' <summary>
''' Copies this file from its current position into another stream in fixed-size chunks, stopping
''' when Read returns zero.
''' </summary>
Public Class ExtendedFileStream
    Inherits System.IO.FileStream

    Sub New(ByVal path As String, ByVal mode As IO.FileMode)
        MyBase.New(path, mode)
    End Sub

    Public Sub CopyTo(output As System.IO.Stream)
        ' An upper bound of 16383 gives a 16,384-byte buffer.
        Dim buffer As Byte() = New Byte(16383) {}
        Dim bytesRead As Integer

        bytesRead = Read(buffer, 0, buffer.Length)
        Do While bytesRead > 0
            output.Write(buffer, 0, bytesRead)
            bytesRead = Read(buffer, 0, buffer.Length)
        Loop
    End Sub
End Class
