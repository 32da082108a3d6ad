Namespace ACTExpo
    ''' <summary>Excel workbook files.</summary>
    Public Class Excel

        ''' <summary>True when the file is a workbook of the Open XML formats (.xlsx, .xlsm, ...): a zip
        ''' package, which starts with "PK"; False for the older binary formats and for a missing file.</summary>
        Public Shared Function isExcelFileNewFormat(ByVal fileName As String) As Boolean
            If Not IO.File.Exists(fileName) Then Return False
            Using stream As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Return stream.ReadByte() = AscW("P"c) AndAlso stream.ReadByte() = AscW("K"c)
            End Using
        End Function

        ''' <summary>A date as Excel keeps it: its serial number (days since 30 December 1899, the time
        ''' as the fraction), written with a point.</summary>
        Public Shared Function ConvertDateAndTimeToExcelFormat(ByVal d As Date) As String
            Return d.ToOADate().ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

    End Class
End Namespace
