' Keeps INI-style settings in an XML file whose root is Settings. Each child element's name is the
' section, and its Key and Value attributes hold one entry, so a section can appear as many
' elements. The constructor creates the file when missing or, when not editing, loads a temporary
' copy instead of the original. All reads and writes then work on the in-memory document, Update
' saves it to the current location, and Close optionally saves and deletes any temporary copy.
' Lookups build XPath queries from the section and key text.
Imports System.Xml
Imports System.IO

Class xmlIniReader

    Private _sIniFile As String ' / sFileName
    Private _bLoaded As String ' / bLoaded - Full success
    Private _bCopied As Boolean ' / @sIniFile is a temp copy, not original

    Private sWinTmpDir As String = IO.Path.GetTempPath()

    Private _xIniDoc As XmlDocument = Nothing

    Public Sub New(ByVal sFile As String, ByVal ForEditing As Boolean)
        Dim sTmpIni As String
        Dim fiIniFile As FileInfo

        _sIniFile = sFile

        ' / Create ini file if not Exists
        If Not System.IO.File.Exists(_sIniFile) Then
            ' Create_IniFile builds and saves an empty Settings document; construction stops
            ' unloaded only if that save fails.
            If Not Create_IniFile() Then
                ' / Failed to create an ini file...
                _bLoaded = False
                Return
            End If
        Else
            ' / We Have a file - Create a working copy :
            fiIniFile = New FileInfo(_sIniFile)
            If Not ForEditing Then
                ' The UTC file-time prefix gives each copy a distinct name in the temp folder.
                sTmpIni = sWinTmpDir & (Now().ToFileTimeUtc & fiIniFile.Name)
                Try
                    ' / Copy it
                    System.IO.File.Copy(_sIniFile, sTmpIni)
                    ' From here on the copy is the working location. Update writes to the copy,
                    ' Close later deletes it, and the original stays untouched.
                    _sIniFile = sTmpIni
                    _bCopied = True
                Catch ex As Exception
                    ' / Problem copying -> The original is read in place
                End Try
            End If
        End If

        ' / Load XML 
        _xIniDoc = New XmlDocument
        ' Loading happens for both new and existing files, so a freshly created file is read back
        ' from disk.
        _xIniDoc.Load(_sIniFile)
        _bLoaded = True
        Return
    End Sub

    Public Function isLoaded() As Boolean
        Return _bLoaded

    End Function

    Public Function GetLocation() As String
        Return _sIniFile

    End Function

    Public Function GetDirectory()
        Return Path.GetDirectoryName(_sIniFile)

    End Function

    Public Sub Close(ByVal bSave As Boolean)
        If bSave Then
            Me.Update()
        End If
        If _bCopied Then
            Try
                ' Only temporary copies are deleted; a file opened in place stays on disk.
                System.IO.File.Delete(_sIniFile)
            Catch ex As Exception
            End Try
        End If
        _sIniFile = ""
    End Sub

    Public Function GetKeyValue(ByVal sSection As String, ByVal sKey As String, Optional ByVal sDefault As String = "") As String
        Dim xN As XmlNode

        ' When a key is repeated within a section, only the first matching element is used.
        xN = Me._xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")
        If xN Is Nothing Then
            Return sDefault
        End If

        Return xN.Attributes("Value").Value
    End Function

    Public Sub SetKeyValue(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, Optional ByVal bSaveNow As Boolean = False)
        Dim xN As XmlNode
        Dim xA As XmlAttribute

        xN = Me._xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")
        If xN Is Nothing Then
            xN = _xIniDoc.CreateElement(sSection)
            _xIniDoc.DocumentElement.AppendChild(xN)
            xA = _xIniDoc.CreateAttribute("Key")
            xA.Value = sKey
            xN.Attributes.Append(xA)
        End If
        ' Appending an attribute named Value replaces any existing one, so updating an entry
        ' leaves a single Value attribute.
        xA = _xIniDoc.CreateAttribute("Value")
        xA.Value = sValue
        xN.Attributes.Append(xA)

        If bSaveNow Then
            Me.Update()
        End If
    End Sub

    Public Function GetSections(Optional ByVal sFile As String = "") As String()
        ' The array always carries one spare empty slot at its end, which is trimmed after the
        ' loop. For children A, B, A it grows to A, B, "" and ends as A, B.
        Dim sSections(0) As String
        Dim xN As XmlNode

        For Each xN In _xIniDoc.DocumentElement.ChildNodes
            If Array.IndexOf(sSections, xN.Name) = -1 Then
                sSections(sSections.GetUpperBound(0)) = xN.Name
                ReDim Preserve sSections(sSections.GetUpperBound(0) + 1)
            End If
        Next

        ' An upper bound of 0 means only the spare slot exists, so a document without children
        ' returns Nothing.
        If sSections.GetUpperBound(0) = 0 Then
            Return Nothing
        End If

        ReDim Preserve sSections(sSections.GetUpperBound(0) - 1)
        Return sSections
    End Function

    Public Function GetKeys(ByVal sSection As String) As String()
        Dim sKeys(0) As String
        Dim xNl As XmlNodeList
        Dim xN As XmlNode

        xNl = _xIniDoc.SelectNodes("/Settings/" & sSection)
        If xNl Is Nothing Then
            Return Nothing
        End If

        For Each xN In xNl
            sKeys(sKeys.GetUpperBound(0)) = xN.Attributes("Key").Value
            ReDim Preserve sKeys(sKeys.GetUpperBound(0) + 1)
        Next

        ' With no matching elements this leaves a zero-length array rather than Nothing.
        ReDim Preserve sKeys(sKeys.GetUpperBound(0) - 1)
        Return sKeys
    End Function

    Public Sub DeleteSection(ByVal sSection As String, Optional ByVal bSaveNow As Boolean = False)
        Dim xNl As XmlNodeList
        Dim xN As XmlNode

        xNl = _xIniDoc.SelectNodes("/Settings/" & sSection)
        If Not xNl Is Nothing Then

            ' The loop walks backwards so that removing nodes does not disturb the ones not yet
            ' visited.
            For i As Integer = xNl.Count - 1 To 0 Step -1
                xN = xNl(i)
                _xIniDoc.DocumentElement.RemoveChild(xN)
            Next

        End If

        If bSaveNow Then
            Me.Update()
        End If
    End Sub

    Public Sub DeleteKey(ByVal sSection As String, ByVal sKey As String, Optional ByVal bSaveNow As Boolean = False)
        Dim xN As XmlNode

        xN = Me._xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")
        If Not xN Is Nothing Then
            ' Only the first element matching the key is removed.
            _xIniDoc.DocumentElement.RemoveChild(xN)
        End If

        If bSaveNow Then
            Me.Update()
        End If
    End Sub

    Public Function KeyExists(ByVal sSection As String, ByVal sKey As String) As Boolean
        Return Not IsNothing(Me._xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]"))
    End Function

    Public Function SectionExists(ByVal sSection As String) As Boolean
        Return Not IsNothing(_xIniDoc.SelectSingleNode("/Settings/" & sSection))

    End Function

    Private Function Create_IniFile() As Boolean
        Dim xPl As XmlProcessingInstruction
        Dim xD As XmlDocument
        Dim xN As XmlNode

        ' / Create an XML Doc and add basic root node :
        _xIniDoc = New XmlDocument
        xD = _xIniDoc
        xPl = xD.CreateProcessingInstruction("xml", "version='1.0'")
        xD.AppendChild(xPl)
        xN = xD.CreateElement("Settings")
        xD.AppendChild(xN)

        ' Returns the save result, so a new file counts as created only once it has been written
        ' to disk.
        Return Me.Update

    End Function
    Public Function Update() As Boolean
        Try
            _xIniDoc.Save(_sIniFile)
            Return True
        Catch ex As Exception
            ' Any save failure is reported as False rather than thrown.
            Return False
        End Try

    End Function

End Class
