' Lists, loads, deletes and records default grid schemes stored as XML files in the add-in's data
' folder. LoadScheme turns one file into a GridScheme and returns Nothing on any read or parse
' failure; GetAvailableSchemes and GetDefaultViewSchemes both build on it. Defaults live in
' Plugin.defaultSettings, in a section chosen by view type ("ContactDetail", "CompanyDetail",
' "GroupDetail", "OppDetail", "ListViews") and under a key that is a tab or list-view enum member
' name, with only the bare file name stored. GetDefault rebuilds a full path from that name, and
' HandleSchemeRenaming compares such paths to move defaults onto a renamed file.
Imports NScheme = Fenmelix.ColorCodedListViews.GridScheme
Imports Fenmelix.ACTExpo

Public Class SchemeManager

#Region "Init"

    ''' <summary>
    ''' Scans the data path for scheme files; files that throw or deserialize to Nothing are
    ''' skipped, so the returned list holds only successfully loaded schemes.
    ''' </summary>
    Public Overloads Shared Function GetAvailableSchemes() As List(Of GridScheme)
        Dim schemes As New List(Of GridScheme)
        Dim di As New System.IO.DirectoryInfo(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH))
        ' The search pattern is "*" followed by the scheme extension constant, so only files with
        ' that suffix are tried.
        For Each fi As System.IO.FileInfo In di.GetFiles(String.Format("*{0}", Plugin.SCHEME_EXTENSION))
            Dim cs As GridScheme = Nothing
            Try
                Dim filename As String = fi.FullName
                cs = LoadScheme(filename)
            Catch ex As Exception
            End Try
            If cs IsNot Nothing Then
                schemes.Add(cs)
            End If
        Next
        Return schemes
    End Function


    ''' <summary>
    ''' Returns Nothing when the file is missing or cannot be opened or deserialized. When
    ''' CopyFileToTempFile returns a name, the reader opens that copy rather than the caller's file,
    ''' and the copy is removed afterwards.
    ''' </summary>
    Public Shared Function LoadScheme(filename As String) As GridScheme
        Dim scheme As GridScheme = Nothing
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(GridScheme))
        Dim sr As System.IO.StreamReader = Nothing
        Dim tempFileCreated As Boolean
        If System.IO.File.Exists(filename) Then
            Dim newfilename As String = ACTExpo.Windows.Windows.CopyFileToTempFile(filename)
            If Not newfilename Is Nothing Then
                filename = newfilename
                tempFileCreated = True
            End If
            ' If opening fails, sr stays Nothing and the Deserialize call below fails inside its
            ' own Try, leaving scheme as Nothing.
            Try
                sr = New System.IO.StreamReader(filename)
            Catch ex As Exception
            End Try
            Try
                Dim scheme2 As GridScheme
                scheme2 = CType(xs.Deserialize(sr), GridScheme)
                scheme = scheme2
            Catch ex As Exception

            End Try
            ' The reader is closed before the delete because a file still open for reading cannot
            ' be deleted.
            Try
                sr.Close()
                ' Only the temporary copy is deleted, never the file the caller passed in.
                If tempFileCreated Then
                    IO.File.Delete(filename)
                End If
            Catch ex As Exception

            End Try
        End If
        Return scheme
    End Function

    ''' <summary>
    ''' The GridScheme is built only to get the path GetFileName derives from the name and view
    ''' type; nothing is written to disk.
    ''' </summary>
    Public Shared Function SchemeExists(name As String, vt As ACTFunctions.ViewType) As Boolean
        Dim scheme As New GridScheme(name, vt)
        Dim fi As New System.IO.FileInfo(scheme.GetFileName)
        Return fi.Exists
    End Function

    ''' <summary>
    ''' Returns True also when the file was already absent; False only when Delete throws.
    ''' </summary>
    Public Shared Function DeleteScheme(scheme As GridScheme) As Boolean
        Dim fi As New System.IO.FileInfo(scheme.GetFileName)
        Try
            If fi.Exists Then
                fi.Delete()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stores only the file name, without its directory, so GetDefault can rejoin it with the data
    ''' path. An empty name or a nonexistent file stores Nothing for that slot. Example: Contact
    ''' with viewIndex 3 writes key "historyTab" in section "ContactDetail"; an index outside the
    ''' enum, such as 9, becomes the key "9".
    ''' </summary>
    Public Shared Sub SetDefault(schemeFilename As String, vt As ACTFunctions.ViewType, viewIndex As Integer)
        Dim fi As System.IO.FileInfo = Nothing
        Dim OnlyFileName As String = Nothing
        If schemeFilename <> String.Empty Then
            fi = New IO.FileInfo(schemeFilename)
            If fi.Exists Then
                OnlyFileName = fi.Name
            End If
        End If
        ' Every view type other than the four detail views, including the list types and None,
        ' falls to the "ListViews" section.
        Select Case vt
            Case ACTFunctions.ViewType.Contact
                Dim tindex As ContactTabsEnum = CType(viewIndex, ContactTabsEnum)
                Plugin.defaultSettings.SetKeyValue("ContactDetail", tindex.ToString, OnlyFileName)
            Case ACTFunctions.ViewType.Company
                Dim tindex As CompanyGroupTabsEnum = CType(viewIndex, CompanyGroupTabsEnum)
                Plugin.defaultSettings.SetKeyValue("CompanyDetail", tindex.ToString, OnlyFileName)
            Case ACTFunctions.ViewType.Group
                Dim tindex As CompanyGroupTabsEnum = CType(viewIndex, CompanyGroupTabsEnum)
                Plugin.defaultSettings.SetKeyValue("GroupDetail", tindex.ToString, OnlyFileName)
            Case ACTFunctions.ViewType.Opportunity
                Dim tindex As OppTabsEnum = CType(viewIndex, OppTabsEnum)
                Plugin.defaultSettings.SetKeyValue("OppDetail", tindex.ToString, OnlyFileName)
            Case Else
                Dim tindex As ListviewsEnum = CType(viewIndex, ListviewsEnum)
                Plugin.defaultSettings.SetKeyValue("ListViews", tindex.ToString, OnlyFileName)
        End Select
    End Sub


    ''' <summary>
    ''' Selects the section and key exactly as SetDefault does, so a value written there is read
    ''' back here for the same view type and index.
    ''' </summary>
    Public Shared Function GetDefault(vt As ACTFunctions.ViewType, viewIndex As Integer) As String
        Dim result As String = Nothing
        Select Case vt
            Case ACTFunctions.ViewType.Contact
                Dim tindex As ContactTabsEnum = CType(viewIndex, ContactTabsEnum)
                result = Plugin.defaultSettings.GetKeyValue("ContactDetail", tindex.ToString)
            Case ACTFunctions.ViewType.Company
                Dim tindex As CompanyGroupTabsEnum = CType(viewIndex, CompanyGroupTabsEnum)
                result = Plugin.defaultSettings.GetKeyValue("CompanyDetail", tindex.ToString)
            Case ACTFunctions.ViewType.Group
                Dim tindex As CompanyGroupTabsEnum = CType(viewIndex, CompanyGroupTabsEnum)
                result = Plugin.defaultSettings.GetKeyValue("GroupDetail", tindex.ToString)
            Case ACTFunctions.ViewType.Opportunity
                Dim tindex As OppTabsEnum = CType(viewIndex, OppTabsEnum)
                result = Plugin.defaultSettings.GetKeyValue("OppDetail", tindex.ToString)
            Case Else
                Dim tindex As ListviewsEnum = CType(viewIndex, ListviewsEnum)
                result = Plugin.defaultSettings.GetKeyValue("ListViews", tindex.ToString)
        End Select
        ' The stored bare name is joined to the current data path, e.g. "Sales" under data path D
        ' becomes D\Sales, which is the form LoadScheme and HandleSchemeRenaming expect.
        result = System.IO.Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH), result)


        Return result
    End Function


    ''' <summary>
    ''' Member values are the viewIndex numbers and member names are the settings keys, so renaming
    ''' or reordering members detaches defaults already stored. Company and Group share this enum
    ''' but keep separate sections.
    ''' </summary>
    Public Enum CompanyGroupTabsEnum
        activitiesTab = 0
        contactsTab
        libraryTab
        historyTab
        notesTab
        opportunityTab
    End Enum

    ''' <summary>
    ''' Contact detail tabs; indices 0 to 7 map to the keys below.
    ''' </summary>
    Public Enum ContactTabsEnum
        activitiesTab = 0
        libraryTab
        groupsTab
        historyTab
        notesTab
        opportunityTab
        contactAssociationTab
        secondaryTab
    End Enum

    ''' <summary>
    ''' Opportunity detail tabs; indices 0 to 6.
    ''' </summary>
    Public Enum OppTabsEnum
        activitiesTab = 0
        contactsTab
        libraryTab
        groupsTab
        historyTab
        notesTab
        productsTab
    End Enum

    ''' <summary>
    ''' Values start at 0 by default, so ContactListView is index 0 and ReportListView is 6.
    ''' </summary>
    Public Enum ListviewsEnum
        ContactListView
        CompanyListView
        GroupListView
        OpportunityListView
        TaskView
        HistoriesView
        ReportListView
    End Enum

#End Region

#Region "functions"


    ''' <summary>
    ''' Returns one entry per member of the enum matching the view type, keyed by member name, with
    ''' Nothing where no scheme loads. Company and Group iterate the same enum, but GetDefault still
    ''' reads their own sections.
    ''' </summary>
    Public Shared Function GetDefaultViewSchemes(vt As ACTFunctions.ViewType) As Dictionary(Of String, GridScheme)
        Dim result As New Dictionary(Of String, NScheme)
        If vt = ACTFunctions.ViewType.Contact Then
            For Each ci As Integer In [Enum].GetValues(GetType(ContactTabsEnum))
                Dim cs As GridScheme = Nothing
                Dim fn As String = GetDefault(vt, ci)
                ' A path that names no file makes LoadScheme return Nothing, since File.Exists is
                ' false for it.
                If fn <> String.Empty Then
                    cs = LoadScheme(fn)
                End If
                result.Add(CType(ci, ContactTabsEnum).ToString, cs)
            Next

        ElseIf vt = ACTFunctions.ViewType.Company OrElse vt = ACTFunctions.ViewType.Group Then
            For Each ci As Integer In [Enum].GetValues(GetType(CompanyGroupTabsEnum))
                Dim cs As GridScheme = Nothing
                Dim fn As String = GetDefault(vt, ci)
                If fn <> String.Empty Then
                    cs = LoadScheme(fn)
                End If
                result.Add(CType(ci, CompanyGroupTabsEnum).ToString, cs)
            Next
        ElseIf vt = ACTFunctions.ViewType.Opportunity Then
            For Each ci As Integer In [Enum].GetValues(GetType(OppTabsEnum))
                Dim cs As GridScheme = Nothing
                Dim fn As String = GetDefault(vt, ci)
                If fn <> String.Empty Then
                    cs = LoadScheme(fn)
                End If
                result.Add(CType(ci, OppTabsEnum).ToString, cs)
            Next
        Else
            For Each lvi As Integer In [Enum].GetValues(GetType(ListviewsEnum))
                Dim gs As GridScheme = Nothing
                Dim fn As String = GetDefault(vt, lvi)
                If fn <> String.Empty Then
                    gs = LoadScheme(fn)
                End If
                result.Add(CType(lvi, ListviewsEnum).ToString, gs)
            Next
        End If
        Return result

    End Function

    Public Shared Function GetDefaultListviewScheme(vt As ACTFunctions.ViewType) As GridScheme
        Dim cs As GridScheme = Nothing
        ' Always reads the "ListViews" section by passing None, which GetDefault routes to its
        ' Else branch.
        Dim dict As Dictionary(Of String, GridScheme) = GetDefaultViewSchemes(ACTFunctions.ViewType.None)
        ' View types not listed here, such as the detail views, return Nothing.
        Select Case vt
            Case ACTFunctions.ViewType.ContactList
                cs = dict.Item(ListviewsEnum.ContactListView.ToString)
            Case ACTFunctions.ViewType.CompanyList
                cs = dict.Item(ListviewsEnum.CompanyListView.ToString)
            Case ACTFunctions.ViewType.GroupList
                cs = dict.Item(ListviewsEnum.GroupListView.ToString)
            Case ACTFunctions.ViewType.OpportunityList
                cs = dict.Item(ListviewsEnum.OpportunityListView.ToString)
            Case ACTFunctions.ViewType.HistoryList
                cs = dict.Item(ListviewsEnum.HistoriesView.ToString)
            Case ACTFunctions.ViewType.TaskList
                cs = dict.Item(ListviewsEnum.TaskView.ToString)
            Case ACTFunctions.ViewType.Report
                cs = dict.Item(ListviewsEnum.ReportListView.ToString)
        End Select
        Return cs
    End Function

    ''' <summary>
    ''' oldFileName must be a full path in the form GetDefault returns for a match to occur.
    ''' newFileName goes to SetDefault, which stores Nothing unless that file already exists, so the
    ''' rename on disk must happen before this call.
    ''' </summary>
    Public Shared Sub HandleSchemeRenaming(oldFileName As String, newFileName As String)
        Dim i As Integer
        Dim l As Integer
        Dim n As String
        l = [Enum].GetValues(GetType(ContactTabsEnum)).Length
        For i = 0 To l - 1
            n = GetDefault(ACTFunctions.ViewType.Contact, i)
            If n = oldFileName Then
                SetDefault(newFileName, ACTFunctions.ViewType.Contact, i)
            End If
        Next
        l = [Enum].GetValues(GetType(CompanyGroupTabsEnum)).Length
        For i = 0 To l - 1
            n = GetDefault(ACTFunctions.ViewType.Company, i)
            If n = oldFileName Then
                SetDefault(newFileName, ACTFunctions.ViewType.Company, i)
            End If
        Next
        ' Group reuses the Company enum length but reads and writes its own section.
        l = [Enum].GetValues(GetType(CompanyGroupTabsEnum)).Length
        For i = 0 To l - 1
            n = GetDefault(ACTFunctions.ViewType.Group, i)
            If n = oldFileName Then
                SetDefault(newFileName, ACTFunctions.ViewType.Group, i)
            End If
        Next
        l = [Enum].GetValues(GetType(OppTabsEnum)).Length
        For i = 0 To l - 1
            n = GetDefault(ACTFunctions.ViewType.Opportunity, i)
            If n = oldFileName Then
                SetDefault(newFileName, ACTFunctions.ViewType.Opportunity, i)
            End If
        Next
        ' None routes GetDefault and SetDefault to the "ListViews" section, so this loop covers
        ' every list-view slot.
        l = [Enum].GetValues(GetType(ListviewsEnum)).Length
        For i = 0 To l - 1
            n = GetDefault(ACTFunctions.ViewType.None, i)
            If n = oldFileName Then
                SetDefault(newFileName, ACTFunctions.ViewType.None, i)
            End If
        Next
    End Sub

#End Region

End Class
