' Autonumber definitions are sections of Autonumbers.ini in the configured template folder. Each
' section name is a table prefix, an underscore and the user-facing name, as in "BC_Invoice".
' AutonumberManager reopens the file on every call and wraps each section in an Autonumber. That
' object parses the prefix from the section name and reads the Syntax and Next keys lazily,
' writing them straight back to the file when they are set.
Option Explicit On

Imports System.Windows.Forms
Imports Fenmelix.ACTExpo

#Region "Class AutonumberManager"

Public Class AutonumberManager

#Region "Constants"

    ''' <summary>
    ''' Indexed by the numeric value of TableType. Slot 0 is empty, so GetPrefix for that value
    ''' returns just "_".
    ''' </summary>
    Public Shared TABLE_IDENTIFICATOR() As String = {String.Empty, "B", "C", "G", "O"}
    Public Shared IDENTIFICATOR_SUFFIX As String = "_"

#End Region

    ''' <summary>
    ''' Returns Nothing rather than an empty list when no section matches, so callers must test for
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetAutonumbers(ByVal Table As ACTFunctions.TableType) As System.Collections.Generic.List(Of Autonumber)
        Dim alist As New System.Collections.Generic.List(Of Autonumber)
        Dim AutonumberFile As New Files.OldIniFile(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\Autonumbers.ini")
        Dim names As ArrayList = AutonumberFile.GetSectionNames
        For i As Integer = 0 To names.Count - 1
            Dim work As New Autonumber(CStr(names(i)), AutonumberFile)
            If work.isForTable(Table) Then alist.Add(work)
        Next
        If alist.Count = 0 Then Return Nothing
        Return alist
    End Function

    ''' <summary>
    ''' Compares names with the prefix stripped, so a name under any table prefix counts as
    ''' existing.
    ''' </summary>
    Public Shared Function NameExists(ByVal Name As String) As Boolean
        Dim AutonumberFile As New Files.OldIniFile(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\Autonumbers.ini")
        Dim names As ArrayList = AutonumberFile.GetSectionNames
        For i As Integer = 0 To names.Count - 1
            Dim work As New Autonumber(CStr(names(i)), AutonumberFile)
            If work.Name = Name Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' For example, table value 1 gives "B_". Values outside 0 to 4 throw IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetPrefix(ByVal Table As ACTFunctions.TableType) As Object
        Return TABLE_IDENTIFICATOR(Table) & IDENTIFICATOR_SUFFIX
    End Function

End Class

#End Region


#Region "Class Autonumber"

Public Class Autonumber

    Private _NameWithPrefix As String
    Private _Prefix As String
    Private _Syntax As String
    Private _NextNumber As String
    Private _AutonumberFile As Files.OldIniFile

    ''' <summary>
    ''' Only the section name and file are stored here; _Prefix stays unset, so isForTable returns
    ''' False for objects built this way.
    ''' </summary>
    Public Sub New(ByVal Table As ACTFunctions.TableType, ByVal NameWithoutPrefix As String, ByVal AutonumberFile As Files.OldIniFile)
        _NameWithPrefix = AutonumberManager.GetPrefix(Table) & NameWithoutPrefix
        _AutonumberFile = AutonumberFile
    End Sub

    ''' <summary>
    ''' The prefix is the text before the first underscore, so "BC_Invoice" gives "BC". A name
    ''' without an underscore leaves _Prefix as Nothing.
    ''' </summary>
    Public Sub New(ByVal NameWithPrefix As String, ByVal AutonumberFile As Files.OldIniFile)
        _NameWithPrefix = NameWithPrefix
        _AutonumberFile = AutonumberFile
        If NameWithPrefix <> String.Empty Then
            If NameWithPrefix.IndexOf(AutonumberManager.IDENTIFICATOR_SUFFIX) > -1 Then
                _Prefix = NameWithPrefix.Substring(0, NameWithPrefix.IndexOf(AutonumberManager.IDENTIFICATOR_SUFFIX))
            End If
        End If
    End Sub

    ''' <summary>
    ''' A prefix may hold several identifier letters, so "BC" matches the tables for "B" and "C". A
    ''' Nothing or empty prefix returns False.
    ''' </summary>
    Public Function isForTable(ByVal Table As ACTFunctions.TableType) As Boolean
        If _Prefix <> String.Empty Then
            Return _Prefix.IndexOf(AutonumberManager.TABLE_IDENTIFICATOR(Table)) > -1
        End If
        Return False
    End Function

    ''' <summary>
    ''' Strips the prefix and underscore, turning "BC_Invoice" into "Invoice". An empty section name
    ''' returns Nothing.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            If _NameWithPrefix <> String.Empty Then
                Dim PrefixWithSuffix As String = _Prefix & AutonumberManager.IDENTIFICATOR_SUFFIX
                If _NameWithPrefix.StartsWith(PrefixWithSuffix, StringComparison.Ordinal) Then Return _NameWithPrefix.Substring(PrefixWithSuffix.Length)
                Return _NameWithPrefix
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Any exception from DeleteSection is swallowed and reported as False.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            _AutonumberFile.DeleteSection(_NameWithPrefix)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The value is cached after the first read and defaults to "[#]" when the key is missing.
    ''' Because the cache test compares against String.Empty, an empty stored value is re-read on
    ''' every access.
    ''' </summary>
    Public Property Syntax() As String
        Get
            If _Syntax = String.Empty Then _Syntax = _AutonumberFile.GetKeyValue(_NameWithPrefix, "Syntax", "[#]")
            Return _Syntax
        End Get
        Set(ByVal value As String)
            _Syntax = value
            _AutonumberFile.SetKeyValue(_NameWithPrefix, "Syntax", _Syntax)
        End Set
    End Property

    ''' <summary>
    ''' The next number is kept as a string and defaults to "1". Setting it writes to the file
    ''' immediately.
    ''' </summary>
    Public Property NextNumber() As String
        Get
            If _NextNumber = String.Empty Then _NextNumber = _AutonumberFile.GetKeyValue(_NameWithPrefix, "Next", "1")
            Return _NextNumber
        End Get
        Set(ByVal value As String)
            _NextNumber = value
            _AutonumberFile.SetKeyValue(_NameWithPrefix, "Next", _NextNumber)
        End Set
    End Property

End Class

#End Region
