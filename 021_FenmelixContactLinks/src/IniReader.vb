Imports System.IO
Imports System.Xml

''' <summary>
''' Keeps INI-style settings in XML: a Settings root whose children are named by section and carry
''' Key and Value attributes.
''' </summary>
Public Class IniReader

    Private _sIniFile As String
    Private _bLoaded As String
    Private _bCopied As Boolean
    Private _xIniDoc As XmlDocument
    'To limit collission with existing files we will use the temp dir and put a timestamp in the name
    Private sWinTmpDir As String = Path.GetTempPath()

    'Open (Load)
    Public Sub New(ByVal sFile As String, ByVal ForEditing As Boolean)
        MyBase.New()
        Dim sTmpFile As String 'If NOT ForEditing the we will be copying the incomming file to something in the temp dir
        Dim eEx As Exception
        Dim fInfo As FileInfo

        'If the specified file is not found then Create it
        _sIniFile = sFile
        If (File.Exists(_sIniFile) = False) Then
            ' If creation fails, the in-memory document from Create_IniFile remains, but isLoaded
            ' reports False.
            If Not Create_IniFile() Then
                _bLoaded = False
                Exit Sub
            End If
        Else
            fInfo = New FileInfo(_sIniFile)
            If Not ForEditing Then
                'If opening the file for copying then copy it to the Temp dir
                sTmpFile = sWinTmpDir & Now.ToFileTimeUtc().ToString & fInfo.Name
                Try
                    ' On failure the original path is kept and _bCopied stays False, so later
                    ' saves go to the original and Close never deletes it.
                    File.Copy(_sIniFile, sTmpFile)
                    _sIniFile = sTmpFile
                    _bCopied = True
                Catch eEx
                End Try
            End If
        End If
        _xIniDoc = New XmlDocument
        ' A newly created file is read back from disk here.
        _xIniDoc.Load(_sIniFile)
        _bLoaded = True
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

    'Close (Unload) with the option of saving
    Public Sub Close(ByVal bSave As Boolean)
        Dim eEx As Exception
        ' For a copied file, Update writes to the temp copy, which is deleted just after, so the
        ' original file is unchanged.
        If bSave Then Update()
        If _bCopied Then
            Try
                File.Delete(_sIniFile)
            Catch eEx
            End Try
        End If
        _sIniFile = ""
    End Sub

    'Read a value from a Section/Key combination
    Public Function GetKeyValue(ByVal sSection As String, ByVal sKey As String, Optional ByVal sDefault As String = "") As String
        Dim xKeyValue As XmlNode
        ' Section and key go into the XPath unescaped. The section must be a valid element name,
        ' and the key must not contain a double quote.
        xKeyValue = _xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")
        If xKeyValue Is Nothing Then
            GetKeyValue = sDefault
        Else
            ' A matching entry must carry a Value attribute.
            Return xKeyValue.Attributes("Value").Value
        End If
    End Function

    'Set a value onto a specific Section/Key cobination
    Public Sub SetKeyValue(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, Optional ByVal bSaveNow As Boolean = False)
        Dim xSection As XmlNode
        Dim xAttribute As XmlAttribute
        xSection = _xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")
        If xSection Is Nothing Then
            xSection = _xIniDoc.CreateElement(sSection)
            ' New entries are appended as the last child of Settings.
            _xIniDoc.DocumentElement.AppendChild(xSection)
            'We are creating a new Section node, so let's make sure to put in a Key attribute
            xAttribute = _xIniDoc.CreateAttribute("Key")
            xAttribute.Value = sKey
            xSection.Attributes.Append(xAttribute)
        End If
        'Put in the Value attribute
        xAttribute = _xIniDoc.CreateAttribute("Value")
        xAttribute.Value = sValue
        ' Appending a Value attribute replaces any existing Value on the element.
        xSection.Attributes.Append(xAttribute)
        If bSaveNow Then Update()
    End Sub

    'Return an array of section names
    Public Function GetSections(Optional ByVal sFile As String = "") As String()
        Dim xTmp As XmlNode
        Dim sRet(0) As String
        For Each xTmp In _xIniDoc.DocumentElement.ChildNodes
            If Array.IndexOf(sRet, xTmp.Name) = -1 Then
                sRet(sRet.GetUpperBound(0)) = xTmp.Name
                ReDim Preserve sRet(sRet.GetUpperBound(0) + 1)
            End If
        Next

        'Condense it
        If sRet.GetUpperBound(0) = 0 Then
            Return Nothing
        End If
        ' The array always carries one spare slot, which is trimmed here.
        ReDim Preserve sRet(sRet.GetUpperBound(0) - 1)

        Return sRet
    End Function

    'Return an array of Key names given a section name
    Public Function GetKeys(ByVal sSection As String) As String()

        Dim xAttribute As XmlAttribute
        Dim xTmp As XmlNode
        Dim xSectionList As XmlNodeList
        Dim sRet(0) As String

        xSectionList = _xIniDoc.SelectNodes("/Settings/" & sSection)
        If xSectionList Is Nothing Then
            GetKeys = Nothing
            Exit Function
        End If

        For Each xTmp In xSectionList
            ' Every entry in the section must carry a Key attribute.
            sRet(sRet.GetUpperBound(0)) = xTmp.Attributes("Key").Value
            ReDim Preserve sRet(sRet.GetUpperBound(0) + 1)
        Next

        'Condense it (also supported in all languages (lowest common denominator))
        ReDim Preserve sRet(sRet.GetUpperBound(0) - 1)

        ' When nothing matches, the spare slot is trimmed to an empty array rather than Nothing.
        Return sRet
    End Function

    'Remove a section from the .ini file
    Public Sub DeleteSection(ByVal sSection As String, Optional ByVal bSaveNow As Boolean = False)
        Dim xTmp As XmlNode
        Dim xSectionList As XmlNodeList
        xSectionList = _xIniDoc.SelectNodes("/Settings/" & sSection)
        If xSectionList Is Nothing = False Then
            For i As Integer = xSectionList.Count - 1 To 0 Step -1
                xTmp = xSectionList(i)
                _xIniDoc.DocumentElement.RemoveChild(xTmp)
            Next
        End If
        If bSaveNow Then Update()
    End Sub

    'Delete a Key (and Value) from a section
    Public Sub DeleteKey(ByVal sSection As String, ByVal sKey As String, Optional ByVal bSaveNow As Boolean = False)
        Dim xKey As XmlNode
        xKey = _xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]")
        If xKey Is Nothing = False Then
            ' RemoveChild works here because /Settings/ entries are direct children of the root.
            _xIniDoc.DocumentElement.RemoveChild(xKey)
        End If
        If bSaveNow Then Update()
    End Sub

    'Check if a Key exists
    Public Function KeyExists(ByVal sSection As String, ByVal sKey As String) As Boolean
        Return Not IsNothing(_xIniDoc.SelectSingleNode("/Settings/" & sSection & "[@Key=""" & sKey & """]"))
    End Function

    'Check if a Section exists (any keys in it or not)
    Public Function SectionExists(ByVal sSection As String) As Boolean
        Return Not IsNothing(_xIniDoc.SelectSingleNode("/Settings/" & sSection))
    End Function

    'Create
    Private Function Create_IniFile() As Boolean

        Dim xProcessingInstruction As XmlProcessingInstruction
        Dim xRoot As XmlNode

        'Make a new .ini file
        _xIniDoc = New XmlDocument

        'Create an xml declaration statement
        With _xIniDoc
            xProcessingInstruction = .CreateProcessingInstruction("xml", "version='1.0'")
            .AppendChild(xProcessingInstruction)

            'Create the base node (the root node will always be Settings)
            xRoot = .CreateElement("Settings")
            .AppendChild(xRoot)
        End With

        'Save it down
        Return Update()
    End Function

    'Update
    Public Function Update() As Boolean
        Try
            ' Any save failure, including an empty path after Close, returns False instead of
            ' throwing.
            _xIniDoc.Save(_sIniFile)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
