' Stands in for Excel's automation object Border: one edge of a range's cells (ClosedXML's border), its line
' style (xlContinuous 1, xlNone -4142), weight (xlHairline 1, xlThin 2, xlMedium -4138, xlThick 4) and colour
' (Excel's colour number: red + green * 256 + blue * 65536).
Namespace Excel
    Public Class Border
        Private ReadOnly Block As IXLRange
        Private ReadOnly Index As Integer
        Private _Weight As Integer = 2

        Friend Sub New(ByVal block As IXLRange, ByVal index As Integer)
            Me.Block = block : Me.Index = index
        End Sub

        ''' <summary>The border of the first cell, which the values are read from.</summary>
        Private ReadOnly Property Style As IXLBorder
            Get
                Return Block.FirstCell().Style.Border
            End Get
        End Property

        ''' <summary>Sets the border of each cell.</summary>
        Private Sub ForEachCell(ByVal setting As Action(Of IXLBorder))
            For Each cell In Block.Cells()
                setting(cell.Style.Border)
            Next
        End Sub

        Private Property Line As XLBorderStyleValues
            Get
                ' Indexes other than 7, 8 and 10, diagonals and inside lines included, act here as
                ' the bottom edge, unlike Excel.
                Select Case Index
                    Case 7 : Return Style.LeftBorder
                    Case 8 : Return Style.TopBorder
                    Case 10 : Return Style.RightBorder
                    Case Else : Return Style.BottomBorder
                End Select
            End Get
            Set(ByVal value As XLBorderStyleValues)
                ' Every cell gets this edge, so inner lines appear too, whereas Excel sets only
                ' the range's outer edge.
                ForEachCell(Sub(b)
                         Select Case Index
                             Case 7 : b.LeftBorder = value
                             Case 8 : b.TopBorder = value
                             Case 10 : b.RightBorder = value
                             Case Else : b.BottomBorder = value
                         End Select
                     End Sub)
            End Set
        End Property

        Public Property LineStyle As Integer
            Get
                Return If(Line = XLBorderStyleValues.None, -4142, 1)
            End Get
            Set(ByVal value As Integer)
                ' Any style but xlNone makes a continuous line here, not Excel's dashes or dots.
                Weight = If(value = -4142, 0, _Weight)
            End Set
        End Property

        Public Property Weight As Integer
            Get
                Select Case Line
                    Case XLBorderStyleValues.Hair : Return 1
                    Case XLBorderStyleValues.Medium : Return -4138
                    Case XLBorderStyleValues.Thick : Return 4
                    Case Else : Return 2
                End Select
            End Get
            Set(ByVal value As Integer)
                If value <> 0 Then _Weight = value
                Select Case value
                    Case 0 : Line = XLBorderStyleValues.None
                    Case 1 : Line = XLBorderStyleValues.Hair
                    Case -4138 : Line = XLBorderStyleValues.Medium
                    Case 4 : Line = XLBorderStyleValues.Thick
                    Case Else : Line = XLBorderStyleValues.Thin
                End Select
            End Set
        End Property

        Public Property Color As Integer
            Get
                Dim c As XLColor
                Select Case Index
                    Case 7 : c = Style.LeftBorderColor
                    Case 8 : c = Style.TopBorderColor
                    Case 10 : c = Style.RightBorderColor
                    Case Else : c = Style.BottomBorderColor
                End Select
                Return c.Color.R + c.Color.G * 256 + c.Color.B * 65536
            End Get
            Set(ByVal value As Integer)
                Dim c = XLColor.FromArgb(value And 255, (value >> 8) And 255, (value >> 16) And 255)
                ForEachCell(Sub(b)
                         Select Case Index
                             Case 7 : b.LeftBorderColor = c
                             Case 8 : b.TopBorderColor = c
                             Case 10 : b.RightBorderColor = c
                             Case Else : b.BottomBorderColor = c
                         End Select
                     End Sub)
            End Set
        End Property
    End Class
End Namespace
