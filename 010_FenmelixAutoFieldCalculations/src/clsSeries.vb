' Loads and saves the list of calculation files that a series runs, stored as the keys of its
' Calculations section.
Imports Fenmelix.Shared

Friend Class clsSeries
    Inherits clsCalculationFile
    Private calcs() As clsAFCFile
    Private _fi As clsAFCFile
    Private dbName As String

    Public Sub New(ByVal fi As clsAFCFile)
        MyBase.New(fi)
        Dim xml As xmlIniReader = Nothing
        _fi = fi
        Try
            xml = New xmlIniReader(_fi.Fullname, False)
            Dim Keys() As String = xml.GetKeys("Calculations")
            ReDim calcs(Keys.GetUpperBound(0))
            Dim i As Integer
            For i = 0 To Keys.GetUpperBound(0)
                ' Each value is a bare calculation name. The full path adds the series' own table
                ' prefix, so every member calculation belongs to the same table. For example, the
                ' value Total in a series whose name starts with prefix P gives sDataPath\PTotal
                ' plus the calculation extension.
                calcs(i) = New clsAFCFile(Plugin.sDataPath & "\" & _fi.GetPrefix & xml.GetKeyValue("Calculations", Keys(i), "") & Plugin.cExtensionCalc)
            Next
        Catch ex As Exception
        Finally
            Try
                xml.Close(False)
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Public Property CalculationFiles() As clsAFCFile()
        Get
            Return calcs
        End Get
        Set(ByVal Value As clsAFCFile())
            ' The section is cleared before rewriting, so a Nothing array leaves it empty. Keys
            ' follow the array index, so a skipped Nothing entry leaves a gap such as Calc0,
            ' Calc2. The in-memory calcs array is not updated here.
            Call DeleteSection("Calculations")
            If Value Is Nothing Then Return
            Dim i As Integer
            For i = 0 To Value.GetUpperBound(0)
                If Value(i) IsNot Nothing Then
                    Call ChangeValue("Calculations", "Calc" & i, Value(i).BareCalcOrSeriesName)
                End If
            Next
        End Set
    End Property

End Class
