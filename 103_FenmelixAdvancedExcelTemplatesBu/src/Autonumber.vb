' Represents one AutoNumber scheme stored as a section of an INI file. The section name is a table
' prefix, an underscore and the scheme name. Both constructors take the prefix from the text
' before the first underscore. Syntax and NextNumber read their keys from the file only when first
' needed and then cache them, while their setters write straight back to the file.
Imports Fenmelix.AlleVo
Imports Fenmelix.AlleVo.Files

Public Class Autonumber
    Private _NameWithPrefix, _Prefix As String
    Private _Syntax As String
    Private _NextNumber As String
    Private _AutonumberFile As OldIniFile

    'Opens/Creates a new AutoNumber
    Public Sub New(ByVal Table As ACTFunctions.TableType, ByVal NameWithoutPrefix As String, ByVal AutonumberFile As OldIniFile)
        ' The prefix is the text before the first "_" of the full section name.
        _NameWithPrefix = AutonumberManager.GetPrefix(Table) & NameWithoutPrefix
        _AutonumberFile = AutonumberFile
        If _NameWithPrefix <> String.Empty AndAlso _
        _NameWithPrefix.IndexOf(AutonumberManager.IDENTIFICATOR_SUFFIX) > -1 Then
            _Prefix = _NameWithPrefix.Substring(0, _NameWithPrefix.IndexOf(AutonumberManager.IDENTIFICATOR_SUFFIX))
        End If
    End Sub

    'Opens an AutoNumber
    Public Sub New(ByVal NameWithPrefix As String, ByVal AutonumberFile As OldIniFile)
        _NameWithPrefix = NameWithPrefix
        _AutonumberFile = AutonumberFile
        ' Example: "B_Invoice" gives the prefix "B". A name without an underscore leaves _Prefix
        ' unset, and VB then treats it as equal to String.Empty.
        If NameWithPrefix <> String.Empty AndAlso _
        NameWithPrefix.IndexOf(AutonumberManager.IDENTIFICATOR_SUFFIX) > -1 Then
            _Prefix = NameWithPrefix.Substring(0, NameWithPrefix.IndexOf(AutonumberManager.IDENTIFICATOR_SUFFIX))
        End If
    End Sub

    ''' <summary>
    ''' Matches by containment, so this is true when the table's identifier occurs anywhere in the
    ''' prefix. A table whose identifier is empty matches every section that has a prefix, and a
    ''' section with no underscore matches no table.
    ''' </summary>
    Public Function isForTable(ByVal Table As ACTFunctions.TableType) As Boolean
        If _Prefix <> String.Empty AndAlso _
        _Prefix.IndexOf(AutonumberManager.TABLE_IDENTIFICATOR(Table)) > -1 Then
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property Name() As String
        Get
            If _NameWithPrefix <> String.Empty Then
                ' Removes every occurrence of the prefix plus underscore, so "B_Invoice" yields
                ' "Invoice".
                Return _NameWithPrefix.Replace(_Prefix & AutonumberManager.IDENTIFICATOR_SUFFIX, "")
            End If
            Return Nothing
        End Get
    End Property

    Public Function Delete() As Boolean
        ' Any failure while removing the section is reported as False instead of being thrown.
        Try
            _AutonumberFile.DeleteSection(_NameWithPrefix)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Property Syntax() As String
        Get
            ' An empty cached value counts as not yet loaded, so a stored empty string is read
            ' again on each access. A missing key falls back to "[#]".
            If _Syntax = String.Empty Then
                _Syntax = _AutonumberFile.GetKeyValue(_NameWithPrefix, "Syntax", "[#]")
            End If
            Return _Syntax
        End Get
        Set(ByVal value As String)
            _Syntax = value
            _AutonumberFile.SetKeyValue(_NameWithPrefix, "Syntax", _Syntax)
        End Set
    End Property

    Public Property NextNumber() As String
        Get
            ' Uses the same on-first-use read as Syntax and defaults to "1" when the section has
            ' no Next key. The value is kept as a string and is not parsed.
            If _NextNumber = String.Empty Then
                _NextNumber = _AutonumberFile.GetKeyValue(_NameWithPrefix, "Next", "1")
            End If
            Return _NextNumber
        End Get
        Set(ByVal value As String)
            _NextNumber = value
            _AutonumberFile.SetKeyValue(_NameWithPrefix, "Next", _NextNumber)
        End Set
    End Property


End Class
