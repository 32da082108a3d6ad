' Stands in for Excel's automation object Border: one edge of a range's cells (ClosedXML's border), its line
' style (xlContinuous 1, xlNone -4142), weight (xlHairline 1, xlThin 2, xlMedium -4138, xlThick 4) and colour
' (Excel's colour number: red + green * 256 + blue * 65536).
Namespace Excel
    Public Class Border
        Private ReadOnly Style As IXLBorder
        Private ReadOnly Index As Integer
        Private _Weight As Integer = 2

        Friend Sub New(ByVal style As IXLBorder, ByVal index As Integer)
            Me.Style = style : Me.Index = index
        End Sub

        Private Property Line As XLBorderStyleValues
            Get
                Select Case Index
                    Case 7 : Return Style.LeftBorder
                    Case 8 : Return Style.TopBorder
                    Case 10 : Return Style.RightBorder
                    Case Else : Return Style.BottomBorder
                End Select
            End Get
            Set(ByVal value As XLBorderStyleValues)
                Select Case Index
                    Case 7 : Style.LeftBorder = value
                    Case 8 : Style.TopBorder = value
                    Case 10 : Style.RightBorder = value
                    Case Else : Style.BottomBorder = value
                End Select
            End Set
        End Property

        Public Property LineStyle As Integer
            Get
                Return If(Line = XLBorderStyleValues.None, -4142, 1)
            End Get
            Set(ByVal value As Integer)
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
                Select Case Index
                    Case 7 : Style.LeftBorderColor = c
                    Case 8 : Style.TopBorderColor = c
                    Case 10 : Style.RightBorderColor = c
                    Case Else : Style.BottomBorderColor = c
                End Select
            End Set
        End Property
    End Class
End Namespace
