' Stands in for GemBox.Spreadsheet's LengthUnit: the units of lengths of rows, columns and drawings.
Namespace GemBox.Spreadsheet
    Public Enum LengthUnit
        Point
        Pixel
        Twip
    End Enum

    Friend Module LengthUnitConverter
        Friend Function FromPoints(ByVal points As Double, ByVal unit As LengthUnit) As Double
            Select Case unit
                Case LengthUnit.Pixel : Return points * 96 / 72
                Case LengthUnit.Twip : Return points * 20
                Case Else : Return points
            End Select
        End Function
    End Module
End Namespace
