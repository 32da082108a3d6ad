Imports System.Drawing.Imaging

''' <summary>
''' Saves pictures as JPEG files at a chosen quality (0 to 100).
''' </summary>
Public Module Jpeg
    Public Sub SaveJpeg(ByVal path As String, ByVal img As Image, ByVal quality As Long)
        Dim codec = ImageCodecInfo.GetImageEncoders().First(Function(c) c.MimeType = "image/jpeg")
        Using params As New EncoderParameters(1)
            params.Param(0) = New EncoderParameter(Encoder.Quality, quality)
            img.Save(path, codec, params)
        End Using
    End Sub
End Module
