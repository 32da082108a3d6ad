' Stores Scheme objects in an INI file with one section per scheme, named after its history type.
' LoadSettings reads every non-empty section into the Schemes dictionary, using a separate reader
' for the same path. Save, UpdateActiveStatus and DeleteScheme write through the instance's own
' INI object and keep the dictionary in step. GetScheme returns only active schemes. Keys read
' from section names match the Name that Save writes.
Imports Fenmelix.ACTExpo.Files

Public Class Settings
    Public Property FilePath As String
    Public Property Schemes As New Dictionary(Of String, Scheme)
    Dim _ini As OldIniFile


    ''' <summary>
    ''' The INI object is created even when the file does not exist yet, so later writes go to this
    ''' path.
    ''' </summary>
    Public Sub New(filePath As String)
        Me.FilePath = filePath
        _ini = New OldIniFile(Me.FilePath)
    End Sub


    Public Shared Function LoadSettings(filePath As String) As Settings
        Dim settings As New Settings(filePath)
        Dim file As New IO.FileInfo(filePath)
        ' A missing file yields a Settings object with an empty Schemes dictionary.
        If file.Exists Then
            Dim ini As New OldIniFile(file.FullName)
            For Each sectionName As String In ini.GetSectionNames
                If sectionName <> String.Empty Then
                    Dim scheme As New Scheme
                    scheme.ContactDateFieldName = ini.GetKeyValue(sectionName, "ContactDateFieldName")
                    scheme.CompanyDateFieldName = ini.GetKeyValue(sectionName, "CompanyDateFieldName")
                    scheme.GroupDateFieldName = ini.GetKeyValue(sectionName, "GroupDateFieldName")
                    scheme.OppDateFieldName = ini.GetKeyValue(sectionName, "OppDateFieldName")
                    ' CInt throws on a value that isn't numeric. CType does not range-check, so an
                    ' out-of-range number is kept as an undefined enum value.
                    scheme.DateRecordType = CType(CInt(ini.GetKeyValue(sectionName, "DateRecordType", "0")), Scheme.DateRecordTypeEnum)
                    ' A GUID that matches no installed history type leaves HistoryType as Nothing.
                    scheme.HistoryType = GetHistoryType(ini.GetKeyValue(sectionName, "HistoryType"))
                    ' Only the exact text "1" enables this. A missing key or any other value
                    ' leaves it False.
                    If ini.GetKeyValue(sectionName, "DisableDateField", "0") = "1" Then scheme.DisableDateFields = True
                    ' A missing IsActive key counts as active, but any value other than "1" makes
                    ' the scheme inactive.
                    If ini.GetKeyValue(sectionName, "IsActive", "1") = "1" Then scheme.IsActive = True
                    scheme.Overwrite = CType(CInt(ini.GetKeyValue(sectionName, "Overwrite", "0")), Scheme.OverwriteEnum)
                    settings.Schemes.Add(sectionName, scheme)
                End If
            Next
        End If
        Return settings
    End Function

    ''' <summary>
    ''' Compares each type's GUID string with the stored text and returns the first match, or
    ''' Nothing.
    ''' </summary>
    Private Shared Function GetHistoryType(guid As String) As Act.Framework.Histories.HistoryType
        Dim ht As Act.Framework.Histories.HistoryType = Nothing
        For Each h As Act.Framework.Histories.HistoryType In Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes
            If h.HistoryTypeGuid.ToString = guid Then
                ht = h
                Exit For
            End If
        Next
        Return ht
    End Function

    ''' <summary>
    ''' HistoryType must be set, because both the section name and the stored GUID come from it.
    ''' </summary>
    Public Sub Save(scheme As Scheme)
        _ini.SetKeyValue(scheme.Name, "HistoryType", scheme.HistoryType.HistoryTypeGuid.ToString)
        _ini.SetKeyValue(scheme.Name, "ContactDateFieldName", scheme.ContactDateFieldName)
        _ini.SetKeyValue(scheme.Name, "CompanyDateFieldName", scheme.CompanyDateFieldName)
        _ini.SetKeyValue(scheme.Name, "GroupDateFieldName", scheme.GroupDateFieldName)
        _ini.SetKeyValue(scheme.Name, "OppDateFieldName", scheme.OppDateFieldName)
        _ini.SetKeyValue(scheme.Name, "DateRecordType", CStr(CInt(scheme.DateRecordType)))
        ' CInt(True) is -1 in Visual Basic, so Math.Abs turns True into "1" and False into "0",
        ' matching what LoadSettings tests for.
        _ini.SetKeyValue(scheme.Name, "DisableDateField", CStr(Math.Abs(CInt(scheme.DisableDateFields))))
        _ini.SetKeyValue(scheme.Name, "IsActive", CStr(Math.Abs(CInt(scheme.IsActive))))
        _ini.SetKeyValue(scheme.Name, "Overwrite", CStr(CInt(scheme.Overwrite)))
        ' Replaces an existing entry with the same name or adds a new one, so the same name is
        ' never added twice.
        If Schemes.ContainsKey(scheme.Name) Then
            Schemes(scheme.Name) = scheme
        Else
            Schemes.Add(scheme.Name, scheme)
        End If
    End Sub

    Public Sub UpdateActiveStatus(lst As System.Windows.Forms.CheckedListBox)
        ' Every item must be a Scheme, or the cast throws. Each checkbox state is copied to both
        ' the object and the file.
        For i = 0 To lst.Items.Count - 1
            Dim scheme As Scheme = CType(lst.Items(i), Scheme)
            scheme.IsActive = lst.GetItemChecked(i)
            If lst.GetItemChecked(i) Then
                _ini.SetKeyValue(scheme.Name, "IsActive", "1")
            Else
                _ini.SetKeyValue(scheme.Name, "IsActive", "0")
            End If
        Next
    End Sub

    Public Sub DeleteScheme(scheme As Scheme)
        _ini.DeleteSection(scheme.Name)
        If Schemes.ContainsKey(scheme.Name) Then Schemes.Remove(scheme.Name)
    End Sub

    ''' <summary>
    ''' Returns Nothing both when no scheme exists for the type and when the scheme is inactive.
    ''' </summary>
    Public Function GetScheme(ht As Act.Framework.Histories.HistoryType) As Scheme
        Dim s As Scheme = Nothing
        If Schemes.ContainsKey(ht.Name) Then
            If Schemes(ht.Name).IsActive Then s = Schemes(ht.Name)
        End If
        Return s
    End Function

End Class
