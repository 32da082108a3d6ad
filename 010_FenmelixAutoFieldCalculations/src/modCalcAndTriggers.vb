''' <summary>
''' Finds which calculation series in the add-on's data folder include a given calculation, matching
''' by display name. Both functions scan every file in Plugin.DataPath, keep only series files for
''' the requested table type, and walk each series' member list. They differ only in what they
''' collect for each match.
''' </summary>
Module modCalcAndTriggers
    Dim iniFileTrigger As ACTExpo.Files.xmlFile

    Public Function GetDisplayNameOfSeriesContainingCalc(ByVal CalcFile As AFCFile, ByVal fieldtype As ACTExpo.ACTFunctions.TableType) As ArrayList
        Dim _variant As String
        Dim nIndex As Integer
        Dim pathlist As New ArrayList

        ' Every file in the folder is opened as a CalculationFile, not just series files, so each
        ' call reads the whole folder; subfolders are not searched.
        For Each _variant In System.IO.Directory.GetFiles(Plugin.DataPath)
            Dim tempCalcFile As New CalculationFile(New AFCFile(_variant))

            If tempCalcFile.TypeOfFile = Plugin.TypeOfFile.Series Then
                If tempCalcFile.Table = fieldtype Then
                    Dim tempCalcSeries As New CalculationSeries(tempCalcFile.File)
                    For nIndex = 0 To tempCalcSeries.CalculationFiles.GetUpperBound(0)
                        Dim tempAFCFile As AFCFile = tempCalcSeries.CalculationFiles(nIndex)

                        ' The series' display name is added once per matching member, so a series
                        ' that lists the calc twice appears twice; an empty list means no series
                        ' contains it.
                        If tempAFCFile.DisplayName = CalcFile.DisplayName Then pathlist.Add(tempCalcFile.File.DisplayName)
                    Next
                End If
            End If
        Next

        Return pathlist
    End Function

    Public Function GetSeriesContainingCalc(ByVal CalcFile As AFCFile, ByVal fieldtype As ACTExpo.ACTFunctions.TableType) As ArrayList
        Dim _variant As String
        Dim nIndex As Integer
        Dim pathlist As New ArrayList

        For Each _variant In System.IO.Directory.GetFiles(Plugin.DataPath)
            Dim tempCalcFile As New CalculationFile(New AFCFile(_variant))

            If tempCalcFile.TypeOfFile = Plugin.TypeOfFile.Series Then
                If tempCalcFile.Table = fieldtype Then
                    Dim tempCalcSeries As New CalculationSeries(tempCalcFile.File)
                    For nIndex = 0 To tempCalcSeries.CalculationFiles.GetUpperBound(0)
                        Dim tempAFCFile As AFCFile = tempCalcSeries.CalculationFiles(nIndex)

                        ' The CalculationSeries objects themselves are collected, so callers can
                        ' work with each series' member list directly.
                        If tempAFCFile.DisplayName = CalcFile.DisplayName Then pathlist.Add(tempCalcSeries)
                    Next
                End If
            End If
        Next

        Return pathlist
    End Function

End Module
