' Reads the add-on's saved defaults: list file paths kept one per line in Default.txt under the
' data folder, field names kept comma-separated in a per-table FIELD_LIST setting, and the table's
' phone-number fields taken from the database. Each call builds a new list. GetDefaultFiles
' returns Nothing when the file is missing or holds only blank lines. GetDefaultFields returns
' Nothing only when the setting is empty; names that all fail to resolve give an empty list.
Imports System.IO
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo

''' <summary>The default list files (Default.txt in the data folder) and phone fields (FIELD_LIST) that the preferences save.</summary>
Module modGetDefault

    ''' <summary>The list files, one path a line; Nothing when none is set.</summary>
    Public Function GetDefaultFiles() As List(Of FileInfoExt)
        Dim path As String = Plugin.ThisAddon.DataFolder & "\Default.txt"
        If Not File.Exists(path) Then Return Nothing
        Dim files As New List(Of FileInfoExt)
        For Each line As String In File.ReadAllLines(path)
            ' Blank lines are skipped. Other lines are taken exactly as they are, with no check
            ' that the path exists.
            If line <> "" Then files.Add(New FileInfoExt(line))
        Next
        If files.Count = 0 Then Return Nothing
        Return files
    End Function

    ''' <summary>The fields named in the table's FIELD_LIST; Nothing when it is not set.</summary>
    Public Function GetDefaultFields(ByVal Table As ACTFunctions.TableType) As List(Of DBFieldDescriptor)
        Dim names As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FIELD_LIST(Table))
        ' In VB a Nothing string also equals "", so an unset setting returns Nothing here as well.
        If names = "" Then Return Nothing
        Dim fields As New List(Of DBFieldDescriptor)
        For Each name As String In names.Split(","c)
            ' Empty entries, as from "Phone,,Fax" or a trailing comma, are skipped. Names are not
            ' trimmed, so " Fax" is looked up with its leading space.
            If name = "" Then Continue For
            Dim field As DBFieldDescriptor = Nothing
            Select Case Table
                Case ACTFunctions.TableType.Contacts : field = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptor(name)
                Case ACTFunctions.TableType.Companies : field = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptor(name)
                Case ACTFunctions.TableType.Groups : field = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptor(name)
            End Select
            ' The field stays Nothing for a table type other than the three, and for any lookup
            ' that returns Nothing. Such names are dropped, so "Phone,Bogus" can yield a single
            ' field.
            If field IsNot Nothing Then fields.Add(field)
        Next
        Return fields
    End Function

    ''' <summary>The table's phone number fields.</summary>
    Public Function GetPhoneFields(ByVal Table As ACTFunctions.TableType) As List(Of DBFieldDescriptor)
        Dim all As DBFieldDescriptor() = Nothing
        Select Case Table
            Case ACTFunctions.TableType.Contacts : all = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptors()
            Case ACTFunctions.TableType.Companies : all = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptors()
            Case ACTFunctions.TableType.Groups : all = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptors()
        End Select
        ' A table type other than the three leaves the array Nothing. That gives an empty list,
        ' not Nothing, so callers can iterate the result without a check.
        If all Is Nothing Then Return New List(Of DBFieldDescriptor)
        ' Keeps only the fields whose Act data type is PhoneNumber, in the order the framework
        ' listed them.
        Return all.Where(Function(f) f.ACTFieldType = Act.Framework.Database.FieldDataType.PhoneNumber).ToList()
    End Function
End Module
