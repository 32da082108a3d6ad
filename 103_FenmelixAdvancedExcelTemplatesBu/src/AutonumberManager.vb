' Lists and looks up AutoNumber schemes kept in Autonumbers.ini inside the configured template
' folder, and builds the section-name prefix for a table. Each lookup opens the file again and
' wraps every section in an Autonumber. GetPrefix and the identifier array set the naming rule
' that Autonumber uses to split section names.
Imports Fenmelix.AlleVo
Imports Fenmelix.AlleVo.Files

Public Class AutonumberManager

    ''' <summary>
    ''' Indexed by the numeric value of the table type, so the order of this array must follow that
    ''' enum.
    ''' </summary>
    Public Shared TABLE_IDENTIFICATOR() As String = New String() {"", "B", "C", "G", "O"}
    Public Shared IDENTIFICATOR_SUFFIX As String = "_"

    Public Shared Function GetAutonumbers(ByVal Table As ACTFunctions.TableType) As Generic.List(Of Autonumber)
        Dim AutonumberIndex As Integer
        Dim Result As New Generic.List(Of Autonumber)
        Dim AutonumberFile As New OldIniFile( _
        ThisAddon.ApplicationSettings.GetSettingFromAllLocations(TEMPLATE_FOLDER) _
        & "\Autonumbers.ini")
        Dim ArraySections As ArrayList = AutonumberFile.GetSectionNames
        Dim CurrentAutoNumber As Autonumber
        For AutonumberIndex = 0 To ArraySections.Count - 1
            CurrentAutoNumber = New Autonumber(CType(ArraySections(AutonumberIndex), String), AutonumberFile)
            If CurrentAutoNumber.isForTable(Table) Then
                Result.Add(CurrentAutoNumber)
            End If
        Next
        ' Callers must handle Nothing, because no matching section yields Nothing instead of an
        ' empty list.
        If Result.Count = 0 Then
            Return Nothing
        Else : Return Result
        End If
    End Function

    Public Shared Function NameExists(ByVal Name As String) As Boolean
        Dim AutonumberFile As New OldIniFile( _
        ThisAddon.ApplicationSettings.GetSettingFromAllLocations(TEMPLATE_FOLDER) _
        & "\Autonumbers.ini")
        Dim ArraySections As ArrayList = AutonumberFile.GetSectionNames
        Dim CurrentAutoNumber As Autonumber
        For AutonumberIndex As Integer = 0 To ArraySections.Count - 1
            CurrentAutoNumber = New Autonumber(CType(ArraySections(AutonumberIndex), String), AutonumberFile)
            ' Compares names without their prefix, so the same name under another table's prefix
            ' also counts as existing.
            If CurrentAutoNumber.Name = Name Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Shared Function GetPrefix(ByVal Table As ACTFunctions.TableType)
        ' Example: an identifier of "B" gives the prefix "B_".
        Return TABLE_IDENTIFICATOR(Table) & IDENTIFICATOR_SUFFIX
    End Function

End Class
