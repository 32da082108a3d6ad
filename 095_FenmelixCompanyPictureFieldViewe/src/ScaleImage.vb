' Draws one image shrunk to fit the control minus a 10-pixel margin, keeps its aspect ratio, and
' centers it over a fill of BackColor. Setting Image, or its alias a, and resizing the control
' both invalidate so OnPaint redraws.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class ScaleImage

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private scale_image As Image

    <DefaultValue(GetType(Image), "None")> _
    Public Property [Image]() As Image
        Get
            Return scale_image
        End Get
        Set(ByVal Value As Image)
            scale_image = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>The picture, under the name most viewers set it by.</summary>
    <Browsable(False)> Public Property a() As Image
        Get
            Return Me.Image
        End Get
        Set(ByVal Value As Image)
            Me.Image = Value
        End Set
    End Property

    ''' <summary>
    ''' With no image only the base paint happens; any exception during drawing is discarded.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)
        Dim bmp As Bitmap
        Dim grafik As Graphics
        Try
            If scale_image Is Nothing Then
                Exit Sub
            End If

            'definieren des zu zeichnenden Bereiches
            Dim dest As Rectangle = New Rectangle(0, 0, Width, Height)

            Dim imageHeight, imageWidth As Integer
            'berechnen der Bildhöhe und breite
            imageWidth = scale_image.Width
            imageHeight = scale_image.Height

            Dim picY As Integer = 0
            Dim picX As Integer = 0

            Using backBrush As New SolidBrush(Me.BackColor)
                pe.Graphics.FillRectangle(backBrush, dest)
            End Using

            ' Example: a 300 by 300 image in a 210 by 160 control gets limits of 200 by 150. The
            ' width step yields 200 by 200, then the height step yields 150 by 150. Centering
            ' gives picX = 105 - 75 = 30 and picY = 80 - 75 = 5.
            ImageResize(imageWidth, imageHeight, Width - 10, Height - 10)

            picY = CInt((Height / 2) - (imageHeight / 2))
            picX = CInt((Width / 2) - (imageWidth / 2))

            pe.Graphics.DrawImage(scale_image, picX, picY, imageWidth, imageHeight)
            If grafik IsNot Nothing Then grafik.Dispose()
            If bmp IsNot Nothing Then bmp.Dispose()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Only shrinks, never enlarges. Width is fitted first, then height, and each step scales the
    ''' other side by the same ratio to keep the proportions.
    ''' </summary>
    Private Sub ImageResize(ByRef imageWidth As Integer, ByRef imageHeight As Integer, ByVal maxWidth As Integer, ByVal maxHeight As Integer)
        If imageWidth > maxWidth Then
            imageHeight = CInt(imageHeight * (maxWidth / imageWidth))
            imageWidth = maxWidth
        End If

        If imageHeight > maxHeight Then
            imageWidth = CInt(imageWidth * (maxHeight / imageHeight))
            imageHeight = maxHeight
        End If

    End Sub

    ''' <summary>
    ''' Layout depends on size, so every resize forces a full repaint.
    ''' </summary>
    Private Sub ScaleImage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Invalidate()
    End Sub
End Class
