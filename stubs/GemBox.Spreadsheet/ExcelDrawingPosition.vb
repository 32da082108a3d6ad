' Stands in for GemBox.Spreadsheet's ExcelDrawingPosition: a drawing's size, in pixels.
Namespace GemBox.Spreadsheet
    ''' <summary>
    ''' Passes width, height and placement straight to a ClosedXML picture, rounding each size to
    ''' whole pixels.
    ''' </summary>
    Public Class ExcelDrawingPosition
        Private ReadOnly Picture As Drawings.IXLPicture

        Friend Sub New(ByVal picture As Drawings.IXLPicture)
            Me.Picture = picture
        End Sub

        Public Property Width As Double
            Get
                Return Picture.Width
            End Get
            Set(ByVal value As Double)
                Picture.Width = CInt(value)
            End Set
        End Property

        ''' <summary>Whether the drawing moves (and sizes) with the cells under it.</summary>
        Public Property Mode As PositioningMode
            Get
                Return CType(Picture.Placement, PositioningMode)
            End Get
            Set(ByVal value As PositioningMode)
                Picture.Placement = CType(value, Drawings.XLPicturePlacement)
            End Set
        End Property

        Public Property Height As Double
            Get
                Return Picture.Height
            End Get
            Set(ByVal value As Double)
                Picture.Height = CInt(value)
            End Set
        End Property
    End Class
End Namespace
