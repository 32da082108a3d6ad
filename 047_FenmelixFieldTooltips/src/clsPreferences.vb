' Saves plugin preferences as XML: a set of global options plus an array of per-database entries,
' each holding data-file locations for three views. Load deserializes a whole clsPreferences from
' a file and falls back to a fresh default instance on any error. Save merges the current
' database's entry into the array before writing the file. Admin restriction compares the
' serialized Code against a fixed authorization number that is itself not serialized.
Imports System.Xml.Serialization
Imports System.IO

<XmlRoot("Preferences")> Public Class clsPreferences
    Private _AdminCode As Integer
    ''' <summary>
    ''' Serialized through the DBSpecificPreferences property. It stays Nothing until Save adds a
    ''' first entry or a loaded file contains entries.
    ''' </summary>
    Private _DBSpecificPrefs() As DBSpecificPrefs
    Private _MultiWindows As Boolean

    Private _ReferenceLabel As String
    Private _ReferenceLabelControl As Object

    Private _UseIcon As Boolean = True

    ''' <summary>
    ''' XmlIgnore keeps this comparison value out of the preferences file; only Code is written.
    ''' </summary>
    <XmlIgnore()> Public AdminAuthorizationCode As Integer = 7234

    Public Property DBSpecificPreferences() As DBSpecificPrefs()
        Get
            Return _DBSpecificPrefs
        End Get
        Set(ByVal Value As DBSpecificPrefs())
            _DBSpecificPrefs = Value
        End Set
    End Property

    ''' <summary>
    ''' Performs a linear, case-sensitive search by name and returns the first match. It returns
    ''' Nothing when there is no array or no entry matches, so callers must handle Nothing.
    ''' </summary>
    Public Function GetCurrentDBSpecificPrefs(ByVal DBName As String) As DBSpecificPrefs
        If Not _DBSpecificPrefs Is Nothing Then
            For p As Integer = 0 To _DBSpecificPrefs.GetUpperBound(0)
                If _DBSpecificPrefs(p).DBName = DBName Then Return _DBSpecificPrefs(p)
            Next
        End If
        Return Nothing
    End Function

    Public Property UseIcon() As Boolean
        Get
            Return _UseIcon
        End Get
        Set(ByVal Value As Boolean)
            _UseIcon = Value
        End Set
    End Property

    Public Property ReferenceLabel() As String
        Get
            Return _ReferenceLabel
        End Get
        Set(ByVal Value As String)
            _ReferenceLabel = Value
        End Set
    End Property

    <XmlIgnore()> Public Property ReferenceLabelControl() As Object
        Get
            Return _ReferenceLabelControl
        End Get
        Set(ByVal Value As Object)
            _ReferenceLabelControl = Value
        End Set
    End Property

    <XmlIgnore()> Public ReadOnly Property RestrictedToAdmin() As Boolean
        Get
            ' Any Code other than the authorization number means restricted, including the default
            ' 0 from a file that has no Code element.
            If _AdminCode <> AdminAuthorizationCode Then Return True Else Return False
        End Get
    End Property

    Public Property Code() As Integer
        Get
            Return _AdminCode
        End Get
        Set(ByVal Value As Integer)
            _AdminCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Every failure, such as a missing file or malformed XML, is swallowed and the default
    ''' instance is returned. A run without a preferences file therefore gets default settings.
    ''' </summary>
    Public Shared Function Load(ByVal File As String) As clsPreferences
        Dim oPref As New clsPreferences

        Try
            Using FileStream As New System.IO.FileStream(File, System.IO.FileMode.Open)
                Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(clsPreferences))
                oPref = Serializer.Deserialize(FileStream)
                FileStream.Close()
            End Using
        Catch ex As Exception
        End Try

        Return oPref
    End Function

    Public Shared Function Save(ByVal Pref As clsPreferences, ByVal CurrentDBPrefs As DBSpecificPrefs, ByVal PrefFileLocation As String) As Boolean
        Dim DBSpecificPref As Boolean
        Dim i As Integer

        Try
            ' When no current-database entry is supplied, nothing is merged or written and the
            ' function returns its default False.
            If Not CurrentDBPrefs Is Nothing Then
                If Not Pref.DBSpecificPreferences Is Nothing Then
                    For i = 0 To Pref.DBSpecificPreferences.GetUpperBound(0)
                        ' When an entry with the same name already exists, the passed entry is not
                        ' stored; only the entry already in the array gets serialized.
                        If Pref.DBSpecificPreferences(i).DBName = CurrentDBPrefs.DBName Then
                            DBSpecificPref = True
                            Exit For
                        End If
                    Next
                    If Not DBSpecificPref Then
                        ' Grows the array by one and appends. For example, 2 entries (upper bound
                        ' 1) become 3, with the new entry at index 2.
                        ReDim Preserve Pref.DBSpecificPreferences(Pref.DBSpecificPreferences.GetUpperBound(0) + 1)
                        Pref.DBSpecificPreferences(Pref.DBSpecificPreferences.GetUpperBound(0)) = CurrentDBPrefs
                    End If
                Else
                    ' With no array yet, creates a one-element array holding the entry.
                    ReDim Preserve Pref.DBSpecificPreferences(0)
                    Pref.DBSpecificPreferences(0) = CurrentDBPrefs
                End If

                ' The file is written only if the entry has a location for the current view.
                ' Otherwise the merge stays in memory and the function returns its default False.
                If CurrentDBPrefs.DataFileLocation(Plugin.CurrentView) <> String.Empty Then
                    Using FileStream As New System.IO.FileStream(PrefFileLocation, System.IO.FileMode.Create)
                        Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(clsPreferences))
                        Serializer.Serialize(FileStream, Pref)
                        FileStream.Close()
                    End Using
                    Return True
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

Public Class DBSpecificPrefs
    Private _DBName As String
    Private _ContactLocation As String
    Private _ContactRefLabel As String
    Private _CompanyLocation As String
    Private _GroupLocation As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal DBName As String)
        _DBName = DBName
    End Sub

    Public Property DBName() As String
        Get
            Return _DBName
        End Get
        Set(ByVal Value As String)
            _DBName = Value
        End Set
    End Property

    Public Property ContactDataFileLocation() As String
        Get
            Return _ContactLocation
        End Get
        Set(ByVal Value As String)
            _ContactLocation = Value
        End Set
    End Property

    Public Property CompanyDataFileLocation() As String
        Get
            Return _CompanyLocation
        End Get
        Set(ByVal Value As String)
            _CompanyLocation = Value
        End Set
    End Property

    Public Property GroupDataFileLocation() As String
        Get
            Return _GroupLocation
        End Get
        Set(ByVal Value As String)
            _GroupLocation = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps a view number to a location: 0 is contact, 1 is group and 2 is company. Any other
    ''' number reads Nothing and ignores writes. XmlIgnore keeps this indexed view out of the XML,
    ''' since the same fields are already written through the named properties.
    ''' </summary>
    <XmlIgnore()> Default Public Property DataFileLocation(ByVal View As Integer) As String
        Get
            Select Case View
                Case 0
                    Return _ContactLocation
                Case 1
                    Return _GroupLocation
                Case 2
                    Return _CompanyLocation
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case View
                Case 0
                    _ContactLocation = Value
                Case 1
                    _GroupLocation = Value
                Case 2
                    _CompanyLocation = Value
            End Select
        End Set
    End Property
End Class
