' Stands in for Excel's automation object Font: the font of a range's cells (ClosedXML's), its name, size,
' styles and colour (Excel's colour number: red + green * 256 + blue * 65536).
Namespace Excel
    Public Class Font
        Private ReadOnly Style As IXLFont

        Friend Sub New(ByVal style As IXLFont)
            Me.Style = style
        End Sub

        Public Property Name As String
            Get
                Return Style.FontName
            End Get
            Set(ByVal value As String)
                Style.FontName = value
            End Set
        End Property

        Public Property Size As Double
            Get
                Return Style.FontSize
            End Get
            Set(ByVal value As Double)
                Style.FontSize = value
            End Set
        End Property

        Public Property Bold As Boolean
            Get
                Return Style.Bold
            End Get
            Set(ByVal value As Boolean)
                Style.Bold = value
            End Set
        End Property

        Public Property Italic As Boolean
            Get
                Return Style.Italic
            End Get
            Set(ByVal value As Boolean)
                Style.Italic = value
            End Set
        End Property

        Public Property Strikethrough As Boolean
            Get
                Return Style.Strikethrough
            End Get
            Set(ByVal value As Boolean)
                Style.Strikethrough = value
            End Set
        End Property

        ''' <summary>Single underline when set to True (or xlUnderlineStyleSingle, 2); none for False or xlNone.</summary>
        Public Property Underline As Object
            Get
                Return Style.Underline <> XLFontUnderlineValues.None
            End Get
            Set(ByVal value As Object)
                Style.Underline = If(TypeOf value Is Boolean AndAlso CBool(value) OrElse Not TypeOf value Is Boolean AndAlso CInt(value) = 2, XLFontUnderlineValues.Single, XLFontUnderlineValues.None)
            End Set
        End Property

        Public Property Color As Integer
            Get
                Dim c = Style.FontColor.Color
                Return c.R + c.G * 256 + c.B * 65536
            End Get
            Set(ByVal value As Integer)
                Style.FontColor = XLColor.FromArgb(value And 255, (value >> 8) And 255, (value >> 16) And 255)
            End Set
        End Property
    End Class
End Namespace
