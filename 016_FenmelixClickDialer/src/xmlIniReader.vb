' Stores INI-style settings in an XML file whose Settings root holds one child element per entry,
' named after its section and carrying Key and Value attributes. The constructor creates the file
' if it is missing. When the file is not opened for editing, a timestamped copy is made in the
' temp folder and loaded instead, so saves go to that copy and Close deletes it. Entries are found
' with XPath built from the section and key. Edits stay in memory until Update runs, either called
' directly, through bSaveNow, or through Close(True).
Option Strict On
Imports System.Xml

Class xmlIniReader

    Private _sIniFile As String
    ''' <summary>
    ''' Holds the text "True" or "False", which isLoaded turns back into a Boolean with CBool.
    ''' </summary>
    Private _bLoaded As String
    Private _bCopied As Boolean

    Private _xIniDoc As XmlDocument

    Private sWinTmpDir As String = System.IO.Path.GetTempPath


    Public Sub New(ByVal sFile As String, ByVal ForEditing As Boolean)

        _sIniFile = sFile

        If Not System.IO.File.Exists(_sIniFile) Then
            ' If a new file cannot be written, loading stops and isLoaded reports False; a newly
            ' created file is reloaded from disk below.
            If Not Create_IniFile() Then
                _bLoaded = CStr(False)
                Exit Sub
            End If
        Else
            Dim fInfo As New System.IO.FileInfo(_sIniFile)

            If Not ForEditing Then
                Dim sTempFile As String
                ' The temp name joins the temp path, the current UTC file time and the original
                ' file name, so repeated opens get distinct copies.
                sTempFile = sWinTmpDir & CStr(Now.ToFileTimeUtc) & fInfo.Name

                ' If the copy fails, _sIniFile keeps the original path, and the file is loaded and
                ' saved in place.
                Try
                    System.IO.File.Copy(_sIniFile, sTempFile)
                    _sIniFile = sTempFile
                    _bCopied = True
                Catch e As Exception

                End Try
            End If
        End If

        _xIniDoc = New XmlDocument()
        ' With no resolver, external DTDs or entities that the file references are not fetched.
        _xIniDoc.XmlResolver = Nothing
        _xIniDoc.Load(_sIniFile)

        _bLoaded = CStr(True)

    End Sub

    Public Function isLoaded() As Boolean
        Return CBool(_bLoaded)
    End Function

    Public Function GetLocation() As String
        Return _sIniFile
    End Function

    Public Function GetDirectory() As Object
        Return System.IO.Path.GetDirectoryName(_sIniFile)
    End Function

    Public Sub Close(ByVal bSave As Boolean)

        If bSave Then Update()
        If _bCopied Then
            Try
                System.IO.File.Delete(_sIniFile)
            Catch e As Exception

            End Try
        End If

        ' With the path cleared, a later Update fails to save and returns False.
        _sIniFile = ""
    End Sub

    Public Function GetKeyValue(ByVal sSection As String, ByVal sKey As String, Optional ByVal sDefault As String = "") As String
        ' Both strings are pasted into the XPath, so sSection must be a valid element name and
        ' sKey must not contain a double quote; the first matching entry wins.
        Dim node As XmlNode = _xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")
        If node Is Nothing Then
            Return sDefault
        Else
            ' A matched element is expected to carry a Value attribute, which SetKeyValue always
            ' gives it.
            Return node.Attributes("Value").Value
        End If

    End Function

    Public Sub SetKeyValue(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, Optional ByVal bSaveNow As Boolean = False)
        Dim xNode As XmlNode
        Dim xAttr As XmlAttribute

        xNode = _xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")

        If xNode Is Nothing Then
            xNode = _xIniDoc.CreateElement(sSection)
            _xIniDoc.DocumentElement.AppendChild(xNode)

            xAttr = _xIniDoc.CreateAttribute("Key")
            xAttr.Value = sKey
            xNode.Attributes.Append(xAttr)
        End If

        ' Appending an attribute whose name already exists replaces the old one, so an updated
        ' entry keeps a single Value attribute.
        xAttr = _xIniDoc.CreateAttribute("Value")
        xAttr.Value = sValue
        xNode.Attributes.Append(xAttr)

        If bSaveNow Then Update()
    End Sub

    Public Function GetSections(Optional ByVal sFile As String = "") As String()
        ' The array always keeps one spare empty slot at its end; each new name fills that slot
        ' and then the array grows by one.
        Dim sSectionList(0) As String

        For Each sec As XmlNode In _xIniDoc.DocumentElement.ChildNodes
            ' Duplicate names are skipped because several entries can share a section, so three
            ' Phone elements yield one "Phone".
            If Array.IndexOf(sSectionList, sec.Name) = -1 Then ' make sure we haven't already found this one
                sSectionList(sSectionList.GetUpperBound(0)) = sec.Name
                ReDim Preserve sSectionList(sSectionList.GetUpperBound(0) + 1)
            End If
        Next

        ' An upper bound of 0 means only the spare slot exists, so an empty document returns
        ' Nothing; otherwise the spare slot is trimmed off.
        If sSectionList.GetUpperBound(0) = 0 Then
            Return Nothing
        Else
            ReDim Preserve sSectionList(sSectionList.GetUpperBound(0) - 1)
            Return sSectionList
        End If

    End Function

    Public Function GetKeys(ByVal sSection As String) As String()
        Dim sKeyList(0) As String
        Dim nodeList As XmlNodeList
        nodeList = _xIniDoc.SelectNodes("/Settings/" & sSection)

        If nodeList Is Nothing Then
            Return Nothing
        Else
            For Each node As XmlNode In nodeList
                ' Every element in the section must have a Key attribute; keys come back in
                ' document order, duplicates included.
                sKeyList(sKeyList.GetUpperBound(0)) = node.Attributes("Key").Value
                ReDim Preserve sKeyList(sKeyList.GetUpperBound(0) + 1)
            Next

            ' With no matches, only the spare slot is dropped, and an empty array rather than
            ' Nothing is returned.
            ReDim Preserve sKeyList(sKeyList.GetUpperBound(0) - 1)
            Return sKeyList
        End If
    End Function

    Public Sub DeleteSection(ByVal sSection As String, Optional ByVal bSaveNow As Boolean = False)
        Dim nodeList As XmlNodeList
        Dim node As XmlNode

        nodeList = _xIniDoc.SelectNodes("/Settings/" & sSection)

        If Not nodeList Is Nothing Then
            ' The loop walks backwards from the last match and removes each one from the root; the
            ' /Settings/ path guarantees every match is a direct child of the root.
            For i As Integer = nodeList.Count - 1 To 0 Step -1
                node = nodeList(i)
                _xIniDoc.DocumentElement.RemoveChild(node)
            Next
        End If

        If bSaveNow Then Update()
    End Sub

    Public Sub DeleteKey(ByVal sSection As String, ByVal sKey As String, Optional ByVal bSaveNow As Boolean = False)
        Dim Nd As XmlNode

        ' Only the first entry with this section and key is removed.
        Nd = _xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")

        If Not Nd Is Nothing Then
            _xIniDoc.DocumentElement.RemoveChild(Nd)
        End If

        If bSaveNow Then Update()
    End Sub

    Public Function KeyExists(ByVal sSection As String, ByVal sKey As String) As Boolean
        Return Not IsNothing(_xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]"))
    End Function

    Public Function SectionExists(ByVal sSection As String) As Boolean
        Return Not IsNothing(_xIniDoc.SelectSingleNode("/Settings/" & sSection))
    End Function

    Private Function Create_IniFile() As Boolean
        Dim procInstr As XmlProcessingInstruction
        Dim root As XmlNode

        _xIniDoc = New XmlDocument()
        ' The XML declaration goes in as a processing instruction ahead of the Settings root. The
        ' empty document is then saved at once so the file exists.
        procInstr = _xIniDoc.CreateProcessingInstruction("xml", "version='1.0'")
        _xIniDoc.AppendChild(procInstr)
        root = _xIniDoc.CreateElement("Settings")
        _xIniDoc.AppendChild(root)

        ' This save's result decides whether the constructor goes on to load the file.
        Return Update()
    End Function



    Public Function Update() As Boolean
        Try
            ' Any save error, such as a read-only file or a cleared path, becomes False instead of
            ' an exception.
            _xIniDoc.Save(_sIniFile)
            Return True
        Catch e As Exception
            Return False
        End Try
    End Function

End Class
