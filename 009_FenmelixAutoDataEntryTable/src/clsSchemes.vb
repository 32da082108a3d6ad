''' <summary>
''' The schemes of a database, one array per table, as the settings file stores them.
''' </summary>
<Serializable()> _
Public Class clsSchemes

    Public ContactSchemes As clsScheme()
    Public CompanySchemes As clsScheme()
    Public GroupSchemes As clsScheme()
    Public OpportunitySchemes As clsScheme()

    ''' <summary>The schemes of a table (Nothing when it has none).</summary>
    Public Function GetSchemes(ByVal Table As ACTExpo.ACTFunctions.TableType) As clsScheme()
        Select Case Table
            Case ACTExpo.ACTFunctions.TableType.CONTACTS : Return ContactSchemes
            Case ACTExpo.ACTFunctions.TableType.COMPANIES : Return CompanySchemes
            Case ACTExpo.ACTFunctions.TableType.GROUPS : Return GroupSchemes
            Case ACTExpo.ACTFunctions.TableType.OPPORTUNITIES : Return OpportunitySchemes
        End Select
        Return Nothing
    End Function

    ''' <summary>Removes the scheme of the same reference field from its table.</summary>
    Public Sub RemoveScheme(ByVal Scheme As clsScheme)
        Dim kept = GetSchemes(Scheme.Table)?.Where(Function(s) Not s.Equals(Scheme)).ToArray()
        Select Case Scheme.Table
            Case ACTExpo.ACTFunctions.TableType.CONTACTS : ContactSchemes = kept
            Case ACTExpo.ACTFunctions.TableType.COMPANIES : CompanySchemes = kept
            Case ACTExpo.ACTFunctions.TableType.GROUPS : GroupSchemes = kept
            Case ACTExpo.ACTFunctions.TableType.OPPORTUNITIES : OpportunitySchemes = kept
        End Select
    End Sub

End Class
