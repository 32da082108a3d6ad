' Stands in for Excel's automation object Font: the font of a range's cells (ClosedXML's), its name, size,
' styles and colour (Excel's colour number: red + green * 256 + blue * 65536).
Namespace Excel
    Public Class Font
        Private ReadOnly Block As IXLRange

        Friend Sub New(ByVal block As IXLRange)
            Me.Block = block
        End Sub

        ''' <summary>The font of the first cell, which the values are read from.</summary>
        Private ReadOnly Property Style As IXLFont
            Get
                Return Block.FirstCell().Style.Font
            End Get
        End Property

        ''' <summary>Sets the font of each cell.</summary>
        Private Sub ForEachCell(ByVal setting As Action(Of IXLFont))
            For Each cell In Block.Cells()
                setting(cell.Style.Font)
            Next
        End Sub

        Public Property Name As String
            Get
                Return Style.FontName
            End Get
            Set(ByVal value As String)
                ForEachCell(Sub(f) f.FontName = value)
            End Set
        End Property

        Public Property Size As Double
            Get
                Return Style.FontSize
            End Get
            Set(ByVal value As Double)
                ForEachCell(Sub(f) f.FontSize = value)
            End Set
        End Property

        Public Property Bold As Boolean
            Get
                Return Style.Bold
            End Get
            Set(ByVal value As Boolean)
                ForEachCell(Sub(f) f.Bold = value)
            End Set
        End Property

        Public Property Italic As Boolean
            Get
                Return Style.Italic
            End Get
            Set(ByVal value As Boolean)
                ForEachCell(Sub(f) f.Italic = value)
            End Set
        End Property

        Public Property Strikethrough As Boolean
            Get
                Return Style.Strikethrough
            End Get
            Set(ByVal value As Boolean)
                ForEachCell(Sub(f) f.Strikethrough = value)
            End Set
        End Property

        ''' <summary>Single underline when set to True (or xlUnderlineStyleSingle, 2); none for False or xlNone.</summary>
        Public Property Underline As Object
            Get
                Return Style.Underline <> XLFontUnderlineValues.None
            End Get
            Set(ByVal value As Object)
                ForEachCell(Sub(f) f.Underline = If(TypeOf value Is Boolean AndAlso CBool(value) OrElse Not TypeOf value Is Boolean AndAlso CInt(value) = 2, XLFontUnderlineValues.Single, XLFontUnderlineValues.None))
            End Set
        End Property

        Public Property Color As Integer
            Get
                Dim c = Style.FontColor.Color
                Return c.R + c.G * 256 + c.B * 65536
            End Get
            Set(ByVal value As Integer)
                ForEachCell(Sub(f) f.FontColor = XLColor.FromArgb(value And 255, (value >> 8) And 255, (value >> 16) And 255))
            End Set
        End Property
    End Class
End Namespace
